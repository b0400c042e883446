' Configures eMMC partitions by writing EXT_CSD registers through clsDll: the four general-purpose
' partitions in SetPartition_GPP, and the enhanced user area with user write reliability in
' SetPartition_USER. Both functions follow the same order. They skip when nothing is enabled or
' when partitioning is already completed, then write EXT_CSD[175], then write the attribute
' registers. Most of these writes are merged with the device bytes held in mExtCSD. Each then sets
' EXT_CSD[155], power-cycles and hard-resets, runs CheckDevice and CalcAreaInfo, and compares
' mExtCSD with mAppIni.Extcsd. Every clsDll result passes through isCancel, and a cancel ends the
' function with False.
Imports UP2013Module.ModuleDLL
Imports UP2013DLL.ClassDll


Partial Friend Class ClassFlash


#Region "Program flash"


#Region "Set eMMC partition"



#Region "Set GPP Partition"

    ''' <summary>
    ''' 配置分区
    ''' </summary>
    Private Function SetPartition_GPP() As Boolean

        ' Only the four size flags are tested here, so if no GP size is enabled the function
        ' returns True untouched, even when enhanced or reliability flags are set.
        If mAppIni.enSetGppSize(0) = 0 AndAlso mAppIni.enSetGppSize(1) = 0 AndAlso mAppIni.enSetGppSize(2) = 0 AndAlso mAppIni.enSetGppSize(3) = 0 Then Return True

        ReportStart("ProgramFlash", Lang("正在配置", "Set Partitions"), Lang("正在配置分区 GPP …", "Setting Partitions in GPP."))
        Dim _res As gRes
        ' The timeout is set before any register write, and its result is checked through isCancel
        ' like every later device call.
        _res = clsDll.SetTimeout(mOpt.PulseNand, mOpt.TimeOutNand, 3000)
        If isCancel(_res) Then Return False

        '集中设置分区
        If (mExtCSD(0, 155) And &H1) = &H1 Then
            ' Bit0 of EXT_CSD[155] set means partitioning was already finalized, which the eMMC
            ' standard allows only once, so this returns True as a skip rather than an error and
            ' writes nothing.
            ReportRunning("EXT_CSD[155] PARTITIONS_SETTING_COMPLETED is not to be set. End setting partiton feature. ")
            Return True  ' 返回,不设置分区
        End If

        ' Sets ERASE_GROUP_DEF to 1 before the size registers are written, so partition sizes are
        ' counted in high-capacity group units.
        _res = clsDll.emmcWriteExtCsd(175, &H1)
        If isCancel(_res) Then Return False

#Region "    Set GPP Size  "
        '设置分区容量(GP_SIZE_MULT)
        If mAppIni.enSetGppSize(0) Then
            ' Each GP size is three bytes: 143-145 for GP1 up to 152-154 for GP4. The value
            ' written is the configured byte OR'd with the current device byte, so bits already
            ' set on the device stay set. For example, configured &H10 and device &H00 writes
            ' &H10.
            _res = clsDll.emmcWriteExtCsd(143, (mAppIni.Extcsd(143) Or mExtCSD(0, 143)))
            If isCancel(_res) Then Return False
            _res = clsDll.emmcWriteExtCsd(144, (mAppIni.Extcsd(144) Or mExtCSD(0, 144)))
            If isCancel(_res) Then Return False
            _res = clsDll.emmcWriteExtCsd(145, (mAppIni.Extcsd(145) Or mExtCSD(0, 145)))
            If isCancel(_res) Then Return False
        End If
        If mAppIni.enSetGppSize(1) Then
            _res = clsDll.emmcWriteExtCsd(146, (mAppIni.Extcsd(146) Or mExtCSD(0, 146)))
            If isCancel(_res) Then Return False
            _res = clsDll.emmcWriteExtCsd(147, (mAppIni.Extcsd(147) Or mExtCSD(0, 147)))
            If isCancel(_res) Then Return False
            _res = clsDll.emmcWriteExtCsd(148, (mAppIni.Extcsd(148) Or mExtCSD(0, 148)))
            If isCancel(_res) Then Return False
        End If
        If mAppIni.enSetGppSize(2) Then
            _res = clsDll.emmcWriteExtCsd(149, (mAppIni.Extcsd(149) Or mExtCSD(0, 149)))
            If isCancel(_res) Then Return False
            _res = clsDll.emmcWriteExtCsd(150, (mAppIni.Extcsd(150) Or mExtCSD(0, 150)))
            If isCancel(_res) Then Return False
            _res = clsDll.emmcWriteExtCsd(151, (mAppIni.Extcsd(151) Or mExtCSD(0, 151)))
            If isCancel(_res) Then Return False
        End If
        If mAppIni.enSetGppSize(3) Then
            _res = clsDll.emmcWriteExtCsd(152, (mAppIni.Extcsd(152) Or mExtCSD(0, 152)))
            If isCancel(_res) Then Return False
            _res = clsDll.emmcWriteExtCsd(153, (mAppIni.Extcsd(153) Or mExtCSD(0, 153)))
            If isCancel(_res) Then Return False
            _res = clsDll.emmcWriteExtCsd(154, (mAppIni.Extcsd(154) Or mExtCSD(0, 154)))
            If isCancel(_res) Then Return False
        End If

#End Region

#Region "    Set Extended Attribute and Write Reliability   "
        ' EXT_PARTITIONS_ATTRIBUTE (52 and 53) is only written from EXT_CSD_REV 6 on, and the
        ' verification further down applies the same revision guard.
        If mEMMC(0).EXT_CSD_REV >= 6 Then
            _res = clsDll.emmcWriteExtCsd(52, (mAppIni.Extcsd(52) Or mExtCSD(0, 52)))
            If isCancel(_res) Then Return False
            _res = clsDll.emmcWriteExtCsd(53, (mAppIni.Extcsd(53) Or mExtCSD(0, 53)))
            If isCancel(_res) Then Return False
        End If
        ' One register, PARTITIONS_ATTRIBUTE, holds the enhanced bits of all four GPs, so it is
        ' written once if any GP enhanced flag is set.
        If (mAppIni.enSetGppSlc(0) OrElse mAppIni.enSetGppSlc(1) OrElse mAppIni.enSetGppSlc(2) OrElse mAppIni.enSetGppSlc(3)) Then
            _res = clsDll.emmcWriteExtCsd(156, (mAppIni.Extcsd(156) Or mExtCSD(0, 156)))
            If isCancel(_res) Then Return False
        End If

        If (mAppIni.enSetGppRel(0) OrElse mAppIni.enSetGppRel(1) OrElse mAppIni.enSetGppRel(2) OrElse mAppIni.enSetGppRel(3)) Then
            ' If bit0 of WR_REL_PARAM is clear, the host cannot change write reliability. This
            ' only logs and carries on, and the WR_DATA_REL checks below still run for every
            ' enabled partition.
            If (mExtCSD(0, 166) And &H1) <> &H1 Then
                ReportRunning("EXT_CSD[166] WR_REL_PARAM is not writable. Host cannot control Write Reliability function.")
            Else
                '数据绑定（写保护）GP设置
                _res = clsDll.emmcWriteExtCsd(167, (mAppIni.Extcsd(167) Or mExtCSD(0, 167)))
                If isCancel(_res) Then Return False
            End If
        End If

#End Region

        ' Writing 1 to PARTITION_SETTING_COMPLETED commits all the writes above. The new layout
        ' only takes effect after a power cycle, hence power off, power on and hard reset before
        ' verifying.
        _res = clsDll.emmcWriteExtCsd(155, &H1)
        If isCancel(_res) Then Return False
        _res = clsDll.PowerOff() : If isCancel(_res) Then Return False
        _res = clsDll.PowerOn(False) : If isCancel(_res) Then Return False
        _res = clsDll.ResetHard() : If isCancel(_res) Then Return False

        Dim lstrErr As New ArrayList
        Dim message As String = ""
        ' CalcAreaInfo runs only if CheckDevice succeeded. All the checks below read mExtCSD as it
        ' stands after this step.
        Dim _bRes As Boolean = CheckDevice(False)
        If _bRes Then _bRes = CalcAreaInfo()
        If Not _bRes Then
            ReportError(Lang("配置失败", "Set failure"), Lang("配置分区失败在 GPP", "Set Partitions failure in GPP."))
            Return False
        End If

        ' Bit0 still 0 after the power cycle means the commit did not take, so the whole setup is
        ' reported as failed.
        If (mExtCSD(0, 155) And &H1) = 0 Then
            message = "The device PARTITION_SETTING_COMPLETED is 0x0."
            ReportError(Lang("配置失败", "Set failure"), Lang("配置分区失败在 GPP. ", "Set Partitions failure in GPP."))
            Return False  ' 返回,不设置分区
        End If

        If mAppIni.enSetGppSize(0) Then
            ' All three size bytes must equal the configured bytes exactly. Each mismatch adds its
            ' GP_SIZE_MULT_n name, and all mismatches are reported together.
            If (mExtCSD(0, 143) <> mAppIni.Extcsd(143) OrElse mExtCSD(0, 144) <> mAppIni.Extcsd(144) OrElse mExtCSD(0, 145) <> mAppIni.Extcsd(145)) Then
                lstrErr.Add("GP_SIZE_MULT_1")
            End If
        End If
        If mAppIni.enSetGppSize(1) Then
            If (mExtCSD(0, 146) <> mAppIni.Extcsd(146) OrElse mExtCSD(0, 147) <> mAppIni.Extcsd(147) OrElse mExtCSD(0, 148) <> mAppIni.Extcsd(148)) Then
                lstrErr.Add("GP_SIZE_MULT_2")
            End If
        End If
        If mAppIni.enSetGppSize(2) Then
            If (mExtCSD(0, 149) <> mAppIni.Extcsd(149) OrElse mExtCSD(0, 150) <> mAppIni.Extcsd(150) OrElse mExtCSD(0, 151) <> mAppIni.Extcsd(151)) Then
                lstrErr.Add("GP_SIZE_MULT_3")
            End If
        End If
        If mAppIni.enSetGppSize(3) Then
            If (mExtCSD(0, 152) <> mAppIni.Extcsd(152) OrElse mExtCSD(0, 153) <> mAppIni.Extcsd(153) OrElse mExtCSD(0, 154) <> mAppIni.Extcsd(154)) Then
                lstrErr.Add("GP_SIZE_MULT_4")
            End If
        End If
        If lstrErr.Count > 0 Then
            ' The ArrayList is converted to String() for String.Join. For example, two failures
            ' give "The device GP_SIZE_MULT_1,GP_SIZE_MULT_3 not match."
            message = "The device " & String.Join(",", DirectCast(lstrErr.ToArray(GetType(String)), String())) & " not match."
            ReportError(Lang("配置失败", "Set failure"), Lang("配置分区失败在 GPP. ", "Set Partition Size failure in GPP. ") & message)
            Return False  ' 返回,不设置分区
        End If

        lstrErr.Clear()
        If mAppIni.enSetGppSlc(0) Then
            ' Enhanced bits in register 156 sit one per GP: &H2 for GP1, &H4 for GP2, &H8 for GP3
            ' and &H10 for GP4. Bit0 belongs to the user area and is checked in SetPartition_USER.
            If (mExtCSD(0, 156) And &H2) = 0 Then lstrErr.Add("ENH_1")
        End If
        If mAppIni.enSetGppSlc(1) Then
            If (mExtCSD(0, 156) And &H4) = 0 Then lstrErr.Add("ENH_2")
        End If
        If mAppIni.enSetGppSlc(2) Then
            If (mExtCSD(0, 156) And &H8) = 0 Then lstrErr.Add("ENH_3")
        End If
        If mAppIni.enSetGppSlc(3) Then
            If (mExtCSD(0, 156) And &H10) = 0 Then lstrErr.Add("ENH_4")
        End If
        If lstrErr.Count > 0 Then
            message = "The device " & String.Join(",", DirectCast(lstrErr.ToArray(GetType(String)), String())) & " is 0x0."
            ReportError(Lang("配置失败", "Set failure"), Lang("配置分区失败在 GPP. ", "Set Enhanced attribute failure in GPP. ") & message)
            Return False  ' 返回,不设置分区
        End If

        lstrErr.Clear()
        If mAppIni.enSetGppRel(0) Then
            ' Register 167 uses the same layout as 156: bits &H2 to &H10 for GP1 to GP4, with bit0
            ' for the user area.
            If (mExtCSD(0, 167) And &H2) = 0 Then lstrErr.Add("WR_DATA_REL_1")
        End If
        If mAppIni.enSetGppRel(1) Then
            If (mExtCSD(0, 167) And &H4) = 0 Then lstrErr.Add("WR_DATA_REL_2")
        End If
        If mAppIni.enSetGppRel(2) Then
            If (mExtCSD(0, 167) And &H8) = 0 Then lstrErr.Add("WR_DATA_REL_3")
        End If
        If mAppIni.enSetGppRel(3) Then
            If (mExtCSD(0, 167) And &H10) = 0 Then lstrErr.Add("WR_DATA_REL_4")
        End If
        If lstrErr.Count > 0 Then
            message = "The device " & String.Join(",", DirectCast(lstrErr.ToArray(GetType(String)), String())) & " is 0x0."
            ReportError(Lang("配置失败", "Set failure"), Lang("配置分区失败在 GPP. ", "Set Write Reliability failure in GPP. ") & message)
            Return False  ' 返回,不设置分区
        End If

        ' Each GP owns one nibble. GP1 uses the low and GP2 the high nibble of 52; GP3 and GP4 do
        ' the same in 53. For example, configured 52 = &H21 expects low nibble 1 for GP1 and &H20
        ' for GP2. Partitions are selected by their size flags.
        If mEMMC(0).EXT_CSD_REV >= 6 Then
            lstrErr.Clear()
            If mAppIni.enSetGppSize(0) Then
                If (mExtCSD(0, 52) And &HF) <> (mAppIni.Extcsd(52) And &HF) Then
                    lstrErr.Add("EXT_1")
                End If
            End If
            If mAppIni.enSetGppSize(1) Then
                If (mExtCSD(0, 52) And &HF0) <> (mAppIni.Extcsd(52) And &HF0) Then
                    lstrErr.Add("EXT_2")
                End If
            End If
            If mAppIni.enSetGppSize(2) Then
                If (mExtCSD(0, 53) And &HF) <> (mAppIni.Extcsd(53) And &HF) Then
                    lstrErr.Add("EXT_3")
                End If
            End If
            If mAppIni.enSetGppSize(3) Then
                If (mExtCSD(0, 53) And &HF0) <> (mAppIni.Extcsd(53) And &HF0) Then
                    lstrErr.Add("EXT_4")
                End If
            End If
            If lstrErr.Count > 0 Then
                message = "The device " & String.Join(",", DirectCast(lstrErr.ToArray(GetType(String)), String())) & " is not match."
                ReportError(Lang("配置失败", "Set failure"), Lang("配置分区失败在 GPP. ", "Set Extended Attribute failure in GPP. ") & message)
                Return False
            End If
        End If

        ' Reached only when every enabled size, enhanced, reliability and extended-attribute check
        ' has passed.
        ReportSuccess(Lang("配置成功", "Set success"), Lang("配置分区成功", "Set Partitions success in GPP."))
        Return True
    End Function
#End Region

#Region "Set User Partition"
    ''' <summary>
    ''' Same commit-and-verify sequence as SetPartition_GPP, applied to the enhanced user area and
    ''' user-area write reliability.
    ''' </summary>
    Private Function SetPartition_USER() As Boolean
        ' Returns True without touching the device when neither user flag is set.
        If mAppIni.enSetUserRel = 0 AndAlso mAppIni.enSetUserSlc = 0 Then Return True

        ReportStart("ProgramFlash", Lang("正在配置", "Set Partitions"), Lang("正在配置分区 USER …", "Setting Partitions in USER area."))
        Dim _res As gRes
        _res = clsDll.SetTimeout(mOpt.PulseNand, mOpt.TimeOutNand, 3000)
        If isCancel(_res) Then Return False

        '集中设置分区
        If (mExtCSD(0, 155) And &H1) = &H1 Then
            ReportRunning("EXT_CSD[155] PARTITIONS_SETTING_COMPLETED is not to be set. End setting partiton feature. ")
            Return True  ' 返回,不设置分区
        End If

        _res = clsDll.emmcWriteExtCsd(175, &H1)
        If isCancel(_res) Then Return False

#Region "    Set Extended Attribute and Write Reliability   "
        If mAppIni.enSetUserSlc Then  ' enh_user
            ' ENH_START_ADDR and ENH_SIZE_MULT are written exactly as configured, not OR'd with
            ' the device bytes as the attribute registers are.
            _res = clsDll.emmcWriteExtCsd(136, mAppIni.Extcsd(136))
            If isCancel(_res) Then Return False
            _res = clsDll.emmcWriteExtCsd(137, mAppIni.Extcsd(137))
            If isCancel(_res) Then Return False
            _res = clsDll.emmcWriteExtCsd(138, mAppIni.Extcsd(138))
            If isCancel(_res) Then Return False
            _res = clsDll.emmcWriteExtCsd(139, mAppIni.Extcsd(139))
            If isCancel(_res) Then Return False
            ' The four start-address bytes are logged only after all of them were written without
            ' a cancel.
            ReportRunning("    Set ENH_START_ADDR [139:136] = " & ModuleCommon.HexALL(mAppIni.Extcsd, 136, 4))

            _res = clsDll.emmcWriteExtCsd(140, mAppIni.Extcsd(140))
            If isCancel(_res) Then Return False
            _res = clsDll.emmcWriteExtCsd(141, mAppIni.Extcsd(141))
            If isCancel(_res) Then Return False
            _res = clsDll.emmcWriteExtCsd(142, mAppIni.Extcsd(142))
            If isCancel(_res) Then Return False
            ReportRunning("    Set ENH_SIZE_MULT [142:140] = " & ModuleCommon.HexALL(mAppIni.Extcsd, 140, 3))
        End If

        If mAppIni.enSetUserSlc Then
            ' Bit0 of 156 is ENH_USR. OR-ing with the device byte keeps any GP enhanced bits
            ' already set.
            _res = clsDll.emmcWriteExtCsd(156, (mAppIni.Extcsd(156) Or mExtCSD(0, 156)))
            If isCancel(_res) Then Return False
        End If
        If mAppIni.enSetUserRel Then
            ' Same rule as for the GPs: a read-only WR_REL_PARAM only logs, and the
            ' WR_DATA_REL_USR check below still runs.
            If (mExtCSD(0, 166) And &H1) <> &H1 Then
                ReportRunning("EXT_CSD[166] WR_REL_PARAM is not writable. Host cannot control Write Reliability function.")
            Else
                '数据绑定（写保护）USER设置
                _res = clsDll.emmcWriteExtCsd(167, (mAppIni.Extcsd(167) Or mExtCSD(0, 167)))
                If isCancel(_res) Then Return False
            End If
        End If
#End Region
        ' Commits the user-area settings, then power-cycles and resets so they take effect before
        ' verification.
        _res = clsDll.emmcWriteExtCsd(155, &H1)
        If isCancel(_res) Then Return False
        _res = clsDll.PowerOff() : If isCancel(_res) Then Return False
        _res = clsDll.PowerOn(False) : If isCancel(_res) Then Return False
        _res = clsDll.ResetHard() : If isCancel(_res) Then Return False

        Dim lstrErr As New ArrayList
        Dim message As String = ""
        ' Verification needs both the device check and the area recalculation to succeed.
        Dim _bRes As Boolean = CheckDevice(False)
        If _bRes Then _bRes = CalcAreaInfo()
        If Not _bRes Then
            ReportError(Lang("配置失败", "Set failure"), Lang("配置分区失败在 USER", "Set Partitions failure in USER area."))
            Return False
        End If

        If (mExtCSD(0, 155) And &H1) = 0 Then
            message = "The device PARTITION_SETTING_COMPLETED is 0x0."
            ReportError(Lang("配置失败", "Set failure"), Lang("配置分区失败在 USER. ", "Set Partitions failure in USER area."))
            Return False  ' 返回,不设置分区
        End If

        If mAppIni.enSetUserSlc Then
            ' Only bit0 of 156 is checked here; the GP bits in the same register are left to
            ' SetPartition_GPP.
            If (mExtCSD(0, 156) And &H1) = 0 Then
                message = "The device ENH_USR is 0x0."
                ReportError(Lang("配置失败", "Set failure"), Lang("配置分区失败在 USER. ", "Set Enhanced attribute failure in User Data Area. ") & message)
                Return False  ' 返回,不设置分区
            End If
        End If
        If mAppIni.enSetUserRel Then
            ' Bit0 of 167 must read back as set whenever user write reliability was requested.
            If (mExtCSD(0, 167) And &H1) = 0 Then
                message = "The device WR_DATA_REL_USR is 0x0."
                ReportError(Lang("配置失败", "Set failure"), Lang("配置分区失败在 GPP. ", "Set Write Reliability failure in USER area. ") & message)
                Return False  ' 返回,不设置分区
            End If
        End If

        ' Reached only when the commit bit and every requested user-area bit read back as set.
        ReportSuccess(Lang("配置成功", "Set success"), Lang("配置分区成功", "Set Partitions success in USER area."))
        Return True
    End Function

#End Region

#End Region

#End Region

End Class
