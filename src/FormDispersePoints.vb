Imports AeroWizard

''' <summary>
''' Dispersing points in or around a selected polygon
''' </summary>
Public Class FormDispersePoints
    Private _sis As Cadcorp.SIS.GisLink.Library.Desktop
    Private _disperseAllPointsInOverlay As Boolean = False
    ''' <summary>
    ''' -1 means no overlay chosen.
    ''' </summary>
    Private _pointOverlay As Integer = -1
    Private _polygonOverlay As Integer = -1
    Private _existingDispersedOverlay As Integer = -1
    ''' <summary>
    ''' points disperses selected points around their common centre. area disperses points in the
    ''' selected polygons. overlay disperses points in every polygon of a chosen overlay. not_set
    ''' ends in "Not implemented" on commit.
    ''' </summary>
    Private _dispersalMode As dispersalMode = dispersalMode.not_set
    Private Enum dispersalMode
        points
        area
        overlay
        not_set
    End Enum
    Private Const DISPERSEDPOINT_OVERLAYNAME As String = "Dispersed Points"

    Public Structure gridPoint
        Dim x As Double
        Dim y As Double
        Dim distance As Double
        Dim contained As Boolean
    End Structure


    ''' <summary>
    ''' When disperseAllPointsInOverlay is True, the form runs overlay mode from chosen overlays.
    ''' When False, it works from the current selection.
    ''' </summary>
    Public Sub New(ByVal Sis As Cadcorp.SIS.GisLink.Library.Desktop, disperseAllPointsInOverlay As Boolean)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        _sis = Sis
        _disperseAllPointsInOverlay = disperseAllPointsInOverlay
    End Sub


    Private Sub FormDispersePoints_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'page 1 is always a polygon overlay page
        Dim selCount As Integer
        If Not _disperseAllPointsInOverlay Then
            'check selection type
            selCount = _sis.GetNumSel
            If selCount > 0 Then
                _sis.CreateListFromSelection("selectedItems")
                Dim anythingExceptPointOrPolygonSelected As Boolean = False
                Dim pointSelected As Boolean = False
                Dim areaSelected As Boolean = False
                Dim firstPointDataSet As Integer = -1
                Dim thereAreSelectedPointsFromMoreThanOneOverlay As Boolean = False
                Dim firstAreaDataSet As Integer = -1
                Dim thereAreSelectedAreasFromMoreThanOneOverlay As Boolean = False
                ' The scan stops at the first item that decides the outcome. That is a non-point,
                ' non-polygon item, a mix of points and polygons, or a second dataset of the same
                ' kind.
                For i As Integer = 0 To selCount - 1
                    _sis.OpenList("selectedItems", i)
                    Select Case _sis.GetStr(0, 0, "_class$")
                        Case "Point"
                            pointSelected = True
                            If areaSelected Then Exit For
                            ' The first dataset is recorded only from item 0. A mixed selection
                            ' exits on the second kind before any comparison.
                            If i = 0 Then
                                firstPointDataSet = _sis.GetDataset
                            Else
                                If _sis.GetDataset <> firstPointDataSet Then
                                    thereAreSelectedPointsFromMoreThanOneOverlay = True
                                    Exit For
                                End If
                            End If
                        Case "Area", "MultiArea"
                            areaSelected = True
                            If pointSelected Then Exit For
                            If i = 0 Then
                                firstAreaDataSet = _sis.GetDataset

                            Else
                                If _sis.GetDataset <> firstAreaDataSet Then
                                    thereAreSelectedAreasFromMoreThanOneOverlay = True
                                    Exit For
                                End If
                            End If
                        Case Else
                            anythingExceptPointOrPolygonSelected = True
                            Exit For
                    End Select
                Next
                _sis.EmptyList("selectedItems")
                If (pointSelected And areaSelected) Or anythingExceptPointOrPolygonSelected Then
                    Loader.topMostMsgBox("Only points or polygons must be selected", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.Close()
                End If
                If thereAreSelectedAreasFromMoreThanOneOverlay Then
                    Loader.topMostMsgBox("Selected polygons come from more than one overlay", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.Close()
                End If
                If areaSelected Then
                    Dim overlayName As String
                    overlayName = _sis.GetProfileStr("HousingToolKit::Disperse::PointOverlay$", "")
                    _pointOverlay = GetOverlayNo(_sis, overlayName, 2)
                    If _pointOverlay <> -1 Then TextBoxPointsOverlay.Text = overlayName
                    WizardControl1.Title = "Disperse points in selected polygon"
                    ' Polygon selections start on the points-overlay page, since the selection
                    ' itself supplies the polygons. Back is disabled there.
                    Me.WizardControl1.NextPage(WizardPagePointOverlay, False)
                    Me.WizardPagePointOverlay.AllowBack = False
                    _dispersalMode = dispersalMode.area
                    If selCount = 1 Then
                        Me.WizardPageDispersedPointsLocation.NextPage = Nothing
                    End If
                Else
                    WizardControl1.Title = "Disperse selected points"

                    If thereAreSelectedPointsFromMoreThanOneOverlay Then
                        Loader.topMostMsgBox("Not all the selected points are on the same overlay", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Me.Close()
                    Else
                        Dim overlayName As String = ""
                        _pointOverlay = getOverlayNoFromSelection(overlayName)
                        If _pointOverlay <> -1 Then TextBoxPointsOverlay.Text = overlayName
                        ' Point selections skip both overlay pages because the overlay comes from
                        ' the selection.
                        Me.WizardControl1.NextPage(WizardPageRadius, False)
                        Me.WizardPageRadius.AllowBack = False
                    End If
                    _dispersalMode = dispersalMode.points
                End If
            Else
                Loader.topMostMsgBox("No items have been selected", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.Close()
            End If
        Else
            'points overlay will be everything in the selected polygon 
            Dim overlayName As String = _sis.GetProfileStr("HousingToolKit::Disperse::PolygonOverlay$", "")
            _polygonOverlay = GetOverlayNo(_sis, overlayName, 2)
            If _polygonOverlay <> -1 Then TextBoxPolygonOverlay.Text = overlayName

            overlayName = _sis.GetProfileStr("HousingToolKit::Disperse::PointOverlay$", "")
            _pointOverlay = GetOverlayNo(_sis, overlayName, 2)
            If _pointOverlay <> -1 Then TextBoxPointsOverlay.Text = overlayName
            WizardControl1.Title = "Disperse All points"
            ' In overlay mode, Next stays blocked on each page until its overlay is found, from
            ' the saved profile or by browsing.
            Me.WizardPageAreaOverlay.AllowNext = _polygonOverlay > -1
            Me.WizardPagePointOverlay.AllowNext = _pointOverlay > -1

            _dispersalMode = dispersalMode.overlay
        End If
        PanelPointInfo.Visible = OverlayIsDatabase(_pointOverlay)
        PanelPolygonInfo.Visible = OverlayIsDatabase(_polygonOverlay)
    End Sub

    ''' <summary>
    ''' Matches the first selected item's dataset against each overlay and returns the first overlay
    ''' using it, or -1. Overlays that fail to read are skipped.
    ''' </summary>
    Private Function getOverlayNoFromSelection(ByRef OverlayName As String) As Integer
        'Assume that one or more items have been selected.
        'assume the selection or first selection are all from the same overlay
        Dim overlayNo As Integer = -1
        _sis.OpenSel(0)
        Dim dataSetNo As Integer = _sis.GetDataset
        For i As Integer = 0 To _sis.GetInt(4, 0, "_nOverlay&") - 1
            Try
                If _sis.GetInt(5, i, "_nDataset&") = dataSetNo Then
                    OverlayName = _sis.GetStr(5, i, "_name$")
                    overlayNo = i
                    Exit For
                End If
            Catch ex As Exception
            End Try
        Next
        Return overlayNo
    End Function

    Private Sub ButtonBrowsePointsOverlay_Click(sender As Object, e As EventArgs) Handles ButtonBrowsePointsOverlay.Click
        Dim overlayName As String = ""
        If SelectOverlay(_sis, "Select Points overlay", TextBoxPointsOverlay.Text, 2, _pointOverlay, overlayName) Then
            TextBoxPointsOverlay.Text = overlayName
            _sis.SetProfileStr("HousingToolKit::Disperse::PointOverlay$", overlayName)
        End If
        PanelPointInfo.Visible = OverlayIsDatabase(_pointOverlay)
        ' Next stays blocked until a points overlay is set.
        WizardPagePointOverlay.AllowNext = _pointOverlay > -1
    End Sub

    Private Sub ButtonBrowsePolygonOverlay_Click(sender As Object, e As EventArgs) Handles ButtonBrowsePolygonOverlay.Click
        Dim overlayName As String = ""
        If SelectOverlay(_sis, "Select Polygon overlay", TextBoxPolygonOverlay.Text, 2, _polygonOverlay, overlayName) Then
            TextBoxPolygonOverlay.Text = overlayName
            _sis.SetProfileStr("HousingToolKit::Disperse::PolygonOverlay$", overlayName)
        End If
        PanelPolygonInfo.Visible = OverlayIsDatabase(_polygonOverlay)
        WizardPageAreaOverlay.AllowNext = _polygonOverlay > -1
    End Sub

    ''' <summary>
    ''' Returns True when the dataset class contains ORACLE, POSTGIS, SQLSERVER or CURSOR, in any
    ''' case. A negative overlay number or any error gives False. The result drives the
    ''' large-overlay warning panels.
    ''' </summary>
    Private Function OverlayIsDatabase(OverlayNo As Integer) As Boolean
        Dim isDatabase As Boolean = False
        If OverlayNo >= 0 Then
            Try
                Dim datasetNo As Integer = _sis.GetInt(5, OverlayNo, "_nDataset&")
                Dim Dataset_class As String = _sis.GetStr(6, datasetNo, "_class$").ToUpper
                If Dataset_class.Contains("ORACLE") Or
                    Dataset_class.Contains("POSTGIS") Or
                    Dataset_class.Contains("SQLSERVER") Or
                    Dataset_class.Contains("CURSOR") Then isDatabase = True
            Catch ex As Exception

            End Try
        End If
        Return isDatabase
    End Function

    Private Sub WizardPageRadius_Initialize(sender As Object, e As WizardPageInitEventArgs) Handles WizardPageRadius.Initialize
        ' The grid method is restored from the profile only outside points mode. Selected points
        ' are always dispersed by spiral, and the grid controls stay hidden.
        If _sis.GetProfileStr("HousingToolKit::Disperse::Method$", "Spiral") = "Grid" Then
            If _dispersalMode <> dispersalMode.points Then
                Me.RadioButtonGrid.Checked = True
            Else
                Me.RadioButtonRadius.Checked = True
            End If
        Else
            Me.RadioButtonRadius.Checked = True
        End If

        Dim isEnabled As Boolean = False
        If _dispersalMode <> dispersalMode.points Then isEnabled = True
        Me.LabelSpacing.Visible = isEnabled
        Me.RadioButtonGrid.Visible = isEnabled
        Me.RadioButtonRadius.Visible = isEnabled
        Me.NumericUpDownSpacing.Visible = isEnabled
        Me.LabelSpacinglabel.Visible = isEnabled
        Me.LabelMargin.Visible = isEnabled
        Me.LabelMetres2.Visible = isEnabled
        Me.LabelMetres3.Visible = isEnabled
        Me.NumericUpDownMargin.Visible = isEnabled

        Dim value As String
        value = _sis.GetProfileStr("HousingToolKit::Disperse::SpiralRadius$", "3")
        If Not String.IsNullOrWhiteSpace(value) Then
            ' Stored values must lie within each control's range, or setting Value throws. The
            ' ranges are radius 1 to 100, spacing 0.5 to 100 and margin 0 to 50.
            Me.NumericUpDownRadius.Value = CDbl(value)
        End If

        value = _sis.GetProfileStr("HousingToolKit::Disperse::GridSize$", "3")
        If Not String.IsNullOrWhiteSpace(value) Then
            Me.NumericUpDownSpacing.Value = CDbl(value)
        End If

        value = _sis.GetProfileStr("HousingToolKit::Disperse::GridMargin$", "1")
        If Not String.IsNullOrWhiteSpace(value) Then
            Me.NumericUpDownMargin.Value = CDbl(value)
        End If

        Me.CheckBoxAdjustSpacing.Checked = _sis.GetProfileStr("HousingToolKit::Disperse::GridAdjust$", "No") = "Yes"
    End Sub

    Private Sub WizardPageRadius_Commit(sender As Object, e As WizardPageConfirmEventArgs) Handles WizardPageRadius.Commit
        Dim method As String = "Spiral"
        If Me.RadioButtonGrid.Checked Then method = "Grid"
        _sis.SetProfileStr("HousingToolKit::Disperse::Method$", method)
        _sis.SetProfileStr("HousingToolKit::Disperse::SpiralRadius$", Me.NumericUpDownRadius.Value)
        _sis.SetProfileStr("HousingToolKit::Disperse::GridSize$", Me.NumericUpDownSpacing.Value)
        _sis.SetProfileStr("HousingToolKit::Disperse::GridMargin$", Me.NumericUpDownMargin.Value)
        method = "No"
        If Me.CheckBoxAdjustSpacing.Checked Then method = "Yes"
        _sis.SetProfileStr("HousingToolKit::Disperse::GridAdjust$", method)

        Dim isEnabled As Boolean = False
        If _dispersalMode <> dispersalMode.points Then
            isEnabled = True
        End If
        Me.LabelSpacing.Visible = isEnabled
        Me.RadioButtonGrid.Visible = isEnabled
        Me.RadioButtonRadius.Visible = isEnabled
        Me.NumericUpDownSpacing.Visible = isEnabled
        Me.LabelSpacinglabel.Visible = isEnabled
        Me.LabelMargin.Visible = isEnabled
        Me.LabelMetres2.Visible = isEnabled
        Me.LabelMetres3.Visible = isEnabled
        Me.NumericUpDownMargin.Visible = isEnabled

        Dim value As String
        value = _sis.GetProfileStr("HousingToolKit::Disperse::SpiralRadius$", "3")
        If Not String.IsNullOrWhiteSpace(value) Then
            Me.NumericUpDownRadius.Value = CDbl(value)
        End If

        value = _sis.GetProfileStr("HousingToolKit::Disperse::GridSize$", "3")
        If Not String.IsNullOrWhiteSpace(value) Then
            Me.NumericUpDownSpacing.Value = CDbl(value)
        End If

        value = _sis.GetProfileStr("HousingToolKit::Disperse::GridMargin$", "1")
        If Not String.IsNullOrWhiteSpace(value) Then
            Me.NumericUpDownMargin.Value = CDbl(value)
        End If

        Me.CheckBoxAdjustSpacing.Checked = _sis.GetProfileStr("HousingToolKit::Disperse::GridAdjust$", "No") = "Yes"

    End Sub

    Private Sub WizardPageDispersedPointsLocation_Initialize(sender As Object, e As WizardPageInitEventArgs) Handles WizardPageDispersedPointsLocation.Initialize
        'enable RadioButtonDisperseExisting only if a 'Disperse Points' overlay exists in the map
        _existingDispersedOverlay = existingDispersedOverlay()
        ' The existing overlay is preferred when present. When it is absent, a previous choice of
        ' it falls back to a new overlay.
        If _existingDispersedOverlay > -1 Then
            RadioButtonDisperseExisting.Enabled = True
            RadioButtonDisperseExisting.Checked = True
        Else
            RadioButtonDisperseExisting.Enabled = False
            If RadioButtonDisperseExisting.Checked Then RadioButtonDisperseNewOverlay.Checked = True
        End If

        'set up schema for comboX, comboY
        PopulateSchemaCombo(_sis, ComboBoxXcolumn, _pointOverlay, _sis.GetProfileStr("HousingToolKit::Disperse::Xcolumn$", ""))
        PopulateSchemaCombo(_sis, ComboBoxYcolumn, _pointOverlay, _sis.GetProfileStr("HousingToolKit::Disperse::Ycolumn$", ""))

    End Sub

    Private Function existingDispersedOverlay() As Integer
        Dim overlayNo As Integer = -1
        ' Searches from the highest overlay index down, so the last matching overlay wins. Only an
        ' overlay named exactly as the constant, with status 3, counts. Overlays carrying the
        ' failed-open placeholder names are skipped.
        For i As Integer = _sis.GetInt(4, 0, "_nOverlay&") - 1 To 0 Step -1
            Dim overlayName As String = _sis.GetStr(5, i, "_name$")
            If overlayName <> "<<Unable to open dataset>>" And overlayName <> "<<Failed to open dataset>>" Then
                If _sis.GetInt(5, i, "_status&") = 3 Then
                    If overlayName = DISPERSEDPOINT_OVERLAYNAME Then
                        overlayNo = i
                        Exit For
                    End If
                End If
            End If
        Next
        Return overlayNo
    End Function

    Private Sub WizardPageDispersedPointsLocation_Commit(sender As Object, e As WizardPageConfirmEventArgs) Handles WizardPageDispersedPointsLocation.Commit

        ' Cancelling the commit keeps the wizard on this page. The X and Y columns are only needed
        ' when updating in place.
        If RadioButtonDisperseUpdateColumns.Checked AndAlso (ComboBoxXcolumn.SelectedIndex = -1 Or ComboBoxYcolumn.SelectedIndex = -1) Then
            Loader.topMostMsgBox("An X and a Y column must be selected", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            e.Cancel = True
            Return
        End If
        'set default overlay to the new dispersed points overlay

        'save existing default overlay
        Dim defaultOverlay As Integer = _sis.GetInt(4, 0, "_nDefaultOverlay&")

        'make new overlay active
        Dim newOverlay As Integer = -1
        Dim updateInPlace As Boolean = False
        If RadioButtonDisperseNewOverlay.Checked Then
            ' Using the current overlay count as the index appends the new overlay after all
            ' existing ones.
            newOverlay = _sis.GetInt(4, 0, "_nOverlay&")
            _sis.CreateInternalOverlay(DISPERSEDPOINT_OVERLAYNAME, newOverlay)
            _sis.SetFlt(5, newOverlay, "GPointScaleOverride#", -0.5)
            'set schema for dispersed points = same as in Disperse Points overlay
            _sis.GetOverlaySchema(_pointOverlay, "Schema")
            _sis.SetOverlaySchema(newOverlay, "Schema")
        ElseIf RadioButtonDisperseExisting.Checked Then
            newOverlay = _existingDispersedOverlay
        Else
            newOverlay = _pointOverlay
            updateInPlace = True
            _sis.SetProfileStr("HousingToolKit::Disperse::Xcolumn$", ComboBoxXcolumn.SelectedItem)
            _sis.SetProfileStr("HousingToolKit::Disperse::Ycolumn$", ComboBoxYcolumn.SelectedItem)
        End If


        'set newOverlay editable
        Try
            ' Status 3 is the value existingDispersedOverlay looks for. CreatePoint adds to the
            ' default overlay, so the target must be made default before dispersal.
            _sis.SetInt(5, newOverlay, "_status&", 3)
            'and make it default
            _sis.SetInt(4, 0, "_nDefaultOverlay&", newOverlay)

        Catch ex As Exception
            Loader.topMostMsgBox("Overlay cannot be made editable", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End Try


        'dispersed points must be limited to those points that are within an overlay (to take account of multiple overlays)
        'and you might only want to use the data in a polygon and the margin round the polygon - to be contained in the same collection layer
        'this is not easy with internal overlays so the simplest way to proceed is to have a 'dispersed points' internal overlay that is in 
        'a separate collection layer below the points and area collection layers
        'create classfilter for points only
        _sis.CreateClassTreeFilter("PointFilter", "-Item +Point")

        Select Case _dispersalMode
            Case dispersalMode.area
                'There is always just the one dataset
                'get the point overlay
                'Area Disperse - points dispersed at random within polygons with a margin (buffer is a bit of maths)
                ' - margin to stop counters overlapping onto outlines on some overlays (specified by user)
                'buffer = disperse offset & buffer margin (note that margin might include margin should be additional to margin in overlay)
                ' - normally 2-5 metres - this is why you want to work at very large map scale to avoid points going outside polygon due to 'hairs' on polygon lines

                'set up list of polygons
                _sis.CreateListFromSelection("selected")
                dispersePointsInPolygonsInList("selected", updateInPlace)
                _sis.EmptyList("selected")

                'force a draw - more for grid (maybe impact on spiral too? may be quicker with scan though)
                'add grid progress only to polygon
                If RadioButtonGrid.Checked Then _sis.Redraw(1)

            Case dispersalMode.points
                Dim pointsDatasetNo As Integer = _sis.GetInt(5, _pointOverlay, "_nDataset&")
                For index As Integer = 0 To _sis.GetNumSelEx - 1
                    _sis.OpenSel(index)
                    ' Only selected items from the points overlay's dataset are dispersed.
                    ' Anything else in the selection is ignored.
                    If _sis.GetDataset = pointsDatasetNo Then
                        _sis.AddToList("pointsToDisperse")
                    End If
                Next
                'get centre of points to disperse
                Dim boxX1 As Double, boxY1 As Double, boxZ1 As Double, boxX2 As Double, boxY2 As Double, boxZ2 As Double
                Loader.sisSplitExtent(_sis, boxX1, boxY1, boxZ1, boxX2, boxY2, boxZ2, _sis.GetListExtent("pointsToDisperse"))
                ' The centre is the middle of the bounding box, not the mean. Points at x 0, 1 and
                ' 10 disperse around x 5.
                Dim hcx As Double = (boxX1 + boxX2) / 2
                Dim hcy As Double = (boxY1 + boxY2) / 2
                'disperse points
                dispersePoints("pointsToDisperse", updateInPlace, hcx, hcy)
                _sis.EmptyList("pointsToDisperse")
            Case dispersalMode.overlay
                _sis.CreateClassTreeFilter("AreaFilter", "-Item +Area +MultiArea")
                If _sis.ScanOverlay("selected", _polygonOverlay, "AreaFilter", "") > 0 Then
                    dispersePointsInPolygonsInList("selected", updateInPlace)
                    _sis.EmptyList("selected")
                    'force a draw - more for grid (maybe impact on spiral too? may be quicker with scan though)
                    'add grid progress only to polygon
                    If RadioButtonGrid.Checked Then _sis.Redraw(1)
                End If
            Case Else
                Loader.topMostMsgBox("Not implemented", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
        End Select

        'restore default overlay
        _sis.SetInt(4, 0, "_nDefaultOverlay&", defaultOverlay)
    End Sub

    ''' <summary>
    ''' Disperses the points inside each polygon of listOfPolygons around that polygon's centroid,
    ''' by spiral or grid as chosen on the radius page.
    ''' </summary>
    Private Sub dispersePointsInPolygonsInList(listOfPolygons As String, updateColumns As Boolean)
        Dim polygonNo As Integer
        Dim numberOfPolygons As Integer = _sis.GetListSize(listOfPolygons)
        Dim progressForm As New FormProgress
        progressForm.ProgressBar1.Value = 1
        progressForm.TopMost = True
        progressForm.StartPosition = FormStartPosition.CenterParent
        progressForm.Show()
        For polygonNo = 0 To numberOfPolygons - 1
            progressForm.TextBoxProgress.Text = String.Format("Dispersing points in polygon {0} of {1}", polygonNo + 1, numberOfPolygons)
            ' DoEvents lets the progress form's Cancel button register between polygons. A
            ' confirmed cancel leaves the polygons already processed dispersed.
            Application.DoEvents()
            If progressForm.CancelClicked Then
                If Loader.topMostMsgBox("Are you sure you want to cancel", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = MsgBoxResult.Yes Then
                    progressForm.Close()
                    Return
                Else
                    progressForm.CancelClicked = False
                End If
            End If
            'get polygon centroid where user wants to disperse from
            _sis.OpenList(listOfPolygons, polygonNo)
            Dim hcx As Double = 0
            Dim hcy As Double = 0
            ' When _centroidx# cannot be read, the item origin is used instead. X and Y fall back
            ' independently.
            Try
                'for multi-area use _oX and _oY fields for item origin
                hcx = _sis.GetFlt(0, 0, "_centroidx#") ' for MultiAreas, this does not appear to give centroid for each AREA (surely it should?)
            Catch ex As Exception
                'use origin for multiarea
                hcx = _sis.GetFlt(0, 0, "_ox#")
            End Try
            Try
                'for multi-area use _oX and _oY fields for item origin
                hcy = _sis.GetFlt(0, 0, "_centroidy#") ' for MultiAreas, this does not appear to give centroid for each AREA (surely it should?)
            Catch ex As Exception
                hcy = _sis.GetFlt(0, 0, "_oy#")
            End Try
            'need to create locus according to whether polygon (areas or multi-areas)
            _sis.CreateLocusFromItem("PolygonLocus", 2, 2)

            'scan from _pointOverlay which contains centroid, to _npolyOverlay which is points to be dispersed
            If _sis.ScanOverlay("pointsToDisperse", _pointOverlay, "PointFilter", "PolygonLocus") > 0 Then    ' we've just selected all the points in the overlay within this polygon
                If RadioButtonRadius.Checked Then
                    'spiral disperse the points in the polygon
                    dispersePoints("pointsToDisperse", updateColumns, hcx, hcy)
                Else
                    'disperse the  points onto a grid
                    Dim status As Integer = disperseOnGrid("pointsToDisperse", updateColumns, hcx, hcy)
                    If status <> 0 Then
                        Dim msg As String = Nothing
                        If status = -1 Then msg = "Unable to create a buffer for grid dispersal" & vbCrLf & "Maybe the margin is too large?"
                        If status = -2 Then msg = "Unable to set out grid at this spacing"
                        Dim result As DialogResult = DialogResult.None
                        ' With several polygons the user may continue past a failed one. With a
                        ' single polygon the message only offers OK, which ends the loop.
                        If numberOfPolygons > 1 Then
                            result = Loader.topMostMsgBox(msg & vbCrLf & vbCrLf & "Do you want to continue", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

                        Else
                            result = Loader.topMostMsgBox(msg & vbCrLf & vbCrLf, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                        End If
                        If result <> DialogResult.Yes Then Exit For
                    End If
                End If
                _sis.EmptyList("pointsToDisperse")
            End If

            'Update progress bar
            Dim percentComplete As Integer = CInt(((polygonNo + 1) / numberOfPolygons) * 100)
            ' Progress only ever rises. With 3 polygons it reads 33, 67 and 100.
            If percentComplete > progressForm.ProgressBar1.Value And percentComplete <= 100 Then
                progressForm.ProgressBar1.Value = percentComplete
                Application.DoEvents()
            End If
        Next
        progressForm.Close()
    End Sub

    Private Sub dispersePoints(listName As String, updateColumns As Boolean, disperseAtX As Double, disperseAtY As Double)
        'spiral dispersal, anticlockwise, the distance from the centre grows by the radius on each revolution
        Dim radius As Double = CDbl(Me.NumericUpDownRadius.Value)
        Dim pointCount As Integer = _sis.GetListSize(listName)
        Dim currentRevolution As Integer = 1
        Dim pointNumber As Integer = 0
        Do While pointCount > 0
            Dim angle As Double = 0
            Dim distance As Double = radius * currentRevolution
            ' Each revolution takes (whole radius × revolution) raised to 1.5, stored as an
            ' Integer. With a radius of 3 that is 5 points on the first ring at 3 m, 15 on the
            ' second at 6 m and 27 on the third at 9 m. The radius control's minimum is 1, so the
            ' count is never zero.
            Dim countOnThisRevolution As Integer = (CInt(radius) * currentRevolution) ^ 1.5
            currentRevolution += 1
            Dim PointsToDisperseOnThisRevolution As Integer = IIf(pointCount > countOnThisRevolution, countOnThisRevolution, pointCount)
            pointCount -= PointsToDisperseOnThisRevolution
            Dim angleStep As Double = 2 * Math.PI / PointsToDisperseOnThisRevolution
            For i As Integer = 0 To PointsToDisperseOnThisRevolution - 1
                Try
                    Dim newX As Double, newY As Double
                    ' If a revolution is left with a single point, that point goes on the centre
                    ' rather than on the ring. With radius 3 and 6 points, five go on the 3 m ring
                    ' and the sixth lands on the centre.
                    If PointsToDisperseOnThisRevolution = 1 And i = 0 Then
                        newX = disperseAtX
                        newY = disperseAtY
                    Else
                        newX = disperseAtX + distance * Math.Cos(angle)
                        newY = disperseAtY + distance * Math.Sin(angle)
                    End If
                    If updateColumns Then
                        _sis.OpenList(listName, pointNumber)
                        updateDisplayColumn(ComboBoxXcolumn.SelectedItem, newX)
                        updateDisplayColumn(ComboBoxYcolumn.SelectedItem, newY)
                        _sis.UpdateItem()
                    Else
                        _sis.CreatePoint(newX, newY, 0, "Circle Bold", 0, 1)
                        _sis.AddToList("CreatedItem")
                        CopyAttributes(listName, pointNumber, "CreatedItem", 0)
                        _sis.EmptyList("CreatedItem")
                    End If
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
                angle += angleStep
                pointNumber += 1
            Next


        Loop

    End Sub

    ''' <summary>
    ''' Copies every attribute listed on the source item to the target item. A source with no
    ''' attributes is left alone and no UpdateItem happens.
    ''' </summary>
    Private Sub CopyAttributes(fromList As String, fromItemIndex As Integer, toList As String, toItemIndex As Integer)
        _sis.OpenList(fromList, fromItemIndex)
        Dim attributes As String = _sis.GetStr(0, 0, "_attributes$")
        'If there are attributes on the point copy them to the dispersed points
        If attributes <> "" Then
            ' _attributes$ is a space-separated list of names. The last character of each name
            ' picks the accessor: $ string, & integer, # float, @ property. Empty entries from
            ' doubled spaces are skipped.
            Dim attributesToCopy() As String = attributes.Split(" "c)
            For Each attribute As String In attributesToCopy
                If attribute <> "" Then
                    Dim attributeType As String = attribute.Last
                    'open the fromList again because code might have jumped back to due an error
                    _sis.OpenList(fromList, fromItemIndex)
                    Select Case attributeType
                        Case "$"
                            'string
                            Dim attValue As String = _sis.GetStr(0, 0, attribute)
                            _sis.OpenList(toList, toItemIndex)
                            _sis.SetStr(0, 0, attribute, attValue)
                        Case "&"
                            'integer
                            Dim attValue As Integer = _sis.GetInt(0, 0, attribute)
                            _sis.OpenList(toList, toItemIndex)
                            _sis.SetInt(0, 0, attribute, attValue)
                        Case "#"
                            'float
                            Dim attValue As Double = _sis.GetFlt(0, 0, attribute)
                            _sis.OpenList(toList, toItemIndex)
                            _sis.SetFlt(0, 0, attribute, attValue)
                        Case "@"
                            'property
                            Dim attValue As Object = _sis.GetProperty(0, 0, attribute)
                            _sis.OpenList(toList, toItemIndex)
                            _sis.SetProperty(0, 0, attribute, attValue)
                        Case Else
                            MsgBox("Unknown attribute type: " & attributeType, MsgBoxStyle.Critical, My.Application.Info.Title)
                    End Select
                End If

            Next
            'finally save changes
            _sis.UpdateItem()
        End If
    End Sub

    ''' <summary>
    ''' Writes to the current item, which the caller must have opened. columnName must be non-empty
    ''' because its last character picks the setter. The commit step will not run the update option
    ''' until both columns are chosen.
    ''' </summary>
    Private Sub updateDisplayColumn(columnName As String, columnValue As Double)
        Dim attributeType As String = columnName.Substring(columnName.Length - 1, 1)
        Select Case attributeType
            Case "$"
                'string
                _sis.SetStr(0, 0, columnName, columnValue)
            Case "&"
                'integer
                _sis.SetInt(0, 0, columnName, columnValue)
            Case "#"
                'float
                _sis.SetFlt(0, 0, columnName, columnValue)
            Case "@"
                _sis.SetProperty(0, 0, columnName, columnValue)
            Case Else
                MsgBox("Unknown attribute type: " & columnName, MsgBoxStyle.Critical, My.Application.Info.Title)
        End Select
    End Sub

    ''' <summary>
    ''' Returns 0 on success, -1 when the interior buffer cannot be made, and -2 when the grid
    ''' cannot be set out or created. The caller turns these codes into its messages. Expects the
    ''' polygon to be the current item.
    ''' </summary>
    Private Function disperseOnGrid(listName As String, updateColumns As Boolean, disperseAtX As Double, disperseAtY As Double) As Integer
        'returns 0 if successful otherwise an error number

        Dim spacing As Double = CDbl(Me.NumericUpDownSpacing.Value)
        Dim margin As Double = CDbl(Me.NumericUpDownMargin.Value)
        Dim pointCount As Integer = _sis.GetListSize(listName)
        Dim createInternalBufferOK As Boolean = True
        Dim gridOverlayNo As Integer = -1
        Dim defaultOverlay = _sis.GetInt(4, 0, "_nDefaultOverlay&")
        'start by putting active polygon in locus
        Dim containedGridPoints As New List(Of gridPoint)
        Dim outsideGridPoints As New List(Of gridPoint)

        ' Only more than one point needs a grid. Drawing is switched off here, and every return
        ' below switches it back on with -1.
        If pointCount > 1 Then
            Dim boxX1 As Double, boxY1 As Double, boxZ1 As Double, boxX2 As Double, boxY2 As Double, boxZ2 As Double
            Try
                'turn off drawing
                _sis.SetInt(4, 0, "_bRedraw&", 0)
                _sis.AddToList("polygonItem")
                Loader.sisSplitExtent(_sis, boxX1, boxY1, boxZ1, boxX2, boxY2, boxZ2, _sis.GetListExtent("polygonItem"))
                'create interior buffer locus (of size margin from bounary)
                createInternalBufferOK = createInteriorBufferLocus("bufferForContainedGridPoints", margin, 7, 2)
                _sis.EmptyList("polygonItem")
                If Not createInternalBufferOK Then
                    _sis.SetInt(4, 0, "_bRedraw&", -1)
                    Return -1
                End If
            Catch ex As Exception
                Loader.topMostMsgBox("Error creating buffer for grid dispersal" & vbCrLf & ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
                _sis.SetInt(4, 0, "_bRedraw&", -1)
                Return -1
            End Try
            Dim extentXchange As Double = 1
            Dim extentYchange As Double = 1
            Dim doAgain As Boolean = True
            Do While doAgain
                containedGridPoints.Clear()
                outsideGridPoints.Clear()
                ' extentXchange is cumulative, so each pass takes the chosen spacing times it.
                ' From 3 m, a pass fitting 50 of 200 points gives a factor of 0.5 and a spacing of
                ' 1.5 m. A next pass fitting 100 of 200 makes the factor 0.5 × 0.707, giving about
                ' 1.06 m.
                spacing = CDbl(Me.NumericUpDownSpacing.Value) * extentXchange
                Dim numX As Integer = CInt((boxX2 - boxX1) / spacing)
                Dim numY As Integer = CInt((boxY2 - boxY1) / spacing)
                Do While numX * numY < pointCount
                    numX += 1
                    numY += 1
                Loop
                'make sure that the corners are included - this ensures that grid points are aligned on the map regardless of centroid position
                If numX Mod 2 <> 0 Then numX += 1
                If numY Mod 2 <> 0 Then numY += 1
                'which grid point is closest to starting position ?
                Dim startX As Double = disperseAtX - Int(disperseAtX / spacing) * spacing
                Dim startY As Double = disperseAtY - Int(disperseAtY / spacing) * spacing
                Dim startEastingOfGrid As Double = boxX1 - startX
                Dim startNorthingOfGrid As Double = boxY1 - startY
                Try
                    'create new grid overlay, active
                    gridOverlayNo = _sis.GetInt(4, 0, "_nOverlay&")
                    _sis.CreateInternalOverlay("grid", gridOverlayNo)
                    _sis.SetInt(4, 0, "_nDefaultOverlay&", gridOverlayNo)
                    Dim newEastingOfGridPoint As Double = startEastingOfGrid
                    Dim newNorthingOfGridPoint As Double = startNorthingOfGrid
                    Dim i As Integer = 0
                    ' Grid points run from the shifted box origin in steps of spacing while below
                    ' boxX2 and boxY2. For a box from 0 to 10 m, a start offset of 0.4 and a 3 m
                    ' spacing, columns fall at -0.4, 2.6, 5.6 and 8.6.
                    Do While newEastingOfGridPoint < boxX2
                        Dim j As Integer = 0
                        Do While newNorthingOfGridPoint < boxY2
                            _sis.CreatePoint(startEastingOfGrid + (i * spacing), startNorthingOfGrid + (j * spacing), 0, "", 0, 1)
                            j += 1
                            newNorthingOfGridPoint += spacing
                        Loop
                        i += 1
                        newNorthingOfGridPoint = startNorthingOfGrid
                        newEastingOfGridPoint += spacing
                    Loop
                    _sis.CreateListFromOverlay(gridOverlayNo, "gridPoints")
                    ' With spacing adjustment off, the whole grid must hold at least one position
                    ' per point. Inside and outside positions together can then cover pointCount.
                    If _sis.GetListSize("gridPoints") < pointCount Then
                        If Not Me.CheckBoxAdjustSpacing.Checked Then
                            _sis.SetInt(4, 0, "_bRedraw&", -1)
                            Return -2
                        End If
                    End If
                    'create list of points inside buffered locus and list of points outside buffered locus
                    _sis.ScanList("containedPoints", "gridPoints", "", "bufferForContainedGridPoints")
                    ' outsidePoints is used as the grid points that are not in containedPoints.
                    _sis.CombineLists("outsidePoints", "gridPoints", "containedPoints", 4)
                    For i = 0 To _sis.GetListSize("containedPoints") - 1
                        Dim thisGridPoint As gridPoint = New gridPoint
                        _sis.OpenList("containedPoints", i)
                        thisGridPoint.x = _sis.GetFlt(0, 0, "_ox#")
                        thisGridPoint.y = _sis.GetFlt(0, 0, "_oy#")
                        thisGridPoint.distance = GetDistanceBetween2Points(disperseAtX, disperseAtY, thisGridPoint.x, thisGridPoint.y)
                        thisGridPoint.contained = True
                        containedGridPoints.Add(thisGridPoint)
                    Next
                    For i = 0 To _sis.GetListSize("outsidePoints") - 1
                        Dim thisGridPoint As gridPoint = New gridPoint
                        _sis.OpenList("outsidePoints", i)
                        thisGridPoint.x = _sis.GetFlt(0, 0, "_ox#")
                        thisGridPoint.y = _sis.GetFlt(0, 0, "_oy#")
                        thisGridPoint.distance = GetDistanceBetween2Points(disperseAtX, disperseAtY, thisGridPoint.x, thisGridPoint.y)
                        thisGridPoint.contained = False
                        outsideGridPoints.Add(thisGridPoint)
                    Next

                    _sis.EmptyList("gridPoints")
                    Try
                        _sis.EmptyList("outsidePoints")
                        _sis.EmptyList("containedPoints")
                    Catch
                    End Try

                Catch ex As Exception
                    Loader.topMostMsgBox("Error creating grid points for grid dispersal" & vbCrLf & ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    createInternalBufferOK = False
                Finally
                    ' The temporary grid overlay is removed on every pass, whether it succeeded or
                    ' failed. The coordinates needed later are already copied into the gridPoint
                    ' lists.
                    If gridOverlayNo <> -1 Then _sis.RemoveOverlay(gridOverlayNo)
                    If defaultOverlay <> -1 Then _sis.SetInt(4, 0, "_nDefaultOverlay&", defaultOverlay)
                End Try
                If Not createInternalBufferOK Then
                    _sis.SetInt(4, 0, "_bRedraw&", -1)
                    Return -2
                End If
                'repeat grid creation if number of grid points is less than point to dispers and spacing is adjusted
                If CheckBoxAdjustSpacing.Checked Then
                    ' With adjustment on, the loop ends only once the buffer holds a position for
                    ' every point.
                    If containedGridPoints.Count >= pointCount Then
                        doAgain = False
                    Else
                        Dim proportionalIncrease As Double = 0
                        If containedGridPoints.Count = 0 Then
                            ' When no grid point falls inside the buffer there is no ratio to work
                            ' from, so the spacing drops by a flat 10% for the next pass.
                            extentXchange *= 0.9 ' if there aren't any points inside the buffer because the polygon is so small, reduce the spacing by 10%
                            extentYchange = extentXchange
                        Else
                            ' The square root is taken because the grid points in an area grow
                            ' with the square of 1/spacing. Fitting 50 of 200 points gives
                            ' sqrt(0.25) = 0.5.
                            proportionalIncrease = Math.Sqrt(containedGridPoints.Count / pointCount)  'proportional increase in points per radius required

                            extentXchange *= proportionalIncrease
                            ' extentYchange still holds the previous factor here, so this fires
                            ' only when the new factor barely moved. The extra 10% keeps the
                            ' spacing shrinking.
                            If Math.Abs(extentYchange - extentXchange) < 0.00001 Then
                                extentXchange *= 0.9 'if the buffer is too small because the polygon is too small reduce the spacing by 10%
                            End If
                            extentYchange = extentXchange
                        End If
                    End If
                Else
                    doAgain = False
                End If
            Loop
            'sort into ascending order of distance from centre

            containedGridPoints.Sort(AddressOf sortGridPoints)

            outsideGridPoints.Sort(AddressOf sortGridPoints)
        End If
        'disperse points overwritten in the pointsToDisperse list
        'The list of disperse positions will always be holwed out and only contain those points that are actually within tht polygon boundary
        'The list of disperse positions will always be in ascending distance from disperseAtX, disperseAtY
        'The index to the position required can then be determined by running total index for all the grid refs inside to a point + n.
        Dim pointNumber As Integer = 0
        Dim indexOfNextInsidePosition As Integer = 0
        Dim indexOfNextOutsidePosition As Integer = 0
        For index As Integer = 0 To pointCount - 1
            Dim newX As Double, newY As Double
            ' A single point goes straight to the centre without a grid. With no points the loop
            ' does nothing and 0 is still returned.
            If pointCount = 1 Then   'one point only
                newX = disperseAtX
                newY = disperseAtY
            Else
                ' Contained positions are used before any outside ones. Both lists are taken
                ' nearest the centre first.
                If indexOfNextInsidePosition >= containedGridPoints.Count Then
                    newX = outsideGridPoints(indexOfNextOutsidePosition).x
                    newY = outsideGridPoints(indexOfNextOutsidePosition).y
                    indexOfNextOutsidePosition += 1
                Else
                    newX = containedGridPoints(indexOfNextInsidePosition).x
                    newY = containedGridPoints(indexOfNextInsidePosition).y
                    indexOfNextInsidePosition += 1
                End If
            End If
            If updateColumns Then
                _sis.OpenList(listName, pointNumber)
                updateDisplayColumn(ComboBoxXcolumn.SelectedItem, newX)
                updateDisplayColumn(ComboBoxYcolumn.SelectedItem, newY)
                _sis.UpdateItem()
            Else
                _sis.CreatePoint(newX, newY, 0, "Circle Bold", 0, 1)
                _sis.AddToList("CreatedItem")
                CopyAttributes(listName, pointNumber, "CreatedItem", 0)
                _sis.EmptyList("CreatedItem")
            End If
            pointNumber += 1
        Next
        'turn on drawing
        _sis.SetInt(4, 0, "_bRedraw&", -1)
        Return 0
    End Function

    ''' <summary>
    ''' Plain Euclidean distance: (0,0) to (3,4) is 5.
    ''' </summary>
    Private Function GetDistanceBetween2Points(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double
        Dim dx As Double = x1 - x2
        Dim dy As Double = y1 - y2
        Return Math.Sqrt(dx * dx + dy * dy)
    End Function

    ''' <summary>
    ''' Sorts by ascending distance from the dispersal centre. List.Sort is not stable, so equally
    ''' distant grid points come in no fixed order.
    ''' </summary>
    Public Function sortGridPoints(x As gridPoint, y As gridPoint) As Integer
        Return x.distance.CompareTo(y.distance)
    End Function

    ''' <summary>
    ''' Builds locusName from the current item shrunk inward by margin. Returns False when no
    ''' smaller area results or any step throws.
    ''' </summary>
    Private Function createInteriorBufferLocus(ByVal locusName As String, margin As Double, geomTest As Integer, geomMode As Integer) As Boolean
        Dim OK As Boolean = True
        ' Margins under 0.01, including the control minimum of 0, use the polygon itself as the
        ' locus.
        If Math.Abs(margin) < 0.01 Then
            'no margin required so creating a normal locus
            Try
                _sis.CreateLocusFromItem(locusName, geomTest, geomMode)
            Catch ex As Exception
                OK = False
            End Try
            Return OK
        End If
        'In order to create an interior buffer you need to create two buffers - one at a distance of margin and one of a small distance (0.1m)
        'You then need to perform an AND on the two localsin order to create the final interior buffer

        'Create a unique internal overlay that is active and turned off
        Dim defaultOverlay As Integer = _sis.GetInt(4, 0, "_nDefaultOverlay&")
        Dim newOverlay As Integer = _sis.GetInt(4, 0, "_nOverlay&")
        _sis.CreateInternalOverlay("internal buffer", newOverlay)
        _sis.SetInt(4, 0, "_nDefaultOverlay&", newOverlay)
        ' itemToRestore keeps the original polygon so it can be reopened in the Finally block.
        ' itemCopy is the working copy that is outlined and buffered.
        _sis.AddToList("createInteriorBufferLocus-itemToRestore")
        _sis.AddToList("createInteriorBufferLocus-itemCopy")
        Try
            'save area of item
            Dim areaBefore As Double = _sis.GetFlt(0, 0, "_area#")
            'copy and remove any holes in item
            _sis.CopyListItems("createInteriorBufferLocus-itemCopy")
            _sis.OpenList("createInteriorBufferLocus-itemCopy", 0)
            _sis.DeselectAll()
            _sis.SelectItem()
            _sis.DoCommand("AComBoundary")
            _sis.CreateListFromSelection("createInteriorBufferLocus-unfilled")

            Dim OutwardMiterSize As Double = 0.1
            ' The miter size is a tenth of the margin when the margin is above 1 m, otherwise 0.1.
            ' A 5 m margin gives 0.5.
            If margin > 1 Then OutwardMiterSize = margin / 10
            _sis.CreateBufferFromItems("createInteriorBufferLocus-unfilled", margin, OutwardMiterSize)
            _sis.AddToList("createInteriorBufferLocus-buffer")
            _sis.CombineLists("createInteriorBufferLocus-buffer", "createInteriorBufferLocus-itemToRestore", "createInteriorBufferLocus-buffer", 2)
            ' Works on the buffer and original polygon that the previous line gathered into one
            ' list. The result is read as the current item for the area check.
            _sis.CreateBoolean("createInteriorBufferLocus-buffer", 4)
            _sis.EmptyList("createInteriorBufferLocus-unfilled") 'clear list to receive buffer from item reduced by margin
            _sis.EmptyList("createInteriorBufferLocus-buffer")
            _sis.EmptyList("createInteriorBufferLocus-itemCopy")
            Dim currentArea As Double = areaBefore
            'get area of boolean polygons
            Try
                currentArea = _sis.GetFlt(0, 0, "_area#")
            Catch ex As Exception
                'a sliver was created and boolean failed
                OK = False
            End Try
            ' A usable interior buffer must have a strictly smaller area than the original
            ' polygon. An equal or larger area means the margin did not shrink it. Reading the
            ' area throws when the boolean leaves only a sliver.
            If currentArea < areaBefore Then
                _sis.CreateLocusFromItem(locusName, geomTest, geomMode)
            Else
                'cannot create interior buffer with this margin
                OK = False
            End If

        Catch ex As Exception
            OK = False
            Loader.topMostMsgBox("Error creating interior buffer" & vbCrLf & ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If defaultOverlay <> -1 Then _sis.SetInt(4, 0, "_nDefaultOverlay&", defaultOverlay)
            ' The temporary overlay holding the copy and buffer is removed whatever the outcome,
            ' after the default overlay is put back.
            _sis.RemoveOverlay(newOverlay)
            ' Reopening the original polygon before emptying its list leaves the caller with the
            ' same current item it passed in.
            _sis.OpenList("createInteriorBufferLocus-itemToRestore", 0)
            _sis.EmptyList("createInteriorBufferLocus-itemToRestore")

        End Try
        Return OK

    End Function

End Class
