' The rules beneath the wizard: reading a movie's header and writing the desktop page.
Public Class HeaderAndPageTests
    ''' <summary>
    ''' Every test starts with an emptied FilePath folder and no open forms, because xUnit builds a
    ''' new instance for each test.
    ''' </summary>
    Public Sub New()
        ClearFilePath()
    End Sub

    <Fact>
    Public Sub CompressedHeaderIsInflatedAndItsTagsWalked()
        ' A long-form tag comes before the background colour.
        Dim Data As Byte() = MakeSWF("CWS", 8, 320, 240, 12.5, 100, Tag(77, New Byte(99) {}, True), Tag(9, {&H33, &H66, &H99}))
        ' The 100-byte long-form tag makes FindBackColor take its 32-bit length branch and skip 6
        ' + 100 bytes before it reaches tag 9.
        Dim Header As New ReadSWFHeader(PutMovie("blue.swf", Data))
        Assert.True(Header.Valid)
        Assert.True(Header.Compressed)
        Assert.Equal(8, Header.Version)
        ' Size comes from bytes 4 to 7, which MakeSWF writes before compressing, so it is the
        ' inflated length and not the file's length.
        Assert.Equal(CLng(BitConverter.ToUInt32(Data, 4)), Header.Size)
        ' MakeSWF stores 320 as 6400 twips, and ReadSWFHeader divides by 20 to get 320 back.
        Assert.Equal({320, 240}, {Header.Width, Header.Height})
        ' 12.5 is stored as the fraction byte 128, then 12; 12 + 128/256 gives exactly 12.5, so
        ' exact Double equality holds.
        Assert.Equal(12.5, Header.FrameRate)
        Assert.Equal(100, Header.FrameCount)
        Assert.Equal(Color.FromArgb(&H33, &H66, &H99), Header.BackColor)
    End Sub

    <Fact>
    Public Sub MovieWithoutBackgroundTagIsWhite()
        ' With only the End tag present, FindBackColor stops on code 0 and falls back to White.
        Assert.Equal(Color.White, New ReadSWFHeader(PutMovie("plain.swf", MakeSWF("FWS", 6, 10, 10, 1, 1))).BackColor)
    End Sub

    <Theory>
    <InlineData("text")>
    <InlineData("short")>
    <InlineData("broken")>
    Public Sub NoMovieIsInvalidAndZero(ByVal Kind As String)
        Dim Data As Byte()
        Select Case Kind
            Case "text"
                Data = Text.Encoding.ASCII.GetBytes("this is no movie at all")
            Case "short"
                ' Ten bytes pass the length and signature checks, but the 65-bit rectangle needs
                ' byte 10. The index error is caught.
                Data = MakeSWF("FWS", 6, 550, 400, 24, 10).Take(10).ToArray()
            Case Else
                ' The signature and the eight-byte head pass. After the two skipped bytes, the
                ' text is no deflate data, so inflating fails inside the Try.
                Data = Text.Encoding.ASCII.GetBytes("CWS" & ChrW(8) & "    xx no zlib data here")
        End Select
        Dim Header As New ReadSWFHeader(PutMovie("bad.swf", Data))
        Assert.False(Header.Valid)
        ' Each of these is assigned only after the whole header was read, so any early return or
        ' caught error leaves it at zero.
        Assert.Equal({0L, 0L, 0L, 0L}, {CLng(Header.Version), Header.Size, Header.Width, Header.FrameCount})
        ' ToArgb compares only the channels, whether the white is named or built from numbers.
        Assert.Equal(Color.White.ToArgb(), Header.BackColor.ToArgb())
    End Sub

    <Theory>
    <InlineData(WriteHTM.PicAlign.Stretch, "background-repeat:no-repeat;background-size:100% 100%")>
    <InlineData(WriteHTM.PicAlign.Center, "background-repeat:no-repeat;background-position:center")>
    Public Sub PicturePlacement(ByVal Placement As WriteHTM.PicAlign, ByVal Style As String)
        ' The picture must be an absolute path, because Write passes it to New Uri. It need not
        ' exist, since only its URL goes into the page.
        Dim Page As New WriteHTM(PutMovie("red.swf", MakeSWF("FWS", 6, 10, 10, 1, 1))) With {.SetPicture = "/tmp/back.png", .SetPicAlign = Placement}
        ' Write returns the page's path, so the text that was just written is read back.
        Assert.Contains(Style, File.ReadAllText(Page.Write()))
    End Sub
End Class
