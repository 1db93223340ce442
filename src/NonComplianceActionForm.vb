Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Windows.Forms


''' <summary>
''' Dialog that lets the user pick one action type and hands its ID back to the caller through
''' ActionTaken.
''' </summary>
Public Class NonComplianceActionForm

    ''' <summary>
    ''' Stays 0 unless Save succeeds, so callers can read it after Cancel or a close without a
    ''' selection.
    ''' </summary>
    Public Property ActionTaken As Integer = 0
    Public Sub New()
        InitializeComponent()

        Dim ncda As New NCDataAccess
        dgAction.DataSource = ncda.GetNCActionTypes()
        Dim columnlist As New List(Of String)
        columnlist.Add("ACTIONID")
        columnlist.Add("TIMEPERIOD")
        columnlist.Add("LETTER")
        ' Hidden columns stay in the bound row, so ACTIONID can still be read from the selected
        ' row.
        utils.HideColumns(columnlist.ToArray, dgAction)
    End Sub
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            ' Exactly one selected row is required; with none or several, the user is prompted and
            ' the dialog stays open.
            If dgAction.SelectedRows.Count = 1 Then
                Dim rv As DataRowView = TryCast(dgAction.SelectedRows.Item(0).DataBoundItem, DataRowView)
                ' ACTIONID is read from the bound DataRowView, not from the grid cells, since the
                ' column is hidden.
                ActionTaken = CInt(rv("ACTIONID"))
                DialogResult = DialogResult.OK
                Me.Close()
            Else
                utils.ShowInfoMessage("You must select an action")
                Exit Sub
            End If
        Catch ex As Exception
            utils.ShowCommonError(ex)
        End Try
    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
