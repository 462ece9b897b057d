' Wraps one image held either as a GDI+ Bitmap or as a WPF BitmapSource, with a type tag saying
' which of the two fields is live. Constructors load the image from files, streams, resources or
' existing images, and ПреобразоватьТип swaps the representation through the shared ToBitmap and
' ToBitmapSource helpers, which the conversion operators also use. Saving and binary export pick
' an encoder from the file extension, with a separate table for each representation. Every effect
' requires the Bitmap form and edits its pixels in place through a 24-bit LockBits buffer, walked
' either by ЕстьПиксель or by the 3x3 Convolution helper. Dispose releases whichever
' representation is held and marks the picture empty.
Imports System
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows.Media.Imaging
Imports System.ComponentModel
Imports Zenvelio.Перфолента.Internal


''' <summary>
''' The shown constructors and ПреобразоватьТип leave at most one of m_Bitmap and m_BitmapSource
''' set, and _Тип names which one. Saving, export and the conversion operators branch on _Тип, while
''' the size properties and the effects test the fields for Nothing, so both must be kept in step
''' whenever the image changes.
''' </summary>
<PerfolentaType, EnglishAlias("Picture")>
Public Class Картинка
    Implements IDisposable


    ''' <summary>
    ''' The GDI+ form of the image, and the only form the effects can edit. When a Bitmap is passed
    ''' to the constructor, that same object is stored here, so the picture then owns it and
    ''' disposes it later.
    ''' </summary>
    Private m_Bitmap As Bitmap
    ''' <summary>
    ''' The WPF form of the image. The size properties read it only when m_Bitmap is Nothing.
    ''' </summary>
    Private m_BitmapSource As BitmapSource
    ''' <summary>
    ''' Tag for the live representation; Пустая means no image is held.
    ''' </summary>
    Private _Тип As ТипКартинки

#Region " Конструкторы "

    ''' <summary>
    ''' Если вызвать это событие без инициализации, то будет создана пустая картинка.
    ''' </summary>
    ''' <remarks></remarks>
    Sub New()
        ' Both fields stay Nothing, so Размер reports 0 by 0, every effect throws and Записать
        ' writes no file.
        _Тип = ТипКартинки.Пустая
    End Sub

    Sub New(ByVal ИсходнаяКартинка As BitmapSource)
        ' The source is stored by reference, neither copied nor frozen.
        Me.m_BitmapSource = ИсходнаяКартинка
        _Тип = ТипКартинки.BitmapSource
    End Sub
    Sub New(ByVal ИсходнаяКартинка As BitmapImage)
        ' A BitmapImage is kept as the BitmapSource form, just like the general BitmapSource
        ' overload.
        Me.m_BitmapSource = ИсходнаяКартинка
        _Тип = ТипКартинки.BitmapSource
    End Sub

    Sub New(ByVal ИсходнаяКартинка As Bitmap)
        ' The caller's Bitmap is stored, not copied; a later Dispose or ПреобразоватьТип disposes
        ' this very object, so the caller must not keep using it on its own.
        Me.m_Bitmap = ИсходнаяКартинка
        _Тип = ТипКартинки.Bitmap
    End Sub

    Sub New(ByVal ИсходнаяКартинка As Image)
        ' New Bitmap(Image) draws the image into a fresh raster, so the picture owns an
        ' independent copy and the caller keeps its own image.
        Me.m_Bitmap = New Bitmap(ИсходнаяКартинка)
        _Тип = ТипКартинки.Bitmap
    End Sub

    Sub New(ByVal ИсходнаяКартинка As Image, ByVal НоваяШирина As Integer, ByVal НоваяВысота As Integer)
        ' Builds a copy stretched to the given size with no aspect-ratio handling: a 400x300 image
        ' with 200 and 150 becomes a 200x150 bitmap.
        Me.m_Bitmap = New Bitmap(ИсходнаяКартинка, New System.Drawing.Size(НоваяШирина, НоваяВысота))
        _Тип = ТипКартинки.Bitmap
    End Sub

    Sub New(ByVal ПолноеИмяФайла As String, Optional ByVal ТребуемыйВнутреннийТипКартинки As ТипКартинки = ТипКартинки.Bitmap)
        ' An empty target type is rejected before any file access, so a failed call never leaves a
        ' half-loaded picture.
        If ТребуемыйВнутреннийТипКартинки = ТипКартинки.Пустая Then Throw New Exception("Не верный требуемый тип картинки.")
        ' The extension is lower-cased so that ".PPM" and ".ppm" take the same path.
        Dim Расширение As String = ФС.ПолучитьРасширение(ПолноеИмяФайла).ToLower()
        Dim img As Image = Nothing
        ' The extension is searched for inside the comma-separated list with text comparison; a
        ' hit sends the file to ЧтениеPNM.ReadImage, because the standard decoders below are not
        ' used for these formats.
        If InStr(1, ".ppm,.pgm,.pbm,.pnm,.pam", Расширение, CompareMethod.Text) > 0 Then
            img = ЧтениеPNM.ReadImage(ПолноеИмяФайла)
        End If
        ' A request for BitmapSource builds the WPF form; any other non-empty request builds a
        ' Bitmap.
        If ТребуемыйВнутреннийТипКартинки = ТипКартинки.BitmapSource _
        OrElse Me._Тип = ТипКартинки.BitmapSource Then
            If img IsNot Nothing Then
                ' A decoded PNM image reaches WPF through ToBitmapSource(Image), which copies it
                ' into a temporary Bitmap and converts it through a GDI handle.
                Me.m_BitmapSource = ToBitmapSource(img)
            Else
                ' New Uri needs an absolute path here; a relative file name makes the Uri
                ' constructor throw UriFormatException.
                Me.m_BitmapSource = New BitmapImage(New Uri(ПолноеИмяФайла))
            End If
            Me._Тип = ТипКартинки.BitmapSource
        Else
            If img IsNot Nothing Then
                ' The decoded PNM image is copied into a new Bitmap for the stored form.
                Me.m_Bitmap = New Bitmap(img)
            Else
                ' GDI+ keeps the file locked for the life of this Bitmap, so the same file cannot
                ' be overwritten until the picture is disposed or converted.
                Me.m_Bitmap = New Bitmap(ПолноеИмяФайла)
            End If
            Me._Тип = ТипКартинки.Bitmap
        End If
    End Sub

    Sub New(ByVal Поток As IO.Stream, Optional ByVal ТребуемыйВнутреннийТипКартинки As ТипКартинки = ТипКартинки.Bitmap)
        ' Same rule as the file constructor: an empty target type is refused, and there is no PNM
        ' detection because a stream carries no extension.
        If ТребуемыйВнутреннийТипКартинки = ТипКартинки.Пустая Then Throw New Exception("Не верный требуемый тип картинки.")
        If ТребуемыйВнутреннийТипКартинки = ТипКартинки.BitmapSource _
        OrElse Me._Тип = ТипКартинки.BitmapSource Then
            Dim _BitmapImage As New BitmapImage
            ' StreamSource only takes effect when set between BeginInit and EndInit; EndInit is
            ' where the image is decoded from the stream.
            _BitmapImage.BeginInit()
            _BitmapImage.StreamSource = Поток
            _BitmapImage.EndInit()
            Me.m_BitmapSource = _BitmapImage
            Me._Тип = ТипКартинки.BitmapSource
        Else
            ' A GDI+ Bitmap built from a stream may keep reading from it, so the caller should
            ' keep the stream open for as long as the picture uses this Bitmap.
            Me.m_Bitmap = New Bitmap(Поток)
            Me._Тип = ТипКартинки.Bitmap
        End If
    End Sub

    Sub New(ByVal ПолноеИмяФайла As String, ByVal ИспользоватьКоррекциюЦвета As Boolean)
        ' Always builds the Bitmap form; the flag is handed straight to the GDI+ constructor that
        ' applies embedded color-correction data.
        Me.m_Bitmap = New Bitmap(ПолноеИмяФайла, ИспользоватьКоррекциюЦвета)
        Me._Тип = ТипКартинки.Bitmap
    End Sub

    Sub New(ByVal type As Type, ByVal resource As String)
        ' Loads an image resource embedded in the assembly of the given type, looked up by name
        ' through Bitmap's resource constructor.
        Me.m_Bitmap = New Bitmap(type, resource)
        Me._Тип = ТипКартинки.Bitmap
    End Sub

    Sub New(ByVal Поток As IO.Stream, ByVal ИспользоватьКоррекциюЦвета As Boolean)
        Me.m_Bitmap = New Bitmap(Поток, ИспользоватьКоррекциюЦвета)
        Me._Тип = ТипКартинки.Bitmap
    End Sub

    Sub New(ByVal Ширина As Integer, ByVal Высота As Integer)
        ' Creates a blank raster of the given size in GDI+'s default 32-bit ARGB format; a zero or
        ' negative size makes the Bitmap constructor throw ArgumentException.
        Me.m_Bitmap = New Bitmap(Ширина, Высота)
        Me._Тип = ТипКартинки.Bitmap
    End Sub

    Sub New(ByVal Ширина As Integer, ByVal Высота As Integer, ByVal ФорматПикселей As Imaging.PixelFormat)
        ' The pixel format is kept as given; the effects still lock the pixels as 24-bit RGB and
        ' rely on LockBits to convert on the way in and out.
        Me.m_Bitmap = New Bitmap(Ширина, Высота, ФорматПикселей)
        Me._Тип = ТипКартинки.Bitmap
    End Sub

    Sub New(ByVal Ширина As Integer, ByVal Высота As Integer, ByVal g As Graphics)
        ' The new bitmap takes its resolution from the given Graphics object.
        Me.m_Bitmap = New Bitmap(Ширина, Высота, g)
        Me._Тип = ТипКартинки.Bitmap
    End Sub
#End Region

#Region " Свойства экземпляра "

    ''' <summary>
    ''' Returns the pixel size of whichever form is set, checking the Bitmap first; an empty picture
    ''' gives 0 by 0.
    ''' </summary>
    Public ReadOnly Property Размер As Размер
        Get
            Dim Ширина As Double = 0
            Dim Высота As Double = 0
            ' For the WPF form PixelWidth and PixelHeight are used rather than the DPI-scaled
            ' Width and Height, so a 200-pixel image reports 200 at any resolution.
            If (Me.m_Bitmap IsNot Nothing) Then
                Ширина = Me.m_Bitmap.Width
                Высота = Me.m_Bitmap.Height
            ElseIf (Me.m_BitmapSource IsNot Nothing) Then
                Ширина = Me.m_BitmapSource.PixelWidth
                Высота = Me.m_BitmapSource.PixelHeight
            End If
            Размер = New Размер(Ширина, Высота)
        End Get
    End Property

    Public ReadOnly Property Ширина As Double
        Get
            Ширина = 0
            ' Same precedence as Размер: the Bitmap first, then the BitmapSource, otherwise 0.
            If (Me.m_Bitmap IsNot Nothing) Then
                Ширина = Me.m_Bitmap.Width
            ElseIf (Me.m_BitmapSource IsNot Nothing) Then
                Ширина = Me.m_BitmapSource.PixelWidth
            End If
        End Get
    End Property

    Public ReadOnly Property Высота As Double
        Get
            Высота = 0
            ' Same precedence as Ширина, reading the heights.
            If (Me.m_Bitmap IsNot Nothing) Then
                Высота = Me.m_Bitmap.Height
            ElseIf (Me.m_BitmapSource IsNot Nothing) Then
                Высота = Me.m_BitmapSource.PixelHeight
            End If
        End Get
    End Property

    Public ReadOnly Property Тип As ТипКартинки
        Get
            ' Reports the tag only; it does not check that the matching field actually holds an
            ' image.
            Return Me._Тип
        End Get
    End Property

    Friend ReadOnly Property Bitmap As Bitmap
        Get
            ' Hands out the live object, not a copy, so code that disposes or edits it changes
            ' this picture.
            Return Me.m_Bitmap
        End Get
    End Property

    Friend ReadOnly Property BitmapSource As BitmapSource
        Get
            ' Also hands out the live object; for a Bitmap-form picture this is Nothing.
            Return Me.m_BitmapSource
        End Get
    End Property
#End Region

    Sub ПреобразоватьТип(ByVal НовыйТип As ТипКартинки)
        ' Asking for the current type does nothing. Converting from Пустая to another type matches
        ' neither branch below, so the picture stays empty.
        If НовыйТип = Me._Тип Then Exit Sub
        If НовыйТип = ТипКартинки.Пустая Then
            ' Only the Bitmap is disposed, since it holds unmanaged GDI+ memory; the BitmapSource
            ' is simply dropped.
            If Me.m_Bitmap IsNot Nothing Then
                Me.m_Bitmap.Dispose()
                Me.m_Bitmap = Nothing
            End If
            If Me.m_BitmapSource IsNot Nothing Then
                Me.m_BitmapSource = Nothing
            End If
            Me._Тип = НовыйТип
            Return
        End If

        If Me._Тип = ТипКартинки.Bitmap OrElse Me._Тип = ТипКартинки.Bitmap Then
            ' ToBitmapSource builds the WPF copy from a temporary GDI bitmap handle and returns
            ' Nothing when that handle conversion raises Win32Exception.
            Me.m_BitmapSource = ToBitmapSource(Me.m_Bitmap)
            ' A failed conversion keeps the picture as a Bitmap.
            If Me.m_BitmapSource Is Nothing Then Throw New Exception("Не удалось преобразовать картинку в BitmapSource.")
            ' The old Bitmap is disposed because the new BitmapSource holds its own pixels, and
            ' the field is cleared so Размер and the effects see only the new form.
            Me.m_Bitmap.Dispose()
            Me.m_Bitmap = Nothing
            Me._Тип = ТипКартинки.BitmapSource
        ElseIf Me._Тип = ТипКартинки.BitmapSource OrElse Me._Тип = ТипКартинки.BitmapSource Then
            ' The rebuilt Bitmap is always 32-bit premultiplied ARGB, whatever pixel format the
            ' BitmapSource had.
            Me.m_Bitmap = ToBitmap(Me.m_BitmapSource)
            Me.m_BitmapSource = Nothing
            Me._Тип = ТипКартинки.Bitmap
        End If
    End Sub

    ''' <summary>
    ''' В зависимости от того, какое расширение задано в параметре, здесь будет создаваться соответствующий тип файла в двоичных данных.
    ''' </summary>
    ''' <param name="РасширениеТипаФайла">Здесь может быть указано расширение или полное имя файла, из которого будет однозначно получено расширение.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <EnglishAlias("GetBinaryData")>
    Function ПолучитьДвоичныеДанные(ByVal РасширениеТипаФайла As String) As ДвоичныеДанные
        ' The encoded bytes are gathered in memory and handed back through
        ' ЗакрытьИПолучитьДвоичныеДанные.
        Dim ПотокВПамяти As New ПотокВПамяти
        ' The parameter may be a bare extension or a full file name; either way only the
        ' lower-cased extension is compared, so "Photo.JPG" selects JPEG.
        Dim Расширение As String = ФС.ПолучитьРасширение(РасширениеТипаФайла).ToLower()
        If Me._Тип = Перфолента.ТипКартинки.Bitmap Then
            Dim imgFormat As ImageFormat
            ' GDI+ table: only the listed spellings are matched, and any other extension, ".tif"
            ' and ".bmp" alike, yields BMP data.
            If Расширение = ".jpg" OrElse Расширение = ".jpeg" Then
                imgFormat = System.Drawing.Imaging.ImageFormat.Jpeg
            ElseIf Расширение = ".png" Then
                imgFormat = System.Drawing.Imaging.ImageFormat.Png
            ElseIf Расширение = ".tiff" Then
                imgFormat = System.Drawing.Imaging.ImageFormat.Tiff
            ElseIf Расширение = ".gif" Then
                imgFormat = System.Drawing.Imaging.ImageFormat.Gif
            ElseIf Расширение = ".wmf" Then
                imgFormat = System.Drawing.Imaging.ImageFormat.Wmf
            ElseIf Расширение = ".emf" Then
                imgFormat = System.Drawing.Imaging.ImageFormat.Emf
            ElseIf Расширение = ".ico" OrElse Расширение = ".icon" Then
                imgFormat = System.Drawing.Imaging.ImageFormat.Icon
            Else
                imgFormat = System.Drawing.Imaging.ImageFormat.Bmp
            End If
            ' The whole Bitmap is encoded into the memory stream in the chosen format.
            Me.m_Bitmap.Save(ПотокВПамяти, imgFormat)
        ElseIf Me._Тип = ТипКартинки.BitmapSource Then
            ' WPF table: it has no metafile or icon entries but adds ".wmp" for the WPF Windows
            ' Media Photo encoder; anything else yields BMP.
            Dim encoder As BitmapEncoder
            If Расширение = ".jpg" OrElse Расширение = ".jpeg" Then
                encoder = New JpegBitmapEncoder()
            ElseIf Расширение = ".png" Then
                encoder = New PngBitmapEncoder()
            ElseIf Расширение = ".tiff" Then
                encoder = New TiffBitmapEncoder()
            ElseIf Расширение = ".gif" Then
                encoder = New GifBitmapEncoder()
            ElseIf Расширение = ".wmp" Then
                encoder = New WmpBitmapEncoder()
            Else
                encoder = New BmpBitmapEncoder()
            End If
            ' The BitmapSource is wrapped as the single frame the encoder writes.
            encoder.Frames.Add(BitmapFrame.Create(Me.m_BitmapSource))
            encoder.Save(ПотокВПамяти)
        End If
        ' For an empty picture neither branch writes, so this returns whatever the untouched
        ' stream yields.
        Return ПотокВПамяти.ЗакрытьИПолучитьДвоичныеДанные()
    End Function

    ''' <summary>
    ''' В зависимости от расширения файла, указанного в параметре, в диск будет записан соответствующий тип графического изображения.
    ''' </summary>
    ''' <param name="ПолноеИмяФайла">Полное имя фала, в которое будет записано это изображение.</param>
    ''' <remarks></remarks>
    <EnglishAlias("Write")>
    Sub Записать(ByVal ПолноеИмяФайла As String)
        ' Uses the same two extension tables as ПолучитьДвоичныеДанные, so a file name and its
        ' binary export always get the same format.
        Dim Расширение As String = ФС.ПолучитьРасширение(ПолноеИмяФайла).ToLower()
        If Me._Тип = ТипКартинки.Bitmap Then
            Dim imgFormat As ImageFormat
            If Расширение = ".jpg" OrElse Расширение = ".jpeg" Then
                imgFormat = ImageFormat.Jpeg
            ElseIf Расширение = ".png" Then
                imgFormat = ImageFormat.Png
            ElseIf Расширение = ".tiff" Then
                imgFormat = ImageFormat.Tiff
            ElseIf Расширение = ".gif" Then
                imgFormat = ImageFormat.Gif
            ElseIf Расширение = ".wmf" Then
                imgFormat = ImageFormat.Wmf
            ElseIf Расширение = ".emf" Then
                imgFormat = ImageFormat.Emf
            ElseIf Расширение = ".ico" OrElse Расширение = ".icon" Then
                imgFormat = ImageFormat.Icon
            Else
                imgFormat = ImageFormat.Bmp
            End If
            ' GDI+ opens the file itself; saving over the file this Bitmap was loaded from fails
            ' while GDI+ still holds that file open.
            Me.m_Bitmap.Save(ПолноеИмяФайла, imgFormat)
        ElseIf Me._Тип = ТипКартинки.BitmapSource Then
            ' FileMode.Create truncates an existing file, and the Using block closes the stream
            ' even when encoding throws. For an empty picture neither branch runs and no file is
            ' created.
            Using FileStream1 As FileStream = New FileStream(ПолноеИмяФайла, FileMode.Create)
                Dim encoder As BitmapEncoder
                If Расширение = ".jpg" OrElse Расширение = ".jpeg" Then
                    encoder = New JpegBitmapEncoder()
                ElseIf Расширение = ".png" Then
                    encoder = New PngBitmapEncoder()
                ElseIf Расширение = ".tiff" Then
                    encoder = New TiffBitmapEncoder()
                ElseIf Расширение = ".gif" Then
                    encoder = New GifBitmapEncoder()
                ElseIf Расширение = ".wmp" Then
                    encoder = New WmpBitmapEncoder()
                Else
                    encoder = New BmpBitmapEncoder()
                End If
                encoder.Frames.Add(BitmapFrame.Create(Me.m_BitmapSource))
                encoder.Save(FileStream1)
            End Using
        End If
    End Sub

#Region " Преобразование между Bitmap и BitmapSource "

    ''' <summary>
    ''' Copies WPF pixels straight into locked GDI+ memory instead of re-encoding, so the result is
    ''' always Format32bppPArgb.
    ''' </summary>
    Friend Shared Function ToBitmap(ByVal source As BitmapSource) As Bitmap
        ' CopyPixels copies in the source's own format, so a 24-bit source, such as a decoded
        ' JPEG, is first converted to the premultiplied BGRA of the bitmap.
        source = New FormatConvertedBitmap(source, System.Windows.Media.PixelFormats.Pbgra32, Nothing, 0)
        ' The target is created in the same premultiplied 32-bit layout the converted source
        ' produces, so bytes can be copied without per-pixel work.
        Dim bmp As New Bitmap(
          source.PixelWidth,
          source.PixelHeight,
          Imaging.PixelFormat.Format32bppPArgb)
        ' The whole bitmap is locked write-only, because every byte is overwritten by CopyPixels.
        Dim data = bmp.LockBits(
          New Rectangle(Point.Empty, bmp.Size),
          Imaging.ImageLockMode.WriteOnly,
          System.Drawing.Imaging.PixelFormat.Format32bppPArgb)
        ' Int32Rect.Empty copies the whole source. The buffer size is Height times Stride, using
        ' GDI's stride: a 10x5 image has a stride of 40 and a 200-byte buffer, and 4-byte pixels
        ' never need row padding.
        source.CopyPixels(
          System.Windows.Int32Rect.Empty,
          data.Scan0,
          data.Height * data.Stride,
          data.Stride)
        ' UnlockBits commits the copied pixels; the bitmap must not be drawn or saved while it is
        ' locked.
        bmp.UnlockBits(data)
        Return bmp
    End Function
    ''' <summary>
    ''' Converts by encoding the BitmapSource as BMP in memory and decoding it with GDI+, so the
    ''' pixel format is whatever the BMP decoder picks, not ToBitmap's fixed 32-bit layout.
    ''' </summary>
    Friend Shared Function ToBitmap2(source As BitmapSource) As Bitmap
        ' Convert
        Dim result As Bitmap
        Using outStream As MemoryStream = New MemoryStream
            ' from System.Windows.Media.Imaging.BitmapSource to System.Drawing.Bitmap 
            Dim enc As BitmapEncoder = New BmpBitmapEncoder()
            enc.Frames.Add(BitmapFrame.Create(source))
            enc.Save(outStream)
            result = New Bitmap(outStream)

        End Using
        Return result
    End Function
    Friend Shared Function ToBitmapSource(ByVal source As Image) As BitmapSource
        ' Any Image, a metafile included, is first drawn into a temporary Bitmap so the
        ' handle-based overload can take it; the temporary copy is disposed once converted.
        Dim b As New Bitmap(source)
        Dim bs As BitmapSource = ToBitmapSource(b)
        b.Dispose()
        Return bs
    End Function
    Friend Shared Function ToBitmapSource(ByVal source As Bitmap) As BitmapSource
        Dim bs As BitmapSource = Nothing
        ' GetHbitmap creates a new GDI object that the garbage collector does not track, so the
        ' Finally block deletes it whether the conversion succeeds, raises the caught
        ' Win32Exception or raises anything else, which still propagates.
        Dim ip As IntPtr = source.GetHbitmap()
        Try
            ' IntPtr.Zero means no palette, Int32Rect.Empty takes the whole bitmap, and
            ' FromEmptyOptions keeps the original size.
            bs = System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(ip, IntPtr.Zero, System.Windows.Int32Rect.Empty, BitmapSizeOptions.FromEmptyOptions())
        Catch ex As Win32Exception
            bs = Nothing
        Finally
            NativeHelper.DeleteObject(ip)
        End Try
        Return bs
    End Function
    Friend Shared Function ToBitmapSource2(source As Bitmap) As BitmapSource
        ' Convert
        Dim result As BitmapSource
        Using outStream As MemoryStream = New MemoryStream()
            ' from System.Drawing.Bitmap to System.Windows.Media.Imaging.BitmapSource 
            source.Save(outStream, ImageFormat.Bmp)
            ' Save leaves the stream positioned at its end, so it is rewound or the decoder would
            ' find no data.
            outStream.Position = 0
            Dim bi As BitmapImage = New BitmapImage()
            bi.BeginInit()
            ' OnLoad makes EndInit read the whole stream at once, so the stream can be disposed at
            ' End Using without losing the image.
            bi.CacheOption = BitmapCacheOption.OnLoad
            bi.StreamSource = outStream
            bi.EndInit()
            ' Freezing makes the result immutable and usable from threads other than the one that
            ' created it.
            bi.Freeze()
            result = bi
        End Using
        Return result
    End Function

#End Region

#Region " Реализация операторов приведения типов "

    Public Overloads Shared Widening Operator CType(ByVal Значение As Bitmap) As Картинка
        ' The Bitmap is shared, not copied, through the Bitmap constructor.
        Return New Картинка(Значение)
    End Operator
    Public Overloads Shared Widening Operator CType(ByVal Значение As BitmapSource) As Картинка
        ' The BitmapSource is shared, not copied.
        Return New Картинка(Значение)
    End Operator
    Public Overloads Shared Widening Operator CType(ByVal Значение As Image) As Картинка
        ' An Image goes through the copying constructor, so the picture does not own the caller's
        ' object.
        Return New Картинка(Значение)
    End Operator

    Public Overloads Shared Widening Operator CType(ByVal Значение As Картинка) As Bitmap
        ' Returns Nothing for an empty picture; a Nothing Картинка fails with
        ' NullReferenceException on the Тип access.
        If Значение.Тип = ТипКартинки.Пустая Then Return Nothing
        If Значение.Тип = ТипКартинки.Bitmap Then
            ' A Bitmap-form picture returns its own stored object, so disposing the result
            ' disposes the picture's pixels.
            Return Значение.Bitmap
        ElseIf Значение.Тип = ТипКартинки.BitmapSource Then
            ' A BitmapSource-form picture returns a new 32-bit premultiplied Bitmap on each cast,
            ' and that object belongs to the caller.
            Return ToBitmap(Значение.BitmapSource)
        End If
        Return Nothing
    End Operator
    Public Overloads Shared Widening Operator CType(ByVal Значение As Картинка) As BitmapSource
        If Значение.Тип = ТипКартинки.Пустая Then Return Nothing
        If Значение.Тип = ТипКартинки.Bitmap Then
            ' A Bitmap-form picture is converted anew on each cast, and the result is Nothing when
            ' the GDI handle conversion raised Win32Exception.
            Return ToBitmapSource(Значение.Bitmap)
        ElseIf Значение.Тип = ТипКартинки.BitmapSource Then
            ' A BitmapSource-form picture returns its stored object itself.
            Return Значение.BitmapSource
        End If
        Return Nothing
    End Operator
    Public Overloads Shared Widening Operator CType(ByVal Значение As Картинка) As Image
        If Значение.Тип = ТипКартинки.Пустая Then Return Nothing
        If Значение.Тип = ТипКартинки.Bitmap Then
            ' Same rules as the cast to Bitmap, since a Bitmap is an Image: the stored object for
            ' the Bitmap form, a new copy for the WPF form.
            Return Значение.Bitmap
        ElseIf Значение.Тип = ТипКартинки.BitmapSource Then
            Return ToBitmap(Значение.BitmapSource)
        End If
        Return Nothing
    End Operator

#End Region

#Region "Эффекты картинки"

    ''' <summary>
    ''' Steps p over the padding at the end of a row of a 24 bpp lock; False once p reaches pEnd.
    ''' </summary>
    Private Shared Function ЕстьПиксель(ByVal bmData As BitmapData, ByRef p As IntPtr, ByVal pEnd As Long) As Boolean
        ' Example: a 24-bit row 5 pixels wide holds 15 bytes in a 16-byte stride. When the offset
        ' within the row reaches 15, p jumps the one padding byte to the next row. When Width*3
        ' equals Stride, as at width 4, the offset never reaches Width*3 and p runs straight on.
        If (CLng(p) - CLng(bmData.Scan0)) Mod bmData.Stride = bmData.Width * 3 Then p += bmData.Stride - bmData.Width * 3
        ' The walk stops on exact equality: after the last row's padding is skipped, p equals
        ' Scan0 plus Stride*Height, which is pEnd, so callers must step p by exactly 3 bytes per
        ' pixel.
        Return CLng(p) <> pEnd
    End Function

#Region "Bilevel"
    ''' <summary>
    '''   Apply bi-level effect
    ''' </summary>
    <EnglishAlias("EffectBiTonal")>
    Public Sub ЭффектДвухцветное(ByVal ПорогЯркости As Short, ByVal СветлыйЦвет As Цвет, ByVal ТемныйЦвет As Цвет)
        ' Like every effect below, this checks m_Bitmap rather than _Тип; a BitmapSource-form
        ' picture must first be converted with ПреобразоватьТип(ТипКартинки.Bitmap).
        If Me.m_Bitmap Is Nothing Then Throw New Exception("Метод применим только к картинке типа ТипКартинки.Bitmap.")
        ' check source
        ApplyBiTonal(Me.m_Bitmap, ПорогЯркости, СветлыйЦвет, ТемныйЦвет)
    End Sub

    ''' <summary>
    '''   Apply bi-level effect
    ''' </summary>
    ''' <param name="bmp"> Bitmap source </param>
    ''' <param name="thresholdValue"> Threshold value 0-768 </param>
    ''' <param name="upperColor"> White tones </param>
    ''' <param name="lowerColor"> Dark tones </param>
    Private Shared Sub ApplyBiTonal(ByRef bmp As Bitmap, ByVal thresholdValue As Short, ByVal upperColor As Drawing.Color, ByVal lowerColor As Drawing.Color)
        ' Channel sums run from 0 to 765. A threshold outside 0 to 768 returns before the lock and
        ' leaves the image unchanged.
        Const MAX_LEVEL As Integer = 256 + 256 + 256
        If thresholdValue >= 0 AndAlso thresholdValue <= MAX_LEVEL Then
            ' Locking as 24bppRgb gives a converted buffer for any stored format, with the changes
            ' written back at UnlockBits; within each pixel the bytes are blue, green, red at
            ' offsets 0, 1 and 2.
            Dim bmData As BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format24bppRgb)
            Dim pData As IntPtr = bmData.Scan0
            ' One byte past the last row's padding, which is where ЕстьПиксель ends the walk.
            Dim pEnd As Long = CLng(pData) + bmData.Stride * bmData.Height
            While ЕстьПиксель(bmData, pData, pEnd)
                ' CInt on the first byte makes the sum Integer arithmetic, so three bytes adding
                ' up to 765 cannot overflow Byte. Example: (100,120,80) sums to 300, so with a
                ' threshold of 384 the pixel takes the dark color.
                If CInt(Marshal.ReadByte(pData)) + Marshal.ReadByte(pData + 1) + Marshal.ReadByte(pData + 2) <= thresholdValue Then
                    Marshal.WriteByte(pData + 2, lowerColor.R)
                    Marshal.WriteByte(pData + 1, lowerColor.G)
                    Marshal.WriteByte(pData, lowerColor.B)
                Else
                    Marshal.WriteByte(pData + 2, upperColor.R)
                    Marshal.WriteByte(pData + 1, upperColor.G)
                    Marshal.WriteByte(pData, upperColor.B)
                End If
                pData += 3
            End While
            bmp.UnlockBits(bmData)
        End If
    End Sub
#End Region

#Region "Brightness"
    ''' <summary>
    '''   Apply brightness effect
    ''' </summary>
    <EnglishAlias("EffectBrightness")>
    Public Sub ЭффектЯркость(ByVal ЗначениеЯркости As Byte)
        If Me.m_Bitmap Is Nothing Then Throw New Exception("Метод применим только к картинке типа ТипКартинки.Bitmap.")
        ' check source
        ApplyBrightness(Me.m_Bitmap, ЗначениеЯркости)
    End Sub

    ''' <summary>
    '''   Apply brightness effect
    ''' </summary>
    ''' <param name="bmp"> Bitmap source </param>
    ''' <param name="brightnessValue"> Brightness value 0:255 </param>
    Private Shared Sub ApplyBrightness(ByRef bmp As Bitmap, ByVal brightnessValue As Byte)
        ' The value is a Byte, so this only ever brightens; the checks against zero never fire.
        ' Example: a channel of 200 plus 100 clips to 255, while 30 plus 100 becomes 130.
        Dim bmData As BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format24bppRgb)
        Dim pData As IntPtr = bmData.Scan0
        Dim pEnd As Long = CLng(pData) + bmData.Stride * bmData.Height
        Dim temp As Integer = 0
        While ЕстьПиксель(bmData, pData, pEnd)
            temp = CInt(Marshal.ReadByte(pData + 2)) + brightnessValue
            If temp < 0 Then temp = 0
            If temp > 255 Then temp = 255
            Marshal.WriteByte(pData + 2, CByte(temp))
            temp = CInt(Marshal.ReadByte(pData + 1)) + brightnessValue
            If temp < 0 Then temp = 0
            If temp > 255 Then temp = 255
            Marshal.WriteByte(pData + 1, CByte(temp))
            temp = CInt(Marshal.ReadByte(pData)) + brightnessValue
            If temp < 0 Then temp = 0
            If temp > 255 Then temp = 255
            Marshal.WriteByte(pData, CByte(temp))
            pData += 3
        End While
        bmp.UnlockBits(bmData)
    End Sub
#End Region

#Region "ColorFilter"
    ''' <summary>
    '''   Apply color filter
    ''' </summary>
    <EnglishAlias("EffectColorOverlay")>
    Public Sub ЭффектНаложениеЦвета(ByVal ЦветПодкрашивания As Цвет)
        If Me.m_Bitmap Is Nothing Then Throw New Exception("Метод применим только к картинке типа ТипКартинки.Bitmap.")
        ' check source
        ApplyColor(Me.m_Bitmap, ЦветПодкрашивания)
    End Sub

    ''' <summary>
    '''   Apply filter with specified color
    ''' </summary>
    ''' <param name="bmp"> Bitmap source </param>
    ''' <param name="c"> Color for filter </param>
    Private Shared Sub ApplyColor(ByRef bmp As Bitmap, ByVal c As Drawing.Color)
        ' Each channel gets the matching component of the color added and clipped at 255: pixel
        ' (R10,G200,B50) with color (0,100,0) becomes (10,255,50).
        Dim bmData As BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format24bppRgb)
        Dim pData As IntPtr = bmData.Scan0
        Dim pEnd As Long = CLng(pData) + bmData.Stride * bmData.Height
        Dim temp As Integer = 0
        While ЕстьПиксель(bmData, pData, pEnd)
            temp = CInt(Marshal.ReadByte(pData + 2)) + c.R
            If temp < 0 Then temp = 0
            If temp > 255 Then temp = 255
            Marshal.WriteByte(pData + 2, CByte(temp))
            temp = CInt(Marshal.ReadByte(pData + 1)) + c.G
            If temp < 0 Then temp = 0
            If temp > 255 Then temp = 255
            Marshal.WriteByte(pData + 1, CByte(temp))
            temp = CInt(Marshal.ReadByte(pData)) + c.B
            If temp < 0 Then temp = 0
            If temp > 255 Then temp = 255
            Marshal.WriteByte(pData, CByte(temp))
            pData += 3
        End While

        bmp.UnlockBits(bmData)
    End Sub
#End Region

#Region "ColorDistance"
    ''' <summary>
    ''' Apply color distance effect (2D granular filter)
    ''' </summary>
    <EnglishAlias("EffectColorExtraction")>
    Public Sub ЭффектИзвлечениеЦвета(ByVal ПорогСоответствияИзвлекаемогоЦвета As Integer, ByVal ИзвлекаемыйЦвет As Цвет, ByVal ЦветФона As Цвет)
        If Me.m_Bitmap Is Nothing Then Throw New Exception("Метод применим только к картинке типа ТипКартинки.Bitmap.")
        ' check source
        ApplyColorExtraction(Me.m_Bitmap, ПорогСоответствияИзвлекаемогоЦвета, ИзвлекаемыйЦвет, ЦветФона)
    End Sub

    ''' <summary>
    ''' Apply color distance effect (2D granular filter)
    ''' </summary>
    ''' <param name="bmp">Source image</param>
    ''' <param name="threshold">Distance value</param>
    ''' <param name="extractionColor">Color that need to be extract</param>
    ''' <param name="otherPixelsColor">Color that will apply over other pixels</param>
    Private Shared Sub ApplyColorExtraction(ByRef bmp As Bitmap, ByVal threshold As Integer, ByVal extractionColor As Drawing.Color, ByVal otherPixelsColor As Drawing.Color)
        Dim bmData As BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format24bppRgb)

        ' Matching compares only channel sums, not per-channel distance: extracting pure red (sum
        ' 255) also keeps pure blue pixels, whose sum is also 255.
        Dim extraction As Integer = CInt(extractionColor.R) + extractionColor.G + extractionColor.B
        Dim pData As IntPtr = bmData.Scan0
        Dim pEnd As Long = CLng(pData) + bmData.Stride * bmData.Height
        While ЕстьПиксель(bmData, pData, pEnd)
            Dim total As Integer = CInt(Marshal.ReadByte(pData)) + Marshal.ReadByte(pData + 1) + Marshal.ReadByte(pData + 2)
            ' Pixels at or beyond the threshold are painted with the background color and nearer
            ' ones keep their color, so a threshold of 0 paints every pixel.
            If Math.Abs(total - extraction) >= threshold Then
                Marshal.WriteByte(pData, otherPixelsColor.B)
                Marshal.WriteByte(pData + 1, otherPixelsColor.G)
                Marshal.WriteByte(pData + 2, otherPixelsColor.R)
            End If
            pData += 3
        End While
        bmp.UnlockBits(bmData)
    End Sub
#End Region

#Region "ColorFilterSubstitution"
    ''' <summary>
    ''' Apply color filter substitution
    ''' </summary>
    <EnglishAlias("EffectColorSubstitution")>
    Public Sub ЭффектЗаменаЦвета(ByVal ПорогСоответствияЗаменяемогоЦвета As Integer, ByVal ЗаменяемыйЦвет As Цвет, ByVal НовыйЦвет As Цвет)
        If Me.m_Bitmap Is Nothing Then Throw New Exception("Метод применим только к картинке типа ТипКартинки.Bitmap.")
        ApplyColorSubstitution(Me.m_Bitmap, ПорогСоответствияЗаменяемогоЦвета, ЗаменяемыйЦвет, НовыйЦвет)
    End Sub

    ''' <summary>
    ''' Apply color filter substitution
    ''' </summary>
    ''' <param name="bmp">Bitmap source</param>
    ''' <param name="threshold">Distance value</param>
    ''' <param name="sourceColor">Color that have to be replaced</param>
    ''' <param name="newColor">New color</param>
    Private Shared Sub ApplyColorSubstitution(ByRef bmp As Bitmap, ByVal threshold As Integer, ByVal sourceColor As Drawing.Color, ByVal newColor As Drawing.Color)
        Dim bmData As BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format24bppRgb)
        Dim pData As IntPtr = bmData.Scan0
        Dim pEnd As Long = CLng(pData) + bmData.Stride * bmData.Height

        ' Uses the same sum-only matching as color extraction, with the test reversed.
        Dim source As Integer = CInt(sourceColor.R) + sourceColor.G + sourceColor.B

        While ЕстьПиксель(bmData, pData, pEnd)
            Dim total As Integer = CInt(Marshal.ReadByte(pData)) + Marshal.ReadByte(pData + 1) + Marshal.ReadByte(pData + 2)
            ' Only pixels strictly nearer than the threshold are replaced: a threshold of 0
            ' replaces nothing, and 1 replaces only pixels with exactly the same sum.
            If Math.Abs(source - total) < threshold Then
                Marshal.WriteByte(pData, newColor.B)
                Marshal.WriteByte(pData + 1, newColor.G)
                Marshal.WriteByte(pData + 2, newColor.R)
            End If
            pData += 3
        End While
        bmp.UnlockBits(bmData)
    End Sub
#End Region

#Region "Contrast"
    ''' <summary>
    '''   Apply contrast effect
    ''' </summary>
    <EnglishAlias("EffectContrast")>
    Public Sub ЭффектКонтрастность(ByVal ЗначениеКонтрастности As SByte)
        If Me.m_Bitmap Is Nothing Then Throw New Exception("Метод применим только к картинке типа ТипКартинки.Bitmap.")
        ApplyContrast(Me.m_Bitmap, ЗначениеКонтрастности)
    End Sub

    ''' <summary>
    ''' Apply contrast effect
    ''' </summary>
    ''' <param name="bmp">Bitmap source</param>
    ''' <param name="contrastValue">Contrast value -100:100</param>
    Private Shared Sub ApplyContrast(ByRef bmp As Bitmap, ByVal contrastValue As SByte)
        ' Values outside -100 to 100 return without touching the image.
        If contrastValue >= -100 AndAlso contrastValue <= 100 Then
            Dim bmData As BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format24bppRgb)
            Dim pData As IntPtr = bmData.Scan0
            Dim pEnd As Long = CLng(pData) + bmData.Stride * bmData.Height

            Dim temp As Double = 0

            ' The factor is squared: 0 gives 1 and leaves pixels unchanged, 50 gives 2.25, and
            ' -100 gives 0.
            Dim contrast As Double = (100.0 + contrastValue) / 100.0

            contrast *= contrast

            While ЕстьПиксель(bmData, pData, pEnd)
                temp = Marshal.ReadByte(pData) / 255.0

                temp -= 0.5

                ' Each channel is stretched around mid-grey: with factor 2.25, 200 maps to 0.784,
                ' then 0.284, then 0.639, then 1.139, then 290.5, which clips to 255.
                temp *= contrast

                temp += 0.5

                temp *= 255

                If temp < 0 Then
                    temp = 0
                ElseIf temp > 255 Then
                    temp = 255
                End If

                ' CByte rounds halves to even, so at -100 every channel becomes 127.5 and is
                ' written as 128, an even grey.
                Marshal.WriteByte(pData, CByte(temp))

                temp = Marshal.ReadByte(pData + 1) / 255.0

                temp -= 0.5

                temp *= contrast

                temp += 0.5

                temp *= 255

                If temp < 0 Then
                    temp = 0
                ElseIf temp > 255 Then
                    temp = 255
                End If

                Marshal.WriteByte(pData + 1, CByte(temp))

                temp = Marshal.ReadByte(pData + 2) / 255.0

                temp -= 0.5

                temp *= contrast

                temp += 0.5

                temp *= 255

                If temp < 0 Then
                    temp = 0
                ElseIf temp > 255 Then
                    temp = 255
                End If

                Marshal.WriteByte(pData + 2, CByte(temp))
                pData += 3
            End While
            bmp.UnlockBits(bmData)
        End If
    End Sub
#End Region

#Region "Emboss"
    ''' <summary>
    '''   Apply emboss effect
    ''' </summary>
    <EnglishAlias("EffectEmboss")>
    Public Sub ЭффектТиснение()
        If Me.m_Bitmap Is Nothing Then Throw New Exception("Метод применим только к картинке типа ТипКартинки.Bitmap.")
        ApplyEmbossLaplacian(Me.m_Bitmap)
    End Sub

    ''' <summary>
    '''   Convolution filter
    ''' </summary>
    ''' <param name="bmp"> Source image </param>
    Private Shared Sub ApplyEmbossLaplacian(ByRef bmp As Bitmap)
        ' Apply(-1) also sets the centre to -1, which is then replaced by 4. The corners stay at
        ' -1 and the sides are set to 0, so the weights sum to 0, and with factor 1 a flat area
        ' comes out as the offset, 127.
        Dim m As New ConvolutionMatrix()
        m.Apply(-1)
        m.TopMid = 0
        m.MidLeft = 0
        m.MidRight = 0
        m.BottomMid = 0
        m.Pixel = 4
        m.Offset = 127

        Dim conv As New Convolution()
        conv.Matrix = m
        ' Convolution3x3 edits bmp in place, leaving its one-pixel border unchanged.
        conv.Convolution3x3(bmp)
    End Sub

    ''' <summary>
    ''' Holds nine 3x3 weights plus a divisor (Factor) and a value added after the division
    ''' (Offset); all of them are read once at the start of each convolution.
    ''' </summary>
    Private Class ConvolutionMatrix
        Private m_TopLeft As Integer
        Private m_TopMid As Integer
        Private m_TopRight As Integer
        Private m_MidLeft As Integer
        Private m_MidRight As Integer
        Private m_BottomLeft As Integer
        Private m_BottomMid As Integer
        Private m_BottomRight As Integer
        Private m_Pixel As Integer
        Private m_Factor As Integer
        Private m_Offset As Integer

        ''' <summary>
        ''' The defaults give an identity kernel: centre 1, factor 1, all other weights and the
        ''' offset 0.
        ''' </summary>
        Public Sub New()
            Pixel = 1
            Factor = 1
        End Sub

        ''' <summary>
        '''   Set all values for Top, Mid and Bottom
        ''' </summary>
        ''' <param name="Val"> value </param>
        Public Sub Apply(ByVal Val As Integer)
            ' Apply also sets Pixel, so callers must set the centre weight after calling Apply, as
            ' every shown caller does.
            TopLeft = Val
            TopMid = Val
            TopRight = Val
            MidLeft = Val
            MidRight = Val
            BottomLeft = Val
            BottomMid = Val
            BottomRight = Val
            Pixel = Val
        End Sub

        Public Property TopLeft() As Integer
            Get
                Return m_TopLeft
            End Get
            Set(ByVal value As Integer)
                m_TopLeft = value
            End Set
        End Property
        Public Property TopMid() As Integer
            Get
                Return m_TopMid
            End Get
            Set(ByVal value As Integer)
                m_TopMid = value
            End Set
        End Property
        Public Property TopRight() As Integer
            Get
                Return m_TopRight
            End Get
            Set(ByVal value As Integer)
                m_TopRight = value
            End Set
        End Property
        Public Property MidLeft() As Integer
            Get
                Return m_MidLeft
            End Get
            Set(ByVal value As Integer)
                m_MidLeft = value
            End Set
        End Property
        Public Property MidRight() As Integer
            Get
                Return m_MidRight
            End Get
            Set(ByVal value As Integer)
                m_MidRight = value
            End Set
        End Property
        Public Property BottomLeft() As Integer
            Get
                Return m_BottomLeft
            End Get
            Set(ByVal value As Integer)
                m_BottomLeft = value
            End Set
        End Property
        Public Property BottomMid() As Integer
            Get
                Return m_BottomMid
            End Get
            Set(ByVal value As Integer)
                m_BottomMid = value
            End Set
        End Property
        Public Property BottomRight() As Integer
            Get
                Return m_BottomRight
            End Get
            Set(ByVal value As Integer)
                m_BottomRight = value
            End Set
        End Property
        Public Property Pixel() As Integer
            Get
                Return m_Pixel
            End Get
            Set(ByVal value As Integer)
                m_Pixel = value
            End Set
        End Property
        Public Property Factor() As Integer
            Get
                Return m_Factor
            End Get
            Set(ByVal value As Integer)
                m_Factor = value
            End Set
        End Property

        Public Property Offset() As Integer
            Get
                Return m_Offset
            End Get
            Set(ByVal value As Integer)
                m_Offset = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Applies a ConvolutionMatrix to a bitmap; Matrix must be set before Convolution3x3 runs, or
    ''' the first read of it fails.
    ''' </summary>
    Private Class Convolution
        Private m_Matrix As ConvolutionMatrix

        Public Property Matrix() As ConvolutionMatrix
            Get
                Return m_Matrix
            End Get
            Set(ByVal value As ConvolutionMatrix)
                m_Matrix = value
            End Set
        End Property

        Public Sub Convolution3x3(ByRef bmp As Bitmap)

            Dim factor As Integer = Matrix.Factor
            ' A zero divisor leaves the image untouched, as when mean removal or sharpen get a
            ' weight of 8, or the Gaussian blur gets -12.
            If factor = 0 Then
                Return
            End If

            Dim pixel As Integer = 0
            Dim Offset As Integer = Matrix.Offset
            Dim TopLeft As Integer = Matrix.TopLeft
            Dim TopMid As Integer = Matrix.TopMid
            Dim TopRight As Integer = Matrix.TopRight
            Dim MidLeft As Integer = Matrix.MidLeft
            Dim MidRight As Integer = Matrix.MidRight
            Dim BottomLeft As Integer = Matrix.BottomLeft
            Dim BottomMid As Integer = Matrix.BottomMid
            Dim BottomRight As Integer = Matrix.BottomRight
            Dim pivot As Integer = Matrix.Pixel

            ' Reads come from this clone, so each output uses the original neighbours rather than
            ' values already rewritten earlier in the same pass.
            Dim sourceImg As Bitmap = CType(bmp.Clone(), Bitmap)

            Dim bmData As BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format24bppRgb)
            Dim _sourceData As BitmapData = sourceImg.LockBits(New Rectangle(0, 0, sourceImg.Width, sourceImg.Height), ImageLockMode.ReadOnly, Imaging.PixelFormat.Format24bppRgb)

            Dim pTargetData As IntPtr = bmData.Scan0
            Dim pSourceData As IntPtr = _sourceData.Scan0

            Dim stride As Integer = bmData.Stride
            Dim strideX As Integer = stride * 2
            ' The window's top-left corner covers only positions where all 3x3 pixels exist; an
            ' image narrower or shorter than 3 pixels gets no iterations at all.
            Dim width As Integer = bmp.Width - 2
            Dim height As Integer = bmp.Height - 2
            Dim pEnd As Long = CLng(pTargetData) + bmData.Stride * bmData.Height

            For i As Integer = 0 To height - 1
                For j As Integer = 0 To width - 1
                    ' Red
                    pixel = (Marshal.ReadByte(pSourceData + 2) * TopLeft + Marshal.ReadByte(pSourceData + 5) * TopMid + Marshal.ReadByte(pSourceData + 8) * TopRight + (Marshal.ReadByte(pSourceData + 2 + stride) * MidLeft + Marshal.ReadByte(pSourceData + 5 + stride) * pivot + Marshal.ReadByte(pSourceData + 8 + stride) * MidRight) + (Marshal.ReadByte(pSourceData + 2 + strideX) * BottomLeft + Marshal.ReadByte(pSourceData + 5 + strideX) * BottomMid + Marshal.ReadByte(pSourceData + 8 + strideX) * BottomRight)) \ factor + Offset

                    If pixel < 0 Then
                        pixel = 0
                    ElseIf pixel > 255 Then
                        pixel = 255
                    End If

                    ' The result lands on the window's centre, one row down and one pixel right,
                    ' so offset 5 is the red byte of that middle pixel.
                    Marshal.WriteByte(pTargetData + 5 + stride, CByte(pixel))

                    ' Green
                    pixel = (Marshal.ReadByte(pSourceData + 1) * TopLeft + Marshal.ReadByte(pSourceData + 4) * TopMid + Marshal.ReadByte(pSourceData + 7) * TopRight + (Marshal.ReadByte(pSourceData + 1 + stride) * MidLeft + Marshal.ReadByte(pSourceData + 4 + stride) * pivot + Marshal.ReadByte(pSourceData + 7 + stride) * MidRight) + (Marshal.ReadByte(pSourceData + 1 + strideX) * BottomLeft + Marshal.ReadByte(pSourceData + 4 + strideX) * BottomMid + Marshal.ReadByte(pSourceData + 7 + strideX) * BottomRight)) \ factor + Offset

                    If pixel < 0 Then
                        pixel = 0
                    ElseIf pixel > 255 Then
                        pixel = 255
                    End If

                    Marshal.WriteByte(pTargetData + 4 + stride, CByte(pixel))

                    ' Blue
                    pixel = (Marshal.ReadByte(pSourceData) * TopLeft + Marshal.ReadByte(pSourceData + 3) * TopMid + Marshal.ReadByte(pSourceData + 6) * TopRight + (Marshal.ReadByte(pSourceData + stride) * MidLeft + Marshal.ReadByte(pSourceData + 3 + stride) * pivot + Marshal.ReadByte(pSourceData + 6 + stride) * MidRight) + (Marshal.ReadByte(pSourceData + strideX) * BottomLeft + Marshal.ReadByte(pSourceData + 3 + strideX) * BottomMid + Marshal.ReadByte(pSourceData + 6 + strideX) * BottomRight)) \ factor + Offset

                    If pixel < 0 Then
                        pixel = 0
                    ElseIf pixel > 255 Then
                        pixel = 255
                    End If

                    Marshal.WriteByte(pTargetData + 3 + stride, CByte(pixel))

                    pTargetData += 3
                    pSourceData += 3
                Next
                ' After the inner loop the pointers sit width*3 bytes into the row, so this moves
                ' them to the start of the next row, padding included.
                pTargetData += stride - width * 3
                pSourceData += stride - width * 3
            Next

            bmp.UnlockBits(bmData)
            ' Both locks are released; the clone is only read, so its lock was taken read-only.
            sourceImg.UnlockBits(_sourceData)
        End Sub
    End Class
#End Region

#Region "FlipOverTwoAxes"
    ''' <summary>
    '''   Apply flip over two axes effect
    ''' </summary>
    <EnglishAlias("EffectFlipOverTwoAxes")>
    Public Sub ЭффектПереворотПоДвумОсям()
        If Me.m_Bitmap Is Nothing Then Throw New Exception("Метод применим только к картинке типа ТипКартинки.Bitmap.")
        ApplyBothFlip(Me.m_Bitmap)
    End Sub

    ''' <summary>
    '''   Flip vertical and horizontal axes
    ''' </summary>
    ''' <param name="bmp"> Bitmap source </param>
    Private Shared Sub ApplyBothFlip(ByRef bmp As Bitmap)

        Dim sourceImg As Bitmap = CType(bmp.Clone(), Bitmap)

        Dim bmData As BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format24bppRgb)
        Dim _sourceData As BitmapData = sourceImg.LockBits(New Rectangle(0, 0, sourceImg.Width, sourceImg.Height), ImageLockMode.ReadOnly, Imaging.PixelFormat.Format24bppRgb)

        Dim width As Integer = bmp.Width
        Dim height As Integer = bmp.Height

        Dim stride As Integer = bmData.Stride
        Dim pData As IntPtr = bmData.Scan0
        Dim pSourceData As IntPtr = _sourceData.Scan0

        Dim pEnd As Long = CLng(pData) + bmData.Stride * bmData.Height

        Dim position As Integer = 0

        Dim px As Integer
        Dim py As Integer

        Dim sourceOffset As Integer = 0
        Dim ix As Integer = 0
        Dim iy As Integer = 0

        While ЕстьПиксель(bmData, pData, pEnd)

            ' ЕстьПиксель skips the padding, so the pixel counter alone gives the column and row.
            ' Example, 4x3 image: pixel (0,0) reads source (3,2).
            px = position Mod width
            py = position \ width

            ix = width - (px + 1)
            iy = height - (py + 1)

            If ix < 0 AndAlso ix >= width Then
                ix = 0
            End If

            If iy < 0 AndAlso iy >= height Then
                iy = 0
            End If

            ' The source offset reuses the target's stride, which is valid because both buffers
            ' are locked from same-size images in the same 24-bit format.
            sourceOffset = iy * stride + ix * 3

            Marshal.WriteByte(pData, Marshal.ReadByte(pSourceData + sourceOffset))
            Marshal.WriteByte(pData + 1, Marshal.ReadByte(pSourceData + sourceOffset + 1))
            Marshal.WriteByte(pData + 2, Marshal.ReadByte(pSourceData + sourceOffset + 2))

            pData += 3
            position += 1
        End While
        bmp.UnlockBits(bmData)
        sourceImg.UnlockBits(_sourceData)
    End Sub
#End Region

#Region "FlipHorizontal"
    ''' <summary>
    '''   Apply flip horizontal effect
    ''' </summary>
    <EnglishAlias("EffectFlipHorizontal")>
    Public Sub ЭффектПереворотПоГоризонтали()
        If Me.m_Bitmap Is Nothing Then Throw New Exception("Метод применим только к картинке типа ТипКартинки.Bitmap.")
        ApplyHorizontalFlip(Me.m_Bitmap)
    End Sub

    ''' <summary>
    '''   Flip Horizontal
    ''' </summary>
    ''' <param name="bmp"> Bitmap source </param>
    Private Shared Sub ApplyHorizontalFlip(ByRef bmp As Bitmap)
        '   Temporal bitmap for get the original decomposition
        Dim sourceImg As Bitmap = CType(bmp.Clone(), Bitmap)

        '   Image buffer
        Dim bmData As BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format24bppRgb)
        Dim _sourceData As BitmapData = sourceImg.LockBits(New Rectangle(0, 0, sourceImg.Width, sourceImg.Height), ImageLockMode.ReadOnly, Imaging.PixelFormat.Format24bppRgb)

        Dim width As Integer = bmp.Width
        Dim stride As Integer = bmData.Stride
        Dim pData As IntPtr = bmData.Scan0
        Dim pSourceData As IntPtr = _sourceData.Scan0
        Dim pEnd As Long = CLng(pData) + bmData.Stride * bmData.Height
        Dim position As Integer = 0
        Dim px As Integer
        Dim sourceOffset As Integer = 0
        Dim ix As Integer = 0
        While ЕстьПиксель(bmData, pData, pEnd)
            px = position Mod width
            Dim py As Integer = position \ width
            ' Mirrors the column within the same row: with width 5, column 0 reads column 4 and
            ' column 2 reads itself.
            ix = width - (px + 1)
            If ix < 0 AndAlso ix >= width Then
                ix = 0
            End If
            sourceOffset = py * stride + ix * 3
            Marshal.WriteByte(pData, Marshal.ReadByte(pSourceData + sourceOffset))
            Marshal.WriteByte(pData + 1, Marshal.ReadByte(pSourceData + sourceOffset + 1))
            Marshal.WriteByte(pData + 2, Marshal.ReadByte(pSourceData + sourceOffset + 2))
            pData += 3
            position += 1
        End While
        bmp.UnlockBits(bmData)
        sourceImg.UnlockBits(_sourceData)
    End Sub
#End Region

#Region "FlipVertical"
    ''' <summary>
    '''   Apply flip vertical effect
    ''' </summary>
    <EnglishAlias("EffectFlipVertical")>
    Public Sub ЭффектПереворотПоВертикали()
        If Me.m_Bitmap Is Nothing Then Throw New Exception("Метод применим только к картинке типа ТипКартинки.Bitmap.")
        ApplyVerticalFlip(Me.m_Bitmap)
    End Sub

    ''' <summary>
    '''   Flip vertical
    ''' </summary>
    ''' <param name="bmp"> Bitmap source </param>
    Private Shared Sub ApplyVerticalFlip(ByRef bmp As Bitmap)

        '   Temporal bitmap for get the original decomposition
        Dim sourceImg As Bitmap = CType(bmp.Clone(), Bitmap)

        '   Image buffer
        Dim bmData As BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format24bppRgb)
        Dim _sourceData As BitmapData = sourceImg.LockBits(New Rectangle(0, 0, sourceImg.Width, sourceImg.Height), ImageLockMode.ReadOnly, Imaging.PixelFormat.Format24bppRgb)

        Dim width As Integer = bmp.Width
        Dim height As Integer = bmp.Height

        Dim stride As Integer = bmData.Stride
        Dim pData As IntPtr = bmData.Scan0
        Dim pSourceData As IntPtr = _sourceData.Scan0

        Dim pEnd As Long = CLng(pData) + bmData.Stride * bmData.Height

        Dim position As Integer = 0

        Dim px As Integer
        Dim py As Integer

        Dim sourceOffset As Integer = 0
        Dim iy As Integer = 0

        While ЕстьПиксель(bmData, pData, pEnd)

            px = position Mod width
            py = position \ width

            ' Mirrors the row and keeps the column: with height 3, rows 0 and 2 swap and row 1
            ' stays.
            iy = height - (py + 1)

            If iy < 0 AndAlso iy >= height Then
                iy = 0
            End If

            sourceOffset = iy * stride + px * 3

            Marshal.WriteByte(pData, Marshal.ReadByte(pSourceData + sourceOffset))
            Marshal.WriteByte(pData + 1, Marshal.ReadByte(pSourceData + sourceOffset + 1))
            Marshal.WriteByte(pData + 2, Marshal.ReadByte(pSourceData + sourceOffset + 2))

            pData += 3
            position += 1
        End While
        bmp.UnlockBits(bmData)
        sourceImg.UnlockBits(_sourceData)
    End Sub
#End Region

#Region "Gamma"
    ''' <summary>
    '''   Apply gamma correction effect
    ''' </summary>
    <EnglishAlias("EffectGamma")>
    Public Sub ЭффектГамма(ByVal КрасныйКомпонент As Double, ByVal ЗеленыйКомпонент As Double, ByVal СинийКомпонент As Double)
        If Me.m_Bitmap Is Nothing Then Throw New Exception("Метод применим только к картинке типа ТипКартинки.Bitmap.")
        ApplyGamma(Me.m_Bitmap, КрасныйКомпонент, ЗеленыйКомпонент, СинийКомпонент)
    End Sub

    ''' <summary>
    '''   Apply gamma correction
    ''' </summary>
    ''' <param name="bmp"> Bimtap source </param>
    ''' <param name="redComponent"> Red component </param>
    ''' <param name="greenComponent"> Green component </param>
    ''' <param name="blueComponent"> Blue component </param>
    Private Shared Sub ApplyGamma(ByRef bmp As Bitmap, ByVal redComponent As Double, ByVal greenComponent As Double, ByVal blueComponent As Double)
        ' If any one component lies outside 0.2 to 5, the whole call returns and the image is
        ' untouched.
        If redComponent < 0.2 OrElse redComponent > 5 Then
            Return
        End If
        If greenComponent < 0.2 OrElse greenComponent > 5 Then
            Return
        End If
        If blueComponent < 0.2 OrElse blueComponent > 5 Then
            Return
        End If

        Dim red As Integer = 0
        Dim green As Integer = 0
        Dim blue As Integer = 0

        Dim bmData As BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format24bppRgb)
        Dim pData As IntPtr = bmData.Scan0
        Dim pEnd As Long = CLng(pData) + bmData.Stride * bmData.Height

        While ЕстьПиксель(bmData, pData, pEnd)

            ' Each channel becomes 255*(v/255)^(1/g), rounded by adding 0.5 and truncating: with g
            ' = 2, 64 gives 0.251, then 0.501, then 127.75 + 0.5, so 128. Components above 1
            ' brighten and below 1 darken.
            blue = CInt(Math.Truncate(255.0 * (Marshal.ReadByte(pData) / 255.0) ^ (1.0 / blueComponent) + 0.5))
            green = CInt(Math.Truncate(255.0 * (Marshal.ReadByte(pData + 1) / 255.0) ^ (1.0 / greenComponent) + 0.5))
            red = CInt(Math.Truncate(255.0 * (Marshal.ReadByte(pData + 2) / 255.0) ^ (1.0 / redComponent) + 0.5))

            ' Since v never exceeds 255, the result stays within 255, and Math.Min only guards
            ' that limit.
            Marshal.WriteByte(pData, CByte(Math.Min(255, blue)))
            ' B
            Marshal.WriteByte(pData + 1, CByte(Math.Min(255, green)))
            ' G
            Marshal.WriteByte(pData + 2, CByte(Math.Min(255, red)))
            ' R
            pData += 3
        End While
        bmp.UnlockBits(bmData)
    End Sub
#End Region

#Region "GaussianBlur"
    ''' <summary>
    '''   Apply gaussian blur effect
    ''' </summary>
    <EnglishAlias("EffectGaussianBlur")>
    Public Sub ЭффектРазмытиеПоГауссу(ByVal СтепеньРазмытия As System.Int32)
        If Me.m_Bitmap Is Nothing Then Throw New Exception("Метод применим только к картинке типа ТипКартинки.Bitmap.")
        ApplyGaussianBlur(Me.m_Bitmap, СтепеньРазмытия)
    End Sub

    ''' <summary>
    '''   Apply gaussian blur with weight
    ''' </summary>
    ''' <param name="bmp"> Bitmap source </param>
    ''' <param name="Weight"> Weight value </param>
    Private Shared Sub ApplyGaussianBlur(ByRef bmp As Bitmap, ByVal Weight As Integer)
        ' Kernel: corners 1, sides 2, centre Weight. The factor Weight+12 equals the sum of the
        ' weights, so flat areas keep their value.
        Dim m As New ConvolutionMatrix()
        m.Apply(1)
        m.Pixel = Weight
        m.TopMid = 2
        m.MidLeft = 2
        m.MidRight = 2
        m.BottomMid = 2
        m.Factor = Weight + 12

        Dim conv As New Convolution()
        conv.Matrix = m
        conv.Convolution3x3(bmp)
    End Sub
#End Region

#Region "Grayscale"
    ''' <summary>
    '''   Apply grayscale effect
    ''' </summary>
    <EnglishAlias("EffectGrayscale")>
    Public Sub ЭффектОттенкиСерого()
        If Me.m_Bitmap Is Nothing Then Throw New Exception("Метод применим только к картинке типа ТипКартинки.Bitmap.")
        ApplyGrayscale(Me.m_Bitmap)
    End Sub

    ''' <summary>
    '''   Paint it on grayscale
    ''' </summary>
    ''' <param name="bmp"> Bimtap source </param>
    Private Shared Sub ApplyGrayscale(ByRef bmp As Bitmap)
        Dim bmData As BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format24bppRgb)

        Dim pData As IntPtr = bmData.Scan0
        Dim pEnd As Long = CLng(pData) + bmData.Stride * bmData.Height

        Dim gray As Object

        While ЕстьПиксель(bmData, pData, pEnd)
            ' Luma weights 0.299, 0.587 and 0.114 for red, green and blue, truncated: pure red
            ' (255,0,0) becomes 76 in all three channels.
            gray = Math.Truncate(0.299R * Marshal.ReadByte(pData + 2) + 0.587R * Marshal.ReadByte(pData + 1) + 0.114R * Marshal.ReadByte(pData))
            Marshal.WriteByte(pData, CByte(gray))
            Marshal.WriteByte(pData + 1, CByte(gray))
            Marshal.WriteByte(pData + 2, CByte(gray))
            pData += 3
        End While
        bmp.UnlockBits(bmData)
    End Sub
#End Region

#Region "GridPixelate"
    ''' <summary>
    '''   Apply pixelate grid effect
    ''' </summary>
    <EnglishAlias("EffectGridPixelization")>
    Public Sub ЭффектСеточнаяПикселизация(ByVal ШиринаКлетки As Integer, ByVal ВысотаКлетки As Integer)
        If Me.m_Bitmap Is Nothing Then Throw New Exception("Метод применим только к картинке типа ТипКартинки.Bitmap.")
        ApplyGridPixelate(Me.m_Bitmap, New System.Drawing.Size(ШиринаКлетки, ВысотаКлетки))
    End Sub

    ''' <summary>
    '''   Grid Pixelate
    ''' </summary>
    ''' <param name="bmp"> Bitmap source </param>
    ''' <param name="squareSize"> Size of square </param>
    Private Shared Sub ApplyGridPixelate(ByRef bmp As Bitmap, ByVal squareSize As System.Drawing.Size)

        '   Temporal bitmap for get the original decomposition
        Dim sourceImg As Bitmap = CType(bmp.Clone(), Bitmap)

        '   Image buffer
        Dim bmData As BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format24bppRgb)
        Dim _sourceData As BitmapData = sourceImg.LockBits(New Rectangle(0, 0, sourceImg.Width, sourceImg.Height), ImageLockMode.ReadOnly, Imaging.PixelFormat.Format24bppRgb)

        Dim pData As IntPtr = bmData.Scan0
        Dim pSourceData As IntPtr = _sourceData.Scan0

        Dim pEnd As Long = CLng(pData) + bmData.Stride * bmData.Height

        Dim sourceOffset As Integer = 0
        Dim position As Integer = 0

        Dim px As Integer = 0
        Dim py As Integer = 0

        Dim stride As Integer = bmData.Stride

        Dim width As Integer = bmp.Width
        Dim height As Integer = bmp.Height

        Dim squareWidth As Integer = squareSize.Width
        Dim squareHeight As Integer = squareSize.Height

        Dim offsetX As Integer = 0
        Dim offsetY As Integer = 0

        While ЕстьПиксель(bmData, pData, pEnd)

            px = position Mod width
            py = position \ width

            ' Example, cell width 4: a column with px Mod 4 = 0 reads column 0; columns 1 to 3
            ' read column 4; 5 to 7 read column 8. A cell size of 0 makes Mod throw
            ' DivideByZeroException.
            offsetX = squareWidth - (px Mod squareWidth)
            offsetY = squareHeight - (py Mod squareHeight)

            If offsetX = squareWidth Then
                offsetX = px + -px
            ElseIf offsetX > 0 AndAlso offsetX < width Then
                offsetX = px + offsetX
            End If

            If offsetY = squareHeight Then
                offsetY = py + -py
            ElseIf offsetY > 0 AndAlso offsetY < height Then
                offsetY = py + offsetY
            End If

            ' A pixel whose computed source lies outside the image keeps its value; with width 10
            ' and cell 4, column 9 would read column 12 and so is left as it was.
            If offsetX >= 0 AndAlso offsetX < width AndAlso offsetY >= 0 AndAlso offsetY < height Then
                sourceOffset = offsetY * stride + offsetX * 3

                Marshal.WriteByte(pData, Marshal.ReadByte(pSourceData + sourceOffset))
                Marshal.WriteByte(pData + 1, Marshal.ReadByte(pSourceData + sourceOffset + 1))
                Marshal.WriteByte(pData + 2, Marshal.ReadByte(pSourceData + sourceOffset + 2))

            End If

            pData += 3
            position += 1
        End While
        bmp.UnlockBits(bmData)
        sourceImg.UnlockBits(_sourceData)
    End Sub
#End Region

#Region "Invert"
    ''' <summary>
    '''   Apply invert effect
    ''' </summary>
    <EnglishAlias("EffectNegative")>
    Public Sub ЭффектНегатив()
        If Me.m_Bitmap Is Nothing Then Throw New Exception("Метод применим только к картинке типа ТипКартинки.Bitmap.")
        ApplyInvert(Me.m_Bitmap)
    End Sub

    ''' <summary>
    '''   Invert effect of image
    ''' </summary>
    ''' <param name="bmp"> Bitmap source </param>
    Private Shared Sub ApplyInvert(ByRef bmp As Bitmap)
        '   Image buffer
        Dim bmData As BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format24bppRgb)
        Dim pData As IntPtr = bmData.Scan0
        Dim pEnd As Long = CLng(pData) + bmData.Stride * bmData.Height
        While ЕстьПиксель(bmData, pData, pEnd)
            Marshal.WriteByte(pData, CByte(255 - Marshal.ReadByte(pData)))
            Marshal.WriteByte(pData + 1, CByte(255 - Marshal.ReadByte(pData + 1)))
            Marshal.WriteByte(pData + 2, CByte(255 - Marshal.ReadByte(pData + 2)))
            pData += 3
        End While
        bmp.UnlockBits(bmData)
    End Sub
#End Region

#Region "MeanRemoval"

    ''' <summary>
    '''   Apply rough sharpen effect
    ''' </summary>
    <EnglishAlias("EffectRoughSharpeness")>
    Public Sub ЭффектГрубаяРезкость(ByVal СтепеньРезкости As Integer)
        If Me.m_Bitmap Is Nothing Then Throw New Exception("Метод применим только к картинке типа ТипКартинки.Bitmap.")
        ApplyMeanRemoval(Me.m_Bitmap, СтепеньРезкости)
    End Sub

    ''' <summary>
    '''   Remove mean values
    ''' </summary>
    ''' <param name="bmp"> Bitmap source </param>
    ''' <param name="weight"> Weight value </param>
    Private Shared Sub ApplyMeanRemoval(ByRef bmp As Bitmap, ByVal weight As Integer)
        Dim m As New ConvolutionMatrix()
        m.Apply(-1)
        m.Pixel = weight
        m.Factor = weight - 8

        Dim conv As New Convolution()
        conv.Matrix = m
        conv.Convolution3x3(bmp)

    End Sub
#End Region

#Region "Pixelate"
    ''' <summary>
    '''   Apply pixelate effect
    ''' </summary>
    <EnglishAlias("EffectPixelization")>
    Public Sub ЭффектПикселизация(ByVal ШиринаКлетки As Integer, ByVal ВысотаКлетки As Integer)
        If Me.m_Bitmap Is Nothing Then Throw New Exception("Метод применим только к картинке типа ТипКартинки.Bitmap.")
        ApplyNormalPixelate(Me.m_Bitmap, New System.Drawing.Size(ШиринаКлетки, ВысотаКлетки))
    End Sub

    ''' <summary>
    '''   Pixelate
    ''' </summary>
    ''' <param name="bmp"> Bitmap source </param>
    ''' <param name="squareSize"> Size of square </param>
    Private Shared Sub ApplyNormalPixelate(ByRef bmp As Bitmap, ByVal squareSize As System.Drawing.Size)

        '   Temporal bitmap for get the original decomposition
        Dim sourceImg As Bitmap = CType(bmp.Clone(), Bitmap)

        '   Image buffer
        Dim bmData As BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format24bppRgb)
        Dim _sourceData As BitmapData = sourceImg.LockBits(New Rectangle(0, 0, sourceImg.Width, sourceImg.Height), ImageLockMode.ReadOnly, Imaging.PixelFormat.Format24bppRgb)

        Dim pData As IntPtr = bmData.Scan0
        Dim pSourceData As IntPtr = _sourceData.Scan0

        Dim pEnd As Long = CLng(pData) + bmData.Stride * bmData.Height

        Dim sourceOffset As Integer = 0
        Dim position As Integer = 0

        Dim px As Integer = 0
        Dim py As Integer = 0

        Dim stride As Integer = bmData.Stride

        Dim width As Integer = bmp.Width
        Dim height As Integer = bmp.Height

        Dim squareWidth As Integer = squareSize.Width
        Dim squareHeight As Integer = squareSize.Height

        Dim offsetX As Integer = 0
        Dim offsetY As Integer = 0

        While ЕстьПиксель(bmData, pData, pEnd)

            px = position Mod width
            py = position \ width

            ' Each pixel reads the top-left pixel of the next cell: with cell width 4, columns 0
            ' to 3 read column 4 and columns 4 to 7 read column 8.
            offsetX = px + (squareWidth - (px Mod squareWidth))
            offsetY = py + (squareHeight - (py Mod squareHeight))

            If offsetX < 0 AndAlso offsetX >= width Then
                offsetX = 0
            End If

            If offsetY < 0 AndAlso offsetY >= height Then
                offsetY = 0
            End If

            ' Pixels of the last cell in each direction, whose next boundary reaches the image
            ' edge, keep their original values.
            If offsetX > 0 AndAlso offsetX < width AndAlso offsetY > 0 AndAlso offsetY < height Then
                sourceOffset = offsetY * stride + offsetX * 3

                Marshal.WriteByte(pData + 0, Marshal.ReadByte(pSourceData + sourceOffset))
                Marshal.WriteByte(pData + 1, Marshal.ReadByte(pSourceData + sourceOffset + 1))
                Marshal.WriteByte(pData + 2, Marshal.ReadByte(pSourceData + sourceOffset + 2))
            End If

            pData += 3
            position += 1
        End While
        bmp.UnlockBits(bmData)
        sourceImg.UnlockBits(_sourceData)
    End Sub
#End Region

#Region "OtsuThreshold"
    ''' <summary>
    '''   Apply Otsu Threshold effect
    ''' </summary>
    <EnglishAlias("EffectOtsuThreshold")>
    Public Sub ЭффектЧернобелоеМетодомОцу()
        If Me.m_Bitmap Is Nothing Then Throw New Exception("Метод применим только к картинке типа ТипКартинки.Bitmap.")
        ApplyOtsuThreshold(Me.m_Bitmap)
    End Sub

    ''' <summary>
    '''   Apply binary filter using Otsu's method
    ''' </summary>
    ''' <param name="bmp"> Bimtap source </param>
    Private Shared Sub ApplyOtsuThreshold(ByRef bmp As Bitmap)
        ' Grayscale runs first so all three channels are equal; the histogram can then read a
        ' single channel, and the 0 to 255 level is tripled to match ApplyThreshold's channel-sum
        ' test.
        ApplyGrayscale(bmp)
        ' Example: an Otsu level of 100 becomes 300, so a grey 100 pixel (sum 300) turns black and
        ' a grey 101 pixel turns white; the largest possible result, 762, stays within the 768
        ' limit.
        ApplyThreshold(bmp, CShort(GetOtsuThreshold(bmp) * 3))
    End Sub

    ''' <summary>
    ''' Counts the pixels whose levels fall in init to end inclusive.
    ''' </summary>
    Private Shared Function PSum(ByVal init As Integer, ByVal [end] As Integer, ByVal hist As Integer()) As Single
        Dim sum As Integer = 0
        For i As Integer = init To [end]
            sum += hist(i)
        Next
        Return sum
    End Function

    ''' <summary>
    ''' Sums level times count over the range in Long: 10 million pixels at level 255 already reach
    ''' 2.55 billion, beyond Integer's range.
    ''' </summary>
    Private Shared Function Mx(ByVal init As Integer, ByVal [end] As Integer, ByVal hist As Integer()) As Single
        Dim sum As Long = 0
        For i As Integer = init To [end]
            sum += (CLng(i) * hist(i))
        Next
        Return sum
    End Function

    ''' <summary>
    ''' Scans indexes 1 to n-2 and keeps the first strict maximum; if no entry is above 0 it returns
    ''' 0.
    ''' </summary>
    Private Shared Function FindMax(ByVal vec As Single(), ByVal n As Integer) As Integer
        Dim maxVec As Single = 0
        Dim idx As Integer = 0
        Dim i As Integer = 1
        While i < n - 1
            If vec(i) > maxVec Then
                maxVec = vec(i)
                idx = i
            End If
            i += 1
        End While
        Return idx
    End Function

    Private Shared Sub GetHistogram(ByVal p As IntPtr, ByVal w As Integer, ByVal h As Integer, ByVal ws As Integer, ByVal hist As Integer())
        ' The array arrives freshly allocated and therefore already zeroed; the counts below only
        ' add to it.
        hist.Initialize()
        For i As Integer = 0 To h - 1
            For j As Integer = 0 To w * 3 - 1 Step 3
                Dim tmp As Integer = i * ws + j
                ' Reads only the first byte of each pixel: j steps by 3 across w*3 bytes, and i*ws
                ' starts each row at its stride, which skips the padding.
                hist(CInt(Marshal.ReadByte(p + tmp))) += 1 ' Even though pixels are RGB we only need to take one color
            Next
        Next
    End Sub

    Private Shared Function GetOtsuThreshold(ByVal bmp As Bitmap) As Integer
        Dim VarB As Single() = New Single(255) {}
        Dim hist As Integer() = New Integer(255) {}
        Dim P1, P2, M1, M2, PixelVariance As Single
        VarB.Initialize()
        Dim bmData As BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.[ReadOnly], PixelFormat.Format24bppRgb)
        GetHistogram(bmData.Scan0, bmp.Width, bmp.Height, bmData.Stride, hist)
        Dim t As Integer = 1
        ' Candidates run from 1 to 254, so VarB(0) and VarB(255) stay 0.
        While t <> 255
            P1 = PSum(0, t, hist)
            P2 = PSum(t + 1, 255, hist)
            PixelVariance = P1 * P2
            ' When one side is empty both the product and M1-M2 are 0; setting the divisor to 1
            ' turns the score into 0 instead of 0/0 = NaN.
            If PixelVariance = 0 Then
                PixelVariance = 1
            End If
            M1 = Mx(0, t, hist) * P2
            M2 = Mx(t + 1, 255, hist) * P1
            ' M1-M2 equals P1*P2*(mean1-mean2), so squaring and dividing by P1*P2 gives the
            ' between-class variance, times the pixel count squared, which FindMax maximises.
            VarB(t) = M1 - M2
            VarB(t) *= VarB(t)
            VarB(t) /= PixelVariance
            t += 1
        End While
        bmp.UnlockBits(bmData)
        Return CByte(FindMax(VarB, 256))
    End Function
#End Region

#Region "RandomJitter"
    ''' <summary>
    '''   Apply random jitter effect
    ''' </summary>
    <EnglishAlias("EffectRandomJitter")>
    Public Sub ЭффектСлучайноеДрожание(ByVal СтепеньДрожания As Int16)
        If Me.m_Bitmap Is Nothing Then Throw New Exception("Метод применим только к картинке типа ТипКартинки.Bitmap.")
        ApplyRandomJitter(Me.m_Bitmap, СтепеньДрожания)
    End Sub

    ''' <summary>
    '''   Random Jitter
    ''' </summary>
    ''' <param name="bmp"> Bitmap source </param>
    ''' <param name="degree"> Jitter degree </param>
    Private Shared Sub ApplyRandomJitter(ByRef bmp As Bitmap, ByVal degree As Short)
        '   Temporal bitmap for get the original decomposition
        Dim sourceImg As Bitmap = CType(bmp.Clone(), Bitmap)

        '   Image buffer
        Dim bmData As BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format24bppRgb)
        Dim _sourceData As BitmapData = sourceImg.LockBits(New Rectangle(0, 0, sourceImg.Width, sourceImg.Height), ImageLockMode.ReadOnly, Imaging.PixelFormat.Format24bppRgb)

        Dim pData As IntPtr = bmData.Scan0
        Dim pSourceData As IntPtr = _sourceData.Scan0

        Dim pEnd As Long = CLng(pData) + bmData.Stride * bmData.Height

        Dim width As Integer = bmp.Width
        Dim height As Integer = bmp.Height
        Dim stride As Integer = bmData.Stride

        Dim position As Integer = 0
        Dim px As Integer = 0
        Dim sourceOffset As Integer = 0
        Dim py As Integer = 0

        Dim offsetX As Integer = 0
        Dim offsetY As Integer = 0

        ' Offsets range over degree values centred near zero: with degree 6, r.Next gives 0 to 5,
        ' so each axis moves by -3 to 2.
        Dim halfDegree As Short = CType(degree \ 2, Short)

        ' A new unseeded Random per call, so repeated calls produce different jitter.
        Dim r As New Random()
        While ЕстьПиксель(bmData, pData, pEnd)
            px = position Mod width
            py = position \ width

            ' A degree of 0 or 1 makes r.Next return 0, so nothing moves; a negative degree makes
            ' r.Next throw ArgumentOutOfRangeException.
            offsetX = px + (r.Next(degree) - halfDegree)
            offsetY = py + (r.Next(degree) - halfDegree)

            ' The strict lower bounds never take row 0 or column 0 as a source, and a pixel whose
            ' jittered source lies outside the image keeps its value.
            If offsetX > 0 AndAlso offsetX < width AndAlso offsetY > 0 AndAlso offsetY < height Then
                sourceOffset = offsetY * stride + offsetX * 3
                Marshal.WriteByte(pData, Marshal.ReadByte(pSourceData + sourceOffset))
                Marshal.WriteByte(pData + 1, Marshal.ReadByte(pSourceData + sourceOffset + 1))
                Marshal.WriteByte(pData + 2, Marshal.ReadByte(pSourceData + sourceOffset + 2))
            End If

            pData += 3
            position += 1
        End While
        bmp.UnlockBits(bmData)
        sourceImg.UnlockBits(_sourceData)
    End Sub
#End Region

#Region "Sepia"
    ''' <summary>
    '''   Apply sepia effect
    ''' </summary>
    <EnglishAlias("EffectSepia")>
    Public Sub ЭффектСепия(ByVal СтепеньЭффекта As Integer)
        If Me.m_Bitmap Is Nothing Then Throw New Exception("Метод применим только к картинке типа ТипКартинки.Bitmap.")
        ApplySepia(Me.m_Bitmap, СтепеньЭффекта)
    End Sub
    ''' <summary>
    '''   Paint it on sepia
    ''' </summary>
    ''' <param name="bmp"> Bimtap source </param>
    ''' <param name="depth"> Red filter depth </param>
    Private Shared Sub ApplySepia(ByRef bmp As Bitmap, ByVal depth As Integer)
        Dim bmData As BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format24bppRgb)
        Dim pData As IntPtr = bmData.Scan0
        Dim pEnd As Long = CLng(pData) + bmData.Stride * bmData.Height

        Dim temp As Integer = 0

        While ЕстьПиксель(bmData, pData, pEnd)
            ' All three channels take the grey value, then red and green are raised from it.
            Marshal.WriteByte(pData, CByte(0.299R * Marshal.ReadByte(pData + 2) + Marshal.ReadByte(pData + 1) * 0.587R + Marshal.ReadByte(pData) * 0.114R))
            Marshal.WriteByte(pData + 1, Marshal.ReadByte(pData))
            Marshal.WriteByte(pData + 2, Marshal.ReadByte(pData))

            ' Red rises by twice the depth and green by the depth, each clipped at 255: grey 100
            ' with depth 20 gives R 140, G 120, B 100.
            temp = Marshal.ReadByte(pData + 2) + depth * 2
            If temp > 255 Then
                temp = 255
            End If
            Marshal.WriteByte(pData + 2, CByte(temp))

            temp = Marshal.ReadByte(pData + 1) + depth
            If temp > 255 Then
                temp = 255
            End If
            Marshal.WriteByte(pData + 1, CByte(temp))

            pData += 3
        End While
        bmp.UnlockBits(bmData)
    End Sub
#End Region

#Region "Sharpen"
    ''' <summary>
    '''   Apply sharpen effect
    ''' </summary>
    <EnglishAlias("EffectSharpen")>
    Public Sub ЭффектРезкость(ByVal СтепеньЭффекта As Integer)
        If Me.m_Bitmap Is Nothing Then Throw New Exception("Метод применим только к картинке типа ТипКартинки.Bitmap.")
        ApplySharpen(Me.m_Bitmap, СтепеньЭффекта)
    End Sub

    ''' <summary>
    '''   Make the image clear
    ''' </summary>
    ''' <param name="bmp"> Bitmap source </param>
    ''' <param name="weight"> Sharpness </param>
    Private Shared Sub ApplySharpen(ByRef bmp As Bitmap, ByVal weight As Integer)
        ' Kernel: corners 0, sides -2, centre weight, divided by weight-8, the sum of the weights,
        ' so flat areas keep their value. Example: weight 11 over flat 100s gives (1100-800)\3 =
        ' 100.
        Dim m As New ConvolutionMatrix()
        m.Apply(0)
        m.Pixel = weight
        m.TopMid = -2
        m.MidLeft = -2
        m.MidRight = -2
        m.BottomMid = -2
        m.Factor = weight - 8

        Dim conv As New Convolution()
        conv.Matrix = m
        conv.Convolution3x3(bmp)
    End Sub
#End Region

#Region "Smooth"
    ''' <summary>
    '''   Apply smooth effect
    ''' </summary>
    <EnglishAlias("EffectSmooth")>
    Public Sub ЭффектСглаживание(ByVal СтепеньЭффекта As Integer)
        If Me.m_Bitmap Is Nothing Then Throw New Exception("Метод применим только к картинке типа ТипКартинки.Bitmap.")
        ApplySmooth(Me.m_Bitmap, СтепеньЭффекта)
    End Sub

    ''' <summary>
    '''   Smooth bitmap
    ''' </summary>
    ''' <param name="bmp"> Bitmap source </param>
    ''' <param name="weight"> Smooth weight </param>
    Private Shared Sub ApplySmooth(ByRef bmp As Bitmap, ByVal weight As Integer)
        ' All eight neighbours weigh 1 and the centre weighs weight, divided by their sum: weight
        ' 1 gives a plain 3x3 average, while weight -8 makes the factor 0 and leaves the image
        ' unchanged.
        Dim m As New ConvolutionMatrix()
        m.Apply(1)
        m.Pixel = weight
        m.Factor = weight + 8

        Dim conv As New Convolution()
        conv.Matrix = m
        conv.Convolution3x3(bmp)
    End Sub
#End Region

#Region "Sphere"
    ''' <summary>
    '''   Apply sphere effect
    ''' </summary>
    <EnglishAlias("EffectSphere")>
    Public Sub ЭффектСфера()
        If Me.m_Bitmap Is Nothing Then Throw New Exception("Метод применим только к картинке типа ТипКартинки.Bitmap.")
        ApplySphere(Me.m_Bitmap)
    End Sub

    ''' <summary>
    '''   Spherical shape
    ''' </summary>
    ''' <param name="bmp"> Bitmap source </param>
    Private Shared Sub ApplySphere(ByRef bmp As Bitmap)

        Dim width As Integer = bmp.Width
        Dim height As Integer = bmp.Height
        Dim stride As Integer = 0

        Dim sourceImg As Bitmap = CType(bmp.Clone(), Bitmap)

        Dim bmData As BitmapData = bmp.LockBits(New Rectangle(0, 0, width, height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format24bppRgb)
        Dim _sourceData As BitmapData = sourceImg.LockBits(New Rectangle(0, 0, sourceImg.Width, sourceImg.Height), ImageLockMode.ReadOnly, Imaging.PixelFormat.Format24bppRgb)

        stride = bmData.Stride

        Dim pData As IntPtr = bmData.Scan0
        Dim pSourceData As IntPtr = _sourceData.Scan0

        Dim pEnd As Long = CLng(pData) + stride * height

        Dim sourceOffset As Integer = 0

        ' The centre of the image; each pixel's distance and angle from it decide where it reads
        ' from.
        Dim ix As Integer = width \ 2
        Dim iy As Integer = height \ 2

        Dim position As Integer = 0
        Dim px As Integer = 0
        Dim py As Integer = 0

        Dim px2 As Integer = 0
        Dim py2 As Integer = 0

        Dim vectorX As Integer = 0
        Dim vectorY As Integer = 0

        Dim vectorDeep As Double = 0
        Dim vectorArc As Double = 0

        While ЕстьПиксель(bmData, pData, pEnd)
            px = position Mod width
            py = position \ width

            px2 = px - ix
            py2 = py - iy

            vectorArc = Math.Atan2(CDbl(py2), CDbl(px2))
            vectorDeep = Math.Sqrt(px2 * px2 + py2 * py2)

            ' Radius r maps to r squared over the larger half-size, so the centre is magnified.
            ' With a 200x100 image the divisor is 100: a pixel 50 away reads from 25 away, and one
            ' 100 away reads from 100.
            vectorDeep *= vectorDeep / Math.Max(ix, iy)

            vectorX = CInt(ix + vectorDeep * Math.Cos(vectorArc))
            vectorY = CInt(iy + vectorDeep * Math.Sin(vectorArc))

            If vectorY < 0 OrElse vectorY >= height OrElse vectorX < 0 OrElse vectorX >= width Then
                vectorX = CInt(vectorY = 0)
            End If

            ' Only sources inside the image are copied; any other pixel keeps its original value.
            If vectorY >= 0 AndAlso vectorY < height AndAlso vectorX >= 0 AndAlso vectorX < width Then
                sourceOffset = vectorY * stride + vectorX * 3

                Marshal.WriteByte(pData + 0, Marshal.ReadByte(pSourceData + sourceOffset))
                Marshal.WriteByte(pData + 1, Marshal.ReadByte(pSourceData + sourceOffset + 1))
                Marshal.WriteByte(pData + 2, Marshal.ReadByte(pSourceData + sourceOffset + 2))
            End If

            pData += 3
            position += 1
        End While
        bmp.UnlockBits(bmData)
        sourceImg.UnlockBits(_sourceData)

    End Sub
#End Region

#Region "Threshold"
    ''' <summary>
    '''   Apply threshold effect
    ''' </summary>
    <EnglishAlias("EffectThreshold")>
    Public Sub ЭффектЧернобелое(ByVal ПорогЯркости As Short)
        If Me.m_Bitmap Is Nothing Then Throw New Exception("Метод применим только к картинке типа ТипКартинки.Bitmap.")
        ApplyThreshold(Me.m_Bitmap, ПорогЯркости)
    End Sub

    ''' <summary>
    '''   Apply binary filter
    ''' </summary>
    ''' <param name="bmp"> Bimtap source </param>
    ''' <param name="thresholdValue"> Threshold value 0-768 </param>
    Private Shared Sub ApplyThreshold(ByRef bmp As Bitmap, ByVal thresholdValue As Short)
        Const MAX_LEVEL As Integer = 256 + 256 + 256
        ' Same 0 to 768 range guard as the bi-tonal effect; outside it the image is unchanged.
        If thresholdValue >= 0 AndAlso thresholdValue <= MAX_LEVEL Then
            Dim bmData As BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format24bppRgb)
            Dim pData As IntPtr = bmData.Scan0
            Dim pEnd As Long = CLng(pData) + bmData.Stride * bmData.Height
            While ЕстьПиксель(bmData, pData, pEnd)
                ' Pixels whose channel sum is at or below the threshold turn black and all others
                ' white: with 384, (100,120,80) summing to 300 turns black.
                If CInt(Marshal.ReadByte(pData)) + Marshal.ReadByte(pData + 1) + Marshal.ReadByte(pData + 2) <= thresholdValue Then
                    Marshal.WriteByte(pData + 2, 0)
                    Marshal.WriteByte(pData + 1, 0)
                    Marshal.WriteByte(pData, 0)
                Else
                    Marshal.WriteByte(pData + 2, 255)
                    Marshal.WriteByte(pData + 1, 255)
                    Marshal.WriteByte(pData, 255)
                End If
                pData += 3
            End While
            bmp.UnlockBits(bmData)
        End If
    End Sub
#End Region

#Region "TimeWarp"
    ''' <summary>
    '''   Apply time warp effect
    ''' </summary>
    <EnglishAlias("EffectPerspective")>
    Public Sub ЭффектПерспетива(ByVal ФакторГлубины As Byte)
        If Me.m_Bitmap Is Nothing Then Throw New Exception("Метод применим только к картинке типа ТипКартинки.Bitmap.")
        ApplyTimeWarp(Me.m_Bitmap, ФакторГлубины)
    End Sub

    ''' <summary>
    '''   Paint it on timewarp
    ''' </summary>
    ''' <param name="bmp"> Bimtap source </param>
    ''' <param name="factor"> Timewarp factor </param>
    Private Shared Sub ApplyTimeWarp(ByRef bmp As Bitmap, ByVal factor As Byte)

        Dim width As Integer = bmp.Width
        Dim height As Integer = bmp.Height
        Dim stride As Integer = 0

        Dim sourceImg As Bitmap = CType(bmp.Clone(), Bitmap)

        Dim bmData As BitmapData = bmp.LockBits(New Rectangle(0, 0, width, height), ImageLockMode.ReadWrite, Imaging.PixelFormat.Format24bppRgb)
        Dim _sourceData As BitmapData = sourceImg.LockBits(New Rectangle(0, 0, sourceImg.Width, sourceImg.Height), ImageLockMode.ReadOnly, Imaging.PixelFormat.Format24bppRgb)

        stride = bmData.Stride

        Dim pData As IntPtr = bmData.Scan0
        Dim pSourceData As IntPtr = _sourceData.Scan0

        Dim pEnd As Long = CLng(pData) + stride * height

        Dim sourceOffset As Integer = 0

        Dim ix As Integer = width \ 2
        Dim iy As Integer = height \ 2

        Dim position As Integer = 0
        Dim px As Integer = 0
        Dim py As Integer = 0

        Dim px2 As Integer = 0
        Dim py2 As Integer = 0

        Dim vectorX As Integer = 0
        Dim vectorY As Integer = 0

        Dim vectorDeep As Double = 0
        Dim vectorArc As Double = 0

        While ЕстьПиксель(bmData, pData, pEnd)
            px = position Mod width
            py = position \ width

            px2 = px - ix
            py2 = py - iy

            vectorArc = Math.Atan2(CDbl(py2), CDbl(px2))
            ' The radius maps to its square root times the factor, so with factor 10 a pixel 100
            ' away reads from 100 away, one 25 away reads from 50 away, and one 400 away reads
            ' from 200 away.
            vectorDeep = Math.Sqrt(Math.Sqrt(px2 * px2 + py2 * py2)) * factor

            vectorX = CInt(ix + vectorDeep * Math.Cos(vectorArc))
            vectorY = CInt(iy + vectorDeep * Math.Sin(vectorArc))

            ' Pixels whose source falls outside the image keep their original value.
            If vectorY >= 0 AndAlso vectorY < height AndAlso vectorX >= 0 AndAlso vectorX < width Then
                sourceOffset = vectorY * stride + vectorX * 3

                Marshal.WriteByte(pData + 0, Marshal.ReadByte(pSourceData + sourceOffset))
                Marshal.WriteByte(pData + 1, Marshal.ReadByte(pSourceData + sourceOffset + 1))
                Marshal.WriteByte(pData + 2, Marshal.ReadByte(pSourceData + sourceOffset + 2))
            End If

            pData += 3
            position += 1
        End While
        bmp.UnlockBits(bmData)
        sourceImg.UnlockBits(_sourceData)
    End Sub
#End Region

#End Region

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The tag is cleared first, so Тип reports an empty picture whatever follows. A second
        ' call finds both fields Nothing and does nothing more.
        Me._Тип = ТипКартинки.Пустая
        If Me.m_Bitmap IsNot Nothing Then
            Me.m_Bitmap.Dispose()
            Me.m_Bitmap = Nothing
        End If
        If Me.m_BitmapSource IsNot Nothing Then
            ' The BitmapSource is disposed only if the object exposes IDisposable; otherwise the
            ' reference is just dropped.
            Dim disposable As IDisposable = TryCast(Me.m_BitmapSource, IDisposable)
            If disposable IsNot Nothing Then disposable.Dispose()
            Me.m_BitmapSource = Nothing
        End If
    End Sub

    <EnglishAlias("Dispose")>
    Public Sub Завершитель()
        ' Завершитель carries the English alias Dispose and forwards to the IDisposable
        ' implementation.
        Me.Dispose()
    End Sub


End Class
