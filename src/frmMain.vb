' Runs a wizard that either reapplies a saved desktop page or builds a new one from a Flash movie,
' keeping all its files in FilePath. A .htm counts as a saved desktop only when a .swf with the
' same base name sits beside it. Selecting a file in either list reads its SWF header into
' oReadSWFHeader, shows the header fields and previews the movie. Later pages read that header to
' limit sizing and seed the background color. On Finish the chosen settings go into a WriteHTM,
' whose Write result is passed to ActiveDesktop.ApplyPage.
Imports System.IO
Public Class frmMain
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Finish is wired here by hand, so AdvancedWizard1_Finish carries no Handles clause.
        AddHandler AdvancedWizard1.Finish, AddressOf AdvancedWizard1_Finish
    End Sub

    ''' <summary>
    ''' Created anew on each Finish that builds a page; GetAlign writes into it, so it must exist
    ''' before GetAlign runs.
    ''' </summary>
    Private oWriteHTM As WriteHTM
    ''' <summary>
    ''' Holds the header of the most recently previewed file; pages 3 and 4 read Compressed and
    ''' BackColor from it, so a selection on page 2 must come first.
    ''' </summary>
    Private oReadSWFHeader As ReadSWFHeader
    ''' <summary>
    ''' True until page 2 first fills its list; after that the list is kept, so files added or
    ''' removed there survive a Back and Next.
    ''' </summary>
    Private LoadSWFFile As Boolean = True

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If blnRegistered Then
            Me.Text = ainfo.Title & " " & ainfo.Version
        Else
            Me.Text = ainfo.Title & " " & ainfo.Version & " (Unregistered...)"
        End If
        DrawShadeColor(lblCaption, SystemColors.InactiveCaption, SystemColors.ActiveCaption)
    End Sub

    Private Sub frmMain_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Closing the main window ends the whole application, not just this form.
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Needs a selected item, which the Remove buttons guarantee by being enabled only while one
    ''' exists. For livHTM only the .htm file is deleted, not its paired .swf.
    ''' </summary>
    Private Sub DelSelFile(ByVal FileList As ListView)
        File.Delete(FilePath & Path.DirectorySeparatorChar & FileList.SelectedItems(0).Text)
        Dim ItemIndex As Int16 = FileList.SelectedItems(0).Index
        FileList.SelectedItems(0).Remove()
        If FileList.Items.Count <> 0 Then
            ' The next item slides into the removed index. With 3 items, deleting index 2 leaves a
            ' count of 2 equal to ItemIndex, so the top item is selected instead; deleting index 0
            ' selects the item that moved to 0.
            If ItemIndex <> FileList.Items.Count Then
                FileList.Items(ItemIndex).Selected = True
            Else
                FileList.TopItem.Selected = True
            End If
        Else
            LivFileSelIsNothing(FileList.Name)
        End If
    End Sub
    ''' <summary>
    ''' Any name other than the two lists, such as the empty string from page 0, skips the button
    ''' changes and only stops, hides and clears the preview.
    ''' </summary>
    Private Sub LivFileSelIsNothing(ByVal ListViewName As String)
        If ListViewName = "livHTM" Then
            AdvancedWizard1.FinishButtonEnabled = False
            btnHtmRemove.Enabled = False
        ElseIf ListViewName = "livSwfFile" Then
            btnRemove.Enabled = False
            AdvancedWizard1.NextButtonEnabled = False
        End If
        AxShockwaveFlash1.Stop()
        AxShockwaveFlash1.Visible = False
        txtFileInfo.Text = ""
    End Sub
    Private Sub btnHtmRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHtmRemove.Click
        DelSelFile(livHTM)
    End Sub

    Private Sub livHTM_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles livHTM.SelectedIndexChanged
        If livHTM.SelectedItems.Count <> 0 Then
            ' A saved desktop is previewed through its paired movie, so "a.htm" shows "a.swf" from
            ' FilePath.
            SWFInfoAndPreview(FilePath & Path.DirectorySeparatorChar & Path.GetFileNameWithoutExtension(livHTM.SelectedItems(0).Text) & ".swf")
            AdvancedWizard1.FinishButtonEnabled = True
            btnHtmRemove.Enabled = True
            livHTM.Focus()
        Else
            LivFileSelIsNothing(livHTM.Name)
        End If
    End Sub

    Private Sub livSwfFile_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles livSwfFile.SelectedIndexChanged
        If livSwfFile.SelectedItems.Count <> 0 Then
            SWFInfoAndPreview(FilePath & Path.DirectorySeparatorChar & livSwfFile.SelectedItems(0).Text)
            btnRemove.Enabled = True
            AdvancedWizard1.NextButtonEnabled = True
            livSwfFile.Focus()
        Else
            LivFileSelIsNothing(livSwfFile.Name)
        End If
    End Sub

    ''' <summary>
    ''' Parses the header and writes seven "Label: value" lines into the info box before loading the
    ''' movie into the preview.
    ''' </summary>
    Private Sub SWFInfoAndPreview(ByVal SWFFile As String)
        oReadSWFHeader = New ReadSWFHeader(SWFFile)
        Dim Info(6) As String
        Info(0) = "Valid: " & oReadSWFHeader.Valid
        Info(1) = "Compressed: " & oReadSWFHeader.Compressed
        Info(2) = "Version: " & oReadSWFHeader.Version
        Info(3) = "Length(Byte): " & oReadSWFHeader.Size
        Info(4) = "Size(Pixels): " & oReadSWFHeader.Width & " * " & oReadSWFHeader.Height
        Info(5) = "FrameRate: " & oReadSWFHeader.FrameRate
        Info(6) = "FrameCount: " & oReadSWFHeader.FrameCount
        txtFileInfo.Lines = Info
        ' ToArgb as hex is AARRGGBB, and dropping the first two digits leaves RRGGBB, e.g. opaque
        ' red FFFF0000 becomes FF0000.
        AxShockwaveFlash1.BGColor = oReadSWFHeader.BackColor.ToArgb.ToString("X").Substring(2)
        ' The running movie is stopped before the new one is set; DoEvents then lets the control
        ' process and paint before the handler returns.
        AxShockwaveFlash1.Stop()
        AxShockwaveFlash1.Visible = True
        AxShockwaveFlash1.Refresh()
        AxShockwaveFlash1.Movie = SWFFile
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        OpenFileDialog1.Reset()
        OpenFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyComputer)
        OpenFileDialog1.Filter = "Flash File (*.SWF)|*.SWF"
        OpenFileDialog1.Multiselect = True
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim SWFFile, FileTitle, Target As String
            For Each SWFFile In OpenFileDialog1.FileNames
                FileTitle = Path.GetFileName(SWFFile)
                Target = FilePath & Path.DirectorySeparatorChar & FileTitle
                ' Copies into FilePath and overwrites any file of the same name, unless the picked file
                ' is that file already. An entry of the same name is replaced, not repeated.
                If Path.GetFullPath(SWFFile) <> Path.GetFullPath(Target) Then
                    System.IO.File.Copy(SWFFile, Target, True)
                End If
                For Each Item As ListViewItem In livSwfFile.Items
                    ' Exit For right after Remove keeps the loop from enumerating a collection
                    ' that has just changed.
                    If Item.Text = FileTitle Then Item.Remove() : Exit For
                Next
                ' Selecting the new item fires livSwfFile_SelectedIndexChanged, which previews it
                ' and enables Remove and Next.
                livSwfFile.Items.Add(FileTitle, 0).Selected = True
                livSwfFile.SelectedItems(0).Focused = True
            Next

        End If
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        DelSelFile(livSwfFile)
    End Sub

    Private Sub picAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picAbout.Click
        Dim oForm As New frmHelpAndContact
        oForm.ShowDialog()
    End Sub

    Private Sub radOriginalSize_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radOriginalSize.CheckedChanged
        ' Alignment only applies to an unscaled movie, so the grid is shown only with Original
        ' Size.
        grbAlign.Visible = radOriginalSize.Checked
    End Sub

    Private Sub btnAlign_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
Handles btnTopLeft.Click, btnMiddleLeft.Click, btnBottomLeft.Click, btnTopCenter.Click, btnMiddleCenter.Click, btnBottomCenter.Click, btnTopRight.Click, btnMiddleRight.Click, btnBottomRight.Click
        ' Late-bound loop: every control in grbAlign is treated as having FlatStyle. The clicked
        ' button becomes the one Flat button, and GetAlign reads that as the chosen alignment.
        Dim AlignButton
        For Each AlignButton In grbAlign.Controls
            AlignButton.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Next
        sender.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    End Sub

    Private Sub btnColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColor.Click
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            lblColor.BackColor = ColorDialog1.Color
            ' Same RRGGBB conversion as the header color, so the preview matches the pick.
            AxShockwaveFlash1.BGColor = ColorDialog1.Color.ToArgb.ToString("X").Substring(2)
        End If
    End Sub

    Private Sub btnPicPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPicPath.Click
        OpenFileDialog1.Reset()
        OpenFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.Filter = "Image Files (*.BMP;*.JPG;*.GIF;*.PNG)|*.BMP;*.JPG;*.GIF;*.PNG|All Files (*.*)|*.*"
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtPicPath.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub chkPicture_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPicture.CheckedChanged
        grbPicture.Enabled = chkPicture.Checked
        ' With a picture, Finish is held back and Next leads on, where page 4's Next check
        ' requires a path. Without one, the user can finish here.
        AdvancedWizard1.NextButtonEnabled = chkPicture.Checked
        AdvancedWizard1.FinishButtonEnabled = Not chkPicture.Checked
    End Sub

    ''' <summary>
    ''' Use-desktop is offered only if some .htm has a matching .swf; otherwise New is forced. The
    ''' "*.htm" pattern also matches longer extensions such as .html.
    ''' </summary>
    Private Sub AdvancedWizard1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AdvancedWizard1.Load
        AdvancedWizard1.FinishButtonEnabled = False
        Dim HTMFile As String
        radUseDesktop.Enabled = False
        For Each HTMFile In Directory.GetFiles(FilePath, "*.htm")
            If IO.File.Exists(FilePath & Path.DirectorySeparatorChar & Path.GetFileNameWithoutExtension(HTMFile) & ".swf") Then
                radUseDesktop.Enabled = True
                Exit For
            End If
        Next
        If Not radUseDesktop.Enabled Then radNewDesktop.Checked = True
    End Sub

    Private Sub AdvancedWizard1_Next(ByVal sender As Object, ByVal e As ScbSoftware.Windows.Forms.WizardEventArgs) Handles AdvancedWizard1.Next
        Select Case e.CurrentTabIndex
            Case 0
                ' New skips the saved-desktop page 1 and goes straight to the movie list on page
                ' 2.
                If radNewDesktop.Checked Then
                    e.NewTabIndex = 2
                End If
            Case 4
                If txtPicPath.Text = "" Then
                    MessageBox.Show("Please insert a picture file.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ' Blocks leaving page 4 while a picture is checked but no path has been
                    ' entered.
                    e.AllowPageChange = False
                End If
        End Select
    End Sub

    Private Sub AdvancedWizard1_PageChanged(ByVal sender As Object, ByVal e As ScbSoftware.Windows.Forms.PageChangedEventArgs) Handles AdvancedWizard1.PageChanged
        ' Enables Finish on page 1 and on pages 4 and up; for page 4 this is then overridden by
        ' chkPicture_CheckedChanged below.
        AdvancedWizard1.FinishButtonEnabled = e.TabIndex >= 4 Or e.TabIndex = 1
        Select Case e.TabIndex
            Case 0
                ' Coming back to page 0 re-checks for saved desktops and clears any preview left
                ' from later pages.
                AdvancedWizard1_Load(sender, e)
                LivFileSelIsNothing("")
            Case 1
                AdvancedWizard1.CurrentPageIsFinishPage = True
                livHTM.Items.Clear()
                ' Rebuilt on each visit, so deletions and newly written pages show up.
                Dim HTML() As String = Directory.GetFiles(FilePath, "*.htm")
                Dim i As Int16
                For i = 0 To HTML.Length - 1
                    If IO.File.Exists(FilePath & Path.DirectorySeparatorChar & Path.GetFileNameWithoutExtension(HTML(i)) & ".swf") Then
                        livHTM.Items.Add(Path.GetFileName(HTML(i)), 1)
                    End If
                Next
                If livHTM.Items.Count <> 0 Then
                    livHTM.TopItem.Selected = True
                Else
                    LivFileSelIsNothing(livHTM.Name)
                End If
            Case 2
                If LoadSWFFile Then
                    livSwfFile.Items.Clear()
                    Dim Swf() As String = Directory.GetFiles(FilePath, "*.swf")
                    Dim i As Int16
                    For i = 0 To Swf.Length - 1
                        livSwfFile.Items.Add(Path.GetFileName(Swf(i)), 0)
                    Next
                    If livSwfFile.Items.Count <> 0 Then
                        livSwfFile.TopItem.Selected = True
                    Else
                        LivFileSelIsNothing(livSwfFile.Name)
                    End If
                    LoadSWFFile = False
                End If
                ' Re-running the selection handler reloads the preview and oReadSWFHeader from the
                ' current selection, replacing whatever page 1 previewed.
                livSwfFile_SelectedIndexChanged(sender, e)
            Case 3
                ' A compressed movie cannot keep its original size here, so Stretch is forced and
                ' the alignment grid hidden.
                Me.radOriginalSize.Enabled = Not oReadSWFHeader.Compressed
                If Not radOriginalSize.Enabled Then
                    radStretch.Checked = True
                End If
                grbAlign.Visible = radOriginalSize.Checked
            Case 4
                chkPicture_CheckedChanged(sender, e)
                ' Reset to the movie's header color on every entry to page 4, replacing any
                ' earlier pick from btnColor.
                lblColor.BackColor = oReadSWFHeader.BackColor
        End Select
    End Sub

    Private Sub GetAlign()
        ' Late-bound scan that maps the Flat button's name to a FlashAlign value. If no button is
        ' Flat, SetFlashAlign is left untouched.
        Dim AlignButton, ButtonName
        For Each AlignButton In grbAlign.Controls
            If AlignButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat Then
                ButtonName = AlignButton.Name
                If ButtonName = "btnTopLeft" Then
                    oWriteHTM.SetFlashAlign = WriteHTM.FlashAlign.TopLeft
                ElseIf ButtonName = "btnMiddleLeft" Then
                    oWriteHTM.SetFlashAlign = WriteHTM.FlashAlign.MiddleLeft
                ElseIf ButtonName = "btnBottomLeft" Then
                    oWriteHTM.SetFlashAlign = WriteHTM.FlashAlign.BottomLeft
                ElseIf ButtonName = "btnTopCenter" Then
                    oWriteHTM.SetFlashAlign = WriteHTM.FlashAlign.TopCenter
                ElseIf ButtonName = "btnMiddleCenter" Then
                    oWriteHTM.SetFlashAlign = WriteHTM.FlashAlign.MiddleCenter
                ElseIf ButtonName = "btnBottomCenter" Then
                    oWriteHTM.SetFlashAlign = WriteHTM.FlashAlign.BottomCenter
                ElseIf ButtonName = "btnTopRight" Then
                    oWriteHTM.SetFlashAlign = WriteHTM.FlashAlign.TopRight
                ElseIf ButtonName = "btnMiddleRight" Then
                    oWriteHTM.SetFlashAlign = WriteHTM.FlashAlign.MiddleRight
                ElseIf ButtonName = "btnBottomRight" Then
                    oWriteHTM.SetFlashAlign = WriteHTM.FlashAlign.BottomRight
                End If
            End If
        Next
    End Sub

    Private Sub AdvancedWizard1_Finish(ByVal sender As Object, ByVal e As System.EventArgs)
        If wpHtm.Visible Then
            ' Page 1 applies the saved desktop that is selected.
            ActiveDesktop.ApplyPage(FilePath & Path.DirectorySeparatorChar & livHTM.SelectedItems(0).Text)
            Return
        End If
        ' The new page is built from the selected movie; settings are set on the WriteHTM first,
        ' and only then is Write called. If neither Tile nor Center is checked, SetPicAlign is not
        ' set.
        oWriteHTM = New WriteHTM(FilePath & Path.DirectorySeparatorChar & livSwfFile.SelectedItems(0).Text)
        GetAlign()
        oWriteHTM.SetStretch = radStretch.Checked
        oWriteHTM.SetBackColor = lblColor.BackColor
        If chkPicture.Checked Then
            oWriteHTM.SetPicture = txtPicPath.Text
            If radPicTile.Checked Then
                oWriteHTM.SetPicAlign = WriteHTM.PicAlign.Tile
            ElseIf radPicCenter.Checked Then
                oWriteHTM.SetPicAlign = WriteHTM.PicAlign.Center
            End If
        End If
        ActiveDesktop.ApplyPage(oWriteHTM.Write())
    End Sub

    Private Sub AdvancedWizard1_Cancel(ByVal sender As Object, ByVal e As System.EventArgs) Handles AdvancedWizard1.Cancel
        ' Cancelling the wizard ends the application.
        Application.Exit()
    End Sub
End Class
