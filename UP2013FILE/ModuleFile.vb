Imports System
Imports FDMP_STD
Imports System.Runtime.InteropServices

Module ModuleFile
    ''' <summary>
    ''' Managed body of kernel32's GetDiskFreeSpaceEx: the sizes of the drive that holds
    ''' lpDirectoryName; returns 1 when found, else 0.
    ''' </summary>
    Public Function GetDiskFreeSpaceEx(ByVal lpDirectoryName As String, _
    ByRef lpFreeBytesAvailableToCaller As Long, _
    ByRef lpTotalNumberOfBytes As Long, _
    ByRef lpTotalNumberOfFreeBytes As Long) As Long
        Try
            ' GetFullPath resolves a relative name against the current directory, and GetPathRoot
            ' cuts it to the drive root DriveInfo needs, e.g. "C:\data\x" gives "C:\".
            Dim drive As New IO.DriveInfo(IO.Path.GetPathRoot(IO.Path.GetFullPath(lpDirectoryName)))
            lpFreeBytesAvailableToCaller = drive.AvailableFreeSpace
            lpTotalNumberOfBytes = drive.TotalSize
            lpTotalNumberOfFreeBytes = drive.TotalFreeSpace
            Return 1
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Indexed by area number 0 to 8, the same index as the bufferN.buf files.
    ''' </summary>
    Public mAreaName() As String = {"CE0", "CE1", "CE2", "CE3", "CE4", "CE5", "CE6", "CE7", "PAR"}
    Public mAreaNameEmmc() As String = {"USER", "EXT_CSD", "BOOT1", "BOOT2", "RPMB", "GPP1", "GPP2", "GPP3", "GPP4"}
End Module
