''' <summary>
''' Named shortcuts to the stock Windows Forms cursors. The class holds no state. Every getter
''' builds a new Курсор on each read, so two reads of one property give two separate Курсор objects.
''' </summary>
<PerfolentaType>
<EnglishAlias("Cursors")> Public Class Курсоры

#Region "Готовые курсоры"

    ''' <summary>
    ''' Курсор запуска
    ''' </summary>
    <EnglishAlias("AppStarting")> Public Shared ReadOnly Property СтартПриложения() As Курсор
        Get
            ' AppStarting shows the arrow with a busy sign. It means the program is loading but
            ' still takes input, unlike Часы.
            Return New Курсор(System.Windows.Forms.Cursors.AppStarting)
        End Get
    End Property

    ''' <summary>
    ''' Прокрутка влево вниз
    ''' </summary>
    <EnglishAlias("PanSW")> Public Shared ReadOnly Property ПрокруткаВлевоВниз() As Курсор
        Get
            ' The Pan cursors are the ones Windows Forms shows while scrolling with the mouse
            ' wheel held down. The suffix gives the direction, here south-west.
            Return New Курсор(System.Windows.Forms.Cursors.PanSW)
        End Get
    End Property

    ''' <summary>
    ''' Прокрутка вниз
    ''' </summary>
    <EnglishAlias("PanSouth")> Public Shared ReadOnly Property ПрокруткаВниз() As Курсор
        Get
            Return New Курсор(System.Windows.Forms.Cursors.PanSouth)
        End Get
    End Property

    ''' <summary>
    ''' Прокрутка вправо вниз
    ''' </summary>
    <EnglishAlias("PanSE")> Public Shared ReadOnly Property ПрокруткаВправоВниз() As Курсор
        Get
            Return New Курсор(System.Windows.Forms.Cursors.PanSE)
        End Get
    End Property

    ''' <summary>
    ''' Прокрутка влево
    ''' </summary>
    <EnglishAlias("PanWest")> Public Shared ReadOnly Property ПрокруткаВлево() As Курсор
        Get
            Return New Курсор(System.Windows.Forms.Cursors.PanWest)
        End Get
    End Property

    ''' <summary>
    ''' Прокрутка влево вверх
    ''' </summary>
    <EnglishAlias("PanNW")> Public Shared ReadOnly Property ПрокруткаВлевоВверх() As Курсор
        Get
            Return New Курсор(System.Windows.Forms.Cursors.PanNW)
        End Get
    End Property

    ''' <summary>
    ''' Прокрутка вверх
    ''' </summary>
    <EnglishAlias("PanNorth")> Public Shared ReadOnly Property ПрокруткаВверх() As Курсор
        Get
            Return New Курсор(System.Windows.Forms.Cursors.PanNorth)
        End Get
    End Property

    ''' <summary>
    ''' Прокрутка вправо вверх
    ''' </summary>
    <EnglishAlias("PanNE")> Public Shared ReadOnly Property ПрокруткаВправоВверх() As Курсор
        Get
            Return New Курсор(System.Windows.Forms.Cursors.PanNE)
        End Get
    End Property

    ''' <summary>
    ''' Прокрутка вправо
    ''' </summary>
    <EnglishAlias("PanEast")> Public Shared ReadOnly Property ПрокруткаВправо() As Курсор
        Get
            Return New Курсор(System.Windows.Forms.Cursors.PanEast)
        End Get
    End Property

    ''' <summary>
    ''' Вертикальная прокрутка без возможности передвижения
    ''' </summary>
    <EnglishAlias("NoMoveVert")> Public Shared ReadOnly Property ВертикальнаяПрокруткаБезДвижения() As Курсор
        Get
            ' The NoMove cursors mark the point where wheel scrolling started while the mouse
            ' stays still. This one allows only vertical scrolling.
            Return New Курсор(System.Windows.Forms.Cursors.NoMoveVert)
        End Get
    End Property

    ''' <summary>
    ''' Горизонтальная прокрутка без возможности передвижения
    ''' </summary>
    <EnglishAlias("NoMoveHoriz")> Public Shared ReadOnly Property ГоризонтальнаяПрокруткаБезДвижения() As Курсор
        Get
            ' Same as above, but only horizontal scrolling is possible.
            Return New Курсор(System.Windows.Forms.Cursors.NoMoveHoriz)
        End Get
    End Property

    ''' <summary>
    ''' Прокрутка без возможности передвижения
    ''' </summary>
    <EnglishAlias("NoMove2D")> Public Shared ReadOnly Property ПрокруткаБезДвижения() As Курсор
        Get
            ' Both directions can be scrolled from this point.
            Return New Курсор(System.Windows.Forms.Cursors.NoMove2D)
        End Get
    End Property

    ''' <summary>
    ''' Вертикальный разделитель
    ''' </summary>
    <EnglishAlias("VSplit")> Public Shared ReadOnly Property ВертикальныйРазделитель() As Курсор
        Get
            Return New Курсор(System.Windows.Forms.Cursors.VSplit)
        End Get
    End Property

    ''' <summary>
    ''' Горизонтальный разделитель
    ''' </summary>
    <EnglishAlias("HSplit")> Public Shared ReadOnly Property ГоризонтальныйРазделитель() As Курсор
        Get
            Return New Курсор(System.Windows.Forms.Cursors.HSplit)
        End Get
    End Property

    ''' <summary>
    ''' Справка
    ''' </summary>
    <EnglishAlias("Help")> Public Shared ReadOnly Property Справка() As Курсор
        Get
            Return New Курсор(System.Windows.Forms.Cursors.Help)
        End Get
    End Property

    ''' <summary>
    ''' Часы
    ''' </summary>
    <EnglishAlias("WaitCursor")> Public Shared ReadOnly Property Часы() As Курсор
        Get
            ' WaitCursor signals that the program takes no input until the current work ends.
            Return New Курсор(System.Windows.Forms.Cursors.WaitCursor)
        End Get
    End Property

    ''' <summary>
    ''' Стрелка вверх
    ''' </summary>
    <EnglishAlias("UpArrow")> Public Shared ReadOnly Property СтрелкаВверх() As Курсор
        Get
            ' UpArrow is the plain upward arrow, not a resize cursor.
            Return New Курсор(System.Windows.Forms.Cursors.UpArrow)
        End Get
    End Property

    ''' <summary>
    ''' Разделение объекта по горизонтали
    ''' </summary>
    <EnglishAlias("SizeWE")> Public Shared ReadOnly Property РазмерПоГоризонтали() As Курсор
        Get
            ' SizeWE resizes along the left-right axis only.
            Return New Курсор(System.Windows.Forms.Cursors.SizeWE)
        End Get
    End Property

    ''' <summary>
    ''' Разделение объекта по диагонали снизу слева вправо вверх
    ''' </summary>
    <EnglishAlias("SizeNESW")> Public Shared ReadOnly Property РазмерСнизуСлеваВправоВверх() As Курсор
        Get
            ' Maps to SizeNESW, the resize cursor for the diagonal from the bottom-left corner to
            ' the top-right one.
            Return New Курсор(System.Windows.Forms.Cursors.SizeNESW)
        End Get
    End Property

    ''' <summary>
    ''' Разделение объекта по вертикали
    ''' </summary>
    <EnglishAlias("SizeNS")> Public Shared ReadOnly Property РазмерПоВертикали() As Курсор
        Get
            Return New Курсор(System.Windows.Forms.Cursors.SizeNS)
        End Get
    End Property

    ''' <summary>
    ''' Разделение объекта по диагонали сверху слева вправо вниз
    ''' </summary>
    <EnglishAlias("SizeNWSE")> Public Shared ReadOnly Property РазмерСверхуСлеваВправоВниз() As Курсор
        Get
            ' Maps to SizeNWSE, the resize cursor for the diagonal from the top-left corner to the
            ' bottom-right one.
            Return New Курсор(System.Windows.Forms.Cursors.SizeNWSE)
        End Get
    End Property

    ''' <summary>
    ''' Разделение объекта в любую сторону
    ''' </summary>
    <EnglishAlias("SizeAll")> Public Shared ReadOnly Property РазмерЛюбой() As Курсор
        Get
            Return New Курсор(System.Windows.Forms.Cursors.SizeAll)
        End Get
    End Property

    ''' <summary>
    ''' Недоступно
    ''' </summary>
    <EnglishAlias("No")> Public Shared ReadOnly Property Недоступно() As Курсор
        Get
            ' Shown where an action, such as a drop, is not allowed.
            Return New Курсор(System.Windows.Forms.Cursors.No)
        End Get
    End Property

    ''' <summary>
    ''' Каретка
    ''' </summary>
    <EnglishAlias("IBeam")> Public Shared ReadOnly Property Каретка() As Курсор
        Get
            ' IBeam marks a text insertion position.
            Return New Курсор(System.Windows.Forms.Cursors.IBeam)
        End Get
    End Property

    ''' <summary>
    ''' По умолчанию
    ''' </summary>
    <EnglishAlias("Default")> Public Shared ReadOnly Property ПоУмолчанию() As Курсор
        Get
            ' Default is the system default cursor, normally the arrow.
            Return New Курсор(System.Windows.Forms.Cursors.Default)
        End Get
    End Property

    ''' <summary>
    ''' Крестик
    ''' </summary>
    <EnglishAlias("Cross")> Public Shared ReadOnly Property Крестик() As Курсор
        Get
            Return New Курсор(System.Windows.Forms.Cursors.Cross)
        End Get
    End Property

    ''' <summary>
    ''' Стрелка
    ''' </summary>
    <EnglishAlias("Arrow")> Public Shared ReadOnly Property Стрелка() As Курсор
        Get
            Return New Курсор(System.Windows.Forms.Cursors.Arrow)
        End Get
    End Property

    ''' <summary>
    ''' Рука
    ''' </summary>
    <EnglishAlias("Hand")> Public Shared ReadOnly Property Рука() As Курсор
        Get
            ' Hand is the usual cursor over links.
            Return New Курсор(System.Windows.Forms.Cursors.Hand)
        End Get
    End Property

#End Region

End Class
