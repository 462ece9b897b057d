' Stand-in for Numeria.Compatibility.PathNetCore: Path.GetRelativePath, which .NET Framework lacks.
Imports System.IO

Namespace Global.Numeria.Compatibility

    Public NotInheritable Class PathNetCore

        ''' <summary>
        ''' The path of <paramref name="path"/> relative to the folder <paramref name="relativeTo"/>,
        ''' "." when both are the same, the full path when they have different roots.
        ''' </summary>
        Public Shared Function GetRelativePath(relativeTo As String, path As String) As String
            Dim cmp As StringComparison = If(System.IO.Path.DirectorySeparatorChar = "\"c,
                                             StringComparison.OrdinalIgnoreCase, StringComparison.Ordinal)
            Dim seps As Char() = {System.IO.Path.DirectorySeparatorChar, System.IO.Path.AltDirectorySeparatorChar}
            Dim full As String = System.IO.Path.GetFullPath(path)
            Dim fromParts As String() = System.IO.Path.GetFullPath(relativeTo).TrimEnd(seps).Split(seps)
            Dim toParts As String() = full.TrimEnd(seps).Split(seps)
            If Not String.Equals(fromParts(0), toParts(0), cmp) Then Return full

            Dim common As Integer = 0
            While common < fromParts.Length AndAlso common < toParts.Length AndAlso
                  String.Equals(fromParts(common), toParts(common), cmp)
                common += 1
            End While

            Dim parts As New List(Of String)
            For i As Integer = common To fromParts.Length - 1
                parts.Add("..")
            Next
            For i As Integer = common To toParts.Length - 1
                parts.Add(toParts(i))
            Next
            If parts.Count = 0 Then Return "."
            Return String.Join(System.IO.Path.DirectorySeparatorChar, parts)
        End Function

    End Class

End Namespace
