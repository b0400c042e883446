''' <summary>
''' Moves data between up to nine per-area buffer files named bufferN.buf under BufferPath and
''' either user data files or a single image or project file made of part records. The open paths
''' read a source in blocks and classify each block through the shared ClassImage. They then write
''' the buffer, emit run records into buffer.par, store the area range in BUFFERn.ini and compute
''' checksums; the save paths go the other way. Opt and Dev must be assigned before any operation,
''' because they fix paths, selected areas, language and the base record code. FileName supplies the
''' per-area or image path. Progress and results pass through mRep and Report, which raises
''' ReportFile, while long loops poll Cancel between blocks.
''' </summary>
Friend Class ClassFile
    ''' <summary>
    ''' Single ClassImage shared by every open, save and info method. Its fsImg, ImgAddress, Length,
    ''' CheckSum, StartAddress, EndAddress and LastRecord act as one cursor, so each method
    ''' reassigns fsImg and resets those fields before walking records. Interleaving two operations
    ''' on this object would mix their cursors.
    ''' </summary>
    Private clsImg As New UP2013Module.ClassImage
    ''' <summary>
    ''' Raised by Report with every mRep field joined by "//" in a fixed order, so a listener splits
    ''' on "//" to get ten fields: AppId, Oper, Res, Tip, Info, Log, Prog, ProgText, Times, Ts.
    ''' </summary>
    Public Event ReportFile(ByVal rep As String)    'reprot by event
    ''' <summary>
    ''' Nine flags, one per area index 0 to 8; every area loop skips an index whose flag is False.
    ''' The Opt setter replaces the array with the option's SelectArea, so the flags follow the last
    ''' options assigned through the property.
    ''' </summary>
    Private mSelectArea(8) As Boolean
    ''' <summary>
    ''' Language taken from the options; Lang compares it exactly, case included, against "Chinese".
    ''' </summary>
    Private mLanguage As String
    ''' <summary>
    ''' Reading returns mOpt as the operations have left it, including ChecksumValue entries,
    ''' ProjectName, ImageName and, after a project load, options taken from the image, so callers
    ''' read results back through this property.
    ''' </summary>
    Public Property Opt() As UP2013Module.ModuleDLL.gOptionStructure
        Get
            Return mOpt
        End Get
        Set(ByVal value As UP2013Module.ModuleDLL.gOptionStructure)
            mOpt = value    '为在程序复制的目录运行
            ' When the executable's directory does not contain the fixed path in this test, the
            ' base, buffer and log paths are forced to the executable directory and its BUF and
            ' Log subfolders, so every bufferN.buf, buffer.par and BUFFERn.ini built below lands
            ' beside the running program.
            If InStr(My.Application.Info.DirectoryPath, "E:\UP818\VB2013") <= 0 Then
                mOpt.BasePath = My.Application.Info.DirectoryPath
                mOpt.BufferPath = My.Application.Info.DirectoryPath & "\BUF"
                mOpt.LogPath = My.Application.Info.DirectoryPath & "\Log"
            End If
            ' Pushed after the rewrite so clsImg uses the same paths. Assigning the mOpt field
            ' directly, as the project loaders do, bypasses this setter and leaves clsImg.Opt,
            ' mSelectArea and mLanguage unchanged.
            clsImg.Opt = mOpt
            mSelectArea = mOpt.SelectArea
            mLanguage = mOpt.Language
        End Set
    End Property
    ''' <summary>
    ''' Returns the Chinese text only when mLanguage equals "Chinese"; any other value, including an
    ''' unset one, yields the English text. Both arguments are built before the call, so any
    ''' concatenation inside them runs for either language.
    ''' </summary>
    Public Function Lang(ByVal chi As String, ByVal eng As String) As String
        If mLanguage = "Chinese" Then Return chi Else Return eng
    End Function
    Private mOpt As UP2013Module.ModuleDLL.gOptionStructure
    Public Property Dev() As UP2013Module.ModuleDLL.gDeviceStructure
        Get
            Return mDev
        End Get
        Set(ByVal value As UP2013Module.ModuleDLL.gDeviceStructure)
            clsImg.Dev = value
            mDev = value
            ' The device type, compared without case, fixes the base record code: EMMC gives &HE0,
            ' NAND gives &HD0 and anything else gives &HC0. Every record code written or searched
            ' is this base plus the area index, so area 3 of a NAND device uses &HD3. Assigning
            ' mDev directly, as the project loaders do, leaves this base unchanged.
            If UCase(mDev.types) = "EMMC" Then
                mPartType = &HE0
            ElseIf UCase(mDev.types) = "NAND" Then
                mPartType = &HD0
            Else
                mPartType = &HC0
            End If
        End Set
    End Property
    ''' <summary>
    ''' Setter only. The block loops poll mCancel after each block and abort with a Cancel report.
    ''' The open, save and create operations and each checksum routine clear mCancel when they
    ''' begin, so a request set before the call is discarded.
    ''' </summary>
    Public WriteOnly Property Cancel() As Boolean
        Set(ByVal value As Boolean)
            mCancel = value
        End Set
    End Property
    ''' <summary>
    ''' Per-area paths indexed like the areas. The image and project methods use only index 0 as the
    ''' image file, and OpenFile_NandPartition uses indices 0 and 1 for the data file and the part
    ''' file.
    ''' </summary>
    Public WriteOnly Property FileName() As String()
        Set(ByVal value As String())
            mFileName = value
        End Set
    End Property
    Private mDev As UP2013Module.ModuleDLL.gDeviceStructure
    Private mCancel As Boolean
    Private mFileName(8) As String

    ''' <summary>
    ''' Chunk length used when CreateBuffer pre-fills NAND and NOR buffers with 0xFF; a 20 MiB area
    ''' is written as two 8 MiB chunks and one 4 MiB chunk.
    ''' </summary>
    Private Const mBufferSize As Integer = 8 * 1024 * 1024   'BufferSize
    ''' <summary>
    ''' Base record code set by the Dev setter; adding an area index gives the code that names that
    ''' area's records.
    ''' </summary>
    Private mPartType As Integer

    ''' <summary>
    ''' Progress record reused across calls. Report clears Tip, Info, Log and ProgText after each
    ''' event, but Oper, Res, Prog and Times carry over until overwritten, so a report shows
    ''' whatever earlier steps left there.
    ''' </summary>
    Private mRep As UP2013Module.ModuleDLL.gReportStructure

    ''' <summary>
    ''' Per-area buffer sizes read from the image's size records by the eight-argument GetImageInfo.
    ''' OpenImage and OpenImageEmmc size each buffer from this array without reading it again, so
    ''' that GetImageInfo has to run first on the same image file.
    ''' </summary>
    Private mSizeCe(8) As Long
    ''' <summary>
    ''' Builds the event text from the current state, then blanks the transient text fields. The
    ''' next Report therefore repeats only status, progress and timing unless a caller sets new
    ''' text.
    ''' </summary>
    Private Sub Report()
        Dim txt As String
        txt = mRep.AppId & "//" & mRep.Oper & "//" & mRep.Res & "//" & mRep.Tip & "//" & mRep.Info & "//" & mRep.Log & "//" & _
              mRep.Prog & "//" & mRep.ProgText & "//" & mRep.Times & "//" & mRep.Ts
        RaiseEvent ReportFile(txt)
        mRep.Tip = ""
        mRep.Info = ""
        mRep.Log = ""
        mRep.ProgText = ""
    End Sub
    ''' <summary>
    ''' Emits an in-progress report carrying only the given info text; Prog, Times and the ids keep
    ''' the values they already held.
    ''' </summary>
    Private Sub ReportPro(ByVal txtinfo As String)
        mRep.Oper = "Nornal"
        mRep.Res = UP2013Module.ModuleDLL.gRes.Process
        mRep.Tip = ""
        mRep.Info = txtinfo
        mRep.Log = ""
        mRep.ProgText = ""
        Report()
    End Sub
    ''' <summary>
    ''' Recreates the per-area buffer files from the device sizes. For EMMC it makes nine files by
    ''' length only: area 0 as large as SizeNand(0), area 1 at 512 bytes and the rest at 4 MiB. For
    ''' NAND and NOR it makes one file per size entry, fills it with 0xFF through FillArea and, for
    ''' the two additive algorithms, stores the resulting sum. It returns True once the loop ends,
    ''' and a failing file operation raises an exception to the caller.
    ''' </summary>
    Public Function CreateBuffer() As Boolean
        ReportStart("Nornal", Lang("创建缓冲区", "Creat buffer"), Lang("正在创建缓冲区……", "Creating buffer.") & "   (" & Now.ToString & ")")
        mCancel = False
        Dim path As String
        Dim fs As IO.FileStream
        Dim i As Integer
        ' TickCount is in milliseconds; the later difference divided by 1000 gives the seconds
        ' shown in the report.
        Dim times As Single = My.Computer.Clock.TickCount
        If mPartType = &HE0 Then
            Dim len(8) As Long
            ' For EMMC only area 0 takes its size from the device; the other sizes are fixed here.
            len(0) = mDev.SizeNand(0)
            len(1) = 512
            len(2) = 4 * 1024 * 1024 '4M
            len(3) = len(2)
            len(4) = len(2)
            len(5) = len(2)
            len(6) = len(2)
            len(7) = len(2)
            len(8) = len(2)
            For i = 0 To 8
                path = mOpt.BufferPath & "\buffer" & i.ToString & ".buf"
                fs = New IO.FileStream(path, IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
                ' Truncating to zero before setting the length discards any older content, so the
                ' file ends up exactly len(i) bytes long.
                fs.SetLength(0)
                fs.SetLength(len(i))
                fs.Flush()
                fs.Close()
            Next
        ElseIf mPartType = &HD0 Then
            ' The file count follows the length of SizeNand, so a device listing fewer areas
            ' produces fewer buffer files, and higher-numbered files from an earlier device are
            ' left as they were.
            Dim len(mDev.SizeNand.Length - 1) As Long
            For i = 0 To mDev.SizeNand.Length - 1
                len(i) = mDev.SizeNand(i)
            Next
            For i = 0 To mDev.SizeNand.Length - 1
                path = mOpt.BufferPath & "\buffer" & i.ToString & ".buf"
                fs = New IO.FileStream(path, IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
                fs.SetLength(0)
                Dim checkSum As Long
                ' Writes 0xFF over the whole range 0 to len-1 in 8 MiB chunks. checkSum comes back
                ' as length times 255 without rereading; a 1 MiB area gives 267,386,880, stored as
                ' hex FF00000.
                FillArea(fs, mBufferSize, len(i), 0, len(i) - 1, &HFF, checkSum)
                fs.Flush()
                fs.Close()
                ' Only the additive algorithms get a value here; MD5 and SHA-1 entries keep their
                ' previous text until CalcCheckSum runs.
                If mOpt.ChecksumAlgo = "CheckSum32" Or mOpt.ChecksumAlgo = "CheckSum64" Then
                    mOpt.ChecksumValue(i) = mAreaName(i) & ":" & Hex(checkSum)
                End If
            Next
        Else
            ' Any device type other than EMMC or NAND takes its area sizes from SizeNor, with the
            ' same fill and checksum handling as NAND.
            Dim len(mDev.SizeNor.Length - 1) As Long
            For i = 0 To mDev.SizeNor.Length - 1
                len(i) = mDev.SizeNor(i)
            Next
            For i = 0 To mDev.SizeNor.Length - 1
                path = mOpt.BufferPath & "\buffer" & i.ToString & ".buf"
                fs = New IO.FileStream(path, IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
                fs.SetLength(0)
                Dim checkSum As Long
                FillArea(fs, mBufferSize, len(i), 0, len(i) - 1, &HFF, checkSum)
                fs.Flush()
                fs.Close()
                If mOpt.ChecksumAlgo = "CheckSum32" Or mOpt.ChecksumAlgo = "CheckSum64" Then
                    mOpt.ChecksumValue(i) = mAreaName(i) & ":" & Hex(checkSum)
                End If
            Next
        End If
        mRep.Times = (My.Computer.Clock.TickCount - times) / 1000
        ReportSuccess(Lang("创建成功", "Creat success"), _
                      Lang("   创建缓冲区成功", "   Creat buffer success.") & _
                      Lang(", 耗时" & mRep.Times & "秒", " Elapsed time " & mRep.Times & "s."))
        Return True
    End Function

    ''' <summary>
    ''' Copies each selected area's buffer to the matching FileName path, overwriting the target and
    ''' presizing it to the buffer's length. It copies in blocks of one hundredth of the buffer,
    ''' capped at 8 MiB, and reports progress after each block. On cancel it closes both streams,
    ''' reports and returns False; the target then keeps its presized length with only the copied
    ''' blocks filled.
    ''' </summary>
    Public Function SaveFile() As Boolean
        ReportPro(Lang("正在保存文件……", "Saving file.") & "   (" & Now.ToString & ")")
        mCancel = False
        Dim times As Single = My.Computer.Clock.TickCount
        ' The start message was already sent by ReportPro; the fields are reset here so the
        ' per-block reports carry the Save File label and start at 0%.
        mRep.Oper = "Nornal"
        mRep.Res = UP2013Module.ModuleDLL.gRes.Process
        mRep.Tip = ""
        mRep.Info = ""
        mRep.ProgText = Lang("保存文件", "Save File")
        mRep.Prog = 0
        For i As Integer = 0 To 8
            If Not mSelectArea(i) Then Continue For
            Dim bufferName As String = mOpt.BufferPath & "\buffer" & i.ToString & ".buf"
            ' GetFileInfo's Length throws when a selected area has no buffer file, which ends the
            ' save with an exception to the caller.
            Dim buffersize As Long = My.Computer.FileSystem.GetFileInfo(bufferName).Length
            ' Division with / yields a Double that is rounded when assigned to Integer. A
            ' 50,000,000-byte buffer gives 500,000-byte blocks, and anything above 800 MiB is held
            ' to the 8 MiB cap.
            Dim blocksize As Integer = buffersize / 100
            If blocksize > 8 * 1024 * 1024 Then blocksize = 8 * 1024 * 1024
            Dim buffer(blocksize - 1) As Byte
            Dim fw As New IO.FileStream(mFileName(i), IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
            fw.SetLength(0)
            fw.SetLength(buffersize)
            Dim fr As New IO.FileStream(bufferName, IO.FileMode.Open, IO.FileAccess.Read)
            ' The Step value is fixed when the loop starts, so shrinking blocksize for the tail
            ' only changes how many bytes the last pass copies.
            For addr As Long = 0 To buffersize - 1 Step blocksize
                fw.Seek(addr, IO.SeekOrigin.Begin)
                fr.Seek(addr, IO.SeekOrigin.Begin)
                ' Once a block would reach or pass the end, only the remaining bytes are copied.
                ' With 20,003-byte blocks and a 2,000,301-byte buffer, the pass at 2,000,300
                ' copies a single byte.
                If addr + blocksize >= buffersize Then blocksize = CInt(buffersize - addr)
                fr.Read(buffer, 0, blocksize)
                fw.Write(buffer, 0, blocksize)
                If mCancel Then     'cancel
                    mRep.Res = UP2013Module.ModuleDLL.gRes.Cancel
                    mRep.Info = Lang("   用户取消", "   Cancled by user")
                    mRep.ProgText = Lang("用户取消", "Cancled")
                    Report()
                    fr.Close()
                    fw.Close()
                    Return False
                End If
                ' Progress uses the start address of the block just copied, so the loop never
                ' shows 100; the final report sets it.
                mRep.Prog = addr * 100 / buffersize
                Report()
            Next
            fw.Flush()
            fw.Close()
            fr.Close()
        Next

        mRep.Res = UP2013Module.ModuleDLL.gRes.Success
        mRep.Prog = 100
        mRep.ProgText = Lang("保存成功", "Save Success")
        mRep.Times = (My.Computer.Clock.TickCount - times) / 1000
        mRep.Info = Lang("   保存缓冲区成功, 耗时" & mRep.Times & "秒", "   Save buffer to data file success. Elapsed time " & mRep.Times & "s.")
        Report()
        ' Sleep(0) only yields the rest of the current time slice before returning.
        Threading.Thread.Sleep(0)
        Return True
    End Function

    ''' <summary>
    ''' Writes the selected areas' buffers into one image or project file at FileName index 0, with
    ''' PartImageProject 2 for a project and 1 for an image. Each buffer is read in BlockSize
    ''' pieces, and clsImg.CalcCheckSum classifies every piece through blockType. Consecutive pieces
    ''' of the same type form a run, which EncodePart closes when the type changes or the run
    ''' reaches 256 pieces. Only type-1 pieces have their bytes stored; other runs are recorded by
    ''' address range and checksum alone.
    ''' </summary>
    Public Function SaveImage(ByVal Project As Boolean, ByVal note As String) As Boolean
        If Project Then
            ReportPro(Lang("正在保存工程……", "Saving project.") & "   (" & Now.ToString & ")")
        Else
            ReportPro(Lang("正在保存镜像……", "Saving image.") & "   (" & Now.ToString & ")")
        End If
        mCancel = False
        Dim times As Single = My.Computer.Clock.TickCount
        'init report
        mRep.Oper = "Nornal"
        mRep.Res = UP2013Module.ModuleDLL.gRes.Process
        mRep.Tip = ""
        mRep.Info = ""
        If Project Then
            mRep.ProgText = Lang("保存工程", "Save Project")
        Else
            mRep.ProgText = Lang("保存镜像", "Save Image")
        End If
        mRep.Prog = 0

        ' The target is truncated before anything is written, so a cancel or exception later
        ' leaves a partial file behind.
        Dim fwImg As New IO.FileStream(mFileName(0), IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
        fwImg.SetLength(0)

        clsImg.fsImg = fwImg
        clsImg.Ver = 1
        clsImg.Note = note
        If Project Then
            clsImg.PartImageProject = 2
        Else
            clsImg.PartImageProject = 1
        End If
        clsImg.EncodePartInit()
        Dim blocketSize As Integer = clsImg.BlockSize
        ' Run cap in bytes, set from the piece size before any area is read; with 8 KiB pieces it
        ' is 256 × 8192 = 2,097,152.
        Dim length As Long = blocketSize * 256 '最长连续2M
        Dim blockType As Integer
        For area As Integer = 0 To 8
            If Not mSelectArea(area) Then Continue For

            ' The piece size is read again for each area because the previous area's tail may have
            ' shrunk blocketSize.
            blocketSize = clsImg.BlockSize
            Dim buffer(blocketSize - 1) As Byte
            Dim path As String = mOpt.BufferPath & "\buffer" & area.ToString & ".buf"
            ' A selected area with no buffer file is skipped and adds no records.
            If Not IO.File.Exists(path) Then Continue For
            Dim buffersize As Long = My.Computer.FileSystem.GetFileInfo(path).Length
            Dim fr As New IO.FileStream(path, IO.FileMode.Open, IO.FileAccess.Read)
            Dim checktype As Integer
            Dim addr As Long
            Dim checkSum As Long
            Dim address As Long
            clsImg.CheckSum = 0
            clsImg.StartAddress = 0
            clsImg.Length = 0
            ' 2 marks that no run is open yet, so the first piece starts a run of its own type.
            checktype = 2
            ' The Step is fixed at the starting piece size, so the shortened tail piece is always
            ' the final pass.
            For addr = 0 To buffersize - 1 Step blocketSize
                ' The tail piece and its array are shrunk so that CalcCheckSum and the write see
                ' only real bytes. A 20,000-byte buffer with 8,192-byte pieces ends with a
                ' 3,616-byte piece at 16,384.
                If addr + blocketSize >= buffersize Then
                    blocketSize = CInt(buffersize - addr)
                    ReDim buffer(blocketSize - 1)
                End If
                fr.Seek(addr, IO.SeekOrigin.Begin)
                fr.Read(buffer, 0, blocketSize)
                ' blockType is set by this call and decides both the run grouping and whether the
                ' piece's bytes are stored.
                checkSum = clsImg.CalcCheckSum(buffer, blockType)
                If checktype = 2 Then
                    clsImg.CheckSum = 0
                    clsImg.Length = 0
                    clsImg.StartAddress = addr
                    checktype = blockType
                    ' Data for a newly opened run is placed 32 bytes past clsImg.ImgAddress.
                    address = clsImg.ImgAddress + 32
                End If
                ' A run closes when the new piece has another type or the run already holds length
                ' bytes, so a long data stretch with 8 KiB pieces splits into 2 MiB records.
                If checktype <> blockType Or clsImg.Length >= length Then
                    clsImg.EndAddress = clsImg.StartAddress + clsImg.Length - 1     'end address
                    ' For non-data runs Length is zeroed before encoding, so the record carries
                    ' only its address range and checksum and the ImgAddress step below adds
                    ' nothing. Data runs keep Length, so ImgAddress moves past the bytes already
                    ' written.
                    If checktype <> 1 Then
                        clsImg.Length = 0
                    End If
                    ' The record code is the device base plus the area index.
                    clsImg.EncodePart(mPartType + area, checktype)
                    clsImg.ImgAddress = clsImg.ImgAddress + clsImg.Length
                    address = clsImg.ImgAddress + 32
                    clsImg.CheckSum = 0
                    ' The piece just read opens the next run, so it is counted in that run rather
                    ' than in the record just closed.
                    clsImg.StartAddress = addr
                    clsImg.Length = 0
                    checktype = blockType
                End If
                clsImg.Length += blocketSize
                clsImg.CheckSum += checkSum
                ' Only type-1 pieces are copied into the image, at the running data position,
                ' which then advances by the piece size.
                If blockType = 1 Then
                    fwImg.Seek(address, IO.SeekOrigin.Begin)
                    fwImg.Write(buffer, 0, blocketSize)
                    address += blocketSize
                End If
                ' Cancel closes both streams and leaves the image file cut off after whatever was
                ' written so far.
                If mCancel Then     'cancel
                    mRep.Res = UP2013Module.ModuleDLL.gRes.Cancel
                    mRep.Info = Lang("   用户取消", "   Cancled by user")
                    mRep.ProgText = Lang("用户取消", "Cancled")
                    Report()
                    fr.Close()
                    fwImg.Close()
                    Return False
                End If
                mRep.Prog = addr * 100 / buffersize
                Report()
            Next
            ' Closes the run still open after the last piece. blockType holds that piece's type,
            ' which equals the open run's type because a change would already have started a new
            ' run.
            If clsImg.Length > 0 Then
                clsImg.EndAddress = clsImg.StartAddress + clsImg.Length - 1     'end address
                If blockType <> 1 Then
                    clsImg.Length = 0
                End If
                clsImg.EncodePart(mPartType + area, blockType)
                clsImg.ImgAddress = clsImg.ImgAddress + clsImg.Length
                address = clsImg.ImgAddress + 32
                clsImg.CheckSum = 0
                clsImg.StartAddress = addr
                clsImg.Length = 0
            End If
            fr.Close()
        Next
        fwImg.Flush()
        fwImg.Close()

        mRep.Res = UP2013Module.ModuleDLL.gRes.Success
        mRep.Prog = 100
        mRep.ProgText = Lang("保存成功", "Save Success")
        mRep.Times = (My.Computer.Clock.TickCount - times) / 1000
        If Project Then
            mRep.Info = Lang("   保存工程成功, 耗时" & mRep.Times & "秒", "   Save Project success. Elapsed time " & mRep.Times & "s.")
        Else
            mRep.Info = Lang("   保存镜像成功, 耗时" & mRep.Times & "秒", "   Save Image success. Elapsed time " & mRep.Times & "s.")
        End If
        Report()
        Threading.Thread.Sleep(0)
        Return True
    End Function

    ''' <summary>
    ''' Reads header fields, per-area sizes and the set of areas present from the image at FileName
    ''' index 0. Sizes come from size records coded 32 to 40 and are kept in mSizeCe for the image
    ''' loaders. Presence comes from a separate search for each area's record code, starting from
    ''' the image start. It returns False when the header or a size record cannot be decoded.
    ''' </summary>
    Public Function GetImageInfo(ByRef ver As Integer, ByRef partimageproject As Integer, ByRef types As String,
                                 ByRef device As String, ByRef sizeall As Long, ByRef blocksize As Integer, ByRef Note As String, ByRef area() As Boolean) As Boolean
        Dim fsRead As New IO.FileStream(mFileName(0), IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        clsImg.fsImg = fsRead
        clsImg.ImgAddress = 0
        clsImg.LastRecord = False
        If Not clsImg.GetImageInfo() Then
            fsRead.Close()
            Return False
        End If
        ver = clsImg.Ver
        partimageproject = clsImg.PartImageProject
        types = clsImg.Types
        device = clsImg.Device
        sizeall = clsImg.SizeAll
        blocksize = clsImg.BlockSize
        Note = clsImg.Note

        'decode part
        Array.Clear(mSizeCe, 0, 9)
        Dim ps As String = ""
        clsImg.ImgAddress = 0
        For i As Integer = 0 To 8
            clsImg.LastRecord = False
            If clsImg.DecodePartString(32 + i, ps) Then             '译码CE分区情况
                ' When the record found is the last record, the loop stops before storing its
                ' size, leaving that entry and all later ones at 0.
                If clsImg.LastRecord Then Exit For
                ' The &h prefix makes the implicit conversion to Long read the string as
                ' hexadecimal, so "400000" becomes 4,194,304.
                mSizeCe(i) = "&h" & ps
            Else
                Return False
            End If
        Next

        '解码实际区域情况
        ReDim area(9)
        ' The ReDim above gives ten elements; only indices 0 to 8 are cleared and set, so the
        ' tenth stays False.
        Array.Clear(area, 0, 9)

        For j As Integer = 0 To 8
            clsImg.ImgAddress = 0
            clsImg.LastRecord = False
            ' ImgAddress is rewound before each search, so every area is looked up from the start
            ' of the image.
            If clsImg.FindDecodePart(mPartType + j) Then
                area(j) = True
            End If
        Next
        fsRead.Close()
        Return True
    End Function

    ''' <summary>
    ''' Sends a start report, then dispatches on ChecksumAlgo to one of four routines, each of which
    ''' stores its results per selected area in ChecksumValue. An unrecognised name returns False
    ''' after only the start report.
    ''' </summary>
    Public Function CalcCheckSum() As Boolean
        ReportStart("Nornal", Lang("计算校验码", "Calculate Checksum"), Lang("正在计算校验码…… ", "Calculating Checksum.") & "  (" & Now.ToString & ")")
        Select Case mOpt.ChecksumAlgo
            Case "CheckSum32"
                ' &H20 and &H40 are 32 and 64; CalcCheckSum3264 compares its argument with 32 to
                ' choose between 8 and 16 digits.
                Return CalcCheckSum3264(&H20)
            Case "CheckSum64"
                Return CalcCheckSum3264(&H40)
            Case "MD5"
                Return CalcMd5()
            Case "SHA-1"
                Return CalcSHA1()
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Hashes each selected, existing buffer file with SHA-1 and stores the area name, a colon and
    ''' 40 uppercase hex digits in ChecksumValue. A buffer larger than a positive
    ''' NoneChecksumBigBuffer is reported and skipped, and a limit of 0 or less disables the skip.
    ''' mCancel is cleared but never polled, because ComputeHash reads the whole stream in one call.
    ''' </summary>
    Private Function CalcSHA1() As Boolean
        Dim bufferName As String
        mCancel = False
        Dim times As Single = My.Computer.Clock.TickCount
        For area As Integer = 0 To 8
            If Not mSelectArea(area) Then Continue For
            bufferName = mOpt.BufferPath & "\buffer" & area.ToString & ".buf"
            If Not IO.File.Exists(bufferName) Then Continue For
            Dim fr As New IO.FileStream(bufferName, IO.FileMode.Open, IO.FileAccess.Read)
            Dim sha1cs As New Security.Cryptography.SHA1CryptoServiceProvider
            Dim filesize As Long = fr.Length
            'check file size
            If mOpt.NoneChecksumBigBuffer > 0 And filesize > mOpt.NoneChecksumBigBuffer Then
                ' The skip report uses Oper RefreshDeviceInfo with Success. Integer division by
                ' 1073741824 shows the limit in whole units, so a 5,000,000,000-byte limit shows
                ' as 4.
                mRep.Oper = "RefreshDeviceInfo"
                mRep.Res = UP2013Module.ModuleDLL.gRes.Success
                mRep.Prog = 100
                mRep.Info = Lang("   文件容量超过" & mOpt.NoneChecksumBigBuffer \ 1073741824 & "GB, 不计算校验码", "   The file capacity more than" & _
                                  mOpt.NoneChecksumBigBuffer \ 1073741824 & "GB, so don't calculate checksum. ")
                Report()
                fr.Close()
                fr = Nothing
            Else
                mRep.Oper = "Nornal"
                mRep.Res = UP2013Module.ModuleDLL.gRes.Busy
                mRep.Tip = ""
                mRep.Info = ""
                mRep.ProgText = Lang("计算校验码", "Calculate Checksum")
                mRep.Prog = 0
                Report()

                ' ComputeHash reads the stream to its end, so the digest covers the whole buffer
                ' file.
                Dim buf_result() As Byte = sha1cs.ComputeHash(fr)
                fr.Close()
                fr = Nothing
                Dim strbuf As String
                Dim s As String
                strbuf = ""
                For i As Integer = 0 To buf_result.Length - 1
                    ' The X format drops a leading zero, so single-digit bytes are padded: 10
                    ' gives "A" and then "0A", keeping two digits per byte.
                    s = buf_result(i).ToString("X")
                    If s.Length = 1 Then s = "0" & s    '如果小于16
                    strbuf &= s
                Next i

                ' The stored text is area name, colon and digest with no space, the same layout
                ' used by CreateBuffer and the image loaders.
                mOpt.ChecksumValue(area) = mAreaName(area) & ":" & strbuf   'strbuf包含着分区的校验码
                mRep.Res = UP2013Module.ModuleDLL.gRes.Success
                mRep.Prog = 100
                mRep.ProgText = Lang("计算成功", "Calc success")
                mRep.Info = Lang("   计算" & mAreaName(area) & "校验码成功, 校验码(" & mOpt.ChecksumAlgo & "): " & strbuf, _
                                 "   Calculated " & mAreaName(area) & " Checksum success. " & mOpt.ChecksumAlgo & " code: " & strbuf)
                Report()
            End If
        Next
        ' The closing report keeps the Res left by the last area; if no area was processed it
        ' still shows the Process status set by the start report.
        mRep.Times = (My.Computer.Clock.TickCount - times) / 1000
        mRep.Info = Lang("   计算缓冲区校验码成功, 耗时" & mRep.Times & "秒", "   Calculated buffer checksum success. Elapsed time " & mRep.Times & "s.")
        Report()
        Return True
    End Function

    ''' <summary>
    ''' Same flow as CalcSHA1 using MD5, which gives 32 hex digits. Here the oversized-file skip
    ''' ends with Continue For instead of an Else block.
    ''' </summary>
    Private Function CalcMd5() As Boolean
        Dim bufferName As String
        mCancel = False
        Dim Times As Single = My.Computer.Clock.TickCount
        For area As Integer = 0 To 8
            If Not mSelectArea(area) Then Continue For
            bufferName = mOpt.BufferPath & "\buffer" & area.ToString & ".buf"

            If Not IO.File.Exists(bufferName) Then Continue For
            Dim fr As New IO.FileStream(bufferName, IO.FileMode.Open, IO.FileAccess.Read)       '读入原文件
            Dim md5cs As New Security.Cryptography.MD5CryptoServiceProvider
            Dim filesize As Long = fr.Length
            'check file size
            If mOpt.NoneChecksumBigBuffer > 0 And filesize > mOpt.NoneChecksumBigBuffer Then
                mRep.Oper = "RefreshDeviceInfo"
                mRep.Res = UP2013Module.ModuleDLL.gRes.Success
                mRep.Prog = 100
                mRep.Info = Lang("   文件容量超过" & mOpt.NoneChecksumBigBuffer \ 1073741824 & "GB, 不计算校验码", "   The file capacity more than" & _
                                  mOpt.NoneChecksumBigBuffer \ 1073741824 & "GB, so don't calculate checksum. ")
                Report()
                fr.Close()
                fr = Nothing
                Continue For
            End If
            mRep.Oper = "Nornal"
            mRep.Res = UP2013Module.ModuleDLL.gRes.Busy
            mRep.Tip = ""
            mRep.Info = ""
            mRep.ProgText = Lang("计算校验码", "Calculate Checksum")
            mRep.Prog = 0
            Report()
            Dim buf_result() As Byte = md5cs.ComputeHash(fr)                        '计算md5值
            fr.Close()
            fr = Nothing
            Dim strbuf As String
            Dim s As String
            strbuf = ""
            For i As Integer = 0 To buf_result.Length - 1
                s = buf_result(i).ToString("X")
                If s.Length = 1 Then s = "0" & s            '如果小于16
                strbuf &= s
            Next i
            mOpt.ChecksumValue(area) = mAreaName(area) & ":" & strbuf   'strbuf包含着分区的校验码
            mRep.Res = UP2013Module.ModuleDLL.gRes.Success
            mRep.Prog = 100
            mRep.ProgText = Lang("计算成功", "Calc success")
            mRep.Info = Lang("   计算" & mAreaName(area) & "校验码成功, 校验码(" & mOpt.ChecksumAlgo & "): " & strbuf, _
                             "   Calculated " & mAreaName(area) & " Checksum success. " & mOpt.ChecksumAlgo & " code: " & strbuf)
            Report()
        Next area
        mRep.Times = (My.Computer.Clock.TickCount - Times) / 1000
        mRep.Info = Lang("   计算缓冲区校验码成功, 耗时" & mRep.Times & "秒", "   Calculated buffer checksum success. Elapsed time " & mRep.Times & "s.")
        Report()
        Return True
    End Function

    ''' <summary>
    ''' Adds every byte of each selected buffer as an unsigned value and stores the sum as hex,
    ''' zero-padded or trimmed to 8 digits when the argument is 32 and to 16 otherwise. Reads use
    ''' blocks of one hundredth of the file, capped at 4 MiB, with a progress report and a cancel
    ''' check after each block. Oversized files are skipped, as in the hash routines.
    ''' </summary>
    Private Function CalcCheckSum3264(ByVal checksum3264 As Integer) As Boolean
        mCancel = False
        Dim times As Single = My.Computer.Clock.TickCount
        For area As Integer = 0 To 8
            If Not mSelectArea(area) Then Continue For
            Dim bufferName As String = mOpt.BufferPath & "\buffer" & area.ToString & ".buf"
            If Not IO.File.Exists(bufferName) Then Continue For

            Dim fr As New IO.FileStream(bufferName, IO.FileMode.Open, IO.FileAccess.Read)
            Dim buffersize As Long = fr.Length

            'check file size
            If mOpt.NoneChecksumBigBuffer > 0 And buffersize > mOpt.NoneChecksumBigBuffer Then
                ReportSuccess("计算校验码", _
                              "   文件容量超过 " & (mOpt.NoneChecksumBigBuffer \ 1073741824).ToString & "GB, 不计算校验码")
                fr.Close()

            Else
                Dim blocketSize As Integer = buffersize / 100
                ' The 4 MiB cap keeps one block's sum inside Integer range: 4,194,304 × 255 =
                ' 1,069,547,520, which is below 2,147,483,647.
                If blocketSize > 4 * 1024 * 1024 Then blocketSize = 4 * 1024 * 1024
                Dim buffer(blocketSize - 1) As Byte
                Dim addr As Long
                Dim checkSum As Long = 0
                Dim cs As Integer = 0
                For addr = 0 To buffersize - 1 Step blocketSize
                    fr.Seek(addr, IO.SeekOrigin.Begin)
                    ' Here the tail shrinks only when a block would pass the end; a block ending
                    ' exactly at the end keeps its size.
                    If addr + blocketSize > buffersize Then blocketSize = CInt(buffersize - addr)
                    fr.Read(buffer, 0, blocketSize)
                    cs = 0
                    For i As Integer = 0 To blocketSize - 1
                        cs += buffer(i)
                    Next
                    ' Block sums are gathered in a Long, whose range covers more than 3.6 × 10^16
                    ' bytes of 0xFF.
                    checkSum += cs
                    If mCancel Then     'cancel
                        ReportCancel()
                        fr.Close()
                        Return False
                    End If
                    ReportProg(addr * 100 / buffersize)
                Next
                fr.Close()
                Dim result As String
                result = Hex(checkSum)
                ' For 32 bits, padding to 8 digits and then keeping the rightmost 8 drops any
                ' higher digits: a sum of &H123456789 becomes "23456789", and &HABC becomes
                ' "00000ABC".
                If checksum3264 = 32 Then
                    For addr = 0 To 7 - result.Length
                        result = "0" & result
                    Next
                    result = Right(result, 8)
                Else
                    For addr = 0 To 15 - result.Length
                        result = "0" & result
                    Next
                    result = Right(result, 16)
                End If

                ' Unlike the other routines, this entry puts a space after the colon.
                mOpt.ChecksumValue(area) = mAreaName(area) & ": " & result
                ReportSuccess(Lang("计算成功", "Calc success"), Lang("   计算 " & mAreaName(area) & " 校验码成功, 校验码(", "   Calculate the " & mAreaName(area) & " checksum success. Checksum(") & _
                                mOpt.ChecksumAlgo & "): " & result)
            End If
        Next
        mRep.Times = (My.Computer.Clock.TickCount - times) / 1000
        ReportSuccess(Lang("计算成功", "Calc success"), Lang("   计算缓冲区校验码成功", "   Calculate the buffer checksum success.") & _
                                       Lang(", 耗时" & mRep.Times & "秒", " Elapsed time " & mRep.Times & "s."))
        Return True
    End Function

    ''' <summary>
    ''' Loads each selected area's data file into its buffer and writes a fresh buffer.par that
    ''' describes the buffer by records. Every area's buffer gets the same size, the sum of the
    ''' first NOR, HiRom and NAND sizes; the source is cut to that size and the rest is filled with
    ''' 0xFF. Blocks are classified and grouped into runs as in SaveImage, but no block data goes
    ''' into buffer.par. After all areas, checksums are recomputed with the chosen algorithm.
    ''' </summary>
    Public Function OpenFile() As Boolean
        Try
            ReportStart("Nornal", Lang("打开文件", "Load file"), Lang("正在打开文件到缓冲区……", _
                        "Loading file to buffer.") & "   (" & Now.ToString & ")")
            mCancel = False
            Dim times As Single = My.Computer.Clock.TickCount
            Dim fillByte As Byte = &HFF
            ' 512 zero bytes, written at the start of any block classed as type 0 in place of the
            ' whole block.
            Dim buffer(512 - 1) As Byte
            Array.Clear(buffer, 0, 512)
            Dim blockType As Integer
            ' buffer.par is rewritten from empty on every load; the records of all selected areas
            ' follow one another in it.
            Dim fwImg As New IO.FileStream(mOpt.BufferPath & "\buffer.par", IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
            fwImg.SetLength(0)

            clsImg.fsImg = fwImg
            clsImg.Ver = 1
            clsImg.Note = ""
            clsImg.PartImageProject = 0
            clsImg.EncodePartInit()
            clsImg.CheckSum = 0
            clsImg.StartAddress = 0
            clsImg.Length = 0

            For area As Integer = 0 To 8
                If Not mSelectArea(area) Then Continue For
                ' Deleting BUFFERn.ini first means an interrupted load leaves no range file for
                ' this area; it is written again once the area completes.
                UpdateBufferIni(area, 0, 0, True)
                Dim bufferName As String = mOpt.BufferPath & "\buffer" & area.ToString & ".buf"
                Dim fr As New IO.FileStream(mFileName(area), IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read, 1 * 1024 * 1024)
                Dim fw As New IO.FileStream(bufferName, IO.FileMode.OpenOrCreate, IO.FileAccess.Write, IO.FileShare.Write, 1 * 1024 * 1024)
                Dim filesize As Long = fr.Length
                ' Index 0 of each size list is used for every area, so all buffers have the same
                ' length.
                Dim buffersize As Long = mDev.SizeNor(0) + mDev.SizeHiRom(0) + mDev.SizeNand(0)
                ' A source longer than the buffer is cut short; only its first buffersize bytes
                ' are read.
                If filesize > buffersize Then filesize = buffersize
                fw.SetLength(0)
                fw.SetLength(buffersize)
                Dim blocketSize As Integer
                ' NAND uses SizeNandBlock(0) as the block size; other types use 1 MiB.
                If UCase(mDev.types) = "NAND" Then
                    blocketSize = mDev.SizeNandBlock(0)
                Else
                    blocketSize = 1024 * 1024
                End If
                ' Small sources override the block size: under 128 KiB the whole file is one
                ' block, and under 1 MiB blocks are 128 KiB. A 300 KiB NOR file is therefore read
                ' as three 128 KiB blocks, the last holding 44 KiB of data.
                If filesize < 128 * 1024 Then blocketSize = CInt(filesize) Else If filesize < 1024 * 1024 Then blocketSize = 128 * 1024
                Dim buffer2(blocketSize - 1) As Byte
                Dim fillBuffer(blocketSize - 1) As Byte
                For i As Integer = 0 To blocketSize - 1
                    fillBuffer(i) = &HFF
                Next
                ' Runs close at 256 blocks; when the buffer itself is smaller than that, every
                ' block becomes its own record.
                Dim length As Long = blocketSize * 256
                If buffersize < length Then length = blocketSize
                Dim checktype As Integer = 2
                Dim addr As Long
                For addr = 0 To filesize - 1 Step blocketSize
                    ' The last block is cleared, read up to the file's end and then padded with
                    ' 0xFF from fillBuffer, so classification and the buffer see 0xFF beyond the
                    ' data. A block holding 44 KiB of data in 128 KiB gets 84 KiB of 0xFF.
                    If addr + blocketSize >= filesize Then
                        Array.Clear(buffer2, 0, blocketSize)
                        fr.Seek(addr, IO.SeekOrigin.Begin)
                        fr.Read(buffer2, 0, CInt(filesize - addr))
                        Array.Copy(fillBuffer, 0, buffer2, CInt(filesize - addr), blocketSize - CInt(filesize - addr))
                    Else
                        fr.Seek(addr, IO.SeekOrigin.Begin)
                        fr.Read(buffer2, 0, blocketSize)
                    End If
                    Dim checkSum As Long = clsImg.CalcCheckSum(buffer2, blockType)
                    If checktype = 2 Then
                        clsImg.CheckSum = 0
                        clsImg.Length = 0
                        clsImg.StartAddress = addr
                        checktype = blockType
                    End If
                    ' Runs close as in SaveImage, but Length is zeroed for every type before
                    ' EncodePart, so every record in buffer.par carries only its range and
                    ' checksum.
                    If checktype <> blockType Or clsImg.Length >= length Then
                        clsImg.EndAddress = clsImg.StartAddress + clsImg.Length - 1     'end address
                        clsImg.Length = 0
                        clsImg.EncodePart(mPartType + area, checktype)
                        clsImg.ImgAddress = clsImg.ImgAddress + clsImg.Length
                        clsImg.CheckSum = 0
                        clsImg.StartAddress = addr
                        checktype = blockType
                    End If
                    clsImg.Length += blocketSize
                    clsImg.CheckSum += checkSum
                    fw.Seek(addr, IO.SeekOrigin.Begin)
                    ' The buffer gets the real data for type 1, a 0xFF block for type 255 and only
                    ' 512 zero bytes at the block start for type 0; any other type writes nothing
                    ' at this address.
                    Select Case blockType
                        Case 1
                            fw.Write(buffer2, 0, blocketSize)
                        Case 255
                            fw.Write(fillBuffer, 0, blocketSize)
                        Case 0
                            fw.Write(buffer, 0, 512) '不再浪费时间每个地址都填充
                    End Select
                    If mCancel Then '中断
                        fr.Close()
                        fw.Flush()
                        fw.Close()
                        fwImg.Flush()
                        fwImg.Close()
                        ReportCancel()
                        Return False
                    End If
                    ' Progress is measured against the buffer size, so a short source leaves the
                    ' bar below 100 until the tail fill advances it.
                    ReportProg(addr * 100 / buffersize)
                Next
                ' Closes the last open run. After the For loop, addr holds the first address past
                ' the last block, and that value becomes the start of the tail record.
                If clsImg.Length > 0 Then
                    clsImg.EndAddress = clsImg.StartAddress + clsImg.Length - 1     'end address
                    clsImg.Length = 0
                    clsImg.EncodePart(mPartType + area, blockType)
                    clsImg.ImgAddress = clsImg.ImgAddress + clsImg.Length
                    clsImg.CheckSum = 0
                    clsImg.StartAddress = addr
                End If
                If filesize < buffersize Then
                    If fillByte = 0 Then
                        Dim checkSum As Long = 0
                        clsImg.Length = 0
                        clsImg.StartAddress = filesize
                        clsImg.EndAddress = buffersize - 1
                        clsImg.CheckSum = checkSum
                        clsImg.EncodePart(mPartType + area, 0)
                    Else
                        ' The stretch from the end of the data to the end of the buffer is written
                        ' as 0xFF in block steps. Its sums are added to the record opened above,
                        ' which is then encoded as one type-255 record.
                        For addr = filesize To buffersize - 1 Step blocketSize
                            If addr + blocketSize >= buffersize Then blocketSize = CInt(buffersize - addr)
                            Dim checkSum As Long = clsImg.CalcCheckSum(fillBuffer, blockType)
                            clsImg.Length += blocketSize
                            clsImg.CheckSum += checkSum
                            fw.Seek(addr, IO.SeekOrigin.Begin)
                            fw.Write(fillBuffer, 0, blocketSize)
                            mRep.Prog = addr * 100 / buffersize
                            Report()
                        Next
                        'encode part
                        clsImg.EndAddress = clsImg.StartAddress + clsImg.Length - 1     'end address
                        clsImg.Length = 0
                        clsImg.EncodePart(mPartType + area, 255)
                        clsImg.ImgAddress = clsImg.ImgAddress + clsImg.Length
                        clsImg.CheckSum = 0
                        clsImg.StartAddress = addr
                        checktype = blockType
                    End If
                End If
                fw.Flush()
                fw.Close()
                fr.Close()
                ' The range file now records 0 to buffersize − 1, so a 1 MiB buffer gives
                ' EndAddress:FFFFF.
                UpdateBufferIni(area, 0, buffersize - 1, False)
                mRep.Times = (My.Computer.Clock.TickCount - times) / 1000
                ReportSuccess(Lang("打开成功", "Open success"), _
                              Lang("   打开文件到 " & mAreaName(area) & " 成功", "   Open file to " & mAreaName(area) & " buffer success.") & _
                              Lang(", 耗时" & mRep.Times & "秒", " Elapsed time " & mRep.Times & "s.") & _
                              Lang(", 文件名: ", " File name: ") & mFileName(area))
            Next
            fwImg.Flush()
            fwImg.Close()
            ' The result of CalcCheckSum is ignored, so the load reports success even when the
            ' algorithm name is unrecognised.
            CalcCheckSum()
            Return True
        Catch ex As Exception
            ' Any exception shows its full text in a message box and makes the load return False.
            MsgBox(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads an image or project from FileName index 0 into the selected areas' buffers. The header
    ''' must decode with version 1, and a project also replaces the device and options from the file
    ''' and rebuilds the buffers with CreateBuffer. Unless NoneBuffer is set, each area's records
    ''' are replayed into a buffer sized from mSizeCe, with every record's checksum verified, and
    ''' the sum of the record checksums is stored as the area's value. Both modes end by rebuilding
    ''' buffer.par through DecodePartByImage.
    ''' </summary>
    Public Function OpenImage(ByVal project As Boolean) As Boolean
        Try
            ' NoneBuffer is read before a project can replace mOpt, so the option in force at the
            ' call decides whether buffers are filled.
            Dim noneBuffer As Boolean = mOpt.NoneBuffer
            If project Then
                ReportPro(Lang("正在打开工程…… ", "Loading Project.") & "  (" & Now.ToString & ")")
            Else
                ReportPro(Lang("正在打开镜像…… ", "Loading Image.") & "  (" & Now.ToString & ")")
            End If
            mCancel = False
            Dim times As Single = My.Computer.Clock.TickCount
            'init report
            mRep.Oper = "Nornal"
            mRep.Res = UP2013Module.ModuleDLL.gRes.Process
            mRep.Tip = ""
            mRep.Info = ""
            If project Then
                mRep.ProgText = Lang("打开工程", "Load Project")
            Else
                mRep.ProgText = Lang("打开镜像", "Load Image")
            End If
            mRep.Prog = 0

            'check ver
            mOpt.ProjectName = ""
            mOpt.ImageName = ""
            Dim fsImg As New IO.FileStream(mFileName(0), IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
            clsImg.fsImg = fsImg
            clsImg.LastRecord = False
            If clsImg.DecodePartInit() Then
                If clsImg.Ver <> 1 Then
                    mRep.Res = UP2013Module.ModuleDLL.gRes.Fail
                    If project Then
                        mRep.Info = Lang("   工程格式错误", "   Project format error.")
                    Else
                        mRep.Info = Lang("   镜像格式错误", "   Image format error.")
                    End If
                    mRep.ProgText = Lang("打开错误", "Load failure. ")
                    Report()
                    fsImg.Close()
                    Return False
                End If

                If clsImg.IniError Then
                End If
                ' Info was emptied above, so these lines build a fresh device summary; dividing
                ' SizeAll by 1048576 shows MiB, so 268,435,456 shows as 256.
                mRep.Info = mRep.Info & Lang("   类型: ", "   Device Type: ") & clsImg.Types & vbCrLf
                mRep.Info = mRep.Info & Lang("   厂商: ", "   Manufacturer: ") & clsImg.Manu & vbCrLf
                mRep.Info = mRep.Info & Lang("   型号: ", "   Device Name: ") & clsImg.Device & vbCrLf
                mRep.Info = mRep.Info & Lang("   总容量: ", "   Device Size: ") & clsImg.SizeAll / 1048576 & "MB"
                Report()
                If clsImg.PartImageProject = 2 Then 'project to start rebuild buffer
                    ' These direct field assignments skip the Dev and Opt setters, so mPartType,
                    ' mSelectArea, mLanguage and clsImg's copies keep their earlier values.
                    ' CreateBuffer then uses the new device sizes together with the earlier base
                    ' record code.
                    mDev = clsImg.Dev 'Load Device
                    mOpt = clsImg.Opt ' Load Option
                    ReportPro(Lang("打开工程前创建缓冲区", "Creating buffer before open Project."))
                    CreateBuffer()
                End If
            Else
                mRep.Res = UP2013Module.ModuleDLL.gRes.Fail
                If project Then
                    mRep.Info = Lang("   工程格式错误", "   Project format error.")
                Else
                    mRep.Info = Lang("   镜像格式错误.", "   Image format error.")
                End If
                mRep.ProgText = Lang("打开错误", "Load failure. ")
                Report()
                fsImg.Close()
                Return False
            End If
            If Not noneBuffer Then
                Dim blocksize As Integer = clsImg.BlockSize
                Dim buffer2(blocksize - 1) As Byte
                Dim buffer(512 - 1) As Byte '填充读写标志的缓冲区
                Array.Clear(buffer, 0, 512)
                For area As Integer = 0 To 8
                    If Not mSelectArea(area) Then Continue For

                    Dim bufferName As String = mOpt.BufferPath & "\buffer" & area.ToString & ".buf"
                    Dim fw As New IO.FileStream(bufferName, IO.FileMode.OpenOrCreate, IO.FileAccess.Write, IO.FileShare.Write)
                    fw.SetLength(0)
                    ' The buffer is emptied and given the size read earlier into mSizeCe; an area
                    ' whose size entry is 0 gets an empty buffer.
                    fw.SetLength(mSizeCe(area))
                    Dim addr As Long = 0

                    clsImg.ImgAddress = 0
                    clsImg.LastRecord = False
                    Dim fillByte As Integer
                    ' First pass over this area's records. At the end, addr holds ImgAddress − 32
                    ' for the first record of the trailing chain of fill-0 records, or 0 when the
                    ' last record found has a nonzero fill. The replay below therefore stops
                    ' before those trailing fill-0 records.
                    While clsImg.FindDecodePart(mPartType + area, fillByte)
                        If clsImg.LastRecord Then Exit While

                        If fillByte = 0 Then
                            If addr = 0 Then addr = clsImg.ImgAddress - 32
                        Else
                            addr = 0
                        End If

                        clsImg.ImgAddress += clsImg.Length
                        If clsImg.LastRecord Then Exit While
                    End While

                    ' Second pass: start again from the image start and replay this area's records
                    ' in order.
                    Dim checkSum0 As Long = 0
                    clsImg.ImgAddress = 0
                    clsImg.LastRecord = False
                    If clsImg.FindDecodePart(mPartType + area, fillByte) Then
                        While True   'read area
                            If addr > 0 Then
                                ' Reaching the trailing fill-0 chain found by the first pass ends
                                ' the area without replaying it.
                                If clsImg.ImgAddress >= addr Then Exit While
                            End If

                            If clsImg.LastRecord Then Exit While
                            ' A position past the end of the image also ends the area.
                            If clsImg.ImgAddress > fsImg.Length Then Exit While

                            Dim fileAddress As Long = clsImg.ImgAddress
                            ' Stored record checksums are totalled before verification, giving the
                            ' area value reported at the end.
                            checkSum0 += clsImg.CheckSum
                            Dim fillLength As Integer = clsImg.Length
                            Dim checkSum As Long = 0
                            ' Length 0 means the record stores no data. A nonzero fill byte is
                            ' written across StartAddress to EndAddress, while fill 0 writes only
                            ' 512 zero bytes at StartAddress and leaves checkSum at 0, so such a
                            ' record must carry checksum 0 to pass.
                            If fillLength = 0 Then  'part fill
                                If fillByte <> 0 Then   'fill 0xff, 0x00, ...
                                    ' FillArea returns range length times fill byte, which is
                                    ' compared with the record's stored checksum below.
                                    FillArea(fw, clsImg.BlockSize, mSizeCe(area), clsImg.StartAddress, clsImg.EndAddress, fillByte, checkSum)
                                Else    'fill 0
                                    fw.Seek(clsImg.StartAddress, IO.SeekOrigin.Begin)
                                    fw.Write(buffer, 0, 512)
                                    Dim prog As Single = clsImg.StartAddress * 100 / mSizeCe(area)  'prog = Min(100,)
                                    If prog > 100 Then prog = 100
                                    mRep.Prog = prog
                                    Report()
                                End If

                            Else    'read area
                                ' A data record copies Length bytes from the image, starting at
                                ' the current record position, into the buffer at StartAddress,
                                ' summing CalcCheckSum over the copied pieces.
                                OpenImageSub(fsImg, fw, mSizeCe(area), fileAddress, clsImg.StartAddress, fillLength, checkSum)
                            End If

                            ' Any record whose recomputed sum differs from its stored one aborts
                            ' the whole load with a checksum error; buffers already written stay
                            ' as they are.
                            If checkSum <> clsImg.CheckSum Then
                                mRep.Res = UP2013Module.ModuleDLL.gRes.Fail
                                If project Then
                                    mRep.Info = Lang("   工程校验码错误", "   Project checksum error.")
                                    mRep.ProgText = Lang("工程错误", "Project Error")
                                Else
                                    mRep.Info = Lang("   镜像校验码错误", "   Image checksum error.")
                                    mRep.ProgText = Lang("镜像错误", "Image Error")
                                End If
                                Report()
                                fw.Flush()
                                fw.Close()
                                fsImg.Close()
                                Return False
                            End If

                            ' Steps past this record's stored data and looks for the next record
                            ' of the same area. A failed search is accepted only at the trailing
                            ' chain, at the last record or past the end of the file.
                            clsImg.ImgAddress += clsImg.Length
                            If Not clsImg.FindDecodePart(mPartType + area, fillByte) Then   'don't find next area, find end record
                                If addr > 0 Then
                                    If clsImg.ImgAddress >= addr Then Exit While
                                End If
                                If clsImg.LastRecord Then Exit While    'find end record
                                If clsImg.ImgAddress > fsImg.Length Then Exit While
                                mRep.Res = UP2013Module.ModuleDLL.gRes.Fail
                                If project Then
                                    mRep.Info = Lang("   打开工程错误", "   Project loading error.")
                                    mRep.ProgText = Lang("工程错误", "Project Error")
                                Else
                                    mRep.Info = Lang("   打开镜像错误", "   Image loading error.")
                                    mRep.ProgText = Lang("镜像错误", "Image Error")
                                End If
                                Report()
                                fw.Flush()
                                fw.Close()
                                fsImg.Close()
                                Return False
                            End If

                            If mCancel Then     'cancel
                                mRep.Res = UP2013Module.ModuleDLL.gRes.Cancel
                                mRep.Info = Lang("   用户取消", "   Cancled by user")
                                mRep.ProgText = Lang("用户取消", "Cancled")
                                Report()
                                fw.Flush()
                                fw.Close()
                                fsImg.Close()
                                Return False
                            End If

                        End While

                    Else   'don't find area
                        mRep.Res = UP2013Module.ModuleDLL.gRes.Fail
                        If project Then
                            mRep.Info = Lang("   打开工程错误", "   Project loading error.")
                            mRep.ProgText = Lang("工程错误", "Project Error")
                        Else
                            mRep.Info = Lang("   打开镜像错误", "   Image loading error.")
                            mRep.ProgText = Lang("镜像错误", "Image Error")
                        End If
                        Report()
                        fw.Flush()
                        fw.Close()
                        fsImg.Close()
                        Return False
                    End If
                    fw.Flush()
                    fw.Close()
                    Dim strbuf As String
                    ' The area value is the hex of the summed record checksums without zero
                    ' padding, labelled CheckSum64 in the report.
                    strbuf = Hex(checkSum0)
                    mOpt.ChecksumValue(area) = mAreaName(area) & ":" & strbuf
                    mRep.Res = UP2013Module.ModuleDLL.gRes.Success
                    mRep.Prog = 100
                    mRep.ProgText = Lang("打开成功", "Load success.")
                    If project Then
                        mRep.Info = Lang("   打开工程的" & mAreaName(area) & "区域成功, 校验码(CheckSum64): " & strbuf, "   Load Project success on " & mAreaName(area) & ". CheckSum64 code: " & strbuf)
                    Else
                        mRep.Info = Lang("   打开镜像的" & mAreaName(area) & "区域成功, 校验码(CheckSum64): " & strbuf, "   Load Image success on " & mAreaName(area) & ". CheckSum64 code: " & strbuf)
                    End If
                    Report()
                Next

                fsImg.Close()
                ' For the additive algorithms the record sums above stand; for MD5 or SHA-1 the
                ' buffers are hashed again.
                If mOpt.ChecksumAlgo = "CheckSum32" Or mOpt.ChecksumAlgo = "CheckSum64" Then   '为校验码能够正确显示,故先选择32位和64位算法进行运算，然后再算一次正在使用校验码
                Else
                    CalcCheckSum()
                End If
            Else   '不打开缓冲
                ' In this mode nothing is copied: only the header was checked, and the image file
                ' is closed.
                fsImg.Close()
                If project Then
                    mRep.Info = Lang("   选择了直接打开工程进行编程, 请不要移除工程文件", "   Choose ""Direct Open Project for Program"", please do not remove the Project file.")
                Else
                    mRep.Info = Lang("   选择了直接打开镜像进行编程, 请不要移除镜像文件", "   Choose ""Direct Open Image for Program"", please do not remove the Image file.")
                End If
                Report()
            End If
            ' Runs in both modes and rewrites buffer.par from every record in the image.
            DecodePartByImage()    'decode part for creating area and checksum
            mRep.Res = UP2013Module.ModuleDLL.gRes.Success
            mRep.Prog = 100
            mRep.ProgText = Lang("打开成功", "Load success")
            mRep.Times = (My.Computer.Clock.TickCount - times) / 1000
            If project Then
                ' A project ends with device and options taken from the image and ProjectName set
                ' to its path; an image keeps the current options and sets ImageName instead.
                mOpt = clsImg.Opt
                mDev = clsImg.Dev   'Device
                mOpt.ProjectName = mFileName(0)
                mOpt.ImageName = ""
                mRep.Info = Lang("   打开工程成功, 耗时" & mRep.Times & "秒", "   Load Project success. Elapsed time " & mRep.Times & "s.")
            Else
                mOpt.ImageName = mFileName(0)
                mOpt.ProjectName = ""
                mRep.Info = Lang("   打开镜像成功, 耗时" & mRep.Times & "秒", "   Load Image success. Elapsed time " & mRep.Times & "s.")
            End If
            Report()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Checks that the file fn has a decodable header with version 1, returning False otherwise. On
    ''' success the stream stays open as clsImg.fsImg, so a following call such as the two-argument
    ''' GetImageInfo reads from it.
    ''' </summary>
    Public Function DecodeImageFormat(ByVal fn As String) As Boolean
        Dim fsImg As New IO.FileStream(fn, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        clsImg.fsImg = fsImg
        clsImg.LastRecord = False
        If clsImg.DecodePartInit() Then
            If clsImg.Ver <> 1 Then
                fsImg.Close()
                Return False
            End If
            If clsImg.IniError Then
            End If
        Else
            fsImg.Close()
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Rebuilds buffer.par from the image at FileName index 0. It decodes each record in order and
    ''' encodes a copy with the same code, fill, checksum, length and address range through a second
    ''' ClassImage opened on buffer.par. The record that sets LastRecord is copied too before the
    ''' loop ends. The copy takes mDev and mOpt as they stand, so they must already describe this
    ''' image.
    ''' </summary>
    Private Sub DecodePartByImage()
        'decode part and create part for nand
        Dim fsImg As New IO.FileStream(mFileName(0), IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        Dim fwImg As New IO.FileStream(mOpt.BufferPath & "\buffer.par", IO.FileMode.OpenOrCreate, IO.FileAccess.Write, IO.FileShare.Write)
        fwImg.SetLength(0)
        clsImg.fsImg = fsImg
        clsImg.LastRecord = False
        clsImg.DecodePartInit()
        ' A separate instance does the writing, so clsImg's decoding cursor is not disturbed.
        Dim clsEncode As New UP2013Module.ClassImage
        clsEncode.Dev = mDev
        clsEncode.Opt = mOpt
        clsEncode.fsImg = fwImg
        clsEncode.LastRecord = False
        clsEncode.Ver = clsImg.Ver
        clsEncode.PartImageProject = 0    '单分区
        clsEncode.Info = clsImg.Info
        clsEncode.EncodePartInit()
        Dim partType As Integer
        Dim fillByte As Integer
        While True
            clsImg.DecodePart(partType, fillByte)
            clsEncode.CheckSum = clsImg.CheckSum
            clsEncode.Length = clsImg.Length
            clsEncode.StartAddress = clsImg.StartAddress
            clsEncode.EndAddress = clsImg.EndAddress
            clsEncode.EncodePart(partType, fillByte)
            ' Adding Length moves past the record's stored data to the next record.
            clsImg.ImgAddress += clsImg.Length
            If clsImg.LastRecord Then Exit While
        End While
        fsImg.Close()
        fwImg.Flush()
        fwImg.Close()
        clsEncode = Nothing
    End Sub
    ''' <summary>
    ''' Writes the fill byte over startAddr to endAddr inclusive in blocksize chunks and returns
    ''' True. The checksum is computed as byte count times fill value without rereading, so a range
    ''' of 0 to 1023 filled with 0xFF gives 1024 × 255 = 261,120. Progress is the chunk start
    ''' divided by buffersize, clamped to 100.
    ''' </summary>
    Private Function FillArea(ByVal fw As IO.FileStream, ByVal blocksize As Integer, _
                              ByVal buffersize As Long, ByVal startAddr As Long, ByVal endAddr As Long, ByVal fill As Integer, _
                              ByRef checkSum As Long) As Boolean
        Dim buffer(blocksize - 1) As Byte
        Dim fillByte As Byte = CByte(fill)
        For addr As Integer = 0 To buffer.Length - 1
            buffer(addr) = fillByte
        Next
        checkSum = (endAddr - startAddr + 1) * fillByte
        For addr As Long = startAddr To endAddr Step blocksize
            ' The last chunk is trimmed so nothing past endAddr is written: for 0 to 9 with 4-byte
            ' chunks the writes cover 0–3, 4–7 and 8–9.
            If addr + blocksize > endAddr Then blocksize = CInt(endAddr - addr + 1)
            fw.Seek(addr, IO.SeekOrigin.Begin)
            fw.Write(buffer, 0, blocksize)
            Dim prog As Single = addr * 100 / buffersize
            If prog > 100 Then prog = 100
            mRep.Prog = prog
            Report()
        Next
        Return True
    End Function

    ''' <summary>
    ''' Copies dataLength bytes from fr at dataAddr to fw at startAddr in clsImg.BlockSize pieces
    ''' and returns their summed CalcCheckSum in checkSum. dataLength is an Integer, so one record's
    ''' data stays within Integer range.
    ''' </summary>
    Private Function OpenImageSub(ByVal fr As IO.FileStream, ByVal fw As IO.FileStream, ByVal buffersize As Long, _
                                  ByVal dataAddr As Long, ByVal startAddr As Long, ByVal dataLength As Integer, ByRef checkSum As Long) As Boolean
        'open image info sub
        Dim blocketSize As Integer = clsImg.BlockSize
        Dim buffer(blocketSize - 1) As Byte
        Dim endAddr As Long = startAddr + dataLength - 1
        checkSum = 0
        For addr As Long = startAddr To endAddr Step blocketSize
            ' The last piece's array is resized to the remaining bytes so the sum counts only
            ' copied data: for 0 to 9999 with 4096-byte pieces the pieces are 4096, 4096 and 1808
            ' bytes.
            If addr + blocketSize > endAddr Then    'last block
                blocketSize = CInt(endAddr - addr + 1)
                ReDim buffer(blocketSize - 1)
            End If
            ' The read offset is tracked separately because the data sits at a different position
            ' in the image than its address in the buffer.
            fr.Seek(dataAddr, IO.SeekOrigin.Begin)
            fr.Read(buffer, 0, blocketSize)
            dataAddr = dataAddr + blocketSize
            fw.Seek(addr, IO.SeekOrigin.Begin)
            fw.Write(buffer, 0, blocketSize)
            checkSum += clsImg.CalcCheckSum(buffer)
            Dim prog As Single = addr * 100 / buffersize
            If prog > 100 Then prog = 100
            mRep.Prog = prog
            Report()
        Next
        Return True
    End Function

    ''' <summary>
    ''' Cancel report used by the newer loops; Prog keeps its last value.
    ''' </summary>
    Private Sub ReportCancel()
        mRep.Res = UP2013Module.ModuleDLL.gRes.Cancel
        mRep.ProgText = Lang("用户取消", "Cancelled")
        mRep.Info = Lang("   用户取消", "    Cancelled.")
        Report()
    End Sub
    Private Sub ReportProg(ByVal prog As Single)
        mRep.Prog = prog
        Report()
    End Sub
    ''' <summary>
    ''' Resets the state fields for a new operation and reports 0% with the given label and text.
    ''' </summary>
    Private Sub ReportStart(ByVal oper As String, ByVal tip As String, ByVal txt As String)
        mRep.Oper = oper
        mRep.Res = UP2013Module.ModuleDLL.gRes.Process
        mRep.Prog = 0
        mRep.ProgText = tip
        mRep.Info = txt
        mRep.Tip = ""
        mRep.Log = ""
        Report()
    End Sub

    ''' <summary>
    ''' Success report that forces progress to 100 and clears Tip and Log.
    ''' </summary>
    Private Sub ReportSuccess(ByVal tip As String, ByVal txt As String)
        mRep.Res = UP2013Module.ModuleDLL.gRes.Success
        mRep.Prog = 100
        mRep.ProgText = tip
        mRep.Info = txt
        mRep.Tip = ""
        mRep.Log = ""
        Report()
    End Sub

    ''' <summary>
    ''' Failure report that keeps the last progress value.
    ''' </summary>
    Private Sub ReportError(ByVal tip As String, ByVal txt As String)
        mRep.Res = UP2013Module.ModuleDLL.gRes.Fail
        mRep.ProgText = tip
        mRep.Info = txt
        mRep.Tip = ""
        mRep.Log = ""
        Report()
    End Sub
    ''' <summary>
    ''' Concatenating with an empty string turns a Nothing argument into an empty string; Res, Prog
    ''' and the label are reported unchanged.
    ''' </summary>
    Private Sub ReportInfoLog(ByVal info As String, ByVal log As String)
        mRep.Info = "" & info  'rtf
        mRep.Log = "" & log
        Report()
    End Sub

    ''' <summary>
    ''' Like OpenFile, except that each area's buffer takes its own length from SizeNor(area) and
    ''' the block size follows the source size. The last block is shortened instead of padded, and
    ''' the stretch after the data is filled with 0xFF in NAND-block or 1 MiB steps. Timing restarts
    ''' for each area, so each success report shows only that area's time.
    ''' </summary>
    Public Function OpenFile_Nor() As Boolean
        Try
            ReportStart("Nornal", Lang("打开文件", "Load file"), Lang("正在打开文件到缓冲区……", _
                        "Loading file to buffer.") & "   (" & Now.ToString & ")")
            mCancel = False
            Dim times As Single = My.Computer.Clock.TickCount
            Dim fillByte As Byte = &HFF
            Dim buffer(512 - 1) As Byte
            Array.Clear(buffer, 0, 512)
            Dim blockType As Integer
            Dim fwImg As New IO.FileStream(mOpt.BufferPath & "\buffer.par", IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
            fwImg.SetLength(0)

            clsImg.fsImg = fwImg
            clsImg.Ver = 1
            clsImg.Note = ""
            clsImg.PartImageProject = 0
            clsImg.EncodePartInit()
            clsImg.CheckSum = 0
            clsImg.StartAddress = 0
            clsImg.Length = 0

            For area As Integer = 0 To 8
                If Not mSelectArea(area) Then Continue For
                times = My.Computer.Clock.TickCount
                UpdateBufferIni(area, 0, 0, True)
                Dim bufferName As String = mOpt.BufferPath & "\buffer" & area.ToString & ".buf"
                Dim fr As New IO.FileStream(mFileName(area), IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read, 1 * 1024 * 1024)
                Dim fw As New IO.FileStream(bufferName, IO.FileMode.OpenOrCreate, IO.FileAccess.Write, IO.FileShare.Write, 1 * 1024 * 1024)
                Dim filesize As Long = fr.Length
                Dim blocketSize As Integer
                ' A source over 1 MiB uses 1 MiB blocks, over 32 KiB uses 32 KiB and over 2 KiB
                ' uses 2 KiB; a 40 KiB source is read as one 32 KiB block and an 8 KiB tail.
                If filesize > 1048576 Then
                    blocketSize = 1048576
                ElseIf filesize > 32768 Then
                    blocketSize = 32768 '2023/9/18 ug 20 0xf8f << 11
                ElseIf filesize > 2048 Then
                    blocketSize = 2048 ' 2019/9/17 2k 20   增加0xfc0, 0xfc1直接读写
                Else
                    blocketSize = CInt(filesize)
                End If

                Dim buffersize As Long = mDev.SizeNor(area)
                If filesize > buffersize Then filesize = buffersize
                fw.SetLength(0)
                fw.SetLength(buffersize)
                Dim buffer2(blocketSize - 1) As Byte
                Dim fillBuffer(blocketSize - 1) As Byte
                For i As Integer = 0 To blocketSize - 1
                    fillBuffer(i) = &HFF
                Next
                Dim length As Long = blocketSize * 256 '最长
                If buffersize < length Then length = blocketSize
                Dim checktype As Integer = 2
                Dim addr As Long
                For addr = 0 To filesize - 1 Step blocketSize
                    If addr + blocketSize >= filesize Then
                        ' The shortened tail is counted at its real length in the open run, so the
                        ' record's range ends at the file's last byte.
                        blocketSize = CInt(filesize - addr)
                        ReDim buffer2(blocketSize - 1)
                    End If
                    fr.Seek(addr, IO.SeekOrigin.Begin)
                    fr.Read(buffer2, 0, blocketSize)
                    Dim checkSum As Long = clsImg.CalcCheckSum(buffer2, blockType)
                    If checktype = 2 Then
                        clsImg.CheckSum = 0
                        clsImg.Length = 0
                        clsImg.StartAddress = addr
                        checktype = blockType
                    End If
                    If checktype <> blockType Or clsImg.Length >= length Then
                        clsImg.EndAddress = clsImg.StartAddress + clsImg.Length - 1     'end address
                        clsImg.Length = 0
                        clsImg.EncodePart(mPartType + area, checktype)
                        clsImg.ImgAddress = clsImg.ImgAddress + clsImg.Length
                        clsImg.CheckSum = 0
                        clsImg.StartAddress = addr
                        checktype = blockType
                    End If
                    clsImg.Length += blocketSize
                    clsImg.CheckSum += checkSum
                    fw.Seek(addr, IO.SeekOrigin.Begin)
                    Select Case blockType
                        Case 1
                            fw.Write(buffer2, 0, blocketSize)
                        Case 255
                            fw.Write(fillBuffer, 0, blocketSize)
                        Case 0
                            fw.Write(buffer, 0, 512) '不再浪费时间每个地址都填充
                    End Select
                    If mCancel Then '中断
                        fr.Close()
                        fw.Flush()
                        fw.Close()
                        fwImg.Flush()
                        fwImg.Close()
                        ReportCancel()
                        Return False
                    End If
                    ReportProg(addr * 100 / buffersize)
                Next
                If clsImg.Length > 0 Then
                    clsImg.EndAddress = clsImg.StartAddress + clsImg.Length - 1     'end address
                    clsImg.Length = 0
                    clsImg.EncodePart(mPartType + area, blockType)
                    clsImg.ImgAddress = clsImg.ImgAddress + clsImg.Length
                    clsImg.CheckSum = 0
                    clsImg.StartAddress = addr
                End If
                If filesize < buffersize Then
                    If fillByte = 0 Then
                        Dim checkSum As Long = 0
                        clsImg.Length = 0
                        clsImg.StartAddress = filesize
                        clsImg.EndAddress = buffersize - 1
                        clsImg.CheckSum = checkSum
                        clsImg.EncodePart(mPartType + area, 0)
                    Else
                        ' The fill uses a freshly chosen block size and a new 0xFF buffer, because
                        ' the read loop may have shortened blocketSize and buffer2 to the source's
                        ' tail.
                        If UCase(mDev.types) = "NAND" Then
                            blocketSize = mDev.SizeNandBlock(0)
                        Else
                            blocketSize = 1 * 1024 * 1024
                        End If
                        ReDim fillBuffer(blocketSize - 1)
                        For i As Integer = 0 To blocketSize - 1
                            fillBuffer(i) = &HFF
                        Next
                        For addr = filesize To buffersize - 1 Step blocketSize
                            If addr + blocketSize >= buffersize Then blocketSize = CInt(buffersize - addr)
                            Dim checkSum As Long = clsImg.CalcCheckSum(fillBuffer, blockType)
                            clsImg.Length += blocketSize
                            clsImg.CheckSum += checkSum
                            fw.Seek(addr, IO.SeekOrigin.Begin)
                            fw.Write(fillBuffer, 0, blocketSize)
                            ReportProg(addr * 100 / buffersize)
                        Next
                        'encode part
                        clsImg.EndAddress = clsImg.StartAddress + clsImg.Length - 1     'end address
                        clsImg.Length = 0
                        clsImg.EncodePart(mPartType + area, 255)
                        clsImg.ImgAddress = clsImg.ImgAddress + clsImg.Length
                        clsImg.CheckSum = 0
                        clsImg.StartAddress = addr
                        checktype = blockType
                    End If
                End If
                fr.Close()
                fw.Flush() '20 推出时没保存完 2023/9/18
                fw.Close()
                UpdateBufferIni(area, 0, buffersize - 1, False)
                mRep.Times = (My.Computer.Clock.TickCount - times) / 1000
                ReportSuccess(Lang("打开成功", "Open success"), _
                              Lang("   打开文件到 " & mAreaName(area) & " 成功", "   Open file to " & mAreaName(area) & " buffer success.") & _
                              Lang(", 耗时" & mRep.Times & "秒", " Elapsed time " & mRep.Times & "s.") & _
                              Lang(", 文件名: ", " File name: ") & mFileName(area))
            Next
            fwImg.Flush()
            fwImg.Close()
            CalcCheckSum()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Loads selected EMMC area files into buffers sized from the source rather than from the
    ''' device. Area 1 is held to 512 bytes. Other areas use 1 MiB blocks when the file exceeds 1
    ''' MiB and 128 KiB blocks otherwise, with the buffer rounded up to whole blocks. The last block
    ''' is zero-padded, and no fill follows because the buffer ends with that block.
    ''' </summary>
    Public Function OpenFileEmmc() As Boolean
        Try
            ReportStart("Nornal", Lang("打开文件", "Load file"), Lang("正在打开文件到缓冲区……", _
                        "Loading file to buffer.") & "   (" & Now.ToString & ")")
            mCancel = False
            Dim times As Single = My.Computer.Clock.TickCount
            Dim fillByte As Byte = 0 'nand er控制器需要全闪,具体0x00000000:sa00 0x00000008:a1  0x00000009:a0
            Dim buffer(512 - 1) As Byte
            Array.Clear(buffer, 0, 512)
            Dim blockType As Integer
            Dim fwImg As New IO.FileStream(mOpt.BufferPath & "\buffer.par", IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
            fwImg.SetLength(0)

            clsImg.fsImg = fwImg
            clsImg.Ver = 1
            clsImg.Note = ""
            clsImg.PartImageProject = 0
            clsImg.EncodePartInit()
            clsImg.CheckSum = 0
            clsImg.StartAddress = 0
            clsImg.Length = 0

            For area As Integer = 0 To 8
                If Not mSelectArea(area) Then Continue For
                times = My.Computer.Clock.TickCount
                UpdateBufferIni(area, 0, 0, True)
                Dim bufferName As String = mOpt.BufferPath & "\buffer" & area.ToString & ".buf"
                Dim fr As New IO.FileStream(mFileName(area), IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read, 1 * 1024 * 1024)
                Dim fw As New IO.FileStream(bufferName, IO.FileMode.OpenOrCreate, IO.FileAccess.Write, IO.FileShare.Write, 1 * 1024 * 1024)
                Dim filesize As Long = fr.Length
                Dim blocksize As Integer
                Dim buffersize As Long
                If area = 1 Then  '键表, emmc不做完全擦除处理
                    blocksize = 512
                    If filesize > blocksize Then filesize = blocksize
                    buffersize = blocksize
                Else   'bl,sa等
                    ' IIf evaluates both choices and returns Object, converted here to Integer and
                    ' Long. A 300,000-byte file gets 131,072-byte blocks and a 393,216-byte
                    ' buffer, the last 93,216 bytes of which lie past the data.
                    blocksize = IIf(filesize > 1024 * 1024, 1024 * 1024, 131072)
                    buffersize = IIf(filesize Mod blocksize > 0, ((filesize \ blocksize) + 1) * blocksize, filesize)
                End If
                fw.SetLength(0)
                fw.SetLength(buffersize)
                Dim buffer2(blocksize - 1) As Byte
                Dim buffer3(blocksize - 1) As Byte
                For i As Integer = 0 To blocksize - 1
                    buffer3(i) = &HFF
                Next

                Dim length As Long = blocksize * 256 '全地址最长单笔数据块设定为blocksize * 256
                If buffersize < length Then length = blocksize

                Dim checktype As Integer = 2
                Dim addr As Long
                For addr = 0 To filesize - 1 Step blocksize  'step blocksize
                    If addr + blocksize >= filesize Then
                        ' Clearing before the partial read leaves zeros, not 0xFF, after the data
                        ' in the last block, and the whole block is then classified and written by
                        ' type.
                        Array.Clear(buffer2, 0, blocksize)
                        fr.Seek(addr, IO.SeekOrigin.Begin)
                        fr.Read(buffer2, 0, CInt(filesize - addr)) '追加最后一包
                    Else
                        fr.Seek(addr, IO.SeekOrigin.Begin)
                        fr.Read(buffer2, 0, blocksize) '0x800 0x20000非最后一包
                    End If
                    Dim checkSum As Long = clsImg.CalcCheckSum(buffer2, blockType)
                    If checktype = 2 Then
                        clsImg.CheckSum = 0
                        clsImg.Length = 0
                        clsImg.StartAddress = addr
                        checktype = blockType
                    End If
                    If checktype <> blockType Or clsImg.Length >= length Then
                        clsImg.EndAddress = clsImg.StartAddress + clsImg.Length - 1     'end address
                        clsImg.Length = 0
                        clsImg.EncodePart(mPartType + area, checktype)
                        clsImg.ImgAddress = clsImg.ImgAddress + clsImg.Length
                        clsImg.CheckSum = 0
                        clsImg.StartAddress = addr
                        checktype = blockType
                    End If
                    clsImg.Length += blocksize
                    clsImg.CheckSum += checkSum
                    fw.Seek(addr, IO.SeekOrigin.Begin)
                    Select Case blockType
                        Case 1
                            fw.Write(buffer2, 0, blocksize)
                        Case 255
                            fw.Write(buffer3, 0, blocksize)
                        Case 0
                            fw.Write(buffer, 0, 512) '不再浪费时间每个地址都填充
                    End Select
                    If mCancel Then '中断
                        fr.Close()
                        fw.Flush()
                        fw.Close()
                        fwImg.Flush()
                        fwImg.Close()
                        ReportCancel()
                        Return False
                    End If
                    ReportProg(addr * 100 / buffersize)
                Next
                If clsImg.Length > 0 Then
                    clsImg.EndAddress = clsImg.StartAddress + clsImg.Length - 1     'end address
                    clsImg.Length = 0
                    clsImg.EncodePart(mPartType + area, blockType)
                    clsImg.ImgAddress = clsImg.ImgAddress + clsImg.Length
                    clsImg.CheckSum = 0
                    clsImg.StartAddress = addr
                End If
                fw.Flush()
                fw.Close()
                fr.Close()
                UpdateBufferIni(area, 0, buffersize - 1, False)
                mRep.Times = (My.Computer.Clock.TickCount - times) / 1000
                ReportSuccess(Lang("打开成功", "Open success"), _
                              Lang("   打开文件到 " & mAreaName(area) & " 成功", "   Open file to " & mAreaName(area) & " buffer success.") & _
                              Lang(", 耗时" & mRep.Times & "秒", " Elapsed time " & mRep.Times & "s.") & _
                              Lang(", 文件名: ", " File name: ") & mFileName(area))
            Next
            fwImg.Flush()
            fwImg.Close()
            CalcCheckSum()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' EMMC variant of OpenImage, with the header check, device summary and project reload handled
    ''' the same way. With NoneBuffer set, it writes each present, selected area's range file from
    ''' the image's size records without creating buffers. Otherwise it replays records into buffers
    ''' as OpenImage does, writes each area's range file from the buffer length and rebuilds
    ''' buffer.par. Failures close the streams and report through ReportError.
    ''' </summary>
    Public Function OpenImageEmmc(ByVal project As Boolean) As Boolean
        Try
            If project Then
                If Not mOpt.NoneBuffer Then
                    ReportStart("Nornal", Lang("打开工程", "Load Project"), Lang("正在打开工程到缓冲区…… ", _
                                "Loading Project to buffer.") & "  (" & Now.ToString & ")")
                Else
                    ReportStart("Nornal", Lang("打开工程", "Open Project"), Lang("正在打开工程…… ", _
                                "Opening Project.") & "  (" & Now.ToString & ")")
                End If
            Else
                If Not mOpt.NoneBuffer Then
                    ReportStart("Nornal", Lang("打开镜像", "Load Image"), Lang("正在打开镜像到缓冲区…… ", _
                                "Loading Image to buffer.") & "  (" & Now.ToString & ")")
                Else
                    ReportStart("Nornal", Lang("打开镜像", "Open Image"), Lang("正在打开镜像…… ", _
                                "Opening Image.") & "  (" & Now.ToString & ")")
                End If
            End If
            ReportInfoLog(Lang("   文件名称: ", "   File name: ") & mFileName(0), "")
            mCancel = False
            ' The start tick is held in an Integer here; the elapsed seconds are computed the same
            ' way.
            Dim times As Integer = My.Computer.Clock.TickCount

            'check ver
            mOpt.ProjectName = ""
            mOpt.ImageName = ""
            Dim fsImg As New IO.FileStream(mFileName(0), IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
            clsImg.fsImg = fsImg
            clsImg.LastRecord = False
            If clsImg.DecodePartInit() Then
                If clsImg.Ver <> 1 Then
                    mRep.Res = UP2013Module.ModuleDLL.gRes.Fail
                    If project Then
                        mRep.Info = Lang("   工程格式错误", "   Project format error.")
                    Else
                        mRep.Info = Lang("   镜像格式错误", "   Image format error.")
                    End If
                    mRep.ProgText = Lang("打开错误", "Load failure. ")
                    Report()
                    fsImg.Close()
                    Return False
                End If

                If clsImg.IniError Then  'emmc没bl nand分区表云和bl
                End If
                mRep.Info = mRep.Info & Lang("   类型: ", "   Device Type: ") & clsImg.Types & vbCrLf
                ' When the manufacturer field reads EMMC, case ignored, only the type and device
                ' name are shown.
                If UCase(clsImg.Manu) = "EMMC" Then
                    mRep.Info = mRep.Info & Lang("   型号: ", "   Device Name: ") & clsImg.Device
                Else
                    mRep.Info = mRep.Info & Lang("   厂商: ", "   Manufacturer: ") & clsImg.Manu & vbCrLf
                    mRep.Info = mRep.Info & Lang("   型号: ", "   Device Name: ") & clsImg.Device & vbCrLf
                    mRep.Info = mRep.Info & Lang("   总容量: ", "   Device Size: ") & clsImg.SizeAll / 1048576 & "MB"
                End If
                Report()
                If clsImg.PartImageProject = 2 Then 'project to start rebuild buffer
                    mDev = clsImg.Dev 'Load Device
                    mOpt = clsImg.Opt ' Load Option
                    ReportPro(Lang("打开工程前创建缓冲区", "Creating buffer before open Project."))
                    CreateBuffer()
                End If
            Else
                mRep.Res = UP2013Module.ModuleDLL.gRes.Fail
                If project Then
                    mRep.Info = Lang("   工程格式错误", "   Project format error.")
                Else
                    mRep.Info = Lang("   镜像格式错误", "   Image format error.")
                End If
                mRep.ProgText = Lang("打开错误", "Load failure. ")
                Report()
                fsImg.Close()
                Return False
            End If

            'find nand pttion infomation 先获取ccand分区表的信息
            If mOpt.NoneBuffer Then 'do not create buffer
                Dim areaExist(8) As Boolean
                Dim areaSize(8) As Long
                ' The two-argument GetImageInfo reads through clsImg.fsImg, which already holds
                ' this image. Its result is ignored, so a decode failure leaves every area marked
                ' absent.
                GetImageInfo(areaExist, areaSize)
                For area As Integer = 0 To 8
                    If Not mSelectArea(area) Then Continue For
                    If Not areaExist(area) Then  '先不支持密钥导入
                        Continue For
                    End If
                    ' Only the range file is written: an area sized 4 MiB records
                    ' EndAddress:3FFFFF.
                    UpdateBufferIni(area, 0, areaSize(area) - 1, False)
                Next
                fsImg.Close()
                If project Then
                    mRep.Info = Lang("   选择了直接打开工程进行编程, 请不要移除工程文件", "   Choose ""Direct Open Project for Program"", please do not remove the Project file.")
                Else
                    mRep.Info = Lang("   选择了直接打开镜像进行编程, 请不要移除镜像文件", "   Choose ""Direct Open Image for Program"", please do not remove the Image file.")
                End If
                ReportInfoLog(mRep.Info, "")
            Else  'buffer
                'open image to buffer
                Dim blocksize As Integer = clsImg.BlockSize
                Dim buffer2(blocksize - 1) As Byte
                Dim buffer(512 - 1) As Byte '填充读写标志的缓冲区
                Array.Clear(buffer, 0, 512)
                For area As Integer = 0 To 8
                    If Not mSelectArea(area) Then Continue For
                    ' Deleting the range file first means a failed load leaves none for this area.
                    UpdateBufferIni(area, 0, 0, True) '删除缓冲区和BUFFER.INI
                    Dim bufferName As String = mOpt.BufferPath & "\buffer" & area.ToString & ".buf"
                    Dim fw As New IO.FileStream(bufferName, IO.FileMode.OpenOrCreate, IO.FileAccess.Write, IO.FileShare.Write)
                    fw.SetLength(0)
                    fw.SetLength(mSizeCe(area))

                    Dim addr As Long = 0

                    clsImg.ImgAddress = 0
                    clsImg.LastRecord = False
                    Dim fillByte As Integer

                    While clsImg.FindDecodePart(mPartType + area, fillByte)
                        If clsImg.LastRecord Then Exit While

                        If fillByte = 0 Then
                            If addr = 0 Then addr = clsImg.ImgAddress - 32
                        Else
                            addr = 0
                        End If

                        clsImg.ImgAddress += clsImg.Length
                        If clsImg.LastRecord Then Exit While
                    End While

                    Dim checkSum0 As Long = 0
                    clsImg.ImgAddress = 0
                    clsImg.LastRecord = False
                    If clsImg.FindDecodePart(mPartType + area, fillByte) Then
                        While True   'read area
                            If addr > 0 Then   'emmc全地址分区存在问题,因为更新固件无黑洞各部分会乱了，只处理超级系统区域，再做emmc全地址分区编程
                                If clsImg.ImgAddress >= addr Then Exit While
                            End If
                            If clsImg.LastRecord Then Exit While
                            If clsImg.ImgAddress > fsImg.Length Then Exit While '不做黑洞全地址分区判断

                            Dim fileAddress As Long = clsImg.ImgAddress
                            checkSum0 += clsImg.CheckSum
                            Dim fillLength As Integer = clsImg.Length
                            Dim checkSum As Long = 0
                            If fillLength = 0 Then  'part fill
                                If fillByte <> 0 Then   'fill 0xff, 0x00, ... emmc不做全地址清除
                                    FillArea(fw, clsImg.BlockSize, mSizeCe(area), clsImg.StartAddress, clsImg.EndAddress, fillByte, checkSum)
                                Else    'fill 0
                                    fw.Seek(clsImg.StartAddress, IO.SeekOrigin.Begin)
                                    fw.Write(buffer, 0, 512)
                                    Dim prog As Single = clsImg.StartAddress * 100 / mSizeCe(area)  'prog = Min(100,)
                                    If prog > 100 Then prog = 100
                                    ReportProg(prog)
                                End If
                            Else    'read area
                                OpenImageSub(fsImg, fw, mSizeCe(area), fileAddress, clsImg.StartAddress, fillLength, checkSum)
                            End If

                            If checkSum <> clsImg.CheckSum Then
                                fw.Flush()
                                fw.Close()
                                fsImg.Close()
                                If project Then
                                    mRep.Info = Lang("   打开工程错误", "   Project loading error.")
                                    mRep.ProgText = Lang("工程错误", "Project Error")
                                Else
                                    mRep.Info = Lang("   打开镜像错误", "   Image loading error.")
                                    mRep.ProgText = Lang("镜像错误", "Image Error")
                                End If
                                ReportError(mRep.ProgText, mRep.Info)
                                Return False
                            End If
                            clsImg.ImgAddress += clsImg.Length
                            '遇到emmc就要停止，因为更新固件无黑洞各部分会乱了，只处理超级系统区域，再做emmc全地址分区编程
                            If Not clsImg.FindDecodePart(mPartType + area, fillByte) Then   'don't find next area, find end record

                                If addr > 0 Then   'emmc全地址分区存在问题,因为更新固件无黑洞各部分会乱了，只处理超级系统区域，再做emmc全地址分区编程
                                    If clsImg.ImgAddress >= addr Then Exit While
                                End If

                                If clsImg.LastRecord Then Exit While    'find end record
                                If clsImg.ImgAddress > fsImg.Length Then Exit While

                                'close file
                                fw.Flush()
                                fw.Close()
                                fsImg.Close()

                                If project Then
                                    mRep.Info = Lang("   打开工程错误", "   Project loading error.")
                                    mRep.ProgText = Lang("工程错误", "Project Error")
                                Else
                                    mRep.Info = Lang("   打开镜像错误", "   Image loading error.")
                                    mRep.ProgText = Lang("镜像错误", "Image Error")
                                End If
                                ReportError(mRep.ProgText, mRep.Info)

                                Return False
                            End If

                            If mCancel Then     'cancel
                                fw.Flush()
                                fw.Close()
                                fsImg.Close()
                                ReportCancel()
                                Return False
                            End If

                        End While

                    Else   'don't find area
                        fw.Flush()
                        fw.Close()
                        fsImg.Close()

                        If project Then
                            mRep.Info = Lang("   打开工程错误", "   Project loading error.")
                            mRep.ProgText = Lang("工程错误", "Project Error")
                        Else
                            mRep.Info = Lang("   打开镜像错误", "   Image loading error.")
                            mRep.ProgText = Lang("镜像错误", "Image Error")
                        End If
                        ReportError(mRep.ProgText, mRep.Info)

                        Return False
                    End If

                    ' Written before closing; fw.Length is mSizeCe(area) unless replayed writes
                    ' extended the file past its presized end.
                    UpdateBufferIni(area, 0, fw.Length - 1, False)

                    fw.Flush()
                    fw.Close()
                    Dim strbuf As String
                    strbuf = Hex(checkSum0)
                    mOpt.ChecksumValue(area) = mAreaName(area) & ":" & strbuf
                    If project Then
                        mRep.Info = Lang("   打开工程的" & mAreaName(area) & "区域成功, 校验码(CheckSum64): " & strbuf, "   Load Project success on " & mAreaName(area) & ". CheckSum64 code: " & strbuf)
                    Else
                        mRep.Info = Lang("   打开镜像的" & mAreaName(area) & "区域成功, 校验码(CheckSum64): " & strbuf, "   Load Image success on " & mAreaName(area) & ". CheckSum64 code: " & strbuf)
                    End If
                    ReportInfoLog(mRep.Info, "")
                Next

                fsImg.Close()
                ' For the additive algorithms the record sums stand; for MD5 or SHA-1 the buffers
                ' are hashed again before buffer.par is rebuilt.
                If mOpt.ChecksumAlgo = "CheckSum32" Or mOpt.ChecksumAlgo = "CheckSum64" Then   '为校验码能够正确显示,故先选择32位和64位算法进行运算，然后再算一次正在使用校验码
                Else
                    CalcCheckSum()
                End If

                'decode part and create part for nand
                DecodePartByImage()
            End If

            ' A project takes device and options from the image; in no-buffer mode this happens
            ' without any buffer having been created.
            If project Then
                mOpt = clsImg.Opt
                mDev = clsImg.Dev   'Device
                mOpt.ProjectName = mFileName(0)
                mOpt.ImageName = ""
                mRep.Info = Lang("   打开工程成功", "   Open the project success.")
            Else
                mOpt.ProjectName = ""
                mOpt.ImageName = mFileName(0)
                mRep.Info = Lang("   打开镜像成功", "   Open the image success.")
            End If
            mRep.Times = (My.Computer.Clock.TickCount - times) / 1000
            ReportSuccess(Lang("打开成功", "Open success"), mRep.Info & _
                Lang(", 耗时" & mRep.Times & "秒", " Elapsed time " & mRep.Times & "s."))
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Replaces BUFFERn.ini for an area and returns True; file errors raise exceptions. Any old
    ''' file is deleted first, and with deleted True nothing else happens. Otherwise two lines are
    ''' written, StartAddress and EndAddress in uppercase hex without prefix, so area 2 with 0 and
    ''' 4194303 gives StartAddress:0 and EndAddress:3FFFFF.
    ''' </summary>
    Public Function UpdateBufferIni(ByVal area As Integer, ByVal startAddress As Long, ByVal endAddress As Long, ByVal deleted As Boolean) As Boolean
        Dim iniName As String = mOpt.BufferPath & "\BUFFER" & area.ToString & ".ini"
        Dim iniTxt As String

        If IO.File.Exists(iniName) Then IO.File.Delete(iniName)

        If deleted Then Return True

        iniTxt = ""
        iniTxt = iniTxt & "StartAddress:" & Hex(startAddress) & vbCrLf
        iniTxt = iniTxt & "EndAddress:" & Hex(endAddress)
        My.Computer.FileSystem.WriteAllText(iniName, iniTxt, False)
        Return True
    End Function

    ''' <summary>
    ''' Copies FileName index 0 into buffer0.buf and index 1 into Buffer0.par without encoding any
    ''' records. Each file is sized to the larger of its current length, or a default when it is
    ''' missing, and the source length: SizeNand(0) for the buffer and 1 MiB for the part file. Data
    ''' is copied in NAND-block or 1 MiB steps and the remainder is filled with 0xFF. Checksums are
    ''' recomputed after both files.
    ''' </summary>
    Public Function OpenFile_NandPartition() As Boolean
        Try
            mCancel = False
            Dim times As Single = My.Computer.Clock.TickCount
            ReportStart("Nornal", Lang("打开文件", "Load File"), Lang("正在打开文件…… ", _
                                    "Loading file to buffer.") & "  (" & Now.ToString & ")")
            Dim buffer(512 - 1) As Byte
            Array.Clear(buffer, 0, 512)
            Dim fillByte As Byte = &HFF

            For i As Integer = 0 To 1
                Dim bufferName As String
                Dim larger As Long
                If i = 0 Then
                    bufferName = mOpt.BufferPath & "\buffer0.buf"
                    ' The existing file is measured before it is truncated, so a buffer never
                    ' shrinks below its earlier length, while a larger source grows it.
                    If IO.File.Exists(bufferName) Then larger = My.Computer.FileSystem.GetFileInfo(bufferName).Length Else larger = mDev.SizeNand(0)
                Else
                    bufferName = mOpt.BufferPath & "\Buffer0.par"
                    If IO.File.Exists(bufferName) Then larger = My.Computer.FileSystem.GetFileInfo(bufferName).Length Else larger = 1024 * 1024
                End If
                Dim fr As New IO.FileStream(mFileName(i), IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read, 1 * 1024 * 1024)
                Dim fw As New IO.FileStream(bufferName, IO.FileMode.OpenOrCreate, IO.FileAccess.Write, IO.FileShare.Write, 1 * 1024 * 1024)
                Dim filesize As Long = fr.Length
                If filesize > larger Then larger = filesize
                fw.SetLength(0)
                fw.SetLength(larger)
                Dim blocketSize As Integer
                If UCase(mDev.types) = "NAND" Or UCase(mDev.types) = "EMMC" Then
                    blocketSize = mDev.SizeNandBlock(0)
                Else
                    blocketSize = 1048576
                End If
                Dim buffer2(blocketSize - 1) As Byte
                ' The 512-byte array is reused as the 0xFF source for the remainder, resized to
                ' one block.
                ReDim buffer(blocketSize - 1)
                For j As Integer = 0 To blocketSize - 1
                    buffer(j) = &HFF
                Next
                Dim addr As Long
                For addr = 0 To filesize - 1 Step blocketSize
                    If addr + blocketSize >= filesize Then
                        blocketSize = CInt(filesize - addr)
                        ReDim buffer2(blocketSize - 1)
                    End If
                    fr.Seek(addr, IO.SeekOrigin.Begin)
                    fr.Read(buffer2, 0, blocketSize)
                    fw.Seek(addr, IO.SeekOrigin.Begin)
                    fw.Write(buffer2, 0, blocketSize)
                    If mCancel Then '中断
                        mRep.Res = UP2013Module.ModuleDLL.gRes.Cancel
                        mRep.Info = Lang("   用户取消", "   Cancled by user")
                        mRep.ProgText = Lang("用户取消", "Cancled")
                        Report()
                        fw.Close()
                        Return False
                    End If
                    ' Progress is relative to the final length, so the copy alone ends below 100
                    ' when a fill follows.
                    mRep.Prog = addr * 100 / larger
                    Report()
                Next
                'fill area
                If filesize < larger Then
                    ' The block size is chosen again because the copy loop may have shortened it
                    ' to the source's tail.
                    If UCase(mDev.types) = "NAND" Or UCase(mDev.types) = "EMMC" Then
                        blocketSize = mDev.SizeNandBlock(0)
                    Else
                        blocketSize = 1024 * 1024
                    End If
                    For addr = filesize To larger - 1 Step blocketSize
                        If addr + blocketSize >= larger Then
                            blocketSize = CInt(larger - addr)
                        End If
                        fw.Seek(addr, IO.SeekOrigin.Begin)
                        fw.Write(buffer, 0, blocketSize)
                        mRep.Prog = addr * 100 / larger
                        Report()
                    Next
                End If
                fw.Flush()
                fw.Close()
                fr.Close()
                mRep.Res = UP2013Module.ModuleDLL.gRes.Success
                mRep.Prog = 100
                mRep.ProgText = Lang("打开成功", "Load success")
                ' times is not restarted per file, so the second report shows the time since the
                ' whole call began.
                mRep.Times = (My.Computer.Clock.TickCount - times) / 1000
                mRep.Info = Lang("   打开文件到" & mAreaName(i) & ", 耗时" & mRep.Times & "秒", _
                                 "   Load file to" & mAreaName(i) & " success. Elapsed time " & mRep.Times & "s.")
                Report()
            Next
            CalcCheckSum()
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads sizes and presence for the image already assigned to clsImg.fsImg; it opens no file
    ''' itself. Sizes come from records 32 to 40 as hex strings. Unlike the eight-argument overload,
    ''' the record flagged as last still has its size stored before the loop stops. Both arrays must
    ''' hold at least nine elements for the Array.Clear calls.
    ''' </summary>
    Public Function GetImageInfo(ByRef area() As Boolean, ByRef areaSize() As Long) As Boolean
        clsImg.ImgAddress = 0
        clsImg.LastRecord = False
        If Not clsImg.GetImageInfo() Then Return False
        Array.Clear(areaSize, 0, 9)
        Dim ps As String = ""
        For i As Integer = 0 To 8
            clsImg.ImgAddress = 0
            clsImg.LastRecord = False
            ps = ""
            If clsImg.DecodePartString(32 + i, ps) Then             '译码CE分区情况
                ' The &h prefix makes the conversion read hexadecimal, so "400000" becomes
                ' 4,194,304.
                areaSize(i) = "&h" & ps
                If clsImg.LastRecord Then Exit For
            Else
                Return False
            End If
        Next
        ' Presence is cleared only after every size record has decoded, so an early False leaves
        ' the caller's area array untouched.
        Array.Clear(area, 0, 9)
        For i As Integer = 0 To 8
            clsImg.ImgAddress = 0
            clsImg.LastRecord = False
            If clsImg.FindDecodePart(mPartType + i) Then
                area(i) = True
            End If
        Next
        Return True
    End Function

End Class
