Public Class TopMostMessageBox
    Private _result As MsgBoxResult = 0
    Public Sub New(ByVal prompt As String, ByVal button As MessageBoxButtons, ByVal icon As MessageBoxIcon, ByVal title As String)
        ' A hidden owner form is used so the message box opens above other windows.
        Dim topmostForm As New Form()

        ' Make it so the form is 1x1 pixels and not visible
        topmostForm.Size = New System.Drawing.Size(1, 1)
        topmostForm.StartPosition = FormStartPosition.CenterScreen
        topmostForm.Show()
        topmostForm.Focus()
        topmostForm.BringToFront()
        ' TopMost is set while the form is still shown, before it is hidden.
        topmostForm.TopMost = True

        topmostForm.Visible = False

        ' Show the MessageBox
        _result = MessageBox.Show(topmostForm, prompt, title, button, icon)

        ' Destroy the temporary form
        topmostForm.Dispose()

    End Sub
    ''' <summary>
    ''' The box was already shown and closed in the constructor; this only returns the stored
    ''' answer.
    ''' </summary>
    Public Function show() As MsgBoxResult
        Return _result
    End Function
End Class
