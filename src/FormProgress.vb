''' <summary>
''' Progress dialog whose cancel button sets the public CancelClicked flag.
''' </summary>
Public Class FormProgress
    Public CancelClicked As Boolean = False

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click

        CancelClicked = True
        ' Processes queued window messages before the click handler returns.
        Application.DoEvents()

    End Sub

End Class
