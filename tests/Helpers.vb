Imports System.Reflection
Imports System.IO.Compression

Module Helpers
    ' Builds a movie: the header, the frame rectangle, rate and count, then the tags and End.
    Function MakeSWF(ByVal Signature As String, ByVal Version As Byte, ByVal Width As Integer, ByVal Height As Integer,
                     ByVal Rate As Double, ByVal Frames As Integer, ByVal ParamArray Tags()() As Byte) As Byte()
        ' The field width is 15 ("01111"). Xmin and Ymin are zero, and Xmax and Ymax are the size
        ' in twips. As a signed 15-bit value this stays positive only up to 16383, so sizes up to
        ' 819 pixels. For example, 320 gives 6400, which is "001100100000000".
        Dim Bits As String = "01111" & "".PadLeft(15, "0"c) & Convert.ToString(Width * 20, 2).PadLeft(15, "0"c) &
                             "".PadLeft(15, "0"c) & Convert.ToString(Height * 20, 2).PadLeft(15, "0"c)
        ' 5 + 4 × 15 = 65 bits, padded to 72 (9 bytes). This matches the (BitPos + 7) \ 8 rounding
        ' in ReadSWFHeader.
        Bits = Bits.PadRight(((Bits.Length + 7) \ 8) * 8, "0"c)
        Dim Body As New List(Of Byte)
        For i As Integer = 0 To Bits.Length - 1 Step 8
            Body.Add(Convert.ToByte(Bits.Substring(i, 8), 2))
        Next
        ' The fraction byte comes before the whole number, the order that ReadSWFHeader reads them
        ' in.
        Body.Add(CByte(Math.Round((Rate - Math.Floor(Rate)) * 256)))
        Body.Add(CByte(Math.Floor(Rate)))
        Body.AddRange(BitConverter.GetBytes(CUShort(Frames)))
        For Each Tag As Byte() In Tags
            Body.AddRange(Tag)
        Next
        ' The End tag: code 0 and length 0 in one 16-bit value.
        Body.AddRange({0, 0})
        Dim Head As New List(Of Byte)(Text.Encoding.ASCII.GetBytes(Signature))
        Head.Add(Version)
        ' The length covers the 8-byte head plus the uncompressed body, and is taken before any
        ' compression.
        Head.AddRange(BitConverter.GetBytes(CUInt(8 + Body.Count)))
        If Signature = "CWS" Then
            Dim Packed As New MemoryStream
            Using Deflater As New DeflateStream(Packed, CompressionMode.Compress)
                Deflater.Write(Body.ToArray(), 0, Body.Count)
            End Using
            ' A two-byte zlib header is put in front because ReadSWFHeader skips exactly two bytes
            ' and then reads raw deflate data.
            Body = New List(Of Byte)({&H78, &H9C})
            Body.AddRange(Packed.ToArray())
        End If
        Head.AddRange(Body)
        Return Head.ToArray()
    End Function

    ' A tag in its short form, or in its long form (length 63, then a 32-bit length).
    Function Tag(ByVal Code As Integer, ByVal Data As Byte(), Optional ByVal LongForm As Boolean = False) As Byte()
        Dim Result As New List(Of Byte)
        If LongForm Then
            ' The long form puts 63 in the low six bits, then the Int32 length. For example, code
            ' 77 gives 77 << 6 Or 63 = 4991.
            Result.AddRange(BitConverter.GetBytes(CUShort(Code << 6 Or 63)))
            Result.AddRange(BitConverter.GetBytes(Data.Length))
        Else
            ' This form holds a length below 63 only. For example, a three-byte tag 9 gives 9 << 6
            ' Or 3 = 579.
            Result.AddRange(BitConverter.GetBytes(CUShort(Code << 6 Or Data.Length)))
        End If
        Result.AddRange(Data)
        Return Result.ToArray()
    End Function

    Function PutMovie(ByVal Name As String, ByVal Data As Byte()) As String
        Dim Movie As String = Path.Combine(FilePath, Name)
        File.WriteAllBytes(Movie, Data)
        Return Movie
    End Function

    ' Empties the program's folder and closes the forms that a test left open.
    Sub ClearFilePath()
        ' ToList takes a copy first, because disposing a form removes it from OpenForms during the
        ' loop.
        For Each Leftover As Form In Application.OpenForms.Cast(Of Form).ToList()
            Leftover.Dispose()
        Next
        ' The folder is deleted with its contents and made again, so PutMovie and WriteHTM always
        ' write into an existing folder.
        If Directory.Exists(FilePath) Then Directory.Delete(FilePath, True)
        Directory.CreateDirectory(FilePath)
    End Sub

    Sub ClickControl(ByVal Target As Control)
        ' The protected OnClick is called through reflection, so Click handlers run even on a
        ' control that is hidden or disabled. DoEvents then handles what they posted.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    Sub ClickLink(ByVal Link As LinkLabel)
        ' This raises the event for the label's first link, so the label needs at least one link.
        GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Link, {New LinkLabelLinkClickedEventArgs(Link.Links(0))})
        Application.DoEvents()
    End Sub

    ' Presses the wizard's button that reads Caption.
    Sub Press(ByVal Wizard As Control, ByVal Caption As String)
        Dim Found As Button = FindButton(Wizard, Caption)
        ' This is asserted first because PerformClick silently does nothing on a disabled button,
        ' which would otherwise hide the failure.
        Assert.True(Found.Enabled, Caption & " is disabled")
        Found.PerformClick()
        Application.DoEvents()
    End Sub

    Function FindButton(ByVal Parent As Control, ByVal Caption As String) As Button
        ' Depth first, in Controls order. The first button with the caption wins, and Nothing
        ' comes back when none has it.
        For Each Child As Control In Parent.Controls
            If TypeOf Child Is Button AndAlso Child.Text = Caption Then Return CType(Child, Button)
            Dim Inner As Button = FindButton(Child, Caption)
            If Inner IsNot Nothing Then Return Inner
        Next
        Return Nothing
    End Function

    ' Runs Action while a timer answers the modal dialogs it opens, in turn, each with its step.
    ' Returns the dialogs' captions.
    Function AnswerDialogs(ByVal Action As Action, ByVal ParamArray Steps() As Action(Of Form)) As List(Of String)
        Dim Seen As New List(Of Form), Captions As New List(Of String)
        ' The Tick handler runs on the UI thread, so it fires while a dialog's own message loop
        ' runs inside Action.
        Dim Ticker As New Timer With {.Interval = 200}
        AddHandler Ticker.Tick,
            Sub()
                ' This is the newest modal form not yet answered. Each dialog gets the next step
                ' in Steps, in the order the dialogs appear.
                Dim Top As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso Not Seen.Contains(f))
                ' Dialogs beyond the number of steps are left open.
                If Top Is Nothing OrElse Seen.Count >= Steps.Length Then Return
                Dim Answer As Action(Of Form) = Steps(Seen.Count)
                Seen.Add(Top)
                Captions.Add(Top.Text)
                ' BeginInvoke posts the step, so it runs after this Tick returns, inside the
                ' dialog's message loop.
                Top.BeginInvoke(Sub() Answer(Top))
            End Sub
        Ticker.Start()
        Action()
        Ticker.Stop()
        ' Disposed here, before their owner is: Mono's finalizer would lay out a disposed owner. A
        ' common dialog keeps its form for its next ShowDialog.
        For Each Dialog As Form In Seen.Where(Function(f) f.GetType().DeclaringType IsNot GetType(CommonDialog))
            Dialog.Dispose()
        Next
        Return Captions
    End Function

    Sub CloseDialog(ByVal Dialog As Form)
        ' Setting DialogResult on a modal form ends its ShowDialog, which returns Cancel.
        Dialog.DialogResult = DialogResult.Cancel
    End Sub
End Module
