' Declares the settings form's state (device, option, report and result structures, busy and
' selection flags, a byte buffer) and a constructor that builds its controls.
Imports UP2013Module

Partial Public Class FormSetting
    'event
    ''' <summary>
    ''' 报告当前APP状态
    ''' </summary>
    Public Event ReportApp As ReportAppEventHandler
    Dim mAppId As Integer
    Dim mDev As ModuleDLL.gDeviceStructure
    'para
    Dim mAppIniFileName As String
    Dim mOpt As ModuleDLL.gOptionStructure
    Dim mOk As Boolean = False
    Const mAppName As String = "APP"
    Dim mLanguage As String
    Dim mRep As ModuleDLL.gReportStructure
    ''' <summary>
    ''' The bound 3 is an upper index, so this array holds four entries, indices 0 to 3.
    ''' </summary>
    Dim mRes(3) As ModuleDLL.gRes
    Private mShowType As String
    Private mBusy As Boolean = True
    Private mAppIni As ModuleApp.AppIniStructure
    Private mTipType As String = ""
    Private mFormCloseType As String = ""
    '存储选择相关的标志
    Private mBusySelect As Boolean = False
    Private mCompareExtcsdBySetting As Boolean
    Private mParseExtcsdBySetting As Boolean
    ''' <summary>
    ''' Likewise an upper bound, giving 512 bytes at indices 0 to 511.
    ''' </summary>
    Private mBufExtCsd(511) As Byte
    Private mCompareSmartReportBySetting As Boolean
    Private mChangeText As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
