' Configures the file form from device and option settings, turns the device type into a count of
' selectable areas, and copies each setting into clsFile so both stay in step. Status text flows
' out through the ReportApp event: Report joins the mRep fields with "//" and then clears the
' one-shot fields. On load the form picks an open or save icon and runs InitDisplay;
' SelectTabPages waits for Shown, and mBusy stays True from Load until then.
Imports UP2013Module.ModuleDLL
Partial Public Class FormFile
    Inherits System.Windows.Forms.Form

    '---设备和选项
    Public Property Dev() As UP2013Module.ModuleDLL.gDeviceStructure
        Get
            Return mDev
        End Get
        Set(ByVal value As UP2013Module.ModuleDLL.gDeviceStructure)
            mDev = value
            clsFile.Dev = value
            ' For example, EMMC always gives mMaxArea 8 with the nine EMMC area names copied in.
            ' NAND types use the last index of SizeNand, and every other type uses the last index
            ' of SizeNor.
            Select Case UCase(mDev.types)
                Case "EMMC"
                    mMaxArea = 8
                    Array.Copy(mAreaNameEmmc, mAreaName, 9)
                Case "NAND", "ONENAND", "SPINAND"
                    mMaxArea = mDev.SizeNand.Length - 1
                    ' This reads whatever mOpt holds at that moment, so Opt must be set before Dev
                    ' for the app name check to take effect. Names containing NAND_Partition or
                    ' RealTek get one extra area, and area 1 is renamed Part.
                    If InStr(mOpt.AppName, "NAND_Partition", CompareMethod.Text) <= 0 AndAlso InStr(mOpt.AppName, "RealTek", CompareMethod.Text) <= 0 Then
                        '单行Nand型号
                    Else  '多行Nand为小工具
                        mMaxArea = mMaxArea + 1
                        mAreaName(1) = "Part"
                    End If
                Case Else
                    mMaxArea = mDev.SizeNor.Length - 1
            End Select

        End Set
    End Property
    Public Property Opt() As UP2013Module.ModuleDLL.gOptionStructure
        Get
            Return mOpt
        End Get
        Set(ByVal value As UP2013Module.ModuleDLL.gOptionStructure)
            mOpt = value
            ' Unless the application folder contains the fixed development path, the base, buffer
            ' and log paths are moved under the application folder before the options reach
            ' clsFile.
            If InStr(UCase((My.Application.Info.DirectoryPath)), "E:\UP818\VB2013") <= 0 Then
                mOpt.BasePath = My.Application.Info.DirectoryPath
                mOpt.BufferPath = My.Application.Info.DirectoryPath & "\BUF"
                mOpt.LogPath = My.Application.Info.DirectoryPath & "\Log"

            End If
            clsFile.Opt = mOpt
            mLanguage = mOpt.Language
            mSelectArea = mOpt.SelectArea   'new bool(9)
            ' Makes the array hold nine flags (0 to 8) and keeps the existing values. If the array
            ' is Nothing, it becomes nine False flags.
            ReDim Preserve mSelectArea(8)
            '---将原Nand Partiton窗体转化过来
            If InStr(mOpt.AppName, "NAND", CompareMethod.Text) > 0 And InStr(mOpt.AppName, "Partition", CompareMethod.Text) > 0 Then mNandPartFile = True Else mNandPartFile = False

        End Set
    End Property
    Public ReadOnly Property Ok() As Boolean
        Get
            Return mOk
        End Get

    End Property
    Public WriteOnly Property Cancel() As Boolean
        Set(ByVal value As Boolean)
            mCancel = value
            ' The value is stored locally and also forwarded to clsFile.
            clsFile.Cancel = value
        End Set
    End Property
    '---语言
    Private Function Lang(ByVal chi As String, ByVal eng As String) As String
        ' Any language value other than exactly Chinese returns the English text.
        If mLanguage = "Chinese" Then Return chi
        Return eng
    End Function
    '-------clsFile
    Private Sub ReportFile(ByVal rep As String) Handles clsFile.ReportFile
        RaiseEvent ReportApp(rep)
    End Sub
    '----------报告
    Private Sub Report()
        Dim rep As String = mRep.AppId & "//" & mRep.Oper & "//" & mRep.Res & "//" & mRep.Tip & "//" & mRep.Info & "//" & mRep.Log & "//" & mRep.Prog & "//" & mRep.ProgText & "//" & mRep.Times & "//" & mRep.Ts
        RaiseEvent ReportApp(rep)
        ' Clearing these after each send stops a message from repeating in the next report, while
        ' Oper, Res, Prog and Times carry over.
        mRep.ProgText = ""
        mRep.Info = ""
        mRep.Tip = ""
        mRep.Log = ""
    End Sub
    Private Sub ReportPro(ByVal txtinfo As String)
        mRep.Oper = "Nornal"
        mRep.Res = gRes.Normal
        mRep.Tip = ""
        mRep.Info = txtinfo
        mRep.Log = ""
        mRep.ProgText = ""
        Report()
    End Sub

    Private Sub FormFile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mBusy = True
        ' The match ignores case, so any OperType containing OPEN counts as open.
        Dim bOpen As Boolean = InStr(UCase(mOpt.OperType), "OPEN") > 0
        Select Case mOpt.Oem
            Case "PRO"
                If bOpen Then
                    Me.Icon = My.Resources.tOpen
                Else
                    Me.Icon = My.Resources.tSave
                End If
            Case "Y"
                If bOpen Then
                    Me.Icon = My.Resources.tOpen_Y
                Else
                    Me.Icon = My.Resources.tSave_Y
                End If
            Case Else
                If bOpen Then
                    Me.Icon = My.Resources.tOpen
                Else
                    Me.Icon = My.Resources.tSave
                End If
        End Select

        InitDisplay()
    End Sub
    Private Sub FormFile_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        SelectTabPages()
        mBusy = False
    End Sub


End Class
