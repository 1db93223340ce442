' Shows one violation record in a form and collects the user's edits to it. A record arrives
' either as a database row, which rowToViolation maps into a Violation before the object overload
' of populate fills the fields, or directly as a Violation, with a flag for new records. Both
' populate overloads keep the record in _violation, and getChanges writes the editable fields back
' into it. So populate must run before getChanges. checkParcelInfo is separate: it compares two
' parcel snapshots and shows warning icons.
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Editor
Imports System.Data
Imports System.Data.OleDb

Public Class ViolationRecordControl

    Public _violation As Violation
    ''' <summary>
    ''' Set only by the row overload of populate, which assigns the ID column's text, so a
    ''' non-numeric value fails the implicit conversion.
    ''' </summary>
    Public nonComplianceType As Integer

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Both warning icons start hidden, and only checkParcelInfo makes them visible.
        picDifferentPIN.Visible = False
        picDifferentOwner.Visible = False
        ' Add any initialization after the InitializeComponent() call.


    End Sub

    ''' <summary>
    ''' The object overload runs first; the visibility changes that follow restore view mode,
    ''' because that overload leaves these controls untouched when IsNew is False.
    ''' </summary>
    Public Sub populate(ByVal r As DataRow)
        _violation = rowToViolation(r)
        populate(_violation, False)
        Dim currentDate As DateTime
        If DateTime.TryParse(r("DUEDATE").ToString, currentDate) Then
            ' Includes the current moment, so a due date parsed as today at midnight already shows
            ' red later that day. Empty or unparsable text leaves the colour unchanged.
            If currentDate <= Now Then
                txtDueDate.ForeColor = Color.Red
            End If
        End If
        nonComplianceType = r("NON_COMPLIANCE_TYPE_ID").ToString
        txtOwnerName.ReadOnly = True
        txtPin.ReadOnly = True
        pnlStatus.Visible = True
        txtReportDate.Visible = True
        dtpReport.Visible = False

    End Sub

    ''' <summary>
    ''' Each named column must exist in the row or indexing throws. ToString turns DBNull into an
    ''' empty string before the property assignments convert it.
    ''' </summary>
    Public Function rowToViolation(ByVal r As DataRow) As Violation
        Dim Viol As Violation
        Viol = New Violation
        Viol.ParcelInformation = New ParcelInfo
        Viol.ParcelInformation.Owner1 = r("OWNER1").ToString
        Viol.ParcelInformation.PIN = r("PIN").ToString
        Viol.ParcelInformation.Owner2 = r("OWNER2").ToString
        Viol.ParcelInformation.MailingAddress1 = r("MAILING_ADDRESS").ToString
        Viol.ParcelInformation.MailingAddress2 = r("MAILING_ADDRESS2").ToString
        Viol.ParcelInformation.MailingAddress3 = r("MAILING_ADDRESS3").ToString
        Viol.Site_Address = r("SITE_ADDRESS").ToString
        Viol.LocalID = r("LOCALID").ToString
        Viol.ViolationID = r("VIOLATIONID").ToString
        Viol.ViolationTypeText = r("NON_COMPLIANCE_TYPE").ToString
        Viol.ViolationType = r("NON_COMPLIANCE_TYPE_ID").ToString
        Viol.DateRecorded = r("DATE_RECORDED").ToString
        Viol.RecordedBy = r("RECORDED_BY").ToString
        Viol.ProjectIdentifier = r("PROJECT").ToString
        Viol.Comments = r("COMMENTS").ToString
        Viol.DangerFlag = r("DANGER_FLAG").ToString
        Viol.Phone1 = r("PHONE1").ToString
        Viol.Phone2 = r("PHONE2").ToString
        Viol.Email = r("EMAIL").ToString
        ' An empty or null due date becomes DateTime.MinValue instead of failing the date
        ' conversion.
        If r("DUEDATE").ToString <> "" Then

            Viol.DueDate = r("DUEDATE").ToString
        Else
            Viol.DueDate = DateTime.MinValue
        End If
        Viol.Status = r("STATUS").ToString
        Viol.ActivityStatus = r("ACTIVITY_STATUS").ToString

        Return Viol
    End Function

    Public Sub populate(ByVal v As Violation, ByVal IsNew As Boolean)
        _violation = v
        Dim owner As System.Text.StringBuilder
        owner = New System.Text.StringBuilder
        ' Builds one line per part: Owner1, Owner2 only if non-empty, MailingAddress1,
        ' MailingAddress2 only if non-empty, then MailingAddress3. With both optional parts empty
        ' this gives three lines. Without parcel information the owner box is cleared.
        If v.ParcelInformation IsNot Nothing Then
            txtPin.Text = v.ParcelInformation.PIN
            owner.AppendLine(v.ParcelInformation.Owner1)
            If v.ParcelInformation.Owner2 <> "" Then
                owner.AppendLine(v.ParcelInformation.Owner2)
            End If

            owner.AppendLine(v.ParcelInformation.MailingAddress1)
            If v.ParcelInformation.MailingAddress2 <> "" Then
                owner.AppendLine(v.ParcelInformation.MailingAddress2)
            End If
            owner.AppendLine(v.ParcelInformation.MailingAddress3)
        End If
        txtOwnerName.Text = owner.ToString
        ' Clears the selection so the replaced text does not appear highlighted.
        txtOwnerName.SelectionLength = 0
        txtOwnerName.DeselectAll()
        txtOwnerName.Refresh()

        txtAddress.Text = v.Site_Address

        txtLocalID.Text = v.LocalID
        txtProject.Text = v.ProjectIdentifier
        txtComments.Text = v.Comments
        chkDanger.Checked = v.DangerFlag
        txtPhone1.Text = v.Phone1
        txtPhone2.Text = v.Phone2
        txtEmail.Text = v.Email
        txtOwnerName.ReadOnly = True
        txtPin.ReadOnly = True
        ' A LocalID of -1 marks a record tied to the parcel, not a site, so a fixed label replaces
        ' the address.
        If v.LocalID = -1 Then

            txtLocalID.Text = v.LocalID
            txtAddress.Text = "ATTACHED TO PARCEL"
        End If
        ' A new record hides the status panel and shows the date picker. getChanges relies on that
        ' visibility to decide whether to read the report date.
        If IsNew Then
            pnlStatus.Visible = False
            dtpReport.Visible = True
            txtReportDate.Visible = False
            txtNonComplianceType.Text = ""


        Else
            txtReportDate.Text = v.DateRecorded.ToShortDateString
            txtNonComplianceType.Text = v.ViolationTypeText
            txtDueDate.Text = v.DueDate
            txtLastActionTaken.Text = v.Status
        End If
        txtLocalID.ReadOnly = True
        txtAddress.ReadOnly = True
        txtNonComplianceType.ReadOnly = True
        txtReportDate.ReadOnly = True
        txtDueDate.ReadOnly = True
        txtLastActionTaken.ReadOnly = True

    End Sub

    ''' <summary>
    ''' PINs must match exactly, while owners are compared after lowering case. Icons are only
    ''' switched on here, never off.
    ''' </summary>
    Public Function checkParcelInfo(ByVal info As ParcelInfo, ByVal info2 As ParcelInfo) As Boolean
        If info.PIN <> info2.PIN Then
            picDifferentPIN.Visible = True
        End If
        If info.Owner1.ToLower <> info2.Owner1.ToLower Then
            picDifferentOwner.Visible = True
        End If
        ToolTip1.SetToolTip(picDifferentOwner, "Ownership Information has been changed")
        ToolTip1.SetToolTip(picDifferentPIN, "PIN Information has been changed")
    End Function

    ''' <summary>
    ''' Copies back only the fields the user can edit. Read-only fields keep the values that
    ''' populate loaded.
    ''' </summary>
    Public Function getChanges() As Violation
        Dim newViolation As Violation
        newViolation = _violation
        newViolation.ProjectIdentifier = txtProject.Text
        newViolation.Comments = txtComments.Text
        newViolation.DangerFlag = chkDanger.Checked
        newViolation.Phone1 = txtPhone1.Text
        newViolation.Phone2 = txtPhone2.Text
        newViolation.Email = txtEmail.Text
        ' The report date is read from the picker, which only a new record shows.
        If dtpReport.Visible Then newViolation.DateRecorded = dtpReport.Value

        Return _violation

    End Function

End Class
