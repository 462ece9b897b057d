' Wraps byte arrays and files in types for the program's scripting layer, with English aliases for
' each member. РезультатЧтенияДанных holds a byte array and exposes it directly through an
' indexer, enumeration, ICollection and conversions to the program's stream and binary-data types.
' ФайловыйПоток is a FileStream whose Read and Write overloads take any of the three buffer types
' and pass along the byte array from each one's Буфер property. A РезультатЧтенияДанных can
' therefore be filled or written by a ФайловыйПоток without copying its bytes.
Imports System.IO

<PerfolentaType> <EnglishAlias("ReadDataResult")>
Public Class РезультатЧтенияДанных
	Implements System.Collections.ICollection, IEnumerable(Of Byte), IDisposable
	
	''' <summary>
	''' Shared with callers rather than copied, so indexer writes change the caller's array. It is
	''' set to Nothing by Dispose, after which every member that reads it throws
	''' NullReferenceException.
	''' </summary>
	Private _buffer() as Byte
			
	Sub New(data() as Byte)
		_buffer=data
	End Sub
	
	Default Public Property Item(Index As Integer) As Byte
		Get
			Return _buffer(Index)
		End Get
		Set(value As Byte)
			_buffer(Index)=value
		End Set
	End Property
	
	<EnglishAlias("Buffer")>
	Public ReadOnly Property Буфер() As Byte()
		Get
			Return _buffer
		End Get
	End Property
	
	
	''' <summary>
	''' Starts at -1 with МаркерНайден False, and nothing in this class changes either value, so
	''' code that fills the result must set both.
	''' </summary>
	Private _ИндексМаркера As Integer = -1
	
	<EnglishAlias("MarkerIndex")>
	Public Property ИндексМаркера As Integer
		Get
			Return _ИндексМаркера
		End Get
		Set(value As Integer)
			_ИндексМаркера = value
		End Set
	End Property
	
	Private _МаркерНайден As Boolean = False
	
	<EnglishAlias("MarkerFound")>
	Public Property МаркерНайден As Boolean
		Get
			Return _МаркерНайден
		End Get
		Set(value As Boolean)
			_МаркерНайден = value
		End Set
	End Property
	
	<EnglishAlias("Size")>
	Public ReadOnly Property Размер As Long
		Get
			Return _buffer.Length
		End Get
	End Property
	
	<EnglishAlias("Count")>
	Public Function Количество() As Long
		Return _buffer.Length
	End Function
	
	<EnglishAlias("OpenStreamForRead")>
	Public Function ОткрытьПотокДляЧтения() As Поток
		' The MemoryStream reads and writes this same array. It cannot grow, so writes past the
		' array's length fail.
		Dim ms As New MemoryStream(_buffer)
		Return New Поток(ms)
	End Function
	
	<EnglishAlias("GetBinaryDataBuffer")>
	Public Function ПолучитьБуферДвоичныхДанных() As БуферДвоичныхДанных
		' Cloned, so changes to the returned buffer leave this result unchanged, unlike the stream
		' above, which shares the array.
		Return New БуферДвоичныхДанных(DirectCast(_buffer.Clone(), Byte()), ПорядокБайтов.Системный)
	End Function
	
	<EnglishAlias("GetBinaryData")>
	Public Function ПолучитьДвоичныеДанные() As ДвоичныеДанные
		Return New ДвоичныеДанные(_buffer)
	End Function
	
	Private Iterator Function GetEnumerator() As IEnumerator(Of Byte)
		' The Long counter is narrowed with CInt on each step. This works because array lengths
		' fit in Integer.
		For i As Long = 0 To _buffer.Length - 1
			Yield _buffer(CInt(i))
		Next
	End Function
	
	''' <summary>
	''' Both interface implementations use the same iterator, so generic and non-generic enumeration
	''' yield the same bytes.
	''' </summary>
	Public Function IEnumerable_GetEnumeratorOfByte() As System.Collections.Generic.IEnumerator(Of Byte) Implements IEnumerable(Of Byte).GetEnumerator
		Return GetEnumerator()
	End Function
	
	Public Function IEnumerable_GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
		Return GetEnumerator()
	End Function
	
	Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
		Get
			Return _buffer.Length
		End Get
	End Property

	Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
		Get
			Return _buffer.SyncRoot
		End Get
	End Property

	Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
		Get
			Return _buffer.IsSynchronized
		End Get
	End Property

	Public Sub CopyTo(array As Array, index As Integer) Implements System.Collections.ICollection.CopyTo
		CType(_buffer, System.Collections.ICollection).CopyTo(array, index)
	End Sub
	
	Public Sub Dispose() Implements IDisposable.Dispose
		_buffer=Nothing
	End Sub
	
	<EnglishAlias("Dispose")>
	Public Sub Завершитель()
		Dispose()
	End Sub
End Class

<PerfolentaType()>
<EnglishAlias("FileStream")>
Public Class ФайловыйПоток
	Inherits  FileStream
	
	''' <summary>
	''' The file is opened for read and write and shares read access only. The mode goes through
	''' ВнутренниеФункции.ConvertToFileMode, and the path is kept for ИмяФайла.
	''' </summary>
	Sub New(ПолноеИмяФайла As String, РежимОткрытия As РежимОткрытияФайла, Optional РазмерБуфера As Integer = 4096)
		MyBase.New(ПолноеИмяФайла, ВнутренниеФункции.ConvertToFileMode(РежимОткрытия), FileAccess.ReadWrite, FileShare.Read, РазмерБуфера)
		_FileName = ПолноеИмяФайла
	End Sub
	
	Sub New(ПолноеИмяФайла As String, РежимОткрытия As РежимОткрытияФайла, РежимДоступа As ДоступКФайлу, Optional РазмерБуфера As Integer = 4096)
		' Same as the constructor above, except the access comes from РежимДоступа through
		' ConvertToFileAccess.
		MyBase.New(ПолноеИмяФайла, ВнутренниеФункции.ConvertToFileMode(РежимОткрытия), ВнутренниеФункции.ConvertToFileAccess(РежимДоступа), FileShare.Read, РазмерБуфера)
		_FileName = ПолноеИмяФайла
	End Sub
	

	<EnglishAlias("CanWrite")>
	Public ReadOnly Property ДоступнаЗапись As Boolean
		Get
			Return CanWrite
		End Get
	End Property
	
	<EnglishAlias("CanSeek")>
	Public ReadOnly Property ДоступноИзменениеПозиции As Boolean
		Get
			Return CanSeek
		End Get
	End Property
	
	<EnglishAlias("CanRead")>
	Public ReadOnly Property ДоступноЧтение As Boolean
		Get
			Return CanRead
		End Get
	End Property
	
	Private _FileName As String
	<EnglishAlias("FileName")>
	Public ReadOnly Property ИмяФайла As String
		Get
			Return _FileName
		End Get
	End Property
	
	
	<EnglishAlias("Close")>
	Public Sub Закрыть()
		Close()
	End Sub
	
	<EnglishAlias("Write")>
	Public Sub Записать(Буфер As БуферДвоичныхДанных, ПозицияВБуфере As Integer, Количество As Integer)
		Write(Буфер.Буфер, ПозицияВБуфере, Количество)
	End Sub
	
	<EnglishAlias("Write")>
	Public Sub Записать(Буфер As ДвоичныеДанные, ПозицияВБуфере As Integer, Количество As Integer)
		Write(Буфер.Буфер, ПозицияВБуфере, Количество)
	End Sub
	
	<EnglishAlias("Write")>
	Public Sub Записать(Буфер As РезультатЧтенияДанных, ПозицияВБуфере As Integer, Количество As Integer)
		Write(Буфер.Буфер, ПозицияВБуфере, Количество)
	End Sub
	
	<EnglishAlias("CopyTo")>
	Public Sub КопироватьВ(ПотокДляЗаписи As Stream, Optional Количество As Integer = 0)
		' Zero uses Stream.CopyTo's default buffer size. Any other value is passed as the buffer
		' size, not as a byte limit, so everything from the current position to the end is copied
		' either way, and a negative value throws ArgumentOutOfRangeException.
		If Количество=0 Then
			CopyTo(ПотокДляЗаписи)
		Else
			CopyTo(ПотокДляЗаписи, Количество)
		End If
	End Sub
	
	<EnglishAlias("Seek")>
	Public Function Перейти(Смещение As Long, Optional НачальнаяПозицияВПотоке As ПозицияВПотоке = ПозицияВПотоке.Начало) As Long
		Dim _pos As SeekOrigin
		
		' Начало and any value not listed fall to Case Else and become SeekOrigin.Begin. For
		' example, Перейти(-10, ПозицияВПотоке.Конец) on a 100-byte file returns 90.
		Select Case НачальнаяПозицияВПотоке
			Case ПозицияВПотоке.Конец
				_pos = SeekOrigin.End
			Case ПозицияВПотоке.Текущая
				_pos = SeekOrigin.Current
			Case Else
				_pos = SeekOrigin.Begin
		End Select
		
		Return (Seek(Смещение, _pos))
	End Function
	
	<EnglishAlias("GetReadonlyStream")>
	Public Function ПолучитьПотокТолькоДляЧтения() As Поток
		' Passes this same file stream, not a copy, to the Поток wrapper.
		Return New Поток(Me, True)
	End Function
	
	<EnglishAlias("Read")>
	Public Function Прочитать (Буфер As БуферДвоичныхДанных, ПозицияВБуфере As Integer, Количество As Integer) As Integer
		' Returns the number of bytes actually read, which can be fewer than Количество and is 0
		' at end of file. ПозицияВБуфере plus Количество must fit within the byte array.
		Return Read(Буфер.Буфер, ПозицияВБуфере, Количество)
	End Function
	
	<EnglishAlias("Read")>
	Public Function Прочитать (Буфер As ДвоичныеДанные, ПозицияВБуфере As Integer, Количество As Integer)  As Integer
		Return Read(Буфер.Буфер, ПозицияВБуфере, Количество)
	End Function
	
	<EnglishAlias("Read")>
	Public Function Прочитать (Буфер As РезультатЧтенияДанных, ПозицияВБуфере As Integer, Количество As Integer)  As Integer
		Return Read(Буфер.Буфер, ПозицияВБуфере, Количество)
	End Function
	
	<EnglishAlias("Size")>
	Public Function Размер() As Long
		Return Length
	End Function
	
	<EnglishAlias("Flush")>
	Public Sub СброситьБуферы()
		Flush()
	End Sub
	
	<EnglishAlias("CurrentPosition")>
	Public Function ТекущаяПозиция() As Long
		Return Position
	End Function
	
	<EnglishAlias("SetSize")>
	Public Sub УстановитьРазмер(НовыйРазмер As Long)
		' A smaller value cuts off the file's tail. A larger one extends the file, and the new
		' bytes' contents are undefined.
		SetLength(НовыйРазмер)
	End Sub
	
End Class
