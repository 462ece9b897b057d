''' <summary>
''' Английское имя элемента библиотеки.
''' </summary>
<AttributeUsage(AttributeTargets.All, AllowMultiple:=False)>
Public Class EnglishAliasAttribute
    Inherits Attribute

    Public ReadOnly Property [Alias] As String

    Public Sub New([Alias] As String)
        Me.Alias = [Alias]
    End Sub

End Class

''' <summary>
''' Отмечает типы, доступные в языке.
''' </summary>
<AttributeUsage(AttributeTargets.All, AllowMultiple:=False)>
Public Class PerfolentaTypeAttribute
    Inherits Attribute
End Class

''' <summary>
''' Логическая группа, к которой относится тип.
''' </summary>
<AttributeUsage(AttributeTargets.All, AllowMultiple:=False)>
Public Class ЛогическаяГруппаAttribute
    Inherits Attribute

    Public ReadOnly Property Группа As String

    Public Sub New(Группа As String)
        Me.Группа = Группа
    End Sub

End Class
