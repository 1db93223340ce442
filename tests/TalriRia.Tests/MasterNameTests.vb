''' <summary>The master street and place commands, over the SQL Server stand-in's database.</summary>
Public Class MasterNameTests
    Public Sub New()
        Arc.Open()
    End Sub

    <Fact>
    Public Sub UpdateFromMSWritesThePickedMasterStreetToEverySelectedStreet()
        Dim listed As String() = Nothing
        SelectOnly("Streets", 1, 2)
        Dialogs.Answer(Sub(f)
                           listed = Items(f)
                           Pick(f, "W KING ST E --- Hillsborough")
                           Press("Get Street Name")(f)
                           Press("Dismiss")(f)
                       End Sub)
        Click("UpdateFromMS")
        Assert.Equal({"CHURCH RD --- Hillsborough", "N MAIN ST --- Chapel Hill", "W KING ST E --- Hillsborough"}, listed)
        For Each oid In {1, 2}
            Assert.Equal({"W", "KING", "ST", "E", "W KING ST E"},
                         {"DirPrefix", "Name", "Type", "DirSuffix", "FullName"}.Select(Function(n) CStr(Value("Streets", oid, n))))
            Assert.Equal(103, CInt(Value("Streets", oid, "StreetID")))
        Next
    End Sub

    <Fact>
    Public Sub UpdateMasterPlacesWritesThePickedPlaceToEverySelectedAddress()
        Dim listed As String() = Nothing
        SelectOnly("Addresses", 1, 2)
        Dialogs.Answer(Sub(f)
                           listed = Items(f)
                           Pick(f, "TOWN HALL")
                           Press("Get Master Places Name")(f)
                           Press("Dismiss")(f)
                       End Sub)
        Click("Update_Master_Places_Sel_Feats")
        Assert.Equal({"RIVER PARK", "TOWN HALL"}, listed)
        For Each oid In {1, 2}
            Assert.Equal(11, CInt(Value("Addresses", oid, "PlaceID")))
            Assert.Equal("TOWN HALL", Value("Addresses", oid, "PlaceName"))
        Next
    End Sub

    <Fact>
    Public Sub UpdateMasterPlacesNeedsAnAddress()
        SelectOnly("Addresses")
        Click("Update_Master_Places_Sel_Feats")
        Assert.Equal("You must select at least one address to use this tool!  Please select accordingly and try again!!!", Dialogs.Seen.Single())
    End Sub
End Class
