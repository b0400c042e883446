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

End Module
