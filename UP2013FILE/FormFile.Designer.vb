Partial Class FormFile
    Inherits System.Windows.Forms.Form

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它
    '不要使用代码编辑器修改它
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormFile))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPageOpenProject = New System.Windows.Forms.TabPage()
        Me.GroupBoxOpenProj = New System.Windows.Forms.GroupBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TextBoxOpenProjDevice = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TextBoxOpenProj = New System.Windows.Forms.TextBox()
        Me.TextBoxOpenProjNote = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ButtonOpenProject = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.LabelOpenProject = New System.Windows.Forms.Label()
        Me.TabPageOpenImg = New System.Windows.Forms.TabPage()
        Me.GroupBoxOpenImg = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TextBoxOpenImgDevice = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBoxOpenImg = New System.Windows.Forms.TextBox()
        Me.TextBoxOpenImgNote = New System.Windows.Forms.TextBox()
        Me.LabelImgNote = New System.Windows.Forms.Label()
        Me.ButtonOpenImg = New System.Windows.Forms.Button()
        Me.LabelImgName = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.LabelImg = New System.Windows.Forms.Label()
        Me.TabPageOpenFile = New System.Windows.Forms.TabPage()
        Me.GroupBoxOpenFile = New System.Windows.Forms.GroupBox()
        Me.dgvOpen = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.LabelOpenFile = New System.Windows.Forms.Label()
        Me.TabPageSaveProject = New System.Windows.Forms.TabPage()
        Me.GroupBoxSaveProj = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextBoxSaveProjectDevice = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TextBoxSaveProj = New System.Windows.Forms.TextBox()
        Me.TextBoxSaveProjNote = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ButtonSaveProj = New System.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TabPageSaveImg = New System.Windows.Forms.TabPage()
        Me.GroupBoxSaveImg = New System.Windows.Forms.GroupBox()
        Me.TextBoxSaveImgDevice = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TextBoxSaveImg = New System.Windows.Forms.TextBox()
        Me.TextBoxSaveImgNote = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ButtonSaveImg = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TabPageSaveFile = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.dgvSave = New System.Windows.Forms.DataGridView()
        Me.DataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewButtonColumn1 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPageOpenFile_NandPartition = New System.Windows.Forms.TabPage()
        Me.GroupBoxOpenFile_NandPartition = New System.Windows.Forms.GroupBox()
        Me.dgvOpenFile_NandPartition = New System.Windows.Forms.DataGridView()
        Me.DataGridViewCheckBoxColumn2 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewButtonColumn2 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.LabelOpenFile_NandPartition = New System.Windows.Forms.Label()
        Me.CheckBoxNoneBuffer = New System.Windows.Forms.CheckBox()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonOk = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.txtSaveKey = New System.Windows.Forms.TextBox()
        Me.CheckBoxLockProject = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSaveOnceTime = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSaveLockOption = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSaveLockData = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSaveLockApp = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSaveLockStats = New System.Windows.Forms.CheckBox()
        Me.LabelSaveDevice = New System.Windows.Forms.Label()
        Me.TextBoxSaveDevice = New System.Windows.Forms.TextBox()
        Me.LabelSaveProjectName = New System.Windows.Forms.Label()
        Me.ComboBoxSaveProjectName = New System.Windows.Forms.ComboBox()
        Me.ButtonSaveProject = New System.Windows.Forms.Button()
        Me.LabelSaveProjectNote = New System.Windows.Forms.Label()
        Me.txtSaveProjectNote = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LabelOpenDeviceName = New System.Windows.Forms.Label()
        Me.TextBoxOpenDevice = New System.Windows.Forms.TextBox()
        Me.LabelOpenProjectName = New System.Windows.Forms.Label()
        Me.ComboBoxOpenProjectName = New System.Windows.Forms.ComboBox()
        Me.ButtonOpenProjectA = New System.Windows.Forms.Button()
        Me.txtOpenKey = New System.Windows.Forms.TextBox()
        Me.CheckBoxOpenLockProject = New System.Windows.Forms.CheckBox()
        Me.CheckBoxOpenLockOption = New System.Windows.Forms.CheckBox()
        Me.CheckBoxOpenLockData = New System.Windows.Forms.CheckBox()
        Me.CheckBoxOpenLockApp = New System.Windows.Forms.CheckBox()
        Me.CheckBoxOpenLockStats = New System.Windows.Forms.CheckBox()
        Me.CheckBoxOpenOneTime = New System.Windows.Forms.CheckBox()
        Me.LabelOpenProjectNote = New System.Windows.Forms.Label()
        Me.txtOpenProject = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.TabControl1.SuspendLayout()
        Me.TabPageOpenProject.SuspendLayout()
        Me.GroupBoxOpenProj.SuspendLayout()
        Me.TabPageOpenImg.SuspendLayout()
        Me.GroupBoxOpenImg.SuspendLayout()
        Me.TabPageOpenFile.SuspendLayout()
        Me.GroupBoxOpenFile.SuspendLayout()
        CType(Me.dgvOpen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageSaveProject.SuspendLayout()
        Me.GroupBoxSaveProj.SuspendLayout()
        Me.TabPageSaveImg.SuspendLayout()
        Me.GroupBoxSaveImg.SuspendLayout()
        Me.TabPageSaveFile.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgvSave, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageOpenFile_NandPartition.SuspendLayout()
        Me.GroupBoxOpenFile_NandPartition.SuspendLayout()
        CType(Me.dgvOpenFile_NandPartition, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPageOpenProject)
        Me.TabControl1.Controls.Add(Me.TabPageOpenImg)
        Me.TabControl1.Controls.Add(Me.TabPageOpenFile)
        Me.TabControl1.Controls.Add(Me.TabPageSaveProject)
        Me.TabControl1.Controls.Add(Me.TabPageSaveImg)
        Me.TabControl1.Controls.Add(Me.TabPageSaveFile)
        Me.TabControl1.Controls.Add(Me.TabPageOpenFile_NandPartition)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.ItemSize = New System.Drawing.Size(60, 20)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(481, 389)
        Me.TabControl1.TabIndex = 0
        '
        'TabPageOpenProject
        '
        Me.TabPageOpenProject.Controls.Add(Me.GroupBoxOpenProj)
        Me.TabPageOpenProject.Controls.Add(Me.LabelOpenProject)
        Me.TabPageOpenProject.Location = New System.Drawing.Point(4, 24)
        Me.TabPageOpenProject.Name = "TabPageOpenProject"
        Me.TabPageOpenProject.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageOpenProject.Size = New System.Drawing.Size(473, 361)
        Me.TabPageOpenProject.TabIndex = 5
        Me.TabPageOpenProject.Text = "打开工程"
        Me.TabPageOpenProject.UseVisualStyleBackColor = True
        '
        'GroupBoxOpenProj
        '
        Me.GroupBoxOpenProj.Controls.Add(Me.Label22)
        Me.GroupBoxOpenProj.Controls.Add(Me.TextBoxOpenProjDevice)
        Me.GroupBoxOpenProj.Controls.Add(Me.Label21)
        Me.GroupBoxOpenProj.Controls.Add(Me.TextBoxOpenProj)
        Me.GroupBoxOpenProj.Controls.Add(Me.TextBoxOpenProjNote)
        Me.GroupBoxOpenProj.Controls.Add(Me.Label4)
        Me.GroupBoxOpenProj.Controls.Add(Me.ButtonOpenProject)
        Me.GroupBoxOpenProj.Controls.Add(Me.Label5)
        Me.GroupBoxOpenProj.Controls.Add(Me.Label18)
        Me.GroupBoxOpenProj.Location = New System.Drawing.Point(8, 56)
        Me.GroupBoxOpenProj.Name = "GroupBoxOpenProj"
        Me.GroupBoxOpenProj.Size = New System.Drawing.Size(456, 296)
        Me.GroupBoxOpenProj.TabIndex = 61
        Me.GroupBoxOpenProj.TabStop = False
        Me.GroupBoxOpenProj.Text = "工程信息"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(16, 120)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(53, 12)
        Me.Label22.TabIndex = 83
        Me.Label22.Text = "选择区域"
        '
        'TextBoxOpenProjDevice
        '
        Me.TextBoxOpenProjDevice.Location = New System.Drawing.Point(16, 88)
        Me.TextBoxOpenProjDevice.Name = "TextBoxOpenProjDevice"
        Me.TextBoxOpenProjDevice.Size = New System.Drawing.Size(424, 21)
        Me.TextBoxOpenProjDevice.TabIndex = 75
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(16, 72)
        Me.Label21.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(53, 12)
        Me.Label21.TabIndex = 74
        Me.Label21.Text = "器件型号"
        '
        'TextBoxOpenProj
        '
        Me.TextBoxOpenProj.Location = New System.Drawing.Point(16, 40)
        Me.TextBoxOpenProj.Name = "TextBoxOpenProj"
        Me.TextBoxOpenProj.Size = New System.Drawing.Size(344, 21)
        Me.TextBoxOpenProj.TabIndex = 71
        '
        'TextBoxOpenProjNote
        '
        Me.TextBoxOpenProjNote.Location = New System.Drawing.Point(16, 216)
        Me.TextBoxOpenProjNote.Multiline = True
        Me.TextBoxOpenProjNote.Name = "TextBoxOpenProjNote"
        Me.TextBoxOpenProjNote.Size = New System.Drawing.Size(424, 64)
        Me.TextBoxOpenProjNote.TabIndex = 70
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 200)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 12)
        Me.Label4.TabIndex = 69
        Me.Label4.Text = "工程说明"
        '
        'ButtonOpenProject
        '
        Me.ButtonOpenProject.Location = New System.Drawing.Point(368, 40)
        Me.ButtonOpenProject.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonOpenProject.Name = "ButtonOpenProject"
        Me.ButtonOpenProject.Size = New System.Drawing.Size(72, 24)
        Me.ButtonOpenProject.TabIndex = 0
        Me.ButtonOpenProject.Text = "浏览(&B)"
        Me.ButtonOpenProject.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 24)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 12)
        Me.Label5.TabIndex = 57
        Me.Label5.Text = "工程名称"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(152, 32)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(0, 12)
        Me.Label18.TabIndex = 54
        '
        'LabelOpenProject
        '
        Me.LabelOpenProject.Location = New System.Drawing.Point(16, 16)
        Me.LabelOpenProject.Name = "LabelOpenProject"
        Me.LabelOpenProject.Size = New System.Drawing.Size(432, 32)
        Me.LabelOpenProject.TabIndex = 60
        Me.LabelOpenProject.Text = "工程包括多个区域的有效数据、器件型号、选项、统计和算法设置信息，打开工程后自动选择对应型号和设置相关设置"
        '
        'TabPageOpenImg
        '
        Me.TabPageOpenImg.Controls.Add(Me.GroupBoxOpenImg)
        Me.TabPageOpenImg.Controls.Add(Me.LabelImg)
        Me.TabPageOpenImg.Location = New System.Drawing.Point(4, 24)
        Me.TabPageOpenImg.Name = "TabPageOpenImg"
        Me.TabPageOpenImg.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageOpenImg.Size = New System.Drawing.Size(473, 361)
        Me.TabPageOpenImg.TabIndex = 3
        Me.TabPageOpenImg.Text = "打开镜像"
        Me.TabPageOpenImg.UseVisualStyleBackColor = True
        '
        'GroupBoxOpenImg
        '
        Me.GroupBoxOpenImg.Controls.Add(Me.Label9)
        Me.GroupBoxOpenImg.Controls.Add(Me.TextBoxOpenImgDevice)
        Me.GroupBoxOpenImg.Controls.Add(Me.Label3)
        Me.GroupBoxOpenImg.Controls.Add(Me.TextBoxOpenImg)
        Me.GroupBoxOpenImg.Controls.Add(Me.TextBoxOpenImgNote)
        Me.GroupBoxOpenImg.Controls.Add(Me.LabelImgNote)
        Me.GroupBoxOpenImg.Controls.Add(Me.ButtonOpenImg)
        Me.GroupBoxOpenImg.Controls.Add(Me.LabelImgName)
        Me.GroupBoxOpenImg.Controls.Add(Me.Label8)
        Me.GroupBoxOpenImg.Location = New System.Drawing.Point(8, 56)
        Me.GroupBoxOpenImg.Name = "GroupBoxOpenImg"
        Me.GroupBoxOpenImg.Size = New System.Drawing.Size(456, 296)
        Me.GroupBoxOpenImg.TabIndex = 62
        Me.GroupBoxOpenImg.TabStop = False
        Me.GroupBoxOpenImg.Text = "镜像信息"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(16, 120)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 12)
        Me.Label9.TabIndex = 86
        Me.Label9.Text = "选择区域"
        '
        'TextBoxOpenImgDevice
        '
        Me.TextBoxOpenImgDevice.Location = New System.Drawing.Point(16, 88)
        Me.TextBoxOpenImgDevice.Name = "TextBoxOpenImgDevice"
        Me.TextBoxOpenImgDevice.Size = New System.Drawing.Size(424, 21)
        Me.TextBoxOpenImgDevice.TabIndex = 84
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 72)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 12)
        Me.Label3.TabIndex = 83
        Me.Label3.Text = "器件型号"
        '
        'TextBoxOpenImg
        '
        Me.TextBoxOpenImg.Location = New System.Drawing.Point(16, 40)
        Me.TextBoxOpenImg.Name = "TextBoxOpenImg"
        Me.TextBoxOpenImg.Size = New System.Drawing.Size(344, 21)
        Me.TextBoxOpenImg.TabIndex = 71
        '
        'TextBoxOpenImgNote
        '
        Me.TextBoxOpenImgNote.Location = New System.Drawing.Point(16, 216)
        Me.TextBoxOpenImgNote.Multiline = True
        Me.TextBoxOpenImgNote.Name = "TextBoxOpenImgNote"
        Me.TextBoxOpenImgNote.Size = New System.Drawing.Size(424, 64)
        Me.TextBoxOpenImgNote.TabIndex = 70
        '
        'LabelImgNote
        '
        Me.LabelImgNote.AutoSize = True
        Me.LabelImgNote.Location = New System.Drawing.Point(16, 200)
        Me.LabelImgNote.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelImgNote.Name = "LabelImgNote"
        Me.LabelImgNote.Size = New System.Drawing.Size(53, 12)
        Me.LabelImgNote.TabIndex = 69
        Me.LabelImgNote.Text = "镜像说明"
        '
        'ButtonOpenImg
        '
        Me.ButtonOpenImg.Location = New System.Drawing.Point(368, 40)
        Me.ButtonOpenImg.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonOpenImg.Name = "ButtonOpenImg"
        Me.ButtonOpenImg.Size = New System.Drawing.Size(72, 24)
        Me.ButtonOpenImg.TabIndex = 0
        Me.ButtonOpenImg.Text = "浏览(&B)"
        Me.ButtonOpenImg.UseVisualStyleBackColor = True
        '
        'LabelImgName
        '
        Me.LabelImgName.AutoSize = True
        Me.LabelImgName.Location = New System.Drawing.Point(16, 24)
        Me.LabelImgName.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelImgName.Name = "LabelImgName"
        Me.LabelImgName.Size = New System.Drawing.Size(53, 12)
        Me.LabelImgName.TabIndex = 57
        Me.LabelImgName.Text = "镜像名称"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(152, 32)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(0, 12)
        Me.Label8.TabIndex = 54
        '
        'LabelImg
        '
        Me.LabelImg.Location = New System.Drawing.Point(16, 16)
        Me.LabelImg.Name = "LabelImg"
        Me.LabelImg.Size = New System.Drawing.Size(440, 36)
        Me.LabelImg.TabIndex = 48
        Me.LabelImg.Text = "镜像包含多个区域的数据，可选择打开的区域；镜像所包含的型号信息仅供参考，打开镜像时不会改变当前选型和选项信息"
        '
        'TabPageOpenFile
        '
        Me.TabPageOpenFile.Controls.Add(Me.GroupBox2)
        Me.TabPageOpenFile.Controls.Add(Me.GroupBoxOpenFile)
        Me.TabPageOpenFile.Controls.Add(Me.LabelOpenFile)
        Me.TabPageOpenFile.Location = New System.Drawing.Point(4, 24)
        Me.TabPageOpenFile.Name = "TabPageOpenFile"
        Me.TabPageOpenFile.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageOpenFile.Size = New System.Drawing.Size(473, 361)
        Me.TabPageOpenFile.TabIndex = 0
        Me.TabPageOpenFile.Text = "打开文件"
        Me.TabPageOpenFile.UseVisualStyleBackColor = True
        '
        'GroupBoxOpenFile
        '
        Me.GroupBoxOpenFile.Controls.Add(Me.dgvOpen)
        Me.GroupBoxOpenFile.Location = New System.Drawing.Point(8, 56)
        Me.GroupBoxOpenFile.Name = "GroupBoxOpenFile"
        Me.GroupBoxOpenFile.Padding = New System.Windows.Forms.Padding(8, 12, 8, 8)
        Me.GroupBoxOpenFile.Size = New System.Drawing.Size(456, 140)
        Me.GroupBoxOpenFile.TabIndex = 49
        Me.GroupBoxOpenFile.TabStop = False
        Me.GroupBoxOpenFile.Text = "文件信息"
        '
        'dgvOpen
        '
        Me.dgvOpen.AllowUserToAddRows = False
        Me.dgvOpen.AllowUserToDeleteRows = False
        Me.dgvOpen.AllowUserToResizeColumns = False
        Me.dgvOpen.AllowUserToResizeRows = False
        Me.dgvOpen.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvOpen.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvOpen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvOpen.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column6})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvOpen.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvOpen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvOpen.Location = New System.Drawing.Point(8, 26)
        Me.dgvOpen.MultiSelect = False
        Me.dgvOpen.Name = "dgvOpen"
        Me.dgvOpen.RowHeadersVisible = False
        Me.dgvOpen.RowTemplate.Height = 23
        Me.dgvOpen.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvOpen.Size = New System.Drawing.Size(440, 106)
        Me.dgvOpen.TabIndex = 48
        '
        'Column1
        '
        Me.Column1.HeaderText = "选择"
        Me.Column1.Name = "Column1"
        Me.Column1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column1.Width = 40
        '
        'Column2
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.Column2.DefaultCellStyle = DataGridViewCellStyle2
        Me.Column2.HeaderText = "区域"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column2.Width = 48
        '
        'Column3
        '
        Me.Column3.HeaderText = "大小(Hex)"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column3.Width = 88
        '
        'Column4
        '
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column4.DefaultCellStyle = DataGridViewCellStyle3
        Me.Column4.HeaderText = "路径"
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        Me.Column4.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column4.Width = 188
        '
        'Column6
        '
        Me.Column6.HeaderText = "浏览"
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column6.Width = 72
        '
        'LabelOpenFile
        '
        Me.LabelOpenFile.Location = New System.Drawing.Point(16, 16)
        Me.LabelOpenFile.Name = "LabelOpenFile"
        Me.LabelOpenFile.Size = New System.Drawing.Size(440, 36)
        Me.LabelOpenFile.TabIndex = 47
        Me.LabelOpenFile.Text = "该器件分成多个区域，可分别打开文件；如果同一文件路径中的文件均采用默认扩展名，可以自动打开全部文件。"
        '
        'TabPageSaveProject
        '
        Me.TabPageSaveProject.Controls.Add(Me.GroupBoxSaveProj)
        Me.TabPageSaveProject.Controls.Add(Me.Label19)
        Me.TabPageSaveProject.Location = New System.Drawing.Point(4, 24)
        Me.TabPageSaveProject.Name = "TabPageSaveProject"
        Me.TabPageSaveProject.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageSaveProject.Size = New System.Drawing.Size(473, 361)
        Me.TabPageSaveProject.TabIndex = 6
        Me.TabPageSaveProject.Text = "保存工程"
        Me.TabPageSaveProject.UseVisualStyleBackColor = True
        '
        'GroupBoxSaveProj
        '
        Me.GroupBoxSaveProj.Controls.Add(Me.Label7)
        Me.GroupBoxSaveProj.Controls.Add(Me.TextBoxSaveProjectDevice)
        Me.GroupBoxSaveProj.Controls.Add(Me.Label20)
        Me.GroupBoxSaveProj.Controls.Add(Me.TextBoxSaveProj)
        Me.GroupBoxSaveProj.Controls.Add(Me.TextBoxSaveProjNote)
        Me.GroupBoxSaveProj.Controls.Add(Me.Label15)
        Me.GroupBoxSaveProj.Controls.Add(Me.ButtonSaveProj)
        Me.GroupBoxSaveProj.Controls.Add(Me.Label16)
        Me.GroupBoxSaveProj.Controls.Add(Me.Label17)
        Me.GroupBoxSaveProj.Location = New System.Drawing.Point(8, 56)
        Me.GroupBoxSaveProj.Name = "GroupBoxSaveProj"
        Me.GroupBoxSaveProj.Size = New System.Drawing.Size(456, 296)
        Me.GroupBoxSaveProj.TabIndex = 63
        Me.GroupBoxSaveProj.TabStop = False
        Me.GroupBoxSaveProj.Text = "工程信息"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(16, 120)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 12)
        Me.Label7.TabIndex = 83
        Me.Label7.Text = "选择区域"
        '
        'TextBoxSaveProjectDevice
        '
        Me.TextBoxSaveProjectDevice.Location = New System.Drawing.Point(16, 88)
        Me.TextBoxSaveProjectDevice.Name = "TextBoxSaveProjectDevice"
        Me.TextBoxSaveProjectDevice.Size = New System.Drawing.Size(424, 21)
        Me.TextBoxSaveProjectDevice.TabIndex = 73
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(16, 72)
        Me.Label20.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(53, 12)
        Me.Label20.TabIndex = 72
        Me.Label20.Text = "器件型号"
        '
        'TextBoxSaveProj
        '
        Me.TextBoxSaveProj.Location = New System.Drawing.Point(16, 40)
        Me.TextBoxSaveProj.Name = "TextBoxSaveProj"
        Me.TextBoxSaveProj.Size = New System.Drawing.Size(344, 21)
        Me.TextBoxSaveProj.TabIndex = 71
        '
        'TextBoxSaveProjNote
        '
        Me.TextBoxSaveProjNote.Location = New System.Drawing.Point(16, 216)
        Me.TextBoxSaveProjNote.Multiline = True
        Me.TextBoxSaveProjNote.Name = "TextBoxSaveProjNote"
        Me.TextBoxSaveProjNote.Size = New System.Drawing.Size(424, 64)
        Me.TextBoxSaveProjNote.TabIndex = 70
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(16, 200)
        Me.Label15.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(53, 12)
        Me.Label15.TabIndex = 69
        Me.Label15.Text = "工程说明"
        '
        'ButtonSaveProj
        '
        Me.ButtonSaveProj.Location = New System.Drawing.Point(368, 40)
        Me.ButtonSaveProj.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonSaveProj.Name = "ButtonSaveProj"
        Me.ButtonSaveProj.Size = New System.Drawing.Size(72, 24)
        Me.ButtonSaveProj.TabIndex = 0
        Me.ButtonSaveProj.Text = "浏览(&B)"
        Me.ButtonSaveProj.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(16, 24)
        Me.Label16.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(53, 12)
        Me.Label16.TabIndex = 57
        Me.Label16.Text = "工程名称"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(152, 32)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(0, 12)
        Me.Label17.TabIndex = 54
        '
        'Label19
        '
        Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label19.Location = New System.Drawing.Point(16, 16)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(432, 32)
        Me.Label19.TabIndex = 62
        Me.Label19.Text = "工程包括多个区域的数据、型号、选项和统计和算法设置信息，工程压缩保存成为单个文件；打开工程后自动选择对应型号和完成相关设置"
        '
        'TabPageSaveImg
        '
        Me.TabPageSaveImg.Controls.Add(Me.GroupBoxSaveImg)
        Me.TabPageSaveImg.Controls.Add(Me.Label14)
        Me.TabPageSaveImg.Location = New System.Drawing.Point(4, 24)
        Me.TabPageSaveImg.Name = "TabPageSaveImg"
        Me.TabPageSaveImg.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageSaveImg.Size = New System.Drawing.Size(473, 361)
        Me.TabPageSaveImg.TabIndex = 4
        Me.TabPageSaveImg.Text = "保存镜像"
        Me.TabPageSaveImg.UseVisualStyleBackColor = True
        '
        'GroupBoxSaveImg
        '
        Me.GroupBoxSaveImg.Controls.Add(Me.TextBoxSaveImgDevice)
        Me.GroupBoxSaveImg.Controls.Add(Me.Label6)
        Me.GroupBoxSaveImg.Controls.Add(Me.Label10)
        Me.GroupBoxSaveImg.Controls.Add(Me.TextBoxSaveImg)
        Me.GroupBoxSaveImg.Controls.Add(Me.TextBoxSaveImgNote)
        Me.GroupBoxSaveImg.Controls.Add(Me.Label11)
        Me.GroupBoxSaveImg.Controls.Add(Me.ButtonSaveImg)
        Me.GroupBoxSaveImg.Controls.Add(Me.Label12)
        Me.GroupBoxSaveImg.Controls.Add(Me.Label13)
        Me.GroupBoxSaveImg.Location = New System.Drawing.Point(8, 56)
        Me.GroupBoxSaveImg.Name = "GroupBoxSaveImg"
        Me.GroupBoxSaveImg.Size = New System.Drawing.Size(456, 296)
        Me.GroupBoxSaveImg.TabIndex = 64
        Me.GroupBoxSaveImg.TabStop = False
        Me.GroupBoxSaveImg.Text = "镜像信息"
        '
        'TextBoxSaveImgDevice
        '
        Me.TextBoxSaveImgDevice.Location = New System.Drawing.Point(16, 88)
        Me.TextBoxSaveImgDevice.Name = "TextBoxSaveImgDevice"
        Me.TextBoxSaveImgDevice.Size = New System.Drawing.Size(424, 21)
        Me.TextBoxSaveImgDevice.TabIndex = 86
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(16, 72)
        Me.Label6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 12)
        Me.Label6.TabIndex = 85
        Me.Label6.Text = "器件型号"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(16, 120)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(53, 12)
        Me.Label10.TabIndex = 73
        Me.Label10.Text = "选择区域"
        '
        'TextBoxSaveImg
        '
        Me.TextBoxSaveImg.Location = New System.Drawing.Point(16, 40)
        Me.TextBoxSaveImg.Name = "TextBoxSaveImg"
        Me.TextBoxSaveImg.Size = New System.Drawing.Size(344, 21)
        Me.TextBoxSaveImg.TabIndex = 71
        '
        'TextBoxSaveImgNote
        '
        Me.TextBoxSaveImgNote.Location = New System.Drawing.Point(16, 216)
        Me.TextBoxSaveImgNote.Multiline = True
        Me.TextBoxSaveImgNote.Name = "TextBoxSaveImgNote"
        Me.TextBoxSaveImgNote.Size = New System.Drawing.Size(424, 64)
        Me.TextBoxSaveImgNote.TabIndex = 70
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(16, 200)
        Me.Label11.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(53, 12)
        Me.Label11.TabIndex = 69
        Me.Label11.Text = "镜像说明"
        '
        'ButtonSaveImg
        '
        Me.ButtonSaveImg.Location = New System.Drawing.Point(368, 40)
        Me.ButtonSaveImg.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonSaveImg.Name = "ButtonSaveImg"
        Me.ButtonSaveImg.Size = New System.Drawing.Size(72, 24)
        Me.ButtonSaveImg.TabIndex = 0
        Me.ButtonSaveImg.Text = "浏览(&B)"
        Me.ButtonSaveImg.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(16, 24)
        Me.Label12.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(53, 12)
        Me.Label12.TabIndex = 57
        Me.Label12.Text = "镜像名称"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(152, 32)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(0, 12)
        Me.Label13.TabIndex = 54
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(16, 16)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(440, 36)
        Me.Label14.TabIndex = 63
        Me.Label14.Text = "镜像包含多个区域的数据，并压缩成为单一文件，节省大量磁盘空间；可选择保存不同区域；镜像是工程的简化形式"
        '
        'TabPageSaveFile
        '
        Me.TabPageSaveFile.Controls.Add(Me.GroupBox1)
        Me.TabPageSaveFile.Controls.Add(Me.Label1)
        Me.TabPageSaveFile.Location = New System.Drawing.Point(4, 24)
        Me.TabPageSaveFile.Name = "TabPageSaveFile"
        Me.TabPageSaveFile.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageSaveFile.Size = New System.Drawing.Size(473, 361)
        Me.TabPageSaveFile.TabIndex = 2
        Me.TabPageSaveFile.Text = "保存文件"
        Me.TabPageSaveFile.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.dgvSave)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 56)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(8, 12, 8, 8)
        Me.GroupBox1.Size = New System.Drawing.Size(456, 296)
        Me.GroupBox1.TabIndex = 51
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "文件信息"
        '
        'dgvSave
        '
        Me.dgvSave.AllowUserToAddRows = False
        Me.dgvSave.AllowUserToDeleteRows = False
        Me.dgvSave.AllowUserToResizeColumns = False
        Me.dgvSave.AllowUserToResizeRows = False
        Me.dgvSave.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvSave.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvSave.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvSave.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewCheckBoxColumn1, Me.DataGridViewTextBoxColumn1, Me.Column5, Me.DataGridViewTextBoxColumn2, Me.DataGridViewButtonColumn1})
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvSave.DefaultCellStyle = DataGridViewCellStyle5
        Me.dgvSave.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvSave.Location = New System.Drawing.Point(8, 26)
        Me.dgvSave.MultiSelect = False
        Me.dgvSave.Name = "dgvSave"
        Me.dgvSave.RowHeadersVisible = False
        Me.dgvSave.RowTemplate.Height = 23
        Me.dgvSave.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvSave.Size = New System.Drawing.Size(440, 262)
        Me.dgvSave.TabIndex = 50
        '
        'DataGridViewCheckBoxColumn1
        '
        Me.DataGridViewCheckBoxColumn1.HeaderText = "选择"
        Me.DataGridViewCheckBoxColumn1.Name = "DataGridViewCheckBoxColumn1"
        Me.DataGridViewCheckBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewCheckBoxColumn1.Width = 40
        '
        'DataGridViewTextBoxColumn1
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.DataGridViewTextBoxColumn1.DefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridViewTextBoxColumn1.HeaderText = "区域"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn1.Width = 48
        '
        'Column5
        '
        Me.Column5.HeaderText = "大小(Hex)"
        Me.Column5.Name = "Column5"
        Me.Column5.ReadOnly = True
        Me.Column5.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column5.Width = 88
        '
        'DataGridViewTextBoxColumn2
        '
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn2.DefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridViewTextBoxColumn2.HeaderText = "路径"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn2.Width = 188
        '
        'DataGridViewButtonColumn1
        '
        Me.DataGridViewButtonColumn1.HeaderText = "浏览"
        Me.DataGridViewButtonColumn1.Name = "DataGridViewButtonColumn1"
        Me.DataGridViewButtonColumn1.ReadOnly = True
        Me.DataGridViewButtonColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewButtonColumn1.Width = 72
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(440, 36)
        Me.Label1.TabIndex = 49
        Me.Label1.Text = "该器件分成多个区域，可分别保存；建议采用默认扩展名；为节省磁盘空间和方便管理，推荐使用镜像或工程保存"
        '
        'TabPageOpenFile_NandPartition
        '
        Me.TabPageOpenFile_NandPartition.Controls.Add(Me.GroupBoxOpenFile_NandPartition)
        Me.TabPageOpenFile_NandPartition.Controls.Add(Me.LabelOpenFile_NandPartition)
        Me.TabPageOpenFile_NandPartition.Location = New System.Drawing.Point(4, 24)
        Me.TabPageOpenFile_NandPartition.Name = "TabPageOpenFile_NandPartition"
        Me.TabPageOpenFile_NandPartition.Size = New System.Drawing.Size(473, 361)
        Me.TabPageOpenFile_NandPartition.TabIndex = 7
        Me.TabPageOpenFile_NandPartition.Text = "打开文件"
        Me.TabPageOpenFile_NandPartition.UseVisualStyleBackColor = True
        '
        'GroupBoxOpenFile_NandPartition
        '
        Me.GroupBoxOpenFile_NandPartition.Controls.Add(Me.dgvOpenFile_NandPartition)
        Me.GroupBoxOpenFile_NandPartition.Location = New System.Drawing.Point(8, 56)
        Me.GroupBoxOpenFile_NandPartition.Name = "GroupBoxOpenFile_NandPartition"
        Me.GroupBoxOpenFile_NandPartition.Padding = New System.Windows.Forms.Padding(8, 12, 8, 8)
        Me.GroupBoxOpenFile_NandPartition.Size = New System.Drawing.Size(456, 148)
        Me.GroupBoxOpenFile_NandPartition.TabIndex = 51
        Me.GroupBoxOpenFile_NandPartition.TabStop = False
        Me.GroupBoxOpenFile_NandPartition.Text = "文件信息"
        '
        'dgvOpenFile_NandPartition
        '
        Me.dgvOpenFile_NandPartition.AllowUserToAddRows = False
        Me.dgvOpenFile_NandPartition.AllowUserToDeleteRows = False
        Me.dgvOpenFile_NandPartition.AllowUserToResizeColumns = False
        Me.dgvOpenFile_NandPartition.AllowUserToResizeRows = False
        Me.dgvOpenFile_NandPartition.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvOpenFile_NandPartition.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvOpenFile_NandPartition.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvOpenFile_NandPartition.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewCheckBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.DataGridViewButtonColumn2})
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle8.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvOpenFile_NandPartition.DefaultCellStyle = DataGridViewCellStyle8
        Me.dgvOpenFile_NandPartition.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvOpenFile_NandPartition.Location = New System.Drawing.Point(8, 26)
        Me.dgvOpenFile_NandPartition.MultiSelect = False
        Me.dgvOpenFile_NandPartition.Name = "dgvOpenFile_NandPartition"
        Me.dgvOpenFile_NandPartition.RowHeadersVisible = False
        Me.dgvOpenFile_NandPartition.RowTemplate.Height = 23
        Me.dgvOpenFile_NandPartition.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvOpenFile_NandPartition.Size = New System.Drawing.Size(440, 114)
        Me.dgvOpenFile_NandPartition.TabIndex = 48
        '
        'DataGridViewCheckBoxColumn2
        '
        Me.DataGridViewCheckBoxColumn2.HeaderText = "选择"
        Me.DataGridViewCheckBoxColumn2.Name = "DataGridViewCheckBoxColumn2"
        Me.DataGridViewCheckBoxColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewCheckBoxColumn2.Width = 40
        '
        'DataGridViewTextBoxColumn3
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.DataGridViewTextBoxColumn3.DefaultCellStyle = DataGridViewCellStyle7
        Me.DataGridViewTextBoxColumn3.HeaderText = "类型"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn3.Width = 48
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.HeaderText = "大小(Hex)"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn4.Width = 88
        '
        'DataGridViewTextBoxColumn5
        '
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn5.DefaultCellStyle = DataGridViewCellStyle9
        Me.DataGridViewTextBoxColumn5.HeaderText = "文件"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn5.Width = 188
        '
        'DataGridViewButtonColumn2
        '
        Me.DataGridViewButtonColumn2.HeaderText = "浏览"
        Me.DataGridViewButtonColumn2.Name = "DataGridViewButtonColumn2"
        Me.DataGridViewButtonColumn2.ReadOnly = True
        Me.DataGridViewButtonColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewButtonColumn2.Width = 72
        '
        'LabelOpenFile_NandPartition
        '
        Me.LabelOpenFile_NandPartition.Location = New System.Drawing.Point(16, 16)
        Me.LabelOpenFile_NandPartition.Name = "LabelOpenFile_NandPartition"
        Me.LabelOpenFile_NandPartition.Size = New System.Drawing.Size(440, 36)
        Me.LabelOpenFile_NandPartition.TabIndex = 50
        Me.LabelOpenFile_NandPartition.Text = "请选择打开数据文件与分区表文件。"
        '
        'CheckBoxNoneBuffer
        '
        Me.CheckBoxNoneBuffer.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxNoneBuffer.AutoSize = True
        Me.CheckBoxNoneBuffer.Checked = True
        Me.CheckBoxNoneBuffer.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxNoneBuffer.Location = New System.Drawing.Point(40, 408)
        Me.CheckBoxNoneBuffer.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckBoxNoneBuffer.Name = "CheckBoxNoneBuffer"
        Me.CheckBoxNoneBuffer.Size = New System.Drawing.Size(228, 16)
        Me.CheckBoxNoneBuffer.TabIndex = 82
        Me.CheckBoxNoneBuffer.Text = "直接打开工程进行编程，不使用缓冲区"
        Me.CheckBoxNoneBuffer.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(399, 404)
        Me.ButtonCancel.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(88, 24)
        Me.ButtonCancel.TabIndex = 3
        Me.ButtonCancel.Text = "取消(&C)"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ButtonOk
        '
        Me.ButtonOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOk.Location = New System.Drawing.Point(303, 404)
        Me.ButtonOk.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(88, 24)
        Me.ButtonOk.TabIndex = 2
        Me.ButtonOk.Text = "确定(&O)"
        Me.ButtonOk.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'txtSaveKey
        '
        Me.txtSaveKey.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSaveKey.Location = New System.Drawing.Point(16, 144)
        Me.txtSaveKey.Margin = New System.Windows.Forms.Padding(2)
        Me.txtSaveKey.MaxLength = 16
        Me.txtSaveKey.Name = "txtSaveKey"
        Me.txtSaveKey.Size = New System.Drawing.Size(176, 22)
        Me.txtSaveKey.TabIndex = 1
        '
        'CheckBoxLockProject
        '
        Me.CheckBoxLockProject.AutoSize = True
        Me.CheckBoxLockProject.Location = New System.Drawing.Point(16, 120)
        Me.CheckBoxLockProject.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckBoxLockProject.Name = "CheckBoxLockProject"
        Me.CheckBoxLockProject.Size = New System.Drawing.Size(72, 16)
        Me.CheckBoxLockProject.TabIndex = 0
        Me.CheckBoxLockProject.Text = "加密工程"
        Me.CheckBoxLockProject.UseVisualStyleBackColor = True
        '
        'CheckBoxSaveOnceTime
        '
        Me.CheckBoxSaveOnceTime.AutoSize = True
        Me.CheckBoxSaveOnceTime.Enabled = False
        Me.CheckBoxSaveOnceTime.Location = New System.Drawing.Point(112, 120)
        Me.CheckBoxSaveOnceTime.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckBoxSaveOnceTime.Name = "CheckBoxSaveOnceTime"
        Me.CheckBoxSaveOnceTime.Size = New System.Drawing.Size(84, 16)
        Me.CheckBoxSaveOnceTime.TabIndex = 2
        Me.CheckBoxSaveOnceTime.Text = "一次性密码"
        Me.CheckBoxSaveOnceTime.UseVisualStyleBackColor = True
        '
        'CheckBoxSaveLockOption
        '
        Me.CheckBoxSaveLockOption.AutoSize = True
        Me.CheckBoxSaveLockOption.Location = New System.Drawing.Point(328, 120)
        Me.CheckBoxSaveLockOption.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckBoxSaveLockOption.Name = "CheckBoxSaveLockOption"
        Me.CheckBoxSaveLockOption.Size = New System.Drawing.Size(72, 16)
        Me.CheckBoxSaveLockOption.TabIndex = 4
        Me.CheckBoxSaveLockOption.Text = "锁定选项"
        Me.CheckBoxSaveLockOption.UseVisualStyleBackColor = True
        '
        'CheckBoxSaveLockData
        '
        Me.CheckBoxSaveLockData.AutoSize = True
        Me.CheckBoxSaveLockData.Location = New System.Drawing.Point(224, 120)
        Me.CheckBoxSaveLockData.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckBoxSaveLockData.Name = "CheckBoxSaveLockData"
        Me.CheckBoxSaveLockData.Size = New System.Drawing.Size(72, 16)
        Me.CheckBoxSaveLockData.TabIndex = 3
        Me.CheckBoxSaveLockData.Text = "加密数据"
        Me.CheckBoxSaveLockData.UseVisualStyleBackColor = True
        '
        'CheckBoxSaveLockApp
        '
        Me.CheckBoxSaveLockApp.AutoSize = True
        Me.CheckBoxSaveLockApp.Location = New System.Drawing.Point(224, 144)
        Me.CheckBoxSaveLockApp.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckBoxSaveLockApp.Name = "CheckBoxSaveLockApp"
        Me.CheckBoxSaveLockApp.Size = New System.Drawing.Size(72, 16)
        Me.CheckBoxSaveLockApp.TabIndex = 7
        Me.CheckBoxSaveLockApp.Text = "锁定算法"
        Me.CheckBoxSaveLockApp.UseVisualStyleBackColor = True
        '
        'CheckBoxSaveLockStats
        '
        Me.CheckBoxSaveLockStats.AutoSize = True
        Me.CheckBoxSaveLockStats.Location = New System.Drawing.Point(328, 144)
        Me.CheckBoxSaveLockStats.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckBoxSaveLockStats.Name = "CheckBoxSaveLockStats"
        Me.CheckBoxSaveLockStats.Size = New System.Drawing.Size(72, 16)
        Me.CheckBoxSaveLockStats.TabIndex = 8
        Me.CheckBoxSaveLockStats.Text = "锁定统计"
        Me.CheckBoxSaveLockStats.UseVisualStyleBackColor = True
        '
        'LabelSaveDevice
        '
        Me.LabelSaveDevice.AutoSize = True
        Me.LabelSaveDevice.Location = New System.Drawing.Point(16, 72)
        Me.LabelSaveDevice.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelSaveDevice.Name = "LabelSaveDevice"
        Me.LabelSaveDevice.Size = New System.Drawing.Size(53, 12)
        Me.LabelSaveDevice.TabIndex = 54
        '
        'TextBoxSaveDevice
        '
        Me.TextBoxSaveDevice.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxSaveDevice.Location = New System.Drawing.Point(16, 88)
        Me.TextBoxSaveDevice.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBoxSaveDevice.Name = "TextBoxSaveDevice"
        Me.TextBoxSaveDevice.Size = New System.Drawing.Size(400, 22)
        Me.TextBoxSaveDevice.TabIndex = 53
        Me.TextBoxSaveDevice.TabStop = False
        '
        'LabelSaveProjectName
        '
        Me.LabelSaveProjectName.AutoSize = True
        Me.LabelSaveProjectName.Location = New System.Drawing.Point(16, 24)
        Me.LabelSaveProjectName.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelSaveProjectName.Name = "LabelSaveProjectName"
        Me.LabelSaveProjectName.Size = New System.Drawing.Size(53, 12)
        Me.LabelSaveProjectName.TabIndex = 55
        '
        'ComboBoxSaveProjectName
        '
        Me.ComboBoxSaveProjectName.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBoxSaveProjectName.FormattingEnabled = True
        Me.ComboBoxSaveProjectName.Location = New System.Drawing.Point(16, 40)
        Me.ComboBoxSaveProjectName.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboBoxSaveProjectName.Name = "ComboBoxSaveProjectName"
        Me.ComboBoxSaveProjectName.Size = New System.Drawing.Size(328, 22)
        Me.ComboBoxSaveProjectName.TabIndex = 56
        '
        'ButtonSaveProject
        '
        Me.ButtonSaveProject.Location = New System.Drawing.Point(352, 40)
        Me.ButtonSaveProject.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonSaveProject.Name = "ButtonSaveProject"
        Me.ButtonSaveProject.Size = New System.Drawing.Size(64, 24)
        Me.ButtonSaveProject.TabIndex = 57
        Me.ButtonSaveProject.Text = "浏览(&B)"
        Me.ButtonSaveProject.UseVisualStyleBackColor = True
        '
        'LabelSaveProjectNote
        '
        Me.LabelSaveProjectNote.AutoSize = True
        Me.LabelSaveProjectNote.Location = New System.Drawing.Point(16, 192)
        Me.LabelSaveProjectNote.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelSaveProjectNote.Name = "LabelSaveProjectNote"
        Me.LabelSaveProjectNote.Size = New System.Drawing.Size(53, 12)
        Me.LabelSaveProjectNote.TabIndex = 59
        '
        'txtSaveProjectNote
        '
        Me.txtSaveProjectNote.Location = New System.Drawing.Point(16, 208)
        Me.txtSaveProjectNote.Multiline = True
        Me.txtSaveProjectNote.Name = "txtSaveProjectNote"
        Me.txtSaveProjectNote.Size = New System.Drawing.Size(400, 96)
        Me.txtSaveProjectNote.TabIndex = 60
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(152, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(0, 12)
        Me.Label2.TabIndex = 54
        '
        'LabelOpenDeviceName
        '
        Me.LabelOpenDeviceName.AutoSize = True
        Me.LabelOpenDeviceName.Location = New System.Drawing.Point(16, 72)
        Me.LabelOpenDeviceName.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelOpenDeviceName.Name = "LabelOpenDeviceName"
        Me.LabelOpenDeviceName.Size = New System.Drawing.Size(53, 12)
        Me.LabelOpenDeviceName.TabIndex = 56
        '
        'TextBoxOpenDevice
        '
        Me.TextBoxOpenDevice.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxOpenDevice.Location = New System.Drawing.Point(16, 88)
        Me.TextBoxOpenDevice.Margin = New System.Windows.Forms.Padding(2)
        Me.TextBoxOpenDevice.Name = "TextBoxOpenDevice"
        Me.TextBoxOpenDevice.Size = New System.Drawing.Size(400, 22)
        Me.TextBoxOpenDevice.TabIndex = 55
        Me.TextBoxOpenDevice.TabStop = False
        '
        'LabelOpenProjectName
        '
        Me.LabelOpenProjectName.AutoSize = True
        Me.LabelOpenProjectName.Location = New System.Drawing.Point(16, 24)
        Me.LabelOpenProjectName.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelOpenProjectName.Name = "LabelOpenProjectName"
        Me.LabelOpenProjectName.Size = New System.Drawing.Size(53, 12)
        Me.LabelOpenProjectName.TabIndex = 57
        '
        'ComboBoxOpenProjectName
        '
        Me.ComboBoxOpenProjectName.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBoxOpenProjectName.FormattingEnabled = True
        Me.ComboBoxOpenProjectName.Location = New System.Drawing.Point(16, 40)
        Me.ComboBoxOpenProjectName.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboBoxOpenProjectName.Name = "ComboBoxOpenProjectName"
        Me.ComboBoxOpenProjectName.Size = New System.Drawing.Size(328, 22)
        Me.ComboBoxOpenProjectName.TabIndex = 59
        '
        'ButtonOpenProjectA
        '
        Me.ButtonOpenProjectA.Location = New System.Drawing.Point(352, 40)
        Me.ButtonOpenProjectA.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonOpenProjectA.Name = "ButtonOpenProjectA"
        Me.ButtonOpenProjectA.Size = New System.Drawing.Size(64, 24)
        Me.ButtonOpenProjectA.TabIndex = 60
        Me.ButtonOpenProjectA.Text = "浏览(&B)"
        Me.ButtonOpenProjectA.UseVisualStyleBackColor = True
        '
        'txtOpenKey
        '
        Me.txtOpenKey.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOpenKey.Location = New System.Drawing.Point(16, 144)
        Me.txtOpenKey.Margin = New System.Windows.Forms.Padding(2)
        Me.txtOpenKey.MaxLength = 16
        Me.txtOpenKey.Name = "txtOpenKey"
        Me.txtOpenKey.Size = New System.Drawing.Size(176, 22)
        Me.txtOpenKey.TabIndex = 62
        '
        'CheckBoxOpenLockProject
        '
        Me.CheckBoxOpenLockProject.AutoSize = True
        Me.CheckBoxOpenLockProject.Checked = True
        Me.CheckBoxOpenLockProject.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxOpenLockProject.Location = New System.Drawing.Point(16, 120)
        Me.CheckBoxOpenLockProject.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckBoxOpenLockProject.Name = "CheckBoxOpenLockProject"
        Me.CheckBoxOpenLockProject.Size = New System.Drawing.Size(72, 16)
        Me.CheckBoxOpenLockProject.TabIndex = 61
        Me.CheckBoxOpenLockProject.Text = "加密工程"
        Me.CheckBoxOpenLockProject.UseVisualStyleBackColor = True
        '
        'CheckBoxOpenLockOption
        '
        Me.CheckBoxOpenLockOption.AutoSize = True
        Me.CheckBoxOpenLockOption.Checked = True
        Me.CheckBoxOpenLockOption.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxOpenLockOption.Location = New System.Drawing.Point(328, 120)
        Me.CheckBoxOpenLockOption.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckBoxOpenLockOption.Name = "CheckBoxOpenLockOption"
        Me.CheckBoxOpenLockOption.Size = New System.Drawing.Size(72, 16)
        Me.CheckBoxOpenLockOption.TabIndex = 64
        Me.CheckBoxOpenLockOption.Text = "锁定选项"
        Me.CheckBoxOpenLockOption.UseVisualStyleBackColor = True
        '
        'CheckBoxOpenLockData
        '
        Me.CheckBoxOpenLockData.AutoSize = True
        Me.CheckBoxOpenLockData.Checked = True
        Me.CheckBoxOpenLockData.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxOpenLockData.Location = New System.Drawing.Point(224, 120)
        Me.CheckBoxOpenLockData.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckBoxOpenLockData.Name = "CheckBoxOpenLockData"
        Me.CheckBoxOpenLockData.Size = New System.Drawing.Size(72, 16)
        Me.CheckBoxOpenLockData.TabIndex = 63
        Me.CheckBoxOpenLockData.Text = "加密数据"
        Me.CheckBoxOpenLockData.UseVisualStyleBackColor = True
        '
        'CheckBoxOpenLockApp
        '
        Me.CheckBoxOpenLockApp.AutoSize = True
        Me.CheckBoxOpenLockApp.Location = New System.Drawing.Point(224, 144)
        Me.CheckBoxOpenLockApp.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckBoxOpenLockApp.Name = "CheckBoxOpenLockApp"
        Me.CheckBoxOpenLockApp.Size = New System.Drawing.Size(72, 16)
        Me.CheckBoxOpenLockApp.TabIndex = 66
        Me.CheckBoxOpenLockApp.Text = "锁定算法"
        Me.CheckBoxOpenLockApp.UseVisualStyleBackColor = True
        '
        'CheckBoxOpenLockStats
        '
        Me.CheckBoxOpenLockStats.AutoSize = True
        Me.CheckBoxOpenLockStats.Location = New System.Drawing.Point(328, 144)
        Me.CheckBoxOpenLockStats.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckBoxOpenLockStats.Name = "CheckBoxOpenLockStats"
        Me.CheckBoxOpenLockStats.Size = New System.Drawing.Size(72, 16)
        Me.CheckBoxOpenLockStats.TabIndex = 65
        Me.CheckBoxOpenLockStats.Text = "锁定统计"
        Me.CheckBoxOpenLockStats.UseVisualStyleBackColor = True
        '
        'CheckBoxOpenOneTime
        '
        Me.CheckBoxOpenOneTime.AutoSize = True
        Me.CheckBoxOpenOneTime.Location = New System.Drawing.Point(112, 120)
        Me.CheckBoxOpenOneTime.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckBoxOpenOneTime.Name = "CheckBoxOpenOneTime"
        Me.CheckBoxOpenOneTime.Size = New System.Drawing.Size(84, 16)
        Me.CheckBoxOpenOneTime.TabIndex = 67
        Me.CheckBoxOpenOneTime.Text = "一次性密码"
        Me.CheckBoxOpenOneTime.UseVisualStyleBackColor = True
        '
        'LabelOpenProjectNote
        '
        Me.LabelOpenProjectNote.AutoSize = True
        Me.LabelOpenProjectNote.Location = New System.Drawing.Point(16, 192)
        Me.LabelOpenProjectNote.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelOpenProjectNote.Name = "LabelOpenProjectNote"
        Me.LabelOpenProjectNote.Size = New System.Drawing.Size(53, 12)
        Me.LabelOpenProjectNote.TabIndex = 69
        '
        'txtOpenProject
        '
        Me.txtOpenProject.Location = New System.Drawing.Point(16, 208)
        Me.txtOpenProject.Multiline = True
        Me.txtOpenProject.Name = "txtOpenProject"
        Me.txtOpenProject.Size = New System.Drawing.Size(400, 96)
        Me.txtOpenProject.TabIndex = 70
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label27)
        Me.GroupBox2.Controls.Add(Me.Label26)
        Me.GroupBox2.Controls.Add(Me.Label25)
        Me.GroupBox2.Controls.Add(Me.Label24)
        Me.GroupBox2.Controls.Add(Me.Label23)
        Me.GroupBox2.Controls.Add(Me.RadioButton5)
        Me.GroupBox2.Controls.Add(Me.RadioButton4)
        Me.GroupBox2.Controls.Add(Me.RadioButton3)
        Me.GroupBox2.Controls.Add(Me.RadioButton2)
        Me.GroupBox2.Controls.Add(Me.RadioButton1)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 204)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(456, 144)
        Me.GroupBox2.TabIndex = 52
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Swap Mode/Format"
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(12, 20)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(167, 16)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "None Swap (initial data)"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(12, 40)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(215, 16)
        Me.RadioButton2.TabIndex = 0
        Me.RadioButton2.Text = "Swap 2-bytes inside 16-bit words"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Location = New System.Drawing.Point(12, 60)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(215, 16)
        Me.RadioButton3.TabIndex = 0
        Me.RadioButton3.Text = "Swap 4-bytes inside 32-bit words"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Location = New System.Drawing.Point(12, 80)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(167, 16)
        Me.RadioButton4.TabIndex = 0
        Me.RadioButton4.Text = "Swap nybble inside bytes"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'RadioButton5
        '
        Me.RadioButton5.AutoSize = True
        Me.RadioButton5.Location = New System.Drawing.Point(12, 100)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(167, 16)
        Me.RadioButton5.TabIndex = 0
        Me.RadioButton5.Text = "Mirror bits inside bytes"
        Me.RadioButton5.UseVisualStyleBackColor = True
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(264, 22)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(143, 12)
        Me.Label23.TabIndex = 1
        Me.Label23.Text = "00 01 02 03 04 05 06 07"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(264, 42)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(143, 12)
        Me.Label24.TabIndex = 1
        Me.Label24.Text = "01 00 03 02 05 04 07 06"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(264, 62)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(143, 12)
        Me.Label25.TabIndex = 1
        Me.Label25.Text = "03 02 01 00 07 06 05 04"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(264, 82)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(143, 12)
        Me.Label26.TabIndex = 1
        Me.Label26.Text = "00 10 20 30 40 50 60 70"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(264, 102)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(143, 12)
        Me.Label27.TabIndex = 1
        Me.Label27.Text = "00 80 40 C0 20 A0 60 E0"
        '
        'FormFile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(497, 437)
        Me.Controls.Add(Me.CheckBoxNoneBuffer)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOk)
        Me.Controls.Add(Me.TabControl1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormFile"
        Me.Padding = New System.Windows.Forms.Padding(8, 8, 8, 40)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "File"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageOpenProject.ResumeLayout(False)
        Me.GroupBoxOpenProj.ResumeLayout(False)
        Me.GroupBoxOpenProj.PerformLayout()
        Me.TabPageOpenImg.ResumeLayout(False)
        Me.GroupBoxOpenImg.ResumeLayout(False)
        Me.GroupBoxOpenImg.PerformLayout()
        Me.TabPageOpenFile.ResumeLayout(False)
        Me.GroupBoxOpenFile.ResumeLayout(False)
        CType(Me.dgvOpen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageSaveProject.ResumeLayout(False)
        Me.GroupBoxSaveProj.ResumeLayout(False)
        Me.GroupBoxSaveProj.PerformLayout()
        Me.TabPageSaveImg.ResumeLayout(False)
        Me.GroupBoxSaveImg.ResumeLayout(False)
        Me.GroupBoxSaveImg.PerformLayout()
        Me.TabPageSaveFile.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.dgvSave, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageOpenFile_NandPartition.ResumeLayout(False)
        Me.GroupBoxOpenFile_NandPartition.ResumeLayout(False)
        CType(Me.dgvOpenFile_NandPartition, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
