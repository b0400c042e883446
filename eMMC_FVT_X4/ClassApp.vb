Imports UP2013Module.ModuleDLL

''' <summary>
''' The class the main program calls: owns one ClassFlash, relays its reports as ReportApp and runs
''' the job that FlashDoWork names on a thread of its own, so the host stays free for Ok and
''' Cancel.
''' </summary>
Public Class ClassApp
    ''' <summary>
    ''' The report string from ClassFlash is passed on unchanged; for a report raised inside a
    ''' FlashDoWork job, handlers run on that background thread.
    ''' </summary>
    Public Event ReportApp(ByVal rep As String)
    Private WithEvents clsFlash As New ClassFlash

    Private Sub ReportFlash(ByVal rep As String) Handles clsFlash.ReportFlash
        RaiseEvent ReportApp(rep)
    End Sub

    Public ReadOnly Property Dev() As gDeviceStructure
        Get
            Return clsFlash.Dev
        End Get
    End Property

    ''' <summary>
    ''' Get returns a copy of the structure, so change a field by assigning the whole structure
    ''' back.
    ''' </summary>
    Public Property Opt() As gOptionStructure
        Get
            Return clsFlash.Opt
        End Get
        Set(ByVal value As gOptionStructure)
            clsFlash.Opt = value
        End Set
    End Property

    ''' <summary>
    ''' Ok and Cancel go straight to ClassFlash and may be set while a job runs on its own thread.
    ''' </summary>
    Public WriteOnly Property Ok() As Boolean
        Set(ByVal value As Boolean)
            clsFlash.Ok = value
        End Set
    End Property

    Public WriteOnly Property Cancel() As Boolean
        Set(ByVal value As Boolean)
            clsFlash.Cancel = value
        End Set
    End Property

    Public WriteOnly Property ShowTouch() As Boolean
        Set(ByVal value As Boolean)
            clsFlash.ShowTouch = value
        End Set
    End Property

    ''' <summary>
    ''' b is ignored here and in GetOpt and GetDat.
    ''' </summary>
    Public Function GetDev(ByVal b As Boolean) As Boolean
        Return clsFlash.GetDev()
    End Function

    Public Function GetOpt(ByVal b As Boolean) As Boolean
        Return clsFlash.GetOpt()
    End Function

    Public Function GetDat(ByVal b As Boolean) As Boolean
        Return clsFlash.GetDat()
    End Function

    ''' <summary>Reads …\INI\eMMC_FVT_X4.ini beside the buffer folder into ClassFlash.</summary>
    Public Function GetAppIni(ByVal b As Boolean) As Boolean
        Dim ini As AppIniStructure
        ' o is a copy, so nothing done to it reaches clsFlash.Opt.
        Dim o As gOptionStructure = clsFlash.Opt
        ' Left drops the last four characters: BufferPath "C:\UP\BUF" gives
        ' "C:\UP\INI\eMMC_FVT_X4.ini"; a BufferPath under four characters makes Left throw.
        Dim res As Boolean = ReadAppIni(ini, clsFlash.Dev, o, Strings.Left(o.BufferPath, o.BufferPath.Length - 4) & "\INI\eMMC_FVT_X4.ini")
        ' AppIni is set even when ReadAppIni returns False.
        clsFlash.AppIni = ini
        Return res
    End Function

    Public Sub FlashDoWork(ByVal oper As String)
        clsFlash.Oper = oper
        ' Each call starts a new thread; nothing waits for an earlier job, and an unknown name
        ' ends the thread with no report.
        Dim job As New Threading.Thread(Sub()
                                            Select Case oper
                                                Case "CheckId" : clsFlash.CheckId()
                                                Case "AutoProgram" : clsFlash.AutoProgram(False)
                                                Case "ReadFlash" : clsFlash.ReadFlash()
                                                Case "BlankFlash" : clsFlash.BlankFlash()
                                                Case "EraseFlash" : clsFlash.EraseFlash()
                                                Case "ProgramFlash" : clsFlash.ProgramFlash()
                                                Case "VerifyFlash" : clsFlash.VerifyFlash(False)
                                                Case "ReadExtcsdBySetting" : clsFlash.ReadExtcsdBySetting()
                                                Case "CompareExtcsdBySetting" : clsFlash.CompareExtcsdBySetting()
                                                Case "SetBootRpmbSizeBySetting" : clsFlash.SetBootRpmbSizeBySetting()
                                            End Select
                                        End Sub)
        job.IsBackground = True
        ' Start returns at once and the lambda drops each method's result, so the host learns the
        ' outcome through ReportApp.
        job.Start()
    End Sub
End Class
