' Lets a user view and edit the per-device programming options, keeping the check boxes and combos
' in step with an AppIniStructure record, and reports to a host through the ReportApp event. The
' host sets AppId, Dev, Opt and ShowType before showing the form. Load enables controls by
' operation mode. Shown rebuilds the EUI-64 ini, reads its stored start value and then loads the
' app ini into the controls. Ok validates, copies the controls back and saves both files; Default
' resets and saves; every real close writes app.info and then raises FinishSetApp.
Imports System.IO
Imports UP2013Module.ModuleDLL

Public Class FormSetting
    '用于和软件主体进行通信的消息定义 用于向主体进行汇报和请求
    '定义事件
    Public Event ReportApp(ByVal rep As String)
    ''' <summary>
    ''' Only used as the first field of each message that AppComm builds.
    ''' </summary>
    Dim mAppId As Integer

    Dim mDev As gDeviceStructure                 '器件信息

    Public WriteOnly Property AppId() As Integer
        Set(ByVal Value As Integer)
            mAppId = Value
        End Set
    End Property

    Public WriteOnly Property Dev() As gDeviceStructure
        Set(ByVal Value As gDeviceStructure)
            mDev = Value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before the form loads, because Load, Shown and every save derive paths from
    ''' BufferPath and text from Language.
    ''' </summary>
    Public WriteOnly Property Opt() As gOptionStructure
        Set(ByVal Value As gOptionStructure)
            mOpt = Value
            ' Setting Opt overwrites any value given earlier through the Language property, so the
            ' host's order of setters decides the language.
            mLanguage = mOpt.Language

            ' Drops the last four characters of BufferPath before appending the INI folder, e.g.
            ' "D:\Prog.buf" becomes "D:\Prog\INI\MCU_SSC1650.ini"; a path shorter than four
            ' characters gives Strings.Left a negative length, which it rejects with an exception.
            mAppIniFileName = Strings.Left(mOpt.BufferPath, mOpt.BufferPath.Length - 4) & "\INI\" & "MCU_SSC1650.ini"
        End Set
    End Property

    Dim mOpt As gOptionStructure                 '操作信息 
    ''' <summary>
    ''' Set to True only by ButtonOk after both saves succeed, and reset to False at the end of
    ''' Shown, so the host should read it after the form closes.
    ''' </summary>
    Dim mOk As Boolean = False                  '操作成功
    Public ReadOnly Property Ok As Boolean
        Get
            Return mOk
        End Get
    End Property

    Const mAppName As String = "APP"

    Public ReadOnly Property AppName As String
        Get
            Return mAppName
        End Get
    End Property

    ''' <summary>
    ''' Oem, HardVer and MbVer return fixed strings; CheckAppRmi tests against the same literals.
    ''' </summary>
    Public ReadOnly Property Oem As String
        Get
            Return "ALL"
        End Get
    End Property

    Public ReadOnly Property HardVer As String
        Get
            Return "UP-ALL"
        End Get
    End Property

    Public ReadOnly Property MbVer As String
        Get
            Return "ALL"
        End Get
    End Property

    Dim mLanguage As String

    ''' <summary>
    ''' Overwritten the next time Opt is set.
    ''' </summary>
    Public WriteOnly Property Language As String
        Set(ByVal Value As String)
            mLanguage = Value
        End Set
    End Property

    ''' <summary>
    ''' The match is exact and case-sensitive; any value other than "Chinese" picks the English
    ''' text.
    ''' </summary>
    Public Function Lang(ByVal chi As String, ByVal eng As String) As String
        If mLanguage = "Chinese" Then
            Return chi
        Else
            Return eng
        End If
    End Function

    Private Sub AppComm(ByVal OperType As String)
        Dim str As String
        ' Fields are joined by "//", e.g. AppId 3 and "FinishSetApp" give
        ' "3//FinishSetApp//16//////////////".
        str = mAppId & "//" & OperType & "//" & 16 & "//////////////"
        RaiseEvent ReportApp(str)
    End Sub

    Public ReadOnly Property AddOper As String
        Get
            Dim reStr As String = ""
            Return reStr
        End Get
    End Property

    Public ReadOnly Property DecOper As String
        Get
            Dim reStr As String = ""
            ' Five item names joined by "//" with no trailing separator.
            reStr = ("tsbNormalEraseFlashAll" & "//" & "tsbMultiEraseFlashAll" & "//" & "tsbErase" & "//" & "tsmEraseFlashAll" & "//" & "tsbProgram")
            Return reStr
        End Get
    End Property

    Dim mShowType As String
    ''' <summary>
    ''' Load searches this text for keywords, and SaveAppInfo writes it to app.info unchanged.
    ''' </summary>
    Public WriteOnly Property ShowType As String
        Set(ByVal Value As String)
            mShowType = Value
        End Set
    End Property

    Public ReadOnly Property FormFileName As String
        Get
            Return "FileEmmc//Option//Edit//Select//Touch"
        End Get
    End Property

    ''' <summary>
    ''' True from the start of Load until the end of Shown.
    ''' </summary>
    Dim mBusy As Boolean

    Dim mAppIni As AppIniStructure                    ' APP 信息
    Dim mAppIniFileName As String

    ''' <summary>
    ''' Set to "App" for Auto and Mass modes and to "All" for plain setting; the other modes leave
    ''' whatever value it already had.
    ''' </summary>
    Dim mTipType As String = "" '提示哪些项目
    Dim mFormCloseType As String = "" '窗口关闭方式  "X"表示其他方式关闭 "Ok"表示点击确定按钮   "Cancel" 表示点击取消按钮
    Private Sub FormSetting_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        ' Activated also fires when the form regains focus, for example after one of its message
        ' boxes closes, so the close type is cleared then too; Ok and Cancel set it right before
        ' Close, so their value survives.
        mFormCloseType = "" '重新打开
    End Sub

    Private Sub FormSetting_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Any close that is not through Ok or Cancel, such as the title-bar button or the host
        ' closing the form, is recorded as "X".
        If mFormCloseType <> "Ok" And mFormCloseType <> "Cancel" Then
            mFormCloseType = "X"
        End If
        ' app.info is written before FinishSetApp is raised, so the file already holds these
        ' values when the host handles the event.
        SaveAppInfo()
        AppComm("FinishSetApp")
    End Sub

    Private Sub SaveAppInfo()
        Dim AppInfoFileName As String
        ' Uses the same four-character trim as the ini path in Opt; all three keys go into the
        ' FinishSetApp section.
        AppInfoFileName = Strings.Left(mOpt.BufferPath, mOpt.BufferPath.Length - 4) & "\INI\" & "app.info"
        WriteINI("FinishSetApp", "TipType", mTipType, AppInfoFileName)
        WriteINI("FinishSetApp", "FormCloseType", mFormCloseType, AppInfoFileName)
        WriteINI("FinishSetApp", "ShowType", mShowType, AppInfoFileName)
    End Sub

    Private Sub FormSetting_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub

    Private Sub FormSetting_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        mBusy = True
        UpdateLang_Form() '更新控件文本
        ' Baseline before the mode branches: every process box is enabled and every EUI-64 option
        ' is disabled; each branch below then turns off what its operation does not use.
        CheckBoxCheckId.Enabled = True '必须
        CheckBoxenReadConfig.Enabled = True
        CheckBoxenErase.Enabled = True '需要设置  整片擦除
        CheckBoxenBlank.Enabled = True
        CheckBoxenProgram.Enabled = True
        CheckBoxenVerifyBlock.Enabled = True
        CheckBoxenVerifyAll.Enabled = True
        CheckBoxenVerifyAfterRead.Enabled = True

        CheckBoxEui64Read.Enabled = False
        PanelEui64ReadIfFFthenWork.Enabled = False
        CheckBoxEUI64Write.Enabled = False
        CheckBoxEui64FlashProtectA5.Enabled = False
        CheckBoxEui64SelfCheck.Enabled = False

        Dim SelAppName As String
        ' SelAppName is fixed at "ALL", so the Case Else icon is the one used.
        SelAppName = "ALL"
        Select Case SelAppName
            Case "PRO"
                Icon = My.Resources.App_PRO
            Case "Y"
                Icon = My.Resources.App_Y
            Case "Z"
                Icon = My.Resources.App_Z
            Case "UP"
                Icon = My.Resources.App_B
            Case Else
                Icon = My.Resources.App
        End Select
        Text = "MCU_SSC1650" & " - "
        ' The keywords are tested in this order and the first hit wins, so a ShowType containing
        ' both "Auto" and "Read" is handled as Auto; InStr returns 0 when the keyword is absent or
        ' mShowType is Nothing, which leads to the Else branch.
        If InStr(mShowType, "Auto") > 0 Then
            mTipType = "App"
            Text = Text & Lang("准备自动编程", "Ready to auto program")
            TabControlOptions.SelectedIndex = 0 '算法设置
            CheckBoxenVerifyAfterRead.Enabled = False
            CheckBoxEui64Read.Enabled = True
            CheckBoxEUI64Write.Enabled = True
            CheckBoxEui64FlashProtectA5.Enabled = True
            CheckBoxEui64SelfCheck.Enabled = True
        ElseIf InStr(mShowType, "Mass") > 0 Then
            mTipType = "App"
            Text = Text & Lang("准备量产编程", "Ready to mass program")
            TabControlOptions.SelectedIndex = 0 '算法设置
            CheckBoxenVerifyAfterRead.Enabled = False
            CheckBoxEui64Read.Enabled = True
            CheckBoxEUI64Write.Enabled = True
            CheckBoxEui64FlashProtectA5.Enabled = True
            CheckBoxEui64SelfCheck.Enabled = True
        ElseIf InStr(mShowType, "Read") > 0 Then
            Text = Text & Lang("准备读取", "Ready to read")
            TabControlOptions.SelectedIndex = 0 '算法设置
            CheckBoxenReadConfig.Enabled = False
            CheckBoxenErase.Enabled = False
            CheckBoxenBlank.Enabled = False
            CheckBoxenProgram.Enabled = False
            CheckBoxenVerifyBlock.Enabled = True
            CheckBoxenVerifyAll.Enabled = False
        ElseIf InStr(mShowType, "Program") > 0 Then
            Text = Text & Lang("准备编程", "Ready to program")
            TabControlOptions.SelectedIndex = 0 '算法设置
            CheckBoxenErase.Enabled = False
            CheckBoxenBlank.Enabled = False
            CheckBoxenVerifyAfterRead.Enabled = False
            CheckBoxEui64Read.Enabled = True
            CheckBoxEUI64Write.Enabled = True
            CheckBoxEui64FlashProtectA5.Enabled = True
            CheckBoxEui64SelfCheck.Enabled = True
        ElseIf InStr(mShowType, "Erase") > 0 Then
            Text = Text & Lang("准备擦除", "Ready to erase")
            TabControlOptions.SelectedIndex = 0 '算法设置
            CheckBoxenBlank.Enabled = False '不查空时直接擦除
            CheckBoxenProgram.Enabled = False
            CheckBoxenVerifyBlock.Enabled = False
            CheckBoxenVerifyAll.Enabled = False
            CheckBoxenVerifyAfterRead.Enabled = False
        ElseIf InStr(mShowType, "Blank") > 0 Then
            Text = Text & Lang("准备查空", "Ready to blank check")
            TabControlOptions.SelectedIndex = 0 '算法设置
            CheckBoxenErase.Enabled = False
            CheckBoxenProgram.Enabled = False
            CheckBoxenVerifyBlock.Enabled = False
            CheckBoxenVerifyAll.Enabled = False
            CheckBoxenVerifyAfterRead.Enabled = False
        ElseIf InStr(mShowType, "Verify") > 0 Then
            Text = Text & Lang("准备校验", "Ready to verify")
            TabControlOptions.SelectedIndex = 0 '算法设置
            CheckBoxenErase.Enabled = False
            CheckBoxenBlank.Enabled = False
            CheckBoxenProgram.Enabled = False
            CheckBoxenVerifyBlock.Enabled = False
            CheckBoxenVerifyAfterRead.Enabled = False
        Else '设置
            Text = Text & Lang("设置算法", "Setting algorithm")
            TabControlOptions.SelectedIndex = 0 '算法设置
            mTipType = "All"
            CheckBoxEui64Read.Enabled = True
            CheckBoxEUI64Write.Enabled = True
            CheckBoxEui64FlashProtectA5.Enabled = True
            CheckBoxEui64SelfCheck.Enabled = True
        End If
        ' At this point the boxes still hold their designer state, because GetAppIni runs later in
        ' Shown; from then on the CheckedChanged handlers keep both panels in step.
        PanelEui64ReadIfFFthenWork.Enabled = CheckBoxEui64Read.Checked
        PanelEui64ValueGetMode.Enabled = CheckBoxEUI64Write.Checked

        ' With a project loaded, the process and option groups are locked whatever the mode.
        If mOpt.ProjectName <> "" Then
            GroupBoxAlgo.Enabled = False
            GroupBoxAc.Enabled = False
        End If

        ' CheckAppRmi shows its own message box before returning False.
        If CheckAppRmi() = False Then  '未授权
            Text = Text & Lang(" (算法认证错误)", " (Unauthorized)")
            ButtonOk.Enabled = False
            ButtonDefault.Enabled = False
            GroupBoxAlgo.Enabled = False
            GroupBoxAc.Enabled = False
        Else
            If mOpt.ProjectName <> "" Then '工程设置
                Text = Text & Lang(" (工程设置)", " (Project settings)")
                ' In project mode Ok stays usable unless ShowType contains "Setting"; InStr
                ' returns 0 when the word is absent, which enables the button.
                ButtonOk.Enabled = InStr(mShowType, "Setting") <= 0
                ButtonDefault.Enabled = False
                GroupBoxAlgo.Enabled = False
                GroupBoxAc.Enabled = False
            End If
        End If
        ' The user-block range can only be viewed; its values still come from and go back to the
        ' ini.
        ComboUserBlockStart.Enabled = False
        ComboUserBlockEnd.Enabled = False
        ButtonEUI64_Pick.Visible = True
        ButtonEUI64_Selfcheck.Visible = True
    End Sub


    Private Sub FormSetting_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        '初始化EUI-64.ini文件
        InitEui64Ini()
        ReadEui64()

        ' Filling the controls fires their CheckedChanged handlers; mOk and mBusy are reset only
        ' after that.
        InitDisplay()
        ButtonOk.Focus()
        mOk = False
        mBusy = False
    End Sub

    ''' <summary>
    ''' Resets mAppIni, writes it and the EUI-64 file, then refreshes the controls; it neither
    ''' closes the form nor sets mOk.
    ''' </summary>
    Private Sub ButtonDefault_Click(sender As Object, e As System.EventArgs) Handles ButtonDefault.Click
        DefaultAppIni(mAppIni, mDev, mOpt)
        SaveAppIni(mAppIni, mAppIniFileName)
        SaveEui64Ini()
        GetAppIni()
    End Sub

    Private Sub ButtonOk_Click(sender As Object, e As System.EventArgs) Handles ButtonOk.Click
        ' CheckAppIni shows its own message on failure, and the form stays open with nothing
        ' saved.
        If CheckAppIni() = False Then
            Exit Sub
        End If
        SetAppIni()
        SaveAppIni(mAppIni, mAppIniFileName)
        ' Runs after SetAppIni, so it writes the EUI-64 mode and start value just taken from the
        ' controls.
        SaveEui64Ini()

        mOk = True
        mFormCloseType = "Ok"
        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As System.EventArgs) Handles ButtonCancel.Click
        mOk = False
        mFormCloseType = "Cancel"
        Me.Close()
    End Sub

    Private Sub FileSystemWatcher1_Changed(sender As System.Object, e As System.IO.FileSystemEventArgs) Handles FileSystemWatcher1.Changed

    End Sub

    ''' <summary>
    ''' Builds the preset block numbers and then loads the app ini into the controls.
    ''' </summary>
    Private Sub InitDisplay()
        Dim counter As Integer
        Dim tempList As New ArrayList
        ' Presets are block 0, the last block of the first quarter, the last of the first half and
        ' the last block; with 1024 blocks they are "0", "255", "511" and "1023".
        tempList.AddRange(New String() {"0", _
                                        (mDev.SizeNandBlockSum(0) \ 4 - 1).ToString, _
                                        (mDev.SizeNandBlockSum(0) \ 2 - 1).ToString, _
                                        (mDev.SizeNandBlockSum(0) - 1).ToString _
         })
        ComboUserBlockStart.Items.Clear()
        For counter = 0 To (tempList.Count - 1)
            ComboUserBlockStart.Items.Add(tempList(counter))
        Next

        ComboUserBlockEnd.Items.Clear()
        For counter = 0 To (tempList.Count - 1)
            ComboUserBlockEnd.Items.Add(tempList(counter))
        Next

        tempList.Clear()
        tempList.AddRange(New String() {"528", _
                                        (mDev.SizeNandBlockSum(0) \ 4 - 1).ToString, _
                                        (mDev.SizeNandBlockSum(0) \ 2 - 1).ToString, _
                                        (mDev.SizeNandBlockSum(0) - 1).ToString _
         })

        ' Clears the record to its default values so that ReadAppIni starts from an empty
        ' structure.
        mAppIni = Nothing
        ReadAppIni(mAppIni, mDev, mOpt, mAppIniFileName)

        GetAppIni()

    End Sub

    ''' <summary>
    ''' Copies mAppIni into the controls, showing each -1 value as a word ("Disabled", "Each byte",
    ''' "Non-FF") that SetAppIni maps back to -1.
    ''' </summary>
    Private Sub GetAppIni()
        CheckBoxCheckId.Checked = mAppIni.CheckId
        CheckBoxenReadConfig.Checked = mAppIni.enReadConfig
        CheckBoxenErase.Checked = mAppIni.enErase
        CheckBoxenBlank.Checked = mAppIni.enBlank
        CheckBoxenProgram.Checked = mAppIni.enProgram
        CheckBoxenVerifyBlock.Checked = mAppIni.enVerifyBlock
        CheckBoxenVerifyAll.Checked = mAppIni.enVerifyAll
        CheckBoxenVerifyAfterRead.Checked = mAppIni.enVerifyAfterRead
        Dim strTemp As String = ""

        ' SelectedIndex must be within the combo's item range or WinForms throws
        ' ArgumentOutOfRangeException.
        ComboSpareArea.SelectedIndex = mAppIni.SpareArea

        If mAppIni.MaxBadBlock = -1 Then
            ComboMaxBadBlock.Text = "Disabled"
        Else
            ComboMaxBadBlock.Text = (mAppIni.MaxBadBlock).ToString
        End If

        ComboUserBlockStart.Text = (mAppIni.UserBlockStart).ToString
        ComboUserBlockEnd.Text = (mAppIni.UserBlockEnd).ToString

        ' When the good-block range is disabled, the end box shows the last block, e.g. "1023" for
        ' 1024 blocks.
        If mAppIni.GoodBlockStart = -1 Then
            ComboGoodBlockStart.Text = "Disabled"
            ComboGoodBlockEnd.Text = (mDev.SizeNandBlockSum(0) - 1).ToString
        Else
            ComboGoodBlockStart.Text = (mAppIni.GoodBlockStart).ToString
            ComboGoodBlockEnd.Text = (mAppIni.GoodBlockEnd).ToString
        End If

        If mAppIni.BadBlockMarkAddr = -1 Then
            ComboBadBlockMarkAddr.Text = "Each byte"
        Else
            ComboBadBlockMarkAddr.Text = (mAppIni.BadBlockMarkAddr).ToString
        End If

        If mAppIni.BadBlockMarkValue = -1 Then
            ComboBadBlockMarkValue.Text = "Non-FF"
        Else
            ' The value is shown in hex without a prefix, e.g. 255 gives "FF"; CByte throws
            ' OverflowException for values outside 0–255.
            ComboBadBlockMarkValue.Text = (Hex(CByte(mAppIni.BadBlockMarkValue)))
        End If

        If mAppIni.SwBits = -1 Then
            ComboSwBits.Text = "Disabled"
            ' With SwBits disabled the bytes box shows "528", but SetAppIni then stores the device
            ' page size rather than that text.
            ComboSwBytes.Text = "528"
        Else
            ComboSwBits.Text = (mAppIni.SwBits).ToString
            ComboSwBytes.Text = (mAppIni.SwBytes).ToString
        End If

        CheckBoxEui64Read.Checked = mAppIni.Eui64Read
        ' Any nonzero value selects the second radio button.
        If (mAppIni.Eui64ReadIfFFthenWork = 0) Then
            rbtEui64ReadIfFFthenWork0.Checked = True

        Else
            rbtEui64ReadIfFFthenWork1.Checked = True
        End If

        CheckBoxEUI64Write.Checked = mAppIni.Eui64Write
        CheckBoxEui64FlashProtectA5.Checked = mAppIni.Eui64FlashProtectA5
        CheckBoxEui64SelfCheck.Checked = mAppIni.Eui64SelfCheck

        If (mAppIni.Eui64ValueGetMode = 0) Then
            RadioButtonEui64ValueGetMode0.Checked = True
        Else
            RadioButtonEui64ValueGetMode1.Checked = True
        End If

        ComboBoxEui64Value3BStart.Text = AddPreString(Hex(mAppIni.Eui64Value3BStart), "0", 6)
        ComboBoxEui64Value3BEnd.Text = AddPreString(Hex(mAppIni.Eui64Value3BEnd), "0", 6)
        ComboBoxEui64Pgmadr.Text = AddPreString(Hex(mAppIni.Eui64PgmAdr), "0", 2)


        CheckBoxRepMoreInfo.Checked = mAppIni.repMoreInfo
        CheckBoxEui64ValueLSB.Checked = mAppIni.Eui64ValueLSB
    End Sub

    ''' <summary>
    ''' Inverse of GetAppIni: the sentinel words go back to -1, and numeric text is converted
    ''' implicitly into the record's fields.
    ''' </summary>
    Private Sub SetAppIni()
        mAppIni.CheckId = CheckBoxCheckId.Checked
        mAppIni.enReadConfig = CheckBoxenReadConfig.Checked
        mAppIni.enErase = CheckBoxenErase.Checked
        mAppIni.enBlank = CheckBoxenBlank.Checked
        mAppIni.enProgram = CheckBoxenProgram.Checked
        mAppIni.enVerifyBlock = CheckBoxenVerifyBlock.Checked
        mAppIni.enVerifyAll = CheckBoxenVerifyAll.Checked
        mAppIni.enVerifyAfterRead = CheckBoxenVerifyAfterRead.Checked

        mAppIni.SpareArea = ComboSpareArea.SelectedIndex

        If ComboMaxBadBlock.Text = "Disabled" Then
            mAppIni.MaxBadBlock = -1
        Else
            mAppIni.MaxBadBlock = ComboMaxBadBlock.Text
        End If

        mAppIni.UserBlockStart = ComboUserBlockStart.Text
        mAppIni.UserBlockEnd = ComboUserBlockEnd.Text

        If ComboGoodBlockStart.Text = "Disabled" Then
            mAppIni.GoodBlockStart = -1
            ' A disabled range still stores the last block as its end, e.g. 1023 for 1024 blocks.
            mAppIni.GoodBlockEnd = mDev.SizeNandBlockSum(0) - 1
        Else
            mAppIni.GoodBlockStart = ComboGoodBlockStart.Text
            mAppIni.GoodBlockEnd = ComboGoodBlockEnd.Text
        End If

        If ComboBadBlockMarkAddr.Text = "Each byte" Then
            mAppIni.BadBlockMarkAddr = -1
        Else
            mAppIni.BadBlockMarkAddr = ComboBadBlockMarkAddr.Text
        End If

        If ComboBadBlockMarkValue.Text = "Non-FF" Then
            mAppIni.BadBlockMarkValue = -1
        Else
            ' The "&H" prefix makes VB's string-to-number conversion read the text as hex, so "FF"
            ' becomes 255.
            mAppIni.BadBlockMarkValue = ("&H" & ComboBadBlockMarkValue.Text)
        End If

        If ComboSwBits.Text = "Disabled" Then
            mAppIni.SwBits = -1
            ' With SwBits disabled, SwBytes takes the page size of the first device entry.
            mAppIni.SwBytes = mDev.SizeNandPage(0)
        Else
            mAppIni.SwBits = ComboSwBits.Text
            mAppIni.SwBytes = ComboSwBytes.Text
        End If

        mAppIni.Eui64Read = CheckBoxEui64Read.Checked
        ' The mapping is inverse to GetAppIni: the first button gives 0 and any other choice gives
        ' 1.
        mAppIni.Eui64ReadIfFFthenWork = IIf(rbtEui64ReadIfFFthenWork0.Checked = True, 0, 1)
        mAppIni.Eui64Write = CheckBoxEUI64Write.Checked
        mAppIni.Eui64FlashProtectA5 = CheckBoxEui64FlashProtectA5.Checked
        mAppIni.Eui64SelfCheck = CheckBoxEui64SelfCheck.Checked
        If (RadioButtonEui64ValueGetMode1.Checked = True) Then
            mAppIni.Eui64ValueGetMode = 1
        Else
            mAppIni.Eui64ValueGetMode = 0
        End If
        ' These are parsed as hex like the bad-block value, e.g. "000001" becomes 1.
        mAppIni.Eui64Value3BStart = ("&H" & ComboBoxEui64Value3BStart.Text)
        mAppIni.Eui64Value3BEnd = ("&H" & ComboBoxEui64Value3BEnd.Text)
        mAppIni.Eui64PgmAdr = ("&H" & ComboBoxEui64Pgmadr.Text)
        mAppIni.Eui64ValueLSB = CheckBoxEui64ValueLSB.Checked

        mAppIni.repMoreInfo = CheckBoxRepMoreInfo.Checked
    End Sub

    ''' <summary>
    ''' Returns False after showing a message at the first failing rule; a conversion error from
    ''' CInt lands in the Catch block, which shows the exception text and also returns False.
    ''' </summary>
    Private Function CheckAppIni() As Boolean
        Dim strMsg As String
        Try

            ' At least one of the eight process boxes must be checked.
            If CheckBoxCheckId.Checked = False And CheckBoxenReadConfig.Checked = False And CheckBoxenErase.Checked = False And CheckBoxenBlank.Checked = False And CheckBoxenProgram.Checked = False And CheckBoxenVerifyBlock.Checked = False And CheckBoxenVerifyAll.Checked = False And CheckBoxenVerifyAfterRead.Checked = False Then
                MsgBox(Lang("设置错误在 [烧录流程] ! 请重新设置...  " & vbCrLf & _
                             "必须选择至少一个操作选项。  ", "Set wrong at [Program Process]. Please set again.  " & vbCrLf & _
                             "Need to choose at least one process option.  "), MsgBoxStyle.Exclamation, "MCU_SSC1650")
                Return False
            End If


            If ComboMaxBadBlock.Text <> "Disabled" Then
                ' The limit is inclusive: with 1024 blocks, 1024 passes and 1025 fails.
                If CInt(ComboMaxBadBlock.Text) > (mDev.SizeNandBlockSum(0)) Then
                    strMsg = Lang("设置错误在 [" & LabelMaxBadBlock.Text & "] ! 请重新设置...  ", "Setup error at [" & LabelMaxBadBlock.Text & "]. Please reset it. ")
                    MsgBox(strMsg, MsgBoxStyle.Exclamation, "MCU_SSC1650")
                    Return False
                End If
            End If

            ' Only when the good-block range is enabled, the user-block end must not pass the last
            ' block index, e.g. 1023 for 1024 blocks.
            If ComboGoodBlockStart.Text <> "Disabled" Then
                If CInt(ComboUserBlockEnd.Text) > (mDev.SizeNandBlockSum(0) - 1) Then
                    MsgBox(("设置错误在 [" & LabelUserBlock.Text & "] ! 请重新设置...  "), MsgBoxStyle.Exclamation, "MCU_SSC1650")
                    Return False
                End If
            End If
            Return True

        Catch e As Exception
            MsgBox(e.ToString)
            Return False
        End Try
    End Function

    Private Sub CheckBoxenErase_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxenErase.CheckedChanged

    End Sub

    Private Sub CheckBoxEui64Read_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxEui64Read.CheckedChanged
        ' Keeps the panel's enabling tied to the check box after every change, including changes
        ' made by GetAppIni.
        PanelEui64ReadIfFFthenWork.Enabled = CheckBoxEui64Read.Checked
    End Sub

    Private Sub ComboSpareArea_KeyPress(sender As Object, e As KeyPressEventArgs) Handles ComboSpareArea.KeyPress
        ' Every typed key is replaced, so the spare-area choice can be changed only through the
        ' list.
        e.KeyChar = ""
    End Sub

    Private Sub ComboMaxBadBlock_KeyPress(sender As Object, e As KeyPressEventArgs) Handles ComboMaxBadBlock.KeyPress
        e.KeyChar = GetKeyCharNumeral(e.KeyChar)
    End Sub

    Private Sub ComboBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles ComboBadBlockMarkValue.KeyPress, ComboBadBlockMarkAddr.KeyPress, ComboGoodBlockStart.KeyPress, ComboGoodBlockEnd.KeyPress, ComboUserBlockStart.KeyPress, _
                                                                                    ComboUserBlockEnd.KeyPress, ComboSwBytes.KeyPress, ComboSwBits.KeyPress
        e.KeyChar = GetKeyCharNumeral(e.KeyChar)
    End Sub

    Private Sub ComboReadMode_KeyPress(sender As Object, e As KeyPressEventArgs) Handles ComboReadMode.KeyPress
        e.KeyChar = "" '禁止输入
    End Sub

    Private Sub ComboBadBlockMarkAddr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBadBlockMarkAddr.SelectedIndexChanged
        ' Choosing any entry replaces the text with the device's SizeNandMain(0) value.
        ComboBadBlockMarkAddr.Text = mDev.SizeNandMain(0).ToString
    End Sub

    ''' <summary>
    ''' Only the first test can fail: AppName must equal "MCU_SSC1650" ignoring case. In each later
    ''' test "True Or" makes the result True whatever InStr returns, because VB's Or evaluates both
    ''' sides and yields True.
    ''' </summary>
    Private Function CheckAppRmi() As Boolean
        Dim result As Boolean
        result = (UCase(mOpt.AppName) = UCase("MCU_SSC1650"))
        If result Then
            result = (True Or InStr("ALL", mOpt.Oem, CompareMethod.Text) > 0)
        End If
        If result Then
            result = (True Or InStr("UP-ALL", mOpt.HardVer, CompareMethod.Text) > 0)
        End If
        If result Then
            result = (True Or InStr("ALL", mOpt.MbVer, CompareMethod.Text) > 0)
        End If
        If Not result Then
            MsgBox(Lang("算法认证错误!  请联系经销商...", "Unauthorized algo. Please contact the distributor."), MsgBoxStyle.Exclamation, "MCU_SSC1650")
            Return False
        End If
        Return True
    End Function


#Region "更新语言"

    ''' <summary>
    ''' Depends on mLanguage already being set through Opt or Language, since it runs from Load.
    ''' </summary>
    Private Sub UpdateLang_Form()
        TabPageAlgo.Text = Lang("算法设置", "Setting")
        LabelAlgo.Text = Lang("请根据烧录要求更改相应的烧录流程与烧录选项. ", "Please according to the request of special program case change program process and options.")
        GroupBoxAlgo.Text = Lang("烧录流程", "Program Process")
        GroupBoxAc.Text = Lang("烧录选项", "Program Options")

        LabelSpareArea.Text = Lang("备用区域使用状态", "Spare Area Usage")
        ToolTip1.SetToolTip(LabelSpareArea, Lang("备用区域使用状态", "Spare Area Usage, the data file contains OOB(user data), or do not contains OOB, or calc ECC "))

        LabelUserBlock.Text = Lang("用户数据区域(Dec)", "User Block Area (D)")
        ToolTip1.SetToolTip(LabelUserBlock, Lang("用户数据区域 UBA (Decimal)", "User Block Area(UBA), Decimal Value"))
        LabelGoodBlock.Text = Lang("必须保证好块的区域(Dec)", "Required GBA (D)")
        ToolTip1.SetToolTip(LabelGoodBlock, Lang("必须保证好块的区域 RGBA (Decimal)", "Required Good Block Area(GBA), Decimal Value"))

        LabelMaxBadBlock.Text = Lang("允许的坏块最大数目(Dec)", "Max. Allowed of BB (D)")
        ToolTip1.SetToolTip(LabelMaxBadBlock, Lang("允许的坏块最大数目 (Decimal)", "Max. Allowed of Bad Block(BB), Decimal Value"))
        LabelBadBlockAddrValue.Text = Lang("坏块标志地址/数值(Dec/Hex)", "BB-Marker Offset/Value (D/H)")
        ToolTip1.SetToolTip(LabelBadBlockAddrValue, Lang("坏块标志的偏移地址与坏块数值 (Decimal/Hexadecimal)", "Bad Block Marker Offset/Value, Decimal/Hexadecimal Value"))

        LabelSw.Text = Lang("比特容错率(bits/Bytes)", "Bit Error Rate (bits/Bytes)")
        ToolTip1.SetToolTip(LabelSw, Lang("比特容错率BER (Decimal)", "Bit Error Rate (bits/Bytes), Decimal Value"))


        TabPageAbout.Text = Lang("关于", "About")
        LabelAbout.Text = Lang("版权和责任声明, 使用本算法前请务必清楚阅读。", "Please be sure to read the copyright and declaration of responsibility before using this algorithm.")
        GroupBoxAbout.Text = Lang("版权和责任声明", "Copyright and declaration of responsibility ")
        txtAbout.Text = GetAppAbout()


        ButtonOk.Text = Lang("确定(&O)", "&Ok")
        ButtonDefault.Text = Lang("默认(&D)", "&Default")
        ButtonCancel.Text = Lang("取消(&X)", "E&xit")

    End Sub

#End Region

#Region "版权和责任声明"
    ''' <summary>
    ''' Get the About
    ''' </summary>
    ''' <returns>Return the about</returns>
    ''' <remarks></remarks>
    Private Function GetAppAbout() As String
        Dim strMsg As String = ""
        ' Same exact "Chinese" test as Lang; any other language gets the English text.
        If (mLanguage = "Chinese") Then

                strMsg = "  本算法为免费定制算法, 用户须在使用合法资料前提下烧写芯片。" & vbCrLf
                strMsg = strMsg & "  本算法及其拷贝均为本公司的产品, 其知识产权归本公司所有。" & vbCrLf
                strMsg = strMsg & "  您明确了解并且同意:您因为使用本算法所造成之任何损失和风险将由您独自承担, " & _
    "在相关法律所允许最大范围内, 生产厂商及其经销商不承担任何瑕疵担保责任, 不论其为明示或默示者, " & _
    "其中包括但不限于适合某特定用途以及不侵害他人权益之默示担保责任。" & vbCrLf
     strMsg = strMsg & "  生产厂商不能保证本算法的功能完全符合您的需要, 亦不能保证其没有错误或缺陷, 或者这种错误和缺陷能被及时纠正。" & _
                           "生产厂商不保证本算法在任何情况下在任何计算机上均有效。" & vbCrLf
                strMsg = strMsg & "  本算法的软件升级是义务而非责任, 因软件升级或者延迟升级所造成的直接或间接损失, 生产厂商不承担任何责任。" & vbCrLf
                strMsg = strMsg & "  在相关法律所允许之最大范围内, 生产厂商或其经销商对于您因使用或不能使用本算法而遭受之特别、衍生性、直接或间接损害" & _
                "（包括但不限于营业利益之损失、营业中断、业务信息、文档、数据丢失或其他有限或无形损失）不负责任何损害赔偿责任。" & _
                "此项规定不因您事先告知生产厂商或其经销商该损害发生之可能性而有所不同。" & vbCrLf
        strMsg = strMsg & "  更多信息请参看《THE END USER'S PERMISSION AGREEMENT》。"
        Else

                strMsg = "  This customize algorithm is free, the user must use legal data to program device." & vbCrLf

                strMsg = strMsg & "  THE SOFTWARE PRODUCT and any copy authorized by vendor" & _
                  " belongs to Manufacturer, and its intellectual property right belongs to Manufacturer. " & vbCrLf
                strMsg = strMsg & "  Manufacturer shall promise to all the individuals and all the entities" & _
                 " who have bought THE SOFTWARE PRODUCT and agreed to abide by the clauses" & _
                  " of THE AGREEMENT that within 90 days from your purchase for THE SOFTWARE PRODUCT, " & _
                  "if it can not executed properly caused by the memory medium's abnormity," & _
                  " Manufacturer will give you a replacement for THE SOFTWARE PRODUCT after it is examined. " & _
                   "But this does not apply following situations" & _
                    ":  be executed properly because of THE SOFTWARE PRODUCT cannot be used caused by " & _
                    "the users' incorrect operation, man-made damage, illegal use, accident or the lost of medium." & vbCrLf
                strMsg = strMsg & "  You expressly acknowledge and agree that the use of" & _
                    " THE PRODUCT and its documentation is at your sole risk. " & vbCrLf
                strMsg = strMsg & "  Manufacturer shall not promise that the functions contained in THE PRODUCT" & _
                    " will meet your requirements, or that the operation of THE PRODUCT" & _
                    " will be uninterrupted or error-free, or that defects in THE PRODUCT will be corrected." & vbCrLf
                strMsg = strMsg & "  Manufacturer shall not promise that THE PRODUCT can be used and effective on any condition and in any computer." & vbCrLf
                strMsg = strMsg & "  For more information, please read 《THE END USER'S PERMISSION AGREEMENT》." & vbCrLf


        End If
        Return strMsg
    End Function

    Private Sub txtAbout_TextChanged(sender As Object, e As System.EventArgs) Handles txtAbout.TextChanged

    End Sub

    Private Sub txtAbout_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtAbout.KeyUp

        ' KeyData carries the modifier flags, so these cases match only when the modifier keys are
        ' held as the key is released.
        Select Case e.KeyData
            Case (Keys.Control Or Keys.U Or Keys.Shift)
                MsgBox("Copyright (C) 2001-2014 Contoso Electronics Co., Ltd.  All rights reserved.  " & vbCrLf & _
                        "Brand:   ""CONTOSO""  " & vbCrLf & _
                        "Website: http://www.contoso.example  " & vbCrLf & _
                       "E-mail:  support@contoso.example  ", MsgBoxStyle.Information, "Algo Copyright - ""CONTOSO""")
            Case (Keys.Control Or Keys.Alt Or Keys.F1)
                MsgBox("Hello, World!  ", MsgBoxStyle.Information, """CONTOSO""")
        End Select
    End Sub


    Private Sub CheckBoxEui64FlashProtectA5_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxEui64FlashProtectA5.CheckedChanged
        ' While flash protection is on, VerifyBlock is forced off and locked; turning protection
        ' off re-enables it even in a mode where Load had disabled it.
        If CheckBoxEui64FlashProtectA5.Checked Then
            CheckBoxenVerifyBlock.Checked = False
            CheckBoxenVerifyBlock.Enabled = False
        Else
            CheckBoxenVerifyBlock.Enabled = True
        End If
    End Sub


#End Region


    Private Sub CheckBoxWriteEUI64_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxEUI64Write.CheckedChanged
        ' Keeps the value-source panel's enabling tied to the write option.
        PanelEui64ValueGetMode.Enabled = CheckBoxEUI64Write.Checked
    End Sub

    Private Sub RadioButtonEui64ValueGetMode0_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonEui64ValueGetMode0.CheckedChanged
        ' Mode 0 shows one fixed start value that ReadEui64 took from the EUI-64 ini; the end box
        ' and its label are hidden and the start box is locked.
        If RadioButtonEui64ValueGetMode0.Checked Then
            ComboBoxEui64Value3BEnd.Visible = False
            Label6.Visible = False
            ComboBoxEui64Value3BStart.Enabled = False
            ComboBoxEui64Value3BStart.Text = msEui64Value3BStartValue
        End If
    End Sub

    Private Sub RadioButtonEui64ValueGetMode1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonEui64ValueGetMode1.CheckedChanged
        ' Mode 1 lets the user edit a start–end range and puts the stored start from mAppIni back
        ' into the start box.
        If RadioButtonEui64ValueGetMode1.Checked Then
            ComboBoxEui64Value3BEnd.Visible = True
            Label6.Visible = True
            ComboBoxEui64Value3BStart.Enabled = True
            ComboBoxEui64Value3BEnd.Enabled = True
            '初始化
            ComboBoxEui64Value3BStart.Text = ModuleApp.AddPreString(Hex(mAppIni.Eui64Value3BStart), "0", 6)
        End If
    End Sub

    ''' <summary>
    ''' In mode 0 the file is left as it is; in mode 1 the start value is written as EUIC into each
    ''' of the 18 programmer sections.
    ''' </summary>
    Private Function SaveEui64Ini() As Boolean
        If (mAppIni.Eui64ValueGetMode = 0) Then
            Return True
        End If
        Dim EuiFileName As String = Strings.Left(mOpt.BufferPath, mOpt.BufferPath.Length - 4) & "\INI\" & "MCU_SSC1650_EUI64.ini"
        Dim Programmer As String = "01"
        Dim EuiKeyName() As String = {"UsbConnect", "PGMADR", "EUIC", "ECNT", "PVER"}
        Dim CurrentProgrammer As Integer

        Dim bytes As Byte()
        Dim EuiValue As String
        For CurrentProgrammer = 1 To 18
            Programmer = "Programmer" & AddPreString(CurrentProgrammer.ToString, "0", 2)
            ' GetBytes uses the machine's byte order; on a little-endian machine bytes 0 to 2 are
            ' the three low bytes, least significant first, so &H123456 gives the byte order 56,
            ' 34, 12.
            bytes = BitConverter.GetBytes(mAppIni.Eui64Value3BStart)
            EuiValue = Hex00(bytes(0)) & Hex00(bytes(1)) & Hex00(bytes(2))
            WriteINI(Programmer, EuiKeyName(2), EuiValue, EuiFileName)
        Next

        Return True
    End Function
    ''' <summary>
    ''' Default start value shown in mode 0; ReadEui64 replaces it when the file holds a
    ''' six-character EUIC.
    ''' </summary>
    Private msEui64Value3BStartValue As String = "000001"
    Private Function ReadEui64() As Boolean
        Dim EuiFileName As String = Strings.Left(mOpt.BufferPath, mOpt.BufferPath.Length - 4) & "\INI\" & "MCU_SSC1650_EUI64.ini"
        ' Without the file, the default start value stays.
        If Not (File.Exists(EuiFileName)) Then
            Return False
        End If

        Dim Programmer As String = "01"
        Dim PgmAdr As String
        Dim EuiValue As String

        Try
            Programmer = "01"
            Programmer = "Programmer" & AddPreString(Programmer, "0", 2)
            Dim EuiKeyName() As String = {"UsbConnect", "PGMADR", "EUIC", "ECNT", "PVER"}
            EuiValue = GetINI(Programmer, EuiKeyName(2), "", EuiFileName)
            If (EuiValue.Length = 6) Then
                ' Swaps the three two-character pairs to undo the byte order used when saving,
                ' e.g. "563412" becomes "123456"; values of any other length are ignored.
                msEui64Value3BStartValue = Mid(EuiValue, 5, 2) & Mid(EuiValue, 3, 2) & Mid(EuiValue, 1, 2)
            End If
            Return True
        Catch e As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Runs each time the form is shown. It reads PGMADR and EUIC from section Programmer01, or
    ''' uses "01" and an empty value if the file is missing, and writes them to sections
    ''' Programmer01 to Programmer18. The other three keys in each section are reset to fixed
    ''' values, ECNT to "0".
    ''' </summary>
    Private Function InitEui64Ini() As Boolean
        Dim EuiFileName As String = Strings.Left(mOpt.BufferPath, mOpt.BufferPath.Length - 4) & "\INI\" & "MCU_SSC1650_EUI64.ini"
        Dim IniExists As Boolean = File.Exists(EuiFileName)
        Dim Programmer As String = "Programmer01"
        Dim EuiKeyName() As String = {"UsbConnect", "PGMADR", "EUIC", "ECNT", "PVER"}
        Dim CurrentProgrammer As Integer
        Dim PgmAdr As String
        Dim EuiValue As String
        If (IniExists) Then
            PgmAdr = GetINI(Programmer, EuiKeyName(1), "", EuiFileName)
            EuiValue = GetINI(Programmer, EuiKeyName(2), "", EuiFileName)
        Else
            PgmAdr = "01"
            EuiValue = ""
        End If

        For CurrentProgrammer = 1 To 18
            ' Section names are built from the numbers 1 to 18 with the "Programmer" prefix, from
            ' "Programmer01" to "Programmer18".
            Programmer = "Programmer" & AddPreString(CurrentProgrammer.ToString, "0", 2)
            WriteINI(Programmer, EuiKeyName(0), "01", EuiFileName)
            WriteINI(Programmer, EuiKeyName(1), PgmAdr, EuiFileName)
            WriteINI(Programmer, EuiKeyName(2), EuiValue, EuiFileName)
            WriteINI(Programmer, EuiKeyName(3), "0", EuiFileName)
            WriteINI(Programmer, EuiKeyName(4), "78563412", EuiFileName)
        Next
        Return True
    End Function

    Private Sub CheckBoxenProgram_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxenProgram.CheckedChanged

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles ButtonEUI64_Pick.Click
        ' Hides instead of closing, so FormClosed does not run, app.info is not written and
        ' FinishSetApp is not sent. The host only gets this request.
        ' Under Mono only a closing dialog enables again the windows that ShowDialog disabled.
        AppComm("Eui64ReadBySetting")
        Me.Hide()
        For Each f As Form In Application.OpenForms : f.Enabled = True : Next
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles ButtonEUI64_Selfcheck.Click
        ' Same hide-and-request sequence as the pick button, sending Eui64SelfCheckBySetting
        ' instead.
        AppComm("Eui64SelfCheckBySetting")
        Me.Hide()
        For Each f As Form In Application.OpenForms : f.Enabled = True : Next
    End Sub

    Private Sub ComboUserBlockEnd_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ComboUserBlockEnd.SelectedIndexChanged

    End Sub
End Class
