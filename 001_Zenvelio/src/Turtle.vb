''' <summary>
''' An empty type marked PerfolentaType, with no members of its own.
''' </summary>
<PerfolentaType>
Public Class Turtle

End Class
