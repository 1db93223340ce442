''' <summary>
''' Button that rebuilds two text fields on every selected address point. Add_St holds house number,
''' street parts, building and unit; Address holds house number, building and unit only.
''' </summary>
Public Class CalcFullAddress
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button

    Public Sub New()
    End Sub

    Protected Overrides Sub OnClick()
        'Get current map document
        Dim mxDoc As ESRI.ArcGIS.ArcMapUI.IMxDocument = CType(My.ArcMap.Application.Document, ESRI.ArcGIS.ArcMapUI.IMxDocument)
        'Get the current active view (focus map)
        Dim map As ESRI.ArcGIS.Carto.IMap = mxDoc.FocusMap

        Dim addrLayer As ESRI.ArcGIS.Carto.IFeatureLayer = FindLayer(map, "Addresses")
        Dim addrPointFc As ESRI.ArcGIS.Geodatabase.IFeatureClass = addrLayer.FeatureClass

        'Grab the points we've selected only
        Dim selPointsLayer As ESRI.ArcGIS.Carto.IFeatureSelection = addrLayer
        ' Search with recycling False gives each point its own feature object, as editing and
        ' storing it needs.
        Dim selPointsFeatureSet As ESRI.ArcGIS.Geodatabase.ISelectionSet2 = selPointsLayer.SelectionSet
        Dim filterPointFCursor As ESRI.ArcGIS.Geodatabase.IFeatureCursor = Nothing

        'Search for the selected points
        selPointsFeatureSet.Search(Nothing, False, filterPointFCursor)

        'Get the editor
        Dim editor As ESRI.ArcGIS.Editor.IEditor2 = GetEditorFromArcMap(My.ArcMap.Application)

        'RtStAdd Index
        Dim idxHName As Integer = addrPointFc.Fields.FindField("HouseNum")
        Dim idxBName As Integer = addrPointFc.Fields.FindField("BuildNum")
        Dim idxUName As Integer = addrPointFc.Fields.FindField("UnitNum")
        Dim idxHN As Integer = addrPointFc.Fields.FindField("HouseNumExt")
        Dim idxD As Integer = addrPointFc.Fields.FindField("DirPrefix")
        Dim idxN As Integer = addrPointFc.Fields.FindField("Name")
        Dim idxT As Integer = addrPointFc.Fields.FindField("Type")
        Dim idxDS As Integer = addrPointFc.Fields.FindField("DirSuffix")
        Dim idxRT As Integer = addrPointFc.Fields.FindField("Add_St")
        Dim idxAdd As Integer = addrPointFc.Fields.FindField("Address")

        ' Each part is empty when its field is null or blank. Otherwise the street, building and
        ' unit parts end in a space, so they can be joined directly.
        Dim hname As String
        Dim bname As String
        Dim uname As String
        Dim hn As String
        Dim d As String
        Dim n As String
        Dim t As String
        Dim ds As String
        Dim add As String


        ' Each point gets its own edit operation and error handler, so a failure on one point is
        ' reported, its operation aborted, and the rest are still processed.
        Dim addressPoint As ESRI.ArcGIS.Geodatabase.IFeature = filterPointFCursor.NextFeature
        While Not addressPoint Is Nothing
            Try

                'House Number
                If addressPoint.Value(idxHName).Equals(DBNull.Value) Then
                    hname = ""
                ElseIf Trim(addressPoint.Value(idxHName) & "") = "" Then
                    hname = ""
                Else
                    hname = addressPoint.Value(idxHName)
                End If

                'Bldg Num
                If addressPoint.Value(idxBName).Equals(DBNull.Value) Then
                    bname = ""
                ElseIf Trim(addressPoint.Value(idxBName) & "") = "" Then
                    bname = ""
                Else
                    ' Building and unit numbers carry their labels, e.g. BuildNum 2 gives "BLDG 2
                    ' ".
                    bname = "BLDG " & addressPoint.Value(idxBName) & " "
                End If

                'Unit Num
                If addressPoint.Value(idxUName).Equals(DBNull.Value) Then
                    uname = ""
                ElseIf Trim(addressPoint.Value(idxUName) & "") = "" Then
                    uname = ""
                Else
                    uname = "UNIT " & addressPoint.Value(idxUName) & " "
                End If

                'House Number Ext
                If addressPoint.Value(idxHN).Equals(DBNull.Value) Then
                    hn = ""
                ElseIf Trim(addressPoint.Value(idxHN) & "") = "" Then
                    hn = ""
                Else
                    ' Relies on hname already being set above. The extension joins the house
                    ' number with a hyphen, so 123 and A give 123-A in both strings.
                    hname = hname & "-" & addressPoint.Value(idxHN)
                End If

                'Dir prefix
                If addressPoint.Value(idxD).Equals(DBNull.Value) Then
                    d = ""
                ElseIf Trim(addressPoint.Value(idxD) & "") = "" Then
                    d = ""
                Else
                    d = addressPoint.Value(idxD) & " "
                End If

                'Smt Name
                If addressPoint.Value(idxN).Equals(DBNull.Value) Then
                    n = ""
                ElseIf Trim(addressPoint.Value(idxN) & "") = "" Then
                    n = ""
                Else
                    n = addressPoint.Value(idxN) & " "
                End If

                'Smt Type
                If addressPoint.Value(idxT).Equals(DBNull.Value) Then
                    t = ""
                ElseIf Trim(addressPoint.Value(idxT) & "") = "" Then
                    t = ""
                Else
                    t = addressPoint.Value(idxT) & " "
                End If

                'Dir Suffix
                If addressPoint.Value(idxDS).Equals(DBNull.Value) Then
                    ds = ""
                ElseIf Trim(addressPoint.Value(idxDS) & "") = "" Then
                    ds = ""
                Else
                    ds = addressPoint.Value(idxDS) & " "
                End If

                'Build the address string for "add_st"
                add = Trim(hname & " " & d & n & t & ds & bname & uname)

                'Build the address string for "Address"
                Dim addname = Trim(hname & " " & bname & uname)

                'Start edit operation
                editor.StartOperation()

                'Replace old data
                addressPoint.Value(idxRT) = add
                ' Example: house 123, prefix N, name MAIN, type ST and unit 4 give Add_St "123 N
                ' MAIN ST UNIT 4" and Address "123 UNIT 4". Trim removes the trailing space, and
                ' also the leading one when there is no house number.
                addressPoint.Value(idxAdd) = addname

                'commit to database
                addressPoint.Store()

                'Stop edit operation
                editor.StopOperation("")

            Catch ex As Exception
                editor.AbortOperation()
                MsgBox(ex.Message)
            End Try
            addressPoint = filterPointFCursor.NextFeature
        End While
        Runtime.InteropServices.Marshal.ReleaseComObject(filterPointFCursor)

    End Sub

    Protected Overrides Sub OnUpdate()
    End Sub

End Class
