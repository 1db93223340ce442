Imports ArcMapHost

''' <summary>The editor extension, started by the host, filling in new and changed features as a user edits.</summary>
Public Class EditorTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so this constructor runs before every test.
    ''' Arc.Open copies the example map over the temporary file and opens it again, which means no
    ''' feature edit carries over from one test into the next. It also restarts the dialog timer
    ''' with an empty queue and an empty Seen list.
    ''' </summary>
    Public Sub New()
        Arc.Open()
    End Sub

    ''' <summary>
    ''' Reads a field by name from a feature object that Host.Create returns. Arc.Value cannot do
    ''' this because it looks features up by layer and OID. FindField resolves the name to an index,
    ''' and Value reads that index.
    ''' </summary>
    Private Shared Function Field(f As ESRI.ArcGIS.Geodatabase.IFeature, name As String) As Object
        Return f.Value(f.Fields.FindField(name))
    End Function

    <Fact>
    Public Sub NewStreetsGetMilesDateSegmentAndSpacing()
        ' Answers are dequeued in the order dialogs open. The first street's dialog gets 20 feet
        ' and the second street's gets 5.28, so the Create calls below must stay in this order.
        ' The asserted RangeDistance values show that the picked item is what the extension
        ' stores.
        Dialogs.Answer(Sub(f) Pick(f, "20 feet per Address"), Sub(f) Pick(f, "5.28 feet per Address"))
        Dim first = Host.Create("Streets", "0,0;2640,0")
        Dim second = Host.Create("Streets", "0,0;0,1320")
        Assert.Equal(0.5, CDbl(Field(first, "Miles")))
        Assert.Equal(0.25, CDbl(Field(second, "Miles")))
        Assert.Equal(Date.Today, Field(first, "EditedDate"))
        Assert.Equal(20.0, CDbl(Field(first, "RangeDistance")))
        Assert.Equal(5.28, CDbl(Field(second, "RangeDistance")))
        ' The test only checks that SegmentID is positive and differs between the two new streets.
        ' The exact number depends on the IDs already in the example map.
        Assert.True(CLng(Field(first, "SegmentID")) > 0)
        Assert.NotEqual(Field(first, "SegmentID"), Field(second, "SegmentID"))
    End Sub

    <Fact>
    Public Sub NewMasterRowsGetTheirCreatedDateAndANewStreetID()
        ' Master rows have no shape, so "none" stands where coordinates go. The third argument
        ' sets a field as Name=Value before the store.
        Dim street = Host.Create("MasterStreets", "none", "Name=OAK")
        Dim place = Host.Create("MasterPlaces", "none", "PlaceName=LIBRARY")
        Assert.Equal(Date.Today, Field(street, "CreatedDate"))
        Assert.True(CInt(Field(street, "StreetID")) > 0)
        Assert.Equal(Date.Today, Field(place, "CreatedDate"))
    End Sub

    <Fact>
    Public Sub NewAddressesGetTheirDateAndCoordinates()
        ' The point's coordinates are copied into POINT_X and POINT_Y as they are, including the
        ' negative Y.
        Dim point = Host.Create("Addresses", "12.5,-40")
        Assert.Equal(Date.Today, Field(point, "EditedDate"))
        Assert.Equal(12.5, CDbl(Field(point, "POINT_X")))
        Assert.Equal(-40.0, CDbl(Field(point, "POINT_Y")))
    End Sub

    <Fact>
    Public Sub ChangedAddressesGetTheirDateAndLbcsCodes()
        ' The LBCSCode=7 given here is overwritten, because the change handler derives both codes
        ' from the description. "Bank" gives subcode 2120, and 2120 \ 1000 * 1000 gives code 2000.
        Host.Change("Addresses", 2, "LBCSDesc=Bank", "LBCSCode=7")
        Assert.Equal(Date.Today, Value("Addresses", 2, "EditedDate"))
        Assert.Equal(2000, CInt(Value("Addresses", 2, "LBCSCode")))
        Assert.Equal(2120, CInt(Value("Addresses", 2, "LBCSSubCode")))
        ' A null description gives no codes.
        SetValue("Addresses", 1, "LBCSDesc", DBNull.Value)
        ' The null description is written directly. Changing HouseNum through the host is what
        ' runs the handler, and the handler then finds no description and writes 0 to both codes.
        Host.Change("Addresses", 1, "HouseNum=105")
        Assert.Equal({0, 0}, {CInt(Value("Addresses", 1, "LBCSCode")), CInt(Value("Addresses", 1, "LBCSSubCode"))})
    End Sub

    <Fact>
    Public Sub ReshapedStreetsGetTheirNewMiles()
        ' SHAPE takes the same coordinate text as Create. The legs are 5280 east and then 2640
        ' north, a total of 7920, and 7920 / 5280 gives 1.5 Miles.
        Host.Change("Streets", 1, "SHAPE=0,0;5280,0;5280,2640")
        Assert.Equal(1.5, CDbl(Value("Streets", 1, "Miles")))
        Assert.Equal(Date.Today, Value("Streets", 1, "EditedDate"))
    End Sub

    <Fact>
    Public Sub ACommandsOwnStoreRaisesTheChangeHandler()
        ' The command stores address 1 itself, with no host edit. The date and the subcode 1110
        ' (from the map's existing description) can only come from the editor's change handler.
        ' Seen must stay empty, so no dialog opened.
        Click("CalcFullAddress")
        Assert.Equal(Date.Today, Value("Addresses", 1, "EditedDate"))
        Assert.Equal(1110, CInt(Value("Addresses", 1, "LBCSSubCode")))
        Assert.Empty(Dialogs.Seen)
    End Sub

    <Fact>
    Public Sub LbcsCodesAgreeInTheirThousandsAndUnlistedDescriptionsGiveZero()
        For Each desc In {"Res-Single Family", "Res-Duplex", "Res-Accessory Structure", "Res-Townhouse", "Res-MH-SW", "Res-MH-DW-TW",
                          "Mobile Home Temp", "Res-Single Apartment", "Condominium", "Multifamily Structure", "Dormitory", "Hotel",
                          "Greek House", "Group Home", "Bed and Breakfast", "Single Room Occupancy Unit", "Commercial Building",
                          "Office Building", "Bank", "ATM", "Business Condo", "Store Building", "Restaurant", "Warehouse Discount Store",
                          "Office Building over Storefront", "Shopping Center", "Convenience Store", "Industrial", "Warehouse Storage",
                          "Mini-warehouse Storage", "Daycare", "Public Assembly", "Theater", "Movie Theater", "Amphitheater",
                          "Indoor Games", "Sports Stadium", "Convention Center", "Religious", "Court House", "Other Community Structures",
                          "Institutional or Community Facility", "Hospital", "Medical Clinic Facility", "Hospice Care", "Grade School",
                          "College", "Research Facility", "Trade School", "Library", "Museum-type Facility", "Park", "Fire Station",
                          "EMS Station", "Police Station", "Jail", "Cemetery", "Funeral Home", "Government Office",
                          "Transportation-related Facility", "Automobile Parking Facility", "Utility-Nonbuilding Structure", "Well",
                          "Sewer or Waste-related Facility", "Gas or Electric Power Generation Facility",
                          "Electric Substation and Distribution Facility", "Cable Utility Box", "Telephone Utility Box",
                          "Traffic Light Utility Box", "Utility Pole", "Communication Tower", "Sign or Billboard", "Farm-related Facility",
                          "Greenhouse", "Kennel", "No Structure"}
            Dim code = TalriRia.CodingTools.GetLBCSCode(desc)
            ' The integer division \ truncates, so the code must equal the subcode rounded down to
            ' its thousands: 2120 becomes 2000. The description is passed as the assertion message
            ' so a failure names the entry.
            Assert.True(code > 0 AndAlso code = (TalriRia.CodingTools.GetLBCSSubCode(desc) \ 1000) * 1000, desc)
        Next
        ' A description missing from the list, such as "Castle", gives 0 for both the code and the
        ' subcode rather than an error.
        Assert.Equal(0, TalriRia.CodingTools.GetLBCSCode("Castle"))
        Assert.Equal(0, TalriRia.CodingTools.GetLBCSSubCode("Castle"))
    End Sub
End Class
