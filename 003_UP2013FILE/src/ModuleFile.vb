Imports System
Imports FDMP_STD
Imports System.Runtime.InteropServices

Module ModuleFile
    Public Declare Function GetDiskFreeSpaceEx Lib "kernel32" Alias "GetDiskFreeSpaceExA" _
    (ByVal lpDirectoryName As String, _
    ByRef lpFreeBytesAvailableToCaller As Long, _
    ByRef lpTotalNumberOfBytes As Long, _
    ByRef lpTotalNumberOfFreeBytes As Long) As Long

    Public mAreaName() As String = {"CE0", "CE1", "CE2", "CE3", "CE4", "CE5", "CE6", "CE7", "PAR"}
    Public mAreaNameEmmc() As String = {"USER", "EXT_CSD", "BOOT1", "BOOT2", "RPMB", "GPP1", "GPP2", "GPP3", "GPP4"}

    ''' <summary>
    ''' Returns l bytes of d from index s as two-digit uppercase hex, e.g. {&amp;H0A, &amp;HFF}
    ''' gives "0AFF"; l = 0 gives "". s + l must not exceed the length of d.
    ''' </summary>
    Public Function HexALL(ByVal d() As Byte, ByVal s As Integer, ByVal l As Integer) As String
        Dim h, Myst As String
        Dim i As Integer
        l = l - 1
        Myst = ""
        For i = 0 To l
            h = Hex(d(s + i))
            If Len(h) = 1 Then h = "0" + h
            Myst = Myst + h
        Next
        Return (Myst)            ' 返回数据
    End Function

End Module
