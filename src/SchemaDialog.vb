Imports System.Text.RegularExpressions

Public Class SchemaDialog

    Dim cell As DataGridViewCell

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        ' Open a property selection layer
        Loader.SIS.OpenSel(0)

        For Each row As DataGridViewRow In DataGridViewAttributes.Rows
            Dim formula As String = row.Tag
            ' The last character of the formula picks the setter below, so every row tag must be a
            ' non-empty formula string.
            Dim lastChar As String = formula.Substring(formula.Length - 1)
            Dim value As String = row.Cells(1).Value
            ' Skip if cell is readonly or if cell has no value. If the attribute is empty, changing the value to the default value does not do anything
            If Not row.Cells(1).ReadOnly AndAlso Not String.IsNullOrWhiteSpace(value) Then
                ' A failing write is reported and the remaining rows are still written.
                Try

                    ' Suffixes map as $ text, & integer, # float and @ property; any other ending
                    ' writes nothing. Val reads only leading digits, so "12kg" becomes 12 and
                    ' "abc" becomes 0.
                    Select Case lastChar
                        Case "$"
                            Loader.SIS.SetStr(0, 0, formula, value)
                        Case "&"
                            Loader.SIS.SetInt(0, 0, formula, Val(value))
                        Case "#"
                            Loader.SIS.SetFlt(0, 0, formula, Val(value))
                        Case "@"
                            Loader.SIS.SetProperty(0, 0, formula, value)
                    End Select

                Catch ex As Exception
                    Loader.topMostMsgBox(row.Cells(0).Value & " was not changed" & vbCrLf & ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try
            End If
        Next

        ' Changes are applied to the item once, after every row has been set.
        Loader.SIS.UpdateItem()

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Public Shared Sub ShowAttributes()

        Dim itemno As Integer = Loader.SIS.GetDataset()
        Dim iOverlay As Integer = Loader.SIS.FindDatasetOverlay(itemno, -1, -1)
        Using d = New SchemaDialog
            Loader.SIS.GetOverlaySchema(iOverlay, "Schema")
            Loader.SIS.LoadSchema("Schema")
            ' With zero columns the loop does not run and the dialog opens with an empty grid.
            For i As Integer = 0 To Loader.SIS.GetInt(11, 0, "_nColumns&") - 1
                Dim description As String = Loader.SIS.GetStr(12, i, "_description$")

                Dim formula As String = Loader.SIS.GetStr(12, i, "_formula$")

                Dim value As String = String.Empty
                ' Float is tried first, then integer, string and generic, and the first that does
                ' not throw wins. Str pads positives with a space, so 5 shows as " 5". If every
                ' evaluation throws, the cell stays empty.
                Try
                    value = Str(Loader.SIS.EvaluateFlt(0, 0, formula))

                Catch ex As Exception
                    Try
                        value = Str(Loader.SIS.EvaluateInt(0, 0, formula))
                    Catch ex2 As Exception
                        Try
                            value = Loader.SIS.EvaluateStr(0, 0, formula)
                        Catch ex3 As Exception
                            Try
                                value = Loader.SIS.Evaluate(0, 0, formula)
                            Catch ex4 As Exception
                            End Try
                        End Try
                    End Try
                End Try

                d.DataGridViewAttributes.Rows.Add()
                ' Row i matches schema column i only because the grid starts empty and gets
                ' exactly one row per column.
                d.DataGridViewAttributes.Rows(i).SetValues(description, value)
                d.DataGridViewAttributes.Rows(i).Tag = formula


                'if formula ends with one of the characters "$", "&", "@" or "#" a cell with editable value can be added
                If Regex.IsMatch(formula, "\w[$&#@]$") Then
                    'If property starts with _ then set editable according to the _properties_edit$ property
                    If formula.StartsWith("_") Then
                        If IsPropertyEditable(formula) Then
                            d.DataGridViewAttributes.Rows.Item(i).ReadOnly = False
                        Else
                            d.DataGridViewAttributes.Rows.Item(i).ReadOnly = True
                        End If
                    Else
                        d.DataGridViewAttributes.Rows.Item(i).ReadOnly = False
                    End If
                Else
                    ' A formula without a word character before its suffix is always read-only.
                    d.DataGridViewAttributes.Rows.Item(i).ReadOnly = True
                End If

            Next
            d.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' A property is editable if it is included in a global property called "_properties_edit$".
    ''' _properties_edit$ is a string containing the formula of different attributes separated with a space
    ''' </summary>
    ''' <param name="formula">The formula to check</param>
    ''' <returns>True if attribute is editable</returns>
    Public Shared Function IsPropertyEditable(formula As String) As Boolean
        ' Spaces round the list and the formula ensure that the formula matches a whole entry, the last one included
        Return (" " + Loader.SIS.GetStr(0, 0, "_properties_edit$") + " ").Contains(" " + formula + " ")
    End Function

End Class
