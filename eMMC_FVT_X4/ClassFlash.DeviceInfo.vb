' Reads and interprets eMMC device information for a programmer with up to four sockets.
' CheckDevice selects each socket whose bit is set in Md, reads its ID and 512-byte EXT_CSD
' register, and decodes the register through DecodeEmmcECSD into per-socket area sizes in mEMMC.
' Any socket that fails is removed from Md. InitAreaInfo must run first to allocate mEMMC and
' mArea. GetEmmcAreaInfoSub then turns socket 0's sizes and the ini settings into the address
' range, buffer and block size for one area. StartWriteParFile_BeforeRead and
' EndWriteParFile_AfterRead open and close the shared parse file around a read.
Imports GALNEVIA.ModuleMsg
Imports UP2013Module.ModuleDLL
Imports UP2013Module.CyUsbDL
Imports UP2013Module
Imports UP2013DLL
Imports System.IO
Imports System.Runtime.InteropServices.Marshal
Imports System.Math

Partial Friend Class ClassFlash
#Region "Dec"
#End Region

    ''' <summary>
    ''' Fills the ByRef outputs for one area from socket 0's decoded sizes and the ini settings. It
    ''' returns True only when the area is enabled in the ini, and for the optional areas only when
    ''' the device also has them. For an unknown area it returns False and leaves every output
    ''' unchanged.
    ''' </summary>
    Private Function GetEmmcAreaInfoSub(area As Integer, ByRef areaName As String, ByRef bufferSize As Long, ByRef areaSize As Long, ByRef addrStart As Long,
                                        ByRef addrEnd As Long, ByRef blockSize As Integer, ByRef tips As String) As Boolean
        Select Case area
            Case EMMCAREA.USER
                areaName = "USER Area"
                addrStart = mAppIni.UserStartAddress
                addrEnd = mAppIni.UserEndAddress
                ' The buffer is sized from the database capacity, not the device, and it is not
                ' clamped together with addrEnd below.
                bufferSize = mDev.SizeNand(0)

                ' The order of these tests matters, because clamping wins over the other notes.
                ' Example: a device area of &H1000000 with UserEndAddress &H1FFFFFF gives
                ' &H1000000 < &H2000000, so addrEnd becomes &HFFFFFF.
                If mEMMC(0).AreaSize(area) < addrEnd + 1 Then
                    addrEnd = mEMMC(0).AreaSize(area) - 1
                    tips = ", 检测到器件实际容量小于用户读写区域的结束地址, 按器件实际容量操作"
                ElseIf addrStart = 0 And mEMMC(0).AreaSize(area) = addrEnd + 1 Then
                    tips = ", 按器件实际容量操作"
                ElseIf mEMMC(0).AreaSize(area) > mDev.SizeNand(0) Then
                    tips = ", 检测到器件实际容量大于数据库容量(建议选择器件实际容量读取), 现按用户读写区域指定范围操作"
                Else
                    tips = ", 按用户读写区域指定范围操作"
                End If

                areaSize = mEMMC(0).AreaSize(area)
                blockSize = mDev.SizeNandBlock(0)
                ' The area name is put in front of the branch note, so the result reads like "USER
                ' Area, ...".
                tips = areaName & tips
                Return mAppIni.AcArea(EMMCAREA.USER)

            Case EMMCAREA.EXTCSD
                areaName = "EXT_CSD"
                addrStart = 0
                ' EXT_CSD is always handled as one fixed 512-byte block at addresses 0 to 511.
                addrEnd = 511
                bufferSize = addrEnd + 1
                areaSize = mEMMC(0).AreaSize(area)
                blockSize = 512
                tips = areaName
                Return mAppIni.AcArea(EMMCAREA.EXTCSD)

            Case EMMCAREA.BOOT1, EMMCAREA.BOOT2, EMMCAREA.RPMB
                If area = EMMCAREA.RPMB Then
                    areaName = "RPMB"
                Else
                    ' The number in the name is the enum value minus one.
                    areaName = "BOOT" & (area - 1).ToString
                End If
                If mEMMC(0).AreaSize(area) > 0 Then
                    addrStart = 0
                    addrEnd = mEMMC(0).AreaSize(area) - 1
                    bufferSize = addrEnd + 1
                    areaSize = mEMMC(0).AreaSize(area)
                    ' The block is capped at the area size, so an area smaller than one device
                    ' block is handled in a single block.
                    If mEMMC(0).AreaSize(area) < mDev.SizeNandBlock(0) Then
                        blockSize = mEMMC(0).AreaSize(area)
                    Else
                        blockSize = mDev.SizeNandBlock(0)
                    End If
                    ' MB is shown only above 1 MB and on whole-MB sizes. 4194304 gives "4MB",
                    ' while exactly &H100000 is not greater, so it gives "1024KB".
                    If areaSize > &H100000 And areaSize Mod (1024 * 1024) = 0 Then
                        tips = areaName & " size " & Format(areaSize / (1024 * 1024), "#0") & "MB"
                    Else
                        tips = areaName & " size " & Format(areaSize / 1024, "#0") & "KB"
                    End If
                Else
                    ' When the area is absent, the address outputs are left as the caller passed
                    ' them, and the zero areaSize forces False below.
                    bufferSize = mAppIni.BufSize(area)
                    areaSize = 0
                    tips = ""
                End If
                Return mAppIni.AcArea(area) And (areaSize > 0)

            Case EMMCAREA.GPP1, EMMCAREA.GPP2, EMMCAREA.GPP3, EMMCAREA.GPP4
                ' GPP numbering is likewise the enum value minus four.
                areaName = "GPP" & (area - 4).ToString
                If mEMMC(0).AreaSize(area) > 0 Then
                    addrStart = 0
                    addrEnd = mEMMC(0).AreaSize(area) - 1
                    areaSize = mEMMC(0).AreaSize(area)
                    blockSize = mDev.SizeNandBlock(0)
                    If areaSize > &H100000 And areaSize Mod (1024 * 1024) = 0 Then
                        tips = areaName
                    Else
                        tips = areaName
                    End If
                Else
                    bufferSize = mAppIni.BufSize(area)
                    areaSize = 0
                    tips = ""
                End If
                Return mAppIni.AcArea(area) And (areaSize > 0)

            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Must run before CheckDevice or any area lookup. It allocates four socket records and one
    ''' slot per area, up to GPP4, in each mArea array.
    ''' </summary>
    Private Sub InitAreaInfo()
        ReDim mEMMC(3)
        For i As Integer = 0 To 3
            mEMMC(i) = New EmmcInfoStructure
            ' Each socket starts with the database identity until CheckDevice overwrites it with
            ' what the device reports.
            mEMMC(i).MANU = mDev.Manu
            mEMMC(i).MID = mDev.IdManuNand
            mEMMC(i).PNM = mDev.IdDevNand
            ReDim mEMMC(i).AreaSize(EMMCAREA.GPP4)
        Next

        mArea = New AreaInfoStructure
        ReDim mArea.SelectArea(EMMCAREA.GPP4)
        ReDim mArea.StartAddress(EMMCAREA.GPP4)
        ReDim mArea.EndAddress(EMMCAREA.GPP4)
        ReDim mArea.AreaSize(EMMCAREA.GPP4)             'Ver 0.9.4.0 Add
        ReDim mArea.EmmcAreaSizeMin(EMMCAREA.GPP4)      'Ver 0.9.4.0 Add
        ReDim mArea.BlockSize(EMMCAREA.GPP4)
        ReDim mArea.BufferSize(EMMCAREA.GPP4)           'Ver 0.9.4.0 Add
        ReDim mArea.OperTips(EMMCAREA.GPP4)
        Array.Clear(mArea.SelectArea, 0, EMMCAREA.GPP4 + 1)
        Array.Clear(mArea.StartAddress, 0, EMMCAREA.GPP4 + 1)
        Array.Clear(mArea.EndAddress, 0, EMMCAREA.GPP4 + 1)
        Array.Clear(mArea.AreaSize, 0, EMMCAREA.GPP4 + 1)
        Array.Clear(mArea.BlockSize, 0, EMMCAREA.GPP4 + 1)
        Array.Clear(mArea.BufferSize, 0, EMMCAREA.GPP4 + 1)
        Array.Clear(mArea.OperTips, 0, EMMCAREA.GPP4 + 1)
        ReDim mArea.ParImgPrj(EMMCAREA.GPP4)
        Array.Clear(mArea.ParImgPrj, 0, EMMCAREA.GPP4 + 1)
        ' Same path that StartWriteParFile_BeforeRead opens.
        mArea.ParFileName = mOpt.BufferPath & "\buffer.par"
    End Sub
    ''' <summary>
    ''' Does nothing and succeeds unless parsing after read is enabled. Otherwise it opens the parse
    ''' file and hands the stream to clsImg, which then shares it.
    ''' </summary>
    Public Function StartWriteParFile_BeforeRead() As Boolean
        If Not mAppIni.enParseDataAfterRead Then Return True
        ' Create truncates an existing file, so no bytes of its old content remain beyond what is
        ' written.
        mfp = New FileStream(mOpt.BufferPath & "\buffer.par", FileMode.Create, FileAccess.Write, FileShare.Write)
        clsImg.fsImg = mfp
        clsImg.Ver = 1
        clsImg.Dev = mDev
        clsImg.Opt = mOpt
        clsImg.SizeAll = &H4000000
        Dim notes As String = "Start read device data at " & Now.ToString & ".  " & vbNewLine
        ' Builds one entry per area. A selected area gives e.g. "name=400000H(0-3FFFFF);", a
        ' present but unselected one gives "(Unread);" after its size, and an area absent on
        ' socket 0 gives "NULL;".
        For i As Integer = EMMCAREA.USER To EMMCAREA.GPP4
            notes = notes & mAreaName(i).ToString & "="
            If mEMMC(0).AreaSize(i) > 0 Then
                ' Presence is tested on the device's decoded size, but the size printed comes from
                ' mArea.
                notes = notes & Hex(mArea.AreaSize(i)).ToString & "H"
                If mArea.SelectArea(i) Then
                    notes = notes & "(" & Hex(mArea.StartAddress(i)) & "-" & Hex(mArea.EndAddress(i)) & ");"
                Else
                    notes = notes & "(Unread);"
                End If
            Else
                notes = notes & "NULL;"
            End If
        Next
        clsImg.Note = notes
        clsImg.PartImageProject = 0
        clsImg.EncodePartInit()
        ' Checksum, start address and length are reset to zero after EncodePartInit is called.
        clsImg.CheckSum = 0
        clsImg.StartAddress = 0
        clsImg.Length = 0
        mEndWriteParFile = True
        Return True
    End Function
    ''' <summary>
    ''' Must follow StartWriteParFile_BeforeRead under the same ini flag, because it closes the
    ''' stream opened there. Flush comes before Close so buffered bytes reach the file.
    ''' </summary>
    Public Function EndWriteParFile_AfterRead() As Boolean
        If Not mAppIni.enParseDataAfterRead Then Return True
        mfp.Flush()
        mfp.Close()
        Return True
    End Function
    ''' <summary>
    ''' Returns True while at least one socket in Md survives. It returns False at once on cancel,
    ''' and also when every socket fails. Each failure clears that socket's bit so later steps skip
    ''' it.
    ''' </summary>
    Private Function CheckDevice(checkId As Boolean) As Boolean
        Dim notes As String = ""
        If mOpt.MassMode Then notes = Lang("检查器件", "Check device")
        ReportStart("CheckId", notes, Lang("正在检查器件 …", "Checking device."))
        ' First selects all requested sockets together; the loop then selects them one at a time.
        clsDll.emmcSetMd(Md)
        Dim idm As String = ""
        Dim idh As String = ""
        Dim sn As String = ""
        Dim sv As String = ""
        Dim extcsd(511) As Byte
        Dim extcsd2(127) As Byte
        Dim ecsd2(127) As Byte
        Dim tmOut As Integer = 3000
        Dim rs(3) As gRes
        For i As Integer = 0 To 3
            ' Socket i is bit 2^i of Md. For i = 2, md2 = 4.
            Dim md2 As Integer = 2 ^ i
            If (Md And md2) = 0 Then Continue For
            rs(i) = clsDll.emmcSetMd(md2)
            If isCancel(rs(i)) Then Return False

            rs(i) = clsDll.emmcReadId(idm, idh, sn)
            If isCancel(rs(i)) Then Return False
            If rs(i) <> gRes.PASS Then
                ReportErrorMd(i, Lang("未放器件或者器件类型不符", "Did not put the device, or device type discrepancy.") & " (E" & rs(i) & "-" & idm & ")")
                ' 255 - md2 masks out only this socket's bit. For md2 = 4, Md And 251 clears bit
                ' 2.
                Md = Md And (255 - md2)
                Continue For
            End If
            ' A PASS with both ID strings empty is still treated as no device.
            If idm = "" And idh = "" Then
                ReportErrorMd(i, Lang("未放器件或者器件类型不符.", "Did not put the device, or device type discrepancy.") & " (E" & rs(i) & "-" & idm & ")")
                Md = Md And (255 - md2)
                Continue For
            End If
            mEMMC(i).MANU = GetEmmcManu(idm)
            mEMMC(i).MID = idm
            mEMMC(i).PNM = idh
            rs(i) = clsDll.SetTimeout(mOpt.PulseNand, mOpt.TimeOutNand, tmOut)
            If isCancel(rs(i)) Then Return False

            rs(i) = clsDll.emmcReadExtCsd(extcsd)
            If isCancel(rs(i)) Then Return False
            If rs(i) <> gRes.PASS Then
                ReportErrorMd(i, Lang("检查器件错误在寄存器 EXT_CSD", "Check device failure at EXT_CSD register."))
                Md = Md And (255 - md2)
                Continue For
            End If
            ' Copies into row i of the shared mExtCSD table, which DecodeEmmcECSD reads by socket
            ' index.
            For j As Integer = 0 To 511
                mExtCSD(i, j) = extcsd(j)
            Next
            ReportSdk(i & ": emmcReadExtCsd, mExtCSD(i, 167)=" & Hex(mExtCSD(i, 167)))

            If Not DecodeEmmcECSD(i, mExtCSD, mEMMC) Then
                ReportErrorMd(i, Lang("检查器件错误在寄存器 EXT_CSD.", "Check device failure at EXT_CSD register."))
                Md = Md And (255 - md2)
                Continue For
            End If

            '检查器件厂商和PNM
            If checkId And rs(i) = gRes.PASS Then
                ' "Unid" is the fallback from GetEmmcManu for any ID it does not list.
                If InStr(mEMMC(i).MANU, "Unid") > 0 Then
                    ReportErrorMd(i, Lang("检查器件错误, 未知器件厂商。", "Check device failur. Unknown device manufacturers. ") &
                                  "MID=" & mEMMC(i).MID & "h(" & mEMMC(i).MANU & "), PNM=" & mEMMC(i).PNM & "h." & Lang("请先确认器件是否完好...", "Please make sure the device is in good condition."))
                    Md = Md And (255 - md2)
                Else
                    Dim ca As Integer = 0
                    Dim s1 As String = ""
                    Dim s2 As String = ""
                    notes = Lang("适配器 #", "Socket #") & (i + 1).ToString & ": " &
                                Lang("器件信息: 器件厂商=", "Device info: Manufacturer=") & mEMMC(i).MANU &
                            ", MID=" & mEMMC(i).MID & "h, PNM=" & mEMMC(i).PNM & "h"
                    notes = notes & ". " & Lang("擦空值: 0x", "Erased memory content: 0x") & Hex00(mEMMC(i).ERASED_MEM_CONT)
                    notes = notes & "." & vbNewLine & Lang("             已有区域及其容量: ", "             Area size: ") & mAreaName(ca) & "=" & Format(mEMMC(i).AreaSize(ca) / (1024 * 1024), "#0") & "MB"
                    ' Only BOOT1's size is printed, labelled for both boot areas, since
                    ' DecodeEmmcECSD gives both the same size.
                    ca = EMMCAREA.BOOT1
                    If mEMMC(i).AreaSize(ca) > 0 Then
                        s1 = s1 & mAreaName(ca) & "\" & mAreaName(ca + 1) & "=" & Format(mEMMC(i).AreaSize(ca) / 1024, "#0") & "KB, "
                    Else
                        s2 = s2 & mAreaName(ca) & ", " & mAreaName(ca + 1) & ", "
                    End If
                    ca = EMMCAREA.RPMB
                    If mEMMC(i).AreaSize(ca) > 0 Then
                        s1 = s1 & mAreaName(ca) & "=" & Format(mEMMC(i).AreaSize(ca) / 1024, "#0") & "KB, "
                    Else
                        s2 = s2 & mAreaName(ca) & ", "
                    End If
                    For j As Integer = EMMCAREA.GPP1 To EMMCAREA.GPP4
                        If mEMMC(i).AreaSize(j) > 0 Then
                            s1 = s1 & mAreaName(j) & "=" & Format(mEMMC(i).AreaSize(j) / (1024 * 1024), "#0") & "MB, "
                        Else
                            s2 = s2 & mAreaName(j) & ", "
                        End If
                    Next
                    ' Left trims the trailing ", " left by the last entry.
                    If s1 <> "" Then notes = notes & ", " & Left(s1, s1.Length - 2)
                    If s2 <> "" Then notes = notes & "." & vbNewLine & Lang("             未设区域不可访问: ", "             Inaccessible area: ") & Left(s2, s2.Length - 2) & "."
                    ReportRunning(notes)

                    ' With CanIdError set, any readable device is accepted. Otherwise both MID and
                    ' PNM must equal the ini values, or the socket is dropped.
                    If Not mAppIni.CanIdError Then
                        If mEMMC(i).MID <> mAppIni.IdManuNand OrElse mEMMC(i).PNM <> mAppIni.IdDevNand Then
                            Md = Md And (255 - md2)
                            ReportErrorMd(i, Lang("检查器件错误, 器件ID不符", "Check device ID incorrect.") & " (Setting MID=" & mAppIni.IdManuNand & "h, PNM=" & mAppIni.IdDevNand & "h)")
                        Else
                            Continue For
                        End If
                    Else
                        Continue For
                    End If
                End If
            End If
            Continue For
        Next
        If Md > 0 Then
            ResAll(gRes.PASS)
            If mOpt.MassMode Then ReportSuccess(Lang("检查完成", "Check success"), Lang("检查器件完成", "Checking device success."))
            Return True
        Else
            If mOpt.MassMode Then ReportError(Lang("检查失败", "Check failure"), Lang("检查器件失败", "Checking device failure."))
            Return False
        End If
    End Function

    ''' <summary>
    ''' Maps the manufacturer ID string to a name. Some vendors have two IDs. The match is exact, so
    ''' an unlisted value or different case or padding gives "Unid".
    ''' </summary>
    Private Function GetEmmcManu(idm As String) As String
        Dim manu As String = ""
        Select Case idm
            Case "02", "45"
                manu = "SanDisk"
            Case "11"
                manu = "TOSHIBA"
            Case "15"
                manu = "SAMSUNG"
            Case "70"
                manu = "Kingston"
            Case "88"
                manu = "FORESEE"
            Case "90"
                manu = "HYNIX"
            Case "13", "FE"
                manu = "Micron"
            Case Else
                manu = "Unid"
        End Select
        Return manu

    End Function

    ''' <summary>
    ''' Decodes row i of the EXT_CSD table into emmc(i). Any exception, including arithmetic
    ''' overflow, is caught and returns False, which CheckDevice reports as an EXT_CSD failure for
    ''' that socket.
    ''' </summary>
    Public Function DecodeEmmcECSD(ByVal i As Integer, ByVal extcsd(,) As Byte, ByRef emmc() As EmmcInfoStructure) As Boolean
        '解析EXT_CSD寄存器, 获得扇区数
        '输入: extcsd() EXT_CSD寄存器数据
        'Ver 0.0.2 from DecodeEmmcECSD2
        Try
            ' The revision byte minus one picks the case. Byte 7 gives 6, byte 3 gives case 2 and
            ' stores 3, and byte 4 falls to Else and stores 4. Byte 0 becomes -1, because the Byte
            ' is widened to Integer, so it also stores 4.
            Select Case extcsd(i, 192) - 1
                Case 6                          '6: Revision 1.6 (for MMC v4.5) 
                    emmc(i).EXT_CSD_REV = 6     'Ver 0.9.9.0 Add
                Case 5                          '5: Revision 1.5 (for MMC v4.41) 
                    emmc(i).EXT_CSD_REV = 5     'Ver 0.9.9.0 Add
                Case 2                          '2: Revision 1.2 (for MMC v4.3) 
                    emmc(i).EXT_CSD_REV = 3     'Ver 0.9.9.0 Add
                Case 1                          '1: Revision 1.1 (for MMC v4.2) 
                    emmc(i).EXT_CSD_REV = 2     'Ver 0.9.9.0 Add
                Case 0                          '0: Revision 1.0 (for MMC v4.1) 
                    emmc(i).EXT_CSD_REV = 1     'Ver 0.9.9.0 Add
                Case Else                       '3: Revision 1.3 (for MMC v4.4) 
                    emmc(i).EXT_CSD_REV = 4     'Ver 0.9.9.0 Add
            End Select
            ' Only the value 1 means erased cells read as &HFF; any other value means zero.
            If extcsd(i, 181) = 1 Then
                emmc(i).ERASED_MEM_CONT = &HFF
            Else
                emmc(i).ERASED_MEM_CONT = 0
            End If

            emmc(i).HC_ERASE_GRP_SIZE = extcsd(i, 224)
            ' The erase unit is 512 KB times the group size byte; a byte of 1 gives 524288.
            emmc(i).EraseUnitSize = 512 * 1024 * emmc(i).HC_ERASE_GRP_SIZE                          'Ver 0.9.9.0 Add
            emmc(i).HC_WP_GRP_SIZE = extcsd(i, 221)
            emmc(i).WriteProtectGroupSize = 512 * 1024 * emmc(i).HC_ERASE_GRP_SIZE * emmc(i).HC_WP_GRP_SIZE  'Ver 0.9.9.0 Add

            Dim n As Long
            Array.Clear(emmc(i).AreaSize, 0, 9)
            ' A little-endian sector count. Byte212 is the lowest byte, and Byte * Integer
            ' arithmetic here is done in Integer.
            n = extcsd(i, 215) * &H1000000 + extcsd(i, 214) * &H10000 + extcsd(i, 213) * &H100 + extcsd(i, 212)
            ' Example: a count of &H00E90000 (15269888 sectors) gives 7818182656 bytes. A zero
            ' count is taken as &H80000000 bytes.
            If n <> 0 Then emmc(i).AreaSize(0) = 512 * n Else emmc(i).AreaSize(0) = &H80000000L
            ' Slot 1 is the fixed 512-byte EXT_CSD itself, and both boot slots get the same size.
            emmc(i).AreaSize(1) = 512
            emmc(i).BOOT_SIZE_MULT = extcsd(i, 226)
            ' Boot and RPMB sizes are 128 KB per multiplier unit. A multiplier of 32 gives 4194304
            ' bytes.
            n = 128 * 1024 * extcsd(i, 226)
            emmc(i).AreaSize(2) = n
            emmc(i).AreaSize(3) = n
            emmc(i).RPMB_SIZE_MULT = extcsd(i, 168)
            n = 128 * 1024 * extcsd(i, 168)
            emmc(i).AreaSize(4) = n
            ' Each of the four general purpose slots uses a 3-byte little-endian multiplier scaled
            ' by the write-protect group. With multiplier 1 and both group bytes 1, that is 524288
            ' bytes.
            n = extcsd(i, 145) * 65536 + extcsd(i, 144) * 256 + extcsd(i, 143)
            emmc(i).AreaSize(5) = n * emmc(i).HC_WP_GRP_SIZE * emmc(i).HC_ERASE_GRP_SIZE * 512 * 1024
            n = extcsd(i, 148) * 65536 + extcsd(i, 147) * 256 + extcsd(i, 146)
            emmc(i).AreaSize(6) = n * emmc(i).HC_WP_GRP_SIZE * emmc(i).HC_ERASE_GRP_SIZE * 512 * 1024
            n = extcsd(i, 151) * 65536 + extcsd(i, 150) * 256 + extcsd(i, 149)
            emmc(i).AreaSize(7) = n * emmc(i).HC_WP_GRP_SIZE * emmc(i).HC_ERASE_GRP_SIZE * 512 * 1024
            n = extcsd(i, 154) * 65536 + extcsd(i, 153) * 256 + extcsd(i, 152)
            emmc(i).AreaSize(8) = n * emmc(i).HC_WP_GRP_SIZE * emmc(i).HC_ERASE_GRP_SIZE * 512 * 1024

            'EnhancedAttribute      'Ver 0.9.9.0
            '160 PARTITION_SUPPORT      156 6 0 Partitioning Support r/o Partitioning Support         ..4.21
            '159 MAX_ENH_SIZE_MULT[2]   157 24 8 Maximum MMC device Enhanced Area Size r/o **1)       ..4.13
            '142 GP_SIZE_MULT           143 24 8 Size of General Purpose Partitions GP1-4 r/w **1

            emmc(i).PARTITIONING_SUPPORT = extcsd(i, 160)
            ' And keeps the bit in place, so these fields hold 4, 2 or 1 when set, not 1; only
            ' zero or non-zero is meaningful.
            emmc(i).EXT_ATTRIBUTE_EN = emmc(i).PARTITIONING_SUPPORT And 4  '1: Extended User Areas are supported, 0: Extended User Areas are not supported
            emmc(i).ENH_ATTRIBUTE_EN = emmc(i).PARTITIONING_SUPPORT And 2  '1: Enhanced User Areas are supported, 0: Enhanced User Areas are not supported
            emmc(i).PARTITIONING_EN = emmc(i).PARTITIONING_SUPPORT And 1   '1: Partitioning is supported, 0: Partitioning is not supported
            emmc(i).MAX_ENH_SIZE_MULT = extcsd(i, 159) * 65536 + extcsd(i, 158) * 256 + extcsd(i, 157)  '= (Max. User Enhanced Area Size * HC_WP_GRP_SIZE * HC_ERASE_GRP_SIZE * 512kByte)
            emmc(i).MaxEnhUserSize = emmc(i).MAX_ENH_SIZE_MULT * emmc(i).HC_WP_GRP_SIZE * emmc(i).HC_ERASE_GRP_SIZE * 512 * 1024 'Max. User Enhanced Area Size
            emmc(i).ENH_SIZE_MULT = extcsd(i, 142) * 65536 + extcsd(i, 141) * 256 + extcsd(i, 140)    '= (Enhanced Area Size * HC_WP_GRP_SIZE * HC_ERASE_GRP_SIZE * 512kB)
            emmc(i).EnhUserSize = emmc(i).ENH_SIZE_MULT * emmc(i).HC_WP_GRP_SIZE * emmc(i).HC_ERASE_GRP_SIZE * 512 * 1024 'ENH_SIZE_MULT * HC_WP_GRP_SIZE * HC_ERASE_GRP_SIZE * 512kByte
            emmc(i).ENH_START_ADDR = extcsd(i, 139) * &H1000000 + extcsd(i, 138) * &H10000 + extcsd(i, 137) * &H100 + extcsd(i, 136)
            ' The start address field counts 512-byte sectors, so it is scaled to bytes.
            emmc(i).EnhUserStartAddr = emmc(i).ENH_START_ADDR * 512 'Enhanced User Data Start Address
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
