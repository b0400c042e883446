' Holds the state and control declarations for a Windows Forms dialog. Its tabs open and save
' image files, project files and NAND partition files, and its grids and check boxes select areas
' and lock options. The form raises ReportApp for its listeners and owns a ClassFile instance and
' a BackgroundWorker, whose events it can handle through WithEvents. Nine-slot arrays keep file
' names and per-slot check boxes side by side. The constructor runs InitializeComponent, and
' Dispose releases the component container before handing off to the base form.
Imports UP2013Module.ModuleDLL

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormFile
    Inherits System.Windows.Forms.Form

    ''
    ''Declared Event
    ''
    Public Event ReportApp As ReportAppEventHandler

#Region " Variable Define "
    ''
    'Define variable of Dll
    Private mDev As gDeviceStructure
    Private mOpt As gOptionStructure
    Private mLanguage As String
    ''' <summary>
    ''' mOk is set to False explicitly, while mCancel and mBusy rely on the Boolean default, so all
    ''' three flags start out False when the form is created.
    ''' </summary>
    Private mOk As Boolean = False
    Private mCancel As Boolean
    ''' <summary>
    ''' The ClassFile instance is created during field initialization, before the constructor body
    ''' runs. WithEvents lets methods marked Handles clsFile receive its events. Assigning a new
    ''' object to this field moves those handlers to the new instance.
    ''' </summary>
    Private WithEvents clsFile As New ClassFile
    Private mRep As gReportStructure
    Private mBusy As Boolean
    Private mOper As String
    ''' <summary>
    ''' mSelectArea has no bounds, so it stays Nothing until it is sized with ReDim, and indexing it
    ''' before then throws a NullReferenceException.
    ''' </summary>
    Private mSelectArea() As Boolean
    ''' <summary>
    ''' An upper bound of 8 gives nine slots, indexed 0 through 8, and every slot starts as Nothing
    ''' rather than an empty string.
    ''' </summary>
    Private mFileName(8) As String
    Private mMaxArea As Integer
    Private mNandPartFile As Boolean
    ''' <summary>
    ''' Each of the four check box arrays has the same nine slots (0 to 8) as mFileName, so one
    ''' index can address a file name and its matching boxes. Every element is Nothing until a
    ''' CheckBox is stored in it.
    ''' </summary>
    Private CheckBoxOpenImg(8) As CheckBox
    Private CheckBoxSaveImg(8) As CheckBox
    Private CheckBoxOpenProj(8) As CheckBox
    Private CheckBoxSaveProj(8) As CheckBox

    ''' <summary>
    ''' The worker is created when the form is, and WithEvents lets its DoWork, ProgressChanged and
    ''' RunWorkerCompleted events be wired through Handles clauses.
    ''' </summary>
    Private WithEvents BackgroundWorker1 As New System.ComponentModel.BackgroundWorker
    Private mResBack As Boolean
#End Region

    ''' <summary>
    ''' The constructor does nothing but call InitializeComponent. Every WithEvents control field
    ''' below is Nothing until that call assigns it, so any code that touches a control must run
    ''' after it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form's Dispose still runs even if releasing the
        ' component container throws.
        Try
            ' A disposing value of False means the call came from finalization, where other
            ' managed objects must not be touched. The Nothing check covers a form that has no
            ' designer components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend makes these controls visible across the assembly. WithEvents means that replacing one
    ''' at run time detaches its Handles handlers from the old control and attaches them to the new
    ''' one.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPageOpenFile As System.Windows.Forms.TabPage
    Friend WithEvents TabPageSaveFile As System.Windows.Forms.TabPage
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents LabelOpenFile As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    ''' <summary>
    ''' dgvOpen and dgvSave are separate grids for the open side and the save side. Each is declared
    ''' alongside its own group box and label.
    ''' </summary>
    Friend WithEvents dgvOpen As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dgvSave As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBoxOpenFile As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' txtSaveKey and the CheckBoxSaveLock boxes on the save side have counterparts on the open
    ''' side, txtOpenKey and the CheckBoxOpenLock boxes, declared further down.
    ''' </summary>
    Friend WithEvents txtSaveKey As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxLockProject As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSaveOnceTime As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSaveLockOption As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSaveLockData As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSaveLockApp As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSaveLockStats As System.Windows.Forms.CheckBox
    Friend WithEvents LabelSaveDevice As System.Windows.Forms.Label
    Friend WithEvents TextBoxSaveDevice As System.Windows.Forms.TextBox
    Friend WithEvents LabelSaveProjectName As System.Windows.Forms.Label
    Friend WithEvents ComboBoxSaveProjectName As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonSaveProject As System.Windows.Forms.Button
    Friend WithEvents LabelSaveProjectNote As System.Windows.Forms.Label
    Friend WithEvents txtSaveProjectNote As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LabelOpenDeviceName As System.Windows.Forms.Label
    Friend WithEvents TextBoxOpenDevice As System.Windows.Forms.TextBox
    Friend WithEvents LabelOpenProjectName As System.Windows.Forms.Label
    Friend WithEvents ComboBoxOpenProjectName As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonOpenProjectA As System.Windows.Forms.Button
    Friend WithEvents txtOpenKey As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxOpenLockProject As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxOpenLockOption As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxOpenLockData As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxOpenLockApp As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxOpenLockStats As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxOpenOneTime As System.Windows.Forms.CheckBox
    Friend WithEvents LabelOpenProjectNote As System.Windows.Forms.Label
    Friend WithEvents txtOpenProject As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Image and project files each get a separate open tab and save tab. Each tab has a group box,
    ''' a name text box, a note text box, a device text box and a browse button.
    ''' </summary>
    Friend WithEvents TabPageOpenImg As System.Windows.Forms.TabPage
    Friend WithEvents GroupBoxOpenImg As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxOpenImg As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxOpenImgNote As System.Windows.Forms.TextBox
    Friend WithEvents LabelImgNote As System.Windows.Forms.Label
    Friend WithEvents ButtonOpenImg As System.Windows.Forms.Button
    Friend WithEvents LabelImgName As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents LabelImg As System.Windows.Forms.Label
    Friend WithEvents TabPageOpenProject As System.Windows.Forms.TabPage
    Friend WithEvents GroupBoxOpenProj As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxOpenProjDevice As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TextBoxOpenProj As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxOpenProjNote As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ButtonOpenProject As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents LabelOpenProject As System.Windows.Forms.Label
    Friend WithEvents TabPageSaveImg As System.Windows.Forms.TabPage
    Friend WithEvents GroupBoxSaveImg As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxSaveImg As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxSaveImgNote As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ButtonSaveImg As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TabPageSaveProject As System.Windows.Forms.TabPage
    Friend WithEvents GroupBoxSaveProj As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxSaveProjectDevice As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TextBoxSaveProj As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxSaveProjNote As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents ButtonSaveProj As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    ''' <summary>
    ''' CheckBoxNoneBuffer is the only check box in this list without an Open or Save prefix.
    ''' </summary>
    Friend WithEvents CheckBoxNoneBuffer As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxOpenImgDevice As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBoxSaveImgDevice As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    ''' <summary>
    ''' There are three column sets of the same shape: DataGridViewCheckBoxColumn1 through
    ''' DataGridViewButtonColumn1, Column1 through Column6, and DataGridViewCheckBoxColumn2 through
    ''' DataGridViewButtonColumn2. Each set is one check box column, three text columns and one
    ''' button column, so cell indexes follow the same layout in each.
    ''' </summary>
    Friend WithEvents DataGridViewCheckBoxColumn1 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewButtonColumn1 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewButtonColumn
    ''' <summary>
    ''' The NAND partition tab repeats the open-file layout with its own grid, group box and label,
    ''' separate from dgvOpen.
    ''' </summary>
    Friend WithEvents TabPageOpenFile_NandPartition As System.Windows.Forms.TabPage
    Friend WithEvents GroupBoxOpenFile_NandPartition As System.Windows.Forms.GroupBox
    Friend WithEvents dgvOpenFile_NandPartition As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewCheckBoxColumn2 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewButtonColumn2 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents LabelOpenFile_NandPartition As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Five radio buttons, RadioButton1 through RadioButton5, and five labels, Label23 through
    ''' Label27, are declared here next to GroupBox2.
    ''' </summary>
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label

End Class
