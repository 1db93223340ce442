''' <summary>
''' An ArcGIS Desktop add-in button whose click opens the address search form without blocking and
''' reports any failure through the common error display.
''' </summary>
Public Class SearchViolationsCommand
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button

    Public Sub New()
    End Sub

    Protected Overrides Sub OnClick()
        Try
            Dim fa As New FindNonComplianceAddressForm
            fa.Show()
        Catch ex As Exception
            ShowCommonError(ex)

        End Try
    End Sub

    Protected Overrides Sub OnUpdate()
    End Sub
End Class
