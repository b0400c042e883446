' Stand-in for Cypress's CyUSB library: the list of attached USB programmers, which here always
' holds the one simulated programmer (see stubs/UP2013DLL).
Public Class USBDevice
    Public Property USBAddress As Byte = 1
End Class

Public Class USBDeviceList
    Public Event DeviceAttached As System.EventHandler
    Public Event DeviceRemoved As System.EventHandler
    Private ReadOnly mDevices As New System.Collections.Generic.List(Of USBDevice) From {New USBDevice}

    ''' <summary>mask selects the kinds of device listed (1 = CyUSB devices).</summary>
    Public Sub New(ByVal mask As Byte)
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return mDevices.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal i As Integer) As USBDevice
        Get
            Return mDevices(i)
        End Get
    End Property
End Class
