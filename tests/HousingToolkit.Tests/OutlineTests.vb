''' <summary>
''' Checks the outline commands. Each one must write a red Area item (Loader's boundary pen and
''' brush) into the editable default overlay. Auto Outline copies the selected plot, Auto Outline
''' with Attributes also takes values typed into the schema dialog, and Property Outline builds the
''' area from map clicks. AssertOutline holds the style check they all share.
''' </summary>
Public Class OutlineTests
    Private Shared Sub AssertOutline(item As SisItem)
        Assert.Equal("Area", item.Cls)
        Assert.Equal(Loader.BOUNDARY_PEN, item.Props("_pen$"))
        Assert.Equal(Loader.BOUNDARY_BRUSH, item.Props("_brush$"))
    End Sub

    <Fact>
    Public Sub AutoOutlineCopiesTheSelectedAreaIntoTheDefaultOverlayInRed()
        Dim host As New Host(Host.Plots & "," & Host.Outlines, selection:="[0, 1]")
        ' Selection [0, 1] means overlay 0, item 1, which is the 2 High St plot.
        Dim source As SisItem = host.Items(0)(1)
        host.Press("Auto Outline")
        Dim copy As SisItem = host.Items(1).Single()
        AssertOutline(copy)
        Assert.True(copy.Geom.EqualsExact(source.Geom))
        Assert.Equal("2 High St", copy.Props("Address$"))
        ' The red pen goes only on the copy, and the source plot gets no _pen$ of its own.
        Assert.False(source.Props.ContainsKey("_pen$"))
        Assert.Equal({copy}, host.Map.Selection)

        ' The context menu runs the same outline.
        host.Map.Selection(0) = source
        host.Press(host.App.ContextMenu.Menuitems(0))
        Assert.Equal(2, host.Items(1).Count)
        AssertOutline(host.Items(1)(1))
    End Sub

    <Fact>
    Public Sub AutoOutlineWithoutAnEditableDefaultOverlayShowsTheError()
        ' The default overlay 0 is Plots, which the message reports as not editable; Host reads
        ' the message box, and Plots keeps its four items.
        Dim host As New Host(Host.Plots & "," & Host.Outlines, defaultOverlay:=0, selection:="[0, 1]")
        host.Press("Auto Outline")
        Assert.Equal({"There is no editable default overlay"}, host.Messages)
        Assert.Equal(4, host.Items(0).Count)
    End Sub

    <Fact>
    Public Sub AutoOutlineWithAttributesPutsTheTypedValuesOnTheOutline()
        Dim host As New Host(Host.Plots & "," & Host.Outlines, selection:="[0, 0]")
        host.OnForm(Of SchemaDialog)(
            Sub(d)
                ' Rows 0 and 1 are Outlines' first two columns, Address$ and Rooms&; the text "4"
                ' must arrive as the integer 4.
                d.DataGridViewAttributes.Rows(0).Cells(1).Value = "1a High St"
                d.DataGridViewAttributes.Rows(1).Cells(1).Value = "4"
                d.ButtonOK.PerformClick()
            End Sub)
        host.Press("Auto Outline with Attributes")
        Dim copy As SisItem = host.Items(1).Single()
        AssertOutline(copy)
        Assert.Equal("1a High St", copy.Props("Address$"))
        Assert.Equal(4, copy.Props("Rooms&"))
        ' The typed values go only on the copy, and the source plot still reads 1 High St.
        Assert.Equal("1 High St", host.Items(0)(0).Props("Address$"))
    End Sub

    <Fact>
    Public Sub PropertyOutlineMakesARedAreaFromTheClicksThenAsksForAttributes()
        Dim host As New Host(Host.Plots & "," & Host.Outlines)
        ' Two clicks are too few: no area, and the triggers go, so the button works again.
        host.Clicks(0, 0, 10, 0)
        host.Press("Property Outline")
        Assert.Empty(host.Items(1))
        Assert.False(host.App.HasTrigger("AComAreaEx::End"))

        ' The four clicks are the corners of a 10 by 10 square, so the area is 10 × 10 = 100.
        host.Clicks(0, 0, 10, 0, 10, 10, 0, 10)
        host.OnForm(Of SchemaDialog)(
            Sub(d)
                d.DataGridViewAttributes.Rows(0).Cells(1).Value = "Plot 7"
                d.ButtonOK.PerformClick()
            End Sub)
        host.Press("Property Outline")
        Dim area As SisItem = host.Items(1).Single()
        AssertOutline(area)
        Assert.Equal(100, area.Geom.Area)
        Assert.Equal("Plot 7", area.Props("Address$"))
        Assert.False(host.App.HasTrigger("AComAreaEx::KeyEnter"))
    End Sub
End Class
