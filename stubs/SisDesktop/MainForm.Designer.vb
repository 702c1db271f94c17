' The start program that stands in for the SIS Desktop host (a whole GIS program that can't be had
' here) and does only the host's part: this is the layout of its one window.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        ButtonPanel = New FlowLayoutPanel()
        ItemList = New ListBox()
        ClickPanel = New Panel()
        ClickBox = New TextBox()
        ClickCaption = New Label()
        PromptLabel = New Label()
        ClickPanel.SuspendLayout()
        SuspendLayout()
        ' 
        ' ButtonPanel
        ' 
        ButtonPanel.AutoSize = True
        ButtonPanel.Dock = DockStyle.Top
        ButtonPanel.Name = "ButtonPanel"
        ' 
        ' ItemList
        ' 
        ItemList.Dock = DockStyle.Fill
        ItemList.HorizontalScrollbar = True
        ItemList.IntegralHeight = False
        ItemList.Name = "ItemList"
        ItemList.SelectionMode = SelectionMode.MultiExtended
        ' 
        ' ClickPanel
        ' 
        ClickPanel.Controls.Add(ClickBox)
        ClickPanel.Controls.Add(ClickCaption)
        ClickPanel.Dock = DockStyle.Right
        ClickPanel.Name = "ClickPanel"
        ClickPanel.Size = New Size(160, 300)
        ' 
        ' ClickBox
        ' 
        ClickBox.Dock = DockStyle.Fill
        ClickBox.Multiline = True
        ClickBox.Name = "ClickBox"
        ClickBox.ScrollBars = ScrollBars.Vertical
        ' 
        ' ClickCaption
        ' 
        ClickCaption.Dock = DockStyle.Top
        ClickCaption.Name = "ClickCaption"
        ClickCaption.Size = New Size(160, 20)
        ClickCaption.Text = "Map clicks (x y a line)"
        ' 
        ' PromptLabel
        ' 
        PromptLabel.Dock = DockStyle.Bottom
        PromptLabel.Name = "PromptLabel"
        PromptLabel.Size = New Size(800, 22)
        PromptLabel.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' MainForm
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(900, 500)
        Controls.Add(ItemList)
        Controls.Add(ClickPanel)
        Controls.Add(PromptLabel)
        Controls.Add(ButtonPanel)
        Name = "MainForm"
        StartPosition = FormStartPosition.CenterScreen
        Text = "SIS"
        ClickPanel.ResumeLayout(False)
        ClickPanel.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents ButtonPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents ItemList As System.Windows.Forms.ListBox
    Friend WithEvents ClickPanel As System.Windows.Forms.Panel
    Friend WithEvents ClickBox As System.Windows.Forms.TextBox
    Friend WithEvents ClickCaption As System.Windows.Forms.Label
    Friend WithEvents PromptLabel As System.Windows.Forms.Label
End Class
