Imports GALNEVIA

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The jobs of the MCU_SSC1650 window as FormApp runs them: ClassApp with the device and options
''' of the host data, each toolbar job through FlashDoWork, on the stand-in programmer.
''' </summary>
Public Class ClassAppTests
    ''' <summary>
    ''' Every ReportApp string lands here. Both the handler and the polling in Run lock the list
    ''' itself, since reports can arrive while the test thread reads it.
    ''' </summary>
    Private ReadOnly mReps As New List(Of String)
    ''' <summary>
    ''' Buffer file that NewApp fills with mData and that ReadFlash writes back.
    ''' ProgramThenVerifyAndReadGiveTheBufferBack compares its contents afterwards.
    ''' </summary>
    Private ReadOnly mBuffer As String = gcBasePath & "\BUF\BUFFER0.BUF"
    ''' <summary>
    ''' The fixed seed 7 gives each test the same &amp;H10800 (67584) bytes.
    ''' </summary>
    Private ReadOnly mData() As Byte = RandomBytes(&H10800, 7)

    Private Function NewApp() As ClassApp
        ' The buffer is written before the ClassApp exists, so every job in the test works from
        ' mData.
        IO.File.WriteAllBytes(mBuffer, mData)
        Dim app As New ClassApp
        ' The handler is attached before GetDev, GetOpt and GetAppIni, so reports raised while
        ' they load are also collected.
        AddHandler app.ReportApp, Sub(r)
                                      SyncLock mReps
                                          mReps.Add(r)
                                      End SyncLock
                                  End Sub
        app.GetDev(True)
        app.GetOpt(True)
        app.GetAppIni(True)
        ' Opt is read into a local, AppId is set to 0 there, and the local is assigned back
        ' through the property.
        Dim opt = app.Opt
        opt.AppId = 0
        app.Opt = opt
        Return app
    End Function

    ''' <summary>Runs the job to its end and returns its last report.</summary>
    Private Function Run(ByVal app As ClassApp, ByVal oper As String) As String
        SyncLock mReps
            ' Reports from an earlier job are dropped here, so they cannot end the wait below.
            mReps.Clear()
        End SyncLock
        app.FlashDoWork(oper)
        Dim last As String = Nothing
        ' Run gives the job 60 seconds. If neither kind of end report has come by then, last stays
        ' Nothing and Assert.NotNull fails the test.
        Dim t As Date = Now.AddSeconds(60)
        While last Is Nothing AndAlso Now < t
            Threading.Thread.Sleep(20)
            SyncLock mReps
                ' Each report is split on "//". Field 1 names the step and field 2 holds the
                ' status. A StopProgram step, or a status starting with "2++2", counts as the
                ' job's end.
                last = mReps.FirstOrDefault(Function(r) Split(r, "//")(1) = "StopProgram" OrElse Split(r, "//")(2).StartsWith("2++2"))
            End SyncLock
        End While
        Assert.NotNull(last)
        Return last
    End Function

    Private Shared Function Passed(ByVal rep As String) As Boolean
        ' A report passes when its status field ends in "++" followed by the number of gRes.OK.
        ' For example, with gRes.OK equal to N, "2++2++N" passes.
        Return Split(rep, "//")(2).EndsWith("++" & CInt(gRes.OK))
    End Function

    <Fact>
    Public Sub CheckIdFindsTheChip()
        Dim app = NewApp()
        Dim rep = Run(app, "CheckId")
        Assert.True(Passed(rep), rep)
        Assert.Contains("检查器件完成", rep)
        ' Cancel after the job has ended leaves its result alone.
        app.Cancel = True
        SyncLock mReps
            Assert.DoesNotContain(mReps, Function(r) r.Contains("用户取消"))
        End SyncLock
    End Sub

    <Fact>
    Public Sub EraseThenBlankPasses()
        Dim app = NewApp()
        ' Programming first puts data on the chip, so the erase that follows has something to
        ' clear. This step's own result is not checked.
        Run(app, "ProgramFlash")
        Assert.True(Passed(Run(app, "EraseFlash")))
        Assert.True(Passed(Run(app, "BlankFlash")))
    End Sub

    <Fact>
    Public Sub ProgramThenVerifyAndReadGiveTheBufferBack()
        Dim app = NewApp()
        Run(app, "EraseFlash")
        Dim eui As String = gcBasePath & "\INI\MCU_SSC1650_EUI64.ini"
        ' The EUI-64 ini starts with ECNT=5. The assertion after programming expects 6, so one
        ' successful program must advance the counter by one.
        IO.File.WriteAllText(eui, "[Programmer01]" & vbCrLf & "EUIC=563412" & vbCrLf & "ECNT=5" & vbCrLf)
        Assert.True(Passed(Run(app, "ProgramFlash")))
        Assert.Equal("6", UP2013Module.ModuleCommon.GetINI("Programmer01", "ECNT", "", eui))
        Assert.True(Passed(Run(app, "VerifyFlash")))
        ' The buffer file is overwritten with zeros, so only ReadFlash can bring mData back into
        ' it.
        IO.File.WriteAllBytes(mBuffer, New Byte(&H10800 - 1) {})
        Assert.True(Passed(Run(app, "ReadFlash")))
        ' Only the first &H10000 of the &H10800 bytes are compared.
        Assert.Equal(mData.Take(&H10000), IO.File.ReadAllBytes(mBuffer).Take(&H10000))
    End Sub

    <Fact>
    Public Sub VerifyFindsAChangedByte()
        Dim app = NewApp()
        Run(app, "EraseFlash")
        Run(app, "ProgramFlash")
        Dim changed = mData.ToArray()
        ' XOR with 1 flips the lowest bit of the byte at &H1234 (4660). The buffer then differs
        ' from the chip in exactly one byte.
        changed(&H1234) = CByte(changed(&H1234) Xor 1)
        IO.File.WriteAllBytes(mBuffer, changed)
        Assert.False(Passed(Run(app, "VerifyFlash")))
    End Sub

    <Fact>
    Public Sub BlankFailsOnAProgrammedChip()
        Dim app = NewApp()
        Run(app, "EraseFlash")
        Run(app, "ProgramFlash")
        Assert.False(Passed(Run(app, "BlankFlash")))
    End Sub

    <Fact>
    Public Sub AutoProgramRunsTheStepsOfTheIni()
        Dim app = NewApp()
        Dim rep = Run(app, "AutoProgram")
        ' On failure the message lists every report the job raised.
        Assert.True(Passed(rep), String.Join(vbLf, mReps))
        Assert.Contains(mReps, Function(r) r.Contains("Erase"))
        ' Verifying after AutoProgram shows that its steps left the buffer's data on the chip.
        Assert.True(Passed(Run(app, "VerifyFlash")))
    End Sub
End Class
