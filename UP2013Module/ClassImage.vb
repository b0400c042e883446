Imports System.Runtime.Serialization
Imports UP2013Module.ModuleDLL

''' <summary>
''' The record format of buffer.par (PartImageProject 0), images (.img, 1) and projects (.proj, 2).
''' A file is a chain of records, each a 32-byte header followed by Length bytes of payload:
''' byte 0 type, 1 fill byte, 2-3 "UP", 4-7 Length, 8-15 StartAddress, 16-23 EndAddress,
''' 24-31 CheckSum (little-endian). Type 1 is the file header, &amp;H20+i holds area i's size as
''' hex text, &amp;HC0/&amp;HD0/&amp;HE0+area are part records and &amp;HFF is the end record.
''' ImgAddress is the file offset of the next record; after a decode it is the payload's offset.
''' </summary>
Public Class ClassImage
    Private Const cHeader As Integer = 1
    Private Const cSize As Integer = &H20
    Private Const cEnd As Integer = &HFF
    Private Const cMagic As String = "UP2013IMG"

    Public Property fsImg As IO.FileStream
    Public Property Ver As Integer
    Public Property Note As String = ""
    Public Property Info As String = ""
    Public Property PartImageProject As Integer
    Public Property BlockSize As Integer = 64 * 1024
    Public Property CheckSum As Long
    Public Property StartAddress As Long
    Public Property EndAddress As Long
    Public Property ImgAddress As Long
    Public Property Length As Long
    Public Property LastRecord As Boolean
    Public Property DecodeError As Boolean
    Public Property IniError As Boolean
    Public Property Types As String = ""
    Public Property Device As String = ""
    Public Property Manu As String = ""
    Public Property SizeAll As Long
    Public Property Opt As gOptionStructure

    Private mDev As gDeviceStructure
    ''' <summary>Setting the device also sets the header fields taken from it.</summary>
    Public Property Dev As gDeviceStructure
        Get
            Return mDev
        End Get
        Set(ByVal value As gDeviceStructure)
            mDev = value
            Types = If(value.types, "")
            Device = If(value.Device, "")
            Manu = If(value.Manu, "")
            SizeAll = value.SizeAll
            If value.SizeNandBlock IsNot Nothing AndAlso value.SizeNandBlock.Length > 0 AndAlso value.SizeNandBlock(0) > 0 Then
                BlockSize = value.SizeNandBlock(0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Byte sum of buf. blockType is 255 when every byte is &amp;HFF, 0 when every byte is 0, else 1.
    ''' </summary>
    Public Function CalcCheckSum(ByVal buf() As Byte, Optional ByRef blockType As Integer = 0) As Long
        Dim sum As Long = 0
        Dim allFF As Boolean = True
        Dim all00 As Boolean = True
        For Each b As Byte In buf
            sum += b
            If b <> &HFF Then allFF = False
            If b <> 0 Then all00 = False
        Next
        blockType = If(allFF, 255, If(all00, 0, 1))
        Return sum
    End Function

    ''' <summary>
    ''' Starts a new file at offset 0: the header record, the nine area sizes (the lengths of the
    ''' buffer files) and an end record. ImgAddress is left where the first part record goes.
    ''' </summary>
    Public Function EncodePartInit() As Boolean
        Dim ms As New IO.MemoryStream
        Dim bw As New IO.BinaryWriter(ms)
        bw.Write(cMagic)
        bw.Write(Ver)
        bw.Write(PartImageProject)
        bw.Write(BlockSize)
        bw.Write(SizeAll)
        For Each s As String In {Types, Device, Manu, Note, Info}
            bw.Write(If(s, ""))
        Next
        If PartImageProject = 2 Then
            bw.Write(ToXml(mDev))
            bw.Write(ToXml(Opt))
        End If
        bw.Flush()
        ImgAddress = 0
        LastRecord = False
        WriteRecord(cHeader, 0, ms.ToArray())
        For i As Integer = 0 To 8
            Dim size As Long = 0
            Dim fn As String = Opt.BufferPath & "\buffer" & i.ToString & ".buf"
            If IO.File.Exists(fn) Then size = New IO.FileInfo(fn).Length
            WriteRecord(cSize + i, 0, Text.Encoding.ASCII.GetBytes(Hex(size)))
        Next
        WriteHeader(ImgAddress, cEnd, 0, 0, 0, 0, 0)
        Return True
    End Function

    ''' <summary>
    ''' Writes a part record header at ImgAddress from StartAddress, EndAddress, CheckSum and
    ''' Length, moves ImgAddress to its payload and marks the end after Length payload bytes.
    ''' </summary>
    Public Function EncodePart(ByVal partType As Integer, ByVal fill As Integer) As Boolean
        WriteHeader(ImgAddress, partType, fill, Length, StartAddress, EndAddress, CheckSum)
        ImgAddress += 32
        If partType <> cEnd Then WriteHeader(ImgAddress + Length, cEnd, 0, 0, 0, 0, 0)
        Return True
    End Function

    ''' <summary>
    ''' Reads the header record at offset 0 into Ver, PartImageProject, BlockSize, SizeAll,
    ''' Types, Device, Manu, Note, Info and, for a project, Dev and Opt. ImgAddress is left after
    ''' the size records.
    ''' </summary>
    Public Function DecodePartInit() As Boolean
        ImgAddress = 0
        LastRecord = False
        Dim t, f As Integer
        If Not DecodePart(t, f) OrElse t <> cHeader Then
            DecodeError = True
            Return False
        End If
        Try
            Dim br As New IO.BinaryReader(New IO.MemoryStream(ReadPayload()))
            If br.ReadString() <> cMagic Then
                DecodeError = True
                Return False
            End If
            Ver = br.ReadInt32()
            PartImageProject = br.ReadInt32()
            BlockSize = br.ReadInt32()
            SizeAll = br.ReadInt64()
            Types = br.ReadString()
            Device = br.ReadString()
            Manu = br.ReadString()
            Note = br.ReadString()
            Info = br.ReadString()
            If PartImageProject = 2 Then
                mDev = FromXml(Of gDeviceStructure)(br.ReadString())
                Opt = FromXml(Of gOptionStructure)(br.ReadString())
            End If
        Catch ex As Exception
            DecodeError = True
            Return False
        End Try
        ImgAddress += Length
        Dim next0 As Long = ImgAddress
        While DecodePart(t, f) AndAlso t >= cSize AndAlso t <= cSize + 8
            ImgAddress += Length
            next0 = ImgAddress
        End While
        ImgAddress = next0
        LastRecord = False
        Return True
    End Function

    ''' <summary>The header of the file: the same as DecodePartInit.</summary>
    Public Function GetImageInfo() As Boolean
        Return DecodePartInit()
    End Function

    ''' <summary>
    ''' Decodes the record at ImgAddress, whatever its type, and moves ImgAddress to its payload.
    ''' False at the end of the file (LastRecord) or on a damaged header (DecodeError).
    ''' </summary>
    Public Function DecodePart(ByRef partType As Integer, ByRef fill As Integer) As Boolean
        DecodeError = False
        If ImgAddress + 32 > fsImg.Length Then
            LastRecord = True
            Return False
        End If
        If Not ReadHeader(partType, fill) Then Return False
        LastRecord = (partType = cEnd)
        ImgAddress += 32
        Return True
    End Function

    ''' <summary>
    ''' Searches from ImgAddress for the next record of partType and leaves ImgAddress at its
    ''' payload. Reaching the end record sets LastRecord and returns False.
    ''' </summary>
    Public Function FindDecodePart(ByVal partType As Integer, Optional ByRef fill As Integer = 0) As Boolean
        DecodeError = False
        LastRecord = False
        Dim t, f As Integer
        While ImgAddress + 32 <= fsImg.Length
            Dim at As Long = ImgAddress
            If Not ReadHeader(t, f) Then Return False
            If t = cEnd Then
                LastRecord = True
                Return False
            End If
            If t = partType Then
                fill = f
                ImgAddress = at + 32
                Return True
            End If
            ImgAddress = at + 32 + Length
        End While
        Return False
    End Function

    ''' <summary>Finds the next text record of partType from ImgAddress and returns its text.</summary>
    Public Function DecodePartString(ByVal partType As Integer, ByRef s As String) As Boolean
        If Not FindDecodePart(partType) Then Return False
        s = Text.Encoding.ASCII.GetString(ReadPayload())
        ImgAddress += Length
        Return True
    End Function

    Private Sub WriteRecord(ByVal partType As Integer, ByVal fill As Integer, ByVal payload() As Byte)
        Length = payload.Length
        WriteHeader(ImgAddress, partType, fill, Length, 0, 0, 0)
        fsImg.Seek(ImgAddress + 32, IO.SeekOrigin.Begin)
        fsImg.Write(payload, 0, payload.Length)
        ImgAddress += 32 + Length
        Length = 0
    End Sub

    Private Sub WriteHeader(ByVal at As Long, ByVal partType As Integer, ByVal fill As Integer, ByVal len As Long,
                            ByVal s As Long, ByVal e As Long, ByVal sum As Long)
        Dim h(31) As Byte
        h(0) = CByte(partType And &HFF)
        h(1) = CByte(fill And &HFF)
        h(2) = AscW("U"c)
        h(3) = AscW("P"c)
        BitConverter.GetBytes(CInt(len)).CopyTo(h, 4)
        BitConverter.GetBytes(s).CopyTo(h, 8)
        BitConverter.GetBytes(e).CopyTo(h, 16)
        BitConverter.GetBytes(sum).CopyTo(h, 24)
        fsImg.Seek(at, IO.SeekOrigin.Begin)
        fsImg.Write(h, 0, 32)
    End Sub

    ''' <summary>Reads the header at ImgAddress into the record fields; False if it is not one.</summary>
    Private Function ReadHeader(ByRef partType As Integer, ByRef fill As Integer) As Boolean
        Dim h(31) As Byte
        fsImg.Seek(ImgAddress, IO.SeekOrigin.Begin)
        If fsImg.Read(h, 0, 32) <> 32 OrElse h(2) <> AscW("U"c) OrElse h(3) <> AscW("P"c) Then
            DecodeError = True
            Return False
        End If
        partType = h(0)
        fill = h(1)
        Length = BitConverter.ToInt32(h, 4)
        StartAddress = BitConverter.ToInt64(h, 8)
        EndAddress = BitConverter.ToInt64(h, 16)
        CheckSum = BitConverter.ToInt64(h, 24)
        Return True
    End Function

    Private Function ReadPayload() As Byte()
        Dim buf(CInt(Length) - 1) As Byte
        fsImg.Seek(ImgAddress, IO.SeekOrigin.Begin)
        fsImg.Read(buf, 0, buf.Length)
        Return buf
    End Function

    Private Shared Function ToXml(Of T)(ByVal value As T) As String
        Dim ms As New IO.MemoryStream
        Call New DataContractSerializer(GetType(T)).WriteObject(ms, value)
        Return Text.Encoding.UTF8.GetString(ms.ToArray())
    End Function

    Private Shared Function FromXml(Of T)(ByVal xml As String) As T
        Dim ms As New IO.MemoryStream(Text.Encoding.UTF8.GetBytes(xml))
        Return CType(New DataContractSerializer(GetType(T)).ReadObject(ms), T)
    End Function
End Class
