' Moves settings in both directions between this form's controls and the shared mAppIni object,
' and keeps the user-area address fields consistent while they are edited. GetAppIni fills the
' controls from mAppIni. It builds the address and size drop-downs from preset values, the area-0
' buffer range and the size of buffer0.buf, and loads ExtCSD bytes through GetBufferExtCsd.
' SetAppIni reads the controls back, turning hex text into addresses and decimal MiB or KB text
' into byte counts, and assembles a 512-byte ExtCSD buffer for SetBufferExtCsd and mAppIni.Extcsd.
' The start-address handlers use mBusy and mBusySelect so they do not react to their own text
' changes.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Public Class FormSetting
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies every control value into mAppIni. The CInt, CLng and CByte conversions throw on text
    ''' that is not a number or does not fit, and nothing here catches that, so the caller sees the
    ''' exception.
    ''' </summary>
    Private Sub SetAppIni()
        mAppIni.CheckId = CheckBoxCheckId.Checked
        mAppIni.enErase = CheckBoxErase.Checked
        mAppIni.enBlankAfterErase = CheckBoxBlankAfterErase.Checked
        mAppIni.enProgram = CheckBoxProgram.Checked
        mAppIni.enVerify = CheckBoxVerify.Checked
        ' The checkbox holds the inverse of CanIdError: checked stores False. GetAppIni reverses
        ' this the same way.
        mAppIni.CanIdError = Not CheckBoxCanIdError.Checked
        With ComboBoxIdManuNand
            Dim StrIdManuNand As String = UCase(.Text.Trim)
            ' Empty text, "X" and "FF" all mean no ID is set and are stored as "FF". Text is
            ' upper-cased first, so "ff" and "x" also match.
            If StrIdManuNand = "" OrElse StrIdManuNand = "X" OrElse StrIdManuNand = "FF" Then
                mAppIni.IdManuNand = "FF"
            Else
                ' A single hex digit is padded to two, so "a" becomes "A" and then "0A". Longer
                ' text is stored as typed.
                If StrIdManuNand.Length = 1 Then
                    StrIdManuNand = "0" & StrIdManuNand
                End If
                mAppIni.IdManuNand = StrIdManuNand
            End If
        End With
        With ComboBoxIdDevNand
            Dim StrIdDevNand As String = UCase(.Text.Trim)
            If StrIdDevNand = "" OrElse StrIdDevNand = "X" OrElse StrIdDevNand = "FF" Then
                mAppIni.IdDevNand = "FF"
            Else
                If StrIdDevNand.Length = 1 Then
                    StrIdDevNand = "0" & StrIdDevNand
                End If
                mAppIni.IdDevNand = StrIdDevNand
            End If
        End With

        mAppIni.enVerifyAfterRead = CheckBoxVerifyAfterRead.Checked
        mAppIni.enParseDataAfterRead = CheckBoxParseDataAfterRead.Checked

        mAppIni.AcArea(0) = CheckBoxUser.Checked
        mAppIni.AcArea(1) = CheckBoxExtcsd.Checked
        mAppIni.AcArea(2) = CheckBoxBoot1.Checked
        mAppIni.AcArea(3) = CheckBoxBoot2.Checked
        mAppIni.AcArea(4) = CheckBoxRPMB.Checked
        mAppIni.AcArea(5) = CheckBoxGpp1.Checked
        mAppIni.AcArea(6) = CheckBoxGpp2.Checked
        mAppIni.AcArea(7) = CheckBoxGpp3.Checked
        mAppIni.AcArea(8) = CheckBoxGpp4.Checked
        ' If either bound is blank, the range falls back to the whole first area. For example,
        ' SizeNand(0) = 8388608 gives start "0", end "7FFFFF" and size "8".
        If ComboBoxUserStartAddress.Text = "" Or ComboBoxUserEndAddress.Text = "" Then
            ComboBoxUserStartAddress.Text = "0"
            ComboBoxUserEndAddress.Text = Hex(mDev.SizeNand(0) - 1)
            ComboBoxSelectUserSize.Text = CStr(mDev.SizeNand(0) \ 1048576)
        End If
        ' The combo text is bare hex, so "&H" is added before CLng parses it. Hex() writes it back
        ' the same way in GetAppIni.
        mAppIni.UserStartAddress = CLng("&H" & ComboBoxUserStartAddress.Text)
        mAppIni.UserEndAddress = CLng("&H" & ComboBoxUserEndAddress.Text)
        mAppIni.enReadUserAllSize = CheckBoxReadUserAllSize.Checked
        mAppIni.enEraseUserAllSize = CheckBoxEraseUserAllSize.Checked

        mAppIni.enSetBootSize = CheckBoxBootSize.Checked
        mAppIni.enSetRPMBSize = CheckBoxRPMBSize.Checked
        ' The boot and RPMB combos hold KB, so they are multiplied by 1024 to get bytes. GetAppIni
        ' divides by 1024 to show them.
        mAppIni.SetBootSize = CInt(ComboBoxBootSize.Text) * 1024
        mAppIni.SetRPMBSize = CInt(ComboBoxRPMBSize.Text) * 1024
        mAppIni.enSetUserSlc = CheckBoxSetUserSlc.Checked
        ' The SLC and GPP size combos hold MiB, so they are multiplied by 1048576 to get bytes.
        mAppIni.UserSlcSize = CLng(ComboBoxUserSlcSize.Text) * 1048576
        ' A blank SLC start address is treated as 0 so that the hex parse that follows does not
        ' fail.
        If ComboBoxUserSlcAddrStart.Text = "" Then ComboBoxUserSlcAddrStart.Text = "0"
        mAppIni.UserSlcAddrStart = CLng("&H" & ComboBoxUserSlcAddrStart.Text)
        mAppIni.enSetUserRel = CheckBoxSetUserRel.Checked

        mAppIni.enSetGppSize(0) = CheckBoxSetGpp1Size.Checked
        mAppIni.SetGppSize(0) = CLng(ComboBoxGpp1Size.Text) * 1048576 '&H100000
        mAppIni.SetGppAttr(0) = CInt(ComboBoxGpp1Attr.Text)
        mAppIni.enSetGppSlc(0) = CheckBoxSetGpp1SLC.Checked
        mAppIni.enSetGppRel(0) = CheckBoxSetGpp1Rel.Checked
        mAppIni.enSetGppSize(1) = CheckBoxSetGpp2Size.Checked
        mAppIni.SetGppSize(1) = CLng(ComboBoxGpp2Size.Text) * 1048576
        mAppIni.SetGppAttr(1) = CInt(ComboBoxGpp2Attr.Text)
        mAppIni.enSetGppSlc(1) = CheckBoxSetGpp2SLC.Checked
        mAppIni.enSetGppRel(1) = CheckBoxSetGpp2Rel.Checked
        mAppIni.enSetGppSize(2) = CheckBoxSetGpp3Size.Checked
        mAppIni.SetGppSize(2) = CLng(ComboBoxGpp3Size.Text) * 1048576
        mAppIni.SetGppAttr(2) = CInt(ComboBoxGpp3Attr.Text)
        mAppIni.enSetGppSlc(2) = CheckBoxSetGpp3SLC.Checked
        mAppIni.enSetGppRel(2) = CheckBoxSetGpp3Rel.Checked
        mAppIni.enSetGppSize(3) = CheckBoxSetGpp4Size.Checked
        mAppIni.SetGppSize(3) = CLng(ComboBoxGpp4Size.Text) * 1048576
        mAppIni.SetGppAttr(3) = CInt(ComboBoxGpp4Attr.Text)
        mAppIni.enSetGppSlc(3) = CheckBoxSetGpp4SLC.Checked
        mAppIni.enSetGppRel(3) = CheckBoxSetGpp4Rel.Checked

        ''设置模式下， Extcsd 对应的3个 Boot 容量大小
        If mAppIni.enSetBootSize Then mAppIni.Extcsd(226) = CByte(mAppIni.SetBootSize \ 131072)
        ' The RPMB size goes into byte 168 in 128 KiB (131072-byte) units, like the boot size in
        ' byte 226. For example, 512 KB = 524288 bytes gives 4. Any size over 255 units overflows
        ' CByte.
        If mAppIni.enSetRPMBSize Then mAppIni.Extcsd(168) = CByte(mAppIni.SetRPMBSize \ 131072) '/ &H20000 

        ' Column 0 of the ExtCSD grid holds the per-byte enable flags, and each row maps to a
        ' fixed ExtCSD index. Rows 3, 11–21, 23, 24 and 27 are not read here.
        mAppIni.enExtcsd(179) = dgvExtcsd.Item(0, 0).Value
        mAppIni.enExtcsd(177) = dgvExtcsd.Item(0, 1).Value
        mAppIni.enExtcsd(162) = dgvExtcsd.Item(0, 2).Value
        mAppIni.enExtcsd(136) = dgvExtcsd.Item(0, 4).Value
        mAppIni.enExtcsd(137) = dgvExtcsd.Item(0, 5).Value
        mAppIni.enExtcsd(138) = dgvExtcsd.Item(0, 6).Value
        mAppIni.enExtcsd(139) = dgvExtcsd.Item(0, 7).Value
        mAppIni.enExtcsd(140) = dgvExtcsd.Item(0, 8).Value
        mAppIni.enExtcsd(141) = dgvExtcsd.Item(0, 9).Value
        mAppIni.enExtcsd(142) = dgvExtcsd.Item(0, 10).Value
        mAppIni.enExtcsd(167) = dgvExtcsd.Item(0, 22).Value
        mAppIni.enExtcsd(171) = dgvExtcsd.Item(0, 25).Value
        mAppIni.enExtcsd(173) = dgvExtcsd.Item(0, 26).Value
        mAppIni.enExtcsd(175) = dgvExtcsd.Item(0, 28).Value
        ' A fresh buffer is all zeros, so any index not set below is zero when it is handed to
        ' SetBufferExtCsd.
        Dim BufferExtCsd(511) As Byte

        ' Bytes 226 and 168 are copied into the buffer because the Array.Copy below replaces all
        ' 512 bytes of mAppIni.Extcsd. Without this step, the sizes computed above would be lost.
        BufferExtCsd(226) = mAppIni.Extcsd(226)
        BufferExtCsd(168) = mAppIni.Extcsd(168)

        ' Column 2 holds each byte's value as hex text. For example, "1A" parses to 26. Text above
        ' FF overflows CByte.
        BufferExtCsd(179) = CByte("&H" & CStr(dgvExtcsd.Item(2, 0).Value))
        BufferExtCsd(177) = CByte("&H" & CStr(dgvExtcsd.Item(2, 1).Value))
        BufferExtCsd(162) = CByte("&H" & CStr(dgvExtcsd.Item(2, 2).Value))
        BufferExtCsd(136) = CByte("&H" & CStr(dgvExtcsd.Item(2, 4).Value))
        BufferExtCsd(137) = CByte("&H" & CStr(dgvExtcsd.Item(2, 5).Value))
        BufferExtCsd(138) = CByte("&H" & CStr(dgvExtcsd.Item(2, 6).Value))
        BufferExtCsd(139) = CByte("&H" & CStr(dgvExtcsd.Item(2, 7).Value))
        BufferExtCsd(140) = CByte("&H" & CStr(dgvExtcsd.Item(2, 8).Value))
        BufferExtCsd(141) = CByte("&H" & CStr(dgvExtcsd.Item(2, 9).Value))
        BufferExtCsd(142) = CByte("&H" & CStr(dgvExtcsd.Item(2, 10).Value))
        BufferExtCsd(167) = CByte("&H" & CStr(dgvExtcsd.Item(2, 22).Value))
        BufferExtCsd(171) = CByte("&H" & CStr(dgvExtcsd.Item(2, 25).Value))
        BufferExtCsd(173) = CByte("&H" & CStr(dgvExtcsd.Item(2, 26).Value))
        BufferExtCsd(175) = CByte("&H" & CStr(dgvExtcsd.Item(2, 28).Value))
        SetBufferExtCsd(BufferExtCsd)
        ' The whole buffer, as it stands after SetBufferExtCsd, becomes mAppIni.Extcsd.
        Array.Copy(BufferExtCsd, mAppIni.Extcsd, 512)
        If mAppIni.enSetBootSize Then
            ' The buffer ranges for areas 2 and 3 (Boot1 and Boot2, the same indices as AcArea)
            ' and 4 (RPMB) are set to 0 through size−1. For example, 4096 KB gives an end of
            ' 4194303.
            UpdateBufferIni(2, 0, mAppIni.SetBootSize - 1, False)
            UpdateBufferIni(3, 0, mAppIni.SetBootSize - 1, False)
        End If
        If mAppIni.enSetRPMBSize Then UpdateBufferIni(4, 0, mAppIni.SetRPMBSize - 1, False)

        ' Blank ExtCSD combos are filled from the buffer bytes just assembled, so the parses below
        ' always have text.
        If ComboBoxExtCsd179.Text = "" Then ComboBoxExtCsd179.Text = Hex00(BufferExtCsd(179))
        If ComboBoxExtCsd177.Text = "" Then ComboBoxExtCsd177.Text = Hex00(BufferExtCsd(177))
        If ComboBoxExtCsd162.Text = "" Then ComboBoxExtCsd162.Text = Hex00(BufferExtCsd(162))
        ' These three bytes are set after the Array.Copy, so the combo values take the place of
        ' the grid values that were copied for the same indices.
        mAppIni.Extcsd(179) = CByte("&H" & ComboBoxExtCsd179.Text)
        mAppIni.Extcsd(177) = CByte("&H" & ComboBoxExtCsd177.Text)
        mAppIni.Extcsd(162) = CByte("&H" & ComboBoxExtCsd162.Text)
    End Sub

    ''' <summary>
    ''' Loads the form from mAppIni. It also rebuilds the address and size drop-down lists and
    ''' reloads ExtCSD bytes into both the grid and mAppIni.Extcsd.
    ''' </summary>
    Private Sub GetAppIni()
        CheckBoxCheckId.Checked = mAppIni.CheckId
        CheckBoxErase.Checked = mAppIni.enErase
        CheckBoxBlankAfterErase.Checked = mAppIni.enBlankAfterErase
        CheckBoxProgram.Checked = mAppIni.enProgram
        CheckBoxVerify.Checked = mAppIni.enVerify

        ' Copy mode can be selected only when the device name contains "(HSCT)" or "(CT)". The
        ' tooltip text differs in each case.
        If InStr(mDev.Device, "(HSCT)") <= 0 And InStr(mDev.Device, "(CT)") <= 0 Then
            CheckBoxCopyMode.Enabled = False
            ToolTip1.SetToolTip(CheckBoxCopyMode, Lang("非指定选型不可选择[拷贝模式]", ""))
        Else
            CheckBoxCopyMode.Enabled = True
            ToolTip1.SetToolTip(CheckBoxCopyMode, Lang("请确认已插入存储卡到拷贝适配器后再选择[拷贝模式]", ""))
        End If

        ComboBoxIdManuNand.Text = mAppIni.IdManuNand
        ComboBoxIdDevNand.Text = mAppIni.IdDevNand
        ' When both IDs are "FF", the ID check has no values to compare, so the device-ID combo
        ' and the ID-error checkbox are disabled and the checkbox is cleared.
        If mAppIni.IdManuNand = "FF" And mAppIni.IdDevNand = "FF" Then
            ComboBoxIdDevNand.Enabled = False
            CheckBoxCanIdError.Checked = False
            CheckBoxCanIdError.Enabled = False
        Else
            ComboBoxIdDevNand.Enabled = True
            CheckBoxCanIdError.Checked = Not mAppIni.CanIdError
            CheckBoxCanIdError.Enabled = True
        End If

        CheckBoxVerifyAfterRead.Checked = mAppIni.enVerifyAfterRead
        CheckBoxParseDataAfterRead.Checked = mAppIni.enParseDataAfterRead

        CheckBoxUser.Checked = mAppIni.AcArea(0)
        CheckBoxExtcsd.Checked = mAppIni.AcArea(1)
        CheckBoxBoot1.Checked = mAppIni.AcArea(2)
        CheckBoxBoot2.Checked = mAppIni.AcArea(3)
        CheckBoxRPMB.Checked = mAppIni.AcArea(4)
        CheckBoxGpp1.Checked = mAppIni.AcArea(5)
        CheckBoxGpp2.Checked = mAppIni.AcArea(6)
        CheckBoxGpp3.Checked = mAppIni.AcArea(7)
        CheckBoxGpp4.Checked = mAppIni.AcArea(8)
        ' When an image name is set, the User, ExtCSD and Boot1 areas are forced on, whatever
        ' AcArea says.
        If mOpt.ImageName <> "" Then
            CheckBoxUser.Checked = True
            CheckBoxExtcsd.Checked = True
            CheckBoxBoot1.Checked = True
        End If

        ' collSize and collSizeBuf are parallel lists, with entries always added in pairs: an end
        ' address and its size in MiB from a start of 0. For example, "3FFFFFF" pairs with 64
        ' because (0x3FFFFFF+1)/1048576 = 64.
        Dim coll As New Collections.ArrayList
        Dim collSize As New Collections.ArrayList
        Dim collSizeBuf As New Collections.ArrayList

        coll.Add("0") : collSize.Add("FFFFF") : collSizeBuf.Add("1")
        collSize.Add("7FFFFF") : collSizeBuf.Add("8")
        collSize.Add("3FFFFFF") : collSizeBuf.Add("64")
        collSize.Add("7FFFFFF") : collSizeBuf.Add("128")
        collSize.Add("FFFFFFF") : collSizeBuf.Add("256") '256
        collSize.Add("1FFFFFFF") : collSizeBuf.Add("512")
        collSize.Add("3FFFFFFF") : collSizeBuf.Add("1024")
        collSize.Add("7FFFFFFF") : collSizeBuf.Add("2048")
        collSize.Add("FFFFFFFF") : collSizeBuf.Add("4096")
        collSize.Add("1FFFFFFFF") : collSizeBuf.Add("8192")
        collSize.Add("3FFFFFFFF") : collSizeBuf.Add("16384")
        collSize.Add("7FFFFFFFF") : collSizeBuf.Add("32768")
        collSize.Add("FFFFFFFFF") : collSizeBuf.Add("65536")
        Dim UserButterStartAddress As Long = 0
        Dim UserButterEndAddress As Long = 0
        ' The range stored for area 0 is offered as extra choices when it is not already listed.
        ' Its end is skipped when it is 0.
        ReadBufferIni(0, UserButterStartAddress, UserButterEndAddress)
        If Not coll.Contains(Hex(UserButterStartAddress)) Then
            coll.Add(Hex(UserButterStartAddress))
        End If
        If UserButterEndAddress <> 0 Then
            If Not collSize.Contains(Hex(UserButterEndAddress)) Then
                collSize.Add(Hex(UserButterEndAddress))
                ' Only the end address is checked for duplicates, and its paired size is (end+1)
                ' in whole MiB.
                collSizeBuf.Add(((UserButterEndAddress + 1) \ 1048576).ToString)
            End If
        End If
        ' The length of buffer0.buf in the buffer folder becomes another end/size pair. Files
        ' under 1 MiB are ignored. For example, 3 MiB + 512 bytes gives the end Hex(length−1) and
        ' the size 3.
        Dim ImageSize As Long = FileIO.FileSystem.GetFileInfo(mOpt.BufferPath & "\buffer0.buf").Length
        If ImageSize >= 1048576 Then
            If Not collSize.Contains(Hex(ImageSize - 1)) Then
                collSize.Add(Hex(ImageSize - 1))
                collSizeBuf.Add((ImageSize \ 1048576).ToString)
            End If
        End If

        CheckBoxReadUserAllSize.Checked = mAppIni.enReadUserAllSize
        CheckBoxEraseUserAllSize.Checked = mAppIni.enEraseUserAllSize
        Dim i As Integer

        ComboBoxUserStartAddress.Items.Clear()
        For i = 0 To coll.Count - 1
            ComboBoxUserStartAddress.Items.Add(coll(i))
        Next
        ComboBoxUserEndAddress.Items.Clear()
        For i = 0 To collSize.Count - 1
            ComboBoxUserEndAddress.Items.Add(collSize(i))
        Next
        ComboBoxSelectUserSize.Items.Clear()
        For i = 0 To collSizeBuf.Count - 1
            ComboBoxSelectUserSize.Items.Add(collSizeBuf(i))
        Next
        ' The current range is shown after the lists are filled. The size is (end − start + 1) in
        ' whole MiB; for example, start 0 and end 7FFFFF show 8.
        ComboBoxUserStartAddress.Text = Hex(mAppIni.UserStartAddress)
        ComboBoxUserEndAddress.Text = Hex(mAppIni.UserEndAddress)
        ComboBoxSelectUserSize.Text = Format((mAppIni.UserEndAddress - mAppIni.UserStartAddress + 1) \ 1048576, "#0")

        CheckBoxBootSize.Checked = mAppIni.enSetBootSize
        CheckBoxRPMBSize.Checked = mAppIni.enSetRPMBSize
        ComboBoxBootSize.Text = (mAppIni.SetBootSize \ 1024).ToString
        ComboBoxRPMBSize.Text = (mAppIni.SetRPMBSize \ 1024).ToString


        CheckBoxSetUserSlc.Checked = mAppIni.enSetUserSlc
        ComboBoxUserSlcSize.Text = CStr(mAppIni.UserSlcSize \ 1048576)
        ComboBoxUserSlcAddrStart.Text = Hex(mAppIni.UserSlcAddrStart)
        CheckBoxSetUserRel.Checked = mAppIni.enSetUserRel

        CheckBoxSetGpp1Size.Checked = mAppIni.enSetGppSize(0)
        ComboBoxGpp1Size.Text = CStr(mAppIni.SetGppSize(0) \ 1048576)
        ComboBoxGpp1Attr.Text = CStr(mAppIni.SetGppAttr(0))
        CheckBoxSetGpp1SLC.Checked = mAppIni.enSetGppSlc(0)
        CheckBoxSetGpp2Size.Checked = mAppIni.enSetGppSize(1)
        ComboBoxGpp2Size.Text = CStr(mAppIni.SetGppSize(1) \ 1048576)
        ComboBoxGpp2Attr.Text = CStr(mAppIni.SetGppAttr(1))
        CheckBoxSetGpp2SLC.Checked = mAppIni.enSetGppSlc(1)
        CheckBoxSetGpp3Size.Checked = mAppIni.enSetGppSize(2)
        ComboBoxGpp3Size.Text = CStr(mAppIni.SetGppSize(2) \ 1048576)
        ComboBoxGpp3Attr.Text = CStr(mAppIni.SetGppAttr(2))
        CheckBoxSetGpp3SLC.Checked = mAppIni.enSetGppSlc(2)
        CheckBoxSetGpp4Size.Checked = mAppIni.enSetGppSize(3)
        ComboBoxGpp4Size.Text = CStr(mAppIni.SetGppSize(3) \ 1048576)
        ComboBoxGpp4Attr.Text = CStr(mAppIni.SetGppAttr(3))
        CheckBoxSetGpp4SLC.Checked = mAppIni.enSetGppSlc(3)

        ' ExtCSD bytes are loaded through GetBufferExtCsd, shown through DisplayExtCsd and then
        ' copied whole into mAppIni.Extcsd.
        Dim BufferExtCsd(511) As Byte
        GetBufferExtCsd(BufferExtCsd)
        DisplayExtCsd(BufferExtCsd)


        Array.Copy(BufferExtCsd, mAppIni.Extcsd, 512)

        ' The three separate ExtCSD controls take their enable flags from mAppIni and their values
        ' from the loaded buffer, formatted through Hex00.
        CheckBoxExtCsd179.Checked = mAppIni.enExtcsd(179)
        ComboBoxExtCsd179.Text = Hex00(BufferExtCsd(179))
        CheckBoxExtCsd177.Checked = mAppIni.enExtcsd(177)
        ComboBoxExtCsd177.Text = Hex00(BufferExtCsd(177))
        CheckBoxExtCsd162.Checked = mAppIni.enExtcsd(162)
        ComboBoxExtCsd162.Text = Hex00(BufferExtCsd(162))
    End Sub

    Private Sub DataGridView1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Any key that is not a hex digit is replaced with the null character.
        If InStr("0123456789ABCDEFabcdef", e.KeyChar) = 0 Then e.KeyChar = Chr(&H0)
    End Sub

    Private Sub ButtonReadExtCsd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Starts the "ReadFlash" operation through AppComm.
        AppComm("ReadFlash")
    End Sub

    Private Sub ButtonWriteExtCsd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Starts the "AutoProgram" operation through AppComm.
        AppComm("AutoProgram")
    End Sub

    Private Sub ComboBoxUserStartAddress_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
        ComboBoxUserStartAddress.KeyPress, _
        ComboBoxUserEndAddress.KeyPress
        ' The address combos accept only what GetKeyCharHex lets through, because their text is
        ' parsed as hex.
        e.KeyChar = GetKeyCharHex(e.KeyChar)
    End Sub

    Private Sub ComboBoxSelectUserSize_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
        ComboBoxSelectUserSize.KeyPress, _
        ComboBoxUserSlcSize.KeyPress, _
        ComboBoxBootSize.KeyPress, _
        ComboBoxRPMBSize.KeyPress, _
        ComboBoxGpp1Size.KeyPress, _
        ComboBoxGpp2Size.KeyPress, _
        ComboBoxGpp3Size.KeyPress, _
        ComboBoxGpp4Size.KeyPress
        ' The size combos hold decimal MiB or KB, so key presses are filtered through
        ' GetKeyCharNumeral.
        e.KeyChar = GetKeyCharNumeral(e.KeyChar)
    End Sub

    Private Sub ComboBoxUserStartAddress_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxUserStartAddress.SelectedIndexChanged

    End Sub
    ''' <summary>
    ''' Keeps the start address at or below the end address and updates the MiB size field as the
    ''' user types.
    ''' </summary>
    Private Sub ComboBoxUserStartAddress_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxUserStartAddress.TextChanged

        If mBusy Then Exit Sub

        ' This handler sets ComboBoxUserStartAddress.Text itself, which raises TextChanged again.
        ' The mBusySelect flag stops that nested call from running the logic twice.
        If mBusySelect = True Then Exit Sub
        mBusySelect = True
        Try


            ' Empty text becomes "0" so the hex parse succeeds. SelectAll lets the next keystroke
            ' replace the "0".
            If ComboBoxUserStartAddress.Text = "" Then
                ComboBoxUserStartAddress.Text = "0"
                ComboBoxUserStartAddress.SelectAll()
            End If

            If ComboBoxUserStartAddress.Text = "00" Then
                ComboBoxUserStartAddress.Text = "0"
            End If

            Dim UserStartAddress, UserEndAddress, UserSize As Long
            UserStartAddress = CLng("&H" & ComboBoxUserStartAddress.Text)
            UserEndAddress = CLng("&H" & ComboBoxUserEndAddress.Text)

            ' A start past the end is pulled back to 1 MiB before the end, or to 0 when that would
            ' not be positive. For example, end 7FFFFF with start 900000 gives 7FFFFF − 100000 + 1
            ' = 700000.
            If UserStartAddress > UserEndAddress Then
                If UserEndAddress - &H100000 + 1 > 0 Then
                    UserStartAddress = UserEndAddress - &H100000 + 1
                Else
                    UserStartAddress = 0
                End If
            End If

            ' The text is rewritten only when the value changed, so what the user typed is left
            ' alone otherwise.
            If UserStartAddress <> CLng("&H" & ComboBoxUserStartAddress.Text) Then
                ComboBoxUserStartAddress.Text = Hex(UserStartAddress)
            End If
            ' The size is whole MiB, rounded down. For example, start 700000 and end 7FFFFF give
            ' 1.
            UserSize = (UserEndAddress - UserStartAddress + 1) \ 1048576


            If UserSize >= 0 Then
                ComboBoxSelectUserSize.Text = Format(UserSize, "#0")
            End If
            ' Choosing a range by hand clears the read-whole-user-area option.
            CheckBoxReadUserAllSize.Checked = False
        Catch ex As Exception
        End Try
        ' This is reached whether or not parsing failed, because the Catch swallows the exception,
        ' so the guard is always released.
        mBusySelect = False

    End Sub
    ''' <summary>
    ''' When focus leaves the start combo, it rounds the start down to a 1 MiB boundary and resets
    ''' it to 0 if it is negative or if the range would be shorter than 1 MiB.
    ''' </summary>
    Private Sub ComboBoxUserStartAddress_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxUserStartAddress.LostFocus
        Dim UserStartAddress, UserEndAddress As Long
        Try
            UserStartAddress = CLng("&H" & ComboBoxUserStartAddress.Text)
            UserEndAddress = CLng("&H" & ComboBoxUserEndAddress.Text)

            If UserStartAddress Mod &H100000 > 0 Then
                ' For example, 180000 rounds down to 100000.
                UserStartAddress = (UserStartAddress \ 1048576) * 1048576
            End If

            ' The range must span at least 1 MiB. For example, start 700000 with end 7FFFFF is
            ' kept, because 700000 + FFFFF = 7FFFFF, but end 7FFFFE resets the start to 0.
            If UserStartAddress < 0 OrElse UserEndAddress < UserStartAddress + 1048576 - 1 Then UserStartAddress = 0

            ' Changing the text here raises TextChanged, whose handler then recomputes the size
            ' field.
            If UserStartAddress <> CLng("&H" & ComboBoxUserStartAddress.Text) Then
                ComboBoxUserStartAddress.Text = Hex(UserStartAddress)
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub ComboBoxUserEndAddress_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxUserEndAddress.SelectedIndexChanged

    End Sub

End Class
