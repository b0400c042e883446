' Main window for flash jobs: it loads device, option, ini and data settings through clsApp, shows
' them, and turns toolbar clicks into named jobs passed to clsApp.FlashDoWork. Job progress and
' log text come back through clsApp's ReportApp event as a "//"-separated string, which is moved
' onto the UI thread, parsed, and drawn on the progress bar, status label, touch window and
' coloured log. mDev and mOpt are the form's working copies, and each option control writes into
' mOpt and pushes it to both clsApp and clsDll. Form load and USB attach both run InitForApp, and
' a watcher on the DAT folder rereads the settings when files there change.
Imports System.IO
Imports UP2013Module.ModuleDLL
Imports CyUSB

Partial Public Class FormApp

    ''' <summary>
    ''' Its DeviceAttached and DeviceRemoved events go to InitForApp and RemoveUsb; it is created in
    ''' FormApp_Load, so no USB events are handled before then.
    ''' </summary>
    Private WithEvents mUsbDeviceList As USBDeviceList
    ''' <summary>
    ''' Working copies of the device and option settings, refreshed from clsApp on init and on DAT
    ''' changes and shown by DisplayDevice.
    ''' </summary>
    Private mDev As gDeviceStructure
    Private mOpt As gOptionStructure

    Private Delegate Sub VoidDelegate(ByVal rep As String)

    ''' <summary>
    ''' BeginInvoke queues ReportDoWork on the form's thread and returns at once, so the raiser of
    ''' the event never waits for the UI and reports are drawn in the order posted.
    ''' </summary>
    Public Sub ReportApp(ByVal rep As String) Handles clsApp.ReportApp
        Me.BeginInvoke(New VoidDelegate(AddressOf ReportDoWork), rep)
    End Sub

    Private Sub ReportDoWork(ByVal rep As String)
        '数据结构：
        'CmdId//pd0++pd1++pd2++pd3//pd4++pd5++pd6++pd7//0
        'Byte1:0x80:测试状态，0x40：不提示
        Dim Pd(3) As Integer
        ' A valid report has exactly ten fields: s(0) command id, s(1) operation, s(2) and s(3)
        ' "++"-joined groups, then s(4) to s(9); any other count is shown in a message box and
        ' dropped.
        Dim s As String() = Split(rep, "//")
        If s.Length <> 10 Then
            MsgBox("事件信息有误: " & rep)
            Exit Sub
        End If
        Dim appid As Integer = 0
        Dim addr As Integer = 0
        Dim Oper As String
        Dim Pd0ToPd3() As String
        'pd0.pd1.pd2.pd3
        Oper = s(1)
        Pd0ToPd3 = Split(s(2), "++")
        ' Resizing to four entries lets the four indexed reads below run when fewer than four
        ' values arrive; extra values are cut off.
        ReDim Preserve Pd0ToPd3(3)

        ' Each string converts implicitly to Integer, so a non-numeric value throws here.
        Pd(0) = Pd0ToPd3(0)
        Pd(1) = Pd0ToPd3(1)
        Pd(2) = Pd0ToPd3(2)
        Pd(3) = Pd0ToPd3(3)
        Dim pd4ToPd7 As String() = Split(s(3), "++")
        Dim pd8 As String = s(4)
        Dim pd9 As String = s(5)
        Dim pa2 As Single
        ' An empty field leaves pa2 (and pv4 below) at 0 instead of failing the Single conversion.
        If s(6) <> "" Then
            pa2 = s(6)
        End If
        Dim pa3 As String = s(7)
        Dim pv4 As Single
        If s(8) <> "" Then
            pv4 = s(8)
        End If
        Dim pb5 As String = s(9)
        ' Only these two operations reach the touch window; addr is always 0 here.
        If Oper = "CheckTouch" Or Oper = "ShowTouch" Then
            DisplayTouch(addr, Oper, pb5)
        End If
        '========================================
        '进度条显示
        Dim DoType As String
        '0x80:测试状态，0x40：不提示
        If Pd(0) = &H80 Then
            ' A first value of exactly 0x80 marks a running test: the bar animates and the label
            ' ends in "S"; any other value shows a plain percentage.
            DoType = "S"
            ProgressBarAll.Style = ProgressBarStyle.Marquee
        Else
            DoType = "%"
            ProgressBarAll.Style = ProgressBarStyle.Continuous
        End If
        ' pa2 is rounded to an Integer for the bar and must lie within its Minimum and Maximum, or
        ' the assignment throws.
        ProgressBarAll.Value = pa2
        ' 0 and 100 print bare, other values with one decimal: pa2 = 7 gives "7.0%", pa2 = 42.5
        ' gives "42.5%".
        If pa2 = 100 Or pa2 = 0 Then
            LabelProgressPercent.Text = pa2 & DoType
        Else
            LabelProgressPercent.Text = Format(pa2, "#0.0") & DoType
        End If
        If pa3 <> "" Then LabelProgressText.Text = pa3
        ' When the first "++" value of s(3) is non-empty it replaces the s(7) text, because it is
        ' written second.
        If pd4ToPd7(0) <> "" Then LabelProgressText.Text = pd4ToPd7(0)
        '日志
        If pd8 <> "" Then
            '0x80:OK; *0x20:Ignore; 0x10:Information; 0x08:NextStep; 0x04:Warning; 0x02:Cancel; 0x01:Error
            Select Case Pd(0)
                ' The log colour comes from the first value: 255 yellow-green, 8 blue, 1 green,
                ' and everything else red, including 0x80.
                Case 255
                    Pro(pd8, Color.YellowGreen)
                Case 8
                    Pro(pd8, Color.Blue)
                Case &H1
                    Pro(pd8, Color.Green)
                Case Else
                    Pro(pd8, Color.Red)
            End Select
        End If

    End Sub

    ''' <summary>
    ''' ShowTouch opens the touch window with the current settings and flags clsApp as showing it;
    ''' any other operation passes ts to the window and copies its Ok or Cancel state into clsApp,
    ''' clearing ShowTouch only on Ok. Every path returns True, and the caller ignores the result.
    ''' </summary>
    Private Function DisplayTouch(ByVal appid As Integer, ByVal Oper As String, ByVal ts As String) As Boolean
        If Oper = "ShowTouch" Then
            frmTouch.Dev = mDev
            frmTouch.Opt = mOpt
            frmTouch.Show()
            frmTouch.Refresh()
            clsApp.ShowTouch = True
            Return True
        Else
            frmTouch.Display(ts)
            If frmTouch.Ok Then
                clsApp.ShowTouch = False
                clsApp.Ok = True
                Return True
            ElseIf frmTouch.Cancel Then
                clsApp.Cancel = True
                Return True
            Else
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' Appends one coloured line to the log; empty text adds nothing, not even a line break.
    ''' </summary>
    Private Sub Pro(ByVal ProText As String, ByVal ProColor As Color)
        Dim RichTextBoxStart As Integer
        Dim RichTextBoxText As String
        Dim ProTextLength As Integer


        RichTextBoxText = txtInfo.Text
        RichTextBoxStart = RichTextBoxText.Length
        ProTextLength = ProText.Length
        If ProTextLength = 0 Then Exit Sub
        ' The selection starts past the current end, so the inserted text lands at the end of the
        ' log.
        txtInfo.Select(RichTextBoxStart + 1, ProTextLength)
        ' The colour must be set before SelectedText so the new text takes it.
        txtInfo.SelectionColor = ProColor
        txtInfo.SelectedText = (ProText & vbCrLf)
        ' Leaves the caret after the new line so later appends and the view follow the end.
        txtInfo.SelectionStart = txtInfo.TextLength
        txtInfo.Focus()
    End Sub

    Private clsDll As New UP2013DLL.ClassDll

    Private WithEvents clsApp As New ClassApp

    Private WithEvents frmSetting As New FormSetting
    Private frmTouch As New UP2013TOUCH.FormTouch

    ''' <summary>
    ''' True until FormApp_Load finishes, so the option control handlers ignore the values
    ''' DisplayDevice fills in at startup; after that, a refill that changes a value does fire them
    ''' and push mOpt back through SetOpt.
    ''' </summary>
    Private mBusy As Boolean = True

    Private Sub DisplayDevice()
        Dim s As String = ""
        s = s & "类型:" & mDev.types & vbCrLf
        s = s & "厂商:" & mDev.Manu & vbCrLf
        ' Only the first space-separated word of the device name is shown.
        s = s & "型号:" & Split(mDev.Device, " ")(0) & vbCrLf
        s = s & "封装:" & mDev.Package & vbCrLf
        s = s & "座头:" & mDev.Adapter & vbCrLf
        ' Integer division gives whole megabytes: 8388608 bytes shows "8MB", and anything under 1
        ' MB shows "0MB".
        s = s & "容量:" & mDev.SizeAll \ 1024 \ 1024 & "MB" & vbCrLf
        s = s & vbCrLf
        s = s & "G0:" & File.GetLastWriteTime(Path.Combine(gcBasePath, "DAT", "G0.DAT")) & vbCrLf
        s = s & "L0:" & File.GetLastWriteTime(Path.Combine(gcBasePath, "DAT", "L0.DAT")) & vbCrLf
        txtDevice.Text = s
        '选项
        CheckBoxTouch.Checked = mOpt.CheckTouch
        CheckBoxShort.Checked = mOpt.CheckShort
        CheckBoxAlarm.Checked = mOpt.Alarm
        CheckBoxBeep.Checked = mOpt.Beep
        ' Voltages are kept in thousandths, so 3300 shows as 3.3; the result must fit each
        ' control's range or the assignment throws.
        nudVcc.Value = mOpt.Vcc / 1000
        nudVccq.Value = mOpt.VccQ / 1000
        nudVccio.Value = mOpt.VccIO / 1000
        nudVpp.Value = mOpt.Vpp / 1000
    End Sub

    ''' <summary>
    ''' Only the log and the label change; the loaded settings stay as they were.
    ''' </summary>
    Private Sub RemoveUsb() Handles mUsbDeviceList.DeviceRemoved
        Pro("断开主机", Color.Red)
        LabelUp.Text = "Demo"
    End Sub

    Private Sub InitForApp() Handles mUsbDeviceList.DeviceAttached
        ' Any failing step is skipped and the next one runs, so a missing file or absent device
        ' leaves stale or default values rather than stopping startup.
        On Error Resume Next
        ' Each Get call runs before its property is copied, so mDev and mOpt take the freshly read
        ' values.
        clsApp.GetDev(True)
        mDev = clsApp.Dev
        clsApp.GetOpt(True)
        mOpt = clsApp.Opt
        clsApp.GetAppIni(True)
        ' AppId is forced to 0 and written back to clsApp before the data load and before clsDll
        ' gets the options.
        mOpt.AppId = 0
        clsApp.Opt = mOpt
        clsApp.GetDat(True)
        DisplayDevice()
        FileSystemWatcher1.Path = Path.Combine(gcBasePath, "DAT")

        clsDll.Dev = mDev
        clsDll.Opt = mOpt
        clsDll.GetDat()
        Dim LastTime As Date
        Dim ver As gOptionStructure
        Dim status As String
        Dim Result As Integer
        ' Only the first attached device is used; its address goes into mOpt, clsApp and clsDll
        ' before the calls that fill Usb.
        If mUsbDeviceList.Count > 0 Then
            ver = clsApp.Opt
            ver.UsbAddress = mUsbDeviceList(0).USBAddress
            mOpt.UsbAddress = ver.UsbAddress
            clsApp.Opt = ver
            clsDll.Opt = ver
            clsDll.dg(0)
            Dim Usb As String = ""
            status = ""
            clsDll.rmi(Usb, status, LastTime, Result)
            Pro("找到主机: " & Usb, Color.Blue)
            LabelUp.Text = Usb
            Pro("准备就绪", Color.Blue)
        Else
            Pro("未找到任何主机", Color.Red)
        End If
    End Sub

    Private Sub FormApp_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Icon = My.Resources.App
        Text = "MCU_SSC1650"
        ' Must be created before InitForApp, which reads its Count.
        mUsbDeviceList = New USBDeviceList(1)
        InitForApp()
        ' From here on, option control changes are written back.
        mBusy = False
    End Sub

    ''' <summary>The settings dialog's requests (Pick, Self-check, FinishSetApp) run as ClassFlash jobs.</summary>
    Private Sub SettingReport(ByVal rep As String) Handles frmSetting.ReportApp
        ' FinishSetApp's summary lists the ini that OK has just saved.
        clsApp.GetAppIni(True)
        ' The second "//" field names the job; a report without one throws here.
        clsApp.FlashDoWork(Split(rep, "//")(1))
    End Sub

    Private Sub tsbNormalCheckFlashId_Click(sender As System.Object, e As System.EventArgs) Handles tsbNormalCheckFlashId.Click
        Pro("检查器件", Color.Blue)
        clsApp.FlashDoWork("CheckId")
    End Sub

    Private Sub tsbNormalAutoProgram_Click(sender As System.Object, e As System.EventArgs) Handles tsbNormalAutoProgram.Click
        ' With Alarm on, the settings dialog works as a confirmation: the job runs only if it ends
        ' with Ok.
        Dim go As Boolean = True
        If mOpt.Alarm Then
            frmSetting.Dev = clsApp.Dev
            frmSetting.Opt = clsApp.Opt
            frmSetting.ShowDialog()
            go = frmSetting.Ok
            ' The ini is reread whether or not the dialog was confirmed.
            clsApp.GetAppIni(True)
        End If
        If go Then
            Pro("自动编程……", Color.Blue)
            clsApp.FlashDoWork("AutoProgram")
        End If
    End Sub

    Private Sub tsbNormalCancelAll_Click(sender As System.Object, e As System.EventArgs) Handles tsbNormalCancelAll.Click
        ' Only sets the shared flag; this handler does not wait for the running job to stop.
        clsApp.Cancel = True
    End Sub

    Private Sub tsbNormalReadFlashAll_Click(sender As System.Object, e As System.EventArgs) Handles tsbNormalReadFlashAll.Click
        Pro("读取……", Color.Blue)
        clsApp.FlashDoWork("ReadFlash")
    End Sub

    Private Sub tsbNormalBlankFlashAll_Click(sender As System.Object, e As System.EventArgs) Handles tsbNormalBlankFlashAll.Click
        Pro("查空……", Color.Blue)
        clsApp.FlashDoWork("BlankFlash")
    End Sub

    Private Sub tsbNormalEraseFlashAll_Click(sender As System.Object, e As System.EventArgs) Handles tsbNormalEraseFlashAll.Click
        ' Same Alarm confirmation as AutoProgram.
        Dim go As Boolean = True
        If mOpt.Alarm Then
            frmSetting.Dev = clsApp.Dev
            frmSetting.Opt = clsApp.Opt
            frmSetting.ShowDialog()
            go = frmSetting.Ok
            clsApp.GetAppIni(True)
        End If
        If go Then
            Pro("擦除……", Color.Blue)
            clsApp.FlashDoWork("EraseFlash")
        End If
    End Sub

    Private Sub tsbNormalProgramFlashAll_Click(sender As System.Object, e As System.EventArgs) Handles tsbNormalProgramFlashAll.Click
        ' Same Alarm confirmation as AutoProgram.
        Dim go As Boolean = True
        If mOpt.Alarm Then
            frmSetting.Dev = clsApp.Dev
            frmSetting.Opt = clsApp.Opt
            frmSetting.ShowDialog()
            go = frmSetting.Ok
            clsApp.GetAppIni(True)
        End If
        If go Then
            Pro("编程……", Color.Blue)
            clsApp.FlashDoWork("ProgramFlash")
        End If
    End Sub

    Private Sub tsbNormalVerifyFlashAll_Click(sender As System.Object, e As System.EventArgs) Handles tsbNormalVerifyFlashAll.Click
        Pro("校验……", Color.Blue)
        clsApp.FlashDoWork("VerifyFlash")
    End Sub

    Private frmEdit As New UP2013EDIT.FormEdit
    Private Sub tsbCommonEditBuffer_Click(sender As System.Object, e As System.EventArgs) Handles tsbCommonEditBuffer.Click
        frmEdit.Dev = clsApp.Dev
        frmEdit.Opt = clsApp.Opt
        frmEdit.ShowDialog()
        ' The ini is reread after the editor closes, whatever way it was closed.
        clsApp.GetAppIni(True)
    End Sub

    Private Sub tsbCommonSettingApp_Click(sender As System.Object, e As System.EventArgs) Handles tsbCommonSettingApp.Click
        frmSetting.Dev = clsApp.Dev
        frmSetting.Opt = clsApp.Opt
        frmSetting.ShowDialog()
        ' Unlike the job buttons, the ini is reread only when the dialog ends with Ok.
        If frmSetting.Ok Then clsApp.GetAppIni(True)
    End Sub

    Private Sub FileSystemWatcher1_Changed(sender As Object, e As System.IO.FileSystemEventArgs) Handles FileSystemWatcher1.Changed
        ' This runs on the UI thread because SynchronizingObject is the form, so the 100 ms
        ' sleep blocks the window. Any *.DAT write in the folder triggers a reload, and one
        ' save can raise several events.
        System.Threading.Thread.Sleep(100)
        ' Data is reread first, then device and options, so DisplayDevice shows the new state.
        clsApp.GetDat(True)
        clsApp.GetDev(True)
        mDev = clsApp.Dev
        clsApp.GetOpt(True)
        mOpt = clsApp.Opt
        DisplayDevice()
        Pro("自动更新了L0.DAT,G0.DAT", Color.Black)
    End Sub

    Private Sub CheckBoxTouch_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBoxTouch.CheckedChanged
        ' Startup fills are ignored; each later change goes to clsApp and clsDll, then SetOpt.
        If mBusy Then Exit Sub
        mOpt.CheckTouch = CType(sender, CheckBox).Checked
        clsApp.Opt = mOpt
        clsDll.Opt = mOpt
        clsDll.SetOpt()
    End Sub

    Private Sub CheckBoxShort_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBoxShort.CheckedChanged
        If mBusy Then Exit Sub
        mOpt.CheckShort = CType(sender, CheckBox).Checked
        clsApp.Opt = mOpt
        clsDll.Opt = mOpt
        clsDll.SetOpt()
    End Sub

    Private Sub CheckBoxAlarm_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBoxAlarm.CheckedChanged
        If mBusy Then Exit Sub
        mOpt.Alarm = CType(sender, CheckBox).Checked
        clsApp.Opt = mOpt
        clsDll.Opt = mOpt
        clsDll.SetOpt()
    End Sub

    Private Sub CheckBoxBeep_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBoxBeep.CheckedChanged
        If mBusy Then Exit Sub
        mOpt.Beep = CType(sender, CheckBox).Checked
        clsApp.Opt = mOpt
        clsDll.Opt = mOpt
        clsDll.SetOpt()
    End Sub

    Private Sub nudVcc_ValueChanged(sender As System.Object, e As System.EventArgs) Handles nudVcc.ValueChanged
        If mBusy Then Exit Sub
        ' The control is in volts and the option in thousandths: 1.8 is stored as 1800.
        mOpt.Vcc = nudVcc.Value * 1000
        clsApp.Opt = mOpt
        clsDll.Opt = mOpt
        clsDll.SetOpt()
    End Sub

    Private Sub nudVccq_ValueChanged(sender As System.Object, e As System.EventArgs) Handles nudVccq.ValueChanged
        If mBusy Then Exit Sub
        mOpt.VccQ = nudVccq.Value * 1000
        clsApp.Opt = mOpt
        clsDll.Opt = mOpt
        clsDll.SetOpt()
    End Sub

    Private Sub nudVccio_ValueChanged(sender As System.Object, e As System.EventArgs) Handles nudVccio.ValueChanged
        If mBusy Then Exit Sub
        mOpt.VccIO = nudVccio.Value * 1000
        clsApp.Opt = mOpt
        clsDll.Opt = mOpt
        clsDll.SetOpt()
    End Sub

    Private Sub nudVpp_ValueChanged(sender As System.Object, e As System.EventArgs) Handles nudVpp.ValueChanged
        If mBusy Then Exit Sub
        mOpt.Vpp = nudVpp.Value * 1000
        clsApp.Opt = mOpt
        clsDll.Opt = mOpt
        clsDll.SetOpt()
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs)
        clsDll.rc()
    End Sub
End Class
