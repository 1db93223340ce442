' Button that lets the user pick a master place name for selected addresses. It requires the
' Addresses layer and at least one selected address before touching the database. It then saves
' the focus map and application into CodingTools and loads trimmed place names from the master
' places view, choosing the schema by My.Settings.isProduction, after running DataUtils' version
' command on the same connection. The names fill a MasterPlacesForm list, which is shown modally.
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase
Imports TalriRia.DataUtils
Imports System.Data.SqlClient
Public Class Update_Master_Places_Sel_Feats
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button

    Public Sub New()
    End Sub

    Protected Overrides Sub OnClick()

        'save map for future reference in CodingTools
        Dim pDoc As IMxDocument = CType(My.ArcMap.Application.Document, IMxDocument)
        CodingTools.m_Map = pDoc.FocusMap
        CodingTools.m_App = My.ArcMap.Application

        ' A missing layer or an empty selection stops the tool before any connection is opened.
        Dim addressLayer As IFeatureLayer = CodingTools.FindLayer(CodingTools.m_Map, "Addresses")
        If addressLayer Is Nothing Then
            MsgBox("Cannot find <Addresses> layer; Please add and try again...")
            Exit Sub
        End If
        Dim pSelFeats As IFeatureSelection = DirectCast(addressLayer, IFeatureSelection)
        Dim pSelFeatsSet As ISelectionSet = pSelFeats.SelectionSet
        If pSelFeatsSet.Count = 0 Then
            MsgBox("You must select at least one address to use this tool!  Please select accordingly and try again!!!")
            Exit Sub
        End If


        Try
            Dim mpForm As New MasterPlacesForm
            Dim mpReader As SqlDataReader
            Dim strSQL As String = ""
            Dim connString As String = DataUtils.getConnectionString()

            If My.Settings.isProduction Then
                ' The selected value is trimmed, but the ORDER BY uses the untrimmed PlaceName
                ' column.
                strSQL = "select ltrim(rtrim(PlaceName)) from gisadmin.MasterPlacesView order by PlaceName"
            Else
                strSQL = "select ltrim(rtrim(PlaceName)) from orange.MasterPlacesView order by PlaceName"
            End If

            Using sdeConn As New SqlConnection(connString)
                sdeConn.Open()

                Dim sdeVersionCmd As SqlCommand = DataUtils.GetSetVersionCommand()
                sdeVersionCmd.Connection = sdeConn
                Dim sdeMasterPlacesCmd As New SqlCommand(strSQL, sdeConn)

                sdeVersionCmd.ExecuteNonQuery()
                mpReader = sdeMasterPlacesCmd.ExecuteReader


                While mpReader.Read
                    ' Each row's first column is added to the list as the value object the reader
                    ' returns.
                    mpForm.MPlbx.Items.Add(mpReader(0))
                End While


                sdeConn.Close()
            End Using

            ' The caption is set first, and ShowDialog then blocks until the form closes.
            mpForm.btnAdd.Text = "Get Master Places Name"
            mpForm.ShowDialog()

        Catch ex As Exception
            ' Connection, query or form errors are shown, and the click ends with nothing else
            ' done.
            MsgBox(ex.Message)
        End Try

    End Sub

    Protected Overrides Sub OnUpdate()
    End Sub
End Class
