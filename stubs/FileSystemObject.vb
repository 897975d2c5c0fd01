' Stand-in for the Scripting.FileSystemObject COM object: drive name and volume serial number of the mount holding a path.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Scripting

    <ProgId("Scripting.FileSystemObject")>
    Public Class FileSystemObject

        'mount point (longest match in /proc/mounts) holding the path
        Public Function GetDriveName(ByVal Path As String) As String
            Dim full As String = IO.Path.GetFullPath(Path)
            If Not File.Exists("/proc/mounts") Then Return IO.Path.GetPathRoot(full)
            Dim best As String = "/"
            For Each line In File.ReadAllLines("/proc/mounts")
                Dim mnt As String = line.Split(" "c)(1).Replace("\040", " ")
                If (full & "/").StartsWith(mnt.TrimEnd("/"c) & "/") AndAlso mnt.Length > best.Length Then best = mnt
            Next
            Return best
        End Function

        Public Function GetDrive(ByVal DriveSpec As String) As Drive
            Return New Drive(DriveSpec)
        End Function
    End Class

    Public Class Drive
        Public ReadOnly Property Path As String

        <DllImport("libc")>
        Private Shared Function readlink(ByVal path As String, ByVal buf As Byte(), ByVal size As Integer) As Integer
        End Function

        Public Sub New(ByVal path As String)
            Me.Path = path
        End Sub

        Public ReadOnly Property IsReady As Boolean
            Get
                Return Directory.Exists(Path)
            End Get
        End Property

        'first 32 bits of the volume's filesystem UUID, or of /etc/machine-id when the volume has none
        Public ReadOnly Property SerialNumber As Long
            Get
                Dim id As String = Nothing
                If File.Exists("/proc/mounts") AndAlso Directory.Exists("/dev/disk/by-uuid") Then
                    Dim dev = File.ReadAllLines("/proc/mounts").Select(Function(l) l.Split(" "c)).FirstOrDefault(Function(f) f(1) = Path)?(0)
                    For Each link In Directory.GetFiles("/dev/disk/by-uuid")
                        Dim buf(4095) As Byte
                        Dim n As Integer = readlink(link, buf, buf.Length)
                        If n > 0 AndAlso IO.Path.GetFullPath(IO.Path.Combine("/dev/disk/by-uuid", Text.Encoding.UTF8.GetString(buf, 0, n))) = dev Then id = IO.Path.GetFileName(link)
                    Next
                End If
                If id Is Nothing Then id = File.ReadAllText(If(File.Exists("/etc/machine-id"), "/etc/machine-id", "/var/lib/dbus/machine-id"))
                id = id.Replace("-", "").Trim().PadRight(8, "0"c)
                Return Convert.ToInt64(id.Substring(0, 8), 16)
            End Get
        End Property
    End Class

End Namespace
