''' <summary>
''' One non-compliance record with its action history, oldest first. Actions are added through
''' NonComplianceActionForm, edits are saved, and a record can be transferred to the parcel's current
''' owner.
''' </summary>
Public Class NonComplianceForm
    Private violationID As Integer
    Private record As DataRow
    Private currentParcel As ParcelInfo

    Public Sub New(ByVal violationid As Integer)

        ' This call is required by the designer.
        InitializeComponent()
        Me.violationID = violationid
        LoadRecord()

    End Sub

    ''' <summary>
    ''' Shows the record and its actions, then compares the parcel now on the map with the one on
    ''' record.
    ''' </summary>
    Private Sub LoadRecord()
        Dim da As New NCDataAccess
        Dim ds As DataSet = da.GetViolationRecord(violationID)
        record = ds.Tables(0).Rows(0)
        Me.ViolationRecordControl1.populate(record)

        Me.pnlActions.Controls.Clear()
        For Each actionRow As DataRow In ds.Tables(1).Rows
            Me.pnlActions.Controls.Add(New ViolationActionControl(actionRow))
        Next

        Dim v As Violation = Me.ViolationRecordControl1._violation
        If v.LocalID <> -1 Then
            currentParcel = utils.GetParcelInfoByAddressLocalID(v.LocalID)
        Else
            currentParcel = utils.GetParcelInfo(String.Format("PIN = '{0}'", v.ParcelInformation.PIN.Replace("'", "''")))
        End If
        If currentParcel IsNot Nothing Then
            Me.ViolationRecordControl1.checkParcelInfo(v.ParcelInformation, currentParcel)
        End If
    End Sub

    Private Sub btnAddAction_Click(sender As Object, e As EventArgs) Handles btnAddAction.Click
        Try
            Dim actionForm As New NonComplianceActionForm
            If actionForm.ShowDialog(Me) = DialogResult.OK Then
                Dim action As New ViolationAction
                action.ActionType = actionForm.ActionTaken
                action.ActionDate = Now
                action.Comments = actionForm.txtComments.Text
                Dim da As New NCDataAccess
                da.SaveNewAction(violationID, action)
                Dim strLetterName As String = da.GetLetter(action.ActionType, Me.ViolationRecordControl1.nonComplianceType)
                If strLetterName <> "" Then
                    Dim writer As New DocWriter
                    writer.WriteLetter(strLetterName, Me.ViolationRecordControl1._violation)
                End If
                LoadRecord()
            End If
        Catch ex As Exception
            utils.ShowCommonError(ex)
        End Try
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            Dim da As New NCDataAccess
            da.UpdateViolation(Me.ViolationRecordControl1.getChanges)
            LoadRecord()
        Catch ex As Exception
            utils.ShowCommonError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Makes a new record for the parcel's current owner, keeping the rest of the case, and records the
    ''' Transfer (and any further comments) on this one.
    ''' </summary>
    Private Sub btnTransfer_Click(sender As Object, e As EventArgs) Handles btnTransfer.Click
        Try
            Dim reason As String = InputBox("Reason for the transfer:", "Transfer")
            If reason = "" Then Exit Sub
            Dim comments As String = InputBox("Any further comments:", "Transfer")

            Dim oldViolation As Violation = Me.ViolationRecordControl1._violation
            Dim newViolation As New Violation
            newViolation.ParcelInformation = If(currentParcel, oldViolation.ParcelInformation)
            newViolation.LocalID = oldViolation.LocalID
            newViolation.Site_Address = oldViolation.Site_Address
            newViolation.AddJuris = record("ADD_JURIS").ToString
            newViolation.ViolationType = oldViolation.ViolationType
            newViolation.DangerFlag = oldViolation.DangerFlag
            newViolation.Phone1 = oldViolation.Phone1
            newViolation.Phone2 = oldViolation.Phone2
            newViolation.Email = oldViolation.Email
            newViolation.Comments = oldViolation.Comments
            newViolation.ProjectIdentifier = oldViolation.ProjectIdentifier
            newViolation.DateRecorded = Now

            Dim da As New NCDataAccess
            da.Transfer(oldViolation, newViolation, reason, comments)
            LoadRecord()
        Catch ex As Exception
            utils.ShowCommonError(ex)
        End Try
    End Sub

    Private Sub btnDismiss_Click(sender As Object, e As EventArgs) Handles btnDismiss.Click
        Me.Close()
    End Sub
End Class
