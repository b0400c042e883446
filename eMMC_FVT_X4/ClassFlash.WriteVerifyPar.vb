' Programs one eMMC area from an image file whose sections are parsed by clsImg, and checks the
' device's EXT_CSD bytes against a 512-byte record stored in that image.
' WriteVerifyEmmcArea_BufByPar walks each image section found for code 224 plus the area and clips
' it to the area's address range. It writes the section from a per-area buffer file or from a fill
' pattern, then passes its first part to eMmcFastVerify, which checks it in block-sized chunks. Md
' is shared state: its four low bits mark the units being handled, and VerifyEmmcExtcsd_ImgPrj
' clears a unit's bit when that unit fails. clsImg.fsImg and ImgAddress must be set before
' FindDecodePart is called.
Imports UP2013DLL.ClassDll
Imports UP2013Module
Imports UP2013Module.ModuleDLL
Imports UP2013Module.ModuleCommon
Imports ModuleApp
Imports ModuleApp.ConstApp
Imports System.Math

Partial Friend Class ClassFlash


    Public Delegate Sub ReportFlashEventHandler(ByVal rep As String)

    ''' <summary>
    ''' Compares each unit's EXT_CSD with the record found under image code 225. Returns True when
    ''' the area isn't selected or the image has no data for it. Returns False on cancel, on a parse
    ''' error, or when no unit in Md passes.
    ''' </summary>
    Private Function VerifyEmmcExtcsd_ImgPrj() As Boolean

        ' The area is fixed at 1, so cmdStr below stays empty and spStr is just the area name.
        Dim area As Integer = 1

        If mArea.SelectArea(area) = False Then Return True

        Try
            Dim cmdStr As String = ""
            If area = 0 Then cmdStr = Lang("正在校验", "Verifying") Else cmdStr = ""
            Dim spStr As String = ""
            If area = 0 Then spStr = mAreaName(area) & ", " & mArea.OperTips(area) Else spStr = mAreaName(area)
            ReportStart("VerifyFlash", cmdStr, Lang("正在校验 " & spStr & " ...", "Verifying " & spStr & "."))
            Dim nTimeOut As Integer = 3000

            Dim res As gRes
            res = clsDll.SetTimeout(mOpt.PulseNand, mOpt.TimeOutNand, nTimeOut)
            If isCancel(res) Then Return False

            Dim fs As New System.IO.FileStream(mArea.ParFileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
            Dim emmcExtCSD(511) As Byte
            clsImg.fsImg = fs
            clsImg.ImgAddress = 0
            Dim cmdErased As Integer
            ' FindDecodePart fills cmdErased. Only the value 1 counts as a record with real data,
            ' starting at ImgAddress; any other value skips the check and returns success.
            If clsImg.FindDecodePart(224 + area, cmdErased) Then
                If cmdErased <> &H1 Then ' 擦除应该没有镜像数据
                    fs.Close()
                    ReportRunning(Lang("忽略校验在 " & mAreaName(area) & ", 没有在文件中找到该区域的有效数据", "Ignore Verifying " & mAreaName(area) & "."))
                    Return True
                End If
                fs.Seek(clsImg.ImgAddress, IO.SeekOrigin.Begin)
                ' The record is taken as the 512 bytes starting at ImgAddress.
                fs.Read(emmcExtCSD, 0, emmcExtCSD.Length)
                fs.Close()
            Else
                fs.Close()
                ' A section that isn't found is handled two ways: DecodeError means the file could
                ' not be parsed, which is a failure; otherwise the area is absent and the check is
                ' skipped as a success.
                If clsImg.DecodeError Then
                    ReportError(Lang("校验失败", "Verify failure"), Lang("校验失败在 " & mAreaName(area) & ", 解析文件错误", "Verify failure at " & mAreaName(area) & "."))
                    Return False
                Else
                    ReportRunning(Lang("忽略校验在 " & mAreaName(area) & ", 没有在文件中找到该区域的有效数据", "Ignore Verifying " & mAreaName(area) & "."))
                    Return True
                End If
            End If

            mRep.Prog = 50
            Report()

            Dim emmcExtNow(511) As Byte
            Dim istart As Integer = 134
            Dim iend As Integer = &H1FF
            Dim ie As Integer
            ' Each of bits 0 to 3 of Md selects one unit through emmcSetMd. Bits already clear are
            ' skipped, so units that failed earlier are not read again.
            For ie = 0 To 3
                Dim mdTmp As Integer = 2 ^ ie
                If (Md And mdTmp) = 0 Then
                    Continue For
                End If
                res = clsDll.emmcSetMd(mdTmp)
                If isCancel(res) Then Return False

                res = clsDll.emmcReadExtCsd(emmcExtNow)
                If isCancel(res) Then Return False
                ' A read failure fails only this unit by clearing its bit. 255 - mdTmp keeps every
                ' other low bit; for example, mdTmp 4 gives the mask 251.
                If res <> gRes.Succeed Then
                    ReportErrorMd(ie, Lang("校验错误在 " & mAreaName(area) & "", "Verify error at " & mAreaName(area) & "."))
                    Md = Md And (255 - mdTmp)
                    Continue For
                End If

                ' Only bytes 134 to 511 that are enabled in mAppIni.enExtcsd are checked.
                For i As Integer = istart To iend
                    If mAppIni.enExtcsd(i) = False Then Continue For
                    Dim update As Boolean = True
                    ' index is the offset from byte 162, so the listed cases are bytes 162, 171,
                    ' 173, 175, 177 and 179, and each compares only its masked bits. Every other
                    ' enabled byte passes without comparison, including those below 162, whose
                    ' index is negative. Example for byte 179 with mask 78h: device 48h and image
                    ' 4Fh both give 48h, so they match.
                    Dim index As Integer = i - &HA2
                    Select Case index
                        Case &H11
                            If (emmcExtNow(i) And &H78) <> (emmcExtCSD(i) And &H78) Then
                                update = False
                            End If
                        Case &HF
                            If (emmcExtNow(i) And &H1F) <> (emmcExtCSD(i) And &H1F) Then
                                update = False
                            End If
                        Case &H0
                            If (emmcExtNow(i) And &H3) <> (emmcExtCSD(i) And &H3) Then
                                update = False
                            End If
                        Case &HD
                            If (emmcExtNow(i) And &H1) <> (emmcExtCSD(i) And &H1) Then
                                update = False
                            End If
                        Case &HB
                            If (emmcExtNow(i) And &H14) <> (emmcExtCSD(i) And &H14) Then
                                update = False
                            End If
                        Case &H9
                            If (emmcExtNow(i) And &HD0) <> (emmcExtCSD(i) And &HD0) Then
                                update = False
                            End If
                        Case 1, 3, 4, 5, 6, 7, 8, 10, 12, 14, 16
                            update = True
                        Case Else
                            update = True
                    End Select
                    ' Continue For moves on to the next byte, so every mismatching byte of a unit
                    ' is reported. Clearing the same bit again leaves Md unchanged.
                    If update = False Then
                        ReportErrorMd(ie, Lang("校验错误在 ", "Verify failure at ") & "EXT_CSD[" & i.ToString & "] " & _
                                 Hex00(emmcExtNow(i)) & "h <> " & Hex00(emmcExtCSD(i)) & "h.")
                        Md = Md And (255 - mdTmp)
                        Continue For
                    End If
                Next

            Next

            ' Units whose bits were clear on entry never count, so success means at least one
            ' selected unit passed its read and every comparison.
            If Md > 0 Then
                ReportSuccess(Lang("校验成功", "Verify success"), Lang("校验成功在 " & mAreaName(area) & "", "Verify success at " & mAreaName(area) & "."))
                Return True
            Else
                ReportError(Lang("校验失败", "Verify failure"), Lang("校验失败在 " & mAreaName(area) & " ", "Verify failure at " & mAreaName(area) & "."))
                Return False
            End If

        Catch ex As Exception
            ' Any exception, such as the image file failing to open, ends as a failure.
            ReportError(Lang("校验失败", "Verify failure"), Lang("校验失败在 " & mAreaName(area) & " ", "Verify failure at " & mAreaName(area) & "."))
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Programs one area from image sections and the buffer file, fast-verifying each written
    ''' section. Returns True when the area isn't selected or the image has no data for it.
    ''' </summary>
    Private Function WriteVerifyEmmcArea_BufByPar(ByVal area As Integer) As Boolean
        Dim eAddr As Long
        Dim eLen As Long
        Dim dataSize As Integer
        Dim dataSizeBuffer As Integer
        Dim dataEndBuffer As Long
        Dim init As Long
        Dim result As gRes

        If mArea.SelectArea(area) = False Then Return True

        Dim startAddrBuffer As Long
        Dim endAddrBuffer As Long
        startAddrBuffer = mArea.StartAddress(area)
        endAddrBuffer = mArea.EndAddress(area)

        dataSize = mArea.BlockSize(area)

        Dim addrBufferSize As Integer = mDev.SizeNandPage(0)

        Dim cmdStr As String = ""
        If area = 0 Then cmdStr = Lang("正在编程", "Programming") Else cmdStr = ""
        Dim spStr As String = ""
        If area = 0 Then spStr = mAreaName(area) & ", " & mArea.OperTips(area) Else spStr = mAreaName(area)
        ReportStart("ProgramFlash", cmdStr, Lang("正在编程(内含快速校验) " & spStr & " ....b", "Programming and verifying " & spStr & "."))

        ' Multiplication binds before integer division. With TimeOutNand 2000 and a block size of
        ' 512, the timeout is 1024000 \ 1000 + 3000 = 4024.
        Dim nTimeOut As Integer = mOpt.TimeOutNand * mDev.SizeNandBlock(0) \ 1000 + 3000
        result = clsDll.SetTimeout(mOpt.PulseNand, mOpt.TimeOutNand, nTimeOut)

        If isCancel(result) Then Return False

        Dim sendObjectId As Byte
        sendObjectId = 0
        ' Area 0 maps to 0 and area n to n - 1; this value fills the low bits of the select value.
        If area > 0 Then sendObjectId = area - 1
        For ib As Integer = 0 To 3
            Dim mdTmp As Integer = 2 ^ ib
            If (Me.Md And mdTmp) = 0 Then Continue For
            ' And binds tighter than Or, so bits 3 to 6 of the unit's stored byte 179 are kept and
            ' the area id is ORed in. For example, 48h with area 2 gives 49h.
            result = clsDll.emmcSelectArea(mExtCSD(ib, 179) And &H78 Or sendObjectId, mdTmp)
            If isCancel(result) Then Return False
        Next

        '-----------------------------------
        Dim bufferFs As New System.IO.FileStream(mOpt.BufferPath & "\" & _
                                                 "buffer" & area.ToString & ".buf", _
                                                 System.IO.FileMode.Open, _
                                                 System.IO.FileAccess.Read, _
                                                 System.IO.FileShare.Read)
        ' Both streams stay open through the loop. The buffer file holds the data to write,
        ' addressed by dataEndBuffer, and clsImg reads section bounds from the image file. Each
        ' exit path below closes both.
        Dim fs As New System.IO.FileStream(mArea.ParFileName, _
                                           IO.FileMode.Open, _
                                           IO.FileAccess.Read, _
                                           IO.FileShare.Read)

        Dim isNormalData As Boolean = True
        ' Fill pattern for sections not written from the buffer file; each byte is FFh minus
        ' ERASED_MEM_CONT.
        Dim bufferErased(dataSize - 1) As Byte
        For i As Integer = 0 To bufferErased.Length - 1
            bufferErased(i) = &HFF - mEMMC(0).ERASED_MEM_CONT
        Next

        '-------------------------------------------------------
        'Start Programming
        Dim passVerifyAddress As Long = 0
        Dim sumNormalData As Long = 0
        Dim sumErasedData As Long = 0

        clsImg.fsImg = fs
        clsImg.ImgAddress = 0
        Dim numSection As Integer = 0

        Dim cmdErased As Integer ' 擦除命令
        ' cmdErased is refreshed for each section. A value equal to ERASED_MEM_CONT skips the
        ' section; otherwise 1 writes from the buffer file and any other value writes the fill
        ' pattern.
        If clsImg.FindDecodePart(224 + area, cmdErased) Then
            Do
                numSection += 1
                eAddr = clsImg.StartAddress
                ' EndAddress is an inclusive last address, as the +1 in each length shows.
                eLen = clsImg.EndAddress
                dataEndBuffer = eAddr
                dataSizeBuffer = 0
                isNormalData = True
                ' Sections lying wholly outside the area's start and end addresses are skipped.
                If (cmdErased = mEMMC(0).ERASED_MEM_CONT _
                            OrElse eLen < startAddrBuffer _
                            OrElse eAddr > endAddrBuffer) Then
                    isNormalData = False
                End If
                If isNormalData Then
                    ' A section that starts before the area is clipped to the area start, and the
                    ' buffer address moves with it. Example: with an area of 100000h to 1FFFFFh, a
                    ' section of 80000h to 17FFFFh becomes 100000h to 17FFFFh, which is 80000h
                    ' bytes.
                    If eAddr < startAddrBuffer Then
                        init = startAddrBuffer - eAddr
                        eAddr = startAddrBuffer
                        dataEndBuffer = eAddr
                    End If
                    If eLen > endAddrBuffer Then
                        eLen = endAddrBuffer
                    End If
                    ' A section whose clipped end is not after its start is not written; this
                    ' includes a single-byte section.
                    If eLen <= eAddr Then
                        isNormalData = False
                    Else
                        dataSizeBuffer = eLen - eAddr + 1
                    End If
                End If


                If isNormalData Then
                    ' addr Program
                    If cmdErased = &H1 Then ' 正常的
                        result = eMmcWrite(bufferFs, dataEndBuffer, eAddr, eLen, dataSize, addrBufferSize, area)
                        sumNormalData += eLen - eAddr + 1
                    Else
                        result = eMmcWrite(bufferErased, eAddr, eLen, dataSize, addrBufferSize, area)
                        sumErasedData += eLen - eAddr + 1
                    End If

                    ' Any result other than 1 closes both files and returns False, with no further
                    ' report here.
                    If result <> 1 Then
                        bufferFs.Close()
                        fs.Close()
                        Return False
                    End If
                    ' Only the first 100000h bytes of a section are verified. For example, a
                    ' 300000h-byte section at 100000h is verified from 100000h to 1FFFFFh.
                    If dataSizeBuffer < &H100000 Then
                        passVerifyAddress = eAddr + dataSizeBuffer - 1
                    Else
                        passVerifyAddress = eAddr + &H100000 - 1
                    End If
                    ' rep False leaves progress untouched. Any result other than Succeed fails the
                    ' area, including the NoError that eMmcFastVerify returns on a failed check.
                    result = eMmcFastVerify(bufferFs, dataEndBuffer, eAddr, passVerifyAddress, dataSize, addrBufferSize, area, False)
                    If result <> gRes.Succeed Then
                        bufferFs.Close()
                        fs.Close()
                        Return False
                    End If
                End If

                clsImg.ImgAddress += 0
                ' Loop Until False never ends on its own. The only exits are a failed write or
                ' verify, a parse error, or no further section.
                If clsImg.FindDecodePart(224 + area, cmdErased) = False Then
                    If clsImg.DecodeError Then
                        bufferFs.Close()
                        fs.Close()
                        ReportError(Lang("编程失败", "Program failure"), Lang("编程失败在 " & mAreaName(area) & ", 解析文件错误", "Program failure at " & mAreaName(area) & "."))
                        Return False
                    Else
                        Exit Do
                    End If
                End If
            Loop Until False
        Else
            ' Reached when the image has no first section for this area.
            bufferFs.Close()
            fs.Close()
            If clsImg.DecodeError Then
                ReportError(Lang("编程失败", "Program failure"), Lang("编程失败在 " & mAreaName(area) & ", 解析文件错误", "Program failure at " & mAreaName(area) & "."))
                Return False
            Else
                ReportRunning(Lang("忽略编程在 " & mAreaName(area) & ", 没有在文件中找到该区域的有效数据", "Ignore programming " & mAreaName(area) & "."))
                Return True
            End If
        End If

        bufferFs.Close()
        fs.Close()
        ' Each figure is whole MiB by integer division, so the parts may not add up. For example,
        ' 80000h normal bytes plus 80000h erased bytes report a 1MB total as 0MB + 0MB.
        If area = 0 Then
            spStr = "FFh "
            mRep.Info = Lang("写入实际数据共 ", "Write the actual data ") & _
                CStr(CInt((sumNormalData + sumErasedData) \ (1024 * 1024))) & _
                "MB (normal " & _
                CStr(CInt(sumNormalData \ (1024 * 1024))) & _
                "MB + " & spStr & _
                CStr(CInt(sumErasedData \ (1024 * 1024))) & _
                "MB).  *" & CStr(Md)
            mRep.Res = gRes.Help
            Report()
        End If

        ReportSuccess(Lang("编程成功", "Program success"), Lang("编程成功在 " & mAreaName(area), "Program success at " & mAreaName(area) & "."))
        Return True


    End Function

    ''' <summary>
    ''' Verifies addrStart to addrEnd inclusive in steps of blockSize, reading the expected data
    ''' from fs starting at addrBuffer. Returns Succeed, the cancel result, or NoError on a failure.
    ''' </summary>
    Private Function eMmcFastVerify(ByVal fs As System.IO.FileStream, _
                                    ByVal addrBuffer As Long, _
                                    ByVal addrStart As Long, _
                                    ByVal addrEnd As Long, _
                                    ByVal blockSize As Integer, _
                                    ByVal pageSize As Integer, _
                                    ByVal area As Integer, _
                                    ByVal rep As Boolean) As gRes
        ReportSdk(Hex(addrStart) & " To " & Hex(addrEnd) & " Step " & Hex(blockSize))

        Dim res As gRes
        Dim addr As Long
        Dim mAddrEnd As Long = addrEnd
        Dim mBlockSize As Long = blockSize

        addr = addrStart

        ' The device address advances by the original step, mBlockSize, and the buffer address by
        ' blockSize, which is shortened only for the final chunk. Example: 0 to 27FFh with step
        ' 1000h checks 0 to FFFh, 1000h to 1FFFh, then 2000h to 27FFh as 800h bytes; addr then
        ' reaches 3000h and the loop ends.
        Do While (addr <= mAddrEnd)
            If addr + blockSize > addrEnd Then
                blockSize = addrEnd - addr + 1
            End If
            res = clsDll.eMmcFastVerify(fs, addrBuffer, addr, blockSize, pageSize, Md, Rmd)
            ReportSdk(res.ToString() & " = eMmcFastVerify(fs, " & Hex(addrBuffer) & ", " & Hex(addr) & ", " & Hex(blockSize) & ", " & Hex(pageSize) & ", " & CStr(Md) & ", " & CStr(Rmd) & ")")
            If isCancel(res) Then Return res
            ' ReportErrorMd is called after every chunk, before the result is tested.
            ReportErrorMd(Lang("校验错误在 " & mAreaName(area) & ", 地址: ", "Verify error at " & mAreaName(area) & ", address ") & Hex(addr) & "h.")
            ' A failed chunk or an Md of zero ends the whole range. NoError is not Succeed, so the
            ' caller treats it as a failure.
            If res <> gRes.Succeed OrElse Md = 0 Then
                ReportError(Lang("校验失败", "Verify failure"), Lang("校验失败在 " & mAreaName(area) & "", "Verify failure at " & mAreaName(area) & " ."))
                Return gRes.NoError
            End If
            If rep Then
                ' Progress is the chunk's offset into the area as a percentage. For example, addr
                ' 100000h in an area starting at 0 with size 400000h gives 25.
                mRep.Prog = (addr - mArea.StartAddress(area)) * 100 / mArea.AreaSize(area)
                Report()
            End If
            addrBuffer += blockSize
            addr += mBlockSize
        Loop

        Return gRes.Succeed
    End Function

End Class
