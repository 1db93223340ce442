' Stand-in for ArcObjects' ESRI.ArcGIS.Geodatabase and DataSourcesGDB (ArcMap cannot be had here): in-memory
' feature classes, features, cursors, selection sets and filters, with only the members that TalriRia calls.
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.esriSystem

Namespace ESRI.ArcGIS.Geodatabase

    Public Enum esriSpatialRelEnum
        esriSpatialRelUndefined = 0
        esriSpatialRelIntersects = 1
    End Enum

    Public Interface IFields
        Function FindField(name As String) As Integer
    End Interface

    Public Interface IObjectClass
        ReadOnly Property AliasName As String
    End Interface

    Public Interface IObject
        ReadOnly Property [Class] As IObjectClass
        ReadOnly Property Fields As IFields
        Property Value(index As Integer) As Object
        Sub Store()
    End Interface

    Public Interface IFeature
        Inherits IObject
        Property Shape As IGeometry
        ReadOnly Property ShapeCopy As IGeometry
    End Interface

    Public Interface IFeatureCursor
        Function NextFeature() As IFeature
    End Interface

    Public Interface IQueryFilter
        Property WhereClause As String
    End Interface

    Public Interface IQueryFilter2
        Inherits IQueryFilter
    End Interface

    Public Interface ISpatialFilter
        Inherits IQueryFilter
        Property Geometry As IGeometry
        Property GeometryField As String
        Property SpatialRel As esriSpatialRelEnum
    End Interface

    Public Interface IFeatureClass
        Inherits IObjectClass
        ReadOnly Property Fields As IFields
        Function Search(filter As IQueryFilter, recycling As Boolean) As IFeatureCursor
    End Interface

    Public Interface ITable
    End Interface

    Public Interface ISelectionSet
        ReadOnly Property Count As Integer
        Sub Search(filter As IQueryFilter, recycling As Boolean, ByRef cursor As IFeatureCursor)
    End Interface

    Public Interface ISelectionSet2
        Inherits ISelectionSet
    End Interface

    Public Interface IWorkspace
    End Interface

    Public Interface IFeatureWorkspace
        Function OpenFeatureClass(name As String) As IFeatureClass
    End Interface

    Public Interface IWorkspaceFactory
        Function Open(connectionProperties As IPropertySet, hWnd As Integer) As IWorkspace
    End Interface

    Public Class QueryFilter
        Implements IQueryFilter2
        Public Property WhereClause As String Implements IQueryFilter.WhereClause
    End Class

    Public Class SpatialFilterClass
        Implements ISpatialFilter
        Public Property WhereClause As String Implements IQueryFilter.WhereClause
        Public Property Geometry As IGeometry Implements ISpatialFilter.Geometry
        Public Property GeometryField As String Implements ISpatialFilter.GeometryField
        Public Property SpatialRel As esriSpatialRelEnum Implements ISpatialFilter.SpatialRel
    End Class

    ''' <summary>A table or feature class held in memory; field lookup ignores case and gives -1 for a missing field.</summary>
    Public Class FeatureClass
        Implements IFeatureClass, IFields, ITable

        Public ReadOnly FieldNames As New List(Of String)
        Public ReadOnly Features As New List(Of Feature)
        Public Property Name As String
        Public Property AliasName As String Implements IObjectClass.AliasName
        ''' <summary>point, polyline, polygon or none</summary>
        Public Property ShapeType As String = "none"

        Public ReadOnly Property Fields As IFields Implements IFeatureClass.Fields
            Get
                Return Me
            End Get
        End Property

        Public Function FindField(name As String) As Integer Implements IFields.FindField
            Return FieldNames.FindIndex(Function(f) String.Equals(f, name, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Function CreateFeature() As Feature
            Dim f As New Feature(Me, Features.Count + 1)
            Features.Add(f)
            Return f
        End Function

        Public Function Search(filter As IQueryFilter, recycling As Boolean) As IFeatureCursor Implements IFeatureClass.Search
            Return New FeatureCursor(Features.Where(Function(f) Matches(f, filter)))
        End Function

        ''' <summary>A where clause of the form FIELD = value (quoted text or a number), and a point that intersects the shape.</summary>
        Public Function Matches(f As Feature, filter As IQueryFilter) As Boolean
            If filter Is Nothing Then Return True
            If Not String.IsNullOrEmpty(filter.WhereClause) Then
                Dim m = Text.RegularExpressions.Regex.Match(filter.WhereClause, "^\s*(\w+)\s*=\s*(?:'((?:[^']|'')*)'|(-?[\d.]+))\s*$")
                ' Any other where clause throws here, where a real geodatabase accepts any valid
                ' SQL clause. A field name that is not found gives index -1, which makes Value
                ' throw.
                If Not m.Success Then Throw New ArgumentException("Unsupported where clause: " & filter.WhereClause)
                Dim value As Object = f.Value(FindField(m.Groups(1).Value))
                If m.Groups(2).Success Then
                    If Not String.Equals(value.ToString(), m.Groups(2).Value.Replace("''", "'")) Then Return False
                ElseIf IsDBNull(value) OrElse Not IsNumeric(value) OrElse CDec(value) <> CDec(m.Groups(3).Value) Then
                    Return False
                End If
            End If
            Dim spatial = TryCast(filter, ISpatialFilter)
            ' This stub ignores SpatialRel and GeometryField and takes the filter geometry to be a
            ' point. ArcObjects honours the relation and accepts any geometry.
            If spatial IsNot Nothing AndAlso spatial.Geometry IsNot Nothing Then
                Dim p = DirectCast(spatial.Geometry, IPoint)
                If TypeOf f.Shape Is Polygon Then Return DirectCast(f.Shape, Polygon).Touches(p)
                Dim other = TryCast(f.Shape, IPoint)
                Return other IsNot Nothing AndAlso other.X = p.X AndAlso other.Y = p.Y
            End If
            Return True
        End Function
    End Class

    ''' <summary>A row or feature: values read and write directly; Store inside the edit session raises OnChangeFeature.</summary>
    Public Class Feature
        Implements IFeature

        Private ReadOnly owner As FeatureClass
        Private ReadOnly values As New Dictionary(Of Integer, Object)
        Public ReadOnly Property OID As Integer
        Public Property Selected As Boolean

        Public Sub New(owner As FeatureClass, oid As Integer)
            Me.owner = owner
            Me.OID = oid
        End Sub

        Public ReadOnly Property [Class] As IObjectClass Implements IObject.Class
            Get
                Return owner
            End Get
        End Property

        Public ReadOnly Property Fields As IFields Implements IObject.Fields
            Get
                Return owner
            End Get
        End Property

        Public Property Value(index As Integer) As Object Implements IObject.Value
            Get
                If index < 0 OrElse index >= owner.FieldNames.Count Then Throw New ArgumentOutOfRangeException("index")
                Return If(values.ContainsKey(index), values(index), DBNull.Value)
            End Get
            Set(v As Object)
                If index < 0 OrElse index >= owner.FieldNames.Count Then Throw New ArgumentOutOfRangeException("index")
                Dim old As Object = Value(index)
                ESRI.ArcGIS.Editor.EditorClass.Current.Recording(Sub() values(index) = old)
                values(index) = If(v, DBNull.Value)
            End Set
        End Property

        Public Property Shape As IGeometry Implements IFeature.Shape

        Public ReadOnly Property ShapeCopy As IGeometry Implements IFeature.ShapeCopy
            Get
                ' This returns the stored shape itself, so changing it changes the feature. In
                ' ArcObjects, ShapeCopy returns a separate copy.
                Return Shape
            End Get
        End Property

        Public Sub Store() Implements IObject.Store
            ESRI.ArcGIS.Editor.EditorClass.Current.RaiseChange(Me)
        End Sub
    End Class

    Public Class FeatureCursor
        Implements IFeatureCursor
        Private ReadOnly items As IEnumerator(Of Feature)
        Public Sub New(features As IEnumerable(Of Feature))
            ' The matches are taken as a snapshot when the cursor is made, and recycling is
            ' ignored. A recycling ArcObjects cursor reuses one feature object for each row.
            items = features.ToList().GetEnumerator()
        End Sub
        Public Function NextFeature() As IFeature Implements IFeatureCursor.NextFeature
            Return If(items.MoveNext(), items.Current, Nothing)
        End Function
    End Class

    Public Class SelectionSet
        Implements ISelectionSet2
        Private ReadOnly owner As FeatureClass
        Public Sub New(owner As FeatureClass)
            Me.owner = owner
        End Sub
        Public ReadOnly Property Count As Integer Implements ISelectionSet.Count
            Get
                Return owner.Features.Where(Function(f) f.Selected).Count()
            End Get
        End Property
        Public Sub Search(filter As IQueryFilter, recycling As Boolean, ByRef cursor As IFeatureCursor) Implements ISelectionSet.Search
            cursor = New FeatureCursor(owner.Features.Where(Function(f) f.Selected AndAlso owner.Matches(f, filter)))
        End Sub
    End Class
End Namespace

Namespace ESRI.ArcGIS.DataSourcesGDB
    ''' <summary>Opens the workspace of the map document that is open: its feature classes by name.</summary>
    Public Class SdeWorkspaceFactory
        Implements Geodatabase.IWorkspaceFactory
        Public Function Open(connectionProperties As IPropertySet, hWnd As Integer) As Geodatabase.IWorkspace Implements Geodatabase.IWorkspaceFactory.Open
            ' The connection properties and window handle are ignored, so every call returns the
            ' open map document.
            Return ESRI.ArcGIS.ArcMapUI.MapDocument.Current
        End Function
    End Class
End Namespace
