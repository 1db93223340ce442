' Builds the database settings that the rest of the add-in uses, and each one is chosen by the
' isProduction setting. One flag therefore moves every caller between the production and
' development databases. The forms open a SqlConnection with getConnectionString and run the
' command from GetSetVersionCommand on it before they query.
Imports System.Data.SqlClient
Imports System.Data.OleDb

Public Class DataUtils

    ''' <summary>
    ''' Uses the same server and catalog as getConnectionString for each setting, but signs in as
    ''' the sde user instead of the editing user.
    ''' </summary>
    Public Shared Function GetSdeConnectionString() As String
        If My.Settings.isProduction Then
            Return "Data Source=gisdb.example;" & _
                "Initial Catalog=transportation;" & _
                "User Id=sde;Password=<sde-password>;"
        Else
            Return "Data Source=devhost.example;" & _
                   "Initial Catalog=orange_cty_add;" & _
                   "User Id=sde;Password=<sde-password>;"
        End If
    End Function
    Public Shared Function getConnectionString() As String
        If My.Settings.isProduction Then
            Return "Data Source=gisdb.example;" & _
                "Initial Catalog=transportation;" & _
                "User Id=gisadmin;Password=<gisadmin-password>;"
        Else
            Return "Data Source=devhost.example;" & _
                   "Initial Catalog=orange_cty_add;" & _
                   "User Id=addr_editor;Password=<app-password>;"
        End If

    End Function
    ''' <summary>
    ''' Production calls sde.set_current_version with sde.Default, while development calls the
    ''' unqualified procedure with dbo.Default. The command has no connection, so callers attach one
    ''' and execute it before their query on that same connection.
    ''' </summary>
    Public Shared Function GetSetVersionCommand() As SqlCommand
        Dim versionName As String = ""
        Dim commandString As String = ""
        Dim cmd As SqlCommand
        If My.Settings.isProduction = True Then
            versionName = "sde.Default"
            commandString = "sde.set_current_version"
        Else
            versionName = "dbo.Default"
            commandString = "set_current_version"
        End If
        cmd = New SqlCommand(commandString)
        cmd.CommandType = CommandType.StoredProcedure
        cmd.Parameters.AddWithValue("@version_name", versionName)
        Return cmd
    End Function

    ''' <summary>
    ''' Fills a SdeConnectionProxy with the same split for geodatabase connections. Version names
    ''' here are written in upper case, unlike the command above.
    ''' </summary>
    Public Shared Function GetSDEPropertySet() As SdeConnectionProxy
        Dim sde As New SdeConnectionProxy()

        If My.Settings.isProduction Then
            sde.Datasource = "transportation"
            sde.Instance = "sde:sqlserver:gisdb.example"
            sde.VersionName = "sde.DEFAULT"
            sde.UserName = "gisadmin"
            sde.Password = "<gisadmin-password>"
        Else
            sde.Datasource = "orange_cty_add"
            sde.Instance = "sde:sqlserver:devhost.example"
            sde.VersionName = "dbo.DEFAULT"
            sde.UserName = "addr_editor"
            sde.Password = "<app-password>"
        End If
        Return sde
    End Function
End Class
