' An ArcMap add-in button that opens the non-compliance form from the current map selection. On
' click, it uses the Addresses layer when exactly one address point is selected. Otherwise it
' falls back to exactly one selected PARCELVIEW feature, and it stops with a message if neither
' holds. It fills a Violation from the chosen feature and shows NewNonComplianceForm modally.
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Desktop.AddIns
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry

Public Class AddViolation

    Inherits Button

    Protected Overloads Overrides Sub OnClick()
        Dim featureCursor As IFeatureCursor = Nothing
        Try

            Dim parcelLayer As IFeatureLayer = Nothing

            Dim AddressLayer As IFeatureLayer = CodingTools.FindLayer(My.ArcMap.Document.FocusMap, "Addresses")
            Dim addressFeatureClass As IFeatureClass = AddressLayer.FeatureClass
            Dim fSelection As IFeatureSelection = AddressLayer
            Dim selSet As ISelectionSet = fSelection.SelectionSet

            ' Zero or several selected addresses both take the parcel route, so two selected
            ' addresses with one selected parcel still proceeds from the parcel.
            If selSet.Count <> 1 Then
                parcelLayer = CodingTools.FindLayer(My.ArcMap.Document.FocusMap, "PARCELVIEW")
                Dim selFeaturesPar As IFeatureSelection
                selFeaturesPar = parcelLayer
                If selFeaturesPar.SelectionSet.Count <> 1 Then
                    utils.ShowInfoMessage("You must select either an Address Point or a Parcel " & vbCrLf & " to start the non compliance process")
                    Exit Sub
                End If

                ' Passing False requests a non-recycling cursor, so the fetched feature stays
                ' valid while the form is open.
                selFeaturesPar.SelectionSet.Search(Nothing, False, featureCursor)
                Dim sourceTaxFeature As IFeature = featureCursor.NextFeature
                Dim newViolation As New Violation
                ' With no address point, the address fields are blanked and LocalID is left unset.
                newViolation.Site_Address = ""
                newViolation.AddJuris = ""
                newViolation.ParcelInformation = utils.GetParcelInfo(sourceTaxFeature)
                Dim openNewNonComplianceForm As New NewNonComplianceForm(newViolation)
                openNewNonComplianceForm.ShowDialog()
                openNewNonComplianceForm.Dispose()
                Marshal.ReleaseComObject(sourceTaxFeature)
            Else
                Dim LOCALIDFIELDIndex As Integer = addressFeatureClass.Fields.FindField("LocalID")
                selSet.Search(Nothing, False, featureCursor)
                Dim addressFeature As IFeature = featureCursor.NextFeature
                ' ShapeCopy gives a separate geometry for the parcel lookup, independent of the
                ' feature released afterwards.
                Dim selectedAddressPoint As IPoint = addressFeature.ShapeCopy

                Dim newViolation As New Violation
                ' A null or non-numeric LocalID makes CInt throw, which falls to the Catch below.
                newViolation.LocalID = CInt(addressFeature.Value(LOCALIDFIELDIndex))
                newViolation.Site_Address = utils.getValueAsString(addressFeature, "Add_St")
                newViolation.AddJuris = utils.getValueAsString(addressFeature, "AddJuris")
                newViolation.ParcelInformation = utils.GetParcelInfo(selectedAddressPoint)

                Dim openNewNonComplianceForm As New NewNonComplianceForm(newViolation)
                ' ShowDialog blocks here until the user closes the form, so Dispose and the
                ' releases run only afterwards.
                openNewNonComplianceForm.ShowDialog()
                openNewNonComplianceForm.Dispose()
                Marshal.ReleaseComObject(addressFeature)

            End If
        Catch ex As Exception
            ' Any exception above is reported here, and the Finally still releases the cursor.
            utils.ShowCommonError(ex)
        Finally
            ' The cursor is released only after the modal form closes or an error is shown.
            If featureCursor IsNot Nothing Then Marshal.ReleaseComObject(featureCursor)
        End Try


    End Sub

    Protected Overloads Overrides Sub OnUpdate()
    End Sub
End Class
