''' <summary>
''' Buffers the selected item(s) by a distance and lists the items of a chosen overlay within it,
''' the selected items left out, by a chosen column, as the "Notifications" list.
''' </summary>
Public Class NeighbourNotificationDialog

    Private Sub NeighbourNotificationDialog_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Only overlays that hold a dataset can be scanned.
        For i As Integer = 0 To Loader.SIS.GetInt(4, 0, "_nOverlay&") - 1
            If Loader.SIS.GetInt(5, i, "_nDataset&") > 0 Then
                ComboBoxOverlay.Items.Add(New overlayInfo(Loader.SIS.GetStr(5, i, "_name$"), i))
            End If
        Next
    End Sub

    Private Sub ComboBoxOverlay_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxOverlay.SelectedIndexChanged
        PopulateSchemaCombo(Loader.SIS, ComboBoxColumn, CType(ComboBoxOverlay.SelectedItem, overlayInfo).pos)
    End Sub

    Private Sub ButtonFind_Click(sender As Object, e As EventArgs) Handles ButtonFind.Click
        ListBoxNotifications.Items.Clear()
        If ComboBoxOverlay.SelectedIndex = -1 Or ComboBoxColumn.SelectedIndex = -1 Then
            Loader.topMostMsgBox("An overlay and a column must be selected", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If

        ' The buffer is made in a temporary internal overlay, which is removed afterwards, and the
        ' default overlay is put back.
        Dim defaultOverlay As Integer = Loader.SIS.GetInt(4, 0, "_nDefaultOverlay&")
        Dim bufferOverlay As Integer = Loader.SIS.GetInt(4, 0, "_nOverlay&")
        Loader.SIS.CreateInternalOverlay("neighbour buffer", bufferOverlay)
        Loader.SIS.SetInt(4, 0, "_nDefaultOverlay&", bufferOverlay)
        Try
            Loader.SIS.CreateListFromSelection("NeighbourSelection")
            Loader.SIS.CreateBufferFromItems("NeighbourSelection", NumericUpDownDistance.Value, 0.1)
            Loader.SIS.CreateLocusFromItem("NeighbourLocus", 2, 2)
            Loader.SIS.ScanOverlay("Notifications", CType(ComboBoxOverlay.SelectedItem, overlayInfo).pos, "", "NeighbourLocus")
            Loader.SIS.CombineLists("Notifications", "Notifications", "NeighbourSelection", 4)
            Loader.SIS.EmptyList("NeighbourSelection")
            For i As Integer = 0 To Loader.SIS.GetListSize("Notifications") - 1
                Loader.SIS.OpenList("Notifications", i)
                ListBoxNotifications.Items.Add(Loader.SIS.GetStr(0, 0, ComboBoxColumn.SelectedItem))
            Next
        Finally
            If defaultOverlay <> -1 Then Loader.SIS.SetInt(4, 0, "_nDefaultOverlay&", defaultOverlay)
            Loader.SIS.RemoveOverlay(bufferOverlay)
        End Try

        If ListBoxNotifications.Items.Count = 0 Then
            Loader.topMostMsgBox("No neighbours were found", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

End Class
