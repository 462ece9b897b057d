' Opens a media file through TagLib in the constructor and keeps the resulting file object for the
' instance's life; every query and the save call act on it. ВыбратьЭлементы flattens it into named
' elements in three steps. It first adds four fixed file facts, then runs a recursive reflection
' walk over the tag tree in AddProps, then makes a one-level reflection pass over the file's media
' properties. The date, error and pass-through members read the same object directly.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports Microsoft.VisualBasic
Imports System.IO
Imports System.Reflection

<PerfolentaType>
<EnglishAlias("MediaFileMetadata")>
Public Class МетаданныеМедиафайла

	Dim m_Path As String
	Dim m_File As TagLib.File
	
	''' <summary> Конструктор
	''' </summary>
	Public Sub New(ПолноеИмяФайла As String)
	
		m_Path = ПолноеИмяФайла
		Try
			m_File = TagLib.File.Create(m_Path)
		Catch ex As Exception
			' Any TagLib failure, such as an unsupported or unreadable file, leaves the
			' constructor here with only the original message text.
			Throw New Exception("Не удалось получить метаданные. Ошибка: " + ex.Message)
		End Try
	
	End Sub

	''' <summary> Returns date the picture was taken.
	''' </summary>
	''' <returns>Date when the picture was taken.</returns>
	Public Function ПолучитьДатуСозданияКартинки() As Date
	
		Dim dt As Date
		If m_File Is Nothing Then Return Date.MinValue
		
		Try
			' For a non-image file the Tag is not an ImageTag and the cast throws; the empty Catch
			' turns that, like a tag without a date, into the default Date, which equals
			' Date.MinValue.
			If DirectCast(m_File.Tag, TagLib.Image.ImageTag).DateTime.HasValue Then
				dt = DirectCast(m_File.Tag, TagLib.Image.ImageTag).DateTime.Value
			End If
		Catch ex As Exception
		End Try
		Return dt
	   
	End Function

	''' <summary> Adds metadata elements of the tag to the list.
	''' </summary>
	Private Sub AddProps(list As List(Of МетаданныеМедиафайла.ЭлементМетаданныхМедиафайла), pName As String, pTag As TagLib.Tag, ТолькоЗаполненные As Boolean)
	
		Dim b As Boolean
		' A dot in the path marks a nested tag such as "Tag.Tags[0]": nested tags reporting
		' IsEmpty are skipped, the top-level "Tag" is always walked, and if IsEmpty throws, b
		' stays False and the tag is walked anyway.
		If 0 < InStr(1, pName, ".") Then
			b = False
			Try
				b = pTag.IsEmpty
			Catch ex As Exception
				
			End Try
			If b Then Exit Sub
		
		End If
			
		For Each prop In pTag.[GetType]().GetProperties()
			Try
				Dim v1 = prop.GetValue(pTag)
				' When filtering, empty arrays are dropped before the general filled-value test.
				If ТолькоЗаполненные AndAlso v1 IsNot Nothing AndAlso v1.GetType().IsArray AndAlso DirectCast(v1, Array).Length = 0 Then
					Continue For
				End If
				
				If ВнутренниеФункции.ЗначениеЗаполнено(v1) OrElse Not ТолькоЗаполненные Then
					list.Add(New МетаданныеМедиафайла.ЭлементМетаданныхМедиафайла(pName, prop.Name, v1, prop.PropertyType))
				End If
				
				' Only properties declared exactly as Tag, Tag() or IEnumerable(Of Tag) are
				' expanded, and each is also listed above if it passes the filter; the index is
				' appended, so the second item of Tags under Tag is walked as "Tag.Tags[1]".
				If prop.PropertyType Is GetType(TagLib.Tag) Then
					AddProps(list, pName + "." + prop.Name, DirectCast(v1, TagLib.Tag), ТолькоЗаполненные)
				ElseIf prop.PropertyType Is GetType(TagLib.Tag()) Then
					
					For i As Integer = 0 To DirectCast(v1, TagLib.Tag()).Length - 1
						AddProps(list, pName + "." + prop.Name & "[" & i & "]", DirectCast(v1, TagLib.Tag())(i), ТолькоЗаполненные)
					Next
				ElseIf prop.PropertyType Is GetType(IEnumerable(Of TagLib.Tag)) Then
					Dim j = 0
					For Each item In DirectCast(v1, IEnumerable(Of TagLib.Tag))
						AddProps(list, pName + "." + prop.Name & "[" & j & "]", item, ТолькоЗаполненные)
						j+= 1
					Next
				End If
					
			Catch ex As Exception
				' An exception from reading a property or walking its nested tags becomes an
				' element holding the message, typed String, and the loop moves on to the next
				' property.
				list.Add(New МетаданныеМедиафайла.ЭлементМетаданныхМедиафайла(pName, prop.Name, ex.Message, GetType(String)))
			End Try
		Next
	
	End Sub
	
	''' <summary> Returns list of metadata elements.
	''' </summary>
	Public Function ВыбратьЭлементы(Optional ТолькоЗаполненные As Boolean = True) As МетаданныеМедиафайла.ЭлементМетаданныхМедиафайла()
		If m_File Is Nothing Then Return New МетаданныеМедиафайла.ЭлементМетаданныхМедиафайла() {}
		
		Dim list As New List(Of МетаданныеМедиафайла.ЭлементМетаданныхМедиафайла)
		
		' These four File entries are added whatever ТолькоЗаполненные says.
		list.Add(New МетаданныеМедиафайла.ЭлементМетаданныхМедиафайла("File", "Name", m_File.Name, GetType(String)))
		list.Add(New МетаданныеМедиафайла.ЭлементМетаданныхМедиафайла("File", "TagTypes", m_File.TagTypes, GetType(TagLib.TagTypes)))
		list.Add(New МетаданныеМедиафайла.ЭлементМетаданныхМедиафайла("File", "MimeType", m_File.MimeType, GetType(String)))
		list.Add(New МетаданныеМедиафайла.ЭлементМетаданныхМедиафайла("File", "Writeable", m_File.Writeable, GetType(Boolean)))
		
		AddProps(list, "Tag", m_File.Tag, ТолькоЗаполненные)
	
		' Properties get the same filtering and error capture as in AddProps but no recursion, all
		' under the section name "Properties".
		For Each prop In m_File.Properties.[GetType]().GetProperties()
			Try
				
				Dim v1 = prop.GetValue(m_File.Properties)
				If ТолькоЗаполненные AndAlso v1 IsNot Nothing AndAlso v1.GetType().IsArray AndAlso DirectCast(v1, Array).Length = 0 Then
					Continue For
				End If
				
				If ВнутренниеФункции.ЗначениеЗаполнено(v1) OrElse Not ТолькоЗаполненные Then
					list.Add(New МетаданныеМедиафайла.ЭлементМетаданныхМедиафайла("Properties", prop.Name, v1, prop.PropertyType))
				End If
			Catch ex As Exception
				list.Add(New МетаданныеМедиафайла.ЭлементМетаданныхМедиафайла("Properties", prop.Name, ex.Message, GetType(String)))
			End Try
		Next
		Return list.ToArray()
	
	End Function
	
	''' <summary> Returns all error descriptions.
	''' </summary>
	Public Function ВыбратьОшибки() As string()
		If m_File Is Nothing OrElse m_File.CorruptionReasons Is Nothing Then Return New String() {}
		Return m_File.CorruptionReasons.ToArray()
	End Function

	Public ReadOnly Property File() As TagLib.File
		Get
		Return m_File
		End Get
	End Property
	
	Public ReadOnly Property Tag() As TagLib.Tag
		Get
		Return m_File.Tag
		End Get
	End Property
	
	Public ReadOnly Property Properties() As TagLib.Properties
		Get
		Return m_File.Properties
		End Get
	End Property
	
	Public ReadOnly Property ИмяФайла() As string
		Get
		Return m_File.Name
		End Get
	End Property
	
	''' <summary>
	''' The size is read from disk on every call, so after Записать it matches the saved file.
	''' </summary>
	Public ReadOnly Property ДлинаФайла() As long
		Get
		' TagLib has closed the file, and the length it reports then is 0.
		Return New FileInfo(m_Path).Length
		End Get
	End Property
	
	Public ReadOnly Property ВозможнаЗапись() As Boolean
		Get
		Return m_File.Writeable
		End Get
	End Property
	
	''' <summary>
	''' TagLib's Save writes changes made through Tag back to the file; ВозможнаЗапись reports
	''' whether TagLib considers that possible.
	''' </summary>
	Public Sub Записать()
		m_File.Save()
	End Sub
	
	Public Overrides Function ToString() As String
		Return "МетаданныеМедиаФайла(" + m_Path + ")"
	End Function

	Public Overridable Function ВСтроку() As String
		Return "МетаданныеМедиаФайла(" + m_Path + ")"
	End Function

	''' <summary>
	''' A read-only record made only inside this assembly; ЕстьИмя is fixed at construction as Name
	''' being neither Nothing nor empty.
	''' </summary>
	Public Class ЭлементМетаданныхМедиафайла
	
		Private m_Value As Object

		Private m_DirectoryName As String

		Private m_HasName As Boolean

		Private m_Name As String

		''' <summary>
		''' The declared property type from reflection, not the runtime type of m_Value; error
		''' entries use String.
		''' </summary>
		Private m_ValueType As Type
		
		Friend Sub New(DirectoryName As String, Name As String, Value As Object, ValueType As Type)
			
			m_Value = Value
			m_DirectoryName = DirectoryName
			m_HasName = Name IsNot Nothing AndAlso Name <> ""
			m_Name = Name
			m_ValueType = ValueType
		
		End Sub
		
		Public Overrides Function ToString() As String
			
			Dim s1 As String = ""
			
			' Array values are joined with "; ", so Performers {"A", "B"} prints as "[Tag]
			' Performers: A; B"; Nothing prints as empty.
			If m_Value IsNot Nothing AndAlso m_Value.GetType().IsArray Then
				For Each item As Object In DirectCast(m_Value, IEnumerable)
					s1 = s1 & If(s1 = "", "", "; ") & Convert.ToString(item)
				Next
			Else
				s1 = If(m_Value Is Nothing, "", m_Value.ToString())
			End If
			
			Return String.Format("[{0}] {1}: {2}", m_DirectoryName, m_Name, s1)
		End Function
		
		Public Overridable Function ВСтроку() As String
			
			Dim s1 As String = ""
			
			If m_Value IsNot Nothing AndAlso m_Value.GetType().IsArray Then
				For Each item As Object In DirectCast(m_Value, IEnumerable)
					s1 = s1 & If(s1 = "", "", "; ") & Convert.ToString(item)
				Next
			Else
				s1 = If(m_Value Is Nothing, "", m_Value.ToString())
			End If
			
			Return String.Format("[{0}] {1}: {2}", m_DirectoryName, m_Name, s1)
		
		End Function
		
		''' <summary>
		'''Value.
		''' </summary>
		<EnglishAlias("Value")>
		Public ReadOnly Property Значение() As Object
			Get
				Return m_Value
			End Get
		End Property
		
		''' <summary>
		'''Directory name.
		''' </summary>
		<EnglishAlias("DirectoryName")>
		Public ReadOnly Property ИмяРаздела() As String
			Get
				Return m_DirectoryName
			End Get
		End Property
		
		''' <summary>
		'''True if there is a name assigned.
		''' </summary>
		<EnglishAlias("HasName")>
		Public ReadOnly Property ЕстьИмя() As Boolean
			Get
				Return m_HasName
			End Get
		End Property
		
		''' <summary>
		'''Name.
		''' </summary>
		<EnglishAlias("Name")>
		Public ReadOnly Property Имя() As String
			Get
				Return m_Name
			End Get
		End Property
		
		''' <summary>
		'''Type of value.
		''' </summary>
		<EnglishAlias("ValueType")>
		Public ReadOnly Property ТипЗначения() As Type
			Get
				Return m_ValueType
			End Get
		End Property
		
	End Class

End Class
