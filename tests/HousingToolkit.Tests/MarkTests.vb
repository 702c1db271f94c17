Imports NetTopologySuite.Geometries

Public Class MarkTests
    <Fact>
    Public Sub TMarkPlacesTeesWhileTheySnapAndTakesTheOverlaysOwnScale()
        Dim host As New Host(Host.Plots & "," & Host.Outlines)
        ' A value of -1 turns the overlay's scale override on, so T Mark must take the overlay's
        ' own _scale# of 500 and not the scale it uses when the override is 0.
        host.Map.Overlays(1).Props("_bScaleOverride&") = -1
        host.Map.Overlays(1).Props("_scale#") = 500.0
        ' Two clicks on plot boundaries snap, so another tee follows each; the third is away from everything.
        host.Clicks(20, 5, 40, 10, 100, 100)
        host.Press("T Mark")
        Assert.Equal(500.0, host.Map.Bag(4)("_viewScale#"))
        Dim tees As List(Of SisItem) = host.Items(1)
        ' Each of the three clicks gives exactly one tee, placed at the clicked point and in click
        ' order.
        Assert.All(tees, Sub(t) Assert.Equal({"Group", "Boundary Tee"}, {t.Cls, t.Props("_symbol$")}))
        Assert.Equal({New Coordinate(20, 5), New Coordinate(40, 10), New Coordinate(100, 100)}, tees.Select(Function(t) t.Geom.Coordinate))
        ' Once the clicks run out, the placing loop has to remove both its End and Snap triggers.
        Assert.False(host.App.HasTrigger("AComPlaceGroup::End"))
        Assert.False(host.App.HasTrigger("AComPlaceGroup::Snap"))

        ' Without the override the dataset's scale is used; no click places nothing and ends the loop.
        host.Map.Overlays(1).Props("_bScaleOverride&") = 0
        host.Press("T Mark")
        ' With the override at 0, the view scale is 1000 and no longer the 500 set on the overlay.
        Assert.Equal(1000.0, host.Map.Bag(4)("_viewScale#"))
        ' There are still three tees because no clicks were queued for the second press, so it
        ' placed nothing.
        Assert.Equal(3, host.Items(1).Count)
        Assert.False(host.App.HasTrigger("AComPlaceGroup::End"))
    End Sub

    <Fact>
    Public Sub DimensionDistanceDimensionsBetweenTwoClicks()
        Dim host As New Host(Host.Plots & "," & Host.Outlines)
        ' The run from (0,0) to (30,40) is a 3-4-5 triangle scaled by ten, so _length# is √(30² +
        ' 40²) = 50.
        host.Clicks(0, 0, 30, 40)
        host.Press("Dimension Distance")
        Dim dimension As SisItem = host.Items(1).Single()
        Assert.Equal("DimDistance", dimension.Cls)
        Assert.Equal({New Coordinate(0, 0), New Coordinate(30, 40)}, dimension.Geom.Coordinates)
        Assert.Equal(50.0, dimension.Props("_length#"))
    End Sub

    <Fact>
    Public Sub DimensionChainRunsAlongTheClickedAxesThenPutsThemBack()
        Dim host As New Host(Host.Plots & "," & Host.Outlines)
        ' The _places& value of 2 set in Map.Bag(16) has to reach the chain's own _places&
        ' property, which is checked below.
        host.Map.Bag(16)("_places&") = 2
        ' No first click: nothing is drawn and the button is free to run again.
        host.Press("Dimension Chain")
        Assert.Empty(host.Items(1))

        ' The first two clicks, (0,0) and (1,1), set the axes with origin (0,0) and angle
        ' atan2(1,1) = π/4; the remaining three, (0,0), (10,10) and (25,25), become the chain's
        ' three points.
        host.Clicks(0, 0, 1, 1, 0, 0, 10, 10, 25, 25)
        host.Press("Dimension Chain")
        Dim chain As SisItem = host.Items(1).Single()
        Assert.Equal("DimChain", chain.Cls)
        Assert.Equal(3, chain.Geom.NumPoints)
        Assert.Equal(Math.PI / 4, CDbl(chain.Props("_angle#")), 12)
        Assert.Equal(2, chain.Props("_places&"))
        ' After the command ends, the axes are back at angle 0 and origin (0,0).
        Assert.Equal(0.0, host.Map.AxesAngle)
        Assert.Equal(New Coordinate(0, 0), host.Map.AxesOrigin)
        Assert.False(host.App.HasTrigger("AComDimChain::End"))
        Assert.False(host.App.HasTrigger("AComDimChain::KeyEnter"))
        Assert.False(host.App.HasTrigger("AComDimChain::DblClick"))
    End Sub
End Class
