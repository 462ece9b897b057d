' Wraps one boxed value of any type together with its runtime type and gives it Variant-like
' behaviour. Typed constructors and widening operators bring values in, while narrowing CType
' operators and the ПолучитьКак... helpers take them out. The arithmetic, comparison and logical
' operators dispatch on the two stored types. Numeric work tries a Long path first, then Decimal,
' then Double, and converts the result back to the wider operand type chosen by
' GetBiggestNumericType. Reflection-based members (PFLLateCall, Item, LateGetHelper) reach
' methods, properties, fields and indexers of the wrapped object; no member but the constructors
' and Init assigns m_Type or m_Object, so a wrapper keeps its value once built.
Imports System.Globalization
Imports System.Reflection
Imports System.Reflection.Emit
Imports Microsoft.VisualBasic.CompilerServices
''' <summary>
''' Удобная реализация Variant: хранит значение любого типа и выполняет над ним преобразования, арифметику и сравнения.
''' </summary>
''' <remarks></remarks>
Public Structure УниТип
    Implements IComparable

#Region " Подструктура данных "
    ''' <summary>
    ''' Runtime type of m_Object, or Nothing when the value is empty. Init keeps it in step with
    ''' m_Object, and every type check reads it instead of calling GetType again.
    ''' </summary>
    Private m_Type As Type
    ''' <summary>
    ''' Boxed payload; Nothing means empty. A default-initialised structure has both fields Nothing,
    ''' so it behaves exactly like New УниТип(Nothing).
    ''' </summary>
    Private m_Object As Object

#End Region

#Region " Подструктура кода "

    ''' <summary>
    ''' Must run after m_Object is assigned in each constructor, because it reads the value back
    ''' through the Значение property. Called first, it would leave m_Type Nothing for a non-empty
    ''' value, and every type test would then treat that value as empty.
    ''' </summary>
    Private Sub Init()
        If m_Object Is Nothing Then
            m_Type = Nothing
        Else
            m_Type = Значение.GetType
        End If
    End Sub
#End Region

#Region " Конструкторы "

    ''' <summary>
    ''' Entry for values whose static type is Object. A boxed Nullable arrives as either its
    ''' underlying value or Nothing, so m_Type never becomes a Nullable type.
    ''' </summary>
    Public Sub New(Optional ByVal Значение As Object = Nothing)
        m_Object = Значение
        Init()
    End Sub
    ''' <summary>
    ''' Copies the other wrapper's boxed reference instead of nesting it, so the new instance holds
    ''' x's value, not x itself; m_Type is recomputed from that value.
    ''' </summary>
    Public Sub New(ByVal Значение As УниТип)
        m_Object = Значение.m_Object
        Init()
    End Sub
    ''' <summary>
    ''' The typed overloads let VB overload resolution pick an exact match for primitive arguments.
    ''' Each one boxes its argument and records its exact type, so New УниТип(CShort(5)) stores
    ''' Short, not Integer.
    ''' </summary>
    Public Sub New(ByVal Значение As Boolean)
        m_Object = Значение
        Init()
    End Sub
    Public Sub New(ByVal Значение As Char)
        m_Object = Значение
        Init()
    End Sub
    Public Sub New(ByVal Значение As Date)
        m_Object = Значение
        Init()
    End Sub
    Public Sub New(ByVal Значение As String)
        m_Object = Значение
        Init()
    End Sub
    Public Sub New(ByVal Значение As Integer)
        m_Object = Значение
        Init()
    End Sub
    Public Sub New(ByVal Значение As UInteger)
        m_Object = Значение
        Init()
    End Sub
    Public Sub New(ByVal Значение As Decimal)
        m_Object = Значение
        Init()
    End Sub
    Public Sub New(ByVal Значение As Single)
        m_Object = Значение
        Init()
    End Sub
    Public Sub New(ByVal Значение As Double)
        m_Object = Значение
        Init()
    End Sub
    Public Sub New(ByVal Значение As Short)
        m_Object = Значение
        Init()
    End Sub
    Public Sub New(ByVal Значение As UShort)
        m_Object = Значение
        Init()
    End Sub
    Public Sub New(ByVal Значение As Byte)
        m_Object = Значение
        Init()
    End Sub
    Public Sub New(ByVal Значение As SByte)
        m_Object = Значение
        Init()
    End Sub
    Public Sub New(ByVal Значение As Long)
        m_Object = Значение
        Init()
    End Sub
    Public Sub New(ByVal Значение As ULong)
        m_Object = Значение
        Init()
    End Sub
    Public Sub New(ByVal Значение As IntPtr)
        m_Object = Значение
        Init()
    End Sub
    Public Sub New(ByVal Значение As UIntPtr)
        m_Object = Значение
        Init()
    End Sub

#End Region

#Region " Свойства "
    ''' <summary>
    '''  Тип значения.
    ''' </summary>
    ''' <value>The type.</value>
    ''' <remarks></remarks>
    <EnglishAlias("Type")>
    Public ReadOnly Property ТипЗнч As Type
        Get
            Return m_Type
        End Get
    End Property
    ''' <summary>
    '''  Значение.
    ''' </summary>
    ''' <value>The value.</value>
    ''' <remarks></remarks>
    <EnglishAlias("Value")>
    Public ReadOnly Property Значение As Object
        Get
            Return m_Object
        End Get
    End Property
#End Region

#Region " Функции "

#Region " Проверка типа значения "
    ''' <summary>
    ''' Проверяет, является ли это число.
    ''' </summary>
    ''' <remarks></remarks>
    <EnglishAlias("IsNumber")>
    Public Function ЭтоЧисло() As Boolean
        ' Boolean, Char and enum values count as numbers here: IsAnyNumericType unwraps enums, and
        ' IsAnyIntegerType lists Boolean and Char. An empty value returns False.
        Return IsAnyNumericType(m_Type)
    End Function
    ''' <summary>
    ''' Проверяет, является ли это строка.
    ''' </summary>
    ''' <remarks></remarks>
    <EnglishAlias("IsString")>
    Public Function ЭтоСтрока() As Boolean
        ' Exact type check only, so a Char, or any value that could be converted to text, still
        ' returns False.
        Return (m_Type Is GetType(String))
    End Function
    ''' <summary>
    ''' Проверяет, является ли это дата.
    ''' </summary>
    ''' <remarks></remarks>
    <EnglishAlias("IsDate")>
    Public Function ЭтоДата() As Boolean
        ' Answers by attempting the narrowing conversion to Date. Strings are parsed with the
        ' current culture, an Integer fails with an invalid-cast error and returns False, and an
        ' empty value returns True because Convert.ToDateTime(Nothing) yields Date.MinValue.
        Try
            Dim dtm As Date = CDate(Me)
            Return True
        Catch
            Return False
        End Try
    End Function
#End Region

#Region " Приведение к типам "
    ''' <summary>
    ''' Возвращает Decimal? (аналог Nullable(Of Decimal)) значение содержимого типа, или null если преобразование невозможно.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <EnglishAlias("GetAsDecimal")>
    Public Function ПолучитьКакЧисло() As Decimal?
        ' Goes through the Decimal operator, so strings parse according to the current culture,
        ' and a Double NaN or infinity gives Nothing.
        Return TryGetAsDecimal()
    End Function
    ''' <summary>
    ''' Возвращает Double? (аналог Nullable(Of Double)), или null если преобразование невозможно.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <EnglishAlias("GetAsDouble")>
    Public Function ПолучитьКакДВещ() As Double?
        ' Converts through Decimal rather than straight to Double. A Double outside the Decimal
        ' range, or NaN, therefore yields Nothing even though it already is a Double, and values
        ' that pass keep at most Decimal precision.
        Dim val As Decimal? = TryGetAsDecimal()
        If val.HasValue = False Then
            Return Nothing
        Else
            Return CDbl(val.Value)
        End If
    End Function
    ''' <summary>
    ''' Возвращает Date? (аналог Nullable(Of Date)), или null если преобразование невозможно.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <EnglishAlias("GetAsDate")>
    Public Function ПолучитьКакДату() As Date?
        ' Uses the same conversion as ЭтоДата, so an empty value returns Date.MinValue, not
        ' Nothing.
        Try
            Return CDate(Me)
        Catch
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Возвращает Int32? (аналог Nullable(Of Int32)), или null если преобразование невозможно.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <EnglishAlias("GetAsInt32")>
    Public Function ПолучитьКакЦел32() As Int32?
        ' Convert.ToInt32 rounds fractions to even, so 2.5 gives 2 and 3.5 gives 4. Values beyond
        ' the Int32 range and unparsable strings give Nothing, and an empty value gives 0.
        Try
            Return CInt(Me)
        Catch
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Возвращает Long? (аналог Nullable(Of Long)), или null если преобразование невозможно.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <EnglishAlias("GetAsInt64")>
    Public Function ПолучитьКакЦел64() As Int64?
        ' Follows the same rules as ПолучитьКакЦел32 with the Int64 range. IntPtr and UIntPtr
        ' values are refused by the Long operator and give Nothing.
        Try
            Return CLng(Me)
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Возвращает Decimal? (аналог Nullable(Of Decimal)), или null если преобразование невозможно.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function TryGetAsDecimal() As Decimal?
        ' Shared by equality, hashing, arithmetic and comparison as the middle step between the
        ' Long and Double paths. Any conversion failure becomes Nothing instead of an exception.
        Try
            Return CDec(Me)
        Catch
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Получает значение как Long в Result; возвращает False, если преобразование невозможно.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function TryGetAsLong(ByRef Result As Long) As Boolean
        ' Floating types are refused before conversion so their fractions are not rounded away.
        ' With Double 2.5 plus Integer 1, the Long path would compute 2 + 1; refusing here sends
        ' the sum to the Decimal path, which gives 3.5.
        If IsAnyFloatType(m_Type) Then Return False
        Try
            Result = CLng(Me)
            Return True
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Возвращает Double? (аналог Nullable(Of Double)), или null если преобразование невозможно.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function TryGetAsDouble() As Double?
        ' Last numeric fallback, used when Decimal conversion fails, for example for NaN,
        ' infinities or magnitudes above the Decimal range.
        Try
            Return CDbl(Me)
        Catch
            Return Nothing
        End Try
    End Function
#End Region

#Region " Public LateGet... "
    ''' <summary>
    ''' Вызывает метод по заданному имени.
    ''' </summary>
    ''' <param name="name"></param>
    ''' <param name="Arguments"></param>
    ''' <returns>
    ''' В случае удачного вызова возвращается значение метода, обёрнутое в УниТип.
    ''' В случае если метод не найден, возвращает значение  = Nothing.
    ''' </returns>
    ''' <remarks></remarks>
    Private Function InvokeMethod(ByVal name As String, _
                                  Optional ByVal Arguments() As Object = Nothing) As УниТип?
        ' Returns an empty Nullable only when no method of that name exists. A method that exists
        ' but returns Nothing, or is a Sub, still yields a value (an empty УниТип), and that ends
        ' the caller's search.
        Try
            If Arguments Is Nothing Then Arguments = {}
            Dim Method As MethodInfo

            ' - Ищем точное соответствие
            Method = m_Type.GetMethod(name, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)

            ' GetMethod matches by name only, ignoring case and parameters. A single method with
            ' the wrong parameter count is therefore still found, and its Invoke failure goes to
            ' the general handler below instead of falling through.
            If Method IsNot Nothing Then
                Return New УниТип(Method.Invoke(m_Object, Arguments))
            End If

        Catch e As AmbiguousMatchException
            ' Найдено несколько перегрузок - перебираем методы
            name = name.ToLower
            ' Reached when the name has several overloads. Each public instance method whose
            ' lower-cased name matches is invoked in the order GetMethods returns them, and the
            ' first that does not throw wins, so the overload is chosen only by trial.
            Dim Methods As MethodInfo() = m_Type.GetMethods(BindingFlags.Public Or BindingFlags.Instance)
            For Each Method As MethodInfo In Methods
                If Method.Name.ToLower = name Then
                    Try
                        ' Пробуем его вызвать
                        Return New УниТип(Method.Invoke(m_Object, Arguments))
                    Catch
                        ' Пробуем следующий метод
                    End Try
                End If
            Next

        Catch e As Exception
            ' Only the message is carried into the new exception; the original exception type is
            ' not passed on, and callers such as PFLLateCall wrap it once more.
            Throw New Exception(e.Message)
        End Try

        ' Reached when no method matched or every candidate overload threw.
        Return Nothing
    End Function
    ''' <summary>
    ''' Позднее связывание. Возвращает значение свойства, поля или элемента.
    ''' Ищет сначала метод без аргументов и вызывает его, затем метод get_ и вызывает его, затем поле, затем элемент.
    ''' </summary>
    ''' <param name="name">Имя члена для поиска.</param>
    Public Function PFLLateCall(ByVal name As String) As УниТип
        ' The search order decides which member wins: a parameterless method shadows a property of
        ' the same name, a property getter shadows a field, and the string indexer comes last. New
        ' УниТип("abc").PFLLateCall("length") finds no method Length, then finds get_Length
        ' through the case-insensitive lookup and returns 3.
        Try
            ' Checked first because every later step reads m_Type, which is Nothing for an empty
            ' value.
            If m_Object Is Nothing Then Throw New Exception("Значение объекта неопределено.")

            Dim result As УниТип?

            result = InvokeMethod(name)
            If result.HasValue Then Return result.Value

            ' Property getters are reached by their accessor name, which the case-insensitive
            ' lookup also matches, so "count" finds get_Count.
            result = InvokeMethod("get_" & name)
            If result.HasValue Then Return result.Value

            ' Поле
            Dim field As FieldInfo = m_Type.GetField(name, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
            ' The field lookup ignores case like the method lookups. A field holding Nothing
            ' returns an empty УниТип rather than continuing the search.
            If field IsNot Nothing Then Return New УниТип(field.GetValue(m_Object))

            ' Delegates to Item(String), which needs the wrapped type to expose get_Item with a
            ' String parameter. Its failure message is appended to the one built below.
            Return Me(name)
        Catch e As Exception
            ' Every failure, including the empty-value check above, reaches the caller as an
            ' ArgumentException naming the member.
            Throw New ArgumentException("Член " & name & " не поддерживается объектом. " & e.Message)
        End Try
    End Function
    ''' <summary>
    ''' Позднее связывание. Вызывает метод или возвращает свойство с указанными аргументами.
    ''' </summary>
    ''' <param name="name">Имя члена для поиска.</param>
    ''' <param name="Arguments">Аргументы вызова.</param>
    Public Function PFLLateCall(ByVal name As String, ByVal ParamArray Arguments() As Object) As УниТип
        ' With arguments there is no field or indexer step. Only a method and then a get_ accessor
        ' are tried, both with the same argument array, so PFLLateCall("Chars", 0) on a String
        ' reads its first character through get_Chars.
        Try
            If m_Object Is Nothing Then Throw New Exception("Значение объекта неопределено.")

            ' Ищем метод с таким именем и аргументами
            Dim result As УниТип?

            result = InvokeMethod(name, Arguments)
            If result.HasValue Then Return result.Value

            ' Пробуем свойство
            result = InvokeMethod("get_" & name, Arguments)
            If result.HasValue Then Return result.Value

            ' Thrown inside the Try, so it too is re-wrapped with the member name by the handler
            ' below.
            Throw New Exception("Не найдены ни метод ни свойство с таким именем.")
        Catch e As Exception
            Throw New ArgumentException("Член " & name & " не поддерживается объектом. " & e.Message)
        End Try
    End Function
    ''' <summary>
    ''' Позднее получение члена объекта. При неудаче и единственном аргументе пытается обратиться к свойству Item объекта.
    ''' </summary>
    ''' <param name="Instance"></param>
    ''' <param name="Type"></param>
    ''' <param name="MemberName"></param>
    ''' <param name="Arguments"></param>
    ''' <param name="ArgumentNames"></param>
    ''' <param name="TypeArguments"></param>
    ''' <param name="CopyBack"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LateGetHelper(ByVal Instance As Object, ByVal Type As Type, ByVal MemberName As String, ByVal Arguments() As Object, ByVal ArgumentNames() As String, ByVal TypeArguments() As Type, ByVal CopyBack() As Boolean) As Object
        ' Uses nothing from this instance; the target, member and arguments all come from the
        ' parameters. The VB runtime late binder is tried first, and only if it throws is an
        ' indexer tried, and only when exactly one argument was given.
        Try
            Return NewLateBinding.LateGet(Instance, Type, MemberName, Arguments, ArgumentNames, TypeArguments, CopyBack)
        Catch
            If Arguments.Length = 1 Then
                'Попробовать Item
                If TypeOf Arguments(0) Is String Then
                    ' A String argument selects a get_Item overload with a String parameter, as
                    ' dictionary-like collections expose.
                    Dim parm As String = Arguments(0).ToString
                    Try
                        Dim Method As MethodInfo = Instance.GetType.GetMethod("get_Item", BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase, Nothing, New Type() {GetType(String)}, Nothing)
                        If Method IsNot Nothing Then
                            Return Method.Invoke(Instance, {parm})
                        End If
                    Catch
                    End Try

                ElseIf TypeOf Arguments(0) Is System.ValueType Then
                    ' Any other value-type argument is converted with CInt and matched against
                    ' get_Item(Int32). A Long 3 reaches Item(3), and a Double 2.5 becomes index 2
                    ' through VB's round-to-even.
                    Dim parm = CInt(Arguments(0))
                    Try
                        Dim Method As MethodInfo = Instance.GetType.GetMethod("get_Item", BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase, Nothing, New Type() {GetType(Int32)}, Nothing)
                        If Method IsNot Nothing Then
                            Return Method.Invoke(Instance, {parm})
                        End If
                    Catch
                    End Try
                End If
            End If
        End Try
        ' Reached after any failed fallback, since indexer errors are swallowed above; the
        ' binder's original error is not included in the message.
        Throw New Exception("Член """ & MemberName & """ не поддерживается внутренним объектом.")
    End Function
#End Region

#Region " Item "
    ''' <summary>
    ''' Возвращает значение элемента.
    ''' </summary>
    ''' <param name="index"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Default Public Property Item(ByVal index As Integer) As УниТип
        Get
            ' An empty value is rejected before reflection, because m_Type would be Nothing.
            If m_Object Is Nothing Then Throw New Exception("Значение неопределено.")
            Try
                Dim Method As MethodInfo = m_Type.GetMethod("get_Item", BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase, Nothing, New Type() {GetType(Integer)}, Nothing)
                If Method Is Nothing Then
                    Throw New Exception("Свойство Item(Целое) не поддерживается внутренним объектом.")
                End If
                ' The single-element array New Object(0) carries the index, and the element is
                ' wrapped, so a collection item of any type comes back as УниТип.
                Return New УниТип(Method.Invoke(m_Object, New Object(0) {index}))
            Catch e As Exception
                ' Every failure here, including a missing indexer or a getter that throws, is
                ' reported with the same out-of-range prefix followed by the underlying message.
                Throw New Exception("Индекс за пределами коллекции. " & e.Message)
            End Try
        End Get

        Set(ByVal value As УниТип)
            If m_Object Is Nothing Then Throw New Exception("Значение неопределено.")
            Try
                ' The setter is found in up to three lookups. This first one uses the runtime type
                ' of the new value as the element type (Object if the value is empty) and passes
                ' the unwrapped value; a List(Of String) receiving a String matches
                ' set_Item(Int32, String) here.
                Dim Method As MethodInfo = m_Type.GetMethod("set_Item", BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase, Nothing, New Type() {GetType(Integer), If(value.ТипЗнч, GetType(Object))}, Nothing)
                If Method Is Nothing Then
                    ' Second lookup: a collection whose elements are УниТип itself receives the
                    ' wrapper unchanged.
                    Method = m_Type.GetMethod("set_Item", BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase, Nothing, New Type() {GetType(Integer), GetType(УниТип)}, Nothing)
                    If Method Is Nothing Then
                        ' Last lookup: an Object-typed element receives the unwrapped value, which
                        ' also covers an empty value written as Nothing.
                        Method = m_Type.GetMethod("set_Item", BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase, Nothing, New Type() {GetType(Integer), GetType(Object)}, Nothing)
                        If Method Is Nothing Then
                            Throw New Exception("Свойство Item(Целое) не поддерживается внутренним объектом.")
                        Else
                            Method.Invoke(m_Object, New Object() {index, value.Значение})
                        End If
                    Else
                        Method.Invoke(m_Object, New Object() {index, value})
                    End If
                Else
                    Method.Invoke(m_Object, New Object() {index, value.Значение})
                End If

            Catch e As Exception
                Throw New Exception("Индекс за пределами коллекции. " & e.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Возвращает значение свойства с указанным именем.
    ''' </summary>
    ''' <param name="index"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Default Public Property Item(ByVal index As String) As УниТип
        Get
            ' Same lookup as the Integer indexer but with a String key; PFLLateCall uses it as its
            ' last step.
            If m_Object Is Nothing Then Throw New Exception("Значение неопределено.")
            Try
                Dim Method As MethodInfo = m_Type.GetMethod("get_Item", BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase, Nothing, New Type() {GetType(String)}, Nothing)
                If Method Is Nothing Then
                    Throw New Exception("Свойство Item(Строка) не поддерживается внутренним объектом.")
                End If
                Return New УниТип(Method.Invoke(m_Object, New Object() {index}))
            Catch e As Exception
                Throw New Exception("Индекс за пределами коллекции. " & e.Message)
            End Try
        End Get

        Set(ByVal value As УниТип)
            If m_Object Is Nothing Then Throw New Exception("Значение неопределено.")
            Try
                ' Same three-lookup setter search as the Integer indexer, keyed by String.
                Dim Method As MethodInfo = m_Type.GetMethod("set_Item", BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase, Nothing, New Type() {GetType(String), If(value.ТипЗнч, GetType(Object))}, Nothing)
                If Method Is Nothing Then ' Дифференциация типов
                    Method = m_Type.GetMethod("set_Item", BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase, Nothing, New Type() {GetType(String), GetType(УниТип)}, Nothing)
                    If Method Is Nothing Then ' Дифференциация типов

                        Method = m_Type.GetMethod("set_Item", BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase, Nothing, New Type() {GetType(String), GetType(Object)}, Nothing)

                        If Method Is Nothing Then
                            Throw New Exception("Свойство Item(Строка) не поддерживается внутренним объектом.")
                        Else
                            Method.Invoke(m_Object, New Object() {index, value.Значение})
                        End If
                    Else
                        Method.Invoke(m_Object, New Object() {index, value})
                    End If
                Else
                    Method.Invoke(m_Object, New Object() {index, value.Значение})
                End If
            Catch e As Exception
                Throw New Exception("Индекс за пределами коллекции. " & e.Message)
            End Try
        End Set
    End Property
#End Region

#Region " ToString "
    ''' <summary>
    ''' Возвращает строку, определяющую значение текущего объекта.
    ''' </summary>
    ''' <returns>Строковое представление значения.</returns>
    Public Overrides Function ToString() As String
        ' An empty value prints as the fixed word "Неопределено" rather than an empty string. This
        ' text also feeds Append, the String conversion operator and GetHashCode.
        If m_Object Is Nothing Then Return "Неопределено"

        ' Booleans are spelled in Russian instead of True/False. Other values use their own
        ' ToString, so numbers and dates follow the current culture.
        If m_Type Is GetType(Boolean) Then
            ' m_Object = True is a late-bound comparison on an Object, valid because the type was
            ' just checked to be Boolean.
            Return If(m_Object = True, "Истина", "Ложь")
        End If

        Return m_Object.ToString
    End Function
    ''' <summary>
    ''' Produces the same text as ToString by repeating its logic, so the two must be changed
    ''' together to stay in agreement.
    ''' </summary>
    Public Function ВСтроку() As String
        If m_Object Is Nothing Then Return "Неопределено"

        If m_Type Is GetType(Boolean) Then
            Return If(m_Object = True, "Истина", "Ложь")
        End If

        Return m_Object.ToString
    End Function
#End Region

#Region " Equals, EqualTo, NotEqualTo "
    ''' <summary>
    ''' Возвращает значение, указывающее, равен ли текущий объект другому объекту.
    ''' </summary>
    ''' <param name="Объект">The object to compare with the current object.</param>
    ''' <returns>True при равенстве; в противном случае — False.</returns>
    ''' <remarks></remarks>
    Public Overloads Overrides Function Equals(ByVal Объект As Object) As Boolean
        ' A plain Object argument is wrapped first so both sides follow the same numeric rules; a
        ' boxed УниТип is unwrapped rather than nested.
        Dim vobj As УниТип = Nothing
        If TypeOf (Объект) Is УниТип Then
            vobj = DirectCast(Объект, УниТип)
        Else
            vobj = New УниТип(Объект)
        End If

        ' Two empty values are equal, and an empty value never equals a non-empty one. This also
        ' keeps the numeric paths and the final Equals call off Nothing.
        If vobj.Значение Is Nothing AndAlso m_Object Is Nothing Then
            Return True
        End If

        If vobj.Значение Is Nothing OrElse m_Object Is Nothing Then Return False


        Dim tp As Type = vobj.ТипЗнч


        ' Cross-type numeric equality runs from exact to approximate: Long when neither side is
        ' floating, then Decimal, then Double. Integer 1 equals Long 1 on the Long path, and
        ' Integer 1 equals Double 1.0 on the Decimal path. Char "A"c equals Integer 65 because
        ' Convert.ToInt64 gives the character code.
        Dim isNumber = IsAnyNumericType(tp)

        ' Numeric comparison happens only when both sides are numeric. Otherwise, or when every
        ' numeric path fails, the wrapped objects decide with their own Equals, so Integer 1 and
        ' String "1" are unequal.
        If IsAnyNumericType(m_Type) AndAlso isNumber Then

            Dim l1, l2 As Long
            If TryGetAsLong(l1) AndAlso vobj.TryGetAsLong(l2) Then
                Try
                    Return (l1 = l2)
                Catch
                End Try
            End If
            ' Also reached when a Long conversion failed, for example for a ULong above
            ' Long.MaxValue.
            Dim c1 As Decimal? = TryGetAsDecimal()
            Dim c2 As Decimal? = vobj.TryGetAsDecimal()
            If c1.HasValue AndAlso c2.HasValue Then
                Try
                    Return (c1.Value = c2.Value)
                Catch
                End Try
            End If

            ' Only used when a side cannot become Decimal, such as a Double NaN or a value above
            ' the Decimal range.
            Dim d1 As Double? = TryGetAsDouble()
            Dim d2 As Double? = vobj.TryGetAsDouble()
            If d1.HasValue AndAlso d2.HasValue Then
                Try
                    Return (d1.Value = d2.Value)
                Catch
                End Try
            End If
        End If


        ' При невозможности приведения типов
        Return m_Object.Equals(vobj.Значение)
    End Function
    ''' <summary>
    ''' Named forms of = and &lt;&gt;; both go through Equals, including its wrapping of Object
    ''' arguments.
    ''' </summary>
    Public Function EqualTo(УниТип As УниТип) As Boolean
        Return Me.Equals(УниТип)
    End Function
    Public Function NotEqualTo(УниТип As УниТип) As Boolean
        Return (Not Me.Equals(УниТип))
    End Function
#End Region

#Region " GetHashCode "
    ''' <summary>
    ''' Служит хэш-функцией по умолчанию.
    ''' </summary>
    ''' <returns>Хэш-код для текущего объекта типа.</returns>
    Public Overloads Overrides Function GetHashCode() As Integer
        ' Numbers hash through their Decimal value, so values that Equals treats as equal across
        ' types, such as Integer 1 and Double 1.0, share a hash code.
        Dim d As Decimal? = If(IsAnyNumericType(m_Type), TryGetAsDecimal(), Nothing)
        If d.HasValue Then Return d.Value.GetHashCode
        ' Other values hash their display text joined with the type name, upper-cased with the
        ' invariant culture. An empty value has no type name, so its text alone is hashed, and
        ' strings differing only in letter case share a hash code.
        Return (ToString & m_Type?.ToString).ToUpper(CultureInfo.InvariantCulture).GetHashCode
    End Function
#End Region

#Region " Add, Append, Subtract, Multiply, Divide, Pow, LessThan, GreaterThan... "
    ''' <summary>
    ''' Append: Return Current &amp; Operand
    ''' </summary>
    Public Function Append(УниТип As УниТип) As УниТип
        ' Concatenates the display texts of both sides, so an empty operand contributes
        ' "Неопределено" and a Boolean contributes its Russian word.
        Return New УниТип(Me.ToString & УниТип.ToString)
    End Function

    ''' <summary>
    ''' Plus: Return Current + Operand
    ''' </summary>
    Public Function Add(УниТип As УниТип) As УниТип
        ' The result type comes from GetBiggestNumericType of the two stored types, not from the
        ' size of the sum. Integer 2 + Long 3 gives Long 5. Integer 5 + Double 2.5 skips the Long
        ' path and gives Double 7.5 from the Decimal path.
        Dim tp2 As Type = УниТип.ТипЗнч

        Dim isNumber = IsAnyNumericType(tp2)

        If IsAnyNumericType(m_Type) AndAlso isNumber Then

            Dim l1, l2 As Long
            If TryGetAsLong(l1) AndAlso УниТип.TryGetAsLong(l2) Then
                Try
                    ' If the sum does not fit the chosen type, the conversion throws and the next
                    ' path is tried. Integer.MaxValue + Integer 1 is 2147483648 as a Long but
                    ' fails CInt here, fails again on the Decimal path, and ends in the overflow
                    ' error on the Double path.
                    Return (ConvertLongToBiggestType(l1 + l2, m_Type, tp2))
                Catch
                End Try
            End If
            Dim c1 As Decimal? = TryGetAsDecimal()
            Dim c2 As Decimal? = УниТип.TryGetAsDecimal()
            If c1.HasValue AndAlso c2.HasValue Then
                Try
                    Return (ConvertDecimalToBiggestType(c1.Value + c2.Value, m_Type, tp2))
                Catch
                End Try
            End If

            ' Last numeric path. Unlike the two above, a conversion failure here is reported as an
            ' overflow instead of falling through.
            Dim d1 As Double? = TryGetAsDouble()
            Dim d2 As Double? = УниТип.TryGetAsDouble()
            If d1.HasValue AndAlso d2.HasValue Then
                Try
                    Return (ConvertDoubleToBiggestType(d1.Value + d2.Value, m_Type, tp2))
                Catch
                    Throw New Exception("Переполнение в операции сложения.")
                End Try
            End If
        ElseIf m_Type Is GetType(Date) AndAlso isNumber Then
            ' A Date plus a number adds that many seconds, fractions included, so a Date plus 90
            ' is one minute thirty seconds later. Only a Date on the left is handled; a number
            ' plus a Date is rejected.
            Dim d2 As Double? = УниТип.TryGetAsDouble()
            If d2.HasValue Then
                Try
                    Return (New УниТип(DirectCast(m_Object, Date).AddSeconds(d2.Value)))
                Catch
                    Throw New Exception("Переполнение в операции сложения.")
                End Try

            End If
        ElseIf m_Type Is GetType(String) Then
            ' A String on the left turns + into concatenation with whatever is on the right, so
            ' "1" + 2 gives "12", while 2 + "1" is rejected because a String is not numeric.
            Return Append(УниТип)
        End If

        ' Reached for any other combination: an empty left operand, a Date with a non-number, or a
        ' numeric pair with no usable form, such as a Char with a Double (a Char has neither a
        ' Decimal nor a Double conversion).
        Throw New Exception("Не допустимый аргумент.")
    End Function

    ''' <summary>
    ''' Subtract: Return Current - Operand
    ''' </summary>
    Public Function Subtract(УниТип As УниТип) As УниТип
        ' Same three paths and result typing as Add, but with no String case.
        Dim tp2 As Type = УниТип.ТипЗнч

        If IsAnyNumericType(m_Type) AndAlso IsAnyNumericType(tp2) Then

            Dim l1, l2 As Long
            If TryGetAsLong(l1) AndAlso УниТип.TryGetAsLong(l2) Then
                Try
                    ' Negative results still take the wider operand type, so unsigned operands can
                    ' overflow. Byte 1 - Byte 2 is -1, which fails CByte on every path and ends in
                    ' the subtraction overflow error.
                    Return (ConvertLongToBiggestType(l1 - l2, m_Type, tp2))
                Catch
                End Try
            End If
            Dim c1 As Decimal? = TryGetAsDecimal()
            Dim c2 As Decimal? = УниТип.TryGetAsDecimal()
            If c1.HasValue AndAlso c2.HasValue Then
                Try
                    Return (ConvertDecimalToBiggestType(c1.Value - c2.Value, m_Type, tp2))
                Catch
                End Try
            End If

            Dim d1 As Double? = TryGetAsDouble()
            Dim d2 As Double? = УниТип.TryGetAsDouble()
            If d1.HasValue AndAlso d2.HasValue Then
                Try
                    Return (ConvertDoubleToBiggestType(d1.Value - d2.Value, m_Type, tp2))
                Catch
                    Throw New Exception("Переполнение в операции вычитания.")
                End Try
            End If
        ElseIf m_Type Is GetType(Date) AndAlso IsAnyNumericType(tp2) Then
            Dim d2 As Double? = УниТип.TryGetAsDouble()
            If d2.HasValue Then
                Try
                    ' Subtracts seconds from the Date by adding the negated number. A Date minus a
                    ' Date is rejected because the right side is not numeric.
                    Return (New УниТип(DirectCast(m_Object, Date).AddSeconds(-d2.Value)))
                Catch
                    Throw New Exception("Переполнение в операции вычитания.")
                End Try

            End If
        End If

        Throw New Exception("Не допустимый аргумент.")
    End Function

    ''' <summary>
    ''' Multiply: Return Current * Operand
    ''' </summary>
    Public Function Multiply(УниТип As УниТип) As УниТип
        ' Same structure as Add without the Date or String cases. A product that cannot be
        ' represented on one path falls through to the next.
        Dim tp2 As Type = УниТип.ТипЗнч

        If IsAnyNumericType(m_Type) AndAlso IsAnyNumericType(tp2) Then

            Dim l1, l2 As Long
            If TryGetAsLong(l1) AndAlso УниТип.TryGetAsLong(l2) Then
                Try
                    Return (ConvertLongToBiggestType(l1 * l2, m_Type, tp2))
                Catch
                End Try
            End If
            Dim c1 As Decimal? = TryGetAsDecimal()
            Dim c2 As Decimal? = УниТип.TryGetAsDecimal()
            If c1.HasValue AndAlso c2.HasValue Then
                Try
                    Return (ConvertDecimalToBiggestType(c1.Value * c2.Value, m_Type, tp2))
                Catch
                End Try
            End If

            Dim d1 As Double? = TryGetAsDouble()
            Dim d2 As Double? = УниТип.TryGetAsDouble()
            If d1.HasValue AndAlso d2.HasValue Then
                Try
                    Return (ConvertDoubleToBiggestType(d1.Value * d2.Value, m_Type, tp2))
                Catch
                    Throw New Exception("Переполнение в операции умножения.")
                End Try
            End If
        End If

        Throw New Exception("Не допустимый аргумент.")
    End Function

    ''' <summary>
    ''' Divide: Return Current / Operand
    ''' </summary>
    Public Function Divide(УниТип As УниТип) As УниТип
        ' With two whole operands the quotient is computed as a Double and rounded to even by CLng
        ' before being typed back. Integer 7 / Integer 2 gives Integer 4, and 5 / 2 gives 2.
        Dim tp2 As Type = УниТип.ТипЗнч

        If IsAnyNumericType(m_Type) AndAlso IsAnyNumericType(tp2) Then

            Dim l1, l2 As Long
            If TryGetAsLong(l1) AndAlso УниТип.TryGetAsLong(l2) Then
                Try
                    ' A zero divisor makes the quotient infinite or NaN, so CLng throws; the
                    ' Decimal path then throws on division by zero, and the Double path decides.
                    ' Floating result types return infinity or NaN, and integer result types raise
                    ' the division overflow error.
                    Return (ConvertLongToBiggestType(CLng(l1 / l2), m_Type, tp2))
                Catch
                End Try
            End If
            Dim c1 As Decimal? = TryGetAsDecimal()
            Dim c2 As Decimal? = УниТип.TryGetAsDecimal()
            If c1.HasValue AndAlso c2.HasValue Then
                Try
                    Return (ConvertDecimalToBiggestType(c1.Value / c2.Value, m_Type, tp2))
                Catch
                End Try
            End If

            Dim d1 As Double? = TryGetAsDouble()
            Dim d2 As Double? = УниТип.TryGetAsDouble()
            If d1.HasValue AndAlso d2.HasValue Then
                Try
                    Return (ConvertDoubleToBiggestType(d1.Value / d2.Value, m_Type, tp2))
                Catch
                    Throw New Exception("Переполнение в операции деления.")
                End Try
            End If
        End If

        Throw New Exception("Не допустимый аргумент.")
    End Function

    ''' <summary>
    ''' Fall same as Return Current ^ Operand
    ''' </summary>
    Public Function Pow(УниТип As УниТип) As УниТип
        ' Always computes in Double with ^, then converts back to the wider operand type. Integer
        ' 2 ^ Integer 10 gives Integer 1024. Integer 2 ^ Integer -1 gives 0.5, which CInt rounds
        ' to Integer 0.
        If IsAnyNumericType(m_Type) AndAlso IsAnyNumericType(УниТип.ТипЗнч) Then

            Dim d1 As Double? = TryGetAsDouble()
            Dim d2 As Double? = УниТип.TryGetAsDouble()
            If d1.HasValue AndAlso d2.HasValue Then
                Try
                    Return (ConvertDoubleToBiggestType(d1.Value ^ d2.Value, m_Type, УниТип.ТипЗнч))
                Catch
                    Throw New Exception("Переполнение в операции возведения в степень.")
                End Try
            End If
        End If

        Throw New Exception("Не допустимый аргумент.")
    End Function

    ''' <summary>
    ''' Fall same as Return Current &lt; Operand, but for any Reference Type.
    ''' TypeReference Type must implement IComparable
    ''' </summary>
    Public Function LessThan(УниТип As УниТип) As Boolean
        ' A String on the left compares texts with VB's < operator, so the order follows the
        ' project's Option Compare setting. The right operand is turned into text first, so "10" <
        ' 9 compares "10" with "9".
        If m_Type Is GetType(String) Then
            Return (m_Object.ToString < УниТип.Значение.ToString)
        ElseIf m_Type Is GetType(Date) AndAlso УниТип.ТипЗнч Is GetType(Date) Then
            ' Dates compare only with Dates. A Date against anything else falls to the IComparable
            ' branch, where DateTime.CompareTo rejects a non-Date argument and the method throws.
            Return (Date.Compare(DirectCast(m_Object, Date), DirectCast(УниТип.Значение, Date)) < 0)

        ElseIf IsAnyNumericType(m_Type) AndAlso IsAnyNumericType(УниТип.ТипЗнч) Then
            ' Numeric order is decided exactly in Decimal when both sides convert, otherwise in
            ' Double, so Integer 1 < Double 1.5 is True on the Decimal path.
            Dim c1 As Decimal? = TryGetAsDecimal()
            Dim c2 As Decimal? = УниТип.TryGetAsDecimal()
            If c1.HasValue AndAlso c2.HasValue Then
                Return (Decimal.Compare(c1.Value, c2.Value) < 0)
            End If
            ' If neither numeric path yields both values, the If block ends and the
            ' invalid-argument error below is thrown without trying IComparable.
            Dim d1 As Double? = TryGetAsDouble()
            Dim d2 As Double? = УниТип.TryGetAsDouble()
            If d1.HasValue AndAlso d2.HasValue Then
                Return (d1.Value < d2.Value)
            End If
        Else
            Try
                ' Other types rely on IComparable with the raw right-hand value. A type that does
                ' not implement it, or that rejects the argument, ends in the error below; so does
                ' Integer 3 against String "3", because Int32.CompareTo refuses a String.
                Return (DirectCast(m_Object, IComparable).CompareTo(УниТип.Значение) < 0)
            Catch
            End Try
        End If

        Throw New Exception("Не допустимый аргумент.")
    End Function

    ''' <summary>
    ''' Fall same as Return Current > Operand, but for any Reference Type.
    ''' TypeReference Type must implement IComparable
    ''' </summary>
    Public Function GreaterThan(УниТип As УниТип) As Boolean
        ' Mirror of LessThan with > in every branch; the same type rules and failures apply.
        If m_Type Is GetType(String) Then
            Return (m_Object.ToString > УниТип.Значение.ToString)
        ElseIf m_Type Is GetType(Date) AndAlso УниТип.ТипЗнч Is GetType(Date) Then
            Return (Date.Compare(DirectCast(m_Object, Date), DirectCast(УниТип.Значение, Date)) > 0)

        ElseIf IsAnyNumericType(m_Type) AndAlso IsAnyNumericType(УниТип.ТипЗнч) Then
            Dim c1 As Decimal? = TryGetAsDecimal()
            Dim c2 As Decimal? = УниТип.TryGetAsDecimal()
            If c1.HasValue AndAlso c2.HasValue Then
                Return (Decimal.Compare(c1.Value, c2.Value) > 0)
            End If
            Dim d1 As Double? = TryGetAsDouble()
            Dim d2 As Double? = УниТип.TryGetAsDouble()
            If d1.HasValue AndAlso d2.HasValue Then
                Return (d1.Value > d2.Value)
            End If
        Else
            Try
                Return (DirectCast(m_Object, IComparable).CompareTo(УниТип.Значение) > 0)
            Catch
            End Try
        End If

        Throw New Exception("Не допустимый аргумент.")
    End Function

    ''' <summary>
    ''' Fall same as Return Current &lt;= Operand, but for any Reference Type.
    ''' TypeReference Type must implement IComparable
    ''' </summary>
    Public Function LessThanOrEqualTo(УниТип As УниТип) As Boolean
        ' Mirror of LessThan with <=. Equality here comes from each branch's comparison, not from
        ' Equals, so two non-numeric values of different types throw instead of comparing equal or
        ' unequal.
        If m_Type Is GetType(String) Then
            Return (m_Object.ToString <= УниТип.Значение.ToString)
        ElseIf m_Type Is GetType(Date) AndAlso УниТип.ТипЗнч Is GetType(Date) Then
            Return (Date.Compare(DirectCast(m_Object, Date), DirectCast(УниТип.Значение, Date)) <= 0)

        ElseIf IsAnyNumericType(m_Type) AndAlso IsAnyNumericType(УниТип.ТипЗнч) Then
            Dim c1 As Decimal? = TryGetAsDecimal()
            Dim c2 As Decimal? = УниТип.TryGetAsDecimal()
            If c1.HasValue AndAlso c2.HasValue Then
                Return (Decimal.Compare(c1.Value, c2.Value) <= 0)
            End If
            Dim d1 As Double? = TryGetAsDouble()
            Dim d2 As Double? = УниТип.TryGetAsDouble()
            If d1.HasValue AndAlso d2.HasValue Then
                Return (d1.Value <= d2.Value)
            End If
        Else
            Try
                Return (DirectCast(m_Object, IComparable).CompareTo(УниТип.Значение) <= 0)
            Catch
            End Try
        End If

        Throw New Exception("Не допустимый аргумент.")
    End Function

    ''' <summary>
    ''' Fall same as Return Current >= Operand, but for any Reference Type.
    ''' TypeReference Type must implement IComparable
    ''' </summary>
    Public Function GreaterThanOrEqualTo(УниТип As УниТип) As Boolean
        ' Mirror of LessThan with >=; the same branches decide and the same combinations throw.
        If m_Type Is GetType(String) Then
            Return (m_Object.ToString >= УниТип.Значение.ToString)
        ElseIf m_Type Is GetType(Date) AndAlso УниТип.ТипЗнч Is GetType(Date) Then
            Return (Date.Compare(DirectCast(m_Object, Date), DirectCast(УниТип.Значение, Date)) >= 0)

        ElseIf IsAnyNumericType(m_Type) AndAlso IsAnyNumericType(УниТип.ТипЗнч) Then
            Dim c1 As Decimal? = TryGetAsDecimal()
            Dim c2 As Decimal? = УниТип.TryGetAsDecimal()
            If c1.HasValue AndAlso c2.HasValue Then
                Return (Decimal.Compare(c1.Value, c2.Value) >= 0)
            End If
            Dim d1 As Double? = TryGetAsDouble()
            Dim d2 As Double? = УниТип.TryGetAsDouble()
            If d1.HasValue AndAlso d2.HasValue Then
                Return (d1.Value >= d2.Value)
            End If
        Else
            Try
                Return (DirectCast(m_Object, IComparable).CompareTo(УниТип.Значение) >= 0)
            Catch
            End Try
        End If

        Throw New Exception("Не допустимый аргумент.")
    End Function

#End Region

#Region " Oper: And, Or, Minus, Not "
    ''' <summary>
    ''' Both operands are converted to Boolean first, so And is logical, not bitwise, and both sides
    ''' are always evaluated. "0" And "yes" gives False, and an operand that cannot become Boolean
    ''' throws even when the other is False.
    ''' </summary>
    Private Shared Function OperAnd(ByVal УниТип1 As УниТип, ByVal УниТип2 As УниТип) As УниТип
        Return (New УниТип(CBool(УниТип1) And CBool(УниТип2)))
    End Function

    ''' <summary>
    ''' Same as OperAnd but with Or; both operands are converted and evaluated before combining.
    ''' </summary>
    Private Shared Function OperOr(ByVal УниТип1 As УниТип, ByVal УниТип2 As УниТип) As УниТип
        Return (New УниТип(CBool(УниТип1) Or CBool(УниТип2)))
    End Function

    ''' <summary>
    ''' Negates in the operand's own type, through Decimal and then Double. Integer 5 becomes
    ''' Integer -5. Any nonzero unsigned value, such as Byte 5, fails both conversions and raises
    ''' the unary-minus overflow error.
    ''' </summary>
    Private Shared Function OperMinus(ByVal УниТип As УниТип) As УниТип
        If УниТип.IsAnyNumericType(УниТип.ТипЗнч) Then

            Dim c1 As Decimal? = УниТип.TryGetAsDecimal()
            If c1.HasValue Then
                Try
                    Return (New УниТип(УниТип.ConvertDecimalToType(Decimal.Negate(c1.Value), УниТип.ТипЗнч)))
                Catch
                End Try
            End If
            Dim d1 As Double? = УниТип.TryGetAsDouble()
            If d1.HasValue Then
                Try
                    Return (New УниТип(УниТип.ConvertDoubleToType(-d1.Value, УниТип.ТипЗнч)))
                Catch
                    Throw New Exception("Переполнение в операции унарный минус.")
                End Try
            End If
        End If

        Throw New Exception("Не допустимый аргумент.")
    End Function

    ''' <summary>
    ''' Logical negation after the Boolean conversion, so Not "Нет" gives True; integers are not
    ''' complemented bitwise.
    ''' </summary>
    Private Shared Function OperNot(ByVal УниТип As УниТип) As УниТип
        Return (New УниТип(Not CBool(УниТип)))
    End Function

    ''' <summary>
    ''' True only for a value built from Nothing, or for a default structure; an empty string or a
    ''' zero is not empty.
    ''' </summary>
    Friend ReadOnly Property IsEmpty() As Boolean
        Get
            Return (m_Object Is Nothing)
        End Get
    End Property
#End Region

#Region " Operators Convert "
    ''' <summary>
    ''' Преобразование в Int64 (long)
    ''' </summary>
    ''' <param name="УниТип"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Narrowing Operator CType(ByVal УниТип As УниТип) As Long
        ' The narrowing operators share one pattern. An exact type match unboxes directly, IntPtr
        ' and UIntPtr are refused where there is no pointer path, and everything else goes through
        ' Convert; any failure is replaced by the same invalid-argument exception. Convert accepts
        ' Nothing, so an empty value converts to 0 here instead of failing.
        Try
            If УниТип.ТипЗнч Is GetType(Long) Then
                Return CLng(УниТип.Значение)
            ElseIf УниТип.ТипЗнч Is GetType(IntPtr) OrElse УниТип.ТипЗнч Is GetType(UIntPtr) Then
                Throw New ArgumentException()
            Else
                ' Convert.ToInt64 parses strings with the current culture, rounds Double 2.5 to 2
                ' and 3.5 to 4, and rejects values outside the Long range. All of these failures
                ' surface as the generic exception.
                Return Convert.ToInt64(УниТип.Значение)
            End If
        Catch e As Exception
            Throw New Exception("Не допустимый аргумент.")
        End Try
    End Operator

    ''' <summary>
    ''' Преобразование  в UInt64 (ulong)
    ''' </summary>
    ''' <param name="УниТип"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Narrowing Operator CType(ByVal УниТип As УниТип) As ULong
        Try
            If УниТип.ТипЗнч Is GetType(ULong) Then
                Return CULng(УниТип.Значение)
            ElseIf УниТип.ТипЗнч Is GetType(IntPtr) OrElse УниТип.ТипЗнч Is GetType(UIntPtr) Then
                Throw New ArgumentException()
            Else
                Return Convert.ToUInt64(УниТип.Значение)
            End If
        Catch e As Exception
            Throw New Exception("Не допустимый аргумент.")
        End Try
    End Operator

    ''' <summary>
    ''' Преобразование  в Int32 (int)
    ''' </summary>
    ''' <param name="УниТип"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Narrowing Operator CType(ByVal УниТип As УниТип) As Integer
        Try
            If УниТип.ТипЗнч Is GetType(Integer) Then
                Return CInt(УниТип.Значение)
            ElseIf УниТип.ТипЗнч Is GetType(IntPtr) OrElse УниТип.ТипЗнч Is GetType(UIntPtr) Then
                Throw New ArgumentException()
            Else
                Return Convert.ToInt32(УниТип.Значение)
            End If
        Catch e As Exception
            Throw New Exception("Не допустимый аргумент.")
        End Try
    End Operator

    ''' <summary>
    ''' Преобразование  в UInt32 (uint)
    ''' </summary>
    ''' <param name="УниТип"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Narrowing Operator CType(ByVal УниТип As УниТип) As UInteger
        Try
            If УниТип.ТипЗнч Is GetType(UInteger) Then
                Return CUInt(УниТип.Значение)
            ElseIf УниТип.ТипЗнч Is GetType(IntPtr) OrElse УниТип.ТипЗнч Is GetType(UIntPtr) Then
                Throw New ArgumentException()
            Else
                Return Convert.ToUInt32(УниТип.Значение)
            End If
        Catch e As Exception
            Throw New Exception("Не допустимый аргумент.")
        End Try
    End Operator

    ''' <summary>
    ''' Преобразование в Int16 (short)
    ''' </summary>
    ''' <param name="УниТип"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Narrowing Operator CType(ByVal УниТип As УниТип) As Short
        Try
            If УниТип.ТипЗнч Is GetType(Short) Then
                Return CShort(УниТип.Значение)
            ElseIf УниТип.ТипЗнч Is GetType(IntPtr) OrElse УниТип.ТипЗнч Is GetType(UIntPtr) Then
                Throw New ArgumentException()
            Else
                Return Convert.ToInt16(УниТип.Значение)
            End If
        Catch e As Exception
            Throw New Exception("Не допустимый аргумент.")
        End Try
    End Operator

    ''' <summary>
    ''' Преобразование  в UInt16 (ushort)
    ''' </summary>
    ''' <param name="УниТип"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Narrowing Operator CType(ByVal УниТип As УниТип) As UShort
        Try
            If УниТип.ТипЗнч Is GetType(UShort) Then
                Return CUShort(УниТип.Значение)
            ElseIf УниТип.ТипЗнч Is GetType(IntPtr) OrElse УниТип.ТипЗнч Is GetType(UIntPtr) Then
                Throw New ArgumentException()
            Else
                Return Convert.ToUInt16(УниТип.Значение)
            End If
        Catch e As Exception
            Throw New Exception("Не допустимый аргумент.")
        End Try
    End Operator

    ''' <summary>
    ''' Преобразование в Byte (byte)
    ''' </summary>
    ''' <param name="УниТип"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Narrowing Operator CType(ByVal УниТип As УниТип) As Byte
        Try
            If УниТип.ТипЗнч Is GetType(Byte) Then
                Return CByte(УниТип.Значение)
            ElseIf УниТип.ТипЗнч Is GetType(IntPtr) OrElse УниТип.ТипЗнч Is GetType(UIntPtr) Then
                Throw New ArgumentException()
            Else
                Return Convert.ToByte(УниТип.Значение)
            End If
        Catch e As Exception
            Throw New Exception("Не допустимый аргумент.")
        End Try
    End Operator

    ''' <summary>
    ''' Преобразование в SByte (sbyte)
    ''' </summary>
    ''' <param name="УниТип"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Narrowing Operator CType(ByVal УниТип As УниТип) As SByte
        Try
            If УниТип.ТипЗнч Is GetType(SByte) Then
                Return CSByte(УниТип.Значение)
            ElseIf УниТип.ТипЗнч Is GetType(IntPtr) OrElse УниТип.ТипЗнч Is GetType(UIntPtr) Then
                Throw New ArgumentException()
            Else
                Return Convert.ToSByte(УниТип.Значение)
            End If
        Catch e As Exception
            Throw New Exception("Не допустимый аргумент.")
        End Try
    End Operator

    ''' <summary>
    ''' Преобразование в IntPtr
    ''' </summary>
    ''' <param name="УниТип"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Narrowing Operator CType(ByVal УниТип As УниТип) As IntPtr
        ' Only the listed integer types convert to a pointer; anything else, including Double or
        ' String, is refused.
        Try
            If УниТип.ТипЗнч Is GetType(IntPtr) Then
                Return CType(УниТип.Значение, IntPtr)
            ElseIf УниТип.ТипЗнч Is GetType(Integer) Then
                Return (New IntPtr(DirectCast(УниТип.Значение, Integer)))
            ElseIf УниТип.ТипЗнч Is GetType(UInteger) Then
                ' UInteger goes through Int32, so values above Integer.MaxValue fail and surface
                ' as the generic error.
                Return (New IntPtr(Convert.ToInt32(DirectCast(УниТип.Значение, UInteger))))
            ElseIf УниТип.ТипЗнч Is GetType(Long) Then
                ' In a 32-bit process, New IntPtr(Long) throws for values outside the Int32 range,
                ' and the handler turns that into the generic error.
                Return (New IntPtr(DirectCast(УниТип.Значение, Long)))
            ElseIf УниТип.ТипЗнч Is GetType(ULong) Then
                ' ULong goes through Int64, so values above Long.MaxValue fail.
                Return (New IntPtr(Convert.ToInt64(DirectCast(УниТип.Значение, ULong))))
            Else
                Throw New ArgumentException()
            End If
        Catch e As Exception
            Throw New Exception("Не допустимый аргумент.")
        End Try
    End Operator

    ''' <summary>
    ''' Преобразование в UIntPtr
    ''' </summary>
    ''' <param name="УниТип"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Narrowing Operator CType(ByVal УниТип As УниТип) As UIntPtr
        Try
            If УниТип.ТипЗнч Is GetType(UIntPtr) Then
                Return CType(УниТип.Значение, UIntPtr)
            ElseIf УниТип.ТипЗнч Is GetType(UInteger) Then
                Return (New UIntPtr(DirectCast(УниТип.Значение, UInteger)))
            ElseIf УниТип.ТипЗнч Is GetType(Integer) Then
                ' A negative Integer or Long fails the unsigned conversion, so only non-negative
                ' signed values reach UIntPtr.
                Return (New UIntPtr(Convert.ToUInt32(DirectCast(УниТип.Значение, Integer))))
            ElseIf УниТип.ТипЗнч Is GetType(ULong) Then
                Return (New UIntPtr(DirectCast(УниТип.Значение, ULong)))
            ElseIf УниТип.ТипЗнч Is GetType(Long) Then
                Return New UIntPtr(Convert.ToUInt64(DirectCast(УниТип.Значение, Long)))

            Else
                Throw New ArgumentException()
            End If
        Catch e As Exception
            Throw New Exception("Не допустимый аргумент.")
        End Try
    End Operator

    ''' <summary>
    ''' Преобразование в String
    ''' </summary>
    ''' <param name="УниТип"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Narrowing Operator CType(ByVal УниТип As УниТип) As String
        ' Returns the display text, so an empty value becomes "Неопределено" and True becomes
        ' "Истина" rather than an error.
        Return (УниТип.ToString)
    End Operator

    ''' <summary>
    ''' Преобразование в Char
    ''' </summary>
    ''' <param name="УниТип"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Narrowing Operator CType(ByVal УниТип As УниТип) As Char
        Try
            If УниТип.ТипЗнч Is GetType(Char) Then
                Return CChar(УниТип.Значение)
            ElseIf УниТип.ТипЗнч Is GetType(IntPtr) OrElse УниТип.ТипЗнч Is GetType(UIntPtr) Then
                Throw New ArgumentException()
            Else
                ' Convert.ToChar accepts a numeric code or a one-character string; a longer string
                ' fails.
                Return (Convert.ToChar(УниТип.Значение))
            End If
        Catch e As Exception
            Throw New Exception("Не допустимый аргумент.")
        End Try
    End Operator

    ''' <summary>
    ''' Преобразование в Single
    ''' </summary>
    ''' <param name="УниТип"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Narrowing Operator CType(ByVal УниТип As УниТип) As Single
        Try
            If УниТип.ТипЗнч Is GetType(Single) Then
                Return CSng(УниТип.Значение)
            ElseIf УниТип.ТипЗнч Is GetType(IntPtr) Then
                ' Pointer values are read as their 64-bit integer form before being converted to
                ' Single.
                Return Convert.ToSingle(DirectCast(УниТип.Значение, IntPtr).ToInt64)
            ElseIf УниТип.ТипЗнч Is GetType(UIntPtr) Then
                Return Convert.ToSingle(DirectCast(УниТип.Значение, UIntPtr).ToUInt64)
            Else
                Return Convert.ToSingle(УниТип.Значение)
            End If
        Catch e As Exception
            Throw New Exception("Не допустимый аргумент.")
        End Try
    End Operator

    ''' <summary>
    ''' Преобразование в Double
    ''' </summary>
    ''' <param name="УниТип"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Narrowing Operator CType(ByVal УниТип As УниТип) As Double
        Try
            If УниТип.ТипЗнч Is GetType(Double) Then
                Return CDbl(УниТип.Значение)
            ElseIf УниТип.ТипЗнч Is GetType(IntPtr) Then
                Return Convert.ToDouble(DirectCast(УниТип.Значение, IntPtr).ToInt64)
            ElseIf УниТип.ТипЗнч Is GetType(UIntPtr) Then
                Return Convert.ToDouble(DirectCast(УниТип.Значение, UIntPtr).ToUInt64)
            Else
                Return Convert.ToDouble(УниТип.Значение)
            End If
        Catch e As Exception
            Throw New Exception("Не допустимый аргумент.")
        End Try
    End Operator

    ''' <summary>
    ''' Преобразование в Decimal
    ''' </summary>
    ''' <param name="УниТип"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Narrowing Operator CType(ByVal УниТип As УниТип) As Decimal
        Try
            If УниТип.ТипЗнч Is GetType(Decimal) Then
                Return CDec(УниТип.Значение)
            ElseIf УниТип.ТипЗнч Is GetType(IntPtr) Then
                ' TryGetAsDecimal relies on this conversion, so its rules decide which values
                ' enter the exact numeric path. Double NaN or infinity and strings that fail to
                ' parse are refused here.
                Return Convert.ToDecimal(DirectCast(УниТип.Значение, IntPtr).ToInt64)
            ElseIf УниТип.ТипЗнч Is GetType(UIntPtr) Then
                Return Convert.ToDecimal(DirectCast(УниТип.Значение, UIntPtr).ToUInt64)
            Else
                Return Convert.ToDecimal(УниТип.Значение)
            End If
        Catch e As Exception
            Throw New Exception("Не допустимый аргумент.")
        End Try
    End Operator

    ''' <summary>
    ''' Преобразование в Boolean
    ''' </summary>
    ''' <param name="УниТип"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Narrowing Operator CType(ByVal УниТип As УниТип) As Boolean
        ' Booleans are unboxed directly, strings are judged by the word list below, and pointers
        ' are tested against zero. Everything else uses Convert.ToBoolean, which treats any
        ' nonzero number as True and an empty value as False.
        Try
            If УниТип.ТипЗнч Is GetType(Boolean) Then
                Return CBool(УниТип.Значение)
            ElseIf УниТип.ТипЗнч Is GetType(String) Then
                ' Blank or whitespace-only text is False.
                If Trim(CStr(УниТип.Значение)) = "" Then Return False

                ' The trimmed text is wrapped in slashes and searched in the slash-separated list
                ' with a case-insensitive compare, so only whole entries match. " нет " and
                ' "FALSE" give False, while "00" is not listed and gives True.
                If InStr(1, "/False/Ложь/Нет/0/Nothing/Неопределено/Null/", "/" & Trim(CStr(УниТип.Значение)) & "/", CompareMethod.Text) > 0 Then Return False

                ' Any other non-blank string, such as "yes" or "1", counts as True.
                Return True
            ElseIf УниТип.ТипЗнч Is GetType(IntPtr) OrElse УниТип.ТипЗнч Is GetType(UIntPtr) Then
                Return CBool(Not (УниТип.Значение = 0))
            Else
                Return Convert.ToBoolean(УниТип.Значение)
            End If
        Catch e As Exception
            Throw New Exception("Не допустимый аргумент.")
        End Try
    End Operator

    ''' <summary>
    ''' Преобразование в Date
    ''' </summary>
    ''' <param name="УниТип"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Narrowing Operator CType(ByVal УниТип As УниТип) As Date
        Try
            ' Strings are parsed by Convert.ToDateTime with the current culture. Numbers are
            ' refused, and an empty value gives Date.MinValue rather than an error.
            If УниТип.ТипЗнч Is GetType(Date) Then
                Return CDate(УниТип.Значение)
            ElseIf УниТип.ТипЗнч Is GetType(IntPtr) OrElse УниТип.ТипЗнч Is GetType(UIntPtr) Then
                Throw New ArgumentException()
            Else
                Return Convert.ToDateTime(УниТип.Значение)
            End If
        Catch e As Exception
            Throw New Exception("Не допустимый аргумент.")
        End Try
    End Operator

    ''' <summary>
    ''' Создание УниТип из объекта.
    ''' </summary>
    ''' <param name="Значение"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <EnglishAlias("FromAny")>
    Public Shared Function FromAny(ByVal Значение As Object) As УниТип
        ' Same as the Object constructor, offered as a named factory.
        Return New УниТип(Значение)
    End Function

    ''' <summary>
    ''' Попытка получить данный объект в объявляемом типе.
    ''' </summary>
    ''' <param name="Значение"></param>
    ''' <typeparam name="НеобходимыйТип">Искомый тип значения.</typeparam>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <EnglishAlias("ToAny")>
    Public Shared Function ToAny(Of НеобходимыйТип)(ByVal Значение As УниТип) As НеобходимыйТип
        ' DirectCast does no conversion: the stored object must already be of the requested type.
        ' An Integer value requested as Long throws InvalidCastException, which is not caught
        ' here; the CType operators are the converting route.
        Return DirectCast(Значение.m_Object, НеобходимыйТип)
    End Function

#End Region

#Region " Operators Implicit "
    ''' <summary>
    ''' Неявное преобразование в УниТип
    ''' </summary>
    ''' <param name="Значение"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Widening Operator CType(ByVal Значение As Long) As УниТип
        ' The widening operators let literals and typed variables go wherever УниТип is expected.
        ' Each stores the argument's exact type, so a later mix of Integer and Double in
        ' arithmetic types the result as Double.
        Return (New УниТип(Значение))
    End Operator
    Public Shared Widening Operator CType(ByVal Значение As ULong) As УниТип
        Return (New УниТип(Значение))
    End Operator
    Public Shared Widening Operator CType(ByVal Значение As Integer) As УниТип
        Return (New УниТип(Значение))
    End Operator
    Public Shared Widening Operator CType(ByVal Значение As UInteger) As УниТип
        Return (New УниТип(Значение))
    End Operator
    Public Shared Widening Operator CType(ByVal Значение As Short) As УниТип
        Return (New УниТип(Значение))
    End Operator
    Public Shared Widening Operator CType(ByVal Значение As UShort) As УниТип
        Return (New УниТип(Значение))
    End Operator
    Public Shared Widening Operator CType(ByVal Значение As Byte) As УниТип
        Return (New УниТип(Значение))
    End Operator
    Public Shared Widening Operator CType(ByVal Значение As SByte) As УниТип
        Return (New УниТип(Значение))
    End Operator
    Public Shared Widening Operator CType(ByVal Значение As IntPtr) As УниТип
        Return (New УниТип(Значение))
    End Operator
    Public Shared Widening Operator CType(ByVal Значение As UIntPtr) As УниТип
        Return (New УниТип(Значение))
    End Operator
    ''' <summary>
    ''' A Nothing String gives an empty value, since Init records no type for Nothing.
    ''' </summary>
    Public Shared Widening Operator CType(ByVal Значение As String) As УниТип
        Return New УниТип(Значение)
    End Operator
    Public Shared Widening Operator CType(ByVal Значение As Char) As УниТип
        Return (New УниТип(Значение))
    End Operator
    Public Shared Widening Operator CType(ByVal Значение As Single) As УниТип
        Return New УниТип(Значение)
    End Operator
    Public Shared Widening Operator CType(ByVal Значение As Double) As УниТип
        Return New УниТип(Значение)
    End Operator
    Public Shared Widening Operator CType(ByVal Значение As Decimal) As УниТип
        Return New УниТип(Значение)
    End Operator
    Public Shared Widening Operator CType(ByVal Значение As Boolean) As УниТип
        Return (New УниТип(Значение))
    End Operator
    Public Shared Widening Operator CType(ByVal Значение As Date) As УниТип
        Return (New УниТип(Значение))
    End Operator
#End Region

#Region " Operators (==, !=, <, >, <=, >=) "
    ''' <summary>
    ''' These overloads take Object on the right, so any value can be compared without an explicit
    ''' conversion. The comparison operators below wrap the right side with the Object constructor,
    ''' while Equals also unwraps a boxed УниТип.
    ''' </summary>
    Public Shared Operator =(ByVal УниТип1 As УниТип, ByVal УниТип2 As Object) As Boolean
        Return (УниТип1.Equals(УниТип2))
    End Operator

    Public Shared Operator <>(ByVal УниТип1 As УниТип, ByVal УниТип2 As Object) As Boolean
        Return (Not УниТип1.Equals(УниТип2))
    End Operator

    Public Shared Operator >(ByVal УниТип1 As УниТип, ByVal УниТип2 As Object) As Boolean
        Return (УниТип1.GreaterThan(New УниТип(УниТип2)))
    End Operator

    Public Shared Operator >=(ByVal УниТип1 As УниТип, ByVal УниТип2 As Object) As Boolean
        Return (УниТип1.GreaterThanOrEqualTo(New УниТип(УниТип2)))
    End Operator

    Public Shared Operator <(ByVal УниТип1 As УниТип, ByVal УниТип2 As Object) As Boolean
        Return (УниТип1.LessThan(New УниТип(УниТип2)))
    End Operator

    Public Shared Operator <=(ByVal УниТип1 As УниТип, ByVal УниТип2 As Object) As Boolean
        Return (УниТип1.LessThanOrEqualTo(New УниТип(УниТип2)))
    End Operator
#End Region

#Region " Operators Binary (+, -, *, /) "
    ''' <summary>
    ''' When both sides are already УниТип, these overloads are more specific than the Object forms
    ''' above, so VB picks them.
    ''' </summary>
    Public Shared Operator =(ByVal УниТип1 As УниТип, ByVal УниТип2 As УниТип) As Boolean
        Return (УниТип1.Equals(УниТип2))
    End Operator

    Public Shared Operator <>(ByVal УниТип1 As УниТип, ByVal УниТип2 As УниТип) As Boolean
        Return (Not УниТип1.Equals(УниТип2))
    End Operator

    Public Shared Operator >(ByVal УниТип1 As УниТип, ByVal УниТип2 As УниТип) As Boolean
        Return (УниТип1.GreaterThan(УниТип2))
    End Operator

    Public Shared Operator >=(ByVal УниТип1 As УниТип, ByVal УниТип2 As УниТип) As Boolean
        Return (УниТип1.GreaterThanOrEqualTo(УниТип2))
    End Operator

    Public Shared Operator <(ByVal УниТип1 As УниТип, ByVal УниТип2 As УниТип) As Boolean
        Return (УниТип1.LessThan(УниТип2))
    End Operator

    Public Shared Operator <=(ByVal УниТип1 As УниТип, ByVal УниТип2 As УниТип) As Boolean
        Return (УниТип1.LessThanOrEqualTo(УниТип2))
    End Operator

    ''' <summary>
    ''' The arithmetic operators delegate to the named methods, so the left operand's type decides
    ''' which cases apply: "a" + 1 concatenates, and 1 + "a" throws.
    ''' </summary>
    Public Shared Operator +(ByVal УниТип1 As УниТип, ByVal УниТип2 As УниТип) As УниТип
        Return (УниТип1.Add(УниТип2))
    End Operator

    Public Shared Operator -(ByVal УниТип1 As УниТип, ByVal УниТип2 As УниТип) As УниТип
        Return (УниТип1.Subtract(УниТип2))
    End Operator

    Public Shared Operator *(ByVal УниТип1 As УниТип, ByVal УниТип2 As УниТип) As УниТип
        Return (УниТип1.Multiply(УниТип2))
    End Operator

    Public Shared Operator /(ByVal УниТип1 As УниТип, ByVal УниТип2 As УниТип) As УниТип
        Return (УниТип1.Divide(УниТип2))
    End Operator

    ''' <summary>
    ''' ^ always computes in Double and converts back afterwards, as Pow does.
    ''' </summary>
    Public Shared Operator ^(ByVal УниТип1 As УниТип, ByVal УниТип2 As УниТип) As УниТип
        Return (УниТип1.Pow(УниТип2))
    End Operator
#End Region

#Region " Operators Unary (-, Not, Or, And, IsTrue, IsFalse) "
    Public Shared Operator -(ByVal УниТип As УниТип) As УниТип
        Return (OperMinus(УниТип))
    End Operator

    Public Shared Operator Not(ByVal УниТип As УниТип) As УниТип
        Return (OperNot(УниТип))
    End Operator

    ''' <summary>
    ''' And and Or, together with IsTrue and IsFalse, let VB evaluate AndAlso and OrElse on УниТип
    ''' operands. IsFalse or IsTrue on the left operand decides whether the right one is evaluated
    ''' at all.
    ''' </summary>
    Public Shared Operator Or(ByVal УниТип1 As УниТип, ByVal УниТип2 As УниТип) As УниТип
        Return (OperOr(УниТип1, УниТип2))
    End Operator

    Public Shared Operator And(ByVal УниТип1 As УниТип, ByVal УниТип2 As УниТип) As УниТип
        Return (OperAnd(УниТип1, УниТип2))
    End Operator

    ''' <summary>
    ''' Truth tests use the Boolean conversion, so an If on a УниТип holding "0" or a blank string
    ''' takes the False branch.
    ''' </summary>
    Public Shared Operator IsTrue(ByVal УниТип As УниТип) As Boolean
        Return (CBool(УниТип))
    End Operator

    Public Shared Operator IsFalse(ByVal УниТип As УниТип) As Boolean
        Return (Not CBool(УниТип))
    End Operator
#End Region

#Region " Implements IComparable "
    ''' <summary>
    ''' Serves sorting and other IComparable consumers; a plain object is wrapped first. The result
    ''' comes from Equals, LessThan and GreaterThan in that order, so cross-type numeric pairs
    ''' compare by value, and mixed pairs that LessThan cannot handle throw instead of returning an
    ''' order.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Dim v As УниТип = If(TypeOf obj Is УниТип, DirectCast(obj, УниТип), New УниТип(obj))
        ' Equals runs first, so equal values of different numeric types, such as Integer 2 and
        ' Double 2.0, return 0 without entering the comparisons.
        If Me.Equals(v) Then
            Return (0)
        ElseIf Me.LessThan(v) Then
            Return (-1)
        ElseIf Me.GreaterThan(v) Then
            Return (1)
        Else
            ' Reached when neither comparison holds. This happens with a Double NaN, for which the
            ' Decimal conversion fails and both Double comparisons are False.
            Throw New Exception("Не допустимый аргумент сравнения.")
        End If
    End Function

#End Region

#Region " Функционал "
    ''' <summary>
    ''' Chooses the wider of two integer types by bit count; at equal width, Type1 is kept only if
    ''' it is unsigned, otherwise Type2 wins. Integer with Short gives Integer, Integer with
    ''' UInteger gives UInteger, and UShort with Char gives UShort. Non-integer types count as 0
    ''' bits.
    ''' </summary>
    Private Function GetBiggestIntegerType(ByVal Type1 As Type, ByVal Type2 As Type) As Type
        ' Identical types return before enum unwrapping, so two values of the same enum keep the
        ' enum type.
        If Type1 Is Type2 Then Return (Type1)
        Type1 = IfEnumGetUnderlyingType(Type1)
        Type2 = IfEnumGetUnderlyingType(Type2)
        Dim bits1 As Integer = GetBitsNumberForIntegerType(Type1)
        Dim bits2 As Integer = GetBitsNumberForIntegerType(Type2)
        If bits1 > bits2 Then
            Return (Type1)
        ElseIf bits1 < bits2 Then
            Return (Type2)
        Else
            If IsUnsignedType(Type1) Then
                Return (Type1)
            Else
                Return (Type2)
            End If
        End If
    End Function

    ''' <summary>
    ''' Uses a fixed precedence ladder rather than range arithmetic: the first type in the order
    ''' Double, Single, Decimal, ULong, Long, UIntPtr, IntPtr, UInteger, Integer, UShort, Short,
    ''' Byte, SByte, Boolean that appears on either side wins. Decimal with Double gives Double,
    ''' Long with ULong gives ULong, and Byte with SByte gives Byte.
    ''' </summary>
    Private Function GetBiggestNumericType(ByVal Type1 As Type, ByVal Type2 As Type) As Type
        ' Identical types return unchanged before enum unwrapping.
        If Type1 Is Type2 Then Return (Type1)
        Type1 = IfEnumGetUnderlyingType(Type1)
        Type2 = IfEnumGetUnderlyingType(Type2)
        If Type1 Is GetType(Double) OrElse Type2 Is GetType(Double) Then
            Return GetType(Double)
        ElseIf Type1 Is GetType(Single) OrElse Type2 Is GetType(Single) Then
            Return GetType(Single)
        ElseIf Type1 Is GetType(Decimal) OrElse Type2 Is GetType(Decimal) Then
            Return GetType(Decimal)
        ElseIf Type1 Is GetType(ULong) OrElse Type2 Is GetType(ULong) Then
            Return GetType(ULong)
        ElseIf Type1 Is GetType(Long) OrElse Type2 Is GetType(Long) Then
            Return GetType(Long)
        ElseIf Type1 Is GetType(UIntPtr) OrElse Type2 Is GetType(UIntPtr) Then
            Return GetType(UIntPtr)
        ElseIf Type1 Is GetType(IntPtr) OrElse Type2 Is GetType(IntPtr) Then
            Return GetType(IntPtr)
        ElseIf Type1 Is GetType(UInteger) OrElse Type2 Is GetType(UInteger) Then
            Return GetType(UInteger)
        ElseIf Type1 Is GetType(Integer) OrElse Type2 Is GetType(Integer) Then
            Return GetType(Integer)
        ElseIf Type1 Is GetType(UShort) OrElse Type2 Is GetType(UShort) Then
            Return GetType(UShort)
        ElseIf Type1 Is GetType(Short) OrElse Type2 Is GetType(Short) Then
            Return GetType(Short)
        ElseIf Type1 Is GetType(Byte) OrElse Type2 Is GetType(Byte) Then
            Return GetType(Byte)
        ElseIf Type1 Is GetType(SByte) OrElse Type2 Is GetType(SByte) Then
            Return GetType(SByte)
        ElseIf Type1 Is GetType(Boolean) OrElse Type2 Is GetType(Boolean) Then
            Return GetType(Boolean)
        Else
            ' Char, String, Date and other types are not on the ladder, so two such distinct types
            ' give Nothing.
            Return Nothing
        End If
    End Function 'GetBiggestNumericType

    ''' <summary>
    ''' Width in bits, used by GetBiggestIntegerType. Boolean counts as 8 and Char as 16, and 0
    ''' marks any non-integer type.
    ''' </summary>
    Private Function GetBitsNumberForIntegerType(ByVal Type As Type) As Integer
        Type = IfEnumGetUnderlyingType(Type)
        Select Case Type
            Case GetType(Byte), GetType(SByte), GetType(Boolean) : Return (8)
            Case GetType(Short), GetType(UShort), GetType(Char) : Return (16)
            Case GetType(Integer), GetType(UInteger) : Return (32)
            Case GetType(Long), GetType(ULong) : Return (64)
            ' Pointer width depends on the process: IntPtr.Size is 4 in a 32-bit process and 8 in
            ' a 64-bit one, giving 32 or 64.
            Case GetType(IntPtr), GetType(UIntPtr) : Return (IntPtr.Size * 8)
            Case Else
                Return (0)
        End Select
    End Function 'GetBitsNumberForIntegerType

    ''' <summary>
    ''' Floating and Decimal types count as signed, while Boolean and Char are neither signed nor
    ''' unsigned here.
    ''' </summary>
    Private Function IsSignedType(ByVal Type As Type) As Boolean
        Type = IfEnumGetUnderlyingType(Type)
        Return (Type Is GetType(SByte) OrElse Type Is GetType(Short) OrElse
         Type Is GetType(Integer) OrElse Type Is GetType(Long) OrElse
         Type Is GetType(IntPtr) OrElse
         Type Is GetType(Single) OrElse Type Is GetType(Double) OrElse
         Type Is GetType(Decimal))
    End Function

    Private Function IsUnsignedType(ByVal Type As Type) As Boolean
        Type = IfEnumGetUnderlyingType(Type)
        Return (Type Is GetType(Byte) OrElse Type Is GetType(UShort) OrElse
         Type Is GetType(UInteger) OrElse Type Is GetType(ULong) OrElse
         Type Is GetType(UIntPtr))
    End Function

    ''' <summary>
    ''' Boolean and Char are listed, which makes them numbers for ЭтоЧисло, Equals and the
    ''' arithmetic methods. Enums are not unwrapped here, so enum values count as numbers only
    ''' through IsAnyNumericType.
    ''' </summary>
    Private Function IsAnyIntegerType(ByVal Type As Type) As Boolean
        Return (Type Is GetType(Integer) OrElse Type Is GetType(Long) OrElse
         Type Is GetType(Byte) OrElse Type Is GetType(SByte) OrElse
         Type Is GetType(Short) OrElse Type Is GetType(UShort) OrElse
         Type Is GetType(UInteger) OrElse Type Is GetType(ULong) OrElse
         Type Is GetType(IntPtr) OrElse Type Is GetType(UIntPtr) OrElse
         Type Is GetType(Boolean) OrElse Type Is GetType(Char))
    End Function

    ''' <summary>
    ''' Decimal is grouped with the binary floating types, which makes TryGetAsLong refuse Decimal
    ''' values so their fractions reach the Decimal path.
    ''' </summary>
    Private Function IsAnyFloatType(ByVal Type As Type) As Boolean
        Return (Type Is GetType(Decimal) OrElse Type Is GetType(Double) OrElse
         Type Is GetType(Single))
    End Function

    ''' <summary>
    ''' Returns False for Nothing, because IfEnumGetUnderlyingType passes Nothing through and no
    ''' comparison matches it. An enum counts through its underlying integer type.
    ''' </summary>
    Private Function IsAnyNumericType(ByVal Type As Type) As Boolean
        Type = IfEnumGetUnderlyingType(Type)
        Return (IsAnyFloatType(Type) OrElse IsAnyIntegerType(Type))
    End Function

    ''' <summary>
    ''' Recognises an enum by its direct base type being System.Enum. A type still being built with
    ''' Reflection.Emit is answered with its UnderlyingSystemType instead of going through
    ''' Enum.GetUnderlyingType.
    ''' </summary>
    Private Function IfEnumGetUnderlyingType(ByVal tp As Type) As Type
        If tp IsNot Nothing AndAlso tp.BaseType Is GetType(System.Enum) Then
            If TypeOf (tp) Is System.Reflection.Emit.TypeBuilder Then
                Return (tp.UnderlyingSystemType)
            Else
                Return (System.Enum.GetUnderlyingType(tp))
            End If
        Else
            Return (tp)
        End If

    End Function 'IfEnumGetUnderlyingType

    ''' <summary>
    ''' Boxes the Long result in the requested type with VB's conversion functions, which raise
    ''' OverflowException for out-of-range values; the arithmetic methods catch that and move to the
    ''' next path. A type not listed yields Nothing, which wraps as an empty value.
    ''' </summary>
    Private Function ConvertLongToType(ByVal Value As Long, ByVal tp As Type) As Object
        If tp Is (Value).GetType Then Return (Value)
        If tp Is GetType(Integer) Then Return (CInt(Value))
        If tp Is GetType(Long) Then Return (Value)
        If tp Is GetType(Double) Then Return (CDbl(Value))
        If tp Is GetType(Single) Then Return (CSng(Value))
        If tp Is GetType(Decimal) Then Return (CDec(Value))
        If tp Is GetType(ULong) Then Return (CULng(Value))
        If tp Is GetType(UIntPtr) Then Return (New UIntPtr(CULng(Value)))
        If tp Is GetType(IntPtr) Then Return (New IntPtr(Value))
        If tp Is GetType(UInteger) Then Return (CUInt(Value))
        If tp Is GetType(UShort) Then Return (CUShort(Value))
        If tp Is GetType(Short) Then Return (CShort(Value))
        If tp Is GetType(Byte) Then Return (CByte(Value))
        If tp Is GetType(SByte) Then Return (CSByte(Value))
        If tp Is GetType(Boolean) Then Return (CBool(Value))
        Return (Nothing)
    End Function 'ConvertLongToType

    ''' <summary>
    ''' Same mapping for Decimal results. Integer targets round to even, so Decimal 2.5 converted to
    ''' Integer gives 2 and Decimal 3.5 gives 4.
    ''' </summary>
    Private Function ConvertDecimalToType(ByVal Value As Decimal, ByVal tp As Type) As Object
        If tp Is (Value).GetType Then Return (Value)
        If tp Is GetType(Double) Then Return (CDbl(Value))
        If tp Is GetType(Single) Then Return (CSng(Value))
        If tp Is GetType(Decimal) Then Return (Value)
        If tp Is GetType(ULong) Then Return (CULng(Value))
        If tp Is GetType(Long) Then Return (CLng(Value))
        If tp Is GetType(UIntPtr) Then Return (New UIntPtr(CULng(Value)))
        If tp Is GetType(IntPtr) Then Return (New IntPtr(CLng(Value)))
        If tp Is GetType(UInteger) Then Return (CUInt(Value))
        If tp Is GetType(Integer) Then Return (CInt(Value))
        If tp Is GetType(UShort) Then Return (CUShort(Value))
        If tp Is GetType(Short) Then Return (CShort(Value))
        If tp Is GetType(Byte) Then Return (CByte(Value))
        If tp Is GetType(SByte) Then Return (CSByte(Value))
        If tp Is GetType(Boolean) Then Return (CBool(Value))
        Return (Nothing)
    End Function 'ConvertDecimalToType

    ''' <summary>
    ''' Same mapping for Double results. An infinity or NaN fails every integer target and the
    ''' Decimal target, while Double and Single keep it.
    ''' </summary>
    Private Function ConvertDoubleToType(ByVal Value As Double, ByVal tp As Type) As Object
        If tp Is (Value).GetType Then Return (Value)
        If tp Is GetType(Double) Then Return (Value)
        If tp Is GetType(Single) Then Return (CSng(Value))
        If tp Is GetType(Decimal) Then Return (CDec(Value))
        If tp Is GetType(ULong) Then Return (CULng(Value))
        If tp Is GetType(Long) Then Return (CLng(Value))
        If tp Is GetType(UIntPtr) Then Return (New UIntPtr(CULng(Value)))
        If tp Is GetType(IntPtr) Then Return (New IntPtr(CLng(Value)))
        If tp Is GetType(UInteger) Then Return (CUInt(Value))
        If tp Is GetType(Integer) Then Return (CInt(Value))
        If tp Is GetType(UShort) Then Return (CUShort(Value))
        If tp Is GetType(Short) Then Return (CShort(Value))
        If tp Is GetType(Byte) Then Return (CByte(Value))
        If tp Is GetType(SByte) Then Return (CSByte(Value))
        If tp Is GetType(Boolean) Then Return (CBool(Value))
        Return (Nothing)
    End Function 'ConvertDoubleToType

    ''' <summary>
    ''' Pairs GetBiggestNumericType with the conversion, so each arithmetic path types its result
    ''' from both operand types. Add, Subtract, Multiply and Divide use it on their Long path.
    ''' </summary>
    Private Function ConvertLongToBiggestType(ByVal Value As Long, ByVal tp1 As Type, ByVal tp2 As Type) As УниТип
        Dim biggest As Type = GetBiggestNumericType(tp1, tp2)
        Return (New УниТип(ConvertLongToType(Value, biggest)))
    End Function

    ''' <summary>
    ''' Decimal counterpart, used on the Decimal path of the same four methods.
    ''' </summary>
    Private Function ConvertDecimalToBiggestType(ByVal Value As Decimal, ByVal tp1 As Type, ByVal tp2 As Type) As УниТип
        Dim biggest As Type = GetBiggestNumericType(tp1, tp2)
        Return (New УниТип(ConvertDecimalToType(Value, biggest)))
    End Function

    ''' <summary>
    ''' Double counterpart, used on the last path of the four arithmetic methods and as the only
    ''' path of Pow.
    ''' </summary>
    Private Function ConvertDoubleToBiggestType(ByVal Value As Double, ByVal tp1 As Type, ByVal tp2 As Type) As УниТип
        Dim biggest As Type = GetBiggestNumericType(tp1, tp2)
        Return (New УниТип(ConvertDoubleToType(Value, biggest)))
    End Function


#End Region

#End Region

End Structure
