' Shows the Windows Forms font dialog and turns the user's choice into the library's Шрифт type.
' An instance's properties configure the dialog before Выбрать runs and receive the result
' afterwards. ВыбратьШрифт is a one-shot shared call that keeps no state. Выбрать copies _Шрифт,
' _Цвет and the three option flags into a fresh FontDialog. Only on OK does it write the chosen
' font and color back into _OriginalFont, _Шрифт and _Цвет, so a cancelled dialog leaves every
' property as it was.
Imports System.Windows.Forms
Imports System.Drawing

<PerfolentaType()> _
<EnglishAlias("FontChooseDialog")> _
Public Class ДиалогВыбораШрифта

    'ВозвращаемыеЗначения
    '-Диалог вернул значение
    '-Начальное значение

    Private _OriginalFont As Font

    ''' <summary>
    ''' Holds the raw Font from the last confirmed dialog; it stays Nothing until Выбрать succeeds
    ''' once, even if Шрифт was set beforehand.
    ''' </summary>
    <EnglishAlias("OriginalFont")> _
    Public ReadOnly Property OriginalFont() As Font
        Get
            Return _OriginalFont
        End Get
    End Property

    Private _Шрифт As Шрифт
    ''' <summary>
    ''' Выбранный шрифт
    ''' </summary>
    <EnglishAlias("Font")> _
    Public Property Шрифт As Шрифт
        Get
            Return _Шрифт
        End Get
        Set(value As Шрифт)
            _Шрифт = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to black, so the color picker of a first Выбрать call starts on black unless Цвет
    ''' was set earlier.
    ''' </summary>
    Private _Цвет As Цвет = Цвета.Черный
    ''' <summary>
    ''' Выбранный цвет текста
    ''' </summary>
    <EnglishAlias("Color")> _
    Public Property Цвет As Цвет
        Get
            Return _Цвет
        End Get
        Set(value As Цвет)
            _Цвет = value
        End Set
    End Property

    Private _ОтображатьКнопкуСправка As Boolean = False
    ''' <summary>
    ''' Отображать ли кнопку справка
    ''' </summary>
    <EnglishAlias("DisplayHelpButton")> _
    Public Property ОтображатьКнопкуСправка As Boolean
        Get
            Return _ОтображатьКнопкуСправка
        End Get
        Set(value As Boolean)
            _ОтображатьКнопкуСправка = value
        End Set
    End Property

    Private _ВыбиратьОформление As Boolean = True
    ''' <summary>
    ''' Выбирать ли оформление шрифта
    ''' </summary>
    <EnglishAlias("DesignChoosing")> _
    Public Property ВыбиратьОформление As Boolean
        Get
            Return _ВыбиратьОформление
        End Get
        Set(value As Boolean)
            _ВыбиратьОформление = value
        End Set
    End Property

    Private _ВыбиратьЦвет As Boolean = True
    ''' <summary>
    ''' Выбирать ли цвет
    ''' </summary>
    <EnglishAlias("ColorChoosing")> _
    Public Property ВыбиратьЦвет As Boolean
        Get
            Return _ВыбиратьЦвет
        End Get
        Set(value As Boolean)
            _ВыбиратьЦвет = value
        End Set
    End Property

    ''' <summary>
    ''' Выполняет диалог выбора шрифта
    ''' </summary>
    <EnglishAlias("Choose")> _
    Public Function Выбрать() As Boolean
        Dim vFontDialog As New FontDialog
        vFontDialog.ShowHelp = False
        'Если шрифт не пустой то устанавливаем начальное значение
        If _Шрифт Is Nothing Then
            ' With no preset font the dialog opens on Arial at size 8.
            vFontDialog.Font = New Drawing.Font(New FontFamily("Arial"), 8)
        Else
            ' The Шрифт object is assigned straight to the dialog's Font property, so this line
            ' depends on Шрифт being usable where a Font is expected.
            vFontDialog.Font = _Шрифт
        End If
        vFontDialog.ShowEffects = _ВыбиратьОформление
        vFontDialog.ShowHelp = _ОтображатьКнопкуСправка
        vFontDialog.ShowColor = _ВыбиратьЦвет
        vFontDialog.ShowApply = False
        vFontDialog.FontMustExist = True
        vFontDialog.Color = _Цвет
        'Выполняем диалог...если всё норм, то устанавливаем значения свойствам
        If vFontDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The color is stored both on the new Шрифт and in _Цвет, so the next Выбрать call
            ' reopens the picker on the same color.
            _OriginalFont = vFontDialog.Font
            _Шрифт = New Шрифт(vFontDialog.Font)
            _Шрифт.Цвет = vFontDialog.Color
            _Цвет = vFontDialog.Color
            vFontDialog.Dispose()
            'Возвращаем
            Return True
        Else
            vFontDialog.Dispose()
            'Возвращаем
            Return False
        End If
    End Function
    ''' <summary>
    ''' Выполняет диалоговое окно выбора шрифта
    ''' </summary>
    ''' <param name="НачальныйШрифт">Необязательно. Начальный выбранный шрифт</param>
    <EnglishAlias("Choose")> _
    Public Shared Function ВыбратьШрифт(Optional ByVal НачальныйШрифт As Шрифт = Nothing) As Шрифт
        Dim vOriginalFont As Font
        If НачальныйШрифт Is Nothing Then
            ' Same Arial size-8 default as Выбрать, here with style and unit given explicitly.
            vOriginalFont = New Font("Arial", 8, FontStyle.Regular, GraphicsUnit.Point)
        Else
            vOriginalFont = НачальныйШрифт
        End If
        Dim vFontDialog As New FontDialog
        vFontDialog.Font = vOriginalFont
        vFontDialog.ShowEffects = True
        vFontDialog.ShowHelp = False
        ' Color choice is hidden here, so the returned Шрифт carries no color picked in the
        ' dialog.
        vFontDialog.ShowColor = False
        vFontDialog.ShowApply = False
        vFontDialog.FontMustExist = True
        'Выполняем диалог...если всё норм, то устанавливаем 
        If vFontDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            НачальныйШрифт = New Шрифт(vFontDialog.Font)
            vFontDialog.Dispose()
            'Возвращаем
            Return НачальныйШрифт
        Else
            vFontDialog.Dispose()
            'Возвращаем
            If НачальныйШрифт Is Nothing Then
                ' On cancel the caller gets back its own font unchanged, or a default-constructed
                ' Шрифт when none was passed, so this method never returns Nothing.
                Return New Шрифт()
            Else
                Return НачальныйШрифт
            End If
        End If
    End Function
End Class
