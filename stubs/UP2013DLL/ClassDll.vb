' Stand-in for the programmer's driver DLL (UP2013DLL): the hardware is simulated here.
' GetDev, GetOpt and GetDat read the device and options that the main program would hand over,
' from the host data it writes under gcBasePath/DAT: G0.DAT holds the device, L0.DAT the
' options (DataContractSerializer XML).
Imports System.Runtime.Serialization

Public Class ClassDll
    Public Property Dev As gDeviceStructure
    Public Property Opt As gOptionStructure

    Private Shared Function ReadDat(Of T)(ByVal name As String) As T
        Using fs As New IO.FileStream(IO.Path.Combine(gcBasePath, "DAT", name), IO.FileMode.Open, IO.FileAccess.Read)
            Return CType(New DataContractSerializer(GetType(T)).ReadObject(fs), T)
        End Using
    End Function

    Public Function GetDev() As Boolean
        Dev = ReadDat(Of gDeviceStructure)("G0.DAT")
        Return True
    End Function

    ''' <summary>The main program keeps its buffers in gcBasePath\BUF unless the options name a folder.</summary>
    Public Function GetOpt() As Boolean
        Dim o As gOptionStructure = ReadDat(Of gOptionStructure)("L0.DAT")
        If String.IsNullOrEmpty(o.BufferPath) Then o.BufferPath = gcBasePath & "\BUF"
        Opt = o
        Return True
    End Function

    Public Function GetDat() As Boolean
        Return GetDev() And GetOpt()
    End Function
End Class
