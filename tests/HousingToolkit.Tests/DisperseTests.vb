Imports NetTopologySuite.Geometries

''' <summary>
''' Drives the Disperse Points wizard page by page through form handlers queued before the press,
''' and checks where the moved points end up, what is refused and what the profile remembers.
''' </summary>
Public Class DisperseTests
    ''' <summary>A square whose first vertex lies far from its centroid (20, 20), and a smaller one.</summary>
    Private Const Blocks As String = "{ 'name': 'Blocks', 'status': 2, 'items': [ { 'wkt': 'POLYGON((0 0,40 0,40 40,0 40,0 0))' }, { 'wkt': 'POLYGON((60 0,80 0,80 20,60 20,60 0))' } ] }"
    Private Const Residents As String = "{ 'name': 'Residents', 'status': 2, 'columns': [ { 'formula': 'Name$' }, { 'formula': 'DispX#' }, { 'formula': 'DispY#' } ], 'items': [
        { 'wkt': 'POINT(5 5)', 'Name$': 'Ann' }, { 'wkt': 'POINT(30 30)', 'Name$': 'Bob' }, { 'wkt': 'POINT(10 35)', 'Name$': 'Cat' },
        { 'wkt': 'POINT(100 100)', 'Name$': 'Dan' }, { 'wkt': 'POINT(102 100)', 'Name$': 'Eve' }, { 'wkt': 'POINT(104 100)', 'Name$': 'Fay' },
        { 'wkt': 'POINT(100 104)', 'Name$': 'Gus' }, { 'wkt': 'POINT(102 104)', 'Name$': 'Hal' }, { 'wkt': 'POINT(104 104)', 'Name$': 'Ivy' } ] }"

    Private Shared Function Start(selection As String) As Host
        ' Overlays are indexed 0 Blocks, 1 Residents, 2 the outlines, as the selection pairs and
        ' Items(1) below use them; the remembered point overlay makes Residents the source of
        ' points.
        Dim host As New Host(Blocks & "," & Residents & "," & Host.Outlines, 2, selection)
        host.Map.Profile("HousingToolKit::Disperse::PointOverlay$") = "Residents"
        Return host
    End Function

    Private Shared Function WizardButton(f As FormDispersePoints, name As String) As Button
        ' Searches nested controls by name; Single fails the test if the wizard has no such button
        ' or more than one.
        Return CType(f.WizardControl1.Controls.Find(name, True).Single(), Button)
    End Function

    Private Shared Sub NextPage(f As FormDispersePoints)
        WizardButton(f, "NextButton").PerformClick()
    End Sub

    ''' <summary>The radius page: spiral of the radius given, or grid of the spacing given.</summary>
    Private Shared Sub Method(f As FormDispersePoints, grid As Boolean, size As Decimal, Optional margin As Decimal = 1, Optional adjust As Boolean = False)
        f.RadioButtonGrid.Checked = grid
        f.RadioButtonRadius.Checked = Not grid
        If grid Then f.NumericUpDownSpacing.Value = size Else f.NumericUpDownRadius.Value = size
        f.NumericUpDownMargin.Value = margin
        f.CheckBoxAdjustSpacing.Checked = adjust
        NextPage(f)
    End Sub

    Private Shared Sub ToNewOverlay(f As FormDispersePoints)
        f.RadioButtonDisperseNewOverlay.Checked = True
        NextPage(f)
    End Sub

    Private Shared Function Dispersed(host As Host) As List(Of SisItem)
        ' Single fails unless exactly one overlay has this name.
        Return host.Map.Overlays.Single(Function(o) o.Name = "Dispersed Points").Dataset.Items
    End Function

    Private Shared Sub AssertAt(x As Double, y As Double, p As Geometry)
        ' Compared to 9 decimal places, since the positions come from sines and cosines.
        Assert.Equal(x, p.Coordinate.X, 9)
        Assert.Equal(y, p.Coordinate.Y, 9)
    End Sub

    <Fact>
    Public Sub SelectedPointsGoOnRingsAboutTheirCentreInANewOverlay()
        ' Items 3 to 8 of Residents are Dan to Ivy, whose extent 100..104 both ways has centre
        ' (102, 102); with points selected the first handler is already on the radius page,
        ' whereas the polygon tests press Next once first.
        Dim host As Host = Start("[1, 3], [1, 4], [1, 5], [1, 6], [1, 7], [1, 8]")
        host.OnForm(Of FormDispersePoints)(Sub(f) Method(f, False, 3)).OnForm(Of FormDispersePoints)(AddressOf ToNewOverlay)
        host.Press("Disperse Points")
        Dim points As List(Of SisItem) = Dispersed(host)
        ' Five on the 3 m ring about the extent's centre (102, 102) at 0°, 72°, ..., the sixth at the centre.
        For i As Integer = 0 To 4
            ' For i = 1 this is (102 + 3 cos 72°, 102 + 3 sin 72°) ≈ (102.927, 104.853).
            AssertAt(102 + 3 * Math.Cos(i * 2 * Math.PI / 5), 102 + 3 * Math.Sin(i * 2 * Math.PI / 5), points(i).Geom)
        Next
        AssertAt(102, 102, points(5).Geom)
        Assert.Equal({"Dan", "Eve", "Fay", "Gus", "Hal", "Ivy"}, points.Select(Function(p) p.Props("Name$")))
        ' Residents still holds all nine points; the dispersed ones go only to the new overlay.
        Assert.Equal(9, host.Items(1).Count)
    End Sub

    <Fact>
    Public Sub PointsInASelectedPolygonGoAboutItsCentroid()
        ' [0, 0] selects the 40 m block, which contains Ann, Bob and Cat.
        Dim host As Host = Start("[0, 0]")
        host.OnForm(Of FormDispersePoints)(AddressOf NextPage).OnForm(Of FormDispersePoints)(Sub(f) Method(f, False, 3)).OnForm(Of FormDispersePoints)(AddressOf ToNewOverlay)
        host.Press("Disperse Points")
        Dim points As List(Of SisItem) = Dispersed(host)
        Assert.Equal({"Ann", "Bob", "Cat"}, points.Select(Function(p) p.Props("Name$")))
        ' Each lands 3 m from the centroid (20, 20), not from the first vertex (0, 0).
        Assert.All(points, Sub(p) Assert.Equal(3, p.Geom.Distance(New Point(20, 20)), 9))
    End Sub

    <Fact>
    Public Sub GridDispersalReducesTheChosenSpacingUntilAllPointsFit()
        ' [0, 1] selects the 20 m block at 60..80 × 0..20; the 21 points added below lie 0.5 m
        ' apart along y = 10 from x 65 to 75.
        Dim host As Host = Start("[0, 1]")
        For i As Integer = 0 To 20
            host.Map.AddItem(host.Map.Overlays(1).Dataset, New Point(65 + i * 0.5, 10))
        Next
        ' Grid at 3 m spacing with a 4 m margin and spacing adjustment on.
        host.OnForm(Of FormDispersePoints)(AddressOf NextPage).OnForm(Of FormDispersePoints)(Sub(f) Method(f, True, 3, 4, True)).OnForm(Of FormDispersePoints)(AddressOf ToNewOverlay)
        host.Press("Disperse Points")
        Dim points As List(Of SisItem) = Dispersed(host)
        Assert.Equal(21, points.Count)
        ' The envelope x 64..76, y 4..16 is the block shrunk by the 4 m margin on every side.
        Assert.All(points, Sub(p) Assert.True(New Envelope(64, 76, 4, 16).Contains(p.Geom.Coordinate)))
        ' 3 m fits 16 of the 21 points inside the 4 m margin; 3 × 0.873 fits 16 again; 3 × 16/21 = 2.286 m
        ' fits 25. Compounding the spacing instead would give 2.619 × 0.762 = 1.995 m.
        Dim nearest As Double = points.SelectMany(Function(a) points.Where(Function(b) b IsNot a).Select(Function(b) a.Geom.Distance(b.Geom))).Min()
        ' 48 / 21 ≈ 2.2857 is the 3 × 16/21 spacing derived above.
        Assert.Equal(48 / 21, nearest, 9)

        ' Without reducing the spacing, a grid of fewer positions than points can't be set out.
        ' (Making the interior buffer left the selection on an outline that went with its overlay.)
        host.Map.Selection.Add(host.Items(0)(1))
        ' A 10 m spacing without adjustment in the 12 m square interior; the last page is left as
        ' it is and Next pressed.
        host.OnForm(Of FormDispersePoints)(AddressOf NextPage).OnForm(Of FormDispersePoints)(Sub(f) Method(f, True, 10, 4)).OnForm(Of FormDispersePoints)(AddressOf NextPage)
        host.Press("Disperse Points")
        Assert.Equal({"Unable to set out grid at this spacing" & vbCrLf & vbCrLf}, host.Messages)
        ' The failed run adds nothing: the dispersed overlay still has the first run's 21 points.
        Assert.Equal(21, Dispersed(host).Count)
    End Sub

    <Fact>
    Public Sub DisperseAllPointsUpdatesTheColumnsOfEveryPolygonsPointsAndRemembersTheChoices()
        ' No selection is passed, the remembered polygon overlay is Residents, a point overlay,
        ' and no point overlay is remembered.
        Dim host As New Host(Blocks & "," & Residents & "," & Host.Outlines, 2)
        host.Map.Profile("HousingToolKit::Disperse::PolygonOverlay$") = "Residents"
        Dim shown As New List(Of String)
        ' Queues a handler for the next PickOverlayDialog that records which overlay it shows
        ' selected, then picks the one given and presses OK.
        Dim pick = Sub(name As String) host.OnForm(Of PickOverlayDialog)(
            Sub(d)
                shown.Add(d.ListBoxOverlays.SelectedItem)
                d.ListBoxOverlays.SelectedItem = name
                d.ButtonOK.PerformClick()
            End Sub)
        ' The remembered polygon overlay lets Next on; "..." shows it picked and replaces it.
        host.OnForm(Of FormDispersePoints)(
            Sub(f)
                Assert.True(WizardButton(f, "NextButton").Enabled)
                f.ButtonBrowsePolygonOverlay.PerformClick()
                NextPage(f)
            End Sub)
        pick("Blocks")
        host.OnForm(Of FormDispersePoints)(
            Sub(f)
                ' With no point overlay remembered, Next stays off until one is browsed for.
                Assert.False(WizardButton(f, "NextButton").Enabled)
                f.ButtonBrowsePointsOverlay.PerformClick()
                NextPage(f)
            End Sub)
        pick("Residents")
        host.OnForm(Of FormDispersePoints)(Sub(f) Method(f, False, 3)).OnForm(Of FormDispersePoints)(
            Sub(f)
                f.RadioButtonDisperseUpdateColumns.Checked = True
                f.ComboBoxXcolumn.SelectedItem = "DispX#"
                f.ComboBoxYcolumn.SelectedItem = "DispY#"
                NextPage(f)
            End Sub)
        host.Press("Disperse All Points")
        ' The first dialog showed the remembered Residents; the second had nothing selected.
        Assert.Equal({"Residents", Nothing}, shown)
        ' Updating columns adds no overlay: still Blocks, Residents and the outlines.
        Assert.Equal(3, host.Map.Overlays.Count)
        For Each p As SisItem In host.Items(1).Take(3)
            Assert.Equal(3, New Point(CDbl(p.Props("DispX#")), CDbl(p.Props("DispY#"))).Distance(New Point(20, 20)), 9)
        Next
        ' Dan, at (100, 100), lies in neither block, so his columns stay unset.
        Assert.False(host.Items(1)(3).Props.ContainsKey("DispX#"))
        Assert.Equal({"Blocks", "Residents", "DispX#", "DispY#"},
                     {"PolygonOverlay$", "PointOverlay$", "Xcolumn$", "Ycolumn$"}.Select(Function(k) host.Map.Profile("HousingToolKit::Disperse::" & k)))
    End Sub

    <Fact>
    Public Sub MixedSelectionsAndMissingColumnsAreRefused()
        Dim host As Host = Start("[0, 0], [1, 0]")
        host.Press("Disperse Points")
        ' A polygon and a point selected together are refused before any form shows, with exactly
        ' one message.
        Assert.Equal({"Only points or polygons must be selected"}, host.Messages)

        host = Start("[0, 0]")
        host.OnForm(Of FormDispersePoints)(AddressOf NextPage).OnForm(Of FormDispersePoints)(Sub(f) Method(f, False, 3)).OnForm(Of FormDispersePoints)(
            Sub(f)
                f.RadioButtonDisperseUpdateColumns.Checked = True
                f.ComboBoxXcolumn.SelectedItem = "DispX#"
                NextPage(f)
                ' Next with only an X column chosen leaves the wizard open, so the test cancels
                ' it.
                Assert.True(f.Visible)
                WizardButton(f, "CancelButton").PerformClick()
            End Sub)
        host.Press("Disperse Points")
        Assert.Equal({"An X and a Y column must be selected"}, host.Messages)
        ' Ann, the first resident, got no DispX# from the refused run.
        Assert.False(host.Items(1)(0).Props.ContainsKey("DispX#"))
    End Sub
End Class
