' Builds a bilingual summary of the programming-algorithm settings, handles two key combinations
' in the about text box, and fills the SMART report grid. GetAppSetting reads the saved ini file
' through ReadAppIni and, when a ".tmp" file sits next to it, reads that too. It then compares the
' two field by field and writes one line per option, with an asterisk before each line whose value
' differs. Several sections and values come from the form's current check boxes and combo boxes,
' not from the ini, so the controls must be set before calling it. DisplaySmartReport reads only
' mAppIni.SmartReport and must keep its parallel arrays aligned by index.
Imports UP2013Module.ModuleDLL

Partial Public Class FormSetting
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True when at least one compared field differs between the ini and the ".tmp"
    ''' reading, and always hands the finished report text back through info. The report lists the
    ''' values read from the ini file, not the ones in mAppIni, so it shows what is saved on disk.
    ''' </summary>
    Function GetAppSetting(ByRef info As String) As Boolean

        Dim Flag As Boolean = True

        ' iAppIni holds the values read from mAppIniFileName and is the source of every value
        ' printed below; iAppIni_tmp is only used as the baseline for change marks.
        Dim iAppIni As New AppIniStructure 'ini.file
        Call ReadAppIni(iAppIni, mDev, mOpt, mAppIniFileName)

        ' The baseline file has the same path as the ini with ".tmp" appended, for example
        ' "algo.ini" becomes "algo.ini.tmp".
        Dim mAppIniFileName_tmp As String = mAppIniFileName & ".tmp"
        Dim iAppIni_tmp As New AppIniStructure '.tmp.file
        ' The baseline starts from mAppIni, so when no ".tmp" file exists the ini on disk is
        ' compared against the in-memory settings instead.
        iAppIni_tmp = mAppIni
        ' Only when the ".tmp" file exists is the baseline filled by ReadAppIni from that path,
        ' with the same mDev and mOpt used for the main read.
        If My.Computer.FileSystem.FileExists(mAppIniFileName_tmp) Then Call ReadAppIni(iAppIni_tmp, mDev, mOpt, mAppIniFileName_tmp)

        ' The result starts False and is set True by any comparison below that finds a difference;
        ' nothing resets it, so one changed field is enough.
        GetAppSetting = False
        Dim s As String = ""

        ' Every label is passed to Lang as a Chinese and English pair; the quoted product name at
        ' the head of the report is fixed text.
        s = Chr(34) & "eMMC_FVT_X4" & Chr(34) & " " & Lang("算法设置选项参数如下:", "Algorithm setting options as follows.") & vbCrLf

        s = s & "   " & Lang("[烧录流程]", "[Program Process]") & vbCrLf

        ' In this one-line If, both statements between Then and Else run on a difference, so the
        ' result becomes True and the line gets the "      *" prefix; otherwise it gets six
        ' spaces. The same pattern repeats for each option below.
        If (iAppIni.CheckId <> iAppIni_tmp.CheckId) Then GetAppSetting = True : s = s & "      *" Else s = s & "      "
        s = s & Lang("检查器件ID", "Check Device ID") & " = " & iAppIni.CheckId.ToString & vbCrLf

        If (iAppIni.enErase <> iAppIni_tmp.enErase) Then GetAppSetting = True : s = s & "      *" Else s = s & "      "
        s = s & Lang("擦除", "Erase Device") & " = " & iAppIni.enErase.ToString & vbCrLf

        If (iAppIni.enBlankAfterErase <> iAppIni_tmp.enBlankAfterErase) Then GetAppSetting = True : s = s & "      *" Else s = s & "      "
        s = s & Lang("擦除后查空", "Blank Check after Erase") & " = " & iAppIni.enBlankAfterErase.ToString & vbCrLf

        If (iAppIni.enProgram <> iAppIni_tmp.enProgram) Then GetAppSetting = True : s = s & "      *" Else s = s & "      "
        s = s & Lang("编程", "Program Device") & " = " & iAppIni.enProgram.ToString & vbCrLf

        If (iAppIni.enVerify <> iAppIni_tmp.enVerify) Then GetAppSetting = True : s = s & "      *" Else s = s & "      "
        s = s & Lang("校验", "Verify Device") & " = " & iAppIni.enVerify.ToString & vbCrLf

        s = s & "   " & Lang("[烧录选项]", "[Program Options]") & vbCrLf


        ' Options in this section are compared on their raw fields, and each prints the value held
        ' in the ini file.
        If (iAppIni.enVerifyAfterRead <> iAppIni_tmp.enVerifyAfterRead) Then GetAppSetting = True : s = s & "      *" Else s = s & "      "
        s = s & Lang("读取后校验", "Verify after Read") & " = " & iAppIni.enVerifyAfterRead.ToString & vbCrLf

        If (iAppIni.CanIdError <> iAppIni_tmp.CanIdError) Then GetAppSetting = True : s = s & "      *" Else s = s & "      "
        ' The printed value is the negation of CanIdError, matching the "stop on ID error" label,
        ' while the change test still compares the raw field. A CanIdError of False therefore
        ' prints True.
        s = s & Lang("器件ID不符终止操作", "ID error then stop program") & " = " & (Not iAppIni.CanIdError).ToString & vbCrLf

        ' MID and PNM share one line and one marker, so a change in either ID marks the pair. Both
        ' values are joined into the text without ToString.
        If (iAppIni.IdManuNand <> iAppIni_tmp.IdManuNand) Or (iAppIni.IdDevNand <> iAppIni_tmp.IdDevNand) Then GetAppSetting = True : s = s & "      *" Else s = s & "      "
        s = s & Lang("MID : PNM", "MID : PNM") & " = " & iAppIni.IdManuNand & " : " & iAppIni.IdDevNand & vbCrLf

        s = s & "   " & Lang("[访问区域]", "[Access Area]") & vbCrLf


        ' AcArea indices 0 to 4 are USER, EXT_CSD, BOOT1, BOOT2 and RPMB in that order; indices 5
        ' to 8 hold the GPP areas printed below.
        If (iAppIni.AcArea(0) <> iAppIni_tmp.AcArea(0)) Then GetAppSetting = True : s = s & "      *" Else s = s & "      "
        s = s & Lang("读写 USER", "USER Area") & " = " & iAppIni.AcArea(0).ToString & vbCrLf

        If (iAppIni.AcArea(1) <> iAppIni_tmp.AcArea(1)) Then GetAppSetting = True : s = s & "      *" Else s = s & "      "
        s = s & Lang("读写 EXT_CSD", "EXT_CSD Register") & " = " & iAppIni.AcArea(1).ToString & vbCrLf

        If (iAppIni.AcArea(2) <> iAppIni_tmp.AcArea(2)) Then GetAppSetting = True : s = s & "      *" Else s = s & "      "
        s = s & Lang("读写 BOOT1", "BOOT Area Partition 1") & " = " & iAppIni.AcArea(2).ToString & vbCrLf

        If (iAppIni.AcArea(3) <> iAppIni_tmp.AcArea(3)) Then GetAppSetting = True : s = s & "      *" Else s = s & "      "
        s = s & Lang("读写 BOOT2", "BOOT Area Partition 2") & " = " & iAppIni.AcArea(3).ToString & vbCrLf

        If (iAppIni.AcArea(4) <> iAppIni_tmp.AcArea(4)) Then GetAppSetting = True : s = s & "      *" Else s = s & "      "
        s = s & Lang("读写 RPMB", "RPMB Area") & " = " & iAppIni.AcArea(4).ToString & vbCrLf

        ' The GPP access lines appear only if at least one GPP check box on the form is ticked.
        ' With all four unticked, changes in AcArea(5) to AcArea(8) are neither printed nor
        ' counted in the result.
        If (CheckBoxGpp1.Checked) Or (CheckBoxGpp2.Checked) Or (CheckBoxGpp3.Checked) Or (CheckBoxGpp4.Checked) Then

            If (iAppIni.AcArea(5) <> iAppIni_tmp.AcArea(5)) Then GetAppSetting = True : s = s & "      *" Else s = s & "      "
            s = s & Lang("读写 GPP1", "GPP1 Area") & " = " & iAppIni.AcArea(5).ToString & vbCrLf

            If (iAppIni.AcArea(6) <> iAppIni_tmp.AcArea(6)) Then GetAppSetting = True : s = s & "      *" Else s = s & "      "
            s = s & Lang("读写 GPP2", "GPP2 Area") & " = " & iAppIni.AcArea(6).ToString & vbCrLf

            If (iAppIni.AcArea(7) <> iAppIni_tmp.AcArea(7)) Then GetAppSetting = True : s = s & "      *" Else s = s & "      "
            s = s & Lang("读写 GPP3", "GPP3 Area") & " = " & iAppIni.AcArea(7).ToString & vbCrLf

            If (iAppIni.AcArea(8) <> iAppIni_tmp.AcArea(8)) Then GetAppSetting = True : s = s & "      *" Else s = s & "      "
            s = s & Lang("读写 GPP4", "GPP4 Area") & " = " & iAppIni.AcArea(8).ToString & vbCrLf

        End If


        s = s & "   " & Lang("[用户读写区域(USER)]", "[USER Area Access Range]") & vbCrLf


        ' Addresses are printed with Hex, so a start address of 4096 shows as 1000.
        If (iAppIni.UserStartAddress <> iAppIni_tmp.UserStartAddress) Then GetAppSetting = True : s = s & "      *" Else s = s & "      "
        s = s & Lang("起始地址(Hex)", "Start Address(H)") & " = " & Hex(iAppIni.UserStartAddress) & vbCrLf


        If (iAppIni.UserEndAddress <> iAppIni_tmp.UserEndAddress) Then GetAppSetting = True : s = s & "      *" Else s = s & "      "
        s = s & Lang("结束地址(Hex)", "End Address(H)") & " = " & Hex(iAppIni.UserEndAddress) & vbCrLf

        ' The selected-size line has no field of its own to compare, so it is marked when either
        ' address differs, and its value is the combo box text rather than an ini field.
        If (iAppIni.UserStartAddress <> iAppIni_tmp.UserStartAddress) Or (iAppIni.UserEndAddress <> iAppIni_tmp.UserEndAddress) Then GetAppSetting = True : s = s & "      *" Else s = s & "      "
        s = s & Lang("选择容量(MB)", "Select Size(H)") & " = " & ComboBoxSelectUserSize.Text & vbCrLf

        If (iAppIni.enReadUserAllSize <> iAppIni_tmp.enReadUserAllSize) Then GetAppSetting = True : s = s & "      *" Else s = s & "      "
        s = s & Lang("读取全部", "Read ALL") & " = " & iAppIni.enReadUserAllSize.ToString & vbCrLf

        If (iAppIni.enEraseUserAllSize <> iAppIni_tmp.enEraseUserAllSize) Then GetAppSetting = True : s = s & "      *" Else s = s & "      "
        s = s & Lang("擦除全部", "Erase ALL") & " = " & iAppIni.enEraseUserAllSize.ToString & vbCrLf

        s = s & "   " & Lang("[设置常用 EXT_CSD)]", "[Common EXT_CSD]") & vbCrLf

        ' The three EXT_CSD bytes are formatted with Hex00; the bracketed access notes after them
        ' are fixed text and do not depend on the value.
        If (iAppIni.Extcsd(179) <> iAppIni_tmp.Extcsd(179)) Then GetAppSetting = True : s = s & "      *" Else s = s & "      "
        s = s & Lang("EXT_CSD[179]", "EXT_CSD[179]") & " = " & Hex00(iAppIni.Extcsd(179)) & " (R/W/E & R/W/E_P)" & vbCrLf

        If (iAppIni.Extcsd(177) <> iAppIni_tmp.Extcsd(177)) Then GetAppSetting = True : s = s & "      *" Else s = s & "      "
        s = s & Lang("EXT_CSD[177]", "EXT_CSD[177]") & " = " & Hex00(iAppIni.Extcsd(177)) & " (R/W/E)" & vbCrLf

        If (iAppIni.Extcsd(162) <> iAppIni_tmp.Extcsd(162)) Then GetAppSetting = True : s = s & "      *" Else s = s & "      "
        s = s & Lang("EXT_CSD[162]", "EXT_CSD[162]") & " = " & Hex00(iAppIni.Extcsd(162)) & " (R/W)" & vbCrLf


        ' The BOOT/RPMB section, header included, appears only when one of the two size check
        ' boxes is ticked; its changes are otherwise not counted.
        If (CheckBoxBootSize.Checked = True) Or (CheckBoxRPMBSize.Checked = True) Then

            s = s & "   " & Lang("[配置 BOOT/RPMB Size(KB)]", "[Configur BOOT/RPMB Size (KB)]") & vbCrLf

            ' Both the enable flag and the size count toward the mark, but the printed size is the
            ' combo box text, so the shown KB figure reflects the form even if the ini holds
            ' another value.
            If (iAppIni.enSetBootSize <> iAppIni_tmp.enSetBootSize) Or (iAppIni.SetBootSize <> iAppIni_tmp.SetBootSize) Then GetAppSetting = True : s = s & "      *" Else s = s & "      "
            s = s & Lang("BOOT Size", "BOOT Size") & " = " & iAppIni.enSetBootSize.ToString & " (" & ComboBoxBootSize.Text & " KB)" & vbCrLf


            If (iAppIni.enSetRPMBSize <> iAppIni_tmp.enSetRPMBSize) Or (iAppIni.SetRPMBSize <> iAppIni_tmp.SetRPMBSize) Then GetAppSetting = True : s = s & "      *" Else s = s & "      "
            s = s & Lang("RPMB Size", "RPMB Size") & " = " & iAppIni.enSetRPMBSize.ToString & " (" & ComboBoxRPMBSize.Text & " KB)" & vbCrLf

        End If

        ' The USER area section is gated on the SLC or reliable-write check box, like the
        ' BOOT/RPMB section above.
        If (CheckBoxSetUserSlc.Checked = True) Or (CheckBoxSetUserRel.Checked = True) Then

            s = s & "   " & Lang("[设置 USER Area]", "[Setting USER Area]") & vbCrLf

            ' Any one of the SLC enable, size or start address differing marks this line; the
            ' printed size and start address come from the combo boxes.
            If (iAppIni.enSetUserSlc <> iAppIni_tmp.enSetUserSlc) Or (iAppIni.UserSlcSize <> iAppIni_tmp.UserSlcSize) Or (iAppIni.UserSlcAddrStart <> iAppIni_tmp.UserSlcAddrStart) Then GetAppSetting = True : s = s & "      *" Else s = s & "      "
            s = s & "Set SLC = " & iAppIni.enSetUserSlc.ToString & _
                    ", SIZE(MB) = " & ComboBoxUserSlcSize.Text & _
                    ", START ADDR(Hex) = " & ComboBoxUserSlcAddrStart.Text & vbCrLf

            ' This line has no Else branch, so it is written, always starred, only when byte 140
            ' or its enable flag changed and at least one of bytes 140 to 142 is nonzero. If byte
            ' 140 goes from 5 to 0 while 141 and 142 are 0, nothing is written and the result is
            ' not set here.
            If ((iAppIni.Extcsd(140) <> iAppIni_tmp.Extcsd(140)) Or (iAppIni.enExtcsd(140) <> iAppIni_tmp.enExtcsd(140))) And _
                    ((iAppIni.Extcsd(140) <> 0) Or (iAppIni.Extcsd(141) <> 0) Or (iAppIni.Extcsd(142) <> 0)) Then GetAppSetting = True : s = s & "      *" : s = s & "(Set SLC = " & (iAppIni.enExtcsd(140) Or iAppIni.enExtcsd(141) Or iAppIni.enExtcsd(142)) & _
                                                                                           ", EXT_CSD[140:142] = " & Hex00(iAppIni.Extcsd(140)) & " " & Hex00(iAppIni.Extcsd(141)) & " " & Hex00(iAppIni.Extcsd(142)) & "h)" & vbCrLf


            ' The reliable-write line is marked if its enable flag, the byte 167 enable flag or
            ' byte 167 itself differs. The shown flag is the Or of the two enables.
            If (iAppIni.enSetUserRel <> iAppIni_tmp.enSetUserRel) Or (iAppIni.enExtcsd(167) <> iAppIni_tmp.enExtcsd(167)) Or (iAppIni.Extcsd(167) <> iAppIni_tmp.Extcsd(167)) Then GetAppSetting = True : s = s & "      *" Else s = s & "      "
            s = s & "Set WR_REL = " & (iAppIni.enSetUserRel Or iAppIni.enExtcsd(167)).ToString & ", EXT_CSD[167] = " & Hex00(iAppIni.Extcsd(167)) & "h" & vbCrLf

        End If

        ' Same gate as the GPP access lines above. The GPP settings arrays use indices 0 to 3 for
        ' GPP1 to GPP4, whereas AcArea uses 5 to 8.
        If (CheckBoxGpp1.Checked) Or (CheckBoxGpp2.Checked) Or (CheckBoxGpp3.Checked) Or (CheckBoxGpp4.Checked) Then

            s = s & "   " & Lang("[设置 GPP Area]", "[Setting GPP Area]") & vbCrLf

            ' A GPP line is marked if any of its five fields differs: enable, size, attribute, SLC
            ' or reliable write. Size and attribute are printed from the combo boxes, the three
            ' flags from the ini.
            If (iAppIni.enSetGppSize(0) <> iAppIni_tmp.enSetGppSize(0)) Or (iAppIni.SetGppSize(0) <> iAppIni_tmp.SetGppSize(0)) Or (iAppIni.SetGppAttr(0) <> iAppIni_tmp.SetGppAttr(0)) Or (iAppIni.enSetGppSlc(0) <> iAppIni_tmp.enSetGppSlc(0)) Or (iAppIni.enSetGppRel(0) <> iAppIni_tmp.enSetGppRel(0)) Then GetAppSetting = True : s = s & "      *" Else s = s & "      "
            s = s & "Set GPP1 = " & iAppIni.enSetGppSize(0).ToString & _
                    ", SIZE(MB) = " & ComboBoxGpp1Size.Text & _
                    ", EXT_ATTR = " & ComboBoxGpp1Attr.Text & _
                    ", SLC = " & iAppIni.enSetGppSlc(0).ToString & _
                    ", WR_REL = " & iAppIni.enSetGppRel(0).ToString & vbCrLf

            If (iAppIni.enSetGppSize(1) <> iAppIni_tmp.enSetGppSize(1)) Or (iAppIni.SetGppSize(1) <> iAppIni_tmp.SetGppSize(1)) Or (iAppIni.SetGppAttr(1) <> iAppIni_tmp.SetGppAttr(1)) Or (iAppIni.enSetGppSlc(1) <> iAppIni_tmp.enSetGppSlc(1)) Or (iAppIni.enSetGppRel(1) <> iAppIni_tmp.enSetGppRel(1)) Then GetAppSetting = True : s = s & "      *" Else s = s & "      "
            s = s & "Set GPP2 = " & iAppIni.enSetGppSize(1).ToString & _
                    ", SIZE(MB) = " & ComboBoxGpp2Size.Text & _
                    ", EXT_ATTR = " & ComboBoxGpp2Attr.Text & _
                    ", SLC = " & iAppIni.enSetGppSlc(1).ToString & _
                    ", WR_REL = " & iAppIni.enSetGppRel(1).ToString & vbCrLf

            If (iAppIni.enSetGppSize(2) <> iAppIni_tmp.enSetGppSize(2)) Or (iAppIni.SetGppSize(2) <> iAppIni_tmp.SetGppSize(2)) Or (iAppIni.SetGppAttr(2) <> iAppIni_tmp.SetGppAttr(2)) Or (iAppIni.enSetGppSlc(2) <> iAppIni_tmp.enSetGppSlc(2)) Or (iAppIni.enSetGppRel(2) <> iAppIni_tmp.enSetGppRel(2)) Then GetAppSetting = True : s = s & "      *" Else s = s & "      "
            s = s & "Set GPP3 = " & iAppIni.enSetGppSize(2).ToString & _
                    ", SIZE(MB) = " & ComboBoxGpp3Size.Text & _
                    ", EXT_ATTR = " & ComboBoxGpp3Attr.Text & _
                    ", SLC = " & iAppIni.enSetGppSlc(2).ToString & _
                    ", WR_REL = " & iAppIni.enSetGppRel(2).ToString & vbCrLf

            If (iAppIni.enSetGppSize(3) <> iAppIni_tmp.enSetGppSize(3)) Or (iAppIni.SetGppSize(3) <> iAppIni_tmp.SetGppSize(3)) Or (iAppIni.SetGppAttr(3) <> iAppIni_tmp.SetGppAttr(3)) Or (iAppIni.enSetGppSlc(3) <> iAppIni_tmp.enSetGppSlc(3)) Or (iAppIni.enSetGppRel(3) <> iAppIni_tmp.enSetGppRel(3)) Then GetAppSetting = True : s = s & "      *" Else s = s & "      "
            s = s & "Set GPP4 = " & iAppIni.enSetGppSize(3).ToString & _
                    ", SIZE(MB) = " & ComboBoxGpp4Size.Text & _
                    ", EXT_ATTR = " & ComboBoxGpp4Attr.Text & _
                    ", SLC = " & iAppIni.enSetGppSlc(3).ToString & _
                    ", WR_REL = " & iAppIni.enSetGppRel(3).ToString & vbCrLf

        End If

        ' The footer reflects the final result and ends without a line break, so the report's last
        ' line has no trailing vbCrLf.
        If GetAppSetting = True Then
            s = s & "   " & Lang("(在左边标志星号 * 的为已更改选项参数)", "(Changed items are marked with asterisk "" * "" on the left.)")
        Else
            s = s & "   " & Lang("(算法设置选项无任何更改)", "(Algorithm setting options without any change.)")
        End If

        ' info is assigned on every path, whether or not anything changed.
        info = s

    End Function

    Private Sub txtAbout_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAbout.TextChanged
    End Sub
    ''' <summary>
    ''' e.KeyData carries the key code combined with the modifier flags, so each Case matches only
    ''' that exact combination; an extra modifier such as Alt with Ctrl+Shift+U matches nothing.
    ''' </summary>
    Private Sub txtAbout_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAbout.KeyUp
        Select Case e.KeyData
            Case Keys.U Or Keys.Shift Or Keys.Control
                MsgBox("Copyright (C) 2001-2014 Sample Devices Co., Ltd.  All rights reserved.  " & vbCrLf & _
                       "Brand:   ""SAMPLE""  " & vbCrLf & _
                       "Website: http://www.vendor.example  " & vbCrLf & _
                       "E-mail:  support@vendor.example  " _
                       , MsgBoxStyle.Information, "Algo Copyright - ""SAMPLE""")
            ' Ctrl+Alt+F1 shows a short greeting box.
            Case Keys.F1 Or Keys.Control Or Keys.Alt
                MsgBox("Hello, World!  " _
                       , MsgBoxStyle.Information, """SAMPLE""")
        End Select
    End Sub

    ''' <summary>
    ''' Fills dgvSmartReport with one row per entry of sSmartAttr. Each row holds the bit range,
    ''' the name, four bytes of mAppIni.SmartReport in hex (32 for the hash code row), and a
    ''' description.
    ''' </summary>
    Private Sub DisplaySmartReport()
        ' The 30 entries of sSmartAttr, sSmartName and sSmartDef1 are matched by index, and the
        ' grid gets one row per entry of sSmartAttr. The other arrays must have at least as many
        ' entries, or the fill loop throws on a missing index.
        Dim sSmartAttr() As String = New String() {"[3:0]",        '0
                                                   "[7:4]",        '1
                                                   "[11:8]",       '2
                                                   "[15:12]",      '3
                                                   "[19:16]",      '4
                                                   "[23:20]",      '5
                                                   "[27:24]",      '6
                                                   "[31:28]",      '7
                                                   "[35:32]",      '8
                                                   "[39:36]",      '9
                                                   "[43:40]",      '10
                                                   "[47:44]",      '11
                                                   "[51:48]",      '12
                                                   "[55:52]",      '13
                                                   "[59:56]",      '14
                                                   "[63:60]",      '15
                                                   "[67:64]",      '16
                                                   "[71:68]",      '17
                                                   "[75:72]",      '18
                                                   "[79:76]",      '19
                                                   "[83:80]",      '20
                                                   "[87:84]",      '21
                                                   "[119:88]",     '22
                                                   "[123:120]",    '23
                                                   "[127:124]",    '24
                                                   "[131:128]",    '25
                                                   "[135:132]",    '26
                                                   "[139:136]",    '27
                                                   "[143:140]",    '28
                                                   "[511:144]"}    '29

        ' Names go into grid column 1; index 22 is the hash code row that the fill loop reads with
        ' a 32-byte width.
        Dim sSmartName() As String = New String() {"Error Mode", _
                                                   "Super Block Size", _
                                                   "Super Page Size", _
                                                   "Optimal Write Size", _
                                                   "Number Of Banks", _
                                                   "Bank0 lnit Bad Block", _
                                                   "Bank0 Runtime Bad Block", _
                                                   "Bank0 remain reserved Block", _
                                                   "Bank1 lnit Bad Block", _
                                                   "Bank1 Runtime Bad Block", _
                                                   "Bank1 remain reserved Block", _
                                                   "Bank2 lnit Bad Block", _
                                                   "Bank2 Runtime Bad Block", _
                                                   "Bank2 remain reserved Block", _
                                                   "Bank3 lnit Bad Block", _
                                                   "Bank3 Runtime Bad Block", _
                                                   "Bank3 remain reserved Block", _
                                                   "Max. Erase Count", _
                                                   "Min. Erase Count", _
                                                   "Avg. Erase Count", _
                                                   "Read Reclaim cnt", _
                                                   "Optimal Trim Size", _
                                                   "Hash Code", _
                                                   "Max. Erase Count(SLC)", _
                                                   "Min. Erase Count(SLC)", _
                                                   "Avg. Erase Count(SLC)", _
                                                   "Max. Erase Count(MLC)", _
                                                   "Min. Erase Count(MLC)", _
                                                   "Avg. Erase Count(MLC)", _
                                                   "Reserved"}

        Dim sSmartDef() As String = New String() {"D2D2D2D2", _
                                                  "00000000", _
                                                  "00000000", _
                                                  "00000000", _
                                                  "00000000", _
                                                  "00000000", _
                                                  "00000000", _
                                                  "00000000", _
                                                  "00000000", _
                                                  "00000000", _
                                                  "00000000", _
                                                  "00000000", _
                                                  "00000000", _
                                                  "00000000", _
                                                  "00000000", _
                                                  "00000000", _
                                                  "00000000", _
                                                  "00000000", _
                                                  "00000000", _
                                                  "00000000", _
                                                  "00000000", _
                                                  "00000000", _
                                                  "0000000000000000000000000000000000000000000000000000000000000000", _
                                                  "00000000", _
                                                  "00000000", _
                                                  "00000000", _
                                                  "00000000", _
                                                  "00000000", _
                                                  "00000000", _
                                                  "00000000"}

        ' Descriptions fill column 3 and its tooltip, so long texts remain readable when the
        ' column is narrow.
        Dim sSmartDef1() As String = New String() {"Normal", _
                                                   "Total Size of simultaneously ersble physical blocks", _
                                                   "Total Size(in byte) of simultaneously programmable physical pages", _
                                                   "Write size(in byte) at which the device performs best", _
                                                   "Number of banks connecting to each NAND flash. Bad blocks are managed by each banks", _
                                                   "Number of Init defective physical blocks of plane which has the least remaining blocks in Bank0", _
                                                   "Number of Runtime defective physical blocks of plane which has the least remaining blocks in Bank0", _
                                                   "Number of remain reserved blocks of plane which has the least remaining blocks in Bank0", _
                                                   "Number of Init defective physical blocks of plane which has the least remaining blocks in Bank1", _
                                                   "Number of Runtime defective physical blocks of plane which has the least remaining blocks in Bank1", _
                                                   "Number of remain reserved blocks of plane which has the least remaining blocks in Bank1", _
                                                   "Number of Init defective physical blocks of plane which has the least remaining blocks in Bank2", _
                                                   "Number of Runtime defective physical blocks of plane which has the least remaining blocks in Bank2", _
                                                   "Number of remain reserved blocks of plane which has the least remaining blocks in Bank2", _
                                                   "Number of Init defective physical blocks of plane which has the least remaining blocks in Bank3", _
                                                   "Number of Runtime defective physical blocks of plane which has the least remaining blocks in Bank3", _
                                                   "Number of remain reserved blocks of plane which has the least remaining blocks in Bank3", _
                                                   "Maximum erase count from among all physical blocks", _
                                                   "Minimum erase count from among all physical blocks", _
                                                   "Average erase count of all physical blocks", _
                                                   "Number of Read Reclaim Count", _
                                                   "Optimal Trim size", _
                                                   "Hash Code", _
                                                   "Maximum erase count from among all SLC physical blocks", _
                                                   "Minimum erase count from among all SLC physical blocks", _
                                                   "Average erase count of all SLC physical blocks", _
                                                   "Maximum erase count from among all MLC physical blocks", _
                                                   "Minimum erase count from among all MLC physical blocks", _
                                                   "Average erase count of all MLC physical blocks", _
                                                   "Reserved"}

        Dim fHex As String

        Dim i As Integer
        ' Clearing first keeps repeated calls from stacking rows on top of earlier reports.
        dgvSmartReport.Rows.Clear()
        ' Adding all rows up front creates the cells that the Item(column, row) assignments below
        ' index into; without it those assignments would fail on the first row.
        dgvSmartReport.Rows.Add(sSmartAttr.Length)

        'fill smart values from target
        For i = 0 To UBound(sSmartAttr) - 1 Step 1
            ' Rows are read backwards from the end of SmartReport, four bytes each, at offset
            ' 512 - (i + 1) * 4, except the 32-byte hash code row 22, which shifts later rows by
            ' 28. Row 0 reads bytes 508 to 511, row 22 reads 392 to 423, and row 28 reads 368 to
            ' 371. The loop stops one row short of the last index, so the "Reserved" row is not
            ' read here.
            fHex = HexALL(mAppIni.SmartReport, 512 - (i + 1) * 4 - If(i >= 22, 28, 0), If(i = 22, 32, 4))
            ' Column 0 takes the bit-range label and column 1 the name, so both columns keep the
            ' array order.
            dgvSmartReport.Item(0, i).Value = sSmartAttr(i)
            dgvSmartReport.Item(1, i).Value = sSmartName(i)
            ' Column 2 holds the hex text read from SmartReport: eight characters for four bytes,
            ' sixty-four for the 32-byte hash row if HexALL writes two characters per byte.
            dgvSmartReport.Item(2, i).Value = fHex
            ' The same description is set as cell value and tooltip.
            dgvSmartReport.Item(3, i).Value = sSmartDef1(i)
            dgvSmartReport.Item(3, i).ToolTipText = sSmartDef1(i)
        Next

        ' The last row gets only its range and name; columns 2 and 3 stay as Rows.Add left them,
        ' because the loop above never reaches this index.
        dgvSmartReport.Item(0, UBound(sSmartAttr)).Value = sSmartAttr(UBound(sSmartAttr))
        dgvSmartReport.Item(1, UBound(sSmartAttr)).Value = sSmartName(UBound(sSmartAttr))

    End Sub

End Class
