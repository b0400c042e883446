' Runs the operator-level jobs of a four-site eMMC programmer: automatic and manual program, read,
' blank, erase, verify, ID check and EXT_CSD jobs. Each public job starts with StartProgram and
' ends with StopProgram, and passes a Boolean ok from step to step so the first failure skips the
' rest. Sites 0 to 3 map to bits 1, 2, 4 and 8. A set bit in MdNc skips that site in every loop
' here. The touch helpers turn contact and short readings into the result mask Rmd and drive the
' LEDs. Mass mode then waits until every device has been lifted before asking for the next run.
' Areas 0 to 8 are worked in order, and index 1 is taken as the EXT_CSD register rather than a
' data area.
Option Strict Off
Option Explicit On

Imports System.IO
Imports UP2013Module.ModuleDLL
Imports UP2013DLL

Partial Friend Class ClassFlash


#Region "Touch"
    ''' <summary>
    ''' Builds the pass mask Rmd from one reading of contact bits, plus short bits when CheckShort
    ''' is on. It marks sites with almost no contact in MdNoTouch and stores both raw readings and
    ''' the mask in mRep.Ts. It returns False only when a read is cancelled. Per-site pass/fail goes
    ''' to mRes.
    ''' </summary>
    Private Function CalcTouch(ByVal pinUse(,) As Integer) As Boolean
        Dim i As Integer
        Dim s As String
        Dim tc As Integer
        Dim lc As Integer
        Dim j As Integer
        Dim k As Integer
        Dim ii As Integer
        Dim jj As Integer
        Dim pin As Integer
        Dim bit As Integer
        Dim a As gRes
        Dim tchIo() As Byte
        Dim srtIo() As Byte

        ' These zero strings stay in place when a reading is skipped, so Ts keeps the same layout
        ' when the short check is off.
        Dim ssT As String = "00000000000000000000000000000000"
        Dim ssS As String = "00000000000000000000000000000000"

        ReDim tchIo(15)
        ReDim srtIo(15)
        a = clsDll.ReadTouch(tchIo)
        If isCancel(a) Then
            Return False
        End If
        ssT = HexALL(tchIo, 0, 16)
        If Me.mOpt.CheckShort Then
            a = clsDll.ReadShort(srtIo)
            If isCancel(a) Then
                Return False
            End If
            ssS = HexALL(srtIo, 0, 16)
        End If

        ' k starts as cMdVal with the MdNc bits flipped. Each site that fails then has its own bit
        ' cleared from it.
        k = MdNc Xor cMdVal
        ' tc is the last pin column of the table, so each site has tc + 1 pin entries.
        tc = UBound(pinUse, 2)
        ' lc is the most pins that may still count as touching before a site is called empty. See
        ' the test after the pin loop.
        lc = 2
        ' Cleared each call, so a site skipped by MdNc never stays marked as untouched.
        Me.MdNoTouch = 0

        For i = 0 To 3
            j = Math.Pow(2, i)
            If (MdNc And j) > 0 Then
                Continue For
            End If
            mRes(i) = gRes.gPass
            ' ii starts at the full pin count and loses one for each monitored pin with no
            ' contact.
            ii = tc + 1
            For jj = 0 To tc
                pin = pinUse(i, jj)
                ' A pin number is a bit address: byte pin \ 8, bit pin Mod 8. For example, pin 19
                ' is byte 2, bit 3, mask 8.
                bit = Math.Pow(2, pin Mod 8)

                ' Pins that are not enabled in the device's PinTouch mask are not judged at all.
                ' They do not lower ii.
                If (Me.mDev.PinTouch(pin \ 8) And bit) <> bit Then
                    Continue For
                End If

                ' A clear contact bit means the pin does not touch. Only the first such pin clears
                ' the site bit and sets gFail, but every such pin lowers ii.
                If (tchIo(pin \ 8) And bit) <> bit Then
                    ii = ii - 1
                    If mRes(i) = gRes.gPass Then
                        k = k And (cMdVal - j)
                        Me.mRes(i) = gRes.gFail
                    End If
                End If

                If Me.mOpt.CheckShort Then
                    ' Pins in the PinIngore mask are left out of the short test only. Their
                    ' contact test above has already run.
                    If (Me.mDev.PinIngore(pin \ 8) And bit) = bit Then
                        Continue For
                    End If

                    ' A short fails the site at once. Exit For stops the scan, so any pins after
                    ' it no longer lower ii.
                    If (srtIo(pin \ 8) And bit) = bit Then
                        k = k And (cMdVal - j)
                        Me.mRes(i) = gRes.gFail
                        Exit For
                    End If
                End If
            Next jj

            ' Example: with tc = 9 (10 pins) and 8 pins without contact, ii = 2 <= lc, so the site
            ' is flagged as having no device.
            If ii <= lc Then
                Me.MdNoTouch = Me.MdNoTouch Or j
            Else
                Me.MdNoTouch = Me.MdNoTouch And (cMdVal - j)
            End If
        Next i
        Me.Rmd = k
        ' Hex gives no leading zeros, so one to three digits are padded to four. Rmd = 5 gives
        ' "5", length 1, case 0, so "0005".
        s = Hex(Me.Rmd)
        Select Case s.Length - 1
            Case 0 : s = "000" & s
            Case 1 : s = "00" & s
            Case 2 : s = "0" & s
        End Select
        Me.mRep.Ts = ssT & ssS & s

        ' mHaveChip takes the whole pass mask. AutoProgram later tests it for greater than zero to
        ' decide whether to record a run.
        Me.mHaveChip = Me.Rmd
        Return True
    End Function

    ''' <summary>
    ''' Blinks the fail LED of each active site whose Rmd bit is clear. A site's counter must climb
    ''' past 8, so the fail bit is sent once every nine calls and the counter restarts. Passing
    ''' sites send no bit. The same two-bits-per-site layout as DisplayLedAd is used.
    ''' </summary>
    Private Sub DisplayLedTouch()
        Dim j As Integer
        Dim i As Integer
        Dim k As Integer
        Dim m As Integer

        m = 0
        For i = 0 To 3
            j = Math.Pow(2, i)
            If (MdNc And j) > 0 Then
                Continue For
            End If
            If (Rmd And j) = 0 Then
                Me.mLedFlash(i) += 1
                If Me.mLedFlash(i) > 8 Then
                    Me.mLedFlash(i) = 0
                    m += Math.Pow(2, i * 2)
                End If
            End If
        Next
        Me.clsDll.LedAd(m)
    End Sub
#End Region

    ''' <summary>
    ''' Sends each active site's final state from Md: bit 2i for fail, bit 2i + 1 for pass. Example:
    ''' site 0 fails and site 2 passes, so m = 1 + 32 = 33. Skipped sites send 0.
    ''' </summary>
    Private Sub DisplayLedAd()
        Dim k As Integer
        Dim j As Integer
        Dim m As Integer
        m = 0
        For j = 0 To 3
            k = Math.Pow(2, j)
            If (MdNc And k) > 0 Then
                Continue For
            End If
            If (Me.Md And k) = 0 Then
                m += Math.Pow(2, j * 2) 'FAIL
            Else
                m += Math.Pow(2, j * 2 + 1) 'PASS
            End If
        Next
        clsDll.LedAd(m)

    End Sub

    ''' <summary>
    ''' Waits for the operator to lift every device after a mass-mode run. It returns False on a
    ''' cancelled or failed read, after reporting E00 or E01 unless the run was cancelled. Otherwise
    ''' it polls until all sites read as released.
    ''' </summary>
    Private Function CheckUnTouch() As Boolean
        Dim maxRm As Integer
        Dim cou As Integer
        Dim i As Integer
        Dim j As Integer
        Dim a As gRes
        Dim bo() As Boolean
        Dim sNam As String
        Dim pinUse(,) As Integer
        Dim tim As Integer
        Dim oldCou As Integer

        ' With start-by-wait on and a wait count of 0, there is no pickup wait at all.
        If Me.mOpt.StartByWait And Me.mOpt.StartByWaitTimes = 0 Then
            Return True
        End If

        mRep.Oper = "CheckUnTouch"
        mRep.Tip = ""
        mRep.Info = ""
        mRep.Log = ""
        mRep.Prog = 0
        mRep.ProgText = ""
        mRep.Times = 0
        mRep.Ts = ""

        ' The adapter name is taken up to the first "#" and upper-cased. BGA162, BGA186 and BGA221
        ' adapters use the 162 pin table, and all others use the 169 one.
        sNam = UCase(Split(Me.mDev.Adapter, "#")(0))
        pinUse = Me.PinUse_VBGA169PX4

        If (InStr(sNam, "BGA162") > 0) OrElse _
            (InStr(sNam, "BGA186") > 0) OrElse _
            (InStr(sNam, "BGA221") > 0) Then
            pinUse = Me.PinUse_VBGA162PX4
        End If

        a = Me.clsDll.CheckForTouch(0)
        If isCancel(a) Then
            If Not Me.mCancel Then
                Me.mRep.Info = Lang("检查器件取走错误(E00)", "Device pickup check error(E00).")
                Me.mRep.Log = Me.mRep.Info
                Me.mRep.Res = gRes.gFail
                Report()
            End If
            Return False
        End If
        ' The LEDs show the pass/fail state from Md while the loop waits.
        DisplayLedAd()

        ReDim bo(3)

        ' cou counts the polls in a row that found every site released. tim marks when that run
        ' began. oldCou is the needed length of the run in milliseconds.
        cou = 0
        tim = My.Computer.Clock.TickCount
        oldCou = 800


        Do While True

            If Not CalcUnTouch(pinUse, bo) Then
                If Not Me.mCancel Then
                    Me.mRep.Info = Lang("检查器件取走错误(E01)", "Device pickup check error(E01).")
                    Me.mRep.Log = Me.mRep.Info
                    Me.mRep.Res = gRes.gFail
                    Report()
                End If
                Return False
            End If

            For i = 0 To 3
                If Not bo(i) Then
                    Exit For
                End If
            Next

            ' i reaches 4 only when no site stopped the loop above, so every bo entry is True.
            If i > 3 Then
                cou += 1
                ' The exit needs more than 800 ms of unbroken release. Any poll with a device
                ' still present resets both the count and the start time. At 80 ms a poll, that is
                ' about ten polls in a row.
                If (My.Computer.Clock.TickCount - tim) > oldCou Then
                    Exit Do
                End If
            Else
                cou = 0
                tim = My.Computer.Clock.TickCount
            End If

            Report()
            System.Threading.Thread.Sleep(80)
        Loop

        mRep.Tip = Lang("已取器件", "Picked up deivce")
        ' The poll count is added after "#t" in the info text.
        mRep.Info = _
            Lang("已取走器件。", "Already picked up device.") & _
            "   (" & Now.ToString & ")#t" & cou
        Report()

        Return True

    End Function

    ''' <summary>
    ''' Sets undev(i) True for each site that is not in use or that has lost contact on at least one
    ''' monitored pin. Unlike CalcTouch's threshold, one lifted pin is enough. A site with no pins
    ''' enabled in PinTouch stays False. It returns False only when the read is cancelled.
    ''' </summary>
    Private Function CalcUnTouch(ByVal pinUse(,) As Integer, ByRef undev() As Boolean) As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim t As Integer
        Dim tchIo() As Byte
        Dim a As gRes

        Dim ssT As String = "00000000000000000000000000000000"
        ReDim tchIo(15)

        a = Me.clsDll.ReadTouch(tchIo)
        If isCancel(a) Then
            Return False
        End If
        ssT = HexALL(tchIo, 0, 16)

        t = UBound(pinUse, 2)

        For i = 0 To 3
            ' j holds the site bit here. It is then reused as the pin mask inside the loop, which
            ' is fine because the site test is already done.
            j = Math.Pow(2, i)
            If (MdNc And j) > 0 Then
                undev(i) = True
                Continue For
            Else
                undev(i) = False
            End If
            For k = 0 To t
                j = Math.Pow(2, pinUse(i, k) Mod 8)
                If (Me.mDev.PinTouch(pinUse(i, k) \ 8) And j) <> j Then
                    Continue For
                End If

                If (tchIo(pinUse(i, k) \ 8) And j) <> j Then
                    undev(i) = True
                    Exit For
                End If
            Next k
        Next i

        Return True
    End Function

    ''' <summary>
    ''' Full automatic run: check the ID, work out the areas, set boot/RPMB sizes and partitions if
    ''' enabled, then erase, blank-check, program and verify each area. EXT_CSD is written last.
    ''' Mass mode adds the start/end messages and the pickup wait.
    ''' </summary>
    Public Sub AutoProgram(ByVal mass As Boolean)

        Dim ok As Boolean
        Dim j As Boolean
        Dim k As Integer

        mMassMode = mass

        ok = StartProgram()
        If ok Then
            If mass Then
                ' In mass mode every site shows busy before the run begins.
                ResAll(gRes.gBusy)
                mRep.Oper = "SendAutoStart"
                Report()
            End If

            ok = CheckDevice(Me.mAppIni.CheckId)
            If ok Then
                ok = CalcAreaInfo()
            End If

            If ok Then
                ' Boot and RPMB sizing runs if either setting is enabled.
                j = Me.mAppIni.enSetBootSize Or Me.mAppIni.enSetRPMBSize
                If j Then
                    ok = SetBootRpmbSize(True)
                End If
            End If

            If ok Then
                ok = SetPartition_ALL()
            End If

            For k = 0 To 8
                If Not ok Then
                    Exit For
                End If
                ' Index 1 is skipped in the area loop because EXT_CSD is handled after all the
                ' data areas.
                If k = 1 Then
                    Continue For 'Not support Area1
                End If

                ok = AutoProgramArea(k)
            Next

            If ok And Me.mAppIni.enProgram Then
                ' An image project for index 1 selects the image-project EXT_CSD path. Otherwise
                ' the plain one is used.
                If Me.mArea.ParImgPrj(1) > 0 Then
                    ok = WriteEmmcExtcsd_ImgPrj()
                    If ok And Me.mAppIni.enVerify Then
                        ok = VerifyEmmcExtcsd_ImgPrj()
                    End If
                Else
                    ok = WriteEmmcExtcsd()
                    If ok And Me.mAppIni.enVerify Then
                        ok = VerifyEmmcExtcsd()
                    End If
                End If
            End If
        End If

        ' StopProgram runs even when StartProgram failed, and gets the final result.
        StopProgram(ok)

        If mass And Me.mHaveAdapter Then
            mRep.Oper = "SendAutoEnd"
            Report()
            ' After a cancel or a link error there is no pickup wait. A run is recorded only if
            ' CalcTouch found at least one device.
            If Me.mCancel OrElse Me.mCommError Then
                If Me.mHaveChip > 0 Then
                    mRep.Oper = "RecordProgram"
                    Report()
                End If
            Else
                ' The result of the pickup wait replaces ok. Only the cancel and link error flags
                ' decide whether to go on to the next run.
                ok = CheckUnTouch()
                If (Not Me.mCancel) And (Not Me.mCommError) Then
                    mRep.Oper = "SendAutoClear"
                    Report()
                    mRep.Oper = "RecordProgram"
                    Report()
                    mRep.Oper = "NextProgram"
                    Report()
                End If
                If Me.mMassFirst Then
                    Me.mMassFirst = False
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs one area's erase, blank check, program and verify in that order, each stage gated by
    ''' its ini switch and by the success of the stage before it. An area that SelectArea rejects
    ''' counts as success, so the job moves on to the next one.
    ''' </summary>
    Private Function AutoProgramArea(ByVal area As Integer) As Boolean
        Dim ok As Boolean

        If Not mArea.SelectArea(area) Then
            Return True
        End If

        ok = True

        If ok And Me.mAppIni.enErase Then
            ok = EraseEmmcArea(area)
            If ok And Me.mAppIni.enBlankAfterErase Then
                ok = BlankEmmcArea(area)
            End If
        End If

        If ok And Me.mAppIni.enProgram Then
            ' Data source priority for both program and verify: image project, then a par file if
            ' one is named, then the buffer.
            If mArea.ParImgPrj(area) > 0 Then
                ok = WriteEmmcArea_ImgPrj(area)
            ElseIf Me.mArea.ParFileName <> "" Then
                ' Area 0 with a par file uses the combined write-and-verify routine, while other
                ' areas only write here. The verify stage below still runs when enVerify is set.
                If area = 0 Then
                    ok = WriteVerifyEmmcArea_BufByPar(area)
                Else
                    ok = WriteEmmcArea_BufByPar(area)
                End If
            Else
                ok = WriteEmmcArea_Buf(area)
            End If
        End If

        If ok And Me.mAppIni.enVerify Then
            If mArea.ParImgPrj(area) > 0 Then
                ok = VerifyEmmcArea_ImgPrj(area)
            ElseIf Me.mArea.ParFileName <> "" Then
                ok = VerifyEmmcArea_BufByPar(area)
            Else
                ok = VerifyEmmcArea_Buf(area)
            End If
        End If

        Return ok
    End Function

    ''' <summary>
    ''' Reads EXT_CSD and areas 0 and 2 to 8 into buffers and a par file, checking each read if
    ''' verify-after-read is set. It always runs on one site.
    ''' </summary>
    Public Sub ReadFlash()
        Dim ok As Boolean
        Dim j As Integer

        ' 14 is binary 1110, so sites 1 to 3 are skipped and only site 0 is read.
        Me.MdNc = 14

        ok = StartProgram()
        If ok Then
            ' Forces parsing of read data for this job. The setting is not restored at the end.
            Me.mAppIni.enParseDataAfterRead = True
            ok = CheckDevice(Me.mAppIni.CheckId)
            If ok Then
                ok = CalcAreaInfo()
            End If

            If ok Then
                If ok Then
                    ok = ClearAllBuffer_BeforeRead()
                End If
                If ok Then
                    ok = StartWriteParFile_BeforeRead()
                End If

                If ok Then
                    ok = ReadEmmcExtcsd()
                End If

                If ok Then
                    ok = VerifyEmmcExtcsd_AfterRead()
                End If

                If ok Then
                    ok = ReadEmmcArea(0)
                End If

                If ok Then
                    ok = VerifyEmmcArea_AfterRead(0)
                End If

                For j = 2 To 8
                    If ok Then
                        ok = ReadEmmcArea(j)
                    End If
                    If ok Then
                        ok = VerifyEmmcArea_AfterRead(j)
                    End If
                Next
                ' Checked outside the chain of ok, so the par file is finished even when a read or
                ' verify step failed.
                If Me.mEndWriteParFile Then
                    EndWriteParFile_AfterRead()
                End If
            End If
        End If
        StopProgram(ok)

    End Sub

    ''' <summary>
    ''' Blank-checks areas 0 and 2 to 8 in order and stops at the first failure. Area 1 is left out.
    ''' </summary>
    Public Sub BlankFlash()
        Dim ok As Boolean
        Dim j As Integer

        ok = StartProgram()
        If ok Then
            ok = CheckDevice(Me.mAppIni.CheckId)
            If ok Then
                ok = CalcAreaInfo()
            End If

            If ok Then
                If ok Then
                    ok = BlankEmmcArea(0)
                End If

                For j = 2 To 8
                    If ok Then
                        ok = BlankEmmcArea(j)
                    End If
                Next
            End If
        End If
        StopProgram(ok)

    End Sub

    ''' <summary>
    ''' Erases areas 0 and 2 to 8 in order and stops at the first failure. Area 1 is left out.
    ''' </summary>
    Public Sub EraseFlash()
        Dim ok As Boolean
        Dim j As Integer

        ok = StartProgram()
        If ok Then
            ok = CheckDevice(Me.mAppIni.CheckId)
            If ok Then
                ok = CalcAreaInfo()
            End If

            If ok Then

                If ok Then
                    ok = EraseEmmcArea(0)
                End If

                For j = 2 To 8
                    If ok Then
                        ok = EraseEmmcArea(j)
                    End If
                Next
            End If
        End If
        StopProgram(ok)

    End Sub

    ''' <summary>
    ''' Programs and verifies each area with the same source priority as AutoProgram, without erase
    ''' or blank check. Unlike AutoProgram, EXT_CSD is written whatever enProgram is set to, and it
    ''' is not verified afterward.
    ''' </summary>
    Public Sub ProgramFlash()
        Dim ok As Boolean
        Dim j As Integer

        ok = StartProgram()
        If ok Then
            ok = CheckDevice(Me.mAppIni.CheckId)
            If ok Then
                ok = CalcAreaInfo()
            End If

            For j = 0 To 8
                If Not ok Then
                    Exit For
                End If
                If j = 1 Then
                    Continue For 'Not support area1
                End If

                ' The source check is made again for each area index j.
                If mArea.ParImgPrj(j) > 0 Then
                    ok = WriteEmmcArea_ImgPrj(j)
                ElseIf Me.mArea.ParFileName <> "" Then
                    ok = WriteEmmcArea_BufByPar(j)
                Else
                    ok = WriteEmmcArea_Buf(j)
                End If

                If ok And Me.mAppIni.enVerify Then
                    If mArea.ParImgPrj(j) > 0 Then
                        ok = VerifyEmmcArea_ImgPrj(j)
                    ElseIf Me.mArea.ParFileName <> "" Then
                        ok = VerifyEmmcArea_BufByPar(j)
                    Else
                        ok = VerifyEmmcArea_Buf(j)
                    End If
                End If
            Next

            If ok Then
                If Me.mArea.ParImgPrj(1) > 0 Then
                    ok = WriteEmmcExtcsd_ImgPrj()
                Else
                    ok = WriteEmmcExtcsd()
                End If
            End If
        End If
        StopProgram(ok)

    End Sub

    ''' <summary>
    ''' Verifies areas 0 and 2 to 8, then EXT_CSD, choosing the image-project, par or buffer compare
    ''' per area.
    ''' </summary>
    Public Sub VerifyFlash(ByVal checkadaptersum As Boolean)
        Dim ok As Boolean
        Dim j As Integer

        mCheckAdapterSum = checkadaptersum

        ok = StartProgram()

        ' When the adapter sum check is asked for, nothing else runs between StartProgram and
        ' StopProgram. StopProgram gets StartProgram's result.
        If Me.mCheckAdapterSum Then

        ElseIf ok Then
            ok = CheckDevice(Me.mAppIni.CheckId)
            If ok Then
                ok = CalcAreaInfo()
            End If

            For j = 0 To 8
                If Not ok Then
                    Exit For
                End If
                If j = 1 Then
                    Continue For 'Not support area1
                End If

                If mArea.ParImgPrj(j) > 0 Then
                    ok = VerifyEmmcArea_ImgPrj(j)
                ElseIf Me.mArea.ParFileName <> "" Then
                    ok = VerifyEmmcArea_BufByPar(j)
                Else
                    ok = VerifyEmmcArea_Buf(j)
                End If
            Next
            If ok Then
                If Me.mArea.ParImgPrj(1) > 0 Then
                    ok = VerifyEmmcExtcsd_ImgPrj()
                Else
                    ok = VerifyEmmcExtcsd()
                End If
            End If
        End If
        StopProgram(ok)

    End Sub

    ''' <summary>
    ''' Checks the device ID whatever CheckId is set to in the ini, and nothing more.
    ''' </summary>
    Public Sub CheckId()
        Dim ok As Boolean

        ok = StartProgram()
        If ok Then
            ok = CheckDevice(True)
        End If
        StopProgram(ok)

    End Sub

    ''' <summary>
    ''' Reads EXT_CSD without an ID check and without working out the areas first.
    ''' </summary>
    Public Sub ReadFlashExtcsd()
        Dim ok As Boolean

        ok = StartProgram()
        If ok Then
            ok = CheckDevice(False)
            If ok Then
                ok = ReadEmmcExtcsd()
            End If
        End If
        StopProgram(ok)

    End Sub

    ''' <summary>
    ''' Reads EXT_CSD into the settings from site 0 alone, since MdNc 14 leaves only bit 1 clear.
    ''' The settings are shown again only on success.
    ''' </summary>
    Public Sub ReadExtcsdBySetting()
        Dim ok As Boolean


        Me.MdNc = 14

        ok = StartProgram()
        If ok Then
            Me.mRep.Res = gRes.gReady
            ok = CheckDevice(False)
            If ok Then
                ok = CalcAreaInfo()
            End If
            If ok Then
                ok = ReadEmmcExtcsdBySetting(True)
            End If
        End If
        StopProgram(ok)
        If ok Then
            mRep.Oper = "ShowAppSetting"
            Report()
        End If


    End Sub

    ''' <summary>
    ''' Compares EXT_CSD with the settings on site 0 alone.
    ''' </summary>
    Public Sub CompareExtcsdBySetting()
        Dim ok As Boolean

        Me.MdNc = 14

        ok = StartProgram()
        If ok Then
            Me.mRep.Res = gRes.gReady
            ok = CheckDevice(False)
            If ok Then
                ok = CalcAreaInfo()
            End If
            If ok Then
                ok = CompareEmmcExtcsdBySetting(True)
            Else
                ' If the device or area step fails, the 512-byte compare data is zeroed and saved,
                ' so old data is not kept.
                Array.Clear(Me.mAppIni.ExtcsdComp, 0, 512)
                SaveAppIni(Me.mAppIni, Me.mAppIniFileName)
            End If
        End If
        StopProgram(ok)
        If ok Then
            mRep.Oper = "ShowAppSetting"
            Report()
        End If

    End Sub

    ''' <summary>
    ''' Sets boot and RPMB sizes from the settings without working out the areas first.
    ''' </summary>
    Public Sub SetBootRpmbSizeBySetting()
        Dim ok As Boolean


        ok = StartProgram()
        If ok Then
            Me.mRep.Res = gRes.gReady
            ok = CheckDevice(False)

            If ok Then
                ok = SetBootRpmbSize(True)
            End If
        End If
        StopProgram(ok)
        ' Unlike the read and compare jobs, the settings are shown again even after a failure.
        mRep.Oper = "ShowAppSetting"
        Report()


    End Sub

    ''' <summary>
    ''' Thin wrappers that send a value to, or read one from, the DLL's numbered ports.
    ''' </summary>
    Private Sub CS(ByVal d As Integer)
        Call clsDll.op(10, d)
    End Sub

    Private Function RD() As Byte
        ' Mod 256 keeps a non-negative reading in 0 to 255, so CByte does not overflow.
        Return CByte(clsDll.Ip(12) Mod 256)
    End Function

    Private Sub WD(ByVal d As Integer)
        clsDll.op(13, d)
    End Sub

    Private Sub SelectMd(ByVal smd As Integer)
        clsDll.op(&H23, smd)
    End Sub

#Region "EmmcReadWriteVerifyEraseBlank"
    ''' <summary>
    ''' Reads EXT_CSD and stores all 512 bytes as the compare data in a fresh copy of the ini file.
    ''' Any exception returns False without an error report.
    ''' </summary>
    Private Function CompareEmmcExtcsd() As Boolean
        Dim sRd() As Byte
        Dim a As gRes
        Dim aa As AppIniStructure
        Dim i As Integer
        Try
            ReportStart("ReadFlash", Lang("正在比较", "Compare"), Lang("正在比较 EXT_CSD Register …", "Compare EXT_CSD Register."))

            ' SetTimeout to 3000 for Read EMMC.
            i = 3000
            a = clsDll.SetTimeout(Me.mOpt.PulseNand, Me.mOpt.TimeOutNand, i)
            If isCancel(a) Then
                Return False
            End If

            ReDim sRd(511)
            ' The 512-byte buffer matches the full EXT_CSD register size.
            a = clsDll.emmcReadExtCsd(sRd)

            If isCancel(a) Then
                Return False
            End If

            If a <> gRes.gPass Then
                ReportError( _
                            Lang("读取失败", "Read failure"), _
                            Lang("读取失败在 EXT_CSD Register", "Read EXT_CSD Register failure .") _
                            )
                Return False
            End If

            aa = New AppIniStructure
            ' Defaults are filled in first, so fields that the ini read does not set keep defined
            ' values. A failed read is tried once more, and the result of that second try is not
            ' checked.
            DefaultAppIni(aa, Me.mDev, Me.mOpt)
            If Not ReadAppIni(aa, Me.mDev, Me.mOpt, Me.mAppIniFileName) Then
                ReadAppIni(aa, Me.mDev, Me.mOpt, Me.mAppIniFileName)
            End If



            ' Only ExtcsdComp changes before saving. Every other field is written back as it was
            ' loaded.
            Array.Copy(sRd, aa.ExtcsdComp, 512)
            SaveAppIni(aa, Me.mAppIniFileName)

            ReportSuccess( _
                          Lang("读取成功", "Read success"), _
                          Lang("读取 EXT_CSD Register 成功", "Read EXT_CSD Register success.") _
                          )
            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

#End Region

#Region "Verify"
    ''' <summary>
    ''' Checks the EXT_CSD just read from the device against the first 512 bytes of buffer1.buf.
    ''' Only enabled bytes from index 134 on are compared, and the first mismatch is reported with
    ''' both values. It counts as success when area 1 is not selected or verify-after-read is off.
    ''' </summary>
    Private Function VerifyEmmcExtcsd_AfterRead() As Boolean
        Dim h As Integer
        Dim q As Boolean
        Dim p As Integer
        Dim msgTitle As String
        Dim msgTips As String
        Dim a As gRes
        Dim sRd() As Byte
        Dim sBuf0() As Byte
        Dim nPart As Integer
        Dim fsBuf0 As FileStream
        Dim ff As Boolean

        nPart = 1

        If Not Me.mArea.SelectArea(nPart) Then
            Return True
        End If

        If Not Me.mAppIni.enVerifyAfterRead Then
            Return True
        End If

        msgTitle = ""
        If nPart = 0 Then
            msgTitle = Lang("正在校验", "Verifying")
        End If
        msgTips = Me.mAreaName(nPart)
        If nPart = 0 Then
            msgTips = Me.mAreaName(nPart) & ", " & Me.mArea.OperTips(nPart)
        End If
        ReportStart("ReadFlash", _
                          msgTitle, _
                          Lang("正在校验 " & _
                             msgTips & _
                             " ...", "Verifying " & msgTips & ".") _
                          )

        ' SetTimeout to 3000 for Read EMMC.
        p = 3000
        a = clsDll.SetTimeout(Me.mOpt.PulseNand, Me.mOpt.TimeOutNand, p)
        If isCancel(a) Then
            Return False
        End If

        ' Area 1's buffer file holds the EXT_CSD image. Only its first 512 bytes are read, and the
        ' file is closed before the device read.
        fsBuf0 = New FileStream(Me.mOpt.BufferPath & "\buffer1.buf", FileMode.Open, FileAccess.Read, FileShare.Read)

        ReDim sBuf0(511)

        fsBuf0.Seek(0, SeekOrigin.Begin)
        fsBuf0.Read(sBuf0, 0, sBuf0.Length)
        fsBuf0.Close()


        Me.mRep.Prog = 50
        Report()

        ReDim sRd(511)
        a = clsDll.emmcReadExtCsd(sRd)
        If isCancel(a) Then
            Return False
        End If

        If a <> gRes.gPass Then
            ReportError( _
                        Lang("校验失败", "Verify failure"), _
                        Lang("校验失败在 " & Me.mAreaName(nPart) & "", "Verify failure at " & Me.mAreaName(nPart) & ".") _
                        )
            Return False
        End If

        ' Bytes 0 to 133 are never compared. Each higher byte is checked only if its enExtcsd
        ' switch is on.
        For h = 134 To 511
            If Not Me.mAppIni.enExtcsd(h) Then
                Continue For
            End If

            q = True
            ' Some bytes are compared only under a bit mask. Example: at 179 the mask is &H78, so
            ' device &H48 and buffer &H4A both give &H48 and pass.
            Select Case h
                Case 179
                    If (sRd(h) And &H78) <> (sBuf0(h) And &H78) Then q = False
                Case 177
                    If (sRd(h) And &H1F) <> (sBuf0(h) And &H1F) Then q = False
                Case 162
                    If (sRd(h) And &H3) <> (sBuf0(h) And &H3) Then q = False
                Case 175
                    If (sRd(h) And &H1) <> (sBuf0(h) And &H1) Then q = False
                Case 173
                    If (sRd(h) And &H14) <> (sBuf0(h) And &H14) Then q = False
                Case 171
                    If (sRd(h) And &HD0) <> (sBuf0(h) And &HD0) Then q = False

                Case Else
                    If sRd(h) <> sBuf0(h) Then q = False
            End Select

            ' The error text gives the index and both bytes in hex, for example EXT_CSD[177] 05h
            ' <> 07h.
            If Not q Then
                ReportError( _
                            Lang("校验失败", "Verify failure"), _
                            Lang("校验失败在 ", "Verify failure at ") & _
                            " EXT_CSD[" & h.ToString & "] " & _
                            Hex00(sRd(h)) & "h <> " & Hex00(sBuf0(h)) & "h." _
                        )
                Return False
            End If
        Next

        ReportSuccess( _
                       Lang("校验成功", "Verify success"), _
                       Lang("校验成功在 " & Me.mAreaName(nPart) & _
                            "", "Verify success at " & Me.mAreaName(nPart) & ".") _
                      )
        Return True

    End Function


#End Region

End Class
