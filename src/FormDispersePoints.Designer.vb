<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDispersePoints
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormDispersePoints))
        Me.WizardControl1 = New AeroWizard.WizardControl()
        Me.WizardPageAreaOverlay = New AeroWizard.WizardPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PanelPolygonInfo = New System.Windows.Forms.Panel()
        Me.LabelInfoText = New System.Windows.Forms.Label()
        Me.LabelInfoIcon = New System.Windows.Forms.Label()
        Me.TextBoxPolygonOverlay = New System.Windows.Forms.TextBox()
        Me.ButtonBrowsePolygonOverlay = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.WizardPagePointOverlay = New AeroWizard.WizardPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.PanelPointInfo = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBoxPointsOverlay = New System.Windows.Forms.TextBox()
        Me.ButtonBrowsePointsOverlay = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.WizardPageRadius = New AeroWizard.WizardPage()
        Me.CheckBoxAdjustSpacing = New System.Windows.Forms.CheckBox()
        Me.LabelMetres3 = New System.Windows.Forms.Label()
        Me.LabelMetres2 = New System.Windows.Forms.Label()
        Me.LabelMargin = New System.Windows.Forms.Label()
        Me.NumericUpDownMargin = New System.Windows.Forms.NumericUpDown()
        Me.LabelSpacinglabel = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.RadioButtonRadius = New System.Windows.Forms.RadioButton()
        Me.RadioButtonGrid = New System.Windows.Forms.RadioButton()
        Me.LabelSpacing = New System.Windows.Forms.Label()
        Me.NumericUpDownSpacing = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDownRadius = New System.Windows.Forms.NumericUpDown()
        Me.LabelMetres = New System.Windows.Forms.Label()
        Me.LabelRadius = New System.Windows.Forms.Label()
        Me.WizardPageDispersedPointsLocation = New AeroWizard.WizardPage()
        Me.RadioButtonDisperseExisting = New System.Windows.Forms.RadioButton()
        Me.LabelY = New System.Windows.Forms.Label()
        Me.LabelX = New System.Windows.Forms.Label()
        Me.ComboBoxYcolumn = New System.Windows.Forms.ComboBox()
        Me.ComboBoxXcolumn = New System.Windows.Forms.ComboBox()
        Me.RadioButtonDisperseUpdateColumns = New System.Windows.Forms.RadioButton()
        Me.RadioButtonDisperseNewOverlay = New System.Windows.Forms.RadioButton()
        CType(Me.WizardControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardPageAreaOverlay.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.PanelPolygonInfo.SuspendLayout()
        Me.WizardPagePointOverlay.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.PanelPointInfo.SuspendLayout()
        Me.WizardPageRadius.SuspendLayout()
        CType(Me.NumericUpDownMargin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownSpacing, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownRadius, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardPageDispersedPointsLocation.SuspendLayout()
        Me.SuspendLayout()
        '
        'WizardControl1
        '
        Me.WizardControl1.FinishButtonText = "&Disperse"
        Me.WizardControl1.Location = New System.Drawing.Point(0, 0)
        Me.WizardControl1.Name = "WizardControl1"
        Me.WizardControl1.Pages.Add(Me.WizardPageAreaOverlay)
        Me.WizardControl1.Pages.Add(Me.WizardPagePointOverlay)
        Me.WizardControl1.Pages.Add(Me.WizardPageRadius)
        Me.WizardControl1.Pages.Add(Me.WizardPageDispersedPointsLocation)
        Me.WizardControl1.Size = New System.Drawing.Size(357, 339)
        Me.WizardControl1.TabIndex = 0
        Me.WizardControl1.TitleIcon = CType(resources.GetObject("WizardControl1.TitleIcon"), System.Drawing.Icon)
        '
        'WizardPageAreaOverlay
        '
        Me.WizardPageAreaOverlay.Controls.Add(Me.GroupBox1)
        Me.WizardPageAreaOverlay.Name = "WizardPageAreaOverlay"
        Me.WizardPageAreaOverlay.Size = New System.Drawing.Size(310, 185)
        Me.WizardPageAreaOverlay.TabIndex = 0
        Me.WizardPageAreaOverlay.Text = "Select polygons"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PanelPolygonInfo)
        Me.GroupBox1.Controls.Add(Me.TextBoxPolygonOverlay)
        Me.GroupBox1.Controls.Add(Me.ButtonBrowsePolygonOverlay)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(304, 135)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Overlay containing polyon items"
        '
        'PanelPolygonInfo
        '
        Me.PanelPolygonInfo.Controls.Add(Me.LabelInfoText)
        Me.PanelPolygonInfo.Controls.Add(Me.LabelInfoIcon)
        Me.PanelPolygonInfo.Location = New System.Drawing.Point(13, 57)
        Me.PanelPolygonInfo.Name = "PanelPolygonInfo"
        Me.PanelPolygonInfo.Size = New System.Drawing.Size(281, 64)
        Me.PanelPolygonInfo.TabIndex = 55
        Me.PanelPolygonInfo.Visible = False
        '
        'LabelInfoText
        '
        Me.LabelInfoText.AutoSize = True
        Me.LabelInfoText.Location = New System.Drawing.Point(40, 4)
        Me.LabelInfoText.MaximumSize = New System.Drawing.Size(220, 0)
        Me.LabelInfoText.Name = "LabelInfoText"
        Me.LabelInfoText.Size = New System.Drawing.Size(211, 45)
        Me.LabelInfoText.TabIndex = 1
        Me.LabelInfoText.Text = "This overlay comes from a database. It might contain a very large number of polygo" & _
    "ns"
        '
        'LabelInfoIcon
        '
        Me.LabelInfoIcon.Image = Global.My.Resources.Resources.info
        Me.LabelInfoIcon.Location = New System.Drawing.Point(3, 4)
        Me.LabelInfoIcon.Name = "LabelInfoIcon"
        Me.LabelInfoIcon.Size = New System.Drawing.Size(36, 36)
        Me.LabelInfoIcon.TabIndex = 0
        '
        'TextBoxPolygonOverlay
        '
        Me.TextBoxPolygonOverlay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxPolygonOverlay.Location = New System.Drawing.Point(56, 23)
        Me.TextBoxPolygonOverlay.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBoxPolygonOverlay.Name = "TextBoxPolygonOverlay"
        Me.TextBoxPolygonOverlay.Size = New System.Drawing.Size(206, 20)
        Me.TextBoxPolygonOverlay.TabIndex = 54
        '
        'ButtonBrowsePolygonOverlay
        '
        Me.ButtonBrowsePolygonOverlay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonBrowsePolygonOverlay.Location = New System.Drawing.Point(268, 20)
        Me.ButtonBrowsePolygonOverlay.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonBrowsePolygonOverlay.Name = "ButtonBrowsePolygonOverlay"
        Me.ButtonBrowsePolygonOverlay.Size = New System.Drawing.Size(27, 24)
        Me.ButtonBrowsePolygonOverlay.TabIndex = 53
        Me.ButtonBrowsePolygonOverlay.Text = "..."
        Me.ButtonBrowsePolygonOverlay.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(4, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 13)
        Me.Label1.TabIndex = 52
        Me.Label1.Text = "Overlay:"
        '
        'WizardPagePointOverlay
        '
        Me.WizardPagePointOverlay.Controls.Add(Me.GroupBox2)
        Me.WizardPagePointOverlay.Name = "WizardPagePointOverlay"
        Me.WizardPagePointOverlay.Size = New System.Drawing.Size(310, 185)
        Me.WizardPagePointOverlay.TabIndex = 1
        Me.WizardPagePointOverlay.Text = "Select points overlay"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.PanelPointInfo)
        Me.GroupBox2.Controls.Add(Me.TextBoxPointsOverlay)
        Me.GroupBox2.Controls.Add(Me.ButtonBrowsePointsOverlay)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(304, 135)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Overlay containing point items"
        '
        'PanelPointInfo
        '
        Me.PanelPointInfo.Controls.Add(Me.Label2)
        Me.PanelPointInfo.Controls.Add(Me.Label3)
        Me.PanelPointInfo.Location = New System.Drawing.Point(13, 57)
        Me.PanelPointInfo.Name = "PanelPointInfo"
        Me.PanelPointInfo.Size = New System.Drawing.Size(281, 64)
        Me.PanelPointInfo.TabIndex = 55
        Me.PanelPointInfo.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(40, 4)
        Me.Label2.MaximumSize = New System.Drawing.Size(220, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(211, 45)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "This overlay comes from a database. It might contain a very large number of point" & _
    "s"
        '
        'Label3
        '
        Me.Label3.Image = Global.My.Resources.Resources.info
        Me.Label3.Location = New System.Drawing.Point(3, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(36, 36)
        Me.Label3.TabIndex = 0
        '
        'TextBoxPointsOverlay
        '
        Me.TextBoxPointsOverlay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxPointsOverlay.Location = New System.Drawing.Point(56, 23)
        Me.TextBoxPointsOverlay.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBoxPointsOverlay.Name = "TextBoxPointsOverlay"
        Me.TextBoxPointsOverlay.Size = New System.Drawing.Size(206, 20)
        Me.TextBoxPointsOverlay.TabIndex = 54
        '
        'ButtonBrowsePointsOverlay
        '
        Me.ButtonBrowsePointsOverlay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonBrowsePointsOverlay.Location = New System.Drawing.Point(268, 20)
        Me.ButtonBrowsePointsOverlay.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonBrowsePointsOverlay.Name = "ButtonBrowsePointsOverlay"
        Me.ButtonBrowsePointsOverlay.Size = New System.Drawing.Size(27, 24)
        Me.ButtonBrowsePointsOverlay.TabIndex = 53
        Me.ButtonBrowsePointsOverlay.Text = "..."
        Me.ButtonBrowsePointsOverlay.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(4, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 52
        Me.Label4.Text = "Overlay:"
        '
        'WizardPageRadius
        '
        Me.WizardPageRadius.Controls.Add(Me.CheckBoxAdjustSpacing)
        Me.WizardPageRadius.Controls.Add(Me.LabelMetres3)
        Me.WizardPageRadius.Controls.Add(Me.LabelMetres2)
        Me.WizardPageRadius.Controls.Add(Me.LabelMargin)
        Me.WizardPageRadius.Controls.Add(Me.NumericUpDownMargin)
        Me.WizardPageRadius.Controls.Add(Me.LabelSpacinglabel)
        Me.WizardPageRadius.Controls.Add(Me.Label5)
        Me.WizardPageRadius.Controls.Add(Me.RadioButtonRadius)
        Me.WizardPageRadius.Controls.Add(Me.RadioButtonGrid)
        Me.WizardPageRadius.Controls.Add(Me.LabelSpacing)
        Me.WizardPageRadius.Controls.Add(Me.NumericUpDownSpacing)
        Me.WizardPageRadius.Controls.Add(Me.NumericUpDownRadius)
        Me.WizardPageRadius.Controls.Add(Me.LabelMetres)
        Me.WizardPageRadius.Controls.Add(Me.LabelRadius)
        Me.WizardPageRadius.Name = "WizardPageRadius"
        Me.WizardPageRadius.Size = New System.Drawing.Size(310, 185)
        Me.WizardPageRadius.TabIndex = 2
        Me.WizardPageRadius.Text = "Specify radius"
        '
        'CheckBoxAdjustSpacing
        '
        Me.CheckBoxAdjustSpacing.AutoSize = True
        Me.CheckBoxAdjustSpacing.Location = New System.Drawing.Point(40, 157)
        Me.CheckBoxAdjustSpacing.Name = "CheckBoxAdjustSpacing"
        Me.CheckBoxAdjustSpacing.Size = New System.Drawing.Size(259, 19)
        Me.CheckBoxAdjustSpacing.TabIndex = 29
        Me.CheckBoxAdjustSpacing.Text = "Reduce spacing to fit all points into polygon"
        Me.CheckBoxAdjustSpacing.UseVisualStyleBackColor = True
        '
        'LabelMetres3
        '
        Me.LabelMetres3.AutoSize = True
        Me.LabelMetres3.Location = New System.Drawing.Point(156, 127)
        Me.LabelMetres3.Name = "LabelMetres3"
        Me.LabelMetres3.Size = New System.Drawing.Size(43, 15)
        Me.LabelMetres3.TabIndex = 28
        Me.LabelMetres3.Text = "metres"
        Me.LabelMetres3.Visible = False
        '
        'LabelMetres2
        '
        Me.LabelMetres2.AutoSize = True
        Me.LabelMetres2.Location = New System.Drawing.Point(156, 101)
        Me.LabelMetres2.Name = "LabelMetres2"
        Me.LabelMetres2.Size = New System.Drawing.Size(43, 15)
        Me.LabelMetres2.TabIndex = 27
        Me.LabelMetres2.Text = "metres"
        Me.LabelMetres2.Visible = False
        '
        'LabelMargin
        '
        Me.LabelMargin.AutoSize = True
        Me.LabelMargin.Location = New System.Drawing.Point(37, 127)
        Me.LabelMargin.Name = "LabelMargin"
        Me.LabelMargin.Size = New System.Drawing.Size(45, 15)
        Me.LabelMargin.TabIndex = 26
        Me.LabelMargin.Text = "Margin"
        Me.LabelMargin.Visible = False
        '
        'NumericUpDownMargin
        '
        Me.NumericUpDownMargin.DecimalPlaces = 1
        Me.NumericUpDownMargin.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NumericUpDownMargin.Location = New System.Drawing.Point(89, 125)
        Me.NumericUpDownMargin.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.NumericUpDownMargin.Name = "NumericUpDownMargin"
        Me.NumericUpDownMargin.Size = New System.Drawing.Size(61, 23)
        Me.NumericUpDownMargin.TabIndex = 25
        Me.NumericUpDownMargin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDownMargin.Value = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownMargin.Visible = False
        '
        'LabelSpacinglabel
        '
        Me.LabelSpacinglabel.AutoSize = True
        Me.LabelSpacinglabel.Location = New System.Drawing.Point(37, 101)
        Me.LabelSpacinglabel.Name = "LabelSpacinglabel"
        Me.LabelSpacinglabel.Size = New System.Drawing.Size(49, 15)
        Me.LabelSpacinglabel.TabIndex = 24
        Me.LabelSpacinglabel.Text = "Spacing"
        Me.LabelSpacinglabel.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(34, 33)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(42, 15)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = "Radius"
        '
        'RadioButtonRadius
        '
        Me.RadioButtonRadius.AutoSize = True
        Me.RadioButtonRadius.Location = New System.Drawing.Point(11, 6)
        Me.RadioButtonRadius.Name = "RadioButtonRadius"
        Me.RadioButtonRadius.Size = New System.Drawing.Size(103, 19)
        Me.RadioButtonRadius.TabIndex = 22
        Me.RadioButtonRadius.TabStop = True
        Me.RadioButtonRadius.Text = "Spiral dispersal"
        Me.RadioButtonRadius.UseVisualStyleBackColor = True
        Me.RadioButtonRadius.Visible = False
        '
        'RadioButtonGrid
        '
        Me.RadioButtonGrid.AutoSize = True
        Me.RadioButtonGrid.Location = New System.Drawing.Point(11, 72)
        Me.RadioButtonGrid.Name = "RadioButtonGrid"
        Me.RadioButtonGrid.Size = New System.Drawing.Size(96, 19)
        Me.RadioButtonGrid.TabIndex = 21
        Me.RadioButtonGrid.TabStop = True
        Me.RadioButtonGrid.Text = "Grid dispersal"
        Me.RadioButtonGrid.UseVisualStyleBackColor = True
        Me.RadioButtonGrid.Visible = False
        '
        'LabelSpacing
        '
        Me.LabelSpacing.AutoSize = True
        Me.LabelSpacing.Location = New System.Drawing.Point(31, 72)
        Me.LabelSpacing.Name = "LabelSpacing"
        Me.LabelSpacing.Size = New System.Drawing.Size(78, 15)
        Me.LabelSpacing.TabIndex = 20
        Me.LabelSpacing.Text = "Grid dispersal"
        Me.LabelSpacing.Visible = False
        '
        'NumericUpDownSpacing
        '
        Me.NumericUpDownSpacing.DecimalPlaces = 1
        Me.NumericUpDownSpacing.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NumericUpDownSpacing.Location = New System.Drawing.Point(89, 99)
        Me.NumericUpDownSpacing.Minimum = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.NumericUpDownSpacing.Name = "NumericUpDownSpacing"
        Me.NumericUpDownSpacing.Size = New System.Drawing.Size(61, 23)
        Me.NumericUpDownSpacing.TabIndex = 19
        Me.NumericUpDownSpacing.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDownSpacing.Value = New Decimal(New Integer() {3, 0, 0, 0})
        Me.NumericUpDownSpacing.Visible = False
        '
        'NumericUpDownRadius
        '
        Me.NumericUpDownRadius.Location = New System.Drawing.Point(89, 31)
        Me.NumericUpDownRadius.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownRadius.Name = "NumericUpDownRadius"
        Me.NumericUpDownRadius.Size = New System.Drawing.Size(61, 23)
        Me.NumericUpDownRadius.TabIndex = 18
        Me.NumericUpDownRadius.TabStop = False
        Me.NumericUpDownRadius.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDownRadius.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'LabelMetres
        '
        Me.LabelMetres.AutoSize = True
        Me.LabelMetres.Location = New System.Drawing.Point(156, 33)
        Me.LabelMetres.Name = "LabelMetres"
        Me.LabelMetres.Size = New System.Drawing.Size(43, 15)
        Me.LabelMetres.TabIndex = 17
        Me.LabelMetres.Text = "metres"
        '
        'LabelRadius
        '
        Me.LabelRadius.AutoSize = True
        Me.LabelRadius.Location = New System.Drawing.Point(31, 6)
        Me.LabelRadius.Name = "LabelRadius"
        Me.LabelRadius.Size = New System.Drawing.Size(85, 15)
        Me.LabelRadius.TabIndex = 16
        Me.LabelRadius.Text = "Spiral dispersal"
        '
        'WizardPageDispersedPointsLocation
        '
        Me.WizardPageDispersedPointsLocation.Controls.Add(Me.RadioButtonDisperseExisting)
        Me.WizardPageDispersedPointsLocation.Controls.Add(Me.LabelY)
        Me.WizardPageDispersedPointsLocation.Controls.Add(Me.LabelX)
        Me.WizardPageDispersedPointsLocation.Controls.Add(Me.ComboBoxYcolumn)
        Me.WizardPageDispersedPointsLocation.Controls.Add(Me.ComboBoxXcolumn)
        Me.WizardPageDispersedPointsLocation.Controls.Add(Me.RadioButtonDisperseUpdateColumns)
        Me.WizardPageDispersedPointsLocation.Controls.Add(Me.RadioButtonDisperseNewOverlay)
        Me.WizardPageDispersedPointsLocation.IsFinishPage = True
        Me.WizardPageDispersedPointsLocation.Name = "WizardPageDispersedPointsLocation"
        Me.WizardPageDispersedPointsLocation.Size = New System.Drawing.Size(310, 185)
        Me.WizardPageDispersedPointsLocation.TabIndex = 3
        Me.WizardPageDispersedPointsLocation.Text = "Dispersed points location"
        '
        'RadioButtonDisperseExisting
        '
        Me.RadioButtonDisperseExisting.AutoSize = True
        Me.RadioButtonDisperseExisting.Location = New System.Drawing.Point(34, 56)
        Me.RadioButtonDisperseExisting.Name = "RadioButtonDisperseExisting"
        Me.RadioButtonDisperseExisting.Size = New System.Drawing.Size(242, 19)
        Me.RadioButtonDisperseExisting.TabIndex = 7
        Me.RadioButtonDisperseExisting.TabStop = True
        Me.RadioButtonDisperseExisting.Text = "Add to existing 'Dispersed Points' overlay"
        Me.RadioButtonDisperseExisting.UseVisualStyleBackColor = True
        '
        'LabelY
        '
        Me.LabelY.AutoSize = True
        Me.LabelY.Enabled = False
        Me.LabelY.Location = New System.Drawing.Point(57, 144)
        Me.LabelY.Name = "LabelY"
        Me.LabelY.Size = New System.Drawing.Size(58, 15)
        Me.LabelY.TabIndex = 11
        Me.LabelY.Text = "Y column"
        '
        'LabelX
        '
        Me.LabelX.AutoSize = True
        Me.LabelX.Enabled = False
        Me.LabelX.Location = New System.Drawing.Point(57, 115)
        Me.LabelX.Name = "LabelX"
        Me.LabelX.Size = New System.Drawing.Size(58, 15)
        Me.LabelX.TabIndex = 9
        Me.LabelX.Text = "X column"
        '
        'ComboBoxYcolumn
        '
        Me.ComboBoxYcolumn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxYcolumn.Enabled = False
        Me.ComboBoxYcolumn.FormattingEnabled = True
        Me.ComboBoxYcolumn.Location = New System.Drawing.Point(121, 141)
        Me.ComboBoxYcolumn.Name = "ComboBoxYcolumn"
        Me.ComboBoxYcolumn.Size = New System.Drawing.Size(121, 23)
        Me.ComboBoxYcolumn.TabIndex = 12
        '
        'ComboBoxXcolumn
        '
        Me.ComboBoxXcolumn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxXcolumn.Enabled = False
        Me.ComboBoxXcolumn.FormattingEnabled = True
        Me.ComboBoxXcolumn.Location = New System.Drawing.Point(121, 112)
        Me.ComboBoxXcolumn.Name = "ComboBoxXcolumn"
        Me.ComboBoxXcolumn.Size = New System.Drawing.Size(121, 23)
        Me.ComboBoxXcolumn.TabIndex = 10
        '
        'RadioButtonDisperseUpdateColumns
        '
        Me.RadioButtonDisperseUpdateColumns.AutoSize = True
        Me.RadioButtonDisperseUpdateColumns.Location = New System.Drawing.Point(34, 89)
        Me.RadioButtonDisperseUpdateColumns.Name = "RadioButtonDisperseUpdateColumns"
        Me.RadioButtonDisperseUpdateColumns.Size = New System.Drawing.Size(243, 19)
        Me.RadioButtonDisperseUpdateColumns.TabIndex = 8
        Me.RadioButtonDisperseUpdateColumns.TabStop = True
        Me.RadioButtonDisperseUpdateColumns.Text = "Update display location on points overlay"
        Me.RadioButtonDisperseUpdateColumns.UseVisualStyleBackColor = True
        '
        'RadioButtonDisperseNewOverlay
        '
        Me.RadioButtonDisperseNewOverlay.AutoSize = True
        Me.RadioButtonDisperseNewOverlay.Location = New System.Drawing.Point(34, 23)
        Me.RadioButtonDisperseNewOverlay.Name = "RadioButtonDisperseNewOverlay"
        Me.RadioButtonDisperseNewOverlay.Size = New System.Drawing.Size(228, 19)
        Me.RadioButtonDisperseNewOverlay.TabIndex = 6
        Me.RadioButtonDisperseNewOverlay.TabStop = True
        Me.RadioButtonDisperseNewOverlay.Text = "Create new overlay of dispersed points"
        Me.RadioButtonDisperseNewOverlay.UseVisualStyleBackColor = True
        '
        'FormDispersePoints
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(357, 339)
        Me.Controls.Add(Me.WizardControl1)
        Me.Name = "FormDispersePoints"
        Me.Text = "FormDispersePoints"
        CType(Me.WizardControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardPageAreaOverlay.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.PanelPolygonInfo.ResumeLayout(False)
        Me.PanelPolygonInfo.PerformLayout()
        Me.WizardPagePointOverlay.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.PanelPointInfo.ResumeLayout(False)
        Me.PanelPointInfo.PerformLayout()
        Me.WizardPageRadius.ResumeLayout(False)
        Me.WizardPageRadius.PerformLayout()
        CType(Me.NumericUpDownMargin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownSpacing, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownRadius, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardPageDispersedPointsLocation.ResumeLayout(False)
        Me.WizardPageDispersedPointsLocation.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents WizardControl1 As AeroWizard.WizardControl
    Friend WithEvents WizardPageAreaOverlay As AeroWizard.WizardPage
    Friend WithEvents WizardPagePointOverlay As AeroWizard.WizardPage
    Friend WithEvents WizardPageRadius As AeroWizard.WizardPage
    Friend WithEvents WizardPageDispersedPointsLocation As AeroWizard.WizardPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PanelPolygonInfo As System.Windows.Forms.Panel
    Friend WithEvents TextBoxPolygonOverlay As System.Windows.Forms.TextBox
    Friend WithEvents ButtonBrowsePolygonOverlay As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LabelInfoText As System.Windows.Forms.Label
    Friend WithEvents LabelInfoIcon As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents PanelPointInfo As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBoxPointsOverlay As System.Windows.Forms.TextBox
    Friend WithEvents ButtonBrowsePointsOverlay As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxAdjustSpacing As System.Windows.Forms.CheckBox
    Friend WithEvents LabelMetres3 As System.Windows.Forms.Label
    Friend WithEvents LabelMetres2 As System.Windows.Forms.Label
    Friend WithEvents LabelMargin As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownMargin As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelSpacinglabel As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents RadioButtonRadius As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonGrid As System.Windows.Forms.RadioButton
    Friend WithEvents LabelSpacing As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownSpacing As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDownRadius As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelMetres As System.Windows.Forms.Label
    Friend WithEvents LabelRadius As System.Windows.Forms.Label
    Friend WithEvents RadioButtonDisperseExisting As System.Windows.Forms.RadioButton
    Friend WithEvents LabelY As System.Windows.Forms.Label
    Friend WithEvents LabelX As System.Windows.Forms.Label
    Friend WithEvents ComboBoxYcolumn As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxXcolumn As System.Windows.Forms.ComboBox
    Friend WithEvents RadioButtonDisperseUpdateColumns As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonDisperseNewOverlay As System.Windows.Forms.RadioButton
End Class
