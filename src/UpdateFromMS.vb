Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports TalriRia.DataUtils
Imports System.Data.SqlClient

''' <summary>
''' Button that fills MasterStreetsForm with every named master street and its jurisdiction.
''' </summary>
Public Class UpdateFromMS
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button

    Public Sub New()
    End Sub

    Protected Overrides Sub OnClick()
        'save map for future reference in CodingTools
        Dim pDoc As IMxDocument = CType(My.ArcMap.Application.Document, IMxDocument)
        CodingTools.m_Map = pDoc.FocusMap
        CodingTools.m_App = My.ArcMap.Application

        Try
            Dim msForm As New MasterStreetsForm
            Dim streetReader As SqlDataReader
            Dim cmdHolder As String = ""
            Dim sdeHolder As String = DataUtils.getConnectionString()

            ' Production and test read the same view under different schema owners.
            If My.Settings.isProduction Then
                ' Null parts become empty and the outer trim drops end spaces, but inner gaps
                ' stay: prefix N, name Main, no type, suffix E gives "N Main  E" with two spaces.
                cmdHolder = "select ltrim(rtrim(ltrim(rtrim(isnull(DirPrefix,''))) + ' ' + ltrim(rtrim(Name)) + ' ' + ltrim(rtrim(isnull([Type],''))) + ' ' + ltrim(rtrim(isnull(DirSuffix,''))))) as FULLNAME, ltrim(rtrim(isnull(PrimaryJuris,''))) as PrimaryJuris from gisadmin.MasterStreetsView where NAME is not null order by FULLNAME, PrimaryJuris"
            Else
                cmdHolder = "select ltrim(rtrim(ltrim(rtrim(isnull(DirPrefix,''))) + ' ' + ltrim(rtrim(Name)) + ' ' + ltrim(rtrim(isnull([Type],''))) + ' ' + ltrim(rtrim(isnull(DirSuffix,''))))) as FULLNAME, ltrim(rtrim(isnull(PrimaryJuris,''))) as PrimaryJuris from orange.MasterStreetsView where NAME is not null order by FULLNAME, PrimaryJuris"
            End If

            Using sdeConn As New SqlConnection(sdeHolder)
                sdeConn.Open()

                Dim sdeVersionCmd As SqlCommand = DataUtils.GetSetVersionCommand()
                sdeVersionCmd.Connection = sdeConn
                Dim sdeStreetCmd As New SqlCommand(cmdHolder, sdeConn)

                ' The version command runs first on the same connection, so the street query
                ' afterwards runs under whatever it sets.
                sdeVersionCmd.ExecuteNonQuery()
                streetReader = sdeStreetCmd.ExecuteReader

                Dim pJuris1 As String = ""
                Dim pJuris2 As String = ""
                Dim msListItem As String = ""

                While streetReader.Read
                    ' A blank code or one not listed here leaves the jurisdiction empty.
                    Select Case streetReader(1)
                        Case "AL"
                            pJuris2 = "Alamance"
                        Case "CA"
                            pJuris2 = "Carrboro"
                        Case "CC"
                            pJuris2 = "Chatham"
                        Case "CH"
                            pJuris2 = "Chapel Hill"
                        Case "DU"
                            pJuris2 = "Durham Co"
                        Case "DC"
                            pJuris2 = "Durham City"
                        Case "HI"
                            pJuris2 = "Hillsborough"
                        Case "ME"
                            pJuris2 = "Mebane"
                        Case "OC"
                            pJuris2 = "Orange"
                        Case "PE"
                            pJuris2 = "Person"
                        Case "NC"
                            pJuris2 = "UNC"
                        Case Else
                            pJuris2 = ""
                    End Select
                    ' Each item reads as name, " --- ", then jurisdiction, for example "N Main St
                    ' --- Hillsborough".
                    msListItem = streetReader(0) + " --- " + pJuris2
                    msForm.MSlbx.Items.Add(msListItem)

                End While


                sdeConn.Close()
            End Using

            msForm.btnAdd.Text = "Get Street Name"
            msForm.ShowDialog()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub

    Protected Overrides Sub OnUpdate()
    End Sub
End Class
