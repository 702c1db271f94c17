''' <summary>
''' Creates a red boundary of the selected areas: each is copied into the default overlay, so the
''' source (for example on a read-only base map) stays as it is, and the copies end up selected.
''' </summary>
Public Class AutoOutline
    ''' <summary>
    ''' When True the Attributes dialog opens on the new outline.
    ''' </summary>
    Public Property ShowSchema As Boolean = False

    Public Sub DoIt()
        Loader.SIS.CreateListFromSelection("AutoOutline")
        Loader.SIS.CopyListItems("AutoOutline")
        Loader.SIS.DeselectAll()
        For i As Integer = 0 To Loader.SIS.GetListSize("AutoOutline") - 1
            Loader.SIS.OpenList("AutoOutline", i)
            Loader.SIS.SetStr(0, 0, "_pen$", Loader.BOUNDARY_PEN)
            Loader.SIS.SetStr(0, 0, "_brush$", Loader.BOUNDARY_BRUSH)
            Loader.SIS.UpdateItem()
            Loader.SIS.SelectItem()
        Next
        Loader.SIS.EmptyList("AutoOutline")
        ' SchemaDialog works on the current item, which is the last outline created.
        If ShowSchema Then SchemaDialog.ShowAttributes()
        Loader.SIS.Dispose()
        Loader.SIS = Nothing
    End Sub
End Class
