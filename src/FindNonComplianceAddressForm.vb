''' <summary>
''' A search screen for non-compliance records: DoSearch turns the filter controls into one
''' AND-joined filter string, passes it to NCDataAccess.SearchViolations and binds the result to
''' dgViolations. Most filter controls rerun DoSearch when they change, but the violation id and
''' address id boxes search only when Enter is pressed. Clicking a row header zooms the map to that
''' row's parcel by PIN, and double-clicking also opens NonComplianceForm for the row's VIOLATIONID
''' as a modal dialog. The defaultDate field is set once in the constructor and shared by the clear
''' button and the specific-date filter, where it means "no date filter".
''' </summary>
Public Class FindNonComplianceAddressForm
    Dim defaultDate As DateTime
    Public Sub New()
        Me.InitializeComponent()
        Dim da As New NCDataAccess
        ' The first load passes an empty filter, the same string DoSearch builds when every
        ' control is blank.
        Me.dgViolations.DataSource = da.SearchViolations("")
        Dim ts As New TimeSpan(365, 0, 0, 0)
        ' defaultDate is one year before the moment the form is built; DoSearch treats it as "no
        ' specific-date filter", so it must be set before DoSearch can run.
        defaultDate = Now().Subtract(ts)
        Me.DateTimePicker1.Value = defaultDate

        cboStatus.Items.Clear()
        cboStatus.Items.Add("")
        cboStatus.Items.Add("PENDING")
        cboStatus.Items.Add("OVERDUE")

        cboDueDate.Items.Add("")
        cboDueDate.Items.Add("NEXT 7 DAYS")
        cboDueDate.Items.Add("NEXT 14 DAYS")
        cboDueDate.Items.Add("NEXT 30 DAYS")
        cboDueDate.Items.Add("LAST 30 DAYS")

        ' The relative-date mode is the starting mode, so the date picker is hidden until the
        ' specific-date radio button is chosen.
        rdoRelativeDate.Checked = True
        UpdateDueDateControls()

        cboNonComplianceType.Items.Add("")
        For Each nctype As String In da.GetNonComplianceTypesAsString
            cboNonComplianceType.Items.Add(nctype)
        Next

        cboLastAction.Items.Add("")
        For Each action As String In da.GetNCActionTypesAsString
            cboLastAction.Items.Add(action)
        Next

        ' Owner, PIN, site address and project search on every keystroke, while all six text boxes
        ' also search on Enter through TextEnter_KeyDown.
        AddHandler txtOwner.TextChanged, AddressOf search_TextChanged
        AddHandler txtPIN.TextChanged, AddressOf search_TextChanged
        AddHandler txtSITEADDRESS.TextChanged, AddressOf search_TextChanged
        AddHandler txtProject.TextChanged, AddressOf search_TextChanged
        AddHandler txtViolationID.KeyDown, AddressOf TextEnter_KeyDown
        AddHandler txtOwner.KeyDown, AddressOf TextEnter_KeyDown
        AddHandler txtPIN.KeyDown, AddressOf TextEnter_KeyDown
        AddHandler txtSITEADDRESS.KeyDown, AddressOf TextEnter_KeyDown
        AddHandler txtAddressID.KeyDown, AddressOf TextEnter_KeyDown
        AddHandler txtProject.KeyDown, AddressOf TextEnter_KeyDown

    End Sub

    Private Sub dgViolations_RowHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgViolations.RowHeaderMouseClick
        Try

            ' SelectedRows(0) throws when no row is selected; the Catch shows that error like the
            ' others.
            Dim row As DataRowView = TryCast(dgViolations.SelectedRows(0).DataBoundItem, DataRowView)
            If row Is Nothing Then
                Throw New Exception("Cannot bind non compliance record")
            End If
            Dim pin As String = row("PIN").ToString
            If pin <> "" Then

                ' The PIN is passed as a quoted where clause, so a row with PIN 123 zooms with
                ' "PIN = '123'".
                utils.ZoomToParcel(String.Format("PIN = '{0}'", pin))
            Else
                Throw New Exception("Problem Parsing Violation id")
            End If


        Catch ex As Exception
            utils.ShowCommonError(ex)
        End Try
    End Sub

    Private Sub dgViolations_RowHeaderMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgViolations.RowHeaderMouseDoubleClick
        Try
            Me.Cursor = Cursors.WaitCursor

            Dim row As DataRowView = TryCast(dgViolations.SelectedRows(0).DataBoundItem, DataRowView)
            If row Is Nothing Then
                Throw New Exception("Cannot bind non compliance record")
            End If
            Dim violationid As Integer
            ' A VIOLATIONID that does not parse as an Integer stops here with an error, and the
            ' dialog is not opened; a blank PIN only skips the zoom.
            If Integer.TryParse(row("VIOLATIONID").ToString, violationid) Then
                Dim pin As String = row("PIN").ToString
                If pin <> "" Then
                    utils.ZoomToParcel(String.Format("PIN = '{0}'", pin))
                End If
                Dim form As New NonComplianceForm(violationid)
                ' ShowDialog blocks until the detail form closes, and Finally then restores the
                ' cursor, whether or not an error was shown.
                form.ShowDialog(Me)
            Else
                Throw New Exception("Problem Parsing Violation id")
            End If


        Catch ex As Exception
            utils.ShowCommonError(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnSearch_Click(sender As System.Object, e As System.EventArgs) Handles btnSearch.Click
        Try

            DoSearch()


        Catch ex As Exception
            utils.ShowCommonError(ex)
        End Try
    End Sub

    Private Sub btnClear_Click(sender As System.Object, e As System.EventArgs) Handles btnClear.Click
        Try
            ' Me.Controls holds only direct children, so cboDueDate and the radio buttons inside
            ' gpDueDate are not reset by this loop; the due date is cleared after it.
            For Each ctl In Me.Controls
                If TypeOf ctl Is TextBox Then
                    Dim txt As TextBox = ctl
                    txt.Text = ""
                End If
                If TypeOf ctl Is ComboBox Then
                    Dim combo As ComboBox = ctl
                    combo.SelectedItem = ""
                End If
            Next
            ' Resetting the date, the combo boxes and the text boxes fires their change handlers,
            ' which rerun DoSearch.
            Me.DateTimePicker1.Value = defaultDate
            Me.cboStatus.SelectedItem = ""
            Me.cboDueDate.SelectedItem = ""
            ' This comes last so that the grid ends empty even after the searches fired by the
            ' resets above.
            Me.dgViolations.DataSource = Nothing

        Catch ex As Exception
            utils.ShowCommonError(ex)
        End Try
    End Sub

    Private Sub search_TextChanged(sender As System.Object, e As System.EventArgs)
        Try

            ' Errors are swallowed because DoSearch already reports its own failures in lblStatus.
            DoSearch()


        Catch ex As Exception

        End Try
    End Sub

    Sub DoSearch()
        Try
            ' Each filter below is added only when its control is non-empty, and single quotes in
            ' free text are doubled so they stay inside the quoted literal.
            Me.lblStatus.Text = "Searching"
            Dim filters As New List(Of String)
            If Me.txtOwner.Text <> "" Then
                filters.Add(String.Format("(OWNER1 like '%{0}%' OR OWNER2 like '%{0}%')", Me.txtOwner.Text.Replace("'", "''")))
            End If

            If Me.txtPIN.Text <> "" Then
                filters.Add(String.Format("PIN like '%{0}%'", Me.txtPIN.Text.Replace("'", "''")))
            End If
            If Me.txtSITEADDRESS.Text <> "" Then
                filters.Add(String.Format("SITE_ADDRESS like '%{0}%'", Me.txtSITEADDRESS.Text.Replace("'", "''")))
            End If
            If Me.txtAddressID.Text <> "" Then
                filters.Add(String.Format("LOCALID like '%{0}%'", Me.txtAddressID.Text.Replace("'", "''")))
            End If
            If Me.txtProject.Text <> "" Then
                filters.Add(String.Format("PROJECT like '%{0}%'", Me.txtProject.Text.Replace("'", "''")))
            End If
            If Me.txtViolationID.Text <> "" Then
                ' Integer.Parse throws on text such as "12a"; the Catch at the end then puts the
                ' message in lblStatus and no search runs.
                filters.Add("VIOLATIONID = " & Integer.Parse(Me.txtViolationID.Text.Trim()))
            End If
            If Me.cboLastAction.Text <> "" Then

                ' The last-action combo filters the STATUS column; the status combo below filters
                ' ACTIVITY_STATUS.
                filters.Add(String.Format("STATUS = '{0}'", Me.cboLastAction.Text.Replace("'", "''")))
            End If

            If Me.cboNonComplianceType.Text <> "" Then

                filters.Add(String.Format("NON_COMPLIANCE_TYPE = '{0}'", Me.cboNonComplianceType.Text.Replace("'", "''")))
            End If

            ' The radio buttons decide which date control is read; the hidden one's value is
            ' ignored, whatever it holds.
            If rdoRelativeDate.Checked Then

                If cboDueDate.Text <> "" Then
                    Dim dt As DateTime = Now()
                    Dim numdays As Integer = 0
                    Select Case cboDueDate.Text
                        Case "NEXT 7 DAYS"
                            numdays = 7
                        Case "NEXT 14 DAYS"
                            numdays = 14

                        Case "NEXT 30 DAYS"
                            numdays = 30
                        Case "LAST 30 DAYS"
                            numdays = -30

                    End Select
                    ' Both branches put the earlier time first: at time T, "NEXT 7 DAYS" gives T
                    ' to T+7 days and "LAST 30 DAYS" gives T-30 days to T.
                    If numdays < 0 Then
                        dt = dt.AddDays(numdays)
                        ' Dates are written into the filter with the current culture's default
                        ' DateTime format.
                        filters.Add(String.Format("DUEDATE between  '{0}' and '{1}'", dt, Now))

                    Else
                        dt = dt.AddDays(numdays)
                        filters.Add(String.Format("DUEDATE between  '{0}' and '{1}'", Now, dt))

                    End If

                End If
            Else
                ' A picked date only filters when it is later than defaultDate, so leaving or
                ' resetting the picker to defaultDate means no date filter.
                If Me.DateTimePicker1.Value > defaultDate Then
                    filters.Add(String.Format("DUEDATE >=  '{0}'", Me.DateTimePicker1.Value))
                End If
            End If
            If Me.cboStatus.SelectedItem <> "" Then
                filters.Add(String.Format("ACTIVITY_STATUS =  '{0}'", Me.cboStatus.SelectedItem))
            End If

            ' With no filters the joined string is empty, matching the constructor's first load.
            Dim filterstring As String = String.Join(" AND ", filters.ToArray)
            Dim da As New NCDataAccess
            Me.dgViolations.DataSource = da.SearchViolations(filterstring)
            Me.lblStatus.Text = dgViolations.RowCount & " records found"
            Dim columns As New List(Of String)
            columns.Add("TIMEPERIOD")
            columns.Add("VIOLATIONID")
            columns.Add("NON_COMPLIANCE_TYPE_ID")
            ' The three columns are hidden after each rebind from DoSearch, so every search result
            ' hides them.
            utils.HideColumns(columns.ToArray, dgViolations)
            Me.dgViolations.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells
        Catch ex As Exception
            ' Failures during a search, including a bad violation id, are shown in the status
            ' label instead of a message box.
            Me.lblStatus.Text = ex.Message()
        End Try
    End Sub

    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        Try

            DoSearch()


        Catch ex As Exception
        End Try
    End Sub

    Private Sub cboStatus_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboStatus.SelectedIndexChanged
        Try

            DoSearch()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub TextEnter_KeyDown(sender As Object, e As KeyEventArgs)

        ' Only Enter starts a search here; other keys are ignored.
        If e.KeyCode = Keys.Enter Then
            DoSearch()
        End If

    End Sub

    Private Sub rdoRelativeDate_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdoRelativeDate.CheckedChanged
        ' Switching modes only changes which control is visible; it does not rerun the search.
        UpdateDueDateControls()
    End Sub

    Private Sub rdoSpecificDate_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdoSpecificDate.CheckedChanged
        UpdateDueDateControls()
    End Sub

    ''' <summary>
    ''' Exactly one of the relative-date combo and the date picker is visible at a time, matching
    ''' the mode DoSearch reads from rdoRelativeDate.
    ''' </summary>
    Private Sub UpdateDueDateControls()
        If rdoRelativeDate.Checked Then
            cboDueDate.Visible = True
            DateTimePicker1.Visible = False
        Else
            cboDueDate.Visible = False
            DateTimePicker1.Visible = True
        End If
    End Sub

    Private Sub cboDueDate_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboDueDate.SelectedIndexChanged
        Try
            DoSearch()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cboLastAction_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboLastAction.SelectedIndexChanged
        Try

            DoSearch()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cboNonComplianceType_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboNonComplianceType.SelectedIndexChanged
        Try

            DoSearch()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' This expects each row to be bound to a record with a DANGER_FLAG column, whatever the sort
    ''' order. After Clear the source is Nothing, and no rows are painted.
    ''' </summary>
    Private Sub dgViolations_RowPrePaint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowPrePaintEventArgs) Handles dgViolations.RowPrePaint
        Dim dataGridView1 As DataGridView = DirectCast(sender, DataGridView)

        Dim dataRow As DataRowView = TryCast(dataGridView1.Rows(e.RowIndex).DataBoundItem, DataRowView)
        ' AndAlso skips the column lookup for rows that are not bound to a DataRowView.
        If dataRow IsNot Nothing AndAlso dataRow("DANGER_FLAG") = True Then
            ' A new style object is made for each flagged row, so changing one row's color does
            ' not affect any other row.
            Dim rowStyle As DataGridViewCellStyle = New DataGridViewCellStyle
            rowStyle.ForeColor = Color.Red
            dataGridView1.Rows(e.RowIndex).DefaultCellStyle = rowStyle

        End If


    End Sub

End Class
