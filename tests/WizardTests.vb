' The main window's wizard, driven through its own buttons.
Public Class WizardTests
    ''' <summary>
    ''' Red is an uncompressed ("FWS") version 6 movie of 550 by 400 pixels, 24 frames per second
    ''' and 10 frames. It carries a tag 9 (SetBackgroundColor in the SWF format) with the colour
    ''' 255, 0, 0.
    ''' </summary>
    Private ReadOnly Red As Byte() = MakeSWF("FWS", 6, 550, 400, 24, 10, Tag(9, {255, 0, 0}))
    ''' <summary>
    ''' Set by Open; the tests place their movies before calling Open.
    ''' </summary>
    Private Main As frmMain

    Public Sub New()
        ClearFilePath()
    End Sub

    Private Sub Open()
        Main = New frmMain
        Main.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Presses the wizard's buttons in the given order by caption, including any &amp; accelerator
    ''' marker.
    ''' </summary>
    Private Sub Go(ByVal ParamArray Captions() As String)
        For Each Caption As String In Captions
            Press(Main.AdvancedWizard1, Caption)
        Next
    End Sub

    ' Presses Apply and returns what was applied as the desktop.
    Private Function Apply() As String
        ' Apply reports the desktop on Console.Out, so the output is captured here; Finally
        ' restores the old writer even if the press throws.
        Dim Output As New StringWriter, Before As TextWriter = Console.Out
        Console.SetOut(Output)
        Try
            Go("&Apply")
        Finally
            Console.SetOut(Before)
        End Try
        ' Trim drops the trailing newline of the reported line.
        Return Output.ToString().Trim()
    End Function

    <Fact>
    Public Sub NextBackAndCancelMoveThroughThePages()
        Open()
        Assert.True(Main.wpMain.Visible)
        Go("Next >")
        Assert.True(Main.wpfile.Visible)
        ' No movie to pick yet: Next waits, Back returns past the skipped page 1.
        Assert.False(FindButton(Main, "Next >").Enabled)
        Go("< Back")
        Assert.True(Main.wpMain.Visible)
        ' Back on page 0 enables Next again.
        Assert.True(FindButton(Main, "Next >").Enabled)
        Go("&Cancel")
        Assert.True(Main.IsDisposed)
    End Sub

    <Fact>
    Public Sub FlashFilesPageListsAddsRemovesAndReadsMovies()
        Dim Movie As String = PutMovie("red.swf", Red)
        ' fake.swf has no movie header. Before any selection, the info box already describes it as
        ' the first entry.
        PutMovie("fake.swf", Text.Encoding.ASCII.GetBytes("no movie"))
        Open()
        Go("Next >")
        Assert.Equal({"fake.swf", "red.swf"}, Main.livSwfFile.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        Assert.Equal("Valid: False", Main.txtFileInfo.Lines(0))
        Main.livSwfFile.Items(1).Selected = True
        Application.DoEvents()
        ' Each info line mirrors Red's header, and Length equals Red's byte count.
        Assert.Equal({"Valid: True", "Compressed: False", "Version: 6", "Length(Byte): " & Red.Length, "Size(Pixels): 550 * 400", "FrameRate: 24", "FrameCount: 10"}, Main.txtFileInfo.Lines)
        Assert.Equal(Movie, Main.AxShockwaveFlash1.Movie)
        ' The player's background colour comes from Red's tag 9 colour.
        Assert.Equal("FF0000", Main.AxShockwaveFlash1.BGColor)

        ' Remove deletes the selected movie from disk as well as from the list.
        Main.btnRemove.PerformClick()
        Assert.False(File.Exists(Movie))
        Assert.Equal({"fake.swf"}, Main.livSwfFile.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))

        ' Add... copies the picked movie in and selects it. Picked again, or picked from FilePath
        ' itself, it keeps one entry and its content.
        Dim Picked As String = Path.Combine(Path.GetTempPath(), "added.swf")
        File.WriteAllBytes(Picked, Red)
        ' The same file is picked twice from outside, then the copy already in FilePath. Each pick
        ' must leave one entry with unchanged bytes.
        For Each Pick As String In {Picked, Picked, Path.Combine(FilePath, "added.swf")}
            AnswerDialogs(Sub() Main.btnAdd.PerformClick(),
                Sub(Dialog As Form)
                    ' The file dialog's editable combo box holds the file name; the path is typed
                    ' there and Open is pressed.
                    Dialog.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = Pick
                    FindButton(Dialog, "Open").PerformClick()
                End Sub)
            Application.DoEvents()
            Assert.Equal(Red, File.ReadAllBytes(Path.Combine(FilePath, "added.swf")))
            Assert.Equal({"added.swf", "fake.swf"}, Main.livSwfFile.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
            Assert.Equal("added.swf", Main.livSwfFile.SelectedItems(0).Text)
            Assert.Equal("Valid: True", Main.txtFileInfo.Lines(0))
        Next
    End Sub

    <Fact>
    Public Sub CompressedMovieCannotKeepItsOriginalSize()
        PutMovie("packed.swf", MakeSWF("CWS", 8, 320, 240, 12.5, 100))
        Open()
        ' Two Next presses reach the appearance page.
        Go("Next >", "Next >")
        Assert.True(Main.wpAppearance.Visible)
        ' For a compressed ("CWS") movie, Original size is disabled and Stretch is chosen instead.
        Assert.False(Main.radOriginalSize.Enabled)
        Assert.True(Main.radStretch.Checked)
    End Sub

    <Fact>
    Public Sub PictureBackgroundNeedsAPicture()
        PutMovie("red.swf", Red)
        Open()
        Go("Next >", "Next >", "Next >")
        ' The background colour starts as the movie's own red from its tag 9.
        Assert.Equal(Color.FromArgb(255, 0, 0).ToArgb(), Main.lblColor.BackColor.ToArgb())
        Main.chkPicture.Checked = True
        ' Next with Picture ticked and no path raises one Error dialog, which is closed, and the
        ' wizard stays on the background page.
        Dim Captions As List(Of String) = AnswerDialogs(Sub() Go("Next >"), AddressOf CloseDialog)
        Assert.Equal({"Error"}, Captions)
        Assert.True(Main.wpBackground.Visible)
    End Sub

    <Fact>
    Public Sub ApplyWritesOriginalSizeAtTheChosenAlignmentAndColour()
        Dim Movie As String = PutMovie("red.swf", Red)
        Open()
        Go("Next >", "Next >")
        Main.radOriginalSize.Checked = True
        ' Original size with bottom-left becomes align left and valign bottom in the written page.
        Main.btnBottomLeft.PerformClick()
        Go("Next >")
        ' The dialog's Color is preset, so answering OK returns Lime, written as #00FF00.
        Main.ColorDialog1.Color = Color.Lime
        AnswerDialogs(Sub() Main.btnColor.PerformClick(), Sub(Dialog As Form) FindButton(Dialog, "OK").PerformClick())
        Assert.Equal("Desktop: " & Path.ChangeExtension(Movie, ".htm"), Apply())
        Dim Page As String = File.ReadAllText(Path.ChangeExtension(Movie, ".htm"))
        Assert.Contains("align=""left"" valign=""bottom""", Page)
        ' The movie is referenced by its bare file name, and the width and height come from Red's
        ' 550 by 400 header.
        Assert.Contains("src=""red.swf"" width=""550"" height=""400"" bgcolor=""#00FF00""", Page)
        Assert.Contains("background-color:#00FF00", Page)
    End Sub

    <Fact>
    Public Sub ApplyWritesAStretchedMovieOverATiledPicture()
        Dim Movie As String = PutMovie("red.swf", Red)
        ' back.png is never created. Only its path is written into the page, and the check on Next
        ' accepts it.
        Dim Picture As String = Path.Combine(FilePath, "back.png")
        Open()
        Go("Next >", "Next >", "Next >")
        Main.chkPicture.Checked = True
        Main.txtPicPath.Text = Picture
        Go("Next >")
        Main.radPicTile.Checked = True
        Assert.Equal("Desktop: " & Path.ChangeExtension(Movie, ".htm"), Apply())
        Dim Page As String = File.ReadAllText(Path.ChangeExtension(Movie, ".htm"))
        Assert.Contains("width=""100%"" height=""100%""", Page)
        ' The picture is written as an absolute file URI, and Tile maps to repeat.
        Assert.Contains("background-image:url('" & New Uri(Picture).AbsoluteUri & "');background-repeat:repeat", Page)
        ' wmode transparent lets the tiled picture show through behind the stretched movie.
        Assert.Contains("wmode=""transparent""", Page)
    End Sub

    <Fact>
    Public Sub SavedDesktopsAreListedAppliedAndRemoved()
        Dim Movie As String = PutMovie("red.swf", Red)
        ' The page is written directly, without the wizard, and Write returns its path.
        Dim Saved As String = New WriteHTM(Movie).Write()
        ' An empty .htm with no matching movie is left out of the list.
        File.WriteAllText(Path.Combine(FilePath, "orphan.htm"), "")
        Open()
        ' Choosing an existing desktop makes Next lead to the saved-pages page instead of the
        ' movie list.
        Main.radUseDesktop.Checked = True
        Go("Next >")
        Assert.True(Main.wpHtm.Visible)
        Assert.Equal({"red.htm"}, Main.livHTM.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        Assert.Equal(Movie, Main.AxShockwaveFlash1.Movie)
        Assert.Equal("Desktop: " & Saved, Apply())
        Main.btnHtmRemove.PerformClick()
        Assert.False(File.Exists(Saved))
        Assert.Empty(Main.livHTM.Items)
        ' With no pages left, Apply is disabled.
        Assert.False(FindButton(Main, "&Apply").Enabled)
        ' With none left, page 0 offers only a new desktop again.
        Go("< Back")
        Assert.False(Main.radUseDesktop.Enabled)
        Assert.True(Main.radNewDesktop.Checked)
    End Sub

    <Fact>
    Public Sub AboutOpensHelpAndContact()
        Open()
        Dim Title As String = Nothing
        ' Clicking the About picture opens Help and Contact, whose title shows the program name
        ' and version.
        Dim Captions As List(Of String) = AnswerDialogs(Sub() ClickControl(Main.picAbout),
            Sub(Dialog As Form)
                Title = CType(Dialog, frmHelpAndContact).lblTitle.Text
                CloseDialog(Dialog)
            End Sub)
        Assert.Equal({"Help and Contact"}, Captions)
        Assert.Equal("Flash Desktop v1.0", Title)
    End Sub
End Class
