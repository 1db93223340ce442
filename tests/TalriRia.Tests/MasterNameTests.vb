''' <summary>The master street and place commands, over the SQL Server stand-in's database.</summary>
Public Class MasterNameTests
    ''' <summary>
    ''' This runs before each test, reopening a fresh copy of the map and resetting the dialog
    ''' queue.
    ''' </summary>
    Public Sub New()
        Arc.Open()
    End Sub

    <Fact>
    Public Sub UpdateFromMSWritesThePickedMasterStreetToEverySelectedStreet()
        ' The list is copied out inside the answer, because the form is closed by the time Click
        ' returns.
        Dim listed As String() = Nothing
        SelectOnly("Streets", 1, 2)
        ' One answer drives the whole modal form. It reads the items, then picks before pressing
        ' Get Street Name, because the press uses the current selection. Dismiss then closes the
        ' form.
        Dialogs.Answer(Sub(f)
                           listed = Items(f)
                           Pick(f, "W KING ST E --- Hillsborough")
                           Press("Get Street Name")(f)
                           Press("Dismiss")(f)
                       End Sub)
        Click("UpdateFromMS")
        ' Each item reads as the full name, " --- ", and then the jurisdiction.
        Assert.Equal({"CHURCH RD --- Hillsborough", "N MAIN ST --- Chapel Hill", "W KING ST E --- Hillsborough"}, listed)
        For Each oid In {1, 2}
            ' The picked name is split into its parts, and FullName rejoins them. The same values
            ' go onto both selected streets.
            Assert.Equal({"W", "KING", "ST", "E", "W KING ST E"},
                         {"DirPrefix", "Name", "Type", "DirSuffix", "FullName"}.Select(Function(n) CStr(Value("Streets", oid, n))))
            ' 103 is the picked master street's StreetID.
            Assert.Equal(103, CInt(Value("Streets", oid, "StreetID")))
        Next
    End Sub

    <Fact>
    Public Sub UpdateMasterPlacesWritesThePickedPlaceToEverySelectedAddress()
        Dim listed As String() = Nothing
        SelectOnly("Addresses", 1, 2)
        Dialogs.Answer(Sub(f)
                           ' This is the same pattern for places: list, pick, fetch, then dismiss.
                           listed = Items(f)
                           Pick(f, "TOWN HALL")
                           Press("Get Master Places Name")(f)
                           Press("Dismiss")(f)
                       End Sub)
        Click("Update_Master_Places_Sel_Feats")
        Assert.Equal({"RIVER PARK", "TOWN HALL"}, listed)
        For Each oid In {1, 2}
            ' 11 is TOWN HALL's PlaceID, written to both selected addresses with its name.
            Assert.Equal(11, CInt(Value("Addresses", oid, "PlaceID")))
            Assert.Equal("TOWN HALL", Value("Addresses", oid, "PlaceName"))
        Next
    End Sub

    <Fact>
    Public Sub UpdateMasterPlacesNeedsAnAddress()
        ' With no address selected, only the message box opens, so Seen holds exactly one entry.
        SelectOnly("Addresses")
        Click("Update_Master_Places_Sel_Feats")
        Assert.Equal("You must select at least one address to use this tool!  Please select accordingly and try again!!!", Dialogs.Seen.Single())
    End Sub

    ''' <summary>Runs the answer while the database cannot be reached.</summary>
    Private Shared Function DatabaseDown(answer As Action(Of Form)) As Action(Of Form)
        ' TALRIRIA_PG is pointed at port 1 on this machine only while the wrapped answer runs.
        ' Finally puts the old value back even if the answer throws. A Nothing value removes the
        ' variable again, so later answers and tests reach the real server.
        Return Sub(f)
                   Dim server = Environment.GetEnvironmentVariable("TALRIRIA_PG")
                   Environment.SetEnvironmentVariable("TALRIRIA_PG", "Host=127.0.0.1;Port=1;Username=postgres")
                   Try
                       answer(f)
                   Finally
                       Environment.SetEnvironmentVariable("TALRIRIA_PG", server)
                   End Try
               End Sub
    End Function

    ''' <summary>Runs SQL with these parameters on the example database, as its administrator would.</summary>
    Private Shared Sub Execute(sql As String, ParamArray values As Object())
        ' The connection comes from TALRIRIA_PG when it is set, or from port 5433 on this machine
        ' otherwise. The database is always forced to orange_cty_add.
        Dim target As New Npgsql.NpgsqlConnectionStringBuilder(If(Environment.GetEnvironmentVariable("TALRIRIA_PG"), "Host=127.0.0.1;Port=5433;Username=postgres")) With {.Database = "orange_cty_add"}
        Using connection As New Npgsql.NpgsqlConnection(target.ConnectionString)
            connection.Open()
            Dim command As New Npgsql.NpgsqlCommand(sql, connection)
            ' Each value becomes parameter p0, p1 and so on, in order, matching @p0, @p1 in the
            ' SQL.
            For i = 0 To values.Length - 1
                command.Parameters.AddWithValue("p" & i, values(i))
            Next
            command.ExecuteNonQuery()
        End Using
    End Sub

    <Fact>
    Public Sub AMasterStreetWithoutAListedJurisdictionIsListedWithoutOneAndMatchesNothing()
        ' The street is inserted with a NULL PrimaryJuris. The Finally below deletes it, so other
        ' tests see the usual master list.
        Execute("INSERT INTO orange.MasterStreets (StreetID, Name, Type, PrimaryJuris) VALUES (@p0, @p1, @p2, NULL)", 105, "OLD MILL", "RD")
        Try
            Dim listed As String() = Nothing
            SelectOnly("Streets", 2)
            Dialogs.Answer(Sub(f)
                               listed = Items(f)
                               ' A missing jurisdiction shows as nothing after " --- ", and the
                               ' pick must match that text exactly.
                               Pick(f, "OLD MILL RD --- ")
                               Press("Get Street Name")(f)
                               Press("Dismiss")(f)
                           End Sub)
            Click("UpdateFromMS")
            Assert.Equal("OLD MILL RD --- ", listed(2))
            ' Seen(0) is the list form's own title, and Seen(1) is the message the press opened.
            Assert.Equal("Cannot find <OLD MILL RD> in the master streets; nothing was written.", Dialogs.Seen(1))
            ' Street 2 keeps CHURCH RD and StreetID 102.
            Assert.Equal({"CHURCH", "RD", "102"}, {"Name", "Type", "StreetID"}.Select(Function(n) Value("Streets", 2, n).ToString()))
        Finally
            Execute("DELETE FROM orange.MasterStreets WHERE StreetID = @p0", 105)
        End Try
    End Sub

    <Fact>
    Public Sub AMasterNameThatCannotBeReadOrStoredLeavesTheFeaturesAndTheEditorAsTheyWere()
        SelectOnly("Streets", 2)
        Dialogs.Answer(Sub(f)
                           Pick(f, "W KING ST E --- Hillsborough")
                           ' Only the press runs with the database unreachable, and Dismiss then
                           ' runs normally.
                           DatabaseDown(Press("Get Street Name"))(f)
                           Press("Dismiss")(f)
                       End Sub)
        Click("UpdateFromMS")
        ' ToString turns a null DirPrefix into "", so all three fields are shown unchanged.
        Assert.Equal({"CHURCH", "", "102"}, {"Name", "DirPrefix", "StreetID"}.Select(Function(n) Value("Streets", 2, n).ToString()))

        SelectOnly("Addresses", 1)
        Dialogs.Answer(Sub(f)
                           Pick(f, "TOWN HALL")
                           DatabaseDown(Press("Get Master Places Name"))(f)
                           ' The second press reaches the database, but the store of address 1 is
                           ' refused. Assert.Throws catches the handler's exception inside the
                           ' answer, so Dialogs.Failure stays unset and Click does not throw.
                           Refused = Feature("Addresses", 1)
                           Assert.Throws(Of InvalidOperationException)(Sub() Press("Get Master Places Name")(f))
                           Press("Dismiss")(f)
                       End Sub)
        Click("Update_Master_Places_Sel_Feats")
        ' Neither press wrote PlaceID.
        Assert.Equal(DBNull.Value, Value("Addresses", 1, "PlaceID"))
        ' After the refused store, a new command can still edit.
        Assert.True(NextCommandEdits())
    End Sub
End Class
