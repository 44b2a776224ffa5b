''' <summary>
''' Checks the typed name and code through RegCodeCheck.IsValid. A pass stores both under the
''' title's Registration settings and closes the form; StartUp reads them only at the next start.
''' Any other input leaves the form open.
''' </summary>
Public Class frmRegister
    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        ' The start reads the stored registration through the same check.
        If RegCodeCheck.IsValid(txtName.Text, txtCode.Text) Then
            SaveSetting(ainfo.Title, "Registration", "Name", txtName.Text)
            SaveSetting(ainfo.Title, "Registration", "Code", txtCode.Text)
            MessageBox.Show("Thank you for registering. Please start the program again.", Me.Text)
            Me.Close()
        Else
            MessageBox.Show("The registration code is not valid.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub
End Class
