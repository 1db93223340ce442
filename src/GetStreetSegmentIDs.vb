' Adds an ArcMap button that copies the street identity of one selected Streets segment onto every
' selected Addresses point. It reads StreetID, SegmentID and the four name parts from the single
' street feature. It then walks the address selection and writes those six values to each point,
' using one edit operation per point. Both layers are found by name in the focused map, and the
' operations run on the editor returned by CodingTools.GetEditorFromArcMap.
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Editor
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Public Class GetStreetSegmentIDs
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button

    Protected Overrides Sub OnClick()

        Dim mxDoc As IMxDocument = My.ArcMap.Application.Document
        Dim map As IMap = mxDoc.FocusMap
        Dim editor As IEditor = CodingTools.GetEditorFromArcMap(My.ArcMap.Application)

        Dim streetsLayer As IFeatureLayer = CodingTools.FindLayer(map, "Streets")
        Dim streetsFC As IFeatureClass = streetsLayer.FeatureClass
        Dim selectFeat As IFeatureSelection = streetsLayer
        Dim selSet As ISelectionSet2 = selectFeat.SelectionSet
        ' The values are taken from the first feature of the selection, so exactly one street must
        ' be selected. With zero or several selected, the tool shows a message and changes
        ' nothing.
        If selSet.Count <> 1 Then
            MsgBox("You must select one and only one street segment to use this tool!")
            Exit Sub
        End If

        Dim originalStreetIDfield As Integer = streetsFC.Fields.FindField("StreetID")
        Dim originalSegIDfield As Integer = streetsFC.Fields.FindField("SegmentID")
        Dim originalPrefix As Integer = streetsFC.Fields.FindField("DirPrefix")
        Dim originalStreetName As Integer = streetsFC.Fields.FindField("Name")
        Dim originalStreetType As Integer = streetsFC.Fields.FindField("Type")
        Dim originalSuffix As Integer = streetsFC.Fields.FindField("DirSuffix")
        Dim streetID As Long
        Dim segmentID As Long
        Dim preFix As String
        Dim streetName As String
        Dim streetType As String
        Dim suffix As String
        '***Needed to change from assuming one candidate polyline***
        Dim pFeatureCursor As IFeatureCursor = Nothing
        ' A recycling cursor is enough here, because only one feature is read and its values are
        ' copied out before the cursor is released.
        selSet.Search(Nothing, True, pFeatureCursor)
        Dim pCandidateFeature As IFeature
        pCandidateFeature = pFeatureCursor.NextFeature

        ' CLng throws on a null StreetID or SegmentID, which ends the click before any address is
        ' touched.
        streetID = CLng(pCandidateFeature.Value(originalStreetIDfield))
        segmentID = CLng(pCandidateFeature.Value(originalSegIDfield))
        ' Appending an empty string turns a null field value into an empty string before Trim. As
        ' a result, null name parts are written to the addresses as empty strings.
        preFix = Trim(pCandidateFeature.Value(originalPrefix) & "")
        streetName = Trim(pCandidateFeature.Value(originalStreetName) & "")
        streetType = Trim(pCandidateFeature.Value(originalStreetType) & "")
        suffix = Trim(pCandidateFeature.Value(originalSuffix) & "")
        Runtime.InteropServices.Marshal.ReleaseComObject(pFeatureCursor)

        '*****Now change selection to Addresses.
        Dim addressLayer As IFeatureLayer = CodingTools.FindLayer(map, "Addresses")
        Dim addressesFC As IFeatureClass = addressLayer.FeatureClass
        Dim addSelectFeat As IFeatureSelection = addressLayer
        Dim addSelSet As ISelectionSet2 = addSelectFeat.SelectionSet
        Dim updatedStreetID As Integer = addressesFC.Fields.FindField("StreetID")
        Dim updatedSegmentID As Integer = addressesFC.Fields.FindField("SegmentID")
        Dim updatedPrefix As Integer = addressesFC.Fields.FindField("DirPrefix")
        Dim updatedName As Integer = addressesFC.Fields.FindField("Name")
        Dim updatedType As Integer = addressesFC.Fields.FindField("Type")
        Dim updatedSuffix As Integer = addressesFC.Fields.FindField("DirSuffix")
        '***Needed to turn all into a cursor collection.
        Dim pAddressFCursor As IFeatureCursor = Nothing
        ' Recycling is off, so each fetched address is its own feature object while it is edited
        ' and stored.
        addSelSet.Search(Nothing, False, pAddressFCursor)

        ' The count is checked after the cursor is opened, so this empty case has to release that
        ' cursor before leaving.
        If addSelSet.Count = 0 Then
            Runtime.InteropServices.Marshal.ReleaseComObject(pAddressFCursor)
            MsgBox("You must select at least one address point to use this tool!")
            Exit Sub
        End If


        'Need to do an Edit Session
        Dim pAddressFeature As IFeature
        pAddressFeature = pAddressFCursor.NextFeature
        Do Until pAddressFeature Is Nothing
            ' Each address is one edit operation and one undo step. If a value or Store fails,
            ' only that point's operation is aborted and the error propagates out of the click;
            ' points already stored keep their new values.
            editor.StartOperation()
            Try
                pAddressFeature.Value(updatedStreetID) = streetID
                pAddressFeature.Value(updatedSegmentID) = segmentID
                pAddressFeature.Value(updatedPrefix) = preFix
                pAddressFeature.Value(updatedName) = streetName
                pAddressFeature.Value(updatedType) = streetType
                pAddressFeature.Value(updatedSuffix) = suffix
                pAddressFeature.Store()
            Catch
                editor.AbortOperation()
                Throw
            End Try
            editor.StopOperation("")
            pAddressFeature = pAddressFCursor.NextFeature
        Loop
        Runtime.InteropServices.Marshal.ReleaseComObject(pAddressFCursor)

    End Sub

    Protected Overrides Sub OnUpdate()

    End Sub

End Class
