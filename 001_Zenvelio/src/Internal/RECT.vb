' Serializable value type holding four integer rectangle edges: left, top, right, bottom.
Namespace Internal
    <Serializable()> Structure RECT
        Dim Left As Integer
        Dim Top As Integer
        Dim Right As Integer
        Dim Bottom As Integer
    End Structure
End Namespace
