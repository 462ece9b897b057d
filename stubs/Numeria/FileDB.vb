' Stand-in for Numeria.IO.FileDB and EntryInfo: many files kept inside one container file.
Imports System.IO

Namespace Global.Numeria.IO

    ''' <summary>
    ''' One entry of the container.
    ''' </summary>
    Public Class EntryInfo
        Public Property ID As Guid
        Public Property FullFileName As String
        Public Property FileName As String
        Public Property FileLength As UInt32
        Public Property MimeType As String
        ' Where the entry's record starts (its live/deleted flag) and where its bytes start.
        Friend RecordPos As Long
        Friend DataPos As Long
    End Class

    ''' <summary>
    ''' The container is a header "NFDB" followed by records: a flag byte (1 live, 0 deleted), the
    ''' Guid, the name, the MIME type, the length (UInt32) and the bytes. Deleting clears the flag;
    ''' Shrink drops the deleted records and keeps the ids of the others. The file stays locked while
    ''' the instance lives.
    ''' </summary>
    Public Class FileDB
        Implements IDisposable

        Private Shared ReadOnly Header As Byte() = {78, 70, 68, 66}
        Private ReadOnly _fs As FileStream
        Private ReadOnly _entries As New List(Of EntryInfo)

        Public Sub New(path As String, access As FileAccess)
            CreateEmptyFile(path, True)
            ' A write-only instance still reads its own index.
            _fs = New FileStream(path, FileMode.Open, If(access = FileAccess.Read, FileAccess.Read, FileAccess.ReadWrite),
                                 If(access = FileAccess.Read, FileShare.Read, FileShare.None))
            LoadIndex()
        End Sub

        Public Shared Sub CreateEmptyFile(path As String, ignoreIfExists As Boolean)
            If ignoreIfExists AndAlso File.Exists(path) Then Return
            File.WriteAllBytes(path, Header)
        End Sub

        Private Sub LoadIndex()
            _entries.Clear()
            Dim r As New BinaryReader(_fs)
            _fs.Position = 0
            If _fs.Length < Header.Length OrElse Not r.ReadBytes(Header.Length).SequenceEqual(Header) Then
                Throw New InvalidDataException("Not a FileDB container.")
            End If
            While _fs.Position < _fs.Length
                Dim e As New EntryInfo With {.RecordPos = _fs.Position}
                Dim live As Boolean = r.ReadByte() = 1
                e.ID = New Guid(r.ReadBytes(16))
                e.FullFileName = r.ReadString()
                e.FileName = LastSegment(e.FullFileName)
                e.MimeType = r.ReadString()
                e.FileLength = r.ReadUInt32()
                e.DataPos = _fs.Position
                _fs.Position += e.FileLength
                If live Then _entries.Add(e)
            End While
        End Sub

        Private Shared Function LastSegment(name As String) As String
            Return name.Substring(name.LastIndexOfAny({"/"c, "\"c}) + 1)
        End Function

        ''' <summary>
        ''' The newest live entry with this name (case ignored), or Nothing.
        ''' </summary>
        Public Function FindFile(name As String) As EntryInfo
            Return _entries.LastOrDefault(Function(e) String.Equals(e.FullFileName, name, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Function FileExist(name As String) As Boolean
            Return FindFile(name) IsNot Nothing
        End Function

        Public Function Search(id As Guid) As EntryInfo
            Return _entries.FirstOrDefault(Function(e) e.ID = id)
        End Function

        Private Function Existing(id As Guid) As EntryInfo
            Dim e As EntryInfo = Search(id)
            If e Is Nothing Then Throw New FileNotFoundException("No entry with id " & id.ToString() & ".")
            Return e
        End Function

        Public Function ListFilesByMask(mask As String) As List(Of EntryInfo)
            Return _entries.Where(Function(e) PatternMatcher.StrictMatchPattern(mask, e.FileName)).ToList()
        End Function

        Public Function Store(sourceFile As String) As EntryInfo
            Using src As New FileStream(sourceFile, FileMode.Open, FileAccess.Read)
                Return Store(sourceFile, src)
            End Using
        End Function

        ''' <summary>
        ''' Adds a new entry with a new id, copying the stream from its position to its end.
        ''' </summary>
        Public Function Store(name As String, src As Stream) As EntryInfo
            Dim e As New EntryInfo With {.ID = Guid.NewGuid(), .FullFileName = name, .FileName = LastSegment(name),
                                         .MimeType = System.Web.MimeMapping.GetMimeMapping(LastSegment(name)),
                                         .RecordPos = _fs.Length}
            Dim w As New BinaryWriter(_fs)
            _fs.Position = e.RecordPos
            w.Write(CByte(0))
            w.Write(e.ID.ToByteArray())
            w.Write(e.FullFileName)
            w.Write(e.MimeType)
            w.Write(0UI)
            e.DataPos = _fs.Position
            src.CopyTo(_fs)
            e.FileLength = CUInt(_fs.Position - e.DataPos)
            _fs.Position = e.DataPos - 4
            w.Write(e.FileLength)
            ' The record counts only once its bytes and length are written.
            _fs.Position = e.RecordPos
            w.Write(CByte(1))
            w.Flush()
            _entries.Add(e)
            Return e
        End Function

        Public Function Read(id As Guid, destFile As String) As EntryInfo
            Existing(id) ' an unknown id throws before the file is opened
            Using dest As New FileStream(destFile, FileMode.Create, FileAccess.Write)
                Return Read(id, dest)
            End Using
        End Function

        ''' <summary>
        ''' Writes the entry's bytes at the stream's position; the stream is neither rewound nor closed.
        ''' </summary>
        Public Function Read(id As Guid, dest As Stream) As EntryInfo
            Dim e As EntryInfo = Existing(id)
            Using s As Stream = OpenRead(id)
                s.CopyTo(dest)
            End Using
            Return e
        End Function

        Public Function OpenRead(id As Guid) As Stream
            Dim e As EntryInfo = Existing(id)
            Dim data(CInt(e.FileLength) - 1) As Byte
            _fs.Position = e.DataPos
            Dim n As Integer = 0
            While n < data.Length
                Dim k As Integer = _fs.Read(data, n, data.Length - n)
                If k = 0 Then Throw New EndOfStreamException()
                n += k
            End While
            Return New MemoryStream(data, False)
        End Function

        ''' <summary>
        ''' A stream that becomes a new entry named <paramref name="name"/> when it is first closed.
        ''' </summary>
        Public Function OpenWrite(name As String) As EntryWriteStream
            Return New EntryWriteStream(Me, name)
        End Function

        Public Function Delete(id As Guid) As Boolean
            Dim e As EntryInfo = Search(id)
            If e Is Nothing Then Return False
            _fs.Position = e.RecordPos
            _fs.WriteByte(0)
            _fs.Flush()
            _entries.Remove(e)
            Return True
        End Function

        ''' <summary>
        ''' Rewrites the container with only the live entries, ids unchanged.
        ''' </summary>
        Public Sub Shrink()
            Dim kept As New MemoryStream()
            kept.Write(Header, 0, Header.Length)
            Dim buf(81919) As Byte
            For Each e As EntryInfo In _entries
                Dim len As Long = e.DataPos + e.FileLength - e.RecordPos
                _fs.Position = e.RecordPos
                While len > 0
                    Dim k As Integer = _fs.Read(buf, 0, CInt(Math.Min(len, buf.Length)))
                    kept.Write(buf, 0, k)
                    len -= k
                End While
            Next
            _fs.SetLength(0)
            kept.WriteTo(_fs)
            _fs.Flush()
            LoadIndex()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _fs.Dispose()
        End Sub

#Region "Shared forms: open the container for one call"

        Public Shared Function FindFile(path As String, name As String) As EntryInfo
            Using db As New FileDB(path, FileAccess.Read)
                Return db.FindFile(name)
            End Using
        End Function

        Public Shared Function FileExist(path As String, name As String) As Boolean
            Using db As New FileDB(path, FileAccess.Read)
                Return db.FileExist(name)
            End Using
        End Function

        Public Shared Function Search(path As String, id As Guid) As EntryInfo
            Using db As New FileDB(path, FileAccess.Read)
                Return db.Search(id)
            End Using
        End Function

        Public Shared Function ListFilesByMask(path As String, mask As String) As List(Of EntryInfo)
            Using db As New FileDB(path, FileAccess.Read)
                Return db.ListFilesByMask(mask)
            End Using
        End Function

        Public Shared Function Read(path As String, id As Guid, destFile As String) As EntryInfo
            Using db As New FileDB(path, FileAccess.Read)
                Return db.Read(id, destFile)
            End Using
        End Function

        Public Shared Function Read(path As String, id As Guid, dest As Stream) As EntryInfo
            Using db As New FileDB(path, FileAccess.Read)
                Return db.Read(id, dest)
            End Using
        End Function

        Public Shared Function Store(path As String, sourceFile As String) As EntryInfo
            Using db As New FileDB(path, FileAccess.ReadWrite)
                Return db.Store(sourceFile)
            End Using
        End Function

        Public Shared Function Store(path As String, name As String, src As Stream) As EntryInfo
            Using db As New FileDB(path, FileAccess.ReadWrite)
                Return db.Store(name, src)
            End Using
        End Function

        Public Shared Function Delete(path As String, id As Guid) As Boolean
            Using db As New FileDB(path, FileAccess.ReadWrite)
                Return db.Delete(id)
            End Using
        End Function

        Public Shared Sub Shrink(path As String)
            Using db As New FileDB(path, FileAccess.ReadWrite)
                db.Shrink()
            End Using
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' Collects the bytes in memory; the first Close stores them as a new entry. Later closes do
    ''' nothing, and FileInfo stays valid.
    ''' </summary>
    Public Class EntryWriteStream
        Inherits MemoryStream

        Private ReadOnly _db As FileDB
        Private ReadOnly _name As String
        Public Property FileInfo As EntryInfo

        Friend Sub New(db As FileDB, name As String)
            _db = db
            _name = name
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso FileInfo Is Nothing Then
                Position = 0
                FileInfo = _db.Store(_name, Me)
            End If
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Namespace
