' Holds four side offsets as doubles for layout, plus a cached value that reports the shared width
' when all sides match. Every constructor and side setter updates that cache through SetAll, while
' the Все setter writes all four sides directly. The arithmetic operators and the Add and Subtract
' helpers build their results through the four-side constructor. The conversions move values
' between Windows Forms Padding's integer sides and these double sides.
Imports System.ComponentModel.TypeConverter
Imports System.ComponentModel
Imports System.ComponentModel.Design.Serialization
Imports System.ComponentModel.Design
Imports System.Drawing.Imaging

<PerfolentaType>
<EnglishAlias("Padding")>
Public Structure Отступы
    ''' <summary>
    ''' Side widths. _Все mirrors them when all four are equal and is -1 whenever they differ.
    ''' </summary>
    Private _Слева As Double
    Private _Сверху As Double
    Private _Справа As Double
    Private _Снизу As Double
    Private _Все As Double
    Public Shared ReadOnly Пустые As Отступы
    Private _Размер As Size

    ''' <summary>
    ''' Recomputes the cached all-sides value and must run after any side changes, or Все would keep
    ''' reporting a stale uniform width. Example: sides (2,2,2,2) give 2, and sides (2,2,3,2) give
    ''' -1.
    ''' </summary>
    Private Sub SetAll()
        If _Слева = _Сверху AndAlso _Слева = _Справа AndAlso _Слева = _Снизу Then
            _Все = _Слева
            Return
        End If
        _Все = -1
    End Sub

    ''' <summary>
    ''' Every side and the cache take the same width, so SetAll is not needed here.
    ''' </summary>
    Public Sub New(ШиринаВсехОтступов As Double)
        _Все = ШиринаВсехОтступов
        _Слева = ШиринаВсехОтступов
        _Сверху = ШиринаВсехОтступов
        _Справа = ШиринаВсехОтступов
        _Снизу = ШиринаВсехОтступов
    End Sub

    ''' <summary>
    ''' Integer sides widen to doubles, so a Padding of 5 on every side yields Все = 5.
    ''' </summary>
    Public Sub New(Padding As Windows.Forms.Padding)
        _Слева = Padding.Left
        _Сверху = Padding.Top
        _Справа = Padding.Right
        _Снизу = Padding.Bottom
        SetAll()
    End Sub

    Public Sub New(ОтступСлева As Double, ОтступСверху As Double, ОтступСправа As Double, ОтступСнизу As Double)
        _Слева = ОтступСлева
        _Сверху = ОтступСверху
        _Справа = ОтступСправа
        _Снизу = ОтступСнизу
        SetAll()
    End Sub

    ''' <summary>
    ''' Hidden from property grids because the value is derived from the left and right sides rather
    ''' than stored.
    ''' </summary>
    <Browsable(False)>
    <EnglishAlias("Horizontal")>
    Public ReadOnly Property Горизонтальные As Double
        Get
            Return _Слева + _Справа
        End Get
    End Property

    <Browsable(False)>
    <EnglishAlias("Vertical")>
    Public ReadOnly Property Вертикальные As Double
        Get
            Return _Сверху + _Снизу
        End Get
    End Property

    ''' <summary>
    ''' RefreshProperties.All makes a property grid re-read every property after this setter, since
    ''' changing one side can change Все.
    ''' </summary>
    <RefreshProperties(RefreshProperties.All)>
    <EnglishAlias("Top")>
    Public Property Сверху As Double
        Get
            Return _Сверху
        End Get
        Set(value As Double)
            _Сверху = value
            SetAll()
        End Set
    End Property

    <RefreshProperties(RefreshProperties.All)>
    <EnglishAlias("Right")>
    Public Property Справа As Double
        Get
            Return _Справа
        End Get
        Set(value As Double)
            _Справа = value
            SetAll()
        End Set
    End Property

    <RefreshProperties(RefreshProperties.All)>
    <EnglishAlias("Left")>
    Public Property Слева As Double
        Get
            Return _Слева
        End Get
        Set(value As Double)
            _Слева = value
            SetAll()
        End Set
    End Property

    <RefreshProperties(RefreshProperties.All)>
    <EnglishAlias("Bottom")>
    Public Property Снизу As Double
        Get
            Return _Снизу
        End Get
        Set(value As Double)
            _Снизу = value
            SetAll()
        End Set
    End Property

    ''' <summary>
    ''' Assigning here overwrites all four sides with the same value, discarding any that differed.
    ''' </summary>
    <RefreshProperties(RefreshProperties.All)>
    <EnglishAlias("All")>
    Public Property Все As Double
        Get
            Return _Все
        End Get
        Set(value As Double)
            _Все = value
            _Слева = Value
            _Сверху = Value
            _Справа = Value
            _Снизу = Value
        End Set
    End Property

    <Browsable(False)>
    <EnglishAlias("Size")>
    Public ReadOnly Property Размер As Size
        Get
            ' Width is the left-plus-right sum and height is the top-plus-bottom sum.
            Return New Size(Горизонтальные, Вертикальные)
        End Get
    End Property

    <EnglishAlias("Horizontal")>
    Public Overloads Shared Function Subtract(p1 As Отступы, p2 As Отступы) As Отступы
        Return p1 - p2
    End Function

    <EnglishAlias("Horizontal")>
    Public Overloads Shared Function Add(p1 As Отступы, p2 As Отступы) As Отступы
        Return p1 + p2
    End Function

    ''' <summary>
    ''' Folds a double into a non-negative Integer by taking its absolute value modulo
    ''' Integer.MaxValue, rounded by CInt. It then rotates that Integer left by nBits mod 32.
    ''' Example: value 3 with nBits 8 gives 3 &lt;&lt; 8 = 768 Or 3 &gt;&gt; 24 = 0, so 768.
    ''' </summary>
    Private Function RotateLeft(ByVal valueD As Double, nBits As Integer) As Integer
        Dim value = CInt(If(valueD < 0, -valueD Mod Integer.MaxValue, valueD Mod Integer.MaxValue))
        nBits = nBits Mod 32
        Return (value << nBits) Or (value >> (32 - nBits))
    End Function

    <EnglishAlias("Horizontal")>
    Public Overrides Function GetHashCode() As Integer
        Return CInt(If(_Слева < 0, -_Слева Mod Integer.MaxValue, _Слева Mod Integer.MaxValue)) Xor RotateLeft(_Сверху, 8) Xor RotateLeft(_Справа, 16) Xor RotateLeft(_Снизу, 24)
    End Function

    <EnglishAlias("Horizontal")>
    Public Overrides Function [Equals](other As Object) As Boolean
        Return TypeOf other Is Отступы AndAlso DirectCast(other, Отступы) = Me
    End Function

    ''' <summary>
    ''' Results go through the four-side constructor, so the cache is recomputed. For example,
    ''' (1,1,1,1) + (0,2,0,0) gives (1,3,1,1) with Все = -1.
    ''' </summary>
    Public Shared Operator +(p1 As Отступы, p2 As Отступы) As Отступы
        Return New Отступы(p1.Слева + p2.Слева, p1.Сверху + p2.Сверху, p1.Справа + p2.Справа, p1.Снизу + p2.Снизу)
    End Operator

    Public Shared Operator -(p1 As Отступы, p2 As Отступы) As Отступы
        Return New Отступы(p1.Слева - p2.Слева, p1.Сверху - p2.Сверху, p1.Справа - p2.Справа, p1.Снизу - p2.Снизу)
    End Operator

    Public Shared Operator =(p1 As Отступы, p2 As Отступы) As Boolean
        Return p1.Слева = p2.Слева AndAlso p1.Сверху = p2.Сверху AndAlso p1.Справа = p2.Справа AndAlso p1.Снизу = p2.Снизу
    End Operator

    Public Shared Operator <>(p1 As Отступы, p2 As Отступы) As Boolean
        Return Not p1 = p2
    End Operator

    Public Shared Widening Operator CType(Значение As Windows.Forms.Padding) As Отступы
        Return New Отступы(Значение)
    End Operator

    ''' <summary>
    ''' CInt rounds each side to the nearest integer, with ties going to even, so 2.5 becomes 2 and
    ''' 3.5 becomes 4. Fractional widths are lost, which is why this conversion is Narrowing.
    ''' </summary>
    Public Shared Narrowing Operator CType(Значение As Отступы) As Windows.Forms.Padding
        Return New Windows.Forms.Padding(CInt(Значение.Слева), CInt(Значение.Сверху), CInt(Значение.Справа), CInt(Значение.Снизу))
    End Operator

    Public Overrides Function ToString() As String
        ' Sides appear in left;top;right;bottom order, so (1,2,3,4) prints Отступы(1;2;3;4).
        ' ВСтроку returns the same text.
        Return "Отступы(" & _Слева & ";" & _Сверху & ";" & _Справа & ";" & _Снизу & ")"
    End Function

    Public Function ВСтроку() As String
        Return "Отступы(" & _Слева & ";" & _Сверху & ";" & _Справа & ";" & _Снизу & ")"
    End Function

End Structure
