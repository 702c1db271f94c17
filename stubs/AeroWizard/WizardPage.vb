' Stand-in for the AeroWizard wizard page and its event arguments, holding only what
' FormDispersePoints uses. Plain code written for this project; it is not the AeroWizard library.

''' <summary>
''' One page of a WizardControl. Initialize is raised when the wizard goes forward to the page,
''' Commit when Next (or Finish) is pressed on it.
''' </summary>
Public Class WizardPage
    Inherits Panel

    Private _allowBack As Boolean = True
    Private _allowNext As Boolean = True

    Public Event Initialize(sender As Object, e As WizardPageInitEventArgs)
    Public Event Commit(sender As Object, e As WizardPageConfirmEventArgs)

    ''' <summary>The wizard showing this page, or Nothing.</summary>
    Friend Wizard As WizardControl

    ''' <summary>When True, Next on this page finishes the wizard.</summary>
    Public Property IsFinishPage As Boolean

    ''' <summary>The page Next goes to; Nothing means the next one in Pages.</summary>
    Public Property NextPage As WizardPage

    Public Property AllowBack As Boolean
        Get
            Return _allowBack
        End Get
        Set(value As Boolean)
            _allowBack = value
            If Wizard IsNot Nothing Then Wizard.UpdateState()
        End Set
    End Property

    Public Property AllowNext As Boolean
        Get
            Return _allowNext
        End Get
        Set(value As Boolean)
            _allowNext = value
            If Wizard IsNot Nothing Then Wizard.UpdateState()
        End Set
    End Property

    Friend Sub RaiseInitialize(e As WizardPageInitEventArgs)
        RaiseEvent Initialize(Me, e)
    End Sub

    Friend Sub RaiseCommit(e As WizardPageConfirmEventArgs)
        RaiseEvent Commit(Me, e)
    End Sub
End Class

Public Class WizardPageInitEventArgs
    Inherits EventArgs
End Class

Public Class WizardPageConfirmEventArgs
    Inherits EventArgs

    ''' <summary>Set to True to stay on the page.</summary>
    Public Property Cancel As Boolean
End Class
