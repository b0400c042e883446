Imports UP2013Module
Imports System.IO
Imports System.Threading.Thread
Imports System.Math

Partial Friend Class ClassFlash

    '== 设备通用参数  ==============================================================================


    '电脑缓冲中的分区表文件信息
#Region "BUFFER 文件处理    (BufferFile.vb)"
    ''' <summary>
    ''' Always returns True. If the .ini file is missing or malformed, the ByRef addresses keep
    ''' whatever the caller passed in, and only the clamping below applies to them.
    ''' </summary>
    Public Function ReadBufferIni(ByVal area As Integer, ByRef startAddress As Long, ByRef endAddress As Long) As Boolean
        Dim FileName As String
        Dim s() As String
        Dim str, LAddr, HADDR As String
        Dim FileLen As Long

        ' For area 3 the path is BufferPath\BUFFER3.ini. The file must hold exactly two
        ' CRLF-separated lines, "StartAddress:<hex>" and "EndAddress:<hex>".
        FileName = mOpt.BufferPath & "\BUFFER" & area.ToString & ".ini"
        If System.IO.File.Exists(FileName) Then
            str = My.Computer.FileSystem.ReadAllText(FileName)
            s = Split(str, vbCrLf)
            HADDR = "StartAddress:" : LAddr = "EndAddress:"
            ' A trailing CRLF after the second line makes Split return three elements, so such a
            ' file is ignored. InStr accepts the prefix anywhere in the line, but Mid below
            ' assumes it starts at column 1.
            If s.Length = 2 And InStr(s(0), HADDR, CompareMethod.Text) > 0 And InStr(s(1), LAddr, CompareMethod.Text) > 0 Then
                ' The text after the prefix is parsed as hex via "&H". For example,
                ' "StartAddress:1000" gives 4096.
                startAddress = CLng("&H" & Mid(s(0), 1 + HADDR.Length, s(0).Length - HADDR.Length))
                endAddress = CLng("&H" & Mid(s(1), 1 + LAddr.Length, s(1).Length - LAddr.Length))
            End If
        End If

        FileName = mOpt.BufferPath & "\buffer" & area.ToString & ".buf"
        ' FileInfo.Length requires the .buf file to exist even when no .ini was found.
        FileLen = FileIO.FileSystem.GetFileInfo(FileName).Length
        ' A start address beyond the data falls back to 0, the beginning of the buffer.
        If startAddress >= FileLen Then startAddress = 0
        ' The end address is pulled back only when the buffer is at least 512 bytes. Example:
        ' length 1000 and end 0x1000 (4096) gives 999; with length 300 the end is left unchanged.
        If endAddress >= FileLen And FileLen > 511 Then endAddress = FileLen - 1
        Return True
    End Function

    ''' <summary>
    ''' Sets the file to exactly fileLen bytes. With recreate the old file is deleted first;
    ''' otherwise an existing file is truncated or extended in place. The FileStream is opened
    ''' outside the Try, so an open failure raises an exception rather than returning False.
    ''' </summary>
    Private Function UpdateBufferFile(ByVal fileName As String, ByVal fileLen As Long, ByVal recreate As Boolean) As Boolean
        Dim ef As FileStream
        If recreate And System.IO.File.Exists(fileName) Then System.IO.File.Delete(fileName)
        ef = New FileStream(fileName, IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
        Try
            ef.SetLength(fileLen)
            ef.Close()
            Return True
        Catch ex As Exception
            ef.Close()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Area 0 maps to BUFFER0.par and any area n &gt; 0 to BUFFER(n+1).par; for example, area 1
    ''' gives BUFFER2.par. The existing file is deleted, and both branches return True without
    ''' writing the passed lists.
    ''' </summary>
    Private Function UpdateBufferPar(ByVal creat As Boolean, ByVal area As Integer, ByVal aType As ArrayList, ByVal aStart As ArrayList, ByVal aEnd As ArrayList) As Boolean
        Dim i As Integer
        Dim fileName As String

        i = area : If i > 0 Then i += 1
        fileName = mOpt.BufferPath & "\BUFFER" & i.ToString & ".par"
        If System.IO.File.Exists(fileName) Then System.IO.File.Delete(fileName)
        If Not creat Then Return True

        Return True
    End Function

    ''' <summary>
    ''' Standard reflected CRC-32: polynomial EDB88320, start value all ones, final inversion. For
    ''' the ASCII bytes "123456789" the low 32 bits come out as CBF43926. With len 0 the loop is
    ''' skipped and Not(-1) returns 0.
    ''' </summary>
    Public Function CalcCrc32(ByVal buf() As Byte, ByVal start As Integer, ByVal len As Integer) As Long
        Dim i As Integer, temp As Long
        ' The Integer literal &HFFFFFFFF is -1, so the Long starts with all 64 bits set. Only the
        ' low 32 bits are the CRC register; the upper bits depend on sign extension.
        Dim CrcResult As Long = &HFFFFFFFF
        For i = start To start + len - 1
            temp = buf(i)
            ' The local variable CrcResult shadows the method of the same name, so Me. is needed
            ' to call the per-byte routine.
            CrcResult = Me.CrcResult(temp, &HEDB88320, CrcResult)
        Next
        ' Not flips all 64 bits. The result's low 32 bits are the checksum, and its upper bits
        ' follow from the sign-extended literals.
        CalcCrc32 = Not CrcResult
    End Function

    '8个BIT位处理
    Private Function CrcResult(ByVal data As Long, ByVal Genpoly As Long, ByVal CrcData As Long) As Long
        ' Folds one byte into the register with eight shift-and-conditional-XOR steps, least
        ' significant bit first.
        Dim tmp1 As Boolean, n As Integer

        CrcData = CrcData Xor data
        For n = 1 To 8
            tmp1 = CBool(CrcData And &H1)
            ' Clearing bit 0 before \ 2 makes the division exact even for negative values. The
            ' mask then keeps bits 0–30, which equals an unsigned 32-bit right shift by one.
            CrcData = ((CrcData And &HFFFFFFFE) \ 2) And &H7FFFFFFF
            ' The polynomial literal is a negative Integer that sign-extends to Long. Its low 32
            ' bits are still EDB88320, which is what the checksum relies on.
            If tmp1 Then CrcData = CrcData Xor Genpoly
        Next
        CrcResult = CrcData
    End Function

#End Region

#Region "把BUFFER中的各区分解  是否删除   (BufferFile.vb)"
    ''' <summary>
    ''' Reads BufferPath\buffer.par and splits its records by type into the nine partition arrays.
    ''' Returns False with a status message when the file is missing or its header fails the checks.
    ''' </summary>
    Private Function DecodeBufferParFile() As Boolean
        Dim FileName As String
        Dim fr As System.IO.FileStream
        Dim sAddr As ArrayList = New ArrayList   '数据开始地址
        Dim sAttr As ArrayList = New ArrayList   '数据结束地址
        Dim sType As ArrayList = New ArrayList   '块类型
        Dim sData As ArrayList = New ArrayList   '数据属性在前面的数据地址数组
        Dim sLen As ArrayList = New ArrayList    '数据长度
        Dim dim1(8) As Integer
        Dim pt() As Long, idx As Integer
        Dim sType_i, sAttr_i, sLen_i As Integer, sData_i As Long, sAddr_i As Long
        Dim i, j, k As Integer, idxEnd, idxStart, ii As Integer
        Try
            FileName = mOpt.BufferPath + "\buffer.par"
            If Not System.IO.File.Exists(FileName) Then
                ReportRunning(Lang("找不到指定分区表文件, 按全容量编程", "Can't find the specified partition table file."))
                Return False
            End If
            ReportRunning(Lang("正在打开指定分区表文件", "Load the partition table file."))
            fr = New System.IO.FileStream(FileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
            ' clsImg decodes from whatever stream is attached to fsImg, so this assignment must
            ' come before DecodePartInit and DecodePart.
            clsImg.fsImg = fr
            If Not clsImg.DecodePartInit() Then
                ReportRunning(Lang("指定分区表文件格式错误", "Open the partition table file format error."))
                fr.Close()
                Return False
            End If
            If clsImg.Ver <> 1 Then
                ReportRunning(Lang("指定分区表文件格式错误", "Open the partition table file format error."))
                fr.Close()
                Return False
            End If
            If clsImg.PartImageProject <> 0 Then
                ReportRunning(Lang("指定分区表文件非分区表", "The specified file is non-partition table."))
                fr.Close()
                Return False
            End If

            Try
                '获取分区表信息
                For ii = 0 To 8
                    dim1(ii) = 0
                Next
                ' DecodePart returning False ends the list normally unless DecodeError is set, in
                ' which case the file counts as corrupt.
                While True
                    If Not clsImg.DecodePart(sType_i, sLen_i) Then
                        If clsImg.DecodeError Then
                            ReportRunning(Lang("指定分区表文件格式错误", "Open the partition table file format error."))
                            fr.Close()
                            Return False
                        End If
                        Exit While
                    End If
                    ' Record types must lie in 224..232. Any other type overflows dim1 and is
                    ' caught below, which shows a message box and returns False.
                    dim1(sType_i - 224) += 1
                    sType.Add(sType_i)
                    ' sData receives DecodePart's second output and sLen receives clsImg.Length;
                    ' the names do not match the contents.
                    sData.Add(sLen_i)
                    sLen.Add(clsImg.Length)
                    sAddr.Add(clsImg.StartAddress)
                    sAttr.Add(clsImg.EndAddress)
                    ' Moves past the current record by a fixed 32 before the next DecodePart.
                    clsImg.ImgAddress += 32
                End While
                fr.Close()

                ' idxEnd carries over between types, so each type's scan resumes where the
                ' previous one stopped.
                idxStart = 0 : idxEnd = 0
                For i = 0 To 8
                    If dim1(i) = 0 Then
                        ReDim pt(0)
                    Else
                        ' Six Longs per record: record index, type, sData value, length, device
                        ' start address, device end address. Two USER records give 12 elements.
                        ReDim pt(dim1(i) * 6 - 1)
                        idxStart = idxEnd
                        '取得USER的分区的数据
                        For j = idxEnd To sData.Count - 1
                            sType_i = CInt(sType(j))
                            ' Stops at the first record of another type. Records must therefore
                            ' appear grouped by ascending type; otherwise rows for a later or
                            ' repeated group stay zero.
                            If sType_i <> 224 + i Then Exit For
                            pt((j - idxStart) * 6) = j
                            pt((j - idxStart) * 6 + 1) = CLng(sType(j)) '块类型
                            pt((j - idxStart) * 6 + 2) = CLng(sData(j)) '数据所在分区表的地址
                            pt((j - idxStart) * 6 + 3) = CLng(sLen(j))  '数据长度
                            pt((j - idxStart) * 6 + 4) = CLng(sAddr(j)) '数据开始器件地址
                            pt((j - idxStart) * 6 + 5) = CLng(sAttr(j)) '数据结束器件地址

                            idxEnd = j + 1
                        Next
                    End If
                    ' The offset by one sends i = 0 (type 224) to Case Else, that is mPtUSER.
                    ' Types 225..232 go to ECSD, BOOT1, BOOT2, RPMB and GPP1..GPP4 in that order.
                    Select Case i - 1
                        Case 0
                            ' A length of 1 arises only from a type with no records, since a
                            ' filled pt has at least 6 elements. The target then becomes a single
                            ' zero element.
                            If pt.Length = 1 Then
                                ReDim mPtECSD(0)
                            Else
                                ReDim mPtECSD(pt.Length - 1)
                                Array.Copy(pt, mPtECSD, pt.Length)
                            End If
                        Case 1
                            If pt.Length = 1 Then
                                ReDim mPtBOOT1(0)
                            Else
                                ReDim mPtBOOT1(pt.Length - 1)
                                Array.Copy(pt, mPtBOOT1, pt.Length)
                            End If
                        Case 2
                            If pt.Length = 1 Then
                                ReDim mPtBOOt2(0)
                            Else
                                ReDim mPtBOOt2(pt.Length - 1)
                                Array.Copy(pt, mPtBOOt2, pt.Length)
                            End If
                        Case 3
                            If pt.Length = 1 Then
                                ReDim mPtRPMB(0)
                            Else
                                ReDim mPtRPMB(pt.Length - 1)
                                Array.Copy(pt, mPtRPMB, pt.Length)
                            End If
                        Case 4
                            If pt.Length = 1 Then
                                ReDim mPtGPP1(0)
                            Else
                                ReDim mPtGPP1(pt.Length - 1)
                                Array.Copy(pt, mPtGPP1, pt.Length)
                            End If
                        Case 5
                            If pt.Length = 1 Then
                                ReDim mPtGPP2(0)
                            Else
                                ReDim mPtGPP2(pt.Length - 1)
                                Array.Copy(pt, mPtGPP2, pt.Length)
                            End If
                        Case 6
                            If pt.Length = 1 Then
                                ReDim mPtGPP3(0)
                            Else
                                ReDim mPtGPP3(pt.Length - 1)
                                Array.Copy(pt, mPtGPP3, pt.Length)
                            End If
                        Case 7
                            If pt.Length = 1 Then
                                ReDim mPtGPP4(0)
                            Else
                                ReDim mPtGPP4(pt.Length - 1)
                                Array.Copy(pt, mPtGPP4, pt.Length)

                            End If
                        Case Else
                            If pt.Length = 1 Then
                                ReDim mPtUSER(0)
                            Else
                                ReDim mPtUSER(pt.Length - 1)
                                Array.Copy(pt, mPtUSER, pt.Length)
                            End If
                    End Select
                Next
                Return True
            Catch eer As Exception
                MsgBox(eer.ToString)
                fr.Close() : Return False
            End Try

        Catch ex As Exception
            ' Reached mainly when opening the file throws; returns False without any status
            ' message.
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Runs the same header checks as DecodeBufferParFile on a stream the caller already opened.
    ''' The stream is not closed here on failure, so the caller keeps ownership. Messages are
    ''' reported only when reinfo is set.
    ''' </summary>
    Private Function DecodePartInit(ByVal fr As System.IO.FileStream, ByVal reinfo As Boolean) As Boolean

        If reinfo Then ReportRunning(Lang("正在打开指定分区表文件", "Load the partition table file."))

        clsImg.fsImg = fr
        If Not clsImg.DecodePartInit() Then
            If reinfo Then ReportRunning(Lang("指定分区表文件格式错误", "Open the partition table file format error."))
            Return False
        End If
        If clsImg.Ver <> 1 Then
            If reinfo Then ReportRunning(Lang("指定分区表文件格式错误", "Open the partition table file format error."))
            Return False
        End If
        If clsImg.PartImageProject <> 0 Then
            If reinfo Then ReportRunning(Lang("指定文件非分区表", "The specified file is non-partition table."))
            Return False
        End If

        ' SizeAll / (1024 * 1024) is floating-point division, so 3145728 bytes prints as 3 and
        ' 1572864 bytes as 1.5.
        If reinfo Then ReportRunning(Lang("分区表指定缓冲区大小为 ", "The partition table specifies a buffer size is ") + CStr(clsImg.SizeAll / (1024 * 1024)) + "MB")

        Return True
    End Function


    ''' <summary>
    ''' Re-encodes every record of the image at the hard-coded path into BufferPath\bufferTest.par.
    ''' The output file is truncated to zero length first.
    ''' </summary>
    Private Sub DecodePartByImageTest()
        Dim fs As FileStream, fb As FileStream, cls As ClassImage
        Dim sType_i, sLen_i As Int32
        fs = New System.IO.FileStream("G:\TestData\IMG.img", IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        fb = New System.IO.FileStream(mOpt.BufferPath + "\bufferTest.par", IO.FileMode.OpenOrCreate, IO.FileAccess.Write, IO.FileShare.Write)
        fb.SetLength(0)

        clsImg.fsImg = fs
        clsImg.DecodePartInit()

        cls = New ClassImage
        cls.Dev = mDev
        cls.Opt = mOpt
        cls.fsImg = fb
        cls.Ver = clsImg.Ver
        ' PartImageProject 0 and a copied Ver let the output pass the Ver = 1 and PartImageProject
        ' = 0 checks of the .par readers, provided the source image is version 1.
        cls.PartImageProject = 0
        cls.Info = clsImg.Info
        cls.EncodePartInit()



        ' Each decoded record's checksum, length and address range are copied to the writer before
        ' EncodePart emits the same type and second value.
        While clsImg.DecodePart(sType_i, sLen_i)
            cls.CheckSum = clsImg.CheckSum
            cls.Length = clsImg.Length
            cls.StartAddress = clsImg.StartAddress
            cls.EndAddress = clsImg.EndAddress
            cls.EncodePart(sType_i, sLen_i)
            ' Steps the source position by the record's Length here, whereas the .par readers step
            ' by a fixed 32.
            clsImg.ImgAddress += clsImg.Length
        End While


        fs.Close()
        fb.Flush() : fb.Close()
        cls = Nothing
    End Sub


    ''' <summary>
    ''' Same parse and grouping as DecodeBufferParFile, with two differences. Errors during grouping
    ''' return False without a message box. On success it also calls UpdateBufferPar, which deletes
    ''' BUFFER0.par.
    ''' </summary>
    Private Function DecodePartIniTest() As Boolean
        Dim FileName As String
        Dim fr As System.IO.FileStream
        Dim sAddr As ArrayList = New ArrayList   '数据开始地址
        Dim sAttr As ArrayList = New ArrayList   '数据结束地址
        Dim sType As ArrayList = New ArrayList   '块类型
        Dim sData As ArrayList = New ArrayList   '数据属性在前面的数据地址数组
        Dim sLen As ArrayList = New ArrayList    '数据长度
        Dim dim1(8) As Integer
        Dim pt() As Long, idx As Integer
        Dim sType_i, sAttr_i, sLen_i As Integer, sData_i As Long, sAddr_i As Long
        Dim i, j, k As Integer, idxEnd, idxStart, ii As Integer
        Try
            FileName = mOpt.BufferPath + "\buffer.par"
            If Not System.IO.File.Exists(FileName) Then
                ReportRunning(Lang("找不到指定分区表文件, 按全容量编程", "Can't find the specified partition table file."))
                Return False
            End If
            ReportRunning(Lang("正在打开指定分区表文件", "Load the partition table file."))
            fr = New System.IO.FileStream(FileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
            clsImg.fsImg = fr
            If Not clsImg.DecodePartInit() Then
                ReportRunning(Lang("指定分区表文件格式错误", "Open the partition table file format error."))
                fr.Close()
                Return False
            End If
            If clsImg.Ver <> 1 Then
                ReportRunning(Lang("指定分区表文件格式错误", "Open the partition table file format error."))
                fr.Close()
                Return False
            End If
            If clsImg.PartImageProject <> 0 Then
                ReportRunning(Lang("指定分区表文件非分区表", "The specified file is non-partition table."))
                fr.Close()
                Return False
            End If

            Try
                '获取分区表信息
                For ii = 0 To 8
                    dim1(ii) = 0
                Next
                While True
                    If Not clsImg.DecodePart(sType_i, sLen_i) Then
                        If clsImg.DecodeError Then
                            ReportRunning(Lang("指定分区表文件格式错误", "Open the partition table file format error."))
                            fr.Close()
                            Return False
                        End If
                        Exit While
                    End If
                    dim1(sType_i - 224) += 1
                    sType.Add(sType_i)
                    sData.Add(sLen_i)
                    sLen.Add(clsImg.Length)
                    sAddr.Add(clsImg.StartAddress)
                    sAttr.Add(clsImg.EndAddress)
                    clsImg.ImgAddress += 32
                End While
                fr.Close()

                idxStart = 0 : idxEnd = 0
                For i = 0 To 8
                    If dim1(i) = 0 Then
                        ReDim pt(0)
                    Else
                        ReDim pt(dim1(i) * 6 - 1)
                        idxStart = idxEnd
                        '取得USER的分区的数据
                        For j = idxEnd To sData.Count - 1
                            sType_i = CInt(sType(j))
                            If sType_i <> 224 + i Then Exit For
                            pt((j - idxStart) * 6) = j
                            pt((j - idxStart) * 6 + 1) = CLng(sType(j)) '块类型
                            pt((j - idxStart) * 6 + 2) = CLng(sData(j)) '数据所在分区表的地址
                            pt((j - idxStart) * 6 + 3) = CLng(sLen(j))  '数据长度
                            pt((j - idxStart) * 6 + 4) = CLng(sAddr(j)) '数据开始器件地址
                            pt((j - idxStart) * 6 + 5) = CLng(sAttr(j)) '数据结束器件地址

                            idxEnd = j + 1
                        Next
                    End If
                    Select Case i - 1
                        Case 0
                            If pt.Length = 1 Then
                                ReDim mPtECSD(0)
                            Else
                                ReDim mPtECSD(pt.Length - 1)
                                Array.Copy(pt, mPtECSD, pt.Length)
                            End If
                        Case 1
                            If pt.Length = 1 Then
                                ReDim mPtBOOT1(0)
                            Else
                                ReDim mPtBOOT1(pt.Length - 1)
                                Array.Copy(pt, mPtBOOT1, pt.Length)
                            End If
                        Case 2
                            If pt.Length = 1 Then
                                ReDim mPtBOOt2(0)
                            Else
                                ReDim mPtBOOt2(pt.Length - 1)
                                Array.Copy(pt, mPtBOOt2, pt.Length)
                            End If
                        Case 3
                            If pt.Length = 1 Then
                                ReDim mPtRPMB(0)
                            Else
                                ReDim mPtRPMB(pt.Length - 1)
                                Array.Copy(pt, mPtRPMB, pt.Length)
                            End If
                        Case 4
                            If pt.Length = 1 Then
                                ReDim mPtGPP1(0)
                            Else
                                ReDim mPtGPP1(pt.Length - 1)
                                Array.Copy(pt, mPtGPP1, pt.Length)
                            End If
                        Case 5
                            If pt.Length = 1 Then
                                ReDim mPtGPP2(0)
                            Else
                                ReDim mPtGPP2(pt.Length - 1)
                                Array.Copy(pt, mPtGPP2, pt.Length)
                            End If
                        Case 6
                            If pt.Length = 1 Then
                                ReDim mPtGPP3(0)
                            Else
                                ReDim mPtGPP3(pt.Length - 1)
                                Array.Copy(pt, mPtGPP3, pt.Length)
                            End If
                        Case 7
                            If pt.Length = 1 Then
                                ReDim mPtGPP4(0)
                            Else
                                ReDim mPtGPP4(pt.Length - 1)
                                Array.Copy(pt, mPtGPP4, pt.Length)

                            End If
                        Case Else
                            If pt.Length = 1 Then
                                ReDim mPtUSER(0)
                            Else
                                ReDim mPtUSER(pt.Length - 1)
                                Array.Copy(pt, mPtUSER, pt.Length)
                            End If
                    End Select
                Next
                UpdateBufferPar(True, 0, sType, sAddr, sAttr)
                Return True
            Catch eer As Exception
                fr.Close() : Return False
            End Try

        Catch ex As Exception
            Return False

        End Try

    End Function


    '获取指定映象的固件信息
    Private Function GetImageInfo(ByVal fn As String, ByVal parImgPrj As Integer, ByRef imgStartAddr() As Long, ByRef imgEndAddr() As Long) As Boolean
        ' Opens image fn, validates it against the expected project kind and the device block
        ' size, and loads each area's size. It then turns every record of types 224..232 into
        ' block entries via GetBlockArray. On success the stream stays open and attached to
        ' clsImg.fsImg.
        Dim i, addr, ERASED_MEM_CONT, iEraseBlockSize As Integer
        Dim Len As String
        Dim imgAddr, iStart, iEnd, imgLen, startAddr, endAddr As Long
        Dim fsImage As System.IO.FileStream

        fsImage = New System.IO.FileStream(fn, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        clsImg.fsImg = fsImage
        clsImg.ImgAddress = 0

        If Not clsImg.GetImageInfo() Then
            fsImage.Close()
            ReportError(Lang("分析失败", "Parse failure"), Lang("分析文件数据失败!  非指定格式文件", "Parse filedata failure."))
            Return False
        End If
        ' mParFileName is recorded as soon as the header parses, before the project, version and
        ' block-size checks, so it is set even when those checks fail.
        mParFileName = fn

        If clsImg.PartImageProject <> parImgPrj Then
            fsImage.Close()
            ReportError(Lang("分析失败", "Parse failure"), Lang("分析文件数据失败!  非指定格式文件", "Parse filedata failure."))
            Return False
        End If
        mParImgPrj = parImgPrj
        If clsImg.Ver <> 1 Then
            fsImage.Close()
            ReportError(Lang("分析失败", "Parse failure"), Lang("分析文件数据失败!  非指定版本文件", "Parse filedata failure."))
            Return False
        End If

        ' The image's block size must equal the device's first NAND block size, because
        ' GetBlockArray later slices data by that same size.
        If clsImg.BlockSize <> mDev.SizeNandBlock(0) Then
            fsImage.Close()
            ReportError(Lang("分析失败", "Parse failure"), Lang("分析文件数据失败!  文件指定数据块大小不匹配当前器件块大小", "Parse filedata failure."))
            Return False
        End If

        iEraseBlockSize = mDev.SizeNandBlock(0)

        ' mAreaSize, imgStartAddr and imgEndAddr are each cleared for indexes 0..8 and must hold
        ' at least nine elements.
        Array.Clear(mAreaSize, 0, 9)
        Len = ""
        '取各区容量
        For i = 0 To 8
            clsImg.ImgAddress = 0
            ' String record 32+i holds area i's capacity in hex; "400000" becomes 4194304. A
            ' missing record leaves the size at 0.
            If clsImg.DecodePartString(32 + i, Len) Then
                mAreaSize(i) = CLng("&h" + Len)
            Else
                mAreaSize(i) = 0
            End If
        Next

        ERASED_MEM_CONT = 0
        Array.Clear(imgStartAddr, 0, 9)
        Array.Clear(imgEndAddr, 0, 9)
        For i = 0 To 8
            clsImg.ImgAddress = 0
            ' Each area search restarts from position 0. imgStartAddr(i) gets the start address of
            ' the first record found for that area.
            If clsImg.FindDecodePart(224 + i, ERASED_MEM_CONT) Then
                imgStartAddr(i) = clsImg.StartAddress
                Do While True
                    iStart = clsImg.StartAddress
                    iEnd = clsImg.EndAddress
                    If ERASED_MEM_CONT <> mEMMC(0).ERASED_MEM_CONT Then
                        imgLen = clsImg.Length
                    Else
                        imgLen = iEnd - iStart + 1
                    End If
                    ' For a .par project (0) the data address is the record's own device start
                    ' address. For a product image it is the current position inside the image
                    ' file.
                    If mParImgPrj = 0 Then      'image .par 文件
                        imgAddr = iStart
                    Else                        '普通产品文件
                        imgAddr = clsImg.ImgAddress
                    End If
                    startAddr = iStart : endAddr = iEnd
                    ' ERASED_MEM_CONT is passed to GetBlockArray as the data type stored for every
                    ' block of this record.
                    GetBlockArray(i, startAddr, endAddr, ERASED_MEM_CONT, imgAddr)

                    If mParImgPrj = 0 Then      'image .par 文件
                    Else                        '普通产品文件
                        ' Product images carry the record's data inline, so the position is moved
                        ' past it before the next search. For .par projects the position is left
                        ' unchanged.
                        clsImg.ImgAddress += clsImg.Length
                    End If
                    ' The end of an area's records is normal unless DecodeError is set, which
                    ' aborts the whole parse.
                    If Not clsImg.FindDecodePart(224 + i, ERASED_MEM_CONT) Then
                        If clsImg.DecodeError Then
                            fsImage.Close()
                            ReportError(Lang("分析失败", "Parse failure"), Lang("分析文件数据失败!  非指定格式文件", "Parse filedata failure."))
                            Return False
                        End If
                        Exit Do
                    End If
                Loop
            Else
                If clsImg.DecodeError Then
                    fsImage.Close()
                    ReportError(Lang("分析失败", "Parse failure"), Lang("分析文件数据失败!  非指定格式文件", "Parse filedata failure."))
                    Return False
                End If
            End If
        Next

        Return True
    End Function


    'MLC固件包在eMMC flash上的数据块信息(各区的开始和结束地址)
    Private Function GetBlockArray(ByVal i As Integer, ByVal addrStart As Long, ByVal addrEnd As Long, ByVal dataType As Integer, ByVal dataAddr As Long) As Boolean
        ' Appends the range [addrStart, addrEnd] of area i to the five per-area lists as
        ' block-sized pieces, each with its own data address.
        Dim imgLen As Integer = mDev.SizeNandBlock(0)
        Dim iStart As Long

        ' Step is evaluated once at loop entry, so shrinking imgLen for the last piece does not
        ' change the stride. If addrEnd < addrStart, nothing is added.
        For iStart = addrStart To addrEnd Step imgLen
            ' Only the final piece is shortened. Example with block 4096, start 0 and end 9999:
            ' pieces are 0–4095, 4096–8191 and 8192–9999 (length 1808).
            If iStart + imgLen > addrEnd Then imgLen = addrEnd - iStart + 1
            maDataType(i).Add(dataType)
            maDataAddr(i).Add(dataAddr)
            maDataLength(i).Add(imgLen)
            maStartAddr(i).Add(iStart)
            maEndAddr(i).Add(iStart + imgLen - 1)
            ' The data address moves in step with the device address, so the three pieces above
            ' get data offsets +0, +4096 and +8192 from the starting dataAddr.
            dataAddr += imgLen
        Next
        Return True
    End Function


#End Region


End Class
