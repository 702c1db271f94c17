' Stand-in for the GisLink application object of Cadcorp SIS Desktop, with the host's own part:
' it holds the map, the ribbon and context menu that an add-in registers, and the triggers, and
' runs a clicked control and then the interactive commands (map clicks) as SIS would.

Public Delegate Sub SisClickEventHandler(sender As Object, e As SisClickArgs)
Public Delegate Sub SisTriggerEventHandler(sender As Object, e As SisTriggerArgs)

<AttributeUsage(AttributeTargets.Class)>
Public Class GisLinkProgramAttribute
    Inherits Attribute
    Public ReadOnly Name As String

    Public Sub New(name As String)
        Me.Name = name
    End Sub
End Class

Public Class SisClickArgs
    Public ReadOnly Desktop As Desktop
    Public ReadOnly MainWindow As Object
    Public ReadOnly Tag As Object

    Public Sub New(desktop As Desktop, mainWindow As Object, tag As Object)
        Me.Desktop = desktop
        Me.MainWindow = mainWindow
        Me.Tag = tag
    End Sub
End Class

Public Class SisTriggerArgs
    Inherits SisClickArgs

    Public Sub New(desktop As Desktop, mainWindow As Object, tag As Object)
        MyBase.New(desktop, mainWindow, tag)
    End Sub
End Class

''' <summary>
''' A context-menu item. It is enabled when the selection count lies within MinSelection and
''' MaxSelection (-1 for no bound) and every selected item fits Class.
''' </summary>
Public Class SisMenuItem
    Public Text As String
    Public ReadOnly Handler As SisClickEventHandler
    Public MinSelection As Integer = -1
    Public MaxSelection As Integer = -1
    Public [Class] As String = "Item"

    Public Sub New(text As String, handler As SisClickEventHandler)
        Me.Text = text
        Me.Handler = handler
    End Sub
End Class

Public Class SisRibbonButton
    Inherits SisMenuItem
    Public Help As String
    Public Description As String
    Public Icon As System.Drawing.Image
    Public LargeImage As Boolean
    Public MinStatus As Integer

    Public Sub New(text As String, handler As SisClickEventHandler)
        MyBase.New(text, handler)
    End Sub
End Class

Public Class SisRibbonControlGroup
    Public ReadOnly Controls As New List(Of Object)
End Class

Public Class SisRibbonGroup
    Public Text As String
    Public ReadOnly Controls As New List(Of Object)
End Class

Public Class SisContextMenu
    Public ReadOnly Menuitems As New List(Of SisMenuItem)
End Class

Public Class SisApplication
    Public ReadOnly Map As SisMap
    Public ReadOnly RibbonGroup As New SisRibbonGroup
    Public ReadOnly ContextMenu As New SisContextMenu
    Private ReadOnly _triggers As New Dictionary(Of String, List(Of SisTriggerEventHandler))
    Private ReadOnly _commands As New Queue(Of Action)

    Public Sub New(map As SisMap)
        Me.Map = map
    End Sub

    Public Function TakeoverDesktop() As Desktop
        Return New Desktop(Me)
    End Function

    Public Sub AddTrigger(name As String, handler As SisTriggerEventHandler)
        If Not _triggers.ContainsKey(name) Then _triggers(name) = New List(Of SisTriggerEventHandler)
        If _triggers(name).Contains(handler) Then Throw New InvalidOperationException("The trigger " & name & " already exists")
        _triggers(name).Add(handler)
    End Sub

    Public Sub RemoveTrigger(name As String, handler As SisTriggerEventHandler)
        If _triggers.ContainsKey(name) Then _triggers(name).Remove(handler)
    End Sub

    Public Function HasTrigger(name As String) As Boolean
        Return _triggers.ContainsKey(name) AndAlso _triggers(name).Count > 0
    End Function

    Private Sub Fire(name As String)
        If Not _triggers.ContainsKey(name) Then Return
        For Each handler As SisTriggerEventHandler In _triggers(name).ToArray()
            handler(Me, New SisTriggerArgs(New Desktop(Me), Nothing, Nothing))
        Next
    End Sub

    Public Function IsEnabled(control As SisMenuItem) As Boolean
        Dim n As Integer = Map.Selection.Count
        If control.MinSelection >= 0 AndAlso n < control.MinSelection Then Return False
        If control.MaxSelection >= 0 AndAlso n > control.MaxSelection Then Return False
        Return Map.Selection.All(Function(i) control.Class = "Item" OrElse i.Cls = control.Class OrElse
                                     (control.Class = "Area" AndAlso i.Cls = "MultiArea"))
    End Function

    ''' <summary>
    ''' Runs an enabled ribbon button or menu item with a new Desktop, then the interactive
    ''' commands that it queued (even when it failed), until none is left. A disabled control does
    ''' nothing.
    ''' </summary>
    Public Sub Click(control As SisMenuItem)
        If Not IsEnabled(control) Then Return
        Try
            control.Handler(Me, New SisClickArgs(New Desktop(Me), Nothing, Nothing))
        Finally
            Do While _commands.Count > 0
                _commands.Dequeue()()
            Loop
        End Try
    End Sub

    Private Function TakeClicks(most As Integer) As Coordinate()
        Dim clicks As New List(Of Coordinate)
        Do While Map.Clicks.Count > 0 AndAlso clicks.Count < most
            clicks.Add(Map.Clicks.Dequeue())
        Loop
        Return clicks.ToArray()
    End Function

    Private Sub SelectAlone(item As SisItem)
        Map.Selection.Clear()
        Map.Selection.Add(item)
    End Sub

    Friend Sub QueueCommand(name As String)
        Select Case name
            Case "AComAreaEx"
                _commands.Enqueue(Sub()
                                      Dim clicks As Coordinate() = TakeClicks(Integer.MaxValue)
                                      If clicks.Length >= 3 Then
                                          SelectAlone(Map.NewItem(SisMap.Geo.CreatePolygon(clicks.Concat({clicks(0)}).ToArray())))
                                          Fire("AComAreaEx::KeyEnter")
                                      End If
                                      Fire("AComAreaEx::End")
                                  End Sub)
            Case "AComDimDistance"
                _commands.Enqueue(Sub()
                                      Dim clicks As Coordinate() = TakeClicks(2)
                                      If clicks.Length = 2 Then
                                          Dim dimension As SisItem = Map.NewItem(SisMap.Geo.CreateLineString(clicks), "DimDistance")
                                          dimension.Props("_length#") = dimension.Geom.Length
                                      End If
                                      Fire("AComDimDistance::End")
                                  End Sub)
            Case "AComDimChain"
                _commands.Enqueue(Sub()
                                      Dim clicks As Coordinate() = TakeClicks(Integer.MaxValue)
                                      If clicks.Length >= 2 Then
                                          Dim chain As SisItem = Map.NewItem(SisMap.Geo.CreateLineString(clicks), "DimChain")
                                          chain.Props("_angle#") = Map.AxesAngle
                                          SelectAlone(chain)
                                          Fire("AComDimChain::KeyEnter")
                                      End If
                                      Fire("AComDimChain::End")
                                  End Sub)
            Case Else
                ' Only these three interactive commands are simulated, so any other name that
                ' reaches DoCommand throws here, whereas SIS runs its full command set.
                Throw New NotSupportedException("Unknown command " & name)
        End Select
    End Sub

    ''' <summary>
    ''' The user places a finished group: the next click moves it there, and a click within 0.5 map
    ''' units of another item snaps. With no click the placement is cancelled and the group removed.
    ''' </summary>
    Friend Sub QueuePlacement(group As SisItem)
        _commands.Enqueue(Sub()
                              If Map.Clicks.Count = 0 Then
                                  group.Dataset.Items.Remove(group)
                                  If Map.Current Is group Then Map.Current = Nothing
                              Else
                                  Dim click As Coordinate = Map.Clicks.Dequeue()
                                  Dim origin As Coordinate = If(group.Geom.Coordinate, click)
                                  group.Geom = NetTopologySuite.Geometries.Utilities.AffineTransformation.TranslationInstance(
                                      click.X - origin.X, click.Y - origin.Y).Transform(group.Geom)
                                  Dim spot As Point = SisMap.Geo.CreatePoint(click)
                                  If Map.Overlays.SelectMany(Function(o) o.Dataset.Items).Any(
                                      Function(i) i IsNot group AndAlso i.Geom.IsWithinDistance(spot, 0.5)) Then Fire("AComPlaceGroup::Snap")
                              End If
                              Fire("AComPlaceGroup::End")
                          End Sub)
    End Sub
End Class
