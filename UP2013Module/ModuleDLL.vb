''' <summary>
''' The suite's shared types: the device and options the main program hands to each app, the
''' report that the apps raise, and the result codes that travel in it as numbers.
''' </summary>
Public Module ModuleDLL
    ''' <summary>The programmer's base folder: the folder of the running program.</summary>
    Public ReadOnly gcBasePath As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("\"c, "/"c)

    ''' <summary>
    ''' Every name that means success is 1. PROGRAM_SUCCESS is 16. FormApp colours 1 green,
    ''' 8 blue, 255 yellow-green and shows &amp;H80 as the running (test) state.
    ''' </summary>
    Public Enum gRes
        none = 0
        OK = 1
        Success = 1
        PASS = 1
        gPass = 1
        gSuccess = 1
        Succeed = 1
        Res_OK = 1
        gResSuccess = 1
        Cancel = 2
        Fail = 3
        [ERROR] = 5
        Err = 6
        gFail = 7
        ReportOnly = 8
        gError = 9
        NoError = 10
        Wait = 11
        Busy = 12
        gBusy = 13
        gReady = 14
        Prog = 15
        PROGRAM_SUCCESS = 16
        Process = 17
        PROGRESS = 18
        OPERATION_SUCCESS_STOP = 19
        Normal = 20
        NoSocket = 21
        NoTouch = 22
        ErrComm = 23
        TargetOverCurrent = 24
        ErrAdapter = 25
        gResProc = 26
        gAccess = 27
        TimeOut = 28
        NoAd = 29
        Break = 30
        NoTarget = 31
        Help = 33
        Boot = 34
        RUN = &H80
        Currect = 255
    End Enum

    ''' <summary>Socket masks: bit i is socket i+1.</summary>
    Public Const cMdNone As Integer = 0, cMd1 As Integer = 1, cMd2 As Integer = 2, cMd3 As Integer = 4, cMd4 As Integer = 8

    ''' <summary>The eMMC areas, also the index of their buffer file.</summary>
    Public Enum EMMCAREA
        USER = 0
        EXTCSD
        BOOT1
        BOOT2
        RPMB
        GPP1
        GPP2
        GPP3
        GPP4
    End Enum

    ''' <summary>Programmer ports for op and Ip.</summary>
    Public Enum Cmd
        OP_CS = 10
        OP_WD = 13
        OP_Md = &H23
        IP_RD = 12
    End Enum

    <Serializable()> Public Structure gDeviceStructure
        Public types, Manu, Device, Package, Adapter As String
        Public IdManuNor, IdDevNor, IdManuNand, IdDevNand As String
        Public SizeAll, SizeAllNor As Long
        Public SizeNand(), SizeNor(), SizeHiRom() As Long
        Public SizeNandBlock(), SizeNandPage(), SizeNandMain(), SizeNandBlockSum() As Long
        Public BwNor(), BwHiRom(), BwNand() As Integer
        Public PinTouch(), PinIngore() As Byte
    End Structure

    <Serializable()> Public Structure gOptionStructure
        Public AppId, MdNcNow As Integer
        Public AppName, Language, Oem, HardVer, MbVer, OperType As String
        Public BasePath, BufferPath, LogPath, ProjectName, ImageName As String
        Public ChecksumAlgo As String
        Public ChecksumValue(), FileName() As String
        Public SelectArea() As Boolean
        Public NoneChecksumBigBuffer As Long
        Public NoneBuffer, CheckTouch, CheckShort, Alarm, Beep, MassMode As Boolean
        Public StartByTouched, StartByWait, StartByButton As Boolean
        Public StartByWaitTimes As Integer
        Public Vcc, VccQ, VccIO, Vpp As Integer
        Public UsbAddress As Byte
        Public PulseNor, TimeOutNor, TimeEraseNorOnce, PulseNand, TimeOutNand As Integer
    End Structure

    Public Structure gReportStructure
        Public AppId As Integer
        Public Oper, Tip, Info, Log, ProgText, Ts As String
        Public Res As gRes
        Public Prog, Times As Single
    End Structure
End Module
