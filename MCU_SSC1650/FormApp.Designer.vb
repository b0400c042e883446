<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormApp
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormApp))
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.LabelProgressText = New System.Windows.Forms.ToolStripStatusLabel
        Me.ProgressBarAll = New System.Windows.Forms.ToolStripProgressBar
        Me.LabelProgressPercent = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripNormal = New System.Windows.Forms.ToolStrip
        Me.tsbCommonEditBuffer = New System.Windows.Forms.ToolStripButton
        Me.tsbCommonSettingApp = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbNormalCheckFlashId = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbNormalAutoProgram = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator35 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbNormalReadFlashAll = New System.Windows.Forms.ToolStripButton
        Me.tsbNormalBlankFlashAll = New System.Windows.Forms.ToolStripButton
        Me.tsbNormalEraseFlashAll = New System.Windows.Forms.ToolStripButton
        Me.tsbNormalProgramFlashAll = New System.Windows.Forms.ToolStripButton
        Me.tsbNormalVerifyFlashAll = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator36 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbNormalCancelAll = New System.Windows.Forms.ToolStripButton
        Me.CheckBoxBeep = New System.Windows.Forms.CheckBox
        Me.CheckBoxAlarm = New System.Windows.Forms.CheckBox
        Me.CheckBoxShort = New System.Windows.Forms.CheckBox
        Me.CheckBoxTouch = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.nudVpp = New System.Windows.Forms.NumericUpDown
        Me.nudVccio = New System.Windows.Forms.NumericUpDown
        Me.nudVccq = New System.Windows.Forms.NumericUpDown
        Me.nudVcc = New System.Windows.Forms.NumericUpDown
        Me.txtDevice = New System.Windows.Forms.RichTextBox
        Me.txtInfo = New System.Windows.Forms.RichTextBox
        Me.FileSystemWatcher1 = New System.IO.FileSystemWatcher
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.StatusStrip2 = New System.Windows.Forms.StatusStrip
        Me.LabelUp = New System.Windows.Forms.ToolStripStatusLabel
        Me.GroupBoxInfo = New System.Windows.Forms.GroupBox
        Me.StatusStrip1.SuspendLayout()
        Me.ToolStripNormal.SuspendLayout()
        CType(Me.nudVpp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudVccio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudVccq, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudVcc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.StatusStrip2.SuspendLayout()
        Me.GroupBoxInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.AutoSize = False
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LabelProgressText, Me.ProgressBarAll, Me.LabelProgressPercent})
        Me.StatusStrip1.Location = New System.Drawing.Point(3, 407)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(546, 22)
        Me.StatusStrip1.TabIndex = 8
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'LabelProgressText
        '
        Me.LabelProgressText.AutoSize = False
        Me.LabelProgressText.Name = "LabelProgressText"
        Me.LabelProgressText.Size = New System.Drawing.Size(80, 17)
        Me.LabelProgressText.Text = "准备就绪"
        '
        'ProgressBarAll
        '
        Me.ProgressBarAll.AutoSize = False
        Me.ProgressBarAll.Margin = New System.Windows.Forms.Padding(2, 3, 2, 2)
        Me.ProgressBarAll.Name = "ProgressBarAll"
        Me.ProgressBarAll.Size = New System.Drawing.Size(380, 17)
        '
        'LabelProgressPercent
        '
        Me.LabelProgressPercent.Name = "LabelProgressPercent"
        Me.LabelProgressPercent.Size = New System.Drawing.Size(26, 17)
        Me.LabelProgressPercent.Text = "0%"
        '
        'ToolStripNormal
        '
        Me.ToolStripNormal.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ToolStripNormal.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStripNormal.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbCommonEditBuffer, Me.tsbCommonSettingApp, Me.ToolStripSeparator1, Me.tsbNormalCheckFlashId, Me.ToolStripSeparator14, Me.tsbNormalAutoProgram, Me.ToolStripSeparator35, Me.tsbNormalReadFlashAll, Me.tsbNormalBlankFlashAll, Me.tsbNormalEraseFlashAll, Me.tsbNormalProgramFlashAll, Me.tsbNormalVerifyFlashAll, Me.ToolStripSeparator36, Me.tsbNormalCancelAll})
        Me.ToolStripNormal.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripNormal.Name = "ToolStripNormal"
        Me.ToolStripNormal.Padding = New System.Windows.Forms.Padding(0, 1, 1, 1)
        Me.ToolStripNormal.Size = New System.Drawing.Size(752, 33)
        Me.ToolStripNormal.Stretch = True
        Me.ToolStripNormal.TabIndex = 13
        Me.ToolStripNormal.Text = "取消"
        '
        'tsbCommonEditBuffer
        '
        Me.tsbCommonEditBuffer.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.tsbCommonEditBuffer.Image = CType(resources.GetObject("tsbCommonEditBuffer.Image"), System.Drawing.Image)
        Me.tsbCommonEditBuffer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCommonEditBuffer.Name = "tsbCommonEditBuffer"
        Me.tsbCommonEditBuffer.Size = New System.Drawing.Size(72, 28)
        Me.tsbCommonEditBuffer.Text = "缓冲区"
        Me.tsbCommonEditBuffer.ToolTipText = "使用选定的编辑器打开缓冲区进行数据操作..."
        '
        'tsbCommonSettingApp
        '
        Me.tsbCommonSettingApp.Image = CType(resources.GetObject("tsbCommonSettingApp.Image"), System.Drawing.Image)
        Me.tsbCommonSettingApp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCommonSettingApp.Name = "tsbCommonSettingApp"
        Me.tsbCommonSettingApp.Size = New System.Drawing.Size(84, 28)
        Me.tsbCommonSettingApp.Text = "设置算法"
        Me.tsbCommonSettingApp.ToolTipText = "设置定制算法..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 31)
        '
        'tsbNormalCheckFlashId
        '
        Me.tsbNormalCheckFlashId.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.tsbNormalCheckFlashId.Image = CType(resources.GetObject("tsbNormalCheckFlashId.Image"), System.Drawing.Image)
        Me.tsbNormalCheckFlashId.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsbNormalCheckFlashId.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNormalCheckFlashId.Name = "tsbNormalCheckFlashId"
        Me.tsbNormalCheckFlashId.Size = New System.Drawing.Size(84, 28)
        Me.tsbNormalCheckFlashId.Text = "检查器件"
        Me.tsbNormalCheckFlashId.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsbNormalCheckFlashId.ToolTipText = "检查器件接触、短路状况与读取器件ID码..."
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(6, 31)
        '
        'tsbNormalAutoProgram
        '
        Me.tsbNormalAutoProgram.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.tsbNormalAutoProgram.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tsbNormalAutoProgram.Image = CType(resources.GetObject("tsbNormalAutoProgram.Image"), System.Drawing.Image)
        Me.tsbNormalAutoProgram.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsbNormalAutoProgram.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNormalAutoProgram.Name = "tsbNormalAutoProgram"
        Me.tsbNormalAutoProgram.Size = New System.Drawing.Size(84, 28)
        Me.tsbNormalAutoProgram.Text = "自动编程"
        Me.tsbNormalAutoProgram.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsbNormalAutoProgram.ToolTipText = "按编程流程把缓冲区的数据编程到器件..."
        '
        'ToolStripSeparator35
        '
        Me.ToolStripSeparator35.Name = "ToolStripSeparator35"
        Me.ToolStripSeparator35.Size = New System.Drawing.Size(6, 31)
        '
        'tsbNormalReadFlashAll
        '
        Me.tsbNormalReadFlashAll.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.tsbNormalReadFlashAll.Image = CType(resources.GetObject("tsbNormalReadFlashAll.Image"), System.Drawing.Image)
        Me.tsbNormalReadFlashAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsbNormalReadFlashAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNormalReadFlashAll.Name = "tsbNormalReadFlashAll"
        Me.tsbNormalReadFlashAll.Size = New System.Drawing.Size(60, 28)
        Me.tsbNormalReadFlashAll.Text = "读取"
        Me.tsbNormalReadFlashAll.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsbNormalReadFlashAll.ToolTipText = "读取器件的数据填充到缓冲区..."
        '
        'tsbNormalBlankFlashAll
        '
        Me.tsbNormalBlankFlashAll.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.tsbNormalBlankFlashAll.Image = CType(resources.GetObject("tsbNormalBlankFlashAll.Image"), System.Drawing.Image)
        Me.tsbNormalBlankFlashAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsbNormalBlankFlashAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNormalBlankFlashAll.Name = "tsbNormalBlankFlashAll"
        Me.tsbNormalBlankFlashAll.Size = New System.Drawing.Size(60, 28)
        Me.tsbNormalBlankFlashAll.Text = "查空"
        Me.tsbNormalBlankFlashAll.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsbNormalBlankFlashAll.ToolTipText = "检查器件是否空白..."
        '
        'tsbNormalEraseFlashAll
        '
        Me.tsbNormalEraseFlashAll.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.tsbNormalEraseFlashAll.Image = CType(resources.GetObject("tsbNormalEraseFlashAll.Image"), System.Drawing.Image)
        Me.tsbNormalEraseFlashAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsbNormalEraseFlashAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNormalEraseFlashAll.Name = "tsbNormalEraseFlashAll"
        Me.tsbNormalEraseFlashAll.Size = New System.Drawing.Size(60, 28)
        Me.tsbNormalEraseFlashAll.Text = "擦除"
        Me.tsbNormalEraseFlashAll.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsbNormalEraseFlashAll.ToolTipText = "擦除器件的数据..."
        '
        'tsbNormalProgramFlashAll
        '
        Me.tsbNormalProgramFlashAll.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.tsbNormalProgramFlashAll.Image = CType(resources.GetObject("tsbNormalProgramFlashAll.Image"), System.Drawing.Image)
        Me.tsbNormalProgramFlashAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsbNormalProgramFlashAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNormalProgramFlashAll.Name = "tsbNormalProgramFlashAll"
        Me.tsbNormalProgramFlashAll.Size = New System.Drawing.Size(60, 28)
        Me.tsbNormalProgramFlashAll.Text = "编程"
        Me.tsbNormalProgramFlashAll.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsbNormalProgramFlashAll.ToolTipText = "把缓冲区的数据编程到器件..."
        '
        'tsbNormalVerifyFlashAll
        '
        Me.tsbNormalVerifyFlashAll.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.tsbNormalVerifyFlashAll.Image = CType(resources.GetObject("tsbNormalVerifyFlashAll.Image"), System.Drawing.Image)
        Me.tsbNormalVerifyFlashAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsbNormalVerifyFlashAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNormalVerifyFlashAll.Name = "tsbNormalVerifyFlashAll"
        Me.tsbNormalVerifyFlashAll.Size = New System.Drawing.Size(60, 28)
        Me.tsbNormalVerifyFlashAll.Text = "校验"
        Me.tsbNormalVerifyFlashAll.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsbNormalVerifyFlashAll.ToolTipText = "读取器件的数据与缓冲区的数据进行比较..."
        '
        'ToolStripSeparator36
        '
        Me.ToolStripSeparator36.Name = "ToolStripSeparator36"
        Me.ToolStripSeparator36.Size = New System.Drawing.Size(6, 31)
        '
        'tsbNormalCancelAll
        '
        Me.tsbNormalCancelAll.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.tsbNormalCancelAll.Image = CType(resources.GetObject("tsbNormalCancelAll.Image"), System.Drawing.Image)
        Me.tsbNormalCancelAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsbNormalCancelAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNormalCancelAll.Name = "tsbNormalCancelAll"
        Me.tsbNormalCancelAll.Size = New System.Drawing.Size(60, 28)
        Me.tsbNormalCancelAll.Text = "取消"
        Me.tsbNormalCancelAll.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsbNormalCancelAll.ToolTipText = "取消当前操作..."
        '
        'CheckBoxBeep
        '
        Me.CheckBoxBeep.AutoSize = True
        Me.CheckBoxBeep.Location = New System.Drawing.Point(112, 96)
        Me.CheckBoxBeep.Name = "CheckBoxBeep"
        Me.CheckBoxBeep.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxBeep.TabIndex = 11
        Me.CheckBoxBeep.Text = "Beep"
        Me.CheckBoxBeep.UseVisualStyleBackColor = True
        '
        'CheckBoxAlarm
        '
        Me.CheckBoxAlarm.AutoSize = True
        Me.CheckBoxAlarm.Location = New System.Drawing.Point(112, 76)
        Me.CheckBoxAlarm.Name = "CheckBoxAlarm"
        Me.CheckBoxAlarm.Size = New System.Drawing.Size(54, 16)
        Me.CheckBoxAlarm.TabIndex = 10
        Me.CheckBoxAlarm.Text = "Alarm"
        Me.CheckBoxAlarm.UseVisualStyleBackColor = True
        '
        'CheckBoxShort
        '
        Me.CheckBoxShort.AutoSize = True
        Me.CheckBoxShort.Location = New System.Drawing.Point(112, 52)
        Me.CheckBoxShort.Name = "CheckBoxShort"
        Me.CheckBoxShort.Size = New System.Drawing.Size(54, 16)
        Me.CheckBoxShort.TabIndex = 9
        Me.CheckBoxShort.Text = "Short"
        Me.CheckBoxShort.UseVisualStyleBackColor = True
        '
        'CheckBoxTouch
        '
        Me.CheckBoxTouch.AutoSize = True
        Me.CheckBoxTouch.Location = New System.Drawing.Point(112, 28)
        Me.CheckBoxTouch.Name = "CheckBoxTouch"
        Me.CheckBoxTouch.Size = New System.Drawing.Size(54, 16)
        Me.CheckBoxTouch.TabIndex = 8
        Me.CheckBoxTouch.Text = "Touch"
        Me.CheckBoxTouch.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(22, 101)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(23, 12)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "VPP"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 77)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 12)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "VCCIO"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 53)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 12)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "VCCQ"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(24, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(23, 12)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "VCC"
        '
        'nudVpp
        '
        Me.nudVpp.DecimalPlaces = 2
        Me.nudVpp.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudVpp.Location = New System.Drawing.Point(48, 96)
        Me.nudVpp.Maximum = New Decimal(New Integer() {135, 0, 0, 65536})
        Me.nudVpp.Minimum = New Decimal(New Integer() {15, 0, 0, 65536})
        Me.nudVpp.Name = "nudVpp"
        Me.nudVpp.Size = New System.Drawing.Size(56, 21)
        Me.nudVpp.TabIndex = 3
        Me.nudVpp.Value = New Decimal(New Integer() {15, 0, 0, 65536})
        '
        'nudVccio
        '
        Me.nudVccio.DecimalPlaces = 2
        Me.nudVccio.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudVccio.Location = New System.Drawing.Point(48, 72)
        Me.nudVccio.Maximum = New Decimal(New Integer() {36, 0, 0, 65536})
        Me.nudVccio.Minimum = New Decimal(New Integer() {15, 0, 0, 65536})
        Me.nudVccio.Name = "nudVccio"
        Me.nudVccio.Size = New System.Drawing.Size(56, 21)
        Me.nudVccio.TabIndex = 2
        Me.nudVccio.Value = New Decimal(New Integer() {15, 0, 0, 65536})
        '
        'nudVccq
        '
        Me.nudVccq.DecimalPlaces = 2
        Me.nudVccq.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudVccq.Location = New System.Drawing.Point(48, 48)
        Me.nudVccq.Maximum = New Decimal(New Integer() {36, 0, 0, 65536})
        Me.nudVccq.Minimum = New Decimal(New Integer() {15, 0, 0, 65536})
        Me.nudVccq.Name = "nudVccq"
        Me.nudVccq.Size = New System.Drawing.Size(56, 21)
        Me.nudVccq.TabIndex = 1
        Me.nudVccq.Value = New Decimal(New Integer() {15, 0, 0, 65536})
        '
        'nudVcc
        '
        Me.nudVcc.DecimalPlaces = 2
        Me.nudVcc.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudVcc.Location = New System.Drawing.Point(48, 24)
        Me.nudVcc.Maximum = New Decimal(New Integer() {36, 0, 0, 65536})
        Me.nudVcc.Minimum = New Decimal(New Integer() {15, 0, 0, 65536})
        Me.nudVcc.Name = "nudVcc"
        Me.nudVcc.Size = New System.Drawing.Size(56, 21)
        Me.nudVcc.TabIndex = 0
        Me.nudVcc.Value = New Decimal(New Integer() {15, 0, 0, 65536})
        '
        'txtDevice
        '
        Me.txtDevice.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDevice.Location = New System.Drawing.Point(8, 128)
        Me.txtDevice.Name = "txtDevice"
        Me.txtDevice.Size = New System.Drawing.Size(160, 272)
        Me.txtDevice.TabIndex = 10
        Me.txtDevice.Text = ""
        '
        'txtInfo
        '
        Me.txtInfo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtInfo.Location = New System.Drawing.Point(8, 24)
        Me.txtInfo.Name = "txtInfo"
        Me.txtInfo.Size = New System.Drawing.Size(536, 376)
        Me.txtInfo.TabIndex = 7
        Me.txtInfo.Text = ""
        '
        'FileSystemWatcher1
        '
        Me.FileSystemWatcher1.EnableRaisingEvents = True
        Me.FileSystemWatcher1.Filter = "*.DAT"
        Me.FileSystemWatcher1.NotifyFilter = System.IO.NotifyFilters.LastWrite
        Me.FileSystemWatcher1.SynchronizingObject = Me
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.StatusStrip2)
        Me.GroupBox1.Controls.Add(Me.CheckBoxTouch)
        Me.GroupBox1.Controls.Add(Me.txtDevice)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.CheckBoxBeep)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.nudVcc)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.CheckBoxAlarm)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.nudVccq)
        Me.GroupBox1.Controls.Add(Me.nudVpp)
        Me.GroupBox1.Controls.Add(Me.CheckBoxShort)
        Me.GroupBox1.Controls.Add(Me.nudVccio)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 40)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(176, 432)
        Me.GroupBox1.TabIndex = 17
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "选项"
        '
        'StatusStrip2
        '
        Me.StatusStrip2.AutoSize = False
        Me.StatusStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LabelUp})
        Me.StatusStrip2.Location = New System.Drawing.Point(3, 407)
        Me.StatusStrip2.Name = "StatusStrip2"
        Me.StatusStrip2.Size = New System.Drawing.Size(170, 22)
        Me.StatusStrip2.TabIndex = 12
        Me.StatusStrip2.Text = "StatusStrip2"
        '
        'LabelUp
        '
        Me.LabelUp.Name = "LabelUp"
        Me.LabelUp.Size = New System.Drawing.Size(134, 17)
        Me.LabelUp.Text = "ToolStripStatusLabel1"
        '
        'GroupBoxInfo
        '
        Me.GroupBoxInfo.Controls.Add(Me.txtInfo)
        Me.GroupBoxInfo.Controls.Add(Me.StatusStrip1)
        Me.GroupBoxInfo.Location = New System.Drawing.Point(192, 40)
        Me.GroupBoxInfo.Name = "GroupBoxInfo"
        Me.GroupBoxInfo.Size = New System.Drawing.Size(552, 432)
        Me.GroupBoxInfo.TabIndex = 18
        Me.GroupBoxInfo.TabStop = False
        Me.GroupBoxInfo.Text = "信息"
        '
        'FormApp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(752, 473)
        Me.Controls.Add(Me.GroupBoxInfo)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ToolStripNormal)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormApp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormApp"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStripNormal.ResumeLayout(False)
        Me.ToolStripNormal.PerformLayout()
        CType(Me.nudVpp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudVccio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudVccq, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudVcc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.StatusStrip2.ResumeLayout(False)
        Me.StatusStrip2.PerformLayout()
        Me.GroupBoxInfo.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents LabelProgressText As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ProgressBarAll As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents LabelProgressPercent As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripNormal As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbNormalCheckFlashId As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbNormalAutoProgram As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator35 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbNormalReadFlashAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbNormalBlankFlashAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbNormalEraseFlashAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbNormalProgramFlashAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbNormalVerifyFlashAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator36 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbNormalCancelAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtInfo As System.Windows.Forms.RichTextBox
    Friend WithEvents FileSystemWatcher1 As System.IO.FileSystemWatcher
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents nudVpp As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudVccio As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudVccq As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudVcc As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBoxBeep As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxAlarm As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxShort As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxTouch As System.Windows.Forms.CheckBox
    Friend WithEvents txtDevice As System.Windows.Forms.RichTextBox
    Friend WithEvents tsbCommonEditBuffer As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbCommonSettingApp As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GroupBoxInfo As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents StatusStrip2 As System.Windows.Forms.StatusStrip
    Friend WithEvents LabelUp As System.Windows.Forms.ToolStripStatusLabel
End Class
