Imports System.Drawing
Imports System.IO

Public Class GraphicsTests

    ''' <summary>
    ''' Writes the bytes to a new file in the temp folder; Имя is appended right after the GUID, so
    ''' it serves as the extension, such as ".jpg" or ".wav".
    ''' </summary>
    Private Shared Function ВременныйФайл(Имя As String, Данные As Byte()) As String
        Dim Путь As String = Path.Combine(Path.GetTempPath(), "zenvelio_" & Guid.NewGuid().ToString("N") & Имя)
        File.WriteAllBytes(Путь, Данные)
        Return Путь
    End Function

    ''' <summary>
    ''' Formats the channels as "R,G,B" so a colour can be compared as one string.
    ''' </summary>
    Private Shared Function RGB(Ц As Цвет) As String
        Return Ц.Красный & "," & Ц.Зеленый & "," & Ц.Синий
    End Function

    <Fact>
    Sub ЦветаПереводятсяМеждуМоделями()
        Dim Красный As Цвет = Цвета.FromHtml("#FF0000")
        Assert.Equal("255,0,0", RGB(Красный))
        ' ToHtml writes two uppercase hex digits per channel: 10, 11 and 12 become 0A, 0B and 0C.
        Assert.Equal("#0A0B0C", Цвета.ToHtml(New Цвет(10, 11, 12)))
        ' In the OLE value red sits in the lowest byte, so pure red is &HFF; FromWin32 reads the
        ' same order, which makes &HFF0000 blue.
        Assert.Equal(&HFF, Цвета.ToOLE(Красный))
        Assert.Equal("0,0,255", RGB(Цвета.FromWin32(&HFF0000)))
        Dim hsl As Цвета.HSL = Цвета.ToHSL(Красный)
        ' H is cast to Single so the whole array compares as Single with S and L.
        Assert.Equal({0.0F, 1.0F, 0.5F}, {CSng(hsl.H), hsl.S, hsl.L})
        ' Hue 120 at full saturation and lightness 0.5 is pure green.
        Assert.Equal("0,255,0", RGB(Цвета.FromHSL(120, 1, 0.5)))
        Dim hsv As Цвета.HSV = Цвета.ToHSV(New Цвет(255, 255, 0))
        ' Yellow (255, 255, 0) lies at hue 60 with full saturation and value.
        Assert.Equal({60.0, 1.0, 1.0}, {hsv.H, hsv.S, hsv.V})
        Assert.Equal("0,0,255", RGB(Цвета.FromHSV(New Цвета.HSV(240, 1, 1))))
        ' ОттенокНасыщенностьЯркость takes saturation and brightness as percent, 100 meaning full.
        Assert.Equal("0,255,0", RGB(Цвета.ОттенокНасыщенностьЯркость(120, 100, 100)))
        Dim cmyk As Цвета.CMYK = Цвета.ToCMYK(New Цвет(255, 128, 0))
        ' Only C, K and Y are checked for orange (255, 128, 0): the full red channel gives C = 0
        ' and K = 0, and the zero blue gives Y = 1.
        Assert.Equal({0.0, 0.0, 1.0}, {cmyk.C, cmyk.K, cmyk.Y})
        Assert.Equal("255,0,0", RGB(Цвета.FromCMYK(0, 1, 1, 0)))
        Dim yuv As Цвета.YUV = Цвета.ToYUV(New Цвет(255, 255, 255))
        ' White has Y 255 with U and V at the midpoint 128; rounding to 6 places absorbs
        ' floating-point error.
        Assert.Equal({255.0, 128.0, 128.0}, {Math.Round(yuv.Y, 6), Math.Round(yuv.U, 6), Math.Round(yuv.V, 6)})
        Assert.Equal("255,255,255", RGB(Цвета.FromYUV(255, 128, 128)))
        ' White survives a round trip through YCbCr unchanged.
        Assert.Equal("255,255,255", RGB(Цвета.FromYCbCr(Цвета.ToYCbCr(New Цвет(255, 255, 255)))))
        Assert.Equal("255,0,0", RGB(Цвета.Красный))
        ' Случайный converts to an opaque Color: alpha is 255.
        Assert.Equal(255, CType(Цвета.Случайный, Color).A)
        ' A system colour is written as its lowercase name, not as hex digits.
        Assert.Equal("activeborder", Цвета.ToHtml(Цвета.ГраницаАктивногоОкна))
    End Sub

    <Fact>
    Sub Цвета_КраевыеЗначения()
        ' The Integer overload takes percent like ОттенокНасыщенностьЯркость; black has K = 1.
        Assert.Equal("0,255,0", RGB(Цвета.FromHSV(120, 100, 100)))
        Dim cmyk As Цвета.CMYK = Цвета.ToCMYK(Цвета.Черный)
        Assert.Equal({0.0, 0.0, 0.0, 1.0}, {cmyk.C, cmyk.M, cmyk.Y, cmyk.K})
        ' Converting that structure back gives pure black, so K = 1 alone yields 0, 0, 0.
        Assert.Equal("0,0,0", RGB(Цвета.FromCMYK(cmyk)))
    End Sub

    <Fact>
    Sub ФигурыИЗначения()
        Dim т As New Треугольник(New Точка(0, 0), New Точка(4, 0), New Точка(0, 3))
        ' The triangle has as many lines as points because the figure is closed.
        Assert.Equal({3, 3}, {т.ЧислоТочек, т.ЧислоЛиний})
        т.Верх(2) = 6
        Dim л As Линия = т.Скопировать().Линия(2)
        Assert.Equal({0.0, 6.0, 0.0, 0.0}, {л.X1, л.Y1, л.X2, л.Y2})
        ' т(1) indexes the points: the Лево of (4, 0) is 4.
        Assert.Equal(4.0, т(1).Лево)
        ' A triangle cannot be made open: the setter throws.
        Assert.Throws(Of Exception)(Sub() т.ЗамкнутаяФигура = False)
        Dim p As Точка = New PointF(1.5F, 2.5F)
        ' Both 1.5 and 2.5 convert to 2, which matches rounding half to even rather than
        ' truncation or rounding half up.
        Assert.Equal(New Point(2, 2), CType(p, Point))
        Dim pos As Позиция = p
        ' Колонка sets the X coordinate of the Позиция; Y stays 2.5.
        pos.Колонка = 7
        Dim wp As System.Windows.Point = pos
        Assert.Equal(New System.Windows.Point(7, 2.5), wp)
        Dim r As Размер = New Size(3, 4)
        Assert.Equal(New System.Windows.Size(3, 4), CType(r, System.Windows.Size))
        Assert.Equal(New SizeF(3, 4), r.SizeF())
        Dim о As Отступы = New System.Windows.Forms.Padding(1, 2, 3, 4)
        ' Adding Отступы(1) increases every side by one: (1, 2, 3, 4) becomes (2, 3, 4, 5).
        Assert.True(о + New Отступы(1) = New Отступы(2, 3, 4, 5))
        ' Все is -1 while the sides differ; Горизонтальные is left plus right, 1 + 3 = 4, and
        ' Вертикальные top plus bottom, 2 + 4 = 6.
        Assert.Equal({-1.0, 4.0, 6.0}, {о.Все, о.Горизонтальные, о.Вертикальные})
        о.Все = 2
        ' Setting Все to 2 sets every side, matching Padding(2).
        Assert.Equal(New System.Windows.Forms.Padding(2), CType(о, System.Windows.Forms.Padding))
    End Sub

    <Fact>
    Sub ПреобразованияБезПотерь()
        ' Widening Точка -> Windows.Point keeps the Double; Отступы.Размер is (Горизонтальные; Вертикальные) as Padding.Size.
        Dim wp As System.Windows.Point = New Точка(0.1, 0.2)
        ' 0.1 and 0.2 come through exactly, with no narrowing to Single on the way.
        Assert.Equal(New System.Windows.Point(0.1, 0.2), wp)
        ' For (1, 2, 3, 4) both sizes are 4 wide and 6 high.
        Assert.Equal(New System.Windows.Forms.Padding(1, 2, 3, 4).Size, New Отступы(1, 2, 3, 4).Размер)
    End Sub

    Private Shared Function Пиксель(К As Картинка, x As Integer, y As Integer) As String
        ' Reads one pixel through the Bitmap conversion and formats it as "R,G,B", leaving alpha
        ' out.
        Dim c As Color = CType(К, Bitmap).GetPixel(x, y)
        Return c.R & "," & c.G & "," & c.B
    End Function

    Private Shared Function Залитая(Ширина As Integer, Высота As Integer, Цвет As Color) As Картинка
        ' Creates a picture and paints every pixel one colour through GDI+.
        Dim К As New Картинка(Ширина, Высота)
        Using g As Graphics = Graphics.FromImage(CType(К, Bitmap))
            g.Clear(Цвет)
        End Using
        Return К
    End Function

    ''' <summary>A JPEG from GDI+ with an Exif APP1 segment whose SubIFD holds the digitized date.</summary>
    Private Shared Function JpegСДатой(Дата As String) As String
        ' The TIFF block begins with the big-endian "MM" mark; the date text and its trailing null
        ' are appended after the fixed bytes.
        Dim tiff As New List(Of Byte)(System.Text.Encoding.ASCII.GetBytes("MM"))
        tiff.AddRange({0, 42, 0, 0, 0, 8, 0, 1, &H87, &H69, 0, 4, 0, 0, 0, 1, 0, 0, 0, 26, 0, 0, 0, 0})
        tiff.AddRange({0, 1, &H90, 4, 0, 2, 0, 0, 0, 20, 0, 0, 0, 44, 0, 0, 0, 0})
        tiff.AddRange(System.Text.Encoding.ASCII.GetBytes(Дата & vbNullChar))
        Dim jpeg As Byte()
        ' GDI+ supplies a valid JPEG body for a 4 x 3 bitmap, whose height is checked later.
        Using b As New Bitmap(4, 3), m As New MemoryStream()
            b.Save(m, Imaging.ImageFormat.Jpeg)
            jpeg = m.ToArray()
        End Using
        ' The segment length byte is tiff.Count + 8: two bytes for the length field and six for
        ' "Exif" with its two nulls; CByte throws once this passes 255, so the date text must stay
        ' short.
        Dim app1 As New List(Of Byte)({&HFF, &HD8, &HFF, &HE1, 0, CByte(tiff.Count + 8)})
        app1.AddRange(System.Text.Encoding.ASCII.GetBytes("Exif" & vbNullChar & vbNullChar))
        app1.AddRange(tiff)
        ' The GDI+ JPEG is appended without its first two bytes, which the head of app1 already
        ' supplies, so the Exif segment sits directly after them.
        app1.AddRange(jpeg.Skip(2))
        Return ВременныйФайл(".jpg", app1.ToArray())
    End Function

    <Fact>
    Sub МетаданныеКартинкиЧитаютсяИзJpeg()
        Dim м As New МетаданныеКартинки(JpegСДатой("2020:01:02 03:04:05"))
        ' The Exif text "2020:01:02 03:04:05" is parsed back into a Date.
        Assert.Equal(New Date(2020, 1, 2, 3, 4, 5), м.ПолучитьДатуСозданияКартинки())
        Assert.Equal("2020:01:02 03:04:05", м.ПолучитьЭлемент("Date/Time Digitized").Описание)
        ' The item is found by its tag number within the "Exif SubIFD" directory.
        Assert.Equal("Date/Time Digitized", м.ПолучитьЭлементПоТипу(&H9004, "Exif SubIFD").Имя)
        ' The height of 3 pixels comes from the 4 x 3 bitmap GDI+ encoded.
        Assert.Contains(м.ВыбратьЭлементы(), Function(э) э.ВСтроку() = "[JPEG] Image Height: 3 pixels")
        Assert.Empty(м.ВыбратьОшибки())
        ' Naming a directory the file lacks gives Nothing rather than an error.
        Assert.Null(м.ПолучитьЭлемент("Image Height", "PNG-IHDR"))
        ' A missing file throws a plain Exception whose message begins with the shown text.
        Dim Ошибка = Assert.Throws(Of Exception)(Function() New МетаданныеКартинки(Path.Combine(Path.GetTempPath(), "нет_такого.png")))
        Assert.StartsWith("Не удалось получить метаданные.", Ошибка.Message)
    End Sub

    ''' <summary>A WAV file of 8000 zero samples, 8 kHz mono 8 bit (one second).</summary>
    Private Shared Function Wav() As String
        Using m As New MemoryStream(), w As New BinaryWriter(m)
            ' The RIFF size is the file length minus 8: a 44-byte header plus 8000 data bytes
            ' gives 36 + 8000.
            w.Write(System.Text.Encoding.ASCII.GetBytes("RIFF")) : w.Write(36 + 8000) : w.Write(System.Text.Encoding.ASCII.GetBytes("WAVEfmt "))
            ' After the fmt size of 16 come format 1 (PCM), 1 channel, 8000 samples a second, 8000
            ' bytes a second (8000 x 1 channel x 1 byte), block align 1 and 8 bits.
            w.Write(16) : w.Write(1S) : w.Write(1S) : w.Write(8000) : w.Write(8000) : w.Write(1S) : w.Write(8S)
            ' 8000 zero bytes at one byte per sample make one second.
            w.Write(System.Text.Encoding.ASCII.GetBytes("data")) : w.Write(8000) : w.Write(New Byte(7999) {})
            Return ВременныйФайл(".wav", m.ToArray())
        End Using
    End Function

    <Fact>
    Sub МетаданныеМедиафайлаЗаписываютсяИЧитаются()
        Dim Путь As String = Wav()
        Dim м As New МетаданныеМедиафайла(Путь)
        Assert.True(м.ВозможнаЗапись)
        м.Tag.Title = "Привет"
        м.Tag.Performers = {"А", "Б"}
        м.Записать()
        м = New МетаданныеМедиафайла(Путь)
        ' Each element prints as "[group] name: value", so the list is checked as plain strings.
        Dim Строки As String() = м.ВыбратьЭлементы().Select(Function(э) э.ВСтроку()).ToArray()
        Assert.Contains("[File] MimeType: taglib/wav", Строки)
        Assert.Contains("[Tag] Title: Привет", Строки)
        ' Several performers are joined with "; ".
        Assert.Contains("[Tag] Performers: А; Б", Строки)
        Assert.Contains("[Tag] PerformersRole: ", Строки) ' roles not set are Nothing
        Assert.Contains("[Properties] AudioSampleRate: 8000", Строки)
        Assert.Empty(м.ВыбратьОшибки())
        ' ДлинаФайла matches the file's size after the tags were written.
        Assert.Equal(New FileInfo(Путь).Length, м.ДлинаФайла)
        ' A WAV carries no picture date, so Date.MinValue comes back.
        Assert.Equal(Date.MinValue, м.ПолучитьДатуСозданияКартинки())
        ' A photo: the date is written into the picture's tags and read back.
        Dim Фото As String = JpegСДатой("2020:01:02 03:04:05")
        м = New МетаданныеМедиафайла(Фото)
        ' For a JPEG the Tag is TagLib's image tag; its DateTime is what
        ' ПолучитьДатуСозданияКартинки reads after reopening.
        DirectCast(м.Tag, TagLib.Image.ImageTag).DateTime = New Date(2021, 5, 6, 7, 8, 9)
        м.Записать()
        Assert.Equal(New Date(2021, 5, 6, 7, 8, 9), New МетаданныеМедиафайла(Фото).ПолучитьДатуСозданияКартинки())
    End Sub

    Private Shared Sub Дождаться(т As Речь.Текст)
        ' Polls every 20 ms for up to 30 seconds, then asserts completion, so a prompt that never
        ' finishes fails the test instead of hanging it.
        Dim Срок As Date = Date.Now.AddSeconds(30)
        While Not т.Завершен AndAlso Date.Now < Срок
            Threading.Thread.Sleep(20)
        End While
        Assert.True(т.Завершен)
    End Sub

    <Fact>
    Sub РечьПроизноситВФайлИВыбираетГолос()
        Using с As New Речь.Синтезатор()
            ' A new synthesizer speaks English.
            Assert.Equal("en", с.Голос.Культура.TwoLetterISOLanguageName)
            ' ПолучитьИменаГолосов lists voice names, and given a culture in the underscore form
            ' "ru_RU" only the voices of that culture.
            Assert.Contains("Russian", с.ПолучитьИменаГолосов())
            Assert.Equal({"Russian"}, с.ПолучитьИменаГолосов("ru_RU"))
            с.ВыбратьГолос("Russian")
            ' After ВыбратьГолос the voice culture is Russian.
            Assert.Equal("ru", с.Голос.Культура.Name)
            Dim Путь As String = Path.Combine(Path.GetTempPath(), "zenvelio_" & Guid.NewGuid().ToString("N") & ".wav")
            с.SetOutputToWaveFile(Путь)
            с.Произнести("Привет, мир", True)
            с.SetOutputToNull()
            ' The WAV is read only after output has moved off the file.
            Dim w As Byte() = File.ReadAllBytes(Путь)
            Assert.Equal("RIFF", System.Text.Encoding.ASCII.GetString(w, 0, 4))
            Assert.True(w.Length > 10000)
            ' The data chunk size at offset 40 equals everything after the 44-byte header.
            Assert.Equal(w.Length - 44, BitConverter.ToInt32(w, 40))
            ' SSML and a built prompt, spoken without waiting, into a WAV stream.
            Dim m As New MemoryStream()
            с.ВыбратьГолосПоПризнакам(Речь.ПолГолоса.Мужской, Речь.ВозрастГолоса.НеВыбран, 1, "en_US")
            с.SetOutputToWaveStream(m)
            с.ПроизнестиSSML("<speak version='1.0' xmlns='http://www.w3.org/2001/10/synthesis' xml:lang='en-US'>Hello</speak>", True)
            ' The length after the SSML prompt is kept to show that the next prompt adds more
            ' audio.
            Dim После As Long = m.Length
            Dim pb As New System.Speech.Synthesis.PromptBuilder()
            pb.AppendText("world")
            Дождаться(с.Произнести(pb))
            Assert.True(После > 1000 AndAlso m.Length > После)
            ' Pause holds the queue, cancel drops the prompt, resume frees the synthesizer.
            с.Пауза()
            ' While paused, this prompt stays queued and the state stays Пауза.
            Dim т As Речь.Текст = с.Произнести("one two three")
            Assert.Equal(Речь.СостояниеСинтезатора.Пауза, с.Состояние)
            с.Отменить(т)
            с.Продолжить()
            Дождаться(т)
            ' After cancel and resume the synthesizer is ready and speaks nothing, so
            ' ПолучитьПроизносимыйТекст is Nothing.
            Assert.Equal(Речь.СостояниеСинтезатора.Готов, с.Состояние)
            Assert.Null(с.ПолучитьПроизносимыйТекст())
            ' The RIFF size at offset 4 plus its 8-byte head equals the whole stream.
            Assert.Equal(m.Length, BitConverter.ToInt32(m.ToArray(), 4) + 8)
        End Using
    End Sub

    <Fact>
    Sub Речь_ФорматыИСловарь()
        Using с As New Речь.Синтезатор()
            ' An unknown voice name throws an ArgumentException or a type derived from it.
            Assert.ThrowsAny(Of ArgumentException)(Sub() с.ВыбратьГолос("Нет такого голоса"))
            ' Raw PCM in the asked format: 8 kHz, 8 bit, stereo is 16000 bytes a second, two equal channels.
            Dim Сырой As New MemoryStream()
            с.SetOutputToAudioStream(Сырой, New System.Speech.AudioFormat.SpeechAudioFormatInfo(8000, System.Speech.AudioFormat.AudioBitsPerSample.Eight, System.Speech.AudioFormat.AudioChannel.Stereo))
            с.Произнести("test", True)
            Dim б As Byte() = Сырой.ToArray()
            ' 8-bit stereo takes two bytes a frame, so the length is even; at 16000 bytes a
            ' second, 2000 bytes are an eighth of a second.
            Assert.True(б.Length > 2000 AndAlso б.Length Mod 2 = 0)
            ' Raw audio carries no RIFF header.
            Assert.NotEqual("RIFF", System.Text.Encoding.ASCII.GetString(б, 0, 4))
            ' Both bytes of every frame are equal: the same signal goes to each channel.
            Assert.True(Enumerable.Range(0, б.Length \ 2).All(Function(i) б(2 * i) = б(2 * i + 1)))
            ' A lexicon alias is spoken instead of its word until the lexicon is removed.
            Dim Лексикон As String = ВременныйФайл(".pls", System.Text.Encoding.UTF8.GetBytes("<lexicon version='1.0' xmlns='http://www.w3.org/2005/01/pronunciation-lexicon' alphabet='ipa' xml:lang='en-US'><lexeme><grapheme>zq</grapheme><alias>a much longer phrase to say</alias></lexeme></lexicon>"))
            ' Empties the stream, speaks "zq" and returns the byte count, so each call measures
            ' just that word.
            Dim Длина = Function() As Long
                            Сырой.SetLength(0)
                            с.Произнести("zq", True)
                            Return Сырой.Length
                        End Function
            Dim Без As Long = Длина()
            с.AddLexicon(New Uri(Лексикон), "application/pls+xml")
            Dim СоСловарём As Long = Длина()
            с.RemoveLexicon(New Uri(Лексикон))
            ' The alias is a whole phrase, so with the lexicon loaded the audio is more than twice
            ' as long; after removal the length is exactly as before.
            Assert.True(СоСловарём > 2 * Без)
            Assert.Equal(Без, Длина())
            Assert.NotEmpty(с.ПолучитьУстановленныеГолоса(New Globalization.CultureInfo("de-DE")))
        End Using
    End Sub

    <Fact>
    Sub КартинкаЭффектЗаписьИДвоичныеДанные()
        ' A 3 x 2 picture filled with (10, 20, 30).
        Using К As Картинка = Залитая(3, 2, Color.FromArgb(10, 20, 30))
            Assert.Equal(ТипКартинки.Bitmap, К.Тип)
            Assert.Equal(3.0, К.Размер.Ширина)
            К.ЭффектНегатив()
            ' The negative takes 255 minus each channel: 245, 235, 225.
            Assert.Equal("245,235,225", Пиксель(К, 2, 1))
            Dim Путь As String = Path.Combine(Path.GetTempPath(), "zenvelio_" & Guid.NewGuid().ToString("N") & ".png")
            К.Записать(Путь)
            ' The PNG written to disk loads back from a stream with the negated colour.
            Using Поток As New FileStream(Путь, FileMode.Open), К2 As New Картинка(Поток)
                Assert.Equal("245,235,225", Пиксель(К2, 0, 0))
            End Using
            Dim Данные As ДвоичныеДанные = К.ПолучитьДвоичныеДанные(".bmp")
            ' The ".bmp" data starts with the ASCII "B" of the bitmap header.
            Assert.Equal(CByte(AscW("B"c)), Данные.Буфер(0))
        End Using
    End Sub

    <Fact>
    Sub Эффекты_СтрокиИКаналы()
        ' 1 x 3 in 24 bpp has a row of 3 bytes plus 1 byte of padding: every row must get the same colour.
        Using К As Картинка = Залитая(1, 3, Color.Black)
            К.ЭффектНаложениеЦвета(New Цвет(0, 0, 100))
            Assert.Equal({"0,0,100", "0,0,100", "0,0,100"}, {Пиксель(К, 0, 0), Пиксель(К, 0, 1), Пиксель(К, 0, 2)})
        End Using
        ' The 3 x 3 filter must treat every inner row alike: black columns 0-1, white columns 2-3.
        Using К As Картинка = Залитая(4, 4, Color.Black)
            Using g As Graphics = Graphics.FromImage(CType(К, Bitmap))
                g.FillRectangle(Brushes.White, 2, 0, 2, 4)
            End Using
            К.ЭффектРазмытиеПоГауссу(4)
            ' After blurring, inner column 1 beside the edge holds about a quarter of white (63)
            ' and column 2 about three quarters (191), and rows 1 and 2 agree.
            Assert.Equal({"63,63,63", "191,191,191", "63,63,63", "191,191,191"}, {Пиксель(К, 1, 1), Пиксель(К, 2, 1), Пиксель(К, 1, 2), Пиксель(К, 2, 2)})
        End Using
        ' Sepia: all channels take the grey value (29 for pure blue), then red gains 2 x depth and green depth.
        Using К As Картинка = Залитая(2, 1, Color.Blue)
            К.ЭффектСепия(20)
            ' With depth 20: grey 29, red 29 + 2 x 20 = 69, green 29 + 20 = 49, blue stays 29.
            Assert.Equal("69,49,29", Пиксель(К, 1, 0))
        End Using
        ' Otsu on a bright picture of 9 Mpx: the weighted histogram sum passes the Integer range.
        Using К As Картинка = Залитая(3000, 3000, Color.White)
            К.ЭффектЧернобелоеМетодомОцу()
            ' 9,000,000 pixels at level 255 weigh 2,295,000,000, above the Integer limit of
            ' 2,147,483,647; a white picture must stay white.
            Assert.Equal("255,255,255", Пиксель(К, 2999, 2999))
        End Using
    End Sub

    <Fact>
    Sub КартинкаИзPNM()
        ' A binary P6 header with a comment line, width 2, height 1 and maxval 255; the six bytes
        ' after it are two RGB pixels, red then blue.
        Dim Заголовок As Byte() = System.Text.Encoding.ASCII.GetBytes("P6" & vbLf & "# c" & vbLf & "2 1" & vbLf & "255" & vbLf)
        Dim Путь As String = ВременныйФайл(".ppm", Заголовок.Concat({CByte(255), CByte(0), CByte(0), CByte(0), CByte(0), CByte(255)}).ToArray())
        Using К As New Картинка(Путь)
            Assert.Equal(2.0, К.Ширина)
            Assert.Equal(1.0, К.Высота)
            Dim bmp As Bitmap = CType(К, Bitmap)
            Assert.Equal(Color.FromArgb(255, 0, 0).ToArgb(), bmp.GetPixel(0, 0).ToArgb())
            Assert.Equal(Color.FromArgb(0, 0, 255).ToArgb(), bmp.GetPixel(1, 0).ToArgb())
        End Using
    End Sub

    <Fact>
    Sub ЧтениеPNM_ТекстовыеИPAM()
        ' P1: 1 is black, digits may touch; P2 scales by maxval; P7 grey+alpha.
        Dim p1 As String = ВременныйФайл(".pbm", System.Text.Encoding.ASCII.GetBytes("P1 3 1" & vbLf & "1 01"))
        ' "P2 1 1 4 2" is width 1, height 1, maxval 4 and one sample 2, scaled to 2 x 255 / 4 =
        ' 127.5 and expected as 127.
        Dim p2 As String = ВременныйФайл(".pgm", System.Text.Encoding.ASCII.GetBytes("P2 1 1 4 2"))
        ' A PAM header with DEPTH 2 and GRAYSCALE_ALPHA, so the bytes 200 and 128 are grey and
        ' alpha.
        Dim p7 As String = ВременныйФайл(".pam", System.Text.Encoding.ASCII.GetBytes("P7" & vbLf & "WIDTH 1" & vbLf & "HEIGHT 1" & vbLf & "DEPTH 2" & vbLf & "MAXVAL 255" & vbLf & "TUPLTYPE GRAYSCALE_ALPHA" & vbLf & "ENDHDR" & vbLf).Concat({CByte(200), CByte(128)}).ToArray())
        Using a As New Картинка(p1), b As New Картинка(p2), c As New Картинка(p7)
            Dim ba As Bitmap = CType(a, Bitmap)
            ' "1 01" yields the pixels 1, 0, 1 though the last two digits touch: black, white,
            ' black.
            Assert.Equal({Color.Black.ToArgb(), Color.White.ToArgb(), Color.Black.ToArgb()}, {ba.GetPixel(0, 0).ToArgb(), ba.GetPixel(1, 0).ToArgb(), ba.GetPixel(2, 0).ToArgb()})
            Assert.Equal(Color.FromArgb(127, 127, 127).ToArgb(), CType(b, Bitmap).GetPixel(0, 0).ToArgb())
            Dim pc As Color = CType(c, Bitmap).GetPixel(0, 0)
            Assert.Equal(128, CInt(pc.A))
            ' Red may lie from 199 to 201 around the grey 200 to allow for rounding.
            Assert.InRange(CInt(pc.R), 199, 201)
        End Using
        ' A file without extension that is not PNM goes to the platform decoder.
        Dim БезРасширения As String = Path.ChangeExtension(p7, Nothing)
        Using b As New Bitmap(1, 1)
            b.Save(БезРасширения, Imaging.ImageFormat.Png)
        End Using
        Using d As New Картинка(БезРасширения)
            ' The 1 x 1 PNG is read through the platform decoder.
            Assert.Equal(1.0, d.Ширина)
        End Using
    End Sub

End Class
