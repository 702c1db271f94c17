Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the add-in on a map and runs its buttons as SIS does, while a timer plays the user in
''' the modal dialogs they open: each step waits for a form of its type on top and acts on it.
''' Message boxes are read and closed; their texts are kept in Messages.
''' </summary>
Public Class Host
    ''' <summary>A base overlay of three touching plots and one far away, and an editable default overlay.</summary>
    Public Const Plots As String = "{ 'name': 'Plots', 'status': 2, 'scale': 1250, 'columns': [ { 'formula': 'Address$' }, { 'description': 'Area', 'formula': '_area#' } ], 'items': [
        { 'wkt': 'POLYGON((0 0,20 0,20 20,0 20,0 0))', 'Address$': '1 High St' },
        { 'wkt': 'POLYGON((20 0,40 0,40 20,20 20,20 0))', 'Address$': '2 High St' },
        { 'wkt': 'POLYGON((40 0,60 0,60 20,40 20,40 0))', 'Address$': '3 High St' },
        { 'wkt': 'POLYGON((200 0,220 0,220 20,200 20,200 0))', 'Address$': '9 Far Lane' } ] }"
    Public Const Outlines As String = "{ 'name': 'Outlines', 'status': 3, 'columns': [ { 'formula': 'Address$' }, { 'formula': 'Rooms&' }, { 'formula': 'Rent#' } ] }"

    Public ReadOnly App As SisApplication
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly _steps As New Queue(Of KeyValuePair(Of Type, Action(Of Form)))

    ''' <summary>Starts the add-in on the map: the overlays given, the default overlay and the selection.</summary>
    Public Sub New(overlays As String, Optional defaultOverlay As Integer = 1, Optional selection As String = "")
        Loader.SIS = Nothing
        App = New SisApplication(SisMap.Parse(String.Format("{{ 'defaultOverlay': {0}, 'overlays': [ {1} ], 'selection': [ {2} ] }}", defaultOverlay, overlays, selection)))
        Dim addIn As New Loader(App)
    End Sub

    Public ReadOnly Property Map As SisMap
        Get
            Return App.Map
        End Get
    End Property

    Public Function Items(overlay As Integer) As List(Of SisItem)
        Return Map.Overlays(overlay).Dataset.Items
    End Function

    Public Sub Clicks(ParamArray xy As Double())
        For i As Integer = 0 To xy.Length - 1 Step 2
            Map.Clicks.Enqueue(New NetTopologySuite.Geometries.Coordinate(xy(i), xy(i + 1)))
        Next
    End Sub

    ''' <summary>Every ribbon button, control groups flattened, then the context-menu items.</summary>
    Public Function Controls() As List(Of SisMenuItem)
        Dim all As New List(Of SisMenuItem)
        For Each control As Object In App.RibbonGroup.Controls
            If TypeOf control Is SisRibbonControlGroup Then
                all.AddRange(CType(control, SisRibbonControlGroup).Controls.Cast(Of SisMenuItem))
            Else
                all.Add(control)
            End If
        Next
        all.AddRange(App.ContextMenu.Menuitems)
        Return all
    End Function

    ''' <summary>Adds a step: when a form of type T is on top, act on it.</summary>
    Public Function OnForm(Of T As Form)(act As Action(Of T)) As Host
        _steps.Enqueue(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) act(CType(f, T))))
        Return Me
    End Function

    ''' <summary>
    ''' Presses the ribbon button whose Help (or the menu item whose text) is given, and plays the
    ''' steps. A modal form that no step takes within two seconds is closed; the test then fails.
    ''' </summary>
    Public Sub Press(name As String)
        Press(Controls().First(Function(c) If(TryCast(c, SisRibbonButton)?.Help, c.Text) = name))
    End Sub

    Public Sub Press(control As SisMenuItem)
        Dim waiting As Integer = 0
        Dim unexpected As String = Nothing
        Dim failure As Exception = Nothing
        Dim acting As Form = Nothing
        Using timer As New Timer With {.Interval = 20}
            AddHandler timer.Tick,
                Sub()
                    Dim top As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible AndAlso f.Modal)
                    If top Is Nothing Then Return
                    Dim text As FieldInfo = top.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                    If top Is acting Then Return
                    If text IsNot Nothing Then
                        Messages.Add(CStr(text.GetValue(top)))
                        top.Close()
                    ElseIf _steps.Count > 0 AndAlso _steps.Peek().Key.IsInstanceOfType(top) Then
                        waiting = 0
                        ' Run from the message loop, not inside Tick: the timer does not tick
                        ' again until Tick returns, and the step may open another dialog.
                        Dim act As Action(Of Form) = _steps.Dequeue().Value
                        acting = top
                        top.BeginInvoke(Sub()
                                            Try
                                                act(top)
                                            Catch ex As Exception
                                                failure = If(failure, ex)
                                                top.DialogResult = DialogResult.Cancel
                                            Finally
                                                acting = Nothing
                                            End Try
                                        End Sub)
                    Else
                        waiting += 1
                        If waiting > 100 Then
                            unexpected = top.Text
                            top.DialogResult = DialogResult.Cancel
                        End If
                    End If
                End Sub
            timer.Start()
            App.Click(control)
        End Using
        If failure IsNot Nothing Then Throw New Exception("A dialog step failed", failure)
        Assert.Null(unexpected)
        Assert.Empty(_steps)
    End Sub
End Class
