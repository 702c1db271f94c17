' Stand-in for the overlay picker of Cadcorp SIS: the layout of PickOverlayDialog.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PickOverlayDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        ListBoxOverlays = New ListBox()
        ButtonOK = New Button()
        ButtonCancel = New Button()
        SuspendLayout()
        ' 
        ' ListBoxOverlays
        ' 
        ListBoxOverlays.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        ListBoxOverlays.Location = New System.Drawing.Point(12, 12)
        ListBoxOverlays.Name = "ListBoxOverlays"
        ListBoxOverlays.Size = New System.Drawing.Size(260, 199)
        ListBoxOverlays.TabIndex = 0
        ' 
        ' ButtonOK
        ' 
        ButtonOK.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        ButtonOK.DialogResult = DialogResult.OK
        ButtonOK.Location = New System.Drawing.Point(116, 226)
        ButtonOK.Name = "ButtonOK"
        ButtonOK.Size = New System.Drawing.Size(75, 23)
        ButtonOK.TabIndex = 1
        ButtonOK.Text = "OK"
        ButtonOK.UseVisualStyleBackColor = True
        ' 
        ' ButtonCancel
        ' 
        ButtonCancel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        ButtonCancel.DialogResult = DialogResult.Cancel
        ButtonCancel.Location = New System.Drawing.Point(197, 226)
        ButtonCancel.Name = "ButtonCancel"
        ButtonCancel.Size = New System.Drawing.Size(75, 23)
        ButtonCancel.TabIndex = 2
        ButtonCancel.Text = "Cancel"
        ButtonCancel.UseVisualStyleBackColor = True
        ' 
        ' PickOverlayDialog
        ' 
        AcceptButton = ButtonOK
        AutoScaleDimensions = New System.Drawing.SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        CancelButton = ButtonCancel
        ClientSize = New System.Drawing.Size(284, 261)
        Controls.Add(ButtonCancel)
        Controls.Add(ButtonOK)
        Controls.Add(ListBoxOverlays)
        Name = "PickOverlayDialog"
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        Text = "Select overlay"
        ResumeLayout(False)
    End Sub

    Friend WithEvents ListBoxOverlays As System.Windows.Forms.ListBox
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
End Class
