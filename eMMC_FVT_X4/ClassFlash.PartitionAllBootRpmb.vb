' Configures the eMMC partition layout on up to four sockets through clsDll and then checks that
' each device accepted it. The settings come from the mAppIni flags and values and from the
' 512-byte EXT_CSD image in buffer1.buf. For each socket whose bit is set in Md, the code passes
' that single bit to emmcSetMd before writing any registers. PARTITIONS_SETTING_COMPLETED
' (EXT_CSD[155]) is written last, and the device is then power cycled and detected again with
' CheckDevice and CalcAreaInfo before mExtCSD is compared with the requested values. A socket that
' fails is taken out by clearing its bit in Md, and the whole step fails only when Md reaches
' zero. UpdateBufferIni separately rewrites a small per-area text file that holds a start and end
' address in hex.
Imports UP2013Module.ModuleDLL
Imports UP2013DLL

Partial Class ClassFlash

    ''' <summary>
    ''' Writes the user-area and GPP sizes, the enhanced (SLC) area, the extended attributes and the
    ''' write-reliability settings to every socket still active in Md, power cycles the devices,
    ''' then reads back and verifies them. It returns False on a cancel, on a failed redetection or
    ''' when no socket passes.
    ''' </summary>
    Private Function SetPartition_ALL() As Boolean
        Dim fail As Boolean
        Dim Buffer() As Byte
        Dim BufferECS() As Byte
        Dim bECS, bRel As Boolean
        Dim fs As System.IO.FileStream
        Dim i, j As Integer
        Dim retbol As Boolean
        Dim res As gRes

        Dim addr As Integer
        Dim mArray As ArrayList

        ' If none of the partition options are enabled, the method returns True without reporting
        ' anything and without touching the devices.
        If mAppIni.enSetUserRel = False And mAppIni.enSetUserSlc = False And _
                              mAppIni.enSetGppSize(0) = False And mAppIni.enSetGppSize(1) = False And mAppIni.enSetGppSize(2) = False And mAppIni.enSetGppSize(3) = False And _
                              mAppIni.enExtcsd(136) = False And mAppIni.enExtcsd(137) = False And mAppIni.enExtcsd(138) = False And mAppIni.enExtcsd(139) = False And _
                              mAppIni.enExtcsd(140) = False And mAppIni.enExtcsd(141) = False And mAppIni.enExtcsd(142) = False And mAppIni.enExtcsd(167) = False Then
            'User don't set area
            Return True
        End If

        ReportStart("ProgramFlash", Lang("正在配置", "Set Partitions"), Lang("正在配置分区 …", "Setting Partitions."))

        addr = 3000
        res = clsDll.SetTimeout(mOpt.PulseNand, mOpt.TimeOutNand, addr)    'Set Timeout Value
        If isCancel(res) Then Return False

        ' BufferECS holds a full 512-byte EXT_CSD image, so the image's bytes 136 to 167 can be
        ' indexed directly by register number. Buffer only ever carries three or four bytes of a
        ' multi-byte field.
        ReDim BufferECS(511)
        ReDim Buffer(3)

        'Read buffer file
        fs = New System.IO.FileStream(mOpt.BufferPath & "\buffer1.buf", IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        fs.Seek(0, IO.SeekOrigin.Begin)
        fs.Read(BufferECS, 0, BufferECS.Length)
        fs.Close()

        ' bECS is set when any ENH_START_ADDR or ENH_SIZE_MULT byte is selected, and bRel only
        ' when register 167 is selected and bit 0 of the image's byte 167 is set.
        bECS = mAppIni.enExtcsd(136) Or mAppIni.enExtcsd(137) Or mAppIni.enExtcsd(138) Or mAppIni.enExtcsd(139) Or mAppIni.enExtcsd(140) Or mAppIni.enExtcsd(141) Or mAppIni.enExtcsd(142)
        bRel = mAppIni.enExtcsd(167) And (BufferECS(167) And 1) > 0

        ' This first pass adds up the bits of the sockets whose EXT_CSD[155] bit 0 is already set.
        ' For example, with Md = 5 and both sockets 1 and 3 already set, mdState = 1 + 4 = 5,
        ' which equals Md, so nothing is written and success is reported.
        Dim mdState As Integer = 0
        For i = 0 To 3
            ' 2 ^ i produces a Double that is converted to the Integer 1, 2, 4 or 8, the single Md
            ' bit that belongs to socket i.
            addr = 2 ^ i
            If (Md And addr) = 0 Then Continue For 'This memory be removed
            If (mExtCSD(i, 155) And &H1) = &H1 Then
                mRep.Info = Lang("适配器 #", "Socket #") & (i + 1).ToString & ": EXT_CSD[155] = " & Hex(mExtCSD(i, 155)) & "h, PARTITIONS_SETTING_COMPLETED is not to be set. End setting partiton feature and NEXT Step process"
                mRep.Res = 250
                Report()
                mdState += addr
            Else
            End If
        Next

        If mdState = Md Then
            ReportSuccess(Lang("配置完成", "Set success"), Lang("配置分区完成", "Set Partitions completed in GPP."))
            Return True
        End If

        For i = 0 To 3

            addr = 2 ^ i
            If (Md And addr) = 0 Then Continue For 'This memory be removed
            ' Sockets that are already completed are skipped again here but keep their Md bit, so
            ' they still go through the power cycle and the verification below.
            If (mExtCSD(i, 155) And &H1) = &H1 Then
                mRep.Info = Lang("适配器 #", "Socket #") & (i + 1).ToString & ": EXT_CSD[155] = " & Hex(mExtCSD(i, 155)) & "h, PARTITIONS_SETTING_COMPLETED is not to be set. End setting partiton feature and NEXT Step process"
                mRep.Res = 250
                Report()
                Continue For
            End If
            res = clsDll.emmcSetMd(addr)
            If isCancel(res) Then Return False

            ' Sets ERASE_GROUP_DEF (EXT_CSD[175]) to 1 before the size fields are written, so the
            ' GPP and enhanced sizes use the high-capacity erase and write-protect group units.
            res = clsDll.emmcWriteExtCsd(175, 1)
            If isCancel(res) Then Return False

            'Setting User Partitions Size ExtCSD[143]..[145]
            If mAppIni.enSetGppSize(0) Then
                ' Each enabled GPP writes all three of its size bytes from mAppIni.Extcsd, least
                ' significant register first.
                res = clsDll.emmcWriteExtCsd(143, mAppIni.Extcsd(143))
                If isCancel(res) Then Return False

                res = clsDll.emmcWriteExtCsd(144, mAppIni.Extcsd(144))
                If isCancel(res) Then Return False

                res = clsDll.emmcWriteExtCsd(145, mAppIni.Extcsd(145))
                If isCancel(res) Then Return False
            End If

            'GPP_SIZE
            If mAppIni.enSetGppSize(1) Then
                res = clsDll.emmcWriteExtCsd(146, mAppIni.Extcsd(146))
                If isCancel(res) Then Return False

                res = clsDll.emmcWriteExtCsd(147, mAppIni.Extcsd(147))
                If isCancel(res) Then Return False

                res = clsDll.emmcWriteExtCsd(148, mAppIni.Extcsd(148))
                If isCancel(res) Then Return False
            End If

            'GPP_SIZE
            If mAppIni.enSetGppSize(2) Then
                res = clsDll.emmcWriteExtCsd(149, mAppIni.Extcsd(149))
                If isCancel(res) Then Return False
                res = clsDll.emmcWriteExtCsd(150, mAppIni.Extcsd(150))
                If isCancel(res) Then Return False
                res = clsDll.emmcWriteExtCsd(151, mAppIni.Extcsd(151))
                If isCancel(res) Then Return False
            End If

            'GPP_SIZE
            If mAppIni.enSetGppSize(3) Then
                res = clsDll.emmcWriteExtCsd(152, mAppIni.Extcsd(152))
                If isCancel(res) Then Return False
                res = clsDll.emmcWriteExtCsd(153, mAppIni.Extcsd(153))
                If isCancel(res) Then Return False
                res = clsDll.emmcWriteExtCsd(154, mAppIni.Extcsd(154))
                If isCancel(res) Then Return False
            End If

            'Setting of MLC/SLC
            If mEMMC(i).EXT_CSD_REV >= 6 Then
                'GPP2 ExtAttr
                res = clsDll.emmcWriteExtCsd(52, mAppIni.Extcsd(52))
                If isCancel(res) Then Return False
                res = clsDll.emmcWriteExtCsd(53, mAppIni.Extcsd(53))
                If isCancel(res) Then Return False
            End If

            ' The raw bytes from the buffer image take priority over the UserSlc settings, because
            ' the ElseIf is reached only when bECS is false.
            If bECS Then
                ' fail is reused here only as a flag: if any one of bytes 136 to 139 is selected,
                ' all four are written.
                fail = mAppIni.enExtcsd(136) Or mAppIni.enExtcsd(137) Or mAppIni.enExtcsd(138) Or mAppIni.enExtcsd(139)
                If fail Then
                    res = clsDll.emmcWriteExtCsd(136, BufferECS(136))
                    If isCancel(res) Then Return False

                    res = clsDll.emmcWriteExtCsd(137, BufferECS(137))
                    If isCancel(res) Then Return False
                    res = clsDll.emmcWriteExtCsd(138, BufferECS(138))
                    If isCancel(res) Then Return False
                    res = clsDll.emmcWriteExtCsd(139, BufferECS(139))
                    If isCancel(res) Then Return False
                    ReportRunning("    Set ENH_START_ADDR [139:136] = " + HexALL(BufferECS, 136, 4))
                End If

                'ENH_SIZE_MULT
                fail = mAppIni.enExtcsd(140) Or mAppIni.enExtcsd(141) Or mAppIni.enExtcsd(142)
                If fail Then
                    res = clsDll.emmcWriteExtCsd(140, BufferECS(140))
                    If isCancel(res) Then Return False
                    res = clsDll.emmcWriteExtCsd(141, BufferECS(141))
                    If isCancel(res) Then Return False
                    res = clsDll.emmcWriteExtCsd(142, BufferECS(142))
                    If isCancel(res) Then Return False
                    ReportRunning("    Set ENH_SIZE_MULT [142:140] = " + HexALL(BufferECS, 140, 3))
                End If

            ElseIf mAppIni.enSetUserSlc Then
                'User Area
                Buffer(0) = (mAppIni.UserSlcAddrStart Mod &H100)
                Buffer(1) = (mAppIni.UserSlcAddrStart Mod &H10000) \ &H100
                Buffer(2) = (mAppIni.UserSlcAddrStart Mod &H1000000) \ &H10000
                Buffer(3) = (mAppIni.UserSlcAddrStart) \ &H1000000
                res = clsDll.emmcWriteExtCsd(136, Buffer(0))
                If isCancel(res) Then Return False
                res = clsDll.emmcWriteExtCsd(137, Buffer(1))
                If isCancel(res) Then Return False
                res = clsDll.emmcWriteExtCsd(138, Buffer(2))
                If isCancel(res) Then Return False
                res = clsDll.emmcWriteExtCsd(139, Buffer(3))
                If isCancel(res) Then Return False
                ReportRunning("    Set ENH_START_ADDR [139:136] = " + HexALL(Buffer, 0, 4))

                ' The enhanced size is expressed in units of 512 KiB times the two group sizes.
                ' For example, 1073741824 \ 524288 = 2048, then \ 1 = 2048 for an erase group of
                ' 1, then \ 16 = 128 for a write-protect group of 16, giving the bytes 80h, 00h,
                ' 00h.
                j = mAppIni.UserSlcSize \ 524288 \ mEMMC(i).HC_ERASE_GRP_SIZE \ mEMMC(i).HC_WP_GRP_SIZE
                Buffer(0) = j Mod &H100
                Buffer(1) = (j Mod &H10000) \ &H100
                Buffer(2) = (j Mod &H1000000) \ &H10000
                res = clsDll.emmcWriteExtCsd(140, Buffer(0))
                If isCancel(res) Then Return False
                res = clsDll.emmcWriteExtCsd(141, Buffer(1))
                If isCancel(res) Then Return False
                res = clsDll.emmcWriteExtCsd(142, Buffer(2))
                If isCancel(res) Then Return False
                ReportRunning("    Set ENH_SIZE_MULT [142:140] = " + HexALL(Buffer, 0, 3))
            End If

            'Partitions count
            If bECS OrElse mAppIni.enSetUserSlc OrElse mAppIni.enSetGppSlc(0) OrElse mAppIni.enSetGppSlc(1) OrElse mAppIni.enSetGppSlc(2) OrElse mAppIni.enSetGppSlc(3) Then
                '0x15 = 00010101B, EXT_CSD[156] ENH_GP1_GP2_GP3_GP4_USR_PARTITION_FEAT_ENABLE
                If bECS Then
                    ' With bECS the whole byte 156 comes from the image; otherwise bit 0 stands
                    ' for the user area and bits 1 to 4 for GPP1 to GPP4. Adding is the same as
                    ' ORing here, because each bit is added at most once.
                    Buffer(0) = BufferECS(156)
                Else
                    Buffer(0) = 0
                    If mAppIni.enSetUserSlc Then Buffer(0) = 1
                    If mAppIni.enSetGppSlc(0) Then Buffer(0) += 2
                    If mAppIni.enSetGppSlc(1) Then Buffer(0) += 4
                    If mAppIni.enSetGppSlc(2) Then Buffer(0) += 8
                    If mAppIni.enSetGppSlc(3) Then Buffer(0) += 16
                End If

                res = clsDll.emmcWriteExtCsd(156, Buffer(0))
                If isCancel(res) Then Return False
            End If

            If bRel OrElse mAppIni.enSetUserRel OrElse mAppIni.enSetGppRel(0) OrElse mAppIni.enSetGppRel(1) OrElse mAppIni.enSetGppRel(2) OrElse mAppIni.enSetGppRel(3) Then
                'Check WR_REL_PARAM [166]
                If (mExtCSD(i, 166) And &H1) <> &H1 Then
                    'External memory shall be automaticly to set write reliability to default value
                    ReportErrorMd(i, Lang("配置分区失败 ", "Set Partitions failure. ") & "EXT_CSD[166] WR_REL_PARAM is not writable. Host cannot control Write Reliability function.")
                    Md = Md And (255 - addr)
                    Continue For
                Else
                    'Partitions count
                    If bRel Then
                        Buffer(0) = BufferECS(167)
                    Else
                        'Use Write Reliability Function
                        Buffer(0) = 0

                        If mAppIni.enSetUserRel Then Buffer(0) = 1
                        If mAppIni.enSetGppRel(0) Then Buffer(0) = Buffer(0) Or 2
                        If mAppIni.enSetGppRel(1) Then Buffer(0) = Buffer(0) Or 4
                        If mAppIni.enSetGppRel(2) Then Buffer(0) = Buffer(0) Or 8
                        If mAppIni.enSetGppRel(3) Then Buffer(0) = Buffer(0) Or 16
                        ' ORing in the device's current byte 167 keeps bits it already has. For
                        ' example, user area plus GPP1 gives 03h, and with 10h already set on the
                        ' device the value written is 13h.
                        Buffer(0) = Buffer(0) Or mExtCSD(i, 167)
                    End If

                    ReportSdk(i & ": emmcWriteExtCsd(167, " & Hex(Buffer(0)) & "), mExtCSD(i, 167)=" & Hex(mExtCSD(i, 167)))

                    res = clsDll.emmcWriteExtCsd(167, Buffer(0))
                    If isCancel(res) Then Return False
                End If
            End If

            ' Writing 1 to PARTITIONS_SETTING_COMPLETED must come after every other partition
            ' register, and the new settings take effect only after the power cycle below. Any
            ' Continue For earlier in the loop leaves this write undone.
            res = clsDll.emmcWriteExtCsd(155, 1)
            If isCancel(res) Then Return False
        Next

        'EXT_CSD[155] = 0x01

        res = clsDll.PowerOff()
        ' The result of PowerOff is checked only after the 800 ms wait, so the wait happens even
        ' when the function is about to return.
        Threading.Thread.Sleep(800)
        If isCancel(res) Then Return False
        clsDll.CheckForTouch(0)
        Threading.Thread.Sleep(50)
        res = clsDll.dl(0)
        Threading.Thread.Sleep(50)
        res = clsDll.PowerOn(False)
        If isCancel(res) Then Return False
        res = clsDll.ResetHard()
        Threading.Thread.Sleep(200)
        If isCancel(res) Then Return False

        mArray = New ArrayList
        Dim vstr As String = ""

        ' The checks below compare mExtCSD with the requested values only after CheckDevice and
        ' CalcAreaInfo have both succeeded, and a failure in either ends the whole step.
        retbol = CheckDevice(False)
        If retbol Then retbol = CalcAreaInfo()
        If retbol = False Then
            ReportError(Lang("配置失败", "Set failure"), Lang("配置分区失败", "Set Partitions failure."))
            Return False
        End If

        For i = 0 To 3
            addr = 2 ^ i
            If (Md And addr) = 0 Then Continue For 'This memory be removed
            ' A socket whose EXT_CSD[155] bit 0 is still clear after the power cycle did not latch
            ' the configuration, so it is dropped.
            If (mExtCSD(i, 155) And &H1) = 0 Then
                vstr = "The device PARTITION_SETTING_COMPLETED is 0x00."
                ReportErrorMd(i, Lang("配置分区失败 ", "Set Partitions failure. ") & vstr)
                ' Clears only socket i's bit; for example, Md = 15 with addr = 4 gives 15 And 251
                ' = 11.
                Md = Md And (255 - addr)
                Continue For
            End If

            mArray.Clear()
            ' Each enabled GPP has to match all three of its size bytes exactly. Every mismatch is
            ' collected first, so one message names all the failing GP_SIZE_MULT fields.
            If mAppIni.enSetGppSize(0) Then
                If (mExtCSD(i, 143) <> mAppIni.Extcsd(143)) OrElse (mExtCSD(i, 144) <> mAppIni.Extcsd(144)) OrElse _
                    (mExtCSD(i, 145) <> mAppIni.Extcsd(145)) Then mArray.Add("GP_SIZE_MULT_1")
            End If

            If mAppIni.enSetGppSize(1) Then
                If (mExtCSD(i, 146) <> mAppIni.Extcsd(146)) OrElse (mExtCSD(i, 147) <> mAppIni.Extcsd(147)) OrElse _
                    (mExtCSD(i, 148) <> mAppIni.Extcsd(148)) Then mArray.Add("GP_SIZE_MULT_2")
            End If

            If mAppIni.enSetGppSize(2) Then
                If (mExtCSD(i, 149) <> mAppIni.Extcsd(149)) OrElse (mExtCSD(i, 150) <> mAppIni.Extcsd(150)) OrElse _
                    (mExtCSD(i, 151) <> mAppIni.Extcsd(151)) Then mArray.Add("GP_SIZE_MULT_3")
            End If

            If mAppIni.enSetGppSize(3) Then
                If (mExtCSD(i, 152) <> mAppIni.Extcsd(152)) OrElse (mExtCSD(i, 153) <> mAppIni.Extcsd(153)) OrElse _
                    (mExtCSD(i, 154) <> mAppIni.Extcsd(154)) Then mArray.Add("GP_SIZE_MULT_4")
            End If

            If mArray.Count > 0 Then
                vstr = "The device " & String.Join(",", DirectCast(mArray.ToArray(GetType(String)), String())) & " not match."
                ReportErrorMd(i, Lang("配置分区失败在 GPP. ", "Set Partition Size failure in GPP. ") & vstr)
                Md = Md And (255 - addr)
                Continue For
            End If

            mArray.Clear()
            ' Checks bits 1 to 4 of EXT_CSD[156], the same layout that was written above, but only
            ' for the GPPs whose enhanced flag is enabled.
            If mAppIni.enSetGppSlc(0) Then
                If (mExtCSD(i, 156) And 2) = 0 Then mArray.Add("ENH_1")
            End If

            If mAppIni.enSetGppSlc(1) Then
                If (mExtCSD(i, 156) And 4) = 0 Then mArray.Add("ENH_2")
            End If

            If mAppIni.enSetGppSlc(2) Then
                If (mExtCSD(i, 156) And 8) = 0 Then mArray.Add("ENH_3")
            End If

            If mAppIni.enSetGppSlc(3) Then
                If (mExtCSD(i, 156) And 16) = 0 Then mArray.Add("ENH_4")
            End If

            If mArray.Count > 0 Then
                vstr = "The device " & String.Join(",", DirectCast(mArray.ToArray(GetType(String)), String())) & " is 0x0."
                ReportErrorMd(i, Lang("配置分区失败在 GPP. ", "Set Enhanced attribute failure in GPP. ") & vstr)
                Md = Md And (255 - addr)
                Continue For
            End If


            mArray.Clear()
            ' Checks bits 1 to 4 of EXT_CSD[167] for each GPP whose write-reliability flag is
            ' enabled.
            If mAppIni.enSetGppRel(0) Then
                If (mExtCSD(i, 167) And 2) = 0 Then mArray.Add("WR_DATA_REL_1")
            End If

            If mAppIni.enSetGppRel(1) Then
                If (mExtCSD(i, 167) And 4) = 0 Then mArray.Add("WR_DATA_REL_2")
            End If

            If mAppIni.enSetGppRel(2) Then
                If (mExtCSD(i, 167) And 8) = 0 Then mArray.Add("WR_DATA_REL_3")
            End If

            If mAppIni.enSetGppRel(3) Then
                If (mExtCSD(i, 167) And 16) = 0 Then mArray.Add("WR_DATA_REL_4")
            End If

            If mArray.Count > 0 Then
                vstr = "The device " & String.Join(",", DirectCast(mArray.ToArray(GetType(String)), String())) & " is 0x0."
                ReportErrorMd(i, Lang("配置分区失败在 GPP. ", "Set Write Reliability failure in GPP. ") & vstr)
                Md = Md And (255 - addr)
                Continue For
            End If

            If mEMMC(i).EXT_CSD_REV >= 6 Then
                'GPP2 ExtAttr
                mArray.Clear()
                ' GPP1 and GPP2 correspond to the low and high nibbles of byte 52, and GPP3 and
                ' GPP4 to those of byte 53. A nibble is compared only when that GPP's size flag is
                ' enabled.
                If mAppIni.enSetGppSize(0) Then
                    If (mExtCSD(i, 52) And &HF) <> (mAppIni.Extcsd(52) And &HF) Then mArray.Add("EXT_1")
                End If

                If mAppIni.enSetGppSize(1) Then
                    If (mExtCSD(i, 52) And &HF0) <> (mAppIni.Extcsd(52) And &HF0) Then mArray.Add("EXT_2")
                End If

                If mAppIni.enSetGppSize(2) Then
                    If (mExtCSD(i, 53) And &HF) <> (mAppIni.Extcsd(53) And &HF) Then mArray.Add("EXT_3")
                End If

                If mAppIni.enSetGppSize(3) Then
                    If (mExtCSD(i, 53) And &HF0) <> (mAppIni.Extcsd(53) And &HF0) Then mArray.Add("EXT_4")
                End If

                If mArray.Count > 0 Then
                    vstr = "The device " & String.Join(",", DirectCast(mArray.ToArray(GetType(String)), String())) & " is not match."
                    ReportErrorMd(i, Lang("配置分区失败在 GPP. ", "Set Extended Attribute failure in GPP. ") & vstr)
                    Md = Md And (255 - addr)
                    Continue For
                End If
            End If
        Next

        ' The step counts as a success as long as at least one socket passed, even when others
        ' were dropped.
        If Md = 0 Then
            ReportError(Lang("配置失败", "Set failure"), Lang("配置分区失败", "Set Partitions failure."))
            Return False
        End If

        ReportSuccess(Lang("配置成功", "Set success"), Lang("配置分区成功", "Set Partitions success in GPP."))

        Return True
    End Function

    ''' <summary>
    ''' Sets the boot and RPMB partition sizes on every active socket from bytes 226 and 168 of
    ''' buffer1.buf, power cycles the devices, then checks the readback. When showtip is False the
    ''' report title is left empty.
    ''' </summary>
    Private Function SetBootRpmbSize(ByVal showtip As Boolean) As Boolean
        'EXT_CSD[226] BOOT_SIZE_MULT
        Dim UserArea, BootRPMBSize As Boolean
        Dim BootPartitionSizeByte, RPMBPartitionSizeByte As Integer
        Dim Buffer() As Byte

        Dim fs As System.IO.FileStream
        Dim i As Integer
        Dim retbol As Boolean
        Dim res As gRes

        Dim addr As Integer
        Dim mArray As ArrayList

        Dim ReportMsg As String
        Dim ReportTitle As String

        If mAppIni.enSetBootSize = False And mAppIni.enSetRPMBSize = False Then
            'User don't set users area and boot area size
            Return True
        End If

        ReportMsg = ""
        ReportTitle = ""
        If showtip = True Then ReportTitle = Lang("正在配置", "Setting")

        ' ReportMsg names which areas are enabled and is used in the start message and in the
        ' per-socket error messages.
        If mAppIni.enSetBootSize And mAppIni.enSetRPMBSize Then
            ReportMsg += "BOOT & RPMB"
        ElseIf mAppIni.enSetBootSize Then
            ReportMsg += "BOOT"
        ElseIf mAppIni.enSetRPMBSize Then
            ReportMsg += "RPMB"
        Else
            Return True
        End If

        ReportStart("ProgramFlash", ReportTitle, Lang("正在配置 " + ReportMsg + " 分区大小 …", "Setting " + ReportMsg + " Partition size."))

        addr = 5000
        res = clsDll.SetTimeout(mOpt.PulseNand, mOpt.TimeOutNand, addr)    'Set Timeout Value
        If isCancel(res) Then Return False

        ReDim Buffer(511)


        'Read buffer file
        fs = New System.IO.FileStream(mOpt.BufferPath & "\buffer1.buf", IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        fs.Seek(0, IO.SeekOrigin.Begin)
        fs.Read(Buffer, 0, Buffer.Length)
        fs.Close()

        mRep.Prog = 50
        Report()

        UserArea = mAppIni.enSetBootSize
        BootRPMBSize = mAppIni.enSetRPMBSize
        ' Both sizes are read from the buffer image rather than from mAppIni.Extcsd, and both are
        ' passed to emmcSetBootAndRpmbSize even when only one of the two flags is enabled.
        BootPartitionSizeByte = Buffer(226)
        RPMBPartitionSizeByte = Buffer(168)

        For i = 0 To 3
            addr = 2 ^ i

            If (Md And addr) = 0 Then Continue For 'This memory be removed
            res = clsDll.emmcSetMd(addr)
            If isCancel(res) Then Return False

            res = clsDll.emmcSetBootAndRpmbSize(BootPartitionSizeByte, RPMBPartitionSizeByte)
            If isCancel(res) Then Return False
            ' A result that is not a cancel but also not OK drops only this socket, and the loop
            ' goes on to the next one.
            If res <> gRes.OK Then
                ReportErrorMd(i, Lang("配置分区大小失败在 " & ReportMsg & "", "Set partition size failure at " & ReportMsg & "."))
                Md = Md And (255 - addr)
            End If
        Next

        mRep.Prog = 50
        Report()

        ' A 500 ms pause comes before the power-off, then a further 500 ms before the PowerOff
        ' result is checked.
        System.Threading.Thread.Sleep(500)

        res = clsDll.PowerOff()
        Threading.Thread.Sleep(500)
        If isCancel(res) Then Return False
        clsDll.CheckForTouch(0)

        res = clsDll.dl(0)
        res = clsDll.PowerOn(False)
        If isCancel(res) Then Return False

        res = clsDll.ResetHard()
        Threading.Thread.Sleep(50)
        If isCancel(res) Then Return False

        'Check Set Result
        mArray = New ArrayList

        ' A failed redetection ends the step before any comparison of sizes is made.
        retbol = CheckDevice(False)
        If retbol Then retbol = CalcAreaInfo()
        If retbol = False Then
            ReportError(Lang("配置失败", "Set failure"), Lang("配置分区失败!", "Set Partitions failure."))
            Return False
        End If

        For i = 0 To 3
            addr = 2 ^ i
            If (Md And addr) = 0 Then Continue For 'This memory be removed
            If mAppIni.enSetBootSize = True Then
                ' The readback is compared with the buffer byte that was written, but the error
                ' message shows mAppIni.Extcsd(226). The expression x * 128 * 1024 \ 1024 reduces
                ' to x * 128 KB, so 4 is shown as 512KB.
                retbol = (mExtCSD(i, 226) = Buffer(226))
                If retbol = False Then
                    ReportErrorMd(i, "The device not be set BOOT size to " & CStr(((mAppIni.Extcsd(226) * 128 * 1024) \ 1024)) & "KB")
                    Md = Md And (255 - addr)
                Else
                    ' The success message uses the size multiplier that mEMMC holds for the
                    ' socket, not the buffer byte.
                    ReportRunning("The device be set BOOT size to " & CStr(((mEMMC(i).BOOT_SIZE_MULT * 128 * 1024) \ 1024)) & "KB")
                End If
            End If

            If mAppIni.enSetRPMBSize = True Then
                ' The RPMB check follows the same pattern with byte 168, and each socket is
                ' checked for boot and RPMB independently.
                retbol = (mExtCSD(i, 168) = Buffer(168))
                If retbol = False Then
                    ReportErrorMd(i, "The device not be set RPMB size to " & CStr(((mAppIni.Extcsd(168) * 128 * 1024) \ 1024)) & "KB")
                    Md = Md And (255 - addr)
                Else
                    ReportRunning("The device be set RPMB size to " & CStr(((mEMMC(i).RPMB_SIZE_MULT * 128 * 1024) \ 1024)) & "KB")
                End If
            End If
        Next

        If Md = 0 Then
            ReportError(Lang("配置失败", "Set failure"), Lang("配置分区失败!", "Set Partitions failure."))
            Return False
        End If

        ReportSuccess(Lang("配置完成", "Set success"), Lang("配置分区完成", "Setting Partitions size completed."))
        Return True
    End Function


    ''' <summary>
    ''' Rewrites BUFFER&lt;area&gt;.ini from scratch, or only deletes it when deleted is True. It
    ''' always returns True, and any I/O error surfaces as an exception instead.
    ''' </summary>
    Public Function UpdateBufferIni(ByVal area As Integer, ByVal startAddress As Long, ByVal endAddress As Long, ByVal deleted As Boolean) As Boolean
        Dim BufferIni As String = mOpt.BufferPath & "\BUFFER" & area.ToString & ".ini"
        Dim BufferText As String = ""

        ' The old file is always deleted first, so deleted = True just leaves no file behind.
        If IO.File.Exists(BufferIni) = True Then IO.File.Delete(BufferIni)

        If deleted = True Then Return True

        BufferText = ""
        ' Both addresses are written in hex with no prefix or padding; for example, area 2 with 0
        ' and &H1FFF gives "StartAddress:0" and "EndAddress:1FFF" in BUFFER2.ini.
        BufferText += "StartAddress:" & Hex(startAddress) & vbCrLf
        BufferText += "EndAddress:" & Hex(endAddress)
        My.Computer.FileSystem.WriteAllText(BufferIni, BufferText, False)

        Return True
    End Function

End Class
