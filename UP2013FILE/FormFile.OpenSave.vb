' Lets the user choose data files, images and projects to open or save, and checks those choices
' before any transfer starts. Browse handlers fill the grids and text boxes with paths. OpenFile,
' SaveFile, OpenImage, OpenProject, SaveImage, SaveProject and OpenFile_NandPartition then read
' those controls into the shared fields mFileName, mSelectArea, mOpt and mOper. Each of them hands
' mOpt and mFileName to clsFile before calling BackgroundWorker1.RunWorkerAsync, so the worker
' sees the operation and selection just set. Index i in mFileName and mSelectArea always refers to
' the same area as grid row i.
Imports System.IO
Imports UP2013Module.ModuleDLL
Imports UP2013Module.ProcessingThread


Partial Public Class FormFile
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Finds files that share the chosen file's folder and base name but carry another area's
    ''' extension, and puts their paths in column 3. Column 0 of each row is then checked when its
    ''' column 3 holds any path. For example, choosing C:\d\fw.bin for row 2 probes C:\d\fw.&lt;area
    ''' name&gt; for every other row. A path left in a row from an earlier pick stays and keeps that
    ''' row checked. The caller writes the chosen row's own path after this returns.
    ''' </summary>
    Private Sub GetOpenFilename(ByVal fn As String, ByVal rowindex As Integer)
        Dim dn As String
        Dim fname As String

        dn = System.IO.Path.GetDirectoryName(fn)
        ' GetDirectoryName keeps the trailing backslash for a root folder such as "C:\", so it is
        ' removed here to avoid a doubled separator when the name is joined.
        If Strings.Right(dn, 1) = "\" Then
            dn = Strings.Left(dn, dn.Length - 1)
        End If

        fname = System.IO.Path.GetFileNameWithoutExtension(fn)
        For i As Integer = 0 To mMaxArea
            If i = rowindex Then
                dgvOpen.Item(0, i).Value = True
            Else
                Dim ns As String
                ns = dn & "\" & fname & "." & mAreaName(i)
                If System.IO.File.Exists(ns) = True Then
                    dgvOpen.Item(3, i).Value = ns
                End If
                ' Calls ToString on the cell value, so every column-3 cell must already hold a
                ' value, such as an empty string.
                If dgvOpen.Item(3, i).Value.ToString = "" Then
                    dgvOpen.Item(0, i).Value = False
                Else
                    dgvOpen.Item(0, i).Value = True
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Column 4 is the browse button, and the clicked row index selects the area whose title and
    ''' filter are used.
    ''' </summary>
    Private Sub dgvOpen_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvOpen.CellContentClick
        Dim titles() As String
        Dim filterstr() As String
        Dim fn As String
        If e.ColumnIndex = 4 Then
            ' The arrays hold indexes 0 to 8 and are indexed directly by e.RowIndex.
            ReDim titles(8)
            ReDim filterstr(8)
            For i As Integer = 0 To mMaxArea
                titles(i) = Lang("打开" & mAreaName(i) & "数据文件", "Open " & mAreaName(i) & " data file")
                ' For an area named ABC the filter becomes "All file|*.*|ABC file|*.ABC|Bin
                ' file|*.bin", with All file as the first entry.
                filterstr(i) = "All file|*.*|" & mAreaName(i) & " file|*." & mAreaName(i) & "|Bin file|*.bin"
            Next
            OpenFileDialog1.Reset()
            OpenFileDialog1.Title = titles(e.RowIndex)
            OpenFileDialog1.Filter = filterstr(e.RowIndex)
            If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                fn = OpenFileDialog1.FileName
                ' A file is applied only when ParseFileFormats accepts it. The sibling search runs
                ' first, then the row's own path is written. Resetting the back color clears the
                ' red that OpenFile sets on a missing file.
                If (ParseFileFormats(fn)) Then
                    GetOpenFilename(fn, e.RowIndex)
                    dgvOpen.Item(3, e.RowIndex).Value = fn
                    dgvOpen.Item(3, e.RowIndex).Style.BackColor = dgvOpen.DefaultCellStyle.BackColor
                    GetOpenFileSize()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns False only when the user declines the prompt. A file is questioned only when its
    ''' extension is .PROJ or .IMG in any letter case and clsFile.DecodeImageFormat returns True for
    ''' it. Every other file returns True.
    ''' </summary>
    Private Function ParseFileFormats(ByVal fn As String) As Boolean
        Dim ext As String
        ext = UCase(My.Computer.FileSystem.GetFileInfo(fn).Extension)

        If ext = ".PROJ" Or ext = ".IMG" Then
            If (clsFile.DecodeImageFormat(fn) = True) Then
                If ext = ".PROJ" Then
                    If MsgBox(Lang("选择的文件是工程格式(*.proj)!  " & vbCrLf & "是否继续打开为数据文件？  ", "The selected file is the project file format(*.proj). " & vbCrLf & "Are you continue to open the file? "), vbYesNo + vbInformation, Lang("打开文件...", "Open data file...")) = vbNo Then Return False
                ElseIf ext = ".IMG" Then
                    If MsgBox(Lang("选择的文件是镜像格式(*.img)!  " & vbCrLf & "是否继续打开为数据文件？  ", "The selected file is the image file format(*.img). " & vbCrLf & "Are you continue to open the file? "), vbYesNo + vbInformation, Lang("打开文件...", "Open data file...")) = vbNo Then Return False
                End If
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Builds one output path per area in a folder named after the chosen file. For example,
    ''' D:\out\fw.bin creates D:\out\fw and gives paths D:\out\fw\fw.&lt;area name&gt;. Choosing
    ''' D:\out\fw\fw.bin keeps D:\out\fw, because that folder already ends with fw. A row gets a
    ''' path only when buffer&lt;i&gt;.buf exists in mOpt.BufferPath, so areas with no buffered data
    ''' keep their earlier column-3 value.
    ''' </summary>
    Private Sub SetSaveFilename(ByVal filename As String, ByVal rowindex As Integer)
        Dim fname, dn As String
        Dim ns As String

        dn = System.IO.Path.GetDirectoryName(filename)
        If Strings.Right(dn, 1) = "\" Then
            dn = Strings.Left(dn, dn.Length - 1)
        End If
        fname = System.IO.Path.GetFileNameWithoutExtension(filename)
        ' The comparison ignores case and looks only at the trailing characters of the folder
        ' path, as many as the base name has.
        If UCase(Strings.Right(dn, fname.Length)) <> UCase(fname) Then
            dn = dn & "\" & fname
            My.Computer.FileSystem.CreateDirectory(dn)
        End If

        For i As Integer = 0 To mMaxArea
            If System.IO.File.Exists(mOpt.BufferPath & "\" & "buffer" & i.ToString & ".buf") = True Then
                ns = dn & "\" & fname & "." & mAreaName(i)
                dgvSave.Item(3, i).Value = ns
            End If
        Next
    End Sub

    ''' <summary>
    ''' Unlike the open grid, the save filter has no All file entry. The chosen name itself is not
    ''' written to the row; SetSaveFilename derives every row's path from it.
    ''' </summary>
    Private Sub dgvSave_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSave.CellContentClick
        Dim titles() As String
        Dim filterstr() As String
        Dim fn As String
        If e.ColumnIndex = 4 Then
            ReDim titles(8)
            ReDim filterstr(8)
            For i As Integer = 0 To mMaxArea
                titles(i) = Lang("保存" & mAreaName(i) & "到数据文件", "Save " & mAreaName(i) & " to data file")
                filterstr(i) = mAreaName(i) & " file|*." & mAreaName(i) & "|Bin file|*.bin"
            Next
            SaveFileDialog1.Title = titles(e.RowIndex)
            SaveFileDialog1.Filter = filterstr(e.RowIndex)
            If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                fn = SaveFileDialog1.FileName
                SetSaveFilename(fn, e.RowIndex)
            End If
        End If

    End Sub

    Private Sub TextBoxOpenDevice_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxOpenDevice.KeyPress
        ' Replacing the typed character with Chr(0) discards keyboard input, so the box can only
        ' be filled from code.
        e.KeyChar = Chr(0)
    End Sub


    ''' <summary>
    ''' Only records the chosen path in TextBoxSaveImg. SaveImage reads that text later.
    ''' </summary>
    Private Sub ButtonSaveImg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSaveImg.Click
        Dim fn As String

        SaveFileDialog1.Reset()
        SaveFileDialog1.Title = "保存镜像文件"
        SaveFileDialog1.Filter = "Image File|*.img"
        If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            fn = SaveFileDialog1.FileName
            TextBoxSaveImg.Text = fn
        End If

    End Sub

    ''' <summary>
    ''' Returns False without starting the worker when no name is entered or CheckDiskFreeSpace
    ''' fails for the target and buffer0.buf. The image path goes in mFileName(0), and the note text
    ''' is passed as the worker argument.
    ''' </summary>
    Private Function SaveImage() As Boolean
        Dim i As Integer

        If TextBoxSaveImg.Text = "" Then
            MsgBox(Lang("没有选择文件名！", "Didn't choose the file name."), vbExclamation Or vbOKOnly, Text)
            Return False
        End If

        If CheckDiskFreeSpace(TextBoxSaveImg.Text, mOpt.BufferPath & "\buffer0.buf") = False Then
            Return False
        End If

        mFileName(0) = TextBoxSaveImg.Text
        clsFile.FileName = mFileName
        mOper = "SaveImage"
        For i = 0 To mMaxArea
            ' mSelectArea must be filled before it is copied into mOpt and mOpt into clsFile, or
            ' the worker would save the previous selection.
            mSelectArea(i) = CheckBoxSaveImg(i).Checked
        Next
        mOpt.SelectArea = mSelectArea
        clsFile.Opt = mOpt
        BackgroundWorker1.RunWorkerAsync(TextBoxSaveImgNote.Text)

        Return True
    End Function

    ''' <summary>
    ''' Same steps as SaveImage, but uses the project controls and sets mOper to SaveProject.
    ''' </summary>
    Private Function SaveProject() As Boolean
        Dim i As Integer

        If TextBoxSaveProj.Text = "" Then
            MsgBox(Lang("没有选择文件名！", "Didn't choose the file name."), vbExclamation Or vbOKOnly, Text)
            Return False
        End If

        If CheckDiskFreeSpace(TextBoxSaveProj.Text, mOpt.BufferPath & "\buffer0.buf") = False Then
            Return False
        End If

        mFileName(0) = TextBoxSaveProj.Text
        clsFile.FileName = mFileName
        mOper = "SaveProject"
        For i = 0 To mMaxArea
            mSelectArea(i) = CheckBoxSaveProj(i).Checked
        Next
        mOpt.SelectArea = mSelectArea
        clsFile.Opt = mOpt
        BackgroundWorker1.RunWorkerAsync(TextBoxSaveProjNote.Text)

        Return True
    End Function

    ''' <summary>
    ''' Reads the image header through clsFile.GetImageInfo, whose ByRef arguments return the area
    ''' count, image count, model, device, length, note and area flags. The file is rejected on a
    ''' format error, when it holds no image, or when its model differs from mDev.types without
    ''' regard to case.
    ''' </summary>
    Private Sub ButtonOpenImg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOpenImg.Click
        Dim fn As String
        Dim sel() As Boolean
        Dim dev As String
        Dim model As String
        Dim note As String
        Dim len As Long
        Dim nimage, totalarea, ah As Integer

        OpenFileDialog1.Reset()
        OpenFileDialog1.Title = Lang("打开镜像", "Open Image")
        OpenFileDialog1.Filter = "Image File|*.img|Project File|*.proj"
        If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            fn = OpenFileDialog1.FileName
            ' Cleared first so that a rejected file leaves the box empty and the later File.Exists
            ' check in OpenImage fails.
            TextBoxOpenImg.Text = ""
            ' GetImageInfo reads the file named in clsFile.FileName, so the path is stored in
            ' mFileName(0) before the call.
            mFileName(0) = fn
            clsFile.FileName = mFileName
            model = ""
            dev = ""
            note = ""
            ' Sized 0 to 8 to receive one flag per area from GetImageInfo.
            ReDim sel(8)
            If clsFile.GetImageInfo(totalarea, nimage, model, dev, len, ah, note, sel) = False Then
                MsgBox(Lang("镜像格式错误.", "Image format error."), vbExclamation Or vbOKOnly, Text)
                Exit Sub
            End If

            If nimage = 0 Then
                MsgBox(Lang("指定文件仅为分区表, 不包含数据", "The specified file is only the partition table, does not contain data."), vbExclamation Or vbOKOnly, Text)
                Exit Sub
            End If

            If UCase(model) <> UCase(mDev.types) Then
                MsgBox(Lang("镜像所包含的器件类型与当前器件类型不符", "Project contains the device type does not accord with the current device type."), vbExclamation Or vbOKOnly, Text)
                Exit Sub
            End If

            TextBoxOpenImg.Text = fn
            ' Only areas present in the image are checked and enabled. Check boxes for the other
            ' areas keep their earlier state.
            For i As Integer = 0 To mMaxArea
                If sel(i) = True Then
                    CheckBoxOpenImg(i).Checked = True
                    CheckBoxOpenImg(i).Enabled = True
                End If
            Next
            TextBoxOpenImgDevice.Text = dev
            TextBoxOpenImgNote.Text = note
        End If
    End Sub

    ''' <summary>
    ''' Sets only mOper and refreshes none of mOpt, so the worker uses whatever options were last
    ''' given to clsFile.
    ''' </summary>
    Public Sub CreateBuffer()
        mOper = "CreateBuffer"
        BackgroundWorker1.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' With force, all nine entries 0 to 8 are selected, whatever mMaxArea is. Otherwise the
    ''' current mSelectArea is sent unchanged.
    ''' </summary>
    Public Sub CalcCheckSum(ByVal force As Boolean)
        mOper = "CalcCheckSum"
        If force = True Then
            For j As Integer = 0 To 8
                mSelectArea(j) = True
            Next
        End If
        mOpt.SelectArea = mSelectArea
        clsFile.Opt = mOpt
        BackgroundWorker1.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Needs at least one checked row and at least one row with a path, though not necessarily the
    ''' same row. Each checked row whose file exists becomes a selected area. A missing file is
    ''' reported, deselected and shown red, and the worker still starts with the rest.
    ''' </summary>
    Public Function OpenFile() As Boolean
        Dim fn As String
        Dim i As Integer
        For i = 0 To mMaxArea
            If dgvOpen.Item(0, i).Value.ToString = "True" Then Exit For
        Next
        ' When no row matches, the For loop runs to completion and leaves i at mMaxArea + 1, which
        ' is what this test detects.
        If i > mMaxArea Then MsgBox(Lang("未选择文件！", "Not select file."), vbExclamation Or vbOKOnly, Text) : Return False
        For i = 0 To mMaxArea
            If dgvOpen.Item(3, i).Value.ToString <> "" Then Exit For
        Next
        If i > mMaxArea Then MsgBox(Lang("未打开文件！", "Not open file."), vbExclamation Or vbOKOnly, Text) : Return False

        ' Clears all nine selection flags, so areas not chosen below stay False.
        Array.Clear(mSelectArea, 0, 9)
        For i = 0 To mMaxArea
            If dgvOpen.Item(0, i).Value.ToString = "True" Then
                fn = dgvOpen.Item(3, i).Value.ToString
                If fn <> "" Then
                    If System.IO.File.Exists(fn) = True Then
                        mSelectArea(i) = True
                        mFileName(i) = fn
                    Else
                        MsgBox(Lang("未找到文件！", "File does not exist.") & vbCrLf & fn, vbInformation Or vbOKOnly, Text)
                        mSelectArea(i) = False
                        mFileName(i) = ""
                        dgvOpen.Item(3, i).Style.BackColor = Color.Red
                    End If
                End If
            End If
        Next

        mOper = "OpenFile"
        ' Resets image, project and no-buffer settings so the worker works from the per-area
        ' files.
        mOpt.NoneBuffer = False
        mOpt.ImageName = ""
        mOpt.ProjectName = ""
        mOpt.FileName = mFileName
        mOpt.SelectArea = mSelectArea
        clsFile.Opt = mOpt
        clsFile.FileName = mFileName
        BackgroundWorker1.RunWorkerAsync()
        Return True
    End Function

    ''' <summary>
    ''' Mirrors OpenFile but skips the existence check, because the target files may not exist yet.
    ''' </summary>
    Public Function SaveFile() As Boolean
        Dim fn As String
        Dim i As Integer
        For i = 0 To mMaxArea
            If dgvSave.Item(0, i).Value.ToString = "True" Then Exit For
        Next
        If i > mMaxArea Then MsgBox(Lang("未选择文件！", "Not select file."), vbExclamation Or vbOKOnly, Text) : Return False
        For i = 0 To mMaxArea
            If dgvSave.Item(3, i).Value.ToString <> "" Then Exit For
        Next
        If i > mMaxArea Then MsgBox(Lang("未选择文件！", "Not select file."), vbExclamation Or vbOKOnly, Text) : Return False

        Array.Clear(mSelectArea, 0, 9)
        For i = 0 To mMaxArea
            If dgvSave.Item(0, i).Value.ToString = "True" Then
                fn = dgvSave.Item(3, i).Value.ToString
                If fn <> "" Then
                    mSelectArea(i) = True
                    mFileName(i) = fn
                End If
            End If
        Next

        mOper = "SaveFile"
        mOpt.SelectArea = mSelectArea
        clsFile.Opt = mOpt
        clsFile.FileName = mFileName
        BackgroundWorker1.RunWorkerAsync()

        Return True
    End Function

    ''' <summary>
    ''' Requires the image path to exist. The image path goes in mFileName(0) and the selected areas
    ''' come from the check boxes. NoneBuffer follows CheckBoxNoneBuffer.
    ''' </summary>
    Private Function OpenImage() As Boolean
        If System.IO.File.Exists(TextBoxOpenImg.Text) = False Then
            MsgBox(Lang("未找到镜像！", "Image does not exist.") & TextBoxOpenImg.Text, vbExclamation Or vbOKOnly, Text)
            Return False
        End If

        mOper = "OpenImage"
        mFileName(0) = TextBoxOpenImg.Text
        For i As Integer = 0 To mMaxArea
            mSelectArea(i) = CheckBoxOpenImg(i).Checked
        Next
        mOpt.NoneBuffer = CheckBoxNoneBuffer.Checked
        mOpt.ImageName = ""
        mOpt.ProjectName = ""
        mOpt.FileName = mFileName
        mOpt.SelectArea = mSelectArea
        clsFile.Opt = mOpt
        clsFile.FileName = mFileName
        BackgroundWorker1.RunWorkerAsync()

        Return True
    End Function

    ''' <summary>
    ''' Same steps as OpenImage, but with the project text box and check boxes and mOper set to
    ''' OpenProject.
    ''' </summary>
    Private Function OpenProject() As Boolean
        If System.IO.File.Exists(TextBoxOpenProj.Text) = False Then
            MsgBox(Lang("未找到工程！", "Project does not exist.") & TextBoxOpenProj.Text, vbExclamation Or vbOKOnly, Text)
            Return False
        End If

        mOper = "OpenProject"
        mFileName(0) = TextBoxOpenProj.Text
        For i As Integer = 0 To mMaxArea
            mSelectArea(i) = CheckBoxOpenProj(i).Checked
        Next
        mOpt.NoneBuffer = CheckBoxNoneBuffer.Checked
        mOpt.ImageName = ""
        mOpt.ProjectName = ""
        mOpt.FileName = mFileName
        mOpt.SelectArea = mSelectArea
        clsFile.Opt = mOpt
        clsFile.FileName = mFileName
        BackgroundWorker1.RunWorkerAsync()

        Return True

    End Function

    ''' <summary>
    ''' Only records the chosen path in TextBoxSaveProj. SaveProject reads that text later.
    ''' </summary>
    Private Sub ButtonSaveProj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSaveProj.Click
        Dim fn As String
        SaveFileDialog1.Reset()
        SaveFileDialog1.Title = Lang("保存工程", "Save Project")
        SaveFileDialog1.Filter = "Project File |*.proj"
        If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            fn = SaveFileDialog1.FileName
            TextBoxSaveProj.Text = fn
        End If
    End Sub

    ''' <summary>
    ''' Runs the same checks as ButtonOpenImg_Click on a project file.
    ''' </summary>
    Private Sub ButtonOpenProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOpenProject.Click
        Dim fn As String
        Dim sel() As Boolean
        Dim dev As String
        Dim model As String
        Dim note As String
        Dim len As Long
        Dim nimage, totalarea, ah As Integer

        OpenFileDialog1.Reset()

        OpenFileDialog1.Title = Lang("打开工程", "Open Project")
        OpenFileDialog1.Filter = "Project File|*.proj"
        If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            fn = OpenFileDialog1.FileName
            TextBoxOpenProj.Text = ""
            mFileName(0) = fn
            clsFile.FileName = mFileName
            model = ""
            dev = ""
            note = ""
            ReDim sel(8)
            If clsFile.GetImageInfo(totalarea, nimage, model, dev, len, ah, note, sel) = False Then
                MsgBox(Lang("工程格式错误", "Project format error."), vbExclamation Or vbOKOnly, Text)
                Exit Sub
            End If

            If nimage = 0 Then
                MsgBox(Lang("指定文件仅为分区表, 不包含数据", "The specified file is only the partition table, does not contain data."), vbExclamation Or vbOKOnly, Text)
                Exit Sub
            End If
            ' A file holding exactly one image only triggers a warning. Loading continues, unlike
            ' the zero-image case.
            If nimage = 1 Then
                MsgBox(Lang("指定文件仅为镜像, 不是工程文件", "The specified file is only the Image, not Project file."), vbExclamation Or vbOKOnly, Text)
            End If

            If UCase(model) <> UCase(mDev.types) Then
                MsgBox(Lang("工程所包含的器件类型与当前器件类型不符", "Project contains the device type does not accord with the current device type."), vbExclamation Or vbOKOnly, Text)
                Exit Sub
            End If

            TextBoxOpenProj.Text = fn
            For i As Integer = 0 To mMaxArea
                If sel(i) = True Then
                    CheckBoxOpenProj(i).Checked = True
                    CheckBoxOpenProj(i).Enabled = True
                End If
            Next
            TextBoxOpenProjDevice.Text = dev
            TextBoxOpenProjNote.Text = note
        End If
    End Sub

    ''' <summary>
    ''' Does nothing while mBusy is set. Otherwise it shows CheckBoxNoneBuffer, with matching
    ''' wording, only on the open-image and open-project tabs.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Dim pn As String

        If mBusy = True Then Exit Sub

        pn = TabControl1.SelectedTab.Name
        If pn = "TabPageOpenImg" Then
            CheckBoxNoneBuffer.Visible = True
            CheckBoxNoneBuffer.Text = Lang("直接打开镜像进行编程, 不使用缓冲区", "Direct Open Image for Program")
        ElseIf pn = "TabPageOpenProject" Then
            CheckBoxNoneBuffer.Visible = True
            CheckBoxNoneBuffer.Text = Lang("直接打开工程进行编程, 不使用缓冲区", "Direct Open Project for Program")
        Else
            CheckBoxNoneBuffer.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Row 0 is the data file. Row 1, the partition table, is required only when mOpt.AppName
    ''' contains "Partition" in any letter case. A missing row-0 file is silently left unselected.
    ''' </summary>
    Public Function OpenFile_NandPartition() As Boolean
        Dim fn As String
        Dim usepartition As Boolean = False

        If InStr(mOpt.AppName, "Partition", CompareMethod.Text) > 0 Then usepartition = True

        If dgvOpenFile_NandPartition.Item(0, 0).Value.ToString <> "True" Then MsgBox(Lang("未选择文件！", "Not select file."), vbExclamation Or vbOKOnly, Text) : Return False
        If dgvOpenFile_NandPartition.Item(3, 0).Value.ToString = "" Then MsgBox(Lang("未浏览数据文件！ 请浏览选择有效的数据文件...", "Not browsing Data file! Please browse to choose effective Data files."), vbExclamation Or vbOKOnly, Text) : Return False

        If usepartition = True Then
            If dgvOpenFile_NandPartition.Item(0, 1).Value.ToString <> "True" Then MsgBox(Lang("未选择分区表文件！", "Not select partition table file."), vbExclamation Or vbOKOnly, Text) : Return False
            If dgvOpenFile_NandPartition.Item(3, 1).Value.ToString = "" Then
                MsgBox(Lang("未浏览分区表文件！ 请浏览选择有效的分区表文件...", "Not browsing Partition Table file! Please browse to choose effective Partition Table files."), vbExclamation Or vbOKOnly, Text)
                Return False
            End If
        End If

        Array.Clear(mSelectArea, 0, 9)
        ' The loop covers row 0 only. Row 1 is handled separately below.
        For i As Integer = 0 To 0
            If dgvOpenFile_NandPartition.Item(0, i).Value.ToString = "True" Then
                fn = dgvOpenFile_NandPartition.Item(3, i).Value.ToString
                If fn <> "" Then
                    If System.IO.File.Exists(fn) = True Then
                        mSelectArea(i) = True
                        mFileName(i) = fn
                    End If
                End If
            End If
        Next
        If usepartition = True Then
            fn = dgvOpenFile_NandPartition.Item(3, 1).Value.ToString
            If System.IO.File.Exists(fn) = True Then
                mSelectArea(1) = True
                mFileName(1) = fn
                ' Renames area 1 in the shared mAreaName array, so later code that builds titles
                ' or extensions from mAreaName(1) sees "Part-table".
                mAreaName(1) = "Part-table"
            End If
        End If

        mOper = "OpenFile_NandPartition"
        mOpt.NoneBuffer = False
        mOpt.ImageName = ""
        mOpt.ProjectName = ""
        mOpt.FileName = mFileName
        mOpt.SelectArea = mSelectArea
        clsFile.Opt = mOpt
        clsFile.FileName = mFileName
        BackgroundWorker1.RunWorkerAsync()
        Return True
    End Function

    ''' <summary>
    ''' Browsing a row checks it, stores the path and shows the file length in hexadecimal in column
    ''' 2; for example, 4096 bytes shows as 1000. Cancelling clears the row instead: it is
    ''' unchecked, the path emptied and the size set to 0.
    ''' </summary>
    Private Sub dgvOpenFile_NandPartition_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvOpenFile_NandPartition.CellContentClick
        Dim titles() As String
        Dim filterstr() As String
        Dim fn As String

        If e.ColumnIndex = 4 Then
            ReDim titles(8)
            ReDim filterstr(8)

            titles(0) = Lang("打开数据文件", "Open Data file")
            filterstr(0) = "All file|*.*|Bin file|*.bin"
            titles(1) = Lang("打开分区表文件", "Open Partition Table file")
            filterstr(1) = "All file|*.*|Bin file|*.bin"

            OpenFileDialog1.Reset()
            OpenFileDialog1.Title = titles(e.RowIndex)
            OpenFileDialog1.Filter = filterstr(e.RowIndex)
            If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                fn = OpenFileDialog1.FileName
                dgvOpenFile_NandPartition.Item(0, e.RowIndex).Value = True
                dgvOpenFile_NandPartition.Item(3, e.RowIndex).Value = fn
                dgvOpenFile_NandPartition.Item(2, e.RowIndex).Value = Hex(My.Computer.FileSystem.GetFileInfo(fn).Length)
            Else
                dgvOpenFile_NandPartition.Item(0, e.RowIndex).Value = False
                dgvOpenFile_NandPartition.Item(3, e.RowIndex).Value = ""
                dgvOpenFile_NandPartition.Item(2, e.RowIndex).Value = 0
            End If
        End If
    End Sub


End Class
