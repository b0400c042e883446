' Works out, for nine eMMC areas (indexes 0 to 8) across four devices (indexes 0 to 3), the
' address range, block size, buffer size, selection flag and tip text kept in mArea. It also
' carries out the ExtCSD read and compare operations. CalcAreaInfo is the entry point for area
' setup: it merges the per-device sizes, narrows the user area (index 0) to the configured range,
' and for write-type operations calls CalcAreaInfo_BeforeWrite, whose chosen source can shrink
' areas to the smallest device. ClearAllBuffer_BeforeRead relies on the resulting selection and
' buffer sizes to size the per-area buffer files. The ExtCSD routines work only on area 1, reading
' 512 bytes through clsDll into that area's buffer file or into settings saved in the application
' ini file.
Imports GALNEVIA.ClassFlash
Imports ModuleApp.Flash
Imports ModuleApp.Device
Imports ModuleApp.Edit
Imports ModuleApp.Application
Imports UP2013Module.ModuleDLL
Imports ModuleApp.Script
Imports UP2013Module.Module_LogicErrorCode

Imports UP2013DLL.CyUSB


Partial Friend Class ClassFlash

    'App相关
    '芯片相关

    '操作信息

    '区域信息

    Private Function CalcAreaInfo() As Boolean
        Try
            Const MinBufferSize As Long = 4 * 1024 * 1024

            Dim i As Integer
            Dim DevSize As Long, BufferSize As Long
            Dim DevEndAddress As Long, AreaEndAddress As Long
            Dim DevBlockSize As Integer, BlockSize As Integer
            Dim EmmcAreaSizeMax() As Long
            Dim j As Integer, k As Integer, t As Integer
            Dim HaveArea As Boolean
            Dim IsMax4FreeUser() As Boolean

            ' These local arrays match the index ranges used below: nine areas for EmmcAreaSizeMax
            ' and four devices for IsMax4FreeUser.
            ReDim EmmcAreaSizeMax(8)
            ReDim IsMax4FreeUser(3)

            ' The outer loop visits each area; the inner loop folds the four devices' sizes for
            ' that area into mArea.
            i = 0
            Do While i <= 8
                '每个器件该区域容量为0
                BlockSize = 0
                BufferSize = 0

                AreaEndAddress = 0
                DevSize = 0
                DevEndAddress = 0

                ' A value of 0 means no device has been seen yet, so the first nonzero device size
                ' always replaces it at the test further down.
                mArea.EmmcAreaSizeMin(i) = 0
                EmmcAreaSizeMax(i) = 0

                HaveArea = False
                j = 0
                ' mArea.EndAddress and mArea.AreaSize are not reset here, so they only grow from
                ' whatever they held before the call, toward the largest device. EmmcAreaSizeMin
                ' keeps the smallest nonzero size, and devices with size 0 are skipped for all
                ' three.
                Do While j <= 3
                    ''该片某区容量 大于0
                    If (mEMMC(j).AreaSize(i) > 0) And (Not HaveArea) Then HaveArea = True
                    If mEMMC(j).AreaSize(i) > 0 Then
                        DevSize = mEMMC(j).AreaSize(i)
                    Else
                        DevSize = 0
                    End If
                    If DevSize > 0 Then
                        ' For example, an 8 MiB area (8388608 bytes) gives an end address of
                        ' 7FFFFFh.
                        DevEndAddress = DevSize - 1
                    Else
                        DevEndAddress = 0
                    End If
                    '该区起始地址为0
                    mArea.StartAddress(i) = 0
                    '该块容量大于0
                    If DevSize > 0 Then
                        If mArea.EndAddress(i) < DevEndAddress Then
                            '4个器件中最大结束地址
                            mArea.EndAddress(i) = DevEndAddress
                        End If

                        If mArea.AreaSize(i) < DevSize Then
                            '4个器件中最大容量
                            mArea.AreaSize(i) = DevSize
                        End If

                        ' Example: device sizes of 32 MiB, 0, 16 MiB and 64 MiB give a minimum of
                        ' 16 MiB, an AreaSize of 64 MiB and an EndAddress of 3FFFFFFh. The
                        ' zero-size device is ignored.
                        If mArea.EmmcAreaSizeMin(i) = 0 Or mArea.EmmcAreaSizeMin(i) > DevSize Then
                            mArea.EmmcAreaSizeMin(i) = DevSize
                        End If


                        If j > 0 Then
                            If DevSize > EmmcAreaSizeMax(i) Then
                                EmmcAreaSizeMax(i) = DevSize
                            End If
                        Else
                            EmmcAreaSizeMax(i) = DevSize
                        End If

                    End If


                    '该片该区块大小
                    DevBlockSize = CInt(mDev.SizeNandBlock(0))
                    If (mEMMC(j).AreaSize(i) > 0) And (mEMMC(j).AreaSize(i) < DevBlockSize) Then
                        DevBlockSize = mEMMC(j).AreaSize(i)
                    End If
                    ' Any result under 1 MiB becomes 128 KiB. For example, a 512 KiB block or a 64
                    ' KiB area both end up as 131072.
                    If DevBlockSize < 1024 * 1024 Then
                        DevBlockSize = 128 * 1024
                    End If
                    '该片该区缓冲区大小 
                    If BufferSize <= MinBufferSize Then
                        If mEMMC(j).AreaSize(i) > 0 Then
                            BufferSize = mEMMC(j).AreaSize(i)
                        Else
                            BufferSize = MinBufferSize
                        End If
                    End If
                    j = j + 1
                Loop

                '1-4片没有该区存在(整个I的for中最近改)
                If HaveArea Then
                    mArea.SelectArea(i) = mAppIni.AcArea(i)
                Else
                    mArea.SelectArea(i) = False
                End If


                'extcsd 只有8bit 最大为256*512=128K
                If i = 1 Then
                    mArea.BlockSize(i) = 512
                    ' For the three ExtCSD setting operations, area 1 is selected whatever the ini
                    ' says, even when no device reported a size for it.
                    If mOper = "ReadExtcsdBySetting" Or mOper = "CompareExtcsdBySetting" Or mOper = "SetBootRpmbSizeBySetting" Then
                        mArea.SelectArea(i) = True
                    End If
                Else
                    mArea.BlockSize(i) = DevBlockSize
                End If

                mArea.BufferSize(i) = BufferSize


                '------需要提示：
                If mArea.AreaSize(i) > 0 Then mArea.OperTips(i) = Lang("访问地址 ", "access range ") & Hex(mArea.StartAddress(i)) & "h - " & Hex(mArea.EndAddress(i)) & "h (" & IIf(mArea.AreaSize(i) > 1048576, Format(mArea.AreaSize(i) / 1048576, "#0") & "MB)", Format(mArea.AreaSize(i) / 1024, "#0") & "KB)") Else mArea.OperTips(i) = Lang("不可访问 ", "no access ")

                i = i + 1
            Loop


            ' Only these operations narrow the user area (index 0) to a range. Erase also does so
            ' when it is not set to erase the whole user area. Every other operation keeps the
            ' merged full range built above.
            If mOper = "MassProgram" Or mOper = "AutoProgram" Or mOper = "ProgramFlash" Or mOper = "VerifyFlash" Or mOper = "BlankFlash" Or mOper = "ReadFlash" Or (mOper = "EraseFlash" And mAppIni.enEraseUserAllSize = False) Then

                i = 0
                '7 开始地址
                If (mOper = "ReadFlash") And mAppIni.enReadUserAllSize Then
                    '全读模式：
                    mArea.StartAddress(i) = 0
                    mArea.EndAddress(i) = mEMMC(0).AreaSize(i) - 1
                Else
                    ' Otherwise the range comes from the configured user start and end addresses,
                    ' and is then checked against each device.
                    mArea.StartAddress(i) = mAppIni.UserStartAddress
                    '8 结束地址
                    mArea.EndAddress(i) = mAppIni.UserEndAddress
                    j = 0
                    HaveArea = True
                    k = 0
                    ' j counts devices that have less than 1 MiB left after the start address. A
                    ' device with size 0 counts too, since any non-negative start exceeds
                    ' -1048576. A device with a nonzero size smaller than End+1 clears HaveArea
                    ' and its IsMax4FreeUser flag. For example, an end of 3FFFFFFFh needs 1 GiB,
                    ' so a 512 MiB device is marked False.
                    Do While k <= 3
                        If mArea.StartAddress(i) > (mEMMC(k).AreaSize(i) - 1048576) Then
                            j = j + 1
                        End If
                        ''该片某区容量 大于0
                        IsMax4FreeUser(k) = True
                        If mEMMC(k).AreaSize(i) > 0 Then
                            If mEMMC(k).AreaSize(i) < mArea.EndAddress(i) + 1 Then
                                '
                                IsMax4FreeUser(k) = False
                                'User地址已超过第k片器件的容量-------------------------------
                                If HaveArea Then HaveArea = False

                            End If


                        End If

                        k = k + 1
                    Loop

                    ' The user area is deselected and the reason reported only when all four
                    ' devices were counted (j = 4).
                    If j > 3 Then
                        'user区域用户自己设置，不是程序能检测的，只能程序员确保设置对
                        mArea.OperTips(i) = Lang("用户读写区域指定的起始地址已超过当前器件容量! 请重设用户读写区域(USER)...", "User Access Area Start Address has more than device capacity! Please reset User Access Area Address value.  ")
                        If mArea.SelectArea(i) Then
                            mArea.SelectArea(i) = False
                            '
                            ReportRunning(mArea.OperTips(i))

                        End If

                    End If

                    If Not HaveArea Then

                        mArea.OperTips(i) = Lang("用户读写区域指定的结束地址已超过器件容量! 按4个器件中最小容量的值。", "User Access Area End Address has more than device capacity! According to the value of the minimum capacity in four device.")

                        ReportRunning(mArea.OperTips(i))

                        ' Md is a bit mask of active devices, with bit k for device k. Each active
                        ' device too small for the end address gets its own error and has its bit
                        ' cleared.
                        k = 0
                        Do While k <= 3
                            t = 2 ^ k

                            If (Md And t) <> 0 Then
                                If Not IsMax4FreeUser(k) Then
                                    ReportErrorMd(k, Lang("器件容量小于用户读写区域指定的结束地址, 停止该器件烧录操作", "Device capacity is less than the User Access Area End Address. Stop operating.") & " (E02)")
                                    ' &HFF - t is evaluated before And, so for t = 4 the mask is
                                    ' &HFB and only bit 2 is cleared.
                                    Md = Md And &HFF - t

                                End If
                            End If
                            k = k + 1
                        Loop
                        ' If no device is left active, the whole area check fails.
                        If Md = 0 Then
                            ReportError(Lang("检查失败", "Check failure"), Lang("检查器件失败", "Checking device failure."))
                            Return False
                        End If
                    End If
                End If

                ''选择了此区域才继续
                If mArea.SelectArea(i) Then

                    ' The size follows the configured range. The buffer length is End+1, so the
                    ' buffer covers every address from 0 up to the end. For example, start 100000h
                    ' and end 1FFFFFh give an AreaSize of 1 MiB and a BufferSize of 2 MiB.
                    mArea.AreaSize(i) = mArea.EndAddress(i) - mArea.StartAddress(i) + 1
                    '只有选中的才设置此值.
                    mArea.BufferSize(i) = mArea.EndAddress(i) + 1
                    '------需要提示：
                    mArea.OperTips(i) = Lang("访问地址 ", "access range ") & Hex(mArea.StartAddress(i)) & "h - " & Hex(mArea.EndAddress(i)) & "h (" & IIf(mArea.AreaSize(i) > 1048576, Format(mArea.AreaSize(i) / 1048576, "#0") & "MB)", Format(mArea.AreaSize(i) / 1024, "#0") & "KB)")

                End If

            End If

            ''不影响其他模式
            HaveArea = mOper = "MassProgram" Or mOper = "AutoProgram" Or mOper = "ProgramFlash" Or mOper = "VerifyFlash" Or mOper = "BlankFlash"
            ' HaveArea is reused as a flag for write-type operations: in the preceding assignment
            ' the first = assigns and the later ones compare.
            If HaveArea Then

                ' A missing or unusable source image aborts the whole area calculation with False.
                HaveArea = CalcAreaInfo_BeforeWrite()
                If Not HaveArea Then
                    Return False
                End If
                ''
                For i = 0 To 8
                    '使用PAR时只赋值最小容量大小
                    If mArea.ParImgPrj(i) > 0 And mArea.EmmcAreaSizeMin(i) > 0 Then
                        mArea.StartAddress(i) = 0
                        mArea.EndAddress(i) = mArea.EmmcAreaSizeMin(i) - 1
                        mArea.AreaSize(i) = mArea.EmmcAreaSizeMin(i)

                        mArea.BufferSize(i) = mArea.EmmcAreaSizeMin(i)
                        '------需要提示：
                        mArea.OperTips(i) = Lang("访问地址 ", "access range ") & Hex(mArea.StartAddress(i)) & "h - " & Hex(mArea.EndAddress(i)) & "h (" & IIf(mArea.AreaSize(i) > 1048576, Format(mArea.AreaSize(i) / 1048576, "#0") & "MB)", Format(mArea.AreaSize(i) / 1024, "#0") & "KB)")

                    End If
                Next
            End If

            ' Whatever the operation, at least one area must end up selected. Otherwise an error
            ' is reported and False is returned.
            HaveArea = False

            For i = 0 To 8
                If mArea.SelectArea(i) Then
                    HaveArea = True
                    Exit For
                End If
            Next
            If Not HaveArea Then
                ReportError(Lang("无效区域", "Invalid area"), Lang("请先选择有效访问区域...", "Please select valid area to access."))
            End If
            Return HaveArea
        Catch ex As Exception
            ' Any exception ends in False without a report.
            Return False
        End Try


    End Function
    ''' <summary>
    ''' Chooses the data source for write-type operations and records it in mArea.ParFileName and
    ''' ParImgPrj. srcImage 0 means buffer.par in the buffer directory, 1 an image file and 2 a
    ''' project file; the same value indexes mDataSourceName for messages. In NoneBuffer mode, False
    ''' is returned when the named file is missing, does not parse, reports another kind or is not
    ''' version 1. In buffer mode these cases fall back to no source instead.
    ''' </summary>
    Private Function CalcAreaInfo_BeforeWrite() As Boolean

        Try
            Dim i As Integer
            Dim srcImage As Integer
            Dim srcImageName As String

            srcImage = 0
            srcImageName = ""
            Dim parImage As String
            parImage = mOpt.BufferPath & "\" & "buffer.par"

            ' In NoneBuffer mode data comes straight from a file: ImageName if it is set,
            ' otherwise ProjectName.
            If mOpt.NoneBuffer Then

                If mOpt.ImageName <> "" Then
                    srcImage = 1

                Else
                    srcImage = 2
                End If
                If mOpt.ImageName <> "" Then
                    srcImageName = mOpt.ImageName
                Else
                    srcImageName = mOpt.ProjectName
                End If
            Else
                srcImage = 0
                ' In buffer mode buffer.par is used only if it already exists; otherwise the name
                ' stays empty.
                If (My.Computer.FileSystem.FileExists(parImage)) Then
                    srcImageName = parImage
                Else
                    srcImageName = ""
                End If
            End If

            ' FileExists returns False for an empty name, so an unset name also lands in this
            ' branch.
            If Not My.Computer.FileSystem.FileExists(srcImageName) Then
                If mOpt.NoneBuffer Then
                    If srcImageName <> "" Then
                        ReportError(Lang("文件错误", "File error"), Lang("找不到指定的" & mDataSourceName(srcImage) & "文件(" & srcImageName & ")", "Can't find the specified " & mDataSourceName(srcImage) & " file."))
                    Else
                        ReportError(Lang("文件错误", "File error"), Lang("指定的" & mDataSourceName(srcImage) & "文件为空", "Can't find the specified " & mDataSourceName(srcImage) & " file."))
                    End If
                    Return False
                Else
                    srcImage = 0
                    srcImageName = ""

                End If

            Else

                Dim fsImg As System.IO.FileStream
                ' The file is opened read-only with shared read, and closed before each return
                ' below.
                fsImg = New System.IO.FileStream(srcImageName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
                clsImg.fsImg = fsImg
                clsImg.ImgAddress = 0    '由于此时还没有编码映像, 所以头信息地址为0
                If Not clsImg.GetImageInfo() Then
                    fsImg.Close()
                    If mOpt.NoneBuffer Then
                        ReportError(Lang("文件错误", "File error"), Lang("分析" & mDataSourceName(srcImage) & "文件数据失败!  非指定格式文件", "Parse the " & mDataSourceName(srcImage) & " file data failure."))
                        Return False
                    Else
                        srcImage = 0
                        srcImageName = ""
                    End If
                End If


                ' In NoneBuffer mode the header must report the same source kind as the one chosen
                ' above (1 for an image, 2 for a project).
                If mOpt.NoneBuffer And (clsImg.PartImageProject <> srcImage) Then
                    fsImg.Close()
                    ReportError(Lang("文件错误", "File error"), Lang("分析" & mDataSourceName(srcImage) & "文件数据失败!  非指定格式文件", "Parse the " & mDataSourceName(srcImage) & " file data failure."))
                    Return False

                End If

                If mOpt.NoneBuffer And (clsImg.Ver <> 1) Then
                    fsImg.Close()
                    ReportError(Lang("文件错误", "File error"), Lang("分析" & mDataSourceName(srcImage) & "文件数据失败!  非指定版本文件", "Parse the " & mDataSourceName(srcImage) & " file data failure."))
                    Return False
                End If
                fsImg.Close()
            End If

            mArea.ParFileName = srcImageName

            ' With an empty name every area gets 0; otherwise all nine get srcImage. In buffer
            ' mode srcImage is 0, so ParImgPrj stays 0 even when buffer.par exists. Only
            ' NoneBuffer mode therefore triggers the smallest-size ranges in CalcAreaInfo.
            For i = 0 To 8
                If srcImageName = "" Then
                    '
                    mArea.ParImgPrj(i) = 0

                Else
                    mArea.ParImgPrj(i) = srcImage
                End If
            Next

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Prepares the buffer files before a read. For each selected area it deletes that area's
    ''' BUFFERi.ini and the shared buffer.par, then resets buffer{i}.buf to mArea.BufferSize(i), so
    ''' the file length matches what CalcAreaInfo computed. Progress messages appear only in
    ''' MassMode. Returns False if the buffer directory is missing or resizing fails.
    ''' </summary>
    Public Function ClearAllBuffer_BeforeRead() As Boolean
        Dim i As Integer
        Dim fsBuf As System.IO.FileStream
        Dim BufferPath As String     '缓冲区路径
        Dim FPathName As String

        If mOpt.MassMode Then
            ReportStart("ReadFlash", Lang("清空缓冲区", "Clear Buffer"), Lang("正在清空所有区域的缓冲区为 00h …", "Cleraing all buffer for 00h."))
        End If

        If mOpt.BufferPath <> "" Then
            BufferPath = mOpt.BufferPath
        Else
            ' Without a configured path, the BUF folder under the base path is used.
            BufferPath = UP2013Module.ModuleDLL.gcBasePath & "\BUF"
        End If
        If Not System.IO.Directory.Exists(BufferPath) Then
            ReportError(Lang("清空失败", "Clear failure"), Lang("缓冲区目录不存在! 请重新安装主程序...", "Buffer directory does not exist! Please reinstall the application."))
            Return False
        End If


        i = 0
        Do While i <= 8
            If mArea.SelectArea(i) Then
                If mOpt.MassMode Then
                    ReportRunning(Lang("清空缓冲区 ", "Clear buffer ") & mAreaName(i) & " " & Ok.ToString & ".")
                End If
                FPathName = BufferPath & "\BUFFER" & i.ToString & ".ini"
                If System.IO.File.Exists(FPathName) Then
                    System.IO.File.Delete(FPathName)
                End If
                ' buffer.par is shared by all areas, so once the first selected area deletes it,
                ' later checks find nothing.
                FPathName = BufferPath & "\buffer.par"
                If System.IO.File.Exists(FPathName) Then
                    System.IO.File.Delete(FPathName)
                End If


                ' For example, area 0 uses buffer0.buf in the buffer directory.
                FPathName = BufferPath & "\buffer" & i.ToString & ".buf"

                fsBuf = New System.IO.FileStream(FPathName, IO.FileMode.OpenOrCreate, IO.FileAccess.Write)

                Try
                    ' Truncating to 0 first drops the old contents, so the following extension to
                    ' BufferSize keeps none of the old bytes.
                    fsBuf.SetLength(0)
                    fsBuf.SetLength(mArea.BufferSize(i))
                    fsBuf.Close()

                Catch ex As Exception
                    fsBuf.Close()
                    ReportError(Lang("清空失败", "Clear failure"), Lang("清空缓冲区失败 (例如磁盘空间不足)", "Clear buffer failure. "))
                    Return False
                End Try
            End If

            i = i + 1

        Loop
        If mOpt.MassMode Then
            ReportSuccess(Lang("清空成功", "Clear success"), Lang("清空缓冲区成功", "Clear buffer success."))
        End If
        Return True


    End Function

    ''' <summary>
    ''' Reads the 512-byte ExtCSD through clsDll into area 1's buffer file. If area 1 is not
    ''' selected there is nothing to do, and True is returned. It returns False on a cancel, a
    ''' result other than Res_OK, or any exception.
    ''' </summary>
    Private Function ReadEmmcExtcsd() As Boolean

        Try
            Dim ExtCsdData() As Byte
            Dim fsImg As System.IO.FileStream

            '操作返回
            Dim FRes As gRes
            '
            Dim WorkTimeOut As Integer

            Dim Tit1, Tit2 As String

            Dim imageSys As Integer

            Dim i As Integer

            '  10.192 应该只读一片 则循环片数无效
            i = 1

            If Not mArea.SelectArea(i) Then
                Return True
            End If

            If i = 0 Then
                Tit1 = Lang("正在读取", "Reading")
            Else
                Tit1 = ""
            End If
            If i = 0 Then
                Tit2 = mAreaName(i) & ", " & mArea.OperTips(i)
            Else
                Tit2 = mAreaName(i)
            End If

            ReportStart("ReadFlash", Tit1, Lang("正在读取 " & Tit2 & " ...", "Reading " & Tit2 & "."))
            ' UpdateBufferIni is called with a zero range and True before the read. It is called
            ' again with the area's range and False only after the data reaches the file, so a
            ' failed read never records a range.
            Call UpdateBufferIni(i, 0, 0, True)

            WorkTimeOut = 3000

            ' The pulse and timeout options plus a 3000 work timeout are sent first; a cancel
            ' result stops at once.
            FRes = clsDll.SetTimeout(mOpt.PulseNand, mOpt.TimeOutNand, WorkTimeOut)

            If isCancel(FRes) Then
                Return False
            End If

            ' ReDim with an upper bound of 511 gives 512 elements, the full ExtCSD size.
            ReDim ExtCsdData(511)

            FRes = clsDll.emmcReadExtCsd(ExtCsdData)

            If isCancel(FRes) Then
                Return False
            End If

            If FRes <> gRes.Res_OK Then
                ReportError(Lang("读取失败", "Read failure"), Lang("读取失败在 " & mAreaName(i) & "", "Read failure at " & mAreaName(i) & "."))
                Return False
            End If

            ' OpenOrCreate does not truncate, and the write starts at offset 0, so only the first
            ' 512 bytes of buffer1.buf are replaced; a longer file keeps its tail.
            fsImg = New System.IO.FileStream(mOpt.BufferPath & "\buffer" & i.ToString & ".buf", IO.FileMode.OpenOrCreate, IO.FileAccess.Write, IO.FileShare.Write)
            fsImg.Seek(0, IO.SeekOrigin.Begin)
            fsImg.Write(ExtCsdData, 0, ExtCsdData.Length)
            fsImg.Close()

            UpdateBufferIni(i, mArea.StartAddress(i), mArea.EndAddress(i), False)

            ' When parsing after read is enabled, clsImg's checksum and length are reset and the
            ' area range is set. The part is then encoded with code 224 + i (225 here) and
            ' imageSys 1.
            If mAppIni.enParseDataAfterRead Then
                imageSys = 1
                clsImg.CheckSum = 0
                clsImg.StartAddress = mArea.StartAddress(i)
                clsImg.EndAddress = mArea.EndAddress(i)
                clsImg.Length = 0
                clsImg.EncodePart(224 + i, imageSys)
            End If

            ReportSuccess(Lang("读取成功", "Read success"), Lang("读取成功在 " & mAreaName(i) & "", "Read success at " & mAreaName(i) & "."))

            Return True

        Catch ex As Exception
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Follows ReadEmmcExtcsd, with three differences. showtip controls Tit1, the array is
    ''' preloaded from row 0 of mExtCSD before the DLL call, and there is no parse step. Afterwards
    ''' the application settings are rebuilt and saved back to mAppIniFileName.
    ''' </summary>
    Private Function ReadEmmcExtcsdBySetting(ByVal showtip As Boolean) As Boolean

        Try
            Dim fsImg As System.IO.FileStream

            Dim ExtCsdData() As Byte
            '操作返回
            Dim FRes As gRes
            '
            Dim WorkTimeOut As Integer

            Dim Tit1, Tit2 As String
            Dim settings As AppIniStructure

            Dim i As Integer
            Dim i1 As Integer

            '  10.192 应该只读一片 则循环片数无效
            i = 1

            If Not mArea.SelectArea(i) Then
                Return True
            End If

            If showtip Then
                Tit1 = Lang("正在读取", "Reading")
            Else
                Tit1 = ""
            End If
            If i = 0 Then
                Tit2 = mAreaName(i) & ", " & mArea.OperTips(i)
            Else
                Tit2 = mAreaName(i)
            End If

            ReportStart("ReadFlash", Tit1, Lang("正在读取 " & Tit2 & " ...", "Reading " & Tit2 & "."))

            Call UpdateBufferIni(i, 0, 0, True)


            WorkTimeOut = 3000
            FRes = clsDll.SetTimeout(mOpt.PulseNand, mOpt.TimeOutNand, WorkTimeOut)

            If isCancel(FRes) Then
                Return False
            End If
            ReDim ExtCsdData(511)
            ' The 512 bytes of mExtCSD row 0 are copied into the array passed to emmcReadExtCsd.
            For i1 = 0 To 511
                ExtCsdData(i1) = mExtCSD(0, i1)
            Next i1
            FRes = clsDll.emmcReadExtCsd(ExtCsdData)

            If isCancel(FRes) Then
                Return False
            End If

            If FRes <> gRes.Res_OK Then
                ReportError(Lang("读取失败", "Read failure"), Lang("读取失败在 " & mAreaName(i) & "", "Read failure at " & mAreaName(i) & "."))
                Return False
            End If


            fsImg = New System.IO.FileStream(mOpt.BufferPath & "\buffer" & i.ToString & ".buf", IO.FileMode.OpenOrCreate, IO.FileAccess.Write, IO.FileShare.Write)
            fsImg.Seek(0, IO.SeekOrigin.Begin)
            fsImg.Write(ExtCsdData, 0, ExtCsdData.Length)
            fsImg.Close()

            UpdateBufferIni(i, mArea.StartAddress(i), mArea.EndAddress(i), False)


            settings = New AppIniStructure

            ' Defaults are filled first and the ini file is read over them. If that read fails it
            ' is tried once more, its result ignored, and the settings are saved either way.
            DefaultAppIni(settings, mDev, mOpt)
            If Not ReadAppIni(settings, mDev, mOpt, mAppIniFileName) Then
                ReadAppIni(settings, mDev, mOpt, mAppIniFileName)
            End If

            SaveAppIni(settings, mAppIniFileName)


            ReportSuccess(Lang("读取成功", "Read success"), Lang("读取成功在 " & mAreaName(i) & "", "Read success at " & mAreaName(i) & "."))

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Reads the ExtCSD the same way but does not touch the buffer file or UpdateBufferIni. The 512
    ''' bytes go into settings.ExtcsdComp, which is saved to the application ini file.
    ''' </summary>
    Private Function CompareEmmcExtcsdBySetting(ByVal showtip As Boolean) As Boolean

        Try
            Dim settings As AppIniStructure

            Dim i As Integer
            Dim ExtCsdData() As Byte
            Dim i1 As Integer
            '操作返回
            Dim FRes As gRes
            '
            Dim WorkTimeOut As Integer

            Dim Tit1, Tit2 As String


            '  10.192 应该只读一片 则循环片数无效
            i = 1

            If Not mArea.SelectArea(i) Then
                Return True
            End If

            If showtip Then
                Tit1 = Lang("正在读取", "Reading")
            Else
                Tit1 = ""
            End If
            If i = 0 Then
                Tit2 = mAreaName(i) & ", " & mArea.OperTips(i)
            Else
                Tit2 = mAreaName(i)
            End If

            ReportStart("ReadFlash", Tit1, Lang("正在读取 " & Tit2 & " ...", "Reading " & Tit2 & "."))


            WorkTimeOut = 3000
            FRes = clsDll.SetTimeout(mOpt.PulseNand, mOpt.TimeOutNand, WorkTimeOut)

            If isCancel(FRes) Then
                Return False
            End If


            ReDim ExtCsdData(511)
            For i1 = 0 To 511
                ExtCsdData(i1) = mExtCSD(0, i1)
            Next i1

            FRes = clsDll.emmcReadExtCsd(ExtCsdData)

            If isCancel(FRes) Then
                Return False
            End If


            If FRes <> gRes.Res_OK Then
                ReportError(Lang("读取失败", "Read failure"), Lang("读取失败在 " & mAreaName(i) & "", "Read failure at " & mAreaName(i) & "."))
                Return False
            End If


            settings = New AppIniStructure

            DefaultAppIni(settings, mDev, mOpt)
            If Not ReadAppIni(settings, mDev, mOpt, mAppIniFileName) Then
                ReadAppIni(settings, mDev, mOpt, mAppIniFileName)
            End If


            ' Array.Copy throws if ExtcsdComp holds fewer than 512 elements or is Nothing. The
            ' Catch then returns False, and nothing is saved.
            Array.Copy(ExtCsdData, settings.ExtcsdComp, 512)

            SaveAppIni(settings, mAppIniFileName)

            ReportSuccess(Lang("读取成功", "Read success"), Lang("读取成功在 " & mAreaName(i) & "", "Read success at " & mAreaName(i) & "."))

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function


End Class
