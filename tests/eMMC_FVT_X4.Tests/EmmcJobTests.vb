Imports System.Windows.Forms
Imports GALNEVIA

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' eMMC_FVT_X4's jobs as the main program runs them: files opened into the buffers with UP2013FILE's dialog,
''' then each job through ClassApp on the four simulated eMMC sockets.
''' </summary>
Public Class EmmcJobTests
    ''' <summary>
    ''' Every ReportApp report from the file dialog and from ClassApp is added here through Collect;
    ''' Collect and Reps lock the list, and Run and InFileDialog clear it before waiting so that the
    ''' search only sees the reports of the step just started.
    ''' </summary>
    Private ReadOnly mReps As New List(Of String)
    Private ReadOnly mBuf As String = gcBasePath & "\BUF"
    Private ReadOnly mIni As String = gcBasePath & "\INI\eMMC_FVT_X4.ini"
    ''' <summary>
    ''' The user image that OpenFiles writes as fw.USER, and the bytes that the read-back tests
    ''' compare buffer0.buf against.
    ''' </summary>
    Private ReadOnly mUser() As Byte = MakeUser()

    ''' <summary>
    ''' RandomBytes gives 600 KiB (614400 bytes), and Array.Clear then zeroes 307200 bytes from
    ''' offset 102400 up to offset 409599, so the image holds filled and zero ranges.
    ''' </summary>
    Private Shared Function MakeUser() As Byte()
        Dim b = RandomBytes(600 * 1024, 11)
        Array.Clear(b, 100 * 1024, 300 * 1024)
        Return b
    End Function

    Private Sub Collect(ByVal r As String)
        SyncLock mReps
            mReps.Add(r)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Returns a copy of the list, so callers can search it with LINQ while more reports are still
    ''' arriving.
    ''' </summary>
    Private Function Reps() As String()
        SyncLock mReps
            Return mReps.ToArray()
        End SyncLock
    End Function

    ''' <summary>Opens fw.USER and fw.EXT_CSD into the buffers with FormFile, as a user does.</summary>
    Private Sub OpenFiles()
        ' Both files go into a folder from TempDir, and the paths are typed into column 3 of rows
        ' 0 and 1 of the dialog's open grid before Ok is clicked.
        Dim dir = TempDir()
        Dim files = {IO.Path.Combine(dir, "fw.USER"), IO.Path.Combine(dir, "fw.EXT_CSD")}
        IO.File.WriteAllBytes(files(0), mUser)
        ' The EXT_CSD file is 512 bytes of zeros except for byte 192, which is set to 8.
        Dim extcsd(511) As Byte
        extcsd(192) = 8
        IO.File.WriteAllBytes(files(1), extcsd)
        InFileDialog("OpenFile", Sub(frm)
                                     frm.dgvOpen.Item(3, 0).Value = files(0)
                                     frm.dgvOpen.Item(3, 1).Value = files(1)
                                 End Sub)
    End Sub

    ''' <summary>Saves the buffers as an image with FormFile's Save Image tab.</summary>
    Private Function SaveImage() As String
        Dim img = IO.Path.Combine(TempDir(), "fw.img")
        InFileDialog("SaveImage", Sub(frm) frm.TextBoxSaveImg.Text = img)
        Return img
    End Function

    ''' <summary>Shows UP2013FILE's dialog for oper as the main program does, fills it in and clicks Ok.</summary>
    Private Sub InFileDialog(ByVal oper As String, ByVal fill As Action(Of UP2013FILE.FormFile))
        ' The ClassDll, its options and the form are all created and driven inside the delegate
        ' handed to Sta.
        Sta(Sub()
                Dim dll As New UP2013DLL.ClassDll
                dll.GetDat()
                Dim opt = dll.Opt
                ' OperType is set on opt before the form is given it, so the form gets the
                ' requested operation together with its options.
                opt.OperType = oper
                Dim frm As New UP2013FILE.FormFile
                AddHandler frm.ReportApp, AddressOf Collect
                frm.Opt = opt
                frm.Dev = dll.Dev
                ' Show returns at once, unlike ShowDialog, and DoEvents lets the new form handle
                ' its pending messages before fill writes into its controls.
                frm.Show()
                Application.DoEvents()
                fill(frm)
                ' Reports raised while the form loaded are dropped, so the wait below only matches
                ' a RefreshDeviceInfo report that arrives after Ok.
                mReps.Clear()
                frm.ButtonOk.PerformClick()
                Assert.True(WaitFor(Function() Reps().Any(Function(r) r.Contains("RefreshDeviceInfo"))))
            End Sub)
    End Sub

    ''' <summary>
    ''' ini, when given, edits the ini: the file is read into a, passed through ini, saved and
    ''' loaded again.
    ''' </summary>
    Private Function NewApp(Optional ByVal ini As Func(Of ModuleApp.AppIniStructure, ModuleApp.AppIniStructure) = Nothing) As ClassApp
        Dim app As New ClassApp
        AddHandler app.ReportApp, AddressOf Collect
        app.GetDev(True)
        app.GetOpt(True)
        ' The ini is deleted before GetAppIni, so a file left by an earlier test cannot change
        ' this app's settings.
        IO.File.Delete(mIni)
        app.GetAppIni(True)
        If ini IsNot Nothing Then
            Dim a As ModuleApp.AppIniStructure
            ReadAppIni(a, app.Dev, app.Opt, mIni)
            SaveAppIni(ini(a), mIni)
            app.GetAppIni(True)
        End If
        ' Assigning Opt to itself runs the property's setter with the options that were just
        ' loaded.
        app.Opt = app.Opt
        Return app
    End Function

    ''' <summary>Runs the job to its end and returns its last report.</summary>
    Private Function Run(ByVal app As ClassApp, ByVal oper As String, Optional ByVal during As Action = Nothing) As String
        SyncLock mReps
            mReps.Clear()
        End SyncLock
        ' during runs straight after the job starts and before the wait, which is how a test can
        ' act while the job is still running.
        app.FlashDoWork(oper)
        If during IsNot Nothing Then during()
        ' Reports are split on "//": field 1 names the step and field 2 holds the result, so
        ' "x//StopProgram//..." ends the job, and so does "x//ReadFlash//2++...".
        Dim ended = Function(r As String) Split(r, "//")(1) = "StopProgram" OrElse Split(r, "//")(2).StartsWith("2++")
        ' On timeout, the failure message lists every report that was collected.
        Assert.True(WaitFor(Function() Reps().Any(ended), 120), String.Join(vbLf, Reps()))
        Return Reps().First(ended)
    End Function

    ''' <summary>
    ''' Field 2 is split on "++", and the job passes only when parts 0 and 4 are both "1":
    ''' "a//b//1++p++q++r++1" passes, while "a//b//2++p++q++r++1" fails.
    ''' </summary>
    Private Shared Function Passed(ByVal rep As String) As Boolean
        Dim res = Split(Split(rep, "//")(2), "++")
        Return res(0) = "1" AndAlso res(4) = "1"
    End Function

    <Fact>
    Public Sub CheckIdFindsTheChipInEverySocket()
        Dim rep = Run(NewApp(), "CheckId")
        Assert.True(Passed(rep), rep)
        Assert.Contains("#4=OK", rep)
    End Sub

    <Fact>
    Public Sub OpenedFilesAreProgrammedVerifiedAndReadBack()
        OpenFiles()
        Dim app = NewApp()
        Assert.True(Passed(Run(app, "EraseFlash")))
        Assert.True(Passed(Run(app, "ProgramFlash")), String.Join(vbLf, Reps()))
        Assert.True(Passed(Run(app, "VerifyFlash")), String.Join(vbLf, Reps()))
        ' buffer0.buf is deleted so that the comparison below can only see what ReadFlash writes.
        IO.File.Delete(mBuf & "\buffer0.buf")
        Assert.True(Passed(Run(app, "ReadFlash")), String.Join(vbLf, Reps()))
        ' Only the first 614400 bytes are compared, so a read-back buffer that is longer than the
        ' user image still matches.
        Assert.Equal(mUser, IO.File.ReadAllBytes(mBuf & "\buffer0.buf").Take(mUser.Length).ToArray())
        ' The saved image must be larger than half of the user image, which is 307200 bytes.
        Assert.True(New IO.FileInfo(SaveImage()).Length > mUser.Length \ 2)
    End Sub

    <Fact>
    Public Sub EraseThenBlankPasses()
        OpenFiles()
        Dim app = NewApp()
        ' The result of this program step is not checked; it only puts data on the chip for the
        ' erase to remove.
        Run(app, "ProgramFlash")
        Assert.True(Passed(Run(app, "EraseFlash")))
        Assert.True(Passed(Run(app, "BlankFlash")), String.Join(vbLf, Reps()))
    End Sub

    <Fact>
    Public Sub AutoProgramRunsEveryStepOfItsIni()
        OpenFiles()
        Dim rep = Run(NewApp(), "AutoProgram")
        Assert.True(Passed(rep), String.Join(vbLf, Reps()))
        Dim all = String.Join(vbLf, Reps())
        Assert.Contains("Erasing", all)
        Assert.Contains("EXT_CSD", all)
    End Sub

    <Fact>
    Public Sub VerifyFindsAChangedByte()
        OpenFiles()
        Dim app = NewApp()
        Run(app, "EraseFlash")
        Run(app, "ProgramFlash")
        Dim b = IO.File.ReadAllBytes(mBuf & "\buffer0.buf")
        ' Flipping the low bit of byte 5 makes buffer0.buf differ from what was programmed, so
        ' VerifyFlash has to fail.
        b(5) = CByte(b(5) Xor 1)
        IO.File.WriteAllBytes(mBuf & "\buffer0.buf", b)
        Assert.False(Passed(Run(app, "VerifyFlash")))
    End Sub

    <Fact>
    Public Sub AnotherChipIdStopsTheJob()
        ' The ini is edited to expect device id "OTHER1" with CanIdError off, and CheckId must
        ' then report a failure.
        Dim rep = Run(NewApp(Function(a)
                                 a.IdDevNand = "OTHER1"
                                 a.CanIdError = False
                                 Return a
                             End Function), "CheckId")
        Assert.False(Passed(rep), rep)
    End Sub

    <Fact>
    Public Sub CancelDuringAJobStopsIt()
        Dim app = NewApp()
        Dim cancelled As Boolean = False
        AddHandler app.ReportApp, Sub(r)
                                      ' cancelled makes the handler set Cancel only once, on the
                                      ' first ReadFlash report whose field 6 is not "0".
                                      If Not cancelled AndAlso Split(r, "//")(1) = "ReadFlash" AndAlso Split(r, "//")(6) <> "0" Then
                                          cancelled = True
                                          app.Cancel = True
                                      End If
                                  End Sub
        Dim rep = Run(app, "ReadFlash")
        Assert.True(cancelled)
        Assert.StartsWith("2++", Split(rep, "//")(2))
        Assert.DoesNotContain(Reps(), Function(r) r.Contains("Read device completed"))
        ' No StopProgram follows a cancel: wait until the unwinding job has closed buffer.par.
        Assert.True(WaitFor(Function()
                                Try
                                    ' Opening the file with FileShare.None succeeds only when no
                                    ' other handle holds buffer.par; the handle is closed again at
                                    ' once.
                                    IO.File.Open(mBuf & "\buffer.par", IO.FileMode.Open, IO.FileAccess.Write, IO.FileShare.None).Dispose()
                                    Return True
                                Catch ex As IO.IOException
                                    Return False
                                End Try
                            End Function))
    End Sub

    <Fact>
    Public Sub CorruptIniFallsBackToTheDefaults()
        Sta(Sub()
                Dim app = NewApp()
                IO.File.WriteAllText(mIni, "not an ini")
                ' Answered is cleared so that only the boxes answered while GetAppIni reads the
                ' corrupt file are counted, and the timer from AnswerBoxes is stopped afterwards.
                Answered.Clear()
                Dim tm = AnswerBoxes()
                ' GetAppIni returns False on the unreadable file, yet afterwards the file reads
                ' back with CheckId set, and a new app outside Sta can run CheckId with it.
                Assert.False(app.GetAppIni(True))
                tm.Stop()
                Assert.NotEmpty(Answered)
                Dim a As ModuleApp.AppIniStructure
                Assert.True(ReadAppIni(a, app.Dev, app.Opt, mIni))
                Assert.True(a.CheckId)
            End Sub)
        Assert.True(Passed(Run(NewApp(), "CheckId")))
    End Sub

    <Fact>
    Public Sub AnImageIsProgrammedWithoutTheBuffers()
        OpenFiles()
        Dim img = SaveImage()
        Dim app = NewApp()
        Run(app, "EraseFlash")
        ' Opt is read, changed and assigned back so that its setter gets NoneBuffer and ImageName;
        ' buffer0.buf is then deleted so that programming can only take its data from the image.
        Dim o = app.Opt
        o.NoneBuffer = True
        o.ImageName = img
        app.Opt = o
        IO.File.Delete(mBuf & "\buffer0.buf")
        Assert.True(Passed(Run(app, "ProgramFlash")), String.Join(vbLf, Reps()))
        Assert.True(Passed(Run(app, "VerifyFlash")), String.Join(vbLf, Reps()))
        ' A fresh app from NewApp does the read-back, so the comparison does not depend on the
        ' NoneBuffer options set on app.
        Run(NewApp(), "ReadFlash")
        Assert.Equal(mUser, IO.File.ReadAllBytes(mBuf & "\buffer0.buf").Take(mUser.Length).ToArray())
    End Sub
End Class
