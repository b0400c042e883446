' Builds and runs the FormFile dialog, which opens or saves device data as separate per-area
' files, compressed images or projects. InitDisplay sets every caption in Chinese and English,
' rebuilds the grid rows for areas 0 to mMaxArea and recreates the area check boxes.
' SelectTabPages then keeps only the tab pages that mOpt.OperType asks for. OK runs the open or
' save helper that matches the selected tab, then hides the form with mOk set; Cancel hides it
' with mOk cleared. Long work goes through BackgroundWorker1: mOper chooses the clsFile routine in
' DoWork, its Boolean result is stored in mResBack, and on success the completed handler copies
' clsFile's Opt and Dev back into mOpt and mDev and calls Report.
Partial Public Class FormFile
    Inherits Form

    Private Sub InitDisplay()
        ' Any runtime error in this method is skipped and the next statement runs, so a failure in
        ' one caption, cell or check box does not stop the rest of the setup.
        On Error Resume Next
        '-----打开镜像
        TabPageOpenImg.Text = Lang("打开镜像", "Open Image")
        LabelImg.Text = Lang("镜像包含多个区域的数据, 可选择打开的区域; " _
                              & "镜像所包含的型号信息仅供参考, 打开镜像时不会改变当前选型和选项信息", _
                              "Image contains multiple areas  data  choose the areas data to open;" & _
                              "The information and the type of  device will not change when open the image file")
        GroupBoxOpenImg.Text = Lang("镜像信息", "Image Information")
        LabelImgName.Text = Lang("镜像名称", "Image Name")
        ButtonOpenImg.Text = Lang("浏览(&B)", "&Browse")
        Label3.Text = Lang("器件型号", "Device Name")
        Label9.Text = Lang("选择区域", "Access Area")
        LabelImgNote.Text = Lang("镜像说明", "Image Footnotes")

        '-----打开工程
        TabPageOpenProject.Text = Lang("打开工程", "Open Project")
        LabelOpenProject.Text = Lang("工程包括多个区域的有效数据、器件型号、选项、统计和算法设置信息, " _
                                   & "打开工程后自动选择对应型号和设置相关设置", _
                                  "Project including multiple areas of valid data, device model, options and Settings information." & _
                                   "After opening a project automatically select the corresponding model and settings related settings")
        GroupBoxOpenProj.Text = Lang("工程信息", "Project Information")
        Label5.Text = Lang("工程名称", "Project Name")
        ButtonOpenProject.Text = Lang("浏览(B)", "&Browse")
        Label21.Text = Lang("器件型号", "Device Name")
        Label22.Text = Lang("选择区域", "Access Area")
        Label4.Text = Lang("工程说明", "Project Footnotes")

        '-----打开文件
        TabPageOpenFile.Text = Lang("打开文件", "Open File")
        LabelOpenFile.Text = Lang("该器件分成多个区域, 可分别打开文件; " _
                                    & "如果同一文件路径中的文件均采用默认扩展名, 可以自动打开全部文件。", _
                                  "Each area file can be opened separately " _
                                  & "If file in the same file paths are the default file extension, all files can be opened automatically.")
        GroupBoxOpenFile.Text = Lang("文件信息", "File Information")
        '-----保存镜像
        TabPageSaveImg.Text = Lang("保存镜像", "Save Image")
        Label14.Text = Lang("镜像包含多个区域的数据, 并压缩成为单一文件, 节省大量磁盘空间; " _
                                    & "可选择保存不同区域; 镜像是工程的简化形式", _
                               "Image contains multiple areas of data, and compressed into a single file, save a lot of disk space;" _
                               & "you can choose  to save the areas data; image is a simplified form of project")
        GroupBoxSaveImg.Text = Lang("镜像信息", "Image Information")
        Label12.Text = Lang("镜像名称", "Image Name")
        ButtonSaveImg.Text = Lang("浏览(B)", "&Browse")
        Label6.Text = Lang("器件型号", "Device Name")
        Label10.Text = Lang("选择区域", "Access Area")
        Label11.Text = Lang("镜像说明", "Image Footnotes")
        '-----保存工程
        TabPageSaveProject.Text = Lang("保存工程", "Save Project")
        Label19.Text = Lang("工程包括多个区域的数据、型号、选项和统计和算法设置信息, " _
                                    & "工程压缩保存成为单个文件; 打开工程后自动选择对应型号和完成相关设置", _
                            "Project includes multiple areas of data,types, options, and statistical and algorithmic settings, " _
                            & "save the project into a single compressed file; open the project automatically select the corresponding model and complete the relevant settings")
        GroupBoxSaveProj.Text = Lang("工程信息", "Project Information")
        Label16.Text = Lang("工程名称", "Project Name")
        ButtonSaveProj.Text = Lang("浏览(&B)", "&Browse")
        Label20.Text = Lang("器件型号", "Device Name")
        Label7.Text = Lang("选择区域", "Access Area")
        Label15.Text = Lang("工程说明", "Project Footnotes")

        '-----保存文件
        TabPageSaveFile.Text = Lang("保存文件", "Save File")
        Label1.Text = Lang("该器件分成多个区域, 可分别保存; 建议采用默认扩展名; " _
                              & "为节省磁盘空间和方便管理, 推荐使用镜像或工程保存", _
                              "The device has  more than one  area, it can be saved separately; recommended use the default extension; " _
                              & "In order to save disk space and easy of management, it is recommended to save as image file or project file.")
        GroupBox1.Text = Lang("文件信息", "File Information")

        '-----DataGridView の显示信息
        dgvOpen.Columns(0).HeaderText = Lang("选择", "Select")
        dgvOpen.Columns(1).HeaderText = Lang("区域", "Area")
        dgvOpen.Columns(2).HeaderText = Lang("大小(Hex)", "Size (Hex)")
        dgvOpen.Columns(3).HeaderText = Lang("路径", "Path")
        dgvOpen.Columns(4).HeaderText = Lang("浏览", "Browse")
        dgvSave.Columns(0).HeaderText = Lang("选择", "Select")
        dgvSave.Columns(1).HeaderText = Lang("区域", "Area")
        dgvSave.Columns(2).HeaderText = Lang("大小(Hex)", "Size (Hex)")
        dgvSave.Columns(3).HeaderText = Lang("路径", "Path")
        dgvSave.Columns(4).HeaderText = Lang("浏览", "Browse")

        dgvOpenFile_NandPartition.Columns(0).HeaderText = Lang("选择", "Select")
        dgvOpenFile_NandPartition.Columns(1).HeaderText = Lang("类型", "Type")
        dgvOpenFile_NandPartition.Columns(2).HeaderText = Lang("大小(Hex)", "Size (Hex)")
        dgvOpenFile_NandPartition.Columns(3).HeaderText = Lang("路径", "Path")
        dgvOpenFile_NandPartition.Columns(4).HeaderText = Lang("浏览", "Browse")

        ButtonOk.Text = Lang("确定(&O)", "&Ok")
        ButtonCancel.Text = Lang("取消(&X)", "Ex&it")

        Dim i As Integer
        Dim bufferFile As String
        With dgvOpen
            .Rows.Clear()
            ' mMaxArea is the highest area index, not the count, so one row is added per area. For
            ' example, mMaxArea = 4 gives five rows, indexed 0 to 4, which the loop fills.
            .Rows.Add(mMaxArea + 1)
            For i = 0 To mMaxArea
                .Item(1, i).Value = mAreaName(i)
                .Item(4, i).Value = Lang("浏览...", "Browse")
                ' Every open row starts selected with an empty size and path. Column 3 must hold a
                ' string, not Nothing, because GetOpenFileSize calls Value.ToString on it.
                .Item(0, i).Value = True
                .Item(2, i).Value = ""
                .Item(3, i).Value = ""
            Next
        End With

        With dgvSave
            .Rows.Clear()
            .Rows.Add(mMaxArea + 1)
            For i = 0 To mMaxArea
                .Item(1, i).Value = mAreaName(i)
                .Item(4, i).Value = Lang("浏览...", "Browse")
                ' Each area's buffered data lives in a file named by its index, so area 2 maps to
                ' BufferPath\buffer2.buf.
                bufferFile = mOpt.BufferPath & "\buffer" & i.ToString & ".buf"
                If IO.File.Exists(bufferFile) Then
                    ' An area with buffered data keeps its last selection from mOpt.SelectArea,
                    ' and its size column shows the buffer length in hex. For example, a 4096-byte
                    ' buffer shows "1000".
                    .Item(0, i).Value = mOpt.SelectArea(i)
                    .Item(2, i).Value = Hex(My.Computer.FileSystem.GetFileInfo(bufferFile).Length)
                Else
                    ' An area with no buffer file cannot be saved. It is unchecked, locked
                    ' read-only and shown with size 0, so the user cannot select it.
                    .Item(0, i).Value = False
                    .Item(0, i).ReadOnly = True
                    .Item(2, i).Value = 0
                End If
            Next
        End With

        ' Row 0 takes the data file and row 1 the partition table.
        With dgvOpenFile_NandPartition
            .Rows.Clear()
            ' Exactly two rows are added. Both start unchecked with a blank size and path, unlike
            ' the area grids.
            .Rows.Add(2)
            For i = 0 To 1
                .Item(4, i).Value = Lang("浏览...", "Browse")
                .Item(0, i).Value = False
                .Item(2, i).Value = ""
                .Item(3, i).Value = ""
            Next
        End With

        '-----初始化各控件的值
        TextBoxSaveImgDevice.Text = mDev.Device
        TextBoxSaveProjectDevice.Text = mDev.Device

        '----------分配CheckBox
        For i = 0 To 8
            ' Check boxes from any earlier call are detached from their group boxes before new
            ' ones are created. This loop always clears slots 0 to 8, whatever mMaxArea is.
            GroupBoxOpenImg.Controls.Remove(CheckBoxOpenImg(i))
            GroupBoxOpenProj.Controls.Remove(CheckBoxOpenProj(i))
            GroupBoxSaveImg.Controls.Remove(CheckBoxSaveImg(i))
            GroupBoxSaveProj.Controls.Remove(CheckBoxSaveProj(i))
        Next
        ' EMMC devices lay out area boxes five per row, and other devices four per row. In both
        ' cases the columns are 72 px apart and the rows 24 px apart, starting at y = 140.
        If UCase(mDev.types) = "EMMC" Then
            For i = 0 To mMaxArea
                CheckBoxOpenImg(i) = New CheckBox
                CheckBoxOpenImg(i).AutoSize = True
                ' For example, area 7 lands in row 7 \ 5 = 1 and column 7 Mod 5 = 2, which gives
                ' Top = 164 and Left = 168.
                CheckBoxOpenImg(i).Top = 140 + (i \ 5) * 24
                CheckBoxOpenImg(i).Left = 24 + (i Mod 5) * 72
                CheckBoxOpenImg(i).Text = mAreaName(i)
                GroupBoxOpenImg.Controls.Add(CheckBoxOpenImg(i))

                CheckBoxSaveImg(i) = New CheckBox
                CheckBoxSaveImg(i).AutoSize = True
                CheckBoxSaveImg(i).Top = 140 + ((i \ 5) * 24)
                CheckBoxSaveImg(i).Left = 24 + (i Mod 5) * 72
                CheckBoxSaveImg(i).Text = mAreaName(i)
                GroupBoxSaveImg.Controls.Add(CheckBoxSaveImg(i))

                CheckBoxOpenProj(i) = New CheckBox
                CheckBoxOpenProj(i).AutoSize = True
                CheckBoxOpenProj(i).Top = 140 + ((i \ 5) * 24)
                CheckBoxOpenProj(i).Left = 24 + (i Mod 5) * 72
                CheckBoxOpenProj(i).Text = mAreaName(i)
                GroupBoxOpenProj.Controls.Add(CheckBoxOpenProj(i))

                CheckBoxSaveProj(i) = New CheckBox
                CheckBoxSaveProj(i).AutoSize = True
                CheckBoxSaveProj(i).Top = 140 + ((i \ 5) * 24)
                CheckBoxSaveProj(i).Left = 24 + (i Mod 5) * 72
                CheckBoxSaveProj(i).Text = mAreaName(i)
                GroupBoxSaveProj.Controls.Add(CheckBoxSaveProj(i))
            Next
            For i = 0 To mMaxArea
                ' On EMMC the open boxes stay disabled and unchecked, while the save boxes start
                ' enabled and mirror the stored per-area selection in mOpt.SelectArea.
                CheckBoxOpenImg(i).Enabled = False
                CheckBoxOpenImg(i).Checked = False
                CheckBoxOpenProj(i).Enabled = False
                CheckBoxOpenProj(i).Checked = False
                CheckBoxSaveImg(i).Enabled = True
                CheckBoxSaveImg(i).Checked = mOpt.SelectArea(i)
                CheckBoxSaveProj(i).Enabled = True
                CheckBoxSaveProj(i).Checked = mOpt.SelectArea(i)
            Next

        Else
            For i = 0 To mMaxArea
                CheckBoxOpenImg(i) = New CheckBox
                CheckBoxOpenImg(i).AutoSize = True
                ' With four per row, area 7 falls in row 1 and column 3, which gives Top = 164 and
                ' Left = 240.
                CheckBoxOpenImg(i).Top = 140 + (i \ 4) * 24
                CheckBoxOpenImg(i).Left = 24 + (i Mod 4) * 72
                CheckBoxOpenImg(i).Text = mAreaName(i)
                GroupBoxOpenImg.Controls.Add(CheckBoxOpenImg(i))

                CheckBoxSaveImg(i) = New CheckBox
                CheckBoxSaveImg(i).AutoSize = True
                CheckBoxSaveImg(i).Top = 140 + (i \ 4) * 24
                CheckBoxSaveImg(i).Left = 24 + (i Mod 4) * 72
                CheckBoxSaveImg(i).Text = mAreaName(i)
                GroupBoxSaveImg.Controls.Add(CheckBoxSaveImg(i))

                CheckBoxOpenProj(i) = New CheckBox
                CheckBoxOpenProj(i).AutoSize = True
                CheckBoxOpenProj(i).Top = 140 + (i \ 4) * 24
                CheckBoxOpenProj(i).Left = 24 + (i Mod 4) * 72
                CheckBoxOpenProj(i).Text = mAreaName(i)
                GroupBoxOpenProj.Controls.Add(CheckBoxOpenProj(i))

                CheckBoxSaveProj(i) = New CheckBox
                CheckBoxSaveProj(i).AutoSize = True
                CheckBoxSaveProj(i).Top = 140 + (i \ 4) * 24
                CheckBoxSaveProj(i).Left = 24 + (i Mod 4) * 72
                CheckBoxSaveProj(i).Text = mAreaName(i)
                GroupBoxSaveProj.Controls.Add(CheckBoxSaveProj(i))
            Next
            '-----将所有打开文件的checkbox设为失效
            For i = 0 To mMaxArea
                CheckBoxOpenImg(i).Enabled = False
                CheckBoxOpenImg(i).Checked = False
                CheckBoxOpenProj(i).Enabled = False
                CheckBoxOpenProj(i).Checked = False
                CheckBoxSaveImg(i).Enabled = False
                CheckBoxSaveImg(i).Checked = False
                CheckBoxSaveProj(i).Enabled = False
                CheckBoxSaveProj(i).Checked = False
            Next

            '-----将所有保存文件的checkbox设为有效
            For i = 0 To mMaxArea
                ' On non-EMMC devices the stored selection is ignored: every save box is enabled
                ' and checked, overriding the reset in the loop above.
                CheckBoxSaveImg(i).Enabled = True
                CheckBoxSaveImg(i).Checked = True
                CheckBoxSaveProj(i).Enabled = True
                CheckBoxSaveProj(i).Checked = True
            Next
        End If

        TextBoxOpenImg.Text = ""
        TextBoxOpenImgDevice.Text = ""
        TextBoxOpenImgNote.Text = ""
        TextBoxSaveImg.Text = ""
        ' The save notes are pre-filled with a creation-time line holding today's short date,
        ' which the user can edit before saving.
        TextBoxSaveImgNote.Text = Lang("保存时间: ", "Creation time: ") & Now.ToShortDateString
        TextBoxOpenProj.Text = ""
        TextBoxOpenProjNote.Text = ""
        TextBoxSaveProj.Text = ""
        TextBoxSaveProjNote.Text = Lang("保存时间: ", "Creation time: ") & Now.ToShortDateString
    End Sub
    ''' <summary>
    ''' Shows only the tab pages that the requested operation needs, in a fixed order, and sets the
    ''' window title to match.
    ''' </summary>
    Private Sub SelectTabPages()
        ' With no operation type set, the method leaves the tab pages exactly as designed and
        ' changes nothing else.
        If mOpt.OperType = "" Then
            Return
        End If
        Dim i As Integer
        ' All seven pages are removed first, so only the pages added from arrPage further down
        ' remain visible.
        TabControl1.TabPages.Remove(TabPageOpenFile)
        TabControl1.TabPages.Remove(TabPageOpenImg)
        TabControl1.TabPages.Remove(TabPageOpenProject)
        TabControl1.TabPages.Remove(TabPageSaveFile)
        TabControl1.TabPages.Remove(TabPageSaveImg)
        TabControl1.TabPages.Remove(TabPageSaveProject)
        TabControl1.TabPages.Remove(TabPageOpenFile_NandPartition)
        CheckBoxNoneBuffer.Text = Lang("直接打开镜像进行编程, 不使用缓冲区", "Direct Open Image for Program")
        CheckBoxNoneBuffer.Visible = False
        ' The direct-open option starts hidden and checked. It stays checked only for the OEM
        ' values listed below, and only the open-image and open-project cases make it visible.
        CheckBoxNoneBuffer.Checked = True

        ' The hardware and motherboard versions are joined with "#" into one key. For example,
        ' HardVer "UP-818C" with MbVer "C" gives "UP-818C#C".
        Dim strArc As String = mOpt.HardVer & "#" & mOpt.MbVer
        Dim strOper As String = mOpt.OperType
        Select Case mOpt.Oem
            Case "UP", "PRGMR", "Y"
                Select Case strArc
                    Case "UP-818C#C", "UP-818E#E"
                        ' On these two models any open request becomes a plain file open, and
                        ' anything else becomes a plain file save. For example, "OpenFileImage"
                        ' ends up showing only the file page.
                        If InStr(strOper, "Open") > 0 Then
                            strOper = "OpenFile"
                        Else
                            strOper = "SaveFile"
                        End If
                    Case "UP-828E#E"
                        ' On this model, a combined project and file request also gets the image
                        ' page. "OpenFileImageProject" does not contain "OpenFileProject", so it
                        ' passes through unchanged.
                        If InStr(strOper, "OpenFileProject") > 0 Then
                            strOper = "OpenFileImageProject"
                        ElseIf InStr(strOper, "SaveFileProject") > 0 Then
                            strOper = "SaveFileImageProject"
                        End If
                End Select
            Case Else
                CheckBoxNoneBuffer.Checked = False
        End Select
        Dim arrPage As New ArrayList
        ' An operation name that matches no case adds no page, so the tab control is left empty.
        Select Case strOper
            '-----打开文件
            Case "OpenFile"
                arrPage.Add(TabPageOpenFile)
                Text = Lang("打开文件...", "Open File...")
                '-----打开镜像
            Case "OpenImage"
                arrPage.Add(TabPageOpenImg)
                CheckBoxNoneBuffer.Visible = True
                Text = Lang("打开镜像...", "Open Image...")
                '-----打开工程
            Case "OpenProject"
                arrPage.Add(TabPageOpenProject)
                CheckBoxNoneBuffer.Visible = True
                Text = Lang("打开工程...", "Open Project...")
                '-----镜像和文件都打开
            Case "OpenFileImage"
                arrPage.Add(TabPageOpenImg)
                arrPage.Add(TabPageOpenFile)
                CheckBoxNoneBuffer.Visible = True
                Text = Lang("打开镜像/文件...", "Open Image/File...")
                '-----工程和文件都打开
            Case "OpenFileProject"
                arrPage.Add(TabPageOpenProject)
                arrPage.Add(TabPageOpenFile)
                CheckBoxNoneBuffer.Visible = True
                Text = Lang("打开工程/文件...", "Open Project/File...")
                '-----工程、镜像和文件都打开
            Case "OpenFileImageProject"
                ' Pages are added in this order, project then image then file, and that order is
                ' the order of the tabs.
                arrPage.Add(TabPageOpenProject)
                arrPage.Add(TabPageOpenImg)
                arrPage.Add(TabPageOpenFile)
                CheckBoxNoneBuffer.Visible = True
                Text = Lang("打开工程/镜像/文件...", "Open Project/Image/File...")

                '----------------------------------保存文件
                '-----只保存文件
            Case "SaveFile"
                arrPage.Add(TabPageSaveFile)
                Text = Lang("保存文件...", "Save File...")
                '-----只保存镜像
            Case "SaveImage"
                arrPage.Add(TabPageSaveImg)
                Text = Lang("保存镜像...", "Save Image...")
                '-----只保存工程
            Case "SaveProject"
                arrPage.Add(TabPageSaveProject)
                Text = Lang("保存工程...", "Save Prject...")
                '-----镜像和文件都保存
            Case "SaveFileImage"
                arrPage.Add(TabPageSaveImg)
                arrPage.Add(TabPageSaveFile)
                Text = Lang("保存镜像/文件...", "Save Image/File...")
                '-----工程和文件都保存
            Case "SaveFileProject"
                arrPage.Add(TabPageSaveProject)
                arrPage.Add(TabPageSaveFile)
                Text = Lang("保存工程/文件...", "Save Project/File...")
                '-----工程、镜像和文件都保存
            Case "SaveFileImageProject"
                arrPage.Add(TabPageSaveProject)
                arrPage.Add(TabPageSaveImg)
                arrPage.Add(TabPageSaveFile)
                Text = Lang("保存工程/镜像/文件...", "Save Project/Image/File...")
        End Select
        ' The chosen pages are re-added in arrPage order after the earlier removal.
        For i = 0 To arrPage.Count - 1
            TabControl1.TabPages.Add(arrPage.Item(i))
        Next
        Refresh()
    End Sub
    ''' <summary>
    ''' Runs only after a successful background job, because mResBack is the result stored by
    ''' DoWork.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        If mResBack = False Then Exit Sub
        ' The worker operated on clsFile's own Opt and Dev, so they are copied back here before
        ' the refresh reports read them.
        mOpt = clsFile.Opt
        mDev = clsFile.Dev
        ' Report reads the requested action from mRep.Oper, so Oper is set before each call.
        ' Opening a project sends a second report to refresh the project settings as well.
        mRep.Oper = "RefreshDeviceInfo"
        Report()
        If mOper = "OpenProject" Then
            mRep.Oper = "RefreshProject"
            Report()
        End If
    End Sub
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' mOper must be set before the worker starts. An unknown value leaves mResBack unchanged
        ' from the previous job.
        Select Case mOper
            Case "CreateBuffer"
                mResBack = clsFile.CreateBuffer()
            Case "OpenImage"
                If UCase(mDev.types) = "EMMC" Then
                    ' Image and project opens share one routine. The Boolean argument selects
                    ' project mode: False for an image here, True in the project case below.
                    mResBack = clsFile.OpenImageEmmc(False)
                Else
                    mResBack = clsFile.OpenImage(False)
                End If
            Case "OpenProject"
                If UCase(mDev.types) = "EMMC" Then
                    mResBack = clsFile.OpenImageEmmc(True)
                Else
                    mResBack = clsFile.OpenImage(True)
                End If
            Case "OpenFile"
                If UCase(mDev.types) = "EMMC" Then
                    mResBack = clsFile.OpenFileEmmc()
                Else
                    ' For non-EMMC devices, an application name containing "NAND_Partition" or
                    ' "RealTek", in any letter case, is routed to the NAND partition reader
                    ' instead of the plain file reader.
                    If InStr(mOpt.AppName, "NAND_Partition", CompareMethod.Text) > 0 Then
                        mResBack = clsFile.OpenFile_NandPartition()
                    ElseIf InStr(mOpt.AppName, "RealTek", CompareMethod.Text) > 0 Then
                        mResBack = clsFile.OpenFile_NandPartition()
                    Else
                        mResBack = clsFile.OpenFile()
                    End If
                End If
            Case "OpenFile_NandPartition"
                mResBack = clsFile.OpenFile_NandPartition()
            Case "SaveImage"
                ' The save cases read their extra text from e.Argument, so RunWorkerAsync must be
                ' called with a non-null argument for them.
                mResBack = clsFile.SaveImage(False, e.Argument.ToString)
            Case "SaveProject"
                mResBack = clsFile.SaveImage(True, e.Argument.ToString)
            Case "SaveFile"
                mResBack = clsFile.SaveFile()
            Case "CalcCheckSum"
                mResBack = clsFile.CalcCheckSum()
        End Select
    End Sub
    Private Sub ButtonOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOk.Click
        ' The tab is identified by its control Name, so these strings must match the designer
        ' names. If the helper for the tab returns False, the dialog stays open so the user can
        ' correct the input.
        Select Case TabControl1.SelectedTab.Name
            Case "TabPageOpenFile"
                If OpenFile() = False Then Exit Sub
            Case "TabPageOpenImg"
                If OpenImage() = False Then Exit Sub
            Case "TabPageOpenProject"
                If OpenProject() = False Then Exit Sub
            Case "TabPageSaveFile"
                If SaveFile() = False Then Exit Sub
            Case "TabPageSaveImg"
                If SaveImage() = False Then Exit Sub
            Case "TabPageSaveProject"
                If SaveProject() = False Then Exit Sub
            Case "TabPageOpenFile_NandPartition"
                If OpenFile_NandPartition() = False Then Exit Sub
        End Select
        ' The file name collected by the helper is stored in mOpt. The form is hidden rather than
        ' closed, so the object and its result flags survive for the caller.
        mOpt.FileName = mFileName
        mOk = True
        Hide()
    End Sub
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        ' Cancel only clears the result flag and hides the form. Nothing entered on the pages is
        ' written back to mOpt.
        mOk = False
        Hide()
    End Sub
    '----------------------------显示和统计打开文件的区域、大小和信息
    Private Sub GetOpenFileSize()
        Dim i As Integer
        Dim str As String
        For i = 0 To mMaxArea
            str = dgvOpen.Item(3, i).Value.ToString
            ' Blank paths and paths to missing files are skipped, and those rows keep whatever
            ' size they showed before. For example, a 512-byte file shows "200".
            If str <> "" Then
                If IO.File.Exists(str) Then
                    dgvOpen.Item(2, i).Value = Hex(My.Computer.FileSystem.GetFileInfo(str).Length)
                End If
            End If
        Next
    End Sub
End Class
