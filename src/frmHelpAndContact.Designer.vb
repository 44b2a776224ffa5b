<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHelpAndContact
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblTitle = New System.Windows.Forms.Label
        Me.lblHelp = New System.Windows.Forms.Label
        Me.lblBuyNow = New System.Windows.Forms.Label
        Me.llBuyNow = New System.Windows.Forms.LinkLabel
        Me.btnOK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lblTitle.Location = New System.Drawing.Point(20, 16)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.TabIndex = 0
        '
        'lblHelp
        '
        Me.lblHelp.Location = New System.Drawing.Point(20, 50)
        Me.lblHelp.Name = "lblHelp"
        Me.lblHelp.Size = New System.Drawing.Size(330, 100)
        Me.lblHelp.TabIndex = 1
        Me.lblHelp.Text = "Create a new Flash Desktop: pick a Flash movie (Add... copies one in), choose how it sits on the desktop " & _
            "and its background colour or picture, then press Apply." & vbCrLf & vbCrLf & _
            "To use a desktop made before, choose ""List and apply existent Flash Desktop"", select it and press Apply."
        '
        'lblBuyNow
        '
        Me.lblBuyNow.AutoSize = True
        Me.lblBuyNow.Location = New System.Drawing.Point(20, 158)
        Me.lblBuyNow.Name = "lblBuyNow"
        Me.lblBuyNow.TabIndex = 2
        Me.lblBuyNow.Text = "Purchase and contact:"
        '
        'llBuyNow
        '
        Me.llBuyNow.AutoSize = True
        Me.llBuyNow.Location = New System.Drawing.Point(20, 178)
        Me.llBuyNow.Name = "llBuyNow"
        Me.llBuyNow.TabIndex = 3
        Me.llBuyNow.TabStop = True
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(275, 208)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        '
        'frmHelpAndContact
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnOK
        Me.ClientSize = New System.Drawing.Size(370, 246)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.lblHelp)
        Me.Controls.Add(Me.lblBuyNow)
        Me.Controls.Add(Me.llBuyNow)
        Me.Controls.Add(Me.btnOK)
        Me.Font = New System.Drawing.Font("Arial", 11.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmHelpAndContact"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Help and Contact"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblHelp As System.Windows.Forms.Label
    Friend WithEvents lblBuyNow As System.Windows.Forms.Label
    Friend WithEvents llBuyNow As System.Windows.Forms.LinkLabel
    Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
