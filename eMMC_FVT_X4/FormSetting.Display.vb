' Sets up the display side of the settings form. InitDisplay loads the application and buffer
' settings, resets the partition size choices, and fills the info text and tab pages. InitExtCsd
' builds one EXT_CSD grid row per register slice from parallel arrays and leaves every cell
' read-only. DisplayExtCsd must run after it, because it writes into those rows by row index,
' fills each value from a register byte array and unlocks a fixed set of rows for editing.
' DisplayExtCsd also converts the boot and RPMB size multipliers into KiB for the size combo
' boxes.
Imports System.ComponentModel
Imports Microsoft.Win32
Imports System.Runtime.InteropServices

Imports System.IO
Imports CyUSB
Imports GALNEVIA.ModuleApp
Imports GALNEVIA.ModuleCommon
Imports GALNEVIA.UP2013Class
Imports UP2013Module.ModuleDLL
Imports UP2013Module.ModuleFlash
Imports GALNEVIA.ModuleLanguage
Imports System.Runtime.InteropServices.Marshal


Partial Public Class FormSetting
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prepares the form before it is shown. Settings are loaded first, then the area selections
    ''' are fixed, then the buffer address range and remaining settings are applied, and only then
    ''' is the register summary rendered from mAppIni.Extcsd.
    ''' </summary>
    Private Sub InitDisplay()

        ' The start-address list is rebuilt with the single entry "0", so index 0 always exists
        ' when it is selected next.
        ComboBoxUserSlcAddrStart.Items.Clear()
        ComboBoxUserSlcAddrStart.Items.Add("0")
        ComboBoxUserSlcAddrStart.SelectedIndex = 0
        ComboBoxBootSize.SelectedIndex = 0
        ComboBoxRPMBSize.SelectedIndex = 0
        ComboBoxGpp1Size.SelectedIndex = 0
        ComboBoxGpp2Size.SelectedIndex = 0
        ComboBoxGpp3Size.SelectedIndex = 0
        ComboBoxGpp4Size.SelectedIndex = 0


        ' A failed read gets exactly one retry, and the result of the retry is not checked, so the
        ' form goes on with whatever the second attempt left in mAppIni, mDev and mOpt.
        If ReadAppIni(mAppIni, mDev, mOpt, mAppIniFileName) = False Then ReadAppIni(mAppIni, mDev, mOpt, mAppIniFileName)
        ' When an image or project name is set, all nine area flags (indices 0 to 8) are taken
        ' from the options each time the form opens.
        If mOpt.ImageName <> "" Or mOpt.ProjectName <> "" Then

            Dim i As Integer
            For i = 0 To 8
                mAppIni.AcArea(i) = mOpt.SelectArea(i)
            Next

        Else
            Dim pPath As String
            Dim iniPath As String

            ' The last four characters of the buffer path are cut off before the INI folder is
            ' appended, so "D:\Tool\BIN" becomes "D:\Tool\INI\app.info". A buffer path shorter
            ' than four characters makes the length negative, and Left then throws.
            pPath = Microsoft.VisualBasic.Left(mOpt.BufferPath, mOpt.BufferPath.Length - 4) & "\INI\app.info"
            ' A missing key reads as "1", so only an explicit "0" in the info file triggers the
            ' first-time defaults below.
            iniPath = GetINI("File", "FiledSetting", "1", pPath)
            If iniPath = "0" Then

                ' On this first-time path, areas 0 and 1 are forced on instead of being copied,
                ' and areas 2 to 8 still come from the options.
                mAppIni.AcArea(0) = True
                mAppIni.AcArea(1) = True

                Dim i As Integer
                For i = 2 To 8
                    mAppIni.AcArea(i) = mOpt.SelectArea(i)
                Next

                ' Writing "1" back makes the defaults apply only once; on later openings the
                ' stored area flags are left as they are.
                WriteINI("File", "FiledSetting", "1", pPath)
            End If
        End If

        ' Loads the user area start and end addresses for buffer 0 into the settings. This happens
        ' after the area flags are settled and before GetAppIni applies the settings.
        ReadBufferIni(0, mAppIni.UserStartAddress, mAppIni.UserEndAddress)
        GetAppIni()


        txtInfo.Text = DisplayEmmcInfo(mAppIni.Extcsd)


        ' The SMART report tab is always removed, and the info tab is removed as well for one OEM
        ' value.
        TabControl.TabPages.Remove(TabPageSmartReport)

        If mOpt.Oem = "SOLDANOR" Then
            TabControl.TabPages.Remove(TabPageInfo)
        End If


    End Sub
    ''' <summary>
    ''' Marks the dialog as cancelled before closing, so code that reads mOk and mFormCloseType
    ''' after the form closes sees a cancel rather than a confirmed setting.
    ''' </summary>
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click

        mOk = False
        mFormCloseType = "Cancel"
        Me.Close()

    End Sub
    ''' <summary>
    ''' Builds the EXT_CSD grid skeleton. Row i pairs szAddress(i), szType(i) and szName(i), each
    ''' array holding 76 entries. The arrays must stay the same length and in the same order,
    ''' because the loop is bounded by szAddress alone and DisplayExtCsd relies on these row
    ''' positions.
    ''' </summary>
    Private Sub InitExtCsd()
        dgvExtcsd.Columns(0).HeaderText = Lang("选中", "Choose")
        dgvExtcsd.Columns(1).HeaderText = Lang("地址", "Slice")
        dgvExtcsd.Columns(2).HeaderText = Lang("Value", "Value")
        dgvExtcsd.Columns(3).HeaderText = Lang("状态", "Type")
        dgvExtcsd.Columns(4).HeaderText = Lang("说明", "Name")
        Dim szAddress() As String = {"179", "177", "162", "134", "136", "137", "138", _
                                      "139", "140", "141", "142", "143:154", "155", "156", _
                                      "157", "158", "159", "160", "161", "163", "164", "166", _
                                      "167", "168", "169", "171", "173", "174", "175", "178", _
                                      "181", "183", "185", "187", "189", "191", "192", "194", _
                                      "196", "198", "199", "200", "201", "202", "203", "205", _
                                      "206", "207", "208", "209", "210", "212:215", "217", _
                                      "219", "220", "221", "222", "223", "224", "225", "226", _
                                      "228", "229", "230", "231", "232", "234", "235", "238", _
                                      "239", "241", "242:245", "246", "502", "503", "504"}
        Dim szValue() As String = {"0,38,48,78", "0,8", "0,1,2", "0,1", "0", "0", "0", _
                                    "0", "0", "0", "0", "0", "0,1", "0", "0", "0", _
                                    "0", "0,1,2,3", "0,1", "0,1", "0", "0", "0", "0", _
                                    "0,1", "0", "0", "0,1", "0", "0", "0", "0", "0", _
                                    "0", "0", "0", "0", "0", "0", "0", "0", "0", _
                                    "0", "0", "0", "0", "0", "0", "0", "0", "0", _
                                    "0", "0", "0", "0", "0", "0", "0", "0", "0", _
                                    "0", "0", "0", "0", "0", "0", "0", "0", "0", _
                                    "0", "0", "0", "0", "0", "0", "0"}
        Dim szType() As String = {"R/W/E/E_P", "R/W/E", "R/W", "R/W", "R/W", "R/W", "R/W", "R/W", "R/W", "R/W", "R/W", "R/W", _
                                    "R/W", "R/W", "R/W", "R/W", "R", "R", "R/W/E_P", "R/W", "W/E_P", "R", "R/W", "R", "R/W", "R/W/C_P/E_P", "R/W/C_P", _
                                    "R", "R/W/E_P", "R/W/C_P", "R", "W/E_P", "R/W/E_P", "R/W/E_P", "R", "R/W/E_P", "R", "R", "R", _
                                      "R", "R", "R", "R", "R", "R", "R", "R", "R", "R", "R", "R", "R", "R", "R", _
                                       "R", "R", "R", "R", "R", "R", "R", "R", "R", "R", "R", "R", "R", "R", "R", _
                                        "R", "R", "R", "R", "R", "R", "R"}

        Dim szName() As String = {"PARTITION_CONFIG", "BOOT_BUS_WIDTH", "RST_n_FUNCTION", "SEC_BAD_BLK_MGMNT", "ENH_START_ADDR_0", "ENH_START_ADDR_1", "ENH_START_ADDR_2", "ENH_START_ADDR_3", _
                                    "ENH_SIZE_MULT_0", "ENH_SIZE_MULT_1", "ENH_SIZE_MULT_2", "GP_SIZE_MULT", "PARTITION_SETTING_COMPLETED", "PARTITIONS_ATTRIBUTE", "MAX_ENH_SIZE_MULT_0", "MAX_ENH_SIZE_MULT_1", _
                                    "MAX_ENH_SIZE_MULT_2", "PARTITIONING_SUPPORT", "HPI_MGMT", "BKOPS_EN", "BKOPS_START", "WR_REL_PARAM", "WR_REL_SET", "RPMB_SIZE_MULT", "FW_CONFIG", "USER_WP", "BOOT_WP", "BOOT_WP_STATUS", _
                                    "ERASE_GROUP_DEF", "BOOT_CONFIG_PROT", "ERASED_MEM_CONT", "BUS_WIDTH", "HS_TIMING", "POWER_CLASS", "CMD_SET_REV", "CMD_SET", "EXT_CSD_REV", "CSD_STRUCTURE", "CARD_TYPE", "OUT_OF_INTERRUPT_TIME", _
                                    "PARTITION_SWITCH_TIME", "PWR_CL_52_195", "PWR_CL_26_195", "PWR_CL_52_360", "PWR_CL_26_360", "MIN_PERF_R_4_26", "MIN_PERF_W_4_26", "MIN_PERF_R_8_26_4_52", "MIN_PERF_W_8_26_4_52", "MIN_PERF_R_8_52", "MIN_PERF_W_8_52", "SEC_COUNT", _
                                    "S_A_TIMEOUT", "S_C_VCCQ", "S_C_VCC", "HC_WP_GRP_SIZE", "REL_WR_SEC_C", "ERASE_TIMEOUT_MULT", "HC_ERASE_GRP_SIZE", "ACC_SIZE", "BOOT_SIZE_MULTI", "BOOT_INFO", "SEC_TRIM_MULT", "SEC_ERASE_MULT", "SEC_FEATURE_SUPPORT", "TRIM_MULT", _
                                    "MIN_PERF_DDR_R_8_52", "MIN_PERF_DDR_W_8_52", "PWR_CL_DDR_52_195", "PWR_CL_DDR_52_360", "INI_TIMEOUT_AP", "CORRECTLY_PRG_SECTORS_NUM", "BKOPS_STATUS", "BKOPS_SUPPORT", "HPI_FEATURES", "S_CMD_SET"}

        Dim i As Integer
        Dim szSlice As String
        ' Clearing and then adding szAddress.Length rows gives one row per slice, and the rows are
        ' then filled by index.
        dgvExtcsd.Rows.Clear()
        dgvExtcsd.Rows.Add(szAddress.Length)
        For i = 0 To UBound(szAddress)
            szSlice = szAddress(i)
            dgvExtcsd(1, i).Value = szSlice
            dgvExtcsd(3, i).Value = szType(i)
            dgvExtcsd(4, i).Value = szName(i)
            ' Slices written as a range such as "143:154" span several bytes and cannot be edited
            ' as one value. They are locked, like read-only ("R") registers, while other types are
            ' left editable at this point.
            If InStr(szSlice, ":") > 0 Or szType(i) = "Res" Then
                dgvExtcsd(0, i).Value = False
                dgvExtcsd(0, i).ReadOnly = True
                dgvExtcsd(2, i).Value = "00"
                dgvExtcsd(2, i).ReadOnly = True
            ElseIf szType(i) = "R" Then
                dgvExtcsd(0, i).Value = False
                dgvExtcsd(0, i).ReadOnly = True
                dgvExtcsd(2, i).Value = "00"
                dgvExtcsd(2, i).ReadOnly = True
            Else

                dgvExtcsd(0, i).Value = False
                dgvExtcsd(0, i).ReadOnly = False
                dgvExtcsd(2, i).Value = "00"
                dgvExtcsd(2, i).ReadOnly = False

            End If
            ' Whatever the branch chose, every cell ends up read-only here, so the grid stays
            ' locked until DisplayExtCsd unlocks specific rows.
            dgvExtcsd(0, i).ReadOnly = True
            dgvExtcsd(1, i).ReadOnly = True
            dgvExtcsd(2, i).ReadOnly = True
            dgvExtcsd(3, i).ReadOnly = True
            dgvExtcsd(4, i).ReadOnly = True
        Next
    End Sub

    Private Sub FileSystemWatcher1_Changed(ByVal sender As System.Object, ByVal e As System.IO.FileSystemEventArgs) Handles FileSystemWatcher1.Changed

    End Sub
    ''' <summary>
    ''' Fills the grid built by InitExtCsd from a raw EXT_CSD byte array. It indexes the array by
    ''' the decimal slice address, up to 504, so the array needs at least 505 bytes. The address,
    ''' type and name arrays must match those in InitExtCsd entry for entry.
    ''' </summary>
    Private Sub DisplayExtCsd(ByVal extcsd() As Byte)

        Dim szAddress() As String = {"179", "177", "162", "134", "136", "137", "138", _
                                     "139", "140", "141", "142", "143:154", "155", "156", _
                                     "157", "158", "159", "160", "161", "163", "164", "166", _
                                     "167", "168", "169", "171", "173", "174", "175", "178", _
                                     "181", "183", "185", "187", "189", "191", "192", "194", _
                                     "196", "198", "199", "200", "201", "202", "203", "205", _
                                     "206", "207", "208", "209", "210", "212:215", "217", _
                                     "219", "220", "221", "222", "223", "224", "225", "226", _
                                     "228", "229", "230", "231", "232", "234", "235", "238", _
                                     "239", "241", "242:245", "246", "502", "503", "504"}
        Dim szValue() As String = {"0,38,48,78", "0,8", "0,1,2", "0,1", "0", "0", "0", _
                                   "0", "0", "0", "0", "0", "0,1", "0", "0", "0", _
                                   "0", "0,1,2,3", "0,1", "0,1", "0", "0", "0", "0", _
                                   "0,1", "0", "0", "0,1", "0", "0", "0", "0", "0", _
                                   "0", "0", "0", "0", "0", "0", "0", "0", "0", _
                                   "0", "0", "0", "0", "0", "0", "0", "0", "0", _
                                   "0", "0", "0", "0", "0", "0", "0", "0", "0", _
                                   "0", "0", "0", "0", "0", "0", "0", "0", "0", _
                                   "0", "0", "0", "0", "0", "0", "0"}
        Dim szType() As String = {"R/W/E/E_P", "R/W/E", "R/W", "R/W", "R/W", "R/W", "R/W", "R/W", "R/W", "R/W", "R/W", "R/W", _
                                    "R/W", "R/W", "R/W", "R/W", "R", "R", "R/W/E_P", "R/W", "W/E_P", "R", "R/W", "R", "R/W", "R/W/C_P/E_P", "R/W/C_P", _
                                    "R", "R/W/E_P", "R/W/C_P", "R", "W/E_P", "R/W/E_P", "R/W/E_P", "R", "R/W/E_P", "R", "R", "R", _
                                      "R", "R", "R", "R", "R", "R", "R", "R", "R", "R", "R", "R", "R", "R", "R", _
                                       "R", "R", "R", "R", "R", "R", "R", "R", "R", "R", "R", "R", "R", "R", "R", _
                                        "R", "R", "R", "R", "R", "R", "R"}

        Dim szName() As String = {"PARTITION_CONFIG", "BOOT_BUS_WIDTH", "RST_n_FUNCTION", "SEC_BAD_BLK_MGMNT", "ENH_START_ADDR_0", "ENH_START_ADDR_1", "ENH_START_ADDR_2", "ENH_START_ADDR_3", _
                                    "ENH_SIZE_MULT_0", "ENH_SIZE_MULT_1", "ENH_SIZE_MULT_2", "GP_SIZE_MULT", "PARTITION_SETTING_COMPLETED", "PARTITIONS_ATTRIBUTE", "MAX_ENH_SIZE_MULT_0", "MAX_ENH_SIZE_MULT_1", _
                                    "MAX_ENH_SIZE_MULT_2", "PARTITIONING_SUPPORT", "HPI_MGMT", "BKOPS_EN", "BKOPS_START", "WR_REL_PARAM", "WR_REL_SET", "RPMB_SIZE_MULT", "FW_CONFIG", "USER_WP", "BOOT_WP", "BOOT_WP_STATUS", _
                                    "ERASE_GROUP_DEF", "BOOT_CONFIG_PROT", "ERASED_MEM_CONT", "BUS_WIDTH", "HS_TIMING", "POWER_CLASS", "CMD_SET_REV", "CMD_SET", "EXT_CSD_REV", "CSD_STRUCTURE", "CARD_TYPE", "OUT_OF_INTERRUPT_TIME", _
                                    "PARTITION_SWITCH_TIME", "PWR_CL_52_195", "PWR_CL_26_195", "PWR_CL_52_360", "PWR_CL_26_360", "MIN_PERF_R_4_26", "MIN_PERF_W_4_26", "MIN_PERF_R_8_26_4_52", "MIN_PERF_W_8_26_4_52", "MIN_PERF_R_8_52", "MIN_PERF_W_8_52", "SEC_COUNT", _
                                    "S_A_TIMEOUT", "S_C_VCCQ", "S_C_VCC", "HC_WP_GRP_SIZE", "REL_WR_SEC_C", "ERASE_TIMEOUT_MULT", "HC_ERASE_GRP_SIZE", "ACC_SIZE", "BOOT_SIZE_MULTI", "BOOT_INFO", "SEC_TRIM_MULT", "SEC_ERASE_MULT", "SEC_FEATURE_SUPPORT", "TRIM_MULT", _
                                    "MIN_PERF_DDR_R_8_52", "MIN_PERF_DDR_W_8_52", "PWR_CL_DDR_52_195", "PWR_CL_DDR_52_360", "INI_TIMEOUT_AP", "CORRECTLY_PRG_SECTORS_NUM", "BKOPS_STATUS", "BKOPS_SUPPORT", "HPI_FEATURES", "S_CMD_SET"}


        Dim i As Integer
        Dim szSlice As String
        Dim ds As Long
        For i = 0 To UBound(szAddress)
            szSlice = szAddress(i)
            ' Range slices get no single byte value, so they show "00" and stay unchecked.
            If InStr(szSlice, ":") > 0 Then
                dgvExtcsd(0, i).Value = False
                dgvExtcsd(2, i).Value = "00"
            Else
                ' Read-only registers are never pre-checked. The other registers restore their
                ' saved enable flag from mAppIni.enExtcsd at the same register address.
                If szType(i) = "R" Then
                    dgvExtcsd(0, i).Value = False
                Else
                    dgvExtcsd(0, i).Value = mAppIni.enExtcsd(CInt(szSlice))
                End If
                ' A single-byte slice is parsed as a decimal address, so "179" reads extcsd(179),
                ' and that byte is shown through Hex00.
                dgvExtcsd(2, i).Value = Hex00(extcsd(CInt(szSlice)))
            End If
        Next
        ' These row indices point into the arrays by position: 0 PARTITION_CONFIG, 1
        ' BOOT_BUS_WIDTH, 2 RST_n_FUNCTION, 4 to 10 the ENH start address and size registers, 22
        ' WR_REL_SET, 25 USER_WP, 26 BOOT_WP and 28 ERASE_GROUP_DEF. Reordering the arrays would
        ' unlock the wrong registers. Row 3 stays locked even though its type is R/W.
        dgvExtcsd(0, 0).ReadOnly = False
        dgvExtcsd(2, 0).ReadOnly = False

        dgvExtcsd(0, 1).ReadOnly = False
        dgvExtcsd(2, 1).ReadOnly = False

        dgvExtcsd(0, 2).ReadOnly = False
        dgvExtcsd(2, 2).ReadOnly = False

        dgvExtcsd(0, 4).ReadOnly = False
        dgvExtcsd(2, 4).ReadOnly = False

        dgvExtcsd(0, 5).ReadOnly = False
        dgvExtcsd(2, 5).ReadOnly = False

        dgvExtcsd(0, 6).ReadOnly = False
        dgvExtcsd(2, 6).ReadOnly = False

        dgvExtcsd(0, 7).ReadOnly = False
        dgvExtcsd(2, 7).ReadOnly = False

        dgvExtcsd(0, 8).ReadOnly = False
        dgvExtcsd(2, 8).ReadOnly = False

        dgvExtcsd(0, 9).ReadOnly = False
        dgvExtcsd(2, 9).ReadOnly = False

        dgvExtcsd(0, 10).ReadOnly = False
        dgvExtcsd(2, 10).ReadOnly = False

        dgvExtcsd(0, 22).ReadOnly = False
        dgvExtcsd(2, 22).ReadOnly = False

        dgvExtcsd(0, 25).ReadOnly = False
        dgvExtcsd(2, 25).ReadOnly = False

        dgvExtcsd(0, 26).ReadOnly = False
        dgvExtcsd(2, 26).ReadOnly = False

        dgvExtcsd(0, 28).ReadOnly = False
        dgvExtcsd(2, 28).ReadOnly = False

        ' Byte 226 is the boot size multiplier in 128 KiB units. The value 32 gives 32 * 131072 =
        ' 4194304 bytes, and integer division by 1024 gives 4096 KiB for the combo text.
        ds = (131072 * extcsd(226)) ' 131072 = 256*512
        ds = ds \ 1024
        ComboBoxBootSize.Text = ds.ToString
        ' Byte 168 is the RPMB multiplier in the same 128 KiB units. The value 4 gives 524288
        ' bytes, which is shown as 512.
        ds = (131072 * extcsd(168)) ' 131072 = 256*512
        ds = ds \ 1024
        ComboBoxRPMBSize.Text = ds.ToString
    End Sub
End Class
