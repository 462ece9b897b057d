Imports Zenvelio.Перфолента.Рантайм
<PerfolentaType, EnglishAlias("Button")>
Public Class Кнопка
    Inherits БазовыйЭлементУправления
    ''' <summary>
    ''' Friend backing field, so code in the same assembly can set it without notifying the form.
    ''' </summary>
    Friend пКнопкаПоУмолчанию As Boolean
    Friend пКнопкаОтмены As Boolean
    ''' <summary>
    ''' Only code in this assembly can create a button; the name and notification delegate go to the
    ''' base class.
    ''' </summary>
    Friend Sub New(ИмяЭлемента As String, ДелегатОповещения As ДелегатОповещенияФормы)
        MyBase.New(ИмяЭлемента, ДелегатОповещения)
    End Sub
    ''' <summary>
    ''' The setter stores the value first, then reports it to the form through the delegate under
    ''' the key "IsDefault".
    ''' </summary>
    Public Property КнопкаПоУмолчанию As Boolean
        Get
            Return пКнопкаПоУмолчанию
        End Get
        Set(value As Boolean)
            пКнопкаПоУмолчанию = value
            пДелегатОповещения.Invoke(Me, "IsDefault", value)
        End Set
    End Property
    ''' <summary>
    ''' Works like КнопкаПоУмолчанию, but notifies under the key "IsCancel".
    ''' </summary>
    Public Property КнопкаОтмены As Boolean
        Get
            Return пКнопкаОтмены
        End Get
        Set(value As Boolean)
            пКнопкаОтмены = value
            пДелегатОповещения.Invoke(Me, "IsCancel", value)
        End Set
    End Property
End Class
