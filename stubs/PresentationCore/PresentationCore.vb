' Stand-in for WPF's PresentationCore under Mono, which has no WPF: it holds only the types and members Картинка names, so Mono can load the class and run its GDI+ paths; every WPF member throws PlatformNotSupportedException. Windows loads the real PresentationCore from the GAC.
Imports System.IO

Namespace System.Windows.Media.Imaging

    Friend Module НетWPF
        Function Ошибка() As Exception
            Return New PlatformNotSupportedException("WPF (PresentationCore) недоступен на этой платформе.")
        End Function
    End Module

    Public MustInherit Class BitmapSource
        Public Overridable ReadOnly Property PixelWidth As Integer
            Get
                Throw Ошибка()
            End Get
        End Property
        Public Overridable ReadOnly Property PixelHeight As Integer
            Get
                Throw Ошибка()
            End Get
        End Property
        Public Overridable Sub CopyPixels(sourceRect As Int32Rect, buffer As IntPtr, bufferSize As Integer, stride As Integer)
            Throw Ошибка()
        End Sub
    End Class

    Public NotInheritable Class BitmapImage
        Inherits BitmapSource
        Public Sub New()
            Throw Ошибка()
        End Sub
        Public Sub New(uriSource As Uri)
            Throw Ошибка()
        End Sub
        ''' <summary>
        ''' These are empty here, whereas in WPF BeginInit and EndInit bracket the setting of
        ''' properties and EndInit loads the image. Neither runs in this stub, because both
        ''' constructors throw.
        ''' </summary>
        Public Sub BeginInit()
        End Sub
        Public Sub EndInit()
        End Sub
        Public Property StreamSource As Stream
        Public Property CacheOption As BitmapCacheOption
    End Class

    Public Enum BitmapCacheOption
        [Default] = 0
        OnDemand = 0
        OnLoad = 1
        None = 2
    End Enum

    Public NotInheritable Class FormatConvertedBitmap
        Inherits BitmapSource
        Public Sub New(source As BitmapSource, destinationFormat As Media.PixelFormat, destinationPalette As BitmapPalette, alphaThreshold As Double)
            Throw Ошибка()
        End Sub
    End Class

    Public NotInheritable Class BitmapPalette
    End Class

    Public MustInherit Class BitmapFrame
        Inherits BitmapSource
        Public Shared Function Create(source As BitmapSource) As BitmapFrame
            Throw Ошибка()
        End Function
    End Class

    Public NotInheritable Class BitmapSizeOptions
        Public Shared Function FromEmptyOptions() As BitmapSizeOptions
            Throw Ошибка()
        End Function
    End Class

    Public MustInherit Class BitmapEncoder
        Friend Sub New()
            Throw Ошибка()
        End Sub
        Public Overridable Property Frames As Collections.Generic.IList(Of BitmapFrame)
        ''' <summary>
        ''' Frames is a plain settable property and Save does nothing here, unlike WPF, where Save
        ''' encodes the frames into the stream. No encoder can be made in this stub, because the
        ''' base constructor throws.
        ''' </summary>
        Public Overridable Sub Save(stream As Stream)
        End Sub
    End Class

    Public NotInheritable Class BmpBitmapEncoder : Inherits BitmapEncoder
    End Class
    Public NotInheritable Class GifBitmapEncoder : Inherits BitmapEncoder
    End Class
    Public NotInheritable Class JpegBitmapEncoder : Inherits BitmapEncoder
    End Class
    Public NotInheritable Class PngBitmapEncoder : Inherits BitmapEncoder
    End Class
    Public NotInheritable Class TiffBitmapEncoder : Inherits BitmapEncoder
    End Class
    Public NotInheritable Class WmpBitmapEncoder : Inherits BitmapEncoder
    End Class

End Namespace

Namespace System.Windows.Media
    Public Structure PixelFormat
    End Structure

    Public NotInheritable Class PixelFormats
        Public Shared ReadOnly Property Pbgra32 As PixelFormat
            Get
                Throw Imaging.Ошибка()
            End Get
        End Property
    End Class
End Namespace

Namespace System.Windows.Interop
    Public NotInheritable Class Imaging
        Public Shared Function CreateBitmapSourceFromHBitmap(bitmap As IntPtr, palette As IntPtr, sourceRect As Int32Rect, sizeOptions As Media.Imaging.BitmapSizeOptions) As Media.Imaging.BitmapSource
            Throw Media.Imaging.Ошибка()
        End Function
    End Class
End Namespace
