''' <summary>
''' Drives the Neighbours dialog through Host steps. Find picks the first overlay, the Address$
''' column and a distance of 2, presses Find, copies the listed names and closes the dialog. The
''' tests check which plots are listed for a selected plot, and the two messages shown when nothing
''' is chosen or nothing lies near.
''' </summary>
Public Class NeighbourTests
    Private Shared Sub Find(d As NeighbourNotificationDialog, found As List(Of String))
        d.ComboBoxOverlay.SelectedIndex = 0
        d.ComboBoxColumn.SelectedItem = "Address$"
        d.NumericUpDownDistance.Value = 2
        d.ButtonFind.PerformClick()
        found.AddRange(d.ListBoxNotifications.Items.Cast(Of String))
        d.ButtonClose.PerformClick()
    End Sub

    <Fact>
    Public Sub NeighboursListsTheOtherItemsWithinTheDistanceByTheChosenColumn()
        ' Selection [0, 1] is 2 High St, which shares edges with plots 1 and 3 at x = 20 and x =
        ' 40; 9 Far Lane starts 140 units past x = 60, well beyond 2.
        Dim host As New Host(Host.Plots & "," & Host.Outlines, selection:="[0, 1]")
        Dim found As New List(Of String)
        host.OnForm(Of NeighbourNotificationDialog)(Sub(d) Find(d, found))
        host.Press("Neighbours")
        Assert.Equal({"1 High St", "3 High St"}, found)
        Assert.Equal(2, host.Map.Overlays.Count)
        Assert.Equal(1, host.Map.Overlays.IndexOf(host.Map.DefaultOverlay))
        Assert.Empty(host.Items(1))
    End Sub

    <Fact>
    Public Sub NeighboursSaysWhenNothingIsFoundOrNothingIsChosen()
        Dim host As New Host(Host.Plots & "," & Host.Outlines, selection:="[0, 3]")
        Dim found As New List(Of String)
        host.OnForm(Of NeighbourNotificationDialog)(
            Sub(d)
                ' Pressing Find before anything is chosen produces the first message, and Find
                ' then produces the second one for 9 Far Lane.
                d.ButtonFind.PerformClick()
                Find(d, found)
            End Sub)
        host.Press("Neighbours")
        Assert.Empty(found)
        Assert.Equal({"An overlay and a column must be selected", "No neighbours were found"}, host.Messages)
    End Sub
End Class
