''' <summary>
''' Button that opens the settings dialog for the non-compliance database and letter folders.
''' </summary>
Public Class PropertiesCommand
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button

    Public Sub New()
    End Sub

    Protected Overrides Sub OnClick()
        Try
            Dim pf As New PropertiesForm
            pf.ShowDialog()
        Catch ex As Exception
            ShowCommonError(ex)
        End Try
    End Sub

    Protected Overrides Sub OnUpdate()
    End Sub
End Class
