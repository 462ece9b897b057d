' Wraps the System.Speech SpeechSynthesizer behind Russian-named members, each paired with an
' English alias attribute. The outer class holds three enums whose members are assigned straight
' from the library's VoiceGender, VoiceAge and SynthesizerState values, so converting between them
' keeps the meaning. Синтезатор owns one SpeechSynthesizer and does all its work through it:
' speaking, voice selection, output redirection and lexicons. Текст wraps a library Prompt so that
' an asynchronous utterance can be returned, polled and cancelled. Голос is a read-only view of a
' VoiceInfo. A Синтезатор should be disposed when finished, which releases the engine it created.
Imports System.Globalization
Imports System.Speech.Synthesis
Imports System.Speech.AudioFormat
Imports System.IO
Imports System.Collections.ObjectModel

<PerfolentaType>
<EnglishAlias("Speech")>
Public Class Речь

#Region "Перечисления"

    ''' <summary>
    ''' Задаёт признаки голоса.
    ''' </summary>
    <EnglishAlias("VoiceGender")>
    Enum ПолГолоса As Integer
        ''' <summary>
        ''' Пол не выбран.
        ''' </summary>
        <EnglishAlias("NotSet")>
        НеВыбран = VoiceGender.NotSet
        ''' <summary>
        ''' Мужской голос.
        ''' </summary>
        <EnglishAlias("Male")>
        Мужской = VoiceGender.Male
        ''' <summary>
        ''' Женский голос.
        ''' </summary>
        <EnglishAlias("Female")>
        Женский = VoiceGender.Female
        ''' <summary>
        ''' Нейтральный голос.
        ''' </summary>
        <EnglishAlias("Neutral")>
        Нейтральный = VoiceGender.Neutral
    End Enum

    ''' <summary>
    ''' Задаёт признаки голоса.
    ''' </summary>
    <EnglishAlias("VoiceAge")>
    Enum ВозрастГолоса As Integer
        ''' <summary>
        ''' Возраст не выбран.
        ''' </summary>
        <EnglishAlias("NotSet")>
        НеВыбран = VoiceAge.NotSet
        ''' <summary>
        ''' Детский голос.
        ''' </summary>
        <EnglishAlias("Child")>
        Детский = VoiceAge.Child
        ''' <summary>
        ''' Подростковый голос.
        ''' </summary>
        <EnglishAlias("Teen")>
        Подростковый = VoiceAge.Teen
        ''' <summary>
        ''' Взрослый голос.
        ''' </summary>
        <EnglishAlias("Adult")>
        Взрослый = VoiceAge.Adult
        ''' <summary>
        ''' Голос пожилого человека.
        ''' </summary>
        <EnglishAlias("Senior")>
        Пожилой = VoiceAge.Senior
    End Enum


    ''' <summary>
    ''' Состояние синтезатора.
    ''' </summary>
    <EnglishAlias("SynthesizerState")>
    Enum СостояниеСинтезатора As Integer
        ''' <summary>
        ''' Готов.
        ''' </summary>
        <EnglishAlias("Ready")>
        Готов = SynthesizerState.Ready
        ''' <summary>
        ''' Синтезирует речь.
        ''' </summary>
        <EnglishAlias("Synthesizes")>
        Синтезирует = SynthesizerState.Speaking
        ''' <summary>
        ''' Пауза в процессе синтеза.
        ''' </summary>
        <EnglishAlias("Paused")>
        Пауза = SynthesizerState.Paused
    End Enum

#End Region

#Region "Классы"

    ''' <summary>
    ''' Each instance creates its own engine in the constructor, and all members below act on that
    ''' one instance. Settings such as voice, volume, rate and output target therefore persist
    ''' between calls until they are changed or the object is disposed.
    ''' </summary>
    <PerfolentaType>
    <EnglishAlias("Synthesizer")>
    Public Class Синтезатор
        Implements IDisposable
        Public Sub New()
            MyBase.New()
            m_Synthesizer = New SpeechSynthesizer
        End Sub

        ''' <summary>
        ''' The single engine every member delegates to; it is created by the constructor and
        ''' released only through Dispose(True).
        ''' </summary>
        Private WithEvents m_Synthesizer As SpeechSynthesizer


        ''' <summary>
        ''' Exposes the wrapped engine itself, so changes made through it (voice, output, events)
        ''' affect this wrapper too; it stays owned by this object and is disposed with it.
        ''' </summary>
        Public ReadOnly Property SpeechSynthesizer As SpeechSynthesizer
            Get
                Return m_Synthesizer
            End Get
        End Property

        ''' <summary>
        ''' Builds a new Голос over the engine's current voice on each read, so a value read before
        ''' ВыбратьГолос keeps describing the old voice; read it again after selecting.
        ''' </summary>
        <EnglishAlias("Voice")>
        Public ReadOnly Property Голос As Голос
            Get
                Return New Голос(m_Synthesizer.Voice)
            End Get
        End Property

        ''' <summary>
        ''' Passes straight through to the engine's Volume, which the library limits to 0 through
        ''' 100 and rejects outside that range.
        ''' </summary>
        <EnglishAlias("Volume")>
        Public Property Громкость As Integer
            Get
                Return m_Synthesizer.Volume
            End Get
            Set(ЗначениеГромкости As Integer)
                m_Synthesizer.Volume = ЗначениеГромкости
            End Set
        End Property

        ''' <summary>
        ''' Same pass-through for the speaking Rate, which the library accepts from -10 to 10, with
        ''' 0 as normal speed.
        ''' </summary>
        Public Property Скорость As Integer
            Get
                Return m_Synthesizer.Rate
            End Get
            Set(СкоростьГолоса As Integer)
                m_Synthesizer.Rate = СкоростьГолоса
            End Set
        End Property

        ''' <summary>
        ''' Converts the engine's SynthesizerState by value; because each member of
        ''' СостояниеСинтезатора is defined from that enum, Speaking comes back as Синтезирует and
        ''' Paused as Пауза.
        ''' </summary>
        Public ReadOnly Property Состояние As СостояниеСинтезатора
            Get
                Return m_Synthesizer.State
            End Get
        End Property

        ''' <summary>
        ''' Произносит текст, заданный строкой.
        ''' </summary>
        ''' <param name="ПроизносимыйТекст">Произносимый текст.</param>
        ''' <param name="ОжидатьЗавершения">Завершать ли выполнение программы до окончания озвучивания?</param>
        ''' <returns>Произносимый текст.</returns>
        <EnglishAlias("Speak")>
        Public Function Произнести(ПроизносимыйТекст As String, Optional ОжидатьЗавершения As Boolean = False) As Текст
            ' With waiting, Speak blocks until the text is spoken and Nothing is returned.
            ' Otherwise SpeakAsync queues the text, and the returned Prompt becomes a Текст
            ' through the widening operator, which the caller can poll with Завершен or pass to
            ' Отменить.
            If ОжидатьЗавершения Then
                m_Synthesizer.Speak(ПроизносимыйТекст)
                Return Nothing
            Else
                Return m_Synthesizer.SpeakAsync(ПроизносимыйТекст)
            End If
        End Function

        ''' <summary>
        ''' Произносит текст, заданный классом.
        ''' </summary>
        ''' <param name="ПроизносимыйТекст">Произносимый текст.</param>
        ''' <param name="ОжидатьЗавершения">Завершать ли выполнение программы до окончания озвучивания?</param>
        <EnglishAlias("Speak")>
        Public Sub Произнести(ПроизносимыйТекст As Текст, Optional ОжидатьЗавершения As Boolean = False)
            ' The Текст argument is unwrapped to its Prompt by the widening operator, so it must
            ' not be Nothing; keeping the same Текст lets the caller check or cancel that prompt
            ' later.
            If ОжидатьЗавершения Then
                m_Synthesizer.Speak(ПроизносимыйТекст)
            Else
                m_Synthesizer.SpeakAsync(ПроизносимыйТекст)
            End If
        End Sub

        ''' <summary>
        ''' Произносит текст, заданный построителем текста.
        ''' </summary>
        ''' <param name="promptBuilder">Произносимый текст.</param>
        ''' <param name="ОжидатьЗавершения">Завершать ли выполнение программы до окончания озвучивания?</param>
        ''' <returns>Произносимый текст.</returns>
        <EnglishAlias("Speak")>
        Public Function Произнести(promptBuilder As PromptBuilder, Optional ОжидатьЗавершения As Boolean = False) As Текст
            ' Same blocking or queued choice as the string overload, with the PromptBuilder's
            ' whole content, markup included, spoken as one prompt.
            If ОжидатьЗавершения Then
                m_Synthesizer.Speak(promptBuilder)
                Return Nothing
            Else
                Return m_Synthesizer.SpeakAsync(promptBuilder)
            End If
        End Function

        ''' <summary>
        ''' Отменяет озвучивание текста.
        ''' </summary>
        ''' <param name="ОтменяемыйТекст">Отменяемый текст.</param>
        <EnglishAlias("Cancel")>
        Public Sub Отменить(ОтменяемыйТекст As Текст)
            ' Cancels the asynchronous operation of this one prompt; the argument unwraps to the
            ' same Prompt object that the asynchronous Произнести returned.
            m_Synthesizer.SpeakAsyncCancel(ОтменяемыйТекст)
        End Sub

        ''' <summary>
        ''' Отменяет озвучивание всех запланированных текстов.
        ''' </summary>
        <EnglishAlias("CancelAll")>
        Public Sub ОтменитьВсе()
            ' Cancels every queued or current asynchronous prompt at once, not just one Текст.
            m_Synthesizer.SpeakAsyncCancelAll()
        End Sub

        ''' <summary>
        ''' Озвучивает разметку SSML.
        ''' </summary>
        ''' <param name="ПроизносимыйТекстSSML">Текст в формате SSML.</param>
        ''' <param name="ОжидатьЗавершения">Завершать ли выполнение программы до окончания озвучивания?</param>
        <EnglishAlias("SpeakSsml")>
        Public Sub ПроизнестиSSML(ПроизносимыйТекстSSML As String, Optional ОжидатьЗавершения As Boolean = False)
            ' The string is parsed as SSML markup rather than plain text; the queued form returns
            ' at once and gives the caller no handle to cancel that prompt on its own.
            If ОжидатьЗавершения Then
                m_Synthesizer.SpeakSsml(ПроизносимыйТекстSSML)
            Else
                m_Synthesizer.SpeakSsmlAsync(ПроизносимыйТекстSSML)
            End If
        End Sub

        ''' <summary>
        ''' Делает паузу.
        ''' </summary>
        <EnglishAlias("Pause")>
        Public Sub Пауза()
            ' Pausing affects the engine as a whole, so every queued prompt waits, and Состояние
            ' reads Пауза until Продолжить is called.
            m_Synthesizer.Pause()
        End Sub

        ''' <summary>
        ''' Возобновляет произнесение.
        ''' </summary>
        <EnglishAlias("Resume")>
        Public Sub Продолжить()
            m_Synthesizer.Resume()
        End Sub
        ''' <summary>
        ''' Wraps the prompt currently being spoken; callers should check for Nothing, which comes
        ''' back while the engine is idle.
        ''' </summary>
        <EnglishAlias("GetSpokenPrompt")>
        Public Function ПолучитьПроизносимыйТекст() As Текст
            Return m_Synthesizer.GetCurrentlySpokenPrompt
        End Function
        ''' <summary>
        ''' Selects by exact installed voice name, such as one from ПолучитьИменаГолосов; the
        ''' library throws if no enabled voice has that name.
        ''' </summary>
        <EnglishAlias("SelectVoice")>
        Public Sub ВыбратьГолос(Имя As String)
            m_Synthesizer.SelectVoice(Имя)
        End Sub
        ''' <summary>
        ''' The hint overloads pass the enum values on by number, relying on each member matching
        ''' the library enum it was defined from.
        ''' </summary>
        <EnglishAlias("SelectVoiceByHints")>
        Public Sub ВыбратьГолосПоПризнакам(Пол As ПолГолоса)
            m_Synthesizer.SelectVoiceByHints(Пол)
        End Sub
        <EnglishAlias("SelectVoiceByHints")>
        Public Sub ВыбратьГолосПоПризнакам(Пол As ПолГолоса, Возраст As ВозрастГолоса)
            m_Synthesizer.SelectVoiceByHints(Пол, Возраст)
        End Sub
        ''' <summary>
        ''' The extra number chooses by position among several voices that fit the same hints.
        ''' </summary>
        <EnglishAlias("SelectVoiceByHints")>
        Public Sub ВыбратьГолосПоПризнакам(Пол As ПолГолоса, Возраст As ВозрастГолоса, АльтернативныйВариантГолоса As Integer)
            m_Synthesizer.SelectVoiceByHints(Пол, Возраст, АльтернативныйВариантГолоса)
        End Sub
        <EnglishAlias("SelectVoiceByHints")>
        Public Sub ВыбратьГолосПоПризнакам(Пол As ПолГолоса, Возраст As ВозрастГолоса, АльтернативныйВариантГолоса As Integer, КодЛокализации As String)
            ' The culture code may use an underscore, because it is turned into a hyphen first:
            ' "ru_RU" becomes "ru-RU" before CultureInfo is built, and an unknown code makes
            ' CultureInfo throw.
            m_Synthesizer.SelectVoiceByHints(Пол, Возраст, АльтернативныйВариантГолоса, New CultureInfo(КодЛокализации.Replace("_", "-")))
        End Sub

        ''' <summary>
        ''' Lexicons are identified by their Uri, so removal needs the same Uri that was given to
        ''' AddLexicon.
        ''' </summary>
        Public Sub RemoveLexicon(uri As Uri)
            m_Synthesizer.RemoveLexicon(uri)
        End Sub

        Public Sub AddLexicon(uri As Uri, mediaType As String)
            m_Synthesizer.AddLexicon(uri, mediaType)
        End Sub

        ''' <summary>
        ''' The SetOutputTo members redirect where the engine sends audio; the chosen target stays
        ''' in effect for every later Speak until another SetOutputTo call replaces it.
        ''' </summary>
        Public Sub SetOutputToNull()
            m_Synthesizer.SetOutputToNull()
        End Sub

        Public Sub SetOutputToWaveFile(path As String)
            m_Synthesizer.SetOutputToWaveFile(path)
        End Sub

        Public Sub SetOutputToWaveFile(path As String, formatInfo As SpeechAudioFormatInfo)
            m_Synthesizer.SetOutputToWaveFile(path, formatInfo)
        End Sub

        ''' <summary>
        ''' Writes raw audio in the given format, whereas SetOutputToWaveStream below writes
        ''' wave-formatted audio.
        ''' </summary>
        Public Sub SetOutputToAudioStream(audioDestination As Stream, formatInfo As SpeechAudioFormatInfo)
            m_Synthesizer.SetOutputToAudioStream(audioDestination, formatInfo)
        End Sub

        Public Sub SetOutputToWaveStream(audioDestination As Stream)
            m_Synthesizer.SetOutputToWaveStream(audioDestination)
        End Sub

        Public Sub SetOutputToDefaultAudioDevice()
            m_Synthesizer.SetOutputToDefaultAudioDevice()
        End Sub

        ''' <summary>
        ''' Возвращает массив, содержащий имена всех установленных голосов.
        ''' </summary>
        <EnglishAlias("GetVoicesNames")>
        Public Function ПолучитьИменаГолосов() As String()
            ' Lists the names of every voice installed on the system, enabled or not, in the order
            ' the library returns them.
            Return GetVoicesNames(m_Synthesizer.GetInstalledVoices())
        End Function

        ''' <summary>
        ''' Возвращает массив, содержащий имена всех установленных голосов.
        ''' </summary>
        ''' <param name="КодЛокализации">Код языка для отбора голосов.</param>
        <EnglishAlias("GetVoicesNames")>
        Public Function ПолучитьИменаГолосов(КодЛокализации As String) As String()
            ' Filters by culture after turning underscores into hyphens, so "en_US" and "en-US"
            ' give the same list.
            Return GetVoicesNames(m_Synthesizer.GetInstalledVoices(New CultureInfo(КодЛокализации.Replace("_", "-"))))
        End Function

        ''' <summary>
        ''' Copies only each VoiceInfo.Name; an empty collection gives an empty array, not Nothing.
        ''' </summary>
        Private Function GetVoicesNames(col As ReadOnlyCollection(Of InstalledVoice)) As String()
            Dim LocVoices As New List(Of String)
            For i = 0 To col.Count - 1
                LocVoices.Add(col(i).VoiceInfo.Name)
            Next
            Return LocVoices.ToArray
        End Function

        ''' <summary>
        ''' Returns the library objects themselves, whose Enabled flag and VoiceInfo carry more than
        ''' the names above.
        ''' </summary>
        <EnglishAlias("GetInstalledVoices")>
        Public Function ПолучитьУстановленныеГолоса() As ReadOnlyCollection(Of InstalledVoice)
            Return m_Synthesizer.GetInstalledVoices()
        End Function


        <EnglishAlias("GetInstalledVoices")>
        Public Function ПолучитьУстановленныеГолоса(culture As Globalization.CultureInfo) As ReadOnlyCollection(Of InstalledVoice)
            Return m_Synthesizer.GetInstalledVoices(culture)
        End Function

        ''' <summary>
        ''' Set on the first Dispose call so that later calls do nothing; the engine is disposed at
        ''' most once.
        ''' </summary>
        Private disposedValue As Boolean ' Для определения избыточных вызовов

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            ' Only the disposing path releases the engine, yet the flag is set either way, so a
            ' call with False marks the object disposed without releasing it.
            If Not Me.disposedValue Then
                If disposing Then
                    m_Synthesizer.Dispose()
                End If
            End If
            Me.disposedValue = True
        End Sub
        ''' <summary>
        ''' Освобождает все используемые ресурсы.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Не изменяйте этот код. Разместите код очистки выше в методе Dispose(disposing As Boolean).
            Dispose(True)
        End Sub
        ''' <summary>
        ''' Second public name for Dispose(True), with the same one-time effect.
        ''' </summary>
        <EnglishAlias("Dispose")>
        Public Sub Завершитель()
            Dispose(True)
        End Sub
    End Class

    ''' <summary>
    ''' Holds one library Prompt. The two widening operators let a Текст and a Prompt stand in for
    ''' each other when calling the engine, which is how the Синтезатор methods accept and return
    ''' it.
    ''' </summary>
    Public Class Текст
        Private m_prompt As Prompt
        Public Sub New(Prompt As Prompt)
            m_prompt = Prompt
        End Sub

        Public Sub New(ПроизносимыйТекст As String)
            m_prompt = New Prompt(ПроизносимыйТекст)
        End Sub

        Public Sub New(promptBuilder As PromptBuilder)
            m_prompt = New Prompt(promptBuilder)
        End Sub

        Public Sub New(ПроизносимыйТекст As String, ФорматПроизносимогоТекста As SynthesisTextFormat)
            m_prompt = New Prompt(ПроизносимыйТекст, ФорматПроизносимогоТекста)
        End Sub
        ''' <summary>
        ''' Reads the wrapped Prompt's IsCompleted, which turns True once an asynchronous prompt has
        ''' finished.
        ''' </summary>
        Public ReadOnly Property Завершен As Boolean
            Get
                Return m_prompt.IsCompleted
            End Get
        End Property
        Public Shared Widening Operator CType(Значение As Prompt) As Текст
            ' No prompt, such as when nothing is being spoken, gives no Текст.
            Return If(Значение Is Nothing, Nothing, New Текст(Значение))
        End Operator
        ''' <summary>
        ''' Unwraps to the same Prompt instance, so a Текст returned by Произнести and later passed
        ''' to Отменить refers to the queued prompt; it requires a Текст that is not Nothing, since
        ''' it reads the field directly.
        ''' </summary>
        Public Shared Widening Operator CType(Значение As Текст) As Prompt
            Return Значение.m_prompt
        End Operator
    End Class

    ''' <summary>
    ''' Each property reads the wrapped VoiceInfo on demand, and only code in this assembly can
    ''' create one.
    ''' </summary>
    <EnglishAlias("Voice")>
    Public Class Голос
        Private m_VoiceInfo As VoiceInfo

        Friend Sub New(VoiceInfo As VoiceInfo)
            MyBase.New()
            m_VoiceInfo = VoiceInfo
        End Sub

        ''' <summary>
        ''' Converted by value into ПолГолоса, whose members are defined from VoiceGender.
        ''' </summary>
        <EnglishAlias("Gender")>
        Public ReadOnly Property Пол As ПолГолоса
            Get
                Return m_VoiceInfo.Gender
            End Get
        End Property

        <EnglishAlias("Age")>
        Public ReadOnly Property Возраст As ВозрастГолоса
            Get
                Return m_VoiceInfo.Age
            End Get
        End Property

        <EnglishAlias("Name")>
        Public ReadOnly Property Имя As String
            Get
                Return m_VoiceInfo.Name
            End Get
        End Property

        ''' <summary>
        ''' Язык и региональные стандарты, реализуемые в голосе.
        ''' </summary>
        <EnglishAlias("Culture")>
        Public ReadOnly Property Культура As CultureInfo
            Get
                Return m_VoiceInfo.Culture
            End Get
        End Property

        ''' <summary>
        ''' Идентификатор компонента, реализующего голос.
        ''' </summary>
        <EnglishAlias("Id")>
        Public ReadOnly Property Идентификатор As String
            Get
                Return m_VoiceInfo.Id
            End Get
        End Property

        <EnglishAlias("Description")>
        Public ReadOnly Property Описание As String
            Get
                Return m_VoiceInfo.Description
            End Get
        End Property

        <EnglishAlias("SupportedAudioFormats")>
        Public ReadOnly Property ПоддерживаемыеАудиоФорматы As SpeechAudioFormatInfo()
            Get
                ' ToArray copies the library's read-only collection, so each read gives a new
                ' array the caller may change freely.
                Return m_VoiceInfo.SupportedAudioFormats.ToArray
            End Get
        End Property

        <EnglishAlias("AdditionalInfo")>
        Public ReadOnly Property ДополнительныеСведения As Соответствие(Of String, String)
            Get
                ' Builds a fresh Соответствие from AdditionalInfo on every read, so changing the
                ' result has no effect on the voice.
                Dim Result As New Соответствие(Of String, String)
                For Each val As KeyValuePair(Of String, String) In m_VoiceInfo.AdditionalInfo
                    Result.Вставить(val.Key, val.Value)
                Next
                Return Result
            End Get
        End Property

    End Class

#End Region

End Class
