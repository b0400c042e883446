' Drives a device programmer through clsDll to check the adapter and device contact, then erase,
' program, read, verify or blank-check a NOR flash with a 64 KB main array and a 2 KB information
' block. Data moves between the device and the buffer file BUFFER0.BUF. Each operation entry point
' (AutoProgram, ReadFlash and the like) runs StartProgram, then a chain of steps joined by an ok
' flag, then StopProgram. The steps share the report state in mRep and mRes, which Report turns
' into ReportFlash events, and the socket masks Md, MdNc and Rmd. GetEui64 and SetEui64 read and
' update a per-programmer EUI-64 ini around programming.
Imports System.Math
Imports System.IO
Imports System.Threading
Imports System.BitConverter
Imports UP2013Module.ModuleDLL
Imports UP2013DLL.ClassDll


''' <summary>
''' In practice one instance serves one socket. cMdMax is 0, so every loop over sockets visits index
''' 0 only. The result array and the report string still carry four socket slots.
''' </summary>
Class ClassFlash

#Region "界面命令"
    ''' <summary>
    ''' Carries every status update outward. Report raises it synchronously on the thread running
    ''' the operation. The payload is ten fields joined by "//", so listeners must parse it by
    ''' position.
    ''' </summary>
    Public Event ReportFlash(ByVal rep As String)
    ''' <summary>
    ''' Hardware layer: every device, LED, beeper and power command goes through it. Its ReportDll
    ''' event is routed to the ReportDll handler in this class.
    ''' </summary>
    Dim WithEvents clsDll As New UP2013DLL.ClassDll

    Dim mAppId As Integer
    Dim mLanguage As String
    Dim mDev As gDeviceStructure
    Dim mAppIniFileName As String
    Public Property Dev() As gDeviceStructure
        Get
            Return mDev
        End Get
        Set(ByVal Value As gDeviceStructure)
            mDev = Value
            ' Forwards the description to clsDll so both layers work from the same device data.
            ' GetDev assigns mDev directly and so skips this forwarding.
            clsDll.Dev = mDev
        End Set
    End Property

    Dim mOpt As gOptionStructure
    Public Property Opt() As gOptionStructure
        Get
            Return mOpt
        End Get
        Set(ByVal Value As gOptionStructure)
            ' Besides forwarding to clsDll, the setter seeds the socket-exclusion mask, the
            ' language and the ini path. StartProgram may later override MdNc for read-type
            ' operations.
            mOpt = Value
            clsDll.Opt = mOpt
            mAppId = mOpt.AppId
            mRep.AppId = mOpt.AppId
            MdNc = mOpt.MdNcNow
            mLanguage = mOpt.Language
            ' Drops the last four characters of BufferPath and appends the INI subfolder, so
            ' "C:\AppData" yields "C:\App\INI\MCU_SSC1650.ini". A BufferPath shorter than four
            ' characters makes Strings.Left throw. GetEui64, SetEui64, InitEui64Ini and
            ' FinishSetApp build their ini paths the same way.
            mAppIniFileName = Strings.Left(mOpt.BufferPath, mOpt.BufferPath.Length - 4) & "\INI\MCU_SSC1650.ini"
        End Set
    End Property

    Dim mAppIni As AppIniStructure
    ''' <summary>
    ''' Holds the algorithm options that the operations and EUI-64 helpers read: which AutoProgram
    ''' steps run, the EUI-64 write and protect flags, and extra logging. It must be assigned before
    ''' any operation starts.
    ''' </summary>
    Public WriteOnly Property AppIni() As AppIniStructure
        Set(ByVal Value As AppIniStructure)
            mAppIni = Value
        End Set
    End Property

    Dim mOper As String
    ''' <summary>
    ''' Names the operation in progress. ReportStopProgram picks its completion text from it, and
    ''' StartProgram clears MdNc when it is one of the read-type names.
    ''' </summary>
    Public WriteOnly Property Oper() As String
        Set(ByVal Value As String)
            mOper = Value
        End Set
    End Property

    Dim mOk As Boolean
    ''' <summary>
    ''' StartProgram clears it. Setting it True from outside ends CheckTouch's wait loop on the next
    ''' poll.
    ''' </summary>
    Public Property Ok() As Boolean
        Get
            Return mOk
        End Get
        Set(ByVal Value As Boolean)
            mOk = Value
        End Set
    End Property

    Dim mCancel As Boolean = False
    Dim mBusy As Boolean = False
    ''' <summary>
    ''' Only the first True sticks: once mCancel is True, later writes (False included) are ignored
    ''' until StartProgram resets it. While an operation is busy, the cancel is reported at once
    ''' with every slot marked Cancel. The next isCancel call then stops the running step.
    ''' </summary>
    Public WriteOnly Property Cancel() As Boolean
        Set(ByVal Value As Boolean)
            If mCancel = False Then
                mCancel = Value
                clsDll.Cancel = Value
                If mBusy Then
                    ResAll(gRes.Cancel)
                    mRep.Info = Lang("用户取消", "Cancelled by user.") : mRep.Log = mRep.Info : mRep.Tip = Lang("用户取消", "Cancelled") : Report()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' When False, CheckTouch's wait loop applies its automatic start rules even if StartByTouched
    ''' is off.
    ''' </summary>
    Dim mShowTouch As Boolean
    Public WriteOnly Property ShowTouch() As Boolean
        Set(ByVal Value As Boolean)
            mShowTouch = Value
        End Set
    End Property

    Public WriteOnly Property ReConnect() As Boolean
        Set(ByVal Value As Boolean)
            ' Only a True assignment does anything; False is ignored.
            If Value Then clsDll.rc()
        End Set
    End Property

    Public Function GetDev() As Boolean
        ' mDev is replaced only when clsDll reports success, so a failed fetch keeps the previous
        ' description.
        Dim res As Boolean = clsDll.GetDev
        If res Then mDev = clsDll.Dev
        Return res
    End Function

    Public Function GetOpt() As Boolean
        ' Same pattern as GetDev, but mOpt is assigned directly. The derived fields set by the Opt
        ' setter (MdNc, language, ini path) are therefore not refreshed by this path.
        Dim res As Boolean = clsDll.GetOpt
        If res Then mOpt = clsDll.Opt
        Return res
    End Function
    Public Function GetDat() As Boolean
        Return clsDll.GetDat
    End Function
#End Region

    '应用
    'SDD1 tsop48x2  适配器位置在管座位置的下面
    Dim PinUseTsop48x2(,) As Integer = {{4, 6, 8, 9, 14, 16, 18, 20, 21, 28, 29, 33, 35, 39, 40, 41, 45, 47, 49}, {58, 60, 66, 67, 69, 70, 72, 77, 78, 81, 88, 89, 90, 91, 95, 101, 102, 103, 106}}

    Public Function None() As gRes
        ' Beeps, then returns the adapter-contact result for socket cMdMax without starting an
        ' operation.
        clsDll.BeepGood()
        Return clsDll.CheckForTouch(cMdMax)
    End Function

#Region "公有子程序和函数"
    Public Function Lang(ByVal chi As String, ByVal eng As String) As String
        ' Any value other than exactly "Chinese", including an unset language, selects the English
        ' text. IIf evaluates both arguments and returns an Object, which is converted to String.
        Return IIf(mLanguage = "Chinese", chi, eng)
    End Function
#End Region

#Region "私有子程序和函数"
    ''' <summary>
    ''' Upper socket index for the per-socket loops; with 0, each loop runs once, for socket 0.
    ''' </summary>
    Const cMdMax As Integer = 0
    Const cMdVal As Integer = 1
    ''' <summary>
    ''' Mask of sockets left out of the run. ResAll reports those sockets as FAIL rather than ERROR,
    ''' and StartProgram derives Md from this mask.
    ''' </summary>
    Dim MdNc As Integer 'mdNc 小于全机
    ''' <summary>
    ''' Sockets still active in the current run. StartProgram sets it to MdNc Xor 1, and ReportError
    ''' and the aborting isCancel branches zero it. StopProgram chooses the LED and beep from Md Or
    ''' MdNc.
    ''' </summary>
    Dim Md As Integer   '反 mdNc 小于全机
    ''' <summary>
    ''' Touch result mask written by CalcTouch. ReportErrorMd narrows Md to it, and it is passed to
    ''' the clsDll erase and write calls.
    ''' </summary>
    Dim Rmd As Integer  '反 mdNc
    ''' <summary>
    ''' StartProgram resets it to 1. Report clears a socket's bit whenever that socket's result is
    ''' not Cancel, OK or ReportOnly.
    ''' </summary>
    Dim MdBjt As Integer
    ''' <summary>
    ''' Shared report record. Every Report helper writes into it and Report serialises it, so fields
    ''' set by one step are still present in later reports until cleared.
    ''' </summary>
    Dim mRep As gReportStructure
    ''' <summary>
    ''' Per-socket results, indexes 0 to 3, sent as the first four result fields of every report.
    ''' </summary>
    Dim mRes(3) As gRes
    ''' <summary>
    ''' Tick count taken at the end of StartProgram. ReportStopProgram uses it for the total elapsed
    ''' time.
    ''' </summary>
    Dim mTotalTimes As Single
    Dim mMassStart As Byte
    Dim mMassMode As Boolean
    ''' <summary>
    ''' Set when the adapter check fails. ReportError then marks every slot NoAd, and AutoProgram
    ''' skips the removal wait.
    ''' </summary>
    Dim mCheckNoAd As Boolean

    ''' <summary>
    ''' Programmer number. While it is zero or negative, StartProgram asks clsDll.rno for it, and
    ''' the EUI-64 ini section name is built from it.
    ''' </summary>
    Dim mHardNum As Integer = -1
    ''' <summary>
    ''' Per-socket poll counters that DisplayLedTouch uses to blink the adapter LED.
    ''' </summary>
    Dim mLedFlash(3) As Integer
#End Region

    ''' <summary>
    ''' Serialises the shared report state and raises ReportFlash. Afterwards Res goes back to
    ''' ReportOnly and Info, Log, Tip and ProgText are emptied, so each message text is sent once.
    ''' Prog, Oper, Times and Ts persist and are resent with every later report until changed.
    ''' </summary>
    Private Sub Report()
        Dim RepText, RepRes As String
        ' The four per-socket results followed by the overall result, separated by "++", form the
        ' third field.
        RepRes = CStr(mRes(0)) + "++" + CStr(mRes(1)) + "++" + CStr(mRes(2)) + "++" + CStr(mRes(3)) + "++" + CStr(mRep.Res)
        ' A socket with a real failure (not Cancel, OK or ReportOnly) has its bit removed from
        ' MdBjt. With cMd1 inside the low four bits, cMd1 Xor &HF keeps the other three low bits
        ' and drops everything above.
        If mRes(0) <> gRes.Cancel And mRes(0) <> gRes.OK And mRes(0) <> gRes.ReportOnly Then MdBjt = MdBjt And (cMd1 Xor &HF)
        If mRes(1) <> gRes.Cancel And mRes(1) <> gRes.OK And mRes(1) <> gRes.ReportOnly Then MdBjt = MdBjt And (cMd2 Xor &HF)
        If mRes(2) <> gRes.Cancel And mRes(2) <> gRes.OK And mRes(2) <> gRes.ReportOnly Then MdBjt = MdBjt And (cMd3 Xor &HF)
        If mRes(3) <> gRes.Cancel And mRes(3) <> gRes.OK And mRes(3) <> gRes.ReportOnly Then MdBjt = MdBjt And (cMd4 Xor &HF)
        ' Field order is AppId, Oper, results, Tip, Info, Log, Prog, ProgText, Times, Ts;
        ' listeners depend on this order.
        RepText = mRep.AppId & "//" & mRep.Oper & "//" & RepRes & "//" & mRep.Tip & "//" & mRep.Info & "//" & mRep.Log & "//" & mRep.Prog & "//" & mRep.ProgText & "//" & mRep.Times & "//" & mRep.Ts
        RaiseEvent ReportFlash(RepText)
        mRep.Res = gRes.ReportOnly
        mRep.Info = ""
        mRep.Log = ""
        mRep.Tip = ""
        mRep.ProgText = ""
    End Sub

    ''' <summary>
    ''' Decides whether the current step must stop. Timeout and over-current zero Md, so ResAll
    ''' marks each socket FAIL if excluded and ERROR otherwise; then a message is reported and True
    ''' returned. Any other result stops only when the Cancel flag is set: res is rewritten to
    ''' Cancel through ByRef, and every slot becomes Cancel without a new report. Faults are tested
    ''' before the flag, so they win over a pending cancel. ERROR results return False, and callers
    ''' test them separately.
    ''' </summary>
    Private Function isCancel(ByRef res As gRes) As Boolean
        Select Case res
            Case gRes.TimeOut
                Md = 0
                ResAll(gRes.TimeOut)
                mRep.Info = Lang("通信错误! ", "Comm error.")
                mRep.Log = mRep.Info
                mRep.Tip = Lang("通信错误", "Comm error")
                mRep.ProgText = mRep.Tip
                Report()
                Thread.Sleep(50)
                isCancel = True
            Case gRes.Currect
                Md = 0
                ResAll(gRes.Currect)
                mRep.Info = Lang("检查到过流! ", "Over current. ")
                mRep.Log = mRep.Info
                mRep.Tip = Lang("供电过流", "Over current")
                mRep.ProgText = mRep.Tip
                Report()
                Thread.Sleep(50)
                isCancel = True
            Case Else
                If mCancel Then
                    Md = 0
                    ResAll(gRes.Cancel)
                    res = gRes.Cancel
                    isCancel = True
                Else
                    isCancel = False
                End If
        End Select
    End Function

    ''' <summary>
    ''' Returns the report to its neutral state at the start of an operation. CheckUnTouch has its
    ''' own reset, which leaves the result fields alone.
    ''' </summary>
    Private Sub InitReport()
        mRep.Oper = "Nornal"
        mRep.Res = gRes.ReportOnly
        mRes(0) = gRes.ReportOnly
        mRes(1) = gRes.ReportOnly
        mRes(2) = gRes.ReportOnly
        mRes(3) = gRes.ReportOnly
        mRep.Tip = ""
        mRep.Info = ""
        mRep.Log = ""
        mRep.Prog = 0
        mRep.ProgText = ""
        mRep.Times = 0
        mRep.Ts = ""
    End Sub
    ''' <summary>
    ''' Runs on each clsDll.ReportDll event. Active sockets get the Boot result (the others FAIL or
    ''' ERROR), and the dll's text goes into the progress field before the report is sent.
    ''' </summary>
    Private Sub ReportDll(ByVal r As String) Handles clsDll.ReportDll
        ResAll(gRes.Boot)
        mRep.Prog = r
        Report()
    End Sub

    ''' <summary>
    ''' Spreads one result over the four slots. Cancel and NoAd go to every slot. Otherwise a socket
    ''' still in Md gets res, an inactive socket listed in MdNc gets FAIL, and any other socket gets
    ''' ERROR. With Md holding only cMd1's bit and MdNc only cMd2's, ResAll(OK) gives OK, FAIL,
    ''' ERROR, ERROR. The overall Res always takes res.
    ''' </summary>
    Private Sub ResAll(ByVal res As gRes)
        Dim res1, res2, res3, res4 As gRes
        mRep.Res = res
        If res = gRes.Cancel Or res = gRes.NoAd Then
            mRes(0) = res
            mRes(1) = res
            mRes(2) = res
            mRes(3) = res
        Else
            ' The masks are Integers used as IIf conditions, so any nonzero And result counts as
            ' True.
            res1 = IIf((Md And cMd1), res, IIf((MdNc And cMd1), gRes.FAIL, gRes.ERROR))
            res2 = IIf((Md And cMd2), res, IIf((MdNc And cMd2), gRes.FAIL, gRes.ERROR))
            res3 = IIf((Md And cMd3), res, IIf((MdNc And cMd3), gRes.FAIL, gRes.ERROR))
            res4 = IIf((Md And cMd4), res, IIf((MdNc And cMd4), gRes.FAIL, gRes.ERROR))
            mRes(0) = res1
            mRes(1) = res2
            mRes(2) = res3
            mRes(3) = res4
        End If
    End Sub

    Private Sub ReportStart(ByVal oper As String, ByVal tip As String, ByVal txt As String)
        ' Stores the start tick in Times. ReportSuccess and ReportError later replace it with the
        ' elapsed seconds.
        mRep.Times = My.Computer.Clock.TickCount
        mRep.Oper = oper
        ResAll(gRes.ReportOnly)
        mRep.Prog = 0
        ' An empty tip suppresses the start message but still resets timing, Oper and results.
        ' CheckIdNor relies on this when ID checking is off.
        If tip <> "" Then
            mRep.Tip = tip
            mRep.ProgText = tip
            mRep.Info = txt
            mRep.Log = ""
            Report()
        End If
    End Sub

    Private Sub ReportSuccess(ByVal tip As String, ByVal txt As String)
        ' TickCount is in milliseconds, so a start of 10000 and an end of 12500 give 2.5, shown as
        ' "Elapsed time 2.5s.".
        mRep.Times = (My.Computer.Clock.TickCount - mRep.Times) / 1000
        txt = txt & Lang(", 耗时 " & mRep.Times & "秒", " Elapsed time " & mRep.Times & "s.")
        ResAll(gRes.OK)
        mRep.Prog = 100
        mRep.Tip = tip
        mRep.ProgText = tip
        mRep.Info = txt
        mRep.Log = ""
        Report()
    End Sub

    Private Sub ReportError(ByVal tip As String, ByVal txt As String)
        mRep.Times = (My.Computer.Clock.TickCount - mRep.Times) / 1000
        ' Zeroing Md first means ResAll leaves no socket with a passing result: excluded sockets
        ' become FAIL and the rest ERROR, or every slot NoAd after an adapter failure. With MdNc
        ' 0, the cleared Md also makes StopProgram choose the error LED and beep.
        Md = 0
        If mCheckNoAd Then ResAll(gRes.NoAd) Else ResAll(gRes.ERROR)
        mRep.ProgText = tip
        mRep.Info = txt
        mRep.Tip = tip
        mRep.Log = txt
        Report()
    End Sub

    ''' <summary>
    ''' Reports one line for each socket still active in Md but missing from Rmd, then narrows Md to
    ''' Rmd so only touched sockets continue. cMd is computed as 2 ^ index, so socket 0 is bit value
    ''' 1.
    ''' </summary>
    Private Sub ReportErrorMd(ByVal txt As String)
        For index As Integer = 0 To cMdMax
            Dim cMd As Integer = 2 ^ index
            'Md非CancelNoAd，同NC，且非当前
            If (Md And cMd) <> 0 And (Rmd And cMd) = 0 Then
                mRep.Res = gRes.ERROR
                mRes(index) = gRes.ERROR
                mRep.Info = Lang("适配器 #", "Socket #") & (index + 1).ToString & ": " & txt
                mRep.Log = mRep.Info
                Report()
            End If
        Next
        Md = Rmd
    End Sub

    ''' <summary>
    ''' Marks one given socket ERROR and reports txt prefixed with its 1-based socket number. Md is
    ''' left unchanged.
    ''' </summary>
    Private Sub ReportErrorMd(ByVal index As Integer, ByVal txt As String)
        mRep.Res = gRes.ERROR
        mRes(index) = gRes.ERROR
        mRep.Info = Lang("适配器 #", "Socket #") & (index + 1).ToString & ": " & txt
        mRep.Log = mRep.Info
        Report()
    End Sub

    ''' <summary>
    ''' Like the first overload, but appends each failing socket's block in decimal and hex. For
    ''' example, addrBlock(0) = 4096 adds ", at device block 4096(1000h)".
    ''' </summary>
    Private Sub ReportErrorMd(ByVal addrBlock() As Long, ByVal txt As String)
        For index As Integer = 0 To cMdMax
            Dim cMd As Integer = 2 ^ index
            'Md非CancelNoAd，同NC，且非当前
            If (Md And cMd) <> 0 And (Rmd And cMd) = 0 Then
                mRep.Res = gRes.ERROR
                mRes(index) = gRes.ERROR
                txt = Lang("适配器 #", "Socket #") & (index + 1).ToString & ": " & txt
                mRep.Info = txt & Lang(", 在块 ", ", at device block ") & addrBlock(index).ToString & "(" & Hex(addrBlock(index)) & "h)"
                mRep.Log = mRep.Info
                Report()
            End If
        Next
        Md = Rmd
    End Sub

    ''' <summary>
    ''' This helper and the three below set a few report fields and send them; Report then clears
    ''' Info, Log, Tip and ProgText again.
    ''' </summary>
    Private Sub ReportInfoLog(ByVal info As String, ByVal log As String)
        mRep.Info = info
        mRep.Log = log
        Report()
    End Sub

    Private Sub ReportProgTextTip(ByVal ProgText As String, ByVal tip As String)
        mRep.ProgText = ProgText
        mRep.Tip = tip
        Report()
    End Sub

    Private Sub ReportOper(ByVal oper As String)
        mRep.Oper = oper
        Report()
    End Sub

    Private Sub ReportProg(ByVal prog As Single)
        mRep.Prog = prog
        Report()
    End Sub

    ''' <summary>
    ''' Builds the final message. A cancel marks every slot Cancel and leaves Oper as it was;
    ''' otherwise Oper becomes "StopProgram". A completion text is chosen from mOper, with the total
    ''' time appended, only on success. On failure, or for an unknown mOper, tip and text stay
    ''' empty, which clears them in the final report.
    ''' </summary>
    Private Sub ReportStopProgram(ByVal ok As Boolean)
        Dim tip, txt As String : tip = "" : txt = ""
        If mCancel Then ResAll(gRes.Cancel) Else mRep.Oper = "StopProgram"
        If ok Then
            mRep.Res = gRes.OK
            ' Measured from mTotalTimes, which is set at the end of StartProgram, so adapter
            ' checking and touch waiting are not counted. For example, 15300 ms later gives 15.3
            ' s.
            mRep.Times = (My.Computer.Clock.TickCount - mTotalTimes) / 1000
            Select Case mOper
                Case "MassProgram"
                    tip = Lang("编程完成", "Completed") : txt = Lang("自动编程完成", "Auto program completed.")
                Case "CheckId"
                    tip = Lang("检查完成", "Completed") : txt = Lang("检查器件完成", "Check device completed.")
                Case "AutoProgram"
                    tip = Lang("编程完成", "Completed") : txt = Lang("自动编程完成", "Auto program completed.")
                Case "VerifyFlash"
                    tip = Lang("校验完成", "Completed") : txt = Lang("校验器件完成", "Verify device completed.")
                Case "ReadFlash"
                    tip = Lang("读取完成", "Completed") : txt = Lang("读取器件完成", "Read device completed.")
                Case "ProgramFlash"
                    tip = Lang("编程完成", "Completed") : txt = Lang("编程器件完成", "Program device completed.")
                Case "EraseFlash"
                    tip = Lang("擦除完成", "Completed") : txt = Lang("擦除器件完成", "Erase device completed.")
                Case "BlankFlash"
                    tip = Lang("查空完成", "Completed") : txt = Lang("查空器件完成", "Blank check device completed.")
                Case Else
                    tip = ""
            End Select
            If txt <> "" Then txt = txt & Lang(", 总耗时 " & mRep.Times & "秒", " Total elapsed time " & mRep.Times & "s.")
        End If
        mRep.Tip = tip
        mRep.ProgText = tip
        mRep.Info = txt
        mRep.Log = txt
        Report()
    End Sub

    ''' <summary>
    ''' Polls contact once for CheckTouch's wait loop. Rmd becomes cMd1 only if every pin required
    ''' by mDev.PinTouch reads touched and no short bit is set outside mDev.PinIngore; otherwise it
    ''' becomes cMdNone. Ts is then built from the touch hex, the short hex and a four-character
    ''' code. Returns False only when isCancel stops it.
    ''' </summary>
    Private Function CalcTouch() As Boolean
        Dim TsText As String
        Dim res As gRes
        Dim pinTouch(15), pinNoUse(15) As Byte '返回值，分别代表引脚对应为接触，和已接触
        Dim str1, str2 As String
        '等待RW3有反应（发生变化）
        res = clsDll.ReadTouch(pinTouch)
        If isCancel(res) Then Return False

        ' The first 64 characters of Ts (touch hex plus short hex) are the part CheckTouch keeps
        ' when it replaces the last four with "FFFF".
        str1 = HexALL(pinTouch, 0, 16)
        If mOpt.CheckShort Then
            res = clsDll.ReadShort(pinNoUse)
            If isCancel(res) Then Return False

            str2 = HexALL(pinNoUse, 0, 16)
        Else
            ' Without short checking, the second half is 32 zeros. pinNoUse also stays all zero,
            ' so the short test below cannot fail.
            str2 = "00000000000000000000000000000000"
        End If



        Rmd = cMd1
        For index As Integer = 0 To 15
            ' A missing required bit fails the socket. With PinTouch(2) = 05h, a read of 07h
            ' passes (07h And 05h = 05h) but a read of 04h fails.
            If (pinTouch(index) And mDev.PinTouch(index)) <> mDev.PinTouch(index) Then
                Rmd = cMdNone
                Exit For
            End If
        Next
        '检查引脚接触报错 $1a $1b $1c $1d $1e	 $1f 都不接
        For index As Integer = 0 To 15
            ' Subtraction binds tighter than And, so this is pinNoUse And (FFh - ignore), the
            ' complement of the ignore byte. With an ignore byte of 0Fh only the top four bits are
            ' tested: a short bit of 10h fails, while 01h is ignored.
            If (pinNoUse(index) And &HFF - mDev.PinIngore(index)) <> 0 Then
                Rmd = cMdNone
                Exit For
            End If
        Next

        ' This Hex value is overwritten right after; only the fixed codes "000F" (touched) and
        ' "0000" reach Ts.
        TsText = Hex(Rmd)
        If Rmd = cMd1 Then
            TsText = "000F"
        Else
            TsText = "0000"
        End If
        mRep.Ts = str1 & str2 & TsText
        CalcTouch = True
    End Function

    ''' <summary>
    ''' Per-socket variant driven by the PinUseTsop48x2 table, whose row for each socket lists pins
    ''' that must all read touched. Pin n is bit n Mod 8 of byte n \ 8, so pin 14 is mask 40h in
    ''' byte 1. md2 starts as MdNc Xor 1. A socket with any missing pin gets ERROR and is cleared
    ''' from md2; otherwise it gets OK. md2 then becomes Rmd, Ts gets its four-digit hex, and the
    ''' LEDs are refreshed, blinking when led is True.
    ''' </summary>
    Private Function CalcTouch(ByVal led As Boolean) As Boolean
        Dim TsText As String
        Dim res As gRes
        Dim pinTouch(15), pinNoUse(15) As Byte '返回值，分别代表引脚对应为接触，和已接触
        Dim str1, str2 As String
        '等待RW3有反应（发生变化）
        res = clsDll.ReadTouch(pinTouch)
        If isCancel(res) Then Return False

        str1 = HexALL(pinTouch, 0, 16)
        If mOpt.CheckShort Then
            res = clsDll.ReadShort(pinNoUse)
            If isCancel(res) Then Return False

            str2 = HexALL(pinNoUse, 0, 16)
        Else
            str2 = "00000000000000000000000000000000"
        End If

        Dim cMd, NoUse, TouchCode, TouchBit, TypeCode As Integer
        Dim md2 As Integer = MdNc Xor &H1
        For index As Integer = 0 To cMdMax '遍历计算的座子
            cMd = 2 ^ (index)
            ' Sockets excluded in MdNc are skipped and keep their previous mRes value.
            If (MdNc And cMd) > 0 Then Continue For '不计算没放的座子
            For index1 As Integer = 0 To UBound(PinUseTsop48x2, 2)
                NoUse = PinUseTsop48x2(index, index1) '不使用的引脚
                TouchCode = 2 ^ (NoUse Mod 8)
                If ((pinTouch(NoUse \ 8) And TouchCode) <> TouchCode) Then '有未接触的
                    ' For socket 0, cMd is 1, so the mask 1 - cMd is 0 and md2 becomes 0 outright.
                    md2 = md2 And (1 - cMd) 'Mode,(1 - a) 等于a等于1时   1 - 1不接触，1-0已接触   1-1=0
                    mRes(index) = gRes.ERROR
                    ' The first missing pin decides; GoTo skips the socket's remaining pins.
                    GoTo GoOn
                End If
                mRes(index) = gRes.OK   '已接触
            Next
GoOn:
        Next
        Rmd = md2
        TsText = Hex(Rmd)
        ' Left-pads the hex to four digits: Rmd = 1 gives "0001" and Rmd = 0 gives "0000". Values
        ' of four or more digits are left as they are.
        Select Case TsText.Length - 1
            Case 0
                TsText = "000" & TsText
            Case 1
                TsText = "00" & TsText
            Case 2
                TsText = "0" & TsText
            Case Else   '3
        End Select
        mRep.Ts = str1 & str2 & TsText
        If led Then DisplayLedTouch() Else DisplayLed()
        Return True
    End Function

    ''' <summary>
    ''' Only the final line takes effect, because the block above is guarded by If False. The status
    ''' LED shows good when Md Or MdNc equals exactly 1 and error otherwise, for example after
    ''' ReportError zeroed Md with MdNc 0.
    ''' </summary>
    Private Sub DisplayLed()
        Dim val, index, temp As Integer
        If False Then

            val = 0
            For index = 0 To cMdMax
                Dim cMd As Integer = 2 ^ index
                If (MdNc And cMd) = 0 Then
                    If (Md And cMd) = 0 Then
                        val = val + 2 ^ (index * 2)
                    Else
                        val = val + 2 ^ (index * 2 + 1)
                    End If
                End If
            Next
            clsDll.LedAd(val)

        End If
        If ((Md Or MdNc) = 1) Then clsDll.LedGood(0) Else clsDll.LedError(0)
    End Sub

    ''' <summary>
    ''' Builds the adapter LED word. For each included socket that is not touched, the poll counter
    ''' is increased; on every ninth poll (counter past 8, then reset) bit index*2 is added for that
    ''' one call, so the LED pulses while waiting. Touched sockets contribute nothing, and LedAd is
    ''' called on every poll, even with 0.
    ''' </summary>
    Private Sub DisplayLedTouch()
        Dim val, md2, index, temp As Integer
        val = 0
        For index = 0 To cMdMax
            Dim cMd As Integer = 2 ^ index
            If (MdNc And cMd) = 0 Then
                If (Rmd And cMd) = 0 Then  'Not touched
                    '状态灯闪烁
                    mLedFlash(index) += 1
                    If mLedFlash(index) > 8 Then
                        mLedFlash(index) = 0
                        val = val + 2 ^ (index * 2)
                    End If
                End If
            End If
        Next
        clsDll.LedAd(val)
    End Sub

    ''' <summary>
    ''' Common prologue for every operation entry point. In order, it resets flags and the report,
    ''' derives Md, checks the algorithm licence and the adapter, loads the EUI-64 ini values, waits
    ''' for device contact, then powers and resets the target. A False return leaves mBusy set;
    ''' callers still call StopProgram, which clears it, powers off and reports.
    ''' </summary>
    Private Function StartProgram() As Boolean
        mBusy = True
        mCancel = False
        mOk = False
        InitReport()
        ' EUI-64 state from a previous run must not carry over, because SetEui64 uses both flags
        ' to decide whether to clear the ini value.
        mEui8 = False
        mEui64Writed = False
        Select Case mOper
            ' Read-type operations clear MdNc here, so socket 0 is active even when it is
            ' configured as excluded.
            Case "ReadFlash", "ReadExtcsdBySetting", "CompareExtcsdBySetting", "ParseExtcsdBySetting"
                MdNc = &H0
        End Select
        ' With MdNc 0, Md becomes 1 (socket 0 active); with MdNc 1, Md is 0.
        Md = MdNc Xor &H1
        MdBjt = 1
        clsDll.Cancel = False
        clsDll.LedOff(50)
        If Not CheckAppRmi() Then Return False
        If False Then
            If Not CheckHardRmi() Then Return False
        End If
        ' Once mHardNum is positive, later runs skip this call.
        If mHardNum <= 0 Then clsDll.rno(mHardNum)
        mCheckNoAd = False

        ' Without repStartInfo the tip is empty, so this call only resets timing and results and
        ' sends nothing.
        ReportStart("StartProgram", IIf(mAppIni.repStartInfo, Lang("检查适配器", "Check adapter"), ""), Lang("正在检查适配器 ……", "Checking adapter."))



        Dim Adapter(4), res1 As String, Adapter1() As String
        Dim AdValue(4) As Integer
        ' Fills Adapter with per-socket identification strings and AdValue with values. ERROR
        ' means no adapter answered, which is then reported with NoAd.
        Dim res As gRes = clsDll.CheckForTouch(cMdMax, Adapter, AdValue)
        If isCancel(res) Then Return False
        If res = gRes.ERROR Then
            mCheckNoAd = True
            mRep.Oper = "CheckAd"
            ReportError(Lang("没有适配器", "No adapter"), Lang("没有检查到任何适配器", "No check to any adapters."))
            Return False
        Else
            ' The adapter string for socket cMdMax is split on "#". The part before must equal
            ' mDev.Adapter, and the first character after is the authorisation letter: "ABC#U"
            ' gives name "ABC" and letter "U". Without exactly one "#", res1 stays empty and every
            ' Oem rule below rejects the adapter.
            Adapter1 = Split(Adapter(cMdMax), "#")
            res1 = ""
            If Adapter1.Length = 2 Then res1 = Left(Adapter1(1), 1)
            If Adapter1(0) <> mDev.Adapter Then
                mCheckNoAd = True
                res = gRes.ERROR
                mRep.Oper = "CheckAd"
                ReportError(Lang("适配器不符", "Ad mismatch"), Lang("检查到适配器 " & Adapter1(0) & " 不匹配数据库(" & mDev.Adapter & ")", "Check to the adapter " & Adapter1(0) & " does not match the database (" & mDev.Adapter & ")."))
                Return False
            End If
            ' Allowed letters per mOpt.Oem: PRO accepts P or U, F accepts F, Z accepts Z, Y
            ' accepts Z or Y, and any other Oem accepts B, U or P.
            Select Case mOpt.Oem
                Case "PRO"
                    If res1 <> "P" And res1 <> "U" Then res = gRes.ERROR
                Case "F"
                    If res1 <> "F" Then res = gRes.ERROR
                Case "Z"
                    If res1 <> "Z" Then res = gRes.ERROR
                Case "Y"
                    If res1 <> "Z" And res1 <> "Y" Then res = gRes.ERROR
                Case Else 'Kon,Tan
                    If res1 <> "B" And res1 <> "U" And res1 <> "P" Then res = gRes.ERROR
            End Select
            If res = gRes.ERROR Then
                mCheckNoAd = True
                mRep.Oper = "CheckAd"
                ReportError(Lang("适配器不符", "Ad mismatch"), Lang("检查到适配器 " & Adapter(0) & " 认证错误", "Check to the adapter " & Adapter(0) & " unauthenticated."))
                Return False
            End If
        End If

        ' Always sent; the tip shows the programmer number from mHardNum.
        ReportStart("StartProgram", Lang(mHardNum & " 提取EUIC", "Load EUIC"), Lang("正在提取 EUIC ……", "Load EUIC."))
        ' The loop body runs once, and GetEui64's result is not checked. When the ini has no
        ' usable value, the operation continues with the default EUI-64 bytes.
        While True
            If GetEui64() Then Exit While
            Exit While
        End While

        ' With contact checking on, this can wait until a key press, Ok, or an auto-start rule
        ' ends CheckTouch's loop.
        If Not CheckTouch() Then Return False '不接触返回

        ' Power, reset and the settle delay happen only after contact is confirmed. mTotalTimes is
        ' stamped last, so the total time covers only the device work.
        res = clsDll.dl(0)
        If isCancel(res) Then Return False
        res = clsDll.PowerOn(False)
        If isCancel(res) Then Return False

        res = clsDll.ResetHard()
        If isCancel(res) Then Return False
        Thread.Sleep(50)
        mTotalTimes = My.Computer.Clock.TickCount
        Return True
    End Function

    ''' <summary>
    ''' Clears mBusy before reporting, so a Cancel arriving afterwards no longer reports. Always
    ''' returns True; the outcome is carried by ok and by Md.
    ''' </summary>
    Private Function StopProgram(ByVal ok As Boolean) As Boolean
        mBusy = False
        ReportStopProgram(ok)
        clsDll.PowerOff()
        DisplayLed()

        If mOpt.Beep Then
            ' A good beep needs Md Or MdNc to be exactly 1, the same rule DisplayLed uses.
            If (Md Or MdNc) = 1 Then clsDll.BeepGood() Else clsDll.BeepError()
        End If
        Thread.Sleep(50)
        Return True
    End Function

    ''' <summary>
    ''' Returns True at once when contact checking is off. Otherwise clsDll.CheckTouch decides. If
    ''' it does not return OK, a loop polls every 50 ms with CalcTouch until a key press, a
    ''' sustained touch, a mass-mode timeout, or Ok set from outside ends it. It returns False only
    ''' on cancel, fault or a CalcTouch abort; ending by timeout still returns True.
    ''' </summary>
    Private Function CheckTouch() As Boolean
        If mOpt.CheckTouch = False Then Return True '不检查接触返回成功
        '第一次 是否检查到适配器
        Dim res As gRes = clsDll.CheckForTouch(cMdMax)
        If isCancel(res) Then Return False

        Dim cTouch As Boolean = False
        mRep.Oper = "CheckTouch"
        If True Then  'True计算 电脑效率高，速度快，如果不是是在执行读的过程中检查接触，用这个.  False芯片读  有些芯片效率低，执行读的过程非常慢，所以用这个
            res = clsDll.CheckTouch      '检查器件接触
            If isCancel(res) Then Return False

            If res <> gRes.OK Then
                cTouch = False
            Else
                cTouch = True
            End If
        Else
            cTouch = CalcTouch(True)

            If cTouch = False Then
                If mCancel = False Then
                    ReportError(Lang("检查错误", "Check error"), Lang("检查器件接触错误", "Check device error."))
                End If
                Return False
            End If
            If (Rmd Or MdNc) <> 1 Then cTouch = False
        End If
        If cTouch = False Then

            ResAll(gRes.OK)
            mRep.Oper = "ShowTouch"
            ReportProgTextTip(Lang("检查接触", "Check touch"), Lang("检查接触", "Check touch"))
            Thread.Sleep(50)

            mRep.Oper = "CheckTouch"
            Dim TValue, TCount, TCount2 As Integer : TValue = 0 : TCount = 0 : TCount2 = 0
            ' Each pass sleeps 50 ms, so the counts below measure time in polls.
            While True
                Thread.Sleep(50)
                If True Then
                    cTouch = CalcTouch()
                Else
                    cTouch = CalcTouch(True)
                End If
                If cTouch = False Then
                    If mCancel = False Then
                        ReportError(Lang("检查错误", "Check error"), Lang("检查器件接触错误", "Check device error."))
                    End If
                    Return False
                End If
                Dim KeyIn As Boolean
                clsDll.ReadKey(KeyIn)
                ' A key press starts at once. The code part of Ts is forced to "FFFF", and the
                ' latched key is cleared so it does not trigger again.
                If KeyIn Then '按键返回
                    clsDll.ClearKey()
                    mRep.Ts = Mid(mRep.Ts, 1, 64) & "FFFF"
                    Report()
                    Exit While
                End If

                ' Auto start: more than 16 consecutive touched polls (17, about 0.85 s plus call
                ' time) start the run. Any untouched poll resets the count.
                If mOpt.StartByTouched OrElse mShowTouch = False Then
                    If (Rmd Or MdNc) = 1 Then
                        TValue += 1
                        If TValue > 16 Then
                            mRep.Ts = Mid(mRep.Ts, 1, 64) & "FFFF"
                            Report() : Exit While
                        End If
                    Else
                        TValue = 0
                        If True OrElse Rmd > 0 Then
                            ' In mass mode with StartByWait, untouched polls are counted and the
                            ' count is not reset by a touch. With StartByWaitTimes = 3, the wait
                            ' ends after 301 such polls, roughly 15 s, and the run goes ahead.
                            If mOpt.MassMode And mOpt.StartByWait Then
                                TCount2 += 1
                                If TCount2 > mOpt.StartByWaitTimes * 100 Then Exit While
                            End If
                        End If
                    End If
                End If

                ' When no exit condition is met, this report keeps the touch display live with the
                ' latest Ts.
                Report()
                If mOk Then Exit While
            End While

            ' Clears the touch code so later reports no longer carry it.
            mRep.Ts = ""
            ResAll(gRes.OK)
            Report()


        End If
        Return True
    End Function

    ''' <summary>
    ''' Runs after a mass-mode run to wait until the finished device is removed. It polls every 100
    ''' ms until clsDll.CheckUnTouch returns OK once, then prompts for pickup. It then needs more
    ''' than Ts consecutive OK polls, that is 11 polls or about 1.1 s; any non-OK poll restarts the
    ''' count. Only isCancel ends it early, returning False.
    ''' </summary>
    Private Function CheckUnTouch() As Boolean
        ' Resets the report text like InitReport does but leaves the result fields as StopProgram
        ' set them.
        mRep.Oper = "Nornal"
        mRep.Tip = ""
        mRep.Info = ""
        mRep.Log = ""
        mRep.Prog = 0
        mRep.ProgText = ""
        mRep.Times = 0
        mRep.Ts = ""
        '第一次 是否检查到适配器
        Dim res As gRes = clsDll.CheckForTouch(cMdMax)
        If isCancel(res) Then Return False

        '第二次  检查是否接触
        Dim cTouch As Boolean = False
        mRep.Oper = "CheckUnTouch"
        While True
            Thread.Sleep(100)
            If True Then
                res = clsDll.CheckUnTouch      '检查器件接触 半秒钟检查一次（时间不稳）
                If isCancel(res) Then Return False

                If res = gRes.OK Then cTouch = True
            Else    '全机接触线路的时序不稳定，停留的时间长短不定，不知道在什么地方，接触与不接触，时间长短不同，不宜用此方式 (通过RW3 16Bit接触固定)
                If Not CalcTouch(False) Then Return False
                If (Rmd Or MdNc) <> 1 Then cTouch = True
            End If
            If cTouch Then Exit While
            Report()
        End While

        mRep.Oper = "CheckUnTouch"
        mRep.Tip = Lang("请取器件…", "Pickup IC")
        Report()
        '过了1秒才读脱离接触的寄存器值 且 连续 1秒读到脱离接触 才确定
        ResAll(gRes.OK)
        Dim Ts As Integer = 10
        Dim t As Integer = 0
        While True
            Thread.Sleep(100)
            cTouch = False
            If True Then
                res = clsDll.CheckUnTouch      '检查器件接触
                If isCancel(res) Then Return False

                If res = gRes.OK Then
                    cTouch = True
                End If
            Else
                If Not CalcTouch(False) Then Return False
                If Rmd = 0 Then
                    cTouch = True
                End If
            End If

            If cTouch Then
                t += 1
                If t > Ts Then Exit While
            Else
                t = 0
            End If

            Report()
        End While
        Return True
    End Function

    ''' <summary>
    ''' Checks that the options name this algorithm, comparing AppName with "MCU_SSC1650" ignoring
    ''' case. On failure it shows a modal message box, which blocks the calling thread until
    ''' dismissed, and StartProgram stops before the adapter check.
    ''' </summary>
    Private Function CheckAppRmi() As Boolean
        Dim Rmi As Boolean = (UCase(mOpt.AppName) = UCase("MCU_SSC1650"))
        If Rmi Then Rmi = (1 Or InStr("ALL", mOpt.Oem, vbTextCompare))
        If Rmi Then Rmi = (1 Or InStr("UP-ALL", mOpt.HardVer, vbTextCompare))
        If Rmi Then Rmi = (1 Or InStr("ALL", mOpt.MbVer, vbTextCompare))

        If Rmi = False Then
            MsgBox(Lang("算法认证错误!  请联系经销商...", "Unauthorized algo. Please contact the distributor."), MsgBoxStyle.Exclamation, "MCU_SSC1650")
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' sFactory is fixed to "ALL", so Start is False and the method returns True without contacting
    ''' the hardware. In the PRO branch it reads the registration code through clsDll.rmi and
    ''' searches the list. After the For loop, index equals Authorize.Length when no entry matched.
    ''' </summary>
    Private Function CheckHardRmi() As Boolean
        Dim Start As Boolean
        Dim Authorize() As String
        Dim Regcode, AppName As String
        Dim Rmi As Date
        Dim RmiDay As Integer
        Dim res As gRes
        Dim index As Integer

        Dim sFactory As String = "ALL"
        Select Case sFactory
            Case "PRO"
                Start = True
                Authorize = {"3C9C0F32000000FD", "3CD10E320000000F", "3CC80D320000008C", "3C680E320000009E", "3C370F3200000059", _
                            "3CEAOE320000001A", "3C0A12320000006E", "3CC511320000009B", "3C671232000000E7", "3CCC11320000000D", _
                            "3CB30E32000000A2", "3CBC113200000095", "3CEA113200000009", "3CF31132000000C4", "3C950F320000006B", _
                            "3C260E32000000F8", "3C5D0F3200000055", "3CCC0E320000001E", "3C23183700000072", "3CF215370000006D"}
            Case Else
                Start = False
                Authorize = {""}
        End Select

        If Start Then  '从授权文件rmi读，不需要输入
            AppName = "" : Regcode = ""
            Rmi = Now
            RmiDay = 0
            res = clsDll.rmi(AppName, Regcode, Rmi, RmiDay)
            If isCancel(res) Then Return False
            If res = gRes.ERROR Then
                ReportError(Lang("认证错误", "Unauthorized"), Lang("授权认证错误!  请联系厂商...", "Unauthorized. Please contact the distributor."))
                Return False
            End If
            For index = 0 To Authorize.Length - 1
                If Regcode = Authorize(index) Then Exit For
            Next
            If index >= Authorize.Length Then
                ReportError(Lang("认证错误", "Unauthorized"), Lang("授权认证错误!  请联系经销商...", "Unauthorized. Please contact the distributor."))
                Return False
            End If
        End If
        Return True
    End Function

#Region "AutoProgram  Check  Read  Program  Verify  Blank  Erase"
    ''' <summary>
    ''' Runs the steps enabled in AppIni in a fixed order: ID check, EUI-64 read, erase, program,
    ''' verify, then SetEui64 and the optional self check. Each step runs only while ok is still
    ''' True. SetEui64, however, runs whenever StartProgram succeeded, so the ini is updated after
    ''' failed runs too, guided by Md. In mass mode, SendAutoStart and SendAutoEnd reports bracket
    ''' the run, followed by the removal wait.
    ''' </summary>
    Public Sub AutoProgram(ByVal mass As Boolean) '如果mass=True 自动编程 指批量生产 否则为硬件循环
        Dim ok As Boolean
        ok = StartProgram()
        ' Set after StartProgram; SetEui64 reads it when deciding whether to clear the EUIC entry.
        mMassMode = mass '保存是否自动编程一直按，如果不一直按，则按键需要按下才开始运行
        If ok Then
            If mass Then
                ResAll(gRes.ReportOnly)
                ReportOper("SendAutoStart")
            End If
            If ok AndAlso mAppIni.CheckId Then ok = CheckIdNor(True)
            If ok AndAlso mAppIni.Eui64Read Then ok = Eui64Read()
            If ok AndAlso mAppIni.enErase Then ok = EraseNorOnce()

            ' Programming writes the EUI-64 that StartProgram loaded or that Eui64Read replaced,
            ' which is why the read step comes first.
            If ok AndAlso mAppIni.enProgram Then ok = WriteNorHiromV12()
            If ok AndAlso mAppIni.enVerifyBlock Then ok = VerifyNorHiromV12(False)

            SetEui64()

            If ok AndAlso mAppIni.Eui64SelfCheck Then ok = Eui64SelfCheck()
        End If
        StopProgram(ok)

        If mass Then
            ReportOper("SendAutoEnd")
            ' A cancel or adapter fault skips the removal wait and the two follow-up reports.
            If mCancel = False AndAlso mCheckNoAd = False Then
                ok = CheckUnTouch()
                ReportOper("SendAutoClear")
                ReportOper("RecordProgram")
                Thread.Sleep(50)
            End If
        End If
    End Sub
    ''' <summary>
    ''' StartProgram has cleared MdNc for this operation. Filling the buffer with FFh first means
    ''' any buffer area the read does not cover holds FFh. The verify after read compares the device
    ''' with the buffer as read, without the EUI-64 overlay.
    ''' </summary>
    Public Sub ReadFlash()
        Dim ok As Boolean
        ok = StartProgram()
        If ok Then
            ok = CheckIdNor(mAppIni.CheckId)
            If ok Then ok = ClearBuffer()
            If ok Then ok = ReadNorHiromV12()
            If ok AndAlso mAppIni.enVerifyBlock Then ok = VerifyNorHiromV12(True)
        End If
        StopProgram(ok)
        If ok Then
            ' Sent only after a successful read, as a separate report with Oper "CalcCheckSum"
            ' following the stop report.
            mRep.Oper = "CalcCheckSum"
            Report()
        End If
    End Sub

    Public Sub BlankFlash()
        Dim ok As Boolean
        ok = StartProgram()
        If ok Then
            ok = CheckIdNor(mAppIni.CheckId)
            If ok Then ok = BlankNorHiromV12()
        End If
        StopProgram(ok)
    End Sub

    Public Sub EraseFlash()
        Dim ok As Boolean
        ok = StartProgram()
        If ok Then
            ok = CheckIdNor(mAppIni.CheckId)
            If ok Then ok = EraseNorOnce()
        End If
        StopProgram(ok)
    End Sub

    ''' <summary>
    ''' GetEui64 is called again after StartProgram, even when StartProgram failed, reloading mEUI64
    ''' from the ini. SetEui64 runs only when StartProgram succeeded, whether or not programming
    ''' did.
    ''' </summary>
    Public Sub ProgramFlash()
        Dim ok As Boolean
        ok = StartProgram()
        GetEui64()
        If ok Then
            ok = CheckIdNor(mAppIni.CheckId)
            If ok Then ok = WriteNorHiromV12()
            SetEui64()
        End If
        StopProgram(ok)
    End Sub

    ''' <summary>
    ''' Reloads mEUI64 from the ini before verifying, so the EUI-64 overlay compared is whatever
    ''' EUIC the ini holds at this moment.
    ''' </summary>
    Public Sub VerifyFlash()
        Dim ok As Boolean
        ok = StartProgram()
        GetEui64()
        If ok Then
            ok = CheckIdNor(mAppIni.CheckId)
            If ok Then ok = VerifyNorHiromV12(False)
        End If
        StopProgram(ok)
    End Sub

    ''' <summary>
    ''' Forces the ID check on, regardless of AppIni.CheckId.
    ''' </summary>
    Public Sub CheckId()
        Dim ok As Boolean
        ok = StartProgram()
        If ok Then ok = CheckIdNor(True)
        StopProgram(ok)
    End Sub
#End Region

#Region "MaskRom 应用"
    ''' <summary>
    ''' Bit-level target access goes through clsDll.op and clsDll.Ip with these Cmd codes. WREN,
    ''' WRDI, RDSR and WDSR are built from them.
    ''' </summary>
    Private Sub CS(ByVal d As Integer)
        clsDll.op(Cmd.OP_CS, d)
    End Sub

    Private Function RD() As Byte
        ' Keeps only the low byte of the value returned by clsDll.Ip.
        Return clsDll.Ip(Cmd.IP_RD) Mod &H100
    End Function

    Private Sub WD(ByVal d As Integer)
        clsDll.op(Cmd.OP_WD, d)
    End Sub

    Private Sub WREN()
        ' A frame is CS low, command byte, CS high; WREN sends 06h and WRDI sends 04h.
        CS(0) : WD(6) : CS(1)
    End Sub
    Private Sub WRDI()
        CS(0) : WD(4) : CS(1)
    End Sub
    Private Sub SelectMd(ByVal smd As Integer)
        ' Guarded by If False, so nothing is sent, and the two-argument RDSR reads exactly like
        ' the one-argument form.
        If False Then clsDll.op(Cmd.OP_Md, smd)
    End Sub
    Private Function RDSR(ByVal comm As Integer) As Byte
        Dim d As Byte = 0
        ' CS is raised before it is lowered, so each read starts a new frame even if one was left
        ' open.
        CS(1) : CS(0)
        WD(comm) : d = RD()
        CS(1)
        Return d
    End Function
    Private Function RDSR(ByVal smd As Integer, ByVal comm As Integer) As Byte
        Dim d As Byte = 0
        CS(1) : CS(0)
        WD(comm) : SelectMd(smd) : d = RD()
        CS(1)
        Return d
    End Function
    ''' <summary>
    ''' Writes one status byte (any type other than 1) or two (type 1), then checks them. It repeats
    ''' WREN plus a 05h status read until status bit 1 is set, sends 01h and the bytes, waits 20 ms,
    ''' then polls until bit 0 clears. Bits 7 to 2 must match par(0) (mask FCh), and for type 1, bit
    ''' 3 of the 35h register must match par(1). With par(0) = 9Ch, a status of 9Eh passes because
    ''' bits 1 and 0 are ignored.
    ''' </summary>
    Private Function WDSR(ByVal type As Byte, ByVal par() As Byte) As Boolean
        Dim d(1) As Byte
        CS(1)   '&H05 RDSR 
        While ((d(0) And &H2) <= 0)
            WREN() : d(0) = RDSR(&H5)
        End While
        CS(0) : WD(&H1) : WD(par(0))
        If type = &H1 Then WD(par(1))

        CS(1) : Thread.Sleep(20)
        d(0) = 1 '等待操作完成
        While ((d(0) And &H1) <> 0) : d(0) = RDSR(&H5) : End While
        d(0) = RDSR(&H5) '校验解锁单元
        If (d(0) And &HFC) <> (par(0) And &HFC) Then Return False
        If type = &H1 Then
            d(1) = RDSR(&H35)
            If (d(1) And &H8) <> (par(1) And &H8) Then Return False
        End If
        Return True
    End Function
#End Region

#Region "Nand应用"
    ''' <summary>
    ''' Returns True without accessing the device.
    ''' </summary>
    Private Function CheckIdNand(ByVal checkId As Boolean) As Boolean
        Return True
    End Function

#End Region

#Region "Nor 应用"
    ''' <summary>
    ''' Overwrites BUFFER0.BUF with FFh in 512-byte sectors covering SizeNor(0); 10800h bytes
    ''' (67584) give sectors 0 to 131. A missing file is created and sized first. An existing longer
    ''' file keeps its bytes past that size, and a trailing part shorter than 512 bytes is not
    ''' written.
    ''' </summary>
    Private Function ClearBuffer() As Boolean
        ReportStart("Running", Lang("正在清空", "Clearing"), Lang("正在清空缓冲区为 FFh ……", "Clearing buffer to FFh."))
        Dim res As gRes = gRes.OK
        Dim dataSize As Long
        Dim secSize, i, secNum As Integer
        Dim dataBuf() As Byte
        Dim bufPath As String
        Dim bufExists As Boolean
        Dim sw As FileStream
        dataSize = mDev.SizeNor(0)
        secSize = 512
        i = 0
        secNum = (dataSize \ secSize) - 1
        bufPath = mOpt.BufferPath & "\" & "BUFFER0.BUF" : bufExists = My.Computer.FileSystem.FileExists(bufPath)
        sw = New FileStream(bufPath, FileMode.OpenOrCreate, FileAccess.Write)
        ' A new file is emptied and then set to SizeNor(0) bytes before the fill.
        If bufExists = False Then
            sw.SetLength(0)
            sw.SetLength(mDev.SizeNor(0))
        End If
        ReDim dataBuf(secSize - 1)
        For index As Integer = 0 To secSize - 1
            dataBuf(index) = &HFF
        Next
        For index As Integer = i To secNum
            ' Each sector is written at index*512 from the start of the file.
            sw.Seek(index * secSize, IO.SeekOrigin.Begin)
            sw.Write(dataBuf, 0, secSize)
            ' res is never changed from OK, so this check reacts only to the Cancel flag.
            If isCancel(res) Then
                sw.Close()
                Return False
            End If
            ' secNum is the last sector index, so the final sector reports 100.
            mRep.Prog = (index * 100) / secNum
            Report()
        Next
        sw.Close()
        ReportSuccess(Lang("清空成功", "Clear success"), Lang("清空缓冲区成功", "Clear buffer success."))
        Return True
    End Function

    ''' <summary>
    ''' Reads the manufacturer and device IDs with a 2000 timeout, and reports a read that is not OK
    ''' as no device. With checkId False it succeeds right after the read. Otherwise only as many
    ''' leading characters as each expected ID has are compared: expecting "EF", a read of "EF40"
    ''' passes.
    ''' </summary>
    Private Function CheckIdNor(ByVal checkId As Boolean) As Boolean
        Dim IdManu, IdDev, IdNor, IdNorManu, IdNorDev As String, res As gRes
        ReportStart("CheckId", IIf(checkId, Lang("检查器件", "Check device"), ""), Lang("正在检查器件ID ……", "Checking device ID."))

        IdManu = ""
        IdDev = ""
        IdNorManu = ""
        IdNorDev = ""
        res = clsDll.SetTimeout(mOpt.PulseNor, mOpt.TimeOutNor, 2000)
        If isCancel(res) Then Return False
        res = clsDll.SelectCeNor(0)
        If isCancel(res) Then Return False
        res = clsDll.ReadIdNor(IdManu, IdDev)
        If isCancel(res) Then Return False
        If res <> gRes.OK Then
            ReportError(Lang("未放器件", "No device"), Lang("未放器件", "Did not put the device."))
            Return False
        End If
        ' The read above still runs, so a missing device is caught even when ID checking is off.
        If checkId = False Then Return True
        IdNorManu = Strings.Left(IdManu, mDev.IdManuNor.Length)
        IdNorDev = Strings.Left(IdDev, mDev.IdDevNor.Length)

        If (IdNorManu <> mDev.IdManuNor Or IdNorDev <> mDev.IdDevNor) Then
            ReportError(Lang("ID 错误", "ID error"), Lang("器件ID错误, MID=" & IdManu & "h, DID=" & IdDev & "h", "Device ID error, MID=" & IdManu & "h, DID=" & IdDev & "h."))
            Return False
        Else
            mRep.Info = Lang("器件ID正确, MID=" & IdManu & "h, DID=" & IdDev & "h", "Device ID correct, MID=" & IdManu & "h, DID=" & IdDev & "h.")
            mRep.Tip = Lang("ID正确", "ID Correct") : mRep.ProgText = Lang("ID正确", "ID Correct")
            ResAll(gRes.OK)
            Report()
        End If
        Return True
    End Function
    ''' <summary>
    ''' ok reflects only StartProgram and the ID check. Eui64Read runs even when the ID check
    ''' failed, and its result does not reach StopProgram.
    ''' </summary>
    Public Sub Eui64ReadBySetting()
        Dim ok As Boolean
        ok = StartProgram()
        If ok Then
            ok = CheckIdNor(mAppIni.CheckId)
            Eui64Read()
        End If
        StopProgram(ok)
    End Sub
    ''' <summary>
    ''' Requests the target's 64-byte identification area with a 4 s wait. If bytes 60 to 63 equal
    ''' positions 4 to 7 of the default mEUI64 set by GetEui64, bytes 56 to 63 become the EUI-64 and
    ''' mEui8 is set, which stops SetEui64 from clearing the ini value. Otherwise the ini-derived
    ''' value is kept when Eui64ReadIfFFthenWork is 0, or the run stops with an error.
    ''' </summary>
    Private Function Eui64Read() As Boolean
        ReportStart("CheckId", Lang("读取器件", "Read device"), Lang("正在读取 EUI-64 ……", "EUI-64 Pick."))
        Dim res As gRes
        res = clsDll.SetTimeout(mOpt.PulseNor, mOpt.TimeOutNor, 2000)
        If isCancel(res) Then Return False
        res = clsDll.SelectCeNor(0)
        If isCancel(res) Then Return False
        Dim Snd() As Byte, Rec() As Byte
        ReDim Snd(3) : ReDim Rec(63)
        Snd(0) = &HE1 : Snd(1) = &H0 : Snd(2) = &HE1 : Snd(3) = &H42
        res = clsDll.ReadIdNor64(&HA8, 4000, Snd, Rec)
        If mAppIni.repMoreInfo Then ReportInfoLog("SND: 0x" & HexALL(Snd, 0, 3) & ", REC 0x" & HexALL(Rec, 0, 64), "")
        If isCancel(res) Then Return False
        If res <> gRes.OK Then
            ReportError(Lang("读取失败", "Read failure"), Lang("读取失败在 EUI-64", "EUI-64 Pick failure."))
            Return False
        End If

        If (Rec(63) = &H2 And Rec(62) = &H45 And Rec(61) = &H53 And Rec(60) = &H0) Then
            Array.Copy(Rec, 56, mEUI64, 0, 8)
            mEui8 = True
            If mAppIni.repMoreInfo Then ReportInfoLog("Eui64 Pick Value: " & HexALL(mEUI64, 0, 8), "")
            ' The success text says the value will be written only when Eui64Write is on.
            ReportSuccess(Lang("读取成功", "Read success"), Lang("读取成功, EUI-64 0x", "EUI-64 Pick success, is 0x") & HexALL(mEUI64, 0, 8) & CStr(IIf(mAppIni.Eui64Write, Lang(", 将写入此值", ". Will write this value."), ".")))
        ElseIf mAppIni.Eui64ReadIfFFthenWork = 0 Then
            ReportSuccess(Lang("读取成功", "Read success"), Lang("读取成功, EUI-64 空值, ", "EUI-64 Pick success, is Blank 0x") & HexALL(mEUI64, 0, 8) & CStr(IIf(mAppIni.Eui64Write, Lang(", 将写入指定值", ". Will write specified value."), ".")))
        Else
            ReportError(Lang("编程停止", "Program failure"), Lang("读取成功, EUI-64 空值, 停止编程", "EUI-64 vale is Blank 0xFF), stop program."))
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Erases the whole device with one clsDll call covering 10800h bytes (67584: the 64 KB main
    ''' array plus the 2 KB information block). The timeout is 500 unless TimeEraseNorOnce is
    ''' positive.
    ''' </summary>
    Private Function EraseNorOnce() As Boolean

        ReportStart("EraseFlash", Lang("正在擦除", "Eraseing"), Lang("正在整片擦除器件 ……", "Eraseing device."))
        Dim res As gRes, tout As Integer = 500
        If mOpt.TimeEraseNorOnce > 0 Then tout = mOpt.TimeEraseNorOnce
        res = clsDll.SetTimeout(mOpt.PulseNor, mOpt.TimeOutNor, tout)
        If isCancel(res) Then Return False
        Dim ceIndex, bw As Integer
        Dim secAddr, secNum As Long
        ceIndex = 0 : bw = mDev.BwNor(ceIndex) : secAddr = 0 : secNum = &H10800
        res = clsDll.SelectCeNor(ceIndex)
        If isCancel(res) Then Return False
        res = clsDll.EraseNorOnce(secAddr, secNum, bw, Md, Rmd)
        If isCancel(res) Then Return False
        If res <> gRes.OK Then
            ReportError(Lang("擦除失败", "Erase failure"), Lang("擦除器件失败", "Erase device failure."))
            Return False
        Else
            ReportSuccess(Lang("擦除成功", "Erase success"), Lang("擦除器件成功", "Erase device success."))
            Return True
        End If
    End Function

    ''' <summary>
    ''' Reads each information block listed in mDev.SizeHiRom, selecting one chip per entry, and
    ''' stores the blocks back to back in the buffer starting at SizeAllNor. Progress is
    ''' index*100/count: with two entries it reports 0 and then 50, and ReportSuccess sets 100.
    ''' </summary>
    Private Function ReadHiRom() As Boolean
        ReportStart("ReadFlash", Lang("正在读取", "Readming"), Lang("正在读取器件 Information Block ……", "Reading device Information Block."))
        Dim res As gRes, tout As Integer = 10000
        res = clsDll.SetTimeout(mOpt.PulseNor, mOpt.TimeOutNor, tout)
        If isCancel(res) Then Return False

        Dim sw As FileStream
        sw = New FileStream(mOpt.BufferPath & "\" & "BUFFER0.BUF", FileMode.OpenOrCreate, FileAccess.Write)
        Dim bw, secSize As Integer, secAddr, secNum, i As Long
        secAddr = mDev.SizeAllNor
        Dim secSizeAddr As Long
        For index As Integer = 0 To UBound(mDev.SizeHiRom)
            res = clsDll.SelectCeNor(index)
            If isCancel(res) Then Return False
            bw = mDev.BwHiRom(index)
            secNum = 0 : secSize = mDev.SizeHiRom(index) : secSizeAddr = mDev.SizeNor(index)
            Dim dataBuf(secSize - 1) As Byte
            res = clsDll.ReadNorHirom(dataBuf, secSizeAddr, secSize, bw, Md)
            If isCancel(res) Then sw.Close() : Return False

            If res <> gRes.OK Then
                ReportError(Lang("读取失败", "Read failure"), Lang("读取器件失败在 Information Block", "Read device failure at Information Block."))
                sw.Close()
                Return False
            End If
            ' Blocks land consecutively, so the second entry starts SizeHiRom(0) bytes after
            ' SizeAllNor.
            sw.Seek(secAddr, IO.SeekOrigin.Begin)
            sw.Write(dataBuf, 0, secSize)

            ReportProg((index * 100) / (UBound(mDev.SizeHiRom) + 1))
            secAddr += secSize
        Next : sw.Close()

        ReportSuccess(Lang("读取成功", "Read success"), Lang("读取器件成功在 Information Block", "Read device success at Information Block."))
        Return True
    End Function

    ''' <summary>
    ''' For each SizeHiRom entry, takes 1024 bytes from the buffer at SizeAllNor + index*1024 and
    ''' writes them to device address 10000h on that chip select.
    ''' </summary>
    Private Function WriteHiRom() As Boolean
        ReportStart("ProgramFlash", Lang("正在编程", "Programming"), Lang("正在编程器件 Information Block ……", "Programming device Information Block."))
        Dim res As gRes, tout As Integer = 10000
        res = clsDll.SetTimeout(mOpt.PulseNor, mOpt.TimeOutNor, tout)
        If isCancel(res) Then Return False

        Dim sw As FileStream
        sw = New FileStream(mOpt.BufferPath & "\" & "BUFFER0.BUF", FileMode.Open, FileAccess.Read)
        Dim bw, secSize As Integer, secAddr, secNum, i As Long
        secSize = 1024
        secAddr = mDev.SizeAllNor
        For index As Integer = 0 To UBound(mDev.SizeHiRom)
            res = clsDll.SelectCeNor(index)
            If isCancel(res) Then Return False
            bw = mDev.BwHiRom(index)
            secNum = 0 : i = &H10000 '64K文件头
            Dim dataBuf(secSize - 1) As Byte
            sw.Seek(secAddr, IO.SeekOrigin.Begin)
            sw.Read(dataBuf, 0, secSize)
            res = clsDll.WriteNorHirom(dataBuf, i, secSize, bw, Md, Rmd)
            If isCancel(res) Then sw.Close() : Return False
            If res <> gRes.OK Then
                ReportError(Lang("编程失败", "Program failure"), Lang("编程器件失败在地址 Information Block", "Program device failure at Information Block."))
                sw.Close()
                Return False
            End If
            ReportProg((index * 100) / (UBound(mDev.SizeHiRom) + 1))
            secAddr += secSize
        Next
        sw.Close()
        ReportSuccess(Lang("编程成功", "Program success"), Lang("编程器件成功在 Information Block", "Program device success at Information Block."))
        Return True
    End Function

    ''' <summary>
    ''' For each entry, reads 1024 bytes at device address 10000h and compares them byte by byte
    ''' with the buffer at SizeAllNor + index*1024; the first difference fails.
    ''' </summary>
    Private Function VerifyHiRom() As Boolean
        ReportStart("VerifyFlash", Lang("正在校验", "Verifying"), Lang("正在校验器件 Information Block ……", "Verifying device Information Block."))
        Dim res As gRes, tout As Integer = 10000
        res = clsDll.SetTimeout(mOpt.PulseNor, mOpt.TimeOutNor, tout)
        If isCancel(res) Then Return False
        Dim sw As FileStream
        sw = New FileStream(mOpt.BufferPath & "\" & "BUFFER0.BUF", FileMode.Open, FileAccess.Read)
        Dim bw, secSize As Integer, secAddr, secNum, i As Long
        secSize = 1024
        secAddr = mDev.SizeAllNor
        For index As Integer = 0 To UBound(mDev.SizeHiRom)
            res = clsDll.SelectCeNor(index)
            If isCancel(res) Then Return False
            bw = mDev.BwHiRom(index)
            secNum = 0 : i = &H10000 '64K文件头
            Dim dataBufRead(secSize - 1) As Byte
            res = clsDll.ReadNorHirom(dataBufRead, i, secSize, bw, Md)
            If isCancel(res) Then sw.Close() : Return False
            If res <> gRes.OK Then
                ReportError(Lang("校验失败", "Verify failure"), Lang("校验器件失败在 Information Block", "Verify device failure at Information Block."))
                sw.Close()
                Return False
            End If
            Dim dataBufTemp(secSize - 1) As Byte
            sw.Seek(secAddr, IO.SeekOrigin.Begin)
            sw.Read(dataBufTemp, 0, secSize)
            For t As Integer = 0 To secSize - 1
                If dataBufRead(t) <> dataBufTemp(t) Then
                    ReportError(Lang("校验失败", "Verify failure"), Lang("校验器件失败在 Information Block", "Verify device failure at Information Block."))
                    sw.Close()
                    Return False
                End If
            Next
            ReportProg((index * 100) / (UBound(mDev.SizeHiRom) + 1))
            secAddr += secSize
        Next
        sw.Close()
        ReportSuccess(Lang("校验成功", "Verify success"), Lang("校验器件成功在 Information Block", "Verify device success at Information Block."))
        Return True
    End Function

    ''' <summary>
    ''' For each SizeHiRom entry, reads 1024 bytes at device address 10000h and requires every byte
    ''' to be FFh.
    ''' </summary>
    Private Function BlankHiRom() As Boolean
        ReportStart("BlankFlash", Lang("正在查空", "Blank check"), Lang("正在查空器件 Information Block ……", "Blank check device Information Block."))
        Dim res As gRes, tout As Integer = 10000
        res = clsDll.SetTimeout(mOpt.PulseNor, mOpt.TimeOutNor, tout)
        If isCancel(res) Then Return False
        Dim blank As Byte = &HFF
        Dim bw, secSize As Integer, secAddr, secNum, i As Long
        secSize = 1024
        secAddr = mDev.SizeAllNor
        For index As Integer = 0 To UBound(mDev.SizeHiRom)
            res = clsDll.SelectCeNor(index)
            If isCancel(res) Then Return False
            bw = mDev.BwHiRom(index)
            secNum = 0 : i = &H10000 '64K文件头
            Dim dataBufRead(secSize - 1) As Byte
            res = clsDll.ReadNorHirom(dataBufRead, i, secSize, bw, Md)
            If isCancel(res) Then Return False
            If res <> gRes.OK Then
                ReportError(Lang("查空失败", "Blank failure"), Lang("查空器件失败在 Information Block", "Blank check device failure at Information Block."))
                Return False
            End If
            For t As Integer = 0 To secSize - 1
                If dataBufRead(t) <> blank Then
                    ReportError(Lang("查空失败", "Blank failure"), Lang("查空器件失败在 Information Block", "Blank check device failure at Information Block."))
                    Return False
                End If
            Next
            ReportProg((index * 100) / (UBound(mDev.SizeHiRom) + 1))
            secAddr += secSize
        Next
        ReportSuccess(Lang("查空成功", "Blank check success"), Lang("查空器件成功在 Information Block", "Blank check device success at Information Block."))
        Return True
    End Function

    ''' <summary>
    ''' Reports how the settings window was closed, driven by app.info beside the INI folder. A
    ''' missing file, or a tipType of "" or "Null", sends only a StopProgram report. FormCloseType
    ''' "Ok" sends a settings summary, tipType "All" sends a close message with a time stamp, and
    ''' ShowType "Setting" adds a trailing StopProgram report. Any exception is swallowed and the
    ''' method returns False.
    ''' </summary>
    Function FinishSetApp() As Boolean
        Try
            InitReport()
            Dim tipType As String = ""
            Dim FormCloseType As String = ""
            Dim ShowType As String = ""
            Dim info As String = ""
            Dim finishFile As String
            finishFile = Strings.Left(mOpt.BufferPath, mOpt.BufferPath.Length - 4) & "\INI\app.info"
            If My.Computer.FileSystem.FileExists(finishFile) Then
                tipType = GetINI("FinishSetApp", "tipType", "", finishFile)
                FormCloseType = GetINI("FinishSetApp", "FormCloseType", "", finishFile)
                ShowType = GetINI("FinishSetApp", "ShowType", "", finishFile)
            End If
            If tipType = "" OrElse tipType = "Null" Then
                mRep.Oper = "StopProgram"
                ReportInfoLog("", "")
                Return True
            End If
            If FormCloseType = "Ok" Then
                Dim Setted As Boolean = True
                Dim newAppIni As New AppIniStructure
                ' Setted is always True here, so the summary branch below is the one taken.
                If Setted Then  'App文件已经有设置项
                End If
                info = """MCU_SSC1650"" "
                If Setted = False Then
                    info = info & Lang("算法设置选项无任何改变", "Algorithm setting options without any change.") & vbCrLf
                Else
                    info = info & Lang("算法设置选项参数如下: ", "Algorithm setting options as follows") & vbCrLf
                    info = info & "   " & Lang("[烧录流程]", "[Program Process]") & vbCrLf
                    info = info & "      " & Lang("检查器件ID", "Check Device ID") & " = " & mAppIni.CheckId.ToString & vbCrLf
                    info = info & "      " & Lang("读取 EUI-64", "Read EUI-64") & " = " & mAppIni.enReadConfig.ToString & ", " & Lang("当空值时", "When EUI-64 is not Blank then ") & IIf(mAppIni.Eui64ReadIfFFthenWork = 0, Lang("烧写指定值", "program special value"), Lang("停止编程", "Stop program")) & vbCrLf
                    info = info & "      " & Lang("整片擦除", "Full Erase Device") & " = " & mAppIni.enErase.ToString & vbCrLf
                    info = info & "      " & Lang("编程", "Program Device") & " = " & mAppIni.enProgram.ToString & vbCrLf
                    info = info & "      " & Lang("    烧写 EUI-64", "    Write EUI-64") & " = " & mAppIni.Eui64Write.ToString & vbCrLf
                    info = info & "      " & Lang("    置位 Embedded Flash Protect (0xA5)", "    Set Embedded Flash Protect (0xA5)") & " = " & mAppIni.Eui64FlashProtectA5.ToString & vbCrLf
                    info = info & "      " & Lang("编程后校验", "Verify Device") & " = " & mAppIni.enVerifyBlock.ToString & vbCrLf

                    info = info & "      " & Lang("自检 (Embedded Flash Run)", "Embedded Flash Run") & " = " & mAppIni.Eui64SelfCheck.ToString & vbCrLf

                    If mAppIni.Eui64ValueGetMode = 0 Then
                        info = info & "      " & Lang("EUI-64 指定值: ", "EUI-64 special value: ") & Lang("取值 EUIC", "Received from EUIC") & vbCrLf
                    Else
                        info = info & "      " & Lang("EUI-64 Value: ", "EUI-64 special value: ") & Lang("自动递增", "Auto increment") & vbCrLf
                        info = info & "      " & Lang("EUI-64 Range: ", "EUI-64 value range ") & AddPreString(Hex(mAppIni.Eui64Value3BStart), "0", 6) & " - " & AddPreString(Hex(mAppIni.Eui64Value3BEnd), "0", 6) & vbCrLf
                    End If
                End If
                mRep.Oper = "Nornal" : mRep.Res = gRes.FAIL : mRes(0) = gRes.FAIL
                ' Drops the final vbCrLf (two characters) before sending.
                info = Left(info, info.Length - 2)
                ReportInfoLog(info, info)
            End If
            If tipType = "All" Then
                mRep.Oper = "Nornal" : mRep.Res = gRes.FAIL : mRes(0) = gRes.FAIL
                info = Lang("关闭窗口 ""MCU_SSC1650""", "Closed window ""MCU_SSC1650""")
                Select Case FormCloseType
                    Case "Ok"
                        info = info & Lang(" (通过按[确定])", " by press [Ok] button.") & "   (" & Now.ToString & ")"
                        ' Only a close by Ok marks the result OK; Cancel and X mark it FAIL.
                        mRep.Res = gRes.OK : mRes(0) = gRes.OK
                        ReportInfoLog(info, info)
                    Case "Cancel"
                        info = info & Lang(" (通过按[退出])", " by press [Cancel] button.") & "   (" & Now.ToString & ")"
                        mRep.Res = gRes.FAIL : mRes(0) = gRes.FAIL
                        ReportInfoLog(info, info)
                    Case "X"
                        info = info & Lang(" (通过按[X])", " by press [X].") & "   (" & Now.ToString & ")"
                        mRep.Res = gRes.FAIL : mRes(0) = gRes.FAIL
                        ReportInfoLog(info, info)
                End Select
            End If
            If ShowType = "Setting" Then
                mRep.Oper = "StopProgram"
                ReportInfoLog("", "")
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Verifies the 64 KB main array in 1024-byte steps through clsDll.VerifyNor, failing on a bad
    ''' result or any counted error. It then reads the 2 KB information block at device address
    ''' 10000h and compares it with the buffer at the same offset. When enabled, the EUI-64 first
    ''' overlays the last 8 buffer bytes (offsets 2040 to 2047), and A5h goes at offset 1986 (7C2h).
    ''' </summary>
    Private Function VerifyNorHirom() As Boolean
        ReportStart("VerifyFlash", Lang("正在校验", "Verifyming"), Lang("正在校验器件 ……", "Verifying device."))
        Dim res As gRes, tout As Integer = 10000
        res = clsDll.SetTimeout(mOpt.PulseNor, mOpt.TimeOutNor, tout)
        If isCancel(res) Then Return False
        Dim sw As FileStream
        sw = New FileStream(mOpt.BufferPath & "\" & "BUFFER0.BUF", FileMode.Open, FileAccess.Read, FileShare.Read)
        Dim bw, secSize As Integer, secAddr, secNum, i As Long
        Dim errAddr, errValue, errCount As Long
        Dim ceIndex As Integer = 0 : bw = mDev.BwNor(ceIndex)
        secSize = 1024
        res = clsDll.SelectCeNor(ceIndex)
        If isCancel(res) Then Return False
        secAddr = 0 : secNum = 0 : i = &H10000 '64K文件头
        ' Runs 64 times: secNum goes 0, 400h and so on up to FC00h, and progress runs from 0 to
        ' about 98.
        While (secNum < i)
            ReportProg((secNum * 100) / i)
            res = clsDll.VerifyNor(sw, secAddr, secNum, secSize, bw, 1, errAddr, errValue, errCount)
            If isCancel(res) Then sw.Close() : Return False

            If res <> gRes.OK OrElse errCount > 0 Then
                ReportError(Lang("校验失败", "Verify failure"), Lang("校验器件失败在地址 ", "Verify device failure at address ") & Hex(secNum) & "h.")
                sw.Close()
                Return False
            End If
            secAddr += secSize : secNum = secNum + secSize
        End While

        i = &H10000
        secSize = 2048
        secAddr = i
        secNum = 0 : i = &H10000 '64K文件头
        Dim dataBufRead(secSize - 1), dataBufTemp(secSize - 1) As Byte

        '最后64K专用
        sw.Seek(secAddr, IO.SeekOrigin.Begin)
        sw.Read(dataBufTemp, 0, secSize)
        If mAppIni.Eui64Write Then
            Array.Copy(mEUI64, 0, dataBufTemp, dataBufTemp.Length - mEUI64.Length, mEUI64.Length)
            If mAppIni.repMoreInfo Then ReportInfoLog("Verifying EUI-64 " & HexALL(mEUI64, 0, 8), "")
        End If

        If mAppIni.Eui64FlashProtectA5 Then
            dataBufTemp(1986) = &HA5
            If mAppIni.repMoreInfo Then ReportInfoLog("Verifying Embedded Flash Protect 0xA5", "")
        End If

        res = clsDll.ReadNorHirom(dataBufRead, i, secSize, bw, 1)
        If isCancel(res) Then sw.Close() : Return False

        If res <> gRes.OK Then
            ReportError(Lang("校验失败", "Verify failure"), Lang("校验器件失败在 Information Block", "Verify device failure at Information Block."))
            sw.Close()
            Return False
        End If

        For t As Integer = 0 To secSize - 1
            If dataBufRead(t) <> dataBufTemp(t) Then
                ReportError(Lang("校验失败", "Verify failure"), Lang("校验器件失败在 Information Block", "Verify device failure at Information Block."))
                sw.Close()
                Return False
            End If
        Next
        sw.Close()
        ReportSuccess(Lang("校验成功", "Verify success"), Lang("校验器件成功", "Verify device success."))
        Return True
    End Function

    ''' <summary>
    ''' Blank-checks the main array in 1024-byte steps, then asks clsDll.BlankHirom for a 2048-byte
    ''' check. secAddr is reset to 0 just before that call, so the information block is addressed
    ''' from 0.
    ''' </summary>
    Private Function BlankNorHirom() As Boolean
        ReportStart("BlankFlash", Lang("正在查空", "Blank check"), Lang("正在查空器件 ……", "Blank check device."))
        Dim res As gRes, tout As Integer = 10000
        res = clsDll.SetTimeout(mOpt.PulseNor, mOpt.TimeOutNor, tout)
        If isCancel(res) Then Return False
        Dim bw, bwNor, secSize As Integer, secAddr, i As Long
        Dim ceIndex As Integer = 0 : bw = mDev.BwNor(ceIndex)
        secSize = 1024
        res = clsDll.SelectCeNor(ceIndex)
        If isCancel(res) Then Return False
        secAddr = 0 : i = &H10000 '64K文件头
        While (secAddr < i)
            ReportProg((secAddr * 100) / i)
            res = clsDll.BlankNor(secAddr, secSize, bw, 1)
            If isCancel(res) Then Return False
            If res <> gRes.OK Then
                ReportError(Lang("查空失败", "Verify failure"), Lang("查空器件失败在地址 ", "Verify device failure at address ") & Hex(secAddr) & "h.")
                Return False
            End If
            secAddr += secSize
        End While

        i = &H10000
        secSize = 2048
        secAddr = i
        secAddr = 0 : i = &H10000 '64K文件头
        res = clsDll.BlankHirom(secAddr, secSize, bw, 1)
        If isCancel(res) Then Return False
        If res <> gRes.OK Then
            ReportError(Lang("查空失败", "Verify failure"), Lang("查空器件失败在地址 Information Block", "Verify device failure at Information Block."))
            Return False
        End If
        ReportSuccess(Lang("查空成功", "Verify success"), Lang("查空器件成功", "Verify device success."))
        Return True
    End Function


    ''' <summary>
    ''' Reads SizeNor(0) bytes into the buffer in 1024-byte steps, shortening the last one. For 3000
    ''' bytes the steps are 0 to 1023, 1024 to 2047, then 952 bytes from 2048. secAddr then reaches
    ''' 3000 and control jumps to Extra.
    ''' </summary>
    Private Function ReadNor() As Boolean

        ReportStart("ReadFlash", Lang("正在读取", "Reading"), Lang("正在读取器件 Flash memory ……", "Reading device Flash memory."))
        Dim res As gRes, tout As Integer = 10000
        res = clsDll.SetTimeout(mOpt.PulseNor, mOpt.TimeOutNor, tout)
        If isCancel(res) Then Return False

        Dim sw As FileStream, i, secSize, bw As Integer
        sw = New FileStream(mOpt.BufferPath & "\" & "BUFFER0.BUF", FileMode.OpenOrCreate, FileAccess.Write)
        Dim secAddr, secNum, secAddrBefore, secAddrTotal As Long
        Dim ceIndex As Integer = 0
        bw = mDev.BwNor(ceIndex)
        secSize = 1024
        secAddrTotal = mDev.SizeNor(ceIndex)

        secAddr = 0 : secNum = secAddr + secSize
        While True
            ReportProg((secAddr * 100) / secAddrTotal)
            secAddrBefore = secAddr
            res = clsDll.ReadNor(sw, secAddrBefore, secAddr, secSize, bw, Md)
            If isCancel(res) Then sw.Close() : Return False
            If res <> gRes.OK Then
                ReportError(Lang("读取失败", "Read failure"), Lang("读取器件失败, 在 ", "Read device failure, at ") & "Flash memory address " & Hex(secAddr) & "h(x" & bw.ToString & ").")
                sw.Close()
                Return False
            End If
            secAddr += secSize
            If secAddr >= secAddrTotal Then GoTo Extra
            secNum = secAddr + secSize
            If secNum >= secAddrTotal Then secSize = secAddrTotal - secAddr : secNum = secAddr + secSize
        End While
Extra:
        sw.Close()
        ReportSuccess(Lang("读取成功", "Read success"), Lang("读取器件成功", "Read device success."))
        Return True
    End Function

    ''' <summary>
    ''' Uses the same stepping as ReadNor but verifies, passing Md. The reported failure address is
    ''' errAddr as returned by clsDll.
    ''' </summary>
    Private Function VerifyNorAfterRead() As Boolean
        ReportStart("VerifyFlash", Lang("正在校验", "Verifying"), Lang("正在校验器件 Flash memory ……", "Verifying device Flash memory."))
        Dim res As gRes, tout As Integer = 10000
        res = clsDll.SetTimeout(mOpt.PulseNor, mOpt.TimeOutNor, tout)
        If isCancel(res) Then Return False
        Dim sw As FileStream, i, bw, secSize As Integer
        sw = New FileStream(mOpt.BufferPath & "\" & "BUFFER0.BUF", FileMode.Open, FileAccess.Read, FileShare.Read)
        Dim secAddr, secNum, secAddrBefore, secAddrTotal As Long
        Dim errAddr, errValue, errCount As Long
        Dim ceIndex As Integer = 0
        bw = mDev.BwNor(ceIndex)
        secSize = 1024
        secAddrTotal = mDev.SizeNor(ceIndex)

        secAddr = 0 : secNum = secAddr + secSize
        While True
            ReportProg((secAddr * 100) / secAddrTotal)
            secAddrBefore = secAddr
            res = clsDll.VerifyNor(sw, secAddrBefore, secAddr, secSize, bw, Md, errAddr, errValue, errCount)
            If isCancel(res) Then sw.Close() : Return False
            If res <> gRes.OK Then   'gRes.OK 擦除过的块  gRes.ReportOnly 校验过的块
                ReportError(Lang("校验失败", "Verify failure"), Lang("校验器件失败, 在 ", "Verify device failure, at ") & "Flash memory address " & Hex(errAddr) & "h(x" & bw.ToString & ")")
                sw.Close()
                Return False
            End If
            secAddr += secSize
            If secAddr >= secAddrTotal Then GoTo Extra
            secNum = secAddr + secSize
            If secNum >= secAddrTotal Then secSize = secAddrTotal - secAddr : secNum = secAddr + secSize
        End While
Extra:
        sw.Close()
        ReportSuccess(Lang("校验成功", "Verify success"), Lang("校验器件成功", "Verify device success."))
        Return True
    End Function

    ''' <summary>
    ''' Reads the 64 KB main array into the buffer, then the 2 KB information block from device
    ''' address 10000h into buffer offset 10000h.
    ''' </summary>
    Private Function ReadNorHirom() As Boolean
        ReportStart("ReadFlash", Lang("正在读取", "Reading"), Lang("正在读取器件 ……", "Reading device."))
        Dim res As gRes, tout As Integer = 10000
        res = clsDll.SetTimeout(mOpt.PulseNor, mOpt.TimeOutNor, tout)
        If isCancel(res) Then Return False
        Dim sw As FileStream
        sw = New FileStream(mOpt.BufferPath & "\" & "BUFFER0.BUF", FileMode.OpenOrCreate, FileAccess.Write)
        Dim bw, secSize As Integer, secAddr, secNum, i As Long
        Dim ceIndex As Integer = 0 : bw = mDev.BwNor(ceIndex)
        secSize = 1024
        res = clsDll.SelectCeNor(ceIndex)
        If isCancel(res) Then Return False
        secAddr = 0 : secNum = 0 : i = &H10000 '64K文件头
        While (secNum < i)
            ReportProg((secNum * 100) / i)
            res = clsDll.ReadNor(sw, secAddr, secNum, secSize, bw, 1)
            ' The first chunk is read a second time, and only the second result is checked.
            If secNum = 0 Then res = clsDll.ReadNor(sw, secAddr, secNum, secSize, bw, 1)
            If isCancel(res) Then sw.Close() : Return False
            If res <> gRes.OK Then
                ReportError(Lang("读取失败", "Read failure"), Lang("读取器件失败在地址 ", "Read device failure at address ") & Hex(secNum) & "h.")
                sw.Close()
                Return False
            End If
            secAddr += secSize : secNum = secNum + secSize
        End While

        i = &H10000
        secSize = 2048
        secAddr = i
        secNum = 0 : i = &H10000 '64K文件头
        Dim dataBufRead(secSize - 1), dataBufTemp(secSize - 1) As Byte
        res = clsDll.ReadNorHirom(dataBufRead, i, secSize, bw, 1)
        If isCancel(res) Then sw.Close() : Return False

        If res <> gRes.OK Then
            ReportError(Lang("读取失败", "Read failure"), Lang("读取器件失败在 Information Block", "Read device failure at Information Block."))
            sw.Close()
            Return False
        End If

        sw.Seek(secAddr, IO.SeekOrigin.Begin)
        sw.Write(dataBufRead, 0, secSize)
        sw.Close()

        ReportSuccess(Lang("读取成功", "Read success"), Lang("读取器件成功", "Read device success."))
        Return True
    End Function

    ''' <summary>
    ''' Like VerifyNorHirom, except that after a read (afterRead True) the buffer is compared as it
    ''' is, without the EUI-64 or protect overlay. When not after a read and Eui64Write is off, the
    ''' last 8 bytes are excluded (2040 compared instead of 2048). Any mismatch returns False; with
    ''' Eui64Write on, a message is sent only for offsets above 7F8h.
    ''' </summary>
    Private Function VerifyNorHirom(ByVal afterRead As Boolean) As Boolean
        If afterRead Then
            ReportStart("VerifyFlash", Lang("正在校验", "Verifyming"), Lang("正在读入后校验器件 ……", "Verifying device."))
        Else
            ReportStart("VerifyFlash", Lang("正在校验", "Verifyming"), Lang("正在校验器件 ……", "Verifying device."))
        End If

        Dim res As gRes, tout As Integer = 10000
        res = clsDll.SetTimeout(mOpt.PulseNor, mOpt.TimeOutNor, tout)
        If isCancel(res) Then Return False
        Dim sw As FileStream
        sw = New FileStream(mOpt.BufferPath & "\" & "BUFFER0.BUF", FileMode.Open, FileAccess.Read, FileShare.Read)
        Dim bw, secSize As Integer, secAddr, secNum, i As Long
        Dim errAddr, errValue, errCount As Long
        Dim ceIndex As Integer = 0 : bw = mDev.BwNor(ceIndex)
        secSize = 1024
        res = clsDll.SelectCeNor(ceIndex)
        If isCancel(res) Then Return False
        secAddr = 0 : secNum = 0 : i = &H10000 '64K文件头
        While (secNum < i)
            ReportProg((secNum * 100) / i)
            res = clsDll.VerifyNor(sw, secAddr, secNum, secSize, bw, 1, errAddr, errValue, errCount)
            If isCancel(res) Then sw.Close() : Return False

            If res <> gRes.OK OrElse errCount > 0 Then
                ReportError(Lang("校验失败", "Verify failure"), Lang("校验器件失败在地址 ", "Verify device failure at address ") & Hex(secNum) & "h.")
                sw.Close()
                Return False
            End If
            secAddr += secSize : secNum = secNum + secSize
        End While

        i = &H10000
        secSize = 2048
        secAddr = i
        secNum = 0 : i = &H10000 '64K文件头
        Dim dataBufRead(secSize - 1), dataBufTemp(secSize - 1) As Byte

        '最后64K专用
        sw.Seek(secAddr, IO.SeekOrigin.Begin)
        sw.Read(dataBufTemp, 0, secSize)
        If afterRead = False Then
            If mAppIni.Eui64Write Then
                Array.Copy(mEUI64, 0, dataBufTemp, dataBufTemp.Length - mEUI64.Length, mEUI64.Length)
                If mAppIni.repMoreInfo Then ReportInfoLog("Verifying EUI-64 " & HexALL(mEUI64, 0, 8), "")
            End If

            If mAppIni.Eui64FlashProtectA5 Then
                dataBufTemp(1986) = &HA5
                If mAppIni.repMoreInfo Then ReportInfoLog("Verifying EUI-64 " & HexALL(mEUI64, 0, 8), "")
            End If
        End If


        res = clsDll.ReadNorHirom(dataBufRead, i, secSize, bw, 1)
        If isCancel(res) Then sw.Close() : Return False

        If res <> gRes.OK Then
            ReportError(Lang("校验失败", "Verify failure"), Lang("校验器件失败在 Information Block", "Verify device failure at Information Block."))
            sw.Close()
            Return False
        End If

        If afterRead = False AndAlso mAppIni.Eui64Write = False Then
            secSize = secSize - 8
        End If
        For t As Integer = 0 To secSize - 1
            If dataBufRead(t) <> dataBufTemp(t) Then
                If mAppIni.Eui64Write Then
                    If t > &H7F8 Then ReportError(Lang("校验失败", "Verify failure"), Lang("校验器件失败在 EUI-64", "Verify device failure at EUI-64.") & ", Device value: " & HexALL(dataBufRead, &H7F7, 8))
                Else
                    ReportError(Lang("校验失败", "Verify failure"), Lang("校验器件失败在 Information Block", "Verify device failure at Information Block."))
                End If
                sw.Close()
                Return False
            End If
        Next
        sw.Close()
        ReportSuccess(Lang("校验成功", "Verify success"), Lang("校验器件成功", "Verify device success."))
        Return True
    End Function

    ''' <summary>
    ''' Reads like ReadNorHirom, but fetches each 1024-byte chunk into memory, writes it at the same
    ''' buffer offset, and logs the chunk address with two bytes from offset 3.
    ''' </summary>
    Private Function ReadNorHiromBuf() As Boolean
        ReportStart("ReadFlash", Lang("正在读取", "Reading"), Lang("正在读取器件 ……", "Reading device."))
        Dim res As gRes, tout As Integer = 10000
        res = clsDll.SetTimeout(mOpt.PulseNor, mOpt.TimeOutNor, tout)
        If isCancel(res) Then Return False
        Dim sw As FileStream
        sw = New FileStream(mOpt.BufferPath & "\" & "BUFFER0.BUF", FileMode.OpenOrCreate, FileAccess.Write)
        Dim bw, secSize As Integer, secAddr, secNum, i As Long
        Dim ceIndex As Integer = 0 : bw = mDev.BwNor(ceIndex)
        secSize = 1024
        res = clsDll.SelectCeNor(ceIndex)
        If isCancel(res) Then Return False
        secAddr = 0 : secNum = 0 : i = &H10000 '64K文件头
        Dim dataBufRead(secSize - 1) As Byte
        Dim dataBufTemp() As Byte
        While (secNum < i)
            ReportProg((secNum * 100) / i)
            res = clsDll.ReadNor(dataBufRead, secNum, secSize, bw, 1)
            If secNum = 0 Then res = clsDll.ReadNor(dataBufRead, secNum, secSize, bw, 1)
            If isCancel(res) Then sw.Close() : Return False
            If res <> gRes.OK Then
                ReportError(Lang("读取失败", "Read failure"), Lang("读取器件失败在地址 ", "Read device failure at address ") & Hex(secNum) & "h.")
                sw.Close()
                Return False
            End If
            sw.Seek(secAddr, IO.SeekOrigin.Begin)
            sw.Write(dataBufRead, 0, secSize)
            ReportInfoLog(Hex(secNum) & " - " & HexALL(dataBufRead, 3, 2) & " :  - " & HexALL(dataBufRead, 3, 2), "")
            secAddr += secSize : secNum = secNum + secSize
        End While

        i = &H10000
        secSize = 2048
        secAddr = i
        secNum = 0 : i = &H10000 '64K文件头
        ReDim dataBufTemp(secSize - 1)
        res = clsDll.ReadNorHirom(dataBufTemp, i, secSize, bw, 1)
        If isCancel(res) Then sw.Close() : Return False

        If res <> gRes.OK Then
            ReportError(Lang("读取失败", "Read failure"), Lang("读取器件失败在 Information Block", "Read device failure at Information Block."))
            sw.Close()
            Return False
        End If

        sw.Seek(secAddr, IO.SeekOrigin.Begin)
        sw.Write(dataBufTemp, 0, secSize)
        sw.Close()

        ReportSuccess(Lang("读取成功", "Read success"), Lang("读取器件成功", "Read device success."))
        Return True
    End Function

    ''' <summary>
    ''' Reads each main chunk and then the information block into memory and compares them with the
    ''' buffer byte by byte, without any EUI-64 or protect overlay; each main chunk is also logged.
    ''' </summary>
    Private Function VerifyNorHiromAfterReadBuf() As Boolean
        ReportStart("VerifyFlash", Lang("正在校验", "Verifyming"), Lang("正在校验器件 ……", "Verifying device."))

        Dim res As gRes, tout As Integer = 10000
        res = clsDll.SetTimeout(mOpt.PulseNor, mOpt.TimeOutNor, tout)
        If isCancel(res) Then Return False
        Dim sw As FileStream
        sw = New FileStream(mOpt.BufferPath & "\" & "BUFFER0.BUF", FileMode.Open, FileAccess.Read, FileShare.Read)
        Dim bw, secSize As Integer, secAddr, secNum, i As Long
        Dim ceIndex As Integer = 0 : bw = mDev.BwNor(ceIndex)
        secSize = 1024
        res = clsDll.SelectCeNor(ceIndex)
        If isCancel(res) Then Return False
        secAddr = 0 : secNum = 0 : i = &H10000 '64K文件头
        Dim dataBufRead(secSize - 1), dataBufTemp(secSize - 1) As Byte
        While (secNum < i)
            ReportProg((secNum * 100) / i)
            res = clsDll.ReadNor(dataBufRead, secNum, secSize, bw, 1)
            If secNum = 0 Then res = clsDll.ReadNor(dataBufRead, secNum, secSize, bw, 1)
            If isCancel(res) Then sw.Close() : Return False
            If res <> gRes.OK Then
                ReportError(Lang("校验失败", "Verify failure"), Lang("校验器件失败在地址 ", "Verify device failure at address ") & Hex(secNum) & "h.")
                sw.Close()
                Return False
            End If
            sw.Seek(secAddr, IO.SeekOrigin.Begin)
            sw.Read(dataBufTemp, 0, secSize)
            ReportInfoLog(Hex(secNum) & " - " & HexALL(dataBufRead, 3, 2) & " :  - " & HexALL(dataBufTemp, 3, 2), "")
            Dim t As Integer
            For t = 0 To secSize - 1
                If dataBufRead(t) <> dataBufTemp(t) Then
                    ReportError(Lang("校验失败", "Verify failure"), Lang("校验器件失败在地址 ", "Verify device failure at address ") & Hex(secNum) & "h.")
                    sw.Close()
                    Return False
                End If
            Next
            secAddr += secSize : secNum = secNum + secSize
        End While

        i = &H10000
        secSize = 2048
        secAddr = i
        secNum = 0 : i = &H10000 '64K文件头
        ReDim dataBufRead(secSize - 1), dataBufTemp(secSize - 1)

        '最后64K专用
        sw.Seek(secAddr, IO.SeekOrigin.Begin)
        sw.Read(dataBufTemp, 0, secSize)
        res = clsDll.ReadNorHirom(dataBufRead, i, secSize, bw, 1)
        If isCancel(res) Then sw.Close() : Return False

        If res <> gRes.OK Then
            ReportError(Lang("校验失败", "Verify failure"), Lang("校验器件失败在 Information Block", "Verify device failure at Information Block."))
            sw.Close()
            Return False
        End If

        For t As Integer = 0 To secSize - 1
            If dataBufRead(t) <> dataBufTemp(t) Then

                ReportError(Lang("校验失败", "Verify failure"), Lang("校验器件失败在 Information Block", "Verify device failure at Information Block."))
                sw.Close()
                Return False
            End If
        Next
        sw.Close()
        ReportSuccess(Lang("校验成功", "Verify success"), Lang("校验器件成功", "Verify device success."))
        Return True
    End Function
#End Region
#Region "Eui64"
    ''' <summary>
    ''' Protect value and its offset within the 2 KB information block; GetEui64 sets them to A5h at
    ''' 7C2h (1986).
    ''' </summary>
    Dim mEUI64EfpValue As Byte, mEUI64EfpAddr As Integer
    ''' <summary>
    ''' Value placed in mEUI64(3): taken from the ini when Eui64ValueGetMode is 0, otherwise from
    ''' AppIni.Eui64PgmAdr.
    ''' </summary>
    Dim mEUIPgmAdr As Byte
    ''' <summary>
    ''' EUI-64 written into the last 8 bytes of the information block. Bytes 0 to 2 come from EUIC
    ''' and byte 3 from mEUIPgmAdr. Bytes 4 to 7 keep GetEui64's defaults unless Eui64Read replaces
    ''' all eight.
    ''' </summary>
    Dim mEUI64(7) As Byte
    ''' <summary>
    ''' True when Eui64Read found an EUI-64 on the device.
    ''' </summary>
    Dim mEui8 As Boolean
    ''' <summary>
    ''' Run counter, loaded from ECNT and written back by SetEui64.
    ''' </summary>
    Dim mEUIECNT As Long
    Dim mEUIPVER(3) As Byte   '只读
    ''' <summary>
    ''' Set once WriteNorHiromV12 has written the information page that holds the EUI-64.
    ''' </summary>
    Dim mEui64Writed As Boolean

    ''' <summary>
    ''' Resets the EUI-64 defaults, then fills them from this programmer's ini section. A missing
    ''' ini is created with defaults, and the method returns False. With Eui64ValueGetMode 0 an
    ''' empty EUIC returns False, and any EUIC other than six characters is logged and returns
    ''' False. Conversion errors are caught and logged and return False; the defaults plus any bytes
    ''' already parsed stay in place.
    ''' </summary>
    Private Function GetEui64() As Boolean
        mEUI64EfpValue = &HA5 : mEUI64EfpAddr = &H7C2
        mEUI64 = New Byte() {1, 0, 0, 1, 0, 83, 69, 2}
        mEUIPVER = New Byte() {&HFF, &HFF, &HFF, &HFF}
        Dim EUIC, sSn, Sn, EUICNT, PVER As String
        Dim n As Integer
        Dim EUIPgmAdr As String
        Dim IniFile As String = Strings.Left(mOpt.BufferPath, mOpt.BufferPath.Length - 4) & "\INI\MCU_SSC1650_EUI64.ini"

        If System.IO.File.Exists(IniFile) = False Then
            InitEui64Ini()
            Return False
        End If
        Try
            Sn = mHardNum.ToString
            ' Builds the section name from mHardNum, in the same form InitEui64Ini writes for
            ' programmers 1 to 18.
            Sn = "Programmer" & AddPreString(Sn, "0", 2)
            Dim iniStr() As String = {"UsbConnect", "PGMADR", "EUIC", "ECNT", "PVER"}
            EUIPgmAdr = GetINI(Sn, iniStr(1), "01", IniFile)
            EUIC = GetINI(Sn, iniStr(2), "", IniFile)

            If mAppIni.Eui64ValueGetMode = 0 Then
                If EUIPgmAdr = "" Then EUIPgmAdr = "01"     '初始化时，为了编程方便，写入 mEUIPgmAdr，第一次读出 EUIPgmAdr "" ，写入01 
                ' CByte("01") gives 1; an empty value was replaced by "01" just above.
                mEUIPgmAdr = CByte(EUIPgmAdr)
            Else
                mEUIPgmAdr = mAppIni.Eui64PgmAdr                  'mEUIPgmAdr 不根据setting文件来写入 缺省地址
            End If
            ' Set before the EUIC checks, so byte 3 is updated even when GetEui64 returns False.
            mEUI64(3) = mEUIPgmAdr

            If EUIC.Trim = "" AndAlso mAppIni.Eui64ValueGetMode = 0 Then
                GetEui64 = False
                Exit Function
            End If

            If EUIC.Length <> 6 Then
                ReportInfoLog("Get EUI-64 failure. " & EUIC, "")
                GetEui64 = False
                Exit Function
            End If

            '向PC中读入crt_EUIC.inc文件中的参数到mEUI64
            mEUI64(0) = CByte("&H" & Strings.Mid(EUIC, 1, 2))
            ' EUIC "0A1B2C" gives bytes 0Ah, 1Bh and 2Ch in positions 0, 1 and 2. The "&H" prefix
            ' makes CByte parse each pair as hex, and a non-hex pair throws into the Catch.
            mEUI64(1) = CByte("&H" & Strings.Mid(EUIC, 3, 2))
            mEUI64(2) = CByte("&H" & Strings.Mid(EUIC, 5, 2))

            EUICNT = GetINI(Sn, iniStr(3), "0", IniFile)
            ' ECNT must be numeric; otherwise CLng throws into the Catch.
            mEUIECNT = CLng(EUICNT)
            GetEui64 = True
        Catch ex As Exception
            ReportInfoLog("Get EUI-64 failure. " & ex.ToString, "Get EUI-64 failure. " & ex.ToString)
            GetEui64 = False
        End Try
    End Function

    ''' <summary>
    ''' Updates the ini after a run. Beyond the ECNT counter, with Eui64ValueGetMode 0 it clears
    ''' EUIC after a mass-mode run that wrote an ini-derived EUI-64 (mEui8 False, mEui64Writed
    ''' True), so that value is not used again. In the other mode it stores the next EUIC value.
    ''' Always returns True.
    ''' </summary>
    Private Function SetEui64() As Boolean
        Dim Sn, sEui, EUIC As String
        Dim iEui As Integer, EUIPgmAdr As String, Eui8 As Byte()
        Dim IniFile As String = Strings.Left(mOpt.BufferPath, mOpt.BufferPath.Length - 4) & "\INI\MCU_SSC1650_EUI64.ini"
        Sn = mHardNum.ToString
        Sn = "Programmer" & AddPreString(Sn, "0", 2)
        Dim iniStr() As String = {"UsbConnect", "PGMADR", "EUIC", "ECNT", "PVER"}

        '烧录次数总计，不随设置文件的参数改变
        If Md <> 0 Then
            ' ECNT advances when the socket is still in Md, after a run without failure.
            ' ReportError and the aborting branches of isCancel zero Md. The counter is kept
            ' whatever EUI mode the setting file selects.
            mEUIECNT += 1
            WriteINI(Sn, iniStr(3), mEUIECNT.ToString, IniFile)
        End If

        If mAppIni.Eui64ValueGetMode = 0 Then
            If mMassMode AndAlso mEui8 = False AndAlso mEui64Writed Then
                WriteINI(Sn, iniStr(2), "", IniFile)
            End If
        Else
            ' EUIC holds the least significant pair first: bytes 0Ah, 1Bh, 2Ch make 2C1B0Ah, and
            ' plus one gives 2C1B0Bh, stored back as 0Bh, 1Bh, 2Ch on a little-endian system. A
            ' carry moves into the next pair (FFh, 1Bh, 2Ch becomes 00h, 1Ch, 2Ch). FFFFFFh wraps
            ' to three zero bytes because only bytes 0 to 2 of GetBytes are kept. This happens on
            ' every call, whatever Md holds.
            iEui = mEUI64(2) * 256 * 256 + mEUI64(1) * 256 + mEUI64(0)
            iEui += 1
            Eui8 = GetBytes(iEui)
            sEui = Hex00(Eui8(0)) & Hex00(Eui8(1)) & Hex00(Eui8(2))
            WriteINI(Sn, iniStr(2), sEui, IniFile)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Creates or rewrites the EUI-64 ini with defaults, overwriting any existing counters and EUIC
    ''' values.
    ''' </summary>
    Public Sub InitApp()
        InitEui64Ini()
    End Sub
    Private Function InitEui64Ini() As Boolean
        Dim EUIC, SoftId, Sn, EUICNT, PVER As String
        Dim iniStr() As String
        Dim n As Integer

        Dim IniFile As String = Strings.Left(mOpt.BufferPath, mOpt.BufferPath.Length - 4) & "\INI\MCU_SSC1650_EUI64.ini"
        Sn = mHardNum.ToString
        Sn = "Programmer" & AddPreString(Sn, "0", 2)

        iniStr = {"UsbConnect", "PGMADR", "EUIC", "ECNT", "PVER"}
        ' Writes defaults for every programmer number from 1 to 18, one section each, regardless
        ' of mHardNum.
        For n = 1 To 18
            Sn = "Programmer" & AddPreString(n.ToString, "0", 2)
            WriteINI(Sn, iniStr(0), "01", IniFile)         'Dim SoftId$      '软件编号（长）
            WriteINI(Sn, iniStr(1), "", IniFile)          'EUIPgmAdr EUI-64 认证数据块序号地址
            WriteINI(Sn, iniStr(2), "", IniFile)          'EUIC
            WriteINI(Sn, iniStr(3), "0", IniFile)         'EUICNT
            WriteINI(Sn, iniStr(4), "78563412", IniFile)  'PVER
        Next

        Return True
    End Function
#End Region
#Region "HardNorHirom"
    ''' <summary>
    ''' Programs the main array in 64 steps of 1024 bytes through clsDll.WriteNor. It then writes
    ''' the 2 KB information block from buffer offset 10000h to device address 10000h, with the
    ''' EUI-64 in the last 8 bytes and the protect value at mEUI64EfpAddr when enabled. The overlays
    ''' change only the in-memory copy, never the buffer file.
    ''' </summary>
    Private Function WriteNorHirom() As Boolean
        ReportStart("ProgramFlash", Lang("正在编程", "Programming"), Lang("正在编程器件 ……", "Programming device."))
        Dim res As gRes, tout As Integer = 10000
        res = clsDll.SetTimeout(mOpt.PulseNor, mOpt.TimeOutNor, tout)
        If isCancel(res) Then Return False
        Dim sw As FileStream
        sw = New FileStream(mOpt.BufferPath & "\" & "BUFFER0.BUF", FileMode.Open, FileAccess.Read, FileShare.Read)
        Dim bw, secSize As Integer, secAddr, secNum, i As Long
        Dim ceIndex As Integer = 0 : bw = mDev.BwNor(ceIndex)
        secSize = 1024
        res = clsDll.SelectCeNor(ceIndex)
        If isCancel(res) Then Return False
        secAddr = 0 : secNum = 0 : i = &H10000 '64K文件头
        While (secNum < i)
            ReportProg((secNum * 100) / i)
            res = clsDll.WriteNor(sw, secAddr, secNum, secSize, bw, 1, Rmd)
            If isCancel(res) Then sw.Close() : Return False
            If res <> gRes.OK Then
                ReportError(Lang("编程失败", "Program failure"), Lang("编程器件失败在地址 ", "Program device failure at address ") & Hex(secNum) & "h.")
                sw.Close()
                Return False
            End If
            secAddr += secSize : secNum = secNum + secSize
        End While

        i = &H10000
        secSize = 2048
        secAddr = i
        secNum = 0 : i = &H10000 '64K文件头

        Dim dataBufTemp(secSize - 1) As Byte
        '最后64K专用
        sw.Seek(secAddr, IO.SeekOrigin.Begin)
        sw.Read(dataBufTemp, 0, secSize)
        If mAppIni.Eui64Write Then
            Array.Copy(mEUI64, 0, dataBufTemp, dataBufTemp.Length - mEUI64.Length, mEUI64.Length)
            If mAppIni.repMoreInfo Then ReportInfoLog("Writing EUI-64 " & HexALL(dataBufTemp, dataBufTemp.Length - mEUI64.Length, mEUI64.Length), "")
        End If

        If mAppIni.Eui64FlashProtectA5 Then
            dataBufTemp(mEUI64EfpAddr) = mEUI64EfpValue
            If mAppIni.repMoreInfo Then ReportInfoLog("Writing Embedded Flash Protect 0xA5", "")
        End If

        res = clsDll.WriteNorHirom(dataBufTemp, i, secSize, bw, 1, Rmd)
        If isCancel(res) Then sw.Close() : Return False

        If res <> gRes.OK Then
            ReportError(Lang("编程失败", "Program failure"), Lang("编程器件失败在地址 Information Block", "Program device failure at Information Block."))
            sw.Close()
            Return False
        End If
        sw.Close()
        ReportSuccess(Lang("编程成功", "Program success"), Lang("编程器件成功", "Program device success."))
        Return True
    End Function

    ''' <summary>
    ''' Same shape as Eui64ReadBySetting: ok reflects only StartProgram and the ID check, and the
    ''' self check runs even after a failed ID check.
    ''' </summary>
    Public Sub Eui64SelfCheckBySetting()
        Dim ok As Boolean
        ok = StartProgram()
        If ok Then
            ok = CheckIdNor(mAppIni.CheckId)
            Eui64SelfCheck()
        End If
        StopProgram(ok)
    End Sub

    ''' <summary>
    ''' Optionally power-cycles the target first, when repStartInfo is set: off, 100 ms, on, reset,
    ''' 100 ms. It then sends a 4-byte request with a 2000 wait. The first four reply bytes must be
    ''' 78h, 56h, 34h and 12h for success.
    ''' </summary>
    Private Function Eui64SelfCheck() As Boolean
        ReportStart("ProgramFlash", Lang("正在编程", "Programming"), Lang("自检 (Embedded Flash Run) ……", "Embedded Flash Run."))

        Dim res As gRes, tout As Integer = 2000
        Dim PowerOffWaitMs As Integer = 100

        If mAppIni.repStartInfo Then
            res = clsDll.PowerOff
            If isCancel(res) Then Return False
            Thread.Sleep(PowerOffWaitMs)
            If mAppIni.repMoreInfo Then ReportInfoLog("PowerOff：" & res.ToString & ", Sleep " & PowerOffWaitMs & "ms", "")

            res = clsDll.PowerOn(False)
            If isCancel(res) Then Return False

            res = clsDll.ResetHard()
            If isCancel(res) Then Return False
            Thread.Sleep(100)
        End If

        res = clsDll.SetTimeout(mOpt.PulseNor, mOpt.TimeOutNor, 2000)
        If isCancel(res) Then Return False
        res = clsDll.SelectCeNor(0)
        If isCancel(res) Then Return False
        Dim Snd() As Byte, Rec() As Byte
        ReDim Snd(3) : ReDim Rec(63)
        Snd(0) = &HC3 : Snd(1) = &H0 : Snd(2) = &HC3 : Snd(3) = &H6
        res = clsDll.ReadIdNor64(&HA8, 2000, Snd, Rec)

        ' tout appears only in the log; the wait passed to ReadIdNor64 is the literal 2000.
        If mAppIni.repMoreInfo Then ReportInfoLog("SND: 0x" & HexALL(Snd, 0, 3) & ", wait " & tout & "ms, REC 0x" & HexALL(Rec, 0, 8), "")

        If isCancel(res) Then Return False
        If res <> gRes.OK Then
            ReportError(Lang("编程失败", "Program failure"), Lang("自检失败", "Embedded Flash Run failure."))
            Return False
        End If

        If (Rec(0) = &H78 And Rec(1) = &H56 And Rec(2) = &H34 And Rec(3) = &H12) Then   '对的
            ReportSuccess(Lang("编程成功", "Program success"), Lang("自检成功, ", "Embedded Flash Run success. ") & "REC 0x" & HexALL(Rec, 0, 4))
            Return True
        Else
            ReportError(Lang("编程失败", "Program failure"), Lang("自检失败, ", "Embedded Flash Run failure. ") & "REC 0x" & HexALL(Rec, 0, 8))
            Return False
        End If
    End Function

    ''' <summary>
    ''' Same flow as WriteNorHirom, but it logs each phase and puts the protect value at the fixed
    ''' offset 1986 (7C2h).
    ''' </summary>
    Private Function WriteNorHirom_New1() As Boolean
        ReportStart("ProgramFlash", Lang("正在编程", "Programming"), Lang("正在编程器件 ……", "Programming device."))
        Dim res As gRes, tout As Integer = 10000
        res = clsDll.SetTimeout(mOpt.PulseNor, mOpt.TimeOutNor, tout)
        If isCancel(res) Then Return False
        Dim sw As FileStream
        sw = New FileStream(mOpt.BufferPath & "\" & "BUFFER0.BUF", FileMode.Open, FileAccess.Read, FileShare.Read)
        Dim ceIndex, bw, secSize As Integer, secAddr, secNum, i As Long
        ceIndex = 0 : bw = mDev.BwNor(ceIndex)
        secSize = 1024
        res = clsDll.SelectCeNor(ceIndex)
        If isCancel(res) Then Return False
        secAddr = 0 : secNum = 0 : i = &H10000 '64K文件头
        If mAppIni.repMoreInfo Then ReportInfoLog("Main Block Page Writing.", "")
        While (secNum < i)
            ReportProg((secNum * 100) / i)
            res = clsDll.WriteNor(sw, secAddr, secNum, secSize, bw, 1, Rmd)
            If isCancel(res) Then sw.Close() : Return False
            If res <> gRes.OK Then
                ReportError(Lang("编程失败", "Program failure"), Lang("编程器件失败在地址 ", "Program device failure at address ") & Hex(secNum) & "h.")
                sw.Close()
                Return False
            End If
            secAddr += secSize : secNum = secNum + secSize
        End While

        i = &H10000
        secSize = 2048
        secAddr = i
        secNum = 0 : i = &H10000 '64K文件头

        If mAppIni.repMoreInfo Then ReportInfoLog("Information Block Page Writing.", "")
        Dim dataBufTemp(secSize - 1) As Byte
        '最后64K专用
        sw.Seek(secAddr, IO.SeekOrigin.Begin)
        sw.Read(dataBufTemp, 0, secSize)
        If mAppIni.Eui64Write Then
            Array.Copy(mEUI64, 0, dataBufTemp, dataBufTemp.Length - mEUI64.Length, mEUI64.Length)
            If mAppIni.repMoreInfo Then ReportInfoLog("Write EUI-64 " & HexALL(dataBufTemp, dataBufTemp.Length - mEUI64.Length, mEUI64.Length), "")
        End If

        If mAppIni.Eui64FlashProtectA5 Then
            dataBufTemp(1986) = &HA5
            If mAppIni.repMoreInfo Then ReportInfoLog("Set Embedded Flash Protect (0xA5).", "")
        End If

        res = clsDll.WriteNorHirom(dataBufTemp, i, secSize, bw, 1, Rmd)
        If isCancel(res) Then sw.Close() : Return False

        If res <> gRes.OK Then
            ReportError(Lang("编程失败", "Program failure"), Lang("编程器件失败在 Information Block", "Program device failure at Information Block."))
            sw.Close()
            Return False
        End If

        sw.Close()
        ReportSuccess(Lang("编程成功", "Program success"), Lang("编程器件成功", "Program device success."))
        Return True
    End Function

    ''' <summary>
    ''' Verify counterpart of WriteNorHirom_New1. Each main-array step is judged by clsDll's result
    ''' alone, and the information block is handled as in VerifyNorHirom(afterRead).
    ''' </summary>
    Private Function VerifyNorHirom_New1(ByVal afterRead As Boolean) As Boolean
        If afterRead Then
            ReportStart("VerifyFlash", Lang("正在校验", "Verifyming"), Lang("正在读入后校验器件 ……", "Verifying device."))
        Else
            ReportStart("VerifyFlash", Lang("正在校验", "Verifyming"), Lang("正在校验器件 ……", "Verifying device."))
        End If

        Dim res As gRes, tout As Integer = 10000
        res = clsDll.SetTimeout(mOpt.PulseNor, mOpt.TimeOutNor, tout)
        If isCancel(res) Then Return False

        Dim sw As FileStream
        sw = New FileStream(mOpt.BufferPath & "\" & "BUFFER0.BUF", FileMode.Open, FileAccess.Read, FileShare.Read)
        Dim ceIndex, bw, secSize As Integer, secAddr, secNum, i As Long
        Dim errAddr, errValue, errCount As Long
        ceIndex = 0 : bw = mDev.BwNor(ceIndex)
        secSize = 1024
        res = clsDll.SelectCeNor(ceIndex)
        If isCancel(res) Then Return False

        secAddr = 0 : secNum = 0 : i = &H10000 '64K文件头
        If mAppIni.repMoreInfo Then ReportInfoLog("Main Block Page Read.", "")
        While (secNum < i)
            ReportProg((secNum * 100) / i)
            res = clsDll.VerifyNor(sw, secAddr, secNum, secSize, bw, 1, errAddr, errValue, errCount)
            If isCancel(res) Then sw.Close() : Return False

            If res <> gRes.OK Then   'gRes.OK 擦除过的块  gRes.ReportOnly 校验过的块
                ReportError(Lang("校验失败", "Verify failure"), Lang("校验器件失败在地址 ", "Verify device failure at address ") & Hex(secNum) & "h.")
                sw.Close()
                Return False
            End If
            secAddr += secSize : secNum = secNum + secSize
        End While

        i = &H10000
        secSize = 2048
        secAddr = i
        secNum = 0 : i = &H10000 '64K文件头
        If mAppIni.repMoreInfo Then ReportInfoLog("Information Block Page Read.", "")
        Dim dataBufRead(secSize - 1), dataBufTemp(secSize - 1) As Byte

        '最后64K专用
        sw.Seek(secAddr, IO.SeekOrigin.Begin)
        sw.Read(dataBufTemp, 0, secSize)
        If afterRead = False Then
            If mAppIni.Eui64Write Then
                Array.Copy(mEUI64, 0, dataBufTemp, dataBufTemp.Length - mEUI64.Length, mEUI64.Length)
                If mAppIni.repMoreInfo Then ReportInfoLog("Read EUI-64 " & HexALL(dataBufTemp, dataBufTemp.Length - mEUI64.Length, mEUI64.Length), "")
            End If

            If mAppIni.Eui64FlashProtectA5 Then
                dataBufTemp(1986) = &HA5
                If mAppIni.repMoreInfo Then ReportInfoLog("Set Embedded Flash Protect (0xA5).", "")
            End If
        End If


        res = clsDll.ReadNorHirom(dataBufRead, i, secSize, bw, 1)
        If isCancel(res) Then sw.Close() : Return False

        If res <> gRes.OK Then
            ReportError(Lang("校验失败", "Verify failure"), Lang("校验器件失败在 Information Block", "Verify device failure at Information Block."))
            sw.Close()
            Return False
        End If

        If afterRead = False AndAlso mAppIni.Eui64Write = False Then
            secSize = secSize - 8
        End If
        For t As Integer = 0 To secSize - 1
            If dataBufRead(t) <> dataBufTemp(t) Then
                If mAppIni.Eui64Write Then
                    If t > &H7F8 Then ReportError(Lang("校验失败", "Verify failure"), Lang("校验器件失败在 EUI-64", "Verify device failure at EUI-64.") & ", Device value: " & HexALL(dataBufRead, &H7F8, 8))
                Else
                    ReportError(Lang("校验失败", "Verify failure"), Lang("校验器件失败在 Information Block", "Verify device failure at Information Block."))
                End If
                sw.Close()
                Return False
            End If
        Next
        sw.Close()
        ReportSuccess(Lang("校验成功", "Verify success"), Lang("校验器件成功", "Verify device success."))
        Return True
    End Function

    ''' <summary>
    ''' Same as WriteNorHirom_New1 without the protect value: only the EUI-64 overlay is applied to
    ''' the information block.
    ''' </summary>
    Private Function WriteNorHirom_New2() As Boolean
        ReportStart("ProgramFlash", Lang("正在编程", "Programming"), Lang("正在编程器件 ……", "Programming device."))
        Dim res As gRes, tout As Integer = 10000
        res = clsDll.SetTimeout(mOpt.PulseNor, mOpt.TimeOutNor, tout)
        If isCancel(res) Then Return False
        Dim sw As FileStream
        sw = New FileStream(mOpt.BufferPath & "\" & "BUFFER0.BUF", FileMode.Open, FileAccess.Read, FileShare.Read)
        Dim ceIndex, bw, secSize As Integer, secAddr, secNum, i As Long
        ceIndex = 0 : bw = mDev.BwNor(ceIndex)
        secSize = 1024
        res = clsDll.SelectCeNor(ceIndex)
        If isCancel(res) Then Return False
        secAddr = 0 : secNum = 0 : i = &H10000 '64K文件头
        If mAppIni.repMoreInfo Then ReportInfoLog("Main Block Page Writing.", "")
        While (secNum < i)
            ReportProg((secNum * 100) / i)
            res = clsDll.WriteNor(sw, secAddr, secNum, secSize, bw, 1, Rmd)
            If isCancel(res) Then sw.Close() : Return False
            If res <> gRes.OK Then
                ReportError(Lang("编程失败", "Program failure"), Lang("编程器件失败在地址 ", "Program device failure at address ") & Hex(secNum) & "h.")
                sw.Close()
                Return False
            End If
            secAddr += secSize : secNum = secNum + secSize
        End While

        i = &H10000
        secSize = 2048
        secAddr = i
        secNum = 0 : i = &H10000 '64K文件头

        If mAppIni.repMoreInfo Then ReportInfoLog("Information Block Page Writing.", "")
        Dim dataBufTemp(secSize - 1) As Byte

        '最后64K专用
        sw.Seek(secAddr, IO.SeekOrigin.Begin)
        sw.Read(dataBufTemp, 0, secSize)
        If mAppIni.Eui64Write Then
            Array.Copy(mEUI64, 0, dataBufTemp, dataBufTemp.Length - mEUI64.Length, mEUI64.Length)
            If mAppIni.repMoreInfo Then ReportInfoLog("Write EUI-64 " & HexALL(dataBufTemp, dataBufTemp.Length - mEUI64.Length, mEUI64.Length), "")
        End If

        res = clsDll.WriteNorHirom(dataBufTemp, i, secSize, bw, 1, Rmd)
        If isCancel(res) Then sw.Close() : Return False

        If res <> gRes.OK Then
            ReportError(Lang("编程失败", "Program failure"), Lang("编程器件失败在 Information Block", "Program device failure at Information Block."))
            sw.Close()
            Return False
        End If
        sw.Close()
        ReportSuccess(Lang("编程成功", "Program success"), Lang("编程器件成功", "Program device success."))
        Return True
    End Function

    ''' <summary>
    ''' Verify counterpart of WriteNorHirom_New2: applies only the EUI-64 overlay, with no protect
    ''' value.
    ''' </summary>
    Private Function VerifyNorHirom_New2(ByVal afterRead As Boolean) As Boolean
        If afterRead Then
            ReportStart("VerifyFlash", Lang("正在校验", "Verifyming"), Lang("正在读入后校验器件 ……", "Verifying device."))
        Else
            ReportStart("VerifyFlash", Lang("正在校验", "Verifyming"), Lang("正在校验器件 ……", "Verifying device."))
        End If

        Dim res As gRes, tout As Integer = 10000
        res = clsDll.SetTimeout(mOpt.PulseNor, mOpt.TimeOutNor, tout)
        If isCancel(res) Then Return False

        Dim sw As FileStream
        sw = New FileStream(mOpt.BufferPath & "\" & "BUFFER0.BUF", FileMode.Open, FileAccess.Read, FileShare.Read)
        Dim ceIndex, bw, secSize As Integer, secAddr, secNum, i As Long
        Dim errAddr, errValue, errCount As Long
        ceIndex = 0 : bw = mDev.BwNor(ceIndex)
        secSize = 1024
        res = clsDll.SelectCeNor(ceIndex)
        If isCancel(res) Then Return False

        secAddr = 0 : secNum = 0 : i = &H10000 '64K文件头
        If mAppIni.repMoreInfo Then ReportInfoLog("Main Block Page Read.", "")
        While (secNum < i)
            ReportProg((secNum * 100) / i)
            res = clsDll.VerifyNor(sw, secAddr, secNum, secSize, bw, 1, errAddr, errValue, errCount)
            If isCancel(res) Then sw.Close() : Return False

            If res <> gRes.OK Then   'gRes.OK 擦除过的块  gRes.ReportOnly 校验过的块
                ReportError(Lang("校验失败", "Verify failure"), Lang("校验器件失败在地址 ", "Verify device failure at address ") & Hex(secNum) & "h.")
                sw.Close()
                Return False
            End If
            secAddr += secSize : secNum = secNum + secSize
        End While

        i = &H10000
        secSize = 2048
        secAddr = i
        secNum = 0 : i = &H10000 '64K文件头
        If mAppIni.repMoreInfo Then ReportInfoLog("Information Block Page Read.", "")
        Dim dataBufRead(secSize - 1), dataBufTemp(secSize - 1) As Byte

        '最后64K专用
        sw.Seek(secAddr, IO.SeekOrigin.Begin)
        sw.Read(dataBufTemp, 0, secSize)
        If afterRead = False Then
            If mAppIni.Eui64Write Then
                Array.Copy(mEUI64, 0, dataBufTemp, dataBufTemp.Length - mEUI64.Length, mEUI64.Length)
                If mAppIni.repMoreInfo Then ReportInfoLog("Read EUI-64 " & HexALL(dataBufTemp, dataBufTemp.Length - mEUI64.Length, mEUI64.Length), "")
            End If
        End If


        res = clsDll.ReadNorHirom(dataBufRead, i, secSize, bw, 1)
        If isCancel(res) Then sw.Close() : Return False

        If res <> gRes.OK Then
            ReportError(Lang("校验失败", "Verify failure"), Lang("校验器件失败在 Information Block", "Verify device failure at Information Block."))
            sw.Close()
            Return False
        End If

        If afterRead = False AndAlso mAppIni.Eui64Write = False Then
            secSize = secSize - 8
        End If
        For t As Integer = 0 To secSize - 1
            If dataBufRead(t) <> dataBufTemp(t) Then
                If mAppIni.Eui64Write Then
                    If t > &H7F8 Then ReportError(Lang("校验失败", "Verify failure"), Lang("校验器件失败在 EUI-64", "Verify device failure at EUI-64.") & ", Device value: " & HexALL(dataBufRead, &H7F8, 8))
                Else
                    ReportError(Lang("校验失败", "Verify failure"), Lang("校验器件失败在 Information Block", "Verify device failure at Information Block."))
                End If
                sw.Close()
                Return False
            End If
        Next
        sw.Close()
        ReportSuccess(Lang("校验成功", "Verify success"), Lang("校验器件成功", "Verify device success."))
        Return True
    End Function

    ''' <summary>
    ''' Writes only the 2 KB information block, from buffer offset 10000h to device address 10000h,
    ''' with the EUI-64 and protect overlays; the main array is not touched.
    ''' </summary>
    Private Function WriteHirom_New2() As Boolean
        ReportStart("ProgramFlash", Lang("正在编程", "Programming"), Lang("置位 Embedded Flash Protect (0xA5) ……", "Set Embedded Flash Protect (0xA5)."))
        Dim res As gRes, tout As Integer = 10000
        res = clsDll.SetTimeout(mOpt.PulseNor, mOpt.TimeOutNor, tout)
        If isCancel(res) Then Return False
        Dim sw As FileStream
        sw = New FileStream(mOpt.BufferPath & "\" & "BUFFER0.BUF", FileMode.Open, FileAccess.Read, FileShare.Read)
        Dim ceIndex, bw, secSize As Integer, secAddr, secNum, i As Long
        ceIndex = 0 : bw = mDev.BwNor(ceIndex)
        secSize = 1024
        res = clsDll.SelectCeNor(ceIndex)
        If isCancel(res) Then Return False

        ' secSize is set to 2048 here, the size of the whole information block.
        secSize = 2048
        secAddr = &H10000
        secNum = 0 : i = &H10000 '64K文件头

        If mAppIni.repMoreInfo Then ReportInfoLog("Information Block Page Writing.", "")
        Dim dataBufTemp(secSize - 1) As Byte

        '最后64K专用
        sw.Seek(secAddr, IO.SeekOrigin.Begin)
        sw.Read(dataBufTemp, 0, secSize)
        If mAppIni.Eui64Write Then
            Array.Copy(mEUI64, 0, dataBufTemp, dataBufTemp.Length - mEUI64.Length, mEUI64.Length)
            If mAppIni.repMoreInfo Then ReportInfoLog("Write EUI-64 " & HexALL(dataBufTemp, dataBufTemp.Length - mEUI64.Length, mEUI64.Length), "")
        End If

        If mAppIni.Eui64FlashProtectA5 Then
            dataBufTemp(1986) = &HA5
        End If

        res = clsDll.WriteNorHirom(dataBufTemp, i, secSize, bw, 1, Rmd)
        If isCancel(res) Then sw.Close() : Return False

        If res <> gRes.OK Then
            ReportError(Lang("编程失败", "Program failure"), Lang("置位失败在 Embedded Flash Protect (0xA5)", "Set failure at Embedded Flash Protect (0xA5)."))
            sw.Close()
            Return False
        End If
        sw.Close()
        ReportSuccess(Lang("编程成功", "Program success"), Lang("置位成功在 Embedded Flash Protect (0xA5)", "Set success at Embedded Flash Protect (0xA5)."))
        Return True
    End Function

    ''' <summary>
    ''' The programming step used by AutoProgram and ProgramFlash. The main array goes out in 64
    ''' steps of 1024 bytes. The information block then goes as two 1024-byte pages, from buffer
    ''' offsets 10000h and 10400h to information addresses 0 and 400h. Only the second page gets the
    ''' overlays: the EUI-64 at page offsets 1016 to 1023 (block offsets 2040 to 2047) and A5h at
    ''' 3C2h, which is 7C2h in the whole block.
    ''' </summary>
    Private Function WriteNorHiromV12() As Boolean
        ReportStart("ProgramFlash", Lang("正在编程", "Programming"), Lang("正在编程器件 ……", "Programming device."))
        Dim res As gRes, tout As Integer = 10000
        res = clsDll.SetTimeout(mOpt.PulseNor, mOpt.TimeOutNor, tout)
        If isCancel(res) Then Return False
        Dim sw As FileStream
        sw = New FileStream(mOpt.BufferPath & "\" & "BUFFER0.BUF", FileMode.Open, FileAccess.Read, FileShare.Read)
        Dim ceIndex, bw, secSize As Integer, secAddrBefore, secAddr, secNum, i As Long
        ceIndex = 0 : bw = mDev.BwNor(ceIndex)
        secSize = 1024
        ' Total bytes handled (10800h = 67584), used as the progress denominator in the second
        ' loop; at secAddr 10000h, progress is about 97.
        secAddrBefore = &H10800
        Dim dataBufWrite(secSize - 1), dataBufInfo(secSize - 1) As Byte

        res = clsDll.SelectCeNor(ceIndex)
        If isCancel(res) Then sw.Close() : Return False

        secAddr = 0 : secNum = 0 : i = &H10000 '64K文件头
        While (secNum < i)
            ReportProg((secNum * 100) / i)
            res = clsDll.WriteNor(sw, secAddr, secNum, secSize, bw, 1, Rmd)
            If isCancel(res) Then sw.Close() : Return False
            If res <> gRes.OK Then
                ReportError(Lang("编程失败", "Program failure"), Lang("编程器件失败在地址 ", "Program device failure at address ") & Hex(secNum) & "h.")
                sw.Close()
                Return False
            End If
            secAddr += secSize : secNum = secNum + secSize
        End While

        i = &H10000
        secAddr = i
        secNum = 0 : i = &H800
        While (secNum < i)
            ReportProg((secAddr * 100) / secAddrBefore)

            sw.Seek(secAddr, IO.SeekOrigin.Begin)
            sw.Read(dataBufInfo, 0, secSize)

            ' The page at information address 400h holds the block's last 1024 bytes, where the
            ' EUI-64 and the protect flag sit.
            If secNum = &H400 Then
                If mAppIni.Eui64Write Then
                    Array.Copy(mEUI64, 0, dataBufInfo, secSize - 8, 8)  '写入 EUI64 8个字节
                    If mAppIni.repMoreInfo Then ReportInfoLog("Eui64 Write Value: " & HexALL(mEUI64, 0, 8), "")
                    If mAppIni.repMoreInfo Then ReportInfoLog("Writing EUI-64 " & HexALL(dataBufInfo, dataBufInfo.Length - mEUI64.Length, mEUI64.Length), "")
                End If

                If mAppIni.Eui64FlashProtectA5 Then
                    dataBufInfo(&H3C2) = &HA5
                    If mAppIni.repMoreInfo Then ReportInfoLog("Writing Embedded Flash Protect 0xA5", "")
                End If
            End If

            res = clsDll.WriteNorHirom(dataBufInfo, secNum, secSize, bw, 1, Rmd)     'info
            If isCancel(res) Then sw.Close() : Return False
            If res <> gRes.OK Then
                ReportError(Lang("编程失败", "Program failure"), Lang("编程器件失败在地址 Information Block", "Program device failure at Information Block."))
                sw.Close()
                Return False
            End If

            ' Set only after the page with the EUI-64 has been written successfully; SetEui64
            ' relies on it when Eui64ValueGetMode is 0.
            If secNum = &H400 Then mEui64Writed = True    '表示EUIC已经烧写

            secAddr += secSize : secNum = secNum + secSize
        End While

        sw.Close()
        ReportSuccess(Lang("编程成功", "Program success"), Lang("编程器件成功", "Program device success."))
        Return True
    End Function

    ''' <summary>
    ''' Reads the main array into the buffer through clsDll.ReadNor, then both 1024-byte information
    ''' pages, storing them at buffer offsets 10000h and 10400h. The buffer ends up in the layout
    ''' WriteNorHiromV12 expects.
    ''' </summary>
    Private Function ReadNorHiromV12() As Boolean
        ReportStart("ReadFlash", Lang("正在读取", "Reading"), Lang("正在读取器件 ……", "Reading device."))
        Dim res As gRes, tout As Integer = 10000
        res = clsDll.SetTimeout(mOpt.PulseNor, mOpt.TimeOutNor, tout)
        If isCancel(res) Then Return False
        Dim sw As FileStream
        sw = New FileStream(mOpt.BufferPath & "\" & "BUFFER0.BUF", FileMode.OpenOrCreate, FileAccess.Write)
        Dim ceIndex, bw, secSize As Integer, secAddrBefore, secAddr, secNum, i As Long
        ceIndex = 0 : bw = mDev.BwNor(ceIndex)
        secSize = 1024
        secAddrBefore = &H10800
        Dim dataBufRead(secSize - 1), dataBufInfo(secSize - 1) As Byte

        '读 MainBlock
        res = clsDll.SelectCeNor(ceIndex)
        If isCancel(res) Then sw.Close() : Return False

        secAddr = 0 : secNum = 0 : i = &H10000 '64K文件头
        While (secNum < i)
            ReportProg((secAddr * 100) / secAddrBefore)
            res = clsDll.ReadNor(sw, secAddr, secNum, secSize, bw, 1)
            If isCancel(res) Then sw.Close() : Return False
            If res <> gRes.OK Then
                ReportError(Lang("读取失败", "Read failure"), Lang("读取器件失败在地址 ", "Read device failure at address ") & Hex(secNum) & "h.")
                sw.Close()
                Return False
            End If
            secAddr += secSize : secNum = secNum + secSize
        End While

        i = &H10000
        secSize = 1024
        secAddr = i
        secNum = 0 : i = &H800
        While (secNum < i)
            ReportProg((secAddr * 100) / secAddrBefore)
            res = clsDll.ReadNorHirom(dataBufInfo, secNum, secSize, bw, 1)     'info
            If isCancel(res) Then sw.Close() : Return False
            If res <> gRes.OK Then
                ReportError(Lang("读取失败", "Read failure"), Lang("读取器件失败在 Information Block", "Read device failure at Information Block."))
                sw.Close()
                Return False
            End If
            sw.Seek(secAddr, IO.SeekOrigin.Begin)
            sw.Write(dataBufInfo, 0, secSize)
            secAddr += secSize : secNum = secNum + secSize
        End While

        sw.Close()
        ReportSuccess(Lang("读取成功", "Read success"), Lang("读取器件成功", "Read device success."))
        Return True
    End Function

    ''' <summary>
    ''' Verify counterpart of WriteNorHiromV12. When not after a read, the second page receives the
    ''' same overlays as during programming before the byte compare; after a read the buffer is
    ''' compared unchanged. A difference in a page's last 8 bytes with Eui64Write on is reported
    ''' together with the device's eight bytes there.
    ''' </summary>
    Private Function VerifyNorHiromV12(ByVal afterRead As Boolean) As Boolean
        If afterRead Then
            ReportStart("VerifyFlash", Lang("正在校验", "Verifyming"), Lang("正在读入后校验器件 ……", "Verifying device."))
        Else
            ReportStart("VerifyFlash", Lang("正在校验", "Verifyming"), Lang("正在校验器件 ……", "Verifying device."))
        End If

        Dim res As gRes, tout As Integer = 10000
        res = clsDll.SetTimeout(mOpt.PulseNor, mOpt.TimeOutNor, tout)
        If isCancel(res) Then Return False
        Dim sw As FileStream
        sw = New FileStream(mOpt.BufferPath & "\" & "BUFFER0.BUF", FileMode.Open, FileAccess.Read, FileShare.Read)
        Dim ceIndex, bw, secSize As Integer, secAddr, secAddrBefore, secNum, i As Long
        Dim errAddr, errValue, errCount As Long
        ceIndex = 0 : bw = mDev.BwNor(ceIndex)
        secSize = 1024
        secAddrBefore = &H10800
        Dim dataBufRead(secSize - 1), dataBufInfo(secSize - 1) As Byte

        res = clsDll.SelectCeNor(ceIndex)
        If isCancel(res) Then sw.Close() : Return False

        secAddr = 0 : secNum = 0 : i = &H10000 '64K文件头
        While (secNum < i)
            ReportProg((secAddr * 100) / secAddrBefore)
            res = clsDll.VerifyNor(sw, secAddr, secNum, secSize, bw, 1, errAddr, errValue, errCount)
            If isCancel(res) Then sw.Close() : Return False

            If res <> gRes.OK OrElse errCount > 0 Then
                ReportError(Lang("校验失败", "Verify failure"), Lang("校验器件失败在地址 ", "Verify device failure at address ") & Hex(secNum) & "h.")
                sw.Close()
                Return False
            End If
            secAddr += secSize : secNum = secNum + secSize
        End While

        i = &H10000
        secAddr = i
        secNum = 0 : i = &H800
        While (secNum < i)
            ReportProg((secAddr * 100) / secAddrBefore)
            sw.Seek(secAddr, IO.SeekOrigin.Begin)
            sw.Read(dataBufInfo, 0, secSize)
            res = clsDll.ReadNorHirom(dataBufRead, secNum, secSize, bw, 1)     'info
            If isCancel(res) Then sw.Close() : Return False

            If res <> gRes.OK Then
                ReportError(Lang("校验失败", "Verify failure"), Lang("校验器件失败在 Information Block", "Verify device failure at Information Block."))
                sw.Close()
                Return False
            End If

            If afterRead = False AndAlso secNum = &H400 Then
                If mAppIni.Eui64Write Then
                    Array.Copy(mEUI64, 0, dataBufInfo, secSize - 8, 8)  '1016
                    If mAppIni.repMoreInfo Then ReportInfoLog(HexALL(dataBufInfo, &H3F6, &HA), "")
                    If mAppIni.repMoreInfo Then ReportInfoLog("Verify EUI-64 " & HexALL(dataBufInfo, dataBufInfo.Length - mEUI64.Length, mEUI64.Length), "")
                End If

                If mAppIni.Eui64FlashProtectA5 Then
                    dataBufInfo(&H3C2) = &HA5
                    If mAppIni.repMoreInfo Then ReportInfoLog("Verify Embedded Flash Protect 0xA5", "")
                End If
            End If

            For t As Integer = 0 To secSize - 1
                If dataBufRead(t) <> dataBufInfo(t) Then
                    If mAppIni.Eui64Write And t >= (secSize - 8) Then
                        ReportError(Lang("校验失败", "Verify failure"), Lang("校验器件失败在 EUI-64", "Verify device failure at EUI-64.") & ", Device value: 0x" & HexALL(dataBufRead, secSize - 8, 8))
                    Else
                        ReportError(Lang("校验失败", "Verify failure"), Lang("校验器件失败在 Information Block", "Verify device failure at Information Block."))
                    End If
                    sw.Close()
                    Return False
                End If
            Next

            secAddr += secSize : secNum = secNum + secSize
        End While

        sw.Close()
        ReportSuccess(Lang("校验成功", "Verify success"), Lang("校验器件成功", "Verify device success."))
        Return True
    End Function

    ''' <summary>
    ''' Blank-checks the main array with clsDll.BlankNor in 1024-byte steps, then reads both
    ''' information pages and requires every byte to be FFh. The buffer file is not used.
    ''' </summary>
    Private Function BlankNorHiromV12() As Boolean
        ReportStart("BlankFlash", Lang("正在查空", "Blank check"), Lang("正在查空器件 ……", "Blank check device."))
        Dim res As gRes, tout As Integer = 10000
        res = clsDll.SetTimeout(mOpt.PulseNor, mOpt.TimeOutNor, tout)
        If isCancel(res) Then Return False
        Dim ceIndex, bw, secSize As Integer, secAddrBefore, secAddr, secNum, i As Long
        ceIndex = 0 : bw = mDev.BwNor(ceIndex)
        secSize = 1024
        secAddrBefore = &H10800
        Dim dataBufRead(secSize - 1), dataBufInfo(secSize - 1) As Byte

        res = clsDll.SelectCeNor(ceIndex)
        If isCancel(res) Then Return False

        secAddr = 0 : secNum = 0 : i = &H10000 '64K文件头
        While (secNum < i)
            ReportProg((secNum * 100) / i)
            ' The main-array address passed here is secNum; secAddr only advances alongside it.
            res = clsDll.BlankNor(secNum, secSize, bw, 1)
            If isCancel(res) Then Return False
            If res <> gRes.OK Then
                ReportError(Lang("查空失败", "Verify failure"), Lang("查空器件失败在地址 ", "Verify device failure at address ") & Hex(secNum) & "h.")
                Return False
            End If
            secAddr += secSize : secNum = secNum + secSize
        End While

        i = &H10000
        secAddr = i
        secNum = 0 : i = &H800
        While (secNum < i)
            ReportProg((secAddr * 100) / secAddrBefore)
            res = clsDll.ReadNorHirom(dataBufRead, secNum, secSize, bw, 1)     'info
            If isCancel(res) Then Return False

            If res <> gRes.OK Then
                ReportError(Lang("查空失败", "Verify failure"), Lang("查空器件失败在地址 Information Block", "Verify device failure at Information Block."))
                Return False
            End If
            For i1 As Integer = 0 To secSize - 1
                If dataBufRead(i1) <> &HFF Then
                    ReportError(Lang("查空失败", "Verify failure"), Lang("查空器件失败在地址 Information Block", "Verify device failure at Information Block."))
                    Return False
                End If
            Next
            secAddr += secSize : secNum = secNum + secSize
        End While

        ReportSuccess(Lang("查空成功", "Verify success"), Lang("查空器件成功", "Verify device success."))
        Return True
    End Function

#End Region

End Class
