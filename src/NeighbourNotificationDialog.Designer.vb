<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NeighbourNotificationDialog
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
        LabelOverlay = New Label()
        ComboBoxOverlay = New ComboBox()
        LabelDistance = New Label()
        NumericUpDownDistance = New NumericUpDown()
        LabelMetres = New Label()
        LabelColumn = New Label()
        ComboBoxColumn = New ComboBox()
        ListBoxNotifications = New ListBox()
        ButtonFind = New Button()
        ButtonClose = New Button()
        CType(NumericUpDownDistance, System.ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' LabelOverlay
        ' 
        LabelOverlay.AutoSize = True
        LabelOverlay.Location = New Point(12, 15)
        LabelOverlay.Name = "LabelOverlay"
        LabelOverlay.Size = New Size(46, 13)
        LabelOverlay.TabIndex = 0
        LabelOverlay.Text = "Overlay:"
        ' 
        ' ComboBoxOverlay
        ' 
        ComboBoxOverlay.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBoxOverlay.Location = New Point(76, 12)
        ComboBoxOverlay.Name = "ComboBoxOverlay"
        ComboBoxOverlay.Size = New Size(196, 21)
        ComboBoxOverlay.TabIndex = 1
        ' 
        ' LabelDistance
        ' 
        LabelDistance.AutoSize = True
        LabelDistance.Location = New Point(12, 42)
        LabelDistance.Name = "LabelDistance"
        LabelDistance.Size = New Size(52, 13)
        LabelDistance.TabIndex = 2
        LabelDistance.Text = "Distance:"
        ' 
        ' NumericUpDownDistance
        ' 
        NumericUpDownDistance.DecimalPlaces = 1
        NumericUpDownDistance.Location = New Point(76, 40)
        NumericUpDownDistance.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        NumericUpDownDistance.Name = "NumericUpDownDistance"
        NumericUpDownDistance.Size = New Size(61, 20)
        NumericUpDownDistance.TabIndex = 3
        NumericUpDownDistance.Value = New Decimal(New Integer() {1, 0, 0, 0})
        ' 
        ' LabelMetres
        ' 
        LabelMetres.AutoSize = True
        LabelMetres.Location = New Point(143, 42)
        LabelMetres.Name = "LabelMetres"
        LabelMetres.Size = New Size(38, 13)
        LabelMetres.TabIndex = 4
        LabelMetres.Text = "metres"
        ' 
        ' LabelColumn
        ' 
        LabelColumn.AutoSize = True
        LabelColumn.Location = New Point(12, 69)
        LabelColumn.Name = "LabelColumn"
        LabelColumn.Size = New Size(45, 13)
        LabelColumn.TabIndex = 5
        LabelColumn.Text = "Column:"
        ' 
        ' ComboBoxColumn
        ' 
        ComboBoxColumn.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBoxColumn.Enabled = False
        ComboBoxColumn.Location = New Point(76, 66)
        ComboBoxColumn.Name = "ComboBoxColumn"
        ComboBoxColumn.Size = New Size(196, 21)
        ComboBoxColumn.TabIndex = 6
        ' 
        ' ListBoxNotifications
        ' 
        ListBoxNotifications.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        ListBoxNotifications.Location = New Point(12, 96)
        ListBoxNotifications.Name = "ListBoxNotifications"
        ListBoxNotifications.Size = New Size(260, 160)
        ListBoxNotifications.TabIndex = 7
        ' 
        ' ButtonFind
        ' 
        ButtonFind.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        ButtonFind.Location = New Point(116, 266)
        ButtonFind.Name = "ButtonFind"
        ButtonFind.Size = New Size(75, 23)
        ButtonFind.TabIndex = 8
        ButtonFind.Text = "Find"
        ButtonFind.UseVisualStyleBackColor = True
        ' 
        ' ButtonClose
        ' 
        ButtonClose.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        ButtonClose.DialogResult = DialogResult.Cancel
        ButtonClose.Location = New Point(197, 266)
        ButtonClose.Name = "ButtonClose"
        ButtonClose.Size = New Size(75, 23)
        ButtonClose.TabIndex = 9
        ButtonClose.Text = "Close"
        ButtonClose.UseVisualStyleBackColor = True
        ' 
        ' NeighbourNotificationDialog
        ' 
        AcceptButton = ButtonFind
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        CancelButton = ButtonClose
        ClientSize = New Size(284, 301)
        Controls.Add(ButtonClose)
        Controls.Add(ButtonFind)
        Controls.Add(ListBoxNotifications)
        Controls.Add(ComboBoxColumn)
        Controls.Add(LabelColumn)
        Controls.Add(LabelMetres)
        Controls.Add(NumericUpDownDistance)
        Controls.Add(LabelDistance)
        Controls.Add(ComboBoxOverlay)
        Controls.Add(LabelOverlay)
        Name = "NeighbourNotificationDialog"
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        Text = "Notifications"
        CType(NumericUpDownDistance, System.ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents LabelOverlay As System.Windows.Forms.Label
    Friend WithEvents ComboBoxOverlay As System.Windows.Forms.ComboBox
    Friend WithEvents LabelDistance As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownDistance As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelMetres As System.Windows.Forms.Label
    Friend WithEvents LabelColumn As System.Windows.Forms.Label
    Friend WithEvents ComboBoxColumn As System.Windows.Forms.ComboBox
    Friend WithEvents ListBoxNotifications As System.Windows.Forms.ListBox
    Friend WithEvents ButtonFind As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
End Class
