''' <summary>
''' Holds five connection strings: instance, datasource, version name, user name and password.
''' </summary>
Public Class SdeConnectionProxy
    Public Property Instance As String
    Public Property Datasource As String
    Public Property VersionName As String
    Public Property UserName As String
    Public Property Password As String
End Class
