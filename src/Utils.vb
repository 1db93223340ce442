' Finds features in the focus map's "Addresses" and "PARCELVIEW" layers, zooms the active view to
' them, and reads a parcel feature's owner and mailing fields into a ParcelInfo. Each search
' builds a filter from a where clause or a point and uses only the first feature the cursor
' returns. It releases the cursor's COM objects before returning. The GetParcelInfo overloads
' chain together: an address LocalID gives the address point, the point gives the parcel it falls
' in, and the parcel feature is read field by field. The file also holds plain data classes for
' violations, actions and a five-line header, plus message-box and grid helpers.
Imports System.Runtime.InteropServices

Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Carto
Imports System.Windows.Forms
Imports ESRI.ArcGIS.Geometry

Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.esriSystem

Public Class utils

    ''' <summary>
    ''' A field name the feature lacks gives Nothing instead of an exception.
    ''' </summary>
    Public Shared Function getValue(ByVal r As ESRI.ArcGIS.Geodatabase.IFeature, ByVal field As String) As Object
        Dim idx As Integer = r.Fields.FindField(field)
        If idx <> -1 Then
            Return r.Value(idx)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' A missing field gives Nothing, otherwise the value's ToString. In VB a Nothing string
    ''' compares equal to "", which the owner-name checks below rely on.
    ''' </summary>
    Public Shared Function getValueAsString(ByVal r As ESRI.ArcGIS.Geodatabase.IFeature, ByVal field As String) As String
        Dim idx As Integer = r.Fields.FindField(field)
        If idx <> -1 Then
            Return r.Value(idx).ToString()
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Does nothing if the layer is absent or no address matches the where clause.
    ''' </summary>
    Public Shared Sub ZoomToAddress(where As String)

        Dim layer As IFeatureLayer2 = CodingTools.FindLayer(My.ArcMap.Document.FocusMap, "Addresses")
        If layer Is Nothing Then
            Return
        End If
        Dim fc As IFeatureClass = layer.FeatureClass

        Dim filter As ISpatialFilter = New SpatialFilterClass
        With filter
            .WhereClause = where
            .GeometryField = "SHAPE"
            .SpatialRel = ESRI.ArcGIS.Geodatabase.esriSpatialRelEnum.esriSpatialRelIntersects
        End With

        Dim cur As IFeatureCursor = fc.Search(filter, False)
        Dim f As IFeature = cur.NextFeature()
        If f IsNot Nothing Then
            Dim view As IActiveView = My.ArcMap.Document.FocusMap
            Dim env As IEnvelope = f.Shape.Envelope
            ' asRatio False adds 1000 map units on every side. An address point has a zero-size
            ' envelope, which scaling by a ratio would leave at zero size.
            env.Expand(1000, 1000, False)
            view.Extent = env
            view.Refresh()

            Runtime.InteropServices.Marshal.ReleaseComObject(f)
        End If
        Runtime.InteropServices.Marshal.ReleaseComObject(cur)

    End Sub

    ''' <summary>
    ''' Has no declared return type, so it returns its Boolean as Object. The result is True only
    ''' when a parcel matched and the view moved.
    ''' </summary>
    Public Shared Function ZoomToParcel(where As String)

        Dim layer As IFeatureLayer2 = CodingTools.FindLayer(My.ArcMap.Document.FocusMap, "PARCELVIEW")
        If layer Is Nothing Then
            Return False
        End If
        Dim fc As IFeatureClass = layer.FeatureClass

        Dim filter As ISpatialFilter = New SpatialFilterClass
        With filter
            .WhereClause = where
            .GeometryField = "SHAPE"
            .SpatialRel = ESRI.ArcGIS.Geodatabase.esriSpatialRelEnum.esriSpatialRelIntersects
        End With

        Dim cur As IFeatureCursor = fc.Search(filter, False)
        Dim f As IFeature = cur.NextFeature()
        Dim returnvalue As Boolean

        ' Parsed as (f Is Nothing) = False, so this branch runs when a feature was found.
        If f Is Nothing = False Then
            Dim view As IActiveView = My.ArcMap.Document.FocusMap
            Dim env As IEnvelope = f.Shape.Envelope
            ' As a ratio, 1.2 grows the parcel's envelope to 120% of its width and height about
            ' its centre, leaving a margin around the polygon.
            env.Expand(1.2, 1.2, True)
            view.Extent = env
            view.Refresh()
            returnvalue = True
        Else
            returnvalue = False
        End If
        If f IsNot Nothing Then
            Runtime.InteropServices.Marshal.ReleaseComObject(f)
        End If
        Runtime.InteropServices.Marshal.ReleaseComObject(cur)

        Return returnvalue
    End Function

    ''' <summary>
    ''' Returns Nothing only when the layer is missing. A point outside every parcel passes Nothing
    ''' to the feature overload, which returns an empty ParcelInfo.
    ''' </summary>
    Public Shared Function GetParcelInfo(pPt As IPoint) As ParcelInfo

        Dim layer As IFeatureLayer2 = CodingTools.FindLayer(My.ArcMap.Document.FocusMap, "PARCELVIEW")
        If layer Is Nothing Then
            Return Nothing
        End If
        Dim fc As IFeatureClass = layer.FeatureClass

        Dim filter As ISpatialFilter = New SpatialFilterClass
        With filter
            .Geometry = pPt
            .GeometryField = "SHAPE"
            .SpatialRel = ESRI.ArcGIS.Geodatabase.esriSpatialRelEnum.esriSpatialRelIntersects
        End With

        Dim cur As IFeatureCursor = fc.Search(filter, False)
        Dim f As IFeature = cur.NextFeature()
        ' The feature is read before it is released below.
        Dim returnVal As ParcelInfo = GetParcelInfo(f)

        If f IsNot Nothing Then
            Runtime.InteropServices.Marshal.ReleaseComObject(f)
        End If
        Runtime.InteropServices.Marshal.ReleaseComObject(cur)

        Return returnVal

    End Function
    ''' <summary>
    ''' Owners are formatted as "Last, First" when a first name exists, else as the last name alone.
    ''' For example, SMITH with ANN gives "SMITH, ANN", and SMITH with no first name gives "SMITH".
    ''' </summary>
    Public Shared Function GetParcelInfo(f As ESRI.ArcGIS.Geodatabase.IFeature) As ParcelInfo
        Dim pi As New ParcelInfo
        If f Is Nothing Then
            Return pi
        End If
        Dim fname As String = getValueAsString(f, "OWNER1_FIRST")
        If fname <> "" Then
            pi.Owner1 = String.Format("{0}, {1}", getValueAsString(f, "OWNER1_LAST"), getValueAsString(f, "OWNER1_FIRST"))
        Else
            pi.Owner1 = String.Format("{0}", getValueAsString(f, "OWNER1_LAST"))
        End If

        Dim fname2 As String = getValueAsString(f, "OWNER2_FIRST")

        If fname2 <> "" Then
            pi.Owner2 = String.Format("{0}, {1}", getValueAsString(f, "OWNER2_LAST"), getValueAsString(f, "OWNER2_FIRST"))
        Else
            pi.Owner2 = String.Format("{0}", getValueAsString(f, "OWNER2_LAST"))
        End If
        If pi.Owner2.Trim() = "," Then
            pi.Owner2 = ""
        End If

        pi.MailingAddress1 = getValueAsString(f, "ADDRESS1")
        pi.MailingAddress2 = getValueAsString(f, "ADDRESS2")
        pi.PIN = getValueAsString(f, "PIN")
        pi.City = getValueAsString(f, "CITY")
        pi.State = getValueAsString(f, "STATE")
        pi.ZipCode = getValueAsString(f, "ZIPCODE")
        ' Built from the three fields whether or not they are filled. With all of them empty the
        ' result is ",  " rather than "".
        pi.MailingAddress3 = String.Format("{0}, {1} {2}", pi.City, pi.State, pi.ZipCode)
        Return pi
    End Function


    ''' <summary>
    ''' Unlike the point overload, this returns Nothing both when the layer is missing and when no
    ''' parcel matches.
    ''' </summary>
    Public Shared Function GetParcelInfo(where As String) As ParcelInfo

        Dim piout As ParcelInfo = Nothing

        Dim layer As IFeatureLayer2 = CodingTools.FindLayer(My.ArcMap.Document.FocusMap, "PARCELVIEW")
        If layer Is Nothing Then
            Return Nothing
        End If
        Dim fc As IFeatureClass = layer.FeatureClass

        Dim filter As ISpatialFilter = New SpatialFilterClass
        With filter
            .WhereClause = where
            .GeometryField = "SHAPE"
            .SpatialRel = ESRI.ArcGIS.Geodatabase.esriSpatialRelEnum.esriSpatialRelIntersects
        End With

        Dim cur As IFeatureCursor = fc.Search(filter, False)
        Dim f As IFeature = cur.NextFeature()
        If f Is Nothing = False Then
            piout = GetParcelInfo(f)
        End If
        If f IsNot Nothing Then
            Runtime.InteropServices.Marshal.ReleaseComObject(f)
        End If
        Runtime.InteropServices.Marshal.ReleaseComObject(cur)
        Return piout

    End Function

    ''' <summary>
    ''' The integer LocalID is written straight into the where clause.
    ''' </summary>
    Public Shared Function GetParcelInfoByAddressLocalID(localid As Integer) As ParcelInfo
        Dim layer As IFeatureLayer = CodingTools.FindLayer(My.ArcMap.Document.FocusMap, "Addresses")
        If layer Is Nothing Then
            Return Nothing
        End If
        Dim fc As IFeatureClass = layer.FeatureClass
        Dim filter As ISpatialFilter = New SpatialFilterClass
        With filter
            .WhereClause = String.Format("LocalID = {0}", localid)
            .GeometryField = "SHAPE"
            .SpatialRel = ESRI.ArcGIS.Geodatabase.esriSpatialRelEnum.esriSpatialRelIntersects
        End With

        Dim outpi As ParcelInfo = Nothing

        ' This cursor recycles its feature object, so ShapeCopy below takes geometry that does not
        ' depend on that reused object.
        Dim cur As IFeatureCursor = fc.Search(filter, True)
        Dim f As IFeature = cur.NextFeature()
        If f Is Nothing = False Then
            ' The cast throws if the address shape is not a point. The point then drives the
            ' spatial PARCELVIEW search.
            outpi = GetParcelInfo(CType(f.ShapeCopy, IPoint))
        End If
        If f IsNot Nothing Then
            Runtime.InteropServices.Marshal.ReleaseComObject(f)
        End If

        Runtime.InteropServices.Marshal.ReleaseComObject(cur)
        Return outpi

    End Function


    Public Shared Sub ShowInfoMessage(msg As String)
        MessageBox.Show(msg, "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Return

    End Sub

    Public Shared Sub ShowCommonError(ex As Exception)
        ' Shows the message, a blank line, then the stack trace.
        MessageBox.Show(ex.Message + vbCrLf + vbCrLf + ex.StackTrace, "Error Occured", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' Column Name values must match exactly. Names with no matching column are ignored.
    ''' </summary>
    Public Shared Sub HideColumns(columns As String(), dg As System.Windows.Forms.DataGridView)
        Dim hideCol As New List(Of String)
        hideCol.AddRange(columns)
        For Each col As DataGridViewColumn In dg.Columns
            If hideCol.Contains(col.Name) Then
                col.Visible = False
                dg.Columns(col.Name).Visible = False
            End If
        Next
    End Sub
End Class

''' <summary>
''' Owner2 starts as "" while every other field starts as Nothing, so an empty instance from a
''' missed point lookup has only Owner2 set.
''' </summary>
Public Class ParcelInfo
    Public Property Owner1 As String
    Public Property Owner2 As String = ""
    Public Property MailingAddress1 As String
    Public Property MailingAddress2 As String
    Public Property MailingAddress3 As String
    Public Property PIN As String
    Public Property City As String
    Public Property State As String
    Public Property ZipCode As String

End Class

''' <summary>
''' The -1 defaults on LocalID and ParentViolationID mark values that were never assigned. DueDate
''' and DateRecorded default to the time the object is created. ParentViolationID is a public field,
''' not a property.
''' </summary>
Public Class Violation

    Public Property ViolationID As Integer
    Public Property DueDate As DateTime = Now
    Public Property ActivityStatus As String
    Public Property Status As String
    Public Property Site_Address As String
    Public Property LocalID As Integer = -1
    Public Property AddJuris As String = ""
    Public Property ParcelInformation As ParcelInfo
    Public Property ViolationType As Integer
    Public Property ViolationTypeText As String
    Public Property DateRecorded As DateTime = Now
    Public Property RecordedBy As String = CStr(Now)
    Public Property DangerFlag As Boolean = False
    Public Property Phone1 As String = ""
    Public Property Phone2 As String = ""
    Public Property Email As String = ""
    Public Property Comments As String = ""
    Public ParentViolationID As Integer = -1
    Public Property ProjectIdentifier As String
End Class

Public Class ViolationAction
    Public Property ActionType As Integer
    Public Property ActionName As String
    Public Property ActionDate As Date
    Public Property Comments As String
    Public Property UserName As String
    Public Property DueDate As Date
    Public Property LetterName As String
End Class

Public Class Header
    Public Line1 As String = ""
    Public Line2 As String = ""
    Public Line3 As String = ""
    Public Line4 As String = ""
    Public Line5 As String = ""
    ''' <summary>
    ''' Puts the text into the first empty line of five. Empty input is skipped, and once all five
    ''' lines are filled further text is dropped. For example, AddLine("A"), AddLine("") and
    ''' AddLine("B") give Line1 "A" and Line2 "B".
    ''' </summary>
    Public Sub AddLine(str As String)
        If str = "" Then Exit Sub

        ' On a single-line If both statements after Then are conditional, so Exit Sub runs only
        ' when this line was the one filled.
        If Line1 = "" Then Line1 = str : Exit Sub
        If Line2 = "" Then Line2 = str : Exit Sub
        If Line3 = "" Then Line3 = str : Exit Sub
        If Line4 = "" Then Line4 = str : Exit Sub
        If Line5 = "" Then Line5 = str : Exit Sub

    End Sub

End Class
