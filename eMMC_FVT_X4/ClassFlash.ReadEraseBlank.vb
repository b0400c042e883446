' Carries out per-area eMMC jobs for up to four sockets, each one a bit of the mask Md. The jobs
' are writing chosen extended CSD bytes, reading an area into a buffer file, erasing an area and
' checking that an area is blank. Each job first asks mArea.SelectArea whether the area is
' enabled, announces itself with ReportStart, sets the device timeout with SetTimeout, and then
' works through the area in chunks while Report publishes mRep.Prog. A socket whose ExtCSD write
' fails has its bit cleared from Md, and erase and blank checks pass Md and Rmd to the library,
' call ReportErrorMd, and fail as a whole when the call fails or Md ends up 0. Reads fill
' buffer<area>.buf under mOpt.BufferPath and may also encode each chunk through clsImg, while the
' ExtCSD writes take their bytes from buffer1.buf or from an image decoded by clsImg.
Imports System.IO
Imports UP2013DLL.ClassDll
Imports UP2013Module.ModuleDLL
Imports UP2013Module.ModuleCommon
Imports UP2013Module.ModuleSDK
Imports UP2013Module.ModuleLang
Imports ModuleApp.AppStringLang
Imports ModuleApp.AppInifile
Imports ModuleApp.AppIniStructure
Imports ModuleApp.EmmcInfoStructure
Imports ModuleApp.AreaInfoStructure

Partial Friend Class ClassFlash

    ''' <summary>
    ''' 回写ExtCsd
    ''' </summary>
    Private Function WriteEmmcExtcsd() As Boolean
        ' Area 1 is the area named in every report of this method; when SelectArea returns False
        ' nothing is written and True is returned.
        Dim area As Integer = 1
        If mArea.SelectArea(area) = False Then Return True
        Dim tmpStr As String
        If area = 0 Then
            tmpStr = Lang("正在编程", "Programming")
        Else
            tmpStr = ""
        End If
        Dim str As String
        If area = 0 Then
            str = mAreaName(area) & ", " & mArea.OperTips(area)
        Else
            str = mAreaName(area)
        End If
        ReportStart("ProgramFlash", tmpStr, Lang("正在编程 " & str & " ...", "Programming " & str & "."))

        Dim time As Integer
        Dim res As gRes
        ' A fixed 3000 is passed to SetTimeout here, unlike the reads, whose timeout grows with
        ' the block size.
        time = 1000 * 3
        res = clsDll.SetTimeout(mOpt.PulseNand, mOpt.TimeOutNand, time)
        If isCancel(res) Then Return False
        Dim buf(511) As Byte
        ' The first 512 bytes of buffer1.buf serve as the ExtCSD image, so buf(A) holds the value
        ' for byte A; FileMode.Open throws if the file is missing and the exception leaves this
        ' method.
        Dim fsBuf1 As New FileStream(mOpt.BufferPath & "\buffer1.buf", FileMode.Open, FileAccess.Read, FileShare.Read)
        fsBuf1.Seek(0, SeekOrigin.Begin)
        fsBuf1.Read(buf, 0, buf.Length)
        fsBuf1.Close()

        Dim card As Integer
        Dim R1, R2, N As Integer
        Dim bit As Integer
        Dim i As Integer

        ' Progress is set to 50 once, before any socket is written.
        mRep.Prog = 50
        Report()

        R1 = 134
        R2 = 511
        ' Socket n stands for bit 2^n of Md, e.g. socket 2 is bit 4; sockets already cleared from
        ' Md are skipped.
        For card = 0 To 3
            bit = 2 ^ card
            If (Md And bit) = 0 Then Continue For
            ' The socket's bit is passed to emmcSetMd before its ExtCSD writes, one socket at a
            ' time.
            res = clsDll.emmcSetMd(bit)
            If isCancel(res) Then Return False
            ' Bytes are scanned from 511 down to 134, so the enabled ones among the five writable
            ' bytes go out in the order 179, 177, 173, 171, 162; any other byte, even if enabled
            ' in enExtcsd, is never written.
            For A = R2 To R1 Step -1
                If mAppIni.enExtcsd(A) = False Then Continue For
                Select Case A
                    Case 162, 171, 173, 177, 179
                        res = clsDll.emmcWriteExtCsd(A, buf(A))
                        ReportSdk(card & ":  emmcWriteExtCsd:  " & res.ToString & ", extcsd(" & A & ")=" & Hex00(buf(A)))
                        If isCancel(res) Then Return False
                        If res <> gRes.PASS Then
                            ReportErrorMd(card, Lang("编程失败在 " & mAreaName(area) & "", "Program failure at " & mAreaName(area) & "."))
                            ' The failed socket is cleared from Md, e.g. for socket 1 the mask is
                            ' &HFF - 2 = &HFD; the loop over A still goes on writing the remaining
                            ' bytes to this socket.
                            Md = Md And (&HFFI - bit)
                        End If
                End Select
            Next A
        Next card

        ' One socket left in Md is enough for overall success, even when the others failed.
        If Md > 0 Then
            ReportSuccess(Lang("编程成功", "Program success"), Lang("编程成功在 " & mAreaName(area) & "", "Program success at " & mAreaName(area) & "."))
            Return True
        Else
            ReportError(Lang("编程失败", "Program failure"), Lang("编程失败在 " & mAreaName(area) & " ", "Program failure at " & mAreaName(area) & "."))
            Return False
        End If
    End Function


    ''' <summary>
    ''' Performs exactly the same steps as WriteEmmcExtcsd: same source file buffer1.buf, same
    ''' descending byte order, same handling of failed sockets.
    ''' </summary>
    Private Function WriteEmmcExtcsd_0922() As Boolean
        Dim area As Integer = 1
        If mArea.SelectArea(area) = False Then Return True
        Dim tmpStr As String
        If area = 0 Then
            tmpStr = Lang("正在编程", "Programming")
        Else
            tmpStr = ""
        End If
        Dim str As String
        If area = 0 Then
            str = mAreaName(area) & ", " & mArea.OperTips(area)
        Else
            str = mAreaName(area)
        End If
        ReportStart("ProgramFlash", tmpStr, Lang("正在编程 " & str & " ...", "Programming " & str & "."))

        Dim time As Integer
        Dim res As gRes
        time = 1000 * 3
        res = clsDll.SetTimeout(mOpt.PulseNand, mOpt.TimeOutNand, time)
        If isCancel(res) Then Return False
        Dim buf(511) As Byte
        Dim fsBuf1 As New FileStream(mOpt.BufferPath & "\buffer1.buf", FileMode.Open, FileAccess.Read, FileShare.Read)
        fsBuf1.Seek(0, SeekOrigin.Begin)
        fsBuf1.Read(buf, 0, buf.Length)
        fsBuf1.Close()

        Dim card As Integer
        Dim R1, R2, N As Integer
        Dim bit As Integer
        Dim i As Integer

        mRep.Prog = 50
        Report()

        R1 = 134
        R2 = 511
        For card = 0 To 3
            bit = 2 ^ card
            If (Md And bit) = 0 Then Continue For
            res = clsDll.emmcSetMd(bit)
            If isCancel(res) Then Return False
            For A = R2 To R1 Step -1
                If mAppIni.enExtcsd(A) = False Then Continue For
                Select Case A
                    Case 162, 171, 173, 177, 179
                        res = clsDll.emmcWriteExtCsd(A, buf(A))
                        ReportSdk(card & ":  emmcWriteExtCsd:  " & res.ToString & ", extcsd(" & A & ")=" & Hex00(buf(A)))
                        If isCancel(res) Then Return False
                        If res <> gRes.PASS Then
                            ReportErrorMd(card, Lang("编程失败在 " & mAreaName(area) & "", "Program failure at " & mAreaName(area) & "."))
                            Md = Md And (&HFFI - bit)
                        End If
                End Select
            Next A
        Next card

        If Md > 0 Then
            ReportSuccess(Lang("编程成功", "Program success"), Lang("编程成功在 " & mAreaName(area) & "", "Program success at " & mAreaName(area) & "."))
            Return True
        Else
            ReportError(Lang("编程失败", "Program failure"), Lang("编程失败在 " & mAreaName(area) & " ", "Program failure at " & mAreaName(area) & "."))
            Return False
        End If
    End Function


    ''' <summary>
    ''' Works like WriteEmmcExtcsd, but the 512 ExtCSD bytes come from the image file
    ''' mArea.ParFileName decoded through clsImg, and the bytes are written in ascending order.
    ''' </summary>
    Private Function WriteEmmcExtcsd_ImgPrj() As Boolean
        Dim decodeType As Integer
        Dim area As Integer = 1
        If mArea.SelectArea(area) = False Then Return True
        Dim tmpStr As String
        If area = 0 Then
            tmpStr = Lang("正在编程", "Programming")
        Else
            tmpStr = ""
        End If
        Dim str As String
        If area = 0 Then
            str = mAreaName(area) & ", " & mArea.OperTips(area)
        Else
            str = mAreaName(area)
        End If
        ReportStart("ProgramFlash", tmpStr, Lang("正在编程 " & str & " ...", "Programming " & str & "."))

        Dim time As Integer
        Dim res As gRes
        time = 1000 * 3
        res = clsDll.SetTimeout(mOpt.PulseNand, mOpt.TimeOutNand, time)
        If isCancel(res) Then Return False
        Dim fsImg As New FileStream(mArea.ParFileName, FileMode.Open, FileAccess.Read, FileShare.Read)
        Dim buf(511) As Byte

        ' The search starts at image offset 0 and looks for the part tagged 224 + area, here 225;
        ' after a hit the data is read from clsImg.ImgAddress, so that is where the part's bytes
        ' are taken from.
        clsImg.fsImg = fsImg
        clsImg.ImgAddress = 0
        If clsImg.FindDecodePart(224 + area, decodeType) Then
            ' Only decodeType 1 is programmed; any other type closes the file and skips the write,
            ' returning True.
            If decodeType <> 1 Then
                fsImg.Close()
                ReportRunning(Lang("忽略编程在 " & mAreaName(area) & ", 没有在文件中找到该区域的有效数据", "Ignore programming " & mAreaName(area) & "."))
                Return True
            End If
            '读入内存
            fsImg.Seek(clsImg.ImgAddress, SeekOrigin.Begin)
            fsImg.Read(buf, 0, buf.Length)
            fsImg.Close()
        Else
            fsImg.Close()
            ' A part that is not found is a failure only when clsImg flags a decode error;
            ' otherwise the area is taken as absent from the image and skipped with True.
            If clsImg.DecodeError Then
                ReportError(Lang("编程失败", "Program failure"), Lang("编程失败在 " & mAreaName(area) & ", 解析文件错误.", "Program failure at " & mAreaName(area) & "."))
                Return False
            Else
                ReportRunning(Lang("忽略编程在 " & mAreaName(area) & ", 没有在文件中找到该区域的有效数据", "Ignore programming " & mAreaName(area) & "."))
                Return True
            End If
        End If

        Dim card As Integer
        Dim R1, R2, N As Integer
        Dim bit As Integer
        Dim i As Integer

        mRep.Prog = 50
        Report()

        R1 = 134
        R2 = 511
        For card = 0 To 3
            bit = 2 ^ card
            If (Md And bit) = 0 Then Continue For
            res = clsDll.emmcSetMd(bit)
            If isCancel(res) Then Return False
            ' Ascending order here, so the enabled bytes are written as 162, 171, 173, 177, 179.
            For A = R1 To R2
                If mAppIni.enExtcsd(A) = False Then Continue For
                Select Case A
                    Case 162, 171, 173, 177, 179
                        res = clsDll.emmcWriteExtCsd(A, buf(A))
                        ReportSdk(card & ":  emmcWriteExtCsd:  " & res.ToString & ", extcsd(" & A & ")=" & Hex00(buf(A)))
                        If isCancel(res) Then Return False
                        If res <> gRes.PASS Then
                            ReportErrorMd(card, Lang("编程失败在 " & mAreaName(area) & "", "Program failure at " & mAreaName(area) & "."))
                            Md = Md And (&HFFI - bit)
                        End If
                End Select
            Next A
        Next card

        If Md > 0 Then
            ReportSuccess(Lang("编程成功", "Program success"), Lang("编程成功在 " & mAreaName(area) & "", "Program success at " & mAreaName(area) & "."))
            Return True
        Else
            ReportError(Lang("编程失败", "Program failure"), Lang("编程失败在 " & mAreaName(area) & " ", "Program failure at " & mAreaName(area) & "."))
            Return False
        End If
    End Function

    ''' <summary>
    ''' Reads one area from the device into buffer&lt;area&gt;.buf chunk by chunk. UpdateBufferIni
    ''' gets 0, 0, True before reading and the real range with False only after every chunk passed,
    ''' so a failed or cancelled read leaves the first call's values.
    ''' </summary>
    Private Function ReadEmmcArea(ByVal area As Integer) As Boolean
        If mArea.SelectArea(area) = False Then Return True
        Dim address_start As Long = mArea.StartAddress(area)
        Dim address_end As Long = mArea.EndAddress(area)
        Dim area_len As Long = mArea.AreaSize(area)
        Dim blockLen As Integer = mArea.BlockSize(area)
        Dim tmpStr As String
        If area = 0 Then
            tmpStr = Lang("正在读取", "Reading")
        Else
            tmpStr = ""
        End If
        Dim str As String
        If area = 0 Then
            str = mAreaName(area) & ", " & mArea.OperTips(area)
        Else
            str = mAreaName(area)
        End If
        ReportStart("ReadFlash", tmpStr, Lang("正在读取 " & str & " ...", "Reading " & str & "."))
        UpdateBufferIni(area, 0, 0, True)
        ' VB applies * before \: TimeOutNand 200 and block size 4096 give 819200 \ 1000 = 819,
        ' plus 3000 = 3819.
        Dim timeout As Integer = mOpt.TimeOutNand * mDev.SizeNandBlock(0) \ 1000 + 3000
        Dim res As gRes
        res = clsDll.SetTimeout(mOpt.PulseNand, mOpt.TimeOutNand, timeout)
        If isCancel(res) Then Return False
        Dim u As Byte
        ' Area 0 gives u = 0 and area n gives n - 1. The select value keeps bits 3 to 6 of byte
        ' 179 of socket 0's ExtCSD (mask &H78) and ORs u into the low bits, e.g. &H48 with area 2
        ' gives &H49.
        If area > 0 Then u = area - 1
        '选择分区
        res = clsDll.emmcSelectArea((mExtCSD(0, 179) And &B1111000) Or u)
        If isCancel(res) Then Return False
        Dim read As Long
        ' OpenOrCreate does not truncate, so an existing file keeps any bytes beyond those written
        ' in this run.
        Dim fs As New FileStream(mOpt.BufferPath & "\buffer" & area.ToString & ".buf", FileMode.OpenOrCreate, FileAccess.Write, FileShare.Write)
        Try
            Dim pageSize As Integer = mDev.SizeNandPage(0)
            Dim pageCount As Integer = 1
            Dim checksum As Long = 0
            ' VB fixes the step when the loop starts, so shortening blockLen only affects the last
            ' chunk: end &H27FF with blockLen &H1000 gives a final chunk at &H2000 of &H800 bytes.
            For read = address_start To address_end Step blockLen
                If read + blockLen > address_end Then blockLen = address_end - read + 1
                res = clsDll.ReadEmmc(fs, read, read, blockLen, pageSize, 1, pageCount)
                ' A pageCount above 1 after ReadEmmc is put back to 1 before it reaches
                ' EncodePart.
                If pageCount > 1 Then
                    pageCount = 1
                End If
                If isCancel(res) Then
                    fs.Close()
                    Return False
                End If
                ' Any result other than PASS stops the whole read and reports the chunk's start
                ' address in hex.
                If res <> gRes.PASS Then
                    fs.Close()
                    ReportError(Lang("读取失败", "Read failure"), Lang("读取失败在 " & mAreaName(area) & ", 地址: ", "Read failure at " & mAreaName(area) & ", address ") & Hex(read) & "h.")
                    Return False
                End If
                If mAppIni.enParseDataAfterRead Then '存储的数据为“解析后的数据”才解析
                    'Encode
                    clsImg.CheckSum = checksum
                    ' Length is set only to derive EndAddress: read &H1000 with length &H200
                    ' gives &H11FF. It is then zeroed, so the length EncodePart leaves moves
                    ' ImgAddress on to the next part.
                    clsImg.StartAddress = read
                    clsImg.Length = blockLen
                    clsImg.EndAddress = clsImg.StartAddress + clsImg.Length - 1
                    clsImg.Length = 0
                    ' The tag 224 + area is the same one FindDecodePart looks for in
                    ' WriteEmmcExtcsd_ImgPrj; for area 1 it is 225.
                    clsImg.EncodePart(224 + area, pageCount)
                    clsImg.ImgAddress += clsImg.Length
                End If
                ' Progress is the chunk's start relative to the area size: a chunk at &H8000 in an
                ' area of &H10000 bytes starting at 0 gives 50, so the last chunk shows less than
                ' 100.
                mRep.Prog = CSng(((read - address_start) * 100) / area_len)
                Report()
            Next read
            fs.Close()
            UpdateBufferIni(area, address_start, address_end, False)
            ReportSuccess(Lang("读取成功", "Read success"), Lang("读取成功在 " & mAreaName(area) & " ", "Read success at" & mAreaName(area) & "."))
            Return True
        Catch ex As Exception
            fs.Close()
            ReportError(Lang("读取失败", "Read failure"), Lang("读取失败在 " & mAreaName(area) & ", ", "Read failure at " & mAreaName(area) & ", ") & ex.Message)
            Return False
        End Try
    End Function

    'ReadNand + ReadEmmc
    Private Function ReadEmmcArea_Buf(ByVal area As Integer) As Boolean
        ' Follows ReadEmmcArea, but passes Md to the partition select, and on adapters other than
        ' VBGA169P reads each chunk into memory, writes it to the file at its own address and
        ' classifies it for EncodePart.
        If mArea.SelectArea(area) = False Then Return True
        Dim address_start As Long = mArea.StartAddress(area)
        Dim address_end As Long = mArea.EndAddress(area)
        Dim area_len As Long = mArea.AreaSize(area)
        Dim blockLen As Integer = mArea.BlockSize(area)
        Dim tmpStr As String
        If area = 0 Then
            tmpStr = Lang("正在读取", "Reading")
        Else
            tmpStr = ""
        End If
        Dim str As String
        If area = 0 Then
            str = mAreaName(area) & ", " & mArea.OperTips(area)
        Else
            str = mAreaName(area)
        End If
        ReportStart("ReadFlash", tmpStr, Lang("正在读取 " & str & " ...", "Reading " & str & "."))
        UpdateBufferIni(area, 0, 0, True)
        Dim timeout As Integer = mOpt.TimeOutNand * mDev.SizeNandBlock(0) \ 1000 + 3000
        Dim res As gRes
        res = clsDll.SetTimeout(mOpt.PulseNand, mOpt.TimeOutNand, timeout)
        If isCancel(res) Then Return False
        Dim u As Byte
        If area > 0 Then u = area - 1
        '选择分区
        res = clsDll.emmcSelectArea((mExtCSD(0, 179) And &B1111000) Or u, Me.Md)
        If isCancel(res) Then Return False
        Dim read As Long
        Dim fs As New FileStream(mOpt.BufferPath & "\buffer" & area.ToString & ".buf", FileMode.OpenOrCreate, FileAccess.Write, FileShare.Write)
        Try
            Dim pageSize As Integer = mDev.SizeNandPage(0)
            Dim pageCount As Integer = 1
            Dim checksum As Long = 0
            Dim isVBGA As Boolean = False
            ' The VBGA169P adapter reads straight into the buffer file. Other adapters read
            ' into buf, classify its content and then write it to the buffer file.
            If mDev.Adapter = "VBGA169P" Then
                isVBGA = True
            End If
            '读出数据并写入缓存
            Dim buf(blockLen - 1) As Byte
            ' buf is sized from the first blockLen, the largest chunk, so the shorter last chunk
            ' fits. IsTag1 records a 0 byte, IsTag2 an &HFF byte, and IsGo mixed content.
            Dim IsTag1 As Boolean
            Dim IsTag2 As Boolean
            Dim IsGo As Boolean
            Dim i As Integer
            For read = address_start To address_end Step blockLen
                If read + blockLen > address_end Then blockLen = address_end - read + 1
                If isVBGA = True Then
                    '读出部分数据到缓存文件
                    res = clsDll.ReadEmmc(fs, read, read, blockLen, pageSize, 1, pageCount)
                Else
                    '读出部分数据到缓冲
                    res = clsDll.ReadNand(buf, read, blockLen, pageSize, 1)
                    ' The flags are reset for every chunk, so each chunk is classified on its own.
                    IsTag1 = False : IsTag2 = False : IsGo = False
                    '解析部分数据
                    For i = 0 To blockLen - 1
                        ' The scan stops at the first byte that is neither 0 nor &HFF, or once
                        ' both 0 and &HFF have appeared; in these single-line Ifs, Exit For
                        ' belongs to the Then part.
                        Select Case buf(i)
                            Case 0 : IsTag1 = True : If IsTag2 Then IsGo = True : Exit For
                            Case &HFF : IsTag2 = True : If IsTag1 Then IsGo = True : Exit For
                            Case Else : IsGo = True : Exit For
                        End Select
                    Next i
                    ' Mixed data gives 1, a chunk of only zeros gives 0, and a chunk of only &HFF
                    ' gives &HFF; e.g. 00 00 FF stops at the third byte with 1.
                    If IsGo Then
                        pageCount = 1
                    ElseIf IsTag1 Then
                        pageCount = 0
                    Else
                        pageCount = &HFF
                    End If
                    ' The chunk is stored at the file offset equal to its device address, so the
                    ' file mirrors the device layout; a failed read writes nothing and is reported
                    ' below.
                    If res = gRes.PASS Then
                        fs.Seek(read, SeekOrigin.Begin)
                        fs.Write(buf, 0, blockLen)
                    End If
                End If
                If isCancel(res) Then
                    fs.Close()
                    Return False
                End If
                If res <> gRes.PASS Then
                    fs.Close()
                    ReportError(Lang("读取失败", "Read failure"), Lang("读取失败在 " & mAreaName(area) & ", 地址: ", "Read failure at " & mAreaName(area) & ", address ") & Hex(read) & "h.")
                    Return False
                End If
                If mAppIni.enParseDataAfterRead Then '存储的数据为“解析后的数据”才解析
                    'Encode
                    clsImg.CheckSum = checksum
                    ' Same EndAddress derivation as in ReadEmmcArea, but the value handed to
                    ' EncodePart is the classification of this chunk.
                    clsImg.StartAddress = read
                    clsImg.Length = blockLen
                    clsImg.EndAddress = clsImg.StartAddress + clsImg.Length - 1
                    clsImg.Length = 0
                    clsImg.EncodePart(224 + area, pageCount)
                    clsImg.ImgAddress += clsImg.Length
                End If
                mRep.Prog = CSng(((read - address_start) * 100) / area_len)
                Report()
            Next read
            fs.Close()
            UpdateBufferIni(area, address_start, address_end, False)
            ReportSuccess(Lang("读取成功", "Read success"), Lang("读取成功在 " & mAreaName(area) & " ", "Read success at" & mAreaName(area) & "."))
            Return True
        Catch ex As Exception
            fs.Close()
            ReportError(Lang("读取失败", "Read failure"), Lang("读取失败在 " & mAreaName(area) & ", ", "Read failure at " & mAreaName(area) & ", ") & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Works out an erase range for each socket in Md, then erases all included sockets with one
    ''' library call whose range runs from the largest start among them to the end of the last
    ''' socket included.
    ''' </summary>
    Private Function EraseEmmcArea(ByVal area As Integer) As Boolean
        If mArea.SelectArea(area) = False Then Return True
        Dim eraseStart() As Long
        Dim eraseEnd() As Long
        ReDim eraseStart(3)
        ReDim eraseEnd(3)
        Dim tmpStr As String = ""
        Dim str As String = ""
        Dim card As Integer
        Dim bit As Integer
        Dim mbit As Integer
        Dim u As Byte
        Dim res As gRes
        Dim Flen As Long
        Dim Elen As Long
        Dim pageLen As Long = mDev.SizeNandPage(0)
        For card = 0 To 3
            mbit = 2 ^ card
            If (Md And mbit) = 0 Then Continue For
            ' Only the user area (0) without enEraseUserAllSize uses the configured range; every
            ' other case erases the socket's whole area from 0.
            If area = 0 And mAppIni.enEraseUserAllSize = False Then
                ' A socket is skipped when the configured start lies beyond its area size.
                If mArea.StartAddress(area) > mEMMC(card).AreaSize(area) - 1 Then Continue For
                eraseStart(card) = mArea.StartAddress(area)
                ' eraseEnd is one past the last byte: a configured end of &H1FFFF gives &H20000,
                ' and it is capped at the socket's area size when the end lies beyond it.
                If mArea.EndAddress(area) > mEMMC(card).AreaSize(area) Then
                    eraseEnd(card) = mEMMC(card).AreaSize(area)
                Else
                    eraseEnd(card) = mArea.EndAddress(area) + 1
                End If
            Else
                eraseStart(card) = 0
                eraseEnd(card) = mEMMC(card).AreaSize(area)
            End If
            ' Sockets are listed from 1 for the report, e.g. "#1, #3, ".
            str = str & "#" & (card + 1).ToString & ", "
            ' Flen keeps the largest start over included sockets, starting from 0; Elen is
            ' overwritten each time, so it ends with the range end of the highest-numbered socket
            ' included. bit gathers only the included sockets.
            If eraseStart(card) > Flen Then Flen = eraseStart(card)
            Elen = eraseEnd(card)
            bit = bit + mbit
        Next card
        ' When every socket was skipped, there is nothing to erase.
        If bit = 0 Then Return True
        ' This removes the trailing ", ".
        str = mAreaName(area) & ", " & Mid(str, 1, str.Length - 2)
        If area = 0 And mAppIni.enEraseUserAllSize Then str = Lang("全部 ", "all ") & str
        If area = 0 Then tmpStr = Lang("正在擦除", "Erasing")
        ReportStart("EraseFlash", tmpStr, Lang("正在擦除 " & str & " ...", "Erasing " & str & "."))
        ' A fixed value of 40 is passed here, unlike the size-based timeout of the reads.
        Dim timeOut As Integer = 40
        res = clsDll.SetTimeout(mOpt.PulseNand, mOpt.TimeOutNand, timeOut)
        If isCancel(res) Then Return False
        If area > 0 Then u = area - 1
        ' The partition is selected in every socket of Md, each with its own byte 179, including
        ' sockets left out of bit above.
        For card = 0 To 3
            mbit = 2 ^ card
            If (Md And mbit) = 0 Then Continue For
            res = clsDll.emmcSelectArea((mExtCSD(card, 179) And &B1111000) Or u, mbit)
            If isCancel(res) Then Return False
        Next card
        mRep.Prog = 0
        mRep.Res = gRes.RUN
        Report()
        ' Byte addresses become page numbers by integer division, e.g. &H100000 with a page size
        ' of 512 is page &H800; only the sockets in bit are erased.
        res = clsDll.eMmcErase(Flen \ pageLen, Elen \ pageLen, bit, Rmd)
        If isCancel(res) Then Return False
        ' ReportErrorMd runs after the erase whether or not it passed, before the result is
        ' judged.
        ReportErrorMd(Lang("擦除错误在 " & mAreaName(area), "Erase error at " & mAreaName(area)))
        ' When the command fails or no socket is left in Md, the erase fails as a whole.
        ' Otherwise success is reported for the remaining sockets.
        If res <> gRes.PASS OrElse Md = 0 Then
            ReportError(Lang("擦除失败", "Erase failure"), Lang("擦除失败在 " & mAreaName(area) & "", "Erase failure at " & mAreaName(area) & " ."))
            Return False
        End If
        ReportSuccess(Lang("擦除成功", "Erase success"), Lang("擦除成功在 " & mAreaName(area) & " ", "Erase success at " & mAreaName(area) & "."))
        Return True
    End Function

    ''' <summary>
    ''' Checks that an area reads as erased on the sockets in Md by comparing it chunk by chunk with
    ''' a block filled with the erased value.
    ''' </summary>
    Private Function BlankEmmcArea(ByVal area As Integer) As Boolean

        If mArea.SelectArea(area) = False Then Return True
        Dim address_start As Long = mArea.StartAddress(area)
        Dim address_end As Long = mArea.EndAddress(area)
        Dim blockSize As Integer = mArea.BlockSize(area)
        Dim pageSize As Integer = mDev.SizeNandPage(0)
        Dim tmpStr As String
        If area = 0 Then
            tmpStr = Lang("正在查空", "Blank check")
        Else
            tmpStr = ""
        End If
        Dim str As String
        If area = 0 Then
            str = mAreaName(area) & ", " & mArea.OperTips(area)
        Else
            str = mAreaName(area)
        End If
        ReportStart("BlankFlash", tmpStr, Lang("正在查空 " & str & " ...", "Check blank " & str & "."))
        Dim timeout As Integer = mOpt.TimeOutNand * mDev.SizeNandBlock(0) \ 1000 + 3000
        Dim res As gRes
        res = clsDll.SetTimeout(mOpt.PulseNand, mOpt.TimeOutNand, timeout)
        If isCancel(res) Then Return False
        Dim u As Byte
        If area > 0 Then u = area - 1
        Dim card As Integer
        Dim bit As Integer
        For card = 0 To 3
            bit = 2 ^ card
            If (Md And bit) = 0 Then Continue For
            res = clsDll.emmcSelectArea((mExtCSD(card, 179) And &B1111000) Or u, bit)
            If isCancel(res) Then Return False
        Next card
        ' Every byte of the reference block is socket 0's ERASED_MEM_CONT, and this one block is
        ' compared on all sockets.
        Dim buf(blockSize - 1) As Byte
        For i As Integer = 0 To blockSize - 1
            buf(i) = mEMMC(0).ERASED_MEM_CONT
        Next
        res = eMmcFastBlank(buf, address_start, address_end, blockSize, pageSize, area)
        ' Any result other than PASS returns False without another report, since eMmcFastBlank
        ' reports the failure itself.
        If res <> gRes.PASS Then
            Return False
        Else
            ReportSuccess(Lang("查空成功", "Blank success"), Lang("查空成功在 " & mAreaName(area) & " ", "Blank check success at " & mAreaName(area) & "."))
            Return True
        End If
    End Function

    ''' <summary>
    ''' Compares addrStart to addrEnd with buf in blockSize chunks on the sockets in Md, passing Md
    ''' and Rmd to eMmcFastVerify, and stops at the first chunk that fails or after which Md is
    ''' empty.
    ''' </summary>
    Private Function eMmcFastBlank(ByVal buf() As Byte, ByVal addrStart As Long, ByVal addrEnd As Long, ByVal blockSize As Integer, ByVal pageSize As Integer, ByVal area As Integer) As gRes
        Dim res As gRes
        Dim read As Long
        For read = addrStart To addrEnd Step blockSize
            ' Same shortening of the last chunk as in the reads; blockSize is ByVal, so the
            ' caller's value is unchanged.
            If read + blockSize > addrEnd Then blockSize = addrEnd - read + 1
            res = clsDll.eMmcFastVerify(buf, read, blockSize, pageSize, Md, Rmd)
            If isCancel(res) Then Return res
            ' ReportErrorMd runs after every chunk, with that chunk's start address in hex, before
            ' the chunk's result is judged.
            ReportErrorMd(Lang("查空失败在 " & mAreaName(area) & ", 地址: ", "Blank check failure at " & mAreaName(area) & ", address ") & Hex(read) & "h.")
            ' A failed call or an empty Md ends the check: the overall failure is reported here
            ' and 0 is returned instead of res.
            If res <> gRes.PASS OrElse Md = 0 Then
                ReportError(Lang("查空失败", "Blank check failure"), Lang("查空失败在 " & mAreaName(area) & "", "Blank check failure at " & mAreaName(area) & " ."))
                Return 0
            End If
            ' Progress counts from the area's configured start: a chunk at &H4000 in an area of
            ' &H8000 bytes starting at 0 gives 50.
            mRep.Prog = CSng(((read - mArea.StartAddress(area)) * 100) / mArea.AreaSize(area))
            Report()
        Next
        Return gRes.PASS
    End Function

    ''' <summary>
    ''' Works like eMmcFastBlank, but each call addresses the chunk by block index with a count of 1
    ''' instead of by byte address.
    ''' </summary>
    Private Function eMmcFastBlankBlock(ByVal buf() As Byte, ByVal addrStart As Long, ByVal addrEnd As Long, ByVal blockSize As Integer, ByVal pageSize As Integer, ByVal area As Integer) As gRes
        Dim res As gRes
        Dim read As Long
        Dim blockIndex As Integer
        ' fullBlockSize keeps the original size, so the index of the shortened last chunk is still
        ' divided by the full block size.
        Dim fullBlockSize As Long = blockSize
        For read = addrStart To addrEnd Step blockSize
            If read + blockSize > addrEnd Then blockSize = addrEnd - read + 1
            ' blockIndex is exact only when read is a multiple of the full block size: read
            ' &H4000 with block size &H1000 gives block 4.
            blockIndex = read \ fullBlockSize
            res = clsDll.eMmcFastVerifyBlock(buf, blockIndex, 1, blockSize, pageSize, Me.Md, Rmd)
            If isCancel(res) Then Return res
            ReportErrorMd(Lang("查空失败在 " & mAreaName(area) & ", 地址: ", "Blank check failure at " & mAreaName(area) & ", address ") & Hex(read) & "h.")
            If res <> gRes.PASS OrElse Md = 0 Then
                ReportError(Lang("查空失败", "Blank check failure"), Lang("查空失败在 " & mAreaName(area) & "", "Blank check failure at " & mAreaName(area) & " ."))
                Return 0
            End If
            mRep.Prog = CSng(((read - mArea.StartAddress(area)) * 100) / mArea.AreaSize(area))
            Report()
        Next
        Return gRes.PASS
    End Function

End Class
