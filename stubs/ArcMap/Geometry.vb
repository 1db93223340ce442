' Stand-in for ArcObjects' ESRI.ArcGIS.Geometry (ArcMap cannot be had here): plain planar points, lines,
' polylines, polygons and envelopes with only the members that TalriRia calls.
Namespace ESRI.ArcGIS.Geometry

    Public Enum esriGeometryType
        esriGeometryNull = 0
        esriGeometryPoint = 1
        esriGeometryMultipoint = 2
        esriGeometryPolyline = 3
        esriGeometryPolygon = 4
        esriGeometryEnvelope = 5
        esriGeometryLine = 13
    End Enum

    Public Enum esriSegmentExtension
        esriNoExtension = 0
    End Enum

    Public Interface IGeometry
        ReadOnly Property GeometryType As esriGeometryType
        ReadOnly Property Envelope As IEnvelope
    End Interface

    Public Interface IGeometry5
        Inherits IGeometry
    End Interface

    Public Interface IPoint
        Inherits IGeometry5
        Property X As Double
        Property Y As Double
    End Interface

    Public Interface IEnvelope
        Inherits IGeometry
        Property XMin As Double
        Property YMin As Double
        Property XMax As Double
        Property YMax As Double
        Sub Expand(dx As Double, dy As Double, asRatio As Boolean)
    End Interface

    Public Interface ILine
        Inherits IGeometry5
        Property FromPoint As IPoint
        Property ToPoint As IPoint
    End Interface

    Public Interface ICurve
        Inherits IGeometry5
        ReadOnly Property Length As Double
        Sub QueryNormal(extension As esriSegmentExtension, distanceAlongCurve As Double, asRatio As Boolean, length As Double, normal As ILine)
        Sub QueryPointAndDistance(extension As esriSegmentExtension, inPoint As IPoint, asRatio As Boolean, ByRef outPoint As IPoint,
                                  ByRef distanceAlongCurve As Double, ByRef distanceFromCurve As Double, ByRef bRightSide As Boolean)
    End Interface

    Public Class Point
        Implements IPoint
        Public Sub New()
        End Sub
        Public Sub New(x As Double, y As Double)
            Me.X = x : Me.Y = y
        End Sub
        Public Property X As Double Implements IPoint.X
        Public Property Y As Double Implements IPoint.Y
        Public ReadOnly Property GeometryType As esriGeometryType Implements IGeometry.GeometryType
            Get
                Return esriGeometryType.esriGeometryPoint
            End Get
        End Property
        Public ReadOnly Property Envelope As IEnvelope Implements IGeometry.Envelope
            Get
                Return New Envelope(X, Y, X, Y)
            End Get
        End Property
        Public Overrides Function ToString() As String
            Return String.Format("({0}, {1})", X, Y)
        End Function
    End Class

    Public Class Envelope
        Implements IEnvelope
        Public Sub New(xMin As Double, yMin As Double, xMax As Double, yMax As Double)
            Me.XMin = xMin : Me.YMin = yMin : Me.XMax = xMax : Me.YMax = yMax
        End Sub
        Public Property XMin As Double Implements IEnvelope.XMin
        Public Property YMin As Double Implements IEnvelope.YMin
        Public Property XMax As Double Implements IEnvelope.XMax
        Public Property YMax As Double Implements IEnvelope.YMax
        ''' <summary>As a ratio the width and height are scaled about the centre; else dx and dy are added on each side.</summary>
        Public Sub Expand(dx As Double, dy As Double, asRatio As Boolean) Implements IEnvelope.Expand
            If asRatio Then
                dx = (XMax - XMin) * (dx - 1) / 2
                dy = (YMax - YMin) * (dy - 1) / 2
            End If
            XMin -= dx : XMax += dx : YMin -= dy : YMax += dy
        End Sub
        Public ReadOnly Property GeometryType As esriGeometryType Implements IGeometry.GeometryType
            Get
                Return esriGeometryType.esriGeometryEnvelope
            End Get
        End Property
        Public ReadOnly Property Envelope As IEnvelope Implements IGeometry.Envelope
            Get
                Return New Envelope(XMin, YMin, XMax, YMax)
            End Get
        End Property
        Public Overrides Function ToString() As String
            Return String.Format("({0}, {1}, {2}, {3})", XMin, YMin, XMax, YMax)
        End Function
    End Class

    Public Class Line
        Implements ILine
        Public Property FromPoint As IPoint Implements ILine.FromPoint
        Public Property ToPoint As IPoint Implements ILine.ToPoint
        Public ReadOnly Property GeometryType As esriGeometryType Implements IGeometry.GeometryType
            Get
                Return esriGeometryType.esriGeometryLine
            End Get
        End Property
        Public ReadOnly Property Envelope As IEnvelope Implements IGeometry.Envelope
            Get
                Return PointList.Bounds({FromPoint, ToPoint})
            End Get
        End Property
    End Class

    ''' <summary>The vertices shared by polylines and polygons (a polygon's ring closes by itself).</summary>
    Public MustInherit Class PointList
        Public ReadOnly Points As New List(Of IPoint)
        Public Shared Function Bounds(points As IEnumerable(Of IPoint)) As IEnvelope
            ' Enumerable.Min throws InvalidOperationException when the list holds no points, so an
            ' empty polyline or polygon has no envelope here, whereas ArcObjects gives an empty
            ' geometry an empty envelope.
            Return New Envelope(points.Min(Function(p) p.X), points.Min(Function(p) p.Y), points.Max(Function(p) p.X), points.Max(Function(p) p.Y))
        End Function
    End Class

    Public Class Polyline
        Inherits PointList
        Implements ICurve

        Public ReadOnly Property GeometryType As esriGeometryType Implements IGeometry.GeometryType
            Get
                Return esriGeometryType.esriGeometryPolyline
            End Get
        End Property
        Public ReadOnly Property Envelope As IEnvelope Implements IGeometry.Envelope
            Get
                Return Bounds(Points)
            End Get
        End Property
        Public ReadOnly Property Length As Double Implements ICurve.Length
            Get
                Dim total As Double = 0
                For i As Integer = 1 To Points.Count - 1
                    total += Distance(Points(i - 1), Points(i))
                Next
                Return total
            End Get
        End Property

        Private Shared Function Distance(a As IPoint, b As IPoint) As Double
            Return Math.Sqrt((b.X - a.X) ^ 2 + (b.Y - a.Y) ^ 2)
        End Function

        ''' <summary>The normal starts at the point that lies distanceAlongCurve along the line; a positive length points to the right of the line's direction.</summary>
        Public Sub QueryNormal(extension As esriSegmentExtension, distanceAlongCurve As Double, asRatio As Boolean, length As Double, normal As ILine) Implements ICurve.QueryNormal
            Dim along As Double = If(asRatio, distanceAlongCurve * Me.Length, distanceAlongCurve)
            For i As Integer = 1 To Points.Count - 1
                Dim a As IPoint = Points(i - 1), b As IPoint = Points(i)
                Dim segment As Double = Distance(a, b)
                ' A distance below zero or beyond the length is carried on along the first or last
                ' segment's line here, whereas ArcObjects with esriNoExtension builds the normal
                ' at the curve's start or end point.
                If along <= segment OrElse i = Points.Count - 1 Then
                    Dim ux As Double = (b.X - a.X) / segment, uy As Double = (b.Y - a.Y) / segment
                    Dim start As New Point(a.X + ux * along, a.Y + uy * along)
                    normal.FromPoint = start
                    normal.ToPoint = New Point(start.X + uy * length, start.Y - ux * length)
                    Return
                End If
                along -= segment
            Next
        End Sub

        Public Sub QueryPointAndDistance(extension As esriSegmentExtension, inPoint As IPoint, asRatio As Boolean, ByRef outPoint As IPoint,
                                         ByRef distanceAlongCurve As Double, ByRef distanceFromCurve As Double, ByRef bRightSide As Boolean) Implements ICurve.QueryPointAndDistance
            Dim walked As Double = 0
            distanceFromCurve = Double.MaxValue
            For i As Integer = 1 To Points.Count - 1
                Dim a As IPoint = Points(i - 1), b As IPoint = Points(i)
                Dim segment As Double = Distance(a, b)
                Dim t As Double = ((inPoint.X - a.X) * (b.X - a.X) + (inPoint.Y - a.Y) * (b.Y - a.Y)) / (segment * segment)
                t = Math.Max(0, Math.Min(1, t))
                Dim nearest As New Point(a.X + t * (b.X - a.X), a.Y + t * (b.Y - a.Y))
                Dim away As Double = Distance(nearest, inPoint)
                If away < distanceFromCurve Then
                    distanceFromCurve = away
                    outPoint = nearest
                    distanceAlongCurve = walked + t * segment
                    bRightSide = (b.X - a.X) * (inPoint.Y - a.Y) - (b.Y - a.Y) * (inPoint.X - a.X) < 0
                End If
                walked += segment
            Next
            If asRatio Then distanceAlongCurve /= Me.Length
        End Sub
    End Class

    Public Class Polygon
        Inherits PointList
        Implements IGeometry5

        Public ReadOnly Property GeometryType As esriGeometryType Implements IGeometry.GeometryType
            Get
                Return esriGeometryType.esriGeometryPolygon
            End Get
        End Property
        Public ReadOnly Property Envelope As IEnvelope Implements IGeometry.Envelope
            Get
                Return Bounds(Points)
            End Get
        End Property

        ''' <summary>True when the point lies inside the ring or on its boundary.</summary>
        Public Function Touches(p As IPoint) As Boolean
            ' Unlike ArcObjects' IRelationalOperator.Touches, which holds only where geometries
            ' meet at their boundaries and their interiors do not meet, a point strictly inside
            ' the ring also gives True here.
            Dim inside As Boolean = False
            For i As Integer = 0 To Points.Count - 1
                Dim a As IPoint = Points(i), b As IPoint = Points((i + 1) Mod Points.Count)
                Dim cross As Double = (b.X - a.X) * (p.Y - a.Y) - (b.Y - a.Y) * (p.X - a.X)
                If cross = 0 AndAlso Math.Min(a.X, b.X) <= p.X AndAlso p.X <= Math.Max(a.X, b.X) AndAlso
                   Math.Min(a.Y, b.Y) <= p.Y AndAlso p.Y <= Math.Max(a.Y, b.Y) Then Return True
                If (a.Y > p.Y) <> (b.Y > p.Y) AndAlso p.X < (b.X - a.X) * (p.Y - a.Y) / (b.Y - a.Y) + a.X Then inside = Not inside
            Next
            Return inside
        End Function
    End Class
End Namespace
