Imports System.IO
Imports System.Reflection
Imports DocumentFormat.OpenXml.Packaging
Imports TalriRia

''' <summary>Non-compliance cases: settings, new records with their letters, the search form and the case form.</summary>
Public Class NonComplianceTests
    ''' <summary>
    ''' A new GUID per test gives each test its own letters folder. The letter lookup's Single()
    ''' then sees only this test's files.
    ''' </summary>
    Private ReadOnly letters As String = Path.Combine(Path.GetTempPath(), "talriria-letters-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' The first 10 hex characters of a GUID tag every record this test saves, so searches by
    ''' project skip records other tests left in the shared database.
    ''' </summary>
    Private ReadOnly project As String = Guid.NewGuid().ToString("N").Substring(0, 10)

    Public Sub New()
        Arc.Open()
        Directory.CreateDirectory(letters)
        ' The settings are shared by every test, so each constructor resets them. Changes made by
        ' the settings test therefore do not reach later tests.
        With Global.TalriRia.My.MySettings.Default
            .Server = "localhost"
            .InitialCatalog = "orange_cty_add"
            ' The letter templates are read from a templates folder beside the test assembly.
            .NonComplianceTemplateFolder = Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), "templates")
            .NonComplianceLettersOutputFolder = letters
        End With
    End Sub

    Private Function Records(where As String) As DataTable
        ' The where text goes to SearchViolations as it is. The result is cast to a DataTable.
        Return DirectCast(New NCDataAccess().SearchViolations(where), DataTable)
    End Function

    Private Function LetterText(id As Integer, letter As String) As String
        ' Letter files are matched as "*_id_letter_*", and Single requires exactly one match. The
        ' paragraphs are joined with LF, so an empty paragraph becomes an empty line.
        Dim file = Directory.GetFiles(letters, String.Format("*_{0}_{1}_*", id, letter)).Single()
        Using doc = WordprocessingDocument.Open(file, False)
            Return String.Join(vbLf, doc.MainDocumentPart.Document.Body.Elements(Of DocumentFormat.OpenXml.Wordprocessing.Paragraph)().Select(Function(p) p.InnerText))
        End Using
    End Function

    ''' <summary>
    ''' The site and mailing fields are saved empty, and LocalID defaults to -1. The return value is
    ''' the new VIOLATIONID, which the search and letter lookups use.
    ''' </summary>
    Private Function NewCase(pin As String, owner As String, recorded As Date, Optional danger As Boolean = False, Optional type As Integer = 1, Optional localId As Integer = -1) As Integer
        Dim v As New Violation With {.LocalID = localId, .Site_Address = "", .ViolationType = type, .DateRecorded = recorded,
            .DangerFlag = danger, .ProjectIdentifier = project, .ParcelInformation = New ParcelInfo With {
                .PIN = pin, .Owner1 = owner, .MailingAddress1 = "", .MailingAddress2 = "", .MailingAddress3 = ""}}
        Return New NCDataAccess().SaveNewViolation(v)
    End Function

    ''' <summary>
    ''' The grid's protected handler is called by reflection with column -1, which DataGridView uses
    ''' for the row header. The row is selected first so the handler reads it as the current
    ''' selection.
    ''' </summary>
    Private Shared Sub RowHeader(grid As DataGridView, row As Integer, handler As String)
        grid.ClearSelection()
        grid.Rows(row).Selected = True
        grid.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid,
            {New DataGridViewCellMouseEventArgs(-1, row, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))})
    End Sub

    Private Shared Function Row(grid As DataGridView, id As Integer) As Integer
        ' Rows are found by VIOLATIONID rather than position, because sorting reorders them.
        Return grid.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CInt(DirectCast(r.DataBoundItem, DataRowView)("VIOLATIONID")) = id).Index
    End Function

    ''' <summary>Clicks the first shown cell of the row, as a user does.</summary>
    Private Shared Sub ClickCell(grid As DataGridView, row As Integer)
        grid.ClearSelection()
        ' The first visible column is used because leading columns may be hidden.
        Dim column = grid.Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.Visible).Index
        Dim cell = grid.GetCellDisplayRectangle(column, row, True)
        ' The click point is 2 pixels inside the cell's top-left corner.
        Dim args As New MouseEventArgs(MouseButtons.Left, 1, cell.X + 2, cell.Y + 2, 0)
        For Each handler In {"OnMouseDown", "OnMouseUp", "OnMouseClick"}
            ' Down, up, then click are raised in order, as a real click does. The parameter types
            ' pick the MouseEventArgs overload of each handler.
            grid.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {GetType(MouseEventArgs)}, Nothing).Invoke(grid, {args})
        Next
    End Sub

    <Fact>
    Public Sub TheSettingsCommandSavesTheSettingsAndTestsTheConnection()
        Dim shown As String = Nothing
        ' The steps run in this order. Apply with a missing template folder gives Seen(1). Test
        ' Connection on the real catalog gives Seen(2), and on a bad catalog gives Seen(3). Ok
        ' then saves; Seen(0) is the form's title.
        Dialogs.Answer(Sub(f)
                           Dim form = DirectCast(f, PropertiesForm)
                           shown = form.txtInitialCatalog.Text
                           form.txtTemplateFolder.Text = "/no/such/folder"
                           form.txtOutputFolder.Text = letters
                           Press("Apply")(f)
                           form.txtTemplateFolder.Text = letters
                           Press("Test Connection")(f)
                           form.txtInitialCatalog.Text = "no_such_catalog"
                           Press("Test Connection")(f)
                           form.txtInitialCatalog.Text = "orange_cty_add"
                           Press("Ok")(f)
                       End Sub)
        Click("PropertiesCommand")
        ' The form opens showing the catalog the constructor set.
        Assert.Equal("orange_cty_add", shown)
        Assert.StartsWith("Non Compliance Template Folder does not exists", Dialogs.Seen(1))
        Assert.Equal("Connection Succeeded!", Dialogs.Seen(2))
        Assert.DoesNotContain("Succeeded", Dialogs.Seen(3))
        Assert.Equal(4, Dialogs.Seen.Count)
        ' Both folders equal the letters folder, so Ok saved the template folder changed after the
        ' failed Apply.
        Assert.Equal(letters, Global.TalriRia.My.MySettings.Default.NonComplianceTemplateFolder)
        Assert.Equal(letters, Global.TalriRia.My.MySettings.Default.NonComplianceLettersOutputFolder)
    End Sub

    <Fact>
    Public Sub AddViolationRecordsTheSelectedAddressAndWritesItsFirstLetter()
        ' The street address and jurisdiction are set so they can be traced into the saved record
        ' and the letter.
        SetValue("Addresses", 1, "Add_St", "111 N MAIN ST")
        SetValue("Addresses", 1, "AddJuris", "CH")
        Dim owner As String = Nothing, pin As String = Nothing, address As String = Nothing
        ' The grid selection is cleared so the first Save has no action selected and reports that.
        ' Clicking row 0 then lets the second Save go through. The fields are read before anything
        ' is typed.
        Dialogs.Answer(Sub(f)
                           Dim form = DirectCast(f, NewNonComplianceForm)
                           Dim record = form.ViolationRecordControl1
                           owner = record.txtOwnerName.Text : pin = record.txtPin.Text : address = record.txtAddress.Text
                           record.txtProject.Text = project
                           form.DataGridView1.ClearSelection()
                           Press("Save")(f)
                           ClickCell(form.DataGridView1, 0)
                           Press("Save")(f)
                           f.Close()
                       End Sub)
        Click("AddViolation")
        ' The owner box holds the name and mailing lines. CRs are dropped and the ends trimmed
        ' before comparing.
        Assert.Equal("SMITH, JOHN" & vbLf & "PO BOX 12" & vbLf & "CHAPEL HILL, NC 27516", owner.Replace(vbCr, "").Trim())
        Assert.Equal(("9870001234", "111 N MAIN ST"), (pin, address))
        Assert.Equal("You must select an action", Dialogs.Seen(1))
        Dim saved = Records(String.Format("PROJECT = '{0}'", project)).Rows.Cast(Of DataRow)().Single()
        ' The type comes from grid row 0, and the address fields come from the selected point.
        Assert.Equal({"1", "9870001234", "SMITH, JOHN", "PO BOX 12", "111 N MAIN ST", "CH", "No Address Posted", "PENDING"},
                     {"LOCALID", "PIN", "OWNER1", "MAILING_ADDRESS", "SITE_ADDRESS", "ADD_JURIS", "NON_COMPLIANCE_TYPE", "ACTIVITY_STATUS"}.Select(Function(c) saved(c).ToString()))
        Dim letter = LetterText(CInt(saved("VIOLATIONID")), "FirstNotice.docx")
        ' The letter starts with today's date, an empty line, then the three owner lines, then
        ' three empty paragraphs.
        Assert.StartsWith(Now.ToShortDateString() & vbLf & vbLf & "SMITH, JOHN" & vbLf & "PO BOX 12" & vbLf & "CHAPEL HILL, NC 27516" & vbLf & vbLf & vbLf & vbLf, letter)
        Assert.Contains("RE: Address at 111 N MAIN ST, parcel 9870001234", letter)
    End Sub

    <Fact>
    Public Sub AddViolationRecordsASelectedParcelWithoutAnAddress()
        ' No address is selected, so the record is taken from the selected parcel. An ampersand in
        ' the second owner's name checks that it survives into the record and the letter.
        SelectOnly("Addresses")
        Feature("PARCELVIEW", 2).Selected = True
        SetValue("PARCELVIEW", 2, "OWNER2_LAST", "JONES & CO")
        Dialogs.Answer(Sub(f)
                           Dim form = DirectCast(f, NewNonComplianceForm)
                           ' With no address point, the address box shows a fixed text instead.
                           Assert.Equal("ATTACHED TO PARCEL", form.ViolationRecordControl1.txtAddress.Text)
                           form.ViolationRecordControl1.txtProject.Text = project
                           ClickCell(form.DataGridView1, 1)
                           Press("Save")(f)
                       End Sub)
        Click("AddViolation")
        Dim saved = Records(String.Format("PROJECT = '{0}'", project)).Rows.Cast(Of DataRow)().Single()
        ' Without an address, LOCALID is -1 and SITE_ADDRESS is saved empty. OWNER2 is joined as
        ' last name, then first.
        Assert.Equal({"-1", "9870005678", "JONES, MARY", "JONES & CO, PAT", "", "Wrong Address Posted"},
                     {"LOCALID", "PIN", "OWNER1", "OWNER2", "SITE_ADDRESS", "NON_COMPLIANCE_TYPE"}.Select(Function(c) saved(c).ToString()))
        Assert.Contains("JONES & CO, PAT", LetterText(CInt(saved("VIOLATIONID")), "FirstNotice.docx"))
    End Sub

    <Fact>
    Public Sub TheSearchFormNarrowsTheRecordsByEachFilter()
        ' There are three cases. One is recorded now with local ID 7. One was recorded 40 days ago
        ' with type 2. One was recorded 20 days ago and given a Second Letter action yesterday.
        Dim recent = NewCase("9870001234", "SMITH, JOHN", Now, localId:=7)
        Dim overdue = NewCase("9870005678", "JONES, MARY", Now.AddDays(-40), type:=2)
        Dim secondLetter = NewCase("9870009999", "BROWN, ANN", Now.AddDays(-20))
        Call New NCDataAccess().SaveNewAction(secondLetter, New ViolationAction With {.ActionType = 2, .ActionDate = Now.AddDays(-1), .Comments = ""})
        ' The search form is not modal, so the dialog timer leaves it alone. The test drives it
        ' directly and closes it in Finally, so a later Single() finds only one.
        Click("SearchViolationsCommand")
        Dim form = Application.OpenForms.OfType(Of FindNonComplianceAddressForm)().Single()
        Try
            ' This reads the grid's current data each time and sorts the IDs, so the comparisons
            ' ignore row order.
            Dim found = Function() DirectCast(form.dgViolations.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) CInt(r("VIOLATIONID"))).OrderBy(Function(i) i).ToArray()
            form.txtProject.Text = project
            ' Typing the project alone narrows the grid to this test's three cases without
            ' DoSearch.
            Assert.Equal({recent, overdue, secondLetter}, found())
            ' Each entry sets one filter, states the IDs expected, then undoes the filter before
            ' the next entry.
            Dim filters As New List(Of (Action, Action, Integer()))
            filters.Add((Sub() form.txtOwner.Text = "JONES", Sub() form.txtOwner.Text = "", {overdue}))
            ' A partial PIN matches: "0009999" finds 9870009999.
            filters.Add((Sub() form.txtPIN.Text = "0009999", Sub() form.txtPIN.Text = "", {secondLetter}))
            filters.Add((Sub()
                             ' The ID boxes need an explicit DoSearch, unlike the other filters.
                             form.txtAddressID.Text = "7"
                             form.DoSearch()
                         End Sub, Sub() form.txtAddressID.Text = "", {recent}))
            filters.Add((Sub()
                             form.txtViolationID.Text = CStr(overdue)
                             form.DoSearch()
                         End Sub, Sub() form.txtViolationID.Text = "", {overdue}))
            filters.Add((Sub() form.cboLastAction.SelectedItem = "Second Letter", Sub() form.cboLastAction.SelectedItem = "", {secondLetter}))
            filters.Add((Sub() form.cboNonComplianceType.SelectedItem = "Wrong Address Posted", Sub() form.cboNonComplianceType.SelectedItem = "", {overdue}))
            ' Only the second-letter case falls due in the next 14 days, and only the overdue case
            ' fell due in the last 30.
            filters.Add((Sub() form.cboDueDate.SelectedItem = "NEXT 14 DAYS", Sub() form.cboDueDate.SelectedItem = "", {secondLetter}))
            filters.Add((Sub() form.cboDueDate.SelectedItem = "LAST 30 DAYS", Sub() form.cboDueDate.SelectedItem = "", {overdue}))
            filters.Add((Sub() form.cboStatus.SelectedItem = "OVERDUE", Sub() form.cboStatus.SelectedItem = "", {overdue}))
            filters.Add((Sub() form.cboStatus.SelectedItem = "PENDING", Sub() form.cboStatus.SelectedItem = "", {recent, secondLetter}))
            filters.Add((Sub()
                             ' A specific date 20 days ahead leaves only the recent case. Choosing
                             ' the relative date again undoes it.
                             form.rdoSpecificDate.Checked = True
                             form.DateTimePicker1.Value = Now.AddDays(20)
                         End Sub, Sub() form.rdoRelativeDate.Checked = True, {recent}))
            For Each check In filters
                check.Item1()
                Assert.Equal(check.Item3, found())
                check.Item2()
            Next
            ' Text that is not a number shows Integer.Parse's own message in the status label. The
            ' message is taken from the same call, so it matches the current culture.
            form.txtViolationID.Text = "twelve"
            form.DoSearch()
            Assert.Equal(Assert.Throws(Of FormatException)(Function() Integer.Parse("twelve")).Message, form.lblStatus.Text)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ARowClickZoomsToTheParcelAndADangerRecordShowsRed()
        ' Two cases are saved, one with the danger flag set and one without.
        Dim danger = NewCase("9870001234", "SMITH, JOHN", Now, danger:=True)
        Dim calm = NewCase("9870005678", "JONES, MARY", Now)
        Click("SearchViolationsCommand")
        Dim form = Application.OpenForms.OfType(Of FindNonComplianceAddressForm)().Single()
        Try
            form.txtProject.Text = project
            ' Whichever way the user sorts the rows.
            For Each direction In {ComponentModel.ListSortDirection.Ascending, ComponentModel.ListSortDirection.Descending}
                ' Refresh applies the row formatting after each sort. Row finds each case by ID
                ' wherever the sort put it.
                form.dgViolations.Sort(form.dgViolations.Columns("VIOLATIONID"), direction)
                form.dgViolations.Refresh()
                Assert.Equal(Drawing.Color.Red, form.dgViolations.Rows(Row(form.dgViolations, danger)).DefaultCellStyle.ForeColor)
                Assert.NotEqual(Drawing.Color.Red, form.dgViolations.Rows(Row(form.dgViolations, calm)).DefaultCellStyle.ForeColor)
            Next
            ' The envelope is 400 wide and 390 high, centred on (200, 205). Growing by 20% makes
            ' it 480 by 468, so x runs from 200±240 and y from 205±234.
            Dim printed = Arc.Capture(Sub() RowHeader(form.dgViolations, Row(form.dgViolations, danger), "OnRowHeaderMouseClick"))
            ' The parcel's envelope (0, 10, 400, 400) made 20% larger about its centre.
            Assert.Contains("refresh view: extent (-40, -29, 440, 439)", printed)
        Finally
            ' Closing in Finally keeps a failed assertion from leaving the form open for the next
            ' test's Single().
            form.Close()
        End Try
    End Sub
    ''' <summary>Opens the case form as a user does: a double-click on the record's row in the search form.</summary>
    Private Sub OpenCase(id As Integer, answer As Action(Of Form))
        ' The answer is queued before the click. It runs in the case form that the double-click
        ' opens.
        Dialogs.Answer(answer)
        Click("SearchViolationsCommand")
        Dim search = Application.OpenForms.OfType(Of FindNonComplianceAddressForm)().Single()
        Try
            search.txtProject.Text = project
            ' The case form opens modally, so this call returns only after the answer has closed
            ' it. The search form is closed after that.
            RowHeader(search.dgViolations, Row(search.dgViolations, id), "OnRowHeaderMouseDoubleClick")
        Finally
            search.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TheCaseFormAddsAnActionWithItsLetterAndSavesEdits()
        ' The case was recorded 3 days ago with local ID 1.
        Dim id = NewCase("9870001234", "SMITH, JOHN", Now.AddDays(-3), localId:=1)
        Dim before = 0, after = 0, daysLeft As String = Nothing
        OpenCase(id, Sub(f)
                         Dim form = DirectCast(f, NonComplianceForm)
                         Assert.Equal("9870001234", form.ViolationRecordControl1.txtPin.Text)
                         Assert.Equal("First Letter", form.ViolationRecordControl1.txtLastActionTaken.Text)
                         before = form.pnlActions.Controls.Count
                         ' This answer is queued for the action form that Add Action opens. It
                         ' picks grid row 0, adds a comment, saves and closes.
                         Dialogs.Answer(Sub(a)
                                            Dim actions = DirectCast(a, NonComplianceActionForm)
                                            ClickCell(actions.dgAction, 0)
                                            actions.txtComments.Text = "still no number"
                                            Press("Save")(a)
                                            a.Close()
                                        End Sub)
                         Press("Add Action")(f)
                         after = form.pnlActions.Controls.Count
                         ' The new action's control is the only one in the panel.
                         daysLeft = DirectCast(form.pnlActions.Controls(0), ViolationActionControl).lblStatus.Text
                         form.ViolationRecordControl1.txtPhone1.Text = "919-555-0100"
                         form.ViolationRecordControl1.chkDanger.Checked = True
                         ' The phone and danger edits are saved. The different-owner icon stays
                         ' hidden because the parcel owner still matches.
                         Press("Save")(f)
                         Assert.False(form.ViolationRecordControl1.picDifferentOwner.Visible)
                         Press("Dismiss")(f)
                     End Sub)
        Assert.Equal((0, 1, "13"), (before, after, daysLeft))
        Dim saved = Records("VIOLATIONID = " & id).Rows(0)
        ' Row 0's action sets the status to Second Letter. Its letter uses the empty site address,
        ' so the RE line shows "Address at ,".
        Assert.Equal({"Second Letter", "919-555-0100", "True"}, {"STATUS", "PHONE1", "DANGER_FLAG"}.Select(Function(c) saved(c).ToString()))
        Assert.Contains("RE: Address at , parcel 9870001234", LetterText(id, "SecondNotice.docx"))
    End Sub

    <Fact>
    Public Sub TheCaseFormWarnsOfANewOwnerAndTransfersTheCase()
        Dim id = NewCase("9870001234", "SMITH, JOHN", Now, localId:=1)
        ' The parcel's owner changes in the map while its PIN stays the same. Only the owner icon
        ' should show.
        SetValue("PARCELVIEW", 1, "OWNER1_LAST", "TAYLOR")
        SetValue("PARCELVIEW", 1, "OWNER1_FIRST", "SAM")
        Dim warned = False
        OpenCase(id, Sub(f)
                         Dim form = DirectCast(f, NonComplianceForm)
                         warned = form.ViolationRecordControl1.picDifferentOwner.Visible AndAlso Not form.ViolationRecordControl1.picDifferentPIN.Visible
                         ' Builds an answer that types the given text into the input box and
                         ' presses OK.
                         Dim reply = Function(text As String) Sub(box As Form)
                                                                  Control(Of TextBox)(box).Text = text
                                                                  Press("OK")(box)
                                                              End Sub
                         ' Transfer opens two input boxes in turn, answered "sold" and then "new
                         ' owner called", as the recorded actions show.
                         Dialogs.Answer(reply("sold"), reply("new owner called"))
                         Press("Transfer")(f)
                         Press("Dismiss")(f)
                     End Sub)
        Assert.True(warned)
        ' The transfer creates one new case linked by PARENT_VIOLATION_ID. It takes the map's new
        ' owner and keeps the PIN, local ID and project.
        Dim transferred = Records("PARENT_VIOLATION_ID = " & id).Rows.Cast(Of DataRow)().Single()
        Assert.Equal({"TAYLOR, SAM", "9870001234", "1", project, "PENDING"}, {"OWNER1", "PIN", "LOCALID", "PROJECT", "ACTIVITY_STATUS"}.Select(Function(c) transferred(c).ToString()))
        ' Table 1 of the record holds its actions, and both actions are recorded on the original
        ' case.
        Dim actions = New NCDataAccess().GetViolationRecord(id).Tables(1).Rows.Cast(Of DataRow)()
        Assert.Equal({"Transfer: sold", "Comment: new owner called"}, actions.Select(Function(a) a("ACTION_NAME").ToString() & ": " & a("COMMENTS").ToString()))
    End Sub

    <Fact>
    Public Sub AnActionWithoutADateCountsItsDueDateFromNow()
        ' An actions table with the control's five columns is built by hand. Its one row has a
        ' null ACTION_DATE and a TIMEPERIOD of 30.
        Dim actions As New DataTable()
        For Each c In {"ACTION_NAME", "ACTION_DATE", "COMMENTS", "USER_NAME", "TIMEPERIOD"}
            actions.Columns.Add(c)
        Next
        ' Rows.Add returns the new row, which is passed straight to the control.
        Dim shown As New ViolationActionControl(actions.Rows.Add("First Letter", DBNull.Value, "", "clerk", "30"))
        ' With no date, the due date counts 30 days from now, and the days-left label shows 29.
        Assert.Equal(("29", Now.AddDays(30).ToShortDateString()), (shown.lblStatus.Text, shown.lblDueDate.Text))
    End Sub
End Class
