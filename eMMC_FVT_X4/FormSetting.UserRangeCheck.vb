' Handles part of an eMMC settings form. It keeps the user-area start address, end address and
' size-in-MiB boxes consistent, checks that an area and, in Auto or Mass modes, a process step are
' chosen, and turns device identification and register data into readable text. The two
' text-changed range handlers share the mBusySelect flag, so when one handler writes into the
' other's box the pair does not re-enter. Several handlers do nothing while mBusy is set. Files in
' mOpt.BufferPath carry the data: buffer1.buf holds a 512-byte register image that the ExtCsd
' helpers read and partly rewrite, and buffer2 to buffer4 are checked for when the BOOT 1, BOOT 2
' and RPMB boxes are ticked.
Imports UP2013Module
Imports UP2013Module.ModuleCommon

Imports eMMC_FVT_X4.ModuleCyUSB

Imports UP2013Cyusb.CyPublic

Partial Public Class FormSetting
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Recomputes the size box from the hex start and end addresses whenever the end address is
    ''' edited. Writing ComboBoxUserEndAddress.Text inside this handler raises TextChanged again,
    ''' and the mBusySelect guard stops that nested call.
    ''' </summary>
    Private Sub ComboBoxUserEndAddress_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxUserEndAddress.TextChanged
        Dim Saddr, Eaddr, Msize As Long
        If mBusy Then Exit Sub
        If mBusySelect Then Exit Sub
        ' mBusySelect must be cleared on every exit path. The empty Catch below swallows parse
        ' errors so that the flag reset after it always runs.
        mBusySelect = True
        Try
            ' An empty box becomes "0", with the text selected so the next keystroke replaces it
            ' rather than appending to it.
            If ComboBoxUserEndAddress.Text = "" Then
                ComboBoxUserEndAddress.Text = "0"
                ComboBoxUserEndAddress.SelectAll()
            End If
            If ComboBoxUserEndAddress.Text = "00" Then ComboBoxUserEndAddress.Text = "0"
            Saddr = CLng("&H" & ComboBoxUserStartAddress.Text)
            Eaddr = CLng("&H" & ComboBoxUserEndAddress.Text)
            ' Only when the end text is longer than the start text is a smaller end treated as
            ' finished input and raised to start plus 1 MiB minus 1. For example, start "1000" and
            ' end "00100" give end 0x100FFF. A shorter end text is left alone because the user may
            ' still be typing.
            If ComboBoxUserEndAddress.Text.Length > ComboBoxUserStartAddress.Text.Length Then
                If Eaddr < Saddr Then Eaddr = Saddr + (1024 * 1024) - 1
            End If
            ' Rewrites the box only when the value changed, so an unchanged entry keeps its caret
            ' and the user's leading zeros.
            If Eaddr <> CLng("&H" & ComboBoxUserEndAddress.Text) Then ComboBoxUserEndAddress.Text = Hex(Eaddr)
            ' Integer division gives whole MiB. Start 0 and end FFFFF give (0xFFFFF + 1) \ 1048576
            ' = 1. An end below the start gives a negative value, which is not shown.
            Msize = ((Eaddr - Saddr) + 1) \ (1024 * 1024)
            If Msize >= 0 Then
                ComboBoxSelectUserSize.Text = Format(Msize, "#0")
            End If
        Catch ex As Exception
        End Try
        mBusySelect = False
    End Sub

    ''' <summary>
    ''' When the end box loses focus, snaps the end address onto a MiB boundary and enforces a range
    ''' of at least 1 MiB. Unparsable text is left as typed because the Catch ignores it.
    ''' </summary>
    Private Sub ComboBoxUserEndAddress_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxUserEndAddress.LostFocus
        Dim Saddr, Eaddr As Long
        Try
            Saddr = CLng("&H" & ComboBoxUserStartAddress.Text)
            Eaddr = CLng("&H" & ComboBoxUserEndAddress.Text)
            ' Rounds down to one byte before a MiB boundary. For 0x1FFFFE, (0x1FFFFF mod 0x100000)
            ' > 0, so the end becomes 1 * 0x100000 - 1 = 0xFFFFF. A value already ending at a
            ' boundary, such as 0x1FFFFF, is kept.
            If (Eaddr + 1) Mod (1024 * 1024) > 0 Then Eaddr = (((Eaddr + 1) \ (1024 * 1024)) * (1024 * 1024)) - 1
            ' Runs after the rounding, so a value rounded below start + 1 MiB - 1 is then raised
            ' to exactly that minimum.
            If Eaddr < (Saddr + (1024 * 1024) - 1) Then Eaddr = Saddr + (1024 * 1024) - 1
            If Eaddr <> CLng("&H" & ComboBoxUserEndAddress.Text) Then ComboBoxUserEndAddress.Text = Hex(Eaddr)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ComboBoxSelectUserSize_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxSelectUserSize.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Derives the end address from the start address and the size in MiB typed here, and unticks
    ''' the read-all-size option because an explicit size was entered.
    ''' </summary>
    Private Sub ComboBoxSelectUserSize_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxSelectUserSize.TextChanged
        If mBusy Then Exit Sub
        If mBusySelect Then Exit Sub
        mBusySelect = True
        ' Empty or "00" is normalised to "0" before the zero case below is tested.
        If ComboBoxSelectUserSize.Text = "" Then ComboBoxSelectUserSize.Text = "0"
        If ComboBoxSelectUserSize.Text = "00" Then ComboBoxSelectUserSize.Text = "0"
        ' A size of zero copies the start address into the end box. Because mBusySelect is still
        ' set, the end handler does not recompute the size. The flag must be cleared here since
        ' this path leaves before the one below.
        If ComboBoxSelectUserSize.Text = "0" Then
            ComboBoxSelectUserSize.SelectAll()
            ComboBoxUserEndAddress.Text = ComboBoxUserStartAddress.Text
            mBusySelect = False
            Exit Sub
        End If
        Try
            ' End = start + size * 1 MiB - 1. Start 0 with size 4 gives 0x3FFFFF. Non-numeric size
            ' text throws, and the end box and read-all box are then left unchanged.
            ComboBoxUserEndAddress.Text = Hex(CLng("&H" & ComboBoxUserStartAddress.Text) + (CLng(ComboBoxSelectUserSize.Text) * 1024 * 1024) - 1)
            CheckBoxReadUserAllSize.Checked = False
        Catch ex As Exception
        End Try
        mBusySelect = False
    End Sub

    ''' <summary>
    ''' Returns True only if at least one of the listed area boxes is ticked and, when mShowType
    ''' contains "Auto" or "Mass", at least one process step is also ticked. On failure it warns,
    ''' switches to the first tab and focuses the box to fix. The 0 and 1 returns convert to False
    ''' and True.
    ''' </summary>
    Private Function CheckAppIni() As Boolean
        Try

            If CheckBoxUser.Checked OrElse CheckBoxBoot1.Checked _
              OrElse CheckBoxBoot2.Checked OrElse CheckBoxGpp1.Checked _
              OrElse CheckBoxGpp2.Checked OrElse CheckBoxGpp3.Checked _
              OrElse CheckBoxGpp4.Checked OrElse CheckBoxExtcsd.Checked Then

            Else
                MsgBox(Lang("请先选择有效访问区域...  ", "Please select valid area to access.  "), MsgBoxStyle.Exclamation)
                TabControl.SelectedIndex = 0
                CheckBoxUser.Focus()
                Return 0

            End If
            ' Process steps are required only in these modes. In other modes the area check alone
            ' decides.
            If InStr(mShowType, "Auto") > 0 OrElse InStr(mShowType, "Mass") > 0 Then
                If CheckBoxCheckId.Checked OrElse CheckBoxErase.Checked _
                  OrElse CheckBoxBlankAfterErase.Checked OrElse CheckBoxProgram.Checked OrElse CheckBoxVerify.Checked Then
                Else
                    MsgBox(Lang("请先选择烧录流程...  ", "Please select valid Program Process.  "), MsgBoxStyle.Exclamation)
                    TabControl.SelectedIndex = 0
                    CheckBoxCheckId.Focus()
                    Return 0
                End If
            End If

            Return 1
        Catch ex As Exception
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Fills extcsd with the 512-byte image from buffer1.buf, or with zeros if the file is absent.
    ''' A file of another length is truncated or zero-padded to 512. extcsd must already hold at
    ''' least 512 bytes, otherwise the copy throws and the error is shown and False returned.
    ''' </summary>
    Private Function GetBufferExtCsd(ByRef extcsd As Byte()) As Boolean
        Dim bb() As Byte
        Dim fname As String
        Try
            ReDim bb(511)
            fname = mOpt.BufferPath & "\buffer1.buf"
            If My.Computer.FileSystem.FileExists(fname) Then
                bb = My.Computer.FileSystem.ReadAllBytes(fname)
                If bb.Length <> 512 Then ReDim Preserve bb(511)
            End If
            Array.Copy(bb, extcsd, 512)
            Return True
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Merges selected bytes of extcsd into the buffer1.buf image and writes it back, keeping all
    ''' other bytes of an existing file. Without a file, the unlisted bytes are written as zeros.
    ''' There is no Try here, so file or index errors reach the caller.
    ''' </summary>
    Private Function SetBufferExtCsd(ByVal extcsd As Byte()) As Boolean
        Dim bb(511) As Byte
        Dim fname As String
        fname = mOpt.BufferPath & "\buffer1.buf"
        If My.Computer.FileSystem.FileExists(fname) Then
            bb = My.Computer.FileSystem.ReadAllBytes(fname)
            If bb.Length <> 512 Then ReDim Preserve bb(511)
        End If

        ' Offsets 226, 168, 167 and 177 are the same bytes DisplayEmmcInfo reads as boot size,
        ' RPMB size, write-reliability flag and boot bus width.
        Array.Copy(extcsd, 179, bb, 179, 1)
        Array.Copy(extcsd, 177, bb, 177, 1)
        Array.Copy(extcsd, 162, bb, 162, 1)
        Array.Copy(extcsd, 226, bb, 226, 1)
        Array.Copy(extcsd, 168, bb, 168, 1)

        Array.Copy(extcsd, 136, bb, 136, 1)
        Array.Copy(extcsd, 137, bb, 137, 1)
        Array.Copy(extcsd, 138, bb, 138, 1)
        Array.Copy(extcsd, 139, bb, 139, 1)
        Array.Copy(extcsd, 140, bb, 140, 1)
        Array.Copy(extcsd, 141, bb, 141, 1)
        Array.Copy(extcsd, 142, bb, 142, 1)

        Array.Copy(extcsd, 167, bb, 167, 1)

        Array.Copy(extcsd, 171, bb, 171, 1)
        Array.Copy(extcsd, 173, bb, 173, 1)
        Array.Copy(extcsd, 175, bb, 175, 1)

        ' False as the last argument overwrites the file rather than appending to it.
        My.Computer.FileSystem.WriteAllBytes(fname, bb, False)
        Return True
    End Function

    ''' <summary>
    ''' Decodes a CID hex string into labelled fields. It returns a two-line summary and also leaves
    ''' each labelled field in cidinfo. Any conversion error returns a fixed error string, and
    ''' cidinfo may then be partly filled.
    ''' </summary>
    Private Function GetEmmcCidInfo(ByVal cids As String, ByRef cidinfo As String()) As String
        Try
            Dim bytes_cid() As Byte
            Dim bytes_oid() As Char
            Dim bits_cid, asc_cid As String
            Dim tt(), bits_h() As Byte
            ReDim cidinfo(6)
            cidinfo(0) = "MID: "
            cidinfo(1) = "CBX: "
            cidinfo(2) = "OID: "
            cidinfo(3) = "PNM: "
            cidinfo(4) = "PRV: "
            cidinfo(5) = "PSN: "
            cidinfo(6) = "MDT: "

            ' The hex text becomes 16 bytes and then a 128-character bit string, most significant
            ' bit first. Each field below is taken by bit position and width from that string.
            bytes_cid = StringToBytes(cids)
            bits_h = BytesToBits_BigEndian(bytes_cid, 0, 16)
            bits_cid = HexAllBits(bits_h, 0, 8 * 16, "")
            asc_cid = ""
            ReDim tt(7)

            '//1. MID
            tt = BitsToBytes(bits_cid, 121, 8)
            Dim manu As String
            manu = GetEmmcManu(Hex00(tt(0)))
            cidinfo(0) &= Hex00(tt(0)) & " (" & manu & ")"
            '//CBX, OID
            tt = BitsToBytes(bits_cid, 113, 8)
            Select Case Hex00(tt(0))
                Case "00" : manu = "Devices"
                Case "01" : manu = "BGA"
                Case "02" : manu = "POP"
                Case Else : manu = "REV"
            End Select
            cidinfo(1) &= manu
            tt = BitsToBytes(bits_cid, 105, 8)
            ' OID is added as a decimal number, unlike the hex used for the other fields.
            cidinfo(2) &= tt(0)

            '//PNM

            tt = BitsToBytes(bits_cid, 57, 48)
            bytes_oid = System.Text.Encoding.ASCII.GetChars(tt)
            ' The six name bytes are emitted from index 5 down to 0, first as hex and then as
            ' characters, so the display order runs opposite to the array order.
            cidinfo(3) &= Hex00(tt(5)) & Hex00(tt(4)) & Hex00(tt(3)) & Hex00(tt(2)) & Hex00(tt(1)) & Hex00(tt(0))
            cidinfo(3) &= " (" & bytes_oid(5).ToString & Chr(tt(4)).ToString & Chr(tt(3)).ToString & Chr(tt(2)).ToString & Chr(tt(1)).ToString & Chr(tt(0)).ToString & ")"
            '// PRV
            tt = BitsToBytes(bits_cid, 49, 8)
            cidinfo(4) &= "0x" & Hex00(tt(0))
            '//PSN
            tt = BitsToBytes(bits_cid, 17, 32)
            cidinfo(5) &= "0x" & Hex00(tt(0)) & Hex00(tt(1)) & Hex00(tt(2)) & Hex00(tt(3))
            '//MDT
            cidinfo(6) &= GetEmmcMDT(Mid(bits_cid, 9, 4), Mid(bits_cid, 13, 4))
            ' The first four fields go on one line and PRV, PSN and MDT on a second line, with a
            ' CRLF inside the comma list.
            GetEmmcCidInfo = cidinfo(0) & ", " & cidinfo(1) & ", " & cidinfo(2) & ", " & cidinfo(3) & ", " & vbCrLf & cidinfo(4) & ", " & cidinfo(5) & ", " & cidinfo(6)
        Catch ex As Exception
            Return "GetEmmcCidInfo error!"
        End Try

    End Function

    ''' <summary>
    ''' Maps a two-digit uppercase hex code to a maker label. Any code not listed gives "Unid".
    ''' </summary>
    Private Function GetEmmcManu(ByVal idm As String) As String
        GetEmmcManu = ""
        Select Case idm
            Case "02", "45"
                GetEmmcManu = "SanDisk"
            Case "11"
                GetEmmcManu = "TOSHIBA"
            Case "15"
                GetEmmcManu = "SAMSUNG"
            Case "70"
                GetEmmcManu = "Kingston"
            Case "88"
                GetEmmcManu = "FORESEE"
            Case "90"
                GetEmmcManu = "HYNIX"
            Case "13", "FE"
                GetEmmcManu = "Micron"
            Case Else
                GetEmmcManu = "Unid"
        End Select
    End Function
    ''' <summary>
    ''' Builds "month/year" from two 4-character bit strings cut from the CID bit string.
    ''' </summary>
    Private Function GetEmmcMDT(ByVal yyyy As String, ByVal mmmm As String) As String
        Dim yy, mm As String
        ' The year codes wrap: 1101 to 1111 map to years before the one for 0000. Input that is
        ' not a 4-bit pattern falls back to the same year as 0000.
        Select Case yyyy
            Case "0000"
                yy = "2013"
            Case "0001"
                yy = "2014"
            Case "0010"
                yy = "2015"
            Case "0011"
                yy = "2016"
            Case "0100"
                yy = "2017"
            Case "0101"
                yy = "2018"
            Case "0110"
                yy = "2019"
            Case "0111"
                yy = "2020"
            Case "1000"
                yy = "2021"
            Case "1001"
                yy = "2022"
            Case "1010"
                yy = "2023"
            Case "1011"
                yy = "2024"
            Case "1100"
                yy = "2025"
            Case "1101"
                yy = "2010"
            Case "1110"
                yy = "2011"
            Case "1111"
                yy = "2012"
            Case Else
                yy = "2013"
        End Select

        ' Codes 0001 to 1100 become "01" to "12", so "0101" gives "05". 0000 and 1101 to 1111 give
        ' "?".
        Select Case mmmm
            Case "0001"
                mm = "01"
            Case "0010"
                mm = "02"
            Case "0011"
                mm = "03"
            Case "0100"
                mm = "04"
            Case "0101"
                mm = "05"
            Case "0110"
                mm = "06"
            Case "0111"
                mm = "07"
            Case "1000"
                mm = "08"
            Case "1001"
                mm = "09"
            Case "1010"
                mm = "10"
            Case "1011"
                mm = "11"
            Case "1100"
                mm = "12"
            Case Else
                mm = "?"
        End Select
        GetEmmcMDT = mm & "/" & yy
    End Function

    ''' <summary>
    ''' Builds a multi-line report from a 512-byte register image. If any index is out of range, the
    ''' exception text is returned in place of the report.
    ''' </summary>
    Private Function DisplayEmmcInfo(ByVal extcsd As Byte()) As String
        Dim exe_size As Long
        Dim vinfo As String

        Try
            vinfo = "EXT_CSD revision: "
            Select Case extcsd(192)
                Case 0
                    vinfo &= "Revision 1.0 (eMMC v4.0)"
                Case 1
                    vinfo &= "Revision 1.1 (eMMC v4.1)"
                Case 2
                    vinfo &= "Revision 1.2 (eMMC v4.2)"
                Case 3
                    vinfo &= "Revision 1.3 (eMMC v4.3)"
                Case 4
                    vinfo &= "Revision 1.4 (Obsolete)"
                Case 5
                    vinfo &= "Revision 1.5 (eMMC v4.41)"
                Case 6
                    vinfo &= "Revision 1.6 (eMMC v4.5)"
                Case 7
                    vinfo &= "Revision 1.7 (eMMC v5.0)"
                Case Else
                    vinfo &= "Unknown (0x" & Hex00(extcsd(192)) & ")"
            End Select
            vinfo &= vbCrLf

            vinfo &= Lang("User Data Area Size: ", "User Data Area Size: ")
            ' Four bytes at 212 to 215, least significant first, form a sector count. The next
            ' line multiplies it by 512 bytes. For example, 15269888 sectors give 7456MB.
            exe_size = extcsd(215) * 256 * 256 * 256 + extcsd(214) * 256 * 256 + extcsd(213) * 256 + extcsd(212)
            exe_size = exe_size * 512
            vinfo &= (exe_size \ (1024 * 1024)).ToString & "MB" & vbCrLf

            vinfo &= Lang("Boot Partition Size: ", "Boot Partition Size: ")
            ' Byte 226 counts 128 KiB units, so 32 gives 4096KB. RPMB below uses the same scaling
            ' on byte 168.
            exe_size = extcsd(226) * 128 * 1024
            vinfo &= (exe_size \ (1024)).ToString & "KB" & vbCrLf

            vinfo &= Lang("RPMB Size: ", "RPMB Size: ")
            exe_size = extcsd(168) * 128 * 1024
            vinfo &= (exe_size \ (1024)).ToString & "KB" & vbCrLf


            ' Three little-endian bytes give a count that is scaled by bytes 221 and 224 times 512
            ' KiB. Count 1, byte 221 = 1 and byte 224 = 8 give 8 * 512 KiB = 4MB. The same steps
            ' repeat for partitions 2 to 4 at the next three-byte groups.
            exe_size = extcsd(145) * 65536 + extcsd(144) * 256 + extcsd(143)
            exe_size = exe_size * (CLng(extcsd(221)) * extcsd(224)) * 256 * 1024 * 2
            vinfo &= Lang("General Purpose Partition 1 Size: ", "General Purpose Partition 1 Size: ") & (exe_size \ (1024 * 1024)).ToString & "MB" & vbCrLf

            exe_size = extcsd(148) * 65536 + extcsd(147) * 256 + extcsd(146)
            exe_size = exe_size * (CLng(extcsd(221)) * extcsd(224)) * 256 * 1024 * 2
            vinfo &= Lang("General Purpose Partition 2 Size: ", "General Purpose Partition 2 Size: ") & (exe_size \ (1024 * 1024)).ToString & "MB" & vbCrLf

            exe_size = extcsd(151) * 65536 + extcsd(150) * 256 + extcsd(149)
            exe_size = exe_size * (CLng(extcsd(221)) * extcsd(224)) * 256 * 1024 * 2
            vinfo &= Lang("General Purpose Partition 3 Size: ", "General Purpose Partition 3 Size: ") & (exe_size \ (1024 * 1024)).ToString & "MB" & vbCrLf

            exe_size = extcsd(154) * 65536 + extcsd(153) * 256 + extcsd(152)
            exe_size = exe_size * (CLng(extcsd(221)) * extcsd(224)) * 256 * 1024 * 2
            vinfo &= Lang("General Purpose Partition 4 Size: ", "General Purpose Partition 4 Size: ") & (exe_size \ (1024 * 1024)).ToString & "MB" & vbCrLf

            vinfo &= "Set Write Reliability in User Data Area: "
            ' Only bit 0 of bytes 167 and 156 is tested for the two flags.
            If (extcsd(167) And 1) <> 0 Then
                vinfo &= "True"
            Else
                vinfo &= "False"
            End If
            vinfo &= vbCrLf

            vinfo &= "Set SLC mode in User Data Area: "
            If (extcsd(156) And 1) <> 0 Then
                vinfo &= "True"
            Else
                vinfo &= "False"
            End If
            vinfo &= vbCrLf

            vinfo &= "Bus Width in Boot Operation Mode: "
            ' The low two bits choose the bus-width text. Values 0 and 3 both give the last text.
            Select Case (extcsd(177) And 3)
                Case 1
                    vinfo &= "x4 (sdr/ddr)"
                Case 2
                    vinfo &= "x8 (sdr/ddr)"
                Case Else
                    vinfo &= "x1 (sdr) or x4 (ddr)"
            End Select
            vinfo &= vbCrLf & vbCrLf

            Return vinfo
        Catch ex As Exception
            Return ex.ToString
        End Try
    End Function


#Region "show option"

    ''' <summary>
    ''' Reports options that differ from a reference with Vcc and VccIO set to 1 and every other
    ''' field left at its default.
    ''' </summary>
    Public Function GetOptInfo() As String
        GetOptInfo = ""
        Dim v As gOptionStructure
        v = New gOptionStructure
        v.Vcc = 1
        v.VccIO = 1
        GetOptInfo = GetOptInfo(mOpt, v, mDev)
    End Function


    ''' <summary>
    ''' Adds a line only for each voltage that differs from the reference. Values are divided by
    ''' 1000 and shown with two decimals, so 3300 gives "3.30V". With no differences the result is
    ''' empty.
    ''' </summary>
    Public Function GetOptInfo(ByVal o As gOptionStructure, ByVal v As gOptionStructure, ByVal dev As gDeviceStructure) As String
        GetOptInfo = ""
        If o.Vcc <> v.Vcc Then GetOptInfo &= "   VCC电压: " & Format(o.Vcc / 1000, "0.00") & "V" & vbCrLf
        If o.VccQ <> v.VccQ Then GetOptInfo &= "   VCCQ电压: " & Format(o.VccQ / 1000, "0.00") & "V" & vbCrLf

    End Function

#End Region

    ''' <summary>
    ''' Warns, without unticking, when buffering is enabled, BOOT 1 is ticked and buffer2.buf does
    ''' not exist. The two handlers below do the same for BOOT 2 with buffer3.buf and RPMB with
    ''' buffer4.buf.
    ''' </summary>
    Private Sub CheckBoxBoot1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxBoot1.CheckedChanged
        If mBusy Then Exit Sub
        If mOpt.NoneBuffer = False And CheckBoxBoot1.Checked = True And My.Computer.FileSystem.FileExists(mOpt.BufferPath & "\buffer2.buf") = False Then
            MsgBox(Lang("检测到没有打开 BOOT 1 文件到缓冲区！ " & vbCrLf & _
                        "如果需要写入数据到芯片, 请先打开 BOOT 1 文件并设置相关属性;  " & vbCrLf & _
                        "如果芯片已有 BOOT 1, 可以读取数据到缓冲区。", "No open the BOOT 1 file to buffer! " & vbCrLf & _
                        "If you need to write data to device, please first open BOOT 1 file and setting relevant parameter." & vbCrLf & _
                        "If device has the BOOT 1, you can read it to the buffer."), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "eMMC_FVT_X4")
        End If
    End Sub

    Private Sub CheckBoxBoot2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxBoot2.CheckedChanged
        If mBusy Then Exit Sub
        If mOpt.NoneBuffer = False And CheckBoxBoot2.Checked = True And My.Computer.FileSystem.FileExists(mOpt.BufferPath & "\buffer3.buf") = False Then
            MsgBox(Lang("检测到没有打开 BOOT 2 文件到缓冲区！ " & vbCrLf & _
                        "如果需要写入数据到芯片, 请先打开 BOOT 2 文件并设置相关属性;  " & vbCrLf & _
                        "如果芯片已有 BOOT 2, 可以读取数据到缓冲区。", "No open the BOOT 2 file to buffer! " & vbCrLf & _
                        "If you need to write data to device, please first open BOOT 2 file and setting relevant parameter." & vbCrLf & _
                        "If device has the BOOT 2, you can read it to the buffer."), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "eMMC_FVT_X4")
        End If
    End Sub

    Private Sub CheckBoxRPMB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxRPMB.CheckedChanged
        If mBusy Then Exit Sub
        If mOpt.NoneBuffer = False And CheckBoxRPMB.Checked = True And My.Computer.FileSystem.FileExists(mOpt.BufferPath & "\buffer4.buf") = False Then
            MsgBox(Lang("检测到没有打开 RPMB 文件到缓冲区！ " & vbCrLf & _
                        "如果需要写入数据到芯片, 请先打开 RPMB 文件并设置相关属性;  " & vbCrLf & _
                        "如果芯片已有 RPMB, 可以读取数据到缓冲区。", "No open the RPMB file to buffer! " & vbCrLf & _
                        "If you need to write data to device, please first open RPMB file and setting relevant parameter." & vbCrLf & _
                        "If device has the RPMB, you can read it to the buffer."), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "eMMC_FVT_X4")
        End If
    End Sub


End Class
