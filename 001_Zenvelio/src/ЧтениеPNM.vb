' Чтение картинок PNM (P1–P6: .pbm, .pgm, .ppm, .pnm) и PAM (P7: .pam) в Bitmap.
Imports System.Drawing
Imports System.Drawing.Imaging

''' <summary>
''' Read and СледующееСлово share one cursor, m_Pos, over the whole file's bytes, and each call
''' moves it forward past what it consumed.
''' </summary>
Friend NotInheritable Class ЧтениеPNM

    Private ReadOnly m_Data As Byte()
    Private m_Pos As Integer

    Private Sub New(Данные As Byte())
        m_Data = Данные
    End Sub

    Friend Shared Function ReadImage(ПолноеИмяФайла As String) As Image
        Return New ЧтениеPNM(IO.File.ReadAllBytes(ПолноеИмяФайла)).Read()
    End Function

    ''' <summary>
    ''' The first check asks for byte 80, the ASCII "P", and then an ASCII digit 1 to 7.
    ''' </summary>
    Private Function Read() As Image
        ' Не PNM (например, имя без расширения): Nothing, картинку читает декодер платформы.
        If m_Data.Length < 3 OrElse m_Data(0) <> 80 OrElse m_Data(1) < 49 OrElse m_Data(1) > 55 Then Return Nothing
        ' Вид is that digit. Kinds 1–3 read samples as text words, kind 4 packed bits, and kinds
        ' 5–7 raw bytes.
        Dim Вид As Integer = m_Data(1) - 48
        ' Depth 1 and maximum 1 fit the bitmap kinds, whose headers carry no maximum value.
        Dim Ширина, Высота As Integer, Глубина As Integer = 1, МаксЗначение As Integer = 1
        m_Pos = 2
        If Вид = 7 Then
            Dim Ключ As String = СледующееСлово()
            While Ключ <> "ENDHDR"
                Select Case Ключ
                    Case "WIDTH" : Ширина = CInt(СледующееСлово())
                    Case "HEIGHT" : Высота = CInt(СледующееСлово())
                    Case "DEPTH" : Глубина = CInt(СледующееСлово())
                    Case "MAXVAL" : МаксЗначение = CInt(СледующееСлово())
                    Case Else
                        ' For an unknown PAM key, the rest of its line is skipped up to the
                        ' newline byte.
                        While m_Data(m_Pos) <> 10 : m_Pos += 1 : End While
                End Select
                Ключ = СледующееСлово()
            End While
        Else
            Ширина = CInt(СледующееСлово()) : Высота = CInt(СледующееСлово())
            If Вид <> 1 AndAlso Вид <> 4 Then МаксЗначение = CInt(СледующееСлово())
            ' Kinds 3 and 6 have three samples per pixel. PAM takes its depth from the DEPTH key.
            If Вид = 3 OrElse Вид = 6 Then Глубина = 3
        End If
        ' СледующееСлово stops on the whitespace byte after the last header word. Stepping over it
        ' puts m_Pos on the first data byte.
        m_Pos += 1 ' один пробельный символ перед двоичными данными
        ' Each pixel becomes one ARGB Integer, in rows from top to bottom.
        Dim Точки(Ширина * Высота - 1) As Integer
        ' Kind 4 pads each row to whole bytes. Example: width 10 gives 2 bytes per row, and the
        ' last 6 bits go unused.
        Dim БайтВСтроке As Integer = (Ширина + 7) \ 8
        Dim k(3) As Integer
        For i As Integer = 0 To Точки.Length - 1
            If Вид = 1 OrElse Вид = 4 Then
                Dim Бит As Integer
                If Вид = 1 Then
                    Бит = CInt(СледующееСлово(True))
                Else
                    ' Kind 4 never moves m_Pos. Each bit is located from the data start by row and
                    ' column, taking the high bit first.
                    Dim x As Integer = i Mod Ширина
                    Бит = (m_Data(m_Pos + (i \ Ширина) * БайтВСтроке + x \ 8) >> (7 - x Mod 8)) And 1
                End If
                Точки(i) = If(Бит = 1, &HFF000000, -1)
                ' Bit 1 was stored as opaque black, and 0 as -1, whose set bits make opaque white.
                Continue For
            End If
            For c As Integer = 0 To Глубина - 1
                Dim v As Integer
                If Вид = 2 OrElse Вид = 3 Then
                    v = CInt(СледующееСлово())
                ElseIf МаксЗначение > 255 Then
                    ' Above 255, each sample takes two bytes, high byte first.
                    v = m_Data(m_Pos) * 256 + m_Data(m_Pos + 1) : m_Pos += 2
                Else
                    v = m_Data(m_Pos) : m_Pos += 1
                End If
                ' This scales to 0–255. Example: maximum 65535 and value 32768 give 8355840 \
                ' 65535 = 127.
                k(c) = v * 255 \ МаксЗначение
            Next
            ' Alpha is taken from k(1) before k(1) is overwritten with the gray value. Example:
            ' gray 100 with alpha 200 ends as A200 R100 G100 B100.
            If Глубина < 3 Then k(3) = If(Глубина = 2, k(1), 255) : k(1) = k(0) : k(2) = k(0)
            ' Depth 4 keeps its fourth sample as alpha.
            If Глубина = 3 Then k(3) = 255
            Точки(i) = (k(3) << 24) Or (k(0) << 16) Or (k(1) << 8) Or k(2)
        Next
        Dim bmp As New Bitmap(Ширина, Высота, PixelFormat.Format32bppArgb)
        Dim bd As BitmapData = bmp.LockBits(New Rectangle(0, 0, Ширина, Высота), ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb)
        ' At 32 bits per pixel the stride is width times 4, so one flat copy fills every row.
        Runtime.InteropServices.Marshal.Copy(Точки, 0, bd.Scan0, Точки.Length)
        bmp.UnlockBits(bd)
        Return bmp
    End Function

    ''' <summary>
    ''' Следующее слово заголовка или текстовых данных; пропускает пробелы и комментарии (#).
    ''' ОдинСимвол: слово из одного символа (цифры P1 могут идти без пробелов).
    ''' </summary>
    Private Function СледующееСлово(Optional ОдинСимвол As Boolean = False) As String
        Do
            ' A "#" comment runs to the newline byte. The step below then passes that byte, and
            ' bytes up to 32 count as whitespace.
            If m_Data(m_Pos) = 35 Then
                While m_Data(m_Pos) <> 10 : m_Pos += 1 : End While
            ElseIf m_Data(m_Pos) > 32 Then
                Exit Do
            End If
            m_Pos += 1
        Loop
        Dim Начало As Integer = m_Pos
        ' A word ends at whitespace or at the end of the data. In single-character mode it is one
        ' byte long, so P1 digits written with no spaces between them are still read one by one.
        Do
            m_Pos += 1
        Loop Until ОдинСимвол OrElse m_Pos >= m_Data.Length OrElse m_Data(m_Pos) <= 32
        Return System.Text.Encoding.ASCII.GetString(m_Data, Начало, m_Pos - Начало)
    End Function

End Class
