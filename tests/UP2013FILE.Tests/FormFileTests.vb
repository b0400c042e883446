Imports System.Windows.Forms
Imports UP2013FILE

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The file dialog as the main program shows it: Opt and Dev from the host data, OperType chosen,
''' then the user fills the tab and clicks Ok; the job runs on the dialog's worker.
''' </summary>
Public Class FormFileTests
    ''' <summary>
    ''' Every ReportApp string from the dialog, guarded by SyncLock on the list.
    ''' </summary>
    Private ReadOnly mReps As New List(Of String)
    Private ReadOnly mBuf As String = gcBasePath & "\BUF"

    ''' <summary>
    ''' Host loads the host data through ClassDll.GetDat and copies its Opt and Dev. It sets
    ''' OperType and ChecksumAlgo. With nor it makes the device SPINOR with one 200000-byte NOR area
    ''' and NAND size 0.
    ''' </summary>
    Private Function Host(ByVal oper As String, Optional ByVal algo As String = "CheckSum32", Optional ByVal nor As Boolean = False) As FormFile
        Dim dll As New UP2013DLL.ClassDll
        dll.GetDat()
        Dim opt As gOptionStructure = dll.Opt
        opt.OperType = oper
        opt.ChecksumAlgo = algo
        Dim dev As gDeviceStructure = dll.Dev
        If nor Then
            dev.types = "SPINOR"
            dev.SizeNor = {200000}
            dev.SizeNand = {0}
        End If
        Dim frm As New FormFile
        ' The report handler, Opt and Dev are all set before Show.
        AddHandler frm.ReportApp, Sub(r)
                                      SyncLock mReps
                                          mReps.Add(r)
                                      End SyncLock
                                  End Sub
        frm.Opt = opt
        frm.Dev = dev
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>Runs the job and returns True when it ends with the dialog's device refresh.</summary>
    Private Function Finish(ByVal start As Action) As Boolean
        SyncLock mReps
            mReps.Clear()
        End SyncLock
        start()
        ' The job counts as ended on a RefreshDeviceInfo report, or on a report whose status field
        ' is exactly the number of gRes.Fail.
        Dim ended = Function()
                        SyncLock mReps
                            Return mReps.Any(Function(r) Split(r, "//")(1) = "RefreshDeviceInfo" OrElse Split(r, "//")(2) = CInt(gRes.Fail).ToString)
                        End SyncLock
                    End Function
        Assert.True(WaitFor(ended), "the job did not end")
        ' The message loop runs one more second, so reports that come just after the end are
        ' collected too.
        WaitFor(Function() False, 1)
        SyncLock mReps
            ' Only a RefreshDeviceInfo report makes this True, so a job that ended in failure
            ' returns False.
            Return mReps.Any(Function(r) Split(r, "//")(1) = "RefreshDeviceInfo")
        End SyncLock
    End Function

    Private Function OpenFiles(ByVal files() As String, Optional ByVal nor As Boolean = False) As FormFile
        Dim frm = Host("OpenFile", nor:=nor)
        ' The grid's first 9 rows are visited, as far as it has them. With two files, rows 0 and 1
        ' are ticked with paths in column 3, and rows 2 to 8 are unticked.
        For i As Integer = 0 To 8
            If i < frm.dgvOpen.RowCount Then
                frm.dgvOpen.Item(0, i).Value = i < files.Length
                If i < files.Length Then frm.dgvOpen.Item(3, i).Value = files(i)
            End If
        Next
        Assert.True(Finish(Sub() frm.ButtonOk.PerformClick()))
        Assert.True(frm.Ok)
        Return frm
    End Function

    Private Function Buffer(ByVal area As Integer) As Byte()
        ' For area 1, for example, this reads BUF\buffer1.buf.
        Return IO.File.ReadAllBytes(mBuf & "\buffer" & area & ".buf")
    End Function

    Private Function UserAndExtcsd(ByVal dir As String) As String()
        Dim user As String = IO.Path.Combine(dir, "fw.USER")
        Dim ext As String = IO.Path.Combine(dir, "fw.EXT_CSD")
        ' The USER file is 300 KiB from seed 1, with 20 KiB of zeros from offset 150 KiB (bytes
        ' 153600 to 174079). The EXT_CSD file is 512 bytes from seed 2.
        Dim data = RandomBytes(300 * 1024, 1)
        Array.Clear(data, 150 * 1024, 20 * 1024)
        IO.File.WriteAllBytes(user, data)
        IO.File.WriteAllBytes(ext, RandomBytes(512, 2))
        Return {user, ext}
    End Function

    <Fact>
    Public Sub OpenFileEmmcFillsTheBuffersAndTheirIni()
        Sta(Sub()
                Dim files = UserAndExtcsd(TempDir())
                Dim frm = OpenFiles(files)
                Dim user = Buffer(0)
                ' Buffer 0 holds 384 KiB (393216 bytes), more than the 300 KiB file, so only the
                ' file's length is compared.
                Assert.Equal(384 * 1024, user.Length)
                Assert.Equal(IO.File.ReadAllBytes(files(0)), user.Take(300 * 1024).ToArray())
                Assert.Equal(IO.File.ReadAllBytes(files(1)), Buffer(1))
                Assert.True(IO.File.Exists(mBuf & "\buffer.par"))
                Assert.Contains("StartAddress:0", IO.File.ReadAllText(mBuf & "\BUFFER0.ini"))
                ' The expected CheckSum32 is the Long sum of all 393216 buffer bytes, in hex,
                ' behind "USER: ". Right keeps the last 8 characters, so hex "1A2B3" becomes
                ' "0001A2B3".
                Dim sum As Long = user.Sum(Function(b) CLng(b))
                Assert.Equal("USER: " & Right("0000000" & Hex(sum), 8), frm.Opt.ChecksumValue(0))
            End Sub)
    End Sub

    <Fact>
    Public Sub OpenFilePlainPadsTheBufferWithFF()
        Sta(Sub()
                Dim fn = IO.Path.Combine(TempDir(), "fw.bin")
                ' 70000 bytes go into the 200000-byte NOR buffer. Every byte after them must be
                ' &HFF.
                IO.File.WriteAllBytes(fn, RandomBytes(70000, 3))
                OpenFiles({fn}, nor:=True)
                Dim b = Buffer(0)
                Assert.Equal(200000, b.Length)
                Assert.Equal(IO.File.ReadAllBytes(fn), b.Take(70000).ToArray())
                Assert.True(b.Skip(70000).All(Function(x) x = &HFF))
            End Sub)
    End Sub

    Private Sub SaveAs(ByVal oper As String, ByVal fn As String)
        Dim frm = Host(oper)
        ' SaveImage fills the image box. Any other oper fills the project box.
        If oper = "SaveImage" Then frm.TextBoxSaveImg.Text = fn Else frm.TextBoxSaveProj.Text = fn
        frm.TextBoxSaveProjNote.Text = "project note"
        Assert.True(Finish(Sub() frm.ButtonOk.PerformClick()))
    End Sub

    Private Function OpenAs(ByVal oper As String, ByVal fn As String) As FormFile
        Dim frm = Host(oper)
        If oper = "OpenImage" Then
            ' PickFile types fn into the file dialog that the browse button opens.
            PickFile(frm.OpenFileDialog1, fn, Sub() frm.ButtonOpenImg.PerformClick())
        Else
            PickFile(frm.OpenFileDialog1, fn, Sub() frm.ButtonOpenProject.PerformClick())
        End If
        ' The box is unticked before the form is returned.
        frm.CheckBoxNoneBuffer.Checked = False
        Return frm
    End Function

    <Fact>
    Public Sub SavedImageOpensToTheSameBytesAndChecksum()
        Sta(Sub()
                Dim dir = TempDir()
                Dim before = OpenFiles(UserAndExtcsd(dir)).Opt.ChecksumValue(0)
                Dim user = Buffer(0)
                Dim img = IO.Path.Combine(dir, "fw.img")
                SaveAs("SaveImage", img)
                ' Buffer 0 is overwritten with 100 zeros, so only opening the image can bring the
                ' original bytes back.
                IO.File.WriteAllBytes(mBuf & "\buffer0.buf", New Byte(99) {})
                Dim frm = OpenAs("OpenImage", img)
                Assert.Equal(img, frm.TextBoxOpenImg.Text)
                Assert.Equal("EMMC-4MB (simulated)", frm.TextBoxOpenImgDevice.Text)
                Assert.True(Finish(Sub() frm.ButtonOk.PerformClick()))
                Assert.Equal(user, Buffer(0))
                Assert.Equal(img, frm.Opt.ImageName)
                ' The second word of the checksum taken at open time must equal the sum recomputed
                ' from the reloaded buffer.
                Assert.Equal(Split(before, " ")(1), Hex(user.Sum(Function(b) CLng(b))).PadLeft(8, "0"c))
            End Sub)
    End Sub

    <Fact>
    Public Sub SavedProjectKeepsItsNoteAndOpensToTheSameBytes()
        Sta(Sub()
                Dim dir = TempDir()
                OpenFiles(UserAndExtcsd(dir))
                Dim ext = Buffer(1)
                Dim proj = IO.Path.Combine(dir, "fw.proj")
                SaveAs("SaveProject", proj)
                ' Buffer 1 is removed, so opening the project has to write it again.
                IO.File.Delete(mBuf & "\buffer1.buf")
                Dim frm = OpenAs("OpenProject", proj)
                Assert.Equal("project note", frm.TextBoxOpenProjNote.Text)
                Assert.True(Finish(Sub() frm.ButtonOk.PerformClick()))
                Assert.Equal(ext, Buffer(1))
                Assert.Equal(proj, frm.Opt.ProjectName)
                Assert.Equal("EMMC", frm.Dev.types)
            End Sub)
    End Sub

    <Fact>
    Public Sub SaveFileCopiesEachBufferToItsFile()
        Sta(Sub()
                Dim dir = TempDir()
                OpenFiles(UserAndExtcsd(dir))
                Dim frm = Host("SaveFile")
                Dim target = IO.Path.Combine(dir, "out.USER")
                ' Only row 0 is ticked and pointed at target. Row 1 is unticked, so only buffer 0
                ' is saved.
                frm.dgvSave.Item(0, 0).Value = True
                frm.dgvSave.Item(3, 0).Value = target
                frm.dgvSave.Item(0, 1).Value = False
                Assert.True(Finish(Sub() frm.ButtonOk.PerformClick()))
                Assert.Equal(Buffer(0), IO.File.ReadAllBytes(target))
            End Sub)
    End Sub

    <Theory>
    <InlineData("CheckSum32")>
    <InlineData("CheckSum64")>
    <InlineData("MD5")>
    <InlineData("SHA-1")>
    Public Sub CalcCheckSumGivesTheAlgorithmsValue(ByVal algo As String)
        Sta(Sub()
                OpenFiles(UserAndExtcsd(TempDir()))
                Dim frm = Host("SaveFile", algo)
                ' CalcCheckSum(False) is run for the chosen algorithm on the buffers from
                ' OpenFiles.
                Assert.True(Finish(Sub() frm.CalcCheckSum(False)))
                Dim b = Buffer(0)
                Dim sum = Hex(b.Sum(Function(x) CLng(x)))
                Dim expected As String
                Select Case algo
                    ' The two CheckSum formats put a space after "USER:" and pad to 8 or 16 hex
                    ' digits. MD5 and SHA-1 have no space and give the uppercase hex of the hash,
                    ' with BitConverter's dashes removed.
                    Case "CheckSum32" : expected = "USER: " & sum.PadLeft(8, "0"c)
                    Case "CheckSum64" : expected = "USER: " & sum.PadLeft(16, "0"c)
                    Case "MD5" : expected = "USER:" & BitConverter.ToString(Security.Cryptography.MD5.Create().ComputeHash(b)).Replace("-", "")
                    Case Else : expected = "USER:" & BitConverter.ToString(Security.Cryptography.SHA1.Create().ComputeHash(b)).Replace("-", "")
                End Select
                Assert.Equal(expected, frm.Opt.ChecksumValue(0))
            End Sub)
    End Sub

    <Fact>
    Public Sub Md5SkipsABufferOverTheLimitAndGoesOnToTheNext()
        Sta(Sub()
                OpenFiles(UserAndExtcsd(TempDir()))
                Dim frm = Host("SaveFile", "MD5")
                Dim opt = frm.Opt
                ' The limit is 1024 bytes. Buffer 0, at 393216 bytes, is over it, while buffer 1,
                ' at 512 bytes, is under it.
                opt.NoneChecksumBigBuffer = 1024
                frm.Opt = opt
                ' Finish's result is not checked. The test then waits up to 10 seconds for area
                ' 1's value and requires it to end in that buffer's MD5.
                Finish(Sub() frm.CalcCheckSum(True))
                WaitFor(Function() frm.Opt.ChecksumValue(1) IsNot Nothing, 10)
                Dim md5 = BitConverter.ToString(Security.Cryptography.MD5.Create().ComputeHash(Buffer(1))).Replace("-", "")
                Assert.EndsWith(":" & md5, frm.Opt.ChecksumValue(1))
            End Sub)
    End Sub

    <Fact>
    Public Sub PartitionPageFillsAnEmmcBufferPastTheDataFile()
        Sta(Sub()
                Dim dir = TempDir()
                Dim data = IO.Path.Combine(dir, "data.bin"), table = IO.Path.Combine(dir, "part.bin")
                IO.File.WriteAllBytes(data, RandomBytes(100 * 1024, 4))
                IO.File.WriteAllBytes(table, RandomBytes(512, 5))
                ' Buffer 0 is deleted beforehand, so the partition job must create it.
                IO.File.Delete(mBuf & "\buffer0.buf")
                Dim tm = AnswerBoxes()
                ' OperType is empty, and AppName eMMC_Partition together with the partition tab
                ' selects the job. Row 0 holds the 100 KiB data file and row 1 the 512-byte table.
                Dim frm = Host("")
                Dim opt = frm.Opt
                opt.AppName = "eMMC_Partition"
                frm.Opt = opt
                frm.TabControl1.SelectedTab = frm.TabPageOpenFile_NandPartition
                For Each row In {0, 1}
                    frm.dgvOpenFile_NandPartition.Item(0, row).Value = True
                    frm.dgvOpenFile_NandPartition.Item(3, row).Value = If(row = 0, data, table)
                Next
                Dim ok = Finish(Sub() frm.ButtonOk.PerformClick())
                tm.Stop()
                Assert.True(ok)
                Dim b = Buffer(0)
                ' The result must be 4194304 bytes (4 MiB): the data file first, then &HFF to the
                ' end.
                Assert.Equal(4194304, b.Length)
                Assert.Equal(IO.File.ReadAllBytes(data), b.Take(100 * 1024).ToArray())
                Assert.True(b.Skip(100 * 1024).All(Function(x) x = &HFF))
            End Sub)
    End Sub

    <Fact>
    Public Sub CreateBufferSizesTheEmmcAreas()
        Sta(Sub()
                Dim frm = Host("OpenFile")
                ' CreateBuffer must size areas 0 and 8 to 4194304 bytes and area 1 to 512 bytes.
                Assert.True(Finish(Sub() frm.CreateBuffer()))
                Assert.Equal(4194304, Buffer(0).Length)
                Assert.Equal(512, Buffer(1).Length)
                Assert.Equal(4194304, Buffer(8).Length)
            End Sub)
    End Sub

    ''' <summary>
    ''' SavedImage fills the buffers from fresh USER and EXT_CSD files and saves them as fw.img in a
    ''' new temp folder.
    ''' </summary>
    Private Function SavedImage() As String
        Dim dir = TempDir()
        OpenFiles(UserAndExtcsd(dir))
        Dim img = IO.Path.Combine(dir, "fw.img")
        SaveAs("SaveImage", img)
        Return img
    End Function

    <Fact>
    Public Sub ImageOfAnotherVersionIsRefused()
        Sta(Sub()
                Dim img = SavedImage()
                ' The image is picked before its bytes are changed, so the edit only takes effect
                ' when Ok reads the file.
                Dim frm = OpenAs("OpenImage", img)
                Dim bytes = IO.File.ReadAllBytes(img)
                bytes(32 + 10) = 2   ' Ver follows the 10-byte magic in the header payload
                IO.File.WriteAllBytes(img, bytes)
                ' The job must fail with an "Image format error" report, without a
                ' RefreshDeviceInfo.
                Assert.False(Finish(Sub() frm.ButtonOk.PerformClick()))
                Assert.Contains(mReps, Function(r) r.Contains("Image format error"))
            End Sub)
    End Sub

    <Fact>
    Public Sub ImageWithAChangedByteFailsItsChecksumAndIsNotLoaded()
        Sta(Sub()
                Dim img = SavedImage()
                Dim frm = OpenAs("OpenImage", img)
                Dim bytes = IO.File.ReadAllBytes(img)
                ' XOR with &H5A changes the middle byte of the image. Loading must then fail with
                ' "Image loading error".
                bytes(bytes.Length \ 2) = CByte(bytes(bytes.Length \ 2) Xor &H5A)
                IO.File.WriteAllBytes(img, bytes)
                Assert.False(Finish(Sub() frm.ButtonOk.PerformClick()))
                Assert.Contains(mReps, Function(r) r.Contains("Image loading error"))
            End Sub)
    End Sub

    <Fact>
    Public Sub MissingSourceFileIsMarkedAndNotLoaded()
        Sta(Sub()
                ' Message boxes are answered with OK, and Answered is cleared so only this test's
                ' texts are checked.
                Dim tm = AnswerBoxes()
                Answered.Clear()
                Dim files = UserAndExtcsd(TempDir())
                ' A 10-byte buffer 0 shows afterwards that the missing source left it untouched.
                IO.File.WriteAllBytes(mBuf & "\buffer0.buf", New Byte(9) {})
                Dim frm = Host("OpenFile")
                ' Row 0 points at a file that does not exist. Row 1 points at the real EXT_CSD
                ' file.
                frm.dgvOpen.Item(3, 0).Value = files(0) & ".missing"
                frm.dgvOpen.Item(3, 1).Value = files(1)
                Finish(Sub() frm.ButtonOk.PerformClick())
                tm.Stop()
                ' The missing file must raise a "File does not exist" box, turn its path cell red
                ' and leave buffer 0 at 10 bytes.
                Assert.Contains(Answered, Function(a) a.Contains("File does not exist"))
                Assert.Equal(Drawing.Color.Red, frm.dgvOpen.Item(3, 0).Style.BackColor)
                Assert.Equal(10, Buffer(0).Length)
            End Sub)
    End Sub
End Class
