' Stand-in for the COM types of Windows' scripting runtime that 002_ASI's Logical Drives page reads
' (Scripting.FileSystemObject, FileSystemObjectClass, Drive, DriveTypeConst). Written from that page's
' calls, over System.IO.DriveInfo: each drive of this machine with its path, type, file system, serial
' number, share and volume name and sizes.
Imports System.IO
Imports System.Runtime.InteropServices

Public Enum DriveTypeConst
    UnknownType = 0
    Removable = 1
    Fixed = 2
    Remote = 3
    CDRom = 4
    RamDisk = 5
End Enum

Public Interface FileSystemObject
    ReadOnly Property Drives() As Drives
End Interface

Public Class FileSystemObjectClass
    Implements FileSystemObject

    Public ReadOnly Property Drives() As Drives Implements FileSystemObject.Drives
        Get
            Return New Drives(DriveInfo.GetDrives())
        End Get
    End Property
End Class

Public Class Drives
    Implements IEnumerable

    Private ReadOnly list As New ArrayList

    Friend Sub New(ByVal infos As DriveInfo())
        For Each d As DriveInfo In infos
            list.Add(New Drive(d))
        Next
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return list.Count
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return list.GetEnumerator()
    End Function
End Class

Public Class Drive
    Private ReadOnly info As DriveInfo

    Friend Sub New(ByVal d As DriveInfo)
        info = d
    End Sub

    ' A Windows drive "C:\" has the letter C and the path "C:"; a drive without a letter (a mount
    ' point such as "/") has its mount point as both.
    Private ReadOnly Property HasLetter() As Boolean
        Get
            Return info.Name.Length = 3 AndAlso info.Name.EndsWith(":\")
        End Get
    End Property

    Public ReadOnly Property DriveLetter() As String
        Get
            Return If(HasLetter, info.Name.Substring(0, 1), info.Name)
        End Get
    End Property

    Public ReadOnly Property Path() As String
        Get
            Return If(HasLetter, info.Name.Substring(0, 2), info.Name)
        End Get
    End Property

    Public ReadOnly Property DriveType() As DriveTypeConst
        Get
            Select Case info.DriveType
                Case IO.DriveType.Removable : Return DriveTypeConst.Removable
                Case IO.DriveType.Fixed : Return DriveTypeConst.Fixed
                Case IO.DriveType.Network : Return DriveTypeConst.Remote
                Case IO.DriveType.CDRom : Return DriveTypeConst.CDRom
                Case IO.DriveType.Ram : Return DriveTypeConst.RamDisk
                Case Else : Return DriveTypeConst.UnknownType
            End Select
        End Get
    End Property

    Public ReadOnly Property FileSystem() As String
        Get
            Return info.DriveFormat
        End Get
    End Property

    Public ReadOnly Property VolumeName() As String
        Get
            Return info.VolumeLabel
        End Get
    End Property

    ' Sizes in bytes as a Double, as the COM object gives them; FreeSpace is the space this user may use.
    Public ReadOnly Property TotalSize() As Object
        Get
            Return CDbl(info.TotalSize)
        End Get
    End Property

    Public ReadOnly Property FreeSpace() As Object
        Get
            Return CDbl(info.AvailableFreeSpace)
        End Get
    End Property

    ' The network share that a remote drive mounts (its source in /proc/mounts); empty for the others.
    Public ReadOnly Property ShareName() As String
        Get
            If DriveType <> DriveTypeConst.Remote OrElse Not File.Exists("/proc/mounts") Then Return ""
            For Each line As String In File.ReadAllLines("/proc/mounts")
                Dim f As String() = line.Split(" "c)
                If f.Length > 1 AndAlso f(1).Replace("\040", " ") = info.Name.TrimEnd("/"c) Then Return f(0)
            Next
            Return ""
        End Get
    End Property

    ' The volume serial number: here the file system id that statvfs gives (its low 32 bits).
    Public ReadOnly Property SerialNumber() As Integer
        Get
            Dim buf(111) As Byte
            If statvfs(info.Name, buf) <> 0 Then Return 0
            Return BitConverter.ToInt32(buf, 64)
        End Get
    End Property

    ' struct statvfs of 64-bit Linux: 11 longs (f_fsid the ninth, at byte 64) and 6 ints.
    <DllImport("libc", SetLastError:=True)>
    Private Shared Function statvfs(ByVal path As String, <Out()> ByVal buf As Byte()) As Integer
    End Function
End Class
