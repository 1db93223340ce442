''' <summary>
''' Button that fills left and right ZIP, mailing city and jurisdiction on each selected street. It
''' samples one point on each side of the street's midpoint.
''' </summary>
Public Class Calculate_Overlays_for_Streets
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button

    Public Sub New()
    End Sub

    Protected Overrides Sub OnClick()
        'Get current map document
        Dim mxDoc As ESRI.ArcGIS.ArcMapUI.IMxDocument = CType(My.ArcMap.Application.Document, ESRI.ArcGIS.ArcMapUI.IMxDocument)
        'Get the current active view (focus map)
        Dim map As ESRI.ArcGIS.Carto.IMap = mxDoc.FocusMap

        Dim streetLayer As ESRI.ArcGIS.Carto.IFeatureLayer = FindLayer(map, "Streets")
        Dim streetFc As ESRI.ArcGIS.Geodatabase.IFeatureClass = streetLayer.FeatureClass

        'Grab the streets we've selected only
        Dim selStreetsLayer As ESRI.ArcGIS.Carto.IFeatureSelection = streetLayer
        Dim selStreetsFeatureSet As ESRI.ArcGIS.Geodatabase.ISelectionSet2 = selStreetsLayer.SelectionSet
        Dim filterStreetFCursor As ESRI.ArcGIS.Geodatabase.IFeatureCursor = Nothing

        'Search for the selected streets
        selStreetsFeatureSet.Search(Nothing, False, filterStreetFCursor)

        'Track our current street feature
        Dim streetFeature As ESRI.ArcGIS.Geodatabase.IFeature

        'Track street line geometry
        Dim streetGeom As ESRI.ArcGIS.Geometry.ICurve
        Dim rightPointGeom As ESRI.ArcGIS.Geometry.IPoint
        Dim leftPointGeom As ESRI.ArcGIS.Geometry.IPoint
        Dim rightNormalLine As ESRI.ArcGIS.Geometry.ILine
        Dim leftNormalLine As ESRI.ArcGIS.Geometry.ILine

        'ESRI Jurisdictions variables
        Dim leftZip As String = ""
        Dim rightZip As String = ""
        Dim leftMailCity As String = ""
        Dim rightMailCity As String = ""
        Dim rightAddJuris As String = ""
        Dim leftAddJuris As String = ""

        Dim rgbColor As ESRI.ArcGIS.Display.IRgbColor

        'Get the editor
        Dim editor As ESRI.ArcGIS.Editor.IEditor2 = GetEditorFromArcMap(My.ArcMap.Application)

        'Fields Indexes
        Dim idxLeftZipID As Integer = streetFc.Fields.FindField("LeftZip")
        Dim idxRightZipID As Integer = streetFc.Fields.FindField("RightZip")
        Dim idxLeftMailCityID As Integer = streetFc.Fields.FindField("LeftMailCity")
        Dim idxRightMailCityID As Integer = streetFc.Fields.FindField("RightMailCity")
        Dim idxAddJurisLID As Integer = streetFc.Fields.FindField("Jurisdiction_L")
        Dim idxAddJurisRID As Integer = streetFc.Fields.FindField("Jurisdiction_R")

        'Set up to flash
        Dim activeView As ESRI.ArcGIS.Carto.IActiveView = mxDoc.ActiveView
        Dim screenDisplay As ESRI.ArcGIS.Display.IScreenDisplay = activeView.ScreenDisplay

        'Walk through the features in the selection set
        streetFeature = filterStreetFCursor.NextFeature
        While Not streetFeature Is Nothing

            'Get geometry (it's a line) of current feature
            streetGeom = streetFeature.Shape

            'Make our new points and lines
            rightPointGeom = New ESRI.ArcGIS.Geometry.Point
            leftPointGeom = New ESRI.ArcGIS.Geometry.Point
            rightNormalLine = New ESRI.ArcGIS.Geometry.Line
            leftNormalLine = New ESRI.ArcGIS.Geometry.Line

            'Use the right hand rule with the line to find out what is on the points you selected is on each side
            streetGeom.QueryNormal(ESRI.ArcGIS.Geometry.esriSegmentExtension.esriNoExtension, 0.5, True, 5, rightNormalLine)
            ' Normals start halfway along the street (ratio 0.5) and are 5 map units long, and the
            ' negative length puts the second one on the opposite side. A street 200 units long is
            ' sampled 100 units from its start, 5 units out each way.
            streetGeom.QueryNormal(ESRI.ArcGIS.Geometry.esriSegmentExtension.esriNoExtension, 0.5, True, 0 - 5, leftNormalLine)

            ' The far ends of the normals are the sample points.
            rightPointGeom = rightNormalLine.ToPoint
            leftPointGeom = leftNormalLine.ToPoint

            'Now that we know what's on either side of the line
            'Let's proceed to check which ESRI jurisdiction those points are in
            leftZip = GetZip(rightPointGeom, map)
            ' The names are crossed twice: values called left come from rightPointGeom and are
            ' written to the Right fields below. So Right fields come from the positive normal and
            ' Left fields from the negative one. Changing only one half swaps the sides.
            rightZip = GetZip(leftPointGeom, map)
            ' Mailing cities follow the ZIPs just found.
            leftMailCity = GetMailCity(leftZip)
            rightMailCity = GetMailCity(rightZip)
            leftAddJuris = GetJuris(rightPointGeom, map)
            rightAddJuris = GetJuris(leftPointGeom, map)

            'Fill the street line with attributes
            editor.StartOperation()
            Try
                streetFeature.Value(idxRightZipID) = leftZip
                streetFeature.Value(idxLeftZipID) = rightZip
                streetFeature.Value(idxLeftMailCityID) = rightMailCity
                streetFeature.Value(idxRightMailCityID) = leftMailCity
                streetFeature.Value(idxAddJurisLID) = rightAddJuris
                streetFeature.Value(idxAddJurisRID) = leftAddJuris

                'Commit to database
                streetFeature.Store()
            Catch
                editor.AbortOperation()
                Runtime.InteropServices.Marshal.ReleaseComObject(filterStreetFCursor)
                Throw
            End Try

            'Stop edit operation
            editor.StopOperation("")

            'Flash it
            ' Both sample points flash for 500 ms, so the user can see where each side was read.
            rgbColor = New ESRI.ArcGIS.Display.RgbColor
            rgbColor.Red = 133
            rgbColor.Green = 135
            rgbColor.Blue = 43

            ' Only flashing is reported here. An error while writing attributes aborts that street's
            ' operation and leaves this method; streets processed before it are already stored.
            Try
                'Left point
                FlashGeometry(rightPointGeom, rgbColor, screenDisplay, 500)
                'Right point
                FlashGeometry(leftPointGeom, rgbColor, screenDisplay, 500)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            streetFeature = filterStreetFCursor.NextFeature
        End While
        Runtime.InteropServices.Marshal.ReleaseComObject(filterStreetFCursor)

    End Sub

    Protected Overrides Sub OnUpdate()
    End Sub

End Class
