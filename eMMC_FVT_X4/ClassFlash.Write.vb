' Programs and verifies one eMMC area, chosen by an integer index, from a per-area buffer file or
' from a partition-description image file, and reports progress and results through the reporting
' helpers. The area routines mostly follow the same order: return True for an unselected area,
' announce the start, set the device timeout, switch each active device to the area's partition
' through Extended CSD byte 179, then pass address ranges to chunked writers or verifiers that
' call clsDll one chunk at a time. The image-driven routines walk the parts found by
' clsImg.FindDecodePart, clip each part to the area's address range, and either copy file data or
' write a fill pattern. The routines share Md, mExtCSD, mRep and clsImg, and set clsImg's fsImg
' and ImgAddress here before searching.
Option Strict Off
Option Explicit On

Imports System.IO

Partial Friend Class ClassFlash

#Region "Flash 全局变量"
#End Region


#Region "eMMC 结构体声明"

#End Region

#Region "Flash 参数声明"

#End Region

#Region "eMMC 读写例子"

    ''' <summary>
    ''' 从Bufer文件编程Area
    ''' </summary>
    ''' <param name="area">需编程的Area</param>
    ''' <returns>True:  成功
    ''' False: 失败
    ''' </returns>
    Private Function WriteEmmcArea_Buf(ByVal area As Integer) As Boolean
        ' Copies the whole area from bufferN.buf (N = area) onto the device, with the file offset
        ' equal to the device address, so the file must hold the area's bytes at their absolute
        ' addresses. Returns True on success and for an unselected area, and False on cancel or
        ' write failure.
        Dim LenErase As Integer
        Dim sAddr, eAddr As Long
        Dim i As Integer
        Dim iMd As Integer
        Dim kB As Integer
        Dim Res As UP2013Module.ModuleDLL.gRes
        Dim fsBuffer As FileStream

        ' An unselected area counts as nothing to do and as success, so a caller can pass every
        ' area index in turn.
        If mArea.SelectArea(area) = False Then
            Return True
        End If

        sAddr = mArea.StartAddress(area)
        eAddr = mArea.EndAddress(area)
        LenErase = mArea.BlockSize(area)
        kB = mDev.SizeNandPage(0)

        Dim mod1, mod2 As String
        ' Only area 0 gets the operation title and the extra tips text in the start message; other
        ' areas show just their name.
        If area = 0 Then
            mod1 = Lang("正在编程", "Programming")
        Else
            mod1 = ""
        End If
        If area = 0 Then
            mod2 = mAreaName(area) & ", " & mArea.OperTips(area)
        Else
            mod2 = mAreaName(area)
        End If
        ReportStart("ProgramFlash", mod1, Lang("正在编程 " & mod2 & " ....a", "Programming " & mod2 & "."))

        ' Precedence is *, then \, then +. For example, TimeOutNand 10 with a block size of 524288
        ' gives 5242880 \ 1000 = 5242, plus 3000 = 8242.
        Dim iTimeOut As Integer = mOpt.TimeOutNand * mDev.SizeNandBlock(0) \ 1000 + 3000
        Res = clsDll.SetTimeout(mOpt.PulseNand, mOpt.TimeOutNand, iTimeOut)
        If isCancel(Res) Then
            Return False
        End If

        ' Maps the area index to a partition number: areas 0 and 1 both give 0, area 2 gives 1,
        ' area 3 gives 2, and so on.
        Dim selectArea As Byte = 0
        If area > 0 Then
            selectArea = area - 1
        End If
        ' Only the low four bits of Md are tested. For each set bit, the matching row of mExtCSD
        ' is used and iMd (1, 2, 4 or 8) is passed with it.
        For i = 0 To 3
            iMd = 2 ^ i
            If (Md And iMd) = 0 Then
                Continue For
            End If
            ' And binds tighter than Or, so this is (byte 179 And &H78) Or selectArea. Bits 3 to 6
            ' of the current value are kept and bits 0 to 2 take the partition number, so &H48
            ' with area 2 sends &H49. In the eMMC standard, byte 179 is PARTITION_CONFIG, and its
            ' low three bits choose the accessed partition.
            Res = clsDll.emmcSelectArea(mExtCSD(i, 179) And CByte(&H78UI) Or (selectArea), iMd)
            If isCancel(Res) Then
                Return False
            End If
        Next

        ' The file is opened read-only with read sharing. A missing file throws here rather than
        ' returning False.
        fsBuffer = New FileStream(mOpt.BufferPath & "\buffer" & area.ToString & ".buf", FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        ' sAddr is passed as both the buffer offset and the device start, and this is what ties
        ' buffer offsets to device addresses.
        Res = eMmcWrite(fsBuffer, sAddr, sAddr, eAddr, LenErase, kB, area)
        ' The stream is closed on both paths. eMmcWrite reports write failures itself, so nothing
        ' more is reported here.
        If Res <> UP2013Module.ModuleDLL.gRes.gResSuccess Then
            fsBuffer.Close()
            Return False
        End If
        fsBuffer.Close()
        ReportSuccess(Lang("编程成功", "Program success"), Lang("编程成功在 " & mAreaName(area) & "", "Program success at " & mAreaName(area) & "."))
        Return True
    End Function

    ''' <summary>
    ''' Programs the area from the parts listed in the par file. Type 1 parts are copied from
    ''' bufferN.buf at their device address, and parts of other types are written with a fill
    ''' pattern. Parts whose type equals ERASED_MEM_CONT, or that lie wholly outside the area, are
    ''' skipped. Returns True when the area has no part and the file decoded, and False on decode
    ''' error, cancel or write failure.
    ''' </summary>
    Private Function WriteEmmcArea_BufByPar(ByVal area As Integer) As Boolean
        Dim LenErase As Integer
        Dim sAddr_Image, eAddr_Image As Long
        Dim LenRead As Integer
        Dim i As Integer
        Dim iMd As Integer
        Dim FF() As Byte
        Dim fsPar As FileStream
        Dim fsBuf As FileStream
        Dim kB As Integer

        Dim goonPar As Boolean
        Dim selectArea As Byte
        Dim reserved As Long
        Dim res As UP2013Module.ModuleDLL.gRes

        Dim saFlash, eaFlash As Long
        Dim tmp As Integer
        Dim addrBuffer As Long
        Dim realAreaLen, realBufLen As Int64

        If Not mArea.SelectArea(area) Then
            Return True
        End If

        '获取参数的Start Addres, End Address, BlockSize, pageSize
        saFlash = mArea.StartAddress(area)
        eaFlash = mArea.EndAddress(area)
        LenErase = mArea.BlockSize(area)
        kB = mDev.SizeNandPage(0)

        '显示提示信息
        Dim mod1, mod2 As String
        If area = 0 Then
            mod1 = Lang("正在编程", "Programming")
        Else
            mod1 = ""
        End If
        If area = 0 Then
            mod2 = mAreaName(area) & ", " & mArea.OperTips(area)
        Else
            mod2 = mAreaName(area)
        End If
        ReportStart("ProgramFlash", mod1, Lang("正在编程 " & mod2 & " ...b", "Programming " & mod2 & "."))

        '设置超时
        Dim iTimeOut As Integer = mOpt.TimeOutNand * mDev.SizeNandBlock(0) \ 1000 + 3000
        res = clsDll.SetTimeout(mOpt.PulseNand, mOpt.TimeOutNand, iTimeOut)
        If isCancel(res) Then
            Return False
        End If

        selectArea = 0

        If area > 0 Then
            selectArea = area - 1
        End If

        'Check the device to be programmed.
        For i = 0 To 3
            iMd = 2 ^ i

            If (Md And iMd) = 0 Then
                Continue For
            End If

            res = clsDll.emmcSelectArea(mExtCSD(i, 179) And CByte(&H78UI) Or (selectArea), iMd)

            If isCancel(res) Then
                Return False
            End If
        Next

        '打开原始文件的BufferFile和ParFile
        fsBuf = New FileStream(mOpt.BufferPath & "\buffer" & area.ToString & ".buf", FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        fsPar = New FileStream(mArea.ParFileName, FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)

        '判断是否需要读取原始文件
        goonPar = True

        '构建FF数据填充
        ReDim FF(LenErase - 1)
        For i = 0 To LenErase - 1
            FF(i) = 255 - mEMMC(0).ERASED_MEM_CONT
        Next

        realAreaLen = 0
        realBufLen = 0

        ' The ReportSdk lines only log the search code, the type code and clsImg's address window;
        ' control flow does not depend on them.
        ReportSdk(" FDP(" & Hex(&HE0 + area) & ", " & tmp.ToString & ") = -1, StartAddr - EndAddr=" & Hex(clsImg.StartAddress) & " - " & Hex(clsImg.EndAddress) & ", Length=" & Hex(clsImg.Length) & ", NoneBuffer=" & mOpt.NoneBuffer.ToString)

        ' clsImg reads from fsImg starting at ImgAddress, so both must be set before the first
        ' FindDecodePart.
        clsImg.fsImg = fsPar
        clsImg.ImgAddress = 0

        i = 0
        ReportSdk(" FDP(" & Hex(&HE0 + area) & ", " & tmp.ToString & ") = " & i & ", StartAddr - EndAddr=" & Hex(clsImg.StartAddress) & " - " & Hex(clsImg.EndAddress) & ", ImgAddress=" & Hex(clsImg.ImgAddress) & ", Length=" & Hex(clsImg.Length))
        ' The code &HE0 + area (for example &HE2 for area 2) picks this area's parts, and the code
        ' then branches on tmp as the found part's type. A False on this first search means either
        ' a decode error, which is a failure, or no part for the area, which is reported as
        ' ignored and returns True.
        If Not clsImg.FindDecodePart((&HE0 + area), tmp) Then
            ReportSdk(" FDP(" & Hex(&HE0 + area) & ", " & tmp.ToString() & ") = X1, AS-AE=" & Hex(sAddr_Image) & " - " & Hex(eAddr_Image) & ", ImgAddress=" & Hex(clsImg.ImgAddress) & ", Length=" & Hex(clsImg.Length))
            fsBuf.Close()
            fsPar.Close()
            If clsImg.DecodeError Then
                ReportError(Lang("编程失败", "Program failure"), Lang("编程失败在 " & mAreaName(area) & ", 解析文件错误", "Program failure at " & mAreaName(area) & "."))
                Return False
            End If

            ReportRunning(Lang("忽略编程在 " & mAreaName(area) & ", 没有在文件中找到该区域的有效数据", "Ignore programming " & mAreaName(area) & "."))
            Return True
        End If

' Each pass handles the part clsImg currently describes, then searches for the next one. The loop
' leaves through L_EndOfKey_X2F when a search fails without a decode error.
L_BeginOfKey_X2F:

        i = i + 1

        '如果编程分区大于映像分区，使用映像分区数据编程
        sAddr_Image = clsImg.StartAddress
        eAddr_Image = clsImg.EndAddress
        ' Here the buffer offset starts at the part's device address, because bufferN.buf is laid
        ' out by device address.
        addrBuffer = clsImg.StartAddress
        LenRead = 0

        ' A part whose type code equals ERASED_MEM_CONT is not written.
        goonPar = tmp <> mEMMC(0).ERASED_MEM_CONT

        ' A part is dropped when it ends before the area starts or begins after the area ends. A
        ' partial overlap is kept and clipped below.
        If goonPar Then
            If eAddr_Image < saFlash Then
                'Image在分区前面
                goonPar = False
            ElseIf sAddr_Image > eaFlash Then
                'Image在分区后面
                goonPar = False
            End If
        End If

        If goonPar Then
            'programming address not aligned with block size
            If sAddr_Image < saFlash Then
                reserved = saFlash - sAddr_Image
                sAddr_Image = saFlash
                addrBuffer = addrBuffer + reserved
            End If

            If eAddr_Image > eaFlash Then
                eAddr_Image = eaFlash
            End If
        End If

        'Programming
        If goonPar Then
            ' Type 1 copies file data, and any other type that was not skipped writes the fill
            ' block. Both counts include both end addresses and feed the area 0 summary.
            If tmp = 1 Then
                res = eMmcWrite(fsBuf, addrBuffer, sAddr_Image, eAddr_Image, LenErase, kB, area)
                realAreaLen = realAreaLen + (eAddr_Image - sAddr_Image + 1)
            Else
                res = eMmcWrite(FF, sAddr_Image, eAddr_Image, LenErase, kB, area)
                realBufLen = realBufLen + (eAddr_Image - sAddr_Image + 1)
            End If

            If res <> UP2013Module.ModuleDLL.gRes.gResSuccess Then
                fsBuf.Close()
                fsPar.Close()
                Return False
            End If
        End If

        clsImg.ImgAddress = clsImg.ImgAddress + 0

        ' A False here with DecodeError set is a failure. Without it, the False means the last
        ' part for the area has been handled.
        If Not clsImg.FindDecodePart((&HE0 + area), tmp) Then
            ReportSdk(" FDP(" & Hex(&HE0 + area) & ", " & tmp.ToString() & ") = X2, AS-AE=" & Hex(sAddr_Image) & " - " & Hex(eAddr_Image) & ", ImgAddress=" & Hex(clsImg.ImgAddress) & ", Length=" & Hex(clsImg.Length))
            If clsImg.DecodeError Then
                fsBuf.Close()
                fsPar.Close()
                ReportError(Lang("编程失败", "Program failure"), Lang("编程失败在 " & mAreaName(area) & ", 解析文件错误", "Program failure at " & mAreaName(area) & "."))

                Return False
            End If
            GoTo L_EndOfKey_X2F
        End If

        'big loop
        GoTo L_BeginOfKey_X2F

L_EndOfKey_X2F:

        fsBuf.Close()
        fsPar.Close()

        ' Only area 0 gets a size summary. Integer division by 1048576 gives whole megabytes, so
        ' 3670016 bytes shows as 3MB and anything below 1048576 shows as 0MB. The FFh or 00h label
        ' depends on whether ERASED_MEM_CONT is 0.
        If area = 0 Then
            Dim str As String
            If mEMMC(0).ERASED_MEM_CONT = 0 Then
                str = "FFh "
            Else
                str = "00h "
            End If
            mRep.Info = Lang("写入实际数据共 ", "Write the actual data ") & CInt((realAreaLen + realBufLen) \ 1048576) & "MB (normal " & CInt(realAreaLen \ 1048576) & "MB + " & str & CInt(realBufLen \ 1048576) & "MB)."
            mRep.Res = UP2013Module.ModuleDLL.gRes.gResProc
            Report()
        End If

        ReportSuccess(Lang("编程成功", "Program success"), Lang("编程成功在 " & mAreaName(area) & "", "Program success at " & mAreaName(area) & "."))
        Return True
    End Function

    ''' <summary>
    ''' Same flow as WriteEmmcArea_BufByPar, but the data comes from the par file itself. Each
    ''' part's file offset is clsImg.ImgAddress, and ImgAddress is moved past the part's Length
    ''' before the next search. Returns True for an unselected area or one with no part, and False
    ''' on decode error, cancel or write failure.
    ''' </summary>
    Public Function WriteEmmcArea_ImgPrj(ByVal area As Integer) As Boolean
        Dim LenErase As Integer
        Dim sAddr_Image, eAddr_Image As Long
        Dim LenRead As Integer
        Dim i As Integer
        Dim iMd As Integer
        Dim FF() As Byte
        Dim fsPar As FileStream
        Dim kB As Integer
        Dim goonPar As Boolean
        Dim selectArea As Byte
        Dim reserved As Long
        Dim res As UP2013Module.ModuleDLL.gRes

        Dim saFlash, eaFlash As Long
        Dim tmp As Integer
        Dim addrBuffer As Long
        Dim realAreaLen, realBufLen As Int64

        If Not mArea.SelectArea(area) Then
            Return True
        End If

        '获取参数的Start Addres, End Address, BlockSize, pageSize
        saFlash = mArea.StartAddress(area)
        eaFlash = mArea.EndAddress(area)
        LenErase = mArea.BlockSize(area)
        kB = mDev.SizeNandPage(0)

        '显示提示信息
        Dim mod1, mod2 As String
        If area = 0 Then
            mod1 = Lang("正在编程", "Programming")
        Else
            mod1 = ""
        End If
        If area = 0 Then
            mod2 = mAreaName(area) & ", " & mArea.OperTips(area)
        Else
            mod2 = mAreaName(area)
        End If
        ReportStart("ProgramFlash", mod1, Lang("正在编程 " & mod2 & " ……c", "Programming " & mod2 & "."))

        '设置超时
        Dim iTimeOut As Integer = mOpt.TimeOutNand * mDev.SizeNandBlock(0) \ 1000 + 3000
        res = clsDll.SetTimeout(mOpt.PulseNand, mOpt.TimeOutNand, iTimeOut)
        If isCancel(res) Then
            Return False
        End If

        selectArea = 0

        If area > 0 Then
            selectArea = area - 1
        End If

        'Check the device to be programmed.
        For i = 0 To 3
            iMd = 2 ^ i

            If (Md And iMd) = 0 Then
                Continue For
            End If

            res = clsDll.emmcSelectArea(mExtCSD(i, 179) And CByte(&H78UI) Or (selectArea), iMd)

            If isCancel(res) Then
                Return False
            End If
        Next

        '打开原始文件的ParFile
        fsPar = New FileStream(mArea.ParFileName, FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)

        '判断是否需要读取原始文件
        goonPar = True

        '构建FF数据填充
        ReDim FF(LenErase - 1)
        For i = 0 To LenErase - 1
            FF(i) = 255 - mEMMC(0).ERASED_MEM_CONT
        Next

        realAreaLen = 0
        realBufLen = 0

        clsImg.fsImg = fsPar
        clsImg.ImgAddress = 0

        If Not clsImg.FindDecodePart((&HE0 + area), tmp) Then

            ' Only the par file is open in this routine, so only it is closed on these exits.
            fsPar.Close()
            If clsImg.DecodeError Then
                ReportError(Lang("编程失败", "Program failure"), Lang("编程失败在 " & mAreaName(area) & ", 解析文件错误", "Program failure at " & mAreaName(area) & "."))

                Return False
            End If

            ReportRunning(Lang("忽略编程在 " & mAreaName(area) & ", 没有在文件中找到该区域的有效数据", "Ignore programming " & mAreaName(area) & "."))
            Return True
        End If

L_BeginOfProgImage:

        '如果编程分区大于映像分区，使用映像分区数据编程
        sAddr_Image = clsImg.StartAddress
        eAddr_Image = clsImg.EndAddress
        ' The data offset is where the part's bytes sit in the par file, not the device address.
        ' LenRead keeps the part's Length for type 1 parts and 0 otherwise.
        addrBuffer = clsImg.ImgAddress
        If tmp = 1 Then
            LenRead = clsImg.Length
        Else
            LenRead = 0
        End If

        goonPar = tmp <> mEMMC(0).ERASED_MEM_CONT

        If goonPar Then
            If eAddr_Image < saFlash Then
                'Image在分区前面
                goonPar = False
            ElseIf sAddr_Image > eaFlash Then
                'Image在分区后面, Image分区完全不在FlashArea的区域
                goonPar = False
            End If
        End If

        If goonPar Then
            'programming start address not in flash block start, eg. flash block size is 256kB, but the Image starts at 1000h
            If sAddr_Image < saFlash Then
                reserved = saFlash - sAddr_Image
                sAddr_Image = saFlash
                addrBuffer = addrBuffer + reserved
            End If

            If eAddr_Image > eaFlash Then
                eAddr_Image = eaFlash
            End If
        End If

        'Programming
        If goonPar Then

            If tmp = 1 Then
                res = eMmcWrite(fsPar, addrBuffer, sAddr_Image, eAddr_Image, LenErase, kB, area)
                realAreaLen = realAreaLen + (eAddr_Image - sAddr_Image + 1)
            Else
                res = eMmcWrite(FF, sAddr_Image, eAddr_Image, LenErase, kB, area)
                realBufLen = realBufLen + (eAddr_Image - sAddr_Image + 1)
            End If

            If res <> UP2013Module.ModuleDLL.gRes.gResSuccess Then
                fsPar.Close()
                Return False
            End If
        End If

        ' Advancing by Length makes the next FindDecodePart start after this part's data.
        clsImg.ImgAddress = clsImg.ImgAddress + clsImg.Length

        If Not clsImg.FindDecodePart((&HE0 + area), tmp) Then
            If clsImg.DecodeError Then
                fsPar.Close()
                ReportError(Lang("编程失败", "Program failure"), Lang("编程失败在 " & mAreaName(area) & ", 解析文件错误", "Program failure at " & mAreaName(area) & "."))

                Return False
            End If
            GoTo L_EndOfBifProgImage
        End If

        GoTo L_BeginOfProgImage

L_EndOfBifProgImage:

        fsPar.Close()

        If area = 0 Then
            Dim str As String
            If mEMMC(0).ERASED_MEM_CONT = 0 Then
                str = "FFh "
            Else
                str = "00h "
            End If
            mRep.Info = Lang("写入实际数据共 ", "Write the actual data ") & CInt((realAreaLen + realBufLen) \ 1048576) & "MB (normal " & CInt(realAreaLen \ 1048576) & "MB + " & str & CInt(realBufLen \ 1048576) & "MB)."
            mRep.Res = UP2013Module.ModuleDLL.gRes.gResProc
            Report()
        End If

        ReportSuccess(Lang("编程成功", "Program success"), Lang("编程成功在 " & mAreaName(area) & "", "Program success at " & mAreaName(area) & "."))
        Return True
    End Function

    ''' <summary>
    ''' Writes the same byte array to every chunk from addrStart to addrEnd inclusive, split into
    ''' blockSize pieces, so buf must be at least blockSize long. Returns a cancel result unchanged,
    ''' &amp;H0 after reporting a failure, and &amp;H1 when every chunk passed the check.
    ''' </summary>
    Private Function eMmcWrite(ByVal buf() As Byte, _
        ByVal addrStart As Long, _
        ByVal addrEnd As Long, _
        ByVal blockSize As Integer, _
        ByVal pageSize As Integer, _
        ByVal area As Integer) As UP2013Module.ModuleDLL.gRes
        Dim ptr As Long
        Dim Res As UP2013Module.ModuleDLL.gRes

        ' VB evaluates Step once, so shrinking blockSize below changes only the length of the last
        ' call. For example, 0 to &H2FFFF with blockSize &H20000 writes &H20000 bytes at 0, then
        ' &H10000 bytes at &H20000.
        For ptr = addrStart To addrEnd Step blockSize

            If ptr + blockSize > addrEnd Then
                blockSize = addrEnd - ptr + 1
            End If

            Res = clsDll.eMmcWrite(buf, ptr, blockSize, pageSize, Md, Rmd)

            If isCancel(Res) Then
                Return Res
            End If
            ' ReportErrorMd gets every chunk's address, before the result is checked.
            ReportErrorMd(Lang("编程失败在 " & mAreaName(area) & ", 地址: ", "Program failure at " & mAreaName(area) & ", address ") & Hex(ptr) & "h.")

            ' A chunk counts as written only when the result is gResSuccess and Md is nonzero. The
            ' empty Then branch lets success fall through to the progress update.
            If Res = UP2013Module.ModuleDLL.gRes.gResSuccess And Md <> 0 Then

            Else
                ReportError(Lang("编程失败", "Program failure"), Lang("编程失败在 " & mAreaName(area) & "", "Program failure at " & mAreaName(area) & " ."))
                Return &H0
            End If

            ' Progress is the chunk's start offset as a percentage of the area size, so ptr
            ' &H80000 in an area starting at 0 of size &H100000 gives 50. Because the chunk's own
            ' length is not added, the last value stays below 100.
            mRep.Prog = ((ptr - mArea.StartAddress(area)) * 100) / mArea.AreaSize(area)
            Report()

        Next

        Return &H1
    End Function


    ''' <summary>
    ''' Same chunk loop as the array version, but each chunk is read from fs at addrBuffer.
    ''' addrBuffer advances by the chunk length after each write, so the file offset and the device
    ''' address move together.
    ''' </summary>
    Private Function eMmcWrite(ByVal fs As FileStream, _
            ByVal addrBuffer As Long, _
            ByVal addrStart As Long, _
            ByVal addrEnd As Long, _
            ByVal blockSize As Integer, _
            ByVal pageSize As Integer, _
            ByVal area As Integer) As UP2013Module.ModuleDLL.gRes
        Dim ptr As Long
        Dim Res As UP2013Module.ModuleDLL.gRes

        For ptr = addrStart To addrEnd Step blockSize
            If ptr + blockSize > addrEnd Then
                blockSize = addrEnd - ptr + 1
            End If

            Res = clsDll.eMmcWrite(fs, addrBuffer, ptr, blockSize, pageSize, Md, Rmd)

            If isCancel(Res) Then
                Return Res
            End If
            ReportErrorMd(Lang("编程失败在 " & mAreaName(area) & ", 地址: ", "Program failure at " & mAreaName(area) & ", address ") & Hex(ptr) & "h.")

            If Res = UP2013Module.ModuleDLL.gRes.gResSuccess And Md <> 0 Then

            Else
                ReportError(Lang("编程失败", "Program failure"), Lang("编程失败在 " & mAreaName(area) & "", "Program failure at " & mAreaName(area) & " ."))
                Return &H0
            End If
            mRep.Prog = ((ptr - mArea.StartAddress(area)) * 100) / mArea.AreaSize(area)
            Report()

            addrBuffer = addrBuffer + blockSize
        Next

        Return &H1
    End Function


    ''' <summary>
    ''' Block-addressed variant of the array writer: each chunk is sent as one block (count 1) at
    ''' index ptr \ blockSize. The index matches the byte address only when addrStart is a multiple
    ''' of blockSize.
    ''' </summary>
    Private Function eMmcWriteBlock(ByVal buf() As Byte, _
        ByVal addrStart As Long, _
        ByVal addrEnd As Long, _
        ByVal blockSize As Integer, _
        ByVal pageSize As Integer, _
        ByVal area As Integer) As UP2013Module.ModuleDLL.gRes
        Dim ptr As Long
        Dim Res As UP2013Module.ModuleDLL.gRes
        Dim blockAddr As Integer

        For ptr = addrStart To addrEnd Step blockSize
            ' This converts the byte address to a block index. For example, ptr 0x60000 with
            ' blockSize 0x20000 gives 3. It uses the full block size, before the last chunk is
            ' shortened.
            blockAddr = ptr \ blockSize

            If ptr + blockSize > addrEnd Then
                blockSize = addrEnd - ptr + 1
            End If

            ' The last, shortened chunk still goes as a single block call with the shorter length,
            ' at the index where it starts.
            Res = clsDll.eMmcWriteBlock(buf, blockAddr, 1, blockSize, pageSize, Md, Rmd)

            If isCancel(Res) Then
                Return Res
            End If
            ReportErrorMd(Lang("编程失败在 " & mAreaName(area) & ", 地址: ", "Program failure at " & mAreaName(area) & ", address ") & Hex(ptr) & "h.")

            If Res = UP2013Module.ModuleDLL.gRes.gResSuccess And Md <> 0 Then

            Else
                ReportError(Lang("编程失败", "Program failure"), Lang("编程失败在 " & mAreaName(area) & "", "Program failure at " & mAreaName(area) & " ."))
                Return &H0
            End If

            mRep.Prog = ((ptr - mArea.StartAddress(area)) * 100) / mArea.AreaSize(area)
            Report()

        Next

        Return &H1
    End Function

    ''' <summary>
    ''' Block-addressed variant of the stream writer: the file offset and the device address are
    ''' both passed as block indexes, one block per call, and addrBuffer advances by the chunk
    ''' length after each write.
    ''' </summary>
    Private Function eMmcWriteBlock(ByVal fs As FileStream, _
            ByVal addrBuffer As Long, _
            ByVal addrStart As Long, _
            ByVal addrEnd As Long, _
            ByVal blockSize As Integer, _
            ByVal pageSize As Integer, _
            ByVal area As Integer) As UP2013Module.ModuleDLL.gRes
        Dim ptr As Long
        Dim blockAddr, blockBuff As Integer
        Dim Res As UP2013Module.ModuleDLL.gRes

        For ptr = addrStart To addrEnd Step blockSize
            ' The buffer offset is converted to a block index the same way as the device address,
            ' both with the full block size.
            blockBuff = addrBuffer \ blockSize
            blockAddr = ptr \ blockSize

            If ptr + blockSize > addrEnd Then
                blockSize = addrEnd - ptr + 1
            End If

            Res = clsDll.eMmcWriteBlock(fs, blockBuff, blockAddr, 1, blockSize, pageSize, Md, Rmd)

            If isCancel(Res) Then
                Return Res
            End If
            ReportErrorMd(Lang("编程失败在 " & mAreaName(area) & ", 地址: ", "Program failure at " & mAreaName(area) & ", address ") & Hex(ptr) & "h.")

            If Res = UP2013Module.ModuleDLL.gRes.gResSuccess And Md <> 0 Then

            Else
                ReportError(Lang("编程失败", "Program failure"), Lang("编程失败在 " & mAreaName(area) & "", "Program failure at " & mAreaName(area) & " ."))
                Return &H0
            End If

            mRep.Prog = ((ptr - mArea.StartAddress(area)) * 100) / mArea.AreaSize(area)
            Report()

            addrBuffer = addrBuffer + blockSize
        Next

        Return &H1
    End Function


    ''' <summary>
    ''' After the Area be programmed, verify the data.
    ''' </summary>
    ''' <param name="area">Area Type</param>
    Private Function VerifyEmmcArea_AfterRead(ByVal area As Integer) As Boolean
        ' When enVerifyAfterRead is on, compares the area chunk by chunk with bufferN.buf and
        ' stops at the first mismatch, reporting its address. The partition is selected with one
        ' call that uses row 0 of mExtCSD and passes no device bit. Returns True when the area is
        ' unselected or the option is off.
        Dim LenErase As Integer
        Dim sAddr, eAddr As Long
        Dim kB As Integer
        Dim Res As UP2013Module.ModuleDLL.gRes
        Dim fsRead As FileStream
        If mArea.SelectArea(area) = False Then
            Return True
        End If
        If mAppIni.enVerifyAfterRead = False Then
            Return True
        End If
        sAddr = mArea.StartAddress(area)
        eAddr = mArea.EndAddress(area)
        LenErase = mArea.BlockSize(area)

        kB = mDev.SizeNandPage(0)

        Dim mod1, mod2 As String
        If area = 0 Then
            mod1 = Lang("正在校验", "Verifying")
        Else
            mod1 = ""
        End If
        If area = 0 Then
            mod2 = mAreaName(area) & ", " & mArea.OperTips(area)
        Else
            mod2 = mAreaName(area)
        End If
        ReportStart("VerifyFlash", mod1, Lang("正在校验 " & mod2 & " ....", "Verifying " & mod2 & "."))

        Dim iTimeOut As Integer = CInt((mOpt.TimeOutNand * mDev.SizeNandBlock(0) \ 1000) + 3000)
        Res = clsDll.SetTimeout(mOpt.PulseNand, mOpt.TimeOutNand, iTimeOut)
        If isCancel(Res) Then
            Return False
        End If

        Dim selectArea As Byte = 0

        If area > 0 Then
            selectArea = area - 1
        End If

        Res = clsDll.emmcSelectArea((mExtCSD(0, 179) And CByte(&H78UI)) Or selectArea)
        If isCancel(Res) Then
            Return False
        End If

        fsRead = New FileStream(mOpt.BufferPath & "\buffer" & area.ToString & ".buf", FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)

        Dim pAddr As Long
        For pAddr = sAddr To eAddr Step LenErase
            If pAddr + LenErase > eAddr Then
                LenErase = eAddr - pAddr + 1
            End If
            ' pAddr serves as both the file offset and the device address. LenErase is shortened
            ' for the last chunk, as in eMmcWrite.
            Res = clsDll.VerifyNand(fsRead, pAddr, pAddr, LenErase, kB, 1)

            If isCancel(Res) Then
                fsRead.Close()
                Return False
            End If
            If Res <> UP2013Module.ModuleDLL.gRes.gResSuccess Then
                fsRead.Close()
                ReportError(Lang("校验失败", "Verify failure"), Lang("校验失败在 " & mAreaName(area) & ", 地址: ", "Verify failure at " & mAreaName(area) & ", address ") & Hex(pAddr) & "h.")
                Return False
            End If


            mRep.Prog = ((pAddr - mArea.StartAddress(area)) * 100) / mArea.AreaSize(area)
            Report()
        Next

        fsRead.Close()
        ReportSuccess(Lang("校验成功", "Verify success"), Lang("校验成功在 " & mAreaName(area) & " ", "Verify success at " & mAreaName(area) & "."))
        Return True
    End Function

    ''' <summary>
    ''' 从Bufer对比数据
    ''' </summary>
    ''' <param name="area">需对比的Area</param>
    ''' <returns>True:  成功
    ''' False: 失败
    ''' </returns>
    Private Function VerifyEmmcArea_Buf(ByVal area As Integer) As Boolean
        ' Checks the area against bufferN.buf with the same setup as WriteEmmcArea_Buf, passing
        ' the whole range to eMmcFastVerify with the file offset equal to the device address.
        ' Returns True when the area is unselected or the data matches, and False on cancel or
        ' mismatch.
        Dim LenErase As Integer
        Dim sAddr, eAddr As Long
        Dim i As Integer
        Dim iMd As Integer
        Dim kB As Integer
        Dim Res As UP2013Module.ModuleDLL.gRes
        Dim fsBuffer As FileStream

        If mArea.SelectArea(area) = False Then
            Return True
        End If

        sAddr = mArea.StartAddress(area)
        eAddr = mArea.EndAddress(area)
        LenErase = mArea.BlockSize(area)
        kB = mDev.SizeNandPage(0)

        Dim mod1, mod2 As String
        If area = 0 Then
            mod1 = Lang("正在校验", "Verifying")
        Else
            mod1 = ""
        End If
        If area = 0 Then
            mod2 = mAreaName(area) & ", " & mArea.OperTips(area)
        Else
            mod2 = mAreaName(area)
        End If
        ReportStart("VerifyFlash", mod1, Lang("正在校验 " & mod2 & " ....", "Verifying " & mod2 & "."))

        Dim iTimeOut As Integer = mOpt.TimeOutNand * mDev.SizeNandBlock(0) \ 1000 + 3000
        Res = clsDll.SetTimeout(mOpt.PulseNand, mOpt.TimeOutNand, iTimeOut)
        If isCancel(Res) Then
            Return False
        End If

        Dim selectArea As Byte = 0
        If area > 0 Then
            selectArea = area - 1
        End If
        For i = 0 To 3
            iMd = 2 ^ i
            If (Md And iMd) = 0 Then
                Continue For
            End If
            Res = clsDll.emmcSelectArea(mExtCSD(i, 179) And CByte(&H78UI) Or (selectArea), iMd)
            If isCancel(Res) Then
                Return False
            End If
        Next

        fsBuffer = New FileStream(mOpt.BufferPath & "\buffer" & area.ToString & ".buf", FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        Res = eMmcFastVerify(fsBuffer, sAddr, sAddr, eAddr, LenErase, kB, area)

        If Res <> UP2013Module.ModuleDLL.gRes.gResSuccess Then
            fsBuffer.Close()
            Return False
        End If
        fsBuffer.Close()
        ReportSuccess(Lang("校验成功", "Verify success"), Lang("校验成功在 " & mAreaName(area) & "", "Verify success at " & mAreaName(area) & "."))
        Return True
    End Function

#End Region

End Class
