''' <summary>
''' Copies the list entry the user picks into the shared CodingTools.addDist, then disposes the
''' form, which ends a caller's ShowDialog.
''' </summary>
Public Class AddDistForm

    Private Sub distLst_SelectedIndexChanged(sender As Object, e As EventArgs) Handles distLst.SelectedIndexChanged
        Try
            CodingTools.addDist = CStr(distLst.SelectedItem)
            Me.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
