' Gives the selected Streets segments a master street name. Picking a list entry splits it into a
' full street name and a jurisdiction, which CodingTools.DecodeJuris turns into a code. Add finds
' the matching row in MasterStreetsView, copies its name parts and StreetID into shared
' CodingTools fields, and writes them with the full name onto each selected segment. The lookup
' and the write sit in separate Try blocks, so a failed or empty lookup writes nothing.
Imports System.Data.SqlClient
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Editor
Imports ESRI.ArcGIS.Geodatabase
Public Class MasterStreetsForm
    Public jurisName As String = ""
    Public jurisCode As String = ""
    Private Sub MSlbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles MSlbx.SelectedIndexChanged
        If (MSlbx.SelectedIndex > -1) Then
            Dim listItem As String = MSlbx.SelectedItem.ToString()
            ' Entries are read as a name, a space, ---, a space and then the jurisdiction. For 'N
            ' MAIN ST --- CITY', index is 10, the name is the first 9 characters 'N MAIN ST', and
            ' the jurisdiction starts at 14, giving 'CITY'. An entry without --- gives index -1,
            ' and Substring then throws.
            Dim index As Integer = listItem.IndexOf("---", 0)
            CodingTools.fullStreetName = listItem.Substring(0, index - 1)
            jurisName = listItem.Substring(((index + 4)), (listItem.Length - (index + 4)))
            jurisCode = CodingTools.DecodeJuris(jurisName)
            btnAdd.Enabled = True

        End If
    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        Dim pFeatureCursor As IFeatureCursor = Nothing
        Dim matchedRecords As Long = 0
        Dim pEditor As IEditor2
        pEditor = CodingTools.GetEditorFromArcMap(CodingTools.m_App)
        Try
            Dim strSQL As String = ""
            Dim connString As String = DataUtils.getConnectionString()
            If My.Settings.isProduction = True Then
                ' The WHERE clause rebuilds a full name from the trimmed parts, with nulls as
                ' empty strings, joined by single spaces and trimmed only at the ends. For
                ' example, prefix N, name MAIN, no type and suffix E give 'N MAIN  E' with two
                ' spaces. The parameter must equal that text.
                strSQL = "select isnull(DirPrefix,''), Name, isnull([Type],''), isnull(DirSuffix,''), StreetID from gisadmin.MasterStreetsView where " _
                    + "ltrim(rtrim(ltrim(rtrim(isnull(DirPrefix,''))) + ' ' + ltrim(rtrim(Name)) + ' ' + ltrim(rtrim(isnull([Type],''))) + ' ' +ltrim(rtrim(isnull(DirSuffix,''))))) " _
                    + "= @fullStreetName AND " _
                + "PrimaryJuris = @jurisCode"
            Else
                strSQL = "select isnull(DirPrefix,''), Name, isnull([Type],''), isnull(DirSuffix,''), StreetID from orange.MasterStreetsView where " _
                    + "ltrim(rtrim(ltrim(rtrim(isnull(DirPrefix,''))) + ' ' + ltrim(rtrim(Name)) + ' ' + ltrim(rtrim(isnull([Type],''))) + ' ' +ltrim(rtrim(isnull(DirSuffix,''))))) " _
                    + "= @fullStreetName AND " _
                + "PrimaryJuris = @jurisCode"
            End If


            Using vwConnection As New SqlConnection(connString)

                vwConnection.Open()
                Dim vwSetVersionCommand As SqlCommand = DataUtils.GetSetVersionCommand()
                vwSetVersionCommand.Connection = vwConnection
                Dim command As New SqlCommand(strSQL, vwConnection)
                command.Parameters.AddWithValue("@fullStreetName", If(CodingTools.fullStreetName, ""))
                command.Parameters.AddWithValue("@jurisCode", If(jurisCode, ""))

                ' The version is set first on the same connection, so the view query runs against
                ' it.
                vwSetVersionCommand.ExecuteNonQuery()
                Dim dr As SqlDataReader = command.ExecuteReader()


                ' If several rows match, the last row's values are kept. If none match, nothing is
                ' written.
                While dr.Read()
                    matchedRecords += 1

                    CodingTools.StreetPrefix = dr.Item(0).ToString()
                    CodingTools.StreetName = dr.Item(1).ToString()
                    CodingTools.StreetType = dr.Item(2).ToString()
                    CodingTools.StreetSuffix = dr.Item(3).ToString()
                    ' StreetID is kept as text in the shared field and written to the feature
                    ' field as is.
                    CodingTools.StreetID = dr.Item(4).ToString()

                End While

                vwConnection.Close()
            End Using
            If matchedRecords = 0 Then
                MsgBox("Cannot find <" & CodingTools.fullStreetName & "> in the master streets; nothing was written.")
                Exit Sub
            End If
        Catch ex As Exception
            ' A failed lookup is only reported, and nothing is written.
            MsgBox(ex.Message)
            Exit Sub
        End Try
        Try
            Dim pMap As IMap
            Dim pFlayer As IFeatureLayer2
            Dim pFclass As IFeatureClass
            Dim pFselect As IFeatureSelection
            Dim pSset As ISelectionSet2
            pMap = CodingTools.m_Map
            pFlayer = CodingTools.FindLayer(pMap, "Streets")
            pFclass = pFlayer.FeatureClass
            pFselect = pFlayer
            pSset = pFselect.SelectionSet
            Dim updatedPrefix As Integer
            Dim updatedName As Integer
            Dim updatedType As Integer
            Dim updatedSuffix As Integer
            Dim updatedFullName As Integer
            Dim updatedStreetID As Integer

            Dim pFeature As IFeature
            pSset.Search(Nothing, False, pFeatureCursor)
            pFeature = pFeatureCursor.NextFeature 'setup to cycle through list of street segments

            ' Field positions are taken from the first selected feature and reused for all the
            ' others, since every feature comes from the same feature class.
            updatedPrefix = pFeature.Fields.FindField("DirPrefix")
            updatedName = pFeature.Fields.FindField("Name")
            updatedType = pFeature.Fields.FindField("Type")
            updatedSuffix = pFeature.Fields.FindField("DirSuffix")
            updatedFullName = pFeature.Fields.FindField("FullName")
            updatedStreetID = pFeature.Fields.FindField("StreetID")

            Do While Not pFeature Is Nothing

                ' Each segment is one edit operation. An error goes to the catch, which aborts the
                ' open operation and shows the message; segments already stopped keep their new
                ' values, and the rest are not processed.
                pEditor.StartOperation()
                pFeature.Value(updatedPrefix) = CodingTools.StreetPrefix
                pFeature.Value(updatedName) = CodingTools.StreetName
                pFeature.Value(updatedType) = CodingTools.StreetType
                pFeature.Value(updatedSuffix) = CodingTools.StreetSuffix
                pFeature.Value(updatedFullName) = CodingTools.fullStreetName
                pFeature.Value(updatedStreetID) = CodingTools.StreetID


                pFeature.Store()
                pEditor.StopOperation("")

                pFeature = pFeatureCursor.NextFeature
            Loop
            Runtime.InteropServices.Marshal.ReleaseComObject(pFeatureCursor)

        Catch ioEx As Exception
            pEditor.AbortOperation()
            MsgBox(ioEx.Message)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Dispose closes and frees the form, so choosing a street again needs a new instance.
        Me.Dispose()
    End Sub
End Class
