Imports System.IO

' Writes the desktop page for a Flash movie: <movie name>.htm beside the movie, with the options
' that the wizard hands on.
Public Class WriteHTM
    Public Enum FlashAlign
        TopLeft
        MiddleLeft
        BottomLeft
        TopCenter
        MiddleCenter
        BottomCenter
        TopRight
        MiddleRight
        BottomRight
    End Enum

    Public Enum PicAlign
        Stretch
        Tile
        Center
    End Enum

    Public SetFlashAlign As FlashAlign = FlashAlign.MiddleCenter
    ' True stretches the movie over the page; False keeps its own size at SetFlashAlign.
    Public SetStretch As Boolean = True
    Public SetBackColor As Color = Color.White
    ' The background picture's path; empty for none.
    Public SetPicture As String = ""
    Public SetPicAlign As PicAlign = PicAlign.Stretch

    Private SWFFile As String

    Public Sub New(ByVal SWFFile As String)
        Me.SWFFile = SWFFile
    End Sub

    ' Writes the page and returns its path.
    Public Function Write() As String
        Dim BGColor As String = "#" & SetBackColor.ToArgb.ToString("X8").Substring(2)
        Dim Width As String = "100%", Height As String = "100%"
        If Not SetStretch Then
            Dim Header As New ReadSWFHeader(SWFFile)
            Width = CStr(Header.Width)
            Height = CStr(Header.Height)
        End If
        ' The enum names read vertical then horizontal, as in "MiddleLeft".
        Dim AlignName As String = SetFlashAlign.ToString()
        Dim Split As Integer = AlignName.IndexOfAny("LCR".ToCharArray())
        Dim Background As String = "background-color:" & BGColor
        Dim WMode As String = "opaque"
        If SetPicture <> "" Then
            ' The movie is transparent, so that the picture shows behind it.
            WMode = "transparent"
            Background &= ";background-image:url('" & New Uri(SetPicture).AbsoluteUri & "')"
            Select Case SetPicAlign
                Case PicAlign.Stretch
                    Background &= ";background-repeat:no-repeat;background-size:100% 100%;background-attachment:fixed"
                Case PicAlign.Tile
                    Background &= ";background-repeat:repeat"
                Case PicAlign.Center
                    Background &= ";background-repeat:no-repeat;background-position:center;background-attachment:fixed"
            End Select
        End If
        Dim Movie As String = Path.GetFileName(SWFFile)
        Dim HTMFile As String = Path.ChangeExtension(SWFFile, ".htm")
        File.WriteAllText(HTMFile, String.Format(
            "<html>" & vbCrLf &
            "<head><title>{0}</title></head>" & vbCrLf &
            "<body style=""margin:0;height:100%;{1}"">" & vbCrLf &
            "<table width=""100%"" height=""100%"" border=""0"" cellpadding=""0"" cellspacing=""0""><tr><td align=""{2}"" valign=""{3}"">" & vbCrLf &
            "<object classid=""clsid:D27CDB6E-AE6D-11cf-96B8-444553540000"" width=""{4}"" height=""{5}"">" &
            "<param name=""movie"" value=""{0}""><param name=""bgcolor"" value=""{6}""><param name=""wmode"" value=""{7}"">" & vbCrLf &
            "<embed src=""{0}"" width=""{4}"" height=""{5}"" bgcolor=""{6}"" wmode=""{7}"" type=""application/x-shockwave-flash""></embed>" & vbCrLf &
            "</object>" & vbCrLf &
            "</td></tr></table>" & vbCrLf &
            "</body>" & vbCrLf &
            "</html>" & vbCrLf,
            Movie, Background, AlignName.Substring(Split).ToLower(), AlignName.Substring(0, Split).ToLower(), Width, Height, BGColor, WMode))
        Return HTMFile
    End Function
End Class
