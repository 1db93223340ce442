''' <summary>
''' Button that fills ZIP code, mailing city, PIN, address jurisdiction, tax jurisdiction and fire
''' district on each selected address point from the point's location.
''' </summary>
Public Class Calculate_Overlays_for_Addresses
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button

    Public Sub New()
    End Sub

    Protected Overrides Sub OnClick()
        'Get current map document
        Dim mxDoc As ESRI.ArcGIS.ArcMapUI.IMxDocument = CType(My.ArcMap.Application.Document, ESRI.ArcGIS.ArcMapUI.IMxDocument)
        'Get the current active view (focus map)
        Dim map As ESRI.ArcGIS.Carto.IMap = mxDoc.FocusMap

        Dim addrPointLayer As ESRI.ArcGIS.Carto.IFeatureLayer = FindLayer(map, "Addresses")
        Dim addrPointFc As ESRI.ArcGIS.Geodatabase.IFeatureClass = addrPointLayer.FeatureClass

        'Grab the AddressPoints we've selected only
        Dim selAddressPointsLayer As ESRI.ArcGIS.Carto.IFeatureSelection = addrPointLayer
        Dim selAddressPointsFeatureSet As ESRI.ArcGIS.Geodatabase.ISelectionSet2 = selAddressPointsLayer.SelectionSet
        Dim filterAddressFCursor As ESRI.ArcGIS.Geodatabase.IFeatureCursor = Nothing

        'Search for the selected AddressPoints
        selAddressPointsFeatureSet.Search(Nothing, False, filterAddressFCursor)

        'Get the editor
        Dim editor As ESRI.ArcGIS.Editor.IEditor2 = GetEditorFromArcMap(My.ArcMap.Application)

        'Track address point geom
        Dim addressPoint As ESRI.ArcGIS.Geodatabase.IFeature
        Dim addressGeom As ESRI.ArcGIS.Geometry.IPoint

        'ESRI Jurisdictions variables
        Dim addzip As String
        Dim addmc As String
        Dim pin As String
        Dim addjuris As String
        Dim jtaxjuris As String
        Dim fd As String

        'Fields Indexes
        Dim idxZIP As Integer = addrPointFc.Fields.FindField("ZipCode")
        Dim idxMC As Integer = addrPointFc.Fields.FindField("MailingCity")
        Dim idxPIN As Integer = addrPointFc.Fields.FindField("PIN")
        Dim idxADDJ As Integer = addrPointFc.Fields.FindField("AddJuris")
        Dim idxTJ As Integer = addrPointFc.Fields.FindField("TaxJuris")
        Dim idxFD As Integer = addrPointFc.Fields.FindField("FireDist")

        ' One handler wraps the whole loop, so the first error stops the run and aborts the open
        ' operation. Points stored before it keep their new values.
        Try

            'Walk through the features in the selection set
            addressPoint = filterAddressFCursor.NextFeature
            While Not addressPoint Is Nothing

                'Get geometry of current features
                addressGeom = addressPoint.Shape

                addzip = GetZip(addressGeom, map)
                ' The mailing city is looked up from the ZIP just found, not from the location.
                addmc = GetMailCity(addzip)
                pin = GetPin(addressGeom, map)
                addjuris = GetJuris(addressGeom, map)
                jtaxjuris = GetTaxJuris(addressGeom, map)
                fd = GetFD(addressGeom, map)

                ' Each point is written in its own edit operation, giving one undo step per point.
                editor.StartOperation()

                addressPoint.Value(idxZIP) = addzip
                addressPoint.Value(idxMC) = addmc
                addressPoint.Value(idxPIN) = pin
                addressPoint.Value(idxADDJ) = addjuris
                addressPoint.Value(idxTJ) = jtaxjuris
                addressPoint.Value(idxFD) = fd

                'Commit to database
                addressPoint.Store()

                'Stop edit operation
                editor.StopOperation("")

                addressPoint = filterAddressFCursor.NextFeature
            End While

        Catch ex As Exception
            editor.AbortOperation()
            MsgBox(ex.Message)
        End Try
        Runtime.InteropServices.Marshal.ReleaseComObject(filterAddressFCursor)

    End Sub

    Protected Overrides Sub OnUpdate()
    End Sub

End Class
