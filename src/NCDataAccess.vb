Imports System.Text
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports ESRI.ArcGIS.esriSystem

Public Class NCDataAccess
    ''' <summary>
    ''' Connection string built once by the constructor; every data method opens and disposes its
    ''' own SqlConnection from it, so no connection is held between calls.
    ''' </summary>
    Private connString As String

    Public Sub New()
        ' Server and catalog come from application settings and Windows integrated security is
        ' used, so no credentials are stored in the string.
        Dim builder As SqlConnectionStringBuilder = New SqlConnectionStringBuilder()
        builder.DataSource = My.Settings.Server
        builder.InitialCatalog = My.Settings.InitialCatalog
        builder.IntegratedSecurity = True
        connString = builder.ConnectionString
    End Sub

    ''' <summary>
    ''' Builds its connection string from the arguments rather than the stored one, so candidate
    ''' server and catalog values can be checked before they are saved; a failed Open throws to the
    ''' caller, and returning normally means the connection succeeded.
    ''' </summary>
    Public Sub TestConnection(server As String, catalog As String)
        Dim builder As SqlConnectionStringBuilder = New SqlConnectionStringBuilder()
        builder.DataSource = server
        builder.InitialCatalog = catalog
        builder.IntegratedSecurity = True

        Dim sqlConn As New SqlConnection(builder.ConnectionString)
        Using sqlConn
            sqlConn.Open()
            sqlConn.Close()
        End Using
    End Sub
    ''' <summary>
    ''' Overwrites only the danger flag, contact, comment and project columns of the row matched by
    ''' ViolationID; if no row matches, ExecuteNonQuery affects zero rows and nothing is raised.
    ''' </summary>
    Public Function UpdateViolation(v As Violation)

        Dim retVal As String = ""

        Dim sqlConn As New SqlConnection(connString)
        Using sqlConn

            sqlConn.Open()
            Dim sb As New StringBuilder

            sb.Append("UPDATE dbo.NON_COMPLIANT_ADDRESS ")
            sb.Append("SET DANGER_FLAG = @DANGER, PHONE1 = @PHONE1, PHONE2 = @PHONE2, EMAIL = @EMAIL, COMMENTS = @COMMENTS, PROJECT = @PROJECT")
            sb.Append(" WHERE VIOLATIONID = @ID;")

            Dim sqlComm As New SqlCommand(sb.ToString, sqlConn)
            sqlComm.Parameters.Add(New SqlParameter("@ID", SqlDbType.Int)).Value = v.ViolationID
            sqlComm.Parameters.Add(New SqlParameter("@DANGER", SqlDbType.VarChar)).Value = v.DangerFlag
            sqlComm.Parameters.Add(New SqlParameter("@PHONE1", SqlDbType.VarChar)).Value = v.Phone1
            sqlComm.Parameters.Add(New SqlParameter("@PHONE2", SqlDbType.VarChar)).Value = v.Phone2
            sqlComm.Parameters.Add(New SqlParameter("@EMAIL", SqlDbType.VarChar)).Value = v.Email
            sqlComm.Parameters.Add(New SqlParameter("@COMMENTS", SqlDbType.VarChar)).Value = v.Comments
            sqlComm.Parameters.Add(New SqlParameter("@PROJECT", SqlDbType.VarChar)).Value = v.ProjectIdentifier

            sqlComm.ExecuteNonQuery()

            sqlConn.Close()
        End Using
        Return retVal
    End Function
    ''' <summary>
    ''' Inserts the violation and returns the identity value the database assigned to the new row.
    ''' </summary>
    Public Function SaveNewViolation(v As Violation) As Integer
        'adapted from SaveNewViolation in NCDialogForm
        Dim violationID As Integer = -1
        Dim sqlConn As New SqlConnection(connString)
        Using sqlConn

            sqlConn.Open()
            Dim sb As New StringBuilder

            sb.Append("INSERT INTO dbo.NON_COMPLIANT_ADDRESS ")
            ' The INSERT has no column list, so the VALUES order must match the table's column
            ' order exactly; the three literal nulls fill columns this method does not set.
            sb.Append("VALUES (@VTYPE,@VLOCALID, @VPIN,@VOWNER1,@VOWNER2, @ADD1, @ADD2, @ADD3, @ADD_ST, @ADD_JURIS, @VRDATE, @USERNAME, null, null, null, @DANGER, @PHONE1, @PHONE2, @EMAIL, @COMMENTS, @PROJECT, @PARENT_VIOLATION_ID);")

            Dim sqlComm As New SqlCommand(sb.ToString, sqlConn)
            sqlComm.Parameters.Add(New SqlParameter("@VTYPE", SqlDbType.Int)).Value = v.ViolationType
            sqlComm.Parameters.Add(New SqlParameter("@VLOCALID", SqlDbType.Int)).Value = v.LocalID
            sqlComm.Parameters.Add(New SqlParameter("@VOWNER1", SqlDbType.VarChar)).Value = v.ParcelInformation.Owner1
            sqlComm.Parameters.Add(New SqlParameter("@VOWNER2", SqlDbType.VarChar)).Value = v.ParcelInformation.Owner2
            sqlComm.Parameters.Add(New SqlParameter("@VPIN", SqlDbType.VarChar)).Value = v.ParcelInformation.PIN
            sqlComm.Parameters.Add(New SqlParameter("@ADD1", SqlDbType.VarChar)).Value = v.ParcelInformation.MailingAddress1
            sqlComm.Parameters.Add(New SqlParameter("@ADD2", SqlDbType.VarChar)).Value = v.ParcelInformation.MailingAddress2
            sqlComm.Parameters.Add(New SqlParameter("@ADD3", SqlDbType.VarChar)).Value = v.ParcelInformation.MailingAddress3
            sqlComm.Parameters.Add(New SqlParameter("@ADD_ST", SqlDbType.VarChar)).Value = v.Site_Address
            ' In Visual Basic a String compared with Nothing is True for both Nothing and an empty
            ' string, so either case sends String.Empty and the parameter always carries a value.
            If v.AddJuris = Nothing Then
                sqlComm.Parameters.Add(New SqlParameter("@ADD_JURIS", SqlDbType.VarChar)).Value = String.Empty
            Else
                sqlComm.Parameters.Add(New SqlParameter("@ADD_JURIS", SqlDbType.VarChar)).Value = v.AddJuris
            End If

            sqlComm.Parameters.Add(New SqlParameter("@VRDATE", SqlDbType.DateTime)).Value = v.DateRecorded
            ' The recorder is the Windows account running the process, not a value taken from the
            ' violation.
            sqlComm.Parameters.Add(New SqlParameter("@USERNAME", SqlDbType.VarChar)).Value = System.Environment.UserName
            sqlComm.Parameters.Add(New SqlParameter("@DANGER", SqlDbType.VarChar)).Value = v.DangerFlag
            sqlComm.Parameters.Add(New SqlParameter("@PHONE1", SqlDbType.VarChar)).Value = v.Phone1
            sqlComm.Parameters.Add(New SqlParameter("@PHONE2", SqlDbType.VarChar)).Value = v.Phone2
            sqlComm.Parameters.Add(New SqlParameter("@EMAIL", SqlDbType.VarChar)).Value = v.Email
            sqlComm.Parameters.Add(New SqlParameter("@COMMENTS", SqlDbType.VarChar)).Value = v.Comments
            sqlComm.Parameters.Add(New SqlParameter("@PROJECT", SqlDbType.VarChar)).Value = v.ProjectIdentifier
            sqlComm.Parameters.Add(New SqlParameter("@PARENT_VIOLATION_ID", SqlDbType.Int)).Value = v.ParentViolationID

            sqlComm.ExecuteNonQuery()

            ' @@IDENTITY is scoped to the session, so it must run on this same open connection
            ' right after the INSERT, before Close.
            Dim cmdNewUid As New SqlCommand("SELECT @@IDENTITY", sqlConn)
            violationID = CInt(cmdNewUid.ExecuteScalar())

            sqlConn.Close()
        End Using
        Return violationID
    End Function
    ''' <summary>
    ''' Creates the new violation as a child of the old one, then records the transfer on the old
    ''' violation's history.
    ''' </summary>
    Public Sub Transfer(oldViolation As Violation, newViolation As Violation, reason As String, AdditionalComments As String)
        ' Set before the save so the inserted row's parent column points at the old violation.
        newViolation.ParentViolationID = oldViolation.ViolationID
        Dim newViolationID As Integer = SaveNewViolation(newViolation)

        'create new Transfer Action on old
        Dim transferAction As New ViolationAction
        transferAction.ActionType = 8
        transferAction.ActionDate = Now
        transferAction.ActionName = "Transfer"
        transferAction.Comments = reason

        ' Action rows are attached to the old violation's ID, so its history shows the transfer
        ' and the reason given.
        SaveNewAction(oldViolation.ViolationID, transferAction)

        ' A second, separate action row is written only when extra comments were entered; an empty
        ' string adds nothing.
        If AdditionalComments <> "" Then
            'create new Comment action on old if additional comments added
            Dim commentAction As New ViolationAction
            commentAction.ActionType = 4
            commentAction.ActionDate = Now
            commentAction.ActionName = "Comment"
            commentAction.Comments = AdditionalComments

            SaveNewAction(oldViolation.ViolationID, commentAction)
        End If
    End Sub
    ''' <summary>
    ''' Appends one history row for the violation, stamped with the current Windows user; the
    ''' action's name is not stored because the INSERT has no column for it.
    ''' </summary>
    Public Function SaveNewAction(violationID As Integer, a As ViolationAction) As Boolean
        'adapted from SaveNewViolation in NCDialogForm
        Dim retVal As Boolean

        Dim sqlConn As New SqlConnection(connString)

        Using sqlConn
            sqlConn.Open()
            Dim sb As New StringBuilder

            sb.Append("INSERT INTO dbo.NON_COMPLIANCE_ACTION ")
            sb.Append("VALUES (@ID, @ADATE, @TYPE, @COMMENTS, @USERNAME);")

            Dim sqlComm As New SqlCommand(sb.ToString, sqlConn)
            sqlComm.Parameters.Add(New SqlParameter("@ID", SqlDbType.Int)).Value = violationID
            sqlComm.Parameters.Add(New SqlParameter("@ADATE", SqlDbType.DateTime)).Value = a.ActionDate
            sqlComm.Parameters.Add(New SqlParameter("@TYPE", SqlDbType.Int)).Value = a.ActionType
            sqlComm.Parameters.Add(New SqlParameter("@COMMENTS", SqlDbType.VarChar)).Value = a.Comments
            sqlComm.Parameters.Add(New SqlParameter("@USERNAME", SqlDbType.VarChar)).Value = System.Environment.UserName

            sqlComm.ExecuteNonQuery()
            ' Only reached when the INSERT did not throw, so a True return means success, and a
            ' failure surfaces as an exception rather than False.
            retVal = True

            sqlConn.Close()
        End Using

        Return retVal
    End Function
    Public Function GetNCActionTypes() As DataTable
        Dim sqlConn As New SqlConnection(connString)
        Using sqlConn
            Dim sqlStr As String
            ' Action types with ACTIONID 1 or lower are left out of this list.
            sqlStr = "SELECT * FROM NON_COMPLIANCE_ACTIONS where ACTIONID > 1"

            sqlConn.Open()
            Dim sqlComm As New SqlCommand(sqlStr, sqlConn)
            Dim ds As New DataSet
            Dim sqlDA As New SqlDataAdapter(sqlComm)
            sqlDA.Fill(ds)
            sqlConn.Close()

            Return ds.Tables(0)
        End Using
    End Function
    ''' <summary>
    ''' Unlike GetNCActionTypes this query has no ACTIONID filter and no ORDER BY, so it returns
    ''' every action name in the order the server yields them.
    ''' </summary>
    Public Function GetNCActionTypesAsString() As String()
        Dim strSQL As String = "SELECT ACTION_NAME from dbo.NON_COMPLIANCE_ACTIONS"
        Dim s As New List(Of String)

        Dim sqlConn As New SqlConnection(connString)
        Using sqlConn
            sqlConn.Open()

            Dim sqlComm As New SqlCommand(strSQL, sqlConn)
            Dim sdr As SqlDataReader = sqlComm.ExecuteReader()
            While sdr.Read()
                ' Only the first column is read; a NULL there becomes an empty string through
                ' ToString.
                s.Add(sdr(0).ToString)
            End While
        End Using

        Return s.ToArray
    End Function
    Public Function GetNCTypes() As DataTable
        Dim sqlConn As New SqlConnection(connString)
        Using sqlConn
            Dim sqlStr As String
            sqlStr = "SELECT * FROM NON_COMPLIANCE_TYPES"

            sqlConn.Open()
            Dim sqlComm As New SqlCommand(sqlStr, sqlConn)
            Dim ds As New DataSet
            Dim sqlDA As New SqlDataAdapter(sqlComm)
            sqlDA.Fill(ds)
            sqlConn.Close()

            Return ds.Tables(0)
        End Using
    End Function
    ''' <summary>
    ''' Returns each type name from the first column, in the order the server returns them, with no
    ''' sorting.
    ''' </summary>
    Public Function GetNonComplianceTypesAsString() As String()
        Dim strSQL As String = "SELECT NON_COMPLIANCE_TYPE from dbo.NON_COMPLIANCE_TYPES"
        Dim s As New List(Of String)

        Dim sqlConn As New SqlConnection(connString)
        Using sqlConn
            sqlConn.Open()

            Dim sqlComm As New SqlCommand(strSQL, sqlConn)
            Dim sdr As SqlDataReader = sqlComm.ExecuteReader()
            While sdr.Read()
                s.Add(sdr(0).ToString)
            End While
        End Using

        Return s.ToArray
    End Function
    ''' <summary>
    ''' The where argument is inserted verbatim after the WHERE keyword, so callers pass only the
    ''' predicate text; an empty string returns every row in the view.
    ''' </summary>
    Public Function SearchViolations(where As String)
        ' The column order here fixes the column order of the returned DataTable, so callers that
        ' index columns by position depend on it.
        Const strFields = "PROJECT,PIN,LOCALID,NON_COMPLIANCE_TYPE,STATUS,DUEDATE,ACTIVITY_STATUS,OWNER1,OWNER2,MAILING_ADDRESS,MAILING_ADDRESS2,MAILING_ADDRESS3,SITE_ADDRESS,ADD_JURIS,DATE_RECORDED,RECORDED_BY,VIOLATIONID,NON_COMPLIANCE_TYPE_ID,DANGER_FLAG,PHONE1,PHONE2,EMAIL,COMMENTS"
        Dim sb As New StringBuilder

        sb.AppendFormat("SELECT {0} FROM dbo.NON_COMPLIANT_ADDRESS_V", strFields)

        If where <> "" Then
            sb.Append("  Where ")
            sb.Append(where)
        End If

        ' Newest due dates come first.
        sb.Append("  ORDER BY DUEDATE DESC ")

        Dim sqlConn As New SqlConnection(connString)
        Using sqlConn
            sqlConn.Open()
            Dim sqlComm As New SqlCommand(sb.ToString, sqlConn)
            Dim ds As New DataSet
            Dim sqlDA As New SqlDataAdapter(sqlComm)
            sqlDA.Fill(ds)
            sqlConn.Close()

            Return ds.Tables(0)
        End Using
    End Function
    ''' <summary>
    ''' Sends two SELECTs in one batch, so the DataSet holds two tables: Tables(0) is the violation
    ''' row and Tables(1) its actions, oldest first.
    ''' </summary>
    Public Function GetViolationRecord(id As Integer) As DataSet
        Dim sb As New StringBuilder
        sb.Append("SELECT * FROM dbo.NON_COMPLIANT_ADDRESS_V")
        ' id is an Integer, so the formatted value can only be a number.
        sb.AppendFormat("  Where VIOLATIONID = {0};", id)
        sb.Append("SELECT * FROM NON_COMPLIANCE_ACTION_V")
        sb.AppendFormat("  Where VIOLATIONID = {0}  ORDER BY ACTION_DATE ASC;", id)

        Dim sqlConn As New SqlConnection(connString)
        Using sqlConn
            sqlConn.Open()
            Dim sqlComm As New SqlCommand(sb.ToString, sqlConn)
            Dim ds As New DataSet
            Dim sqlDA As New SqlDataAdapter(sqlComm)
            sqlDA.Fill(ds)
            sqlConn.Close()

            Return ds
        End Using
    End Function
    ''' <summary>
    ''' Calls the stored procedure with both IDs and returns the first column of the first row it
    ''' yields.
    ''' </summary>
    Public Function GetLetter(actionid As Integer, nonComplianceID As Integer) As String
        Dim strSQL As String = "GET_NON_COMPLIANCE_LETTER"
        Dim l As String = ""

        Dim sqlConn As New SqlConnection(connString)
        Using sqlConn
            sqlConn.Open()
            Dim sqlComm As New SqlCommand(strSQL, sqlConn)
            sqlComm.CommandType = CommandType.StoredProcedure
            sqlComm.Parameters.AddWithValue("@NON_COMPLIANCE_TYPE_ID", nonComplianceID)
            sqlComm.Parameters.AddWithValue("@ACTIONID", actionid)
            Dim sdr As SqlDataReader = sqlComm.ExecuteReader()
            While sdr.Read()
                l = sdr(0).ToString
                ' Only the first row matters, so reading stops after one; if none come back, l
                ' keeps its initial value.
                Exit While
            End While
        End Using
        Return l
    End Function
End Class
