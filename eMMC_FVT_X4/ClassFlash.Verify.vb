' Verifies eMMC areas against their expected contents for each of the low four bits set in Md, and
' separately checks selected EXT_CSD bytes. The two area verifiers open a partition file, let
' clsImg find each segment tagged for the area, and clip every segment to the area's address
' range. They then pass it to an eMmcFastVerify overload. Segments with decodePart 1 are compared
' against stream data, and the other segments against a block filled with the complement of the
' erased value. The chunk loops stop with an error when the DLL call fails or Md is zero after it.
' The EXT_CSD check compares masked bytes read from the device with the first 512 bytes of
' buffer1.buf and clears the Md bit of every mismatching device.
Imports UP2013Module
Imports UP2013Module.ModuleDLL
Imports UP2013Module.ModuleCommon
Imports UP2013DLL

Partial Friend Class ClassFlash

    '*********************************************
    'eMMC Operations
    ' Area disk

#Region "EMMC 函数"

#Region "eMMC Verify 函数"
    ''' <summary>
    ''' Verifies one area against the buffer file buffer{area}.buf, which is read at the segment's
    ''' device address rather than at its position in the partition file. The partition file only
    ''' supplies segment ranges and kinds. It returns True when the area is not selected, or when
    ''' the file has no segment for it and no decode error occurred.
    ''' </summary>
    Private Function VerifyEmmcArea_BufByPar(ByVal area As Integer) As Boolean
        Dim decodePart As Integer

        ' An unselected area counts as passed, so callers can loop over all areas without
        ' filtering.
        If Not mArea.SelectArea(area) Then Return True
        Dim addrRes, addrEnd, addrAreaEnd As Int64
        Dim acCode As Integer
        Dim addrBuffer As Int64
        Dim addrDownload As Int64
        Dim resDiv As Int64
        Dim resSec As Int32
        Dim blockSize As Integer
        Dim fsImage, fsBuffer As System.IO.FileStream
        Dim isSuccess As Boolean
        Dim pageSize As Integer
        Dim dataBuf() As Byte
        Dim bootEn As Byte
        Dim rs As gRes
        Dim addrNormal, addrAc As Int64
        Dim timeRemain As Integer
        Dim strName, strInfo As String
        Dim i As Integer

        addrDownload = mArea.StartAddress(area)
        addrAreaEnd = mArea.EndAddress(area)

        blockSize = mArea.BlockSize(area)
        pageSize = mDev.SizeNandPage(0)
        If area = 0 Then
            strName = Lang("正在校验", "Verifying")
        Else
            strName = ""
        End If
        If area = 0 Then
            strInfo = mAreaName(area) & ", " & mArea.OperTips(area)
        Else
            strInfo = mAreaName(area)
        End If
        ReportStart("VerifyFlash", strName, Lang("正在校验 " & strInfo & " ...b", "Verifying " & strInfo & "."))

        ' The timeout scales with block size: with TimeOutNand 100 and SizeNandBlock 262144, the
        ' result is 26214 plus 3000, giving 29214. The multiply is done before the integer divide.
        timeRemain = mOpt.TimeOutNand * mDev.SizeNandBlock(0) \ 1000 + 3000
        rs = clsDll.SetTimeout(mOpt.PulseNand, mOpt.TimeOutNand, timeRemain)
        If isCancel(rs) Then Return False

        ' With area 1 bootEn is 0, with area 2 it is 1, and with area 3 it is 2. Area 0 also gives
        ' 0.
        bootEn = 0
        If area > 0 Then
            bootEn = area - 1
        End If
        For i = 0 To 3
            ' 2 ^ i yields a Double (1, 2, 4, 8) that is narrowed to Integer. Bits of Md that are
            ' clear are skipped.
            acCode = 2 ^ i
            If (Md And acCode) = 0 Then Continue For
            ' And &H78 keeps bits 3–6 of the stored EXT_CSD[179] byte for index i and clears the
            ' low three bits, which then take bootEn. For example, stored &H48 with bootEn 1 sends
            ' &H49.
            rs = clsDll.emmcSelectArea((mExtCSD(i, 179) And &H78) Or bootEn, acCode)
            If isCancel(rs) Then Return False
        Next
        fsBuffer = New System.IO.FileStream(mOpt.BufferPath & "\buffer" & area.ToString & ".buf", IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        ' If the partition file cannot be opened, the buffer stream is closed before the exception
        ' propagates, so it is not left open.
        Try
            fsImage = New System.IO.FileStream(mArea.ParFileName, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read)
        Catch
            fsBuffer.Close()
            Throw
        End Try
        isSuccess = True
        ' Each byte is 255 minus the erased value. If ERASED_MEM_CONT is 0 the block is all FFh,
        ' which matches the label chosen in the summary below.
        ReDim dataBuf(blockSize - 1) : For i = 0 To blockSize - 1 : dataBuf(i) = 255 - mEMMC(0).ERASED_MEM_CONT : Next
        addrNormal = 0 : addrAc = 0

        ' clsImg scans the same stream opened here. Resetting ImgAddress makes the search start at
        ' the beginning of the file.
        clsImg.fsImg = fsImage
        clsImg.ImgAddress = 0

        ' The tag searched is &HE0 plus the area number, so area 2 looks for &HE2.
        If clsImg.FindDecodePart(&HE0 + area, decodePart) Then
            Do
                addrRes = clsImg.StartAddress
                addrEnd = clsImg.EndAddress
                ' Starting addrBuffer at the device start address keeps the buffer file offset
                ' equal to the device address.
                addrBuffer = clsImg.StartAddress
                resSec = 0
                ' A segment whose decodePart equals the erased value is not verified, but the loop
                ' still moves on to the next segment.
                isSuccess = decodePart <> mEMMC(0).ERASED_MEM_CONT

                If isSuccess Then
                    ' Segments lying wholly before the area start or after its end are skipped.
                    If addrEnd < addrDownload Then
                        isSuccess = False
                    ElseIf addrRes > addrAreaEnd Then
                        isSuccess = False
                    End If
                End If

                If isSuccess Then
                    ' This clips a segment that begins before the area. With the area at &H1000
                    ' and the segment at &H800, resDiv is &H800. The device start moves to &H1000
                    ' and the buffer offset moves by the same &H800, so both stay aligned.
                    If addrRes < addrDownload Then
                        resDiv = addrDownload - addrRes
                        addrRes = addrDownload
                        addrBuffer = addrBuffer + resDiv
                    End If
                    If addrEnd > addrAreaEnd Then addrEnd = addrAreaEnd
                End If

                If isSuccess Then
                    ' The counters use inclusive ranges, so 0 to &HFFFF adds 65536 bytes.
                    If decodePart = 1 Then
                        rs = eMmcFastVerify(fsBuffer, addrBuffer, addrRes, addrEnd, blockSize, pageSize, area)
                        addrNormal += addrEnd - addrRes + 1
                    Else
                        rs = eMmcFastVerify(dataBuf, addrRes, addrEnd, blockSize, pageSize, area)
                        addrAc += addrEnd - addrRes + 1
                    End If

                    ' The failure has already been reported inside eMmcFastVerify. Here both
                    ' streams are released before returning.
                    If rs <> gRes.gSuccess Then
                        fsBuffer.Close()
                        fsImage.Close()
                        Return False
                    End If
                End If

                ' ImgAddress is not advanced in this function, so stepping past the current
                ' segment depends on FindDecodePart alone.
                If Not clsImg.FindDecodePart(&HE0 + area, decodePart) Then
                    ' A failed search ends the loop normally unless the decoder flagged an error,
                    ' in which case the area fails.
                    If clsImg.DecodeError Then
                        fsBuffer.Close()
                        fsImage.Close()
                        ReportError(Lang("校验失败", "Verify failure"), Lang("校验失败在 " & mAreaName(area) & ", 解析文件错误", "Verify failure at " & mAreaName(area) & "."))
                        Return False
                    End If
                    Exit Do
                End If
            Loop

        Else
            ' No segment found: a decode error fails the area, while a clean file without data for
            ' the area logs a skip and passes.
            fsBuffer.Close()
            fsImage.Close()
            If clsImg.DecodeError Then
                ReportError(Lang("校验失败", "Verify failure"), Lang("校验失败在 " & mAreaName(area) & ", 解析文件错误", "Verify failure at " & mAreaName(area) & "."))
                Return False
            Else
                ReportRunning(Lang("忽略校验在 " & mAreaName(area) & ", 没有在文件中找到该区域的有效数据", "Ignore Verifyming " & mAreaName(area) & "."))
                Return True
            End If
        End If
        fsBuffer.Close()
        fsImage.Close()

        ' Only area 0 gets the size summary. Integer division by 1048576 truncates to whole MB, so
        ' 3,670,016 bytes shows as 3MB.
        If area = 0 Then
            If mEMMC(0).ERASED_MEM_CONT = 0 Then strInfo = "FFh " Else strInfo = "00h "
            mRep.Info = Lang("校验实际数据共 ", "Verify the actual data ") & CInt((addrNormal + addrAc) \ 1048576) & "MB (normal " & CInt(addrNormal \ 1048576) & "MB + " & strInfo & CInt(addrAc \ 1048576) & "MB)."
            mRep.Res = gRes.gAccess
            Report()
        End If
        ReportSuccess(Lang("校验成功", "Verify success"), Lang("校验成功在 " & mAreaName(area) & "", "Verify success at " & mAreaName(area) & "."))
        Return True
    End Function

    ''' <summary>
    ''' Verifies one area directly against the partition file. Each real-data segment is compared
    ''' from its own position in the file, given by ImgAddress, instead of from a separate buffer
    ''' file. Return values for an unselected or empty area match the buffer-based verifier.
    ''' </summary>
    Public Function VerifyEmmcArea_ImgPrj(ByVal area As Integer) As Boolean
        If Not mArea.SelectArea(area) Then Return True
        Dim addrRes, addrEnd, addrAreaEnd As Int64
        Dim acCode As Integer
        Dim addrBuffer As Int64
        Dim addrDownload As Int64
        Dim resDiv As Int64
        Dim resSec As Int32
        Dim blockSize As Integer
        Dim fsImage As System.IO.FileStream
        Dim isSuccess As Boolean
        Dim pageSize As Integer
        Dim dataBuf() As Byte
        Dim bootEn As Byte
        Dim rs As gRes
        Dim addrNormal, addrAc As Int64
        Dim timeRemain As Integer
        Dim strName, strInfo As String
        Dim i As Integer
        Dim decodePart As Integer

        addrDownload = mArea.StartAddress(area)
        addrAreaEnd = mArea.EndAddress(area)

        blockSize = mArea.BlockSize(area)
        pageSize = mDev.SizeNandPage(0)
        If area = 0 Then
            strName = Lang("正在校验", "Verifying")
        Else
            strName = ""
        End If
        If area = 0 Then
            strInfo = mAreaName(area) & ", " & mArea.OperTips(area)
        Else
            strInfo = mAreaName(area)
        End If
        ReportStart("VerifyFlash", strName, Lang("正在校验 " & strInfo & " …", "Verifying " & strInfo & "."))

        timeRemain = mOpt.TimeOutNand * mDev.SizeNandBlock(0) \ 1000 + 3000
        rs = clsDll.SetTimeout(mOpt.PulseNand, mOpt.TimeOutNand, timeRemain)
        If isCancel(rs) Then Return False

        bootEn = 0
        If area > 0 Then bootEn = area - 1
        For i = 0 To 3
            acCode = 2 ^ i
            If (Md And acCode) = 0 Then Continue For
            rs = clsDll.emmcSelectArea((mExtCSD(i, 179) And &H78) Or bootEn, acCode)
            If isCancel(rs) Then Return False
        Next
        fsImage = New System.IO.FileStream(mArea.ParFileName, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read)
        isSuccess = True
        ReDim dataBuf(blockSize - 1) : For i = 0 To blockSize - 1 : dataBuf(i) = 255 - mEMMC(0).ERASED_MEM_CONT : Next
        addrNormal = 0 : addrAc = 0

        clsImg.fsImg = fsImage
        clsImg.ImgAddress = 0

        If clsImg.FindDecodePart(&HE0 + area, decodePart) Then
            Do
                addrRes = clsImg.StartAddress
                addrEnd = clsImg.EndAddress
                ' The data source offset is the segment's position inside the image file, not its
                ' device address.
                addrBuffer = clsImg.ImgAddress
                If decodePart = 1 Then
                    resSec = clsImg.Length
                Else
                    resSec = 0
                End If
                isSuccess = decodePart <> mEMMC(0).ERASED_MEM_CONT

                If isSuccess Then
                    If addrEnd < addrDownload Then
                        isSuccess = False
                    ElseIf addrRes > addrAreaEnd Then
                        isSuccess = False
                    End If
                End If

                If isSuccess Then
                    If addrRes < addrDownload Then
                        resDiv = addrDownload - addrRes
                        addrRes = addrDownload
                        ' Clipping a segment that begins before the area also skips the same
                        ' number of bytes in the image file. A segment at &H800 in an area
                        ' starting at &H1000 reads from ImgAddress plus &H800.
                        addrBuffer += resDiv
                    End If
                    If addrEnd > addrAreaEnd Then addrEnd = addrAreaEnd
                End If

                If isSuccess Then
                    If decodePart = 1 Then
                        ' The same stream serves both clsImg's decoding and the data comparison.
                        ' The DLL call receives the explicit offset addrBuffer.
                        rs = eMmcFastVerify(fsImage, addrBuffer, addrRes, addrEnd, blockSize, pageSize, area)
                        addrNormal += addrEnd - addrRes + 1
                    Else
                        rs = eMmcFastVerify(dataBuf, addrRes, addrEnd, blockSize, pageSize, area)
                        addrAc += addrEnd - addrRes + 1
                    End If

                    If rs <> gRes.gSuccess Then
                        fsImage.Close()
                        Return False
                    End If
                End If

                ' ImgAddress is moved past the current segment for every segment, including
                ' skipped and fill segments, so the next search starts after it.
                clsImg.ImgAddress += clsImg.Length
                If Not clsImg.FindDecodePart(&HE0 + area, decodePart) Then
                    If clsImg.DecodeError Then
                        fsImage.Close()
                        ReportError(Lang("校验失败", "Verify failure"), Lang("校验失败在 " & mAreaName(area) & ", 解析文件错误", "Verify failure at " & mAreaName(area) & "."))
                        Return False
                    End If
                    Exit Do
                End If
            Loop

        Else
            fsImage.Close()
            If clsImg.DecodeError Then
                ReportError(Lang("校验失败", "Verify failure"), Lang("校验失败在 " & mAreaName(area) & ", 解析文件错误", "Verify failure at " & mAreaName(area) & "."))
                Return False
            Else
                ReportRunning(Lang("忽略校验在 " & mAreaName(area) & ", 没有在文件中找到该区域的有效数据", "Ignore Verifyming " & mAreaName(area) & "."))
                Return True
            End If
        End If
        fsImage.Close()

        If area = 0 Then
            If mEMMC(0).ERASED_MEM_CONT = 0 Then strInfo = "FFh " Else strInfo = "00h "
            mRep.Info = Lang("校验实际数据共 ", "Verify the actual data ") & CInt((addrNormal + addrAc) \ 1048576) & "MB (normal " & CInt(addrNormal \ 1048576) & "MB + " & strInfo & CInt(addrAc \ 1048576) & "MB)."
            mRep.Res = gRes.gAccess
            Report()
        End If
        ReportSuccess(Lang("校验成功", "Verify success"), Lang("校验成功在 " & mAreaName(area) & "", "Verify success at " & mAreaName(area) & "."))
        Return True
    End Function

    ''' <summary>
    ''' Walks the inclusive range addrStart..addrEnd in blockSize chunks and compares each chunk on
    ''' the device against the same fill buffer. Progress is reported per chunk as a percentage of
    ''' the whole area.
    ''' </summary>
    Private Function eMmcFastVerify(ByVal buf() As Byte, ByVal addrStart As Long, ByVal addrEnd As Long, ByVal blockSize As Integer, ByVal pageSize As Integer, ByVal area As Integer) As gRes
        Dim addr As Long = addrStart
        Dim res As gRes
        Dim cur As Int64

        ' A VB For loop evaluates its Step once, so shortening blockSize below does not change the
        ' stride.
        For cur = addr To addrEnd Step blockSize
            ' This shortens the last chunk. With start 0, end &H2FFFF and block &H20000, the
            ' second chunk at &H20000 gets &H2FFFF − &H20000 + 1, which is &H10000 bytes.
            If cur + blockSize > addrEnd Then blockSize = addrEnd - cur + 1
            res = clsDll.eMmcFastVerify(buf, cur, blockSize, pageSize, Md, Rmd)
            If isCancel(res) Then Return res
            ' This is called after every chunk with the chunk's address, not only when the chunk
            ' fails.
            ReportErrorMd(Lang("校验错误在 " & mAreaName(area) & ", 地址: ", "Verify error at " & mAreaName(area) & ", address ") & Hex(cur) & "h.")
            ' The run ends with gError when the DLL call fails or Md is zero after it. Cancel
            ' results were already passed back unchanged above.
            If res <> gRes.gSuccess OrElse Md = 0 Then
                ReportError(Lang("校验失败", "Program failure"), Lang("校验失败在 " & mAreaName(area) & "", "Verify failure at " & mAreaName(area) & " ."))
                Return gRes.gError
            Else
                ' Progress is measured against the whole area, not the segment. Chunk 50MB into a
                ' 100MB area shows 50, so the value jumps between segments.
                mRep.Prog = (cur - mArea.StartAddress(area)) * 100 / mArea.AreaSize(area)
                Report()
            End If
        Next
        Return gRes.gSuccess
    End Function
    ''' <summary>
    ''' Stream-based variant: each chunk is compared against data read from fs at addrBuffer. The
    ''' offset advances with each chunk so it stays in step with the device address.
    ''' </summary>
    Private Function eMmcFastVerify(ByVal fs As System.IO.FileStream, ByVal addrBuffer As Int64, ByVal addrStart As Long, ByVal addrEnd As Long, ByVal blockSize As Integer, ByVal pageSize As Integer, ByVal area As Integer) As gRes
        Dim addr As Long = addrStart
        Dim res As gRes
        Dim cur As Int64

        For cur = addr To addrEnd Step blockSize
            If cur + blockSize > addrEnd Then blockSize = addrEnd - cur + 1
            res = clsDll.eMmcFastVerify(fs, addrBuffer, cur, blockSize, pageSize, Md, Rmd)
            If isCancel(res) Then Return res
            ReportErrorMd(Lang("校验错误在 " & mAreaName(area) & ", 地址: ", "Verify error at " & mAreaName(area) & ", address ") & Hex(cur) & "h.")
            If res <> gRes.gSuccess OrElse Md = 0 Then
                ReportError(Lang("校验失败", "Verify failure"), Lang("校验失败在 " & mAreaName(area) & "", "Verify failure at " & mAreaName(area) & " ."))
                Return gRes.gError
            Else
                mRep.Prog = (cur - mArea.StartAddress(area)) * 100 / mArea.AreaSize(area)
                Report()
            End If
            ' Advancing after the shortened last chunk has no effect because the loop ends there.
            addrBuffer += blockSize
        Next
        Return gRes.gSuccess
    End Function
    ''' <summary>
    ''' Block-indexed variant: the device chunk is named by its block number, cur \ blockSize, with
    ''' a count of 1. For example, &amp;H40000 with block size &amp;H20000 is block 2.
    ''' </summary>
    Private Function eMmcFastVerifyBlock(ByVal buf() As Byte, ByVal addrStart As Long, ByVal addrEnd As Long, ByVal blockSize As Integer, ByVal pageSize As Integer, ByVal area As Integer) As gRes
        Dim addr As Long = addrStart
        Dim res As gRes
        Dim cur As Int64
        Dim cntBlock As Integer

        For cur = addr To addrEnd Step blockSize
            ' The index is taken before the last chunk is shortened, so a partial tail still gets
            ' the index of the block it starts in.
            cntBlock = cur \ blockSize
            If cur + blockSize > addrEnd Then blockSize = addrEnd - cur + 1
            res = clsDll.eMmcFastVerifyBlock(buf, cntBlock, 1, blockSize, pageSize, Md, Rmd)
            If isCancel(res) Then Return res
            ReportErrorMd(Lang("校验错误在 " & mAreaName(area) & ", 地址: ", "Verify error at " & mAreaName(area) & ", address ") & Hex(cur) & "h.")
            If res <> gRes.gSuccess OrElse Md = 0 Then
                ReportError(Lang("校验失败", "Program failure"), Lang("校验失败在 " & mAreaName(area) & "", "Verify failure at " & mAreaName(area) & " ."))
                Return gRes.gError
            Else
                mRep.Prog = (cur - mArea.StartAddress(area)) * 100 / mArea.AreaSize(area)
                Report()
            End If
        Next
        Return gRes.gSuccess
    End Function
    ''' <summary>
    ''' Block-indexed stream variant: cntBlockRaw locates the source block in fs from addrBuffer,
    ''' and cntBlock locates the device block from cur. Both use the full block size before the tail
    ''' is shortened.
    ''' </summary>
    Private Function eMmcFastVerifyBlock(ByVal fs As System.IO.FileStream, ByVal addrBuffer As Int64, ByVal addrStart As Long, ByVal addrEnd As Long, ByVal blockSize As Integer, ByVal pageSize As Integer, ByVal area As Integer) As gRes
        Dim addr As Long = addrStart
        Dim res As gRes
        Dim cur As Int64
        Dim cntBlockRaw, cntBlock As Integer

        For cur = addr To addrEnd Step blockSize
            cntBlockRaw = addrBuffer \ blockSize
            cntBlock = cur \ blockSize
            If cur + blockSize > addrEnd Then blockSize = addrEnd - cur + 1
            res = clsDll.eMmcFastVerifyBlock(fs, cntBlockRaw, cntBlock, 1, blockSize, pageSize, Md, Rmd)
            If isCancel(res) Then Return res
            ReportErrorMd(Lang("校验错误在 " & mAreaName(area) & ", 地址: ", "Verify error at " & mAreaName(area) & ", address ") & Hex(cur) & "h.")
            If res <> gRes.gSuccess OrElse Md = 0 Then
                ReportError(Lang("校验失败", "Program failure"), Lang("校验失败在 " & mAreaName(area) & "", "Verify failure at " & mAreaName(area) & " ."))
                Return gRes.gError
            Else
                mRep.Prog = (cur - mArea.StartAddress(area)) * 100 / mArea.AreaSize(area)
                Report()
            End If
            addrBuffer += blockSize
        Next
        Return gRes.gSuccess
    End Function

#End Region

    ''' <summary>
    ''' Checks EXT_CSD on each device selected in Md against the first 512 bytes of buffer1.buf. A
    ''' read failure or a mismatch on any enabled, masked byte clears that device's bit. The result
    ''' is True when any bit of Md remains set.
    ''' </summary>
    Private Function VerifyEmmcExtcsd() As Boolean
        Dim area As Integer = 1

        Dim dataBuf(), buf() As Byte
        Dim fsBuffer As System.IO.FileStream
        Dim mdAc As Integer
        Dim stepMd, i, iStart, iEnd As Integer
        Dim isSuccess As Boolean
        Dim res As gRes
        Dim timeRemain As Int32

        If Not mArea.SelectArea(area) Then Return True

        Try
            Dim strName, strInfo As String
            If area = 0 Then
                strName = Lang("正在校验", "Verifying")
            Else
                strName = ""
            End If
            If area = 0 Then
                strInfo = mAreaName(area) & ", " & mArea.OperTips(area)
            Else
                strInfo = mAreaName(area)
            End If
            ReportStart("ProgramFlash", strName, Lang("正在校验 " & strInfo & " ...", "Verifying " & strInfo & "."))

            ' EXT_CSD reads need no per-block scaling, so a fixed 3000 is used as the last timeout
            ' argument.
            timeRemain = 3000
            res = clsDll.SetTimeout(mOpt.PulseNand, mOpt.TimeOutNand, timeRemain)
            If isCancel(res) Then Return False

            ' The expected bytes are read once and the file is closed immediately. An open or read
            ' exception falls through to the Catch below and is reported as a failure.
            fsBuffer = New System.IO.FileStream(mOpt.BufferPath & "\buffer" & "1" & ".buf", IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
            ReDim dataBuf(511)
            fsBuffer.Seek(0, IO.SeekOrigin.Begin)
            fsBuffer.Read(dataBuf, 0, dataBuf.Length)
            fsBuffer.Close()
            mRep.Prog = 50 : Report()
            ReDim buf(511)

            ' Only indices 134 to 511 are candidates, so enabled indices below 134 are never
            ' compared.
            iStart = 134
            iEnd = 511
            For stepMd = 0 To 3
                mdAc = 2 ^ stepMd
                If (Md And mdAc) = 0 Then Continue For
                ' Setting Md to a single bit before the read makes emmcReadExtCsd return that one
                ' device's register.
                res = clsDll.emmcSetMd(mdAc)
                If isCancel(res) Then Return False
                res = clsDll.emmcReadExtCsd(buf)
                If isCancel(res) Then Return False
                If res <> gRes.gSuccess Then
                    Me.ReportErrorMd(stepMd, Lang("校验错误在 " & mAreaName(area) & "", "Verify error at " & mAreaName(area) & "."))
                    ' This clears the failed bit. For example, Md &H0F with mdAc 4 becomes &H0F
                    ' And &HFB, which is &H0B. The comparisons are skipped for this device.
                    Md = Md And (255 - mdAc)
                    Continue For
                End If

                For i = iStart To iEnd
                    If mAppIni.enExtcsd(i) = False Then Continue For
                    isSuccess = True
                    Select Case i
                        Case 179
                            ' Each listed byte is compared only under its mask: 179 bits 3–6, 177
                            ' bits 0–4, 173 bits 2 and 4, 171 bits 4, 6 and 7, and 162 bits 0–1.
                            If (buf(i) And &H78) <> (dataBuf(i) And &H78) Then isSuccess = False
                        Case 177
                            If (buf(i) And &H1F) <> (dataBuf(i) And &H1F) Then isSuccess = False
                        Case 173
                            If (buf(i) And &H14) <> (dataBuf(i) And &H14) Then isSuccess = False
                        Case 171
                            If (buf(i) And &HD0) <> (dataBuf(i) And &HD0) Then isSuccess = False
                        Case 162
                            If (buf(i) And &H3) <> (dataBuf(i) And &H3) Then isSuccess = False
                        ' Any other enabled index counts as matching, so enabling it in mAppIni
                        ' has no effect.
                        Case Else
                            isSuccess = True
                    End Select

                    If Not isSuccess Then
                        Me.ReportErrorMd(stepMd, Lang("校验错误在 ", "Verify error at ") & "EXT_CSD[" & i.ToString & "] " & Hex00(buf(i)) & "h <> " & Hex00(dataBuf(i)) & "h.")
                        ' Clearing an already cleared bit changes nothing, but every mismatching
                        ' byte is still reported on its own.
                        Md = Md And (255 - mdAc)
                    End If
                Next
            Next
            ' Any bit still set in Md counts as success, including bits above the four tested
            ' here.
            If Md > 0 Then
                ReportSuccess(Lang("校验成功", "Verify success"), Lang("校验成功在 " & mAreaName(area) & "", "Verify success at " & mAreaName(area) & "."))
                Return True
            Else
                ReportError(Lang("校验失败", "Verify failure"), Lang("校验失败在 " & mAreaName(area) & " ", "Verify failure at " & mAreaName(area) & "."))
                Return False
            End If


        Catch ex As Exception

            ' Any exception, including a missing buffer1.buf, ends as a verify failure for the
            ' area instead of propagating.
            ReportError(Lang("校验失败", "Verify failure"), Lang("校验失败在 " & mAreaName(area) & " ", "Verify failure at " & mAreaName(area) & "."))
            Return False

        End Try

    End Function
#End Region

End Class
