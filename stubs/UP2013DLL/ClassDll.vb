' Stand-in for the programmer's driver DLL (UP2013DLL): the hardware is simulated here.
' GetDev, GetOpt and GetDat read the device and options that the main program would hand over,
' from the host data it writes under gcBasePath/DAT: G0.DAT holds the device, L0.DAT the
' options (DataContractSerializer XML).
' The programmer holds a SPI NOR chip: a 64 KiB main array and a 2 KiB information block
' (hirom) with its ID from the device; what is written stays (bits only go from 1 to 0 until
' an erase) for later reads, verifies and blank checks in this process. The chip's firmware
' answers the EUI-64 commands: E1 (pick) returns the last 64 bytes of the information block,
' C3 (self-check) returns 78 56 34 12 once the main array is programmed and the protect byte
' A5 is at 7C2h. The chip sits in its socket on the device's adapter; no key is ever pressed.
Imports System.Runtime.Serialization

Public Class ClassDll
    Public Property Dev As gDeviceStructure
    Public Property Opt As gOptionStructure
    Public Property Cancel As Boolean
    Public Event ReportDll(ByVal r As String)

    Private Shared ReadOnly mMain As Byte() = Filled(&H10000)
    Private Shared ReadOnly mHirom As Byte() = Filled(&H800)

    Private Shared Function Filled(ByVal n As Integer) As Byte()
        Dim b(n - 1) As Byte
        For i As Integer = 0 To n - 1
            b(i) = &HFF
        Next
        Return b
    End Function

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

    ''' <summary>The programmer's name; it reports no registration.</summary>
    Public Function rmi(ByRef name As String, ByRef status As String, ByRef last As Date, ByRef result As Integer) As gRes
        name = "UP2013 (simulated)"
        status = ""
        result = 0
        Return gRes.OK
    End Function

    Public Function rno(ByRef num As Integer) As gRes
        num = 1
        Return gRes.OK
    End Function

    Public Function SetOpt() As gRes
        Return gRes.OK
    End Function

    Public Function rc() As gRes
        Return gRes.OK
    End Function

    Public Function dg(ByVal i As Integer) As gRes
        Return gRes.OK
    End Function

    Public Function dl(ByVal i As Integer) As gRes
        Return gRes.OK
    End Function

    Public Function PowerOn(ByVal b As Boolean) As gRes
        Return gRes.OK
    End Function

    Public Function PowerOff() As gRes
        Return gRes.OK
    End Function

    Public Function ResetHard() As gRes
        Return gRes.OK
    End Function

    Public Function BeepGood() As gRes
        Return gRes.OK
    End Function

    Public Function BeepError() As gRes
        Return gRes.OK
    End Function

    Public Function LedGood(ByVal m As Integer) As gRes
        Return gRes.OK
    End Function

    Public Function LedError(ByVal m As Integer) As gRes
        Return gRes.OK
    End Function

    Public Function LedOff(ByVal m As Integer) As gRes
        Return gRes.OK
    End Function

    Public Function LedAd(ByVal m As Integer) As gRes
        Return gRes.OK
    End Function

    Public Function SetTimeout(ByVal pulse As Integer, ByVal timeout As Integer, ByVal ms As Integer) As gRes
        Return If(Cancel, gRes.Cancel, gRes.OK)
    End Function

    Public Function SelectCeNor(ByVal ce As Integer) As gRes
        Return If(Cancel, gRes.Cancel, gRes.OK)
    End Function

    ''' <summary>The adapter on the programmer is the device's ("name#B"); ERROR when the device names none.</summary>
    Public Function CheckForTouch(ByVal m As Integer, Optional ByVal adInfo() As String = Nothing, Optional ByVal adVol() As Integer = Nothing) As gRes
        If String.IsNullOrEmpty(Dev.Adapter) Then Return gRes.ERROR
        If adInfo IsNot Nothing Then adInfo(0) = Dev.Adapter & "#B"
        If adVol IsNot Nothing Then adVol(0) = 3300
        Return gRes.OK
    End Function

    Public Function CheckTouch() As gRes
        Return gRes.OK
    End Function

    Public Function CheckUnTouch() As gRes
        Return gRes.OK
    End Function

    ''' <summary>Every pin the device uses is in contact.</summary>
    Public Function ReadTouch(ByVal pins() As Byte) As gRes
        If Dev.PinTouch IsNot Nothing Then Array.Copy(Dev.PinTouch, pins, Math.Min(pins.Length, Dev.PinTouch.Length))
        Return gRes.OK
    End Function

    Public Function ReadShort(ByVal pins() As Byte) As gRes
        Array.Clear(pins, 0, pins.Length)
        Return gRes.OK
    End Function

    Public Function ReadKey(ByRef pressed As Boolean) As gRes
        pressed = False
        Return gRes.OK
    End Function

    Public Function ClearKey() As gRes
        Return gRes.OK
    End Function

    Public Function op(ByVal port As Integer, ByVal d As Integer) As gRes
        Return gRes.OK
    End Function

    Public Function Ip(ByVal port As Integer) As Integer
        Return 0
    End Function

    Public Function ReadIdNor(ByRef manu As String, ByRef dev As String) As gRes
        manu = Me.Dev.IdManuNor
        dev = Me.Dev.IdDevNor
        Return If(Cancel, gRes.Cancel, gRes.OK)
    End Function

    Public Function ReadIdNor64(ByVal cmd As Integer, ByVal timeout As Integer, ByVal snd() As Byte, ByVal rec() As Byte) As gRes
        If Cancel Then Return gRes.Cancel
        If snd(0) = &HE1 Then
            Array.Copy(mHirom, &H800 - 64, rec, 0, 64)
        ElseIf snd(0) = &HC3 Then
            Dim run As Boolean = mHirom(&H7C2) = &HA5 AndAlso mMain.Any(Function(b) b <> &HFF)
            Dim answer() As Byte = If(run, New Byte() {&H78, &H56, &H34, &H12}, New Byte() {&HFF, &HFF, &HFF, &HFF})
            Array.Copy(answer, rec, 4)
        End If
        Return gRes.OK
    End Function

    Public Function EraseNorOnce(ByVal start As Long, ByVal len As Long, ByVal bw As Integer, ByVal md As Integer, ByRef rmd As Integer) As gRes
        If Cancel Then Return gRes.Cancel
        SyncLock mMain
            Array.Copy(Filled(mMain.Length), mMain, mMain.Length)
            Array.Copy(Filled(mHirom.Length), mHirom, mHirom.Length)
        End SyncLock
        Return gRes.OK
    End Function

    Private Function Program(ByVal mem() As Byte, ByVal data() As Byte, ByVal addr As Long, ByVal size As Integer) As gRes
        If Cancel Then Return gRes.Cancel
        SyncLock mMain
            For i As Integer = 0 To size - 1
                mem(addr + i) = mem(addr + i) And data(i)
            Next
        End SyncLock
        RaiseEvent ReportDll("100")
        Return gRes.OK
    End Function

    Public Function WriteNor(ByVal fs As IO.FileStream, ByVal fileAddr As Long, ByVal addr As Long, ByVal size As Integer, ByVal bw As Integer, ByVal md As Integer, ByRef rmd As Integer) As gRes
        Dim data(size - 1) As Byte
        fs.Seek(fileAddr, IO.SeekOrigin.Begin)
        fs.Read(data, 0, size)
        Return Program(mMain, data, addr, size)
    End Function

    Public Function WriteNorHirom(ByVal data() As Byte, ByVal addr As Long, ByVal size As Integer, ByVal bw As Integer, ByVal md As Integer, ByRef rmd As Integer) As gRes
        Return Program(mHirom, data, addr, size)
    End Function

    Public Function ReadNor(ByVal fs As IO.FileStream, ByVal fileAddr As Long, ByVal addr As Long, ByVal size As Integer, ByVal bw As Integer, ByVal md As Integer) As gRes
        If Cancel Then Return gRes.Cancel
        fs.Seek(fileAddr, IO.SeekOrigin.Begin)
        fs.Write(mMain, CInt(addr), size)
        Return gRes.OK
    End Function

    Public Function ReadNor(ByVal buf() As Byte, ByVal addr As Long, ByVal size As Integer, ByVal bw As Integer, ByVal md As Integer) As gRes
        If Cancel Then Return gRes.Cancel
        Array.Copy(mMain, addr, buf, 0, size)
        Return gRes.OK
    End Function

    Public Function ReadNorHirom(ByVal buf() As Byte, ByVal addr As Long, ByVal size As Integer, ByVal bw As Integer, ByVal md As Integer) As gRes
        If Cancel Then Return gRes.Cancel
        Array.Copy(mHirom, addr, buf, 0, size)
        Return gRes.OK
    End Function

    ''' <summary>Compares the main array with the stream; the first difference and the count come back.</summary>
    Public Function VerifyNor(ByVal fs As IO.FileStream, ByVal fileAddr As Long, ByVal addr As Long, ByVal size As Integer, ByVal bw As Integer, ByVal md As Integer,
                              ByRef errAddr As Long, ByRef errValue As Long, ByRef errCount As Long) As gRes
        If Cancel Then Return gRes.Cancel
        Dim data(size - 1) As Byte
        fs.Seek(fileAddr, IO.SeekOrigin.Begin)
        fs.Read(data, 0, size)
        errCount = 0
        For i As Integer = size - 1 To 0 Step -1
            If data(i) <> mMain(addr + i) Then
                errCount += 1
                errAddr = addr + i
                errValue = mMain(addr + i)
            End If
        Next
        Return If(errCount = 0, gRes.OK, gRes.FAIL)
    End Function

    Public Function BlankNor(ByVal addr As Long, ByVal size As Integer, ByVal bw As Integer, ByVal md As Integer) As gRes
        If Cancel Then Return gRes.Cancel
        For i As Integer = 0 To size - 1
            If mMain(addr + i) <> &HFF Then Return gRes.FAIL
        Next
        Return gRes.OK
    End Function

    Public Function BlankHirom(ByVal addr As Long, ByVal size As Integer, ByVal bw As Integer, ByVal md As Integer) As gRes
        For i As Integer = 0 To size - 1
            If mHirom(addr + i) <> &HFF Then Return gRes.FAIL
        Next
        Return gRes.OK
    End Function
End Class
