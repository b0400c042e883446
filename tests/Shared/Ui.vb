Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' What a user does at the screen: runs test code on an STA thread, waits for a job while the
''' message loop runs, answers message boxes and picks a file in a file dialog.
''' </summary>
Public Module Ui
    ''' <summary>The texts of the message boxes answered so far.</summary>
    Public Answered As New List(Of String)

    Private ReadOnly mWork As New Concurrent.BlockingCollection(Of Action)
    Private mThread As Threading.Thread
    Private mDied As Exception
    Private mUiError As Exception

    Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal name As IntPtr) As IntPtr

    ''' <summary>
    ''' Opens a connection to the X server and keeps it for the whole run. An X server resets when
    ''' its last client leaves and drops a client that connects meanwhile; libgdiplus opens and
    ''' closes the display just before WinForms opens it, which then fails for good in this process.
    ''' </summary>
    Private Sub HoldDisplay()
        For i As Integer = 1 To 50
            If XOpenDisplay(IntPtr.Zero) <> IntPtr.Zero Then Return
            Threading.Thread.Sleep(100)
        Next
    End Sub

    ''' <summary>Runs body on the one UI thread that all tests share, as a program has one.</summary>
    Public Sub Sta(ByVal body As Action)
        SyncLock mWork
            If mThread Is Nothing Then
                mThread = New Threading.Thread(Sub()
                                                   Try
                                                       HoldDisplay()
                                                       ' Without a handler Mono shows an exception dialog that nobody closes.
                                                       AddHandler Application.ThreadException, Sub(sender, e)
                                                                                                   mUiError = e.Exception
                                                                                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                                                                                       f.Close()
                                                                                                   Next
                                                                                               End Sub
                                                       Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
                                                       For Each a As Action In mWork.GetConsumingEnumerable()
                                                           a()
                                                       Next
                                                   Catch ex As Exception
                                                       mDied = ex
                                                   End Try
                                               End Sub)
                mThread.IsBackground = True
                mThread.SetApartmentState(Threading.ApartmentState.STA)
                mThread.Start()
            End If
        End SyncLock
        Dim err As Exception = Nothing
        Dim done As New Threading.ManualResetEvent(False)
        mWork.Add(Sub()
                      mUiError = Nothing
                      Try
                          body()
                      Catch ex As Exception
                          err = ex
                      End Try
                      If mUiError IsNot Nothing Then err = mUiError
                      For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                          f.Dispose()
                      Next
                      done.Set()
                  End Sub)
        Dim hung As Date = Now.AddMinutes(5)
        While Not done.WaitOne(100)
            If mDied Is Nothing AndAlso Now > hung Then mDied = New TimeoutException("still open: " & String.Join(" | ", Application.OpenForms.Cast(Of Form).Select(Function(f) f.GetType().Name & " " & Shown(f))))
            If mDied IsNot Nothing Then Throw New Exception("The UI thread died: " & mDied.ToString)
        End While
        If err IsNot Nothing Then Throw New Exception(err.ToString)
    End Sub

    ''' <summary>Runs the message loop until done() is True; False after the timeout.</summary>
    Public Function WaitFor(ByVal done As Func(Of Boolean), Optional ByVal seconds As Integer = 60) As Boolean
        Dim t As Date = Now.AddSeconds(seconds)
        While Not done()
            If Now > t Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Return True
    End Function

    ''' <summary>What a window shows: its controls' texts and, for a message box, its message.</summary>
    Private Function Shown(ByVal f As Form) As String
        Return String.Join(" ", f.Controls.Cast(Of Control).Select(Function(c) c.Text)) & f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f)
    End Function

    ''' <summary>Answers every message box that comes up with the button whose text is answer.</summary>
    Public Function AnswerBoxes(Optional ByVal answer As String = "OK") As Timer
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                    If f.GetType().Name <> "MessageBoxForm" Then Continue For
                                    Answered.Add(Shown(f))
                                    Dim b = f.Controls.OfType(Of Button).FirstOrDefault(Function(x) x.Text.Replace("&", "") = answer)
                                    If b IsNot Nothing Then b.PerformClick() Else f.Close()
                                Next
                            End Sub
        tm.Start()
        Return tm
    End Function

    ''' <summary>Clicks browse, and in the file dialog that opens types fn and clicks Open or Save.</summary>
    Public Sub PickFile(ByVal dialog As FileDialog, ByVal fn As String, ByVal browse As Action)
        Dim tm As New Timer With {.Interval = 200}
        AddHandler tm.Tick, Sub()
                                Dim flags = BindingFlags.NonPublic Or BindingFlags.Instance
                                Dim form = CType(GetType(FileDialog).GetField("form", flags).GetValue(dialog), Form)
                                If form Is Nothing OrElse Not form.Visible Then Return
                                tm.Stop()
                                CType(GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(dialog), ComboBox).Text = fn
                                CType(GetType(FileDialog).GetField("openSaveButton", flags).GetValue(dialog), Button).PerformClick()
                            End Sub
        tm.Start()
        browse()
        tm.Stop()
    End Sub

    ''' <summary>Opens the tab that holds the button, as a user must, and clicks it.</summary>
    Public Sub Click(ByVal b As Button)
        Dim c As Control = b.Parent
        While c IsNot Nothing AndAlso Not TypeOf c Is TabPage
            c = c.Parent
        End While
        If c IsNot Nothing Then CType(c.Parent, TabControl).SelectedTab = CType(c, TabPage)
        Application.DoEvents()
        b.PerformClick()
    End Sub

    Public Function TempDir() As String
        Dim d As String = IO.Path.Combine(IO.Path.GetTempPath(), "up2013-" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(d)
        Return d
    End Function

    Public Function RandomBytes(ByVal n As Integer, ByVal seed As Integer) As Byte()
        Dim b(n - 1) As Byte
        Call New Random(seed).NextBytes(b)
        Return b
    End Function
End Module
