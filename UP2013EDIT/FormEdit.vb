''' <summary>
''' Shows the buffer file BUFFER0.BUF of Opt.BufferPath in hex, 16 bytes a line
''' ("address: byte byte …"), and saves the edited bytes back.
''' </summary>
Public Class FormEdit
    Inherits Form

    Private ReadOnly mText As New TextBox With {.Multiline = True, .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill, .Font = New Drawing.Font(Drawing.FontFamily.GenericMonospace, 9)}
    Private WithEvents ButtonSave As New Button With {.Text = "Save", .Dock = DockStyle.Bottom}
    ''' <summary>
    ''' Set only by the Opt setter, so Opt must be assigned before Save is clicked.
    ''' </summary>
    Private mFile As String

    Public Sub New()
        Text = "Buffer"
        Size = New Drawing.Size(640, 480)
        Controls.AddRange({mText, ButtonSave})
    End Sub

    Public WriteOnly Property Dev As gDeviceStructure
        Set(ByVal value As gDeviceStructure)
            Text = "Buffer - " & value.Device
        End Set
    End Property

    Public WriteOnly Property Opt As gOptionStructure
        Set(ByVal value As gOptionStructure)
            mFile = value.BufferPath & "\BUFFER0.BUF"
            ' A missing file shows an empty page, and Save then creates the file.
            Dim b() As Byte = If(IO.File.Exists(mFile), IO.File.ReadAllBytes(mFile), New Byte() {})
            Dim sb As New Text.StringBuilder
            ' For 20 bytes this gives "00000000:" with 16 values and "00000010:" with 4, with
            ' Math.Min ending the last line at the final byte.
            For a As Integer = 0 To b.Length - 1 Step 16
                sb.Append(a.ToString("X8") & ":")
                For i As Integer = a To Math.Min(a + 15, b.Length - 1)
                    sb.Append(" " & b(i).ToString("X2"))
                Next
                sb.AppendLine()
            Next
            mText.Text = sb.ToString
        End Set
    End Property

    Private Sub ButtonSave_Click(sender As Object, e As EventArgs) Handles ButtonSave.Click
        Dim bytes As New List(Of Byte)
        For Each line As String In mText.Lines
            If Not line.Contains(":") Then Continue For
            ' The address before the colon is ignored and bytes are taken in order, so adding or
            ' deleting a value shifts all later bytes and changes the file length.
            For Each h As String In line.Substring(line.IndexOf(":") + 1).Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                ' A non-hex value or one above FF throws here, before anything is written.
                bytes.Add(Convert.ToByte(h, 16))
            Next
        Next
        IO.File.WriteAllBytes(mFile, bytes.ToArray())
        Close()
    End Sub
End Class
