' Keeps the state of a four-socket eMMC programmer and turns per-socket outcomes into text
' messages raised through the ReportFlash event. Device and option structures set through the Dev
' and Opt properties are copied into the clsDll instance, and Cancel and ReConnect pass their
' requests on to it. Sockets are tracked as four-bit masks (MdNc, Md, Rmd, MdNoTouch, MdBjt), and
' ResAll and ReportErrorMd turn those masks into one result per socket in mRes. Every ReportStart,
' ReportSuccess, ReportError, ReportWarning and ReportErrorMd call that produces a message ends in
' Report, which serializes mRep and mRes and then clears the per-message text. Opt must be set
' before Lang can return Chinese, and ReportStart must run before ReportSuccess for the elapsed
' time to be right.
Imports UP2013Module

Partial Friend Class ClassFlash
#Region "Constant & Variable"
    ''' <summary>
    ''' cMdMax is the highest socket index, so arrays declared with (cMdMax) hold four entries, 0 to
    ''' 3, and the loops below run 0 To cMdMax; cMdVal, 15 or &amp;HF, has all four socket bits set.
    ''' </summary>
    Private Const cMdMax As Integer = 3         'MAX Module
    Private Const cMdVal As Integer = 15        'Valid module value
    ''' <summary>
    ''' Each PinUse table is a rectangular array with four rows; all rows in a table are the same
    ''' length, ten entries in the P and PC tables and thirteen in the E tables.
    ''' </summary>
    Private PinUse_VBGA169PX4(,) As Integer = {{0, 1, 2, 3, 5, 6, 7, 9, 12, 14}, {90, 92, 94, 100, 102, 104, 105, 106, 107, 108}, {30, 31, 32, 33, 34, 35, 37, 39, 47, 48}, {64, 65, 66, 72, 75, 76, 77, 78, 79, 80}}
    Private PinUse_VBGA162PX4(,) As Integer = {{1, 3, 5, 6, 7, 9, 10, 11, 13, 15}, {96, 97, 98, 100, 101, 102, 103, 104, 106, 108}, {33, 35, 37, 38, 39, 41, 42, 43, 45, 47}, {64, 65, 66, 68, 69, 70, 71, 72, 74, 76}}
    Private PinUse_VBGA162PCX4(,) As Integer = {{1, 3, 5, 6, 7, 9, 10, 11, 13, 12}, {96, 97, 98, 100, 101, 102, 103, 104, 106, 108}, {33, 35, 37, 38, 39, 41, 42, 43, 45, 47}, {64, 65, 66, 68, 69, 70, 71, 72, 74, 76}}
    Private PinUse_VBGA169EX4(,) As Integer = {{0, 1, 2, 3, 5, 6, 7, 8, 9, 10, 12, 14, 15}, {90, 92, 94, 96, 98, 100, 101, 102, 104, 105, 106, 107, 108}, {30, 31, 32, 33, 34, 35, 37, 38, 39, 41, 42, 47, 48}, {64, 65, 66, 69, 70, 72, 74, 75, 76, 77, 78, 79, 80}}
    Private PinUse_VBGA162EX4(,) As Integer = {{0, 1, 3, 5, 6, 7, 8, 9, 10, 11, 13, 14, 15}, {95, 96, 97, 98, 100, 101, 102, 103, 104, 105, 106, 108, 109}, {32, 33, 35, 37, 38, 39, 40, 41, 42, 43, 45, 46, 47}, {64, 65, 66, 68, 69, 70, 71, 72, 73, 74, 76, 77, 78}}
    ''' <summary>
    ''' In MdNc, Md, Rmd, MdBjt and MdNoTouch, bit i (value 2^i) stands for socket index i, which
    ''' reports show as "Socket #" i+1.
    ''' </summary>
    Private MdNc As Integer                     'Bit: 0,no socket; 1,has socket
    Private Md As Integer                       'Socket is programing
    ''' <summary>
    ''' ReportErrorMd treats Rmd as the sockets still passing: any Md bit missing from Rmd is
    ''' reported as failed, and then Md is replaced by Rmd.
    ''' </summary>
    Private Rmd As Integer
    ''' <summary>
    ''' Report clears a socket's bit here when its result is anything other than none, OK or Wait;
    ''' no code here sets bits again.
    ''' </summary>
    Private MdBjt As Integer                    'Socket is BJT Connect
    Private MdNoTouch As Integer                'Socket no Touch
    Private mRep As ModuleDLL.gReportStructure  'Report informations
    ''' <summary>
    ''' One result per socket index 0 to 3, written by ResAll and ReportErrorMd and sent out by
    ''' Report.
    ''' </summary>
    Private mRes(cMdMax) As ModuleDLL.gRes        '测试结果
    Private mAppId As Integer                   'UP2013项目号
    Private mLanguage As String                 'Language, Chinese, English
    Private mTotalTimes As Single               'Total times
    Private mHaveAdapter As Boolean             'Have adapter on programmer
    Private mHaveChip As Integer                '是否有芯片,0,不是4个都有; 其他，是 
    Private mCommError As Boolean               'Usb cable is unconnected with programmer
    Private mMassMode As Boolean = False        'all operation is mass mode
    Private mMassCount As Integer = 0           'Mass Mode, Curr Times
    Private mHardNum As Integer = 0             '硬件版本号，1=V1.0，2=V1.1
    Public Event ReportFlash As ReportFlashEventHandler
#End Region

#Region "DLL"
    Dim WithEvents clsDll As New UP2013DLL.ClassDll
    Private mDev As ModuleDLL.gDeviceStructure  'Device strunture
    Public Property Dev() As ModuleDLL.gDeviceStructure
        Get
            Return mDev
        End Get
        Set(ByVal value As ModuleDLL.gDeviceStructure)
            mDev = value
            ' Both copies are kept in step on assignment; GetDev copies in the other direction.
            clsDll.Dev = value
        End Set
    End Property
    Private mAppIniFileName As String           'Ini file name
    Private mOpt As ModuleDLL.gOptionStructure  'Option strunture
    Public Property Opt() As ModuleDLL.gOptionStructure
        Get
            Return mOpt
        End Get
        Set(ByVal value As ModuleDLL.gOptionStructure)
            mOpt = value
            clsDll.Opt = value
            mAppId = mOpt.AppId
            mRep.AppId = mOpt.AppId
            ' MdNc is taken from the options here, so ResAll can only mark sockets as NoSocket
            ' after Opt has been assigned.
            MdNc = mOpt.MdNcNow
            mLanguage = mOpt.Language
            ' Rebuilt here because Lang reads mLanguage, which was only set on the line above; the
            ' field initializer ran while mLanguage was still Nothing.
            mDataSourceName = New String() {Lang("缓冲区", "Buffer"), Lang("镜像", "Image"), Lang("工程", "Project"), Lang("缓冲区", "Buffer")}
            ' The last four characters of BufferPath are dropped, so "D:\UPBuff" gives
            ' "D:\UP\INI\eMMC_FVT_X4.ini"; a path shorter than four characters makes Left throw.
            mAppIniFileName = Left(mOpt.BufferPath, mOpt.BufferPath.Length - 4) + "\INI\eMMC_FVT_X4.ini"
        End Set
    End Property
    Private mAppIni As ModuleApp.AppIniStructure  'App Custom Ini informations
    Public WriteOnly Property AppIni() As ModuleApp.AppIniStructure
        Set(ByVal value As ModuleApp.AppIniStructure)
            mAppIni = value
        End Set
    End Property
    Private mOper As String                     'Operation
    Public WriteOnly Property Oper() As String
        Set(ByVal value As String)
            mOper = value
        End Set
    End Property
    Private mMassFirst As Boolean               'First programming
    Public WriteOnly Property MassFirst() As Boolean
        Set(ByVal value As Boolean)
            mMassFirst = value
        End Set
    End Property
    Private mOk As Boolean                      'Operation success
    Public Property Ok() As Boolean
        Get
            Return mOk
        End Get
        Set(ByVal value As Boolean)
            mOk = value
        End Set
    End Property
    Private mCancel As Boolean = False          'Operation is canceled
    Public WriteOnly Property Cancel() As Boolean
        Set(ByVal value As Boolean)
            ' Works as a one-way latch: any assigned value, even False, sets the flag on the first
            ' call, and later assignments do nothing.
            If mCancel = False Then
                mCancel = True
                clsDll.Cancel = True
                mBusy = False
            End If
        End Set
    End Property
    Private mBusy As Boolean = False
    Private mShowTouch As Boolean               'Show Touch
    Public WriteOnly Property ShowTouch() As Boolean
        Set(ByVal value As Boolean)
            mShowTouch = value
        End Set
    End Property
    Public WriteOnly Property ReConnect() As Boolean
        Set(ByVal value As Boolean)
            ' Only True triggers clsDll.rc; assigning False has no effect.
            If value Then
                clsDll.rc()
            End If
        End Set
    End Property
#End Region

    Private mLedFlash(3) As Integer             'Led闪烁
    Private mCheckAdapterSum As Boolean         '检验适配器的mAppIni.AS或mAppIni.AP
    ''' <summary>
    ''' Holds 512 bytes for each of the four sockets, the size of the eMMC EXT_CSD register.
    ''' </summary>
    Private mExtCSD(3, 511) As Byte
    Private mEMMC(3) As ModuleApp.EmmcInfoStructure
    Private mUserPartTable() As Long            '用户分区表
    Private clsImg As New ClassImage
    Private mPtUSER() As Long
    Private mPtECSD() As Long
    Private mPtBOOT1() As Long
    Private mPtBOOt2() As Long
    Private mPtRPMB() As Long
    Private mPtGPP1() As Long
    Private mPtGPP2() As Long
    Private mPtGPP3() As Long
    Private mPtGPP4() As Long
    Private mParImgPrj As Integer               'Load image or prj file, value:0,image file, value:1,project file
    Private mParFileName As String              'Par Image/Project file name, which contain path
    Private mDatFileType As String              'Par image file type, E.H: Buffer, Image, Project
    ''' <summary>
    ''' The arrays declared with (8) have nine entries, indexed in the same order as the nine names
    ''' in mAreaName.
    ''' </summary>
    Private mEnArea(8) As Boolean               '使能行

    Private mSizeCe(8) As Long                  'Auto Ce Capacitance Size
    Private mProgramArea(8) As Integer          'Program area 1-Buffer, 2-Image,Project
    Private mProgramInfo(8) As String           'Program information
    Private mSelectArea(8) As Boolean           'Auto-set area flag parameter
    Private mAreaSize(8) As Long                'Program size
    Private mBufferSize(8) As Long              'Buffer sizes
    Private mAddrStart(8) As Long               'Start address
    Private mAddrEnd(8) As Long                 'End address
    Private mBlockSize(8) As Integer            'Block size
    Private mProgramTips(8) As String           'Program info
    Private maDataType(8) As ArrayList          'Data type, CIS/BIN
    Private maDataAddr(8) As ArrayList          'Data start address
    Private maDataLength(8) As ArrayList        'Data length
    Private maStartAddr(8) As ArrayList         'All selected files start address
    Private maEndAddr(8) As ArrayList           'All selected files end address

    Private mAreaName() As String = New String() {"USER", "EXT_CSD", "BOOT1", "BOOT2", "RPMB", "GPP1", "GPP2", "GPP3", "GPP4"}
    ''' <summary>
    ''' Entries 0 and 3 both read Buffer. Until Opt is assigned, Lang sees a Nothing language and
    ''' returns the English text.
    ''' </summary>
    Private mDataSourceName() As String = New String() {Lang("缓冲区", "Buffer"), Lang("镜像", "Image"), Lang("工程", "Project"), Lang("缓冲区", "Buffer")}
    Private mArea As ModuleApp.AreaInfoStructure
    Private mfp As IO.FileStream
    Private mEndWriteParFile As Boolean
    Private mCidRead(3) As String

#Region "Module Function"
    Public Function GetDev() As Boolean
        Dim ret As Boolean
        ret = clsDll.GetDev()
        ' On failure mDev keeps its previous value.
        If ret Then mDev = clsDll.Dev
        Return ret
    End Function

    Public Function GetOpt() As Boolean
        Dim ret As Boolean
        ret = clsDll.GetOpt()
        ' Writes mOpt directly instead of going through the Opt property, so clsDll.Opt, mAppId,
        ' MdNc, mLanguage and the INI file name are not refreshed here.
        If ret Then mOpt = clsDll.Opt
        Return ret
    End Function

    Public Function GetDat() As Boolean
        Return clsDll.GetDat()
    End Function

    '返回字符串
    Public Function Lang(ByVal chi As String, ByVal eng As String) As String
        ' The comparison is exact, so any other value, including Nothing, selects the English
        ' text.
        If mLanguage = "Chinese" Then
            Return chi
        Else
            Return eng
        End If
    End Function

#End Region


    Private Sub Report()
        Dim data As String
        Dim txt, res As String

        res = CStr(mRes(0)) & "++" & CStr(mRes(1)) & "++" & CStr(mRes(2)) & "++" & CStr(mRes(3)) & "++" & CStr(mRep.Res)
        If mRes(0) <> ModuleDLL.gRes.none And mRes(0) <> ModuleDLL.gRes.OK And mRes(0) <> ModuleDLL.gRes.Wait Then MdBjt = MdBjt And &HE
        If mRes(1) <> ModuleDLL.gRes.none And mRes(1) <> ModuleDLL.gRes.OK And mRes(1) <> ModuleDLL.gRes.Wait Then MdBjt = MdBjt And &HD
        If mRes(2) <> ModuleDLL.gRes.none And mRes(2) <> ModuleDLL.gRes.OK And mRes(2) <> ModuleDLL.gRes.Wait Then MdBjt = MdBjt And &HB
        If mRes(3) <> ModuleDLL.gRes.none And mRes(3) <> ModuleDLL.gRes.OK And mRes(3) <> ModuleDLL.gRes.Wait Then MdBjt = MdBjt And &H7

        ' Ten fields joined by "//", with the five results inside the third field joined by "++",
        ' and Times formatted to two decimals.
        txt = mRep.AppId & "//" & mRep.Oper & "//" & res & "//" & mRep.Tip & "//" & mRep.Info & "//" & mRep.Log & "//" & mRep.Prog & "//" & mRep.ProgText & "//" & Format(mRep.Times, "#0.00") & "//" & mRep.Ts
        RaiseEvent ReportFlash(txt)

        ' Clears the per-message fields so the next Report does not repeat them; Prog, Times, Oper
        ' and Ts carry over unchanged.
        mRep.Res = ModuleDLL.gRes.Wait
        mRep.Info = ""
        mRep.Log = ""
        mRep.Tip = ""
        mRep.ProgText = ""
    End Sub

    '初始化
    Private Sub InitReport()
        mRep.Oper = "Nornal"
        '初始化各通道的状态(包括空通道)
        mRep.Res = ModuleDLL.gRes.Wait
        mRes(0) = ModuleDLL.gRes.Wait
        mRes(1) = ModuleDLL.gRes.Wait
        mRes(2) = ModuleDLL.gRes.Wait
        mRes(3) = ModuleDLL.gRes.Wait

        mRep.Tip = ""
        mRep.Info = ""
        mRep.Log = ""
        mRep.Prog = 0.0F
        mRep.ProgText = ""
        mRep.Times = 0.0F
        mRep.Ts = ""
    End Sub

    Private Sub ResAll(ByVal res As ModuleDLL.gRes)
        Dim i As Integer
        ' Results are built in a local array and copied to mRes only after all four sockets have
        ' been decided.
        Dim r(cMdMax) As ModuleDLL.gRes

        mRep.Res = res
        For i = 0 To 3
            Select Case res
                ' For these status results, only socket absence is checked: a socket flagged in
                ' MdNc gets NoSocket and every other socket gets res, whatever Md holds.
                Case ModuleDLL.gRes.none, ModuleDLL.gRes.Cancel, ModuleDLL.gRes.Break, ModuleDLL.gRes.Prog, ModuleDLL.gRes.Busy 'Use Md, Md is socket status, err, cancel, break, prog? or wait
                    If (MdNc And CInt(2 ^ i)) Then
                        r(i) = ModuleDLL.gRes.NoSocket   'No socket
                    Else
                        r(i) = res
                    End If
                Case Else
                    ' For other results, including Wait, OK and Err, the checks run in a fixed
                    ' order: an active socket (Md) gets res, then an absent one gets NoSocket,
                    ' then one flagged in MdNoTouch gets NoTouch, and anything left gets Err. For
                    ' example, res = OK, Md = &H5, MdNc = &H2 and MdNoTouch = &H8 give OK,
                    ' NoSocket, OK and NoTouch.
                    If (Md And CInt(2 ^ i)) Then      'Use Md, Md is socket status, err, cancel, break, prog? or wait
                        r(i) = res
                    ElseIf (MdNc And CInt(2 ^ i)) Then
                        r(i) = ModuleDLL.gRes.NoSocket   'No socket
                    ElseIf (MdNoTouch And CInt(2 ^ i)) Then
                        r(i) = ModuleDLL.gRes.NoTouch
                    Else
                        r(i) = ModuleDLL.gRes.Err  '没有操作
                    End If
            End Select
        Next i

        For i = 0 To 3
            mRes(i) = r(i)
        Next i

    End Sub
    ''' <summary>
    ''' Follows the same rules as ResAll but ignores MdNoTouch; instead, Err is turned into NoTouch
    ''' only while the current operation is "CheckTouch".
    ''' </summary>
    Private Sub ResAllOLD(ByVal res As ModuleDLL.gRes)
        Dim r1, r2, r3, r4 As ModuleDLL.gRes

        mRep.Res = res
        Select Case res
            Case ModuleDLL.gRes.none, ModuleDLL.gRes.Cancel, ModuleDLL.gRes.Break, ModuleDLL.gRes.Prog, ModuleDLL.gRes.Busy 'Use Md, Md is socket status, err, cancel, break, prog? or wait
                If (MdNc And 1) Then
                    r1 = ModuleDLL.gRes.NoSocket   'No socket
                Else
                    r1 = res
                End If
                If (MdNc And 2) Then
                    r2 = ModuleDLL.gRes.NoSocket   'No socket
                Else
                    r2 = res
                End If
                If (MdNc And 4) Then
                    r3 = ModuleDLL.gRes.NoSocket   'No socket
                Else
                    r3 = res
                End If
                If (MdNc And 8) Then
                    r4 = ModuleDLL.gRes.NoSocket   'No socket
                Else
                    r4 = res
                End If
            Case Else
                If (Md And 1) Then      'Use Md, Md is socket status, err, cancel, break, prog? or wait
                    r1 = res
                ElseIf (MdNc And 1) Then
                    r1 = ModuleDLL.gRes.NoSocket   'No socket
                Else
                    r1 = ModuleDLL.gRes.Err  '没有操作
                End If
                If (Md And 2) Then
                    r2 = res
                ElseIf (MdNc And 2) Then
                    r2 = ModuleDLL.gRes.NoSocket   'No socket
                Else
                    r2 = ModuleDLL.gRes.Err  '没有操作
                End If
                If (Md And 4) Then
                    r3 = res
                ElseIf (MdNc And 4) Then
                    r3 = ModuleDLL.gRes.NoSocket   'No socket
                Else
                    r3 = ModuleDLL.gRes.Err  '没有操作
                End If
                If (Md And 8) Then
                    r4 = res
                ElseIf (MdNc And 8) Then
                    r4 = ModuleDLL.gRes.NoSocket   'No socket
                Else
                    r4 = ModuleDLL.gRes.Err  '没有操作
                End If
        End Select
        If mRep.Oper = "CheckTouch" Then
            If r1 = ModuleDLL.gRes.Err Then r1 = ModuleDLL.gRes.NoTouch
            If r2 = ModuleDLL.gRes.Err Then r2 = ModuleDLL.gRes.NoTouch
            If r3 = ModuleDLL.gRes.Err Then r3 = ModuleDLL.gRes.NoTouch
            If r4 = ModuleDLL.gRes.Err Then r4 = ModuleDLL.gRes.NoTouch
        End If


        mRes(0) = r1
        mRes(1) = r2
        mRes(2) = r3
        mRes(3) = r4

    End Sub

    Private Sub ReportStart(ByVal oper As String, ByVal tip As String, ByVal txt As String)
        ' Stores the start tick count in milliseconds; ReportSuccess later turns it into elapsed
        ' seconds.
        mRep.Times = My.Computer.Clock.TickCount
        mRep.Oper = oper
        ResAll(ModuleDLL.gRes.Wait)
        mRep.Prog = 0.0F
        ' With an empty tip, the state is still reset but no event is raised.
        If tip <> "" Then
            mRep.Tip = tip
            mRep.ProgText = tip
            mRep.Info = txt
            Report()
        End If
    End Sub

    Private Sub ReportSuccess(ByVal tip As String, ByVal txt As String)
        ' Elapsed seconds from the tick stored by ReportStart; for example, a start of 120000 and
        ' an end of 123450 give 3.45, shown as "3.45s".
        mRep.Times = (My.Computer.Clock.TickCount - mRep.Times) / 1000.0F
        ResAll(ModuleDLL.gRes.OK)
        mRep.Prog = 100.0F
        If tip <> "" Then
            mRep.Tip = tip
            mRep.ProgText = tip
            mRep.Info = txt & Lang(", 耗时 ", " Elapsed time ") & Format(mRep.Times, "#0.00") & "s."
            Report()
        End If
    End Sub

    Private Sub ReportError(ByVal tip As String, ByVal txt As String)
        ' With Md cleared, ResAll gives no socket the res value through the Md branch, and any
        ' later ReportErrorMd call sees no active sockets.
        Md = 0
        ResAll(ModuleDLL.gRes.Err)
        mRep.Tip = tip
        mRep.ProgText = tip
        mRep.Info = txt & "   (" & Now.ToString & ")"
        mRep.Log = txt
        Report()
    End Sub

    ''' <summary>
    ''' Unlike the two-argument overload, any result can be passed in; for none, Cancel, Break, Prog
    ''' and Busy, every socket not flagged in MdNc receives that result.
    ''' </summary>
    Private Sub ReportError(ByVal res As ModuleDLL.gRes, ByVal tip As String, ByVal txt As String)
        Md = 0
        ResAll(res)
        mRep.Tip = tip
        mRep.ProgText = tip
        mRep.Info = txt & "   (" & Now.ToString & ")"
        mRep.Log = txt
        Report()
    End Sub

    Private Sub ReportWarning(ByVal tip As String, ByVal txt As String)
        ' Changes only the overall result; mRes, Md and Log are left as they are, and no timestamp
        ' is added.
        mRep.Res = ModuleDLL.gRes.Err
        mRep.Tip = tip
        mRep.ProgText = tip
        mRep.Info = txt
        Report()
    End Sub

    Private Sub ReportErrorMd(ByVal txt As String)
        Dim i, j As Integer

        For i = 0 To cMdMax
            j = 2 ^ i
            ' Reports each socket that was active but is missing from Rmd, one event per socket,
            ' because Report resets mRep.Res to Wait after each one. For example, Md = &HF and Rmd
            ' = &HB report only "Socket #3".
            If ((Md And j) <> 0) And ((Rmd And j) = 0) Then
                mRes(i) = ModuleDLL.gRes.Err
                mRep.Info = Lang("适配器 #", "Socket #") & (i + 1) & ": " & txt

                mRep.Log = mRep.Info
                mRep.Res = ModuleDLL.gRes.Err
                Report()
            End If
        Next i
        ' Sockets that are still passing stay active; any bit set in Rmd but not in Md becomes
        ' active here too.
        Md = Rmd
    End Sub

    Private Sub ReportErrorMd(ByVal d As Integer, ByVal txt As String)
        mRep.Res = ModuleDLL.gRes.Err
        ' d is a zero-based socket index from 0 to 3; this overload leaves Md unchanged.
        mRes(d) = ModuleDLL.gRes.Err
        mRep.Info = Lang("适配器 #", "Socket #") & (d + 1) & ": " & txt
        mRep.Log = mRep.Info
        Report()
    End Sub

    Private Sub ReportErrorMd(ByVal addrBlock() As Long, ByVal txt As String)
        Dim i, j As Integer

        For i = 0 To cMdMax
            j = 2 ^ i
            ' Inactive sockets are skipped before Rmd is checked, so addrBlock is read only for
            ' sockets that are active and failed.
            If ((Md And j) = 0) Then
                Continue For
            End If
            If ((Rmd And j) = 0) Then
                mRep.Res = ModuleDLL.gRes.Err
                mRes(i) = ModuleDLL.gRes.Err
                mRep.Info = Lang("适配器 #", "Socket #") & (i + 1) & ": "
                mRep.Info = mRep.Info & txt

                ' addrBlock is indexed by socket, and the block is shown in decimal and hex; for
                ' example, 300 appears as "at device block 300(12Ch)".
                mRep.Info = mRep.Info & Lang(", 在块 ", ", at device block ") & addrBlock(i) & "(" & Hex(addrBlock(i)) & "h).   (" & Now.ToString & ")"
                mRep.Log = mRep.Info
                Report()
            End If
        Next i
        ' Narrows the active sockets to those that passed, as the text-only overload does.
        Md = Rmd
    End Sub

#Region "Flash Api"

#End Region

End Class
