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

    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents TabPageAlgo As System.Windows.Forms.TabPage
    Friend WithEvents GroupBoxAlgo As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonDefault As System.Windows.Forms.Button
    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents TabPageAbout As System.Windows.Forms.TabPage
    Friend WithEvents GroupBoxAc As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxBoot2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxBoot1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxUser As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxVerify As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxProgram As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxBlankAfterErase As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxErase As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxCheckId As System.Windows.Forms.CheckBox
    Friend WithEvents FileSystemWatcher1 As System.IO.FileSystemWatcher
    Friend WithEvents LabelAlgo As System.Windows.Forms.Label
    Friend WithEvents LabelAbout As System.Windows.Forms.Label
    Friend WithEvents GroupBoxAbout As System.Windows.Forms.GroupBox
    Friend WithEvents txtAbout As System.Windows.Forms.RichTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TabPageExtcsd As System.Windows.Forms.TabPage
    Friend WithEvents LabelExtcsd As System.Windows.Forms.Label
    Friend WithEvents CheckBoxExtcsd As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents dgvExtcsd As System.Windows.Forms.DataGridView
    Friend WithEvents CheckBoxRPMB As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxGpp4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxGpp3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxGpp2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxGpp1 As System.Windows.Forms.CheckBox
    Friend WithEvents TabPageNormal As System.Windows.Forms.TabPage
    Friend WithEvents LabelNormal As System.Windows.Forms.Label
    Friend WithEvents GroupBoxExtCsd As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxExtCsd177 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxExtCsd179 As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBoxExtCsd177 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxExtCsd162 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxExtCsd179 As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBoxExtCsd162 As System.Windows.Forms.CheckBox
    Friend WithEvents TabPageInfo As System.Windows.Forms.TabPage
    Friend WithEvents TabPageOtp As System.Windows.Forms.TabPage
    Friend WithEvents GroupBoxUserArea As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxGpp As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBoxGpp1Attr As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxGpp2Size As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxGpp4Size As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxGpp3Size As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxGpp2Attr As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxGpp3Attr As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxGpp4Attr As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBoxSetUserRel As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSetGpp1Rel As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSetGpp2Rel As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSetGpp3Rel As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSetGpp4Rel As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxSetUserSize As System.Windows.Forms.GroupBox
    Friend WithEvents LabelSelectUserSize As System.Windows.Forms.Label
    Friend WithEvents LabelUserEndAddress As System.Windows.Forms.Label
    Friend WithEvents LabelUserStartAddress As System.Windows.Forms.Label
    Friend WithEvents LabelPartitions As System.Windows.Forms.Label
    Friend WithEvents GroupBoxICInfo As System.Windows.Forms.GroupBox
    Friend WithEvents txtInfo As System.Windows.Forms.RichTextBox
    Friend WithEvents LabelInfo As System.Windows.Forms.Label
    Friend WithEvents ComboBoxUserStartAddress As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxUserEndAddress As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxSelectUserSize As System.Windows.Forms.ComboBox
    Friend WithEvents LabelGpp4Attr As System.Windows.Forms.Label
    Friend WithEvents LabelGpp3Attr As System.Windows.Forms.Label
    Friend WithEvents LabelGpp2Attr As System.Windows.Forms.Label
    Friend WithEvents LabelGpp1Attr As System.Windows.Forms.Label
    Friend WithEvents CheckBoxSetGpp4Size As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBoxGpp1Size As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBoxSetGpp3Size As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSetGpp2Size As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSetGpp1Size As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxSetBootRPMB As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBoxRPMBSize As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxBootSize As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBoxRPMBSize As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxBootSize As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSetGpp1SLC As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSetGpp2SLC As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSetGpp3SLC As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSetGpp4SLC As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBoxUserSlcSize As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBoxSetUserSlc As System.Windows.Forms.CheckBox
    Friend WithEvents LabelSetUserSlcAddrStart As System.Windows.Forms.Label
    Friend WithEvents ComboBoxUserSlcAddrStart As System.Windows.Forms.ComboBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents CheckBoxEraseUserAllSize As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxVerifyAfterRead As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButtonSetBootRpmbSize As System.Windows.Forms.Button
    Friend WithEvents ButtonReadExtCsd1 As System.Windows.Forms.Button
    Friend WithEvents ButtonCompareExtCsd As System.Windows.Forms.Button
    Friend WithEvents ButtonReadExtCsd2 As System.Windows.Forms.Button
    Friend WithEvents ButtonParseExtCsd As System.Windows.Forms.Button
    Friend WithEvents ButtonReadBootRpmbSize As System.Windows.Forms.Button
    Friend WithEvents CheckBoxReadUserAllSize As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxParseDataAfterRead As System.Windows.Forms.CheckBox
    Friend WithEvents DataGridViewCheckBoxColumn1 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TabPageSmartReport As System.Windows.Forms.TabPage
    Friend WithEvents GroupBoxSmartReport As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonReadSmartReport As System.Windows.Forms.Button
    Friend WithEvents dgvSmartReport As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents LabelSmartReport As System.Windows.Forms.Label
    Friend WithEvents CheckBoxCopyMode As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxReadOptions As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LabelCanIdError As System.Windows.Forms.Label
    Friend WithEvents ComboBoxIdDevNand As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxIdManuNand As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBoxCanIdError As System.Windows.Forms.CheckBox
End Class
