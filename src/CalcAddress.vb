' Suggests a house number for one selected address point from where the user clicks along one
' selected street, then writes the chosen number to the point. OnActivate runs first and checks
' that a Streets layer exists with exactly one selected feature. It also warns when the first
' selected address point already has a HouseNum. OnMouseDown checks both selections again, works
' out a spacing per address, projects the click onto the street and offers a left and a right
' number. The chosen number is written inside one editor operation, and the tool then hands
' control to the edit tool.
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Editor
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry

Public Class CalcAddress
    Inherits ESRI.ArcGIS.Desktop.AddIns.Tool

    Public Sub New()
    End Sub

    Protected Overrides Sub OnActivate()
        'Get current map document
        Dim mxDoc As IMxDocument = CType(My.ArcMap.Application.Document, IMxDocument)
        'Get the current active view (focus map)
        Dim map As IMap = mxDoc.FocusMap

        'Find streets layer in the focus map and check if it's valid
        Dim sLayer As IFeatureLayer = FindLayer(map, "Streets")
        If sLayer Is Nothing Then
            MsgBox("Cannot find <Streets> layer; Please add and try again...")
            ' Clearing CurrentTool deselects this tool, so a click cannot reach OnMouseDown while
            ' the Streets layer is missing.
            My.ArcMap.Application.CurrentTool = Nothing
            Exit Sub
        End If

        'Check if we don't have any road ('Streets' layer) segment as a feature selected or if we have
        'more than 1 segment selected and display messages if necessary to the user.
        Dim selStreetsLayer As IFeatureSelection = sLayer
        Dim pStLayerSelectionSet As ISelectionSet = selStreetsLayer.SelectionSet
        ' Exactly one selected street is required, because all later numbers are derived from that
        ' one segment's ranges and length.
        If pStLayerSelectionSet.Count = 0 Then
            MsgBox("No roads selected; please select one road and try again.")
            My.ArcMap.Application.CurrentTool = Nothing
            Exit Sub
        ElseIf pStLayerSelectionSet.Count > 1 Then
            MsgBox("More than one road selected; please select only one road and try again.")
            My.ArcMap.Application.CurrentTool = Nothing
            Exit Sub
        End If

        'Check for address attributes
        Dim aLayer As IFeatureLayer = FindLayer(map, "Addresses")
        Dim aFc As IFeatureClass = aLayer.FeatureClass
        Dim hNumIdx As Integer = aFc.Fields.FindField("HouseNum")

        Dim selPointsLayer As IFeatureSelection = aLayer
        Dim pAddLayerSelectionSet As ISelectionSet = selPointsLayer.SelectionSet
        Dim pAddLayerSelectionSetCursor As IFeatureCursor = Nothing

        ' Only the first selected address point is examined here; a selection of several points is
        ' rejected later, in OnMouseDown.
        pAddLayerSelectionSet.Search(Nothing, False, pAddLayerSelectionSetCursor)
        Dim pAddressPoint As IFeature = pAddLayerSelectionSetCursor.NextFeature

        ' Appending "" turns a null field into an empty string, so Trim and the comparison below
        ' also work on DBNull values. With no point selected there is no number to check; the
        ' click then reports the selection.
        Dim hNum As String = If(pAddressPoint Is Nothing, "", Trim(pAddressPoint.Value(hNumIdx) & ""))

        If hNum <> "" Then
            'Address point HasValue
            Dim hNumWarn As Integer = MsgBox("You've already got an address!  Do you want to use it?", vbYesNo, "Current Address: " & hNum)
            ' Yes ends the tool and switches to the edit tool; No or closing the box leaves this
            ' tool active so the next click computes a new number.
            If hNumWarn = vbYes Then
                'yes
                MsgBox("Use the <EDIT INFO> tool instead!")
                SwitchToEditTool(My.ArcMap.Application)
                Exit Sub
            Else
                'no
                'continue
            End If
        Else
            'Address point DOESNT HAVE a val available
            'continue
        End If

    End Sub

    Protected Overrides Sub OnMouseDown(arg As ESRI.ArcGIS.Desktop.AddIns.Tool.MouseEventArgs)
        Dim mxDoc As IMxDocument = CType(My.ArcMap.Application.Document, IMxDocument)
        'Get the current active view (focus map)
        Dim map As IMap = mxDoc.FocusMap

        Dim pEditor As IEditor
        Dim pEditorUID As New UID
        pEditorUID.Value = "esriEditor.Editor"
        ' The editor extension is looked up by its ProgID; its operations wrap the attribute write
        ' further down.
        pEditor = My.ArcMap.Application.FindExtensionByCLSID(pEditorUID)
        Dim pApp As IMxApplication = My.ArcMap.Application

        'Find The street line we're working with
        Dim pStLayerFLayer As IFeatureLayer = FindLayer(map, "Streets")
        Dim selStreetsLayer As IFeatureSelection = pStLayerFLayer

        'Find the address point we're working with
        Dim pAddLayerFLayer As IFeatureLayer = FindLayer(map, "Addresses")
        Dim selPointsLayer As IFeatureSelection = pAddLayerFLayer

        'Grab the fields indexes we need
        Dim streetFc As IFeatureClass = pStLayerFLayer.FeatureClass
        Dim addrPointFc As IFeatureClass = pAddLayerFLayer.FeatureClass
        Dim leftFromIdx As Integer = streetFc.Fields.FindField("LeftFrom")
        Dim rightFromIdx As Integer = streetFc.Fields.FindField("RightFrom")
        Dim leftToIdx As Integer = streetFc.Fields.FindField("LeftTo")
        Dim rightToIdx As Integer = streetFc.Fields.FindField("RightTo")
        Dim rangeDistanceIdx As Integer = streetFc.Fields.FindField("RangeDistance")
        Dim hNumIdx As Integer = addrPointFc.Fields.FindField("HouseNum")

        Dim selStreetsFeatureSet As ISelectionSet = selStreetsLayer.SelectionSet
        Dim selPointsFeatureSet As ISelectionSet = selPointsLayer.SelectionSet
        Dim filterStreetFCursor As IFeatureCursor = Nothing
        Dim addFCursor As IFeatureCursor = Nothing

        ' These first cursors are used only to count the selected features, and the counting loops
        ' use them up.
        selStreetsFeatureSet.Search(Nothing, False, filterStreetFCursor)
        selPointsFeatureSet.Search(Nothing, False, addFCursor)

        Dim featCount As Integer = 0
        Dim pRoadSegment As IFeature = filterStreetFCursor.NextFeature
        Dim pAddressPoint As IFeature

        While Not pRoadSegment Is Nothing
            featCount += 1
            pRoadSegment = filterStreetFCursor.NextFeature
        End While

        filterStreetFCursor = Nothing

        ' The count is checked again on each click because the selection may have changed since
        ' OnActivate.
        If featCount <> 1 Then
            MsgBox("You must have 1 street selected!")
            Exit Sub
        End If

        featCount = 0
        pAddressPoint = addFCursor.NextFeature

        While Not pAddressPoint Is Nothing
            featCount += 1
            pAddressPoint = addFCursor.NextFeature
        End While

        addFCursor = Nothing

        If featCount <> 1 Then
            MsgBox("You must have 1 address point selected!")
            Exit Sub
        End If

        ' The searches are repeated because the counting loops left the first cursors at their
        ' end.
        selStreetsFeatureSet.Search(Nothing, False, filterStreetFCursor)
        selPointsFeatureSet.Search(Nothing, False, addFCursor)

        pRoadSegment = filterStreetFCursor.NextFeature
        Dim streetSeg As ICurve = pRoadSegment.Shape
        Dim segLeftFrom As Double = pRoadSegment.Value(leftFromIdx)
        Dim segRightFrom As Double = pRoadSegment.Value(rightFromIdx)
        Dim segLeftTo As Double = pRoadSegment.Value(leftToIdx)
        Dim segRightTo As Double = pRoadSegment.Value(rightToIdx)

        Dim minNum As Integer
        Dim maxNum As Integer

        ' minNum is the lower of the two From values and maxNum the higher of the two To values,
        ' for example LeftFrom 101 and RightFrom 100 give 100, and LeftTo 199 and RightTo 198 give
        ' 199.
        If segLeftFrom <= segRightFrom Then
            minNum = segLeftFrom
        Else
            minNum = segRightFrom
        End If

        If segLeftTo >= segRightTo Then
            maxNum = segLeftTo
        Else
            maxNum = segRightTo
        End If

        Dim numAddress As Double
        Dim rangeDist As Double
        Dim rangeDiv As Double

        ' A null or zero RangeDistance makes the user pick a spacing in AddDistForm; addDist is
        ' read once the dialog closes, and any text other than the two listed choices gives 0.
        If pRoadSegment.Value(rangeDistanceIdx).Equals(DBNull.Value) Then
            Dim addDistWarn As New AddDistForm

            addDistWarn.ShowDialog()

            Select Case addDist
                Case "5.28 feet per Address"
                    numAddress = 5.28
                Case "20 feet per Address"
                    numAddress = 20
                Case Else
                    numAddress = 0
            End Select

        ElseIf pRoadSegment.Value(rangeDistanceIdx) = 0 Then
            Dim addDistWarn As New AddDistForm

            addDistWarn.ShowDialog()

            Select Case addDist
                Case "5.28 feet per Address"
                    numAddress = 5.28
                Case "20 feet per Address"
                    numAddress = 20
                Case Else
                    numAddress = 0
            End Select

        Else
            numAddress = pRoadSegment.Value(rangeDistanceIdx)
        End If

        ' A spacing of 0 spreads the number span evenly over the street length: length 1000 with
        ' span 100 to 199 gives 1000 / 99, rounded to 10.101 map units per number.
        If numAddress = 0 Then
            rangeDiv = maxNum - minNum
            rangeDist = Math.Round(streetSeg.Length / rangeDiv, 3)
        ElseIf numAddress = 5.28 Then
            rangeDist = 5.28
        ElseIf numAddress = 20 Then
            rangeDist = 20
        Else
            rangeDist = numAddress
        End If

        'Mark address location and set its value
        Dim location As IPoint
        Dim nearestPoint As IPoint = Nothing
        Dim locationDist As Double
        Dim locationSide As Double
        Dim locationRightSide As Boolean

        Dim distancefromstart As Double
        Dim leftPoint As Double
        Dim rightPoint As Double

        ' The click arrives in screen pixels and is converted to map coordinates so it can be
        ' compared with the street geometry.
        location = pApp.Display.DisplayTransformation.ToMapPoint(arg.X, arg.Y)
        ' With asRatio False, locationDist is the distance along the street from its start to the
        ' point on the street nearest the click.
        streetSeg.QueryPointAndDistance(esriSegmentExtension.esriNoExtension, location, False, nearestPoint, locationDist, locationSide, locationRightSide)

        'Calculate available address for that area of street
        distancefromstart = Math.Round(locationDist / rangeDist) + segLeftFrom
        ' Even results drop by one, so the left suggestion is odd and the right one is the next
        ' even number: 126 becomes 125, giving 125 left and 126 right.
        If Not distancefromstart Mod 2 = 1 Then
            distancefromstart -= 1
        End If
        leftPoint = distancefromstart
        rightPoint = distancefromstart + 1

        ' Yes takes the left number and No the right; Cancel or closing the box writes nothing.
        Dim Left_Right As Integer = CInt(MsgBox("Suggested Left Address: " & leftPoint & vbCrLf & "Suggested Right Address: " & rightPoint & vbCrLf & vbCrLf _
                                                & "Click <YES> for left address, <NO> for right address, or <CANCEL> to abort!", vbYesNoCancel))

        Dim addressNumber As Integer
        If Left_Right = vbYes Then
            addressNumber = leftPoint
        ElseIf Left_Right = vbNo Then
            addressNumber = rightPoint
        Else
            SwitchToEditTool(My.ArcMap.Application)
            Exit Sub
        End If

        ' addFCursor was reopened after the count and not yet read, so this returns the single
        ' selected address point.
        pAddressPoint = addFCursor.NextFeature

        ' The write is one editor operation. An error aborts it and is shown, and the tool still
        ' switches back to the edit tool afterwards.
        Try
            pEditor.StartOperation()
            pAddressPoint.Value(hNumIdx) = addressNumber
            pAddressPoint.Store()
            pEditor.StopOperation("Done!")
        Catch ex As Exception
            pEditor.AbortOperation()
            MsgBox(ex.Message)
        End Try

        SwitchToEditTool(My.ArcMap.Application)

        ' The view is redrawn so the new HouseNum shows on the map.
        Dim pActive_View As IActiveView = mxDoc.ActiveView
        pActive_View.Refresh()

        'Clean up
        mxDoc = Nothing
        ' These lines only drop the local references; nothing is stored or released explicitly
        ' here.
        map = Nothing
        pEditor = Nothing
        pEditorUID = Nothing
        pApp = Nothing
        selStreetsLayer = Nothing
        selPointsLayer = Nothing
        pStLayerFLayer = Nothing
        pAddLayerFLayer = Nothing
        filterStreetFCursor = Nothing
        addFCursor = Nothing
        pRoadSegment = Nothing
        pAddressPoint = Nothing
        selStreetsFeatureSet = Nothing
        selPointsFeatureSet = Nothing
        streetFc = Nothing
        addrPointFc = Nothing
        location = Nothing
        streetSeg = Nothing
        nearestPoint = Nothing
        pActive_View = Nothing

    End Sub

    Protected Overrides Sub OnUpdate()
        ' The tool is enabled whenever an ArcMap application is present; the layer and selection
        ' checks happen only on activation and on each click.
        Enabled = My.ArcMap.Application IsNot Nothing
    End Sub
End Class
