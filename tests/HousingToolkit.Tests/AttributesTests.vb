''' <summary>
''' Checks that Housing Attributes shows the selected square's columns in a SchemaDialog and writes
''' the typed edits back only on OK. The Homes overlay has one 10 × 10 square carrying Address$,
''' Rooms&amp;, Rent# and _pen$, under the columns Address$, Rooms&amp;, Rent#, Area (_area#) and
''' Pen (_pen$). Edit records the grid before changing it, so each test sees the original values and
''' then what OK or Cancel left on the item.
''' </summary>
Public Class AttributesTests
    Private Const Homes As String = "{ 'name': 'Homes', 'status': 3, 'columns': [ { 'formula': 'Address$' }, { 'formula': 'Rooms&' }, { 'formula': 'Rent#' },
        { 'description': 'Area', 'formula': '_area#' }, { 'description': 'Pen', 'formula': '_pen$' } ],
        'items': [ { 'wkt': 'POLYGON((0 0,10 0,10 10,0 10,0 0))', 'Address$': '1 High St', 'Rooms&': 3, 'Rent#': 450.5, '_pen$': 'P_SOLID' } ] }"

    Private Shared Function Edit(d As SchemaDialog, ok As Boolean) As String()
        Dim rows As DataGridViewRowCollection = d.DataGridViewAttributes.Rows
        ' Each row is read as "first cell=second cell", marked when the row is read-only; with the
        ' 10 × 10 square the Area row reads 100.
        Dim shown As String() = rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value & "=" & r.Cells(1).Value & If(r.ReadOnly, " (read-only)", ""))).ToArray()
        ' Rows follow the overlay's column order: 0 Address$, 1 Rooms&, 2 Rent#, 3 Area (left
        ' alone, being read-only), 4 Pen.
        rows(0).Cells(1).Value = "2 Low Rd"
        rows(1).Cells(1).Value = "4"
        rows(2).Cells(1).Value = "500.25"
        rows(4).Cells(1).Value = "P_DASH"
        If ok Then d.ButtonOK.PerformClick() Else d.ButtonCancel.PerformClick()
        Return shown
    End Function

    <Fact>
    Public Sub HousingAttributesListsTheSchemaAndWritesTheEditedValuesOnOK()
        Dim host As New Host(Homes, 0, "[0, 0]")
        Dim shown As String() = Nothing
        host.OnForm(Of SchemaDialog)(Sub(d) shown = Edit(d, True))
        host.Press("Housing Attributes")
        ' Numbers show as Str gives them; an underscore formula is editable only when listed in _properties_edit$.
        Assert.Equal({"Address$=1 High St", "Rooms&= 3", "Rent#= 450.5", "Area= 100 (read-only)", "Pen=P_SOLID"}, shown)
        Dim item As SisItem = host.Items(0)(0)
        Assert.Equal("2 Low Rd", item.Props("Address$"))
        ' The text "4" and "500.25" come back as Integer and Double, the types their names'
        ' suffixes give.
        Assert.Equal(4, item.Props("Rooms&"))
        Assert.Equal(500.25, item.Props("Rent#"))
        Assert.Equal("P_DASH", item.Props("_pen$"))
        Assert.False(item.Props.ContainsKey("_area#"))
    End Sub

    <Fact>
    Public Sub HousingAttributesCancelWritesNothing()
        Dim host As New Host(Homes, 0, "[0, 0]")
        host.OnForm(Of SchemaDialog)(Sub(d) Edit(d, False))
        host.Press("Housing Attributes")
        Dim item As SisItem = host.Items(0)(0)
        ' Values come in the order Parse added them, and the invariant culture writes 450.5 with a
        ' point under any culture.
        Assert.Equal({"1 High St", "3", "450.5", "P_SOLID"}, item.Props.Values.Select(Function(v) Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)))
    End Sub
End Class
