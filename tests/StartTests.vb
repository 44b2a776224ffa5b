' The start, the trial tip and its dialogs. The tests run with HOME set to an empty folder, so the
' settings and FilePath they touch are their own.
Public Class StartTests
    ''' <summary>
    ''' Each test starts with a cleared FilePath and a trial count of "0", so it sees a fresh trial
    ''' unless it stores another count itself.
    ''' </summary>
    Public Sub New()
        ClearFilePath()
        SaveSetting(ainfo.Title, "Trial", "Times", "0")
    End Sub

    ''' <summary>
    ''' The cast fails the test if StartUp hands back any form other than the trial tip; DoEvents
    ''' lets the shown form handle its pending messages before the assertions read it.
    ''' </summary>
    Private Function Start() As frmTrailTip
        Dim Tip As frmTrailTip = CType(StartUp(), frmTrailTip)
        Tip.Show()
        Application.DoEvents()
        Return Tip
    End Function

    <Theory>
    <InlineData("0", "14 time(s) left to try", "Continue")>
    <InlineData("14", "0 time(s) left to try", "Continue")>
    <InlineData("15", "Your trial period has elapsed.", "Unlock")>
    Public Sub EachStartUsesOneTry(ByVal Used As String, ByVal Shown As String, ByVal Go As String)
        ' The stored count goes up by one on each start, and the label shows 15 minus the new
        ' count. "0" becomes "1" and shows 14, "14" becomes "15" and shows 0, and "15" becomes
        ' "16", which reports the trial as elapsed and turns the link into Unlock.
        SaveSetting(ainfo.Title, "Trial", "Times", Used)
        Dim Tip As frmTrailTip = Start()
        Assert.Equal("Flash Desktop v1.0", Tip.Text)
        Assert.Equal(Shown, Tip.lblDayLeft.Text)
        Assert.Equal(Go, Tip.llContinue.Text)
        Assert.Equal(CStr(CInt(Used) + 1), GetSetting(ainfo.Title, "Trial", "Times"))
    End Sub

    <Fact>
    Public Sub StoredRegistrationDoesNotPassTheCheck()
        ' A name and code stored under Registration are not enough: the start still shows the
        ' trial tip and blnRegistered stays False.
        SaveSetting(ainfo.Title, "Registration", "Name", "Someone")
        SaveSetting(ainfo.Title, "Registration", "Code", "1234-5678")
        Assert.IsType(Of frmTrailTip)(Start())
        Assert.False(blnRegistered)
    End Sub

    <Fact>
    Public Sub ContinueOpensTheMainWindow()
        Dim Tip As frmTrailTip = Start()
        ClickLink(Tip.llContinue)
        Assert.True(Tip.IsDisposed)
        ' Single fails unless exactly one main window is open after the tip closes.
        Dim Main As frmMain = Application.OpenForms.OfType(Of frmMain).Single()
        Assert.Equal("Flash Desktop v1.0 (Unregistered...)", Main.Text)
        ' The caption band shades from the inactive to the active caption colour.
        Dim Shade As Bitmap = CType(Main.lblCaption.BackgroundImage, Bitmap)
        Assert.Equal(SystemColors.InactiveCaption.ToArgb(), Shade.GetPixel(0, 0).ToArgb())
        ' The first pixel matches InactiveCaption and the last differs, so the band is a gradient
        ' rather than a plain fill.
        Assert.NotEqual(Shade.GetPixel(0, 0), Shade.GetPixel(Shade.Width - 1, 0))
    End Sub

    <Fact>
    Public Sub ExitEndsTheProgram()
        Dim Tip As frmTrailTip = Start()
        ClickLink(Tip.llExit)
        Assert.True(Tip.IsDisposed)
        ' No form may remain open after Exit.
        Assert.Empty(Application.OpenForms)
    End Sub

    <Fact>
    Public Sub PurchaseOpensThePurchasePage()
        ' A browser that writes down the address it was given.
        Dim Bin As String = Path.Combine(FilePath, "bin"), Opened As String = Path.Combine(FilePath, "opened")
        Directory.CreateDirectory(Bin)
        ' The script writes its first argument into Opened; $1 is double-quoted and the target
        ' path single-quoted, so spaces survive either way.
        File.WriteAllText(Path.Combine(Bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > '" & Opened & "'" & vbLf)
        ' The script needs the execute bit to run; chmod is run directly and awaited, so the bit
        ' is set before the link is clicked.
        Process.Start(New ProcessStartInfo("chmod", "+x """ & Path.Combine(Bin, "xdg-open") & """") With {.UseShellExecute = False}).WaitForExit()
        ' Putting Bin first means a lookup through PATH finds this script before any real
        ' xdg-open.
        Environment.SetEnvironmentVariable("PATH", Bin & ":" & Environment.GetEnvironmentVariable("PATH"))
        ClickLink(Start().llPurchase)
        ' The opener runs as a separate process, so this polls up to 50 times at 100 ms, about
        ' five seconds, and waits for content rather than for the file alone.
        For i As Integer = 1 To 50
            If File.Exists(Opened) AndAlso File.ReadAllText(Opened) <> "" Then Exit For
            Threading.Thread.Sleep(100)
        Next
        ' Trim drops the newline that echo appends.
        Assert.Equal(ainfo.BuyNowLink, File.ReadAllText(Opened).Trim())
    End Sub

    <Fact>
    Public Sub UnlockOpensRegisterWhichRefusesEveryCode()
        ' A count of 15 starts the tip in its elapsed state, where Continue reads Unlock.
        SaveSetting(ainfo.Title, "Trial", "Times", "15")
        Dim Tip As frmTrailTip = Start()
        Dim Register As frmRegister = Nothing, OpenAfterRefusal As Boolean
        ' The click opens Register, and the three handlers answer three dialogs in turn: the
        ' Register form, then a refusal of the stored code, then a refusal of the empty boxes.
        Dim Captions As List(Of String) = AnswerDialogs(
            Sub() ClickLink(Tip.llContinue),
            Sub(Dialog As Form)
                Register = CType(Dialog, frmRegister)
                Register.txtName.Text = "Someone"
                Register.txtCode.Text = "1234-5678"
                Register.btnRegister.PerformClick()
            End Sub,
            Sub(Refusal As Form)
                CloseDialog(Refusal)
                ' Register still visible after its refusal closes shows that a refused code leaves
                ' the form open for another try.
                OpenAfterRefusal = Register.Visible
                ' Now with both boxes empty.
                Register.txtName.Text = ""
                Register.txtCode.Text = ""
                ' BeginInvoke queues the click to run after this handler returns rather than
                ' inside it.
                Register.BeginInvoke(Sub() Register.btnRegister.PerformClick())
            End Sub,
            Sub(Refusal As Form)
                CloseDialog(Refusal)
                ' Cancel, queued the same way, closes Register and ends the run of dialogs.
                Register.BeginInvoke(Sub() Register.btnCancel.PerformClick())
            End Sub)
        Assert.Equal({"Register", "Register", "Register"}, Captions)
        Assert.True(OpenAfterRefusal)
        Assert.False(blnRegistered)
        ' After the refusals and Cancel, the tip is still in its Unlock state.
        Assert.Equal("Unlock", Tip.llContinue.Text)
    End Sub
End Class
