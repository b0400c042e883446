''' <summary>
''' Text and byte helpers the apps share.
''' </summary>
Public Module ModuleCommon
    ''' <summary>
    ''' Returns l bytes of d from index s as two-digit uppercase hex, e.g. {&amp;H0A, &amp;HFF}
    ''' gives "0AFF"; l = 0 gives "". s + l must not exceed the length of d.
    ''' </summary>
    Public Function HexALL(ByVal d() As Byte, ByVal s As Integer, ByVal l As Integer) As String
        Dim h, Myst As String
        Dim i As Integer
        l = l - 1
        Myst = ""
        For i = 0 To l
            h = Hex(d(s + i))
            If Len(h) = 1 Then h = "0" + h
            Myst = Myst + h
        Next
        Return (Myst)            ' 返回数据
    End Function

    ''' <summary>One byte as two uppercase hex digits: 10 gives "0A".</summary>
    Public Function Hex00(ByVal b As Byte) As String
        Return Right("0" & Hex(b), 2)
    End Function

    ''' <summary>
    ''' The value of key in [section] of an ini file, or def when the file, section or key is
    ''' missing. Section and key names match regardless of case, as on Windows.
    ''' </summary>
    Public Function GetINI(ByVal section As String, ByVal key As String, ByVal def As String, ByVal fn As String) As String
        If Not File.Exists(fn) Then Return def
        Dim inSection As Boolean = False
        For Each line As String In File.ReadAllLines(fn)
            Dim t As String = line.Trim()
            If t.StartsWith("[") AndAlso t.EndsWith("]") Then
                inSection = String.Equals(t.Substring(1, t.Length - 2).Trim(), section, StringComparison.OrdinalIgnoreCase)
            ElseIf inSection AndAlso t.Contains("=") AndAlso String.Equals(t.Substring(0, t.IndexOf("=")).Trim(), key, StringComparison.OrdinalIgnoreCase) Then
                Return t.Substring(t.IndexOf("=") + 1).Trim()
            End If
        Next
        Return def
    End Function

    ''' <summary>Sets key=value in [section] of an ini file, adding the section, key or file as needed.</summary>
    Public Sub WriteINI(ByVal section As String, ByVal key As String, ByVal value As String, ByVal fn As String)
        Dim lines As New List(Of String)
        If File.Exists(fn) Then lines.AddRange(File.ReadAllLines(fn))
        Dim sec As Integer = -1
        Dim i As Integer
        For i = 0 To lines.Count - 1
            Dim t As String = lines(i).Trim()
            If t.StartsWith("[") AndAlso t.EndsWith("]") Then
                If sec >= 0 Then Exit For
                If String.Equals(t.Substring(1, t.Length - 2).Trim(), section, StringComparison.OrdinalIgnoreCase) Then sec = i
            ElseIf sec >= 0 AndAlso t.Contains("=") AndAlso String.Equals(t.Substring(0, t.IndexOf("=")).Trim(), key, StringComparison.OrdinalIgnoreCase) Then
                lines(i) = key & "=" & value
                File.WriteAllLines(fn, lines)
                Return
            End If
        Next
        If sec < 0 Then
            lines.Add("[" & section & "]")
            i = lines.Count
        End If
        lines.Insert(i, key & "=" & value)
        File.WriteAllLines(fn, lines)
    End Sub

    ''' <summary>For a KeyPress handler: digits and control keys pass, any other key becomes Chr(0).</summary>
    Public Function GetKeyCharNumeral(ByVal c As Char) As Char
        If Char.IsDigit(c) OrElse Char.IsControl(c) Then Return c
        Return Chr(0)
    End Function

    ''' <summary>For a KeyPress handler: hex digits and control keys pass, any other key becomes Chr(0).</summary>
    Public Function GetKeyCharHex(ByVal c As Char) As Char
        If Uri.IsHexDigit(c) OrElse Char.IsControl(c) Then Return c
        Return Chr(0)
    End Function

    ''' <summary>Hex text to bytes, two digits a byte: "15FF" gives {&amp;H15, &amp;HFF}.</summary>
    Public Function StringToBytes(ByVal s As String) As Byte()
        Dim b(s.Length \ 2 - 1) As Byte
        For i As Integer = 0 To b.Length - 1
            b(i) = Convert.ToByte(s.Substring(i * 2, 2), 16)
        Next
        Return b
    End Function

    ''' <summary>
    ''' The bits of n bytes from s read as one big-endian number, one element per bit, least
    ''' significant bit first: element i is bit i of the number.
    ''' </summary>
    Public Function BytesToBits_BigEndian(ByVal d() As Byte, ByVal s As Integer, ByVal n As Integer) As Byte()
        Dim bits(n * 8 - 1) As Byte
        For i As Integer = 0 To n * 8 - 1
            bits(i) = CByte((d(s + n - 1 - i \ 8) >> (i Mod 8)) And 1)
        Next
        Return bits
    End Function

    ''' <summary>l elements of a bit array from s as "0"/"1" characters joined with sep.</summary>
    Public Function HexAllBits(ByVal bits() As Byte, ByVal s As Integer, ByVal l As Integer, ByVal sep As String) As String
        Dim t As New Text.StringBuilder
        For i As Integer = s To s + l - 1
            If i > s Then t.Append(sep)
            t.Append(bits(i).ToString)
        Next
        Return t.ToString
    End Function

    ''' <summary>
    ''' n bits of a "0"/"1" string from 1-based position p (least significant bit first) packed into
    ''' n/8 bytes, lowest byte first: bits p to p+7 make byte 0.
    ''' </summary>
    Public Function BitsToBytes(ByVal bits As String, ByVal p As Integer, ByVal n As Integer) As Byte()
        Dim b((n + 7) \ 8 - 1) As Byte
        For i As Integer = 0 To n - 1
            If Mid(bits, p + i, 1) = "1" Then b(i \ 8) = CByte(b(i \ 8) Or (1 << (i Mod 8)))
        Next
        Return b
    End Function
End Module
