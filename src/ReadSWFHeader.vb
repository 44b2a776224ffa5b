Imports System.IO
Imports System.IO.Compression

' Reads a Flash movie's header. A file that is no SWF gives Valid False and zeros.
Public Class ReadSWFHeader
    Public ReadOnly Valid As Boolean
    Public ReadOnly Compressed As Boolean
    Public ReadOnly Version As Byte
    Public ReadOnly Size As Long
    Public ReadOnly Width As Integer
    Public ReadOnly Height As Integer
    Public ReadOnly FrameRate As Double
    Public ReadOnly FrameCount As Integer
    ' The colour of the movie's SetBackgroundColor tag, white where it sets none.
    Public ReadOnly BackColor As Color = Color.White

    Private Data() As Byte
    Private BitPos As Integer

    Public Sub New(ByVal SWFFile As String)
        Data = File.ReadAllBytes(SWFFile)
        If Data.Length < 8 Then Return
        Dim Signature As String = System.Text.Encoding.ASCII.GetString(Data, 0, 3)
        If Signature <> "FWS" AndAlso Signature <> "CWS" Then Return
        Try
            If Signature = "CWS" Then
                ' All after the first 8 bytes is zlib data: a 2-byte header, then deflate.
                Dim Body As New MemoryStream
                Body.Write(Data, 0, 8)
                Using Inflater As New DeflateStream(New MemoryStream(Data, 10, Data.Length - 10), CompressionMode.Decompress)
                    Inflater.CopyTo(Body)
                End Using
                Data = Body.ToArray()
            End If
            ' The frame rectangle: 5 bits give the field width, then Xmin, Xmax, Ymin, Ymax in twips.
            BitPos = 64
            Dim Bits As Integer = CInt(ReadBits(5))
            Dim Xmin As Integer = ReadSigned(Bits), Xmax As Integer = ReadSigned(Bits)
            Dim Ymin As Integer = ReadSigned(Bits), Ymax As Integer = ReadSigned(Bits)
            Dim Pos As Integer = (BitPos + 7) \ 8
            Dim Rate As Double = Data(Pos + 1) + Data(Pos) / 256
            Dim Frames As Integer = BitConverter.ToUInt16(Data, Pos + 2)
            BackColor = FindBackColor(Pos + 4)
            Valid = True
            Compressed = (Signature = "CWS")
            Version = Data(3)
            Size = BitConverter.ToUInt32(Data, 4)
            Width = (Xmax - Xmin) \ 20
            Height = (Ymax - Ymin) \ 20
            FrameRate = Rate
            FrameCount = Frames
        Catch ex As Exception When TypeOf ex Is IndexOutOfRangeException OrElse TypeOf ex Is ArgumentException OrElse TypeOf ex Is InvalidDataException OrElse TypeOf ex Is IOException
            ' Too short, or broken zlib data: no SWF.
        End Try
    End Sub

    Private Function ReadBits(ByVal Count As Integer) As Long
        Dim Value As Long = 0
        For i As Integer = 1 To Count
            Value = (Value << 1) Or ((Data(BitPos \ 8) >> (7 - BitPos Mod 8)) And 1)
            BitPos += 1
        Next
        Return Value
    End Function

    Private Function ReadSigned(ByVal Count As Integer) As Integer
        Dim Value As Long = ReadBits(Count)
        If Count > 0 AndAlso (Value >> (Count - 1)) = 1 Then Value -= 1L << Count
        Return CInt(Value)
    End Function

    ' Walks the tags: each starts with a 16-bit value, the code in its upper 10 bits and the length
    ' in its lower 6; a length of 63 means a 32-bit length follows.
    Private Function FindBackColor(ByVal Pos As Integer) As Color
        Do While Pos + 2 <= Data.Length
            Dim TagHeader As Integer = BitConverter.ToUInt16(Data, Pos)
            Dim Code As Integer = TagHeader >> 6
            Dim Length As Long = TagHeader And 63
            Pos += 2
            If Length = 63 Then
                If Pos + 4 > Data.Length Then Exit Do
                Length = BitConverter.ToUInt32(Data, Pos)
                Pos += 4
            End If
            If Code = 0 Then Exit Do
            If Code = 9 AndAlso Pos + 3 <= Data.Length Then Return Color.FromArgb(Data(Pos), Data(Pos + 1), Data(Pos + 2))
            If Pos + Length > Data.Length Then Exit Do
            Pos += CInt(Length)
        Loop
        Return Color.White
    End Function
End Class
