' Compares the free space available to the caller on the target path's drive with the length of
' the source file, and asks the user whether to go on saving when the space is smaller.
Imports System
Imports FDMP_STD
Imports System.Runtime.InteropServices

Partial Public Class FormFile
    Inherits System.Windows.Forms.Form

    Private Function CheckDiskFreeSpace(ByVal fnSaveTo As String, ByVal fnSaveFrom As String) As Boolean
        Dim Myst, MyDriver As String
        Dim FreeBytesAvailableToCaller As Long
        Dim TotalNumberOfBytes As Long
        Dim TotalNumberOfFreeBytes As Long
        Dim UsedFreeSpace As Long

        Dim FileLen As Long

        ' The first three characters are taken as the drive root, so "D:\img\a.bin" gives "D:\".
        MyDriver = Strings.Left(fnSaveTo, 3)                            ' 盘符
        ' The caller-available figure can be smaller than total free space, so it is the one
        ' compared below.
        GetDiskFreeSpaceEx(MyDriver, _
                           FreeBytesAvailableToCaller, _
                           TotalNumberOfBytes, _
                           TotalNumberOfFreeBytes)                      ' 查询分区的大小以及自由空间的大小
        UsedFreeSpace = TotalNumberOfBytes - TotalNumberOfFreeBytes     ' 已用空间的大小

        ' 查询要存映像或工程文件的长度
        FileLen = My.Computer.FileSystem.GetFileInfo(fnSaveFrom).Length

        If FreeBytesAvailableToCaller < FileLen Then        ' 如果可用空间少于要存储文件的长度，则提示
            ' Two divisions by 1024 turn bytes into MB, so 1572864 bytes shows as "1.50".
            Myst = "检测到磁盘分区(" & MyDriver & ")可用空间 " & _
                   Format(FreeBytesAvailableToCaller / 1024 / 1024, "###,###,##0.00") & " MB  " & vbCrLf
            Myst = Myst & "少于当前器件缓冲区容量 " & _
                   Format(FileLen / 1024 / 1024, "###,###,##0.00") & " MB  " & vbCrLf
            Myst = Myst & "（保存后的镜像或工程文件大小, 可能要比缓冲区容量较小。） " & vbCrLf
            Myst = Myst & vbCrLf
            Myst = Myst & "是否继续保存操作？  "
            ' Answering No cancels the save; Yes falls through to return True.
            If MsgBox(Myst, vbYesNo + vbQuestion, Me.Text) = vbNo Then
                Return False
            End If
        End If
        Return (True)
    End Function

    Public Delegate Sub ReportAppEventHandler(ByVal rep As String)

End Class
