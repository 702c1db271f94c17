' Stand-in for the GisLink Desktop of Cadcorp SIS: the members that the add-in calls, doing their
' work on the application's in-memory map. After Dispose every call throws ObjectDisposedException.

Public Class Desktop
    Implements IDisposable

    Private ReadOnly _app As SisApplication
    Private _disposed As Boolean
    ''' <summary>The Group that CreatePoint fills between CreateGroup and the next UpdateItem.</summary>
    Private _group As SisItem

    Friend Sub New(app As SisApplication)
        _app = app
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _disposed = True
    End Sub

    Private Function Map() As SisMap
        If _disposed Then Throw New ObjectDisposedException("Desktop")
        Return _app.Map
    End Function

    Private Function CurrentItem() As SisItem
        If Map.Current Is Nothing Then Throw New InvalidOperationException("There is no open item")
        Return Map.Current
    End Function

    Private Shared Function Lookup(bag As Dictionary(Of String, Object), name As String) As Object
        If Not bag.ContainsKey(name) Then Throw New ArgumentException("Unknown property " & name)
        Return bag(name)
    End Function

    Private Function ItemValue(item As SisItem, name As String) As Object
        Select Case name
            Case "_class$" : Return item.Cls
            Case "_ox#" : Return item.Geom.Coordinate.X
            Case "_oy#" : Return item.Geom.Coordinate.Y
            Case "_area#" : Return item.Geom.Area
            Case "_centroidx#" : Return item.Geom.Centroid.X
            Case "_centroidy#" : Return item.Geom.Centroid.Y
            Case "_attributes$" : Return String.Join(" ", item.Props.Keys.Where(Function(k) Not k.StartsWith("_")))
            Case "_properties_edit$" : Return "_pen$ _brush$ _places& "
        End Select
        Return Lookup(item.Props, name)
    End Function

    Private Function GetValue(type As Integer, index As Integer, name As String) As Object
        Dim m As SisMap = Map()
        Select Case type
            Case 0
                Return ItemValue(CurrentItem(), name)
            Case 4
                If name = "_nOverlay&" Then Return m.Overlays.Count
                If name = "_nDefaultOverlay&" Then Return m.Overlays.IndexOf(m.DefaultOverlay)
            Case 5
                If name = "_nDataset&" Then Return m.DatasetNo(m.Overlays(index).Dataset)
                Return Lookup(m.Overlays(index).Props, name)
            Case 6
                Return Lookup(m.Datasets(index - 1).Props, name)
            Case 8
                If name = "_name$" Then Return m.Nols(index)
            Case 11
                If name = "_nColumns&" Then Return m.LoadedSchema.Count
            Case 12
                If name = "_description$" Then Return m.LoadedSchema(index).Description
                If name = "_formula$" Then Return m.LoadedSchema(index).Formula
        End Select
        Return Lookup(m.Bag(type), name)
    End Function

    ''' <summary>Writes at once; UpdateItem has nothing more to commit for a plain item.</summary>
    Private Sub SetValue(type As Integer, index As Integer, name As String, value As Object)
        Dim m As SisMap = Map()
        Select Case type
            Case 0
                CurrentItem().Props(name) = value
            Case 4
                If name = "_nDefaultOverlay&" Then
                    m.DefaultOverlay = If(CInt(value) < 0, Nothing, m.Overlays(CInt(value)))
                Else
                    m.Bag(4)(name) = value
                End If
            Case 5
                m.Overlays(index).Props(name) = value
            Case 6
                m.Datasets(index - 1).Props(name) = value
            Case Else
                m.Bag(type)(name) = value
        End Select
    End Sub

    Public Function GetInt(type As Integer, index As Integer, name As String) As Integer
        Return Convert.ToInt32(GetValue(type, index, name), CultureInfo.InvariantCulture)
    End Function

    Public Function GetFlt(type As Integer, index As Integer, name As String) As Double
        Return Convert.ToDouble(GetValue(type, index, name), CultureInfo.InvariantCulture)
    End Function

    Public Function GetStr(type As Integer, index As Integer, name As String) As String
        Return Convert.ToString(GetValue(type, index, name), CultureInfo.InvariantCulture)
    End Function

    Public Function GetProperty(type As Integer, index As Integer, name As String) As Object
        Return GetValue(type, index, name)
    End Function

    Public Sub SetInt(type As Integer, index As Integer, name As String, value As Integer)
        SetValue(type, index, name, value)
    End Sub

    Public Sub SetFlt(type As Integer, index As Integer, name As String, value As Double)
        SetValue(type, index, name, value)
    End Sub

    Public Sub SetStr(type As Integer, index As Integer, name As String, value As String)
        SetValue(type, index, name, value)
    End Sub

    Public Sub SetProperty(type As Integer, index As Integer, name As String, value As Object)
        SetValue(type, index, name, value)
    End Sub

    ''' <summary>The formula names a property; Flt and Int need a value of that number type.</summary>
    Public Function Evaluate(type As Integer, index As Integer, formula As String) As Object
        ' Unlike SIS, which evaluates the formula as an expression, this stub only looks the
        ' formula up as one property name, so anything with operators or functions fails with
        ' ArgumentException as an unknown property.
        Return GetValue(type, index, formula)
    End Function

    Public Function EvaluateFlt(type As Integer, index As Integer, formula As String) As Double
        Dim value As Object = Evaluate(type, index, formula)
        If TypeOf value Is Double Then Return CDbl(value)
        Throw New InvalidCastException(formula & " is not a floating point value")
    End Function

    Public Function EvaluateInt(type As Integer, index As Integer, formula As String) As Integer
        Dim value As Object = Evaluate(type, index, formula)
        If TypeOf value Is Integer Then Return CInt(value)
        Throw New InvalidCastException(formula & " is not an integer value")
    End Function

    Public Function EvaluateStr(type As Integer, index As Integer, formula As String) As String
        Return Convert.ToString(Evaluate(type, index, formula), CultureInfo.InvariantCulture)
    End Function

    ' Items

    Public Sub CreatePoint(x As Double, y As Double, z As Double, symbol As String, a As Double, b As Double)
        Dim m As SisMap = Map()
        Dim point As Point = SisMap.Geo.CreatePoint(New Coordinate(x, y))
        If _group IsNot Nothing Then
            _group.Geom = SisMap.Geo.CreateGeometryCollection(CType(_group.Geom, GeometryCollection).Geometries.Concat({point}).ToArray())
            _group.Props("_symbol$") = symbol
        Else
            m.NewItem(point).Props("_symbol$") = symbol
        End If
    End Sub

    Public Sub RegisterGroupType(name As String)
        Map()  ' nothing is drawn here, so a group type needs no registration
    End Sub

    Public Sub CreateGroup(name As String)
        _group = Map.NewItem(SisMap.Geo.CreateGeometryCollection(), "Group")
    End Sub

    ''' <summary>Commits a group begun by CreateGroup, which the user then places on the map.</summary>
    Public Sub UpdateItem()
        CurrentItem()
        If _group IsNot Nothing Then _app.QueuePlacement(_group)
        _group = Nothing
    End Sub

    Public Function GetDataset() As Integer
        Return Map.DatasetNo(CurrentItem().Dataset)
    End Function

    Public Function FindDatasetOverlay(dataset As Integer, a As Integer, b As Integer) As Integer
        Return Map.Overlays.FindIndex(Function(o) Map.DatasetNo(o.Dataset) = dataset)
    End Function

    Public Sub CreateInternalOverlay(name As String, index As Integer)
        Map.AddOverlay(name, 3, Map.AddDataset("Internal", 1000), index)
    End Sub

    ''' <summary>The overlay goes, and its items leave the selection.</summary>
    Public Sub RemoveOverlay(index As Integer)
        Dim overlay As SisOverlay = Map.Overlays(index)
        Map.Overlays.RemoveAt(index)
        If Map.DefaultOverlay Is overlay Then Map.DefaultOverlay = Nothing
        Map.Selection.RemoveAll(Function(i) i.Dataset Is overlay.Dataset)
    End Sub

    ' Selection and lists

    Public Function GetNumSel() As Integer
        Return Map.Selection.Count
    End Function

    Public Function GetNumSelEx() As Integer
        Return GetNumSel()
    End Function

    Public Sub OpenSel(index As Integer)
        Map.Current = Map.Selection(index)
    End Sub

    Public Sub DeselectAll()
        Map.Selection.Clear()
    End Sub

    Public Sub SelectItem()
        If Not Map.Selection.Contains(CurrentItem()) Then Map.Selection.Add(CurrentItem())
    End Sub

    Public Sub CreateListFromSelection(list As String)
        Map.Lists(list) = New List(Of SisItem)(Map.Selection)
    End Sub

    Public Sub CreateListFromOverlay(overlay As Integer, list As String)
        Map.Lists(list) = New List(Of SisItem)(Map.Overlays(overlay).Dataset.Items)
    End Sub

    Public Sub AddToList(list As String)
        If Not Map.Lists.ContainsKey(list) Then Map.Lists(list) = New List(Of SisItem)
        Map.Lists(list).Add(CurrentItem())
    End Sub

    Public Sub OpenList(list As String, index As Integer)
        Map.Current = Map.Lists(list)(index)
    End Sub

    Public Function GetListSize(list As String) As Integer
        Return If(Map.Lists.ContainsKey(list), Map.Lists(list).Count, 0)
    End Function

    Public Sub EmptyList(list As String)
        If Not Map.Lists.Remove(list) Then Throw New ArgumentException("Unknown list " & list)
    End Sub

    ''' <summary>Copies the items into the default overlay; the list then holds the copies.</summary>
    Public Sub CopyListItems(list As String)
        Map.Lists(list) = Map.Lists(list).Select(Function(i) Map.CopyItem(i)).ToList()
    End Sub

    Public Function GetListExtent(list As String) As String
        Dim extent As New Envelope()
        For Each item As SisItem In Map.Lists(list)
            extent.ExpandToInclude(item.Geom.EnvelopeInternal)
        Next
        Return String.Format(CultureInfo.InvariantCulture, "{0},{1},0,{2},{3},0", extent.MinX, extent.MinY, extent.MaxX, extent.MaxY)
    End Function

    Private Function SplitNumbers(text As String, count As Integer) As Double()
        Map()
        Dim parts As String() = text.Split(","c)
        If parts.Length <> count Then Throw New FormatException("Expected " & count & " numbers in " & text)
        Return parts.Select(Function(p) Double.Parse(p, CultureInfo.CurrentCulture)).ToArray()
    End Function

    Public Function SplitExtent(ByRef x1 As Double, ByRef y1 As Double, ByRef z1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef z2 As Double, extent As String) As Integer
        Dim n As Double() = SplitNumbers(extent, 6)
        x1 = n(0) : y1 = n(1) : z1 = n(2) : x2 = n(3) : y2 = n(4) : z2 = n(5)
        Return TriState.True
    End Function

    Public Function SplitPos(ByRef x As Double, ByRef y As Double, ByRef z As Double, pos As String) As Integer
        Dim n As Double() = SplitNumbers(pos, 3)
        x = n(0) : y = n(1) : z = n(2)
        Return TriState.True
    End Function

    ' Filters, loci, scans and geometry

    Public Sub CreateClassTreeFilter(name As String, classes As String)
        Map.Filters(name) = classes
    End Sub

    ''' <summary>
    ''' The test and mode arguments are ignored here: the locus is just the current item's geometry,
    ''' and scans keep every item that intersects it, whereas SIS applies the spatial test that
    ''' these arguments choose.
    ''' </summary>
    Public Sub CreateLocusFromItem(name As String, test As Integer, mode As Integer)
        Map.Loci(name) = CurrentItem().Geom
    End Sub

    ''' <summary>
    ''' A filter's tokens apply in order ("-Item +Point": every class out, then points in); an item
    ''' passes a locus when it intersects it. "" stands for no filter or no locus.
    ''' </summary>
    Private Function Passes(item As SisItem, filter As String, locus As String) As Boolean
        If filter <> "" Then
            Dim inside As Boolean = False
            For Each token As String In Map.Filters(filter).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                If token.Substring(1) = "Item" OrElse token.Substring(1) = item.Cls Then inside = token.StartsWith("+")
            Next
            If Not inside Then Return False
        End If
        Return locus = "" OrElse Map.Loci(locus).Intersects(item.Geom)
    End Function

    Private Function Scan(list As String, items As List(Of SisItem), filter As String, locus As String) As Integer
        Map.Lists(list) = items.Where(Function(i) Passes(i, filter, locus)).ToList()
        Return Map.Lists(list).Count
    End Function

    Public Function ScanOverlay(list As String, overlay As Integer, filter As String, locus As String) As Integer
        Return Scan(list, Map.Overlays(overlay).Dataset.Items, filter, locus)
    End Function

    Public Function ScanList(list As String, source As String, filter As String, locus As String) As Integer
        Return Scan(list, Map.Lists(source), filter, locus)
    End Function

    ''' <summary>Operation 2 gives a then the items of b not in a; 4 gives a less b.</summary>
    Public Sub CombineLists(result As String, a As String, b As String, operation As Integer)
        Dim listA As List(Of SisItem) = Map.Lists(a)
        Dim listB As List(Of SisItem) = Map.Lists(b)
        Select Case operation
            Case 2 : Map.Lists(result) = listA.Concat(listB.Except(listA)).ToList()
            Case 4 : Map.Lists(result) = listA.Except(listB).ToList()
            Case Else : Throw New NotSupportedException("CombineLists operation " & operation)
        End Select
    End Sub

    ''' <summary>
    ''' Operation 4: the first item's area less the others', as a new current item in the default
    ''' overlay. An empty result creates nothing and leaves no current item.
    ''' </summary>
    Public Sub CreateBoolean(list As String, operation As Integer)
        If operation <> 4 Then Throw New NotSupportedException("CreateBoolean operation " & operation)
        Dim items As List(Of SisItem) = Map.Lists(list)
        Dim result As Geometry = items(0).Geom
        For Each other As SisItem In items.Skip(1)
            result = result.Difference(other.Geom)
        Next
        Map.Current = Nothing
        If Not result.IsEmpty Then Map.NewItem(result)
    End Sub

    Public Sub CreateBufferFromItems(list As String, distance As Double, miter As Double)
        Map.NewItem(Map.Lists(list).Select(Function(i) i.Geom.Buffer(distance)).Aggregate(Function(u, g) u.Union(g)))
    End Sub

    ''' <summary>
    ''' AComBoundary outlines each selected area with a line of its outer ring(s) in the default
    ''' overlay and selects those lines. Map-click commands are queued for the host to run once the
    ''' handler has returned.
    ''' </summary>
    Public Sub DoCommand(command As String)
        Dim m As SisMap = Map()
        Select Case command
            Case "AComBoundary"
                Dim lines As List(Of SisItem) = m.Selection.Where(Function(i) i.Cls = "Area" OrElse i.Cls = "MultiArea").Select(
                    Function(i) m.NewItem(SisMap.Geo.CreateMultiLineString(Enumerable.Range(0, i.Geom.NumGeometries).Select(
                        Function(n) SisMap.Geo.CreateLineString(CType(i.Geom.GetGeometryN(n), Polygon).ExteriorRing.Coordinates)).ToArray()), "Line")).ToList()
                m.Selection.Clear()
                m.Selection.AddRange(lines)
            Case "AComSelectSlide"
            Case Else
                _app.QueueCommand(command)
        End Select
    End Sub

    Public Sub Redraw(mode As Integer)
        Map()  ' there is no renderer to redraw
    End Sub

    ' Schemas

    Public Sub GetOverlaySchema(overlay As Integer, name As String)
        Map.Schemas(name) = New List(Of SisColumn)(Map.Overlays(overlay).Columns)
    End Sub

    Public Sub SetOverlaySchema(overlay As Integer, name As String)
        Map.Overlays(overlay).Columns = New List(Of SisColumn)(Map.Schemas(name))
    End Sub

    Public Sub LoadSchema(name As String)
        Map.LoadedSchema = Map.Schemas(name)
    End Sub

    ' Profile, NOLs, axes and map clicks

    Public Function GetProfileStr(key As String, defaultValue As String) As String
        Return If(Map.Profile.ContainsKey(key), Map.Profile(key), defaultValue)
    End Function

    Public Sub SetProfileStr(key As String, value As String)
        Map.Profile(key) = value
    End Sub

    Public Function GetNumNol() As Integer
        Return Map.Nols.Count
    End Function

    Public Sub NolInsert(path As String, position As Integer, flag As Integer)
        Map.Nols.Insert(position, path)
    End Sub

    Public Sub MoveAxes(x As Double, y As Double, z As Double)
        Map.AxesOrigin = New Coordinate(x, y)
    End Sub

    ''' <summary>The angle is in radians, anticlockwise.</summary>
    Public Sub SetAxesAngle(angle As Double)
        Map.AxesAngle = angle
    End Sub

    Public Sub SetAxesNormal()
        Map.AxesOrigin = New Coordinate(0, 0)
        Map.AxesAngle = 0
    End Sub

    ''' <summary>Takes the user's next map click; 0 when there is none.</summary>
    Public Function GetPosEx(ByRef x As Double, ByRef y As Double, ByRef z As Double) As Integer
        If Map.Clicks.Count = 0 Then Return 0
        Dim click As Coordinate = Map.Clicks.Dequeue()
        x = click.X : y = click.Y : z = 0
        Return 1
    End Function

    ''' <summary>
    ''' PickOverlay: a list of the overlays of at least the definition's Status, with Current
    ''' preselected. Returns {"PickedOverlay":"index"}; Cancel throws.
    ''' </summary>
    Public Function ShowUI(name As String, definition As String) As String
        If name <> "PickOverlay" Then Throw New NotSupportedException("ShowUI " & name)
        Dim d As JObject = JObject.Parse(definition)
        Using dialog As New PickOverlayDialog
            dialog.Text = d.Value(Of String)("Title")
            Dim indices As New List(Of Integer)
            For i As Integer = 0 To Map.Overlays.Count - 1
                If Map.Overlays(i).Status >= If(d.Value(Of Integer?)("Status"), 0) Then
                    indices.Add(i)
                    dialog.ListBoxOverlays.Items.Add(Map.Overlays(i).Name)
                End If
            Next
            dialog.ListBoxOverlays.SelectedItem = d.Value(Of String)("Current")
            If dialog.ShowDialog() <> DialogResult.OK OrElse dialog.ListBoxOverlays.SelectedIndex < 0 Then
                Throw New OperationCanceledException("No overlay was picked")
            End If
            Return New JObject(New JProperty("PickedOverlay", CStr(indices(dialog.ListBoxOverlays.SelectedIndex)))).ToString()
        End Using
    End Function
End Class
