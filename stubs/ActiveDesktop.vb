' Stand-in for the Windows shell's Active Desktop, which sets an HTML page as the desktop. There is
' none here: it takes the page to apply and reports it on standard output.
Public Class ActiveDesktop
    Public Shared Sub ApplyPage(ByVal HTMFile As String)
        Console.WriteLine("Desktop: " & HTMFile)
    End Sub
End Class
