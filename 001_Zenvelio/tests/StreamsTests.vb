Imports System.IO

' File streams from МенеджерФайловыхПотоков, Поток and ПотокВПамяти.
Public Class StreamsTests

    <Fact>
    Public Sub FileAndMemoryStreams()
        ' The Guid makes the file name unique, so runs in parallel do not collide.
        Dim f = Path.Combine(Path.GetTempPath(), "zv4_" & Guid.NewGuid().ToString("N") & ".bin")
        Using s = МенеджерФайловыхПотоков.Создать(f)
            ' The file now holds 1, 2, 3.
            s.Записать(New ДвоичныеДанные(New Byte() {1, 2, 3}), 0, 3)
            Assert.Equal(f, s.ИмяФайла)
        End Using
        ' Opening for appending adds to the end, giving 1, 2, 3, 4, 5.
        Using s = МенеджерФайловыхПотоков.ОткрытьДляДописывания(f)
            s.Записать(New БуферДвоичныхДанных(New Byte() {4, 5}), 0, 2)
        End Using
        ' Opening for writing starts at byte 0 without emptying the file, so 9 replaces the first
        ' byte: 9, 2, 3, 4, 5.
        Using s = МенеджерФайловыхПотоков.ОткрытьДляЗаписи(f)
            s.Записать(New ДвоичныеДанные(New Byte() {9}), 0, 1)
        End Using
        ' Дописать mode appends 6, giving six bytes.
        Using s = МенеджерФайловыхПотоков.Открыть(f, РежимОткрытияФайла.Дописать, РежимыОткрытияФайла.Запись)
            s.WriteByte(6)
        End Using
        ' With only a mode given, the stream can both read and write.
        Using s = МенеджерФайловыхПотоков.Открыть(f, РежимОткрытияФайла.Открыть)
            Assert.True(s.ДоступнаЗапись AndAlso s.ДоступноЧтение)
            Assert.Equal(6L, s.Размер())
        End Using

        Using s = МенеджерФайловыхПотоков.ОткрытьДляЧтения(f)
            Assert.False(s.ДоступнаЗапись)
            Dim b As New БуферДвоичныхДанных(New Byte(5) {})
            Assert.Equal(6, s.Прочитать(b, 0, 6))
            Assert.Equal(New Byte() {9, 2, 3, 4, 5, 6}, b.Буфер)
            ' Seeking −4 from the end of six bytes gives position 2.
            Assert.Equal(2L, s.Перейти(-4, ПозицияВПотоке.Конец))
            ' The read-only view reads from s's current position 2, so it gets 3 and 4 and ends at
            ' 4.
            Dim p As Поток = s.ПолучитьПотокТолькоДляЧтения()
            Dim d As New ДвоичныеДанные(New Byte(1) {})
            Assert.Equal(2, p.Прочитать(d, 0, 2))
            Assert.Equal(New Byte() {3, 4}, d.Буфер)
            Assert.Equal(4L, p.ТекущаяПозиция())
            Assert.ThrowsAny(Of Exception)(Sub() p.Записать(d, 0, 2))

            Dim m As New ПотокВПамяти()
            ' Copying from position 0 puts all six bytes in m and leaves m at its end, so 7 lands
            ' at index 6.
            s.Перейти(0)
            s.КопироватьВ(m)
            m.Записать(New ДвоичныеДанные(New Byte() {7}), 0, 1)
            ' From position 3, four bytes remain: 4, 5, 6, 7.
            Assert.Equal(3L, m.Перейти(3))
            Dim r As New БуферДвоичныхДанных(New Byte(3) {})
            Assert.Equal(4, m.Прочитать(r, 0, 4))
            Assert.Equal(New Byte() {4, 5, 6, 7}, r.Буфер)
            ' Shrinking to 5 keeps 9, 2, 3, 4, 5.
            m.УстановитьРазмер(5)
            Assert.Equal(New Byte() {9, 2, 3, 4, 5}, m.ЗакрытьИПолучитьДвоичныеДанные().Буфер)
        End Using
        ' Создать empties an existing file.
        Using s = МенеджерФайловыхПотоков.Создать(f)
            Assert.Equal(0L, s.Размер())
        End Using
        File.Delete(f)

        ' The temporary file exists on disk as soon as the stream is created.
        Using t = МенеджерФайловыхПотоков.СоздатьВременныйФайл()
            Assert.True(File.Exists(t.ИмяФайла))
            t.Записать(New ДвоичныеДанные(New Byte() {1}), 0, 1)
            Assert.Equal(0L, t.Перейти(0))
            Assert.Equal(1, t.ReadByte())
            ' The stream is closed before its file is deleted.
            t.Закрыть()
            File.Delete(t.ИмяФайла)
        End Using
    End Sub

    <Fact>
    Public Sub MemoryStreamOverExistingBytes()
        ' Closing into binary data works for every source of bytes.
        Assert.Equal(New Byte() {1, 2}, New ПотокВПамяти(New ДвоичныеДанные(New Byte() {1, 2})).ЗакрытьИПолучитьДвоичныеДанные().Буфер)
        Dim ro As New БуферДвоичныхДанных(New Byte() {3}) With {.ТолькоЧтение = True}
        Assert.Equal(New Byte() {3}, New ПотокВПамяти(ro).ЗакрытьИПолучитьДвоичныеДанные().Буфер)
        Dim rw As New БуферДвоичныхДанных(New Byte() {4, 5})
        Dim d = New ПотокВПамяти(rw).ЗакрытьИПолучитьДвоичныеДанные()
        Assert.Equal(New Byte() {4, 5}, d.Буфер)
        ' For a writable buffer the returned data is a copy, not the caller's array.
        Assert.NotSame(rw.Буфер, d.Буфер)

        ' A start position with the default count takes the rest of the array.
        Dim m As New ПотокВПамяти(New Byte() {1, 2, 3, 4}, 1)
        Assert.Equal(3L, m.Размер())
        Assert.Equal(2, m.ReadByte())
        ' A stream over an existing array with a start position cannot be written.
        Assert.ThrowsAny(Of NotSupportedException)(Sub() m.WriteByte(0))
        Assert.Equal(New Byte() {2, 3, 4}, m.ЗакрытьИПолучитьДвоичныеДанные().Буфер)
    End Sub

    <Fact>
    Public Sub ClosingAWrapperClosesTheStream()
        Dim m As New ПотокВПамяти(New Byte() {1, 2, 3})
        Dim p = m.ПолучитьПотокТолькоДляЧтения()
        ' Disposing the StreamReader closes the wrapper p, and closing p also closes m underneath
        ' it.
        Using r As New StreamReader(p)
            r.Read()
        End Using
        Assert.False(p.CanRead)
        Assert.False(m.CanRead)
    End Sub

End Class
