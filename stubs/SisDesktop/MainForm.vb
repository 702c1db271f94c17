' The start program that stands in for the SIS Desktop host (a whole GIS program that can't be had
' here) and does only the host's part: the add-in's buttons, the map's items and selection, the
' map clicks and the prompt; after each command it prints the map as JSON to stdout.
Public Class MainForm
    Private ReadOnly _app As SisApplication
    ' The map's items in the order of the list's rows.
    Private ReadOnly _items As New List(Of SisItem)
    Private _refreshing As Boolean

    Public Sub New(app As SisApplication)
        InitializeComponent()
        _app = app
        If Not String.IsNullOrEmpty(app.RibbonGroup.Text) Then Text = "SIS - " & app.RibbonGroup.Text
        For Each control As Object In app.RibbonGroup.Controls
            Dim group As SisRibbonControlGroup = TryCast(control, SisRibbonControlGroup)
            For Each inner As SisMenuItem In If(group IsNot Nothing, group.Controls, {control})
                AddButton(inner)
            Next
        Next
        If ButtonPanel.Controls.Count > 0 Then ButtonPanel.SetFlowBreak(ButtonPanel.Controls(ButtonPanel.Controls.Count - 1), True)
        For Each item As SisMenuItem In app.ContextMenu.Menuitems
            AddButton(item)
        Next
        ShowClicks()
        RefreshView()
    End Sub

    Private Sub AddButton(control As SisMenuItem)
        Dim button As New Button With {.Text = control.Text, .Tag = control, .AutoSize = True,
                                       .TextImageRelation = TextImageRelation.ImageBeforeText}
        Dim ribbon As SisRibbonButton = TryCast(control, SisRibbonButton)
        If ribbon IsNot Nothing Then button.Image = ribbon.Icon
        AddHandler button.Click, AddressOf ControlButton_Click
        ButtonPanel.Controls.Add(button)
    End Sub

    ''' <summary>Fills the item list from the map, re-selects the selection, and updates the buttons and prompt.</summary>
    Private Sub RefreshView()
        _refreshing = True
        ItemList.BeginUpdate()
        ItemList.Items.Clear()
        _items.Clear()
        For Each overlay As SisOverlay In _app.Map.Overlays
            For Each item As SisItem In overlay.Dataset.Items
                Dim props = item.Props.Select(Function(p) p.Key & "=" & Convert.ToString(p.Value, CultureInfo.InvariantCulture))
                ItemList.Items.Add(String.Join("   ", {overlay.Name, item.Cls, item.Geom.AsText()}.Concat(props)))
                _items.Add(item)
                If _app.Map.Selection.Contains(item) Then ItemList.SetSelected(_items.Count - 1, True)
            Next
        Next
        ItemList.EndUpdate()
        _refreshing = False
        UpdateButtons()
        ' Read without Bag(2), which would add an empty bag to the map.
        Dim prompts As Dictionary(Of String, Object) = Nothing, prompt As Object = Nothing
        PromptLabel.Text = If(_app.Map.Objects.TryGetValue(2, prompts) AndAlso prompts.TryGetValue("_ArgPrompt$", prompt), CStr(prompt), "")
    End Sub

    Private Sub UpdateButtons()
        For Each button As Button In ButtonPanel.Controls
            button.Enabled = _app.IsEnabled(CType(button.Tag, SisMenuItem))
        Next
    End Sub

    Private Sub ItemList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ItemList.SelectedIndexChanged
        If _refreshing Then Return
        _app.Map.Selection.Clear()
        For Each i As Integer In ItemList.SelectedIndices
            _app.Map.Selection.Add(_items(i))
        Next
        UpdateButtons()
    End Sub

    ''' <summary>Shows the map's queue of clicks in the box, "x y" a line.</summary>
    Private Sub ShowClicks()
        ClickBox.Lines = _app.Map.Clicks.Select(Function(c) String.Format(CultureInfo.InvariantCulture, "{0} {1}", c.X, c.Y)).ToArray()
    End Sub

    ''' <summary>Makes the box's lines the map's queue of clicks. False when a line is not "x y".</summary>
    Private Function FeedClicks() As Boolean
        Dim clicks As New List(Of NetTopologySuite.Geometries.Coordinate)
        For Each line As String In ClickBox.Lines.Where(Function(l) l.Trim() <> "")
            Dim parts As String() = line.Split({" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries), x, y As Double
            If parts.Length <> 2 OrElse Not Double.TryParse(parts(0), NumberStyles.Float, CultureInfo.InvariantCulture, x) OrElse
               Not Double.TryParse(parts(1), NumberStyles.Float, CultureInfo.InvariantCulture, y) Then
                MessageBox.Show(Me, "A map click is not ""x y"": " & line, "SIS")
                Return False
            End If
            clicks.Add(New NetTopologySuite.Geometries.Coordinate(x, y))
        Next
        _app.Map.Clicks.Clear()
        clicks.ForEach(AddressOf _app.Map.Clicks.Enqueue)
        Return True
    End Function

    Private Sub ControlButton_Click(sender As Object, e As EventArgs)
        If Not FeedClicks() Then Return
        Try
            _app.Click(CType(CType(sender, Button).Tag, SisMenuItem))
        Catch ex As Exception
            MessageBox.Show(Me, ex.Message, "SIS")
        End Try
        ShowClicks()
        RefreshView()
        Console.WriteLine(_app.Map.ToJson())
    End Sub
End Class
