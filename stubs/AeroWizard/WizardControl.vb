' Stand-in for the AeroWizard wizard control, holding only what FormDispersePoints uses.
' Plain code written for this project; it is not the AeroWizard library.

''' <summary>
''' A wizard: a header (icon, title, current page's text), the current page, and a row of
''' Back / Next / Cancel buttons. Pages are shown in the order of Pages unless a page's NextPage
''' says otherwise.
''' </summary>
Public Class WizardControl
    Inherits Control
    Implements System.ComponentModel.ISupportInitialize

    Private ReadOnly _pages As New List(Of WizardPage)
    Private ReadOnly _history As New Stack(Of WizardPage)
    Private _current As WizardPage
    Private _finishButtonText As String = "&Finish"
    Private _form As Form

    Private ReadOnly _iconBox As New PictureBox
    Private ReadOnly _titleLabel As New Label
    Private ReadOnly _pageLabel As New Label
    Private ReadOnly _body As New Panel
    Private WithEvents _backButton As New Button
    Private WithEvents _nextButton As New Button
    Private WithEvents _cancelButton As New Button

    Public Sub New()
        Dim header As New Panel With {.Dock = DockStyle.Top, .Height = 56}
        _iconBox.SetBounds(8, 8, 32, 32)
        _iconBox.SizeMode = PictureBoxSizeMode.Zoom
        _titleLabel.SetBounds(48, 6, 300, 18)
        _pageLabel.SetBounds(48, 28, 300, 20)
        _pageLabel.Font = New Font(_pageLabel.Font, FontStyle.Bold)
        header.Controls.AddRange(New Control() {_iconBox, _titleLabel, _pageLabel})

        ' Right to left, so Cancel ends up rightmost.
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
        _backButton.Name = "BackButton"
        _backButton.Text = "< &Back"
        _nextButton.Name = "NextButton"
        _nextButton.Text = "&Next"
        _cancelButton.Name = "CancelButton"
        _cancelButton.Text = "Cancel"
        buttons.Controls.AddRange(New Control() {_cancelButton, _nextButton, _backButton})

        ' The body is added first so that it fills what the header and buttons leave.
        _body.Dock = DockStyle.Fill
        Controls.AddRange(New Control() {_body, header, buttons})
        UpdateState()
    End Sub

    ''' <summary>The pages, in the order Next goes through them.</summary>
    Public ReadOnly Property Pages As List(Of WizardPage)
        Get
            Return _pages
        End Get
    End Property

    Public Property Title As String
        Get
            Return _titleLabel.Text
        End Get
        Set(value As String)
            _titleLabel.Text = value
        End Set
    End Property

    Private _titleIcon As Icon
    Public Property TitleIcon As Icon
        Get
            Return _titleIcon
        End Get
        Set(value As Icon)
            _titleIcon = value
            _iconBox.Image = If(value Is Nothing, Nothing, value.ToBitmap())
        End Set
    End Property

    ''' <summary>Text of the Next button on a finish page.</summary>
    Public Property FinishButtonText As String
        Get
            Return _finishButtonText
        End Get
        Set(value As String)
            _finishButtonText = value
            UpdateState()
        End Set
    End Property

    ''' <summary>
    ''' Goes to page, raising the current page's Commit first unless skipCommit (a cancelled
    ''' Commit stops here), then page's Initialize.
    ''' </summary>
    Public Sub NextPage(page As WizardPage, skipCommit As Boolean)
        If _current IsNot Nothing Then
            If Not skipCommit AndAlso Not Commit(_current) Then Return
            _history.Push(_current)
        End If
        ShowPage(page)
        page.RaiseInitialize(New WizardPageInitEventArgs())
    End Sub

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    End Sub

    ''' <summary>Sets the buttons and the page caption from the current page.</summary>
    Friend Sub UpdateState()
        Dim page As WizardPage = _current
        _backButton.Enabled = page IsNot Nothing AndAlso page.AllowBack AndAlso _history.Count > 0
        _nextButton.Enabled = page IsNot Nothing AndAlso page.AllowNext
        _nextButton.Text = If(page IsNot Nothing AndAlso IsFinish(page), _finishButtonText, "&Next")
        _pageLabel.Text = If(page Is Nothing, "", page.Text)
    End Sub

    Protected Overrides Sub OnParentChanged(e As EventArgs)
        MyBase.OnParentChanged(e)
        If _form IsNot Nothing Then RemoveHandler _form.Shown, AddressOf Form_Shown
        _form = TryCast(Parent, Form)
        If _form IsNot Nothing Then AddHandler _form.Shown, AddressOf Form_Shown
    End Sub

    ' Start on the first page, unless the form's Load has already gone to a page.
    Private Sub Form_Shown(sender As Object, e As EventArgs)
        If _current Is Nothing AndAlso _pages.Count > 0 Then NextPage(_pages(0), True)
    End Sub

    Private Sub ShowPage(page As WizardPage)
        If _current IsNot Nothing Then
            _current.Visible = False
            _current.Wizard = Nothing
        End If
        _current = page
        page.Wizard = Me
        page.Dock = DockStyle.Fill
        If page.Parent IsNot _body Then _body.Controls.Add(page)
        page.Visible = True
        UpdateState()
    End Sub

    Private Function IsFinish(page As WizardPage) As Boolean
        Return page.IsFinishPage OrElse _pages.IndexOf(page) = _pages.Count - 1
    End Function

    ' Raises the page's Commit; False when a handler cancelled it.
    Private Function Commit(page As WizardPage) As Boolean
        Dim e As New WizardPageConfirmEventArgs()
        page.RaiseCommit(e)
        Return Not e.Cancel
    End Function

    Private Sub CloseForm(result As DialogResult)
        Dim form As Form = FindForm()
        If form Is Nothing Then Return
        form.DialogResult = result
        If Not form.Modal Then form.Close()
    End Sub

    Private Sub NextButton_Click(sender As Object, e As EventArgs) Handles _nextButton.Click
        If _current Is Nothing Then Return
        If IsFinish(_current) Then
            If Commit(_current) Then CloseForm(DialogResult.OK)
        Else
            NextPage(If(_current.NextPage, _pages(_pages.IndexOf(_current) + 1)), False)
        End If
    End Sub

    Private Sub BackButton_Click(sender As Object, e As EventArgs) Handles _backButton.Click
        If _history.Count > 0 Then ShowPage(_history.Pop())
    End Sub

    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles _cancelButton.Click
        CloseForm(DialogResult.Cancel)
    End Sub
End Class
