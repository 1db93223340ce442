Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Editor
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Display
Imports System.Data.SqlClient

''' <summary>
''' A Module's members are all Shared, so these public fields are a single copy read and written by
''' every caller in the add-in.
''' </summary>
Module CodingTools

    ''' <summary>
    ''' GetStreetSegments takes a parameter with the same name, which hides this field inside that
    ''' function.
    ''' </summary>
    Public StreetID As Integer
    Public StreetName As String = ""
    Public StreetType As String = ""
    Public StreetPrefix As String = ""
    Public StreetSuffix As String = ""
    Public fullStreetName As String = ""
    Public MasterPlaceName As String = ""
    Public addRangeType As String = ""
    Public addDist As String = ""
    ''' <summary>
    ''' Created once when the module loads. Nothing in this module clears it, so its contents
    ''' persist between uses.
    ''' </summary>
    Public USVList As ArrayList = New ArrayList
    Public singleAdd As Boolean = False
    ''' <summary>
    ''' m_Map and m_App have no initializer, so they are Nothing until assigned.
    ''' </summary>
    Public m_Map As IMap
    Public m_App As IApplication

    Public Function FindLayer(ByVal map As ESRI.ArcGIS.Carto.IMap, ByVal layerName As String) As IFeatureLayer

        Dim uid As ESRI.ArcGIS.esriSystem.IUID = New ESRI.ArcGIS.esriSystem.UID
        ' The uid limits the enumeration to layers of the type it names. Other layers are skipped
        ' even when their names match.
        uid.Value = "{E156D7E5-22AF-11D3-9F99-00C04F6BC78E}"
        Dim lyr As ILayer
        'uid is necessary to indicate the type of layer to loop through
        Try
            ' True makes the enumeration descend into group layers, so a layer nested inside a
            ' group is found too.
            Dim layers As IEnumLayer = map.Layers(uid, True)
            layers.Reset()
            lyr = layers.Next
            While Not (lyr Is Nothing)
                ' The comparison ignores case. When two layers share a name, the first one in
                ' enumeration order is returned.
                If lyr.Name.ToLower = layerName.ToLower Then
                    ' The conversion to IFeatureLayer happens inside the Try, so a failure there
                    ' also ends in Nothing.
                    Return lyr
                End If
                lyr = layers.Next
            End While
        Catch ex As Exception
            'no layer with that name
        End Try
        ' Returns Nothing both when no layer matches and when any exception occurs during the
        ' search.
        Return Nothing
    End Function

    Public Function FindTable(ByVal pMxDoc As IMxDocument, ByVal tableName As String) As ITable

        'get a table from the map, based on its name

        Dim pStdTableColl As IStandaloneTableCollection
        Dim pStdTable As IStandaloneTable
        Dim pTable As ITable
        Dim i As Integer

        ' The focus map is used through its standalone table collection, so tables in other maps
        ' are not searched.
        pStdTableColl = pMxDoc.FocusMap
        For i = 0 To pStdTableColl.StandaloneTableCount - 1
            pStdTable = pStdTableColl.StandaloneTable(i)
            ' Right compares the last characters, as many as tableName has, so a qualified name
            ' such as DB.OWNER.MasterPlaces still matches. The comparison is case-sensitive, and
            ' the first matching table wins.
            If (Right(pStdTable.Name, Len(tableName)) = tableName) Then
                pTable = pStdTable
                GoTo FoundTable
            End If
        Next i

        ' On no match the user sees the message and the function returns Nothing, so callers must
        ' check the result.
        pTable = Nothing
        'if we get here, we didn't find the table
        If pTable Is Nothing Then
            MsgBox("Cannot find <" & tableName & "> table.  Please load into ArcMap and try again!", MsgBoxStyle.Exclamation)
        End If
        Exit Function

FoundTable:
        'if we get here, we have found the table
        FindTable = pTable

    End Function

    ''' <summary>
    ''' Returns Nothing when no application is given, or when the extension is not found or does not
    ''' support IEditor2.
    ''' </summary>
    Function GetEditorFromArcMap(ByVal mxApplication As IMxApplication) As IEditor2
        If mxApplication Is Nothing Then
            Return Nothing
        End If
        'Create a new UID
        Dim pUID As New ESRI.ArcGIS.esriSystem.UID
        ' This CLSID selects which extension FindExtensionByCLSID returns.
        pUID.Value = "{F8842F20-BB23-11D0-802B-0000F8037368}"
        'Get the extension
        Dim pApp As IApplication = TryCast(mxApplication, IApplication)
        Dim pExtension As ESRI.ArcGIS.esriSystem.IExtension = pApp.FindExtensionByCLSID(pUID)
        ' --- return the extension as an IEditor2 interface
        Return TryCast(pExtension, IEditor2)
    End Function

    ''' <summary>
    ''' Each call opens its own connection. The uniqueness of the ID rests on the Get_SegmentID
    ''' procedure. On any failure the message is shown and 0 is returned.
    ''' </summary>
    Public Function GetNextSegmentID() As Long

        Dim conn As SqlConnection = New SqlConnection
        conn.ConnectionString = DataUtils.GetSdeConnectionString()
        Dim cmd As SqlCommand = New SqlCommand
        Dim newSegmentID As Long
        Dim retValParam As New SqlClient.SqlParameter
        retValParam.Direction = Data.ParameterDirection.Output
        retValParam.ParameterName = "@NEWID"
        ' The output is declared as Double and converted to Long when assigned, so a fractional
        ' value is rounded. If the procedure leaves @NEWID unset, the DBNull value fails to
        ' convert, the Catch shows the message, and the function returns 0.
        retValParam.DbType = DbType.Double

        Try
            conn.Open()
            cmd.Connection = conn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "Get_SegmentID"
            ' The output parameter must be added before ExecuteNonQuery. Its value can only be
            ' read after the call returns.
            cmd.Parameters.Add(retValParam)
            cmd.ExecuteNonQuery()

            'return the new ID value
            newSegmentID = cmd.Parameters.Item("@NEWID").Value
            GetNextSegmentID = newSegmentID
            conn.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' Runs on both success and failure. Closing an already closed SqlConnection raises no
            ' error, so the earlier Close in the Try does no harm.
            conn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Same as GetNextSegmentID but calls Get_StreetID, and it also returns 0 on failure.
    ''' </summary>
    Public Function GetNextStreetID() As Integer

        Dim conn As SqlConnection = New SqlConnection
        conn.ConnectionString = DataUtils.GetSdeConnectionString()
        Dim cmd As SqlCommand = New SqlCommand
        Dim newStreetID As Integer
        Dim retValParam As New SqlClient.SqlParameter
        retValParam.Direction = Data.ParameterDirection.Output
        retValParam.ParameterName = "@NEWID"
        retValParam.DbType = DbType.Double

        Try
            conn.Open()
            cmd.Connection = conn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "Get_StreetID"
            cmd.Parameters.Add(retValParam)
            cmd.ExecuteNonQuery()

            'return the new ID value
            newStreetID = cmd.Parameters.Item("@NEWID").Value
            GetNextStreetID = newStreetID
            conn.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            conn.Close()
        End Try
    End Function

    ''' <summary>
    ''' The ZipCodes layer and its ZipCode field must exist. FindLayer returns Nothing for a missing
    ''' layer, and FindField returns -1 for a missing field, and both make the lookup below throw.
    ''' </summary>
    Public Function GetZip(ByVal pPt As ESRI.ArcGIS.Geometry.IPoint, ByVal pMap As ESRI.ArcGIS.Carto.IMap) As String

        GetZip = ""
        Dim pFeatureLayer As IFeatureLayer2
        pFeatureLayer = FindLayer(pMap, "ZipCodes")

        'loop through this layer to see if the point falls within a zipcode
        Dim pFeatureclass As IFeatureClass
        pFeatureclass = pFeatureLayer.FeatureClass
        'get index of the ZipCode field
        Dim pFIndex As Integer
        pFIndex = pFeatureclass.Fields.FindField("ZipCode")
        'set up for a spatial search
        Dim pSpatialFilter As ISpatialFilter = New SpatialFilterClass
        With pSpatialFilter
            .Geometry = pPt
            .GeometryField = "SHAPE"
            ' Intersects also matches a point lying exactly on a shared boundary. In that case
            ' only the first feature the cursor returns is used.
            .SpatialRel = esriSpatialRelEnum.esriSpatialRelIntersects
        End With
        'find a qualifying feature
        Dim pFcursor As IFeatureCursor
        ' False gives a non-recycling cursor, so each returned feature is a separate object.
        pFcursor = pFeatureclass.Search(pSpatialFilter, False)
        Dim pFeature As IFeature
        pFeature = pFcursor.NextFeature
        Runtime.InteropServices.Marshal.ReleaseComObject(pFcursor)
        'if we get here, we found a zipcode polygon
        If pFeature Is Nothing Then
            ' No polygon under the point leaves the result as "".
            Exit Function
        End If
        GetZip = pFeature.Value(pFIndex)

    End Function

    ''' <summary>
    ''' Matches exact five-character strings only. A ZIP+4 value or the "" from GetZip returns
    ''' "UNKNOWN", not "".
    ''' </summary>
    Public Function GetMailCity(ByVal zip As String) As String
        Select Case zip
            Case "27510"
                Return "CARRBORO"
            Case "27231"
                Return "CEDAR GROVE"
            Case "27514", "27516", "27517"
                Return "CHAPEL HILL"
            Case "27705", "27707", "27712"
                Return "DURHAM"
            Case "27243"
                Return "EFLAND"
            Case "27278"
                Return "HILLSBOROUGH"
            Case "27541"
                Return "HURDLE MILLS"
            Case "27302"
                Return "MEBANE"
            Case "27572"
                Return "ROUGEMONT"
            Case "27583"
                Return "TIMBERLAKE"
            Case "27312"
                Return "PITTSBORO"
            Case Else
                Return "UNKNOWN"
        End Select
    End Function

    ''' <summary>
    ''' Same pattern as GetZip, with the AddressJuris layer and CITYCODE field as preconditions. It
    ''' returns "" when no polygon contains the point.
    ''' </summary>
    Public Function GetJuris(ByVal pPt As ESRI.ArcGIS.Geometry.IPoint, ByVal pMap As ESRI.ArcGIS.Carto.IMap) As String

        GetJuris = ""

        Dim pFeatureLayer As IFeatureLayer2
        pFeatureLayer = FindLayer(pMap, "AddressJuris")

        'loop through this layer to see if the point falls within a juris
        Dim pFeatureclass As IFeatureClass
        pFeatureclass = pFeatureLayer.FeatureClass
        'get index of the CITY CODE field
        Dim pFIndex As Integer
        pFIndex = pFeatureclass.Fields.FindField("CITYCODE")
        'set up for a spatial search
        Dim pSpatialFilter As ISpatialFilter = New SpatialFilterClass
        With pSpatialFilter
            .Geometry = pPt
            .GeometryField = "SHAPE"
            .SpatialRel = esriSpatialRelEnum.esriSpatialRelIntersects
        End With
        'find a qualifying feature
        Dim pFcursor As IFeatureCursor
        pFcursor = pFeatureclass.Search(pSpatialFilter, False)
        Dim pFeature As IFeature
        pFeature = pFcursor.NextFeature
        Runtime.InteropServices.Marshal.ReleaseComObject(pFcursor)
        'if we get here, we found a juris polygon
        If pFeature Is Nothing Then
            Exit Function
        End If
        GetJuris = pFeature.Value(pFIndex)

    End Function

    ''' <summary>
    ''' Needs PARCELVIEW with a PIN field. GetOwner runs its own separate search of the same layer.
    ''' </summary>
    Public Function GetPin(ByVal pPt As ESRI.ArcGIS.Geometry.IPoint, ByVal pMap As ESRI.ArcGIS.Carto.IMap) As String

        GetPin = ""

        Dim pFeatureLayer As IFeatureLayer2
        pFeatureLayer = FindLayer(pMap, "PARCELVIEW")

        'loop through this layer to see if the point falls within a parcel
        Dim pFeatureclass As IFeatureClass
        pFeatureclass = pFeatureLayer.FeatureClass
        'get index of the pin field
        Dim pFIndex As Integer
        pFIndex = pFeatureclass.Fields.FindField("PIN")
        'set up for a spatial search
        Dim pSpatialFilter As ISpatialFilter = New SpatialFilterClass
        With pSpatialFilter
            .Geometry = pPt
            .GeometryField = "SHAPE"
            .SpatialRel = esriSpatialRelEnum.esriSpatialRelIntersects
        End With
        'find a qualifying feature
        Dim pFcursor As IFeatureCursor
        pFcursor = pFeatureclass.Search(pSpatialFilter, False)
        Dim pFeature As IFeature
        pFeature = pFcursor.NextFeature
        Runtime.InteropServices.Marshal.ReleaseComObject(pFcursor)
        'if we get here, we found a parcel polygon
        If pFeature Is Nothing Then
            Exit Function
        End If
        GetPin = pFeature.Value(pFIndex)

    End Function

    ''' <summary>
    ''' Needs PARCELVIEW with an OWNER field. It returns "" when the point falls on no parcel.
    ''' </summary>
    Public Function GetOwner(ByVal pPt As ESRI.ArcGIS.Geometry.IPoint, ByVal pMap As ESRI.ArcGIS.Carto.IMap) As String

        GetOwner = ""

        Dim pFeatureLayer As IFeatureLayer2
        pFeatureLayer = FindLayer(pMap, "PARCELVIEW")

        'loop through this layer to see if the point falls within a parcel
        Dim pFeatureclass As IFeatureClass
        pFeatureclass = pFeatureLayer.FeatureClass
        'get index of the Owner field
        Dim pFIndex As Integer
        pFIndex = pFeatureclass.Fields.FindField("OWNER")
        'set up for a spatial search
        Dim pSpatialFilter As ISpatialFilter = New SpatialFilterClass
        With pSpatialFilter
            .Geometry = pPt
            .GeometryField = "SHAPE"
            .SpatialRel = esriSpatialRelEnum.esriSpatialRelIntersects
        End With
        'find a qualifying feature
        Dim pFcursor As IFeatureCursor
        pFcursor = pFeatureclass.Search(pSpatialFilter, False)
        Dim pFeature As IFeature
        pFeature = pFcursor.NextFeature
        Runtime.InteropServices.Marshal.ReleaseComObject(pFcursor)
        'if we get here, we found a parcel polygon
        If pFeature Is Nothing Then
            Exit Function
        End If
        GetOwner = pFeature.Value(pFIndex)

    End Function


    ''' <summary>
    ''' Needs the RateCodes layer with a RATECODE field. It returns "" outside all rate code areas.
    ''' </summary>
    Public Function GetTaxJuris(ByVal pPt As ESRI.ArcGIS.Geometry.IPoint, ByVal pMap As ESRI.ArcGIS.Carto.IMap) As String

        GetTaxJuris = ""

        Dim pFeatureLayer As IFeatureLayer2
        pFeatureLayer = FindLayer(pMap, "RateCodes")

        'loop through this layer to see if the point falls within a rate code area
        Dim pFeatureclass As IFeatureClass
        pFeatureclass = pFeatureLayer.FeatureClass
        'get index of the rate code field
        Dim pFIndex As Integer
        pFIndex = pFeatureclass.Fields.FindField("RATECODE")
        'set up for a spatial search
        Dim pSpatialFilter As ISpatialFilter = New SpatialFilterClass
        With pSpatialFilter
            .Geometry = pPt
            .GeometryField = "SHAPE"
            .SpatialRel = esriSpatialRelEnum.esriSpatialRelIntersects
        End With
        'find a qualifying feature
        Dim pFcursor As IFeatureCursor
        pFcursor = pFeatureclass.Search(pSpatialFilter, False)
        Dim pFeature As IFeature
        pFeature = pFcursor.NextFeature
        Runtime.InteropServices.Marshal.ReleaseComObject(pFcursor)
        'if we get here, we found a rate code polygon
        If pFeature Is Nothing Then
            Exit Function
        End If
        GetTaxJuris = pFeature.Value(pFIndex)

    End Function
    ''' <summary>
    ''' Needs the Fire_Response_Dist layer with a FIRE field. It returns "" outside all districts.
    ''' </summary>
    Public Function GetFD(ByVal pPt As ESRI.ArcGIS.Geometry.IPoint, ByVal pMap As ESRI.ArcGIS.Carto.IMap) As String

        GetFD = ""

        Dim pFeatureLayer As IFeatureLayer2
        pFeatureLayer = FindLayer(pMap, "Fire_Response_Dist")

        'loop through this layer to see if the point falls within a fire district
        Dim pFeatureclass As IFeatureClass
        pFeatureclass = pFeatureLayer.FeatureClass
        'get index of the fire field
        Dim pFIndex As Integer
        pFIndex = pFeatureclass.Fields.FindField("FIRE")
        'set up for a spatial search
        Dim pSpatialFilter As ISpatialFilter = New SpatialFilterClass
        With pSpatialFilter
            .Geometry = pPt
            .GeometryField = "SHAPE"
            .SpatialRel = esriSpatialRelEnum.esriSpatialRelIntersects
        End With
        'find a qualifying feature
        Dim pFcursor As IFeatureCursor
        pFcursor = pFeatureclass.Search(pSpatialFilter, False)
        Dim pFeature As IFeature
        pFeature = pFcursor.NextFeature
        Runtime.InteropServices.Marshal.ReleaseComObject(pFcursor)
        'if we get here, we found a FireDist polygon
        If pFeature Is Nothing Then
            Exit Function
        End If
        GetFD = pFeature.Value(pFIndex)

    End Function

    ''' <summary>
    ''' Each call opens its own SDE workspace from the stored connection properties. Rows are read
    ''' from the version named in those properties, and the Streets feature class must exist in that
    ''' workspace.
    ''' </summary>
    Public Function GetStreetSegments(ByVal StreetID As Integer) As IFeatureCursor

        Dim pPropertySet As IPropertySet = New PropertySet
        Dim pWSFact As IWorkspaceFactory
        Dim pWS As IWorkspace
        Dim pFWS As IFeatureWorkspace
        Dim pFclass As IFeatureClass
        Dim sdeProps As SdeConnectionProxy = DataUtils.GetSDEPropertySet()

        With pPropertySet
            .SetProperty("Instance", sdeProps.Instance)
            .SetProperty("Database", sdeProps.Datasource)
            .SetProperty("user", sdeProps.UserName)
            .SetProperty("password", sdeProps.Password)
            .SetProperty("version", sdeProps.VersionName)
        End With
        pWSFact = New SdeWorkspaceFactory
        pWS = pWSFact.Open(pPropertySet, 0)

        pFWS = pWS
        pFclass = pFWS.OpenFeatureClass("Streets")

        'if we get here, we have the streets segments FC

        'set up the Search
        Dim pQfilter As IQueryFilter2

        pQfilter = New QueryFilter
        ' StreetID is an Integer, so the clause holds only digits. For example, 1234 gives
        ' "StreetID = 1234".
        pQfilter.WhereClause = "StreetID = " & StreetID
        'Perform the search... true = recycling
        Dim pFCursor As IFeatureCursor
        ' Recycling cursor: each NextFeature call may reuse the same feature object, so callers
        ' must read the values they need before the next call and must not keep references to
        ' returned features.
        pFCursor = pFclass.Search(pQfilter, True)
        'return a pointer to the table
        GetStreetSegments = pFCursor

        ' Clearing these locals does not release the cursor, because the caller still holds the
        ' returned reference.
        pFCursor = Nothing
        pPropertySet = Nothing
        pWSFact = Nothing
        pWS = Nothing
        pFWS = Nothing
        pFclass = Nothing
        pQfilter = Nothing

    End Function

    Public Sub SwitchToEditTool(ByVal pApp As IApplication)
        'find the edit tool from within ArcMap and make it the active tool
        Dim pCommandBars As ICommandBars
        Dim pCommandItem As ICommandItem

        pCommandBars = pApp.Document.CommandBars
        ' Looks the command up by its ID. If it is not found, pCommandItem is Nothing.
        pCommandItem = pCommandBars.Find("Editor_EditTool", False, False)
        pApp.CurrentTool = pCommandItem
    End Sub

    ''' <summary>
    ''' Names must match exactly, including case, and anything else returns "". "Durham Co" and
    ''' "Durham City" map to different codes.
    ''' </summary>
    Public Function DecodeJuris(ByVal JName As String) As String
        Select Case JName
            Case "Alamance"
                DecodeJuris = "AL"
            Case "Carrboro"
                DecodeJuris = "CA"
            Case "Chatham"
                DecodeJuris = "CC"
            Case "Chapel Hill"
                DecodeJuris = "CH"
            Case "Durham Co"
                DecodeJuris = "DU"
            Case "Durham City"
                DecodeJuris = "DC"
            Case "Hillsborough"
                DecodeJuris = "HI"
            Case "Mebane"
                DecodeJuris = "ME"
            Case "Orange"
                DecodeJuris = "OC"
            Case "Person"
                DecodeJuris = "PE"
            Case "UNC"
                DecodeJuris = "NC"
            Case Else
                DecodeJuris = ""
        End Select
    End Function

    ''' <summary>
    ''' Any description not listed returns 0, the Integer default. Each code is the thousands level
    ''' of the matching GetLBCSSubCode value, so Bank gives 2000 here and 2120 there. New
    ''' descriptions must be added to both functions.
    ''' </summary>
    Public Function GetLBCSCode(ByVal desc As String) As Integer
        Select Case desc
            Case "Res-Single Family", "Res-Duplex", "Res-Accessory Structure", "Res-Townhouse", "Res-MH-SW", "Res-MH-DW-TW", "Mobile Home Temp", "Res-Single Apartment", "Condominium"
                GetLBCSCode = 1000
            Case "Multifamily Structure", "Dormitory", "Hotel", "Greek House", "Group Home", "Bed and Breakfast", "Single Room Occupancy Unit"
                GetLBCSCode = 1000
            Case "Commercial Building", "Office Building", "Bank", "ATM", "Business Condo", "Store Building", "Restaurant", "Warehouse Discount Store", "Office Building over Storefront"
                GetLBCSCode = 2000
            Case "Shopping Center", "Convenience Store", "Industrial", "Warehouse Storage", "Mini-warehouse Storage", "Daycare"
                GetLBCSCode = 2000
            Case "Public Assembly", "Theater", "Movie Theater", "Amphitheater", "Indoor Games", "Sports Stadium", "Convention Center", "Religious", "Court House", "Other Community Structures"
                GetLBCSCode = 3000
            Case "Institutional or Community Facility", "Hospital", "Medical Clinic Facility", "Hospice Care", "Grade School", "College", "Research Facility", "Trade School", "Library"
                GetLBCSCode = 4000
            Case "Museum-type Facility", "Park", "Fire Station", "EMS Station", "Police Station", "Jail", "Cemetery", "Funeral Home", "Government Office"
                GetLBCSCode = 4000
            Case "Transportation-related Facility", "Automobile Parking Facility"
                GetLBCSCode = 5000
            Case "Utility-Nonbuilding Structure", "Well", "Sewer or Waste-related Facility", "Gas or Electric Power Generation Facility", "Electric Substation and Distribution Facility", "Cable Utility Box", "Telephone Utility Box", "Traffic Light Utility Box", "Utility Pole", "Communication Tower"
                GetLBCSCode = 6000
            Case "Sign or Billboard"
                GetLBCSCode = 6000
            Case "Farm-related Facility", "Greenhouse", "Kennel"
                GetLBCSCode = 8000
            Case "No Structure"
                GetLBCSCode = 9000
        End Select
    End Function

    ''' <summary>
    ''' Any description not listed returns 0. The thousands digit must match what GetLBCSCode
    ''' returns for the same description.
    ''' </summary>
    Public Function GetLBCSSubCode(ByVal desc As String) As Integer
        Select Case desc
            Case "Res-Single Family"
                GetLBCSSubCode = 1110
            Case "Res-Duplex"
                GetLBCSSubCode = 1121
            Case "Res-Accessory Structure"
                GetLBCSSubCode = 1130
            Case "Res-Townhouse"
                GetLBCSSubCode = 1140
            Case "Res-MH-SW"
                GetLBCSSubCode = 1151
            Case "Res-MH-DW-TW"
                GetLBCSSubCode = 1152
            Case "Mobile Home Temp"
                GetLBCSSubCode = 1153
            Case "Res-Single Apartment"
                GetLBCSSubCode = 1160
            Case "Condominium"
                GetLBCSSubCode = 1170
            Case "Multifamily Structure"
                GetLBCSSubCode = 1200
            Case "Dormitory"
                GetLBCSSubCode = 1320
            Case "Hotel"
                GetLBCSSubCode = 1330
            Case "Single Room Occupancy Unit"
                GetLBCSSubCode = 1340
            Case "Greek House"
                GetLBCSSubCode = 1370
            Case "Group Home"
                GetLBCSSubCode = 1380
            Case "Bed and Breakfast"
                GetLBCSSubCode = 1390
            Case "Commercial Building"
                GetLBCSSubCode = 2000
            Case "Office Building"
                GetLBCSSubCode = 2100
            Case "Bank"
                GetLBCSSubCode = 2120
            Case "ATM"
                GetLBCSSubCode = 2125
            Case "Business Condo"
                GetLBCSSubCode = 2130
            Case "Store Building"
                GetLBCSSubCode = 2200
            Case "Restaurant"
                GetLBCSSubCode = 2220
            Case "Warehouse Discount Store"
                GetLBCSSubCode = 2250
            Case "Office Building over Storefront"
                GetLBCSSubCode = 2400
            Case "Shopping Center"
                GetLBCSSubCode = 2500
            Case "Convenience Store"
                GetLBCSSubCode = 2591
            Case "Industrial"
                GetLBCSSubCode = 2600
            Case "Warehouse Storage"
                GetLBCSSubCode = 2700
            Case "Mini-warehouse Storage"
                GetLBCSSubCode = 2710
            Case "Daycare"
                GetLBCSSubCode = 2800
            Case "Public Assembly"
                GetLBCSSubCode = 3000
            Case "Theater"
                GetLBCSSubCode = 3100
            Case "Movie Theater"
                GetLBCSSubCode = 3120
            Case "Amphitheater"
                GetLBCSSubCode = 3130
            Case "Indoor Games"
                GetLBCSSubCode = 3200
            Case "Sports Stadium"
                GetLBCSSubCode = 3300
            Case "Convention Center"
                GetLBCSSubCode = 3400
            Case "Religious"
                GetLBCSSubCode = 3500
            Case "Court House"
                GetLBCSSubCode = 3610
            Case "Other Community Structures"
                GetLBCSSubCode = 3800
            Case "Institutional or Community Facility"
                GetLBCSSubCode = 4000
            Case "Hospital"
                GetLBCSSubCode = 4110
            Case "Medical Clinic Facility"
                GetLBCSSubCode = 4120
            Case "Hospice Care"
                GetLBCSSubCode = 4130
            Case "Grade School"
                GetLBCSSubCode = 4210
            Case "College"
                GetLBCSSubCode = 4220
            Case "Research Facility"
                GetLBCSSubCode = 4221
            Case "Trade School"
                GetLBCSSubCode = 4230
            Case "Library"
                GetLBCSSubCode = 4300
            Case "Museum-type Facility"
                GetLBCSSubCode = 4400
            Case "Park"
                GetLBCSSubCode = 4440
            Case "Fire Station"
                GetLBCSSubCode = 4510
            Case "EMS Station"
                GetLBCSSubCode = 4520
            Case "Police Station"
                GetLBCSSubCode = 4530
            Case "Jail"
                GetLBCSSubCode = 4600
            Case "Cemetery"
                GetLBCSSubCode = 4700
            Case "Funeral Home"
                GetLBCSSubCode = 4800
            Case "Government Office"
                GetLBCSSubCode = 4900
            Case "Transportation-related Facility"
                GetLBCSSubCode = 5000
            Case "Automobile Parking Facility"
                GetLBCSSubCode = 5200
            Case "Utility-Nonbuilding Structure"
                GetLBCSSubCode = 6000
            Case "Well"
                GetLBCSSubCode = 6260
            Case "Sewer or Waste-related Facility"
                GetLBCSSubCode = 6300
            Case "Gas or Electric Power Generation Facility"
                GetLBCSSubCode = 6400
            Case "Electric Substation and Distribution Facility"
                GetLBCSSubCode = 6440
            Case "Cable Utility Box"
                GetLBCSSubCode = 6441
            Case "Telephone Utility Box"
                GetLBCSSubCode = 6442
            Case "Traffic Light Utility Box"
                GetLBCSSubCode = 6443
            Case "Utility Pole"
                GetLBCSSubCode = 6444
            Case "Communication Tower"
                GetLBCSSubCode = 6500
            Case "Sign or Billboard"
                GetLBCSSubCode = 6700
            Case "Farm-related Facility"
                GetLBCSSubCode = 8000
            Case "Greenhouse"
                GetLBCSSubCode = 8500
            Case "Kennel"
                GetLBCSSubCode = 8700
            Case "No Structure"
                GetLBCSSubCode = 9000
        End Select
    End Function

    ''' <summary>
    ''' Requires a geometry, a color and a display. If any of them is Nothing, nothing is drawn.
    ''' </summary>
    Public Sub FlashGeometry(ByVal geometry As ESRI.ArcGIS.Geometry.IGeometry, ByVal color As ESRI.ArcGIS.Display.IRgbColor, ByVal display As ESRI.ArcGIS.Display.IDisplay, ByVal delay As Integer)

        'This routine will accept a geometry and a target display, both of which must be set. It will flash
        'the geometry on the display by drawing the geometry, pausing and re-drawing the geometry using 
        'the uninvert symbol option. Note that this assumes the the color of the map your are drawing on
        'is white. If your map has a different color, change the symbol property to something that will be
        'visible on your map. Also note that if your geometry is a polygon, this method only flashes the
        'outline, as drawing and uninverting a fill is very time consuming.

        'Exit if either the geometry or the color or the display are not provided.
        If geometry Is Nothing Or color Is Nothing Or display Is Nothing Then Exit Sub

        'Prepare the display. Set the symbol to be used as the uninvert symbol.
        'If you are flashing on a map with some other than a white background
        '(perhaps black), then you will need to change the ROP2 property of your
        'symbol to one of the other esriRasterOpCode values that will create the 
        'visual effect you desire. Do not use the esriROPCopyPen constant if the 
        'background of your map is something other than white, or the unvert operator
        'will produce a color other than the one specified.
        display.StartDrawing(display.hDC, CShort(ESRI.ArcGIS.Display.esriScreenCache.esriNoScreenCache))

        'Prepare the display to draw the symbol. Use the geometry to determine the
        'symbol to be used.
        Select Case geometry.GeometryType
            ' Geometry types other than these four draw nothing, but StartDrawing and
            ' FinishDrawing still stay paired.
            Case esriGeometryType.esriGeometryPolygon
                Dim fillSymbol As ISimpleFillSymbol = New SimpleFillSymbol
                fillSymbol.Color = color
                Dim symbol As ISymbol = TryCast(fillSymbol, ISymbol)
                symbol.ROP2 = esriRasterOpCode.esriROPNotXOrPen
                display.SetSymbol(symbol)
                display.DrawPolygon(geometry)
                ' Blocks the calling thread for delay milliseconds. With a delay of 300 the map is
                ' frozen for 0.3 s per flash.
                Threading.Thread.Sleep(delay)
                ' The second draw with the same NotXOrPen symbol inverts the same pixels back and
                ' erases the first draw. Both draws must use the same symbol and geometry, or
                ' marks stay on the screen.
                display.DrawPolygon(geometry)
            Case esriGeometryType.esriGeometryPolyline
                Dim lineSymbol As ISimpleLineSymbol = New SimpleLineSymbol
                lineSymbol.Width = 4.0#
                lineSymbol.Color = color
                Dim symbol As ISymbol = TryCast(lineSymbol, ISymbol)
                symbol.ROP2 = esriRasterOpCode.esriROPNotXOrPen
                display.SetSymbol(symbol)
                display.DrawPolyline(geometry)
                Threading.Thread.Sleep(delay)
                display.DrawPolyline(geometry)
            Case esriGeometryType.esriGeometryPoint
                Dim markerSymbol As ISimpleMarkerSymbol = New SimpleMarkerSymbol
                markerSymbol.Style = esriSimpleMarkerStyle.esriSMSCircle
                markerSymbol.Size = 12.0#
                markerSymbol.Color = color
                Dim symbol As ISymbol = TryCast(markerSymbol, ISymbol)
                symbol.ROP2 = esriRasterOpCode.esriROPNotXOrPen
                display.SetSymbol(symbol)
                display.DrawPoint(geometry)
                Threading.Thread.Sleep(delay)
                display.DrawPoint(geometry)
            Case esriGeometryType.esriGeometryMultipoint
                Dim markerSymbol As ISimpleMarkerSymbol = New SimpleMarkerSymbol
                markerSymbol.Style = esriSimpleMarkerStyle.esriSMSCircle
                markerSymbol.Size = 12.0#
                markerSymbol.Color = color
                Dim symbol As ISymbol = TryCast(markerSymbol, ISymbol)
                symbol.ROP2 = esriRasterOpCode.esriROPNotXOrPen
                display.SetSymbol(symbol)
                display.DrawMultipoint(geometry)
                Threading.Thread.Sleep(delay)
                display.DrawMultipoint(geometry)
        End Select

        'The drawing is complete. Flush the display.
        display.FinishDrawing()
    End Sub
    ''' <summary>
    ''' Calls Get_GroupID and converts the Double output first to Long, then to Integer. It returns
    ''' 0 on failure.
    ''' </summary>
    Public Function GetGroupID() As Integer

        Dim conn As SqlConnection = New SqlConnection
        conn.ConnectionString = DataUtils.GetSdeConnectionString()
        Dim cmd As SqlCommand = New SqlCommand()
        Dim retValAsLong As Long
        Dim retValParam As New SqlClient.SqlParameter

        retValParam.Direction = Data.ParameterDirection.Output
        retValParam.ParameterName = "@NEWID"
        retValParam.DbType = DbType.Double

        Try
            conn.Open()
            cmd.Connection = conn
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "Get_GroupID"
            cmd.Parameters.Add(retValParam)
            cmd.ExecuteNonQuery()

            'return the new ID value
            retValAsLong = cmd.Parameters.Item("@NEWID").Value
            ' A value above Integer.MaxValue throws an OverflowException here. It is caught below,
            ' and the function then returns 0.
            GetGroupID = CType(retValAsLong, Integer)
            conn.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            conn.Close()
        End Try
    End Function


End Module
