<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSetting
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TabControlOptions = New System.Windows.Forms.TabControl()
        Me.TabPageAlgo = New System.Windows.Forms.TabPage()
        Me.LabelAlgo = New System.Windows.Forms.Label()
        Me.GroupBoxAlgo = New System.Windows.Forms.GroupBox()
        Me.PanelEui64ReadIfFFthenWork = New System.Windows.Forms.Panel()
        Me.rbtEui64ReadIfFFthenWork1 = New System.Windows.Forms.RadioButton()
        Me.rbtEui64ReadIfFFthenWork0 = New System.Windows.Forms.RadioButton()
        Me.PanelEui64ValueGetMode = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.RadioButtonEui64ValueGetMode0 = New System.Windows.Forms.RadioButton()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.RadioButtonEui64ValueGetMode1 = New System.Windows.Forms.RadioButton()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ComboBoxEui64Value3BEnd = New System.Windows.Forms.ComboBox()
        Me.ComboBoxEui64Pgmadr = New System.Windows.Forms.ComboBox()
        Me.ComboBoxEui64Value3BStart = New System.Windows.Forms.ComboBox()
        Me.CheckBoxEui64FlashProtectA5 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxEUI64Write = New System.Windows.Forms.CheckBox()
        Me.CheckBoxenVerifyBlock = New System.Windows.Forms.CheckBox()
        Me.CheckBoxCheckId = New System.Windows.Forms.CheckBox()
        Me.CheckBoxenProgram = New System.Windows.Forms.CheckBox()
        Me.CheckBoxEui64SelfCheck = New System.Windows.Forms.CheckBox()
        Me.CheckBoxEui64Read = New System.Windows.Forms.CheckBox()
        Me.CheckBoxenErase = New System.Windows.Forms.CheckBox()
        Me.TabPageAbout = New System.Windows.Forms.TabPage()
        Me.GroupBoxAbout = New System.Windows.Forms.GroupBox()
        Me.txtAbout = New System.Windows.Forms.RichTextBox()
        Me.LabelAbout = New System.Windows.Forms.Label()
        Me.TabPageNC = New System.Windows.Forms.TabPage()
        Me.CheckBoxEui64ValueLSB = New System.Windows.Forms.CheckBox()
        Me.ButtonEUI64_Pick = New System.Windows.Forms.Button()
        Me.GroupBoxAc = New System.Windows.Forms.GroupBox()
        Me.LabelSelectSector = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboMaxBadBlock = New System.Windows.Forms.ComboBox()
        Me.LabelMaxBadBlock = New System.Windows.Forms.Label()
        Me.ComboGoodBlockStart = New System.Windows.Forms.ComboBox()
        Me.ComboGoodBlockEnd = New System.Windows.Forms.ComboBox()
        Me.ComboBadBlockMarkValue = New System.Windows.Forms.ComboBox()
        Me.ComboBadBlockMarkAddr = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboUserBlockStart = New System.Windows.Forms.ComboBox()
        Me.ComboUserBlockEnd = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ComboSwBytes = New System.Windows.Forms.ComboBox()
        Me.LabelSw = New System.Windows.Forms.Label()
        Me.ComboSwBits = New System.Windows.Forms.ComboBox()
        Me.LabelBadBlockAddrValue = New System.Windows.Forms.Label()
        Me.LabelGoodBlock = New System.Windows.Forms.Label()
        Me.LabelUserBlock = New System.Windows.Forms.Label()
        Me.LabelSpareArea = New System.Windows.Forms.Label()
        Me.ComboSpareArea = New System.Windows.Forms.ComboBox()
        Me.ButtonEUI64_Selfcheck = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CheckBoxenBlank = New System.Windows.Forms.CheckBox()
        Me.CheckBoxenVerifyAfterRead = New System.Windows.Forms.CheckBox()
        Me.CheckBoxenReadConfig = New System.Windows.Forms.CheckBox()
        Me.CheckBoxenVerifyAll = New System.Windows.Forms.CheckBox()
        Me.LabelReadMode = New System.Windows.Forms.Label()
        Me.ComboReadMode = New System.Windows.Forms.ComboBox()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonDefault = New System.Windows.Forms.Button()
        Me.ButtonOk = New System.Windows.Forms.Button()
        Me.FileSystemWatcher1 = New System.IO.FileSystemWatcher()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.CheckBoxRepMoreInfo = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.TabControlOptions.SuspendLayout()
        Me.TabPageAlgo.SuspendLayout()
        Me.GroupBoxAlgo.SuspendLayout()
        Me.PanelEui64ReadIfFFthenWork.SuspendLayout()
        Me.PanelEui64ValueGetMode.SuspendLayout()
        Me.TabPageAbout.SuspendLayout()
        Me.GroupBoxAbout.SuspendLayout()
        Me.TabPageNC.SuspendLayout()
        Me.GroupBoxAc.SuspendLayout()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControlOptions
        '
        Me.TabControlOptions.Anchor = CType(((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.TabControlOptions.Controls.Add(Me.TabPageAlgo)
        Me.TabControlOptions.Controls.Add(Me.TabPageAbout)
        Me.TabControlOptions.Controls.Add(Me.TabPageNC)
        Me.TabControlOptions.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TabControlOptions.HotTrack = True
        Me.TabControlOptions.ItemSize = New System.Drawing.Size(40, 22)
        Me.TabControlOptions.Location = New System.Drawing.Point(8, 8)
        Me.TabControlOptions.Margin = New System.Windows.Forms.Padding(0)
        Me.TabControlOptions.Multiline = True
        Me.TabControlOptions.Name = "TabControlOptions"
        Me.TabControlOptions.SelectedIndex = 0
        Me.TabControlOptions.Size = New System.Drawing.Size(456, 403)
        Me.TabControlOptions.TabIndex = 11
        '
        'TabPageAlgo
        '
        Me.TabPageAlgo.Controls.Add(Me.LabelAlgo)
        Me.TabPageAlgo.Controls.Add(Me.GroupBoxAlgo)
        Me.TabPageAlgo.Location = New System.Drawing.Point(4, 26)
        Me.TabPageAlgo.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPageAlgo.Name = "TabPageAlgo"
        Me.TabPageAlgo.Padding = New System.Windows.Forms.Padding(2)
        Me.TabPageAlgo.Size = New System.Drawing.Size(448, 373)
        Me.TabPageAlgo.TabIndex = 0
        Me.TabPageAlgo.Text = "算法设置  "
        Me.TabPageAlgo.UseVisualStyleBackColor = True
        '
        'LabelAlgo
        '
        Me.LabelAlgo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelAlgo.Location = New System.Drawing.Point(12, 12)
        Me.LabelAlgo.Name = "LabelAlgo"
        Me.LabelAlgo.Size = New System.Drawing.Size(420, 36)
        Me.LabelAlgo.TabIndex = 34
        Me.LabelAlgo.Text = "为确保写完资料能正常开机，必须选择读写Extended CSD；要写入BOOT、RPMB或者GPP区，必须首" & _
            "先打开文件到缓冲区，读入时自动创建缓冲区。"
        '
        'GroupBoxAlgo
        '
        Me.GroupBoxAlgo.Anchor = CType(((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxAlgo.Controls.Add(Me.Panel1)
        Me.GroupBoxAlgo.Controls.Add(Me.PanelEui64ReadIfFFthenWork)
        Me.GroupBoxAlgo.Controls.Add(Me.PanelEui64ValueGetMode)
        Me.GroupBoxAlgo.Controls.Add(Me.CheckBoxEui64FlashProtectA5)
        Me.GroupBoxAlgo.Controls.Add(Me.CheckBoxEUI64Write)
        Me.GroupBoxAlgo.Controls.Add(Me.CheckBoxenVerifyBlock)
        Me.GroupBoxAlgo.Controls.Add(Me.CheckBoxCheckId)
        Me.GroupBoxAlgo.Controls.Add(Me.CheckBoxenProgram)
        Me.GroupBoxAlgo.Controls.Add(Me.CheckBoxEui64SelfCheck)
        Me.GroupBoxAlgo.Controls.Add(Me.CheckBoxEui64Read)
        Me.GroupBoxAlgo.Controls.Add(Me.CheckBoxenErase)
        Me.GroupBoxAlgo.Location = New System.Drawing.Point(8, 52)
        Me.GroupBoxAlgo.Name = "GroupBoxAlgo"
        Me.GroupBoxAlgo.Padding = New System.Windows.Forms.Padding(8)
        Me.GroupBoxAlgo.Size = New System.Drawing.Size(428, 311)
        Me.GroupBoxAlgo.TabIndex = 29
        Me.GroupBoxAlgo.TabStop = False
        Me.GroupBoxAlgo.Text = "烧录流程"
        '
        'PanelEui64ReadIfFFthenWork
        '
        Me.PanelEui64ReadIfFFthenWork.Controls.Add(Me.rbtEui64ReadIfFFthenWork1)
        Me.PanelEui64ReadIfFFthenWork.Controls.Add(Me.rbtEui64ReadIfFFthenWork0)
        Me.PanelEui64ReadIfFFthenWork.Location = New System.Drawing.Point(182, 38)
        Me.PanelEui64ReadIfFFthenWork.Name = "PanelEui64ReadIfFFthenWork"
        Me.PanelEui64ReadIfFFthenWork.Size = New System.Drawing.Size(235, 27)
        Me.PanelEui64ReadIfFFthenWork.TabIndex = 42
        '
        'rbtEui64ReadIfFFthenWork1
        '
        Me.rbtEui64ReadIfFFthenWork1.AutoSize = True
        Me.rbtEui64ReadIfFFthenWork1.Location = New System.Drawing.Point(108, 3)
        Me.rbtEui64ReadIfFFthenWork1.Name = "rbtEui64ReadIfFFthenWork1"
        Me.rbtEui64ReadIfFFthenWork1.Size = New System.Drawing.Size(71, 16)
        Me.rbtEui64ReadIfFFthenWork1.TabIndex = 0
        Me.rbtEui64ReadIfFFthenWork1.TabStop = True
        Me.rbtEui64ReadIfFFthenWork1.Text = "停止编程"
        Me.rbtEui64ReadIfFFthenWork1.UseVisualStyleBackColor = True
        '
        'rbtEui64ReadIfFFthenWork0
        '
        Me.rbtEui64ReadIfFFthenWork0.AutoSize = True
        Me.rbtEui64ReadIfFFthenWork0.Checked = True
        Me.rbtEui64ReadIfFFthenWork0.Location = New System.Drawing.Point(3, 3)
        Me.rbtEui64ReadIfFFthenWork0.Name = "rbtEui64ReadIfFFthenWork0"
        Me.rbtEui64ReadIfFFthenWork0.Size = New System.Drawing.Size(83, 16)
        Me.rbtEui64ReadIfFFthenWork0.TabIndex = 0
        Me.rbtEui64ReadIfFFthenWork0.TabStop = True
        Me.rbtEui64ReadIfFFthenWork0.Text = "烧写指定值"
        Me.rbtEui64ReadIfFFthenWork0.UseVisualStyleBackColor = True
        '
        'PanelEui64ValueGetMode
        '
        Me.PanelEui64ValueGetMode.Controls.Add(Me.Label7)
        Me.PanelEui64ValueGetMode.Controls.Add(Me.TextBox4)
        Me.PanelEui64ValueGetMode.Controls.Add(Me.TextBox3)
        Me.PanelEui64ValueGetMode.Controls.Add(Me.RadioButtonEui64ValueGetMode0)
        Me.PanelEui64ValueGetMode.Controls.Add(Me.TextBox2)
        Me.PanelEui64ValueGetMode.Controls.Add(Me.RadioButtonEui64ValueGetMode1)
        Me.PanelEui64ValueGetMode.Controls.Add(Me.TextBox1)
        Me.PanelEui64ValueGetMode.Controls.Add(Me.Label6)
        Me.PanelEui64ValueGetMode.Controls.Add(Me.ComboBoxEui64Value3BEnd)
        Me.PanelEui64ValueGetMode.Controls.Add(Me.ComboBoxEui64Pgmadr)
        Me.PanelEui64ValueGetMode.Controls.Add(Me.ComboBoxEui64Value3BStart)
        Me.PanelEui64ValueGetMode.Location = New System.Drawing.Point(16, 196)
        Me.PanelEui64ValueGetMode.Name = "PanelEui64ValueGetMode"
        Me.PanelEui64ValueGetMode.Size = New System.Drawing.Size(401, 51)
        Me.PanelEui64ValueGetMode.TabIndex = 41
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(3, 5)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(89, 12)
        Me.Label7.TabIndex = 42
        Me.Label7.Text = "EUI-64 指定值:"
        '
        'TextBox4
        '
        Me.TextBox4.Enabled = False
        Me.TextBox4.Location = New System.Drawing.Point(96, 28)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(24, 21)
        Me.TextBox4.TabIndex = 41
        Me.TextBox4.Text = "00"
        '
        'TextBox3
        '
        Me.TextBox3.Enabled = False
        Me.TextBox3.Location = New System.Drawing.Point(66, 29)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(24, 21)
        Me.TextBox3.TabIndex = 41
        Me.TextBox3.Text = "53"
        '
        'RadioButtonEui64ValueGetMode0
        '
        Me.RadioButtonEui64ValueGetMode0.AutoSize = True
        Me.RadioButtonEui64ValueGetMode0.Location = New System.Drawing.Point(174, 4)
        Me.RadioButtonEui64ValueGetMode0.Name = "RadioButtonEui64ValueGetMode0"
        Me.RadioButtonEui64ValueGetMode0.Size = New System.Drawing.Size(77, 16)
        Me.RadioButtonEui64ValueGetMode0.TabIndex = 38
        Me.RadioButtonEui64ValueGetMode0.Text = "取值 EUIC"
        Me.RadioButtonEui64ValueGetMode0.UseVisualStyleBackColor = True
        '
        'TextBox2
        '
        Me.TextBox2.Enabled = False
        Me.TextBox2.Location = New System.Drawing.Point(36, 28)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(24, 21)
        Me.TextBox2.TabIndex = 41
        Me.TextBox2.Text = "45"
        '
        'RadioButtonEui64ValueGetMode1
        '
        Me.RadioButtonEui64ValueGetMode1.AutoSize = True
        Me.RadioButtonEui64ValueGetMode1.Location = New System.Drawing.Point(288, 4)
        Me.RadioButtonEui64ValueGetMode1.Name = "RadioButtonEui64ValueGetMode1"
        Me.RadioButtonEui64ValueGetMode1.Size = New System.Drawing.Size(71, 16)
        Me.RadioButtonEui64ValueGetMode1.TabIndex = 38
        Me.RadioButtonEui64ValueGetMode1.Text = "自动递增"
        Me.RadioButtonEui64ValueGetMode1.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Enabled = False
        Me.TextBox1.Location = New System.Drawing.Point(6, 28)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(24, 21)
        Me.TextBox1.TabIndex = 41
        Me.TextBox1.Text = "02"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(268, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(11, 12)
        Me.Label6.TabIndex = 40
        Me.Label6.Text = "-"
        Me.Label6.Visible = False
        '
        'ComboBoxEui64Value3BEnd
        '
        Me.ComboBoxEui64Value3BEnd.Enabled = False
        Me.ComboBoxEui64Value3BEnd.FormattingEnabled = True
        Me.ComboBoxEui64Value3BEnd.Items.AddRange(New Object() {"0000FF", "00FFFF", "FFFFFF"})
        Me.ComboBoxEui64Value3BEnd.Location = New System.Drawing.Point(288, 28)
        Me.ComboBoxEui64Value3BEnd.Name = "ComboBoxEui64Value3BEnd"
        Me.ComboBoxEui64Value3BEnd.Size = New System.Drawing.Size(86, 20)
        Me.ComboBoxEui64Value3BEnd.TabIndex = 39
        Me.ComboBoxEui64Value3BEnd.Text = "FFFFFF"
        Me.ComboBoxEui64Value3BEnd.Visible = False
        '
        'ComboBoxEui64Pgmadr
        '
        Me.ComboBoxEui64Pgmadr.FormattingEnabled = True
        Me.ComboBoxEui64Pgmadr.Items.AddRange(New Object() {"01", "02", "03", "04", "05", "06", "07", "08", "09", "0A", "0B", "0C", "0D", "0E", "0F"})
        Me.ComboBoxEui64Pgmadr.Location = New System.Drawing.Point(127, 28)
        Me.ComboBoxEui64Pgmadr.Name = "ComboBoxEui64Pgmadr"
        Me.ComboBoxEui64Pgmadr.Size = New System.Drawing.Size(41, 20)
        Me.ComboBoxEui64Pgmadr.TabIndex = 39
        Me.ComboBoxEui64Pgmadr.Text = "01"
        '
        'ComboBoxEui64Value3BStart
        '
        Me.ComboBoxEui64Value3BStart.Enabled = False
        Me.ComboBoxEui64Value3BStart.FormattingEnabled = True
        Me.ComboBoxEui64Value3BStart.Items.AddRange(New Object() {"000001", "000100", "010000"})
        Me.ComboBoxEui64Value3BStart.Location = New System.Drawing.Point(174, 28)
        Me.ComboBoxEui64Value3BStart.Name = "ComboBoxEui64Value3BStart"
        Me.ComboBoxEui64Value3BStart.Size = New System.Drawing.Size(86, 20)
        Me.ComboBoxEui64Value3BStart.TabIndex = 39
        Me.ComboBoxEui64Value3BStart.Text = "000001"
        '
        'CheckBoxEui64FlashProtectA5
        '
        Me.CheckBoxEui64FlashProtectA5.AutoSize = True
        Me.CheckBoxEui64FlashProtectA5.Enabled = False
        Me.CheckBoxEui64FlashProtectA5.Location = New System.Drawing.Point(31, 129)
        Me.CheckBoxEui64FlashProtectA5.Name = "CheckBoxEui64FlashProtectA5"
        Me.CheckBoxEui64FlashProtectA5.Size = New System.Drawing.Size(228, 16)
        Me.CheckBoxEui64FlashProtectA5.TabIndex = 31
        Me.CheckBoxEui64FlashProtectA5.Text = "置位 Embedded Flash Protect (0xA5)"
        Me.CheckBoxEui64FlashProtectA5.UseVisualStyleBackColor = True
        '
        'CheckBoxEUI64Write
        '
        Me.CheckBoxEUI64Write.AutoSize = True
        Me.CheckBoxEUI64Write.Checked = True
        Me.CheckBoxEUI64Write.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxEUI64Write.Enabled = False
        Me.CheckBoxEUI64Write.Location = New System.Drawing.Point(32, 107)
        Me.CheckBoxEUI64Write.Name = "CheckBoxEUI64Write"
        Me.CheckBoxEUI64Write.Size = New System.Drawing.Size(90, 16)
        Me.CheckBoxEUI64Write.TabIndex = 36
        Me.CheckBoxEUI64Write.Text = "烧写 EUI-64"
        Me.CheckBoxEUI64Write.UseVisualStyleBackColor = True
        '
        'CheckBoxenVerifyBlock
        '
        Me.CheckBoxenVerifyBlock.AutoSize = True
        Me.CheckBoxenVerifyBlock.Location = New System.Drawing.Point(16, 151)
        Me.CheckBoxenVerifyBlock.Name = "CheckBoxenVerifyBlock"
        Me.CheckBoxenVerifyBlock.Size = New System.Drawing.Size(84, 16)
        Me.CheckBoxenVerifyBlock.TabIndex = 36
        Me.CheckBoxenVerifyBlock.Text = "编程后校验"
        Me.CheckBoxenVerifyBlock.UseVisualStyleBackColor = True
        '
        'CheckBoxCheckId
        '
        Me.CheckBoxCheckId.AutoSize = True
        Me.CheckBoxCheckId.Checked = True
        Me.CheckBoxCheckId.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxCheckId.Location = New System.Drawing.Point(16, 19)
        Me.CheckBoxCheckId.Name = "CheckBoxCheckId"
        Me.CheckBoxCheckId.Size = New System.Drawing.Size(60, 16)
        Me.CheckBoxCheckId.TabIndex = 37
        Me.CheckBoxCheckId.Text = "检查ID"
        Me.CheckBoxCheckId.UseVisualStyleBackColor = True
        '
        'CheckBoxenProgram
        '
        Me.CheckBoxenProgram.AutoSize = True
        Me.CheckBoxenProgram.Checked = True
        Me.CheckBoxenProgram.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxenProgram.Location = New System.Drawing.Point(16, 85)
        Me.CheckBoxenProgram.Name = "CheckBoxenProgram"
        Me.CheckBoxenProgram.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxenProgram.TabIndex = 9
        Me.CheckBoxenProgram.Text = "编程"
        Me.CheckBoxenProgram.UseVisualStyleBackColor = True
        '
        'CheckBoxEui64SelfCheck
        '
        Me.CheckBoxEui64SelfCheck.AutoSize = True
        Me.CheckBoxEui64SelfCheck.Checked = True
        Me.CheckBoxEui64SelfCheck.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxEui64SelfCheck.Enabled = False
        Me.CheckBoxEui64SelfCheck.Location = New System.Drawing.Point(16, 173)
        Me.CheckBoxEui64SelfCheck.Name = "CheckBoxEui64SelfCheck"
        Me.CheckBoxEui64SelfCheck.Size = New System.Drawing.Size(174, 16)
        Me.CheckBoxEui64SelfCheck.TabIndex = 5
        Me.CheckBoxEui64SelfCheck.Text = "自检 (Embedded Flash Run)"
        Me.CheckBoxEui64SelfCheck.UseVisualStyleBackColor = True
        '
        'CheckBoxEui64Read
        '
        Me.CheckBoxEui64Read.AutoSize = True
        Me.CheckBoxEui64Read.Checked = True
        Me.CheckBoxEui64Read.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxEui64Read.Enabled = False
        Me.CheckBoxEui64Read.Location = New System.Drawing.Point(16, 41)
        Me.CheckBoxEui64Read.Name = "CheckBoxEui64Read"
        Me.CheckBoxEui64Read.Size = New System.Drawing.Size(156, 16)
        Me.CheckBoxEui64Read.TabIndex = 35
        Me.CheckBoxEui64Read.Text = "读取 EUI-64,  当空值时"
        Me.CheckBoxEui64Read.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.CheckBoxEui64Read.UseVisualStyleBackColor = True
        '
        'CheckBoxenErase
        '
        Me.CheckBoxenErase.AutoSize = True
        Me.CheckBoxenErase.Checked = True
        Me.CheckBoxenErase.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxenErase.Location = New System.Drawing.Point(16, 63)
        Me.CheckBoxenErase.Name = "CheckBoxenErase"
        Me.CheckBoxenErase.Size = New System.Drawing.Size(72, 16)
        Me.CheckBoxenErase.TabIndex = 35
        Me.CheckBoxenErase.Text = "整片擦除"
        Me.CheckBoxenErase.UseVisualStyleBackColor = True
        '
        'TabPageAbout
        '
        Me.TabPageAbout.Controls.Add(Me.GroupBoxAbout)
        Me.TabPageAbout.Controls.Add(Me.LabelAbout)
        Me.TabPageAbout.Location = New System.Drawing.Point(4, 26)
        Me.TabPageAbout.Name = "TabPageAbout"
        Me.TabPageAbout.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageAbout.Size = New System.Drawing.Size(448, 348)
        Me.TabPageAbout.TabIndex = 3
        Me.TabPageAbout.Text = "关于"
        Me.TabPageAbout.UseVisualStyleBackColor = True
        '
        'GroupBoxAbout
        '
        Me.GroupBoxAbout.Anchor = CType(((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxAbout.Controls.Add(Me.txtAbout)
        Me.GroupBoxAbout.Location = New System.Drawing.Point(8, 52)
        Me.GroupBoxAbout.Name = "GroupBoxAbout"
        Me.GroupBoxAbout.Padding = New System.Windows.Forms.Padding(8)
        Me.GroupBoxAbout.Size = New System.Drawing.Size(428, 286)
        Me.GroupBoxAbout.TabIndex = 39
        Me.GroupBoxAbout.TabStop = False
        Me.GroupBoxAbout.Text = "版权和责任声明"
        '
        'txtAbout
        '
        Me.txtAbout.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtAbout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtAbout.Location = New System.Drawing.Point(8, 22)
        Me.txtAbout.Name = "txtAbout"
        Me.txtAbout.Size = New System.Drawing.Size(412, 256)
        Me.txtAbout.TabIndex = 1
        Me.txtAbout.Text = " 本算法为根据用户提供合法资料的前提下免费定制的算法……"
        '
        'LabelAbout
        '
        Me.LabelAbout.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelAbout.Location = New System.Drawing.Point(12, 12)
        Me.LabelAbout.Name = "LabelAbout"
        Me.LabelAbout.Size = New System.Drawing.Size(420, 36)
        Me.LabelAbout.TabIndex = 38
        Me.LabelAbout.Text = "下文为重要版权和责任声明，使用本算法前请务必清楚阅读。"
        '
        'TabPageNC
        '
        Me.TabPageNC.Controls.Add(Me.CheckBoxEui64ValueLSB)
        Me.TabPageNC.Controls.Add(Me.ButtonEUI64_Pick)
        Me.TabPageNC.Controls.Add(Me.GroupBoxAc)
        Me.TabPageNC.Controls.Add(Me.ButtonEUI64_Selfcheck)
        Me.TabPageNC.Controls.Add(Me.Label5)
        Me.TabPageNC.Controls.Add(Me.CheckBoxenBlank)
        Me.TabPageNC.Controls.Add(Me.CheckBoxenVerifyAfterRead)
        Me.TabPageNC.Controls.Add(Me.CheckBoxenReadConfig)
        Me.TabPageNC.Controls.Add(Me.CheckBoxenVerifyAll)
        Me.TabPageNC.Location = New System.Drawing.Point(4, 26)
        Me.TabPageNC.Name = "TabPageNC"
        Me.TabPageNC.Size = New System.Drawing.Size(448, 350)
        Me.TabPageNC.TabIndex = 4
        Me.TabPageNC.Text = "NC"
        Me.TabPageNC.UseVisualStyleBackColor = True
        '
        'CheckBoxEui64ValueLSB
        '
        Me.CheckBoxEui64ValueLSB.AutoSize = True
        Me.CheckBoxEui64ValueLSB.Location = New System.Drawing.Point(40, 298)
        Me.CheckBoxEui64ValueLSB.Name = "CheckBoxEui64ValueLSB"
        Me.CheckBoxEui64ValueLSB.Size = New System.Drawing.Size(42, 16)
        Me.CheckBoxEui64ValueLSB.TabIndex = 42
        Me.CheckBoxEui64ValueLSB.Text = "lsb"
        Me.CheckBoxEui64ValueLSB.UseVisualStyleBackColor = True
        Me.CheckBoxEui64ValueLSB.Visible = False
        '
        'ButtonEUI64_Pick
        '
        Me.ButtonEUI64_Pick.Location = New System.Drawing.Point(32, 232)
        Me.ButtonEUI64_Pick.Name = "ButtonEUI64_Pick"
        Me.ButtonEUI64_Pick.Size = New System.Drawing.Size(90, 24)
        Me.ButtonEUI64_Pick.TabIndex = 43
        Me.ButtonEUI64_Pick.Text = "读取 EUI-64"
        Me.ButtonEUI64_Pick.UseVisualStyleBackColor = True
        Me.ButtonEUI64_Pick.Visible = False
        '
        'GroupBoxAc
        '
        Me.GroupBoxAc.Controls.Add(Me.LabelSelectSector)
        Me.GroupBoxAc.Controls.Add(Me.Label3)
        Me.GroupBoxAc.Controls.Add(Me.ComboMaxBadBlock)
        Me.GroupBoxAc.Controls.Add(Me.LabelMaxBadBlock)
        Me.GroupBoxAc.Controls.Add(Me.ComboGoodBlockStart)
        Me.GroupBoxAc.Controls.Add(Me.ComboGoodBlockEnd)
        Me.GroupBoxAc.Controls.Add(Me.ComboBadBlockMarkValue)
        Me.GroupBoxAc.Controls.Add(Me.ComboBadBlockMarkAddr)
        Me.GroupBoxAc.Controls.Add(Me.Label2)
        Me.GroupBoxAc.Controls.Add(Me.Label1)
        Me.GroupBoxAc.Controls.Add(Me.ComboUserBlockStart)
        Me.GroupBoxAc.Controls.Add(Me.ComboUserBlockEnd)
        Me.GroupBoxAc.Controls.Add(Me.Label4)
        Me.GroupBoxAc.Controls.Add(Me.ComboSwBytes)
        Me.GroupBoxAc.Controls.Add(Me.LabelSw)
        Me.GroupBoxAc.Controls.Add(Me.ComboSwBits)
        Me.GroupBoxAc.Controls.Add(Me.LabelBadBlockAddrValue)
        Me.GroupBoxAc.Controls.Add(Me.LabelGoodBlock)
        Me.GroupBoxAc.Controls.Add(Me.LabelUserBlock)
        Me.GroupBoxAc.Controls.Add(Me.LabelSpareArea)
        Me.GroupBoxAc.Controls.Add(Me.ComboSpareArea)
        Me.GroupBoxAc.Location = New System.Drawing.Point(220, 16)
        Me.GroupBoxAc.Name = "GroupBoxAc"
        Me.GroupBoxAc.Padding = New System.Windows.Forms.Padding(8)
        Me.GroupBoxAc.Size = New System.Drawing.Size(200, 292)
        Me.GroupBoxAc.TabIndex = 30
        Me.GroupBoxAc.TabStop = False
        Me.GroupBoxAc.Text = "烧录选项"
        '
        'LabelSelectSector
        '
        Me.LabelSelectSector.AutoSize = True
        Me.LabelSelectSector.Location = New System.Drawing.Point(16, 24)
        Me.LabelSelectSector.Name = "LabelSelectSector"
        Me.LabelSelectSector.Size = New System.Drawing.Size(0, 12)
        Me.LabelSelectSector.TabIndex = 23
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(95, 216)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(11, 12)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "/"
        '
        'ComboMaxBadBlock
        '
        Me.ComboMaxBadBlock.FormattingEnabled = True
        Me.ComboMaxBadBlock.Items.AddRange(New Object() {"Disabled", "0", "10", "20", "40", "80"})
        Me.ComboMaxBadBlock.Location = New System.Drawing.Point(16, 168)
        Me.ComboMaxBadBlock.Name = "ComboMaxBadBlock"
        Me.ComboMaxBadBlock.Size = New System.Drawing.Size(168, 20)
        Me.ComboMaxBadBlock.TabIndex = 2
        Me.ComboMaxBadBlock.Text = "0"
        '
        'LabelMaxBadBlock
        '
        Me.LabelMaxBadBlock.AutoSize = True
        Me.LabelMaxBadBlock.Location = New System.Drawing.Point(20, 152)
        Me.LabelMaxBadBlock.Name = "LabelMaxBadBlock"
        Me.LabelMaxBadBlock.Size = New System.Drawing.Size(143, 12)
        Me.LabelMaxBadBlock.TabIndex = 3
        Me.LabelMaxBadBlock.Text = "允许的坏块最大数目(Dec)"
        '
        'ComboGoodBlockStart
        '
        Me.ComboGoodBlockStart.FormattingEnabled = True
        Me.ComboGoodBlockStart.Items.AddRange(New Object() {"1", "10", "20", "30", "50", "100", "200", "500", "1000", "2000", "5000"})
        Me.ComboGoodBlockStart.Location = New System.Drawing.Point(16, 124)
        Me.ComboGoodBlockStart.Name = "ComboGoodBlockStart"
        Me.ComboGoodBlockStart.Size = New System.Drawing.Size(72, 20)
        Me.ComboGoodBlockStart.TabIndex = 17
        Me.ComboGoodBlockStart.Text = "0"
        '
        'ComboGoodBlockEnd
        '
        Me.ComboGoodBlockEnd.FormattingEnabled = True
        Me.ComboGoodBlockEnd.Items.AddRange(New Object() {"1", "10", "20", "30", "50", "100", "200", "500", "1000", "2000", "5000"})
        Me.ComboGoodBlockEnd.Location = New System.Drawing.Point(112, 124)
        Me.ComboGoodBlockEnd.Name = "ComboGoodBlockEnd"
        Me.ComboGoodBlockEnd.Size = New System.Drawing.Size(84, 20)
        Me.ComboGoodBlockEnd.TabIndex = 18
        Me.ComboGoodBlockEnd.Text = "0"
        '
        'ComboBadBlockMarkValue
        '
        Me.ComboBadBlockMarkValue.FormattingEnabled = True
        Me.ComboBadBlockMarkValue.Items.AddRange(New Object() {"Non-FF", "00"})
        Me.ComboBadBlockMarkValue.Location = New System.Drawing.Point(112, 212)
        Me.ComboBadBlockMarkValue.Name = "ComboBadBlockMarkValue"
        Me.ComboBadBlockMarkValue.Size = New System.Drawing.Size(72, 20)
        Me.ComboBadBlockMarkValue.TabIndex = 21
        Me.ComboBadBlockMarkValue.Text = "00"
        '
        'ComboBadBlockMarkAddr
        '
        Me.ComboBadBlockMarkAddr.FormattingEnabled = True
        Me.ComboBadBlockMarkAddr.Items.AddRange(New Object() {"Disabled", "517", "2048"})
        Me.ComboBadBlockMarkAddr.Location = New System.Drawing.Point(16, 212)
        Me.ComboBadBlockMarkAddr.Name = "ComboBadBlockMarkAddr"
        Me.ComboBadBlockMarkAddr.Size = New System.Drawing.Size(72, 20)
        Me.ComboBadBlockMarkAddr.TabIndex = 20
        Me.ComboBadBlockMarkAddr.Text = "0"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(95, 128)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(11, 12)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "-"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(95, 83)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(11, 12)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "-"
        '
        'ComboUserBlockStart
        '
        Me.ComboUserBlockStart.FormattingEnabled = True
        Me.ComboUserBlockStart.Items.AddRange(New Object() {"0", "255", "511", "1023", "2047", "4095", "8191", "ABC"})
        Me.ComboUserBlockStart.Location = New System.Drawing.Point(16, 80)
        Me.ComboUserBlockStart.Name = "ComboUserBlockStart"
        Me.ComboUserBlockStart.Size = New System.Drawing.Size(72, 20)
        Me.ComboUserBlockStart.TabIndex = 14
        Me.ComboUserBlockStart.Text = "0"
        '
        'ComboUserBlockEnd
        '
        Me.ComboUserBlockEnd.FormattingEnabled = True
        Me.ComboUserBlockEnd.Items.AddRange(New Object() {"1", "10", "20", "30", "50", "100", "200", "500", "1000", "2000", "5000"})
        Me.ComboUserBlockEnd.Location = New System.Drawing.Point(112, 78)
        Me.ComboUserBlockEnd.Name = "ComboUserBlockEnd"
        Me.ComboUserBlockEnd.Size = New System.Drawing.Size(84, 20)
        Me.ComboUserBlockEnd.TabIndex = 15
        Me.ComboUserBlockEnd.Text = "10"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(95, 260)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(11, 12)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "/"
        '
        'ComboSwBytes
        '
        Me.ComboSwBytes.FormattingEnabled = True
        Me.ComboSwBytes.Items.AddRange(New Object() {"256", "512", "528", "1024", "2048", "2112"})
        Me.ComboSwBytes.Location = New System.Drawing.Point(112, 256)
        Me.ComboSwBytes.Name = "ComboSwBytes"
        Me.ComboSwBytes.Size = New System.Drawing.Size(72, 20)
        Me.ComboSwBytes.TabIndex = 12
        Me.ComboSwBytes.Text = "528"
        '
        'LabelSw
        '
        Me.LabelSw.AutoSize = True
        Me.LabelSw.Location = New System.Drawing.Point(20, 240)
        Me.LabelSw.Name = "LabelSw"
        Me.LabelSw.Size = New System.Drawing.Size(137, 12)
        Me.LabelSw.TabIndex = 11
        Me.LabelSw.Text = "比特容错率(bits/bytes)"
        '
        'ComboSwBits
        '
        Me.ComboSwBits.FormattingEnabled = True
        Me.ComboSwBits.Items.AddRange(New Object() {"Disabled", "0", "1", "2", "3", "4", "8", "20", "40", "80"})
        Me.ComboSwBits.Location = New System.Drawing.Point(16, 256)
        Me.ComboSwBits.Name = "ComboSwBits"
        Me.ComboSwBits.Size = New System.Drawing.Size(72, 20)
        Me.ComboSwBits.TabIndex = 10
        Me.ComboSwBits.Text = "0"
        '
        'LabelBadBlockAddrValue
        '
        Me.LabelBadBlockAddrValue.AutoSize = True
        Me.LabelBadBlockAddrValue.Location = New System.Drawing.Point(20, 196)
        Me.LabelBadBlockAddrValue.Name = "LabelBadBlockAddrValue"
        Me.LabelBadBlockAddrValue.Size = New System.Drawing.Size(161, 12)
        Me.LabelBadBlockAddrValue.TabIndex = 9
        Me.LabelBadBlockAddrValue.Text = "坏块标志地址/数值(Dec/Hex)"
        '
        'LabelGoodBlock
        '
        Me.LabelGoodBlock.AutoSize = True
        Me.LabelGoodBlock.Location = New System.Drawing.Point(20, 108)
        Me.LabelGoodBlock.Name = "LabelGoodBlock"
        Me.LabelGoodBlock.Size = New System.Drawing.Size(143, 12)
        Me.LabelGoodBlock.TabIndex = 7
        Me.LabelGoodBlock.Text = "必须保证好块的区域(Dec)"
        '
        'LabelUserBlock
        '
        Me.LabelUserBlock.AutoSize = True
        Me.LabelUserBlock.Location = New System.Drawing.Point(20, 64)
        Me.LabelUserBlock.Name = "LabelUserBlock"
        Me.LabelUserBlock.Size = New System.Drawing.Size(119, 12)
        Me.LabelUserBlock.TabIndex = 5
        Me.LabelUserBlock.Text = "用户数据块区域(Dec)"
        '
        'LabelSpareArea
        '
        Me.LabelSpareArea.AutoSize = True
        Me.LabelSpareArea.Location = New System.Drawing.Point(20, 20)
        Me.LabelSpareArea.Name = "LabelSpareArea"
        Me.LabelSpareArea.Size = New System.Drawing.Size(101, 12)
        Me.LabelSpareArea.TabIndex = 1
        Me.LabelSpareArea.Text = "备用区域使用状态"
        '
        'ComboSpareArea
        '
        Me.ComboSpareArea.FormattingEnabled = True
        Me.ComboSpareArea.Items.AddRange(New Object() {"User data", "Do not use"})
        Me.ComboSpareArea.Location = New System.Drawing.Point(16, 36)
        Me.ComboSpareArea.Name = "ComboSpareArea"
        Me.ComboSpareArea.Size = New System.Drawing.Size(168, 20)
        Me.ComboSpareArea.TabIndex = 0
        Me.ComboSpareArea.Text = "User data"
        '
        'ButtonEUI64_Selfcheck
        '
        Me.ButtonEUI64_Selfcheck.Location = New System.Drawing.Point(32, 264)
        Me.ButtonEUI64_Selfcheck.Name = "ButtonEUI64_Selfcheck"
        Me.ButtonEUI64_Selfcheck.Size = New System.Drawing.Size(90, 24)
        Me.ButtonEUI64_Selfcheck.TabIndex = 43
        Me.ButtonEUI64_Selfcheck.Text = "自检 EFR"
        Me.ButtonEUI64_Selfcheck.UseVisualStyleBackColor = True
        Me.ButtonEUI64_Selfcheck.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial Narrow", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(28, 128)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(108, 16)
        Me.Label5.TabIndex = 35
        Me.Label5.Text = "——————————"
        '
        'CheckBoxenBlank
        '
        Me.CheckBoxenBlank.AutoSize = True
        Me.CheckBoxenBlank.Checked = True
        Me.CheckBoxenBlank.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxenBlank.Location = New System.Drawing.Point(28, 100)
        Me.CheckBoxenBlank.Name = "CheckBoxenBlank"
        Me.CheckBoxenBlank.Size = New System.Drawing.Size(66, 16)
        Me.CheckBoxenBlank.TabIndex = 2
        Me.CheckBoxenBlank.Text = "查空(&B)"
        Me.CheckBoxenBlank.UseVisualStyleBackColor = True
        '
        'CheckBoxenVerifyAfterRead
        '
        Me.CheckBoxenVerifyAfterRead.AutoSize = True
        Me.CheckBoxenVerifyAfterRead.Checked = True
        Me.CheckBoxenVerifyAfterRead.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxenVerifyAfterRead.Enabled = False
        Me.CheckBoxenVerifyAfterRead.Location = New System.Drawing.Point(40, 172)
        Me.CheckBoxenVerifyAfterRead.Name = "CheckBoxenVerifyAfterRead"
        Me.CheckBoxenVerifyAfterRead.Size = New System.Drawing.Size(90, 16)
        Me.CheckBoxenVerifyAfterRead.TabIndex = 34
        Me.CheckBoxenVerifyAfterRead.Text = "写入 EUI-64"
        Me.CheckBoxenVerifyAfterRead.UseVisualStyleBackColor = True
        '
        'CheckBoxenReadConfig
        '
        Me.CheckBoxenReadConfig.AutoSize = True
        Me.CheckBoxenReadConfig.Checked = True
        Me.CheckBoxenReadConfig.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxenReadConfig.Location = New System.Drawing.Point(40, 156)
        Me.CheckBoxenReadConfig.Name = "CheckBoxenReadConfig"
        Me.CheckBoxenReadConfig.Size = New System.Drawing.Size(90, 16)
        Me.CheckBoxenReadConfig.TabIndex = 34
        Me.CheckBoxenReadConfig.Text = "读取 EUI-64"
        Me.CheckBoxenReadConfig.UseVisualStyleBackColor = True
        '
        'CheckBoxenVerifyAll
        '
        Me.CheckBoxenVerifyAll.AutoSize = True
        Me.CheckBoxenVerifyAll.Checked = True
        Me.CheckBoxenVerifyAll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxenVerifyAll.Location = New System.Drawing.Point(40, 194)
        Me.CheckBoxenVerifyAll.Name = "CheckBoxenVerifyAll"
        Me.CheckBoxenVerifyAll.Size = New System.Drawing.Size(108, 16)
        Me.CheckBoxenVerifyAll.TabIndex = 5
        Me.CheckBoxenVerifyAll.Text = "校验(芯片自检)"
        Me.CheckBoxenVerifyAll.UseVisualStyleBackColor = True
        Me.CheckBoxenVerifyAll.Visible = False
        '
        'LabelReadMode
        '
        Me.LabelReadMode.AutoSize = True
        Me.LabelReadMode.Location = New System.Drawing.Point(558, 58)
        Me.LabelReadMode.Name = "LabelReadMode"
        Me.LabelReadMode.Size = New System.Drawing.Size(101, 12)
        Me.LabelReadMode.TabIndex = 11
        Me.LabelReadMode.Text = "器件数据读取模式"
        '
        'ComboReadMode
        '
        Me.ComboReadMode.FormattingEnabled = True
        Me.ComboReadMode.Items.AddRange(New Object() {"All blocks", "Skip bad block"})
        Me.ComboReadMode.Location = New System.Drawing.Point(556, 73)
        Me.ComboReadMode.Name = "ComboReadMode"
        Me.ComboReadMode.Size = New System.Drawing.Size(168, 20)
        Me.ComboReadMode.TabIndex = 2
        Me.ComboReadMode.Text = "Skip bad block"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(376, 419)
        Me.ButtonCancel.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(88, 24)
        Me.ButtonCancel.TabIndex = 2
        Me.ButtonCancel.Text = "取消(&X)"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ButtonDefault
        '
        Me.ButtonDefault.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonDefault.Location = New System.Drawing.Point(282, 419)
        Me.ButtonDefault.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonDefault.Name = "ButtonDefault"
        Me.ButtonDefault.Size = New System.Drawing.Size(88, 24)
        Me.ButtonDefault.TabIndex = 1
        Me.ButtonDefault.Text = "默认(&D)"
        Me.ButtonDefault.UseVisualStyleBackColor = True
        '
        'ButtonOk
        '
        Me.ButtonOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOk.Location = New System.Drawing.Point(186, 419)
        Me.ButtonOk.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(88, 24)
        Me.ButtonOk.TabIndex = 0
        Me.ButtonOk.Text = "确定(&O)"
        Me.ButtonOk.UseVisualStyleBackColor = True
        '
        'FileSystemWatcher1
        '
        Me.FileSystemWatcher1.EnableRaisingEvents = True
        Me.FileSystemWatcher1.SynchronizingObject = Me
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'CheckBoxRepMoreInfo
        '
        Me.CheckBoxRepMoreInfo.AutoSize = True
        Me.CheckBoxRepMoreInfo.Location = New System.Drawing.Point(12, 396)
        Me.CheckBoxRepMoreInfo.Name = "CheckBoxRepMoreInfo"
        Me.CheckBoxRepMoreInfo.Size = New System.Drawing.Size(42, 16)
        Me.CheckBoxRepMoreInfo.TabIndex = 42
        Me.CheckBoxRepMoreInfo.Text = "rep"
        Me.CheckBoxRepMoreInfo.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.TextBox8)
        Me.Panel1.Controls.Add(Me.TextBox7)
        Me.Panel1.Controls.Add(Me.TextBox5)
        Me.Panel1.Controls.Add(Me.TextBox6)
        Me.Panel1.Location = New System.Drawing.Point(16, 252)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(401, 51)
        Me.Panel1.TabIndex = 43
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 5)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(89, 12)
        Me.Label8.TabIndex = 42
        Me.Label8.Text = "PVER 程序版本:"
        '
        'TextBox5
        '
        Me.TextBox5.Enabled = False
        Me.TextBox5.Location = New System.Drawing.Point(6, 28)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(24, 21)
        Me.TextBox5.TabIndex = 41
        Me.TextBox5.Text = "78"
        '
        'TextBox6
        '
        Me.TextBox6.Enabled = False
        Me.TextBox6.Location = New System.Drawing.Point(36, 28)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(24, 21)
        Me.TextBox6.TabIndex = 41
        Me.TextBox6.Text = "56"
        '
        'TextBox7
        '
        Me.TextBox7.Enabled = False
        Me.TextBox7.Location = New System.Drawing.Point(66, 28)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(24, 21)
        Me.TextBox7.TabIndex = 41
        Me.TextBox7.Text = "34"
        '
        'TextBox8
        '
        Me.TextBox8.Enabled = False
        Me.TextBox8.Location = New System.Drawing.Point(96, 28)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(24, 21)
        Me.TextBox8.TabIndex = 41
        Me.TextBox8.Text = "12"
        '
        'FormSetting
        '
        Me.AcceptButton = Me.ButtonOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(472, 447)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.CheckBoxRepMoreInfo)
        Me.Controls.Add(Me.ButtonDefault)
        Me.Controls.Add(Me.ButtonOk)
        Me.Controls.Add(Me.TabControlOptions)
        Me.Controls.Add(Me.LabelReadMode)
        Me.Controls.Add(Me.ComboReadMode)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MinimizeBox = False
        Me.Name = "FormSetting"
        Me.Padding = New System.Windows.Forms.Padding(8, 8, 8, 35)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Setting"
        Me.TabControlOptions.ResumeLayout(False)
        Me.TabPageAlgo.ResumeLayout(False)
        Me.GroupBoxAlgo.ResumeLayout(False)
        Me.GroupBoxAlgo.PerformLayout()
        Me.PanelEui64ReadIfFFthenWork.ResumeLayout(False)
        Me.PanelEui64ReadIfFFthenWork.PerformLayout()
        Me.PanelEui64ValueGetMode.ResumeLayout(False)
        Me.PanelEui64ValueGetMode.PerformLayout()
        Me.TabPageAbout.ResumeLayout(False)
        Me.GroupBoxAbout.ResumeLayout(False)
        Me.TabPageNC.ResumeLayout(False)
        Me.TabPageNC.PerformLayout()
        Me.GroupBoxAc.ResumeLayout(False)
        Me.GroupBoxAc.PerformLayout()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabControlOptions As System.Windows.Forms.TabControl
    Friend WithEvents TabPageAlgo As System.Windows.Forms.TabPage
    Friend WithEvents GroupBoxAlgo As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonDefault As System.Windows.Forms.Button
    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents TabPageAbout As System.Windows.Forms.TabPage
    Friend WithEvents CheckBoxenVerifyAll As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxenBlank As System.Windows.Forms.CheckBox
    Friend WithEvents FileSystemWatcher1 As System.IO.FileSystemWatcher
    Friend WithEvents CheckBoxenProgram As System.Windows.Forms.CheckBox
    Friend WithEvents LabelReadMode As System.Windows.Forms.Label
    Friend WithEvents ComboReadMode As System.Windows.Forms.ComboBox
    Friend WithEvents TabPageNC As System.Windows.Forms.TabPage
    Friend WithEvents CheckBoxCheckId As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxenVerifyBlock As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxenErase As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxenReadConfig As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxEui64FlashProtectA5 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxAc As System.Windows.Forms.GroupBox
    Friend WithEvents LabelSelectSector As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboMaxBadBlock As System.Windows.Forms.ComboBox
    Friend WithEvents LabelMaxBadBlock As System.Windows.Forms.Label
    Friend WithEvents ComboBadBlockMarkValue As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBadBlockMarkAddr As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboGoodBlockEnd As System.Windows.Forms.ComboBox
    Friend WithEvents ComboGoodBlockStart As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboUserBlockEnd As System.Windows.Forms.ComboBox
    Friend WithEvents ComboUserBlockStart As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ComboSwBytes As System.Windows.Forms.ComboBox
    Friend WithEvents LabelSw As System.Windows.Forms.Label
    Friend WithEvents ComboSwBits As System.Windows.Forms.ComboBox
    Friend WithEvents LabelBadBlockAddrValue As System.Windows.Forms.Label
    Friend WithEvents LabelGoodBlock As System.Windows.Forms.Label
    Friend WithEvents LabelUserBlock As System.Windows.Forms.Label
    Friend WithEvents LabelSpareArea As System.Windows.Forms.Label
    Friend WithEvents ComboSpareArea As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxenVerifyAfterRead As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents LabelAlgo As System.Windows.Forms.Label
    Friend WithEvents GroupBoxAbout As System.Windows.Forms.GroupBox
    Friend WithEvents txtAbout As System.Windows.Forms.RichTextBox
    Friend WithEvents LabelAbout As System.Windows.Forms.Label
    Friend WithEvents CheckBoxEUI64Write As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxEui64Value3BEnd As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxEui64Value3BStart As System.Windows.Forms.ComboBox
    Friend WithEvents RadioButtonEui64ValueGetMode1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonEui64ValueGetMode0 As System.Windows.Forms.RadioButton
    Friend WithEvents PanelEui64ValueGetMode As System.Windows.Forms.Panel
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxEui64Pgmadr As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBoxEui64SelfCheck As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxRepMoreInfo As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxEui64ValueLSB As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxEui64Read As System.Windows.Forms.CheckBox
    Friend WithEvents PanelEui64ReadIfFFthenWork As System.Windows.Forms.Panel
    Friend WithEvents rbtEui64ReadIfFFthenWork1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbtEui64ReadIfFFthenWork0 As System.Windows.Forms.RadioButton
    Friend WithEvents ButtonEUI64_Selfcheck As System.Windows.Forms.Button
    Friend WithEvents ButtonEUI64_Pick As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox

End Class
