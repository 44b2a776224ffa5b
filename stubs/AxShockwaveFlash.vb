' Stand-in for the Flash Player ActiveX control (AxShockwaveFlashObjects.AxShockwaveFlash): there is
' no ActiveX here and no Flash renderer, so it plays nothing. It paints BGColor and the name of the
' movie it was given.
Imports System.ComponentModel

Namespace AxShockwaveFlashObjects

    Public Class AxShockwaveFlash
        Inherits Control
        Implements ISupportInitialize

        Public ContainingControl As ContainerControl
        Public OcxState As AxHost.State
        Private mMovie As String = ""
        Private mBGColor As String = "FFFFFF"

        ' The movie file to show.
        Public Property Movie As String
            Get
                Return mMovie
            End Get
            Set(ByVal Value As String)
                mMovie = Value
                Invalidate()
            End Set
        End Property

        ' The background colour as RRGGBB hex.
        Public Property BGColor As String
            Get
                Return mBGColor
            End Get
            Set(ByVal Value As String)
                mBGColor = Value
                BackColor = Color.FromArgb(255, Color.FromArgb(Convert.ToInt32(Value, 16)))
            End Set
        End Property

        Public Sub [Stop]()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim Layout As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
            Dim Ink As Brush = If(BackColor.GetBrightness() > 0.5, Brushes.Black, Brushes.White)
            e.Graphics.DrawString(IO.Path.GetFileName(mMovie), Font, Ink, ClientRectangle, Layout)
        End Sub
    End Class

End Namespace
