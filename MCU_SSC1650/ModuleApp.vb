Imports System.IO
Imports System.Runtime.Serialization
''' <summary>
''' Holds the application settings as one structure, which DataContractSerializer saves to and reads
''' from an XML file, plus a string padding helper.
''' </summary>
Module ModuleApp
    '   Data for Loading/Saving in appInt file (MCU_SSC1650.ini)
    <Serializable()> Public Structure AppIniStructure
        ''' <summary>
        ''' Being Serializable, the structure is written field by field under its field names.
        ''' Renaming or adding a field changes the stored XML, so an older file may fail to read,
        ''' and ReadAppIni then replaces it with defaults.
        ''' </summary>
        Public CheckId, enReadConfig, enErase, enBlank, enProgram, enVerifyBlock, enVerifyAll, enVerifyAfterRead As Boolean
        Public Eui64Read, Eui64Write, Eui64FlashProtectA5, Eui64SelfCheck, Eui64ValueLSB As Boolean
        Public repMoreInfo, repStartInfo As Boolean
        Public SpareArea, MaxBadBlock, UserBlockStart, UserBlockEnd, GoodBlockStart, GoodBlockEnd As Integer
        Public BadBlockMarkAddr, BadBlockMarkValue, SwBits, SwBytes As Integer
        Public Eui64ReadIfFFthenWork, Eui64ValueGetMode As Integer
        Public Eui64Value3BStart, Eui64Value3BEnd As Integer
        Public Eui64PgmAdr As Byte
    End Structure

    ''' <summary>Check ID, erase, program and verify; no EUI-64 step; -1 disables the NAND limits.</summary>
    Public Sub DefaultAppIni(ByRef appini As AppIniStructure, ByVal dev As UP2013Module.ModuleDLL.gDeviceStructure, ByVal opt As UP2013Module.ModuleDLL.gOptionStructure)
        ' New resets every field to False or 0 first, so only the fields set below differ. dev and
        ' opt are not read.
        appini = New AppIniStructure
        appini.CheckId = True
        appini.enErase = True
        appini.enProgram = True
        appini.enVerifyBlock = True
        appini.Eui64FlashProtectA5 = True
        appini.SpareArea = -1
        appini.MaxBadBlock = -1
        appini.UserBlockStart = -1
        appini.UserBlockEnd = -1
        appini.GoodBlockStart = -1
        appini.GoodBlockEnd = -1
        appini.BadBlockMarkAddr = -1
        appini.BadBlockMarkValue = -1
        appini.SwBits = -1
        appini.SwBytes = -1
        ' Largest value that fits in three bytes, 16777215, while Eui64Value3BStart stays 0.
        appini.Eui64Value3BEnd = &HFFFFFF
    End Sub

    Public Function SaveAppIni(ByVal appini As AppIniStructure, ByVal fn As String) As Boolean
        ' FileMode.Create truncates an existing file. Errors are not caught, so a failure throws
        ' instead of returning False.
        Using nStream As FileStream = New FileInfo(fn).Open(FileMode.Create, FileAccess.Write)
            Call New DataContractSerializer(GetType(AppIniStructure)).WriteObject(nStream, appini)
        End Using
        Return True
    End Function

    ''' <summary>A missing file gets the defaults written; an unreadable one too, and then returns False.</summary>
    Public Function ReadAppIni(ByRef appini As AppIniStructure, ByVal dev As UP2013Module.ModuleDLL.gDeviceStructure, ByVal opt As UP2013Module.ModuleDLL.gOptionStructure, ByVal fn As String) As Boolean
        If Not File.Exists(fn) Then
            DefaultAppIni(appini, dev, opt)
            SaveAppIni(appini, fn)
            Return True
        End If
        Try
            Using ns As FileStream = File.OpenRead(fn)
                appini = CType(New DataContractSerializer(GetType(AppIniStructure)).ReadObject(ns), AppIniStructure)
            End Using
            Return True
        Catch ex As Exception
            ' If this save throws as well, the exception leaves ReadAppIni.
            DefaultAppIni(appini, dev, opt)
            SaveAppIni(appini, fn)
            Return False
        End Try
    End Function

    ''' <summary>Pads s on the left with pad up to width characters: ("A", "0", 3) gives "00A".</summary>
    Public Function AddPreString(ByVal s As String, ByVal pad As String, ByVal width As Integer) As String
        ' A string already at width or longer comes back unchanged. A multi-character pad can
        ' overshoot, as ("A", "00", 4) gives "0000A".
        While s.Length < width
            s = pad & s
        End While
        Return s
    End Function
End Module
