Imports System.Windows.Forms
Imports GALNEVIA

''' <summary>
''' eMMC_FVT_X4's settings dialog as the main program shows it (AppId, Opt, Dev, ShowType, ShowDialog),
''' with the jobs it asks for run through ClassApp and the dialog shown again afterwards.
''' </summary>
Public Class FormSettingTests
    Private ReadOnly mBuf As String = gcBasePath & "\BUF"
    Private ReadOnly mIni As String = gcBasePath & "\INI\eMMC_FVT_X4.ini"
    ''' <summary>
    ''' The name in field 1 of the last dialog report ending in "BySetting", for example
    ''' "ReadExtcsdBySetting"; RunRequest hands it to FlashDoWork as the job.
    ''' </summary>
    Private mRequest As String
    ''' <summary>
    ''' Set when ClassApp reports ShowAppSetting; RunRequest clears it before it starts a job and
    ''' then waits for it.
    ''' </summary>
    Private mShowAgain As Boolean

    Private Function NewApp() As ClassApp
        ' Each app starts from blank buffers whatever earlier tests wrote: buffer0.buf gets
        ' 1048576 zero bytes and buffer1.buf gets 512.
        IO.File.WriteAllBytes(mBuf & "\buffer0.buf", New Byte(1048575) {})
        IO.File.WriteAllBytes(mBuf & "\buffer1.buf", New Byte(511) {})
        Dim app As New ClassApp
        AddHandler app.ReportApp, Sub(r) If Split(r, "//")(1) = "ShowAppSetting" Then mShowAgain = True
        app.GetDev(True)
        app.GetOpt(True)
        ' The ini is deleted before GetAppIni, so settings saved by an earlier test cannot leak
        ' into this one.
        IO.File.Delete(mIni)
        app.GetAppIni(True)
        ' Assigning Opt to itself runs the property's setter with the options that were just
        ' loaded.
        app.Opt = app.Opt
        Return app
    End Function

    ''' <summary>
    ''' The dialog gets AppId 0 and the app's Opt and Dev before it is shown; showType is "Setting"
    ''' unless a test passes another type, such as "Auto".
    ''' </summary>
    Private Function Dialog(ByVal app As ClassApp, Optional ByVal showType As String = "Setting") As FormSetting
        Dim frm As New FormSetting
        AddHandler frm.ReportApp, Sub(r) If Split(r, "//")(1).EndsWith("BySetting") Then mRequest = Split(r, "//")(1)
        frm.AppId = 0
        frm.Opt = app.Opt
        frm.Dev = app.Dev
        frm.ShowType = showType
        Return frm
    End Function

    ''' <summary>Shows the dialog and, once it is up, does what the user does in it.</summary>
    Private Sub ShowAndDo(ByVal frm As FormSetting, ByVal act As Action)
        ' ShowDialog blocks until the form closes, so act runs from a Forms timer tick inside the
        ' dialog's message loop; each tick, 100 ms apart, returns until the form is visible, and
        ' the timer is stopped before act so that act runs only once.
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                If Not frm.Visible Then Return
                                tm.Stop()
                                ' act has to close the form, by Ok, Cancel or a button that closes
                                ' it, or ShowDialog does not return.
                                act()
                            End Sub
        tm.Start()
        frm.ShowDialog()
        ' The timer is stopped again in case the form closed before any tick ran act.
        tm.Stop()
    End Sub

    ''' <summary>Runs the job the dialog asked for, as the host does, and tells whether it asks to show it again.</summary>
    Private Function RunRequest(ByVal app As ClassApp) As Boolean
        mShowAgain = False
        ' The ini is reloaded first, so the job follows what the dialog just saved.
        app.GetAppIni(True)
        app.FlashDoWork(mRequest)
        ' Returns False when no ShowAppSetting report arrives before WaitFor gives up.
        Return WaitFor(Function() mShowAgain, 60)
    End Function

    ''' <summary>
    ''' Reads the ini straight from disk, so the tests check what was saved and not what a form
    ''' holds.
    ''' </summary>
    Private Function Ini(ByVal app As ClassApp) As ModuleApp.AppIniStructure
        Dim a As ModuleApp.AppIniStructure
        ReadAppIni(a, app.Dev, app.Opt, mIni)
        Return a
    End Function

    <Fact>
    Public Sub OkSavesTheIniTheBufferIniAndTheExtcsdBytesThatTheNextJobFollows()
        Sta(Sub()
                Dim app = NewApp()
                Dim frm = Dialog(app)
                ShowAndDo(frm, Sub()
                                   frm.CheckBoxVerify.Checked = False
                                   frm.CheckBoxExtCsd179.Checked = True
                                   ' The box text "48" must end up as &H48, which is 72, in byte
                                   ' 179 of buffer1.buf.
                                   frm.ComboBoxExtCsd179.Text = "48"
                                   frm.ButtonOk.PerformClick()
                               End Sub)
                Assert.True(frm.Ok)
                Assert.False(Ini(app).enVerify)
                Assert.True(IO.File.Exists(mBuf & "\BUFFER0.ini"))
                Assert.Equal(&H48, IO.File.ReadAllBytes(mBuf & "\buffer1.buf")(179))
                frm = Dialog(app)
                ShowAndDo(frm, Sub()
                                   frm.CheckBoxErase.Checked = False
                                   frm.ButtonOk.PerformClick()
                               End Sub)
                ' The handler is added only after both dialogs are closed, so reps holds only the
                ' reports of the AutoProgram job, and none of them may mention "Erasing" once
                ' Erase is unchecked.
                Dim reps As New List(Of String)
                AddHandler app.ReportApp, Sub(r)
                                              SyncLock reps
                                                  reps.Add(r)
                                              End SyncLock
                                          End Sub
                app.GetAppIni(True)
                app.FlashDoWork("AutoProgram")
                Assert.True(WaitFor(Function()
                                        SyncLock reps
                                            Return reps.Any(Function(r) Split(r, "//")(1) = "StopProgram")
                                        End SyncLock
                                    End Function))
                Assert.DoesNotContain(reps, Function(r) r.Contains("Erasing"))
            End Sub)
    End Sub

    <Fact>
    Public Sub ASlipInTheEndAddressLeavesTheLinkedBoxesWorking()
        Sta(Sub()
                Dim frm = Dialog(NewApp())
                Dim expected As String = "", shown As String = ""
                ShowAndDo(frm, Sub()
                                   Try
                                       ' Typing "3G" can throw InvalidCastException, which is
                                       ' swallowed; the test checks that the size box still drives
                                       ' the end address afterwards.
                                       frm.ComboBoxUserEndAddress.Text = "3G"
                                   Catch ex As InvalidCastException
                                   End Try
                                   frm.ComboBoxSelectUserSize.Text = "2"
                                   ' The end address must equal start + &H1FFFFF in hex: with a
                                   ' start of "0" it is "1FFFFF".
                                   expected = Hex(CLng("&H" & frm.ComboBoxUserStartAddress.Text) + &H1FFFFF)
                                   shown = frm.ComboBoxUserEndAddress.Text
                                   frm.ButtonCancel.PerformClick()
                               End Sub)
                Assert.Equal(expected, shown)
            End Sub)
    End Sub

    <Fact>
    Public Sub ClearedSizeBoxesCanBeRetypedAndMakerFeListsItsDeviceIds()
        Sta(Sub()
                Dim frm = Dialog(NewApp())
                Dim err As Exception = Nothing
                Dim ids As New List(Of Object)
                Dim bootRow As Object = Nothing
                ShowAndDo(frm, Sub()
                                   Try
                                       ' Clearing both size boxes and then typing 512 must not
                                       ' throw; the EXT_CSD grid then shows "04" in column 2 of
                                       ' row 60.
                                       frm.ComboBoxBootSize.Text = ""
                                       frm.ComboBoxRPMBSize.Text = ""
                                       frm.ComboBoxBootSize.Text = "512"
                                   Catch ex As Exception
                                       err = ex
                                   End Try
                                   bootRow = frm.dgvExtcsd(2, 60).Value
                                   ' Choosing maker "FE" must fill the device id list with a list
                                   ' that includes "50315858".
                                   frm.ComboBoxIdManuNand.SelectedItem = "FE"
                                   ids.AddRange(frm.ComboBoxIdDevNand.Items.Cast(Of Object))
                                   frm.ButtonCancel.PerformClick()
                               End Sub)
                Assert.Null(err)
                Assert.Equal("04", bootRow)
                Assert.Contains("50315858", ids)
            End Sub)
    End Sub

    <Fact>
    Public Sub DefaultSavesTheDefaultsAndCancelSavesNothing()
        Sta(Sub()
                Dim app = NewApp()
                Dim a = Ini(app)
                ' CheckId is saved as False beforehand, so the test can tell whether Cancel or
                ' Default wrote the ini.
                a.CheckId = False
                SaveAppIni(a, mIni)
                Dim frm = Dialog(app)
                ShowAndDo(frm, Sub()
                                   frm.CheckBoxErase.Checked = False
                                   frm.ButtonCancel.PerformClick()
                               End Sub)
                ' Cancel saves nothing: CheckId stays False and enErase stays True, even though
                ' Erase was unchecked.
                Assert.False(frm.Ok)
                Assert.False(Ini(app).CheckId)
                Assert.True(Ini(app).enErase)
                frm = Dialog(app)
                ShowAndDo(frm, Sub()
                                   ' Default followed by Cancel still writes the defaults, which
                                   ' brings CheckId back to True.
                                   frm.ButtonDefault.PerformClick()
                                   frm.ButtonCancel.PerformClick()
                               End Sub)
                Assert.True(Ini(app).CheckId)
            End Sub)
    End Sub

    <Fact>
    Public Sub ReadExtcsdFillsTheBufferAndShowsTheDialogAgain()
        Sta(Sub()
                Dim app = NewApp()
                Dim frm = Dialog(app)
                ShowAndDo(frm, Sub() Click(frm.ButtonReadExtCsd1))
                Assert.Equal("ReadExtcsdBySetting", mRequest)
                Assert.True(RunRequest(app))
                Dim ext = IO.File.ReadAllBytes(mBuf & "\buffer1.buf")
                ' After the read, byte 192 of buffer1.buf is 8, and the Int32 at offsets 212 to
                ' 215 is 4194304 \ 512, which is 8192.
                Assert.Equal(8, ext(192))
                Assert.Equal(4194304 \ 512, BitConverter.ToInt32(ext, 212))
                ' The same form is shown again, as the host does after ShowAppSetting, and then
                ' closed with Cancel.
                ShowAndDo(frm, Sub() frm.ButtonCancel.PerformClick())
            End Sub)
    End Sub

    <Fact>
    Public Sub CompareListsWhereTheChipDiffersFromTheBuffer()
        Sta(Sub()
                Dim app = NewApp()
                Dim frm = Dialog(app)
                ShowAndDo(frm, Sub() Click(frm.ButtonCompareExtCsd))
                Assert.Equal("CompareExtcsdBySetting", mRequest)
                Assert.True(RunRequest(app))
                Answered.Clear()
                Dim tm = AnswerBoxes()
                ' When the dialog is shown again it must raise a box that contains "<> 00".
                ShowAndDo(frm, Sub() frm.ButtonCancel.PerformClick())
                tm.Stop()
                Assert.Contains(Answered, Function(a) a.Contains("<> 00"))
            End Sub)
    End Sub

    ''' <summary>
    ''' Sets the boot size to kb and the RPMB size to "128" in one dialog, then runs the requested
    ''' SetBootRpmbSizeBySetting job to its ShowAppSetting report.
    ''' </summary>
    Private Sub SetBootSize(ByVal app As ClassApp, ByVal kb As String)
        Dim frm = Dialog(app)
        ShowAndDo(frm, Sub()
                           frm.CheckBoxBootSize.Checked = True
                           frm.ComboBoxBootSize.Text = kb
                           frm.CheckBoxRPMBSize.Checked = True
                           frm.ComboBoxRPMBSize.Text = "128"
                           Click(frm.ButtonSetBootRpmbSize)
                       End Sub)
        Assert.Equal("SetBootRpmbSizeBySetting", mRequest)
        Assert.True(RunRequest(app))
    End Sub

    <Fact>
    Public Sub SetBootRpmbSizeReachesTheChip()
        Sta(Sub()
                Dim app = NewApp()
                SetBootSize(app, "256")
                Dim frm = Dialog(app)
                ShowAndDo(frm, Sub() Click(frm.ButtonReadExtCsd1))
                Assert.True(RunRequest(app))
                ' After the boot size is set to 256, byte 226 of the read-back EXT_CSD is 2; the
                ' test then sets the boot size to 128 again.
                Assert.Equal(2, IO.File.ReadAllBytes(mBuf & "\buffer1.buf")(226))
                SetBootSize(app, "128")
            End Sub)
    End Sub

    <Theory>
    <InlineData("Setting", "Please select valid area")>
    <InlineData("Auto", "Please select valid Program Process")>
    Public Sub OkRefusesAnEmptyChoice(ByVal showType As String, ByVal message As String)
        Sta(Sub()
                Dim app = NewApp()
                Dim frm = Dialog(app, showType)
                Answered.Clear()
                Dim tm = AnswerBoxes()
                ShowAndDo(frm, Sub()
                                   If showType = "Setting" Then
                                       frm.CheckBoxUser.Checked = False
                                       frm.CheckBoxExtcsd.Checked = False
                                   Else
                                       ' In Auto mode every step box is unchecked, so no program
                                       ' step is left selected.
                                       For Each c In {frm.CheckBoxCheckId, frm.CheckBoxErase, frm.CheckBoxBlankAfterErase, frm.CheckBoxProgram, frm.CheckBoxVerify}
                                           c.Checked = False
                                       Next
                                   End If
                                   frm.ButtonOk.PerformClick()
                                   ' Ok is refused, so Cancel closes the form and lets ShowDialog
                                   ' return, which leaves frm.Ok False.
                                   frm.ButtonCancel.PerformClick()
                               End Sub)
                tm.Stop()
                Assert.False(frm.Ok)
                Assert.Contains(Answered, Function(a) a.Contains(message))
            End Sub)
    End Sub
End Class
