' Lets the user pick a non-compliance type from a grid for an address record shown in an embedded
' control, then saves a new violation and may write a letter for it. The constructor fills the
' grid and the record control, and save reads both back. Double-clicking a row header runs the
' same save path as the button.
Imports System.Windows.Forms

Public Class NewNonComplianceForm
    Public Sub New(ByVal nonCompliantAddress As Violation)

        ' This call is required by the designer.
        InitializeComponent()
        ' The ID column is hidden from view but stays in the grid's data, because save reads it
        ' from the bound row.
        Dim da As New NCDataAccess
        Me.DataGridView1.DataSource = da.GetNCTypes
        Me.ViolationRecordControl1.populate(nonCompliantAddress, True)

        Dim hideList As New List(Of String)
        hideList.Add("NON_COMPLIANCE_TYPE_ID")

        HideColumns(hideList.ToArray, Me.DataGridView1)

    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            Dim v As Violation
            v = Me.ViolationRecordControl1.getChanges
            ' Exactly one selected row is required. With none selected, the user is told to choose
            ' an action and nothing is saved.
            If Me.DataGridView1.SelectedRows.Count = 1 Then
                Dim row As DataRowView = TryCast(Me.DataGridView1.SelectedRows(0).DataBoundItem, DataRowView)
                If IsNothing(row) Then
                    Throw New Exception("Cannot bind Violation type")
                End If
                v.ViolationType = CInt(row.Item("NON_COMPLIANCE_TYPE_ID"))
                Dim da As New NCDataAccess
                Dim newID As String
                newID = da.SaveNewViolation(v)
                ' An empty ID from the save leaves the form open with no letter written.
                If newID <> "" Then
                    Dim violationID As Integer = 0
                    ' If the ID does not parse, ViolationID stays 0 and the flow still continues.
                    Integer.TryParse(newID, violationID)
                    v.ViolationID = violationID
                    Dim strLetterName As String = da.GetLetter(1, v.ViolationType)
                    ' When no letter name comes back, letter writing is skipped, but the form
                    ' still closes with OK.
                    If strLetterName <> "" Then
                        Dim writer As New DocWriter
                        writer.WriteLetter(strLetterName, v)
                    End If

                    DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                End If
            Else
                ShowInfoMessage("You must select an action")
                Exit Sub
            End If
        Catch ex As Exception
            ShowCommonError(ex)
        End Try
    End Sub

    Private Sub btnDismiss_Click(sender As Object, e As EventArgs) Handles btnDismiss.Click

        Me.Close()
    End Sub

    Private Sub DataGridView1_RowHeaderMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.RowHeaderMouseDoubleClick
        Try
            ' PerformClick runs btnSave_Click, which catches its own errors.
            Me.btnSave.PerformClick()
        Catch ex As Exception
            ShowCommonError(ex)
        End Try
    End Sub
End Class
