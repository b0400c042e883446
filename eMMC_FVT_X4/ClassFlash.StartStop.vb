' Manages the start and end of a programming run on a four-socket programmer and turns hardware
' results into report messages. Each socket has one bit (socket i uses 2^i) in masks such as Md,
' MdNc, Rmd and cMdVal. StartProgram resets the run state, checks the adapter (and the chip
' contact through CheckTouch when enabled), then powers and resets the target. StopProgram powers
' down, sets the LED and beep from the surviving socket mask, and reports a per-socket summary.
' Every hardware result passes through isCancel or isCommErr, which clear Md and stop the run on
' over-current, communication error or user cancel.
Imports UP2013Module
Imports UP2013Module.ModuleDLL

Partial Class ClassFlash
#Region "全局常量定义"

#End Region

#Region "全局数据定义"
    '主要用于指示器件引脚使用的情况 共169(13x13)或者162(13x14)个引脚
#End Region

#Region "公共变量定义"
#End Region

#Region "DLL 定义"
#End Region

    '过程定义
    Private Sub ReportErrorMd(ByVal addrBlock() As Long, ByRef ssmd As Integer, ByVal rrmd As Integer, ByVal tips As String)
        ' Checks each of the four sockets. A socket that was still active in ssmd but is missing
        ' from rrmd fails with tips and is reported only once, because its bit is then cleared
        ' from the caller's ssmd.
        For i As Integer = 0 To 3
            Dim mdi As Integer = 2 ^ i
            If ((ssmd And mdi) <> 0) And ((rrmd And mdi) = 0) Then
                ' Subtracting the bit from &HFF clears only that socket's bit, because the bit is
                ' known to be set here.
                ssmd = ssmd And (&HFF - mdi)
                mRep.Res = gRes.Fail
                mRes(i) = gRes.Fail
                ' The address is block times block size, divided by the bus width in bytes. For
                ' example, block 10 with a 131072-byte block on a x16 bus gives 10*131072\2 =
                ' 655360, shown as A0000h(x16).
                mRep.Info = Lang("适配器 #", "Socket #") & CStr(i + 1) & ": " & tips & ", at block " & _
                                 CStr(addrBlock(i)) & "(" & Hex(addrBlock(i)) & "h), addr " & _
                                 Hex(addrBlock(i) * mDev.SizeNandBlock(0) \ (mDev.BwNand(0) \ 8)) & "h(x" & CStr(mDev.BwNand(0)) & ").   (" & Now.ToString & ")"
                mRep.Log = mRep.Info
                Report()
            End If
        Next
    End Sub
    ''' <summary>
    ''' Shows a progress line under the temporary operation "Running", then restores the caller's
    ''' Oper so later reports keep their operation name.
    ''' </summary>
    Private Sub ReportRunning(ByVal info As String)
        Dim op As String = mRep.Oper
        mRep.Oper = "Running"
        mRep.Info = "      " + info
        Report()
        mRep.Oper = op
    End Sub
    Private Sub ReportSdk(ByVal info As String)
    End Sub
    '函数定义
    Private Function isCommErr(ByVal res As gRes, ByVal info As String) As Boolean
        ' Any other result, including failures, returns False so the caller can go on. Only a
        ' transport error stops the run.
        If res <> gRes.ErrComm Then Return False
        ' Clearing Md drops every socket from the run, so StopProgram will light the error LED.
        Md = 0
        ResAll(gRes.ErrComm)
        mRep.Tip = Lang("传输错误", "Transport Error")
        mRep.ProgText = mRep.Tip
        mRep.Info = Lang("传输错误在 ", "Transport error in ") & info & "   (" & Now.ToString & ")"
        mRep.Log = mRep.Info
        Report()
        Threading.Thread.Sleep(50)
        Return True
    End Function
    ''' <summary>
    ''' Returns True when the run must stop. On over-current and communication error, every socket
    ''' gets that result. Any other result stops only when mCancel is set, and then res is changed
    ''' to Cancel for the caller.
    ''' </summary>
    Private Function isCancel(ByRef res As gRes) As Boolean
        Select Case res
            Case gRes.TargetOverCurrent
                Md = 0
                ResAll(gRes.TargetOverCurrent)
                mRep.Tip = Lang("供电过流", "Over current")
                mRep.ProgText = mRep.Tip
                mRep.Info = Lang("检测到供电过流! 请重新放置器件, 或者更换器件...", "Over current. Please reposition the device.") & " *" & mRep.Oper & "   (" & Now.ToString & ")"
                mRep.Log = mRep.Info
                Report()
                Threading.Thread.Sleep(50)
                Return True
            Case gRes.ErrComm
                mCommError = True
                Md = 0
                ResAll(gRes.ErrComm)
                mRep.Tip = Lang("通信错误", "Comm error")
                mRep.ProgText = mRep.Tip
                mRep.Info = Lang("数据通信错误! 请重启编程器...", "Data communication error. Please restart the programmer...") & " *" & mRep.Oper & "   (" & Now.ToString & ")"
                mRep.Log = mRep.Info
                Report()
                Threading.Thread.Sleep(50)
                Return True
            Case Else
                If mCancel Then
                    ' The ByRef res is changed so callers that go on to inspect the result see a
                    ' cancellation rather than the original code.
                    res = gRes.Cancel
                    Md = 0
                    ResAll(gRes.Cancel)
                    mRep.Tip = Lang("用户取消", "Cancelled")
                    mRep.ProgText = Lang("用户取消", "Cancelled")
                    ' Outside mass mode the cancel leaves Info as it is. The cancel path never
                    ' writes Log.
                    If mMassMode Then
                        mRep.Info = Lang("用户取消", "Cancelled by user.") & "   (" & Now.ToString & ")"
                    End If
                    Report()
                    Threading.Thread.Sleep(50)
                    Return True
                Else
                    Return False
                End If
        End Select
    End Function
    ''' <summary>
    ''' Works like the one-argument overload but adds txt to the message to mark where the stop
    ''' happened. Its communication-error branch does not set mCommError.
    ''' </summary>
    Private Function isCancel(ByRef res As gRes, ByVal txt As String) As Boolean
        Select Case res
            Case gRes.TargetOverCurrent
                Md = 0
                ResAll(gRes.TargetOverCurrent)
                mRep.Tip = Lang("供电过流", "Over current")
                mRep.ProgText = mRep.Tip
                mRep.Info = Lang("检测到供电过流! 请重新放置器件, 或者更换器件...", "Over current. Please reposition the device.") & " *" & mRep.Oper & "-" & txt & "   (" & Now.ToString & ")"
                mRep.Log = mRep.Info
                Report()
                Threading.Thread.Sleep(50)
                Return True
            Case gRes.ErrComm
                Md = 0
                ResAll(gRes.ErrComm)
                mRep.Tip = Lang("通信错误", "Comm error")
                mRep.ProgText = mRep.Tip
                mRep.Info = Lang("通信错误! ", "Comm error. ") & " *" & mRep.Oper & "-" & txt & "   (" & Now.ToString & ")"
                mRep.Log = mRep.Info
                Report()
                Threading.Thread.Sleep(50)
                Return True
            Case Else
                If mCancel Then
                    res = gRes.Cancel
                    Md = 0
                    ResAll(gRes.Cancel)
                    mRep.Tip = Lang("用户取消", "Cancelled")
                    mRep.ProgText = Lang("用户取消", "Cancelled")
                    If mMassMode Then
                        mRep.Info = Lang("用户取消", "Cancelled by user.") & "-" & txt & "   (" & Now.ToString & ")"
                    End If
                    Report()
                    Threading.Thread.Sleep(50)
                    Return True
                Else
                    Return False
                End If
        End Select
    End Function

    ''' <summary>
    ''' Resets the application settings to defaults from the current device and options, and writes
    ''' them to the settings file. It always returns True.
    ''' </summary>
    Public Function InitSetApp() As Boolean
        DefaultAppIni(mAppIni, mDev, mOpt)
        SaveAppIni(mAppIni, mAppIniFileName)
        Return True
    End Function

    ''' <summary>
    ''' Returns False as soon as any step fails or is cancelled, after that step has already
    ''' reported. It returns True only when the adapter is accepted and the target is powered and
    ''' reset.
    ''' </summary>
    Private Function StartProgram() As Boolean
        mTotalTimes = My.Computer.Clock.TickCount
        mBusy = True
        mOk = False
        mCancel = False
        mHaveAdapter = False
        mHaveChip = 0
        mCommError = False
        clsDll.Cancel = False
        clsDll.LedOff(50)
        Threading.Thread.Sleep(10)
        InitReport()
        InitAreaInfo()
        ' XOR removes the not-connected sockets from the full socket mask, so only connected
        ' sockets start active.
        Md = cMdVal Xor MdNc
        MdBjt = cMdVal
        MdNoTouch = 0
        Dim ttStart As String = ""
        If mMassMode Then
            ttStart = Lang("开始编程", "Start Progm")
        End If
        ReportStart("StartProgram", ttStart, Lang("开始自动编程 …", "Start Auto-programm.") & "   (" & Now.ToString & ")")
        Threading.Thread.Sleep(50)
        Dim adInfo(4) As String
        Dim adVol(4) As Integer
        ' Reads the adapter identity string and voltage into adInfo(0) and adVol(0).
        Dim r As gRes = clsDll.CheckForTouch(0, adInfo, adVol)
        ' When the stop is not a user cancel, it adds an adapter-check failure on top of the
        ' report made by isCancel.
        If isCancel(r) Then
            If Not mCancel Then
                mRep.Info = Lang("检查适配器错误(E00)", "Check adapter error(E01).")
                mRep.Log = mRep.Info
                mRep.Res = gRes.Fail
                Report()
            End If
            Return False
        End If
        If r = gRes.Fail Then
            mRep.Oper = "CheckAd"
            ReportError(gRes.ErrAdapter, Lang("没有适配器", "No adapter"), Lang("没有检查到适配器", "No check to any adapters."))
            Return False
        End If

        ' In this mode the adapter info is only appended to a text file. The name and code checks,
        ' mHaveAdapter and CheckTouch are all skipped.
        If mCheckAdapterSum Then
            My.Computer.FileSystem.WriteAllText("D:\adi.tmp", "Adapter info: " + adInfo(0) + ", +" + CStr(adVol(0)) + "   (" & Now.ToString & ")", True)
        Else
            ' The adapter string is split at "#". The part before it must equal the database
            ' adapter name, and the first character after it is the code tested below. Without
            ' exactly one "#", the code stays empty and fails every check.
            Dim aditm() As String = Split(adInfo(0), "#")
            Dim adi As String = ""
            If aditm.Length = 2 Then
                adi = Left(aditm(1), 1)
            End If
            If aditm(0) <> mDev.Adapter Then
                r = gRes.Fail
                mRep.Oper = "CheckAd"
                ReportError(gRes.ErrAdapter, Lang("适配器不符", "Ad mismatch"), Lang("检查到适配器 " & aditm(0) & " 不匹配数据库(" & mDev.Adapter & ")", "Check to the adapter " & aditm(0) & " does not match the database (" & mDev.Adapter & ")."))
                Return False
            End If
            ' Each Oem value accepts only its own adapter code. The default case needs "B".
            ' Because r already holds the Ok result from CheckForTouch, only a mismatch changes
            ' it.
            Select Case mOpt.Oem
                Case "PRO"
                    If adi <> "P" Then
                        r = gRes.Fail
                    End If
                Case "F"
                    If adi <> "F" Then
                        r = gRes.Fail
                    End If
                Case "Z"
                    If adi <> "Z" Then
                        r = gRes.Fail
                    End If
                ' "Y" accepts "Z" or "Y". The later test also lets "B" through, because it sets r
                ' back to Ok.
                Case "Y"
                    If adi <> "Z" And adi <> "Y" Then
                        r = gRes.Fail
                    End If
                    If adi = "B" Then
                        r = gRes.Ok
                    End If
                Case Else
                    If adi <> "B" Then
                        r = gRes.Fail
                    End If
            End Select
            ' Code "U" is accepted whatever the Oem value is, because it overrides any earlier
            ' mismatch.
            If adi = "U" Then
                r = gRes.Ok
            End If
            If r = gRes.Fail Then
                mRep.Oper = "CheckAd"
                ReportError(gRes.ErrAdapter, Lang("适配器不符", "Ad mismatch"), Lang("检查到适配器 " & adInfo(0) & " 认证错误", "Check to the adapter " & adInfo(0) & " unauthenticated."))
                Return False
            Else
                ' The contact check runs only for an accepted adapter, and only when it is enabled
                ' or in mass mode.
                mHaveAdapter = True
                If mOpt.CheckTouch OrElse mMassMode Then
                    If Not CheckTouch() Then Return False
                End If
            End If
        End If

        mRep.Oper = "StartProgram"
        r = clsDll.dl(0)
        If isCancel(r) Then Return False

        r = clsDll.PowerOn(False)
        If isCancel(r) Then Return False

        r = clsDll.ResetHard()
        If isCancel(r) Then Return False

        Threading.Thread.Sleep(50)
        ' The timer restarts here, so the elapsed time reported by StopProgram leaves out the
        ' adapter check and the wait for chip placement.
        mTotalTimes = My.Computer.Clock.TickCount

        Return True
    End Function

    ''' <summary>
    ''' Always returns True. When ok is False, or the operation is not listed below, Tip, Info and
    ''' Log are all reported empty.
    ''' </summary>
    Private Function StopProgram(ByVal ok As Boolean) As Boolean
        clsDll.PowerOff()
        DisplayLedAd()
        ' Good only when every socket is either still active or marked not connected. A single
        ' socket dropped from Md by a failure gives the error LED and beep.
        If (Md Or MdNc) = cMdVal Then
            clsDll.LedGood(0)
            If mOpt.Beep Then clsDll.BeepGood()
        Else
            clsDll.LedError(0)
            If mOpt.Beep Then clsDll.BeepError()
        End If
        ' A cancelled run skips this report, because isCancel has already reported the
        ' cancellation.
        If Not mCancel Then
            mRep.Oper = "StopProgram"
            Dim ti As String = ""
            Dim mi As String = ""
            ' Builds one code per socket from mRes, for example "(#1=OK, #2=NG, #3=DS, #4=NT)". DS
            ' is no contact, NT is no target, and NG is any other result.
            If ok Then
                mi = "("
                For i As Integer = 0 To 3
                    mi = mi + "#" + CStr(i + 1) + "="
                    Select Case mRes(i)
                        Case gRes.NoTouch
                            mi = mi + "DS"
                        Case gRes.NoTarget
                            mi = mi + "NT"
                        Case gRes.Ok
                            mi = mi + "OK"
                        Case Else
                            mi = mi + "NG"
                    End Select
                    mi = mi & ", "
                Next
                ' Removes the trailing ", " left by the last socket before closing the bracket.
                mi = Left(mi, mi.Length - 2) + ")"

                mRep.Res = gRes.Ok
                ' TickCount counts milliseconds, so dividing by 1000 gives seconds. For example,
                ' 12345 ms is shown as 12.35s.
                mRep.Times = (My.Computer.Clock.TickCount - mTotalTimes) / 1000.0F
                Select Case mOper
                    Case "MassProgram"
                        ti = Lang("编程完成", "Completed")
                        mi = Lang("自动编程完成", "Auto-programming completed") + mi + Lang(", 请取器件", ". Please pickup chip")

                    Case "CheckId"
                        ti = Lang("检查完成", "Completed")
                        mi = Lang("检查器件完成", "Check device completed") + mi

                    Case "AutoProgram"
                        ti = Lang("编程完成", "Completed")
                        mi = Lang("自动编程完成", "Auto-programming completed") + mi

                    Case "VerifyFlash"
                        ti = Lang("校验完成", "Completed")
                        mi = Lang("校验器件完成", "Verify device completed") + mi

                    Case "ReadFlash"
                        ti = Lang("读取完成", "Completed")
                        mi = Lang("读取器件完成", "Read device completed") + mi

                    Case "ProgramFlash"
                        ti = Lang("编程完成", "Completed")
                        mi = Lang("编程器件完成", "Program device completed") + mi

                    Case "EraseFlash"
                        ti = Lang("擦除完成", "Completed")
                        mi = Lang("擦除器件完成", "Erase device completed") + mi

                    Case "BlankFlash"
                        ti = Lang("查空完成", "Completed")
                        mi = Lang("查空器件完成", "Blank check device completed") + mi

                    Case "CheckAdapterInfo"
                        ti = Lang("检查完成", "Completed")
                        mi = Lang("检查适配器完成", "Check adapter completed")

                    ' An unknown operation leaves mi empty, so no elapsed time is added and the
                    ' report carries no text.
                    Case Else
                        ti = ""
                        mi = ""
                End Select
                If mi <> "" Then
                    mi = mi + Lang(", 总耗时 ", ". Total elapsed time ") + Format(mRep.Times, "#0.00") + "s.   (" & Now.ToString & ")"
                End If
            End If
            mRep.Tip = ti
            mRep.ProgText = ti
            mRep.Info = mi
            mRep.Log = mi
            Report()
            Threading.Thread.Sleep(50)
        End If
        Return True
    End Function


    ''' <summary>
    ''' Waits until chips are seated well enough to start, then reports the state of each socket. It
    ''' returns False on a contact-read error or a stop, and True otherwise.
    ''' </summary>
    Private Function CheckTouch() As Boolean
        Dim tl As String = ""
        If mMassMode Then
            tl = Lang("检查接触", "Insertion Test")
        End If
        ReportStart("CheckTouch", tl, Lang("正在检查器件接触 …", "Checking device touch contact."))
        '主要用于指示器件引脚使用的情况 共169(13x13)个引脚
        Dim pkg As String = UCase(Split(mDev.Adapter, "#")(0))
        ' The 169-pin table is the default. Adapter names containing BGA162, BGA186 or BGA221 use
        ' the 162-pin table instead.
        Dim pinUse(,) As Integer = PinUse_VBGA169PX4
        If InStr(pkg, "BGA162") > 0 OrElse InStr(pkg, "BGA186") > 0 _
            OrElse InStr(pkg, "BGA221") > 0 Then
            pinUse = PinUse_VBGA162PX4
        End If
        Dim tchok As Boolean = False
        Dim dtm As Integer = My.Computer.Clock.TickCount
        ' With all sockets seated, they must stay seated for more than this many milliseconds
        ' before the run starts, which filters out brief contact while a chip is being placed.
        Dim dt As Integer = 800
        Dim wk As Integer = My.Computer.Clock.TickCount
        ' Option seconds converted to milliseconds. In mass mode with start-by-wait, a partly
        ' loaded adapter starts once this time has passed since the first chip was seen.
        Dim wt As Integer = mOpt.StartByWaitTimes * 1000
        ' Interval in milliseconds between "place chip" reminders, which is 100 s.
        Dim wout As Integer = 100000
        Dim ti As Integer = 0
        Dim to1 As Integer = 0
        Dim c1 As Boolean = False
        Dim c2 As Boolean = False
        ' CalcTouch reads the contact state. When it returns True, the code below tests Rmd as the
        ' mask of sockets that have contact.
        c2 = CalcTouch(pinUse)
        If Not c2 Then
            If Not mCancel Then
                mRep.Info = Lang("检查器件接触错误(E01)", "Device insertion check error(E01).") + " *t" & CStr(ti)
                mRep.Log = mRep.Info
                mRep.Res = gRes.Fail
                Report()
            End If
            Return False
        End If
        ' The wait loop is skipped only when every connected socket already has contact.
        If ((Rmd Or MdNc) <> cMdVal) Then c2 = False
        If Not c2 Then 'Touch 未就绪, 或者没有器件接触
            ResAll(gRes.Ok)
            mRep.Oper = "ShowTouch"
            mRep.Tip = Lang("检查接触", "Insertion Test")
            mRep.ProgText = mRep.Tip
            Report()
            Threading.Thread.Sleep(50)
            mRep.Oper = "CheckTouch"
            Dim res As gRes = gRes.Ok
            While True
                ' res starts as Ok, so this test stops the loop on a user cancel or on a failed
                ' key read from the previous pass.
                If isCancel(res) Then Return False
                If mOk Then Exit While
                c2 = CalcTouch(pinUse)
                If Not c2 Then
                    If Not mCancel Then
                        mRep.Info = Lang("检查器件接触错误(E02)", "Device insertion check error(E02).") + " *t" & CStr(ti)
                        mRep.Log = mRep.Info
                        mRep.Res = gRes.Fail
                        Report()
                    End If
                    Return False
                End If
                DisplayLedTouch()
                ' With button start, contact only updates the LEDs and the run begins when the key
                ' is pressed. Without it, contact alone starts the run.
                If mOpt.StartByButton Then
                    res = clsDll.ReadKey(c1)
                    ' A failed key read is retried once before the result is passed to isCancel.
                    If res <> gRes.Ok Then res = clsDll.ReadKey(c1)
                    If isCancel(res) Then Return False
                    If c1 Then
                        res = clsDll.ClearKey()
                        If isCancel(res) Then Return False
                        ' Keeps the first 64 characters of the status text and appends "FFFF" as
                        ' the start marker shown before leaving the loop.
                        mRep.Ts = Mid(mRep.Ts, 1, 64) + "FFFF"
                        Report()
                        Threading.Thread.Sleep(50)
                        Exit While
                    End If
                Else
                    If (Rmd Or MdNc) = cMdVal Then
                        ti += 1
                        ' dtm is reset on every pass without full contact, so this measures how
                        ' long contact has been unbroken. For example, full contact seen at 0, 400
                        ' and 880 ms starts the run on the 880 ms pass.
                        tchok = (My.Computer.Clock.TickCount - dtm) > dt
                        If tchok Then
                            mRep.Ts = Mid(mRep.Ts, 1, 64) + "FFFF"
                            Report()
                            Threading.Thread.Sleep(50)
                            Exit While
                        End If
                    Else
                        ' Losing full contact restarts the stability window from zero.
                        ti = 0
                        dtm = My.Computer.Clock.TickCount
                        If mOpt.MassMode And mOpt.StartByWait Then
                            ' Some sockets have contact but not all of them. wk is reset only
                            ' while no socket has contact, so the wait counts from the first chip
                            ' placed.
                            If Rmd > 0 Then
                                to1 += 1
                                ' For example, a 5 s option gives wt = 5000, and the run starts
                                ' with the partly loaded adapter about 5 s after the first chip
                                ' was placed.
                                tchok = (My.Computer.Clock.TickCount - wk) > wt
                                If tchok Then
                                    Exit While
                                End If
                                ' Reached only when the wait time is 100 s or more. The reminder
                                ' is reported and wk restarts, so the reminder repeats every 100
                                ' s.
                                If (My.Computer.Clock.TickCount - wk) > wout Then
                                    mRep.Tip = Lang("请放器件", "Place chip")
                                    mRep.Info = Lang("检测到适配器仍未放好器件, 已超时100s", "Already no-placed device 100s.") + "   (" & Now.ToString & ")" + " t" & CStr(ti)
                                    mRep.Res = gRes.Fail
                                    Report()
                                    wk = My.Computer.Clock.TickCount
                                End If
                            Else
                                wk = My.Computer.Clock.TickCount
                            End If
                        End If
                    End If
                End If
                Report()
                Threading.Thread.Sleep(80)
            End While
        End If
        Dim listTch As New ArrayList
        Dim listTrg As New ArrayList
        Dim listNtc As New ArrayList
        Dim listNtg As New ArrayList
        Dim st As String = Lang("适配器状态: ", "Adapter's socket: ")
        Dim mdi As Integer
        ' Each socket is classed in priority order: not connected (DS), no target (NT, also
        ' removed from Md so it takes no part in the run), has contact (OK), otherwise NG.
        For i As Integer = 0 To 3
            mdi = 2 ^ i
            If (MdNc And mdi) > 0 Then
                listNtc.Add("#" & CStr(i + 1))
                st = st & "#" & CStr(i + 1) & "=DS, "
            ElseIf (MdNoTouch And mdi) > 0 Then
                Md = Md And (&HFF - mdi)
                listNtg.Add("#" & CStr(i + 1))
                st = st & "#" & CStr(i + 1) & "=NT, "
            ElseIf (Rmd And mdi) > 0 Then
                listTch.Add("#" & CStr(i + 1))
                st = st & "#" & CStr(i + 1) & "=OK, "
            Else
                listTrg.Add("#" & CStr(i + 1))
                st = st & "#" & CStr(i + 1) & "=NG, "
            End If
        Next
        ' Replaces the trailing ", " with ". ". With four sockets the list is never empty.
        st = Left(st, st.Length - 2) + ". "
        If listTch.Count > 0 Then
            mRep.Tip = Lang("已放器件", "Placed chip")
            st = st & Lang("已放置器件在 ", "Already placed chip in socket ") & String.Join(", ", CType(listTch.ToArray(GetType(String)), String())) + ". "
            If listNtg.Count > 0 Then
                st = st + Lang("未放器件在 ", "No placed chip in socket ") & String.Join(", ", CType(listNtg.ToArray(GetType(String)), String())) + ". "
            End If
        Else
            mRep.Tip = Lang("未放器件", "No placed chip")
            st = st + Lang("未放器件", "No placed chip")
        End If
        mRep.Info = st + "   (" & Now.ToString & ")" + " *t" & CStr(ti)
        ' The message goes to Log only when fewer than four sockets have contact, so a fully
        ' loaded adapter is not logged.
        If listTch.Count - 1 < 3 Then mRep.Log = mRep.Info
        ' Clears the status text and sets every result back to Ok before the final report, ready
        ' for the run that follows.
        mRep.Ts = ""
        ResAll(gRes.Ok)
        Report()
        Threading.Thread.Sleep(50)
        Return True
    End Function
End Class
