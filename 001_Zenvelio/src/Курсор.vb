''' <summary>
''' Wraps a Windows Forms cursor, built from an existing cursor, a stream, a file path or an
''' embedded resource, and exposes its hot spot, handle and size as this library's Точка and Размер
''' types. Implicit conversions run in both directions, so either type can be passed where the other
''' is expected. Disposing releases the wrapped cursor and clears the field, after which the
''' properties throw NullReferenceException.
''' </summary>
<PerfolentaType>
<EnglishAlias("Cursor")>
Public Class Курсор
    Implements System.IDisposable

    Friend m_Cursor As System.Windows.Forms.Cursor

#Region "Конструкторы"
    ''' <summary>
    ''' Stores the reference without copying, so disposing this wrapper also disposes the cursor
    ''' that was passed in.
    ''' </summary>
    Public Sub New(НовыйКурсор As System.Windows.Forms.Cursor)
        m_Cursor = НовыйКурсор
    End Sub

    Public Sub New(ПотокФайлаКурсора As System.IO.Stream)
        m_Cursor = New System.Windows.Forms.Cursor(ПотокФайлаКурсора)
    End Sub

    Public Sub New(ПолноеИмяФайлаКурсора As String)
        m_Cursor = New System.Windows.Forms.Cursor(ПолноеИмяФайлаКурсора)
    End Sub

    Public Sub New(ТипРесурса As System.Type, ИмяРесурса As String)
        m_Cursor = New System.Windows.Forms.Cursor(ТипРесурса, ИмяРесурса)
    End Sub
#End Region

#Region "Свойства"
    ''' <summary>
    ''' Each conversion creates a new wrapper around the same cursor instance.
    ''' </summary>
    Public Shared Widening Operator CType(Значение As System.Windows.Forms.Cursor) As Курсор
        Return New Курсор(Значение)
    End Operator

    Public ReadOnly Property Cursor As System.Windows.Forms.Cursor
        Get
            Return Me.m_Cursor
        End Get
    End Property

    <EnglishAlias("HotSpot")>
    Public ReadOnly Property АкивнаяТочка As Точка
        Get
            Return New Точка(Me.m_Cursor.HotSpot)
        End Get
    End Property

    <EnglishAlias("Handle")>
    Public ReadOnly Property Дескриптор As IntPtr
        Get
            Return Me.m_Cursor.Handle
        End Get
    End Property

    <EnglishAlias("Size")>
    Public ReadOnly Property Размер As Размер
        Get
            Return New Размер(Me.m_Cursor.Size)
        End Get
    End Property
#End Region

#Region "Перегрузки операторов"
    ''' <summary>
    ''' Throws on a Nothing wrapper and returns Nothing once the wrapper has been disposed.
    ''' </summary>
    Public Shared Widening Operator CType(Значение As Курсор) As System.Windows.Forms.Cursor
        Return Значение.m_Cursor
    End Operator
#End Region

#Region "Методы"
    ''' <summary>
    ''' The disposing flag is ignored. Clearing the field makes repeated calls do nothing.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        If Me.m_Cursor IsNot Nothing Then
            Me.m_Cursor.Dispose()
            Me.m_Cursor = Nothing
        End If
    End Sub

    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    <EnglishAlias("Dispose")>
    Public Sub Завершитель()
        Me.Dispose()
    End Sub
#End Region

End Class
