' Handlers for a settings form that warn about missing buffer files, keep dependent check boxes in
' step, and pass EXT_CSD read, set and compare requests on through AppComm before closing the
' form. Each request button sets mFormCloseType to "Other" and then closes the form. The compare
' and parse buttons also set their own flag, mCompareExtcsdBySetting or mParseExtcsdBySetting, and
' CompareExtCsd or ParseExtCsd clears that flag before it reports differences between the EXT_CSD
' arrays in mAppIni and the buffer file. The buffer helpers keep each area's start and end address
' in a BUFFER<area>.ini file and clamp them to the size of the matching buffer<area>.buf file.
Imports System.IO
Imports UP2013Module
Imports UP2013Module.ModuleDLL
Imports ModuleApp
Imports ModuleCommon
Imports CyUSB

Partial Public Class FormSetting
    Inherits System.Windows.Forms.Form

    Private Sub CheckBoxGpp1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxGpp1.CheckedChanged
        ' While mBusy is set, this handler does nothing, so check changes made while busy raise no
        ' prompt. Otherwise the notice appears only when buffers are in use (NoneBuffer is False),
        ' the box has just been checked and buffer5.buf is missing. GPP2 to GPP4 use buffer6 to
        ' buffer8 in the same way. VB's And evaluates all three operands, so the file check runs
        ' on every change that gets past mBusy.
        If mBusy Then
        ElseIf (mOpt.NoneBuffer = False And CheckBoxGpp1.Checked = True And Not My.Computer.FileSystem.FileExists(mOpt.BufferPath & "\buffer5.buf")) Then
            MsgBox(Lang("检测到没有打开 GPP1 文件到缓冲区！ " & vbCrLf &
                        "如果需要写入数据到芯片, 请先打开 GPP1 文件并设置相关属性; " & _
                        " " & vbCrLf & "如果芯片已有 GPP1, 可以读取数据到缓冲区。",
                        "No open the GPP1 file to buffer! " & vbCrLf &
                        "If you need to write data to device, please first open GPP1 file and setting relevant parameter." & _
                        vbCrLf & "If device has the GPP1, you can read it to the buffer."), _
                   MsgBoxStyle.Information, "eMMC_FVT_X4")
        End If
    End Sub

    Private Sub CheckBoxGpp2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxGpp2.CheckedChanged
        If mBusy Then
        ElseIf (mOpt.NoneBuffer = False And CheckBoxGpp2.Checked = True And Not My.Computer.FileSystem.FileExists(mOpt.BufferPath & "\buffer6.buf")) Then
            MsgBox(Lang("检测到没有打开 GPP2 文件到缓冲区！ " & vbCrLf &
                        "如果需要写入数据到芯片, 请先打开 GPP2 文件并设置相关属性; " & _
                        " " & vbCrLf & "如果芯片已有 GPP2, 可以读取数据到缓冲区。",
                        "No open the GPP2 file to buffer! " & vbCrLf &
                        "If you need to write data to device, please first open GPP2 file and setting relevant parameter." & _
                        vbCrLf & "If device has the GPP2, you can read it to the buffer."), _
                   MsgBoxStyle.Information, "eMMC_FVT_X4")
        End If
    End Sub

    Private Sub CheckBoxGpp3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxGpp3.CheckedChanged
        If mBusy Then
        ElseIf (mOpt.NoneBuffer = False And CheckBoxGpp3.Checked = True And Not My.Computer.FileSystem.FileExists(mOpt.BufferPath & "\buffer7.buf")) Then
            MsgBox(Lang("检测到没有打开 GPP3 文件到缓冲区！ " & vbCrLf &
                        "如果需要写入数据到芯片, 请先打开 GPP3 文件并设置相关属性; " & _
                        " " & vbCrLf & "如果芯片已有 GPP3, 可以读取数据到缓冲区。",
                        "No open the GPP3 file to buffer! " & vbCrLf &
                        "If you need to write data to device, please first open GPP3 file and setting relevant parameter." & _
                        vbCrLf & "If device has the GPP3, you can read it to the buffer."), _
                   MsgBoxStyle.Information, "eMMC_FVT_X4")
        End If
    End Sub

    Private Sub CheckBoxGpp4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxGpp4.CheckedChanged
        If mBusy Then
        ElseIf (mOpt.NoneBuffer = False And CheckBoxGpp4.Checked = True And Not My.Computer.FileSystem.FileExists(mOpt.BufferPath & "\buffer8.buf")) Then
            MsgBox(Lang("检测到没有打开 GPP4 文件到缓冲区！ " & vbCrLf &
                        "如果需要写入数据到芯片, 请先打开 GPP4 文件并设置相关属性; " & _
                        " " & vbCrLf & "如果芯片已有 GPP4, 可以读取数据到缓冲区。",
                        "No open the GPP4 file to buffer! " & vbCrLf &
                        "If you need to write data to device, please first open GPP4 file and setting relevant parameter." & _
                        vbCrLf & "If device has the GPP4, you can read it to the buffer."), _
                   MsgBoxStyle.Information, "eMMC_FVT_X4")
        End If
    End Sub

    ''' <summary>
    ''' Blank-after-erase can only be chosen while erase is on, and every change of the erase box
    ''' clears it, so it never stays checked when erase is turned back on.
    ''' </summary>
    Private Sub CheckBoxErase_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxErase.CheckedChanged
        Dim blnValue As Boolean

        blnValue = CheckBoxErase.Checked
        CheckBoxBlankAfterErase.Enabled = blnValue
        CheckBoxBlankAfterErase.Checked = False
    End Sub

    ''' <summary>
    ''' Unlike the erase pair, the dependent box both follows the enabled state and takes the same
    ''' checked value, so turning ID checking on also turns CanIdError on.
    ''' </summary>
    Private Sub CheckBoxCheckId_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxCheckId.CheckedChanged
        Dim blnValue As Boolean

        blnValue = CheckBoxCheckId.Checked
        CheckBoxCanIdError.Enabled = blnValue
        CheckBoxCanIdError.Checked = blnValue
    End Sub

    Private Sub CheckBoxSetGpp1Size_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxSetGpp1Size.CheckedChanged
    End Sub

    ''' <summary>
    ''' This sends the same "ReadExtcsdBySetting" command as the two ReadExtCsd buttons.
    ''' mFormCloseType is assigned before Close, so it already holds "Other" when the form starts
    ''' closing.
    ''' </summary>
    Private Sub ButtonReadBootRpmbSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonReadBootRpmbSize.Click
        AppComm("ReadExtcsdBySetting")

        mFormCloseType = "Other"
        Me.Close()
    End Sub

    Private Sub ButtonReadExtCsd1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonReadExtCsd1.Click
        AppComm("ReadExtcsdBySetting")
        mFormCloseType = "Other"
        Me.Close()
    End Sub

    Private Sub ButtonReadExtCsd2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonReadExtCsd2.Click
        AppComm("ReadExtcsdBySetting")
        mFormCloseType = "Other"
        Me.Close()
    End Sub

    Private Sub ButtonReadSmartReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonReadSmartReport.Click
        AppComm("ReadSmartReportBySetting")
        mFormCloseType = "Other"
        Me.Close()
    End Sub

    ''' <summary>
    ''' At least one of the BOOT Size and RPMB Size boxes must be checked, or the form stays open
    ''' with a warning. The form's values are copied into mAppIni and saved to mAppIniFileName
    ''' before mOk is set and the command is sent, so the stored settings are current when the
    ''' command goes out.
    ''' </summary>
    Private Sub ButtonSetBootRpmbSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSetBootRpmbSize.Click
        If (CheckBoxBootSize.Checked = False And CheckBoxRPMBSize.Checked = False) Then
            MsgBox(Lang("未选择设置区域！" & vbCrLf & "请先选择 ""BOOT Size"" 或者 ""RPMB Size""", "No choose the Settings area! " & vbCrLf & _
                        "Please first choose ""BOOT Size"" or ""RPMB Size"""), _
                        MsgBoxStyle.Exclamation, "eMMC_FVT_X4")
            Exit Sub
        End If

        SetAppIni()
        SaveAppIni(mAppIni, mAppIniFileName)

        mOk = True
        AppComm("SetBootRpmbSizeBySetting")
        mFormCloseType = "Other"
        Me.Close()
    End Sub

    Private Sub ButtonCompareExtCsd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCompareExtCsd.Click
        mCompareExtcsdBySetting = True

        AppComm("CompareExtcsdBySetting")
        mFormCloseType = "Other"
        Me.Close()
    End Sub

    ''' <summary>
    ''' Parsing sends the same "CompareExtcsdBySetting" command as comparing. Only the flag set here
    ''' marks this as the parse request.
    ''' </summary>
    Private Sub ButtonParseExtCsd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonParseExtCsd.Click
        mParseExtcsdBySetting = True
        AppComm("CompareExtcsdBySetting")
        mFormCloseType = "Other"
        Me.Close()
    End Sub

    ''' <summary>
    ''' Compares all 512 bytes of mAppIni.ExtcsdComp with buffer1.buf and lists each differing index
    ''' in a message box. If buffer1.buf is missing, the buffer stays 512 zero bytes, so every
    ''' nonzero byte of ExtcsdComp counts as a difference.
    ''' </summary>
    Private Sub CompareExtCsd()
        Dim bufExtcsd(511) As Byte
        Dim bufExtcsdPath As String
        Dim delta As Integer
        Dim i As Integer
        Dim info As String
        Dim type As Byte
        Dim end1 As Integer
        Dim start As Integer
        Dim info1() As String
        mCompareExtcsdBySetting = False
        bufExtcsdPath = mOpt.BufferPath & "\buffer1.buf"
        If My.Computer.FileSystem.FileExists(bufExtcsdPath) Then
            bufExtcsd = My.Computer.FileSystem.ReadAllBytes(bufExtcsdPath)
            ' ReDim Preserve makes a file of any other length exactly 512 bytes. A longer file is
            ' cut short, and a shorter one is padded with zeros, which then count in the
            ' comparison.
            If bufExtcsd.Length <> 512 Then
                ReDim Preserve bufExtcsd(511)
            End If
        End If

        info = ""
        type = mAppIni.ExtcsdComp(192)
        If type = 6 Then
            start = 504
            end1 = 134
        Else
            start = 504
            end1 = 32
        End If
        delta = 0
        ' These two assignments replace the revision-based bounds above, so the loop always runs
        ' over indexes 0 to 511.
        start = 511
        end1 = 0
        For i = end1 To start
            ' Each mismatch adds a line such as "EXT_CSD[i]: <ExtcsdComp value> <> <buffer
            ' value>", with both values formatted by Hex00. Join with an empty separator skips the
            ' unused slots of info1, so only the previous text and the two new parts are kept.
            If mAppIni.ExtcsdComp(i) <> bufExtcsd(i) Then
                ReDim Preserve info1(7)
                info1(0) = info
                info1(1) = "EXT_CSD[" & i & "]: " & Hex00(mAppIni.ExtcsdComp(i))
                info1(2) = " <> " & Hex00(bufExtcsd(i)) & vbCrLf
                info = Join(info1, "")
                delta = delta + 1
            End If
            ' The list stops after 13 differences. For example, if the 13th mismatch is at index
            ' 200, delta becomes 13, "......" is appended because 200 < 511, and the loop ends. If
            ' the 13th mismatch is at index 511, no dots are added.
            If delta > 12 Then
                If i < start Then info = info & "......"
                Exit For
            End If
        Next

        If info <> "" Then
            ReDim Preserve info1(4)
            info1(0) = Lang("比较结果: 读取的芯片数据与缓冲区的芯片数据不一致！  ", "Comparison results: read the chip data do not match with the buffer.  ")
            info1(1) = vbCrLf
            ' The header names the left value "chip" and the right value "buffer", which matches
            ' the order used in the loop above.
            info1(2) = Lang("EXT_CSD-slice: 芯片 <> 缓冲区 ", "XT_CSD-slice: chip <> buffer ")
            info1(3) = vbCrLf
            info1(4) = info

            MsgBox(Join(info1, ""), MsgBoxStyle.Information, "eMMC_FVT_X4")
        Else
            MsgBox(Lang("比较结果: 读取的芯片数据与缓冲区的芯片数据一致。  ", "Comparison results: read the chip data match with the buffer.  "), MsgBoxStyle.Information, "eMMC_FVT_X4")
        End If
    End Sub

    ''' <summary>
    ''' Unlike CompareExtCsd, this does not use the buffer file. It compares mAppIni.ExtcsdComp with
    ''' mAppIni.Extcsd field by field through CompareEmmcInfo, so only the fields that function
    ''' decodes can produce a difference.
    ''' </summary>
    Private Sub ParseExtCsd()
        Dim bufExtcsd(511) As Byte
        Dim bufExtcsdPath As String

        Dim info As String
        Dim info1() As String
        mParseExtcsdBySetting = False

        bufExtcsdPath = mOpt.BufferPath & "\buffer1.buf"

        info = ""
        info = CompareEmmcInfo(mAppIni.ExtcsdComp, mAppIni.Extcsd)

        If info <> "" Then
            ReDim Preserve info1(4)
            info1(0) = Lang("分析结果: 读取的芯片基本信息与缓冲区的芯片基本信息不一致！  ", "Analysis results: read the basic information of chip do not match with the buffer.  ")
            info1(1) = vbCrLf
            info1(2) = Lang("基本信息: 芯片 <> 缓冲区 ", "Info: chip <> buffer ")
            info1(3) = vbCrLf
            info1(4) = info

            MsgBox(Join(info1, ""), MsgBoxStyle.Information, "eMMC_FVT_X4")
        Else
            MsgBox(Lang("分析结果: 读取的芯片基本信息与缓冲区的芯片基本信息一致。  ", "Analysis results: read the basic information of chip match with the buffer.  "), MsgBoxStyle.Information, "eMMC_FVT_X4")
        End If
    End Sub

    ''' <summary>
    ''' Builds one text line for each decoded field whose value differs between the two arrays, in
    ''' the form "label: first-array value  &lt;&gt;  second-array value". Fields that match add
    ''' nothing, so an empty result means that none of the checked fields differ. Bytes outside
    ''' these fields are not examined.
    ''' </summary>
    Private Function CompareEmmcInfo(ByVal extcsdComp() As Byte, ByVal extcsd() As Byte) As String
        Dim info As String
        Dim tmp As Long
        Dim tmp1 As Long
        Dim info1() As String

        info = ""
        If extcsdComp(192) <> extcsd(192) Then
            info = info & "EXT_CSD revision: "
            ' Byte 192 is shown as a revision name for codes 0 to 7, and any other code shows as
            ' "Unknown". Both sides use the same table.
            Select Case extcsdComp(192)
                Case 0 : info = info & "Revision 1.0 (eMMC v4.0)"
                Case 1 : info = info & "Revision 1.1 (eMMC v4.1)"
                Case 2 : info = info & "Revision 1.2 (eMMC v4.2)"
                Case 3 : info = info & "Revision 1.3 (eMMC v4.3)"
                Case 4 : info = info & "Revision 1.4 (eMMC v4.4)"
                Case 5 : info = info & "Revision 1.5 (eMMC v4.41)"
                Case 6 : info = info & "Revision 1.6 (eMMC v4.5)"
                Case 7 : info = info & "Revision 1.7 (eMMC v5.0)"
                Case Else : info = info & "Unknown"
            End Select
            info = info & "  <>  "
            Select Case extcsd(192)
                Case 0 : info = info & "Revision 1.0 (eMMC v4.0)"
                Case 1 : info = info & "Revision 1.1 (eMMC v4.1)"
                Case 2 : info = info & "Revision 1.2 (eMMC v4.2)"
                Case 3 : info = info & "Revision 1.3 (eMMC v4.3)"
                Case 4 : info = info & "Revision 1.4 (eMMC v4.4)"
                Case 5 : info = info & "Revision 1.5 (eMMC v4.41)"
                Case 6 : info = info & "Revision 1.6 (eMMC v4.5)"
                Case 7 : info = info & "Revision 1.7 (eMMC v5.0)"
                Case Else : info = info & "Unknown"
            End Select
            info = info & vbCrLf
        End If

        ' The sector count is built little-endian from bytes 212 to 215 and multiplied by 512
        ' bytes. For example, bytes 00 00 40 00 give 0x400000 = 4194304 sectors, which is
        ' 2147483648 bytes and is shown as 2048 MB after integer division by 1048576.
        tmp = (extcsdComp(215) * &H1000000 + extcsdComp(214) * &H10000 + extcsdComp(213) * &H100 + extcsdComp(212)) * 512&
        tmp1 = (extcsd(215) * &H1000000 + extcsd(214) * &H10000 + extcsd(213) * &H100 + extcsd(212)) * 512&
        If tmp <> tmp1 Then
            info = info & Lang("User Data Area Size: ", "User Data Area Size: ")
            ReDim Preserve info1(4)
            info1(0) = info
            info1(1) = ((tmp \ 1048576).ToString) : info1(2) = "MB  <>  "
            info1(3) = ((tmp1 \ 1048576).ToString) : info1(4) = "MB"
            info = Join(info1, "")
            info = info & vbCrLf
        End If

        ' The boot size is byte 226 times 131072 bytes (128 KB), shown in KB. For example, 32
        ' gives 4194304 bytes, displayed as 4096 KB.
        tmp = extcsdComp(226) * 131072
        tmp1 = extcsd(226) * 131072
        If tmp <> tmp1 Then
            info = info & Lang("Boot Partition Size: ", "Boot Partition Size: ")
            ReDim Preserve info1(4)
            info1(0) = info
            info1(1) = ((tmp \ 1024).ToString) : info1(2) = "KB  <>  "
            info1(3) = ((tmp1 \ 1024).ToString) : info1(4) = "KB"
            info = Join(info1, "")
            info = info & vbCrLf
        End If

        ' The RPMB size uses the same 128 KB unit from byte 168. For example, a value of 4 is
        ' shown as 512 KB.
        tmp = extcsdComp(168) * 131072
        tmp1 = extcsd(168) * 131072
        If tmp <> tmp1 Then
            info = info & Lang("RPMB Size: ", "RPMB Size: ")
            ReDim Preserve info1(4)
            info1(0) = info
            info1(1) = ((tmp \ 1024).ToString) : info1(2) = "KB  <>  "
            info1(3) = ((tmp1 \ 1024).ToString) : info1(4) = "KB"
            info = Join(info1, "")
            info = info & vbCrLf
        End If

        tmp = (extcsdComp(145) * &H10000 + extcsdComp(144) * &H100 + extcsdComp(143))
        ' The GPP size is a 3-byte count (bytes 143 to 145, low byte first) times bytes 221 and
        ' 224 times 512 KB. For example, a count of 4 with 1 and 8 gives 4 * 8 * 524288 = 16 MB. The
        ' product of bytes 221 and 224 is taken as a Long, so it may exceed 255.
        tmp = tmp * (CLng(extcsdComp(221)) * extcsdComp(224) * 524288)
        ' The second array is sized with the same formula, using its own bytes 221 and 224, so a
        ' difference in those multipliers alone can also make the sizes differ.
        tmp1 = (extcsd(145) * &H10000 + extcsd(144) * &H100 + extcsd(143))
        tmp1 = tmp1 * (CLng(extcsd(221)) * extcsd(224) * 524288)
        If tmp <> tmp1 Then
            info = info & Lang("General Purpose Partition 1 Size: ", "General Purpose Partition 1 Size: ")
            ReDim Preserve info1(4)
            info1(0) = info
            info1(1) = ((tmp \ 1048576).ToString) : info1(2) = "MB  <>  "
            info1(3) = ((tmp1 \ 1048576).ToString) : info1(4) = "MB"
            info = Join(info1, "")
            info = info & vbCrLf
        End If

        ' Partition 2 uses count bytes 146 to 148, partition 3 uses bytes 149 to 151 and partition
        ' 4 uses bytes 152 to 154. All three use the same multiplier and the same MB display.
        tmp = (extcsdComp(148) * &H10000 + extcsdComp(147) * &H100 + extcsdComp(146))
        tmp = tmp * (CLng(extcsdComp(221)) * extcsdComp(224) * 524288)
        tmp1 = (extcsd(148) * &H10000 + extcsd(147) * &H100 + extcsd(146))
        tmp1 = tmp1 * (CLng(extcsd(221)) * extcsd(224) * 524288)
        If tmp <> tmp1 Then
            info = info & Lang("General Purpose Partition 2 Size: ", "General Purpose Partition 2 Size: ")
            ReDim Preserve info1(4)
            info1(0) = info
            info1(1) = ((tmp \ 1048576).ToString) : info1(2) = "MB  <>  "
            info1(3) = ((tmp1 \ 1048576).ToString) : info1(4) = "MB"
            info = Join(info1, "")
            info = info & vbCrLf
        End If

        tmp = (extcsdComp(151) * &H10000 + extcsdComp(150) * &H100 + extcsdComp(149))
        tmp = tmp * (CLng(extcsdComp(221)) * extcsdComp(224) * 524288)
        tmp1 = (extcsd(151) * &H10000 + extcsd(150) * &H100 + extcsd(149))
        tmp1 = tmp1 * (CLng(extcsd(221)) * extcsd(224) * 524288)
        If tmp <> tmp1 Then
            info = info & Lang("General Purpose Partition 3 Size: ", "General Purpose Partition 3 Size: ")
            ReDim Preserve info1(4)
            info1(0) = info
            info1(1) = ((tmp \ 1048576).ToString) : info1(2) = "MB  <>  "
            info1(3) = ((tmp1 \ 1048576).ToString) : info1(4) = "MB"
            info = Join(info1, "")
            info = info & vbCrLf
        End If

        tmp = (extcsdComp(154) * &H10000 + extcsdComp(153) * &H100 + extcsdComp(152))
        tmp = tmp * (CLng(extcsdComp(221)) * extcsdComp(224) * 524288)
        tmp1 = (extcsd(154) * &H10000 + extcsd(153) * &H100 + extcsd(152))
        tmp1 = tmp1 * (CLng(extcsd(221)) * extcsd(224) * 524288)
        If tmp <> tmp1 Then
            info = info & Lang("General Purpose Partition 4 Size: ", "General Purpose Partition 4 Size: ")
            ReDim Preserve info1(4)
            info1(0) = info
            info1(1) = ((tmp \ 1048576).ToString) : info1(2) = "MB  <>  "
            info1(3) = ((tmp1 \ 1048576).ToString) : info1(4) = "MB"
            info = Join(info1, "")
            info = info & vbCrLf
        End If

        ' Only bit 0 of byte 167 is compared, so values that differ only in higher bits are not
        ' reported. A set bit shows as "True".
        tmp = (extcsdComp(167) And &H1)
        tmp1 = (extcsd(167) And &H1)
        If tmp <> tmp1 Then
            info = info & "Set Write Reliability in User Data Area: "
            If tmp <> 0 Then
                info = info & "True"
            Else
                info = info & "False"
            End If
            info = info & "  <>  "
            If tmp1 <> 0 Then
                info = info & "True"
            Else
                info = info & "False"
            End If
            info = info & vbCrLf
        End If

        ' In the same way, only bit 0 of byte 156 is compared and shown as True or False.
        tmp = (extcsdComp(156) And &H1)
        tmp1 = (extcsd(156) And &H1)
        If tmp <> tmp1 Then
            info = info & "Set SLC mode in User Data Area: "
            If tmp <> 0 Then
                info = info & "True"
            Else
                info = info & "False"
            End If
            info = info & "  <>  "
            If tmp1 <> 0 Then
                info = info & "True"
            Else
                info = info & "False"
            End If
            info = info & vbCrLf
        End If

        ' Only the low two bits of byte 177 are decoded. A value of 1 is shown as x4 and 2 as x8,
        ' while both 0 and 3 fall to the last text. For example, 0x05 masks to 1 and is shown as
        ' "x4 (sdr/ddr)".
        tmp = (extcsdComp(177) And &H3)
        tmp1 = (extcsd(177) And &H3)
        If tmp <> tmp1 Then
            info = info & "Bus Width in Boot Operation Mode: "
            Select Case tmp
                Case 1 : info = info & "x4 (sdr/ddr)"
                Case 2 : info = info & "x8 (sdr/ddr)"
                Case Else : info = info & "x1 (sdr) or x4 (ddr)"
            End Select
            info = info & "  <>  "
            Select Case tmp1
                Case 1 : info = info & "x4 (sdr/ddr)"
                Case 2 : info = info & "x8 (sdr/ddr)"
                Case Else : info = info & "x1 (sdr) or x4 (ddr)"
            End Select
            info = info & vbCrLf
        End If
        Return info
    End Function

    Private Sub txtInfo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInfo.TextChanged
    End Sub

    ''' <summary>
    ''' Any existing BUFFER&lt;area&gt;.ini is removed first. With deleted set to True, the call
    ''' returns right after that removal, so the same function both clears and rewrites the record.
    ''' Every path that returns gives True.
    ''' </summary>
    Public Function UpdateBufferIni(ByVal area As Integer, ByVal startAddress As Long, ByVal endAddress As Long, _
                                    ByVal deleted As Boolean) As Boolean
        Dim bufferIniName As String
        Dim text As String

        bufferIniName = mOpt.BufferPath & "\BUFFER" & area.ToString & ".ini"
        If File.Exists(bufferIniName) Then File.Delete(bufferIniName)
        If deleted Then Return True

        text = ""
        ' The addresses are written as bare hex with no "&H" and no trailing line break. For
        ' example, 0 and 131071 give "StartAddress:0" and "EndAddress:1FFFF", which is the exact
        ' two-line form that ReadBufferIni expects.
        text = text & "StartAddress:" & Hex(startAddress) & vbCrLf
        text = text & "EndAddress:" & Hex(endAddress)
        Call My.Computer.FileSystem.WriteAllText(bufferIniName, text, False)
        Return True
    End Function

    ''' <summary>
    ''' Any exception is caught and True is still returned, so a caller cannot tell a failed read
    ''' from a good one, and the ByRef values may be left partly updated.
    ''' </summary>
    Public Function ReadBufferIni(ByVal area As Integer, ByRef startAddress As Long, ByRef endAddress As Long) As Boolean
        Try
            Dim fileName As String
            Dim fileName1 As String
            Dim startAddress1 As String
            Dim endAddress1 As String
            Dim text As String
            Dim lines() As String
            Dim bufferSize As Long
            fileName = mOpt.BufferPath & "\BUFFER" & area.ToString & ".ini"
            If File.Exists(fileName) Then
                text = My.Computer.FileSystem.ReadAllText(fileName)
                lines = Split(text, vbCrLf)
                startAddress1 = "StartAddress:"
                endAddress1 = "EndAddress:"
                ' The addresses are parsed only when the file splits into exactly two lines and
                ' each line contains its label, with case ignored. A trailing line break would add
                ' a third, empty line, and the values would then be kept as passed in.
                If lines.Length = 2 And InStr(lines(0), startAddress1, CompareMethod.Text) > 0 And InStr(lines(1), endAddress1, CompareMethod.Text) > 0 Then
                    ' The text after the label gets an "&H" prefix so that CLng reads it as hex.
                    ' For example, "EndAddress:1FFFF" becomes 131071.
                    startAddress = CLng("&H" & Mid(lines(0), startAddress1.Length + 1, lines(0).Length - startAddress1.Length))
                    endAddress = CLng("&H" & Mid(lines(1), endAddress1.Length + 1, lines(1).Length - endAddress1.Length))
                End If
            End If

            fileName1 = mOpt.BufferPath & "\buffer" & area.ToString & ".buf"
            If File.Exists(fileName1) Then
                bufferSize = FileIO.FileSystem.GetFileInfo(fileName1).Length
                ' The addresses are clamped to the size of the buffer file. For a 4096-byte file
                ' with an end address of 8192, the end becomes 4095. A start address beyond the
                ' file becomes 0. A too-large end address is kept when the file is under 512
                ' bytes.
                If startAddress >= bufferSize Then startAddress = 0
                If endAddress >= bufferSize Then
                    If bufferSize > 511 Then endAddress = bufferSize - 1
                Else
                    ' When there is no ini file, an end address that already fits inside the file
                    ' is still widened to the last byte of the file.
                    If Not File.Exists(fileName) Then
                        endAddress = bufferSize - 1
                    End If
                End If
            End If
            Return True
        Catch ex As Exception
            Return True
        End Try
    End Function

    ''' <summary>
    ''' The start is always set to 0. The end is the last byte of a non-empty buffer file, or else
    ''' the first entry of mDev.SizeNand minus one. For example, a 1024-byte file gives 0 to 1023.
    ''' </summary>
    Public Function GetBufferFileSize(ByVal area As Integer, ByRef startAddress As Long, ByRef endAddress As Long) As Boolean
        Dim fileName As String
        Dim bufferSize As Long

        fileName = mOpt.BufferPath & "\buffer" & area.ToString & ".buf"
        If File.Exists(fileName) Then
            bufferSize = FileIO.FileSystem.GetFileInfo(fileName).Length
            If bufferSize > 0 Then
                endAddress = bufferSize - 1
            Else
                endAddress = mDev.SizeNand(0) - 1
            End If
        Else
            endAddress = mDev.SizeNand(0) - 1
        End If
        startAddress = 0
        Return True
    End Function

End Class
