' Registers the toolkit's ribbon buttons and one context-menu item with the host GIS application,
' and sends each click to a handler that drives the GIS desktop. Handlers share one desktop
' through the shared SIS property. Most of them dispose the click's desktop, work through SIS
' (which takes over a fresh desktop on first access), then dispose it and set it to Nothing so the
' next access takes over again. The T mark, dimension chain and property outline handlers start a
' built-in GIS command and register triggers; the trigger handlers finish the work and remove
' those triggers. Helpers parse extents and positions under the invariant culture, compute the
' angle for rotating the axes, and add the toolkit's .nol file at load time when it is not already
' listed.
Imports Cadcorp.SIS.GisLink.Library
Imports System.Windows.Forms

<GisLinkProgramAttribute("Cadcorp Housing Toolkit")>
Public Class Loader
	''' <summary>
	''' Written to "_pen$" of the newly drawn area in AreaExEnd, together with BOUNDARY_BRUSH as
	''' "_brush$".
	''' </summary>
	Public Const BOUNDARY_PEN As String = "P_SOLID_255:0:0_80_40"
	Public Const BOUNDARY_BRUSH As String = "B_HT_0:0:0_255:255:0"
	''' <summary>
	''' Set by TMarkSnap and consumed by TMarkEnd, where it decides whether the end of a placement
	''' starts another T mark or removes the triggers.
	''' </summary>
	Dim TSnap As Boolean = False 'Toggle for async T-mark detection
	''' <summary>
	''' Keeps TMark from adding its two triggers a second time; only TMarkEnd clears it, when it
	''' removes them.
	''' </summary>
	Dim TMarkTriggersActive As Boolean = False

	''' <summary>
	''' Stops a second Dimension Chain click from starting another chain while one is running; it is
	''' cleared when a position pick is cancelled or when a chain trigger fires.
	''' </summary>
	Dim dimensionChainActive As Boolean = False

    ''' <summary>
    ''' Set once by the constructor; used to build the ribbon, add and remove triggers, and take
    ''' over desktops.
    ''' </summary>
    Public Shared APP As SisApplication
    Private Shared _sis As Desktop

    ''' <summary>
    ''' Returns the cached desktop, taking one over from APP when none is held. Setting SIS to
    ''' Nothing after Dispose makes the next read take over a new desktop rather than reuse a
    ''' disposed one.
    ''' </summary>
    Public Shared Property SIS As Desktop
        Get
            If _sis Is Nothing Then _sis = APP.TakeoverDesktop
            Return _sis
        End Get
        Set(ByVal value As Desktop)
            _sis = value
        End Set
    End Property


	''' <summary>
	''' Builds all ribbon controls inside one Try, so LoadNol runs only if the ribbon was built
	''' without error; any failure is shown in a top-most message box.
	''' </summary>
	Public Sub New(ByVal SISApplication As SisApplication)
		APP = SISApplication
		Try
			'Ribbon
			With APP.RibbonGroup
				.Text = "Housing Toolkit"
				' Uses the same handler as the context-menu item below, so both run the outline
				' without the attribute prompt.
				Dim rbnOutline As New SisRibbonButton("Auto Outline", AddressOf AutoOutlineNoSchema)
				With rbnOutline
					.Help = "Auto Outline"
					.Description = "Create a red boundary of the selected areas"
                    .Icon = My.Resources.AutoOutline
                    .LargeImage = True
					' With MinSelection and MaxSelection both 1, the button asks for exactly one
					' selected item of class Area.
					.MinSelection = 1
					.MaxSelection = 1
					.MinStatus = 2
					.Class = "Area"
				End With
				.Controls.Add(rbnOutline)

				Dim mnuOutline As New SisMenuItem("Auto Outline", AddressOf AutoOutlineNoSchema)
				With mnuOutline
					.MinSelection = 1
				End With
				APP.ContextMenu.Menuitems.Add(mnuOutline)

                Dim rbnTMark As New SisRibbonButton("T Mark", AddressOf TMark)
                With rbnTMark
                    .Help = "T Mark"
                    .Description = "Add a T mark to the current overlay"
                    .Icon = My.Resources.TMark
                    .LargeImage = True
                    .MinSelection = 0
                    .MaxSelection = -1
                    .Class = "Item"
                End With
                .Controls.Add(rbnTMark)

                ' Holds the smaller buttons; it is added to the ribbon only after all of them are
                ' in it.
                Dim rbnOutlineGroup As New SisRibbonControlGroup

                Dim rbnOutlineSchema As New SisRibbonButton("Auto Outline", AddressOf AutoOutline)
				With rbnOutlineSchema
					.Help = "Auto Outline with Attributes"
					.Description = "Create a red boundary of the selected areas and prompt for attributes"
                    .Icon = My.Resources.AutoOutlineAttributes
                    .LargeImage = False
					.MinSelection = 1
					.MaxSelection = 1
					.MinStatus = 2
					.Class = "Area"
				End With
                rbnOutlineGroup.Controls.Add(rbnOutlineSchema)

                Dim rbnBoundary As New SisRibbonButton("Property Outline", AddressOf PropertyOutline)
				With rbnBoundary
					.Help = "Property Outline"
					.Description = "Draw a red boundary outline"
                    .Icon = My.Resources.PropertyOutline
					.LargeImage = False
					.MinSelection = 0
					.MaxSelection = -1
					.Class = "Item"
				End With
                rbnOutlineGroup.Controls.Add(rbnBoundary)

                Dim rbnAttributes As New SisRibbonButton("Housing Attributes", AddressOf HousingAttributes)
				With rbnAttributes
					.Help = "Housing Attributes"
					.Description = "Displays the attributes of the selected item"
                    .Icon = My.Resources.HousingAttributes
					.LargeImage = False
					.MinSelection = 1
					.MaxSelection = 1
					.Class = "Item"
				End With
                rbnOutlineGroup.Controls.Add(rbnAttributes)

                Dim rbnDispersePointsOverlay As New SisRibbonButton("Disperse All Points on overlay", AddressOf DisperseALLPoints)
                With rbnDispersePointsOverlay
                    .Help = "Disperse All Points"
                    .Description = "Disperse points within all polygons in an overlay"
                    .Icon = My.Resources.DisperseAllPoints
                    .LargeImage = False
                    .MinSelection = 0
                    .MaxSelection = -1
                    .Class = "Item"
                End With
                rbnOutlineGroup.Controls.Add(rbnDispersePointsOverlay)

                .Controls.Add(rbnOutlineGroup)


                ' Second group, filled and added the same way as the outline group.
                Dim rbnSelectionGroup As New SisRibbonControlGroup

                Dim rbnNeighbours As New SisRibbonButton("Neighbours", AddressOf Neighbours)
				With rbnNeighbours
					.Help = "Neighbours"
					.Description = "Buffers the selected item(s) to create a Notifications list"
                    .Icon = My.Resources.Neighbours
                    .LargeImage = False
					.MinSelection = 1
					.MaxSelection = -1
					.MinStatus = 2
					.Class = "Item"
				End With
                rbnSelectionGroup.Controls.Add(rbnNeighbours)

                Dim rbnDimensionDistance As New SisRibbonButton("Dimension Distance", AddressOf DimensionDistance)
                With rbnDimensionDistance
                    .Help = "Dimension Distance"
                    .Description = "Constructs a simple linear dimension between two points"
                    .Icon = My.Resources.DimDistance
                    .LargeImage = False
                    .MinSelection = 0
                    .MaxSelection = -1
                    .Class = "Item"
                End With
                rbnSelectionGroup.Controls.Add(rbnDimensionDistance)

                Dim rbnDimensionChain As New SisRibbonButton("Dimension Chain", AddressOf DimensionChain)
                With rbnDimensionChain
                    .Help = "Dimension Chain"
                    .Description = "Creates a chain dimension along a line that is parallel to the X axis"
                    .Icon = My.Resources.DimChain
                    .LargeImage = False
                    .MinSelection = -1
                    .MaxSelection = -1
                    .Class = "Item"
                End With
                rbnSelectionGroup.Controls.Add(rbnDimensionChain)

                Dim rbnDisperse As New SisRibbonButton("Disperse Points", AddressOf DispersePoints)
				With rbnDisperse
					.Help = "Disperse Points"
					.Description = "Disperse either the selected points or the points within the selected polygons"
                    .Icon = My.Resources.DispersePoints
                    .LargeImage = False
					.MinSelection = 1
					.MaxSelection = -1
					.Class = "Item"
				End With
                rbnSelectionGroup.Controls.Add(rbnDisperse)

                .Controls.Add(rbnSelectionGroup)

            End With
			' Runs after the ribbon exists, so a failure here is reported through the same Catch.
			LoadNol()
		Catch Ex As Exception
			topMostMsgBox(Ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
		End Try
	End Sub

	''' <summary>
	''' Records that a snap happened during the current tee placement, so TMarkEnd knows to start
	''' another one.
	''' </summary>
	Private Sub TMarkSnap(ByVal sender As Object, ByVal e As Cadcorp.SIS.GisLink.Library.SisTriggerArgs)	'A-com item manipulation triggers
        e.Desktop.Dispose()
        If TSnap = False Then TSnap = True
    End Sub

	''' <summary>
	''' After a snap, clears the flag and calls TMark again, so tees keep being placed while the
	''' triggers stay registered. With no snap, removes both triggers and clears
	''' TMarkTriggersActive, which ends the run.
	''' </summary>
	Private Sub TMarkEnd(ByVal sender As Object, ByVal e As Cadcorp.SIS.GisLink.Library.SisTriggerArgs)	'A-com item manipulation triggers
        e.Desktop.Dispose()
		If TSnap = True Then
			TSnap = False
            TMark(Me, New SisClickArgs(e.Desktop, e.MainWindow, e.Tag))
		Else
			APP.RemoveTrigger("AComPlaceGroup::End", AddressOf TMarkEnd)
			APP.RemoveTrigger("AComPlaceGroup::Snap", AddressOf TMarkSnap)
            TMarkTriggersActive = False
        End If
    End Sub

    ''' <summary>
    ''' Places one "Boundary Tee" group holding a single point. First it copies the default
    ''' overlay's scale to "_viewScale#", and the triggers it registers let TMarkEnd repeat the
    ''' placement.
    ''' </summary>
    Private Sub TMark(sender As Object, e As SisClickArgs)
        e.Desktop.Dispose()
        If TMarkTriggersActive = False Then 'Only add triggers if they aren't already fired
            APP.AddTrigger("AComPlaceGroup::End", AddressOf TMarkEnd)
            APP.AddTrigger("AComPlaceGroup::Snap", AddressOf TMarkSnap)
            TMarkTriggersActive = True
        End If

        ' A negative value means no default overlay, so the scale step is skipped.
        Dim defOverlay As Integer = SIS.GetInt(4, 0, "_nDefaultOverlay&")
        If defOverlay >= 0 Then
            Dim viewScale As Double
            ' An override flag of -1 (True) means the overlay's own "_scale#" is used; any other
            ' value means the scale of the overlay's dataset is used instead.
            If (SIS.GetInt(5, defOverlay, "_bScaleOverride&") = -1) Then
                viewScale = SIS.GetFlt(5, defOverlay, "_scale#")
            Else
                Dim nDataSet As Integer = SIS.GetInt(5, defOverlay, "_nDataset&")
                viewScale = SIS.GetFlt(6, nDataSet, "_scale#")
            End If
            SIS.SetFlt(4, 0, "_viewScale#", viewScale)
        End If

        ' The group type is registered on every call before the group and its point at 0,0,0 are
        ' created.
        SIS.RegisterGroupType("Boundary Tee")
        SIS.CreateGroup("")
        SIS.CreatePoint(0, 0, 0, "Boundary Tee", 0, 1)
        SIS.UpdateItem()

        ' Releases the taken-over desktop; setting SIS to Nothing forces a fresh takeover on the
        ' next use.
        SIS.Dispose()
        SIS = Nothing
    End Sub

	Private Sub HousingAttributes(ByVal sender As Object, ByVal e As Cadcorp.SIS.GisLink.Library.SisClickArgs)
		Try
            e.Desktop.Dispose()
			' Opens the first selected item so the attributes dialog works on it; the ribbon
			' button asks for exactly one selection.
			SIS.OpenSel(0)
			SchemaDialog.ShowAttributes()
            SIS.Dispose()
            SIS = Nothing
		Catch ex As Exception
			topMostMsgBox(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
		End Try

	End Sub

	Private Sub AutoOutline(ByVal sender As Object, ByVal e As Cadcorp.SIS.GisLink.Library.SisClickArgs)
        Try
            ' The click's desktop becomes the shared SIS and is not disposed here, so the
            ' AutoOutline instance can work through Loader.SIS.
            SIS = e.Desktop
			Dim OutlineInstance As AutoOutline = New AutoOutline
            ' ShowSchema True is the only difference from AutoOutlineNoSchema and adds the
            ' attribute prompt.
            OutlineInstance.ShowSchema = True
            OutlineInstance.DoIt()
        Catch ex As Exception
			topMostMsgBox(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
		End Try
	End Sub
	Private Sub AutoOutlineNoSchema(ByVal sender As Object, ByVal e As Cadcorp.SIS.GisLink.Library.SisClickArgs)
        Try
            SIS = e.Desktop
            Dim OutlineInstance As AutoOutline = New AutoOutline
            OutlineInstance.ShowSchema = False
            OutlineInstance.DoIt()
        Catch ex As Exception
            topMostMsgBox(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

	''' <summary>
	''' Shows the neighbour dialog modally, then releases the shared desktop it may have used.
	''' </summary>
	Private Sub Neighbours(ByVal sender As Object, ByVal e As Cadcorp.SIS.GisLink.Library.SisClickArgs)
        e.Desktop.Dispose()
        Dim Nd As New NeighbourNotificationDialog
		Nd.ShowDialog()
		SIS.Dispose()
		SIS = Nothing
	End Sub

	Private Sub DimensionDistance(ByVal sender As Object, ByVal e As Cadcorp.SIS.GisLink.Library.SisClickArgs)

		e.Desktop.Dispose()
        ' Starts the built-in distance dimension command on a newly taken-over desktop.
        SIS.DoCommand("AComDimDistance")
        SIS.Dispose()
		SIS = Nothing

	End Sub

	''' <summary>
	''' Asks for two positions and rotates the user axes so the first-to-second direction becomes
	''' the X axis, then starts the chain dimension command. The trigger overload below restores the
	''' axes when the chain ends.
	''' </summary>
	Private Sub DimensionChain(ByVal sender As Object, ByVal e As Cadcorp.SIS.GisLink.Library.SisClickArgs)
		If dimensionChainActive = False Then
			dimensionChainActive = True

            e.Desktop.Dispose()

            SIS.SetStr(2, 0, "_ArgPrompt$", "Click on first position to orient axis")

            Dim x1, y1, z1 As Double
			' GetPosEx returning 0 means the pick was cancelled; the flag is reset so a later
			' click can start again.
			If SIS.GetPosEx(x1, y1, z1) = 0 Then
				dimensionChainActive = False

                SIS.Dispose()
				SIS = Nothing

                Exit Sub
            End If

            SIS.SetStr(2, 0, "_ArgPrompt$", "Click on second position to orient axis")

            Dim x2, y2, z2 As Double
			If SIS.GetPosEx(x2, y2, z2) = 0 Then
				dimensionChainActive = False

                SIS.Dispose()
				SIS = Nothing

                Exit Sub
            End If

            'Calculate Angle
            Dim Angle As Double = GetAngle(x1, y1, x2, y2)
            ' GetAngle returns degrees, which are turned into radians for SetAxesAngle. For
            ' example, picks (0,0) and (1,1) give 45 degrees, which becomes π/4.
            Angle = DegreesToRad(Angle)

            'Calculate distance
            Dim distance As Double = Dist(x1, y1, x2, y2)

            'Move origin to start point
            SIS.MoveAxes(x1, y1, 0)

            'Anti clockwise rotation
            SIS.SetAxesAngle(Angle)

            'Prevent an error popup in the GIS if the trigger already exists
            Try
                ' Each trigger calls the SisTriggerArgs overload of DimensionChain, which removes
                ' all three.
                APP.AddTrigger("AComDimChain::End", AddressOf DimensionChain)
                APP.AddTrigger("AComDimChain::KeyEnter", AddressOf DimensionChain)
                APP.AddTrigger("AComDimChain::DblClick", AddressOf DimensionChain)
            Catch ex As Exception
            End Try

            SIS.DoCommand("AComDimChain")
			SIS.Dispose()
			SIS = Nothing
		End If
	End Sub

	''' <summary>
	''' Runs when the chain command ends by End, Enter or double-click. It copies the "_places&amp;"
	''' value read at index 16 onto the first selected item; errors there are ignored so that the
	''' axes are still reset and the triggers removed.
	''' </summary>
	Private Sub DimensionChain(ByVal sender As Object, ByVal e As Cadcorp.SIS.GisLink.Library.SisTriggerArgs)
		dimensionChainActive = False
		Try
            SIS.OpenSel(0)
            Dim iPlaces As Integer = SIS.GetInt(16, 0, "_places&")
			SIS.SetInt(0, 0, "_places&", iPlaces)
            SIS.UpdateItem()
		Catch ex As Exception

		End Try
		' Restores normal axes, undoing the MoveAxes and SetAxesAngle done before the command
		' started.
		SIS.SetAxesNormal()
		SIS.DoCommand("AComSelectSlide")
		APP.RemoveTrigger("AComDimChain::End", AddressOf DimensionChain)
		APP.RemoveTrigger("AComDimChain::KeyEnter", AddressOf DimensionChain)
		APP.RemoveTrigger("AComDimChain::DblClick", AddressOf DimensionChain)

		SIS.Dispose()
		SIS = Nothing
	End Sub

	''' <summary>
	''' The form gets the click's desktop; False limits it to the selection, and DisperseALLPoints
	''' passes True for the whole overlay. The desktop is disposed only after the dialog closes.
	''' </summary>
	Private Sub DispersePoints(ByVal sender As Object, ByVal e As SisClickArgs)
		Dim DisperseP As New FormDispersePoints(e.Desktop, False) With {.StartPosition = FormStartPosition.CenterScreen}
		DisperseP.ShowDialog()
		e.Desktop.Dispose()
		SIS = Nothing
	End Sub

	Private Sub DisperseALLPoints(ByVal sender As Object, ByVal e As SisClickArgs)
		Dim DisperseP As New FormDispersePoints(e.Desktop, True) With {.StartPosition = FormStartPosition.CenterScreen}
		DisperseP.ShowDialog()
		e.Desktop.Dispose()
		SIS = Nothing
	End Sub

	''' <summary>
	''' End leads to AreaExCancel and Enter or double-click lead to AreaExEnd; either handler
	''' removes all three triggers.
	''' </summary>
	Private Sub PropertyOutline(ByVal sender As Object, ByVal e As Cadcorp.SIS.GisLink.Library.SisClickArgs)
		APP.AddTrigger("AComAreaEx::End", AddressOf AreaExCancel)
		APP.AddTrigger("AComAreaEx::KeyEnter", AddressOf AreaExEnd)
		APP.AddTrigger("AComAreaEx::DblClick", AddressOf AreaExEnd)
		e.Desktop.DoCommand("AComAreaEx")
		e.Desktop.Dispose()
	End Sub
	Private Sub AreaExEnd(ByVal sender As Object, ByVal e As Cadcorp.SIS.GisLink.Library.SisTriggerArgs)
		' Builds a "Selected" list from the current selection and opens its first item, which is
		' then styled as a boundary.
		SIS.CreateListFromSelection("Selected")
		SIS.OpenList("Selected", 0)
        SIS.SetStr(0, 0, "_brush$", BOUNDARY_BRUSH)
        SIS.SetStr(0, 0, "_pen$", BOUNDARY_PEN)
		SIS.UpdateItem()
		SIS.DoCommand("AComSelectSlide")
		' Prompts for attributes of the new outline after it is styled and the selection command
		' is restored.
		SchemaDialog.ShowAttributes()

		APP.RemoveTrigger("AComAreaEx::End", AddressOf AreaExCancel)
		APP.RemoveTrigger("AComAreaEx::KeyEnter", AddressOf AreaExEnd)
		APP.RemoveTrigger("AComAreaEx::DblClick", AddressOf AreaExEnd)

		SIS.Dispose()
		SIS = Nothing
	End Sub
	Private Sub AreaExCancel(ByVal sender As Object, ByVal e As Cadcorp.SIS.GisLink.Library.SisTriggerArgs)
		APP.RemoveTrigger("AComAreaEx::End", AddressOf AreaExCancel)
		APP.RemoveTrigger("AComAreaEx::KeyEnter", AddressOf AreaExEnd)
		APP.RemoveTrigger("AComAreaEx::DblClick", AddressOf AreaExEnd)
		SIS.Dispose()
		SIS = Nothing
	End Sub

	''' <summary>
	''' Shows the prompt in a message box titled "Housing Toolkit" and returns its result.
	''' </summary>
	Public Shared Function topMostMsgBox(ByVal prompt As String, ByVal button As MessageBoxButtons, ByVal icon As MessageBoxIcon) As MsgBoxResult
		Dim msg As TopMostMessageBox = New TopMostMessageBox(prompt, button, icon, "Housing Toolkit")
		Return msg.show()
    End Function
    ''' <summary>
    ''' Switches the thread culture to invariant while the desktop splits the extent string, so
    ''' decimal parsing does not depend on the user's locale, then restores it. On an exception all
    ''' six outputs become -1 and the result is False.
    ''' </summary>
    Public Shared Function sisSplitExtent(ByVal sis As Desktop, ByRef x1 As Double, ByRef y1 As Double, ByRef z1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef z2 As Double, ByVal strExtent As String) As Boolean
		Dim r As Boolean = False
		Dim tmpCultureInfo As System.Globalization.CultureInfo
		tmpCultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
		System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.InvariantCulture
		Try
			r = (sis.SplitExtent(x1, y1, z1, x2, y2, z2, strExtent) = TriState.True)
		Catch ex As Exception
			x1 = -1 : y1 = -1 : z1 = -1 : x2 = -1 : y2 = -1 : z2 = -1
			r = False
		End Try
		System.Threading.Thread.CurrentThread.CurrentCulture = tmpCultureInfo
		Return r
	End Function
	''' <summary>
	''' Same culture handling as sisSplitExtent for a single position; on failure x, y and z become
	''' -1.
	''' </summary>
	Public Shared Function sisSplitPos(ByVal sis As Desktop, ByRef x As Double, ByRef y As Double, ByRef z As Double, ByVal strPos As String) As Boolean
		Dim r As Boolean = False
		Dim tmpCultureInfo As System.Globalization.CultureInfo
		tmpCultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
		System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.InvariantCulture
		Try
			r = (sis.SplitPos(x, y, z, strPos) = TriState.True)
		Catch ex As Exception
			x = -1 : y = -1 : z = -1
			r = False
		End Try
		System.Threading.Thread.CurrentThread.CurrentCulture = tmpCultureInfo
		Return r
	End Function

	''' <summary>
	''' Gives the direction from point 1 to point 2 in degrees, counter-clockwise from +X, in the
	''' range 0 to below 360. Points on a shared vertical or horizontal line are handled before Atan
	''' is used, which avoids dividing by zero. For example, (0,0)→(-1,1) gives -45 + 180 = 135, and
	''' (0,0)→(1,-1) gives -45 + 360 = 315. Equal points give 270.
	''' </summary>
	Private Function GetAngle(ByVal x1 As Double, _
	  ByVal y1 As Double, _
	  ByVal x2 As Double, _
	  ByVal y2 As Double) As Double
		Dim Angle As Double = 0

		If x2 = x1 Then
			If y2 > y1 Then
				Angle = 90
			Else
				Angle = 270
			End If
		Else
			If y2 = y1 Then
				If x2 > x1 Then
					Angle = 0
				Else
					Angle = 180
				End If
			Else
				If y2 > y1 Then
					If x2 > x1 Then
						Angle = System.Math.Atan((y2 - y1) / (x2 - x1)) * 180 / System.Math.PI
					Else
						Angle = (((System.Math.Atan((y2 - y1) / (x2 - x1))) + System.Math.PI) * 180) / System.Math.PI
					End If
				Else
					If y2 < y1 Then
						If x2 > x1 Then
							Angle = (((System.Math.Atan((y2 - y1) / (x2 - x1))) + (2 * System.Math.PI)) * 180) / System.Math.PI
						Else
							Angle = (((System.Math.Atan((y2 - y1) / (x2 - x1))) + System.Math.PI) * 180) / System.Math.PI
						End If
					End If
				End If
			End If
		End If

		Return Angle
	End Function


	''' <summary>
	''' Straight-line distance, for example (0,0)→(3,4) gives 5.
	''' </summary>
	Private Function Dist(ByVal x1 As Double, _
	  ByVal y1 As Double, _
	  ByVal x2 As Double, _
	  ByVal y2 As Double) As Double
		Return Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2)
	End Function
	''' <summary>
	''' Returns the angle in radians, e.g. 180 gives π.
	''' </summary>
	Private Function DegreesToRad(ByVal Degrees As Double) As Double
		Return Degrees / 180.0 * System.Math.PI
	End Function
	''' <summary>
	''' A local SIS hides the shared property, so the shared desktop is left alone. If the .nol file
	''' beside the assembly exists and no loaded entry's "_name$" matches its full path
	''' (case-insensitive), it is inserted at position 0. Errors are swallowed and the taken-over
	''' desktop is always disposed.
	''' </summary>
	Private Sub LoadNol()
		Dim SIS As Desktop = Nothing
		Dim NolFile As String = "Cadcorp.HousingToolkit.nol"
		Dim strNolFileN As String = GetExeLocation() & "\" & NolFile
		Dim i As Integer
		Dim bAdded As Boolean
		If System.IO.File.Exists(strNolFileN) Then
			Try
				SIS = APP.TakeoverDesktop
				bAdded = False
				For i = 0 To SIS.GetNumNol - 1
					If String.Compare(SIS.GetStr(8, i, "_name$"), strNolFileN, True) = 0 Then
						bAdded = True
						Exit For
					End If
				Next i
				If Not bAdded Then
					SIS.NolInsert(strNolFileN, 0, Convert.ToInt32(True))
				End If
			Catch ex As Exception
			End Try
			If Not (IsNothing(SIS)) Then
				SIS.Dispose()
            End If
		End If
	End Sub
    Public Function GetExeLocation() As String
        ' Folder of the running assembly, used to find the .nol file.
        Return GetFolderFromFileName([System].Reflection.Assembly.GetExecutingAssembly().Location)
    End Function
    Public Function GetFolderFromFileName(path As String) As String
		Dim location As Integer

		' If there is no backslash (-1) or it sits at index 0 or 1, the result is ""; otherwise
		' everything before the last backslash is returned, so "C:\a\b.dll" gives "C:\a".
		location = path.LastIndexOf("\")
		If location <= 1 Then
			Return ""
		Else
			Return path.Substring(0, location)
		End If
    End Function
End Class
