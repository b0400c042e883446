' Stand-in for the programmer's driver DLL (UP2013DLL): the hardware is simulated here.
' GetDev, GetOpt and GetDat read the device and options that the main program would hand over,
' from the host data it writes under gcBasePath/DAT: G0.DAT holds the device, L0.DAT the
' options (DataContractSerializer XML).
' The programmer holds a SPI NOR chip: a 64 KiB main array and a 2 KiB information block
' (hirom) with its ID from the device; what is written stays (bits only go from 1 to 0 until
' an erase) for later reads, verifies and blank checks in this process. The chip's firmware
' answers the EUI-64 commands: E1 (pick) returns the last 64 bytes of the information block,
' C3 (self-check) returns 78 56 34 12 once the main array is programmed and the protect byte
' A5 is at 7C2h. The adapter on the programmer and the NOR chip in it are those of the first
' device the host selects; a later device with another adapter or ID does not fit them. A chip
' is in the socket (Touched) unless a test takes it out, or the environment variable
' UP2013_SOCKET=empty starts the socket empty; no key is ever pressed.
' Each of the four sockets also holds an eMMC: CID from the device's IdManuNand/IdDevNand, an
' EXT_CSD built from the device's sizes, and the areas USER, BOOT1, BOOT2, RPMB and GPP1-4 kept
' in 4 KiB chunks, so unwritten space costs nothing and reads as erased (00h).
Imports System.Runtime.Serialization

Public Class ClassDll
    Public Property Dev As gDeviceStructure
    Public Property Opt As gOptionStructure
    Public Property Cancel As Boolean
    Public Event ReportDll(ByVal r As String)

    ''' <summary>Whether the chip touches the socket's pins; a test may take it out.</summary>
    Public Shared Property Touched As Boolean = Environment.GetEnvironmentVariable("UP2013_SOCKET") <> "empty"
    Private Shared mAdapter, mIdManu, mIdDev As String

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

    ''' <summary>
    ''' The main program keeps its buffers in gcBasePath\BUF, a folder its installation makes,
    ''' unless the options name another.
    ''' </summary>
    Public Function GetOpt() As Boolean
        Dim o As gOptionStructure = ReadDat(Of gOptionStructure)("L0.DAT")
        If String.IsNullOrEmpty(o.BufferPath) Then o.BufferPath = gcBasePath & "\BUF"
        IO.Directory.CreateDirectory(o.BufferPath)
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

    ''' <summary>The adapter on the programmer ("name#B"); ERROR when there is none.</summary>
    Public Function CheckForTouch(ByVal m As Integer, Optional ByVal adInfo() As String = Nothing, Optional ByVal adVol() As Integer = Nothing) As gRes
        If mAdapter Is Nothing Then mAdapter = Dev.Adapter
        If String.IsNullOrEmpty(mAdapter) Then Return gRes.ERROR
        If adInfo IsNot Nothing Then adInfo(0) = mAdapter & "#B"
        If adVol IsNot Nothing Then adVol(0) = 3300
        Return gRes.OK
    End Function

    Public Function CheckTouch() As gRes
        Return If(Touched, gRes.OK, gRes.FAIL)
    End Function

    Public Function CheckUnTouch() As gRes
        Return gRes.OK
    End Function

    ''' <summary>Every pin the device uses is in contact while the chip is in its socket (Touched).</summary>
    Public Function ReadTouch(ByVal pins() As Byte) As gRes
        Array.Clear(pins, 0, pins.Length)
        If Touched AndAlso Dev.PinTouch IsNot Nothing Then Array.Copy(Dev.PinTouch, pins, Math.Min(pins.Length, Dev.PinTouch.Length))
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
        If mIdManu Is Nothing Then
            mIdManu = Me.Dev.IdManuNor
            mIdDev = Me.Dev.IdDevNor
        End If
        manu = mIdManu
        dev = mIdDev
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

    Private Const cChunk As Integer = 4096
    Private Shared ReadOnly mExt(3)() As Byte
    Private Shared ReadOnly mAreaOf(3) As Integer
    Private Shared ReadOnly mData As New Dictionary(Of String, Byte())
    Private mSelMd As Integer = &HF

    ''' <summary>The sockets in mask md, as indices 0 to 3.</summary>
    Private Shared Iterator Function Sockets(ByVal md As Integer) As IEnumerable(Of Integer)
        For i As Integer = 0 To 3
            If (md And (1 << i)) <> 0 Then Yield i
        Next
    End Function

    ''' <summary>Socket s's EXT_CSD, built from the device the first time.</summary>
    Private Function Ext(ByVal s As Integer) As Byte()
        SyncLock mData
            If mExt(s) Is Nothing Then
                Dim e(511) As Byte
                Dim sectors As Long = Dev.SizeNand(0) \ 512
                e(192) = 8
                e(160) = 7
                e(224) = 1
                e(221) = 1
                e(226) = 1
                e(168) = 1
                e(157) = CByte(Math.Min(255, Dev.SizeNand(0) \ (512 * 1024)))
                For i As Integer = 0 To 3
                    e(212 + i) = CByte((sectors >> (8 * i)) And &HFF)
                Next
                mExt(s) = e
            End If
            Return mExt(s)
        End SyncLock
    End Function

    Private Function Erased(ByVal s As Integer) As Byte
        Return If(Ext(s)(181) = 1, CByte(&HFF), CByte(0))
    End Function

    Private Function Chunk(ByVal s As Integer, ByVal addr As Long, ByVal create As Boolean) As Byte()
        Dim key As String = s & "/" & mAreaOf(s) & "/" & (addr \ cChunk)
        Dim c As Byte() = Nothing
        If Not mData.TryGetValue(key, c) AndAlso create Then
            c = New Byte(cChunk - 1) {}
            If Erased(s) <> 0 Then c = Filled(cChunk)
            mData(key) = c
        End If
        Return c
    End Function

    Private Function ReadArea(ByVal s As Integer, ByVal addr As Long, ByVal len As Integer) As Byte()
        Dim d(len - 1) As Byte
        SyncLock mData
            Dim i As Integer = 0
            While i < len
                Dim n As Integer = CInt(Math.Min(cChunk - (addr + i) Mod cChunk, len - i))
                Dim c = Chunk(s, addr + i, False)
                If c Is Nothing Then
                    If Erased(s) <> 0 Then Array.Copy(Filled(n), 0, d, i, n)
                Else
                    Array.Copy(c, CInt((addr + i) Mod cChunk), d, i, n)
                End If
                i += n
            End While
        End SyncLock
        Return d
    End Function

    Private Sub WriteArea(ByVal s As Integer, ByVal addr As Long, ByVal d() As Byte, ByVal len As Integer)
        SyncLock mData
            Dim i As Integer = 0
            While i < len
                Dim n As Integer = CInt(Math.Min(cChunk - (addr + i) Mod cChunk, len - i))
                Array.Copy(d, i, Chunk(s, addr + i, True), CInt((addr + i) Mod cChunk), n)
                i += n
            End While
        End SyncLock
    End Sub

    Private Shared Function FromStream(ByVal fs As IO.FileStream, ByVal off As Long, ByVal len As Integer) As Byte()
        Dim d(len - 1) As Byte
        fs.Seek(off, IO.SeekOrigin.Begin)
        fs.Read(d, 0, len)
        Return d
    End Function

    ''' <summary>Selects the sockets that the eMMC register calls act on.</summary>
    Public Function emmcSetMd(ByVal md As Integer) As gRes
        mSelMd = md
        Return If(Cancel, gRes.Cancel, gRes.PASS)
    End Function

    Public Function emmcReadId(ByRef idm As String, ByRef idh As String, ByRef sn As String) As gRes
        idm = Dev.IdManuNand
        idh = Dev.IdDevNand
        sn = Hex(mSelMd).PadLeft(8, "0"c)
        Return If(Cancel, gRes.Cancel, gRes.PASS)
    End Function

    Public Function emmcReadExtCsd(ByVal buf() As Byte) As gRes
        If Cancel Then Return gRes.Cancel
        Array.Copy(Ext(Sockets(mSelMd).First()), buf, 512)
        Return gRes.PASS
    End Function

    Public Function emmcWriteExtCsd(ByVal index As Integer, ByVal value As Byte) As gRes
        If Cancel Then Return gRes.Cancel
        For Each s In Sockets(mSelMd)
            Ext(s)(index) = value
        Next
        Return gRes.PASS
    End Function

    Public Function emmcSetBootAndRpmbSize(ByVal boot As Integer, ByVal rpmb As Integer) As gRes
        If Cancel Then Return gRes.Cancel
        For Each s In Sockets(mSelMd)
            Ext(s)(226) = CByte(boot)
            Ext(s)(168) = CByte(rpmb)
        Next
        Return gRes.PASS
    End Function

    ''' <summary>
    ''' Writes PARTITION_CONFIG (EXT_CSD 179) of the sockets in md, all four when none is given;
    ''' its access bits pick the area: 0 USER, 1 BOOT1, 2 BOOT2, 3 RPMB, 4 to 7 GPP1 to GPP4.
    ''' </summary>
    Public Function emmcSelectArea(ByVal v As Integer, Optional ByVal md As Integer = &HF) As gRes
        If Cancel Then Return gRes.Cancel
        For Each s In Sockets(md)
            Ext(s)(179) = CByte(v And &HFF)
            mAreaOf(s) = If((v And 7) = 0, 0, (v And 7) + 1)
        Next
        Return gRes.PASS
    End Function

    ''' <summary>Reads into fs; kind is 0 when the block is all 00h, else 1.</summary>
    Public Function ReadEmmc(ByVal fs As IO.FileStream, ByVal bufOff As Long, ByVal addr As Long, ByVal len As Integer, ByVal page As Integer, ByVal md As Integer, ByRef kind As Integer) As gRes
        If Cancel Then Return gRes.Cancel
        Dim d = ReadArea(Sockets(md).First(), addr, len)
        fs.Seek(bufOff, IO.SeekOrigin.Begin)
        fs.Write(d, 0, len)
        kind = If(d.All(Function(b) b = 0), 0, 1)
        Return gRes.PASS
    End Function

    Public Function ReadNand(ByVal buf() As Byte, ByVal addr As Long, ByVal len As Integer, ByVal page As Integer, ByVal md As Integer) As gRes
        If Cancel Then Return gRes.Cancel
        Array.Copy(ReadArea(Sockets(md).First(), addr, len), buf, len)
        Return gRes.PASS
    End Function

    Public Function VerifyNand(ByVal fs As IO.FileStream, ByVal bufOff As Long, ByVal addr As Long, ByVal len As Integer, ByVal page As Integer, ByVal md As Integer) As gRes
        If Cancel Then Return gRes.Cancel
        Return If(FromStream(fs, bufOff, len).SequenceEqual(ReadArea(Sockets(md).First(), addr, len)), gRes.PASS, gRes.FAIL)
    End Function

    ''' <summary>Erases pages startPage up to (not including) endPage of the selected area.</summary>
    Public Function eMmcErase(ByVal startPage As Long, ByVal endPage As Long, ByVal md As Integer, ByRef rmd As Integer) As gRes
        If Cancel Then Return gRes.Cancel
        Dim last As Long = endPage * 512
        For Each s In Sockets(md)
            For a As Long = startPage * 512 To last - 1 Step cChunk
                Dim n As Integer = CInt(Math.Min(cChunk - a Mod cChunk, last - a))
                Dim e(n - 1) As Byte
                If Erased(s) <> 0 Then e = Filled(n)
                WriteArea(s, a, e, n)
            Next
        Next
        rmd = md
        Return gRes.PASS
    End Function

    Public Function eMmcWrite(ByVal buf() As Byte, ByVal addr As Long, ByVal len As Integer, ByVal page As Integer, ByVal md As Integer, ByRef rmd As Integer) As gRes
        If Cancel Then Return gRes.Cancel
        For Each s In Sockets(md)
            WriteArea(s, addr, buf, len)
        Next
        rmd = md
        Return gRes.gResSuccess
    End Function

    Public Function eMmcWrite(ByVal fs As IO.FileStream, ByVal bufOff As Long, ByVal addr As Long, ByVal len As Integer, ByVal page As Integer, ByVal md As Integer, ByRef rmd As Integer) As gRes
        Return eMmcWrite(FromStream(fs, bufOff, len), addr, len, page, md, rmd)
    End Function

    ''' <summary>rmd keeps the sockets whose data equals buf; PASS when all of md do.</summary>
    Public Function eMmcFastVerify(ByVal buf() As Byte, ByVal addr As Long, ByVal len As Integer, ByVal page As Integer, ByVal md As Integer, ByRef rmd As Integer) As gRes
        If Cancel Then Return gRes.Cancel
        rmd = 0
        For Each s In Sockets(md)
            If ReadArea(s, addr, len).SequenceEqual(buf.Take(len)) Then rmd = rmd Or (1 << s)
        Next
        Return If(rmd = md, gRes.PASS, gRes.FAIL)
    End Function

    Public Function eMmcFastVerify(ByVal fs As IO.FileStream, ByVal bufOff As Long, ByVal addr As Long, ByVal len As Integer, ByVal page As Integer, ByVal md As Integer, ByRef rmd As Integer) As gRes
        Return eMmcFastVerify(FromStream(fs, bufOff, len), addr, len, page, md, rmd)
    End Function

    Public Function eMmcWriteBlock(ByVal buf() As Byte, ByVal blk As Integer, ByVal n As Integer, ByVal bsz As Integer, ByVal page As Integer, ByVal md As Integer, ByRef rmd As Integer) As gRes
        Return eMmcWrite(buf, CLng(blk) * bsz, n * bsz, page, md, rmd)
    End Function

    Public Function eMmcWriteBlock(ByVal fs As IO.FileStream, ByVal bufBlk As Integer, ByVal blk As Integer, ByVal n As Integer, ByVal bsz As Integer, ByVal page As Integer, ByVal md As Integer, ByRef rmd As Integer) As gRes
        Return eMmcWrite(fs, CLng(bufBlk) * bsz, CLng(blk) * bsz, n * bsz, page, md, rmd)
    End Function

    Public Function eMmcFastVerifyBlock(ByVal buf() As Byte, ByVal blk As Integer, ByVal n As Integer, ByVal bsz As Integer, ByVal page As Integer, ByVal md As Integer, ByRef rmd As Integer) As gRes
        Return eMmcFastVerify(buf, CLng(blk) * bsz, n * bsz, page, md, rmd)
    End Function

    Public Function eMmcFastVerifyBlock(ByVal fs As IO.FileStream, ByVal bufBlk As Integer, ByVal blk As Integer, ByVal n As Integer, ByVal bsz As Integer, ByVal page As Integer, ByVal md As Integer, ByRef rmd As Integer) As gRes
        Return eMmcFastVerify(fs, CLng(bufBlk) * bsz, CLng(blk) * bsz, n * bsz, page, md, rmd)
    End Function
End Class
