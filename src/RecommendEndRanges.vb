' Button that suggests the "To" house numbers for one selected street segment. It reads LeftFrom
' and RightFrom, takes the segment's RangeDistance, or asks for a spacing through AddDistForm when
' that value is null or zero, and divides the segment length by the spacing. The result is offered
' as an odd and even pair. On Yes, LeftTo and RightTo are written inside an editor operation so
' that they can be undone together.
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Editor
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Public Class RecommendEndRanges
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button

    Public Sub New()
    End Sub

    Protected Overrides Sub OnClick()
        Dim msgResponse As Integer

        'Get the current focus map and document
        Dim pDoc As IMxDocument = CType(My.ArcMap.Application.Document, IMxDocument)
        Dim pMap As IMap = pDoc.FocusMap
        Dim pActiveView As IActiveView = pDoc.ActiveView

        'Get the street layer
        Dim editor As IEditor2 = CodingTools.GetEditorFromArcMap(My.ArcMap.Application)
        ' The selection is read from the layer named Streets in the focus map.
        Dim streetLayer As IFeatureLayer = CodingTools.FindLayer(pMap, "Streets")
        Dim pSelFeats As IFeatureSelection = DirectCast(streetLayer, IFeatureSelection)
        Dim pSelFeatsSet As ISelectionSet = pSelFeats.SelectionSet
        ' Zero or several selected segments stop the tool here, so the loop below sees exactly one
        ' feature.
        If pSelFeatsSet.Count <> 1 Then
            MsgBox("You must select one and only one street segment to use this tool...")
            Exit Sub
        End If
        Dim pFeatClass As IFeatureClass = streetLayer.FeatureClass

        Dim leftFromIndx As Integer = pFeatClass.Fields.FindField("LeftFrom")
        Dim leftFrom As Double
        Dim rightFromIndx As Integer = pFeatClass.Fields.FindField("RightFrom")
        Dim rightFrom As Double
        Dim leftToIndx As Integer = pFeatClass.Fields.FindField("LeftTo")
        Dim rightToIndx As Integer = pFeatClass.Fields.FindField("RightTo")
        Dim rangeDistIndx As Integer = pFeatClass.Fields.FindField("RangeDistance")
        Dim rangeDist As Double
        Dim endAddr As Double
        Dim startAddr As Double
        Dim pFeature As IFeature
        Dim pFeatureCursor As IFeatureCursor = Nothing

        ' A Nothing filter returns every selected row. Recycling set to False gives each row its
        ' own feature object, which matters because the feature is edited and stored.
        pSelFeatsSet.Search(Nothing, False, pFeatureCursor)
        pFeature = pFeatureCursor.NextFeature
        Do While Not pFeature Is Nothing
            'Check Left side
            If pFeature.Value(leftFromIndx).Equals(DBNull.Value) = True Then
                MsgBox("You've got a null value in the <LeftFrom> field.  Please correct and try again!")
                Exit Do
            Else
                leftFrom = pFeature.Value(leftFromIndx)
            End If

            'Check right side
            If pFeature.Value(rightFromIndx).Equals(DBNull.Value) = True Then
                MsgBox("You've got a null value in the <RightFrom> field.  Please correct and try again!")
                Exit Do
            Else
                rightFrom = pFeature.Value(rightFromIndx)
            End If

            ' A null or zero stored spacing asks the user through AddDistForm; a stored non-zero
            ' value is used as it is.
            If pFeature.Value(rangeDistIndx).Equals(DBNull.Value) = True Then
                Dim addDist1Form As New AddDistForm
                addDist1Form.ShowDialog()
                Select Case CodingTools.addDist
                    Case "5.28 feet per Address"
                        rangeDist = 5.28
                    Case "20 feet per Address"
                        rangeDist = 20
                    Case Else
                        rangeDist = 0
                End Select
            ElseIf pFeature.Value(rangeDistIndx) = 0 Then
                Dim addDist1Form As New AddDistForm
                addDist1Form.ShowDialog()
                Select Case CodingTools.addDist
                    Case "5.28 feet per Address"
                        rangeDist = 5.28
                    Case "20 feet per Address"
                        rangeDist = 20
                    Case Else
                        rangeDist = 0
                End Select
            Else
                rangeDist = pFeature.Value(rangeDistIndx)
            End If
            ' With no spacing chosen there is nothing to suggest.
            If rangeDist = 0 Then Exit Do

            Dim crv1 As ICurve = CType(pFeature.Shape, ICurve)
            ' Math.Round uses banker's rounding, so 12.5 becomes 12. For example, LeftFrom 100
            ' with a length of 500 and a spacing of 20 gives 125, which is odd, so the pair is 125
            ' and 126. A length of 520 gives 126, which is even, so the pair is again 125 and 126.
            startAddr = leftFrom + Math.Round(crv1.Length / rangeDist)
            ' For whole numbers this always yields an odd left value and the even value one above
            ' it. A fractional LeftFrom such as 100.5 gives 125.5, which is not 1 mod 2 and so
            ' takes the Else branch.
            If startAddr Mod 2 = 1 Then
                endAddr = startAddr + 1
            Else
                endAddr = startAddr
                startAddr = startAddr - 1
            End If
            Try
                ' If the message box throws, msgResponse stays 0, which is not Yes, so nothing is
                ' written.
                msgResponse = MsgBox("Suggested Left Address: " & startAddr.ToString & vbCrLf _
                & "Suggested Right Address: " & endAddr.ToString & vbCrLf _
                & "Choose <Yes> to accept or <No> to deny", MsgBoxStyle.YesNo, "Suggested Ranges")
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            If msgResponse = MsgBoxResult.Yes Then
                'Start an edit operation
                editor.StartOperation()
                Try
                    pFeature.Value(leftToIndx) = startAddr
                    pFeature.Value(rightToIndx) = endAddr
                    pFeature.Store()
                Catch
                    editor.AbortOperation()
                    Throw
                End Try
                ' The text passed here names the operation in the editor's undo list.
                editor.StopOperation("Done!")
            End If
            pFeature = pFeatureCursor.NextFeature
        Loop
        ' Exit Do jumps to this line, so the cursor is released on both the null-value exits and
        ' normal completion.
        Runtime.InteropServices.Marshal.ReleaseComObject(pFeatureCursor)

        ' Redraws the whole active view once, after the feature has been handled.
        pActiveView.Refresh()

    End Sub

    Protected Overrides Sub OnUpdate()
    End Sub
End Class
