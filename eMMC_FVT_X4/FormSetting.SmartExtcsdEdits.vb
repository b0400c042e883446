' Keeps the EXT_CSD grid and its paired check boxes and combo boxes in step, turns boot and RPMB
' size text into grid values, filters and links the NAND ID combo boxes, and loads a 512-byte
' smart-report buffer from disk. Edits in column 0 or 2 of grid rows 0 to 2 are copied to the
' matching controls. Changes to those controls are copied back to the same cells. Both directions
' are skipped while mBusy is True. The two NAND ID boxes update each other under the mChangeText
' guard. A manufacturer selection makes SetIdDevNandList refill the device list and record both
' IDs in mAppIni.
Partial Public Class FormSetting
    Inherits System.Windows.Forms.Form

    '-------------------------------------------------------------------------------
    Private Function GetBufferSmartReport() As Byte()
        ' A missing file leaves this array zero-filled, so whenever the function returns, the
        ' caller gets exactly 512 bytes.
        Dim bf(511) As Byte
        Dim fn As String
        Dim rd As Boolean

        fn = mOpt.BufferPath & "\BufferSr.buf"
        rd = My.Computer.FileSystem.FileExists(fn)
        If rd = True Then
            bf = My.Computer.FileSystem.ReadAllBytes(fn)
            ' rd is reused here to mean "wrong length". A 600-byte file is cut to its first 512
            ' bytes, and a 100-byte or empty file is padded with zeros up to 512.
            rd = (bf.Length <> 512)
            If rd = True Then
                ReDim Preserve bf(511)
            End If
        End If
        Return bf
    End Function
    Private Sub dgvSmartReport_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSmartReport.CellDoubleClick
        Dim ir As Integer

        ir = e.RowIndex
        ' A double-click on the column header arrives with RowIndex -1 and is ignored.
        If ir < 0 Then Exit Sub
        ' Columns 0 to 3 of the clicked row are shown together as slice, field, value and remark
        ' in one message box.
        MsgBox("Slice:  " & dgvSmartReport(0, ir).Value.ToString & vbCrLf & _
                "Field:  " & dgvSmartReport(1, ir).Value.ToString & vbCrLf & _
                "Value:  " & dgvSmartReport(2, ir).Value.ToString & vbCrLf & _
                "Remark:  " & dgvSmartReport(3, ir).Value.ToString)
    End Sub
    Private Sub CompareSmartReport()
        Dim lm As String

        ' Clears mCompareSmartReportBySetting before reporting. lm holds the mismatch text shown
        ' in the first message, and the second message reports a match when lm is empty.
        mCompareSmartReportBySetting = False
        lm = ""

        If lm <> "" Then
            MsgBox("比较结果: 读取的芯片数据与缓冲区的芯片数据不一致！  " & vbCrLf & _
                    "EXT_CSD-slice: 芯片 <> 缓冲区 " & vbCrLf & _
                    lm, MsgBoxStyle.Information, ModuleApp.gcAppName)
        Else
            MsgBox("比较结果: 读取的芯片数据与缓冲区的芯片数据一致。  ", MsgBoxStyle.Information, ModuleApp.gcAppName)
        End If
    End Sub
    Private Sub dgvSmartReport_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSmartReport.CellContentClick

    End Sub


    Private Sub dgvExtcsd_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvExtcsd.CellClick
    End Sub

    Private Sub dgvExtcsd_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvExtcsd.CellContentClick

    End Sub
    Private Sub dgvExtcsd_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvExtcsd.CellValueChanged
    End Sub
    Private Sub dgvExtcsd_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvExtcsd.CellEndEdit
        Dim ic As Integer
        Dim ir As Integer
        Dim ck As Boolean

        ' Ignored while mBusy is True. The control handlers below test the same flag, so neither
        ' side copies into the other while it is set.
        If mBusy = True Then Exit Sub

        ic = e.ColumnIndex
        ir = e.RowIndex
        ' Column 0 holds the enable state and column 2 the value text. For rows 0 to 2 these
        ' mirror the Checked and Text of the matching check box and combo box.
        If ic = 0 Then
            ck = False
            Select Case ir
                Case 0
                    CheckBoxExtCsd179.Checked = CType(dgvExtcsd(0, ir).Value, Boolean)
                Case 1
                    CheckBoxExtCsd177.Checked = CType(dgvExtcsd(0, ir).Value, Boolean)
                Case 2
                    CheckBoxExtCsd162.Checked = CType(dgvExtcsd(0, ir).Value, Boolean)
                ' Rows 4 to 7 act as one group: ticking or clearing any of them sets all four to
                ' the same state. Setting Value from code does not raise CellEndEdit, so these
                ' assignments do not re-enter this handler.
                Case 4, 5, 6, 7
                    ck = CType(dgvExtcsd(0, ir).Value, Boolean)
                    dgvExtcsd(0, 4).Value = ck
                    dgvExtcsd(0, 5).Value = ck
                    dgvExtcsd(0, 6).Value = ck
                    dgvExtcsd(0, 7).Value = ck
                ' Rows 8 to 10 form a second group that is kept equal in the same way.
                Case 8, 9, 10
                    ck = CType(dgvExtcsd(0, ir).Value, Boolean)
                    dgvExtcsd(0, 8).Value = ck
                    dgvExtcsd(0, 9).Value = ck
                    dgvExtcsd(0, 10).Value = ck
                Case 22
            End Select
        ElseIf ic = 2 Then
            Select Case ir
                Case 0
                    ' The combo box's TextChanged then copies the same text back into this cell
                    ' and ticks its check box unless the text is "0" or "00".
                    ComboBoxExtCsd179.Text = CType(dgvExtcsd(ic, ir).Value, String)
                Case 1
                    ComboBoxExtCsd177.Text = CType(dgvExtcsd(ic, ir).Value, String)
                Case 2
                    ComboBoxExtCsd162.Text = CType(dgvExtcsd(ic, ir).Value, String)
            End Select
        End If
    End Sub

    Private Sub ComboBoxExtCsd162_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
        ComboBoxExtCsd179.KeyPress, ComboBoxExtCsd177.KeyPress, ComboBoxExtCsd162.KeyPress
        ' Each typed character is replaced by whatever GetKeyCharHex returns, so all three EXT_CSD
        ' value boxes share one input filter.
        e.KeyChar = GetKeyCharHex(e.KeyChar)
    End Sub
    Private Sub ComboBoxExtCsd179_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxExtCsd179.SelectedIndexChanged
    End Sub
    Private Sub CheckBoxExtCsd179_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxExtCsd179.CheckedChanged
        If mBusy = True Then Exit Sub
        ' Mirrors the check box into column 0 of row 0. The handlers for rows 1 and 2 below do the
        ' same for the other two boxes.
        dgvExtcsd(0, 0).Value = CheckBoxExtCsd179.Checked
    End Sub
    Private Sub ComboBoxExtCsd179_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxExtCsd179.TextChanged
        If mBusy = True Then Exit Sub
        dgvExtcsd(2, 0).Value = ComboBoxExtCsd179.Text
        ' Any text other than "0" or "00" ticks the box, and CheckedChanged then sets column 0 of
        ' the row. For example, "48" enables the entry, and so does an empty box. Setting the text
        ' back to "0" never clears the tick.
        If ComboBoxExtCsd179.Text <> "0" And ComboBoxExtCsd179.Text <> "00" Then
            CheckBoxExtCsd179.Checked = True
        End If
    End Sub
    Private Sub CheckBoxExtCsd177_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxExtCsd177.CheckedChanged
        If mBusy = True Then Exit Sub
        dgvExtcsd(0, 1).Value = CheckBoxExtCsd177.Checked
    End Sub
    Private Sub ComboBoxExtCsd177_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxExtCsd177.TextChanged
        If mBusy = True Then Exit Sub
        dgvExtcsd(2, 1).Value = ComboBoxExtCsd177.Text
        ' Same zero test as row 0: only "0" or "00" leave the check box as it was.
        If ComboBoxExtCsd177.Text <> "0" And ComboBoxExtCsd177.Text <> "00" Then
            CheckBoxExtCsd177.Checked = True
        End If
    End Sub

    Private Sub CheckBoxExtCsd162_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxExtCsd162.CheckedChanged
        If mBusy = True Then Exit Sub
        dgvExtcsd(0, 2).Value = CheckBoxExtCsd162.Checked
    End Sub
    Private Sub ComboBoxExtCsd162_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxExtCsd162.TextChanged
        If mBusy = True Then Exit Sub
        dgvExtcsd(2, 2).Value = ComboBoxExtCsd162.Text
        If ComboBoxExtCsd162.Text <> "0" And ComboBoxExtCsd162.Text <> "00" Then
            CheckBoxExtCsd162.Checked = True
        End If
    End Sub

    Private Sub ComboBoxBootSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxBootSize.SelectedIndexChanged
    End Sub
    Private Sub ComboBoxBootSize_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxBootSize.TextChanged
        If mBusy = True Then Exit Sub
        ' The text is multiplied by 1024 and divided by 131072, which counts it in units of 128.
        ' For example, "4096" gives 32. Text that is empty, not a number or above 32767 leaves
        ' the row as it was.
        Try
            dgvExtcsd(2, 60).Value = Hex00(CByte(CInt(ComboBoxBootSize.Text) * 1024 \ 131072))
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ComboBoxRPMBSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxRPMBSize.SelectedIndexChanged
    End Sub
    Private Sub ComboBoxRPMBSize_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxRPMBSize.TextChanged
        If mBusy = True Then Exit Sub
        Try
            ' Same conversion as the boot size above, written to row 23 instead of row 60. For
            ' example, "2048" gives 2048 * 1024 \ 131072 = 16, which is passed to Hex00.
            dgvExtcsd(2, 23).Value = Hex00(CByte(CInt(ComboBoxRPMBSize.Text) * 1024 \ 131072))
        Catch ex As Exception
        End Try
    End Sub

    '-------------------------------------------------------------------------------
    Private Sub CheckBoxSetUserRel_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxSetUserRel.CheckedChanged
    End Sub
    '-------------------------------------------------------------------------------
    Private Sub ComboBoxIdManuNand_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxIdManuNand.TextChanged
        ' Manufacturer "FF" forces the device ID to "FF" and locks that box, and it also clears
        ' and locks CheckBoxCanIdError. Any other text unlocks both.
        If ComboBoxIdManuNand.Text = "FF" Then
            ' mChangeText marks that this handler is writing the other box. The device box's
            ' TextChanged, raised by the assignment below, then returns early instead of writing
            ' back into this box.
            If mChangeText = True Then Exit Sub
            mChangeText = True
            ComboBoxIdDevNand.Text = "FF"
            ComboBoxIdDevNand.Enabled = False
            CheckBoxCanIdError.Checked = False
            CheckBoxCanIdError.Enabled = False
            mChangeText = False
        Else
            ComboBoxIdDevNand.Enabled = True
            CheckBoxCanIdError.Enabled = True
        End If
    End Sub
    Private Sub ComboBoxIdDevNand_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBoxIdDevNand.KeyPress, ComboBoxIdManuNand.KeyPress
        e.KeyChar = GetKeyCharHex(e.KeyChar)
    End Sub
    Private Sub ComboBoxIdDevNand_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxIdDevNand.TextChanged
        ' Device "FF" pulls the manufacturer to "FF" under the same guard. The manufacturer
        ' handler then exits early, so the device box stays enabled. Any other device text only
        ' unlocks CheckBoxCanIdError.
        If ComboBoxIdDevNand.Text = "FF" Then
            If mChangeText = True Then Exit Sub
            mChangeText = True
            ComboBoxIdManuNand.Text = "FF"
            CheckBoxCanIdError.Checked = False
            CheckBoxCanIdError.Enabled = False
            mChangeText = False
        Else
            CheckBoxCanIdError.Enabled = True
        End If
    End Sub
    Private Sub ComboBoxIdManuNand_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxIdManuNand.SelectedIndexChanged
        ' Runs only when an item is selected from the list, so typing a manufacturer ID leaves the
        ' device list unchanged.
        SetIdDevNandList(ComboBoxIdManuNand.Text)
    End Sub
    Private Sub ComboBoxIdDevNand_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxIdDevNand.SelectedIndexChanged
    End Sub
    ''' <summary>
    ''' Fills the device-ID list for the manufacturer ID mid. A mid not named in the Select Case
    ''' leaves ids empty, and then the list, the box text and mAppIni are all left untouched.
    ''' </summary>
    Private Sub SetIdDevNandList(ByVal mid As String)
        Dim ids As New ArrayList
        Dim i, n As Integer
        Select Case mid
            Case "02"
                ids.Add("53454D30")
                ids.Add("53454D31")
                ids.Add("53454D33")
            Case "45"
                ids.Add("53454D30")
                ids.Add("53454D31")
                ids.Add("53454D33")
                ids.Add("5345D313")
            Case "11"            'TOSHIBA
                ids.Add("30303247")
                ids.Add("30303447")
                ids.Add("30303847")
                ids.Add("30313647")
                ids.Add("30333247")
                ids.Add("30363447")
                ids.Add("4D4D4330")
            Case "15"            'SAMSUNG 4分片
                ids.Add("56495330")
                ids.Add("34464541")
                ids.Add("34594D44")
                ids.Add("38574D42")
                ids.Add("41464541")
                ids.Add("41464541")
                ids.Add("414B4730")
                ids.Add("41574D42")
                ids.Add("46304B43")
                ids.Add("46355835")
                ids.Add("4A355530")
                ids.Add("4A414C30")
                ids.Add("4A4A5330")
                ids.Add("4B325530")
                ids.Add("4B355530")
                ids.Add("4B355756")
                ids.Add("4B375856")
                ids.Add("4B385530")
                ids.Add("4B385856")
                ids.Add("4B4A5330")
                ids.Add("4B4C4C30")
                ids.Add("4B545330")
                ids.Add("4B555330")
                ids.Add("4B594C30")
                ids.Add("4C355530")
                ids.Add("4D314731")
                ids.Add("4D324731")
                ids.Add("4D344731")
                ids.Add("4D344732")
                ids.Add("4D384731")
                ids.Add("4D384732")
                ids.Add("4D384734")
                ids.Add("4D414732")
                ids.Add("4D414734")
                ids.Add("4D414738")
                ids.Add("4D424734")
                ids.Add("4D424738")
                ids.Add("4D434738")
                ids.Add("4D434741")
                ids.Add("4D4C4C30")
                ids.Add("4E355530")
                ids.Add("4E35575A")
                ids.Add("4E35585A")
                ids.Add("4E395852")
                ids.Add("4E4A5330")
                ids.Add("51375853")
                ids.Add("52385831")
                ids.Add("53355530")
                ids.Add("534A5330")
                ids.Add("56495330")
                ids.Add("56335730")
                ids.Add("56545530")
                ids.Add("56555530")
                ids.Add("56594C30")
                ids.Add("565A4C30")
            Case "70"            'phison 4分片
                ids.Add("4D4D4330")
                ids.Add("4D4D4331")
                ids.Add("4D4D4333")
                ids.Add("53313130")
            Case "88"            'CommandQuest 4分片
                ids.Add("4E436172")
            Case "90"            'Hynix 4分片
                ids.Add("04643147")
                ids.Add("04643247")
                ids.Add("04643447")
                ids.Add("04643847")
                ids.Add("04653247")
                ids.Add("04653447")
                ids.Add("04653847")
                ids.Add("2058494E")
                ids.Add("48324731")
                ids.Add("4834471C")
                ids.Add("48344731")
                ids.Add("48344732")
                ids.Add("48384732")
                ids.Add("48414731")
                ids.Add("48414732")
                ids.Add("48424734")
                ids.Add("48424738")
                ids.Add("48434738")
                ids.Add("48594E49")
            Case "13"
                ids.Add("526576")
            Case "FE"           'Foresee 4分片
                ids.Add("4D4D4330")
                ids.Add("4D4D4331")
                ids.Add("4D4D4333")
                ids.Add("4D4D4336")
                ids.Add("50305858")
                ids.Add("50315858")
        End Select
        If ids.Count > 0 Then
            ComboBoxIdDevNand.Items.Clear()
            n = ids.Count - 1
            For i = 0 To n
                ComboBoxIdDevNand.Items.Add(ids(i))
            Next
            ' A manufacturer different from the one saved in mAppIni selects the first device ID
            ' of the new list. The same manufacturer restores the saved device ID, even if that ID
            ' is not in the list. In both cases both IDs are written back to mAppIni.
            If mid <> mAppIni.IdManuNand Then
                ComboBoxIdDevNand.Text = CStr(ids(0))
                mAppIni.IdDevNand = ComboBoxIdDevNand.Text
                mAppIni.IdManuNand = ComboBoxIdManuNand.Text
            Else
                ComboBoxIdDevNand.Text = mAppIni.IdDevNand
                mAppIni.IdDevNand = ComboBoxIdDevNand.Text
                mAppIni.IdManuNand = ComboBoxIdManuNand.Text
            End If
        End If
    End Sub
    '-------------------------------------------------------------------------------

#Region " App Report Event "
    ''' <summary>
    ''' Handlers of this delegate receive one report string.
    ''' </summary>
    Public Delegate Sub ReportAppEventHandler(ByVal rep As String)
#End Region
End Class
