' Editor extension that fills derived attribute values on features as ArcMap's editor creates or
' changes them. The constructor subscribes to the editor's create, change and current-task events,
' and each handler branches on the object's class alias name. Streets get mileage, edit date, a
' new segment ID and an address spacing, which the user picks in AddDistForm and which is passed
' back through the shared CodingTools.addDist. MasterStreets get a created date and a street ID,
' MasterPlaces get a created date, and Addresses get dates, point coordinates or LBCS codes.
' Values are set on the object inside the event and not stored here.
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.DataSourcesGDB

Imports ESRI.ArcGIS.Editor
Imports ESRI.ArcGIS.esriSystem

Public Class OrangeAddExtension
    Inherits ESRI.ArcGIS.Desktop.AddIns.Extension

    Private user As String = "Unknown"

    ''' <summary>
    ''' Holds the editor cast to its event interface; the constructor attaches the handlers to it,
    ''' and the Events properties below cast it to the other editor event interfaces.
    ''' </summary>
    Private m_editorEvent As IEditEvents_Event

    Public Sub New()
        m_editorEvent = TryCast(My.ArcMap.Editor, IEditEvents_Event)
        AddHandler m_editorEvent.OnCreateFeature, AddressOf Events_OnCreateFeature
        AddHandler m_editorEvent.OnChangeFeature, AddressOf Events_OnChangeFeature
        AddHandler m_editorEvent.OnCurrentTaskChanged, AddressOf OnCurrentTaskChangedEvent
    End Sub
    ' handler for the OnCreateFeature event

    Private Sub Events_OnCreateFeature(ByVal obj As IObject)
        Try
            If obj IsNot Nothing Then
                ' The alias tests run one after another, but an object has one alias, so at most
                ' one block runs for a given feature.
                If obj.Class.AliasName = "Streets" Then

                    'Define some things off the bat
                    Dim currentMonth As Long = Now.Month
                    Dim currentDay As Long = Now.Day
                    Dim currentYear As Long = Now.Year

                    ' Rebuilding the date from its year, month and day drops the time of day, so
                    ' an edit at 14:30 is stamped at midnight of that day.
                    Dim currentDate As Date = DateSerial(currentYear, currentMonth, currentDay)

                    ' FindField returns -1 when the class has no field of that name.
                    Dim milesIndx As Integer = obj.Fields.FindField("Miles")
                    Dim editedDateIndx As Integer = obj.Fields.FindField("EditedDate")
                    Dim segIDIndx As Integer = obj.Fields.FindField("SegmentID")
                    Dim rangeDistIndx As Integer = obj.Fields.FindField("RangeDistance")

                    Dim newSegID As Long

                    Dim ft As IFeature = DirectCast(obj, IFeature)
                    Dim crv As ICurve = DirectCast(ft.Shape, ICurve)
                    newSegID = CodingTools.GetNextSegmentID

                    ' The curve length is divided by 5280, which treats it as feet, and the miles
                    ' are rounded to five places. For example, 2640 gives 0.5 and 1000 gives
                    ' 0.18939.
                    obj.Value(milesIndx) = Math.Round(crv.Length / 5280.0, 5)
                    obj.Value(editedDateIndx) = currentDate
                    obj.Value(segIDIndx) = newSegID

                    Dim rangeDist As Double
                    Dim addDist1Form As New AddDistForm
                    ' ShowDialog blocks until the user picks a spacing or closes the form. If the
                    ' form is closed without a pick, addDist keeps whatever an earlier pick left
                    ' in it.
                    addDist1Form.ShowDialog()
                    addDist1Form.Dispose()
                    ' Only these two exact list texts give a spacing; any other value, including
                    ' one never set, stores 0.
                    Select Case CodingTools.addDist
                        Case "5.28 feet per Address"
                            rangeDist = 5.28
                        Case "20 feet per Address"
                            rangeDist = 20
                        Case Else
                            rangeDist = 0
                    End Select
                    obj.Value(rangeDistIndx) = rangeDist

                End If

                ' Master streets get a created date and the next street ID from CodingTools,
                ' fetched once per new feature.
                If obj.Class.AliasName = "MasterStreets" Then
                    'Define some things off the bat
                    Dim currentMonth As Long = Now.Month
                    Dim currentDay As Long = Now.Day
                    Dim currentYear As Long = Now.Year
                    Dim currentDate As Date = DateSerial(currentYear, currentMonth, currentDay)
                    Dim createdIndx As Integer = obj.Fields.FindField("CreatedDate")
                    Dim stIdIndx As Integer = obj.Fields.FindField("StreetID")

                    obj.Value(createdIndx) = currentDate
                    obj.Value(stIdIndx) = CodingTools.GetNextStreetID

                End If

                If obj.Class.AliasName = "MasterPlaces" Then
                    'Define some things off the bat
                    Dim currentMonth As Long = Now.Month
                    Dim currentDay As Long = Now.Day
                    Dim currentYear As Long = Now.Year
                    Dim currentDate As Date = DateSerial(currentYear, currentMonth, currentDay)

                    Dim createdIndx As Integer = obj.Fields.FindField("CreatedDate")

                    obj.Value(createdIndx) = currentDate

                End If

                ' The point's X and Y are copied as they stand in the shape's spatial reference,
                ' so POINT_X and POINT_Y match the geometry at creation.
                If obj.Class.AliasName = "Addresses" Then

                    Dim currentMonth As Long = Now.Month
                    Dim currentDay As Long = Now.Day
                    Dim currentYear As Long = Now.Year

                    Dim currentDate As Date = DateSerial(currentYear, currentMonth, currentDay)


                    Dim EditDateIndex As Integer = obj.Fields.FindField("EditedDate")
                    Dim xIndx As Integer = obj.Fields.FindField("POINT_X")
                    Dim yIndx As Integer = obj.Fields.FindField("POINT_Y")

                    Dim ft As IFeature = DirectCast(obj, IFeature)
                    Dim pt As IPoint = DirectCast(ft.Shape, IPoint)

                    obj.Value(EditDateIndex) = currentDate
                    obj.Value(xIndx) = pt.X
                    obj.Value(yIndx) = pt.Y

                    Exit Sub
                End If
                Exit Sub
            End If
        Catch ex As Exception
            ' The error is shown and not rethrown, so the create goes ahead with whichever fields
            ' were set before the failure.
            MsgBox(ex.Message)

        End Try
    End Sub
    ''' <summary>
    ''' Runs on every attribute or shape change. Segment ID, range distance and the master tables'
    ''' dates are left as they are; only the values below are refreshed.
    ''' </summary>
    Private Sub Events_OnChangeFeature(ByVal obj As IObject)

        If obj.Class.AliasName = "Addresses" Then
            Dim currentMonth As Long = Now.Month
            Dim currentDay As Long = Now.Day
            Dim currentYear As Long = Now.Year

            Dim currentDate As Date = DateSerial(currentYear, currentMonth, currentDay)

            Dim editIndex As Integer = obj.Fields.FindField("EditedDate")
            obj.Value(editIndex) = currentDate

            Dim lbcsDescIndx As Integer = obj.Fields.FindField("LBCSDesc")
            Dim lbcsCodeIndx As Integer = obj.Fields.FindField("LBCSCode")
            Dim lbcsSubCodeIndx As Integer = obj.Fields.FindField("LBCSSubCode")
            ' Code and sub-code are both derived from LBCSDesc on every change, overwriting what
            ' those two fields held. A null description reads as "" and gives 0 for both.
            Dim lbcsCode As Integer = CodingTools.GetLBCSCode(obj.Value(lbcsDescIndx) & "")
            Dim lbcsSubCode As Integer = CodingTools.GetLBCSSubCode(obj.Value(lbcsDescIndx) & "")
            obj.Value(lbcsCodeIndx) = lbcsCode
            obj.Value(lbcsSubCodeIndx) = lbcsSubCode

        End If

        If obj.Class.AliasName = "Streets" Then
            Dim currentMonth As Long = Now.Month
            Dim currentDay As Long = Now.Day
            Dim currentYear As Long = Now.Year
            Dim currentDate As Date = DateSerial(currentYear, currentMonth, currentDay)

            Dim milesIndx As Integer = obj.Fields.FindField("Miles")
            Dim editedDateIndx As Integer = obj.Fields.FindField("EditedDate")

            Dim ft As IFeature = DirectCast(obj, IFeature)
            Dim crv As ICurve = DirectCast(ft.Shape, ICurve)

            ' Recomputed from the edited shape with the same rounding as on create, so reshaping a
            ' street updates its miles.
            obj.Value(milesIndx) = Math.Round(crv.Length / 5280.0, 5)
            obj.Value(editedDateIndx) = currentDate

        End If

    End Sub

    Protected Overrides Sub OnShutdown()
    End Sub

    Private ReadOnly Property Events() As IEditEvents_Event
        Get
            Return m_editorEvent
        End Get
    End Property

    ''' <summary>
    ''' Each of these casts returns Nothing when the editor does not implement that event interface,
    ''' so a caller has to test the result before adding handlers.
    ''' </summary>
    Private ReadOnly Property Events2() As IEditEvents2_Event
        Get
            Return TryCast(m_editorEvent, IEditEvents2_Event)
        End Get
    End Property

    Private ReadOnly Property Events3() As IEditEvents3_Event
        Get
            Return TryCast(m_editorEvent, IEditEvents3_Event)
        End Get
    End Property
    Private ReadOnly Property Events4() As IEditEvents4_Event
        Get
            Return TryCast(m_editorEvent, IEditEvents4_Event)
        End Get
    End Property

    ''' <summary>
    ''' Writes to debug output only when the editor has an active task.
    ''' </summary>
    Public Sub OnCurrentTaskChangedEvent()
        If My.ArcMap.Editor.CurrentTask IsNot Nothing Then
            Debug.WriteLine(My.ArcMap.Editor.CurrentTask.Name)
        End If
    End Sub
End Class
