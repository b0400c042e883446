Partial Class FormSetting
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSetting))
        Me.TabControl = New System.Windows.Forms.TabControl
        Me.TabPageAlgo = New System.Windows.Forms.TabPage
        Me.GroupBoxReadOptions = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.CheckBoxCopyMode = New System.Windows.Forms.CheckBox
        Me.LabelCanIdError = New System.Windows.Forms.Label
        Me.ComboBoxIdDevNand = New System.Windows.Forms.ComboBox
        Me.CheckBoxVerifyAfterRead = New System.Windows.Forms.CheckBox
        Me.ComboBoxIdManuNand = New System.Windows.Forms.ComboBox
        Me.CheckBoxCanIdError = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.LabelAlgo = New System.Windows.Forms.Label
        Me.GroupBoxAc = New System.Windows.Forms.GroupBox
        Me.CheckBoxRPMB = New System.Windows.Forms.CheckBox
        Me.CheckBoxGpp4 = New System.Windows.Forms.CheckBox
        Me.CheckBoxGpp3 = New System.Windows.Forms.CheckBox
        Me.CheckBoxGpp2 = New System.Windows.Forms.CheckBox
        Me.CheckBoxGpp1 = New System.Windows.Forms.CheckBox
        Me.CheckBoxExtcsd = New System.Windows.Forms.CheckBox
        Me.CheckBoxBoot2 = New System.Windows.Forms.CheckBox
        Me.CheckBoxBoot1 = New System.Windows.Forms.CheckBox
        Me.CheckBoxUser = New System.Windows.Forms.CheckBox
        Me.GroupBoxAlgo = New System.Windows.Forms.GroupBox
        Me.CheckBoxVerify = New System.Windows.Forms.CheckBox
        Me.CheckBoxProgram = New System.Windows.Forms.CheckBox
        Me.CheckBoxBlankAfterErase = New System.Windows.Forms.CheckBox
        Me.CheckBoxErase = New System.Windows.Forms.CheckBox
        Me.CheckBoxCheckId = New System.Windows.Forms.CheckBox
        Me.TabPageNormal = New System.Windows.Forms.TabPage
        Me.GroupBoxSetUserSize = New System.Windows.Forms.GroupBox
        Me.ComboBoxSelectUserSize = New System.Windows.Forms.ComboBox
        Me.ComboBoxUserStartAddress = New System.Windows.Forms.ComboBox
        Me.CheckBoxReadUserAllSize = New System.Windows.Forms.CheckBox
        Me.ComboBoxUserEndAddress = New System.Windows.Forms.ComboBox
        Me.CheckBoxEraseUserAllSize = New System.Windows.Forms.CheckBox
        Me.LabelSelectUserSize = New System.Windows.Forms.Label
        Me.LabelUserEndAddress = New System.Windows.Forms.Label
        Me.LabelUserStartAddress = New System.Windows.Forms.Label
        Me.GroupBoxExtCsd = New System.Windows.Forms.GroupBox
        Me.ComboBoxExtCsd177 = New System.Windows.Forms.ComboBox
        Me.ComboBoxExtCsd162 = New System.Windows.Forms.ComboBox
        Me.ComboBoxExtCsd179 = New System.Windows.Forms.ComboBox
        Me.CheckBoxExtCsd162 = New System.Windows.Forms.CheckBox
        Me.CheckBoxExtCsd177 = New System.Windows.Forms.CheckBox
        Me.CheckBoxExtCsd179 = New System.Windows.Forms.CheckBox
        Me.GroupBoxSetBootRPMB = New System.Windows.Forms.GroupBox
        Me.ComboBoxRPMBSize = New System.Windows.Forms.ComboBox
        Me.ButtonReadBootRpmbSize = New System.Windows.Forms.Button
        Me.ComboBoxBootSize = New System.Windows.Forms.ComboBox
        Me.ButtonSetBootRpmbSize = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.CheckBoxRPMBSize = New System.Windows.Forms.CheckBox
        Me.CheckBoxBootSize = New System.Windows.Forms.CheckBox
        Me.LabelNormal = New System.Windows.Forms.Label
        Me.TabPageOtp = New System.Windows.Forms.TabPage
        Me.LabelPartitions = New System.Windows.Forms.Label
        Me.GroupBoxGpp = New System.Windows.Forms.GroupBox
        Me.CheckBoxSetGpp2SLC = New System.Windows.Forms.CheckBox
        Me.CheckBoxSetGpp3SLC = New System.Windows.Forms.CheckBox
        Me.CheckBoxSetGpp4SLC = New System.Windows.Forms.CheckBox
        Me.CheckBoxSetGpp4Rel = New System.Windows.Forms.CheckBox
        Me.CheckBoxSetGpp3Rel = New System.Windows.Forms.CheckBox
        Me.CheckBoxSetGpp2Rel = New System.Windows.Forms.CheckBox
        Me.CheckBoxSetGpp1Rel = New System.Windows.Forms.CheckBox
        Me.CheckBoxSetGpp1SLC = New System.Windows.Forms.CheckBox
        Me.LabelGpp4Attr = New System.Windows.Forms.Label
        Me.LabelGpp3Attr = New System.Windows.Forms.Label
        Me.LabelGpp2Attr = New System.Windows.Forms.Label
        Me.LabelGpp1Attr = New System.Windows.Forms.Label
        Me.ComboBoxGpp1Attr = New System.Windows.Forms.ComboBox
        Me.ComboBoxGpp2Size = New System.Windows.Forms.ComboBox
        Me.ComboBoxGpp4Size = New System.Windows.Forms.ComboBox
        Me.ComboBoxGpp3Size = New System.Windows.Forms.ComboBox
        Me.CheckBoxSetGpp4Size = New System.Windows.Forms.CheckBox
        Me.ComboBoxGpp1Size = New System.Windows.Forms.ComboBox
        Me.CheckBoxSetGpp3Size = New System.Windows.Forms.CheckBox
        Me.ComboBoxGpp2Attr = New System.Windows.Forms.ComboBox
        Me.CheckBoxSetGpp2Size = New System.Windows.Forms.CheckBox
        Me.ComboBoxGpp3Attr = New System.Windows.Forms.ComboBox
        Me.ComboBoxGpp4Attr = New System.Windows.Forms.ComboBox
        Me.CheckBoxSetGpp1Size = New System.Windows.Forms.CheckBox
        Me.GroupBoxUserArea = New System.Windows.Forms.GroupBox
        Me.ComboBoxUserSlcAddrStart = New System.Windows.Forms.ComboBox
        Me.LabelSetUserSlcAddrStart = New System.Windows.Forms.Label
        Me.ComboBoxUserSlcSize = New System.Windows.Forms.ComboBox
        Me.CheckBoxSetUserSlc = New System.Windows.Forms.CheckBox
        Me.CheckBoxSetUserRel = New System.Windows.Forms.CheckBox
        Me.TabPageExtcsd = New System.Windows.Forms.TabPage
        Me.LabelExtcsd = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.ButtonReadExtCsd1 = New System.Windows.Forms.Button
        Me.dgvExtcsd = New System.Windows.Forms.DataGridView
        Me.DataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ButtonCompareExtCsd = New System.Windows.Forms.Button
        Me.TabPageInfo = New System.Windows.Forms.TabPage
        Me.GroupBoxICInfo = New System.Windows.Forms.GroupBox
        Me.ButtonReadExtCsd2 = New System.Windows.Forms.Button
        Me.txtInfo = New System.Windows.Forms.RichTextBox
        Me.ButtonParseExtCsd = New System.Windows.Forms.Button
        Me.LabelInfo = New System.Windows.Forms.Label
        Me.TabPageSmartReport = New System.Windows.Forms.TabPage
        Me.GroupBoxSmartReport = New System.Windows.Forms.GroupBox
        Me.ButtonReadSmartReport = New System.Windows.Forms.Button
        Me.dgvSmartReport = New System.Windows.Forms.DataGridView
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Button2 = New System.Windows.Forms.Button
        Me.LabelSmartReport = New System.Windows.Forms.Label
        Me.TabPageAbout = New System.Windows.Forms.TabPage
        Me.GroupBoxAbout = New System.Windows.Forms.GroupBox
        Me.txtAbout = New System.Windows.Forms.RichTextBox
        Me.LabelAbout = New System.Windows.Forms.Label
        Me.CheckBoxParseDataAfterRead = New System.Windows.Forms.CheckBox
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonDefault = New System.Windows.Forms.Button
        Me.ButtonOk = New System.Windows.Forms.Button
        Me.FileSystemWatcher1 = New System.IO.FileSystemWatcher
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabControl.SuspendLayout()
        Me.TabPageAlgo.SuspendLayout()
        Me.GroupBoxReadOptions.SuspendLayout()
        Me.GroupBoxAc.SuspendLayout()
        Me.GroupBoxAlgo.SuspendLayout()
        Me.TabPageNormal.SuspendLayout()
        Me.GroupBoxSetUserSize.SuspendLayout()
        Me.GroupBoxExtCsd.SuspendLayout()
        Me.GroupBoxSetBootRPMB.SuspendLayout()
        Me.TabPageOtp.SuspendLayout()
        Me.GroupBoxGpp.SuspendLayout()
        Me.GroupBoxUserArea.SuspendLayout()
        Me.TabPageExtcsd.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.dgvExtcsd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageInfo.SuspendLayout()
        Me.GroupBoxICInfo.SuspendLayout()
        Me.TabPageSmartReport.SuspendLayout()
        Me.GroupBoxSmartReport.SuspendLayout()
        CType(Me.dgvSmartReport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageAbout.SuspendLayout()
        Me.GroupBoxAbout.SuspendLayout()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl
        '
        Me.TabControl.Controls.Add(Me.TabPageAlgo)
        Me.TabControl.Controls.Add(Me.TabPageNormal)
        Me.TabControl.Controls.Add(Me.TabPageOtp)
        Me.TabControl.Controls.Add(Me.TabPageExtcsd)
        Me.TabControl.Controls.Add(Me.TabPageInfo)
        Me.TabControl.Controls.Add(Me.TabPageSmartReport)
        Me.TabControl.Controls.Add(Me.TabPageAbout)
        Me.TabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TabControl.HotTrack = True
        Me.TabControl.ItemSize = New System.Drawing.Size(40, 22)
        Me.TabControl.Location = New System.Drawing.Point(8, 8)
        Me.TabControl.Margin = New System.Windows.Forms.Padding(2)
        Me.TabControl.Multiline = True
        Me.TabControl.Name = "TabControl"
        Me.TabControl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(456, 380)
        Me.TabControl.TabIndex = 11
        Me.TabControl.Tag = ""
        '
        'TabPageAlgo
        '
        Me.TabPageAlgo.Controls.Add(Me.GroupBoxReadOptions)
        Me.TabPageAlgo.Controls.Add(Me.Label2)
        Me.TabPageAlgo.Controls.Add(Me.LabelAlgo)
        Me.TabPageAlgo.Controls.Add(Me.GroupBoxAc)
        Me.TabPageAlgo.Controls.Add(Me.GroupBoxAlgo)
        Me.TabPageAlgo.Location = New System.Drawing.Point(4, 26)
        Me.TabPageAlgo.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPageAlgo.Name = "TabPageAlgo"
        Me.TabPageAlgo.Padding = New System.Windows.Forms.Padding(2)
        Me.TabPageAlgo.Size = New System.Drawing.Size(448, 350)
        Me.TabPageAlgo.TabIndex = 0
        Me.TabPageAlgo.Text = "算法设置"
        Me.TabPageAlgo.UseVisualStyleBackColor = True
        '
        'GroupBoxReadOptions
        '
        Me.GroupBoxReadOptions.Controls.Add(Me.Label3)
        Me.GroupBoxReadOptions.Controls.Add(Me.CheckBoxCopyMode)
        Me.GroupBoxReadOptions.Controls.Add(Me.LabelCanIdError)
        Me.GroupBoxReadOptions.Controls.Add(Me.ComboBoxIdDevNand)
        Me.GroupBoxReadOptions.Controls.Add(Me.CheckBoxVerifyAfterRead)
        Me.GroupBoxReadOptions.Controls.Add(Me.ComboBoxIdManuNand)
        Me.GroupBoxReadOptions.Controls.Add(Me.CheckBoxCanIdError)
        Me.GroupBoxReadOptions.Location = New System.Drawing.Point(8, 212)
        Me.GroupBoxReadOptions.Name = "GroupBoxReadOptions"
        Me.GroupBoxReadOptions.Size = New System.Drawing.Size(208, 128)
        Me.GroupBoxReadOptions.TabIndex = 36
        Me.GroupBoxReadOptions.TabStop = False
        Me.GroupBoxReadOptions.Text = "操作选项"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(84, 52)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(23, 12)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "PNM"
        Me.ToolTip1.SetToolTip(Me.Label3, "Product name")
        '
        'CheckBoxCopyMode
        '
        Me.CheckBoxCopyMode.AutoSize = True
        Me.CheckBoxCopyMode.Checked = True
        Me.CheckBoxCopyMode.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxCopyMode.Location = New System.Drawing.Point(16, 100)
        Me.CheckBoxCopyMode.Name = "CheckBoxCopyMode"
        Me.CheckBoxCopyMode.Size = New System.Drawing.Size(72, 16)
        Me.CheckBoxCopyMode.TabIndex = 23
        Me.CheckBoxCopyMode.Text = "拷贝模式"
        Me.CheckBoxCopyMode.UseVisualStyleBackColor = True
        Me.CheckBoxCopyMode.Visible = False
        '
        'LabelCanIdError
        '
        Me.LabelCanIdError.AutoSize = True
        Me.LabelCanIdError.Location = New System.Drawing.Point(15, 52)
        Me.LabelCanIdError.Name = "LabelCanIdError"
        Me.LabelCanIdError.Size = New System.Drawing.Size(23, 12)
        Me.LabelCanIdError.TabIndex = 22
        Me.LabelCanIdError.Text = "MID"
        Me.ToolTip1.SetToolTip(Me.LabelCanIdError, "Manufacturer ID")
        '
        'ComboBoxIdDevNand
        '
        Me.ComboBoxIdDevNand.FormattingEnabled = True
        Me.ComboBoxIdDevNand.Items.AddRange(New Object() {"FF"})
        Me.ComboBoxIdDevNand.Location = New System.Drawing.Point(111, 48)
        Me.ComboBoxIdDevNand.MaxDropDownItems = 32
        Me.ComboBoxIdDevNand.MaxLength = 8
        Me.ComboBoxIdDevNand.Name = "ComboBoxIdDevNand"
        Me.ComboBoxIdDevNand.Size = New System.Drawing.Size(88, 20)
        Me.ComboBoxIdDevNand.TabIndex = 22
        Me.ComboBoxIdDevNand.Text = "FF"
        '
        'CheckBoxVerifyAfterRead
        '
        Me.CheckBoxVerifyAfterRead.AutoSize = True
        Me.CheckBoxVerifyAfterRead.Location = New System.Drawing.Point(16, 76)
        Me.CheckBoxVerifyAfterRead.Name = "CheckBoxVerifyAfterRead"
        Me.CheckBoxVerifyAfterRead.Size = New System.Drawing.Size(84, 16)
        Me.CheckBoxVerifyAfterRead.TabIndex = 6
        Me.CheckBoxVerifyAfterRead.Text = "读取后校验"
        Me.CheckBoxVerifyAfterRead.UseVisualStyleBackColor = True
        '
        'ComboBoxIdManuNand
        '
        Me.ComboBoxIdManuNand.FormattingEnabled = True
        Me.ComboBoxIdManuNand.Items.AddRange(New Object() {"FF", "02", "11", "13", "15", "45", "70", "88", "90", "FE"})
        Me.ComboBoxIdManuNand.Location = New System.Drawing.Point(39, 48)
        Me.ComboBoxIdManuNand.MaxDropDownItems = 16
        Me.ComboBoxIdManuNand.MaxLength = 2
        Me.ComboBoxIdManuNand.Name = "ComboBoxIdManuNand"
        Me.ComboBoxIdManuNand.Size = New System.Drawing.Size(40, 20)
        Me.ComboBoxIdManuNand.TabIndex = 22
        Me.ComboBoxIdManuNand.Text = "FF"
        '
        'CheckBoxCanIdError
        '
        Me.CheckBoxCanIdError.AutoSize = True
        Me.CheckBoxCanIdError.Enabled = False
        Me.CheckBoxCanIdError.Location = New System.Drawing.Point(16, 24)
        Me.CheckBoxCanIdError.Name = "CheckBoxCanIdError"
        Me.CheckBoxCanIdError.Size = New System.Drawing.Size(132, 16)
        Me.CheckBoxCanIdError.TabIndex = 11
        Me.CheckBoxCanIdError.Text = "器件ID不符终止操作"
        Me.CheckBoxCanIdError.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label2.Location = New System.Drawing.Point(12, 26)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(0, 12)
        Me.Label2.TabIndex = 33
        '
        'LabelAlgo
        '
        Me.LabelAlgo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelAlgo.Location = New System.Drawing.Point(9, 10)
        Me.LabelAlgo.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelAlgo.Name = "LabelAlgo"
        Me.LabelAlgo.Size = New System.Drawing.Size(315, 29)
        Me.LabelAlgo.TabIndex = 32
        Me.LabelAlgo.Text = "为确保写完资料能正常开机，必须选择读写EXT_CSD；要写入BOOT、RPMB或者GPP区，必须首先打开文件到缓冲区，读入时自动创建缓冲区。"
        '
        'GroupBoxAc
        '
        Me.GroupBoxAc.Controls.Add(Me.CheckBoxRPMB)
        Me.GroupBoxAc.Controls.Add(Me.CheckBoxGpp4)
        Me.GroupBoxAc.Controls.Add(Me.CheckBoxGpp3)
        Me.GroupBoxAc.Controls.Add(Me.CheckBoxGpp2)
        Me.GroupBoxAc.Controls.Add(Me.CheckBoxGpp1)
        Me.GroupBoxAc.Controls.Add(Me.CheckBoxExtcsd)
        Me.GroupBoxAc.Controls.Add(Me.CheckBoxBoot2)
        Me.GroupBoxAc.Controls.Add(Me.CheckBoxBoot1)
        Me.GroupBoxAc.Controls.Add(Me.CheckBoxUser)
        Me.GroupBoxAc.Location = New System.Drawing.Point(228, 52)
        Me.GroupBoxAc.Name = "GroupBoxAc"
        Me.GroupBoxAc.Padding = New System.Windows.Forms.Padding(8)
        Me.GroupBoxAc.Size = New System.Drawing.Size(208, 288)
        Me.GroupBoxAc.TabIndex = 30
        Me.GroupBoxAc.TabStop = False
        Me.GroupBoxAc.Text = "访问区域"
        '
        'CheckBoxRPMB
        '
        Me.CheckBoxRPMB.AutoSize = True
        Me.CheckBoxRPMB.Location = New System.Drawing.Point(16, 120)
        Me.CheckBoxRPMB.Name = "CheckBoxRPMB"
        Me.CheckBoxRPMB.Size = New System.Drawing.Size(78, 16)
        Me.CheckBoxRPMB.TabIndex = 21
        Me.CheckBoxRPMB.Text = "读写 RPMB"
        Me.CheckBoxRPMB.UseVisualStyleBackColor = True
        '
        'CheckBoxGpp4
        '
        Me.CheckBoxGpp4.AutoSize = True
        Me.CheckBoxGpp4.Location = New System.Drawing.Point(16, 216)
        Me.CheckBoxGpp4.Name = "CheckBoxGpp4"
        Me.CheckBoxGpp4.Size = New System.Drawing.Size(78, 16)
        Me.CheckBoxGpp4.TabIndex = 20
        Me.CheckBoxGpp4.Text = "读写 GPP4"
        Me.CheckBoxGpp4.UseVisualStyleBackColor = True
        '
        'CheckBoxGpp3
        '
        Me.CheckBoxGpp3.AutoSize = True
        Me.CheckBoxGpp3.Location = New System.Drawing.Point(16, 192)
        Me.CheckBoxGpp3.Name = "CheckBoxGpp3"
        Me.CheckBoxGpp3.Size = New System.Drawing.Size(78, 16)
        Me.CheckBoxGpp3.TabIndex = 19
        Me.CheckBoxGpp3.Text = "读写 GPP3"
        Me.CheckBoxGpp3.UseVisualStyleBackColor = True
        '
        'CheckBoxGpp2
        '
        Me.CheckBoxGpp2.AutoSize = True
        Me.CheckBoxGpp2.Location = New System.Drawing.Point(16, 168)
        Me.CheckBoxGpp2.Name = "CheckBoxGpp2"
        Me.CheckBoxGpp2.Size = New System.Drawing.Size(78, 16)
        Me.CheckBoxGpp2.TabIndex = 18
        Me.CheckBoxGpp2.Text = "读写 GPP2"
        Me.CheckBoxGpp2.UseVisualStyleBackColor = True
        '
        'CheckBoxGpp1
        '
        Me.CheckBoxGpp1.AutoSize = True
        Me.CheckBoxGpp1.Location = New System.Drawing.Point(16, 144)
        Me.CheckBoxGpp1.Name = "CheckBoxGpp1"
        Me.CheckBoxGpp1.Size = New System.Drawing.Size(78, 16)
        Me.CheckBoxGpp1.TabIndex = 17
        Me.CheckBoxGpp1.Text = "读写 GPP1"
        Me.CheckBoxGpp1.UseVisualStyleBackColor = True
        '
        'CheckBoxExtcsd
        '
        Me.CheckBoxExtcsd.AutoSize = True
        Me.CheckBoxExtcsd.Checked = True
        Me.CheckBoxExtcsd.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxExtcsd.Location = New System.Drawing.Point(16, 48)
        Me.CheckBoxExtcsd.Name = "CheckBoxExtcsd"
        Me.CheckBoxExtcsd.Size = New System.Drawing.Size(96, 16)
        Me.CheckBoxExtcsd.TabIndex = 16
        Me.CheckBoxExtcsd.Text = "读写 EXT_CSD"
        Me.CheckBoxExtcsd.UseVisualStyleBackColor = True
        '
        'CheckBoxBoot2
        '
        Me.CheckBoxBoot2.AutoSize = True
        Me.CheckBoxBoot2.Location = New System.Drawing.Point(16, 96)
        Me.CheckBoxBoot2.Name = "CheckBoxBoot2"
        Me.CheckBoxBoot2.Size = New System.Drawing.Size(84, 16)
        Me.CheckBoxBoot2.TabIndex = 2
        Me.CheckBoxBoot2.Text = "读写 BOOT2"
        Me.CheckBoxBoot2.UseVisualStyleBackColor = True
        '
        'CheckBoxBoot1
        '
        Me.CheckBoxBoot1.AutoSize = True
        Me.CheckBoxBoot1.Location = New System.Drawing.Point(16, 72)
        Me.CheckBoxBoot1.Name = "CheckBoxBoot1"
        Me.CheckBoxBoot1.Size = New System.Drawing.Size(84, 16)
        Me.CheckBoxBoot1.TabIndex = 1
        Me.CheckBoxBoot1.Text = "读写 BOOT1"
        Me.CheckBoxBoot1.UseVisualStyleBackColor = True
        '
        'CheckBoxUser
        '
        Me.CheckBoxUser.AutoSize = True
        Me.CheckBoxUser.Checked = True
        Me.CheckBoxUser.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxUser.Location = New System.Drawing.Point(16, 24)
        Me.CheckBoxUser.Name = "CheckBoxUser"
        Me.CheckBoxUser.Size = New System.Drawing.Size(78, 16)
        Me.CheckBoxUser.TabIndex = 0
        Me.CheckBoxUser.Text = "读写 USER"
        Me.CheckBoxUser.UseVisualStyleBackColor = True
        '
        'GroupBoxAlgo
        '
        Me.GroupBoxAlgo.Controls.Add(Me.CheckBoxVerify)
        Me.GroupBoxAlgo.Controls.Add(Me.CheckBoxProgram)
        Me.GroupBoxAlgo.Controls.Add(Me.CheckBoxBlankAfterErase)
        Me.GroupBoxAlgo.Controls.Add(Me.CheckBoxErase)
        Me.GroupBoxAlgo.Controls.Add(Me.CheckBoxCheckId)
        Me.GroupBoxAlgo.Location = New System.Drawing.Point(8, 52)
        Me.GroupBoxAlgo.Name = "GroupBoxAlgo"
        Me.GroupBoxAlgo.Padding = New System.Windows.Forms.Padding(8)
        Me.GroupBoxAlgo.Size = New System.Drawing.Size(208, 152)
        Me.GroupBoxAlgo.TabIndex = 29
        Me.GroupBoxAlgo.TabStop = False
        Me.GroupBoxAlgo.Text = "烧录流程"
        '
        'CheckBoxVerify
        '
        Me.CheckBoxVerify.AutoSize = True
        Me.CheckBoxVerify.Checked = True
        Me.CheckBoxVerify.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxVerify.Location = New System.Drawing.Point(16, 120)
        Me.CheckBoxVerify.Name = "CheckBoxVerify"
        Me.CheckBoxVerify.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxVerify.TabIndex = 6
        Me.CheckBoxVerify.Text = "校验"
        Me.CheckBoxVerify.UseVisualStyleBackColor = True
        '
        'CheckBoxProgram
        '
        Me.CheckBoxProgram.AutoSize = True
        Me.CheckBoxProgram.Checked = True
        Me.CheckBoxProgram.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxProgram.Location = New System.Drawing.Point(16, 96)
        Me.CheckBoxProgram.Name = "CheckBoxProgram"
        Me.CheckBoxProgram.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxProgram.TabIndex = 5
        Me.CheckBoxProgram.Text = "编程"
        Me.CheckBoxProgram.UseVisualStyleBackColor = True
        '
        'CheckBoxBlankAfterErase
        '
        Me.CheckBoxBlankAfterErase.AutoSize = True
        Me.CheckBoxBlankAfterErase.Location = New System.Drawing.Point(16, 72)
        Me.CheckBoxBlankAfterErase.Name = "CheckBoxBlankAfterErase"
        Me.CheckBoxBlankAfterErase.Size = New System.Drawing.Size(84, 16)
        Me.CheckBoxBlankAfterErase.TabIndex = 4
        Me.CheckBoxBlankAfterErase.Text = "擦除后查空"
        Me.CheckBoxBlankAfterErase.UseVisualStyleBackColor = True
        '
        'CheckBoxErase
        '
        Me.CheckBoxErase.AutoSize = True
        Me.CheckBoxErase.Location = New System.Drawing.Point(16, 48)
        Me.CheckBoxErase.Name = "CheckBoxErase"
        Me.CheckBoxErase.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxErase.TabIndex = 3
        Me.CheckBoxErase.Text = "擦除"
        Me.CheckBoxErase.UseVisualStyleBackColor = True
        '
        'CheckBoxCheckId
        '
        Me.CheckBoxCheckId.AutoSize = True
        Me.CheckBoxCheckId.Checked = True
        Me.CheckBoxCheckId.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxCheckId.Location = New System.Drawing.Point(16, 24)
        Me.CheckBoxCheckId.Name = "CheckBoxCheckId"
        Me.CheckBoxCheckId.Size = New System.Drawing.Size(72, 16)
        Me.CheckBoxCheckId.TabIndex = 2
        Me.CheckBoxCheckId.Text = "检查器件"
        Me.CheckBoxCheckId.UseVisualStyleBackColor = True
        '
        'TabPageNormal
        '
        Me.TabPageNormal.Controls.Add(Me.GroupBoxSetUserSize)
        Me.TabPageNormal.Controls.Add(Me.GroupBoxExtCsd)
        Me.TabPageNormal.Controls.Add(Me.GroupBoxSetBootRPMB)
        Me.TabPageNormal.Controls.Add(Me.LabelNormal)
        Me.TabPageNormal.Location = New System.Drawing.Point(4, 26)
        Me.TabPageNormal.Name = "TabPageNormal"
        Me.TabPageNormal.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageNormal.Size = New System.Drawing.Size(448, 350)
        Me.TabPageNormal.TabIndex = 5
        Me.TabPageNormal.Text = "常用设置"
        Me.TabPageNormal.UseVisualStyleBackColor = True
        '
        'GroupBoxSetUserSize
        '
        Me.GroupBoxSetUserSize.Controls.Add(Me.ComboBoxSelectUserSize)
        Me.GroupBoxSetUserSize.Controls.Add(Me.ComboBoxUserStartAddress)
        Me.GroupBoxSetUserSize.Controls.Add(Me.CheckBoxReadUserAllSize)
        Me.GroupBoxSetUserSize.Controls.Add(Me.ComboBoxUserEndAddress)
        Me.GroupBoxSetUserSize.Controls.Add(Me.CheckBoxEraseUserAllSize)
        Me.GroupBoxSetUserSize.Controls.Add(Me.LabelSelectUserSize)
        Me.GroupBoxSetUserSize.Controls.Add(Me.LabelUserEndAddress)
        Me.GroupBoxSetUserSize.Controls.Add(Me.LabelUserStartAddress)
        Me.GroupBoxSetUserSize.Location = New System.Drawing.Point(8, 52)
        Me.GroupBoxSetUserSize.Name = "GroupBoxSetUserSize"
        Me.GroupBoxSetUserSize.Size = New System.Drawing.Size(208, 148)
        Me.GroupBoxSetUserSize.TabIndex = 38
        Me.GroupBoxSetUserSize.TabStop = False
        Me.GroupBoxSetUserSize.Text = "用户读写区域 USER"
        '
        'ComboBoxSelectUserSize
        '
        Me.ComboBoxSelectUserSize.FormattingEnabled = True
        Me.ComboBoxSelectUserSize.Location = New System.Drawing.Point(112, 84)
        Me.ComboBoxSelectUserSize.MaxLength = 8
        Me.ComboBoxSelectUserSize.Name = "ComboBoxSelectUserSize"
        Me.ComboBoxSelectUserSize.Size = New System.Drawing.Size(84, 20)
        Me.ComboBoxSelectUserSize.TabIndex = 115
        '
        'ComboBoxUserStartAddress
        '
        Me.ComboBoxUserStartAddress.FormattingEnabled = True
        Me.ComboBoxUserStartAddress.Location = New System.Drawing.Point(112, 20)
        Me.ComboBoxUserStartAddress.MaxLength = 10
        Me.ComboBoxUserStartAddress.Name = "ComboBoxUserStartAddress"
        Me.ComboBoxUserStartAddress.Size = New System.Drawing.Size(84, 20)
        Me.ComboBoxUserStartAddress.TabIndex = 113
        '
        'CheckBoxReadUserAllSize
        '
        Me.CheckBoxReadUserAllSize.AutoSize = True
        Me.CheckBoxReadUserAllSize.Location = New System.Drawing.Point(12, 116)
        Me.CheckBoxReadUserAllSize.Name = "CheckBoxReadUserAllSize"
        Me.CheckBoxReadUserAllSize.Size = New System.Drawing.Size(72, 16)
        Me.CheckBoxReadUserAllSize.TabIndex = 6
        Me.CheckBoxReadUserAllSize.Text = "读取全部"
        Me.CheckBoxReadUserAllSize.UseVisualStyleBackColor = True
        '
        'ComboBoxUserEndAddress
        '
        Me.ComboBoxUserEndAddress.FormattingEnabled = True
        Me.ComboBoxUserEndAddress.Items.AddRange(New Object() {"3FFFFFF", "FFFFFFF", "3FFFFFFF"})
        Me.ComboBoxUserEndAddress.Location = New System.Drawing.Point(112, 52)
        Me.ComboBoxUserEndAddress.MaxLength = 10
        Me.ComboBoxUserEndAddress.Name = "ComboBoxUserEndAddress"
        Me.ComboBoxUserEndAddress.Size = New System.Drawing.Size(84, 20)
        Me.ComboBoxUserEndAddress.TabIndex = 112
        '
        'CheckBoxEraseUserAllSize
        '
        Me.CheckBoxEraseUserAllSize.AutoSize = True
        Me.CheckBoxEraseUserAllSize.Location = New System.Drawing.Point(112, 116)
        Me.CheckBoxEraseUserAllSize.Name = "CheckBoxEraseUserAllSize"
        Me.CheckBoxEraseUserAllSize.Size = New System.Drawing.Size(72, 16)
        Me.CheckBoxEraseUserAllSize.TabIndex = 3
        Me.CheckBoxEraseUserAllSize.Text = "擦除全部"
        Me.CheckBoxEraseUserAllSize.UseVisualStyleBackColor = True
        '
        'LabelSelectUserSize
        '
        Me.LabelSelectUserSize.AutoSize = True
        Me.LabelSelectUserSize.Location = New System.Drawing.Point(12, 88)
        Me.LabelSelectUserSize.Name = "LabelSelectUserSize"
        Me.LabelSelectUserSize.Size = New System.Drawing.Size(77, 12)
        Me.LabelSelectUserSize.TabIndex = 108
        Me.LabelSelectUserSize.Text = "选择容量(MB)"
        '
        'LabelUserEndAddress
        '
        Me.LabelUserEndAddress.AutoSize = True
        Me.LabelUserEndAddress.Location = New System.Drawing.Point(12, 56)
        Me.LabelUserEndAddress.Name = "LabelUserEndAddress"
        Me.LabelUserEndAddress.Size = New System.Drawing.Size(83, 12)
        Me.LabelUserEndAddress.TabIndex = 107
        Me.LabelUserEndAddress.Text = "结束地址(Hex)"
        '
        'LabelUserStartAddress
        '
        Me.LabelUserStartAddress.AutoSize = True
        Me.LabelUserStartAddress.Location = New System.Drawing.Point(12, 24)
        Me.LabelUserStartAddress.Name = "LabelUserStartAddress"
        Me.LabelUserStartAddress.Size = New System.Drawing.Size(83, 12)
        Me.LabelUserStartAddress.TabIndex = 106
        Me.LabelUserStartAddress.Text = "起始地址(Hex)"
        '
        'GroupBoxExtCsd
        '
        Me.GroupBoxExtCsd.Controls.Add(Me.ComboBoxExtCsd177)
        Me.GroupBoxExtCsd.Controls.Add(Me.ComboBoxExtCsd162)
        Me.GroupBoxExtCsd.Controls.Add(Me.ComboBoxExtCsd179)
        Me.GroupBoxExtCsd.Controls.Add(Me.CheckBoxExtCsd162)
        Me.GroupBoxExtCsd.Controls.Add(Me.CheckBoxExtCsd177)
        Me.GroupBoxExtCsd.Controls.Add(Me.CheckBoxExtCsd179)
        Me.GroupBoxExtCsd.Location = New System.Drawing.Point(228, 52)
        Me.GroupBoxExtCsd.Name = "GroupBoxExtCsd"
        Me.GroupBoxExtCsd.Size = New System.Drawing.Size(208, 148)
        Me.GroupBoxExtCsd.TabIndex = 37
        Me.GroupBoxExtCsd.TabStop = False
        Me.GroupBoxExtCsd.Text = "设置常用 EXT_CSD"
        '
        'ComboBoxExtCsd177
        '
        Me.ComboBoxExtCsd177.FormattingEnabled = True
        Me.ComboBoxExtCsd177.Items.AddRange(New Object() {"00", "01", "02", "08", "09", "0A", "14", "15", "16"})
        Me.ComboBoxExtCsd177.Location = New System.Drawing.Point(112, 52)
        Me.ComboBoxExtCsd177.MaxLength = 2
        Me.ComboBoxExtCsd177.Name = "ComboBoxExtCsd177"
        Me.ComboBoxExtCsd177.Size = New System.Drawing.Size(84, 20)
        Me.ComboBoxExtCsd177.TabIndex = 67
        Me.ComboBoxExtCsd177.Text = "00"
        '
        'ComboBoxExtCsd162
        '
        Me.ComboBoxExtCsd162.FormattingEnabled = True
        Me.ComboBoxExtCsd162.Items.AddRange(New Object() {"00", "01", "02", "03"})
        Me.ComboBoxExtCsd162.Location = New System.Drawing.Point(112, 84)
        Me.ComboBoxExtCsd162.MaxLength = 2
        Me.ComboBoxExtCsd162.Name = "ComboBoxExtCsd162"
        Me.ComboBoxExtCsd162.Size = New System.Drawing.Size(84, 20)
        Me.ComboBoxExtCsd162.TabIndex = 66
        Me.ComboBoxExtCsd162.Text = "00"
        '
        'ComboBoxExtCsd179
        '
        Me.ComboBoxExtCsd179.FormattingEnabled = True
        Me.ComboBoxExtCsd179.Items.AddRange(New Object() {"00", "08", "38", "48", "78"})
        Me.ComboBoxExtCsd179.Location = New System.Drawing.Point(112, 20)
        Me.ComboBoxExtCsd179.MaxLength = 2
        Me.ComboBoxExtCsd179.Name = "ComboBoxExtCsd179"
        Me.ComboBoxExtCsd179.Size = New System.Drawing.Size(84, 20)
        Me.ComboBoxExtCsd179.TabIndex = 64
        Me.ComboBoxExtCsd179.Text = "00"
        '
        'CheckBoxExtCsd162
        '
        Me.CheckBoxExtCsd162.AutoSize = True
        Me.CheckBoxExtCsd162.Location = New System.Drawing.Point(12, 86)
        Me.CheckBoxExtCsd162.Name = "CheckBoxExtCsd162"
        Me.CheckBoxExtCsd162.Size = New System.Drawing.Size(96, 16)
        Me.CheckBoxExtCsd162.TabIndex = 62
        Me.CheckBoxExtCsd162.Text = "EXT_CSD[162]"
        Me.ToolTip1.SetToolTip(Me.CheckBoxExtCsd162, "EXT_CSD[162] RST_n_FUNCTION (R/W)")
        Me.CheckBoxExtCsd162.UseVisualStyleBackColor = True
        '
        'CheckBoxExtCsd177
        '
        Me.CheckBoxExtCsd177.AutoSize = True
        Me.CheckBoxExtCsd177.Location = New System.Drawing.Point(12, 54)
        Me.CheckBoxExtCsd177.Name = "CheckBoxExtCsd177"
        Me.CheckBoxExtCsd177.Size = New System.Drawing.Size(96, 16)
        Me.CheckBoxExtCsd177.TabIndex = 60
        Me.CheckBoxExtCsd177.Text = "EXT_CSD[177]"
        Me.ToolTip1.SetToolTip(Me.CheckBoxExtCsd177, "EXT_CSD[177] BOOT_BUS_WIDTH (R/W/E)")
        Me.CheckBoxExtCsd177.UseVisualStyleBackColor = True
        '
        'CheckBoxExtCsd179
        '
        Me.CheckBoxExtCsd179.AutoSize = True
        Me.CheckBoxExtCsd179.Location = New System.Drawing.Point(12, 24)
        Me.CheckBoxExtCsd179.Name = "CheckBoxExtCsd179"
        Me.CheckBoxExtCsd179.Size = New System.Drawing.Size(96, 16)
        Me.CheckBoxExtCsd179.TabIndex = 59
        Me.CheckBoxExtCsd179.Text = "EXT_CSD[179]"
        Me.ToolTip1.SetToolTip(Me.CheckBoxExtCsd179, "EXT_CSD[179] PARTITION_CONFIG (R/W/E & R/W/E_P)")
        Me.CheckBoxExtCsd179.UseVisualStyleBackColor = True
        '
        'GroupBoxSetBootRPMB
        '
        Me.GroupBoxSetBootRPMB.Controls.Add(Me.ComboBoxRPMBSize)
        Me.GroupBoxSetBootRPMB.Controls.Add(Me.ButtonReadBootRpmbSize)
        Me.GroupBoxSetBootRPMB.Controls.Add(Me.ComboBoxBootSize)
        Me.GroupBoxSetBootRPMB.Controls.Add(Me.ButtonSetBootRpmbSize)
        Me.GroupBoxSetBootRPMB.Controls.Add(Me.Label1)
        Me.GroupBoxSetBootRPMB.Controls.Add(Me.CheckBoxRPMBSize)
        Me.GroupBoxSetBootRPMB.Controls.Add(Me.CheckBoxBootSize)
        Me.GroupBoxSetBootRPMB.Location = New System.Drawing.Point(8, 212)
        Me.GroupBoxSetBootRPMB.Name = "GroupBoxSetBootRPMB"
        Me.GroupBoxSetBootRPMB.Padding = New System.Windows.Forms.Padding(8)
        Me.GroupBoxSetBootRPMB.Size = New System.Drawing.Size(428, 128)
        Me.GroupBoxSetBootRPMB.TabIndex = 36
        Me.GroupBoxSetBootRPMB.TabStop = False
        Me.GroupBoxSetBootRPMB.Text = "配置 BOOT/RPMB Size(KB)"
        '
        'ComboBoxRPMBSize
        '
        Me.ComboBoxRPMBSize.FormattingEnabled = True
        Me.ComboBoxRPMBSize.Items.AddRange(New Object() {"0", "128", "512", "1024", "2048", "4096", "8192", "16384"})
        Me.ComboBoxRPMBSize.Location = New System.Drawing.Point(330, 66)
        Me.ComboBoxRPMBSize.Name = "ComboBoxRPMBSize"
        Me.ComboBoxRPMBSize.Size = New System.Drawing.Size(84, 20)
        Me.ComboBoxRPMBSize.TabIndex = 62
        '
        'ButtonReadBootRpmbSize
        '
        Me.ButtonReadBootRpmbSize.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ButtonReadBootRpmbSize.Location = New System.Drawing.Point(328, 96)
        Me.ButtonReadBootRpmbSize.Name = "ButtonReadBootRpmbSize"
        Me.ButtonReadBootRpmbSize.Size = New System.Drawing.Size(88, 24)
        Me.ButtonReadBootRpmbSize.TabIndex = 63
        Me.ButtonReadBootRpmbSize.Text = "读  取"
        Me.ToolTip1.SetToolTip(Me.ButtonReadBootRpmbSize, "读取芯片 BOOT/RPMB Size...")
        Me.ButtonReadBootRpmbSize.UseVisualStyleBackColor = True
        '
        'ComboBoxBootSize
        '
        Me.ComboBoxBootSize.FormattingEnabled = True
        Me.ComboBoxBootSize.Items.AddRange(New Object() {"128", "512", "1024", "2048", "4096", "8192", "16384", "30720"})
        Me.ComboBoxBootSize.Location = New System.Drawing.Point(112, 66)
        Me.ComboBoxBootSize.Name = "ComboBoxBootSize"
        Me.ComboBoxBootSize.Size = New System.Drawing.Size(84, 20)
        Me.ComboBoxBootSize.TabIndex = 57
        '
        'ButtonSetBootRpmbSize
        '
        Me.ButtonSetBootRpmbSize.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ButtonSetBootRpmbSize.Location = New System.Drawing.Point(232, 96)
        Me.ButtonSetBootRpmbSize.Name = "ButtonSetBootRpmbSize"
        Me.ButtonSetBootRpmbSize.Size = New System.Drawing.Size(88, 24)
        Me.ButtonSetBootRpmbSize.TabIndex = 63
        Me.ButtonSetBootRpmbSize.Text = "设  置"
        Me.ToolTip1.SetToolTip(Me.ButtonSetBootRpmbSize, "配置芯片 BOOT/RPMB Size...")
        Me.ButtonSetBootRpmbSize.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Location = New System.Drawing.Point(12, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(404, 36)
        Me.Label1.TabIndex = 35
        Me.Label1.Text = "不同芯片必须参考器件手册来配置 BOOT与 RPMB的大小，请谨慎操作。BOOT与 RPMB的大小是 128KB的倍数，而BOOT的倍数值通常为 8或 4的倍数。"
        '
        'CheckBoxRPMBSize
        '
        Me.CheckBoxRPMBSize.AutoSize = True
        Me.CheckBoxRPMBSize.Location = New System.Drawing.Point(232, 68)
        Me.CheckBoxRPMBSize.Name = "CheckBoxRPMBSize"
        Me.CheckBoxRPMBSize.Size = New System.Drawing.Size(78, 16)
        Me.CheckBoxRPMBSize.TabIndex = 47
        Me.CheckBoxRPMBSize.Text = "RPMB Size"
        Me.CheckBoxRPMBSize.UseVisualStyleBackColor = True
        '
        'CheckBoxBootSize
        '
        Me.CheckBoxBootSize.AutoSize = True
        Me.CheckBoxBootSize.Location = New System.Drawing.Point(14, 68)
        Me.CheckBoxBootSize.Name = "CheckBoxBootSize"
        Me.CheckBoxBootSize.Size = New System.Drawing.Size(78, 16)
        Me.CheckBoxBootSize.TabIndex = 22
        Me.CheckBoxBootSize.Text = "BOOT Size"
        Me.CheckBoxBootSize.UseVisualStyleBackColor = True
        '
        'LabelNormal
        '
        Me.LabelNormal.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.LabelNormal.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelNormal.Location = New System.Drawing.Point(12, 12)
        Me.LabelNormal.Name = "LabelNormal"
        Me.LabelNormal.Size = New System.Drawing.Size(420, 36)
        Me.LabelNormal.TabIndex = 35
        Me.LabelNormal.Text = "通常情况下只需要读写2048MB以内的USER区；必须根据不同机型，配置 BOOT /RPMB区大小和设置常用EXT_CSD值。"
        '
        'TabPageOtp
        '
        Me.TabPageOtp.Controls.Add(Me.LabelPartitions)
        Me.TabPageOtp.Controls.Add(Me.GroupBoxGpp)
        Me.TabPageOtp.Controls.Add(Me.GroupBoxUserArea)
        Me.TabPageOtp.Location = New System.Drawing.Point(4, 26)
        Me.TabPageOtp.Name = "TabPageOtp"
        Me.TabPageOtp.Size = New System.Drawing.Size(448, 350)
        Me.TabPageOtp.TabIndex = 7
        Me.TabPageOtp.Text = "OTP设置"
        Me.TabPageOtp.UseVisualStyleBackColor = True
        '
        'LabelPartitions
        '
        Me.LabelPartitions.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelPartitions.Location = New System.Drawing.Point(12, 12)
        Me.LabelPartitions.Name = "LabelPartitions"
        Me.LabelPartitions.Size = New System.Drawing.Size(420, 36)
        Me.LabelPartitions.TabIndex = 36
        Me.LabelPartitions.Text = "开启WrRel(可靠性写)与SLC让芯片读写性能更可靠，但会减少容量，尤其是SLC可能减少40%左右的容量；WrRel与SLC为OTP，必须同时设置并一次完成。"
        '
        'GroupBoxGpp
        '
        Me.GroupBoxGpp.Controls.Add(Me.CheckBoxSetGpp2SLC)
        Me.GroupBoxGpp.Controls.Add(Me.CheckBoxSetGpp3SLC)
        Me.GroupBoxGpp.Controls.Add(Me.CheckBoxSetGpp4SLC)
        Me.GroupBoxGpp.Controls.Add(Me.CheckBoxSetGpp4Rel)
        Me.GroupBoxGpp.Controls.Add(Me.CheckBoxSetGpp3Rel)
        Me.GroupBoxGpp.Controls.Add(Me.CheckBoxSetGpp2Rel)
        Me.GroupBoxGpp.Controls.Add(Me.CheckBoxSetGpp1Rel)
        Me.GroupBoxGpp.Controls.Add(Me.CheckBoxSetGpp1SLC)
        Me.GroupBoxGpp.Controls.Add(Me.LabelGpp4Attr)
        Me.GroupBoxGpp.Controls.Add(Me.LabelGpp3Attr)
        Me.GroupBoxGpp.Controls.Add(Me.LabelGpp2Attr)
        Me.GroupBoxGpp.Controls.Add(Me.LabelGpp1Attr)
        Me.GroupBoxGpp.Controls.Add(Me.ComboBoxGpp1Attr)
        Me.GroupBoxGpp.Controls.Add(Me.ComboBoxGpp2Size)
        Me.GroupBoxGpp.Controls.Add(Me.ComboBoxGpp4Size)
        Me.GroupBoxGpp.Controls.Add(Me.ComboBoxGpp3Size)
        Me.GroupBoxGpp.Controls.Add(Me.CheckBoxSetGpp4Size)
        Me.GroupBoxGpp.Controls.Add(Me.ComboBoxGpp1Size)
        Me.GroupBoxGpp.Controls.Add(Me.CheckBoxSetGpp3Size)
        Me.GroupBoxGpp.Controls.Add(Me.ComboBoxGpp2Attr)
        Me.GroupBoxGpp.Controls.Add(Me.CheckBoxSetGpp2Size)
        Me.GroupBoxGpp.Controls.Add(Me.ComboBoxGpp3Attr)
        Me.GroupBoxGpp.Controls.Add(Me.ComboBoxGpp4Attr)
        Me.GroupBoxGpp.Controls.Add(Me.CheckBoxSetGpp1Size)
        Me.GroupBoxGpp.Location = New System.Drawing.Point(8, 156)
        Me.GroupBoxGpp.Name = "GroupBoxGpp"
        Me.GroupBoxGpp.Size = New System.Drawing.Size(428, 184)
        Me.GroupBoxGpp.TabIndex = 1
        Me.GroupBoxGpp.TabStop = False
        Me.GroupBoxGpp.Text = "设置 GPP Area"
        '
        'CheckBoxSetGpp2SLC
        '
        Me.CheckBoxSetGpp2SLC.AutoSize = True
        Me.CheckBoxSetGpp2SLC.Location = New System.Drawing.Point(312, 56)
        Me.CheckBoxSetGpp2SLC.Name = "CheckBoxSetGpp2SLC"
        Me.CheckBoxSetGpp2SLC.Size = New System.Drawing.Size(42, 16)
        Me.CheckBoxSetGpp2SLC.TabIndex = 121
        Me.CheckBoxSetGpp2SLC.Text = "SLC"
        Me.CheckBoxSetGpp2SLC.UseVisualStyleBackColor = True
        '
        'CheckBoxSetGpp3SLC
        '
        Me.CheckBoxSetGpp3SLC.AutoSize = True
        Me.CheckBoxSetGpp3SLC.Location = New System.Drawing.Point(312, 88)
        Me.CheckBoxSetGpp3SLC.Name = "CheckBoxSetGpp3SLC"
        Me.CheckBoxSetGpp3SLC.Size = New System.Drawing.Size(42, 16)
        Me.CheckBoxSetGpp3SLC.TabIndex = 120
        Me.CheckBoxSetGpp3SLC.Text = "SLC"
        Me.CheckBoxSetGpp3SLC.UseVisualStyleBackColor = True
        '
        'CheckBoxSetGpp4SLC
        '
        Me.CheckBoxSetGpp4SLC.AutoSize = True
        Me.CheckBoxSetGpp4SLC.Location = New System.Drawing.Point(312, 122)
        Me.CheckBoxSetGpp4SLC.Name = "CheckBoxSetGpp4SLC"
        Me.CheckBoxSetGpp4SLC.Size = New System.Drawing.Size(42, 16)
        Me.CheckBoxSetGpp4SLC.TabIndex = 119
        Me.CheckBoxSetGpp4SLC.Text = "SLC"
        Me.CheckBoxSetGpp4SLC.UseVisualStyleBackColor = True
        '
        'CheckBoxSetGpp4Rel
        '
        Me.CheckBoxSetGpp4Rel.AutoSize = True
        Me.CheckBoxSetGpp4Rel.Location = New System.Drawing.Point(360, 122)
        Me.CheckBoxSetGpp4Rel.Name = "CheckBoxSetGpp4Rel"
        Me.CheckBoxSetGpp4Rel.Size = New System.Drawing.Size(60, 16)
        Me.CheckBoxSetGpp4Rel.TabIndex = 79
        Me.CheckBoxSetGpp4Rel.Text = "WR_REL"
        Me.CheckBoxSetGpp4Rel.UseVisualStyleBackColor = True
        '
        'CheckBoxSetGpp3Rel
        '
        Me.CheckBoxSetGpp3Rel.AutoSize = True
        Me.CheckBoxSetGpp3Rel.Location = New System.Drawing.Point(360, 88)
        Me.CheckBoxSetGpp3Rel.Name = "CheckBoxSetGpp3Rel"
        Me.CheckBoxSetGpp3Rel.Size = New System.Drawing.Size(60, 16)
        Me.CheckBoxSetGpp3Rel.TabIndex = 78
        Me.CheckBoxSetGpp3Rel.Text = "WR_REL"
        Me.CheckBoxSetGpp3Rel.UseVisualStyleBackColor = True
        '
        'CheckBoxSetGpp2Rel
        '
        Me.CheckBoxSetGpp2Rel.AutoSize = True
        Me.CheckBoxSetGpp2Rel.Location = New System.Drawing.Point(360, 56)
        Me.CheckBoxSetGpp2Rel.Name = "CheckBoxSetGpp2Rel"
        Me.CheckBoxSetGpp2Rel.Size = New System.Drawing.Size(60, 16)
        Me.CheckBoxSetGpp2Rel.TabIndex = 77
        Me.CheckBoxSetGpp2Rel.Text = "WR_REL"
        Me.CheckBoxSetGpp2Rel.UseVisualStyleBackColor = True
        '
        'CheckBoxSetGpp1Rel
        '
        Me.CheckBoxSetGpp1Rel.AutoSize = True
        Me.CheckBoxSetGpp1Rel.Location = New System.Drawing.Point(360, 24)
        Me.CheckBoxSetGpp1Rel.Name = "CheckBoxSetGpp1Rel"
        Me.CheckBoxSetGpp1Rel.Size = New System.Drawing.Size(60, 16)
        Me.CheckBoxSetGpp1Rel.TabIndex = 76
        Me.CheckBoxSetGpp1Rel.Text = "WR_REL"
        Me.CheckBoxSetGpp1Rel.UseVisualStyleBackColor = True
        '
        'CheckBoxSetGpp1SLC
        '
        Me.CheckBoxSetGpp1SLC.AutoSize = True
        Me.CheckBoxSetGpp1SLC.Location = New System.Drawing.Point(312, 24)
        Me.CheckBoxSetGpp1SLC.Name = "CheckBoxSetGpp1SLC"
        Me.CheckBoxSetGpp1SLC.Size = New System.Drawing.Size(42, 16)
        Me.CheckBoxSetGpp1SLC.TabIndex = 118
        Me.CheckBoxSetGpp1SLC.Text = "SLC"
        Me.CheckBoxSetGpp1SLC.UseVisualStyleBackColor = True
        '
        'LabelGpp4Attr
        '
        Me.LabelGpp4Attr.AutoSize = True
        Me.LabelGpp4Attr.Location = New System.Drawing.Point(206, 124)
        Me.LabelGpp4Attr.Name = "LabelGpp4Attr"
        Me.LabelGpp4Attr.Size = New System.Drawing.Size(53, 12)
        Me.LabelGpp4Attr.TabIndex = 117
        Me.LabelGpp4Attr.Text = "EXT_ATTR"
        '
        'LabelGpp3Attr
        '
        Me.LabelGpp3Attr.AutoSize = True
        Me.LabelGpp3Attr.Location = New System.Drawing.Point(206, 90)
        Me.LabelGpp3Attr.Name = "LabelGpp3Attr"
        Me.LabelGpp3Attr.Size = New System.Drawing.Size(53, 12)
        Me.LabelGpp3Attr.TabIndex = 116
        Me.LabelGpp3Attr.Text = "EXT_ATTR"
        '
        'LabelGpp2Attr
        '
        Me.LabelGpp2Attr.AutoSize = True
        Me.LabelGpp2Attr.Location = New System.Drawing.Point(206, 58)
        Me.LabelGpp2Attr.Name = "LabelGpp2Attr"
        Me.LabelGpp2Attr.Size = New System.Drawing.Size(53, 12)
        Me.LabelGpp2Attr.TabIndex = 115
        Me.LabelGpp2Attr.Text = "EXT_ATTR"
        '
        'LabelGpp1Attr
        '
        Me.LabelGpp1Attr.AutoSize = True
        Me.LabelGpp1Attr.Location = New System.Drawing.Point(206, 26)
        Me.LabelGpp1Attr.Name = "LabelGpp1Attr"
        Me.LabelGpp1Attr.Size = New System.Drawing.Size(53, 12)
        Me.LabelGpp1Attr.TabIndex = 114
        Me.LabelGpp1Attr.Text = "EXT_ATTR"
        '
        'ComboBoxGpp1Attr
        '
        Me.ComboBoxGpp1Attr.FormattingEnabled = True
        Me.ComboBoxGpp1Attr.Items.AddRange(New Object() {"0", "1", "2", "3"})
        Me.ComboBoxGpp1Attr.Location = New System.Drawing.Point(260, 22)
        Me.ComboBoxGpp1Attr.Name = "ComboBoxGpp1Attr"
        Me.ComboBoxGpp1Attr.Size = New System.Drawing.Size(40, 20)
        Me.ComboBoxGpp1Attr.TabIndex = 113
        '
        'ComboBoxGpp2Size
        '
        Me.ComboBoxGpp2Size.FormattingEnabled = True
        Me.ComboBoxGpp2Size.Items.AddRange(New Object() {"64", "128", "256", "512", "1024"})
        Me.ComboBoxGpp2Size.Location = New System.Drawing.Point(116, 54)
        Me.ComboBoxGpp2Size.Name = "ComboBoxGpp2Size"
        Me.ComboBoxGpp2Size.Size = New System.Drawing.Size(84, 20)
        Me.ComboBoxGpp2Size.TabIndex = 107
        '
        'ComboBoxGpp4Size
        '
        Me.ComboBoxGpp4Size.FormattingEnabled = True
        Me.ComboBoxGpp4Size.Items.AddRange(New Object() {"64", "128", "256", "512", "1024"})
        Me.ComboBoxGpp4Size.Location = New System.Drawing.Point(116, 120)
        Me.ComboBoxGpp4Size.Name = "ComboBoxGpp4Size"
        Me.ComboBoxGpp4Size.Size = New System.Drawing.Size(84, 20)
        Me.ComboBoxGpp4Size.TabIndex = 105
        '
        'ComboBoxGpp3Size
        '
        Me.ComboBoxGpp3Size.FormattingEnabled = True
        Me.ComboBoxGpp3Size.Items.AddRange(New Object() {"64", "128", "256", "512", "1024"})
        Me.ComboBoxGpp3Size.Location = New System.Drawing.Point(116, 86)
        Me.ComboBoxGpp3Size.Name = "ComboBoxGpp3Size"
        Me.ComboBoxGpp3Size.Size = New System.Drawing.Size(84, 20)
        Me.ComboBoxGpp3Size.TabIndex = 106
        '
        'CheckBoxSetGpp4Size
        '
        Me.CheckBoxSetGpp4Size.AutoSize = True
        Me.CheckBoxSetGpp4Size.Location = New System.Drawing.Point(12, 122)
        Me.CheckBoxSetGpp4Size.Name = "CheckBoxSetGpp4Size"
        Me.CheckBoxSetGpp4Size.Size = New System.Drawing.Size(102, 16)
        Me.CheckBoxSetGpp4Size.TabIndex = 102
        Me.CheckBoxSetGpp4Size.Text = "GPP4 SIZE(MB)"
        Me.CheckBoxSetGpp4Size.UseVisualStyleBackColor = True
        '
        'ComboBoxGpp1Size
        '
        Me.ComboBoxGpp1Size.FormattingEnabled = True
        Me.ComboBoxGpp1Size.Items.AddRange(New Object() {"64", "128", "256", "512", "1024"})
        Me.ComboBoxGpp1Size.Location = New System.Drawing.Point(116, 22)
        Me.ComboBoxGpp1Size.Name = "ComboBoxGpp1Size"
        Me.ComboBoxGpp1Size.Size = New System.Drawing.Size(84, 20)
        Me.ComboBoxGpp1Size.TabIndex = 108
        '
        'CheckBoxSetGpp3Size
        '
        Me.CheckBoxSetGpp3Size.AutoSize = True
        Me.CheckBoxSetGpp3Size.Location = New System.Drawing.Point(12, 88)
        Me.CheckBoxSetGpp3Size.Name = "CheckBoxSetGpp3Size"
        Me.CheckBoxSetGpp3Size.Size = New System.Drawing.Size(102, 16)
        Me.CheckBoxSetGpp3Size.TabIndex = 101
        Me.CheckBoxSetGpp3Size.Text = "GPP3 SIZE(MB)"
        Me.CheckBoxSetGpp3Size.UseVisualStyleBackColor = True
        '
        'ComboBoxGpp2Attr
        '
        Me.ComboBoxGpp2Attr.FormattingEnabled = True
        Me.ComboBoxGpp2Attr.Items.AddRange(New Object() {"0", "1", "2", "3"})
        Me.ComboBoxGpp2Attr.Location = New System.Drawing.Point(260, 54)
        Me.ComboBoxGpp2Attr.Name = "ComboBoxGpp2Attr"
        Me.ComboBoxGpp2Attr.Size = New System.Drawing.Size(40, 20)
        Me.ComboBoxGpp2Attr.TabIndex = 112
        '
        'CheckBoxSetGpp2Size
        '
        Me.CheckBoxSetGpp2Size.AutoSize = True
        Me.CheckBoxSetGpp2Size.Location = New System.Drawing.Point(12, 56)
        Me.CheckBoxSetGpp2Size.Name = "CheckBoxSetGpp2Size"
        Me.CheckBoxSetGpp2Size.Size = New System.Drawing.Size(102, 16)
        Me.CheckBoxSetGpp2Size.TabIndex = 100
        Me.CheckBoxSetGpp2Size.Text = "GPP2 SIZE(MB)"
        Me.CheckBoxSetGpp2Size.UseVisualStyleBackColor = True
        '
        'ComboBoxGpp3Attr
        '
        Me.ComboBoxGpp3Attr.FormattingEnabled = True
        Me.ComboBoxGpp3Attr.Items.AddRange(New Object() {"0", "1", "2", "3"})
        Me.ComboBoxGpp3Attr.Location = New System.Drawing.Point(260, 86)
        Me.ComboBoxGpp3Attr.Name = "ComboBoxGpp3Attr"
        Me.ComboBoxGpp3Attr.Size = New System.Drawing.Size(40, 20)
        Me.ComboBoxGpp3Attr.TabIndex = 111
        '
        'ComboBoxGpp4Attr
        '
        Me.ComboBoxGpp4Attr.FormattingEnabled = True
        Me.ComboBoxGpp4Attr.Items.AddRange(New Object() {"0", "1", "2", "3"})
        Me.ComboBoxGpp4Attr.Location = New System.Drawing.Point(260, 120)
        Me.ComboBoxGpp4Attr.Name = "ComboBoxGpp4Attr"
        Me.ComboBoxGpp4Attr.Size = New System.Drawing.Size(40, 20)
        Me.ComboBoxGpp4Attr.TabIndex = 110
        '
        'CheckBoxSetGpp1Size
        '
        Me.CheckBoxSetGpp1Size.AutoSize = True
        Me.CheckBoxSetGpp1Size.Location = New System.Drawing.Point(12, 24)
        Me.CheckBoxSetGpp1Size.Name = "CheckBoxSetGpp1Size"
        Me.CheckBoxSetGpp1Size.Size = New System.Drawing.Size(102, 16)
        Me.CheckBoxSetGpp1Size.TabIndex = 99
        Me.CheckBoxSetGpp1Size.Text = "GPP1 SIZE(MB)"
        Me.CheckBoxSetGpp1Size.UseVisualStyleBackColor = True
        '
        'GroupBoxUserArea
        '
        Me.GroupBoxUserArea.Controls.Add(Me.ComboBoxUserSlcAddrStart)
        Me.GroupBoxUserArea.Controls.Add(Me.LabelSetUserSlcAddrStart)
        Me.GroupBoxUserArea.Controls.Add(Me.ComboBoxUserSlcSize)
        Me.GroupBoxUserArea.Controls.Add(Me.CheckBoxSetUserSlc)
        Me.GroupBoxUserArea.Controls.Add(Me.CheckBoxSetUserRel)
        Me.GroupBoxUserArea.Location = New System.Drawing.Point(8, 52)
        Me.GroupBoxUserArea.Name = "GroupBoxUserArea"
        Me.GroupBoxUserArea.Size = New System.Drawing.Size(428, 92)
        Me.GroupBoxUserArea.TabIndex = 0
        Me.GroupBoxUserArea.TabStop = False
        Me.GroupBoxUserArea.Text = "设置 USER Area"
        '
        'ComboBoxUserSlcAddrStart
        '
        Me.ComboBoxUserSlcAddrStart.FormattingEnabled = True
        Me.ComboBoxUserSlcAddrStart.Items.AddRange(New Object() {"0"})
        Me.ComboBoxUserSlcAddrStart.Location = New System.Drawing.Point(332, 22)
        Me.ComboBoxUserSlcAddrStart.Name = "ComboBoxUserSlcAddrStart"
        Me.ComboBoxUserSlcAddrStart.Size = New System.Drawing.Size(84, 20)
        Me.ComboBoxUserSlcAddrStart.TabIndex = 128
        Me.ComboBoxUserSlcAddrStart.Text = "0"
        '
        'LabelSetUserSlcAddrStart
        '
        Me.LabelSetUserSlcAddrStart.AutoSize = True
        Me.LabelSetUserSlcAddrStart.Location = New System.Drawing.Point(232, 25)
        Me.LabelSetUserSlcAddrStart.Name = "LabelSetUserSlcAddrStart"
        Me.LabelSetUserSlcAddrStart.Size = New System.Drawing.Size(95, 12)
        Me.LabelSetUserSlcAddrStart.TabIndex = 126
        Me.LabelSetUserSlcAddrStart.Text = "START ADDR(Hex)"
        '
        'ComboBoxUserSlcSize
        '
        Me.ComboBoxUserSlcSize.FormattingEnabled = True
        Me.ComboBoxUserSlcSize.Location = New System.Drawing.Point(116, 22)
        Me.ComboBoxUserSlcSize.Name = "ComboBoxUserSlcSize"
        Me.ComboBoxUserSlcSize.Size = New System.Drawing.Size(84, 20)
        Me.ComboBoxUserSlcSize.TabIndex = 106
        '
        'CheckBoxSetUserSlc
        '
        Me.CheckBoxSetUserSlc.AutoSize = True
        Me.CheckBoxSetUserSlc.Location = New System.Drawing.Point(12, 24)
        Me.CheckBoxSetUserSlc.Name = "CheckBoxSetUserSlc"
        Me.CheckBoxSetUserSlc.Size = New System.Drawing.Size(96, 16)
        Me.CheckBoxSetUserSlc.TabIndex = 105
        Me.CheckBoxSetUserSlc.Text = "SLC SIZE(MB)"
        Me.CheckBoxSetUserSlc.UseVisualStyleBackColor = True
        '
        'CheckBoxSetUserRel
        '
        Me.CheckBoxSetUserRel.AutoSize = True
        Me.CheckBoxSetUserRel.Location = New System.Drawing.Point(12, 52)
        Me.CheckBoxSetUserRel.Name = "CheckBoxSetUserRel"
        Me.CheckBoxSetUserRel.Size = New System.Drawing.Size(60, 16)
        Me.CheckBoxSetUserRel.TabIndex = 75
        Me.CheckBoxSetUserRel.Text = "WR_REL"
        Me.CheckBoxSetUserRel.UseVisualStyleBackColor = True
        '
        'TabPageExtcsd
        '
        Me.TabPageExtcsd.Controls.Add(Me.LabelExtcsd)
        Me.TabPageExtcsd.Controls.Add(Me.GroupBox4)
        Me.TabPageExtcsd.Location = New System.Drawing.Point(4, 26)
        Me.TabPageExtcsd.Name = "TabPageExtcsd"
        Me.TabPageExtcsd.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageExtcsd.Size = New System.Drawing.Size(448, 350)
        Me.TabPageExtcsd.TabIndex = 4
        Me.TabPageExtcsd.Text = "EXT_CSD"
        Me.TabPageExtcsd.UseVisualStyleBackColor = True
        '
        'LabelExtcsd
        '
        Me.LabelExtcsd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelExtcsd.Location = New System.Drawing.Point(12, 12)
        Me.LabelExtcsd.Name = "LabelExtcsd"
        Me.LabelExtcsd.Size = New System.Drawing.Size(420, 36)
        Me.LabelExtcsd.TabIndex = 33
        Me.LabelExtcsd.Text = "下表为全部EXT_CSD的内容，不同机型有不同的值，通常只需要读写179,177,162即可；如需要修改其它地址的值，请联系我们。"
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.ButtonReadExtCsd1)
        Me.GroupBox4.Controls.Add(Me.dgvExtcsd)
        Me.GroupBox4.Controls.Add(Me.ButtonCompareExtCsd)
        Me.GroupBox4.Location = New System.Drawing.Point(8, 52)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(8)
        Me.GroupBox4.Size = New System.Drawing.Size(428, 288)
        Me.GroupBox4.TabIndex = 34
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "全部 EXT_CSD"
        '
        'ButtonReadExtCsd1
        '
        Me.ButtonReadExtCsd1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonReadExtCsd1.Location = New System.Drawing.Point(328, 256)
        Me.ButtonReadExtCsd1.Name = "ButtonReadExtCsd1"
        Me.ButtonReadExtCsd1.Size = New System.Drawing.Size(88, 24)
        Me.ButtonReadExtCsd1.TabIndex = 35
        Me.ButtonReadExtCsd1.Text = "读  取"
        Me.ToolTip1.SetToolTip(Me.ButtonReadExtCsd1, "从适配器#1的芯片读取数据，再保存到缓冲区...")
        Me.ButtonReadExtCsd1.UseVisualStyleBackColor = True
        '
        'dgvExtcsd
        '
        Me.dgvExtcsd.AllowUserToAddRows = False
        Me.dgvExtcsd.AllowUserToDeleteRows = False
        Me.dgvExtcsd.AllowUserToResizeColumns = False
        Me.dgvExtcsd.AllowUserToResizeRows = False
        Me.dgvExtcsd.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvExtcsd.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvExtcsd.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvExtcsd.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewCheckBoxColumn1, Me.DataGridViewTextBoxColumn1, Me.Column5, Me.Column6, Me.DataGridViewTextBoxColumn3})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvExtcsd.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvExtcsd.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvExtcsd.Location = New System.Drawing.Point(0, 20)
        Me.dgvExtcsd.Name = "dgvExtcsd"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvExtcsd.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvExtcsd.RowHeadersVisible = False
        Me.dgvExtcsd.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvExtcsd.RowTemplate.Height = 23
        Me.dgvExtcsd.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvExtcsd.ShowCellErrors = False
        Me.dgvExtcsd.ShowCellToolTips = False
        Me.dgvExtcsd.ShowEditingIcon = False
        Me.dgvExtcsd.ShowRowErrors = False
        Me.dgvExtcsd.Size = New System.Drawing.Size(426, 228)
        Me.dgvExtcsd.TabIndex = 1
        '
        'DataGridViewCheckBoxColumn1
        '
        Me.DataGridViewCheckBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewCheckBoxColumn1.FillWeight = 48.0!
        Me.DataGridViewCheckBoxColumn1.Frozen = True
        Me.DataGridViewCheckBoxColumn1.HeaderText = "选中"
        Me.DataGridViewCheckBoxColumn1.Name = "DataGridViewCheckBoxColumn1"
        Me.DataGridViewCheckBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewCheckBoxColumn1.Width = 40
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn1.FillWeight = 48.0!
        Me.DataGridViewTextBoxColumn1.Frozen = True
        Me.DataGridViewTextBoxColumn1.HeaderText = "地址"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn1.Width = 60
        '
        'Column5
        '
        Me.Column5.FillWeight = 60.0!
        Me.Column5.Frozen = True
        Me.Column5.HeaderText = "Value"
        Me.Column5.Name = "Column5"
        Me.Column5.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column5.Width = 40
        '
        'Column6
        '
        Me.Column6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column6.Frozen = True
        Me.Column6.HeaderText = "状态"
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.Width = 54
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn3.Frozen = True
        Me.DataGridViewTextBoxColumn3.HeaderText = "说明"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn3.Width = 256
        '
        'ButtonCompareExtCsd
        '
        Me.ButtonCompareExtCsd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCompareExtCsd.Location = New System.Drawing.Point(232, 256)
        Me.ButtonCompareExtCsd.Name = "ButtonCompareExtCsd"
        Me.ButtonCompareExtCsd.Size = New System.Drawing.Size(88, 24)
        Me.ButtonCompareExtCsd.TabIndex = 35
        Me.ButtonCompareExtCsd.Text = "比  较"
        Me.ToolTip1.SetToolTip(Me.ButtonCompareExtCsd, "从适配器#1的芯片读取数据，与缓冲区的芯片数据比较...")
        Me.ButtonCompareExtCsd.UseVisualStyleBackColor = True
        '
        'TabPageInfo
        '
        Me.TabPageInfo.Controls.Add(Me.GroupBoxICInfo)
        Me.TabPageInfo.Controls.Add(Me.LabelInfo)
        Me.TabPageInfo.Location = New System.Drawing.Point(4, 26)
        Me.TabPageInfo.Name = "TabPageInfo"
        Me.TabPageInfo.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageInfo.Size = New System.Drawing.Size(448, 350)
        Me.TabPageInfo.TabIndex = 6
        Me.TabPageInfo.Text = "芯片信息"
        Me.TabPageInfo.UseVisualStyleBackColor = True
        '
        'GroupBoxICInfo
        '
        Me.GroupBoxICInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBoxICInfo.Controls.Add(Me.ButtonReadExtCsd2)
        Me.GroupBoxICInfo.Controls.Add(Me.txtInfo)
        Me.GroupBoxICInfo.Controls.Add(Me.ButtonParseExtCsd)
        Me.GroupBoxICInfo.Location = New System.Drawing.Point(8, 52)
        Me.GroupBoxICInfo.Name = "GroupBoxICInfo"
        Me.GroupBoxICInfo.Padding = New System.Windows.Forms.Padding(8)
        Me.GroupBoxICInfo.Size = New System.Drawing.Size(428, 288)
        Me.GroupBoxICInfo.TabIndex = 39
        Me.GroupBoxICInfo.TabStop = False
        Me.GroupBoxICInfo.Text = "基本信息"
        '
        'ButtonReadExtCsd2
        '
        Me.ButtonReadExtCsd2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonReadExtCsd2.Location = New System.Drawing.Point(328, 256)
        Me.ButtonReadExtCsd2.Name = "ButtonReadExtCsd2"
        Me.ButtonReadExtCsd2.Size = New System.Drawing.Size(88, 24)
        Me.ButtonReadExtCsd2.TabIndex = 40
        Me.ButtonReadExtCsd2.Text = "读  取"
        Me.ToolTip1.SetToolTip(Me.ButtonReadExtCsd2, "从适配器#1的芯片读取数据，保存到缓冲区...")
        Me.ButtonReadExtCsd2.UseVisualStyleBackColor = True
        '
        'txtInfo
        '
        Me.txtInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtInfo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtInfo.Location = New System.Drawing.Point(0, 20)
        Me.txtInfo.Name = "txtInfo"
        Me.txtInfo.ReadOnly = True
        Me.txtInfo.Size = New System.Drawing.Size(426, 228)
        Me.txtInfo.TabIndex = 1
        Me.txtInfo.Text = "版本：4.45" & Global.Microsoft.VisualBasic.ChrW(10) & "USER容量：16GB" & Global.Microsoft.VisualBasic.ChrW(10) & "BOOT1容量：512KB" & Global.Microsoft.VisualBasic.ChrW(10) & "BOOT2" & _
            "容量：512KB" & Global.Microsoft.VisualBasic.ChrW(10) & "GPP容量：1MB" & Global.Microsoft.VisualBasic.ChrW(10) & "B电压：3.3V/1.8V" & Global.Microsoft.VisualBasic.ChrW(10) & "厂商ID" & _
            "：F0H" & Global.Microsoft.VisualBasic.ChrW(10) & "器件ID：FA08H" & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'ButtonParseExtCsd
        '
        Me.ButtonParseExtCsd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonParseExtCsd.Location = New System.Drawing.Point(232, 256)
        Me.ButtonParseExtCsd.Name = "ButtonParseExtCsd"
        Me.ButtonParseExtCsd.Size = New System.Drawing.Size(88, 24)
        Me.ButtonParseExtCsd.TabIndex = 41
        Me.ButtonParseExtCsd.Text = "分  析"
        Me.ToolTip1.SetToolTip(Me.ButtonParseExtCsd, "从适配器#1的芯片读取数据，与缓冲区的芯片数据比较...")
        Me.ButtonParseExtCsd.UseVisualStyleBackColor = True
        '
        'LabelInfo
        '
        Me.LabelInfo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelInfo.Location = New System.Drawing.Point(12, 12)
        Me.LabelInfo.Name = "LabelInfo"
        Me.LabelInfo.Size = New System.Drawing.Size(420, 36)
        Me.LabelInfo.TabIndex = 38
        Me.LabelInfo.Text = "芯片基本信息，以即时读取到的最新状态为准；根据该信息和EXT_CSD的值，可以判断资料不正常的原因，比较不同版本资料的异同。"
        '
        'TabPageSmartReport
        '
        Me.TabPageSmartReport.Controls.Add(Me.GroupBoxSmartReport)
        Me.TabPageSmartReport.Controls.Add(Me.LabelSmartReport)
        Me.TabPageSmartReport.Location = New System.Drawing.Point(4, 26)
        Me.TabPageSmartReport.Name = "TabPageSmartReport"
        Me.TabPageSmartReport.Size = New System.Drawing.Size(448, 350)
        Me.TabPageSmartReport.TabIndex = 8
        Me.TabPageSmartReport.Text = "SmartReport"
        Me.TabPageSmartReport.UseVisualStyleBackColor = True
        '
        'GroupBoxSmartReport
        '
        Me.GroupBoxSmartReport.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBoxSmartReport.Controls.Add(Me.ButtonReadSmartReport)
        Me.GroupBoxSmartReport.Controls.Add(Me.dgvSmartReport)
        Me.GroupBoxSmartReport.Controls.Add(Me.Button2)
        Me.GroupBoxSmartReport.Location = New System.Drawing.Point(8, 52)
        Me.GroupBoxSmartReport.Name = "GroupBoxSmartReport"
        Me.GroupBoxSmartReport.Padding = New System.Windows.Forms.Padding(8)
        Me.GroupBoxSmartReport.Size = New System.Drawing.Size(428, 288)
        Me.GroupBoxSmartReport.TabIndex = 38
        Me.GroupBoxSmartReport.TabStop = False
        Me.GroupBoxSmartReport.Text = "Smart Report Output Data"
        '
        'ButtonReadSmartReport
        '
        Me.ButtonReadSmartReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonReadSmartReport.Location = New System.Drawing.Point(328, 256)
        Me.ButtonReadSmartReport.Name = "ButtonReadSmartReport"
        Me.ButtonReadSmartReport.Size = New System.Drawing.Size(88, 24)
        Me.ButtonReadSmartReport.TabIndex = 35
        Me.ButtonReadSmartReport.Text = "Read"
        Me.ButtonReadSmartReport.UseVisualStyleBackColor = True
        '
        'dgvSmartReport
        '
        Me.dgvSmartReport.AllowUserToAddRows = False
        Me.dgvSmartReport.AllowUserToDeleteRows = False
        Me.dgvSmartReport.AllowUserToResizeRows = False
        Me.dgvSmartReport.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvSmartReport.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvSmartReport.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvSmartReport.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSmartReport.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn6})
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvSmartReport.DefaultCellStyle = DataGridViewCellStyle11
        Me.dgvSmartReport.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvSmartReport.Location = New System.Drawing.Point(0, 20)
        Me.dgvSmartReport.Name = "dgvSmartReport"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvSmartReport.RowHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvSmartReport.RowHeadersVisible = False
        Me.dgvSmartReport.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvSmartReport.RowTemplate.Height = 23
        Me.dgvSmartReport.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvSmartReport.ShowCellErrors = False
        Me.dgvSmartReport.ShowCellToolTips = False
        Me.dgvSmartReport.ShowEditingIcon = False
        Me.dgvSmartReport.ShowRowErrors = False
        Me.dgvSmartReport.Size = New System.Drawing.Size(426, 228)
        Me.dgvSmartReport.TabIndex = 1
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn2.DefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridViewTextBoxColumn2.FillWeight = 48.0!
        Me.DataGridViewTextBoxColumn2.Frozen = True
        Me.DataGridViewTextBoxColumn2.HeaderText = "Slice"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn2.Width = 60
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.DataGridViewTextBoxColumn5.DefaultCellStyle = DataGridViewCellStyle7
        Me.DataGridViewTextBoxColumn5.Frozen = True
        Me.DataGridViewTextBoxColumn5.HeaderText = "Field"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn5.Width = 41
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle8
        Me.DataGridViewTextBoxColumn4.FillWeight = 60.0!
        Me.DataGridViewTextBoxColumn4.Frozen = True
        Me.DataGridViewTextBoxColumn4.HeaderText = "Value"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn4.Width = 60
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.DataGridViewTextBoxColumn6.DefaultCellStyle = DataGridViewCellStyle9
        Me.DataGridViewTextBoxColumn6.Frozen = True
        Me.DataGridViewTextBoxColumn6.HeaderText = "Remark"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        Me.DataGridViewTextBoxColumn6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn6.Width = 47
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(232, 256)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(88, 24)
        Me.Button2.TabIndex = 35
        Me.Button2.Text = "Compare"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'LabelSmartReport
        '
        Me.LabelSmartReport.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelSmartReport.Location = New System.Drawing.Point(12, 12)
        Me.LabelSmartReport.Name = "LabelSmartReport"
        Me.LabelSmartReport.Size = New System.Drawing.Size(420, 36)
        Me.LabelSmartReport.TabIndex = 37
        Me.LabelSmartReport.Text = "The following table for Smart Report data."
        '
        'TabPageAbout
        '
        Me.TabPageAbout.Controls.Add(Me.GroupBoxAbout)
        Me.TabPageAbout.Controls.Add(Me.LabelAbout)
        Me.TabPageAbout.Location = New System.Drawing.Point(4, 26)
        Me.TabPageAbout.Name = "TabPageAbout"
        Me.TabPageAbout.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageAbout.Size = New System.Drawing.Size(448, 350)
        Me.TabPageAbout.TabIndex = 3
        Me.TabPageAbout.Text = "关于"
        Me.TabPageAbout.UseVisualStyleBackColor = True
        '
        'GroupBoxAbout
        '
        Me.GroupBoxAbout.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxAbout.Controls.Add(Me.txtAbout)
        Me.GroupBoxAbout.Location = New System.Drawing.Point(8, 52)
        Me.GroupBoxAbout.Name = "GroupBoxAbout"
        Me.GroupBoxAbout.Padding = New System.Windows.Forms.Padding(8)
        Me.GroupBoxAbout.Size = New System.Drawing.Size(428, 288)
        Me.GroupBoxAbout.TabIndex = 37
        Me.GroupBoxAbout.TabStop = False
        Me.GroupBoxAbout.Text = "版权和责任声明"
        '
        'txtAbout
        '
        Me.txtAbout.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAbout.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtAbout.Location = New System.Drawing.Point(8, 22)
        Me.txtAbout.Name = "txtAbout"
        Me.txtAbout.ReadOnly = True
        Me.txtAbout.Size = New System.Drawing.Size(412, 258)
        Me.txtAbout.TabIndex = 1
        Me.txtAbout.Text = "    本算法为免费定制算法，用户须在使用合法资料前提下烧写芯片。"
        '
        'LabelAbout
        '
        Me.LabelAbout.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelAbout.Location = New System.Drawing.Point(12, 12)
        Me.LabelAbout.Name = "LabelAbout"
        Me.LabelAbout.Size = New System.Drawing.Size(420, 36)
        Me.LabelAbout.TabIndex = 36
        Me.LabelAbout.Text = "版权和责任声明，使用本算法前请务必清楚阅读。"
        '
        'CheckBoxParseDataAfterRead
        '
        Me.CheckBoxParseDataAfterRead.AutoSize = True
        Me.CheckBoxParseDataAfterRead.Checked = True
        Me.CheckBoxParseDataAfterRead.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxParseDataAfterRead.Enabled = False
        Me.CheckBoxParseDataAfterRead.Location = New System.Drawing.Point(32, 392)
        Me.CheckBoxParseDataAfterRead.Name = "CheckBoxParseDataAfterRead"
        Me.CheckBoxParseDataAfterRead.Size = New System.Drawing.Size(108, 16)
        Me.CheckBoxParseDataAfterRead.TabIndex = 6
        Me.CheckBoxParseDataAfterRead.Text = "读取时分析数据"
        Me.CheckBoxParseDataAfterRead.UseVisualStyleBackColor = True
        Me.CheckBoxParseDataAfterRead.Visible = False
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(375, 395)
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
        Me.ButtonDefault.Location = New System.Drawing.Point(279, 395)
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
        Me.ButtonOk.Location = New System.Drawing.Point(183, 395)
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
        'FormSetting
        '
        Me.AcceptButton = Me.ButtonOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(472, 424)
        Me.Controls.Add(Me.CheckBoxParseDataAfterRead)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonDefault)
        Me.Controls.Add(Me.ButtonOk)
        Me.Controls.Add(Me.TabControl)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "FormSetting"
        Me.Padding = New System.Windows.Forms.Padding(8, 8, 8, 36)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Setting"
        Me.TabControl.ResumeLayout(False)
        Me.TabPageAlgo.ResumeLayout(False)
        Me.TabPageAlgo.PerformLayout()
        Me.GroupBoxReadOptions.ResumeLayout(False)
        Me.GroupBoxReadOptions.PerformLayout()
        Me.GroupBoxAc.ResumeLayout(False)
        Me.GroupBoxAc.PerformLayout()
        Me.GroupBoxAlgo.ResumeLayout(False)
        Me.GroupBoxAlgo.PerformLayout()
        Me.TabPageNormal.ResumeLayout(False)
        Me.GroupBoxSetUserSize.ResumeLayout(False)
        Me.GroupBoxSetUserSize.PerformLayout()
        Me.GroupBoxExtCsd.ResumeLayout(False)
        Me.GroupBoxExtCsd.PerformLayout()
        Me.GroupBoxSetBootRPMB.ResumeLayout(False)
        Me.GroupBoxSetBootRPMB.PerformLayout()
        Me.TabPageOtp.ResumeLayout(False)
        Me.GroupBoxGpp.ResumeLayout(False)
        Me.GroupBoxGpp.PerformLayout()
        Me.GroupBoxUserArea.ResumeLayout(False)
        Me.GroupBoxUserArea.PerformLayout()
        Me.TabPageExtcsd.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.dgvExtcsd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageInfo.ResumeLayout(False)
        Me.GroupBoxICInfo.ResumeLayout(False)
        Me.TabPageSmartReport.ResumeLayout(False)
        Me.GroupBoxSmartReport.ResumeLayout(False)
        CType(Me.dgvSmartReport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageAbout.ResumeLayout(False)
        Me.GroupBoxAbout.ResumeLayout(False)
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
