Imports System.IO

''' <summary>
''' Файл или каталог, найденный в файловой системе.
''' </summary>
<PerfolentaType, EnglishAlias("File")>
Public Class Файл

    ''' <summary>
    ''' Either a FileInfo or a DirectoryInfo; its runtime type decides ЭтоКаталог.
    ''' </summary>
    Private ReadOnly m_Info As FileSystemInfo

    Public Sub New(Инфо As FileSystemInfo)
        m_Info = Инфо
    End Sub

    <EnglishAlias("Name")>
    Public ReadOnly Property Имя As String
        Get
            ' Only the last path segment, for example "b.txt" for a full name ending in a\b.txt.
            Return m_Info.Name
        End Get
    End Property

    <EnglishAlias("FullName")>
    Public ReadOnly Property ПолноеИмя As String
        Get
            Return m_Info.FullName
        End Get
    End Property

    <EnglishAlias("IsDirectory")>
    Public Function ЭтоКаталог() As Boolean
        ' Only the runtime type passed to the constructor is checked, not the disk, so a
        ' DirectoryInfo for a missing path still counts as a directory.
        Return TypeOf m_Info Is DirectoryInfo
    End Function

End Class

''' <summary>
''' Каталог файловой системы.
''' </summary>
<PerfolentaType, EnglishAlias("Directory")>
Public Class Каталог

    Private ReadOnly m_Info As DirectoryInfo

    Public Sub New(Инфо As DirectoryInfo)
        m_Info = Инфо
    End Sub

    ''' <param name="Создать">Если правда, то каталог создается, если его нет.</param>
    Public Sub New(Путь As String, Создать As Boolean)
        ' Building a DirectoryInfo does not touch the disk; Create also makes any missing parent
        ' directories and does nothing if the directory already exists.
        m_Info = New DirectoryInfo(Путь)
        If Создать Then m_Info.Create()
    End Sub

    <EnglishAlias("FullName")>
    Public ReadOnly Property ПолноеИмя As String
        Get
            Return m_Info.FullName
        End Get
    End Property

    ''' <summary>
    ''' Родительский каталог или Nothing для корня.
    ''' </summary>
    <EnglishAlias("Parent")>
    Public ReadOnly Property Родитель As Каталог
        Get
            ' Each read wraps a fresh parent DirectoryInfo in a new Каталог, so two reads never
            ' give the same instance; a root such as C:\ gives Nothing.
            Return If(m_Info.Parent Is Nothing, Nothing, New Каталог(m_Info.Parent))
        End Get
    End Property

End Class

''' <summary>
''' Диск (том) файловой системы.
''' </summary>
<PerfolentaType, EnglishAlias("Drive")>
Public Class Диск

    Private ReadOnly m_Info As DriveInfo

    Public Sub New(Инфо As DriveInfo)
        m_Info = Инфо
    End Sub

    <EnglishAlias("Name")>
    Public ReadOnly Property Имя As String
        Get
            Return m_Info.Name
        End Get
    End Property

    <EnglishAlias("DriveType")>
    Public ReadOnly Property Тип As ТипыДисков
        Get
            ' Converted by numeric value from System.IO.DriveType.
            Return CType(m_Info.DriveType, ТипыДисков)
        End Get
    End Property

    <EnglishAlias("TotalSize")>
    Public ReadOnly Property ОбщийРазмер As Long
        Get
            ' Each read queries the drive, so it throws when the drive is not ready, for example
            ' an empty optical drive.
            Return m_Info.TotalSize
        End Get
    End Property

    <EnglishAlias("FreeSpace")>
    Public ReadOnly Property СвободноеМесто As Long
        Get
            ' All free bytes on the volume, whatever the current user's disk quota.
            Return m_Info.TotalFreeSpace
        End Get
    End Property

End Class
