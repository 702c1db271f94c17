' Stand-in for the map document that Cadcorp SIS holds (not part of the GisLink API): overlays,
' datasets, items, the selection, named lists and the other state that a Desktop reads and writes,
' loaded from and written back to the map file (JSON).

''' <summary>
''' An item of a dataset: its class (Point, Area, MultiArea, Line, Group, DimDistance, DimChain),
''' its geometry and its properties by name, each name carrying its type suffix.
''' </summary>
Public Class SisItem
    Public Cls As String
    Public Geom As Geometry
    Public Dataset As SisDataset
    Public ReadOnly Props As New Dictionary(Of String, Object)
End Class

''' <summary>
''' A dataset holds the items and the properties _class$ and _scale#. Its number is its position
''' in SisMap.Datasets plus one, and never changes.
''' </summary>
Public Class SisDataset
    Public ReadOnly Items As New List(Of SisItem)
    Public ReadOnly Props As New Dictionary(Of String, Object)
End Class

Public Structure SisColumn
    Public Description As String
    Public Formula As String
End Structure

''' <summary>
''' An overlay shows a dataset. Its _name$, _status& (1 defined, 2 visible, 3 editable) and any
''' other property set on it are kept in Props; its schema is the ordered list of columns.
''' </summary>
Public Class SisOverlay
    Public Dataset As SisDataset
    Public Columns As New List(Of SisColumn)
    Public ReadOnly Props As New Dictionary(Of String, Object)

    Public ReadOnly Property Name As String
        Get
            Return CStr(Props("_name$"))
        End Get
    End Property

    Public ReadOnly Property Status As Integer
        Get
            Return CInt(Props("_status&"))
        End Get
    End Property
End Class

Public Class SisMap
    Public Shared ReadOnly Geo As New GeometryFactory()

    Public ReadOnly Overlays As New List(Of SisOverlay)
    Public ReadOnly Datasets As New List(Of SisDataset)
    Public DefaultOverlay As SisOverlay
    Public ReadOnly Selection As New List(Of SisItem)
    Public ReadOnly Lists As New Dictionary(Of String, List(Of SisItem))
    Public ReadOnly Schemas As New Dictionary(Of String, List(Of SisColumn))
    Public LoadedSchema As New List(Of SisColumn)
    Public ReadOnly Loci As New Dictionary(Of String, Geometry)
    Public ReadOnly Filters As New Dictionary(Of String, String)
    Public ReadOnly Profile As New Dictionary(Of String, String)
    Public ReadOnly Nols As New List(Of String)
    ''' <summary>Plain bags of values by object type, such as 2 (prompts), 4 (the view) and 16.</summary>
    Public ReadOnly Objects As New Dictionary(Of Integer, Dictionary(Of String, Object))
    Public AxesOrigin As New Coordinate(0, 0)
    Public AxesAngle As Double
    ''' <summary>The open item that Get/Set with object type 0 work on.</summary>
    Public Current As SisItem
    ''' <summary>The user's map clicks, taken in turn by GetPosEx and the interactive commands.</summary>
    Public ReadOnly Clicks As New Queue(Of Coordinate)

    Public Function Bag(type As Integer) As Dictionary(Of String, Object)
        If Not Objects.ContainsKey(type) Then Objects(type) = New Dictionary(Of String, Object)
        Return Objects(type)
    End Function

    Public Function DatasetNo(ds As SisDataset) As Integer
        Return Datasets.IndexOf(ds) + 1
    End Function

    Public Function AddDataset(cls As String, scale As Double) As SisDataset
        Dim ds As New SisDataset
        ds.Props("_class$") = cls
        ds.Props("_scale#") = scale
        Datasets.Add(ds)
        Return ds
    End Function

    Public Function AddOverlay(name As String, status As Integer, ds As SisDataset, index As Integer) As SisOverlay
        Dim o As New SisOverlay With {.Dataset = ds}
        o.Props("_name$") = name
        o.Props("_status&") = status
        o.Props("_bScaleOverride&") = 0
        o.Props("_scale#") = ds.Props("_scale#")
        Overlays.Insert(index, o)
        Return o
    End Function

    Public Shared Function ClassOf(geom As Geometry) As String
        Select Case geom.OgcGeometryType
            Case OgcGeometryType.Point : Return "Point"
            Case OgcGeometryType.Polygon : Return "Area"
            Case OgcGeometryType.MultiPolygon : Return "MultiArea"
            Case OgcGeometryType.LineString, OgcGeometryType.MultiLineString : Return "Line"
        End Select
        Return "Group"
    End Function

    Public Function AddItem(ds As SisDataset, geom As Geometry, Optional cls As String = Nothing) As SisItem
        Dim item As New SisItem With {.Cls = If(cls, ClassOf(geom)), .Geom = geom, .Dataset = ds}
        ds.Items.Add(item)
        Return item
    End Function

    ''' <summary>
    ''' Creates an item in the default overlay's dataset and makes it current. As in SIS, this needs
    ''' a default overlay that is open for editing (status 3).
    ''' </summary>
    Public Function NewItem(geom As Geometry, Optional cls As String = Nothing) As SisItem
        If DefaultOverlay Is Nothing OrElse DefaultOverlay.Status < 3 Then
            Throw New InvalidOperationException("There is no editable default overlay")
        End If
        Current = AddItem(DefaultOverlay.Dataset, geom, cls)
        Return Current
    End Function

    Public Function CopyItem(item As SisItem) As SisItem
        Dim copy As SisItem = NewItem(item.Geom.Copy(), item.Cls)
        For Each p In item.Props
            copy.Props(p.Key) = p.Value
        Next
        Return copy
    End Function

    ''' <summary>
    ''' A value from the map file takes the type of its name's suffix: &amp; integer, # float,
    ''' $ text; other names keep the JSON value.
    ''' </summary>
    Private Shared Function ToValue(name As String, token As JToken) As Object
        Select Case name.Last
            Case "&"c : Return token.ToObject(Of Integer)()
            Case "#"c : Return token.ToObject(Of Double)()
            Case "$"c : Return token.ToObject(Of String)()
        End Select
        Return CType(token, JValue).Value
    End Function

    Public Shared Function Load(path As String) As SisMap
        Return Parse(IO.File.ReadAllText(path))
    End Function

    Public Shared Function Parse(json As String) As SisMap
        Dim j As JObject = JObject.Parse(json)
        Dim m As New SisMap
        Dim reader As New NetTopologySuite.IO.WKTReader()
        For Each o As JObject In If(j("overlays"), New JArray())
            Dim ds As SisDataset = m.AddDataset(If(o.Value(Of String)("class"), "MAPINFO"), If(o.Value(Of Double?)("scale"), 1000))
            Dim ov As SisOverlay = m.AddOverlay(o.Value(Of String)("name"), If(o.Value(Of Integer?)("status"), 2), ds, m.Overlays.Count)
            For Each c As JObject In If(o("columns"), New JArray())
                ov.Columns.Add(New SisColumn With {.Formula = c.Value(Of String)("formula"),
                                                   .Description = If(c.Value(Of String)("description"), c.Value(Of String)("formula"))})
            Next
            For Each it As JObject In If(o("items"), New JArray())
                Dim item As SisItem = m.AddItem(ds, reader.Read(it.Value(Of String)("wkt")))
                For Each p As JProperty In it.Properties().Where(Function(x) x.Name <> "wkt")
                    item.Props(p.Name) = ToValue(p.Name, p.Value)
                Next
            Next
        Next
        Dim defaultOverlay As Integer = If(j.Value(Of Integer?)("defaultOverlay"), -1)
        If defaultOverlay >= 0 Then m.DefaultOverlay = m.Overlays(defaultOverlay)
        For Each s As JArray In If(j("selection"), New JArray())
            m.Selection.Add(m.Overlays(CInt(s(0))).Dataset.Items(CInt(s(1))))
        Next
        For Each c As JArray In If(j("clicks"), New JArray())
            m.Clicks.Enqueue(New Coordinate(CDbl(c(0)), CDbl(c(1))))
        Next
        For Each p As JProperty In If(CType(j("profile"), JObject), New JObject()).Properties()
            m.Profile(p.Name) = CStr(p.Value)
        Next
        For Each o As JProperty In If(CType(j("objects"), JObject), New JObject()).Properties()
            For Each p As JProperty In CType(o.Value, JObject).Properties()
                m.Bag(CInt(o.Name))(p.Name) = ToValue(p.Name, p.Value)
            Next
        Next
        Return m
    End Function

    ''' <summary>
    ''' The map in the map file's format. Items of removed overlays are left out of the selection.
    ''' </summary>
    Public Function ToJson() As String
        Dim writer As New NetTopologySuite.IO.WKTWriter()
        Dim j As New JObject()
        j("defaultOverlay") = Overlays.IndexOf(DefaultOverlay)
        j("overlays") = New JArray(Overlays.Select(
            Function(o) New JObject(
                New JProperty("name", o.Name), New JProperty("status", o.Status),
                New JProperty("class", o.Dataset.Props("_class$")), New JProperty("scale", o.Dataset.Props("_scale#")),
                New JProperty("columns", New JArray(o.Columns.Select(Function(c) New JObject(New JProperty("description", c.Description), New JProperty("formula", c.Formula))))),
                New JProperty("items", New JArray(o.Dataset.Items.Select(
                    Function(i) New JObject(New JProperty("wkt", writer.Write(i.Geom)), i.Props.Select(Function(p) New JProperty(p.Key, p.Value)))))))))
        j("selection") = New JArray(Selection.Where(Function(i) Overlays.Exists(Function(o) o.Dataset Is i.Dataset)).Select(
            Function(i) New JArray(Overlays.FindIndex(Function(o) o.Dataset Is i.Dataset), i.Dataset.Items.IndexOf(i))))
        j("clicks") = New JArray(Clicks.Select(Function(c) New JArray(c.X, c.Y)))
        j("profile") = JObject.FromObject(Profile)
        j("objects") = JObject.FromObject(Objects)
        Return j.ToString()
    End Function
End Class
