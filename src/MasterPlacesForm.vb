' Assigns a master place to the selected Addresses points. Choosing a list entry stores its text
' in CodingTools.MasterPlaceName and enables Add. Add looks up that name's PlaceID in the
' MasterPlacesView for the current setting, after setting the version on the same connection. It
' then writes the ID and the name onto each selected address, each in its own edit operation.
Imports System.Data.SqlClient
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Editor
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase
Public Class MasterPlacesForm

    Private Sub MPlbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles MPlbx.SelectedIndexChanged
        ' SelectedIndex is -1 when the selection is cleared, and in that case the stored name and
        ' the Add button are left as they were.
        If (MPlbx.SelectedIndex > -1) Then
            Dim listItem As String = MPlbx.SelectedItem.ToString()
            CodingTools.MasterPlaceName = listItem
            btnAdd.Enabled = True
        End If
    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        ' When no row matches, this keeps its default of 0 and 0 is written; when several rows
        ' match, the last one read wins. A failed query is shown and nothing is written.
        Dim newPlaceID As Long
        Try
            Dim strSQL As String = ""
            Dim connString As String = DataUtils.getConnectionString()
            ' Only the schema of the view differs between production and development, and the
            ' place name is always passed as a parameter.
            If My.Settings.isProduction = True Then
                strSQL = "select PlaceID from gisadmin.MasterPlacesView where PlaceName = @placeName"
            Else
                strSQL = "select PlaceID from orange.MasterPlacesView where PlaceName = @placeName"
            End If

            Using vwConnection As New SqlConnection(connString)

                vwConnection.Open()
                Dim vwSetVersionCommand As SqlCommand = DataUtils.GetSetVersionCommand()
                vwSetVersionCommand.Connection = vwConnection
                Dim command As New SqlCommand(strSQL, vwConnection)
                command.Parameters.AddWithValue("@placeName", If(CodingTools.MasterPlaceName, ""))

                ' The version is set on this connection before the query runs, so the view is read
                ' against that version.
                vwSetVersionCommand.ExecuteNonQuery()
                Dim dr As SqlDataReader = command.ExecuteReader()


                While dr.Read()

                    newPlaceID = dr.Item(0)

                End While
                vwConnection.Close()
            End Using

        Catch ex As Exception
            utils.ShowCommonError(ex)
            Exit Sub
        End Try
        Dim copyMxDoc As IMxDocument = CodingTools.m_App.Document
        Dim copyLayer As IFeatureLayer
        Dim pEditor As IEditor2
        ' The shared CodingTools.m_Map is refreshed here from the document's focus map, and
        ' MasterStreetsForm later reads that same shared reference.
        CodingTools.m_Map = copyMxDoc.FocusMap
        pEditor = CodingTools.GetEditorFromArcMap(CodingTools.m_App)
        copyLayer = CodingTools.FindLayer(CodingTools.m_Map, "Addresses")
        Dim copyFC As IFeatureClass
        copyFC = copyLayer.FeatureClass
        Dim placeIDfield As Integer
        Dim placeNamefield As Integer

        placeIDfield = copyFC.Fields.FindField("PlaceID")
        placeNamefield = copyFC.Fields.FindField("PlaceName")
        Dim pCopyFSelect As IFeatureSelection
        Dim pOrigSSet As ISelectionSet2
        Dim pCopyFCursor As IFeatureCursor
        Dim pOrigFeature As IFeature
        pCopyFSelect = copyLayer
        pOrigSSet = pCopyFSelect.SelectionSet
        pCopyFCursor = Nothing
        pOrigSSet.Search(Nothing, False, pCopyFCursor)
        pOrigFeature = pCopyFCursor.NextFeature

        ' With an empty selection the loop does not run and nothing is written. A failure aborts
        ' only the current point's operation and rethrows, leaving earlier points changed.
        Do While Not pOrigFeature Is Nothing
            pEditor.StartOperation()
            Try
                pOrigFeature.Value(placeIDfield) = newPlaceID
                pOrigFeature.Value(placeNamefield) = CodingTools.MasterPlaceName

                pOrigFeature.Store()
            Catch
                pEditor.AbortOperation()
                Throw
            End Try

            pEditor.StopOperation("")

            pOrigFeature = pCopyFCursor.NextFeature
        Loop
        Runtime.InteropServices.Marshal.ReleaseComObject(pCopyFCursor)

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Dispose closes and frees the form rather than hiding it, so it cannot be shown again.
        Me.Dispose()
    End Sub
End Class
