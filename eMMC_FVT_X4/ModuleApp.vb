' Defines the settings, area and device-information structures, and the functions that create
' default settings and store them as XML. ReadAppIni is the entry point: it reads AppIniStructure
' from the file with DataContractSerializer. When the file is missing or cannot be read, it fills
' the structure through DefaultAppIni and writes it back with SaveAppIni. DefaultAppIni allocates
' every array field of AppIniStructure, so code that indexes those arrays relies on it having run
' or on a file that contained them.
Imports System.IO
Imports System.Runtime.Serialization
Module ModuleApp
    'Structure
    '   Data for Loading/Saving in appInt file
    <Serializable()> Public Structure AppIniStructure
        Public CheckId As Boolean
        Public CanIdError As Boolean
        Public enErase As Boolean
        Public enBlankAfterErase As Boolean
        Public enProgram As Boolean
        Public enVerify As Boolean
        Public enVerifyAfterRead As Boolean
        Public enParseDataAfterRead As Boolean
        ''' <summary>
        ''' After DefaultAppIni, AcArea and BufSize each have nine entries, indexed by area 0 to 8.
        ''' </summary>
        Public AcArea() As Boolean
        Public BufSize() As Long
        Public UserStartAddress As Long
        Public UserEndAddress As Long
        Public enReadUserAllSize As Boolean
        Public enBlankUserAllSize As Boolean
        Public enEraseUserAllSize As Boolean
        Public enSetBootSize As Boolean
        Public SetBootSize As Long
        Public enSetRPMBSize As Boolean
        Public SetRPMBSize As Long
        Public enSetUserSlc As Boolean
        Public UserSlcSize As Long
        Public UserSlcAddrStart As Long
        Public enSetUserRel As Boolean
        ''' <summary>
        ''' The five GPP arrays each hold four entries, indexes 0 to 3, and DefaultAppIni fills them
        ''' together.
        ''' </summary>
        Public enSetGppSize() As Boolean
        Public SetGppSize() As Long
        Public SetGppAttr() As Integer
        Public enSetGppSlc() As Boolean
        Public enSetGppRel() As Boolean
        ''' <summary>
        ''' enExtcsd and Extcsd have 512 entries indexed by byte position, and enCsd and Csd have
        ''' 128. DefaultAppIni sets each flag and its value at the same index.
        ''' </summary>
        Public enExtcsd() As Boolean
        Public Extcsd() As Byte
        Public enCsd() As Boolean
        Public Csd() As Byte
        Public ExtcsdComp() As Byte
        Public SmartReport() As Byte
        Public SmartReportComp() As Byte
        Public ReportEmmcInfo As Boolean
        Public IdManuNand As String
        Public IdDevNand As String
    End Structure
    <Serializable()> Public Structure AreaInfoStructure
        Dim SelectArea() As Boolean
        Dim StartAddress() As Long
        Dim EndAddress() As Long
        Dim AreaSize() As Long
        Dim EmmcAreaSizeMin() As Long
        Dim BlockSize() As Integer
        Dim BufferSize() As Long
        Dim OperTips() As String
        Dim ParImgPrj() As Integer
        Dim ParFileName As String
    End Structure
    <Serializable()> Public Structure EmmcInfoStructure
        Dim MANU As String
        Dim MID As String
        Dim PNM As String
        Dim EXT_CSD_REV As Byte
        Dim ERASED_MEM_CONT As Byte
        Dim AreaSize() As Long
        Dim HC_WP_GRP_SIZE As Byte
        Dim WriteProtectGroupSize As Long
        Dim HC_ERASE_GRP_SIZE As Byte
        Dim EraseUnitSize As Long
        Dim BOOT_SIZE_MULT As Byte
        Dim SEC_COUNT As Long
        Dim PARTITIONING_SUPPORT As Byte
        Dim EXT_ATTRIBUTE_EN As Byte
        Dim ENH_ATTRIBUTE_EN As Byte
        Dim PARTITIONING_EN As Byte
        Dim MAX_ENH_SIZE_MULT As Integer
        Dim MaxEnhUserSize As Long
        Dim RPMB_SIZE_MULT As Byte
        Dim ENH_SIZE_MULT As Long
        Dim EnhUserSize As Long
        Dim ENH_START_ADDR As Long
        Dim EnhUserStartAddr As Long
    End Structure

    'Ap constants
    Public Const gcAppName As String = "eMMC_FVT_X4"
    Public Const gcCheckHardRmi As Boolean = False
    Public Const gcOem As String = "ALL"
    Public Const gcHardVer As String = "UP-ALL"
    Public Const gcMbVer As String = "ALL"

    ''' <summary>
    ''' Works on the caller's structure by reference and replaces every array with a new one, so
    ''' earlier contents are lost.
    ''' </summary>
    Public Sub DefaultAppIni(ByRef appini As AppIniStructure, ByVal dev As UP2013Module.ModuleDLL.gDeviceStructure, ByVal opt As UP2013Module.ModuleDLL.gOptionStructure)
        Dim ia As Integer
        Dim ib As Integer
        Dim ic As Integer
        Dim id As Integer
        Try
            appini.CheckId = True
            appini.CanIdError = True
            appini.enErase = True
            appini.enBlankAfterErase = False
            appini.enProgram = True
            appini.enVerify = True
            appini.enVerifyAfterRead = False
            appini.enParseDataAfterRead = True

            '-------------------------------------------------------
            appini.AcArea = New Boolean(8) {}
            ' With a non-null opt.SelectArea and no image or project name, areas 0 and 1 are
            ' forced on and areas 2 to 8 are copied, so opt.SelectArea needs at least nine
            ' entries. Otherwise only areas 0 to 3 are on.
            If opt.SelectArea Is Nothing = False And opt.ImageName = "" And opt.ProjectName = "" Then
                appini.AcArea(0) = True
                appini.AcArea(1) = True
                For ia = 2 To 8
                    appini.AcArea(ia) = opt.SelectArea(ia)
                Next
            Else
                Array.Clear(appini.AcArea, 0, 9)
                For ib = 0 To 3
                    appini.AcArea(ib) = True
                Next
            End If
            '-------------------------------------------------------
            appini.BufSize = New Long(8) {}
            ' Area 0 gets the device's first size entry, area 1 a fixed 512, and areas 2 to 8 4
            ' MiB each.
            appini.BufSize(0) = dev.SizeNand(0)
            appini.BufSize(1) = 512L
            For ic = 2 To 8
                appini.BufSize(ic) = &H400000L  '4M
            Next
            appini.enReadUserAllSize = True
            appini.enBlankUserAllSize = True
            appini.enEraseUserAllSize = True
            appini.UserStartAddress = 0
            ' The end address is inclusive: a SizeNand(0) of &H1000 gives &HFFF.
            appini.UserEndAddress = dev.SizeNand(0) - 1
            appini.enSetBootSize = False
            appini.SetBootSize = &H200000L  '2M
            appini.enSetRPMBSize = False
            appini.SetRPMBSize = &H200000L  '2M
            appini.enSetUserSlc = False
            ' Integer division, so an odd size rounds down: 7 gives 3.
            appini.UserSlcSize = dev.SizeNand(0) \ 2L
            appini.UserSlcAddrStart = 0
            appini.enSetUserRel = False
            appini.enSetGppSize = New Boolean(3) {}
            appini.SetGppSize = New Long(3) {}
            appini.SetGppAttr = New Integer(3) {}
            appini.enSetGppSlc = New Boolean(3) {}
            appini.enSetGppRel = New Boolean(3) {}
            For id = 0 To 3
                appini.enSetGppSize(id) = False
                appini.SetGppSize(id) = &H8000000L  '128M
                appini.SetGppAttr(id) = 0
                appini.enSetGppSlc(id) = False
                appini.enSetGppRel(id) = False
            Next
            appini.enExtcsd = New Boolean(511) {}
            Array.Clear(appini.enExtcsd, 0, 512)
            appini.Extcsd = New Byte(511) {}
            Array.Clear(appini.Extcsd, 0, 512)
            appini.enCsd = New Boolean(127) {}
            Array.Clear(appini.enCsd, 0, 128)
            appini.Csd = New Byte(127) {}
            Array.Clear(appini.Csd, 0, 128)
            appini.ExtcsdComp = New Byte(511) {}
            Array.Clear(appini.ExtcsdComp, 0, 512)
            appini.SmartReport = New Byte(511) {}
            Array.Clear(appini.SmartReport, 0, 512)
            appini.SmartReportComp = New Byte(511) {}
            Array.Clear(appini.SmartReportComp, 0, 512)
            appini.ReportEmmcInfo = False

            ' Only positions 179, 177 and 162 get explicit flags and values; every other position
            ' stays False and zero.
            appini.enExtcsd(179) = True
            appini.enExtcsd(177) = True
            appini.enExtcsd(162) = False

            ' The two enabled values are nonzero only when opt.Oem is exactly "UP".
            If opt.Oem = "UP" Then
                appini.Extcsd(179) = &H48
                appini.Extcsd(177) = 1
            Else
                appini.Extcsd(179) = &H0
                appini.Extcsd(177) = 0
            End If
            appini.Extcsd(162) = 0
            appini.IdManuNand = dev.IdManuNand
            appini.IdDevNand = dev.IdDevNand
            '-------------------------------------------------------
            If (appini.IdManuNand = "FF" And appini.IdDevNand = "FF") Or appini.IdManuNand = "X" Or appini.IdDevNand = "X" Then
                appini.CanIdError = True
            Else
                appini.CanIdError = False
            End If

            If False Then
                appini.UserStartAddress = 0
                appini.UserEndAddress = &HFFFFFFFL
                appini.enReadUserAllSize = False
            End If
        Catch ex As Exception
            ' Exceptions are only shown in a message box, so appini can come back partly filled.
            MsgBox(gcAppName & " dai:" & vbCrLf & ex.ToString)
        End Try
    End Sub
    Public Function SaveAppIni(ByVal appini As AppIniStructure, ByVal fn As String) As Boolean
        Dim fi As FileInfo
        Dim nStream As FileStream
        Dim bf As DataContractSerializer

        fi = New FileInfo(fn)
        ' FileMode.Create replaces an existing file or creates a new one. Errors from opening or
        ' writing are not caught here and reach the caller, so True is returned only after a
        ' complete write.
        nStream = fi.Open(FileMode.Create, FileAccess.Write)
        bf = New DataContractSerializer(GetType(AppIniStructure))
        bf.WriteObject(nStream, appini)
        nStream.Close()
        fi = Nothing
        Return True
    End Function
    Public Function ReadAppIni(ByRef appini As AppIniStructure, ByVal dev As UP2013Module.ModuleDLL.gDeviceStructure, ByVal opt As UP2013Module.ModuleDLL.gOptionStructure, ByVal fn As String) As Boolean
        Dim fi As FileInfo
        Dim ns As FileStream
        Dim bf As DataContractSerializer

        ' A missing file is created from defaults and still counts as success.
        If File.Exists(fn) = False Then
            DefaultAppIni(appini, dev, opt)
            SaveAppIni(appini, fn)
            Return True
        Else
            fi = New FileInfo(fn)
            ' The file is opened outside the Try, so a file that exists but cannot be opened
            ' raises an error to the caller.
            ns = fi.OpenRead()
            Try
                bf = New DataContractSerializer(GetType(AppIniStructure))
                ' Replaces the caller's structure with the one read from the file.
                appini = CType(bf.ReadObject(ns), AppIniStructure)
                ns.Close()
                fi = Nothing
                Return True
            Catch ex As Exception
                MsgBox(ex.ToString)
                ns.Close()
                fi = Nothing
                'default
                DefaultAppIni(appini, dev, opt)
                SaveAppIni(appini, fn)
                Return False
            End Try
        End If
    End Function

End Module
