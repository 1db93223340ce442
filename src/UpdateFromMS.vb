' Button that loads every named master street, with its jurisdiction, into a MasterStreetsForm
' list and shows the form modally. It first saves the focus map and application into shared
' CodingTools fields. It then opens a SQL Server connection from DataUtils and runs DataUtils'
' version command on that connection before the street query. The schema queried, gisadmin or
' orange, depends on My.Settings.isProduction.
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports TalriRia.DataUtils
Imports System.Data.SqlClient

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
            Dim strSQL As String = ""
            Dim connString As String = DataUtils.getConnectionString()

            If My.Settings.isProduction Then
                ' Prefix, name, type and suffix are joined with single spaces, with nulls read as
                ' empty strings, and only the ends are trimmed. A null prefix with "Main" and "St"
                ' gives "Main St", but a null type between "Main" and "N" leaves "Main  N" with
                ' two inner spaces.
                strSQL = "select ltrim(rtrim(ltrim(rtrim(isnull(DirPrefix,''))) + ' ' + ltrim(rtrim(Name)) + ' ' + ltrim(rtrim(isnull([Type],''))) + ' ' + ltrim(rtrim(isnull(DirSuffix,''))))) as FULLNAME, ltrim(rtrim(isnull(PrimaryJuris,''))) as PrimaryJuris from gisadmin.MasterStreetsView where NAME is not null order by FULLNAME, PrimaryJuris"
            Else
                strSQL = "select ltrim(rtrim(ltrim(rtrim(isnull(DirPrefix,''))) + ' ' + ltrim(rtrim(Name)) + ' ' + ltrim(rtrim(isnull([Type],''))) + ' ' + ltrim(rtrim(isnull(DirSuffix,''))))) as FULLNAME, ltrim(rtrim(isnull(PrimaryJuris,''))) as PrimaryJuris from orange.MasterStreetsView where NAME is not null order by FULLNAME, PrimaryJuris"
            End If

            Using sdeConn As New SqlConnection(connString)
                sdeConn.Open()

                ' The version command runs on the same open connection, and before the street
                ' reader is opened.
                Dim sdeVersionCmd As SqlCommand = DataUtils.GetSetVersionCommand()
                sdeVersionCmd.Connection = sdeConn
                Dim sdeStreetCmd As New SqlCommand(strSQL, sdeConn)

                sdeVersionCmd.ExecuteNonQuery()
                streetReader = sdeStreetCmd.ExecuteReader

                Dim pJuris As String = ""
                Dim msListItem As String = ""

                While streetReader.Read
                    ' A blank code or one not listed here leaves the jurisdiction empty.
                    Select Case streetReader(1)
                        Case "AL"
                            pJuris = "Alamance"
                        Case "CA"
                            pJuris = "Carrboro"
                        Case "CC"
                            pJuris = "Chatham"
                        Case "CH"
                            pJuris = "Chapel Hill"
                        Case "DU"
                            pJuris = "Durham Co"
                        Case "DC"
                            pJuris = "Durham City"
                        Case "HI"
                            pJuris = "Hillsborough"
                        Case "ME"
                            pJuris = "Mebane"
                        Case "OC"
                            pJuris = "Orange"
                        Case "PE"
                            pJuris = "Person"
                        Case "NC"
                            pJuris = "UNC"
                        Case Else
                            pJuris = ""
                    End Select
                    ' Each list entry is the full name, " --- ", then the jurisdiction. For
                    ' example, "Main St --- Chapel Hill", or "Main St --- " for an unlisted code.
                    msListItem = streetReader(0) + " --- " + pJuris
                    msForm.MSlbx.Items.Add(msListItem)

                End While


                sdeConn.Close()
            End Using

            ' The caption is set before ShowDialog, which blocks until the user closes the form.
            msForm.btnAdd.Text = "Get Street Name"
            msForm.ShowDialog()

        Catch ex As Exception
            ' A failure while connecting, running either command or reading rows is shown here,
            ' and the form is then never displayed.
            MsgBox(ex.Message)
        End Try


    End Sub

    Protected Overrides Sub OnUpdate()
    End Sub
End Class
