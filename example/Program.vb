''' <summary>
''' Does the main program's part for the plug-ins: each typed command (or the command given on the
''' command line) shows a dialog or runs a job on the device and options of the host data, and
''' prints every ReportApp line.
''' </summary>
Module Program
    Private mDone As Boolean

    <STAThread()>
    Sub Main(ByVal args() As String)
        If args.Length > 0 Then
            Run(String.Join(" ", args))
            Return
        End If
        Dim line As String = Console.ReadLine()
        While line IsNot Nothing
            Run(line)
            line = Console.ReadLine()
        End While
    End Sub

    Private Sub Run(ByVal cmd As String)
        Dim w() As String = cmd.Trim().Split(" "c)
        Select Case w(0)
            Case "file"
                ShowFile(If(w.Length > 1, w(1), "OpenFile"))
            Case "CreateBuffer", "CalcCheckSum"
                ShowFile("OpenFile", w(0))
            Case "setting"
                ShowSetting()
            Case "CheckId", "AutoProgram", "ReadFlash", "BlankFlash", "EraseFlash", "ProgramFlash", "VerifyFlash"
                RunJob(NewApp(), w(0))
            Case ""
            Case Else
                Console.WriteLine("commands: file OpenFile|SaveFile|OpenImage|SaveImage|OpenProject|SaveProject, CreateBuffer, CalcCheckSum, " &
                                  "CheckId, AutoProgram, ReadFlash, BlankFlash, EraseFlash, ProgramFlash, VerifyFlash, setting")
        End Select
    End Sub

    Private Sub Print(ByVal rep As String)
        Console.WriteLine(rep)
        Dim s() As String = Split(rep, "//")
        If s(1) = "RefreshDeviceInfo" OrElse s(1) = "StopProgram" OrElse s(1) = "ShowAppSetting" OrElse s(2).StartsWith("2++") OrElse s(2) = CInt(gRes.Fail).ToString OrElse s(2) = CInt(gRes.Cancel).ToString Then mDone = True
    End Sub

    ''' <summary>
    ''' Shows the file dialog for oper, or runs job (CreateBuffer, CalcCheckSum) on it as the main
    ''' program does; after OK or the job waits for its end and prints the checksums.
    ''' </summary>
    Private Sub ShowFile(ByVal oper As String, Optional ByVal job As String = "")
        Dim dll As New UP2013DLL.ClassDll
        dll.GetDat()
        Dim opt As gOptionStructure = dll.Opt
        opt.OperType = oper
        Dim frm As New UP2013FILE.FormFile
        AddHandler frm.ReportApp, AddressOf Print
        frm.Opt = opt
        frm.Dev = dll.Dev
        mDone = False
        Select Case job
            Case "CreateBuffer" : frm.CreateBuffer()
            Case "CalcCheckSum" : frm.CalcCheckSum(True)
            Case Else : frm.ShowDialog()
        End Select
        While (frm.Ok OrElse job <> "") AndAlso Not mDone
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        If job = "" Then Console.WriteLine("Ok: " & frm.Ok)
        For Each c As String In frm.Opt.ChecksumValue
            If c <> "" Then Console.WriteLine("Checksum " & c)
        Next
    End Sub

    ''' <summary>eMMC_FVT_X4's ClassApp as the main program sets it up: device, options and its ini.</summary>
    Private Function NewApp() As GALNEVIA.ClassApp
        Dim app As New GALNEVIA.ClassApp
        AddHandler app.ReportApp, AddressOf Print
        app.GetDev(True)
        app.GetOpt(True)
        app.GetAppIni(True)
        app.Opt = app.Opt
        Return app
    End Function

    ''' <summary>Runs one job of eMMC_FVT_X4 and prints its reports until it ends.</summary>
    Private Sub RunJob(ByVal app As GALNEVIA.ClassApp, ByVal oper As String)
        mDone = False
        app.FlashDoWork(oper)
        While Not mDone
            Threading.Thread.Sleep(20)
        End While
    End Sub

    Private mRequest As String
    Private mShowAgain As Boolean

    ''' <summary>Prints the dialog's reports and keeps the job it asks for.</summary>
    Private Sub SettingReport(ByVal rep As String)
        Console.WriteLine(rep)
        Dim oper As String = Split(rep, "//")(1)
        If oper = "ReadExtcsdBySetting" OrElse oper = "CompareExtcsdBySetting" OrElse oper = "SetBootRpmbSizeBySetting" Then mRequest = oper
    End Sub

    ''' <summary>
    ''' Shows eMMC_FVT_X4's settings dialog as the main program does; a job the dialog asks for runs through
    ''' ClassApp, and when it reports ShowAppSetting the same dialog is shown again.
    ''' </summary>
    Private Sub ShowSetting()
        Dim app As GALNEVIA.ClassApp = NewApp()
        AddHandler app.ReportApp, Sub(r) If Split(r, "//")(1) = "ShowAppSetting" Then mShowAgain = True
        Dim frm As New GALNEVIA.FormSetting
        AddHandler frm.ReportApp, AddressOf SettingReport
        frm.AppId = 0
        frm.Opt = app.Opt
        frm.Dev = app.Dev
        frm.ShowType = "Setting"
        Do
            mRequest = ""
            mShowAgain = False
            frm.ShowDialog()
            If mRequest = "" Then Exit Do
            app.GetAppIni(True)
            RunJob(app, mRequest)
            Dim t As Date = Now.AddSeconds(1)
            While Not mShowAgain AndAlso Now < t
                Threading.Thread.Sleep(20)
            End While
        Loop While mShowAgain
        Console.WriteLine("Ok: " & frm.Ok)
    End Sub
End Module
