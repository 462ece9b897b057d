''' <summary>
''' Base for UI controls that keep their name, caption, position, size, visibility and enabled state
''' in fields and report every property change through the notification delegate given at
''' construction, as a call with the control, the property name and the new value. The four
''' coordinates live both in their own fields and in an Окно object built lazily from them, and
''' setting Окно copies its coordinates back, so these setters keep the two in step.
''' </summary>
<PerfolentaType> <EnglishAlias("BaseControl")>
Public MustInherit Class БазовыйЭлементУправления
    Protected пДелегатОповещения As ДелегатОповещенияФормы
    Protected Friend пИмя As String
    Protected Friend пЗаголовок As String
    Protected Friend пОкно As Окно
    Protected Friend пЛево As Double
    Protected Friend пВерх As Double
    Protected Friend пШирина As Double
    Protected Friend пВысота As Double
    Protected Friend пВидимость As Boolean
    Protected Friend пДоступность As Boolean

    ''' <summary>
    ''' Visibility and availability start False and all coordinates at zero until set; every setter
    ''' calls the delegate without a null check, so one must be supplied.
    ''' </summary>
    Friend Sub New(ByVal ИмяЭлемента As String, ByVal ДелегатОповещения As ДелегатОповещенияФормы)
        пИмя = ИмяЭлемента
        пДелегатОповещения = ДелегатОповещения
    End Sub

    Public ReadOnly Property Имя() As String
        Get
            Return пИмя
        End Get
    End Property

    Public Property Заголовок() As String
        Get
            Return пЗаголовок
        End Get
        Set(ByVal Значение As String)
            пЗаголовок = Значение
            пДелегатОповещения(Me, "Заголовок", Значение)
        End Set
    End Property

    Public Property Окно() As Окно
        Get
            ' Built on first read from the current coordinate fields, so reading Окно before any
            ' coordinate is set gives a zero-sized window at 0,0.
            If пОкно Is Nothing Then пОкно = New Окно(пЛево, пВерх, пШирина, пВысота)
            Return пОкно
        End Get
        Set(ByVal Значение As Окно)
            пОкно = Значение
            пЛево = Значение.Лево
            пВерх = Значение.Верх
            пШирина = Значение.Ширина
            пВысота = Значение.Высота
            пДелегатОповещения(Me, "Окно", Значение)
        End Set
    End Property

    ''' <summary>
    ''' The field is updated before Окно is touched, so an Окно created lazily at this point already
    ''' carries the new value; the other coordinate setters keep the same order.
    ''' </summary>
    Public Property Лево() As Double
        Get
            Return пЛево
        End Get
        Set(ByVal Значение As Double)
            пЛево = Значение
            Окно.Лево = Значение
            пДелегатОповещения(Me, "Лево", Значение)
        End Set
    End Property

    Public Property Верх() As Double
        Get
            Return пВерх
        End Get
        Set(ByVal Значение As Double)
            пВерх = Значение
            Окно.Верх = Значение
            пДелегатОповещения(Me, "Верх", Значение)
        End Set
    End Property

    Public Property Ширина() As Double
        Get
            Return пШирина
        End Get
        Set(ByVal Значение As Double)
            пШирина = Значение
            Окно.Ширина = Значение
            пДелегатОповещения(Me, "Ширина", Значение)
        End Set
    End Property

    Public Property Высота() As Double
        Get
            Return пВысота
        End Get
        Set(ByVal Значение As Double)
            пВысота = Значение
            Окно.Высота = Значение
            пДелегатОповещения(Me, "Высота", Значение)
        End Set
    End Property

    Public Property Видимость() As Boolean
        Get
            Return пВидимость
        End Get
        Set(ByVal Значение As Boolean)
            пВидимость = Значение
            пДелегатОповещения(Me, "Видимость", Значение)
        End Set
    End Property

    Public Property Доступность() As Boolean
        Get
            Return пДоступность
        End Get
        Set(ByVal Значение As Boolean)
            пДоступность = Значение
            пДелегатОповещения(Me, "Доступность", Значение)
        End Set
    End Property

    ''' <summary>
    ''' Reading by name always yields Nothing; writing only forwards the name and value to the
    ''' delegate and stores nothing in this class.
    ''' </summary>
    Default Public Property Свойство(ByVal name As String) As Object
        Get
            Return Nothing
        End Get
        Set(ByVal Значение As Object)
            пДелегатОповещения(Me, name, Значение)
        End Set
    End Property

End Class
