Imports Cadcorp.SIS.GisLink
Imports System.Text
Imports Newtonsoft.Json


Module Globals

    ''' <summary>
    ''' Get the overlay index
    ''' </summary>
    ''' <param name="OverlayName">Name of overlay</param>
    ''' <param name="MinStatus">1,2,3 minimum overlay status required</param>
    ''' <returns>Overlay index otherwise -1</returns>
    Public Function GetOverlayNo(ByVal Sis As Library.Desktop, ByVal OverlayName As String, Optional ByVal MinStatus As Integer = 0) As Integer

        'default to overlay not found
        GetOverlayNo = -1

        If String.IsNullOrWhiteSpace(OverlayName) Then
            Exit Function
        End If

        'examine open overlays and check if overlay already open
        Dim OverlaysOpen As Integer = Sis.GetInt(4, 0, "_nOverlay&") - 1
        ' OverlaysOpen is the count minus one, so with no overlays the loop never runs and -1 is
        ' returned.
        For OverlayIdx As Integer = 0 To OverlaysOpen
            ' An error reading one overlay skips only that overlay, and the search goes on.
            Try
                'check for an open dataset at this overlay level
                If Sis.GetInt(5, OverlayIdx, "_nDataset&") > 0 Then

                    'does the overlay name match the one we want
                    If Sis.GetStr(5, OverlayIdx, "_name$") = OverlayName Then
                        'and if so is it open and not just defined?
                        If (Sis.GetInt(5, OverlayIdx, "_status&") >= MinStatus) Then
                            ' The first match wins, so with duplicate names the lowest index is
                            ' returned.
                            GetOverlayNo = OverlayIdx
                            Exit For
                        End If
                    End If
                End If

            Catch

            End Try
        Next

    End Function

    ''' <summary>
    ''' Function that prompts the user to select an overlay
    ''' </summary>
    Public Function SelectOverlay(ByVal sis As Library.Desktop, ByVal Title As String, _
                                  ByVal OverlayToSelect As String, ByVal MinimumStatus As Integer, _
                                  ByRef OverlayNo As Integer, ByRef OverlayName As String) As Boolean

        SelectOverlay = False
        ' Any exception returns False, and OverlayNo may already be changed when OverlayName is
        ' not.
        Try
            Dim sType As String = "Select overlay"
            Dim sDefinition As StringBuilder = New StringBuilder("{")
            If Not String.IsNullOrWhiteSpace(Title) Then
                sType = Title
            End If
            sDefinition.AppendFormat("""Title"": ""{0}""", sType)

            'check if overlay already open 
            If GetOverlayNo(sis, OverlayToSelect) <> -1 Then
                sDefinition.AppendFormat(",""Current"":""{0}""", OverlayToSelect)
            End If

            ' Only 1 to 3 are passed to the dialog. Other values send no status filter.
            If MinimumStatus > 0 And MinimumStatus <= 3 Then
                sDefinition.AppendFormat(",""Status"":{0}", MinimumStatus) '1 = defined, 2 = visible, 3 = Open for creating/editing
            End If
            sDefinition.Append("}")
            Dim jsonResponse As JsonShowUiResponse
            jsonResponse = JsonConvert.DeserializeObject(Of JsonShowUiResponse)(sis.ShowUI("PickOverlay", sDefinition.ToString))
            ' The picked overlay arrives as text. Text that is not a number throws, so the
            ' function returns False.
            OverlayNo = Convert.ToInt32(jsonResponse.PickedOverlay)
            OverlayName = sis.GetStr(5, OverlayNo, "_name$")
            SelectOverlay = True
        Catch ex As Exception

        End Try

    End Function

    Public Sub PopulateSchemaCombo(ByVal Sis As Library.Desktop,
                                   ByVal cb As System.Windows.Forms.ComboBox,
                                   ByVal OverlayNo As Integer, Optional ByVal PropertyToSelect As String = "")

        cb.Items.Clear()
        If OverlayNo < 0 Then
            cb.Enabled = False
            Exit Sub
        End If

        ' The schema must be loaded before the column count and names below are read from it.
        Sis.GetOverlaySchema(CShort(OverlayNo), "TempSchema")
        Sis.LoadSchema("TempSchema")

        For Column As Integer = 0 To Sis.GetInt(11, 0, "_nColumns&") - 1
            Dim ColName As String = Sis.GetStr(12, Column, "_description$")
            cb.Items.Add(ColName)
        Next Column

        cb.Enabled = True
        cb.Sorted = True
        ' This runs after sorting, so the index is in sorted order. A name not in the list gives
        ' -1, which leaves nothing selected.
        cb.SelectedIndex = cb.FindStringExact(PropertyToSelect)

    End Sub

    Public Class JsonShowUiResponse
        Public Property NolObject As String
        Public Property PickedOverlay As String
    End Class

End Module
