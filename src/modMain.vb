Imports System.Configuration
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Reflection

Module modMain
    Public ainfo As New clsAppInfo
    ' The folder that holds the user's SWF and HTM files.
    Public FilePath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), ainfo.Title)
    Public MyClsExpired As clsExpired
    Public blnRegistered As Boolean

    Public Sub Main()
        StartUp().Show()
        ' The forms end the program from their Closed handlers.
        Application.Run()
    End Sub

    ' Reads the stored registration and counts this start of an unregistered copy. Returns the
    ' first form: the trial tip, or the main window for a registered copy.
    Public Function StartUp() As Form
        Directory.CreateDirectory(FilePath)
        blnRegistered = RegCodeCheck.IsValid(GetSetting(ainfo.Title, "Registration", "Name", ""), GetSetting(ainfo.Title, "Registration", "Code", ""))
        If blnRegistered Then Return New frmMain
        MyClsExpired = New clsExpired
        MyClsExpired.CountStart()
        Return New frmTrailTip
    End Function

    ' Opens a web page in the user's browser. Mono 6 no longer hands an address to the desktop's
    ' opener itself, so xdg-open is asked where that fails.
    Public Sub OpenLink(ByVal Link As String)
        Try
            System.Diagnostics.Process.Start(Link)
        Catch
            Try
                System.Diagnostics.Process.Start("xdg-open", Link)
            Catch
            End Try
        End Try
    End Sub

    ' Paints the label's background as a horizontal gradient from FirstColor to SecondColor.
    Public Sub DrawShadeColor(ByVal Target As Label, ByVal FirstColor As Color, ByVal SecondColor As Color)
        Dim Shade As New Bitmap(Math.Max(Target.Width, 1), Math.Max(Target.Height, 1))
        Using g As Graphics = Graphics.FromImage(Shade), Brush As New LinearGradientBrush(New Rectangle(Point.Empty, Shade.Size), FirstColor, SecondColor, LinearGradientMode.Horizontal)
            g.FillRectangle(Brush, 0, 0, Shade.Width, Shade.Height)
        End Using
        Target.BackgroundImageLayout = ImageLayout.Stretch
        Target.BackgroundImage = Shade
    End Sub
End Module

Public Class clsAppInfo
    Public ReadOnly Title As String = CType(Attribute.GetCustomAttribute(GetType(clsAppInfo).Assembly, GetType(AssemblyTitleAttribute)), AssemblyTitleAttribute).Title
    Public ReadOnly Version As String = "v" & GetType(clsAppInfo).Assembly.GetName().Version.ToString(2)
    Public ReadOnly BuyNowLink As String = ConfigurationManager.AppSettings("BuyNowLink")
End Class

' The trial counter: how many times an unregistered copy was started, kept in the user's settings.
Public Class clsExpired
    Private Times As Integer = CInt(GetSetting(ainfo.Title, "Trial", "Times", "0"))

    Public Sub CountStart()
        Times += 1
        SaveSetting(ainfo.Title, "Trial", "Times", CStr(Times))
    End Sub

    Public Function IsExpired(ByVal TrialTimes As Byte) As Boolean
        Return Times > TrialTimes
    End Function

    Public Function remainTimes(ByVal TrialTimes As Byte) As Integer
        Return TrialTimes - Times
    End Function
End Class
