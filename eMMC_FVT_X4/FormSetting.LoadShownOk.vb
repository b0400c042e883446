' Implements a settings dialog for an eMMC programming tool, which a host configures through
' write-only properties and which answers through ReportApp event strings whose fields are joined
' by "//". Load resets the pending report and localizes the form. It then enables or locks
' checkboxes and groups according to ShowType and to whether a project or image is already open.
' Shown saves a snapshot of the settings to a ".tmp" copy of the ini file and reports the opening;
' FormClosed deletes that copy and reports how the window was closed. Opt must be set before the
' form loads, because Load, Shown and the buttons all use it and the ini path derived from it.
Imports System.Threading
Imports UP2013Module.FileMan
Imports UP2013Module.ShareMan
Imports UP2013Module.ModuleDLL
Imports UP2013Module.ModuleReg
Imports UP2013Module.ModuleVar
Imports UP2013Module.ModuleIni
Imports UP2013Module.ModuleApp
Imports UP2013Module.ModuleEmmc


Partial Public Class FormSetting
    Inherits System.Windows.Forms.Form

#Region "Define Public Event"
#End Region

#Region "Property"
    Public WriteOnly Property AppId() As Integer
        Set(ByVal value As Integer)
            mAppId = value
        End Set
    End Property

    Public WriteOnly Property Dev() As gDeviceStructure
        Set(ByVal value As gDeviceStructure)
            mDev = value
        End Set
    End Property

    Public WriteOnly Property Opt() As gOptionStructure
        Set(ByVal value As gOptionStructure)
            mOpt = value
            ' Setting Opt overwrites any language set earlier through the Language property, so
            ' whichever of the two is set last wins.
            mLanguage = mOpt.Language
            ' Drops the last four characters of BufferPath and appends the ini subpath, so
            ' "C:\UP\BUF" becomes "C:\UP\INI\eMMC_FVT_X4.ini". A BufferPath shorter than four
            ' characters gives Strings.Left a negative length, which throws.
            mAppIniFileName = Strings.Left(mOpt.BufferPath, mOpt.BufferPath.Length - 4) & "\INI\eMMC_FVT_X4.ini"
        End Set
    End Property

    Public ReadOnly Property Ok() As Boolean
        Get
            Return mOk
        End Get
    End Property

    Public ReadOnly Property AppName() As String
        Get
            Return mAppName
        End Get
    End Property

    Public ReadOnly Property Oem() As String
        Get
            ' Oem, HardVer and MbVer return fixed strings that do not depend on the device or
            ' options passed in.
            Return "ALL"
        End Get
    End Property

    Public ReadOnly Property HardVer() As String
        Get
            Return "UP-ALL"
        End Get
    End Property

    Public ReadOnly Property MbVer() As String
        Get
            Return "ALL"
        End Get
    End Property

    Public WriteOnly Property Language() As String
        Set(ByVal value As String)
            mLanguage = value
        End Set
    End Property

    Public Function Lang(ByVal chi As String, ByVal eng As String) As String
        ' Only the exact value "Chinese" selects the first argument; any other value, including an
        ' empty string, gives the English text.
        If mLanguage = "Chinese" Then
            Lang = chi
        Else
            Lang = eng
        End If
    End Function

#End Region

#Region "Application Communication"
    Private Sub AppComm(ByVal OperType As String)
        Dim CommStr As String
        ' The fourteen trailing slashes form seven empty "//" fields, so this message has the same
        ' ten fields as the one built in Report.
        CommStr = mAppId & "//" & OperType & "//" & CInt(gRes.PROGRAM_SUCCESS) & "//////////////"
        RaiseEvent ReportApp(CommStr)
    End Sub

    Private Sub Report()
        Dim CommStr As String
        Dim ResStr As String

        ' The four per-area results and the overall result travel as one field joined by "++", so
        ' they do not clash with the "//" separator.
        ResStr = mRes(0) & "++" & mRes(1) & "++" & mRes(2) & "++" & mRes(3) & "++" & mRep.Res
        ' Fields go out in a fixed order: id, operation, results, tip, info, log, progress,
        ' progress text, time and Ts. Times uses "#0.00", so 3.456 is sent as "3.46" and 0.5 as
        ' "0.50".
        CommStr = mRep.AppId & "//" & mRep.Oper & "//" & ResStr & "//" & mRep.Tip & "//" & mRep.Info & "//" & mRep.Log & "//" & mRep.Prog & "//" & mRep.ProgText & "//" & Format(mRep.Times, "#0.00") & "//" & mRep.Ts
        RaiseEvent ReportApp(CommStr)

        ' The report is cleared after each send, so text such as Info or Log is never repeated in
        ' the next message.
        InitReport()
    End Sub

    ''' <summary>
    ''' Resets every report field to its idle value: the four area results become NONE and the
    ''' overall result becomes PROGRESS.
    ''' </summary>
    Private Sub InitReport()

        mRep.Oper = "Nornal"
        mRep.Res = gRes.PROGRESS
        mRes(0) = gRes.NONE
        mRes(1) = gRes.NONE
        mRes(2) = gRes.NONE
        mRes(3) = gRes.NONE
        mRep.Tip = ""
        mRep.Info = ""
        mRep.Log = ""
        mRep.Prog = 0
        mRep.ProgText = ""
        mRep.Times = 0
        mRep.Ts = ""

    End Sub
#End Region

#Region "Public Function"

    Public ReadOnly Property AddOper() As String
        Get
            Dim AddOperString As String

            AddOperString = ""

            Return AddOperString
        End Get
    End Property

    Public ReadOnly Property DecOper() As String
        Get
            Dim DecOperString As String

            DecOperString = ""
            ' Operation names are joined with the same "//" separator used in the report strings.
            DecOperString = "tsbNormalEraseFlashAll//tsbMultiEraseFlashAll"

            Return DecOperString
        End Get
    End Property

    Public WriteOnly Property ShowType() As String
        Set(ByVal value As String)
            mShowType = value
        End Set
    End Property

    Public ReadOnly Property FormFileName() As String
        Get
            FormFileName = "FileEmmc//Option//Edit//Select//Touch"
        End Get
    End Property
#End Region


    Private Sub FormSetting_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Cleared on every activation, so a close that does not set a reason is reported as closed
        ' with [X].
        mFormCloseType = ""

    End Sub

    Private Sub FormSetting_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub FormSetting_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim AppIniFileTmp As String

        ' This is the snapshot file written in FormSetting_Shown; it is removed whenever the
        ' window closes.
        AppIniFileTmp = mAppIniFileName & ".tmp"

        If My.Computer.FileSystem.FileExists(AppIniFileTmp) Then
            My.Computer.FileSystem.DeleteFile(AppIniFileTmp)
        End If

        mRep.Info = Lang("关闭窗口", "Closed window") & " [" & Me.Text & "] "
        ' Chooses the close wording from mFormCloseType; "Other" adds no text.
        If mFormCloseType = "Ok" Then
            mRep.Info = mRep.Info & Lang("(通过按[确定])", "by press [Ok] button.")
        ElseIf mFormCloseType = "Cancel" Then
            mRep.Info = mRep.Info & Lang("(通过按[取消])", "by press [Cancel] button.")

        ElseIf mFormCloseType = "Other" Then
            mRep.Info = mRep.Info & ""
        Else
            mRep.Info = mRep.Info & Lang("(通过按[X])", "by press [X].")
        End If
        mRep.Info = mRep.Info & "   (" & Now.ToString & ")"
        ' In mass mode the same text is also placed in the Log field.
        If InStr(mShowType, "Mass") > 0 Then mRep.Log = mRep.Info
        mRep.Res = gRes.NONE
        Call Report()

    End Sub

    Private Sub FormSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' mBusy stays True until FormSetting_Shown finishes the remaining setup.
        mBusy = True

        Call InitReport()

        Call UpdateLang_Form()
        Call InitExtCsd()

        ' Every option starts enabled except parsing after read; each ShowType branch below then
        ' disables the options that do not apply.
        CheckBoxCheckId.Enabled = True
        CheckBoxErase.Enabled = True
        CheckBoxBlankAfterErase.Enabled = True
        CheckBoxProgram.Enabled = True
        CheckBoxVerify.Enabled = True
        CheckBoxVerifyAfterRead.Enabled = True
        CheckBoxParseDataAfterRead.Enabled = False
        GroupBoxReadOptions.Enabled = True


        Select Case mOpt.Oem
            Case "PRO"
                Me.Icon = My.Resources.App_PRO
            Case "Y"
                Me.Icon = My.Resources.App_Y
            Case "Z"
                Me.Icon = My.Resources.App_Z
            Case "UP"
                Me.Icon = My.Resources.App_B
            Case Else
                Me.Icon = My.Resources.App
        End Select

        Me.Text = mAppName & " - "

        ' The first matching substring wins, so a ShowType containing both "Mass" and "Read" is
        ' handled as Mass.
        If InStr(mShowType, "Mass") > 0 Then
            mTipType = "All"
            Me.Text = Me.Text & Lang("准备量产编程", "Ready to mass program")
            TabControl.SelectedIndex = 0

            CheckBoxVerifyAfterRead.Enabled = False
        ElseIf InStr(mShowType, "Auto") > 0 Then
            mTipType = "All"
            Me.Text = Me.Text & Lang("准备自动编程", "Ready to auto program")
            TabControl.SelectedIndex = 0

            CheckBoxVerifyAfterRead.Enabled = False
        ElseIf InStr(mShowType, "Read") > 0 Then
            mTipType = "App"
            Me.Text = Me.Text & Lang("准备读取", "Ready to read")
            TabControl.SelectedIndex = 0

            CheckBoxErase.Enabled = False
            CheckBoxBlankAfterErase.Enabled = False
            CheckBoxProgram.Enabled = False
            CheckBoxVerify.Enabled = False
        ElseIf InStr(mShowType, "Program") > 0 Then
            mTipType = "App"
            Me.Text = Me.Text & Lang("准备编程", "Ready to program")
            TabControl.SelectedIndex = 0

            CheckBoxErase.Enabled = False
            CheckBoxBlankAfterErase.Enabled = False
            CheckBoxVerifyAfterRead.Enabled = False
        ElseIf InStr(mShowType, "Erase") > 0 Then
            mTipType = "App"
            Me.Text = Me.Text & Lang("准备擦除", "Ready to erase")
            TabControl.SelectedIndex = 0

            CheckBoxBlankAfterErase.Enabled = False
            CheckBoxProgram.Enabled = False
            CheckBoxVerify.Enabled = False
            CheckBoxVerifyAfterRead.Enabled = False
        ElseIf InStr(mShowType, "Blank") > 0 Then
            mTipType = "App"
            Me.Text = Me.Text & Lang("准备查空", "Ready to blank check")
            TabControl.SelectedIndex = 0

            CheckBoxErase.Enabled = False
            CheckBoxProgram.Enabled = False
            CheckBoxVerify.Enabled = False
            CheckBoxProgram.Enabled = False
            CheckBoxVerify.Enabled = False
            CheckBoxVerifyAfterRead.Enabled = False
        ElseIf InStr(mShowType, "Verify") > 0 Then
            mTipType = "App"
            Me.Text = Me.Text & Lang("准备校验", "Ready to verify")
            TabControl.SelectedIndex = 0

            CheckBoxErase.Enabled = False
            CheckBoxBlankAfterErase.Enabled = False
            CheckBoxProgram.Enabled = False
            CheckBoxVerify.Enabled = False
            CheckBoxProgram.Enabled = False
            CheckBoxVerifyAfterRead.Enabled = False
        Else
            ' Any ShowType that matches none of the operation names opens the full algorithm
            ' settings, with the Default button available.
            mTipType = "All"
            Me.Text = Me.Text & Lang("设置算法", "Setting algorithm")
            TabControl.SelectedIndex = 0

            ButtonDefault.Enabled = True
        End If

        ' With no project loaded and outside mass mode, what can be edited depends on whether an
        ' image was opened. Otherwise the algorithm settings are locked below.
        If mOpt.ProjectName = "" AndAlso InStr(mShowType, "Mass") <= 0 Then
            If mOpt.ImageName <> "" Then
                If mOpt.NoneBuffer Then
                    Me.Text = Me.Text & Lang(" (镜像已直接打开)", " (Image be direct opened)")
                    ' When an image is opened directly, Ok stays enabled only if ShowType does not
                    ' contain "Setting"; the defaults and access-control groups are locked.
                    ButtonOk.Enabled = InStr(mShowType, "Setting") <= 0
                    ButtonDefault.Enabled = False
                    GroupBoxAc.Enabled = False
                Else
                    Me.Text = Me.Text & Lang(" (镜像已装载到缓冲区)", " (Image be load to buffer)")
                    ' SelectArea entries 0 to 3 map to the User, ExtCSD, Boot1 and Boot2
                    ' checkboxes in that order.
                    CheckBoxUser.Checked = mOpt.SelectArea(0)
                    CheckBoxExtcsd.Checked = mOpt.SelectArea(1)
                    CheckBoxBoot1.Checked = mOpt.SelectArea(2)
                    CheckBoxBoot2.Checked = mOpt.SelectArea(3)

                End If

            Else
                ' With neither project nor image, every algorithm and ExtCSD group is editable.
                GroupBoxAlgo.Enabled = True
                GroupBoxAc.Enabled = True
                GroupBoxSetUserSize.Enabled = True
                GroupBoxExtCsd.Enabled = True
                GroupBoxSetBootRPMB.Enabled = True
                GroupBoxUserArea.Enabled = True
                GroupBoxGpp.Enabled = True
                dgvExtcsd.Enabled = True
            End If
        Else
            ' This branch is also reached in mass mode with no project name, in which case the
            ' title and Ok button are left as they are.
            If mOpt.ProjectName <> "" Then
                If mOpt.NoneBuffer Then
                    Me.Text = Me.Text & Lang(" (工程已直接打开)", " (Project be direct opened)")
                Else
                    Me.Text = Me.Text & Lang(" (工程已装载到缓冲区)", " (Project be load to buffer)")
                End If
                ButtonOk.Enabled = True
            End If
            If InStr(mShowType, "Mass") > 0 Then
                GroupBoxReadOptions.Enabled = False
            ElseIf InStr(mShowType, "Setting") > 0 Then
                GroupBoxReadOptions.Enabled = True
            End If

            ' Algorithm, size, boot/RPMB, GPP and ExtCSD editing are all disabled, so values from
            ' the project or mass setup cannot be changed here.
            ButtonDefault.Enabled = False
            GroupBoxAlgo.Enabled = False
            GroupBoxAc.Enabled = False
            GroupBoxSetUserSize.Enabled = False
            GroupBoxExtCsd.Enabled = False
            GroupBoxSetBootRPMB.Enabled = False
            GroupBoxUserArea.Enabled = False
            GroupBoxGpp.Enabled = False
            dgvExtcsd.Enabled = False


        End If
    End Sub

    Private Sub FormSetting_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Call InitDisplay()
        ButtonOk.Focus()

        ' These flags are one-shot: each is cleared after use, so the next showing does not repeat
        ' it. Compare takes priority when both are set.
        If mCompareExtcsdBySetting Then
            Call CompareExtCsd()
            mCompareExtcsdBySetting = False
        ElseIf mParseExtcsdBySetting Then
            Call ParseExtCsd()
            mParseExtcsdBySetting = False
        End If

        ' Writes the settings as they stand on opening to the ".tmp" file, which
        ' FormSetting_FormClosed deletes.
        Call SaveAppIni(mAppIni, mAppIniFileName & ".tmp")

        mRep.Info = Lang("打开窗口", "Opened window") & " [" & Me.Text & "]...   (" & Now.ToString & ")"
        If InStr(mShowType, "Mass") > 0 Then mRep.Log = mRep.Info
        mRep.Res = gRes.PROGRESS
        Call Report()

        ' mOk is reset on every showing; only a successful ButtonOk_Click sets it back to True.
        mOk = False
        mBusy = False
    End Sub

    Private Sub ButtonDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDefault.Click
        ' Rebuilds defaults from the device and options, takes the user-area range from the buffer
        ' file, and writes that range to the buffer settings and the ini file. The ExtCSD data is
        ' then pushed to the buffer before GetAppIni refreshes the form.
        Call DefaultAppIni(mAppIni, mDev, mOpt)
        Call GetBufferFileSize(0, mAppIni.UserStartAddress, mAppIni.UserEndAddress)
        Call UpdateBufferIni(0, mAppIni.UserStartAddress, mAppIni.UserEndAddress, False)
        Call SaveAppIni(mAppIni, mAppIniFileName)
        Call SetBufferExtCsd(mAppIni.Extcsd)
        Call GetAppIni()
        ' These two checkboxes are set here from the new defaults.
        CheckBoxReadUserAllSize.Checked = mAppIni.enReadUserAllSize
        CheckBoxEraseUserAllSize.Checked = mAppIni.enEraseUserAllSize
    End Sub

    Private Sub ButtonOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOk.Click
        Dim Ret As Boolean
        Dim Str As String
        ' If validation fails, the dialog stays open and nothing is saved.
        If CheckAppIni() = False Then
            Exit Sub
        End If

        ' Form values are copied into mAppIni before the address range and the ini file are
        ' written, so both receive the edited values.
        Call SetAppIni()
        Call UpdateBufferIni(0, mAppIni.UserStartAddress, mAppIni.UserEndAddress, False)   'Set the Start/End address to the Buffer
        Call SaveAppIni(mAppIni, mAppIniFileName)
        Thread.Sleep(200)

        Str = ""
        Ret = False
        ' Only "All" tip modes, which are Mass, Auto and plain setting, build and report a
        ' settings summary.
        If mTipType = "All" Then
            Ret = GetAppSetting(Str)
            ' In Auto mode a failed GetAppSetting returns without closing or setting mOk. In other
            ' modes the text from GetAppSetting is still reported and the dialog closes.
            If InStr(mShowType, "Auto") > 0 And Ret = False Then
                Exit Sub
            Else
                mRep.Info = Str
                If InStr(mShowType, "Mass") > 0 Then
                    mRep.Log = mRep.Info
                End If

                ' Reported with OPERATION_SUCCESS_STOP rather than the PROGRESS result used when
                ' the window opened.
                mRep.Res = gRes.OPERATION_SUCCESS_STOP
                Call Report()

            End If
        End If

        ' mOk and the close reason are set before Close so that FormSetting_FormClosed reports the
        ' [Ok] wording and the Ok property reads True.
        mOk = True
        mFormCloseType = "Ok"
        Me.Close()
    End Sub

End Class
