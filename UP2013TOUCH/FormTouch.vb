''' <summary>
''' Shows the socket's pin map while an app waits for the chip to be touched: Display(ts) gets 32
''' hex digits of touch map, 32 of short map and a status ("000F" touched, "0000" not touched,
''' "FFFF" start accepted). Ok or Cancel ends the wait.
''' </summary>
Public Class FormTouch
    Inherits Form

    Private ReadOnly mMap As New Label With {.Dock = DockStyle.Fill, .Font = New Drawing.Font(Drawing.FontFamily.GenericMonospace, 10)}
    Private WithEvents ButtonOk As New Button With {.Text = "OK", .Dock = DockStyle.Bottom}
    Private WithEvents ButtonCancel As New Button With {.Text = "Cancel", .Dock = DockStyle.Bottom}
    Private mOk, mCancel As Boolean

    Public Sub New()
        Text = "Touch"
        Size = New Drawing.Size(420, 300)
        Controls.AddRange({mMap, ButtonOk, ButtonCancel})
    End Sub

    Public WriteOnly Property Dev As gDeviceStructure
        Set(ByVal value As gDeviceStructure)
            Text = "Touch - " & value.Device & " (" & value.Adapter & ")"
        End Set
    End Property

    Public WriteOnly Property Opt As gOptionStructure
        Set(ByVal value As gOptionStructure)
            mOk = False
            mCancel = False
        End Set
    End Property

    Public ReadOnly Property Ok As Boolean
        Get
            Return mOk
        End Get
    End Property

    Public ReadOnly Property Cancel As Boolean
        Get
            Return mCancel
        End Get
    End Property

    ''' <summary>Shows pins 1 to 128 as "+" touched, "S" shorted, "." open, and the status.</summary>
    Public Sub Display(ByVal ts As String)
        If ts.Length < 64 Then Return
        Dim s As String = ""
        For pin As Integer = 0 To 127
            Dim touch As Integer = Convert.ToInt32(ts.Substring(pin \ 8 * 2, 2), 16)
            Dim short_ As Integer = Convert.ToInt32(ts.Substring(32 + pin \ 8 * 2, 2), 16)
            Dim bit As Integer = 1 << (pin Mod 8)
            s &= If((short_ And bit) <> 0, "S", If((touch And bit) <> 0, "+", "."))
            If pin Mod 32 = 31 Then s &= vbCrLf
        Next
        Select Case ts.Substring(64)
            Case "000F" : s &= "Touched"
            Case "FFFF" : s &= "Start"
            Case Else : s &= "Not touched"
        End Select
        mMap.Text = s
    End Sub

    Private Sub ButtonOk_Click(sender As Object, e As EventArgs) Handles ButtonOk.Click
        mOk = True
        Hide()
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        mCancel = True
        Hide()
    End Sub
End Class
