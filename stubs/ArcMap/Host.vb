' Stand-in for the ArcMap host program (ArcMap cannot be had here): opens a map document, starts the add-in's
' extensions and an edit session, clicks a command or edits a feature as a user does, and saves the document.
'   mono ArcMap.exe MAP.json CLASSNAME [X Y]
'   mono ArcMap.exe MAP.json create LAYER SHAPE [FIELD=VALUE ...]
'   mono ArcMap.exe MAP.json change LAYER OBJECTID FIELD=VALUE ...
' A SHAPE is x,y for a point, x1,y1;x2,y2;... for a polyline or polygon, or none.
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Web.Script.Serialization
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Desktop.AddIns
Imports ESRI.ArcGIS.Editor
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry

Namespace ArcMapHost
    Public Class Host
        Private Shared addIn As Assembly
        Private Shared mapPath As String

        Public Shared Function Main(args As String()) As Integer
            If args.Length < 2 Then
                Console.Error.WriteLine("usage: ArcMap.exe MAP.json (CLASSNAME [X Y] | create LAYER SHAPE [FIELD=VALUE ...] | change LAYER OBJECTID FIELD=VALUE ...)")
                Return 2
            End If
            Open(args(0), Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TalriRia.dll")))
            Select Case args(1).ToLowerInvariant()
                Case "create"
                    Create(args(2), args(3), args.Skip(4).ToArray())
                Case "change"
                    Change(args(2), CInt(args(3)), args.Skip(4).ToArray())
                Case Else
                    Click(args(1), args.Skip(2).ToArray())
            End Select
            While Windows.Forms.Application.OpenForms.Count > 0
                Windows.Forms.Application.DoEvents()
                Threading.Thread.Sleep(20)
            End While
            ' The whole document, edits included, is written back here without the edit session
            ' being stopped, whereas ArcMap writes edits to the data only when they are saved and
            ' leaves the map document unsaved unless asked.
            Save()
            Return 0
        End Function

        ''' <summary>Opens the map document, starts each extension the add-in holds, then an edit session.</summary>
        Public Shared Function Open(path As String, addInAssembly As Assembly) As MapDocument
            mapPath = path
            addIn = addInAssembly
            MapDocument.Current = LoadMap(File.ReadAllText(path))
            EditorClass.Current = New EditorClass()
            For Each t In addIn.GetTypes().Where(Function(x) x.IsSubclassOf(GetType(Extension)) AndAlso Not x.IsAbstract)
                Run(Sub() DirectCast(Activator.CreateInstance(t), Extension).Startup())
            Next
            EditorClass.Current.StartEditing()
            Return MapDocument.Current
        End Function

        ''' <summary>A button gets OnUpdate, then OnClick; a tool becomes the current tool, is activated and, while it stays current, gets the mouse down at X, Y.</summary>
        Public Shared Sub Click(name As String, ParamArray args As String())
            Dim command = Activator.CreateInstance(addIn.GetTypes().First(Function(x) x.Name = name))
            Dim tool = TryCast(command, Tool)
            If tool Is Nothing Then
                Run(AddressOf DirectCast(command, Button).Click)
                Return
            End If
            Dim app As New AppRef()
            app.CurrentTool = New CommandItem(name)
            Run(AddressOf tool.Activate)
            If args.Length >= 2 AndAlso app.CurrentTool IsNot Nothing AndAlso app.CurrentTool.Name = name Then
                Run(Sub() tool.MouseDown(CInt(args(0)), CInt(args(1))))
            End If
        End Sub

        ''' <summary>A new feature or row through the editor: its shape and values are set, then OnCreateFeature is raised.</summary>
        Public Shared Function Create(layer As String, shape As String, ParamArray assignments As String()) As Feature
            Dim fc = DirectCast(MapDocument.Current.Layer(layer).FeatureClass, FeatureClass)
            Dim f = fc.CreateFeature()
            f.Shape = ParseShape(fc.ShapeType, shape)
            Assign(f, assignments)
            Run(Sub() EditorClass.Current.RaiseCreate(f))
            Return f
        End Function

        ''' <summary>Sets the values (SHAPE=... reshapes) and stores the feature, which raises OnChangeFeature.</summary>
        Public Shared Function Change(layer As String, objectId As Integer, ParamArray assignments As String()) As Feature
            Dim fc = DirectCast(MapDocument.Current.Layer(layer).FeatureClass, FeatureClass)
            Dim f = fc.Features(objectId - 1)
            Assign(f, assignments)
            Run(AddressOf f.Store)
            Return f
        End Function

        Public Shared Sub Save()
            File.WriteAllText(mapPath, New JavaScriptSerializer().Serialize(ToJson(MapDocument.Current)))
        End Sub

        ''' <summary>ArcMap shows an error from an add-in and carries on.</summary>
        Private Shared Sub Run(action As Action)
            Try
                action()
            Catch ex As Exception
                While TypeOf ex Is TargetInvocationException AndAlso ex.InnerException IsNot Nothing
                    ex = ex.InnerException
                End While
                Console.WriteLine("error: {0}", ex.Message)
            End Try
        End Sub

        Private Shared Sub Assign(f As Feature, assignments As String())
            For Each assignment In assignments
                Dim parts = assignment.Split({"="c}, 2)
                If parts(0).ToUpperInvariant() = "SHAPE" Then
                    f.Shape = ParseShape(DirectCast(f.Class, FeatureClass).ShapeType, parts(1))
                    Continue For
                End If
                Dim index = f.Fields.FindField(parts(0))
                If index < 0 Then Throw New ArgumentException("No field " & parts(0))
                Dim number As Double
                ' The stored type follows the text alone: "null" gives DBNull, a whole number
                ' below Integer.MaxValue in size an Integer, any other number a Double and
                ' anything else the string, whereas ArcMap's attribute editor converts what is
                ' typed to the field's own type, so "12" typed into a text field stays text there.
                If parts(1) = "null" Then
                    f.Value(index) = DBNull.Value
                ElseIf Double.TryParse(parts(1), NumberStyles.Float, CultureInfo.InvariantCulture, number) Then
                    f.Value(index) = If(number = Math.Floor(number) AndAlso Math.Abs(number) < Integer.MaxValue, CObj(CInt(number)), number)
                Else
                    f.Value(index) = parts(1)
                End If
            Next
        End Sub

        Private Shared Function ParseShape(shapeType As String, text As String) As IGeometry
            If text = "none" Then Return Nothing
            Dim coordinates = text.Split(";"c).Select(Function(p) p.Split(","c).Select(Function(c) CObj(Double.Parse(c, CultureInfo.InvariantCulture))).ToArray()).ToArray()
            Return ToShape(shapeType, If(shapeType = "point", CObj(coordinates(0)), coordinates.Cast(Of Object)().ToArray()))
        End Function

        Private Shared Function ToShape(shapeType As String, json As Object) As IGeometry
            If json Is Nothing Then Return Nothing
            Dim xy = Function(o As Object) New Point(CDbl(CType(o, Object())(0)), CDbl(CType(o, Object())(1)))
            Select Case shapeType
                Case "point"
                    Return xy(json)
                Case "polyline"
                    Dim line As New Polyline()
                    line.Points.AddRange(CType(json, Object()).Select(xy))
                    Return line
                Case "polygon"
                    Dim area As New Polygon()
                    area.Points.AddRange(CType(json, Object()).Select(xy))
                    Return area
            End Select
            Return Nothing
        End Function

        Private Shared Function FromShape(shape As IGeometry) As Object
            If TypeOf shape Is IPoint Then Return {DirectCast(shape, IPoint).X, DirectCast(shape, IPoint).Y}
            If TypeOf shape Is PointList Then Return DirectCast(shape, PointList).Points.Select(Function(p) {p.X, p.Y}).ToArray()
            Return Nothing
        End Function

        ''' <summary>The map document: {"layers": [{"name", "alias", "shape", "fields": [...], "features": [{"selected", "shape", "values": {...}}]}]}</summary>
        Public Shared Function LoadMap(text As String) As MapDocument
            Dim doc As New MapDocument()
            Dim root = DirectCast(New JavaScriptSerializer().DeserializeObject(text), Dictionary(Of String, Object))
            For Each l As Dictionary(Of String, Object) In DirectCast(root("layers"), Object())
                Dim fc As New FeatureClass() With {.Name = CStr(l("name"))}
                fc.AliasName = If(l.ContainsKey("alias"), CStr(l("alias")), fc.Name)
                fc.ShapeType = If(l.ContainsKey("shape"), CStr(l("shape")), "none")
                fc.FieldNames.AddRange(DirectCast(l("fields"), Object()).Cast(Of String)())
                If l.ContainsKey("features") Then
                    For Each item As Dictionary(Of String, Object) In DirectCast(l("features"), Object())
                        Dim f = fc.CreateFeature()
                        f.Selected = item.ContainsKey("selected") AndAlso CBool(item("selected"))
                        If item.ContainsKey("shape") Then f.Shape = ToShape(fc.ShapeType, item("shape"))
                        If item.ContainsKey("values") Then
                            For Each pair In DirectCast(item("values"), Dictionary(Of String, Object))
                                f.Value(fc.FindField(pair.Key)) = If(TypeOf pair.Value Is Decimal, CDbl(pair.Value), pair.Value)
                            Next
                        End If
                    Next
                End If
                doc.Map.LayerList.Add(New FeatureLayer(fc))
            Next
            Dim shapes = doc.Map.LayerList.SelectMany(Function(l) DirectCast(l.FeatureClass, FeatureClass).Features).Where(Function(f) f.Shape IsNot Nothing).Select(Function(f) f.Shape.Envelope).ToList()
            doc.Map.Extent = If(shapes.Count = 0, New Envelope(0, 0, 1000, 1000),
                New Envelope(shapes.Min(Function(e) e.XMin), shapes.Min(Function(e) e.YMin), shapes.Max(Function(e) e.XMax), shapes.Max(Function(e) e.YMax)))
            Return doc
        End Function

        Private Shared Function ToJson(doc As MapDocument) As Object
            Dim layers As New List(Of Object)
            For Each layer In doc.Map.LayerList
                Dim fc = DirectCast(layer.FeatureClass, FeatureClass)
                Dim features As New List(Of Object)
                For Each f In fc.Features
                    Dim values As New Dictionary(Of String, Object)
                    For i As Integer = 0 To fc.FieldNames.Count - 1
                        Dim v = f.Value(i)
                        If TypeOf v Is Date Then v = CDate(v).ToString("s", CultureInfo.InvariantCulture)
                        If Not IsDBNull(v) Then values(fc.FieldNames(i)) = v
                    Next
                    features.Add(New Dictionary(Of String, Object) From {{"selected", f.Selected}, {"shape", FromShape(f.Shape)}, {"values", values}})
                Next
                layers.Add(New Dictionary(Of String, Object) From {{"name", fc.Name}, {"alias", fc.AliasName}, {"shape", fc.ShapeType}, {"fields", fc.FieldNames}, {"features", features}})
            Next
            Return New Dictionary(Of String, Object) From {{"layers", layers}}
        End Function
    End Class
End Namespace
