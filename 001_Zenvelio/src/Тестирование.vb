Imports System.Text
Imports System.IO

''' <summary>
''' Тестирование
''' </summary>
<PerfolentaType>
<EnglishAlias("Testing")>
Public NotInheritable Class Тестирование

  Private Sub New()
  End Sub

  Private Shared ReadOnly m_Dict As New Dictionary(Of String, Тестирование.Тест)

  Private Shared _ШтампВремени As Boolean = False

  ''' <summary>
  ''' Требуется ли вывод штампа времени в сообщениях
  ''' </summary>
  Public Shared Property ШтампВремени() As Boolean
    Get
      Return _ШтампВремени
    End Get
    Set(ByVal Value As Boolean)
      _ШтампВремени = Value
    End Set
  End Property

  Private Shared _АвтоНумерацияПроверок As Boolean = True

  ''' <summary>
  ''' Требуется ли автоматически нумеровать проверки (по умолчанию <Истина>)
  ''' </summary>
  Public Shared Property АвтоНумерацияПроверок() As Boolean
    Get
      Return _АвтоНумерацияПроверок
    End Get
    Set(ByVal Value As Boolean)
      _АвтоНумерацияПроверок = Value
    End Set
  End Property

  ''' <summary>
  ''' Добавляет тест с указанным именем или возвращает уже существующий
  ''' </summary>
  ''' <param name="ИмяТеста">Имя теста</param>
  ''' <returns>Тест с указанным именем</returns>
  <EnglishAlias("Add")>
  Public Shared Function Добавить(ByVal ИмяТеста As String) As Тестирование.Тест

    If String.IsNullOrEmpty(ИмяТеста) Then
      Throw New Exception("Не задано имя теста.")
    End If

    Dim oRetVal As Тестирование.Тест
    If m_Dict.ContainsKey(ИмяТеста) Then
      oRetVal = m_Dict(ИмяТеста)
    Else
      Dim oTest As New Тестирование.Тест(ИмяТеста)
      m_Dict.Add(ИмяТеста, oTest)
      oRetVal = oTest
    End If

    Return oRetVal

  End Function

  ''' <summary>
  ''' Возвращает тест с указанным именем
  ''' </summary>
  ''' <param name="ИмяТеста">Имя теста</param>
  ''' <returns>Тест с указанным именем или <Неопределено>, если тест не найден</returns>
  <EnglishAlias("Get")>
  Public Shared Function Получить(ByVal ИмяТеста As String) As Тестирование.Тест

    If String.IsNullOrEmpty(ИмяТеста) Then
      Throw New Exception("Не задано имя теста.")
    End If

    Dim oRetVal As Тестирование.Тест
    If m_Dict.ContainsKey(ИмяТеста) Then
      oRetVal = m_Dict(ИмяТеста)
    Else
      oRetVal = Nothing
    End If

    Return oRetVal

  End Function

  ''' <summary>
  ''' Тест с указанным именем
  ''' </summary>
  ''' <param name="ИмяТеста">Имя теста</param>
  Public Shared ReadOnly Property Item(ByVal ИмяТеста As String) As Тестирование.Тест
    Get
      If String.IsNullOrEmpty(ИмяТеста) Then
        Throw New Exception("Не задано имя теста.")
      End If
      Return Получить(ИмяТеста)
    End Get
  End Property

  ''' <summary>
  ''' Возвращает все тесты
  ''' </summary>
  <EnglishAlias("GetAll")>
  Public Shared Function ПолучитьВсе() As Тестирование.Тест()

    Return m_Dict.Values.ToArray()

  End Function

  ''' <summary>
  ''' Очищает и удаляет все тесты
  ''' </summary>
  <EnglishAlias("Clear")>
  Public Shared Sub Очистить()

    For Each oItm In m_Dict
      oItm.Value.Очистить()
    Next

    m_Dict.Clear()

  End Sub

  ''' <summary>
  ''' Удаляет тест с указанным именем
  ''' </summary>
  ''' <param name="ИмяТеста">Имя теста</param>
  <EnglishAlias("Delete")>
  Public Shared Sub Удалить(ByVal ИмяТеста As String)

    If String.IsNullOrEmpty(ИмяТеста) Then
      Throw New Exception("Не задано имя теста.")
    End If

    If m_Dict.ContainsKey(ИмяТеста) Then
      m_Dict(ИмяТеста).Очистить()
      m_Dict.Remove(ИмяТеста)
    End If

  End Sub

  ''' <summary>
  ''' Формирует общий отчет по всем тестам
  ''' </summary>
  ''' <param name="ТолькоОшибки">(Необязательный) Признак необходимости возвращения только сообщений об ошибках</param>
  ''' <returns>Сформированный отчет</returns>
  <EnglishAlias("Report")>
  Public Shared Function Отчет(Optional ByVal ТолькоОшибки As Boolean = False) As String

    Dim sRetVal As String = ""

    For Each oItm In m_Dict
      sRetVal &= If(sRetVal = "", "", ВнутренниеФункции.NewLineChars()) & oItm.Value.Отчет(ТолькоОшибки)
    Next

    Return sRetVal

  End Function

  <PerfolentaType>
  <EnglishAlias("Test")>
  Public Class Тест
    Implements ИЗаписатьВПоток

    Public Property ПроцедураПередачиСообщенияВЛог As ПроцедураПередачиСообщенияВЛог

    Private Sub New()
    End Sub

    Sub New(ByVal ИмяТеста As String)

      Me._ИмяТеста = ИмяТеста
    End Sub

    Private ReadOnly _СписокСообщений As New List(Of String)
    Private ReadOnly _СписокМеток As New Dictionary(Of String, Integer)
    Private ReadOnly _СписокИнтервалов As New Dictionary(Of String, Stopwatch)

    Private _ИмяТеста As String
    Private _ПроверяемоеЗначение As Object
    Private _ОписаниеОжидания As String
    Private _ВызыватьИсключение As Boolean
    Private _ОжиданиеПровалено As Boolean
    Private _ТестПровален As Boolean
    Private _НомерПроверки As Integer = 0

    ''' <summary>
    ''' Была ли обнаружена ошибка в результате выполнения теста
    ''' </summary>
    Public ReadOnly Property Провален As Boolean
      Get
        Return Me._ТестПровален
      End Get
    End Property

    Private _ФлагОтрицания As Boolean

    ''' <summary>
    ''' Формирует отчет по результатам тестирования
    ''' </summary>
    ''' <param name="ТолькоОшибки">(Необязательный) Признак необходимости возвращения только сообщений об ошибках</param>
    ''' <returns>Сформированный отчет</returns>
    Public Function Отчет(Optional ByVal ТолькоОшибки As Boolean = False) As String

      Dim sRetVal As String = ""

      ПроверитьМетки()
      ПроверитьВсеИнтервалы()

      If Me._ТестПровален Then
        sRetVal = "[ПРОВАЛЕНО] Тест <" & Me._ИмяТеста & "> провален !!!"
      ElseIf Not ТолькоОшибки Then
        sRetVal = "[OK] Тест <" & Me._ИмяТеста & "> пройден."
      End If

      For Each sItm As String In Me._СписокСообщений
        If Not ТолькоОшибки OrElse RegularExpressions.Regex.IsMatch(sItm, "^(\d+: )?ОШИБКА") Then
          sRetVal &= If(sRetVal = "", "", ВнутренниеФункции.NewLineChars()) & vbTab & sItm
        End If
      Next

      Return sRetVal

    End Function

    #Region "РеализацияИЗаписатьВПоток"

    Private _TextEncoding As Object = "UTF-8"
    <EnglishAlias("TextEncoding")>
    Public Property КодировкаТекста() As Object Implements ИЗаписатьВПоток.КодировкаТекста
      Get
        Return _TextEncoding
      End Get
      Set(Value As Object)

        Dim oTextEncodingName As String = Nothing

        If TypeOf Value Is String Then
          oTextEncodingName = Value
        ElseIf TypeOf Value Is КодировкаТекста OrElse (Value IsNot Nothing AndAlso Value.GetType() Is GetType(КодировкаТекста).GetEnumUnderlyingType()) Then
          oTextEncodingName = ВнутренниеФункции.GetTextEncodingName(CType(Value, КодировкаТекста))
        ElseIf Value Is Nothing Then
          oTextEncodingName = ВнутренниеФункции.GetTextEncodingName(Zenvelio.Перфолента.КодировкаТекста.Системная)
          Value = oTextEncodingName
        ElseIf TypeOf Value Is Encoding Then
          Me._TextEncodingInternal = CType(Value, System.Text.Encoding)
          Me._TextEncoding = Value
          Exit Property
        Else
          Throw New Exception("Аргумент не допустимого типа.")
        End If

        If oTextEncodingName IsNot Nothing Then
          Me._TextEncodingInternal = ВнутренниеФункции.GetEncodingByName(oTextEncodingName, True)
          Me._TextEncoding = Value
        Else
          Me._TextEncodingInternal = New UTF8Encoding(True)
          Me._TextEncoding = "UTF-8"
        End If

      End Set
    End Property
    Private _TextEncodingInternal As Encoding = New UTF8Encoding(True)

    ''' <summary>
    ''' Записывает отчет в поток
    ''' </summary>
    ''' <param name="Поток">Выходной поток</param>
    ''' <param name="ЗакрыватьПоток">Закрывать ли поток после записи</param>
    <EnglishAlias("WriteToStream")>
    Public Sub ЗаписатьВПоток(Поток As Stream, Optional ЗакрыватьПоток As Boolean = True) Implements ИЗаписатьВПоток.ЗаписатьВПоток

      Dim oSW As New StreamWriter(Поток, Me._TextEncodingInternal)
      oSW.Write(Отчет())
      If ЗакрыватьПоток Then
        oSW.Close()
      Else
        oSW.Flush()
      End If

    End Sub

    ''' <summary>
    ''' Записывает в поток в памяти
    ''' </summary>
    <EnglishAlias("WriteToMemoryStream")>
    Public Function ЗаписатьВПотокВПамяти() As ПотокВПамяти Implements ИЗаписатьВПоток.ЗаписатьВПотокВПамяти

      Dim oMS As New ПотокВПамяти()
      ЗаписатьВПоток(oMS, False)
      Return oMS

    End Function

    #End Region

    ''' <summary>
    ''' Очищает информацию о тесте
    ''' </summary>
    Public Sub Очистить()
      Me._ПроверяемоеЗначение = Nothing
      Me._ОписаниеОжидания = ""
      Me._ВызыватьИсключение = False
      Me._ОжиданиеПровалено = False
      Me._ТестПровален = False
      Me._ФлагОтрицания = False
      Me._НомерПроверки = 0

      Me._СписокСообщений.Clear()
      Me._СписокМеток.Clear()
      Me._СписокИнтервалов.Clear()

    End Sub

    ''' <summary>
    ''' Вводит в текущей проверке <Ок>
    ''' </summary>
    Public Sub Ок()

      ' Сброс проверяемого значения и ожидания
      Me._ПроверяемоеЗначение = Nothing
      Me._ОписаниеОжидания = ""
      Me._ВызыватьИсключение = False
      Me._ОжиданиеПровалено = False
      Me._ФлагОтрицания = False

    End Sub

    ''' <summary>
    ''' Вводит в текущей проверке <Ошибка>
    ''' </summary>
    ''' <param name="ОписаниеОшибки">Описание ошибки</param>
    Public Sub Ошибка(ByVal ОписаниеОшибки As String, _
                      Optional ByVal ВызыватьИсключение As Boolean = False)

      _НомерПроверки += 1

      Me._ОжиданиеПровалено = True
      Me._ТестПровален = True
      Me._ВызыватьИсключение = ВызыватьИсключение
      ОписаниеОшибки = "ОШИБКА" & If(ШтампВремени, " [" & Now & "]", "") & ": " & ОписаниеОшибки
      Me.ДобавитьСообщение(ОписаниеОшибки)
      Me.ВызватьОшибкуПроверки(ОписаниеОшибки)

    End Sub

    #Region "Метки"

    ''' <summary>
    ''' Вводит ожидание метки в текущей проверке
    ''' </summary>
    ''' <param name="ИмяМетки">Имя метки</param>
    Public Sub ОжидаемМетку(ByVal ИмяМетки As String)

      Dim sIndexKey As String = "О:" & ИмяМетки
      If Not Me._СписокМеток.ContainsKey(sIndexKey) Then
        Me._СписокМеток.Add(sIndexKey, 0)
      End If

    End Sub

    ''' <summary>
    ''' Вводит ожидание того, что метка не будет достигнута в текущей проверке
    ''' </summary>
    ''' <param name="ИмяМетки">Имя метки</param>
    Public Sub НеОжидаемМетку(ByVal ИмяМетки As String)

      Dim sIndexKey As String = "Н:" & ИмяМетки
      If Not Me._СписокМеток.ContainsKey(sIndexKey) Then
        Me._СписокМеток.Add(sIndexKey, 0)
      End If

    End Sub

    ''' <summary>
    ''' Вызывает накопленный счет для проверки факта, что метка достигнута
    ''' </summary>
    ''' <param name="ИмяМетки">Имя метки</param>
    Public Sub Метка(ByVal ИмяМетки As String)

      Dim sIndexKey As String = "О:" & ИмяМетки
      If Me._СписокМеток.ContainsKey(sIndexKey) Then
        Me._СписокМеток(sIndexKey) += 1
      End If

      sIndexKey = "Н:" & ИмяМетки
      If Me._СписокМеток.ContainsKey(sIndexKey) Then
        Me._СписокМеток(sIndexKey) += 1
      End If

    End Sub

    ''' <summary>
    ''' Текущий счетчик ожидаемой метки
    ''' </summary>
    ''' <param name="ИмяМетки">Имя метки</param>
    ''' <returns>Количество обращений по указанной метки</returns>
    Public Function СчетчикОжидаемойМетки(ByVal ИмяМетки As String) As Integer

      Dim iRetVal As Integer
      Dim sIndexKey As String = "О:" & ИмяМетки
      If Me._СписокМеток.ContainsKey(sIndexKey) Then
        iRetVal = Me._СписокМеток(sIndexKey)
      Else
        iRetVal = 0
      End If

      Return iRetVal

    End Function

    ''' <summary>
    ''' Текущий счетчик не ожидаемой метки
    ''' </summary>
    ''' <param name="ИмяМетки">Имя метки</param>
    ''' <returns>Количество обращений по указанной метки</returns>
    Public Function СчетчикНеОжидаемойМетки(ByVal ИмяМетки As String) As Integer

      Dim iRetVal As Integer

      Dim sIndexKey As String = "Н:" & ИмяМетки
      If Me._СписокМеток.ContainsKey(sIndexKey) Then
        iRetVal = Me._СписокМеток(sIndexKey)
      Else
        iRetVal = 0
      End If

      Return iRetVal

    End Function

    ''' <summary>
    ''' Проверяет состояние накопленных меток
    ''' </summary>
    ''' <param name="КомментарийКПроверке">Пояснительный комментарий</param>
    ''' <param name="ВызыватьИсключение">Признак необходимости вызова исключения в случае, если тест провален</param>
    Public Sub ПроверитьМетки(Optional ByVal КомментарийКПроверке As String = "", _
                              Optional ByVal ВызыватьИсключение As Boolean = False)

      _НомерПроверки += 1

      Me._ОписаниеОжидания = КомментарийКПроверке
      Me._ВызыватьИсключение = ВызыватьИсключение
      Me._ФлагОтрицания = False
      Me._ОжиданиеПровалено = False

      For Each oMark In Me._СписокМеток
        Dim sMarkName As String = oMark.Key
        Me._ПроверяемоеЗначение = "метка " & Mid(sMarkName, 3)
        If Left(sMarkName, 1) = "О" Then
          Me.ПроверитьЛогическоеВыражение(oMark.Value > 0, "БУДЕТ ДОСТИГНУТА")
        ElseIf Left(sMarkName, 1) = "Н" Then
          Me.ПроверитьЛогическоеВыражение(oMark.Value = 0, "НЕ БУДЕТ ДОСТИГНУТА")
        End If
      Next

      Me._СписокМеток.Clear()

    End Sub

    ''' <summary>
    ''' Очищает список меток
    ''' </summary>
    ''' <remarks>В большинстве случаев метки следует очищать перед вызовом <Болванки> с меткой, чтобы предыдущие метки не влияли на текущий результат</remarks>
    Public Sub ОчиститьМетки()

      Me._СписокМеток.Clear()

    End Sub

    #End Region

    #Region "Интервалы"

    ''' <summary>
    ''' Начинает отсчёт интервала
    ''' </summary>
    ''' <param name="ИмяИнтервала">Имя интервала</param>
    Public Sub НачатьИнтервал(ByVal ИмяИнтервала As String)

      Dim oStopWatch As Stopwatch
      If Me._СписокИнтервалов.ContainsKey(ИмяИнтервала) Then
        oStopWatch = Me._СписокИнтервалов(ИмяИнтервала)
        oStopWatch.Reset()
      Else
        oStopWatch = New Stopwatch()
        Me._СписокИнтервалов.Add(ИмяИнтервала, oStopWatch)
      End If
      oStopWatch.Start()

    End Sub

    ''' <summary>
    ''' Продолжает отсчет интервала
    ''' </summary>
    ''' <param name="ИмяИнтервала">Имя интервала</param>
    Public Sub ПродолжитьИнтервал(ByVal ИмяИнтервала As String)

      If Me._СписокИнтервалов.ContainsKey(ИмяИнтервала) Then
        Me._СписокИнтервалов(ИмяИнтервала).Start()
      Else
        Throw New Exception("Интервал с именем " & ИмяИнтервала & " не задан.")
      End If

    End Sub

    ''' <summary>
    ''' Завершает отсчет интервала
    ''' </summary>
    ''' <param name="ИмяИнтервала">Имя интервала</param>
    Public Sub ЗакончитьИнтервал(ByVal ИмяИнтервала As String)

      If Me._СписокИнтервалов.ContainsKey(ИмяИнтервала) Then
        Me._СписокИнтервалов(ИмяИнтервала).Stop()
      Else
        Me.ДобавитьСообщение("ОШИБКА" & _
                             If(ШтампВремени, " [" & РасширенияТипаДата.ВКаноническийВид(Now) & "]", "") & _
                             ": Вызвана процедура ЗакончитьИнтервал(ИмяИнтервала) с не существующим именем " & ИмяИнтервала)
        Me._ТестПровален = True
      End If

    End Sub

    ''' <summary>
    ''' Проверяет график на предмет попадания в требуемый интервал
    ''' </summary>
    ''' <param name="ИмяИнтервала">Имя иинтервала</param>
    ''' <param name="НижняяГраницаВСекундах">(Необязательный) Нижняя граница в секундах</param>
    ''' <param name="ВерхняяГраницаВСекундах">(Необязательный) Верхняя граница в секундах</param>
    ''' <param name="КомментарийКПроверке">Пояснительный комментарий</param>
    ''' <remarks>Можно задать только одну нижнюю или только одну верхнюю границу.</remarks>
    Public Sub ПроверитьИнтервал(ByVal ИмяИнтервала As String, _
                                 Optional ByVal НижняяГраницаВСекундах As Decimal = -1, _
                                 Optional ByVal ВерхняяГраницаВСекундах As Decimal = -1, _
                                 Optional ByVal КомментарийКПроверке As String = "")

      _НомерПроверки += 1

      If Me._СписокИнтервалов.ContainsKey(ИмяИнтервала) Then

        Dim oStopWatch As Stopwatch = Me._СписокИнтервалов(ИмяИнтервала)
        Dim dSeconds As Decimal = CDec(oStopWatch.ElapsedMilliseconds / 1000)

        If Not НижняяГраницаВСекундах = -1 Then
          ' Готовим контекст для взведения ошибки при проверке нижней границы
          Me._ОписаниеОжидания = КомментарийКПроверке
          Me._ВызыватьИсключение = False
          Me._ФлагОтрицания = False
          Me._ОжиданиеПровалено = False
          Me._ПроверяемоеЗначение = "Интервал времени " & ИмяИнтервала & " в секундах "
          ПроверитьЛогическоеВыражение(dSeconds >= НижняяГраницаВСекундах, "БОЛЬШЕ ИЛИ РАВНО " & НижняяГраницаВСекундах.ToString)
        End If

        If Not ВерхняяГраницаВСекундах = -1 Then
          ' Готовим контекст для взведения ошибки при проверке верхней границы
          Me._ОписаниеОжидания = КомментарийКПроверке
          Me._ВызыватьИсключение = False
          Me._ФлагОтрицания = False
          Me._ОжиданиеПровалено = False
          Me._ПроверяемоеЗначение = "Интервал времени " & ИмяИнтервала & " в секундах "
          ПроверитьЛогическоеВыражение(dSeconds <= ВерхняяГраницаВСекундах, "МЕНЬШЕ ИЛИ РАВНО " & ВерхняяГраницаВСекундах.ToString)
        End If

      Else
        Me.ДобавитьСообщение("ОШИБКА" & _
                             If(ШтампВремени, " [" & РасширенияТипаДата.ВКаноническийВид(Now) & "]", "") & _
                             ": Вызвана процедура ПроверитьИнтервал(ИмяИнтервала) с не существующим именем " & ИмяИнтервала & "; " & _
                             КомментарийКПроверке)
        Me._ТестПровален = True
      End If

    End Sub

    ''' <summary>
    ''' Проверяет, что интервал был выполнен
    ''' </summary>
    ''' <param name="ИмяИнтервала">Имя иинтервала</param>
    ''' <param name="КомментарийКПроверке">(Необязательный) Пояснительный комментарий</param>
    ''' <param name="ТестПровален">(Необязательный) Признак провала теста</param>
    ''' <param name="РезультатВТиках">(Необязательный) Признак необходимости вывода результата в тиках вместо секунд</param>
    Public Sub ПроверитьИнтервал(ByVal ИмяИнтервала As String, _
                                 Optional ByVal КомментарийКПроверке As String = "", _
                                 Optional ByVal ТестПровален As Boolean = False, _
                                 Optional ByVal РезультатВТиках As Boolean = False)

      _НомерПроверки += 1

      If ТестПровален Then
        Me._ТестПровален = ТестПровален
      End If

      If Me._СписокИнтервалов.ContainsKey(ИмяИнтервала) Then
        Dim oStopWatch As Stopwatch = Me._СписокИнтервалов(ИмяИнтервала)
        Dim dTimeSpanValue As Decimal = CDec(If(РезультатВТиках, oStopWatch.ElapsedTicks, oStopWatch.ElapsedMilliseconds / 1000))
        Me.ДобавитьСообщение("ИНТЕРВАЛ" & _
                             If(ШтампВремени, " [" & РасширенияТипаДата.ВКаноническийВид(Now) & "]", "") & _
                             ": Время интервала " & ИмяИнтервала & " = " & dTimeSpanValue.ToString & _
                             If(РезультатВТиках, " тиков.; ", " секунд.; ") & КомментарийКПроверке)
        Me._СписокИнтервалов.Remove(ИмяИнтервала)
      Else
        Me.ДобавитьСообщение("ОШИБКА" & _
                             If(ШтампВремени, " [" & РасширенияТипаДата.ВКаноническийВид(Now) & "]", "") & _
                             ": Вызвана процедура ПроверитьИнтервал(ИмяИнтервала) с не существующим именем " & ИмяИнтервала & "; " & _
                             КомментарийКПроверке)
        Me._ТестПровален = True
      End If

    End Sub

    ''' <summary>
    ''' Проверяет все интервалы
    ''' </summary>
    ''' <param name="КомментарийКПроверке">Пояснительный комментарий</param>
    ''' <param name="ТестПровален">(Необязательный) Признак провала теста</param>
    ''' <param name="РезультатВТиках">(Необязательный) Признак необходимости вывода результата в тиках вместо секунд</param>
    Public Sub ПроверитьВсеИнтервалы(Optional ByVal КомментарийКПроверке As String = "", _
                                     Optional ByVal ТестПровален As Boolean = False, _
                                     Optional ByVal РезультатВТиках As Boolean = False)

      _НомерПроверки += 1

      If ТестПровален Then
        Me._ТестПровален = ТестПровален
      End If

      For Each oInterval In Me._СписокИнтервалов
        If РезультатВТиках Then
          Me.ДобавитьСообщение("ИНТЕРВАЛ" & _
                               If(ШтампВремени, " [" & РасширенияТипаДата.ВКаноническийВид(Now) & "]", "") & _
                               ": Время интервала " & oInterval.Key & " = " & oInterval.Value.ElapsedTicks.ToString & " тиков.; " & _
                               КомментарийКПроверке)
        Else
          Me.ДобавитьСообщение("ИНТЕРВАЛ" & _
                               If(ШтампВремени, " [" & РасширенияТипаДата.ВКаноническийВид(Now) & "]", "") & _
                               ": Время интервала " & oInterval.Key & " = " & (oInterval.Value.ElapsedMilliseconds / 1000).ToString & " секунд.; " & _
                               КомментарийКПроверке)
        End If
      Next

      Me._СписокИнтервалов.Clear()

    End Sub

    ''' <summary>
    ''' Очищает список интервалов
    ''' </summary>
    Public Sub ОчиститьИнтервалы()

      Me._СписокИнтервалов.Clear()

    End Sub

    #End Region

    ''' <summary>
    ''' Проверяет, что проверяемое выражение дает значение <Истина>
    ''' </summary>
    ''' <param name="ЛогическоеВыражение">Проверяемое выражение</param>
    ''' <param name="КомментарийКПроверке">(Необязательный) Пояснительный комментарий</param>
    ''' <param name="ВызыватьИсключение">(Необязательный) Признак необходимости вызова исключения в случае, если тест провален</param>
    Public Sub ПроверитьИстину(ByVal ЛогическоеВыражение As Boolean, _
                          Optional ByVal КомментарийКПроверке As String = "", _
                          Optional ByVal ВызыватьИсключение As Boolean = False)

      _НомерПроверки += 1

      Me._ОписаниеОжидания = КомментарийКПроверке
      Me._ВызыватьИсключение = ВызыватьИсключение
      Me._ФлагОтрицания = False
      Me._ОжиданиеПровалено = False
      Me._ПроверяемоеЗначение = "Логическое выражение"
      ПроверитьЛогическоеВыражение(ЛогическоеВыражение, "")

    End Sub

    ''' <summary>
    ''' Проверяет, что проверяемое выражение дает значение <Ложь>
    ''' </summary>
    ''' <param name="ЛогическоеВыражение">Проверяемое выражение</param>
    ''' <param name="КомментарийКПроверке">(Необязательный) Пояснительный комментарий</param>
    ''' <param name="ВызыватьИсключение">(Необязательный) Признак необходимости вызова исключения в случае, если тест провален</param>
    Public Sub ПроверитьЛожь(ByVal ЛогическоеВыражение As Boolean, _
                          Optional ByVal КомментарийКПроверке As String = "", _
                          Optional ByVal ВызыватьИсключение As Boolean = False)

      _НомерПроверки += 1

      Me._ОписаниеОжидания = КомментарийКПроверке
      Me._ВызыватьИсключение = ВызыватьИсключение
      Me._ФлагОтрицания = False
      Me._ОжиданиеПровалено = False
      Me._ПроверяемоеЗначение = "Логическое выражение"
      ПроверитьЛогическоеВыражение(Not ЛогическоеВыражение, "РАВНО <Ложь>")

    End Sub

    ''' <summary>
    ''' Проверяет, что два значения равны
    ''' </summary>
    ''' <param name="Значение1">Проверяемое значение</param>
    ''' <param name="Значение2">Контрольное значение</param>
    ''' <param name="КомментарийКПроверке">(Необязательный) Пояснительный комментарий</param>
    ''' <param name="ВызыватьИсключение">(Необязательный) Признак необходимости вызова исключения в случае, если тест провален</param>
    Public Sub ПроверитьРавенство(ByVal Значение1 As Object, _
                                  ByVal Значение2 As Object, _
                                  Optional ByVal КомментарийКПроверке As String = "", _
                                  Optional ByVal ВызыватьИсключение As Boolean = False)

      _НомерПроверки += 1

      Me._ОписаниеОжидания = КомментарийКПроверке
      Me._ВызыватьИсключение = ВызыватьИсключение
      Me._ФлагОтрицания = False
      Me._ОжиданиеПровалено = False
      Me._ПроверяемоеЗначение = Значение1
      ПроверитьЛогическоеВыражение(Значение1 = Значение2, "РАВНО <" & ObjectToSting(Значение2) & ">")

    End Sub

    ''' <summary>
    ''' Проверяет, что два значения не равны
    ''' </summary>
    ''' <param name="Значение1">Проверяемое значение</param>
    ''' <param name="Значение2">Контрольное значение</param>
    ''' <param name="КомментарийКПроверке">(Необязательный) Пояснительный комментарий</param>
    ''' <param name="ВызыватьИсключение">(Необязательный) Признак необходимости вызова исключения в случае, если тест провален</param>
    Public Sub ПроверитьНеРавенство(ByVal Значение1 As Object, _
                                    ByVal Значение2 As Object, _
                                    Optional ByVal КомментарийКПроверке As String = "", _
                                    Optional ByVal ВызыватьИсключение As Boolean = False)

      _НомерПроверки += 1

      Me._ОписаниеОжидания = КомментарийКПроверке
      Me._ВызыватьИсключение = ВызыватьИсключение
      Me._ФлагОтрицания = False
      Me._ОжиданиеПровалено = False
      Me._ПроверяемоеЗначение = Значение1
      ПроверитьЛогическоеВыражение(Значение1 <> Значение2, "НЕ РАВНО <" & ObjectToSting(Значение2) & ">")

    End Sub

    ''' <summary>
    ''' Проверяет, что первое значение больше второго значения
    ''' </summary>
    ''' <param name="Значение1">Проверяемое значение</param>
    ''' <param name="Значение2">Контрольное значение</param>
    ''' <param name="КомментарийКПроверке">(Необязательный) Пояснительный комментарий</param>
    ''' <param name="ВызыватьИсключение">(Необязательный) Признак необходимости вызова исключения в случае, если тест провален</param>
    Public Sub ПроверитьБольше(ByVal Значение1 As Object, _
                               ByVal Значение2 As Object, _
                               Optional ByVal КомментарийКПроверке As String = "", _
                               Optional ByVal ВызыватьИсключение As Boolean = False)

      _НомерПроверки += 1

      Me._ОписаниеОжидания = КомментарийКПроверке
      Me._ВызыватьИсключение = ВызыватьИсключение
      Me._ФлагОтрицания = False
      Me._ОжиданиеПровалено = False
      Me._ПроверяемоеЗначение = Значение1
      ПроверитьЛогическоеВыражение(Значение1 > Значение2, "БОЛЬШЕ <" & ObjectToSting(Значение2) & ">")

    End Sub

    ''' <summary>
    ''' Проверяет, что первое значение больше или равно второму значению
    ''' </summary>
    ''' <param name="Значение1">Проверяемое значение</param>
    ''' <param name="Значение2">Контрольное значение</param>
    ''' <param name="КомментарийКПроверке">(Необязательный) Пояснительный комментарий</param>
    ''' <param name="ВызыватьИсключение">(Необязательный) Признак необходимости вызова исключения в случае, если тест провален</param>
    Public Sub ПроверитьБольшеИлиРавно(ByVal Значение1 As Object, _
                                       ByVal Значение2 As Object, _
                                       Optional ByVal КомментарийКПроверке As String = "", _
                                       Optional ByVal ВызыватьИсключение As Boolean = False)

      _НомерПроверки += 1

      Me._ОписаниеОжидания = КомментарийКПроверке
      Me._ВызыватьИсключение = ВызыватьИсключение
      Me._ФлагОтрицания = False
      Me._ОжиданиеПровалено = False
      Me._ПроверяемоеЗначение = Значение1
      ПроверитьЛогическоеВыражение(Значение1 >= Значение2, "БОЛЬШЕ ИЛИ РАВНО <" & ObjectToSting(Значение2) & ">")

    End Sub

    ''' <summary>
    ''' Проверяет, что первое значение меньше второго значения
    ''' </summary>
    ''' <param name="Значение1">Проверяемое значение</param>
    ''' <param name="Значение2">Контрольное значение</param>
    ''' <param name="КомментарийКПроверке">(Необязательный) Пояснительный комментарий</param>
    ''' <param name="ВызыватьИсключение">(Необязательный) Признак необходимости вызова исключения в случае, если тест провален</param>
    Public Sub ПроверитьМеньше(ByVal Значение1 As Object, _
                               ByVal Значение2 As Object, _
                               Optional ByVal КомментарийКПроверке As String = "", _
                               Optional ByVal ВызыватьИсключение As Boolean = False)

      _НомерПроверки += 1

      Me._ОписаниеОжидания = КомментарийКПроверке
      Me._ВызыватьИсключение = ВызыватьИсключение
      Me._ФлагОтрицания = False
      Me._ОжиданиеПровалено = False
      Me._ПроверяемоеЗначение = Значение1
      ПроверитьЛогическоеВыражение(Значение1 < Значение2, "МЕНЬШЕ <" & ObjectToSting(Значение2) & ">")

    End Sub

    ''' <summary>
    ''' Проверяет, что первое значение меньше или равно второму значению
    ''' </summary>
    ''' <param name="Значение1">Проверяемое значение</param>
    ''' <param name="Значение2">Контрольное значение</param>
    ''' <param name="КомментарийКПроверке">(Необязательный) Пояснительный комментарий</param>
    ''' <param name="ВызыватьИсключение">(Необязательный) Признак необходимости вызова исключения в случае, если тест провален</param>
    Public Sub ПроверитьМеньшеИлиРавно(ByVal Значение1 As Object, _
                                       ByVal Значение2 As Object, _
                                       Optional ByVal КомментарийКПроверке As String = "", _
                                       Optional ByVal ВызыватьИсключение As Boolean = False)

      _НомерПроверки += 1

      Me._ОписаниеОжидания = КомментарийКПроверке
      Me._ВызыватьИсключение = ВызыватьИсключение
      Me._ФлагОтрицания = False
      Me._ОжиданиеПровалено = False
      Me._ПроверяемоеЗначение = Значение1
      ПроверитьЛогическоеВыражение(Значение1 <= Значение2, "МЕНЬШЕ ИЛИ РАВНО <" & ObjectToSting(Значение2) & ">")

    End Sub

    ''' <summary>
    ''' Проверяет, что проверяемое значение заполнено
    ''' </summary>
    ''' <param name="Значение">Проверяемое значение</param>
    ''' <param name="КомментарийКПроверке">(Необязательный) Пояснительный комментарий</param>
    ''' <param name="ВызыватьИсключение">(Необязательный) Признак необходимости вызова исключения в случае, если тест провален</param>
    Public Sub ПроверитьЗаполненность(ByVal Значение As Object, _
                                      Optional ByVal КомментарийКПроверке As String = "", _
                                      Optional ByVal ВызыватьИсключение As Boolean = False)

      _НомерПроверки += 1

      Me._ОписаниеОжидания = КомментарийКПроверке
      Me._ВызыватьИсключение = ВызыватьИсключение
      Me._ФлагОтрицания = False
      Me._ОжиданиеПровалено = False
      Me._ПроверяемоеЗначение = Значение
      ПроверитьЛогическоеВыражение(ВнутренниеФункции.ЗначениеЗаполнено(Значение), "ЗНАЧЕНИЕ ЗАПОЛНЕНО")

    End Sub

    ''' <summary>
    ''' Проверяет, что проверяемое значение не заполнено
    ''' </summary>
    ''' <param name="Значение">Проверяемое значение</param>
    ''' <param name="КомментарийКПроверке">(Необязательный) Пояснительный комментарий</param>
    ''' <param name="ВызыватьИсключение">(Необязательный) Признак необходимости вызова исключения в случае, если тест провален</param>
    Public Sub ПроверитьНеЗаполненность(ByVal Значение As Object, _
                                        Optional ByVal КомментарийКПроверке As String = "", _
                                        Optional ByVal ВызыватьИсключение As Boolean = False)

      _НомерПроверки += 1

      Me._ОписаниеОжидания = КомментарийКПроверке
      Me._ВызыватьИсключение = ВызыватьИсключение
      Me._ФлагОтрицания = False
      Me._ОжиданиеПровалено = False
      Me._ПроверяемоеЗначение = Значение
      ПроверитьЛогическоеВыражение(Not ВнутренниеФункции.ЗначениеЗаполнено(Значение), "ЗНАЧЕНИЕ НЕ ЗАПОЛНЕНО")

    End Sub

    ''' <summary>
    ''' Проверяет вхождение значения в строку
    ''' </summary>
    ''' <param name="ПроверяемаяСтрока">Строка, в которой производится проверка на вхождение значения</param>
    ''' <param name="ИскомоеЗначение">Значение (подстрока), вхождение которого производится</param>
    ''' <param name="КомментарийКПроверке">(Необязательный) Пояснительный комментарий</param>
    ''' <param name="ВызыватьИсключение">(Необязательный) Признак необходимости вызова исключения в случае, если тест провален</param>
    Public Sub ПроверитьВхождение(ByVal ПроверяемаяСтрока As String, _
                                  ByVal ИскомоеЗначение As String, _
                                  Optional ByVal КомментарийКПроверке As String = "", _
                                  Optional ByVal ВызыватьИсключение As Boolean = False)

      _НомерПроверки += 1

      Me._ОписаниеОжидания = КомментарийКПроверке
      Me._ВызыватьИсключение = ВызыватьИсключение
      Me._ФлагОтрицания = False
      Me._ОжиданиеПровалено = False
      Me._ПроверяемоеЗначение = ИскомоеЗначение
      ПроверитьЛогическоеВыражение(ПроверяемаяСтрока.IndexOf(ИскомоеЗначение, StringComparison.CurrentCulture) >= 0, "ВХОДИТ В <" & ObjectToSting(ПроверяемаяСтрока) & ">")

    End Sub


    ''' <summary>
    ''' Проверяет вхождение значения в перечисляемую коллекцию
    ''' </summary>
    ''' <param name="ПроверяемаяКолекция">Коллекция, в которой производится проверка на вхождение значения</param>
    ''' <param name="ИскомоеЗначение">Значение (подстрока), вхождение которого производится</param>
    ''' <param name="КомментарийКПроверке">(Необязательный) Пояснительный комментарий</param>
    ''' <param name="ВызыватьИсключение">(Необязательный) Признак необходимости вызова исключения в случае, если тест провален</param>
    Public Sub ПроверитьВхождение(ByVal ПроверяемаяКолекция As System.Collections.IEnumerable, _
                                  ByVal ИскомоеЗначение As Object, _
                                  Optional ByVal КомментарийКПроверке As String = "", _
                                  Optional ByVal ВызыватьИсключение As Boolean = False)

      _НомерПроверки += 1

      Me._ОписаниеОжидания = КомментарийКПроверке
      Me._ВызыватьИсключение = ВызыватьИсключение
      Me._ФлагОтрицания = False
      Me._ОжиданиеПровалено = False
      Me._ПроверяемоеЗначение = ИскомоеЗначение
      Try
        Dim bInternalResult As Boolean = False
        If TypeOf ПроверяемаяКолекция Is String Then
          bInternalResult = CType(ПроверяемаяКолекция, String).IndexOf(ИскомоеЗначение.ToString, StringComparison.CurrentCulture) >= 0
        Else
          For Each oValue In ПроверяемаяКолекция
            If (Not bInternalResult AndAlso (ИскомоеЗначение = oValue OrElse ИскомоеЗначение Is oValue)) Then
              bInternalResult = True
            End If
          Next
        End If
        ПроверитьЛогическоеВыражение(bInternalResult, "")

      Catch ex As Exception When Not Me._ОжиданиеПровалено
        ' The exception of a check that has already failed goes on to the caller as it is.
        ПроверитьЛогическоеВыражение(False, "")

      End Try

    End Sub

    ''' <summary>
    ''' Устанавливает значение будущей проверки
    ''' </summary>
    ''' <param name="ПроверяемоеЗначение">Проверяемое значение</param>
    ''' <param name="ОписаниеОжидания">(Необязательный) Описание ожидания</param>
    ''' <param name="ВызыватьИсключение">(Необязательный) Признак необходимости вызова исключения в случае, если тест провален</param>
    Public Function ОжидаемЧто(ByVal ПроверяемоеЗначение As Object, _
                               Optional ByVal ОписаниеОжидания As String = "", _
                               Optional ByVal ВызыватьИсключение As Boolean = False) As Тестирование.Тест

      _НомерПроверки += 1

      Me._ПроверяемоеЗначение = ПроверяемоеЗначение
      Me._ОписаниеОжидания = ОписаниеОжидания
      Me._ВызыватьИсключение = ВызыватьИсключение
      Me._ФлагОтрицания = False
      Me._ОжиданиеПровалено = False

      Return Me

    End Function

    ''' <summary>
    ''' Переключает текущую проверку на отрицание
    ''' </summary>
    Public Function Не() As Тестирование.Тест

      If Me._ОжиданиеПровалено Then
        Return Me
      End If

      Me._ФлагОтрицания = True

      Return Me

    End Function

    ''' <summary>
    ''' Проверяет, что проверяемая перечисляемая коллекция содержит указанное значение
    ''' </summary>
    ''' <param name="Коллекция">Проверяемая коллекция значений</param>
    Public Function Содержит(ByVal Коллекция As System.Collections.IEnumerable) As Тестирование.Тест

      If Me._ОжиданиеПровалено Then
        Return Me
      End If

      If TypeOf Коллекция Is String Then Return Содержит(CObj(Коллекция))

      Dim sExpectedCollecionValues As String = ""
      Dim bIsExpectedValueContainsInCollecion As Boolean = False
      For Each oValue In Коллекция
        If Not bIsExpectedValueContainsInCollecion AndAlso Me._ПроверяемоеЗначение = oValue Then
          bIsExpectedValueContainsInCollecion = True
        End If
        sExpectedCollecionValues &= If(sExpectedCollecionValues = "", "", ",") & Me.ObjectToSting(oValue)
      Next
      Me.ПроверитьЛогическоеВыражение(bIsExpectedValueContainsInCollecion, "СОДЕРЖИТ (" & sExpectedCollecionValues & ").")

      Return Me

    End Function

    ''' <summary>
    ''' Проверяет вхождение значения проверки в перечисленные значения
    ''' </summary>
    ''' <param name="Коллекция">Коллекция значений для проверки на вхождение</param>
    ''' <param name="ВыводитьВОтчетЭлементыКоллекции">(Необязательный) Следует ли в протокол выводить проверяемые значения. По-умолчанию <Ложь>.</param>
    Public Function В(ByVal Коллекция As System.Collections.IEnumerable, _
                      Optional ByVal ВыводитьВОтчетЭлементыКоллекции As Boolean = False) As Тестирование.Тест

      If Me._ОжиданиеПровалено Then
        Return Me
      End If

      Dim oSb As New StringBuilder
      oSb.Append("")
      Dim bFirstPassHasAlredyMade As Boolean = False
      Dim bIsExpectedValueContainsInCollecion As Boolean = False
      For Each oValue In Коллекция
        If Not bIsExpectedValueContainsInCollecion AndAlso (Me._ПроверяемоеЗначение = oValue OrElse Me._ПроверяемоеЗначение Is oValue) Then
          bIsExpectedValueContainsInCollecion = True
        End If
        If ВыводитьВОтчетЭлементыКоллекции Then
          If bFirstPassHasAlredyMade Then
            oSb.Append(",")
          End If
          bFirstPassHasAlredyMade = True
          oSb.Append(Me.ObjectToSting(oValue))
        End If
      Next
      Me.ПроверитьЛогическоеВыражение(bIsExpectedValueContainsInCollecion, "В (" & oSb.ToString & ").")

      Return Me

    End Function

    ''' <summary>
    ''' Проверяет вхождение значения проверки в перечисленные значения
    ''' </summary>
    ''' <param name="Значения">Значения-варианты соответствия для проверки на вхождение</param>
    Public Function В(ByVal ParamArray Значения() As Object) As Тестирование.Тест

      If Me._ОжиданиеПровалено Then
        Return Me
      End If

      Dim oSb As New StringBuilder
      oSb.Append("")
      Dim bFirstPassHasAlredyMade As Boolean = False
      Dim bIsExpectedValueContainsInCollecion As Boolean = False
      For Each oValue In Значения
        If Not bIsExpectedValueContainsInCollecion AndAlso (Me._ПроверяемоеЗначение = oValue OrElse Me._ПроверяемоеЗначение Is oValue) Then
          bIsExpectedValueContainsInCollecion = True
        End If
        If bFirstPassHasAlredyMade Then
          oSb.Append(",")
        End If
        bFirstPassHasAlredyMade = True
        oSb.Append(Me.ObjectToSting(oValue))
      Next
      Me.ПроверитьЛогическоеВыражение(bIsExpectedValueContainsInCollecion, "В (" & oSb.ToString & ").")

      Return Me

    End Function

    ''' <summary>
    ''' Проверяет, что проверяемая перечисляемая коллекция содержит указанное значение
    ''' </summary>
    ''' <param name="Значение">Проверяемое значение строки</param>
    Public Function Содержит(ByVal Значение As Object) As Тестирование.Тест

      If Me._ОжиданиеПровалено Then
        Return Me
      End If

      Try
        Dim bContainsAny As Boolean = False
        If TypeOf Me._ПроверяемоеЗначение Is String Then
          bContainsAny = Me._ПроверяемоеЗначение.IndexOf(Значение.ToString, StringComparison.CurrentCulture) >= 0
        Else
          For Each oValue In DirectCast(Me._ПроверяемоеЗначение, System.Collections.IEnumerable)
            If Not bContainsAny AndAlso (Значение = oValue OrElse Значение Is oValue) Then
              bContainsAny = True
            End If
          Next
        End If
        Me.ПроверитьЛогическоеВыражение(bContainsAny, "СОДЕРЖИТ (" & Значение & ").")
      Catch ex As Exception When Not Me._ОжиданиеПровалено
        ' The exception of a check that has already failed goes on to the caller as it is.
        Me.ПроверитьЛогическоеВыражение(False, "СОДЕРЖИТ (" & Значение & "). Проверка не выполнена, т.к. тип проверяемого объекта не является перечисляемой коллекцией.")
      End Try

      Return Me

    End Function

    ''' <summary>
    ''' Проверяет, что проверяемое значение равно <Истина>
    ''' </summary>
    Public Function ЭтоИстина() As Тестирование.Тест

      If Me._ОжиданиеПровалено Then
        Return Me
      End If

      Dim bEquals As Boolean = Me._ПроверяемоеЗначение = True
      Me.ПроверитьЛогическоеВыражение(bEquals, "")

      Return Me

    End Function

    ''' <summary>
    ''' Проверяет, что проверяемое значение равно <Ложь>
    ''' </summary>
    Public Function ЭтоЛожь() As Тестирование.Тест

      If Me._ОжиданиеПровалено Then
        Return Me
      End If

      Dim bEquals As Boolean = Me._ПроверяемоеЗначение = False
      Me.ПроверитьЛогическоеВыражение(bEquals, "")

      Return Me

    End Function

    ''' <summary>
    ''' Проверяет, что проверяемое значение равно ожидаемому значению
    ''' </summary>
    ''' <param name="ОжидаемоеЗначение">Ожидаемое значение</param>
    Public Function Равно(ByVal ОжидаемоеЗначение As Object) As Тестирование.Тест

      If Me._ОжиданиеПровалено Then
        Return Me
      End If

      Dim bEquals As Boolean = False
      If Me._ПроверяемоеЗначение Is Nothing Then
        If ОжидаемоеЗначение Is Nothing Then
          bEquals = True
        End If
      Else
        If ОжидаемоеЗначение Is Nothing Then
          If Me._ПроверяемоеЗначение Is Nothing Then
            bEquals = True
          End If
        Else
          bEquals = Me._ПроверяемоеЗначение = ОжидаемоеЗначение
        End If
      End If
      Me.ПроверитьЛогическоеВыражение(bEquals, "РАВНО <" & ObjectToSting(ОжидаемоеЗначение) & ">")

      Return Me

    End Function

    ''' <summary>
    ''' Проверяет, что проверяемое значение строго больше ожидаемого значения
    ''' </summary>
    ''' <param name="МеньшееЗначение">Ожидаемое меньшее значение</param>
    Public Function Больше(ByVal МеньшееЗначение As Object) As Тестирование.Тест

      If Me._ОжиданиеПровалено Then
        Return Me
      End If

      Dim bIsGreatar As Boolean = False
      If Not (Me._ПроверяемоеЗначение Is Nothing OrElse МеньшееЗначение Is Nothing) Then
        bIsGreatar = Me._ПроверяемоеЗначение > МеньшееЗначение
      End If
      Me.ПроверитьЛогическоеВыражение(bIsGreatar, "БОЛЬШЕ <" & ObjectToSting(МеньшееЗначение) & ">")

      Return Me

    End Function

    ''' <summary>
    ''' Проверяет, что проверяемое значение строго меньше ожидаемого значения
    ''' </summary>
    ''' <param name="БольшееЗначение">Ожидаемое большее значение</param>
    Public Function Меньше(ByVal БольшееЗначение As Object) As Тестирование.Тест

      If Me._ОжиданиеПровалено Then
        Return Me
      End If

      Dim bIsLess As Boolean = False
      If Not (Me._ПроверяемоеЗначение Is Nothing OrElse БольшееЗначение Is Nothing) Then
        bIsLess = Me._ПроверяемоеЗначение < БольшееЗначение
      End If
      Me.ПроверитьЛогическоеВыражение(bIsLess, "МЕНЬШЕ <" & ObjectToSting(БольшееЗначение) & ">")

      Return Me

    End Function

    ''' <summary>
    ''' Проверяет, что проверяемое значение больше или равно ожидаемому значению
    ''' </summary>
    ''' <param name="МеньшееИлиРавноеЗначение">Ожидаемое меньшее или равное значение</param>
    Public Function БольшеРавно(ByVal МеньшееИлиРавноеЗначение As Object) As Тестирование.Тест

      If Me._ОжиданиеПровалено Then
        Return Me
      End If

      Dim bIsGreatarOrEqual As Boolean = False
      If Not (Me._ПроверяемоеЗначение Is Nothing OrElse МеньшееИлиРавноеЗначение Is Nothing) Then
        bIsGreatarOrEqual = Me._ПроверяемоеЗначение >= МеньшееИлиРавноеЗначение
      End If
      Me.ПроверитьЛогическоеВыражение(bIsGreatarOrEqual, "БОЛЬШЕ ИЛИ РАВНО <" & ObjectToSting(МеньшееИлиРавноеЗначение) & ">")

      Return Me

    End Function

    ''' <summary>
    ''' Проверяет, что проверяемое значение меньше или равно ожидаемому значению
    ''' </summary>
    ''' <param name="БольшееИлиРавноеЗначение">Ожидаемое большее или равное значение</param>
    Public Function МеньшеРавно(ByVal БольшееИлиРавноеЗначение As Object) As Тестирование.Тест

      If Me._ОжиданиеПровалено Then
        Return Me
      End If

      Dim bIsLessOrEqual As Boolean = False
      If Not (Me._ПроверяемоеЗначение Is Nothing OrElse БольшееИлиРавноеЗначение Is Nothing) Then
        bIsLessOrEqual = Me._ПроверяемоеЗначение <= БольшееИлиРавноеЗначение
      End If
      Me.ПроверитьЛогическоеВыражение(bIsLessOrEqual, "МЕНЬШЕ ИЛИ РАВНО <" & ObjectToSting(БольшееИлиРавноеЗначение) & ">")

      Return Me

    End Function

    ''' <summary>
    ''' Проверяет, что проверяемое значение находится между двумя контрольными значениями
    ''' </summary>
    ''' <param name="НачальноеЗначение">Начальное контрольное значение</param>
    ''' <param name="КонечноеЗначение">Конечное контрольное значение</param>
    Public Function Между(ByVal НачальноеЗначение As Object, _
                          ByVal КонечноеЗначение As Object) As Тестирование.Тест

      If Me._ОжиданиеПровалено Then
        Return Me
      End If

      Me.ПроверитьЛогическоеВыражение((Me._ПроверяемоеЗначение >= НачальноеЗначение AndAlso Me._ПроверяемоеЗначение <= КонечноеЗначение), _
                                      "МЕЖДУ <" & ObjectToSting(НачальноеЗначение) & "> И <" & ObjectToSting(КонечноеЗначение) & ">")

      Return Me

    End Function

    ''' <summary>
    ''' Проверяет, что проверяемое значение заполнено
    ''' </summary>
    Public Function Заполнено() As Тестирование.Тест

      If Me._ОжиданиеПровалено Then
        Return Me
      End If

      Me.ПроверитьЛогическоеВыражение(ВнутренниеФункции.ЗначениеЗаполнено(Me._ПроверяемоеЗначение), "ЗАПОЛНЕНО")

      Return Me

    End Function

    ''' <summary>
    ''' Проверяет, что проверяемое значение равно <Неопределено>
    ''' </summary>
    Public Function ЭтоНеопределено() As Тестирование.Тест

      If Me._ОжиданиеПровалено Then
        Return Me
      End If

      Me.ПроверитьЛогическоеВыражение(Me._ПроверяемоеЗначение Is Nothing, "РАВНО <Неопределено>")

      Return Me

    End Function

    ''' <summary>
    ''' Проверяет, что проверяемое значение является ожидаемого типа
    ''' </summary>
    ''' <param name="ОжидаемыйТип">Ожидаемый тип значения</param>
    Public Function ИмеетТип(ByVal ОжидаемыйТип As Type) As Тестирование.Тест

      If Me._ОжиданиеПровалено Then
        Return Me
      End If

      Me.ПроверитьЛогическоеВыражение(Me._ПроверяемоеЗначение?.GetType Is ОжидаемыйТип, "ИМЕЕТ ТИП <" & ObjectToSting(ОжидаемыйТип) & ">")

      Return Me

    End Function

    Private Sub ПроверитьЛогическоеВыражение(ByVal ЛогическоеВыражение As Boolean, _
                                             ByVal ОписаниеОжидания As String)

      If ЛогическоеВыражение <> Not Me._ФлагОтрицания Then
        ' Проверка провалена, взводим ошибку
        Me._ОжиданиеПровалено = True
        Me._ТестПровален = True
        Dim sErrorMessage As String = Me.СформироватьСообщениеОбОшибке(ОписаниеОжидания)
        Me.ДобавитьСообщение(sErrorMessage)
        Me.ВызватьОшибкуПроверки(sErrorMessage)
      End If

      ' Сбрасываем флаг обратной проверки
      Me._ФлагОтрицания = False

    End Sub

    Private Function СформироватьСообщениеОбОшибке(ByVal Ожидание As String) As String

      Return "ОШИБКА" & If(ШтампВремени, " [" & РасширенияТипаДата.ВКаноническийВид(Now) & "]", "") & ": Ожидали, что <" & _
              ObjectToSting(Me._ПроверяемоеЗначение) & ">" & _
              If(Me._ФлагОтрицания, " НЕ ", " ") & Ожидание & "; " & _
              Me._ОписаниеОжидания

    End Function

    Private Sub ДобавитьСообщение(ByVal ТекстСообщения As String)

      If _АвтоНумерацияПроверок Then
        ТекстСообщения = Me._НомерПроверки & ": " & ТекстСообщения
      End If

      Me._СписокСообщений.Add(ТекстСообщения)

      If Me.ПроцедураПередачиСообщенияВЛог IsNot Nothing Then
        Me.ПроцедураПередачиСообщенияВЛог.Invoke(УровниЛога.Отладка, ТекстСообщения, Nothing)
      End If

    End Sub

    Private Sub ВызватьОшибкуПроверки(ByVal ТекстСообщения As String)

      If Me._ВызыватьИсключение Then
        Throw New Exception(ТекстСообщения)
      End If

    End Sub

    Private Function ObjectToSting(ByVal oO As Object) As String
      Dim sRetVal As String
      If oO Is Nothing Then
        sRetVal = "Неопределено"
      Else
        sRetVal = oO.ToString
      End If
      Return sRetVal
    End Function

  End Class

End Class
