Imports System.Collections.Specialized
Imports System.IO

''' <назначение>
''' Работа с буфером обмена Windows.
''' </назначение>
''' <ограничения>
''' Методы требуют однопоточного апартамента (STA) в вызывающем потоке.
''' Методы не доступны в серверных процессах, служб Windows или ASP.NET.
''' </ограничения>
<PerfolentaType, EnglishAlias("Clipboard")>
Public Class БуферОбмена

    ''' <назначение>
    ''' Очищает буфер обмена.
    ''' </назначение>
    <EnglishAlias("Clear")>
    Public Shared Sub Очистить()
        ' Every method here calls System.Windows.Forms.Clipboard. It throws
        ' ThreadStateException unless the calling thread is STA, and ExternalException when
        ' another process holds the clipboard.
        System.Windows.Forms.Clipboard.Clear()
    End Sub

    ''' <назначение>
    ''' Буфер обмена содержит данные в формате Waveform Audio Format (WAV).
    ''' </назначение>
    <EnglishAlias("ContainsAudio")>
    Public Shared Function СодержитЗвук() As Boolean
        Return System.Windows.Forms.Clipboard.ContainsAudio()
    End Function

    ''' <назначение>
    ''' Буфер обмена содержит данные в указанном или в производном формате.
    ''' </назначение>
    <EnglishAlias("ContainsData")>
    Public Shared Function СодержитДанные(Формат As String) As Boolean
        Return System.Windows.Forms.Clipboard.ContainsData(Формат)
    End Function

    ''' <назначение>
    ''' Буфер обмена содержит список путей к файлам.
    ''' </назначение>
    <EnglishAlias("ContainsFileDropList")>
    Public Shared Function СодержитСписокФайлов() As Boolean
        Return System.Windows.Forms.Clipboard.ContainsFileDropList()
    End Function

    ''' <назначение>
    ''' Буфер обмена содержит изображение.
    ''' </назначение>
    <EnglishAlias("ContainsImage")>
    Public Shared Function СодержитКартинку() As Boolean
        Return System.Windows.Forms.Clipboard.ContainsImage()
    End Function

    ''' <назначение>
    ''' Буфер обмена содержит текст.
    ''' </назначение>
    <EnglishAlias("ContainsText")>
    Public Shared Function СодержитТекст() As Boolean
        Return System.Windows.Forms.Clipboard.ContainsText()
    End Function

    ''' <назначение>
    ''' Буфер обмена содержит текст определенного формата.
    ''' </назначение>
    <EnglishAlias("ContainsText")>
    Public Shared Function СодержитТекст(Формат As System.Windows.Forms.TextDataFormat) As Boolean
        Return System.Windows.Forms.Clipboard.ContainsText(Формат)
    End Function

    ''' <назначение>
    ''' Извлекает поток данных в формате WAV (Waveform Audio Format).
    ''' </назначение>
    <EnglishAlias("GetAudioStream")>
    Public Shared Function ПолучитьЗвуковойПоток() As System.IO.Stream
        ' Returns Nothing when no audio is present.
        Return System.Windows.Forms.Clipboard.GetAudioStream()
    End Function

    ''' <назначение>
    ''' Извлекает данные указанного формата из буфера обмена.
    ''' </назначение>
    <EnglishAlias("GetData")>
    Public Shared Function ПолучитьДанные(Формат As String) As Object
        Return System.Windows.Forms.Clipboard.GetData(Формат)
    End Function

    ''' <назначение>
    ''' Извлекает данные, помещеные в буфер обмена.
    ''' Промежуточный тип: <see cref="System.Windows.Forms.IDataObject">IDataObject</see>
    ''' </назначение>
    <EnglishAlias("GetDataObject")>
    Public Shared Function ПолучитьОбъектДанных() As System.Windows.Forms.IDataObject
        Return System.Windows.Forms.Clipboard.GetDataObject()
    End Function

    ''' <назначение>
    ''' Извлекает коллекцию путей к файлам, помещенную в буфер обмена.
    ''' Промежуточный тип: <see cref="System.Collections.Specialized.StringCollection">StringCollection</see>
    ''' </назначение>
    <EnglishAlias("GetFileDropList")>
    Public Shared Function ПолучитьСписокФайлов() As System.Collections.Specialized.StringCollection
        ' Returns an empty collection, not Nothing, when no file list is present.
        Return System.Windows.Forms.Clipboard.GetFileDropList()
    End Function

    ''' <назначение>
    ''' Извлекает изображения, хранящиеся в буфере обмена.
    ''' Промежуточный тип: System.Drawing.Image
    ''' </назначение>
    <EnglishAlias("GetImage")>
    Public Shared Function ПолучитьКартинку() As System.Drawing.Image
        ' Returns Nothing when the clipboard holds no image.
        Return System.Windows.Forms.Clipboard.GetImage()
    End Function

    ''' <назначение>
    ''' Извлекает содержимое текстового формата буфера обмена.
    ''' </назначение>
    <EnglishAlias("GetText")>
    Public Shared Function ПолучитьТекст() As String
        ' Returns an empty string, not Nothing, when no text is present. Only the UnicodeText
        ' format is read.
        Return System.Windows.Forms.Clipboard.GetText()
    End Function

    ''' <назначение>
    ''' Извлекает текст в заданном формате из буфера обмена.
    ''' </назначение>
    <EnglishAlias("GetText")>
    Public Shared Function ПолучитьТекст(Формат As System.Windows.Forms.TextDataFormat) As String
        Return System.Windows.Forms.Clipboard.GetText(Формат)
    End Function

    ''' <назначение>
    ''' Добавляет в буфер обмена данные в формате WAV (Waveform Audio Format).
    ''' </назначение>
    <EnglishAlias("SetAudio")>
    Public Shared Sub УстановитьЗвук(Буфер As Byte())
        ' The bytes are wrapped in a stream and stored as WAV. Nothing throws
        ' ArgumentNullException.
        System.Windows.Forms.Clipboard.SetAudio(Буфер)
    End Sub

    ''' <назначение>
    ''' Добавляет поток данных в формате WAV (Waveform Audio Format) в буфер обмена.
    ''' </назначение>
    <EnglishAlias("SetAudio")>
    Public Shared Sub УстановитьЗвук(ЗвуковойПоток As System.IO.Stream)
        System.Windows.Forms.Clipboard.SetAudio(ЗвуковойПоток)
    End Sub

    ''' <назначение>
    ''' Добавляет указанные данные в буфер обмена.
    ''' </назначение>
    <EnglishAlias("SetData")>
    Public Shared Sub УстановитьДанные(Формат As String, Данные As Object)
        ' Each Set method replaces the whole clipboard content, so formats placed earlier,
        ' including those from other programs, are lost.
        System.Windows.Forms.Clipboard.SetData(Формат, Данные)
    End Sub

    ''' <назначение>
    ''' Добавляет объект данных в системный буфер обмена.
    ''' </назначение>
    <EnglishAlias("SetDataObject")>
    Public Shared Sub УстановитьОбъектДанных(ОбъектДанных As System.Windows.Forms.DataObject)
        ' This overload does not ask for a copy, so the data can disappear from the clipboard
        ' when this process exits.
        System.Windows.Forms.Clipboard.SetDataObject(ОбъектДанных)
    End Sub

    ''' <назначение>
    ''' Добавляет коллекцию пути к файлу в буфер обмена.
    ''' </назначение>
    <EnglishAlias("SetFileDropList")>
    Public Shared Sub УстановитьСписокФайлов(КоллекцияПутей As System.Collections.Specialized.StringCollection)
        ' Nothing or an empty collection throws, and paths with invalid characters throw
        ' ArgumentException.
        System.Windows.Forms.Clipboard.SetFileDropList(КоллекцияПутей)
    End Sub

    ''' <назначение>
    ''' Добавляет изображение в буфер обмена.
    ''' </назначение>
    <EnglishAlias("SetImage")>
    Public Shared Sub УстановитьКартинку(Картинка As System.Drawing.Image)
        ' Nothing throws ArgumentNullException.
        System.Windows.Forms.Clipboard.SetImage(Картинка)
    End Sub

    ''' <назначение>
    ''' Добавляет текст в буфер обмена в формате System.Windows.Forms.TextDataFormat.UnicodeText.
    ''' </назначение>
    <EnglishAlias("SetText")>
    Public Shared Sub УстановитьТекст(Текст As String)
        ' Nothing or an empty string throws ArgumentNullException. To empty the clipboard, use
        ' Очистить instead.
        System.Windows.Forms.Clipboard.SetText(Текст)
    End Sub

    ''' <назначение>
    ''' Добавляет текст в буфер обмена в указаном формате System.Windows.Forms.TextDataFormat.
    ''' </назначение>
    <EnglishAlias("SetText")>
    Public Shared Sub УстановитьТекст(Текст As String, Формат As System.Windows.Forms.TextDataFormat)
        ' A Формат outside TextDataFormat throws InvalidEnumArgumentException.
        System.Windows.Forms.Clipboard.SetText(Текст, Формат)
    End Sub

End Class
