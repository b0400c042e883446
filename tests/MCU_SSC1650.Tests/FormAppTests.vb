Imports System.Windows.Forms
Imports GALNEVIA

''' <summary>
''' The MCU_SSC1650 window as a user drives it: its toolbar, option boxes, touch window and
''' settings dialog, on the stand-in programmer.
''' </summary>
Public Class FormAppTests
    ''' <summary>
    ''' Path of the host's G0.DAT. ChangeDevice rewrites it in place.
    ''' </summary>
    Private ReadOnly mDat As String = IO.Path.Combine(gcBasePath, "DAT", "G0.DAT")

    Private Function Start() As FormApp
        ' Seed 3 fills a &H10800-byte buffer before the window loads.
        IO.File.WriteAllBytes(gcBasePath & "\BUF\BUFFER0.BUF", RandomBytes(&H10800, 3))
        Dim frm As New FormApp
        frm.Show()
        ' DoEvents lets the window's load run. Only then can its startup text be checked in
        ' txtInfo.
        Application.DoEvents()
        Assert.Contains("找到主机", frm.txtInfo.Text)
        Return frm
    End Function

    Private Shared Function Logged(ByVal frm As FormApp, ByVal text As String) As Boolean
        ' Logged keeps the message loop running through WaitFor for up to 30 seconds. It returns
        ' False if text never shows up in txtInfo.
        Return WaitFor(Function() frm.txtInfo.Text.Contains(text), 30)
    End Function

    ''' <summary>With the chip out of its socket and Touch ticked, starts Check ID and hands the touch window that it waits in to act.</summary>
    Private Sub WhileTouchWaits(ByVal act As Action(Of FormApp, UP2013TOUCH.FormTouch))
        Sta(Sub()
                Dim frm = Start()
                ' With Touched False the job stops in the touch window. The Finally block sets it
                ' back to True and unticks the box, so later tests do not wait there.
                UP2013DLL.ClassDll.Touched = False
                Try
                    frm.CheckBoxTouch.Checked = True
                    frm.tsbNormalCheckFlashId.PerformClick()
                    Dim t As UP2013TOUCH.FormTouch = Nothing
                    ' The touch window is found by polling the open forms for a visible FormTouch,
                    ' for up to 30 seconds.
                    WaitFor(Function()
                                t = Application.OpenForms.OfType(Of UP2013TOUCH.FormTouch).FirstOrDefault(Function(f) f.Visible)
                                Return t IsNot Nothing
                            End Function, 30)
                    Assert.NotNull(t)
                    act(frm, t)
                Finally
                    UP2013DLL.ClassDll.Touched = True
                    frm.CheckBoxTouch.Checked = False
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub TouchBoxMakesTheJobWaitUntilTouchOk()
        WhileTouchWaits(Sub(frm, t)
                            ' While the touch window is still open, the completion text must be
                            ' absent, which shows the job is holding.
                            Assert.False(frm.txtInfo.Text.Contains("检查器件完成"))
                            t.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                            Assert.True(Logged(frm, "检查器件完成"), frm.txtInfo.Text)
                        End Sub)
    End Sub

    <Fact>
    Public Sub CancelEndsAJobThatWaits()
        WhileTouchWaits(Sub(frm, t)
                            ' Cancel is pressed while the job waits in the touch window. The job
                            ' must log "用户取消" and never reach its completion text.
                            frm.tsbNormalCancelAll.PerformClick()
                            Assert.True(Logged(frm, "用户取消"), frm.txtInfo.Text)
                            Assert.False(frm.txtInfo.Text.Contains("检查器件完成"))
                        End Sub)
    End Sub

    ''' <summary>Opens the settings dialog from the toolbar and clicks one of its buttons.</summary>
    Private Shared Sub InSettings(ByVal pick As Func(Of FormSetting, Button))
        ' The timer ticks from the message loop that runs while the toolbar click below is in
        ' progress. That is how it reaches the settings dialog the click opens. It stops itself
        ' before clicking, so the pick runs once.
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                Dim s = Application.OpenForms.OfType(Of FormSetting).FirstOrDefault(Function(f) f.Visible)
                                If s Is Nothing Then Return
                                tm.Stop()
                                Click(pick(s))
                            End Sub
        tm.Start()
        ' The window is taken from Application.OpenForms, so InSettings needs no reference to it.
        CType(Application.OpenForms.OfType(Of FormApp).First(), FormApp).tsbCommonSettingApp.PerformClick()
        ' Stopping here covers the case where the dialog never appeared.
        tm.Stop()
    End Sub

    <Fact>
    Public Sub PickReadsTheEui64ThroughTheWindow()
        Sta(Sub()
                Dim frm = Start()
                InSettings(Function(s) s.ButtonEUI64_Pick)
                ' Both EUI-64 log lines must appear. After them the read toolbar button must be
                ' enabled and a full read must still complete.
                Assert.True(Logged(frm, "EUI-64"), frm.txtInfo.Text)
                Assert.True(Logged(frm, "读取成功"), frm.txtInfo.Text)
                Assert.True(frm.tsbNormalReadFlashAll.Enabled, "the window stays disabled")
                frm.tsbNormalReadFlashAll.PerformClick()
                Assert.True(Logged(frm, "读取器件完成"), frm.txtInfo.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub SelfCheckAnswersOnlyAfterProgramming()
        Sta(Sub()
                Dim frm = Start()
                ' The chip is erased first, so the first self check runs against an empty chip and
                ' must fail. It must succeed only after programming.
                frm.tsbNormalEraseFlashAll.PerformClick()
                Assert.True(Logged(frm, "擦除器件完成"), frm.txtInfo.Text)
                InSettings(Function(s) s.ButtonEUI64_Selfcheck)
                Assert.True(Logged(frm, "自检失败"), frm.txtInfo.Text)
                frm.tsbNormalProgramFlashAll.PerformClick()
                Assert.True(Logged(frm, "编程器件完成"), frm.txtInfo.Text)
                InSettings(Function(s) s.ButtonEUI64_Selfcheck)
                Assert.True(Logged(frm, "自检成功"), frm.txtInfo.Text)
            End Sub)
    End Sub

    ''' <summary>The host selects another device in G0.DAT; the window reloads it.</summary>
    Private Sub ChangeDevice(ByVal frm As FormApp, ByVal from As String, ByVal [to] As String)
        ' The host's edit is imitated by replacing text in G0.DAT and rewriting the whole file.
        ' The window must then log its automatic reload.
        Dim s = IO.File.ReadAllText(mDat).Replace(from, [to])
        Using w As New IO.StreamWriter(mDat, False)
            w.Write(s)
        End Using
        Assert.True(Logged(frm, "自动更新了L0.DAT,G0.DAT"))
    End Sub

    <Theory>
    <InlineData("<IdDevNor>4011</IdDevNor>", "<IdDevNor>4012</IdDevNor>", "器件ID错误")>
    <InlineData("<Adapter>SOP8-X1</Adapter>", "<Adapter>SOP8-X2</Adapter>", "不匹配数据库")>
    Public Sub ADeviceThatDoesNotFitTheChipFailsCheckId(ByVal from As String, ByVal [to] As String, ByVal message As String)
        Sta(Sub()
                Dim frm = Start()
                frm.tsbNormalCheckFlashId.PerformClick()
                ' A first Check ID with the untouched device must pass, which shows the failure
                ' below comes from the edit.
                Assert.True(Logged(frm, "检查器件完成"))
                ChangeDevice(frm, from, [to])
                Try
                    ' Clearing the log keeps the first check's completion text from satisfying the
                    ' assertion below.
                    frm.txtInfo.Clear()
                    frm.tsbNormalCheckFlashId.PerformClick()
                    Assert.True(Logged(frm, message), frm.txtInfo.Text)
                    Assert.False(frm.txtInfo.Text.Contains("检查器件完成"))
                Finally
                    ' The original text is restored even when an assertion fails, so later tests
                    ' load the device they expect.
                    ChangeDevice(frm, [to], from)
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub EditBufferSavesTheChangedBytes()
        Sta(Sub()
                Dim frm = Start()
                ' The timer waits for the visible FormEdit. It replaces the first line of its text
                ' box with "00000000: A5 5A", keeps the other lines and clicks Save.
                Dim tm As New Timer With {.Interval = 100}
                AddHandler tm.Tick, Sub()
                                        Dim ed = Application.OpenForms.OfType(Of UP2013EDIT.FormEdit).FirstOrDefault(Function(f) f.Visible)
                                        If ed Is Nothing Then Return
                                        tm.Stop()
                                        Dim box = ed.Controls.OfType(Of TextBox).First()
                                        box.Lines = {"00000000: A5 5A"}.Concat(box.Lines.Skip(1)).ToArray()
                                        ed.Controls.OfType(Of Button).First(Function(b) b.Text = "Save").PerformClick()
                                    End Sub
                tm.Start()
                ' The timer ticks while this click is in progress, which is when the editor is
                ' open.
                frm.tsbCommonEditBuffer.PerformClick()
                tm.Stop()
                Dim buf = IO.File.ReadAllBytes(gcBasePath & "\BUF\BUFFER0.BUF")
                Assert.Equal({&HA5, &H5A}, buf.Take(2).Select(Function(x) CInt(x)))
                ' The saved file is expected to be 14 bytes shorter than the &H10800 written at
                ' start, that is 67570 bytes.
                Assert.Equal(&H10800 - 14, buf.Length)
            End Sub)
    End Sub

    <Fact>
    Public Sub SettingsOkIsFollowedByTheNextAutoProgram()
        Sta(Sub()
                Dim frm = Start()
                ' Unticking whole-chip erase and clicking OK must make the window log "整片擦除 =
                ' False".
                InSettings(Function(s)
                               s.CheckBoxenErase.Checked = False
                               Return s.ButtonOk
                           End Function)
                Assert.True(Logged(frm, "整片擦除 = False"), frm.txtInfo.Text)
                frm.txtInfo.Clear()
                frm.tsbNormalAutoProgram.PerformClick()
                Assert.True(Logged(frm, "自动编程完成"), frm.txtInfo.Text)
                ' The next AutoProgram must leave out the erase text. Once the box is ticked
                ' again, the same job must log it.
                Assert.DoesNotContain("正在整片擦除器件", frm.txtInfo.Text)
                InSettings(Function(s)
                               s.CheckBoxenErase.Checked = True
                               Return s.ButtonOk
                           End Function)
                frm.txtInfo.Clear()
                frm.tsbNormalAutoProgram.PerformClick()
                Assert.True(Logged(frm, "正在整片擦除器件"), frm.txtInfo.Text)
            End Sub)
    End Sub
End Class
