Imports System.Windows.Forms
Imports GALNEVIA

''' <summary>The settings dialog as FormApp shows it, with the ini that the next job follows.</summary>
Public Class FormSettingTests
    ''' <summary>
    ''' The app ini that the dialog's Ok writes and that ReadAppIni reads back.
    ''' </summary>
    Private ReadOnly mIni As String = gcBasePath & "\INI\MCU_SSC1650.ini"

    ''' <summary>
    ''' The dialog gets the app's Dev and Opt the way FormApp hands them over. It is shown
    ''' non-modally, so the test can click its buttons directly.
    ''' </summary>
    Private Function Dialog(ByVal app As ClassApp) As FormSetting
        Dim frm As New FormSetting
        frm.Dev = app.Dev
        frm.Opt = app.Opt
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    Private Function NewApp() As ClassApp
        Dim app As New ClassApp
        app.GetDev(True)
        app.GetOpt(True)
        ' Opt is assigned to itself, so its setter runs with the options GetOpt just loaded.
        app.Opt = app.Opt
        Return app
    End Function

    <Fact>
    Public Sub OkSavesTheIniThatTheNextJobReads()
        Sta(Sub()
                ' The ini is deleted first, so whatever ReadAppIni finds later was written by Ok.
                IO.File.Delete(mIni)
                Dim app = NewApp()
                Dim frm = Dialog(app)
                ' Reading the EUI-64 alone is a step of its own.
                For Each c In {frm.CheckBoxCheckId, frm.CheckBoxenErase, frm.CheckBoxenBlank, frm.CheckBoxenProgram, frm.CheckBoxenVerifyBlock, frm.CheckBoxenVerifyAll, frm.CheckBoxenVerifyAfterRead}
                    c.Checked = False
                Next
                frm.CheckBoxenReadConfig.Checked = True
                ' Any message box Ok raises is answered with its OK button. The timer is stopped
                ' once the click returns.
                Dim tm = AnswerBoxes()
                frm.ButtonOk.PerformClick()
                tm.Stop()
                Assert.True(frm.Ok)
                Dim ini As ModuleApp.AppIniStructure
                ' ReadAppIni returns True when it fills ini from the file for this Dev and Opt.
                Assert.True(ReadAppIni(ini, app.Dev, app.Opt, mIni))
                Assert.False(ini.CheckId)
                Assert.True(ini.enReadConfig)
                IO.File.Delete(mIni)
            End Sub)
    End Sub

    <Fact>
    Public Sub DefaultRestoresAndSavesAndCancelKeepsIt()
        Sta(Sub()
                Dim app = NewApp()
                Dim ini As ModuleApp.AppIniStructure
                ' The ini starts as the defaults with CheckId set to False.
                DefaultAppIni(ini, app.Dev, app.Opt)
                ini.CheckId = False
                SaveAppIni(ini, mIni)
                Dim frm = Dialog(app)
                ' After Default and then Cancel, the file must hold CheckId True. Default
                ' therefore writes the ini itself, and Cancel does not undo that.
                frm.ButtonDefault.PerformClick()
                frm.ButtonCancel.PerformClick()
                Assert.False(frm.Ok)
                Assert.True(ReadAppIni(ini, app.Dev, app.Opt, mIni))
                Assert.True(ini.CheckId)
            End Sub)
    End Sub

    <Fact>
    Public Sub Eui64FileKeepsItsValuesAndEuicModeShowsThem()
        Sta(Sub()
                Dim eui As String = gcBasePath & "\INI\MCU_SSC1650_EUI64.ini"
                ' The EUI-64 file holds PGMADR=05 and EUIC=563412.
                IO.File.WriteAllText(eui, "[Programmer01]" & vbCrLf & "PGMADR=05" & vbCrLf & "EUIC=563412" & vbCrLf)
                Dim frm = Dialog(NewApp())
                frm.CheckBoxEUI64Write.Checked = True
                ' Switching to mode 1 and back to 0 makes mode 0 show EUIC. Its byte pairs appear
                ' in reverse order: 56 34 12 is shown as "123456".
                frm.RadioButtonEui64ValueGetMode1.Checked = True
                frm.RadioButtonEui64ValueGetMode0.Checked = True
                Assert.Equal("123456", frm.ComboBoxEui64Value3BStart.Text)
                frm.ButtonCancel.PerformClick()
                ' After Cancel, both original values must still be in the file.
                Dim text = IO.File.ReadAllText(eui)
                Assert.Contains("PGMADR=05", text)
                Assert.Contains("EUIC=563412", text)
            End Sub)
    End Sub
End Class
