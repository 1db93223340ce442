''' <summary>The map commands that need no database, clicked through the ArcMap stand-in's host.</summary>
Public Class MapCommandTests
    ''' <summary>
    ''' This runs before each test and gives every test a fresh copy of the map. It also gives each
    ''' test a new dialog timer, so Dialogs.Seen holds only this test's dialogs.
    ''' </summary>
    Public Sub New()
        Arc.Open()
    End Sub

    <Fact>
    Public Sub CalcFullAddressJoinsTheAddressParts()
        ' Only the number, extension and unit are set here; the prefix and street name come from
        ' the map. Add_St joins them as number-extension, street and "UNIT" plus the unit. Address
        ' leaves the street out.
        SetValue("Addresses", 1, "HouseNum", 123)
        SetValue("Addresses", 1, "HouseNumExt", "A")
        SetValue("Addresses", 1, "UnitNum", "4")
        Click("CalcFullAddress")
        Assert.Equal("123-A N MAIN ST UNIT 4", Value("Addresses", 1, "Add_St"))
        Assert.Equal("123-A UNIT 4", Value("Addresses", 1, "Address"))
        ' Address 2 stays null, so this click writes only address 1.
        Assert.Equal(DBNull.Value, Value("Addresses", 2, "Add_St"))
    End Sub

    <Fact>
    Public Sub OverlaysForAddressesComeFromThePointsLocation()
        ' Both points are selected, and each gets the zip, city, PIN and jurisdiction of the
        ' polygons at its own location. Both lie in the same tax jurisdiction and fire district.
        SelectOnly("Addresses", 1, 2)
        Click("Calculate_Overlays_for_Addresses")
        ' Each row holds the OID and then the expected ZipCode, MailingCity, PIN and AddJuris.
        Dim expected = {
            New Object() {1, "27516", "CHAPEL HILL", "9870001234", "CH"},
            New Object() {2, "27278", "HILLSBOROUGH", "9870005678", "HI"}}
        For Each e In expected
            Assert.Equal(e(1), Value("Addresses", e(0), "ZipCode"))
            Assert.Equal(e(2), Value("Addresses", e(0), "MailingCity"))
            Assert.Equal(e(3), Value("Addresses", e(0), "PIN"))
            Assert.Equal(e(4), Value("Addresses", e(0), "AddJuris"))
            Assert.Equal("OC", Value("Addresses", e(0), "TaxJuris"))
            Assert.Equal("NEW HOPE", Value("Addresses", e(0), "FireDist"))
        Next
    End Sub

    <Fact>
    Public Sub OverlaysForStreetsReadBothSidesAndFlashTheSamplePoints()
        ' The captured console text includes the host's drawing lines, which the last two
        ' assertions count.
        Dim printed = Click("Calculate_Overlays_for_Streets")
        ' The street runs east, so its left is north (27516, Chapel Hill) and its right south.
        Assert.Equal("27516", Value("Streets", 1, "LeftZip"))
        ' Right-side values come from the polygons south of the street.
        Assert.Equal("27278", Value("Streets", 1, "RightZip"))
        Assert.Equal("CHAPEL HILL", Value("Streets", 1, "LeftMailCity"))
        Assert.Equal("HILLSBOROUGH", Value("Streets", 1, "RightMailCity"))
        Assert.Equal("CH", Value("Streets", 1, "Jurisdiction_L"))
        Assert.Equal("HI", Value("Streets", 1, "Jurisdiction_R"))
        ' The output is split on LF, and StartsWith ignores anything after the point. Each sample
        ' point, 5 either side of the street at x 500, must be drawn exactly twice.
        Assert.Equal(2, printed.Split({vbLf}, StringSplitOptions.None).Count(Function(l) l.StartsWith("draw point (500, -5)")))
        Assert.Equal(2, printed.Split({vbLf}, StringSplitOptions.None).Count(Function(l) l.StartsWith("draw point (500, 5)")))
    End Sub

    <Fact>
    Public Sub GetStreetSegmentIDsCopiesTheStreetOntoTheAddresses()
        ' Street 1's DirSuffix is made null to show that a null is copied onto the addresses as an
        ' empty string.
        SelectOnly("Addresses", 1, 2)
        SetValue("Streets", 1, "DirSuffix", DBNull.Value)
        Click("GetStreetSegmentIDs")
        For Each oid In {1, 2}
            ' 101 and 5001 are street 1's StreetID and SegmentID, copied unchanged onto each
            ' selected address.
            Assert.Equal(101, CInt(Value("Addresses", oid, "StreetID")))
            Assert.Equal(5001, CInt(Value("Addresses", oid, "SegmentID")))
            Assert.Equal("N", Value("Addresses", oid, "DirPrefix"))
            Assert.Equal("MAIN", Value("Addresses", oid, "Name"))
            Assert.Equal("", Value("Addresses", oid, "DirSuffix"))
        Next
    End Sub

    <Fact>
    Public Sub GetStreetSegmentIDsNeedsOneStreetAndAnAddress()
        ' Two selected streets fail the first check. The second click has one street but no
        ' addresses and fails the next check. No answers are queued, so each message box is simply
        ' closed.
        SelectOnly("Streets", 1, 2)
        Click("GetStreetSegmentIDs")
        SelectOnly("Streets", 2)
        SelectOnly("Addresses")
        Click("GetStreetSegmentIDs")
        Assert.Equal({"You must select one and only one street segment to use this tool!",
                      "You must select at least one address point to use this tool!"}, Dialogs.Seen)
        ' Neither failed click wrote anything, so StreetID stays null.
        Assert.Equal(DBNull.Value, Value("Addresses", 1, "StreetID"))
    End Sub

    <Fact>
    Public Sub RecommendEndRangesStoresTheSuggestionOnYesOnly()
        ' The first dialog gets No and the second Yes. LeftTo is checked between the clicks to
        ' show that No leaves the stored 199 alone.
        Dialogs.Answer(Press("No"), Press("Yes"))
        Click("RecommendEndRanges")
        Assert.Equal(199.0, CDbl(Value("Streets", 1, "LeftTo")))
        Click("RecommendEndRanges")
        ' Seen(1) is the second click's dialog. Its text lists both suggestions and the choices,
        ' separated by CRLF.
        Assert.Equal("Suggested Left Address: 151" & vbCrLf & "Suggested Right Address: 152" & vbCrLf & "Choose <Yes> to accept or <No> to deny", Dialogs.Seen(1))
        Assert.Equal(151.0, CDbl(Value("Streets", 1, "LeftTo")))
        Assert.Equal(152.0, CDbl(Value("Streets", 1, "RightTo")))
    End Sub

    <Fact>
    Public Sub RecommendEndRangesStopsOnANullLeftFrom()
        ' With LeftFrom null, the command reports that and stops before suggesting or writing
        ' anything. Only that message appears, and LeftTo keeps 199.
        SetValue("Streets", 1, "LeftFrom", DBNull.Value)
        Click("RecommendEndRanges")
        Assert.Equal("You've got a null value in the <LeftFrom> field.  Please correct and try again!", Dialogs.Seen.Single())
        Assert.Equal(199.0, CDbl(Value("Streets", 1, "LeftTo")))
    End Sub

    <Fact>
    Public Sub CalcAddressWritesTheNumberChosenForTheClickedSpot()
        ' 200 feet along a street numbered from 101 at 20 feet an address: 111 on the left, 112 on the right.
        ' A stored spacing of 10 feet gives 121 and 122.
        Dialogs.Answer(Press("Cancel"), Press("No"))
        ' The first click runs at the stored spacing of 10 and is cancelled. The second runs at 20
        ' and is answered No, after which address 1 holds 112, the right-side number.
        SetValue("Streets", 1, "RangeDistance", 10)
        ' The two strings are the clicked map spot passed to the tool as x and y.
        Click("CalcAddress", "200", "30")
        SetValue("Streets", 1, "RangeDistance", 20)
        Dim printed = Click("CalcAddress", "200", "30")
        Assert.StartsWith("Suggested Left Address: 121" & vbCrLf & "Suggested Right Address: 122", Dialogs.Seen(0))
        Assert.StartsWith("Suggested Left Address: 111" & vbCrLf & "Suggested Right Address: 112", Dialogs.Seen(1))
        Assert.Equal(112, CInt(Value("Addresses", 1, "HouseNum")))
        ' After the number is written, the host reports a switch back to the editor's edit tool.
        Assert.Contains("current tool: Editor_EditTool", printed)
    End Sub

    <Fact>
    Public Sub CalcAddressCancelWritesNothingAndReturnsToTheEditTool()
        ' Cancel leaves HouseNum null but still returns to the edit tool.
        Dialogs.Answer(Press("Cancel"))
        Dim printed = Click("CalcAddress", "200", "30")
        Assert.Equal(DBNull.Value, Value("Addresses", 1, "HouseNum"))
        Assert.Contains("current tool: Editor_EditTool", printed)
    End Sub

    <Fact>
    Public Sub CalcAddressOffersTheEditToolForAnAddressThatHasANumber()
        ' Address 2 already holds 130. The first dialog is answered Yes to keep it, and the second
        ' is a notice answered OK. The number stays 130.
        SelectOnly("Addresses", 2)
        Dialogs.Answer(Press("Yes"), Press("OK"))
        Dim printed = Click("CalcAddress", "600", "-30")
        Assert.Equal({"You've already got an address!  Do you want to use it?", "Use the <EDIT INFO> tool instead!"}, Dialogs.Seen)
        Assert.Equal(130, CInt(Value("Addresses", 2, "HouseNum")))
        ' CRs are removed so the test compares lines alone. EndsWith shows the tool switch is the
        ' last thing printed.
        Assert.EndsWith("current tool: Editor_EditTool" & vbLf, printed.Replace(vbCr, ""))
    End Sub

    <Fact>
    Public Sub CalcAddressChecksTheSelection()
        ' The selection is tried three ways in turn: no street, two streets, then one street with
        ' no address. Each gives its own message, and the last run prints no "error".
        SelectOnly("Streets")
        Click("CalcAddress", "200", "30")
        SelectOnly("Streets", 1, 2)
        Click("CalcAddress", "200", "30")
        SelectOnly("Streets", 1)
        SelectOnly("Addresses")
        Assert.DoesNotContain("error", Click("CalcAddress", "200", "30"))
        Assert.Equal({"No roads selected; please select one road and try again.",
                      "More than one road selected; please select only one road and try again.",
                      "You must have 1 address point selected!"}, Dialogs.Seen)
    End Sub

    <Fact>
    Public Sub ACommandWhoseStoreIsRefusedEndsItsEditOperation()
        ' CalcFullAddress reports the refused point and goes on to the next.
        SelectOnly("Addresses", 1, 2)
        ' Setting Refused makes the editor's change handler throw when address 1 is stored.
        Refused = Feature("Addresses", 1)
        Click("CalcFullAddress")
        ' Address 2 still gets its full address after address 1's store is refused.
        Assert.Equal("130 MAIN ST", Value("Addresses", 2, "Add_St"))
        ' The others stop at the refused feature, and the next command still edits.
        For Each run In {("Calculate_Overlays_for_Addresses", "Addresses", ""), ("CalcAddress", "Addresses", "No"),
                         ("Calculate_Overlays_for_Streets", "Streets", ""), ("GetStreetSegmentIDs", "Addresses", "")}
            ' Only address 1 is selected, and the refused feature is feature 1 of the layer each
            ' command writes. The tuple's third item is the button to press when the command opens
            ' a dialog.
            SelectOnly("Addresses", 1)
            Refused = Feature(run.Item2, 1)
            If run.Item3 <> "" Then Dialogs.Answer(Press(run.Item3))
            ' The same spot arguments go to each command.
            Click(run.Item1, "200", "30")
            ' NextCommandEdits clears Refused and checks that a later CalcFullAddress still
            ' writes. That holds only if the failed command left no edit operation open.
            Assert.True(NextCommandEdits(), run.Item1)
        Next
    End Sub
End Class
