' Stand-in for ScbSoftware's AdvancedWizard, a third-party wizard control that no package
' registry serves: a small working replacement written from frmMain's calls, with only the
' members that frmMain uses.
Namespace ScbSoftware.Windows.Forms

    Public Enum ButtonLayoutKind
        [Default]
    End Enum

    Public Class WizardEventArgs
        Inherits EventArgs
        Public ReadOnly CurrentTabIndex As Integer
        Public NewTabIndex As Integer
        Public AllowPageChange As Boolean = True

        Public Sub New(ByVal CurrentTabIndex As Integer, ByVal NewTabIndex As Integer)
            Me.CurrentTabIndex = CurrentTabIndex
            Me.NewTabIndex = NewTabIndex
        End Sub
    End Class

    Public Class PageChangedEventArgs
        Inherits EventArgs
        Public ReadOnly TabIndex As Integer

        Public Sub New(ByVal TabIndex As Integer)
            Me.TabIndex = TabIndex
        End Sub
    End Class

    ' One page of the wizard; while Header is True it paints a band across its top.
    Public Class WizardPage
        Inherits Panel
        Public Header As Boolean
        Public HeaderBackgroundColor As Color = Color.White
        Public HeaderFont As Font = New Font("Tahoma", 10.0!, FontStyle.Bold)
        Public HeaderImage As Image
        Public HeaderImageVisible As Boolean
        Public HeaderTitle As String = ""
        Public SubTitle As String = ""
        Public SubTitleFont As Font = New Font("Tahoma", 8.0!)
        ' The page shown before this one, for Back.
        Public PreviousPage As Integer

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Not Header Then Return
            Using Band As New SolidBrush(HeaderBackgroundColor)
                e.Graphics.FillRectangle(Band, 0, 0, Width, 70)
            End Using
            e.Graphics.DrawLine(SystemPens.ControlDark, 0, 70, Width, 70)
            Using Text As New SolidBrush(ForeColor)
                e.Graphics.DrawString(HeaderTitle, HeaderFont, Text, 12, 12)
                e.Graphics.DrawString(SubTitle, SubTitleFont, Text, 24, 38)
            End Using
            If HeaderImageVisible AndAlso HeaderImage IsNot Nothing Then
                e.Graphics.DrawImage(HeaderImage, Width - HeaderImage.Width - 8, (70 - HeaderImage.Height) \ 2)
            End If
        End Sub
    End Class

    ' Shows one of WizardPages at a time, page 0 first, over a row of Help, Back, Next, Apply and
    ' Cancel buttons.
    Public Class AdvancedWizard
        Inherits UserControl

        Public Event [Next](ByVal sender As Object, ByVal e As WizardEventArgs)
        Public Event PageChanged(ByVal sender As Object, ByVal e As PageChangedEventArgs)
        Public Event Finish(ByVal sender As Object, ByVal e As EventArgs)
        Public Event Cancel(ByVal sender As Object, ByVal e As EventArgs)

        Public ReadOnly Property WizardPages As New List(Of WizardPage)
        Public ButtonLayout As ButtonLayoutKind
        Public ProcessKeys As Boolean

        Private ReadOnly ButtonRow As New FlowLayoutPanel
        Private ReadOnly btnHelp As New Button, btnBack As New Button, btnNext As New Button
        Private ReadOnly btnFinish As New Button, btnCancel As New Button
        Private CurrentPage As Integer
        Private mBackEnabled, mNextEnabled, mFinishEnabled, mFinishButton, mHelpButton, mFinishPage As Boolean

        Public Sub New()
            ButtonRow.Dock = DockStyle.Bottom
            ButtonRow.Height = 40
            ButtonRow.FlowDirection = FlowDirection.RightToLeft
            ButtonRow.Padding = New Padding(4, 8, 4, 0)
            ButtonRow.Controls.AddRange(New Control() {btnCancel, btnFinish, btnNext, btnBack, btnHelp})
            For Each b As Button In ButtonRow.Controls
                b.Size = New Size(62, 23)
            Next
            Controls.Add(ButtonRow)
            AddHandler btnNext.Click, AddressOf GoNext
            AddHandler btnBack.Click, AddressOf GoBack
            AddHandler btnFinish.Click, Sub() RaiseEvent Finish(Me, EventArgs.Empty)
            AddHandler btnCancel.Click, Sub() RaiseEvent Cancel(Me, EventArgs.Empty)
        End Sub

        Public Property BackButtonText As String
            Get
                Return btnBack.Text
            End Get
            Set(ByVal Value As String)
                btnBack.Text = Value
            End Set
        End Property

        Public Property NextButtonText As String
            Get
                Return btnNext.Text
            End Get
            Set(ByVal Value As String)
                btnNext.Text = Value
            End Set
        End Property

        Public Property FinishButtonText As String
            Get
                Return btnFinish.Text
            End Get
            Set(ByVal Value As String)
                btnFinish.Text = Value
            End Set
        End Property

        Public Property CancelButtonText As String
            Get
                Return btnCancel.Text
            End Get
            Set(ByVal Value As String)
                btnCancel.Text = Value
            End Set
        End Property

        Public Property HelpButtonText As String
            Get
                Return btnHelp.Text
            End Get
            Set(ByVal Value As String)
                btnHelp.Text = Value
            End Set
        End Property

        Public Property FlatStyle As FlatStyle
            Get
                Return btnNext.FlatStyle
            End Get
            Set(ByVal Value As FlatStyle)
                For Each b As Button In ButtonRow.Controls
                    b.FlatStyle = Value
                Next
            End Set
        End Property

        Public Property BackButtonEnabled As Boolean
            Get
                Return mBackEnabled
            End Get
            Set(ByVal Value As Boolean)
                mBackEnabled = Value
                UpdateButtons()
            End Set
        End Property

        Public Property NextButtonEnabled As Boolean
            Get
                Return mNextEnabled
            End Get
            Set(ByVal Value As Boolean)
                mNextEnabled = Value
                UpdateButtons()
            End Set
        End Property

        Public Property FinishButtonEnabled As Boolean
            Get
                Return mFinishEnabled
            End Get
            Set(ByVal Value As Boolean)
                mFinishEnabled = Value
                UpdateButtons()
            End Set
        End Property

        Public Property FinishButton As Boolean
            Get
                Return mFinishButton
            End Get
            Set(ByVal Value As Boolean)
                mFinishButton = Value
                UpdateButtons()
            End Set
        End Property

        Public Property HelpButton As Boolean
            Get
                Return mHelpButton
            End Get
            Set(ByVal Value As Boolean)
                mHelpButton = Value
                UpdateButtons()
            End Set
        End Property

        ' True keeps Next disabled on the page shown; it returns to False whenever the page changes.
        Public Property CurrentPageIsFinishPage As Boolean
            Get
                Return mFinishPage
            End Get
            Set(ByVal Value As Boolean)
                mFinishPage = Value
                UpdateButtons()
            End Set
        End Property

        Private Sub UpdateButtons()
            btnHelp.Visible = mHelpButton
            btnFinish.Visible = mFinishButton
            btnBack.Enabled = mBackEnabled AndAlso CurrentPage > 0
            btnNext.Enabled = mNextEnabled AndAlso Not mFinishPage AndAlso CurrentPage < WizardPages.Count - 1
            btnFinish.Enabled = mFinishEnabled
        End Sub

        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            ' Docked last, so that the pages fill what the button row leaves.
            ButtonRow.SendToBack()
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            ShowPage(0, False)
            MyBase.OnLoad(e)
        End Sub

        Private Sub ShowPage(ByVal Index As Integer, ByVal Changed As Boolean)
            CurrentPage = Index
            For i As Integer = 0 To WizardPages.Count - 1
                WizardPages(i).Visible = (i = Index)
            Next
            ' A new page starts with Next enabled; frmMain's PageChanged handler disables it where
            ' the page needs a choice first.
            mFinishPage = False
            mNextEnabled = True
            UpdateButtons()
            If Changed Then RaiseEvent PageChanged(Me, New PageChangedEventArgs(Index))
        End Sub

        Private Sub GoNext(ByVal sender As Object, ByVal e As EventArgs)
            If Not btnNext.Enabled Then Return
            Dim Args As New WizardEventArgs(CurrentPage, CurrentPage + 1)
            RaiseEvent [Next](Me, Args)
            If Args.AllowPageChange Then
                WizardPages(Args.NewTabIndex).PreviousPage = CurrentPage
                ShowPage(Args.NewTabIndex, True)
            End If
        End Sub

        Private Sub GoBack(ByVal sender As Object, ByVal e As EventArgs)
            ShowPage(WizardPages(CurrentPage).PreviousPage, True)
        End Sub

        Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
            If ProcessKeys AndAlso keyData = Keys.Enter Then
                btnNext.PerformClick()
                Return True
            ElseIf ProcessKeys AndAlso keyData = Keys.Escape Then
                btnCancel.PerformClick()
                Return True
            End If
            Return MyBase.ProcessDialogKey(keyData)
        End Function
    End Class

End Namespace
