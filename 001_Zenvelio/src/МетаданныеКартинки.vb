' Reads an image or video file's embedded metadata once, at construction, into a list of
' MetadataExtractor directories, and answers every later query from that list. The constructor
' picks a reader by file extension. The name and type lookups, the element and error lists and the
' date query all walk the same directories in their stored order, and each hands out tags wrapped
' in the nested element class.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports Microsoft.VisualBasic
Imports MetadataExtractor
Imports MetadataExtractor.Formats.Exif
Imports System.IO

<PerfolentaType>
<EnglishAlias("PictureMetadata")>
Public Class МетаданныеКартинки

	Dim m_Path As String
	''' <summary>
	''' Every query checks this for Nothing first and then answers as if the file held no metadata.
	''' </summary>
	Dim m_directories As IReadOnlyList(Of MetadataExtractor.Directory)
	
	''' <summary> Конструктор
	''' </summary>
	Public Sub New(ПолноеИмяФайла As String)
	
		m_Path = ПолноеИмяФайла
		
		' Lower-casing makes the dotted comparisons below ignore case, so a name ending in ".JPG"
		' takes the JPEG branch.
		Dim ext = ФС.ПолучитьРасширение(m_Path).ToLower()
		
		Try
			' Extensions not listed, ".tif" among them, fall through to the general
			' ImageMetadataReader in the Else branch.
			If ext = ".jpg" OrElse ext = ".jpeg" Then
				m_directories = MetadataExtractor.Formats.Jpeg.JpegMetadataReader.ReadMetadata(m_Path, Nothing)
			ElseIf ext = ".png" Then
				m_directories = MetadataExtractor.Formats.Png.PngMetadataReader.ReadMetadata(m_Path)
			ElseIf ext = ".tiff" Then
				m_directories = MetadataExtractor.Formats.Tiff.TiffMetadataReader.ReadMetadata(m_Path)
			ElseIf ext = ".gif" Then
				m_directories = MetadataExtractor.Formats.Gif.GifMetadataReader.ReadMetadata(m_Path)
			ElseIf ext = ".bmp" Then
				m_directories = MetadataExtractor.Formats.Bmp.BmpMetadataReader.ReadMetadata(m_Path)
			ElseIf ext = ".ico" OrElse ext = ".icon" Then
				m_directories = MetadataExtractor.Formats.Ico.IcoMetadataReader.ReadMetadata(m_Path)
			ElseIf ext = ".avi" Then
				m_directories = MetadataExtractor.Formats.Avi.AviMetadataReader.ReadMetadata(m_Path)
			ElseIf ext = ".pbm" OrElse ext = ".pgm" OrElse ext = ".ppm" OrElse ext = ".pnm" Then
				m_directories = MetadataExtractor.Formats.Netpbm.NetpbmMetadataReader.ReadMetadata(m_Path)
			ElseIf ext = ".pcx" Then
				m_directories = MetadataExtractor.Formats.Pcx.PcxMetadataReader.ReadMetadata(m_Path)
			ElseIf ext = ".psd" Then
				m_directories = MetadataExtractor.Formats.Photoshop.PsdMetadataReader.ReadMetadata(m_Path)
			ElseIf ext = ".webp" Then
				m_directories = MetadataExtractor.Formats.WebP.WebPMetadataReader.ReadMetadata(m_Path)
			Else
				m_directories = MetadataExtractor.ImageMetadataReader.ReadMetadata(m_Path)
			End If
		Catch ex As Exception
			' Any reader failure leaves the constructor here, so no instance exists without a
			' completed read; only the original message text is kept, not the exception itself.
			Throw New Exception("Не удалось получить метаданные. Ошибка: " + ex.Message)
		End Try
	
	End Sub

	''' <summary> Returns the first item with tag name "ItemName". 
	''' In case of item does not exist - returns nothing.
	''' </summary>
	Public Function ПолучитьЭлемент(ИмяЭлемента As String, Optional ИмяРаздела As String = Nothing) As МетаданныеКартинки.ЭлементМетаданныхКартинки
		
		If m_directories Is Nothing Then Return Nothing
		
		For Each dr As MetadataExtractor.Directory In m_directories
			' A Nothing section name searches every directory, otherwise only directories whose
			' Name equals it; the first match in directory order, then tag order, wins, and it is
			' wrapped afresh on each call.
			If ИмяРаздела Is Nothing OrElse dr.Name = ИмяРаздела Then
				For Each tg As MetadataExtractor.Tag In dr.Tags
					If tg.Name = ИмяЭлемента Then Return New МетаданныеКартинки.ЭлементМетаданныхКартинки(tg)
				Next
			End If
		Next
		
		Return Nothing
	
	End Function
	
	''' <summary> Returns the first item with tag type "ItemType". 
	''' In case of item does not exist - returns nothing.
	''' </summary>
	Public Function ПолучитьЭлементПоТипу(ТипЭлемента As Integer, ИмяРаздела As String) As МетаданныеКартинки.ЭлементМетаданныхКартинки
		If m_directories Is Nothing Then Return Nothing
		
		For Each dr As MetadataExtractor.Directory In m_directories
			' Tag type numbers can repeat in different directories, so the section name chooses
			' whose tag is found; Nothing still searches all of them.
			If ИмяРаздела Is Nothing OrElse dr.Name = ИмяРаздела Then
				For Each tg As MetadataExtractor.Tag In dr.Tags
					If tg.Type = ТипЭлемента Then Return New МетаданныеКартинки.ЭлементМетаданныхКартинки(tg)
				Next
			End If
		Next
		
		Return Nothing
	End Function

	''' <summary> Returns data created of picture.
	''' </summary>
	''' <returns>Data created of picture.</returns>
	Public Function ПолучитьДатуСозданияКартинки() As date
		
		If m_directories Is Nothing Then Return Date.MinValue
		' Only the first Exif SubIFD directory and its DateTimeDigitized tag are consulted.
		Dim subIfDir As MetadataExtractor.Directory = (From exifDirec In m_directories.OfType(Of ExifSubIfdDirectory)() Select exifDirec).FirstOrDefault()
		If subIfDir Is Nothing Then Return Date.MinValue
		
		Dim dt As Date
		' The success flag is ignored: a missing or unparsable tag leaves dt at its default, which
		' equals Date.MinValue, so every no-date case returns MinValue.
		subIfDir.TryGetDateTime(ExifDirectoryBase.TagDateTimeDigitized, dt)
		Return dt
	   
	End Function
	
	''' <summary> Returns list of metadata elements.
	''' </summary>
	Public Function ВыбратьЭлементы(Optional ТолькоЗаполненные As Boolean = True) As МетаданныеКартинки.ЭлементМетаданныхКартинки()
		
		If m_directories Is Nothing Then Return New МетаданныеКартинки.ЭлементМетаданныхКартинки() {}
		
		Dim list As New List(Of МетаданныеКартинки.ЭлементМетаданныхКартинки)
		
		For Each dr As MetadataExtractor.Directory In m_directories
			For Each tg As MetadataExtractor.Tag In dr.Tags
				' With ТолькоЗаполненные False every tag is kept; with True only tags whose
				' Description passes ЗначениеЗаполнено, in directory then tag order.
				If ВнутренниеФункции.ЗначениеЗаполнено(tg.Description) OrElse Not ТолькоЗаполненные Then
					list.Add(New МетаданныеКартинки.ЭлементМетаданныхКартинки(tg))
				End If
			Next
			
		Next
		
		Return list.ToArray()
	
	End Function
	
	''' <summary> Returns all error descriptions.
	''' </summary>
	Public Function ВыбратьОшибки() As string()
		
		If m_directories Is Nothing Then Return New String() {}
		
		Dim list As New List(Of String)
		
		For Each dr As MetadataExtractor.Directory In m_directories
			' Messages are flattened across directories without the directory name, so the source
			' of each message is not kept.
			For Each err As String In dr.Errors
				list.Add(err)
			Next
		Next
		
		Return list.ToArray()
	
	End Function
	
	Public Overrides Function ToString() As String
		Return "МетаданныеКартинки(" + m_Path + ")"
	End Function

	Public Overridable Function ВСтроку() As String
		Return "МетаданныеКартинки(" + m_Path + ")"
	End Function

	''' <summary>
	''' Read-only view of one MetadataExtractor tag; the Friend constructor means only this assembly
	''' creates it, and every property reads straight through to the wrapped tag.
	''' </summary>
	Public Class ЭлементМетаданныхКартинки
		
		Private m_tag As MetadataExtractor.Tag
		
		Friend Sub New(tag As MetadataExtractor.Tag)
			m_tag = tag
		End Sub
		
		Public Overrides Function ToString() As String
			
			' A Nothing description prints as empty, e.g. "[Exif SubIFD] Exposure Time: ", rather
			' than failing.
			Return String.Format("[{0}] {1}: {2}", m_tag.DirectoryName, m_tag.Name, If(m_tag.Description <> Nothing, m_tag.Description, ""))
		End Function
	
		Public Overridable Function ВСтроку() As String
			
			Return String.Format("[{0}] {1}: {2}", m_tag.DirectoryName, m_tag.Name, If(m_tag.Description <> Nothing, m_tag.Description, ""))
		End Function
		
		''' <summary>
		'''Returns the tag value as a string.
		''' </summary>
		<EnglishAlias("Description")>
		Public ReadOnly Property Описание() As String
			Get
				Return m_tag.Description
			End Get
		End Property
		
		''' <summary>
		'''Name of the <see cref="Directory"/> to which this <see cref="Tag"/> belongs.
		''' </summary>
		<EnglishAlias("DirectoryName")>
		Public ReadOnly Property ИмяРаздела() As String
			Get
				Return m_tag.DirectoryName
			End Get
		End Property
		
		''' <summary>
		'''Whether or not this <see cref="Tag"/> has an associated name.
		''' </summary>
		<EnglishAlias("HasName")>
		Public ReadOnly Property ЕстьИмя() As Boolean
			Get
				Return m_tag.HasName
			End Get
		End Property
		
		''' <summary>
		'''The name of this tag.
		''' </summary>
		<EnglishAlias("Name")>
		Public ReadOnly Property Имя() As String
			Get
				Return m_tag.Name
			End Get
		End Property
		
		''' <summary>
		'''The tag type. Used to locate the appropriate <see cref="ExifTagDescriptor"/> for
		'''this data.
		''' </summary>
		<EnglishAlias("Type")>
		Public ReadOnly Property Тип() As Integer
			Get
				' This is the number ПолучитьЭлементПоТипу matches against.
				Return m_tag.Type
			End Get
		End Property
		
	End Class

End Class
