' Stand-in for System.Speech (speech synthesis), which Mono lacks: only the members Речь calls, speaking and listing voices through Debian's espeak-ng.
Imports System.Collections.ObjectModel
Imports System.Globalization
Imports System.IO
Imports System.Linq
Imports System.Speech.AudioFormat
Imports System.Xml.Linq

Namespace System.Speech.AudioFormat

    Public Enum AudioBitsPerSample
        Eight = 8
        Sixteen = 16
    End Enum

    Public Enum AudioChannel
        Mono = 1
        Stereo = 2
    End Enum

    ''' <summary>PCM format: samples per second, bits per sample and channels.</summary>
    Public Class SpeechAudioFormatInfo
        Public Sub New(samplesPerSecond As Integer, bitsPerSample As AudioBitsPerSample, channel As AudioChannel)
            Me.SamplesPerSecond = samplesPerSecond
            Me.BitsPerSample = bitsPerSample
            ChannelCount = channel
        End Sub
        Public ReadOnly Property SamplesPerSecond As Integer
        Public ReadOnly Property BitsPerSample As Integer
        Public ReadOnly Property ChannelCount As Integer
    End Class

End Namespace

Namespace System.Speech.Synthesis

    Public Enum VoiceGender
        NotSet = 0
        Male = 1
        Female = 2
        Neutral = 3
    End Enum

    Public Enum VoiceAge
        NotSet = 0
        Child = 10
        Teen = 15
        Adult = 30
        Senior = 65
    End Enum

    Public Enum SynthesizerState
        Ready = 0
        Speaking = 1
        Paused = 2
    End Enum

    Public Enum SynthesisTextFormat
        Text = 0
        Ssml = 1
    End Enum

    ''' <summary>Text or SSML to speak; completed once spoken or cancelled.</summary>
    Public Class Prompt
        Friend ReadOnly Текст As String
        Friend ReadOnly Ssml As Boolean
        Friend Отменён As Boolean

        Public Sub New(textToSpeak As String)
            Me.New(textToSpeak, SynthesisTextFormat.Text)
        End Sub

        Public Sub New(promptBuilder As PromptBuilder)
            Me.New(promptBuilder.ToXml(), SynthesisTextFormat.Ssml)
        End Sub

        Public Sub New(textToSpeak As String, media As SynthesisTextFormat)
            Текст = textToSpeak
            Ssml = media = SynthesisTextFormat.Ssml
        End Sub

        Public Property IsCompleted As Boolean
            Get
                Return m_Completed
            End Get
            Friend Set(value As Boolean)
                m_Completed = value
            End Set
        End Property
        Private m_Completed As Boolean
    End Class

    ''' <summary>Builds an SSML document from appended text.</summary>
    Public Class PromptBuilder
        Private ReadOnly m_Текст As New Text.StringBuilder

        Public Sub AppendText(textToSpeak As String)
            m_Текст.Append(If(m_Текст.Length = 0, "", " ")).Append(textToSpeak)
        End Sub

        Public Function ToXml() As String
            Dim ns As XNamespace = "http://www.w3.org/2001/10/synthesis"
            ' xml:lang is always en-US here, while System.Speech's PromptBuilder defaults to the
            ' current UI culture.
            Return New XElement(ns + "speak", New XAttribute("version", "1.0"), New XAttribute(XNamespace.Xml + "lang", "en-US"), m_Текст.ToString()).ToString()
        End Function
    End Class

    ''' <summary>A voice from espeak-ng --voices.</summary>
    Public Class VoiceInfo
        Friend Sub New(Язык As String, Пол As String, Имя As String, Файл As String)
            ' Id is espeak-ng's language code, such as en-us, where System.Speech gives a SAPI
            ' voice token id. Gender comes from the last letter of espeak-ng's Age/Gender column.
            Id = Язык
            Name = Имя
            Gender = If(Пол = "F", VoiceGender.Female, If(Пол = "M", VoiceGender.Male, VoiceGender.NotSet))
            Try
                Culture = New CultureInfo(Язык)
            Catch ex As CultureNotFoundException
                Culture = CultureInfo.InvariantCulture
            End Try
            Description = "eSpeak NG " & Имя & " (" & Язык & ")"
            AdditionalInfo = New Dictionary(Of String, String) From {{"Language", Язык}, {"File", Файл}}
            SupportedAudioFormats = New ReadOnlyCollection(Of SpeechAudioFormatInfo)({New SpeechAudioFormatInfo(22050, AudioBitsPerSample.Sixteen, AudioChannel.Mono)})
        End Sub
        Public ReadOnly Property Gender As VoiceGender
        ''' <summary>
        ''' Age is always NotSet here, unlike System.Speech, which reports each voice's age. As a
        ''' result, SelectVoiceByHints with any other age matches no voice and falls back to all
        ''' voices of the culture.
        ''' </summary>
        Public ReadOnly Property Age As VoiceAge = VoiceAge.NotSet
        Public ReadOnly Property Name As String
        Public ReadOnly Property Culture As CultureInfo
        Public ReadOnly Property Id As String
        Public ReadOnly Property Description As String
        Public ReadOnly Property SupportedAudioFormats As ReadOnlyCollection(Of SpeechAudioFormatInfo)
        Public ReadOnly Property AdditionalInfo As IDictionary(Of String, String)
    End Class

    Public Class InstalledVoice
        Friend Sub New(Voice As VoiceInfo)
            VoiceInfo = Voice
        End Sub
        Public ReadOnly Property VoiceInfo As VoiceInfo
    End Class

    ''' <summary>
    ''' Speaks prompts one after another on a background thread by running espeak-ng: to the default
    ''' audio device, or through its WAV output into a WAV file or stream or a raw PCM stream.
    ''' </summary>
    Public NotInheritable Class SpeechSynthesizer
        Implements IDisposable

        Private Shared s_Голоса As List(Of InstalledVoice)
        Private ReadOnly m_Замок As New Object
        Private ReadOnly m_Очередь As New List(Of Prompt)
        Private ReadOnly m_Словарь As New Dictionary(Of Uri, Dictionary(Of String, String))
        Private m_Текущий As Prompt
        Private m_Процесс As Diagnostics.Process
        Private m_Пауза As Boolean
        Private m_Работник As Threading.Thread
        Private m_Голос As VoiceInfo
        Private m_Громкость As Integer = 100
        Private m_Скорость As Integer
        ' Output: Nothing speaks to the device unless m_Молчать; a stream gets PCM in m_Формат, with a
        ' WAV header from m_НачалоWav when m_Wav; m_СвойФайл marks a file opened here.
        Private m_Вывод As Stream
        Private m_Молчать As Boolean
        Private m_Wav As Boolean
        Private m_СвойФайл As Boolean
        Private m_Формат As SpeechAudioFormatInfo
        Private m_НачалоWav As Long
        Private m_ДлинаДанных As Long

        Public Sub New()
            ' The first call runs espeak-ng --voices, so construction throws when espeak-ng cannot
            ' be started, and First throws when it lists no voice. The default is espeak-ng's
            ' en-us voice if listed, else the first voice, not the voice chosen in the system
            ' settings as in System.Speech.
            m_Голос = If(GetInstalledVoices().FirstOrDefault(Function(г) г.VoiceInfo.Id = "en-us"), GetInstalledVoices().First()).VoiceInfo
        End Sub

        Public ReadOnly Property Voice As VoiceInfo
            Get
                Return m_Голос
            End Get
        End Property

        Public Property Volume As Integer
            Get
                Return m_Громкость
            End Get
            Set(value As Integer)
                If value < 0 OrElse value > 100 Then Throw New ArgumentOutOfRangeException(NameOf(value))
                m_Громкость = value
            End Set
        End Property

        Public Property Rate As Integer
            Get
                Return m_Скорость
            End Get
            Set(value As Integer)
                If value < -10 OrElse value > 10 Then Throw New ArgumentOutOfRangeException(NameOf(value))
                m_Скорость = value
            End Set
        End Property

        Public ReadOnly Property State As SynthesizerState
            Get
                SyncLock m_Замок
                    If m_Пауза Then Return SynthesizerState.Paused
                    Return If(m_Текущий Is Nothing AndAlso m_Очередь.Count = 0, SynthesizerState.Ready, SynthesizerState.Speaking)
                End SyncLock
            End Get
        End Property

        Public Sub Speak(textToSpeak As String)
            Speak(New Prompt(textToSpeak))
        End Sub

        Public Sub Speak(promptBuilder As PromptBuilder)
            Speak(New Prompt(promptBuilder))
        End Sub

        Public Sub Speak(prompt As Prompt)
            SpeakAsync(prompt)
            SyncLock m_Замок
                While Not prompt.IsCompleted
                    Threading.Monitor.Wait(m_Замок)
                End While
            End SyncLock
        End Sub

        Public Sub SpeakSsml(textToSpeak As String)
            Speak(New Prompt(textToSpeak, SynthesisTextFormat.Ssml))
        End Sub

        Public Function SpeakAsync(textToSpeak As String) As Prompt
            Dim p As New Prompt(textToSpeak)
            SpeakAsync(p)
            Return p
        End Function

        Public Function SpeakAsync(promptBuilder As PromptBuilder) As Prompt
            Dim p As New Prompt(promptBuilder)
            SpeakAsync(p)
            Return p
        End Function

        Public Function SpeakSsmlAsync(textToSpeak As String) As Prompt
            Dim p As New Prompt(textToSpeak, SynthesisTextFormat.Ssml)
            SpeakAsync(p)
            Return p
        End Function

        Public Sub SpeakAsync(prompt As Prompt)
            SyncLock m_Замок
                m_Очередь.Add(prompt)
                If m_Работник Is Nothing Then
                    m_Работник = New Threading.Thread(AddressOf Работать) With {.IsBackground = True}
                    m_Работник.Start()
                End If
                Threading.Monitor.PulseAll(m_Замок)
            End SyncLock
        End Sub

        Public Sub SpeakAsyncCancel(prompt As Prompt)
            SyncLock m_Замок
                prompt.Отменён = True
                If m_Очередь.Remove(prompt) Then prompt.IsCompleted = True
                If prompt Is m_Текущий AndAlso m_Процесс IsNot Nothing Then Остановить(m_Процесс)
                Threading.Monitor.PulseAll(m_Замок)
            End SyncLock
        End Sub

        Public Sub SpeakAsyncCancelAll()
            SyncLock m_Замок
                For Each p As Prompt In m_Очередь.ToArray()
                    SpeakAsyncCancel(p)
                Next
                If m_Текущий IsNot Nothing Then SpeakAsyncCancel(m_Текущий)
            End SyncLock
        End Sub

        ''' <summary>Stops the espeak-ng process that speaks now (SIGSTOP) and holds the queue.</summary>
        Public Sub Pause()
            SyncLock m_Замок
                If Not m_Пауза AndAlso m_Процесс IsNot Nothing Then Сигнал("STOP", m_Процесс)
                m_Пауза = True
            End SyncLock
        End Sub

        Public Sub [Resume]()
            SyncLock m_Замок
                If m_Пауза AndAlso m_Процесс IsNot Nothing Then Сигнал("CONT", m_Процесс)
                m_Пауза = False
                Threading.Monitor.PulseAll(m_Замок)
            End SyncLock
        End Sub

        Public Function GetCurrentlySpokenPrompt() As Prompt
            SyncLock m_Замок
                Return m_Текущий
            End SyncLock
        End Function

        Public Sub SelectVoice(name As String)
            Dim г As InstalledVoice = GetInstalledVoices().FirstOrDefault(Function(v) v.VoiceInfo.Name = name)
            If г Is Nothing Then Throw New ArgumentException("Голос не установлен: " & name, NameOf(name))
            m_Голос = г.VoiceInfo
        End Sub

        Public Sub SelectVoiceByHints(gender As VoiceGender)
            SelectVoiceByHints(gender, VoiceAge.NotSet, 1, Nothing)
        End Sub

        Public Sub SelectVoiceByHints(gender As VoiceGender, age As VoiceAge)
            SelectVoiceByHints(gender, age, 1, Nothing)
        End Sub

        Public Sub SelectVoiceByHints(gender As VoiceGender, age As VoiceAge, voiceAlternate As Integer)
            SelectVoiceByHints(gender, age, voiceAlternate, Nothing)
        End Sub

        ''' <summary>
        ''' Voices of the culture (or of its language) if any, else all; among them those of the
        ''' gender and age if any; the alternate picks one of these, counting from 1.
        ''' </summary>
        Public Sub SelectVoiceByHints(gender As VoiceGender, age As VoiceAge, voiceAlternate As Integer, culture As CultureInfo)
            Dim Все As IEnumerable(Of VoiceInfo) = GetInstalledVoices().Select(Function(v) v.VoiceInfo)
            If culture IsNot Nothing AndAlso GetInstalledVoices(culture).Count > 0 Then Все = GetInstalledVoices(culture).Select(Function(v) v.VoiceInfo)
            Dim Подходящие As VoiceInfo() = Все.Where(Function(v) (gender = VoiceGender.NotSet OrElse v.Gender = gender) AndAlso (age = VoiceAge.NotSet OrElse v.Age = age)).ToArray()
            If Подходящие.Length = 0 Then Подходящие = Все.ToArray()
            m_Голос = Подходящие((Math.Max(voiceAlternate, 1) - 1) Mod Подходящие.Length)
        End Sub

        ''' <summary>
        ''' Reads a pronunciation lexicon (PLS): each grapheme with an alias is spoken as the alias.
        ''' </summary>
        Public Sub AddLexicon(uri As Uri, mediaType As String)
            ' mediaType is ignored here and only alias entries are read, whereas System.Speech
            ' also applies the phoneme entries of a PLS lexicon.
            Dim ns As XNamespace = "http://www.w3.org/2005/01/pronunciation-lexicon"
            Dim Слова As New Dictionary(Of String, String)
            For Each lexeme As XElement In XDocument.Load(uri.ToString()).Descendants(ns + "lexeme")
                Dim Замена As XElement = lexeme.Element(ns + "alias")
                If Замена Is Nothing Then Continue For
                For Each g As XElement In lexeme.Elements(ns + "grapheme")
                    Слова(g.Value) = Замена.Value
                Next
            Next
            SyncLock m_Замок
                m_Словарь(uri) = Слова
            End SyncLock
        End Sub

        Public Sub RemoveLexicon(uri As Uri)
            SyncLock m_Замок
                m_Словарь.Remove(uri)
            End SyncLock
        End Sub

        Public Sub SetOutputToNull()
            Вывод(Nothing, False, False, Nothing, True)
        End Sub

        Public Sub SetOutputToWaveFile(path As String)
            SetOutputToWaveFile(path, Nothing)
        End Sub

        Public Sub SetOutputToWaveFile(path As String, formatInfo As SpeechAudioFormatInfo)
            Вывод(New FileStream(path, FileMode.Create), True, True, formatInfo, False)
        End Sub

        Public Sub SetOutputToAudioStream(audioDestination As Stream, formatInfo As SpeechAudioFormatInfo)
            Вывод(audioDestination, False, False, formatInfo, False)
        End Sub

        Public Sub SetOutputToWaveStream(audioDestination As Stream)
            Вывод(audioDestination, True, False, Nothing, False)
        End Sub

        Public Sub SetOutputToDefaultAudioDevice()
            Вывод(Nothing, False, False, Nothing, False)
        End Sub

        Public Function GetInstalledVoices() As ReadOnlyCollection(Of InstalledVoice)
            SyncLock GetType(SpeechSynthesizer)
                If s_Голоса Is Nothing Then
                    ' Columns: Pty, Language, Age/Gender, VoiceName, File, Other Languages.
                    s_Голоса = New List(Of InstalledVoice)
                    For Each Строка As String In Запустить("--voices", Nothing, False).Split(ChrW(10)).Skip(1)
                        Dim ч As String() = Строка.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                        If ч.Length >= 5 Then s_Голоса.Add(New InstalledVoice(New VoiceInfo(ч(1), ч(2).Substring(ч(2).Length - 1), ч(3), ч(4))))
                    Next
                End If
                Return s_Голоса.AsReadOnly()
            End SyncLock
        End Function

        ''' <summary>Voices of this culture, or of its language when the voice names only the language.</summary>
        Public Function GetInstalledVoices(culture As CultureInfo) As ReadOnlyCollection(Of InstalledVoice)
            Return GetInstalledVoices().Where(Function(v) v.VoiceInfo.Culture.Name = culture.Name OrElse v.VoiceInfo.Culture.Name = culture.TwoLetterISOLanguageName).ToList().AsReadOnly()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            SpeakAsyncCancelAll()
            SyncLock m_Замок
                While m_Текущий IsNot Nothing
                    Threading.Monitor.Wait(m_Замок)
                End While
            End SyncLock
            Вывод(Nothing, False, False, Nothing, True)
        End Sub

        Private Sub Вывод(Поток As Stream, Wav As Boolean, СвойФайл As Boolean, Формат As SpeechAudioFormatInfo, Молчать As Boolean)
            SyncLock m_Замок
                If m_СвойФайл Then m_Вывод.Dispose()
                m_Вывод = Поток : m_Wav = Wav : m_СвойФайл = СвойФайл : m_Молчать = Молчать
                m_Формат = If(Формат, New SpeechAudioFormatInfo(22050, AudioBitsPerSample.Sixteen, AudioChannel.Mono))
                m_ДлинаДанных = 0
                If Wav Then
                    m_НачалоWav = Поток.Position
                    ЗаголовокWav()
                End If
            End SyncLock
        End Sub

        Private Sub Работать()
            Do
                Dim p As Prompt
                SyncLock m_Замок
                    While m_Очередь.Count = 0 OrElse m_Пауза
                        Threading.Monitor.Wait(m_Замок)
                    End While
                    p = m_Очередь(0)
                    m_Очередь.RemoveAt(0)
                    m_Текущий = p
                End SyncLock
                Try
                    Произнести(p)
                Finally
                    SyncLock m_Замок
                        m_Текущий = Nothing
                        m_Процесс = Nothing
                        p.IsCompleted = True
                        Threading.Monitor.PulseAll(m_Замок)
                    End SyncLock
                End Try
            Loop
        End Sub

        Private Sub Произнести(p As Prompt)
            Dim Текст As String = p.Текст
            SyncLock m_Замок
                If m_Молчать Then Return
                For Each Слова As Dictionary(Of String, String) In m_Словарь.Values
                    For Each пара As KeyValuePair(Of String, String) In Слова
                        Текст = Text.RegularExpressions.Regex.Replace(Текст, "\b" & Text.RegularExpressions.Regex.Escape(пара.Key) & "\b", пара.Value)
                    Next
                Next
            End SyncLock
            ' Rate -10..10 maps to a third..three times espeak-ng's 175 words per minute.
            Dim Аргументы As String = "--stdin -b 1 -v " & m_Голос.Id & " -a " & m_Громкость & " -s " & Math.Max(80, CInt(175 * 3 ^ (m_Скорость / 10))) & If(p.Ssml, " -m", "") & If(m_Вывод Is Nothing, "", " --stdout")
            Dim Wav As String = Запустить(Аргументы, Text.Encoding.UTF8.GetBytes(Текст), m_Вывод IsNot Nothing, p)
            SyncLock m_Замок
                If m_Вывод IsNot Nothing AndAlso Not p.Отменён Then Записать(Text.Encoding.GetEncoding(28591).GetBytes(Wav))
            End SyncLock
        End Sub

        ''' <summary>
        ''' Runs espeak-ng with the input on its standard input; returns its output (bytes as
        ''' Latin-1 characters when Двоичный).
        ''' </summary>
        Private Function Запустить(Аргументы As String, Ввод As Byte(), Двоичный As Boolean, Optional p As Prompt = Nothing) As String
            Dim si As New Diagnostics.ProcessStartInfo("espeak-ng", Аргументы) With {.UseShellExecute = False, .RedirectStandardInput = Ввод IsNot Nothing, .RedirectStandardOutput = True, .RedirectStandardError = True}
            Using пр As Diagnostics.Process = Diagnostics.Process.Start(si)
                SyncLock m_Замок
                    If p IsNot Nothing Then
                        m_Процесс = пр
                        If p.Отменён Then Остановить(пр)
                        If m_Пауза Then Сигнал("STOP", пр)
                    End If
                End SyncLock
                пр.StandardError.ReadToEndAsync()
                If Ввод IsNot Nothing Then
                    Try
                        пр.StandardInput.BaseStream.Write(Ввод, 0, Ввод.Length)
                        пр.StandardInput.Close()
                    Catch ex As IOException
                    End Try
                End If
                Dim Вывод As New MemoryStream
                пр.StandardOutput.BaseStream.CopyTo(Вывод)
                пр.WaitForExit()
                Return If(Двоичный, Text.Encoding.GetEncoding(28591), Text.Encoding.UTF8).GetString(Вывод.ToArray())
            End Using
        End Function

        Private Shared Sub Остановить(пр As Diagnostics.Process)
            Try
                пр.Kill()
            Catch ex As InvalidOperationException
            End Try
        End Sub

        Private Shared Sub Сигнал(Имя As String, пр As Diagnostics.Process)
            Diagnostics.Process.Start("kill", "-" & Имя & " " & пр.Id).WaitForExit()
        End Sub

        ''' <summary>
        ''' Appends the samples of espeak-ng's WAV (16-bit mono) to the output in m_Формат, taking
        ''' the nearest sample for another rate.
        ''' </summary>
        Private Sub Записать(Wav As Byte())
            If Wav.Length < 44 Then Return
            Dim Частота As Integer = BitConverter.ToInt32(Wav, 24)
            Dim Начало As Integer = 12
            While Text.Encoding.ASCII.GetString(Wav, Начало, 4) <> "data"
                Начало += 8 + BitConverter.ToInt32(Wav, Начало + 4)
            End While
            Начало += 8
            Dim ф As SpeechAudioFormatInfo = m_Формат
            Dim Байт As Integer = ф.BitsPerSample \ 8
            Dim n As Integer = CInt(CLng((Wav.Length - Начало) \ 2) * ф.SamplesPerSecond \ Частота)
            Dim Выход(n * Байт * ф.ChannelCount - 1) As Byte
            For j As Integer = 0 To n - 1
                Dim v As Short = BitConverter.ToInt16(Wav, Начало + CInt(CLng(j) * Частота \ ф.SamplesPerSecond) * 2)
                For c As Integer = 0 To ф.ChannelCount - 1
                    Dim k As Integer = (j * ф.ChannelCount + c) * Байт
                    If Байт = 1 Then
                        Выход(k) = CByte((v >> 8) + 128)
                    Else
                        Выход(k) = CByte(v And &HFF) : Выход(k + 1) = CByte((v >> 8) And &HFF)
                    End If
                Next
            Next
            m_Вывод.Write(Выход, 0, Выход.Length)
            m_ДлинаДанных += Выход.Length
            If m_Wav Then ЗаголовокWav()
        End Sub

        Private Sub ЗаголовокWav()
            If Not m_Вывод.CanSeek Then Return
            Dim ф As SpeechAudioFormatInfo = m_Формат
            Dim Блок As Integer = ф.ChannelCount * ф.BitsPerSample \ 8
            Dim Позиция As Long = m_Вывод.Position
            m_Вывод.Position = m_НачалоWav
            Dim w As New BinaryWriter(m_Вывод)
            w.Write(Text.Encoding.ASCII.GetBytes("RIFF")) : w.Write(CInt(36 + m_ДлинаДанных)) : w.Write(Text.Encoding.ASCII.GetBytes("WAVEfmt "))
            w.Write(16) : w.Write(1S) : w.Write(CShort(ф.ChannelCount)) : w.Write(ф.SamplesPerSecond) : w.Write(ф.SamplesPerSecond * Блок)
            w.Write(CShort(Блок)) : w.Write(CShort(ф.BitsPerSample)) : w.Write(Text.Encoding.ASCII.GetBytes("data")) : w.Write(CInt(m_ДлинаДанных))
            w.Flush()
            m_Вывод.Position = Math.Max(Позиция, m_Вывод.Position)
        End Sub

    End Class

End Namespace
