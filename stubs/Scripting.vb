' Stands in for the COM Scripting.FileSystemObject (Microsoft Scripting Runtime), which Linux hasn't got. Only the
' members the licence check calls: the "drive" of a path is the mount point of the file system holding it, and its
' serial number comes from that file system's f_fsid (statvfs of libc).
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Scripting

    Public Class FileSystemObject

        ' On 64-bit glibc struct statvfs is 11 unsigned longs (f_fsid the 9th) and 6 spare ints: 14 longs in all.
        <DllImport("libc", SetLastError:=True)>
        Private Shared Function statvfs(path As String, <Out> buf As Long()) As Integer
        End Function

        Private Shared Function Fsid(path As String) As Long
            Dim buf(13) As Long
            If statvfs(path, buf) <> 0 Then Throw New IOException("Unità non disponibile: " & path & " (errno " & Marshal.GetLastWin32Error() & ")")
            Return buf(8)
        End Function

        ' Walks up while the parent folder is on the same file system.
        Public Function GetDriveName(path As String) As String
            Dim su As String = IO.Path.GetDirectoryName(path)
            Do While su IsNot Nothing AndAlso Fsid(su) = Fsid(path)
                path = su
                su = IO.Path.GetDirectoryName(path)
            Loop
            Return path
        End Function

        ' The serial is a 32-bit integer like the volume serial: the two halves of f_fsid folded together.
        ' A file system that gives none is refused, since the licence check keys on it.
        Public Function GetDrive(name As String) As Drive
            Dim f As Long = Fsid(name)
            Dim sn As Integer = CInt((f Xor (f >> 32)) << 32 >> 32)
            If sn = 0 Then Throw New IOException("Unità senza numero di serie: " & name)
            Return New Drive(sn)
        End Function
    End Class

    Public Class Drive
        Public ReadOnly Property SerialNumber As Integer
        Friend Sub New(sn As Integer)
            SerialNumber = sn
        End Sub
    End Class

End Namespace
