''' <summary>
''' Wraps one System.Guid, assigned only in the constructors, and routes comparison, equality,
''' hashing and text output to that Guid. Widening conversions in both directions, together with the
''' mixed Guid/wrapper operators, let a raw Guid and the wrapper be used interchangeably.
''' </summary>
<EnglishAlias("UUID")>
<PerfolentaType>
Public NotInheritable Class УникальныйИдентификатор
    Implements IComparable, IEquatable(Of УникальныйИдентификатор)

    Private m_UUID As Guid

    Public Sub New()
        m_UUID = System.Guid.NewGuid
    End Sub

    ''' <summary>
    ''' New Guid(String) throws on malformed text or Nothing, so callers can check the text first
    ''' with ПроверитьСтроку.
    ''' </summary>
    Public Sub New(ByVal СтрЗначение As String)
        m_UUID = New Guid(СтрЗначение)
    End Sub

    Public Sub New(ByVal Значение As Guid)
        m_UUID = Значение
    End Sub

    <EnglishAlias("TestString")>
    Public Shared Function ПроверитьСтроку(ByVal ПроверяемаяСтрока As String) As Boolean
        Dim tmp As New Guid()
        ' The parsed value in tmp is discarded, and only the success flag is returned.
        Return System.Guid.TryParse(ПроверяемаяСтрока, tmp)
    End Function

    Public Function Guid() As Guid
        Return m_UUID
    End Function

    Public Function CompareTo(ByVal СравниваемыйОбъект) As Integer Implements IComparable.CompareTo
        ' The parameter is untyped, so Guid() is called late-bound. A wrapper is unwrapped first,
        ' and anything else goes to Guid.CompareTo(Object) unchanged, which ranks Nothing below
        ' this value and throws ArgumentException for a non-Guid.
        Return m_UUID.CompareTo(If(TypeOf СравниваемыйОбъект Is УникальныйИдентификатор, СравниваемыйОбъект.Guid(), СравниваемыйОбъект))
    End Function

    ''' <summary>
    ''' Возвращает строку в формате XXXXXXXX-XXXX-XXXX-XXXX-XXXXXXXXXXXX, где X - символ в диапазоне от 0 до F в шестнадцатеричной системе счисления.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return m_UUID.ToString()
    End Function

    Public Function ВСтроку() As String
        Return m_UUID.ToString()
    End Function

#Region "Реализация допустимых операций"
    Public Shared Operator =(ByVal Операнд1 As УникальныйИдентификатор, ByVal Операнд2 As УникальныйИдентификатор) As Boolean
        ' Both operands are dereferenced, so neither may be Nothing, and the result depends on the
        ' Guid values, not on references.
        Return Операнд1.Guid().Equals(Операнд2.Guid())
    End Operator

    Public Shared Operator <>(ByVal Операнд1 As УникальныйИдентификатор, ByVal Операнд2 As УникальныйИдентификатор) As Boolean
        Return Not Операнд1.Guid().Equals(Операнд2.Guid())
    End Operator

    Public Shared Operator =(ByVal Операнд1 As Guid, ByVal Операнд2 As УникальныйИдентификатор) As Boolean
        Return Операнд1.Equals(Операнд2.Guid())
    End Operator

    Public Shared Operator <>(ByVal Операнд1 As Guid, ByVal Операнд2 As УникальныйИдентификатор) As Boolean
        Return Not Операнд1.Equals(Операнд2.Guid())
    End Operator

    Public Shared Operator =(ByVal Операнд1 As УникальныйИдентификатор, ByVal Операнд2 As Guid) As Boolean
        Return Операнд1.Guid().Equals(Операнд2)
    End Operator

    Public Shared Operator <>(ByVal Операнд1 As УникальныйИдентификатор, ByVal Операнд2 As Guid) As Boolean
        Return Not Операнд1.Guid().Equals(Операнд2)
    End Operator
#End Region

#Region "Конвертеры"
    Public Shared Widening Operator CType(ByVal Значение As Guid) As УникальныйИдентификатор
        ' Each conversion builds a new wrapper, so two conversions of one Guid are equal by = but
        ' not by Is.
        Return New УникальныйИдентификатор(Значение)
    End Operator

    Public Shared Widening Operator CType(ByVal Значение As УникальныйИдентификатор) As Guid
        Return Значение.Guid()
    End Operator
#End Region

    Public Overloads Function Equals(ByVal ДругойОбъект As УникальныйИдентификатор) As Boolean Implements System.IEquatable(Of УникальныйИдентификатор).Equals
        Return m_UUID.Equals(ДругойОбъект)
    End Function

    Public Overrides Function Equals(ByVal ДругойОбъект As Object) As Boolean
        ' Nothing and a boxed raw Guid both give False here.
        Return TypeOf ДругойОбъект Is УникальныйИдентификатор AndAlso Equals(DirectCast(ДругойОбъект, УникальныйИдентификатор))
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Wrappers holding the same Guid hash alike.
        Return m_UUID.GetHashCode()
    End Function
End Class
