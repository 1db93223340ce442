' Stand-in for the ArcMap application (ArcMap and ArcObjects cannot be had here): the esriSystem, Framework,
' ArcMapUI, Carto, Display, Editor and add-in types that TalriRia calls, with plain in-memory classes behind
' them. Nothing is rendered: drawing, a view refresh and a change of the current tool each print one line.
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Geodatabase

Namespace ESRI.ArcGIS.esriSystem
    Public Interface IUID
        Property Value As Object
    End Interface

    Public Class UID
        Implements IUID
        Public Property Value As Object Implements IUID.Value
    End Class

    Public Interface IPropertySet
        Sub SetProperty(name As String, value As Object)
    End Interface

    Public Class PropertySet
        Implements IPropertySet
        Public ReadOnly Properties As New Dictionary(Of String, Object)
        Public Sub SetProperty(name As String, value As Object) Implements IPropertySet.SetProperty
            Properties(name) = value
        End Sub
    End Class

    Public Interface IExtension
        ReadOnly Property Name As String
    End Interface
End Namespace

Namespace ESRI.ArcGIS.Display
    Public Enum esriRasterOpCode
        esriROPNotXOrPen = 10
        esriROPCopyPen = 13
    End Enum

    Public Enum esriSimpleMarkerStyle
        esriSMSCircle = 0
    End Enum

    Public Enum esriScreenCache
        esriNoScreenCache = -2
    End Enum

    Public Interface IRgbColor
        Property Red As Integer
        Property Green As Integer
        Property Blue As Integer
    End Interface

    Public Class RgbColor
        Implements IRgbColor
        Public Property Red As Integer Implements IRgbColor.Red
        Public Property Green As Integer Implements IRgbColor.Green
        Public Property Blue As Integer Implements IRgbColor.Blue
    End Class

    Public Interface ISymbol
        Property ROP2 As esriRasterOpCode
    End Interface

    Public Interface ISimpleFillSymbol
        Property Color As IRgbColor
    End Interface

    Public Interface ISimpleLineSymbol
        Property Color As IRgbColor
        Property Width As Double
    End Interface

    Public Interface ISimpleMarkerSymbol
        Property Color As IRgbColor
        Property Style As esriSimpleMarkerStyle
        Property Size As Double
    End Interface

    Public Class SimpleSymbol
        Implements ISymbol, ISimpleFillSymbol, ISimpleLineSymbol, ISimpleMarkerSymbol
        Public Property ROP2 As esriRasterOpCode Implements ISymbol.ROP2
        Public Property Color As IRgbColor Implements ISimpleFillSymbol.Color, ISimpleLineSymbol.Color, ISimpleMarkerSymbol.Color
        Public Property Width As Double Implements ISimpleLineSymbol.Width
        Public Property Style As esriSimpleMarkerStyle Implements ISimpleMarkerSymbol.Style
        Public Property Size As Double Implements ISimpleMarkerSymbol.Size
    End Class

    Public Class SimpleFillSymbol
        Inherits SimpleSymbol
    End Class

    Public Class SimpleLineSymbol
        Inherits SimpleSymbol
    End Class

    Public Class SimpleMarkerSymbol
        Inherits SimpleSymbol
    End Class

    Public Interface IDisplayTransformation
        Function ToMapPoint(x As Integer, y As Integer) As IPoint
    End Interface

    Public Interface IDisplay
        ReadOnly Property hDC As Integer
        ReadOnly Property DisplayTransformation As IDisplayTransformation
        Sub StartDrawing(hDC As Integer, cacheID As Short)
        Sub SetSymbol(symbol As ISymbol)
        Sub DrawPoint(shape As IGeometry)
        Sub DrawMultipoint(shape As IGeometry)
        Sub DrawPolyline(shape As IGeometry)
        Sub DrawPolygon(shape As IGeometry)
        Sub FinishDrawing()
    End Interface

    Public Interface IScreenDisplay
        Inherits IDisplay
    End Interface

    ''' <summary>The screen maps one to one onto the map; each draw prints one line.</summary>
    Public Class ScreenDisplay
        Implements IScreenDisplay, IDisplayTransformation
        Private symbol As ISymbol
        ''' <summary>
        ''' Always 0 in this stub, where a real screen display returns its device context handle.
        ''' </summary>
        Public ReadOnly Property hDC As Integer Implements IDisplay.hDC
        Public ReadOnly Property DisplayTransformation As IDisplayTransformation Implements IDisplay.DisplayTransformation
            Get
                Return Me
            End Get
        End Property
        ''' <summary>
        ''' This stub treats a screen pixel as a map point with the same x and y. ArcObjects instead
        ''' converts through the display's current extent and scale.
        ''' </summary>
        Public Function ToMapPoint(x As Integer, y As Integer) As IPoint Implements IDisplayTransformation.ToMapPoint
            Return New Point(x, y)
        End Function
        ''' <summary>
        ''' This stub ignores the device context and cache, and it does not require StartDrawing
        ''' before the draw calls, as ArcObjects does.
        ''' </summary>
        Public Sub StartDrawing(hDC As Integer, cacheID As Short) Implements IDisplay.StartDrawing
        End Sub
        Public Sub SetSymbol(symbol As ISymbol) Implements IDisplay.SetSymbol
            Me.symbol = symbol
        End Sub
        Private Sub Draw(kind As String, shape As IGeometry)
            Dim color = DirectCast(symbol, SimpleSymbol).Color
            Console.WriteLine("draw {0} {1} rgb({2},{3},{4})", kind, shape, color.Red, color.Green, color.Blue)
        End Sub
        Public Sub DrawPoint(shape As IGeometry) Implements IDisplay.DrawPoint
            Draw("point", shape)
        End Sub
        Public Sub DrawMultipoint(shape As IGeometry) Implements IDisplay.DrawMultipoint
            Draw("multipoint", shape)
        End Sub
        Public Sub DrawPolyline(shape As IGeometry) Implements IDisplay.DrawPolyline
            Draw("polyline", shape.Envelope)
        End Sub
        Public Sub DrawPolygon(shape As IGeometry) Implements IDisplay.DrawPolygon
            Draw("polygon", shape.Envelope)
        End Sub
        Public Sub FinishDrawing() Implements IDisplay.FinishDrawing
        End Sub
    End Class
End Namespace

Namespace ESRI.ArcGIS.Carto
    Public Interface ILayer
        ReadOnly Property Name As String
    End Interface

    Public Interface IFeatureLayer
        Inherits ILayer
        ReadOnly Property FeatureClass As IFeatureClass
    End Interface

    Public Interface IFeatureLayer2
        Inherits IFeatureLayer
    End Interface

    Public Interface IFeatureSelection
        ReadOnly Property SelectionSet As ISelectionSet
    End Interface

    Public Interface IEnumLayer
        Sub Reset()
        Function [Next]() As ILayer
    End Interface

    Public Interface IMap
        ReadOnly Property Layers(uid As esriSystem.IUID, recursive As Boolean) As IEnumLayer
    End Interface

    Public Interface IStandaloneTable
        ReadOnly Property Name As String
    End Interface

    Public Interface IStandaloneTableCollection
        ReadOnly Property StandaloneTableCount As Integer
        ReadOnly Property StandaloneTable(index As Integer) As IStandaloneTable
    End Interface

    Public Interface IActiveView
        Property Extent As IEnvelope
        ReadOnly Property ScreenDisplay As Display.IScreenDisplay
        Sub Refresh()
    End Interface

    Public Class FeatureLayer
        Implements IFeatureLayer2, IFeatureSelection
        Public Sub New(featureClass As FeatureClass)
            Me.FeatureClass = featureClass
        End Sub
        Public ReadOnly Property FeatureClass As IFeatureClass Implements IFeatureLayer.FeatureClass
        Public ReadOnly Property Name As String Implements ILayer.Name
            Get
                Return DirectCast(FeatureClass, FeatureClass).Name
            End Get
        End Property
        Public ReadOnly Property SelectionSet As ISelectionSet Implements IFeatureSelection.SelectionSet
            Get
                Return New SelectionSet(FeatureClass)
            End Get
        End Property
    End Class

    Public Class Map
        Implements IMap, IActiveView
        Public ReadOnly LayerList As New List(Of FeatureLayer)
        Public Property Extent As IEnvelope Implements IActiveView.Extent
        Public ReadOnly Property ScreenDisplay As Display.IScreenDisplay = New Display.ScreenDisplay() Implements IActiveView.ScreenDisplay

        ''' <summary>
        ''' Both arguments are ignored here, so every layer in LayerList is returned. ArcObjects
        ''' returns only the layers of the type the UID names and looks inside group layers only
        ''' when recursive is True.
        ''' </summary>
        Public ReadOnly Property Layers(uid As esriSystem.IUID, recursive As Boolean) As IEnumLayer Implements IMap.Layers
            Get
                Return New LayerEnum(LayerList)
            End Get
        End Property

        Public Sub Refresh() Implements IActiveView.Refresh
            Console.WriteLine("refresh view: extent {0}", Extent)
        End Sub

        Private Class LayerEnum
            Implements IEnumLayer
            Private ReadOnly layers As List(Of FeatureLayer)
            Private position As Integer
            Public Sub New(layers As List(Of FeatureLayer))
                Me.layers = layers
            End Sub
            Public Sub Reset() Implements IEnumLayer.Reset
                position = 0
            End Sub
            Public Function [Next]() As ILayer Implements IEnumLayer.Next
                position += 1
                Return If(position <= layers.Count, layers(position - 1), Nothing)
            End Function
        End Class
    End Class
End Namespace

Namespace ESRI.ArcGIS.Framework
    Public Interface ICommandItem
        ReadOnly Property Name As String
    End Interface

    Public Interface ICommandBars
        Function Find(identifier As Object, noRecurse As Boolean, noCreate As Boolean) As ICommandItem
    End Interface

    Public Interface IDocument
        ReadOnly Property CommandBars As ICommandBars
    End Interface

    Public Interface IApplication
        ReadOnly Property Document As IDocument
        Property CurrentTool As ICommandItem
        Function FindExtensionByCLSID(extensionCLSID As esriSystem.IUID) As esriSystem.IExtension
    End Interface

    Public Class CommandItem
        Implements ICommandItem
        Public Sub New(name As String)
            Me.Name = name
        End Sub
        Public ReadOnly Property Name As String Implements ICommandItem.Name
    End Class

    ''' <summary>Refers to the running application, as ArcObjects offers it to code: every AppRef sees the same one.</summary>
    Public Class AppRef
        Implements IApplication, ArcMapUI.IMxApplication
        Private Shared currentToolItem As ICommandItem

        Public ReadOnly Property Document As IDocument Implements IApplication.Document
            Get
                Return ArcMapUI.MapDocument.Current
            End Get
        End Property

        Public Property CurrentTool As ICommandItem Implements IApplication.CurrentTool
            Get
                Return currentToolItem
            End Get
            Set(value As ICommandItem)
                currentToolItem = value
                Console.WriteLine("current tool: {0}", If(value Is Nothing, "none", value.Name))
            End Set
        End Property

        ''' <summary>The editor answers to its CLSID and to its ProgID.</summary>
        Public Function FindExtensionByCLSID(extensionCLSID As esriSystem.IUID) As esriSystem.IExtension Implements IApplication.FindExtensionByCLSID
            ' Only the editor's identifiers are recognised. Every other extension gives Nothing,
            ' where ArcMap would look through all of its loaded extensions.
            Select Case CStr(extensionCLSID.Value).ToUpperInvariant()
                Case "{F8842F20-BB23-11D0-802B-0000F8037368}", "ESRIEDITOR.EDITOR"
                    Return Editor.EditorClass.Current
            End Select
            Return Nothing
        End Function

        Public ReadOnly Property Display As ESRI.ArcGIS.Display.IScreenDisplay Implements ArcMapUI.IMxApplication.Display
            Get
                Return ArcMapUI.MapDocument.Current.Map.ScreenDisplay
            End Get
        End Property
    End Class
End Namespace

Namespace ESRI.ArcGIS.ArcMapUI
    Public Interface IMxApplication
        ReadOnly Property Display As Display.IScreenDisplay
    End Interface

    Public Interface IMxDocument
        ReadOnly Property FocusMap As Carto.IMap
        ReadOnly Property ActiveView As Carto.IActiveView
    End Interface

    ''' <summary>The open map document: one map, its layers and tables, and the command bars with the edit tool.</summary>
    Public Class MapDocument
        Implements IMxDocument, Framework.IDocument, Framework.ICommandBars, IWorkspace, IFeatureWorkspace
        Public Shared Property Current As MapDocument
        Public ReadOnly Map As New Carto.Map()

        Public ReadOnly Property FocusMap As Carto.IMap Implements IMxDocument.FocusMap
            Get
                Return Map
            End Get
        End Property
        Public ReadOnly Property ActiveView As Carto.IActiveView Implements IMxDocument.ActiveView
            Get
                Return Map
            End Get
        End Property
        Public ReadOnly Property CommandBars As Framework.ICommandBars Implements Framework.IDocument.CommandBars
            Get
                Return Me
            End Get
        End Property
        Public Function Find(identifier As Object, noRecurse As Boolean, noCreate As Boolean) As Framework.ICommandItem Implements Framework.ICommandBars.Find
            ' Only the identifier Editor_EditTool is found. Any other command gives Nothing,
            ' unlike ArcMap, which looks up any registered command.
            Return If(CStr(identifier) = "Editor_EditTool", New Framework.CommandItem("Editor_EditTool"), Nothing)
        End Function

        Public Function Layer(name As String) As Carto.FeatureLayer
            Return Map.LayerList.Find(Function(l) String.Equals(l.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Function OpenFeatureClass(name As String) As IFeatureClass Implements IFeatureWorkspace.OpenFeatureClass
            ' The feature class comes from the map layer of that name, not from a geodatabase. A
            ' name with no layer fails with a NullReferenceException rather than the COM error
            ' ArcObjects raises.
            Return Layer(name).FeatureClass
        End Function
    End Class
End Namespace

Namespace ESRI.ArcGIS.Editor
    Public Delegate Sub IEditEvents_OnCreateFeatureEventHandler(obj As IObject)
    Public Delegate Sub IEditEvents_OnChangeFeatureEventHandler(obj As IObject)
    Public Delegate Sub IEditEvents_OnCurrentTaskChangedEventHandler()

    Public Interface IEditEvents_Event
        Event OnCreateFeature As IEditEvents_OnCreateFeatureEventHandler
        Event OnChangeFeature As IEditEvents_OnChangeFeatureEventHandler
        Event OnCurrentTaskChanged As IEditEvents_OnCurrentTaskChangedEventHandler
    End Interface

    Public Interface IEditEvents2_Event
    End Interface

    Public Interface IEditEvents3_Event
    End Interface

    Public Interface IEditEvents4_Event
    End Interface

    Public Interface IEditTask
        ReadOnly Property Name As String
    End Interface

    Public Interface IEditor
        ReadOnly Property CurrentTask As IEditTask
        Sub StartOperation()
        Sub StopOperation(menuText As String)
        Sub AbortOperation()
    End Interface

    Public Interface IEditor2
        Inherits IEditor
    End Interface

    Public Class EditTask
        Implements IEditTask
        Public ReadOnly Property Name As String = "Create New Feature" Implements IEditTask.Name
    End Class

    ''' <summary>The editor extension: an edit session, its operations, its current task and its events.</summary>
    Public Class EditorClass
        Implements IEditor2, IEditEvents_Event, IEditEvents2_Event, IEditEvents3_Event, IEditEvents4_Event, esriSystem.IExtension
        Public Shared Property Current As New EditorClass()
        Public Property Editing As Boolean
        Private ReadOnly createTask As New EditTask()
        Private inOperation As Boolean
        Private ReadOnly undo As New Stack(Of Action)

        Public Event OnCreateFeature As IEditEvents_OnCreateFeatureEventHandler Implements IEditEvents_Event.OnCreateFeature
        Public Event OnChangeFeature As IEditEvents_OnChangeFeatureEventHandler Implements IEditEvents_Event.OnChangeFeature
        Public Event OnCurrentTaskChanged As IEditEvents_OnCurrentTaskChangedEventHandler Implements IEditEvents_Event.OnCurrentTaskChanged

        Public ReadOnly Property Name As String = "Editor" Implements esriSystem.IExtension.Name

        Public ReadOnly Property CurrentTask As IEditTask Implements IEditor.CurrentTask
            Get
                ' The task is fixed, so while editing, the current task is always the create task.
                ' In ArcMap the user can change the current task.
                Return If(Editing, createTask, Nothing)
            End Get
        End Property

        Public Sub StartEditing()
            Editing = True
            RaiseEvent OnCurrentTaskChanged()
        End Sub

        ''' <summary>One operation at a time: starting another before the open one is stopped or aborted fails.</summary>
        Public Sub StartOperation() Implements IEditor.StartOperation
            If Not Editing Then Throw New InvalidOperationException("Not editing")
            If inOperation Then Throw New InvalidOperationException("An edit operation is already open")
            inOperation = True
            undo.Clear()
        End Sub

        Public Sub StopOperation(menuText As String) Implements IEditor.StopOperation
            ' The menu text is ignored and nothing is kept for a later undo. In ArcMap, a stopped
            ' operation goes onto the undo stack under that label.
            inOperation = False
        End Sub

        ''' <summary>Ends the open operation, if any, putting back the values set in it.</summary>
        Public Sub AbortOperation() Implements IEditor.AbortOperation
            While undo.Count > 0
                undo.Pop()()
            End While
            inOperation = False
        End Sub

        ''' <summary>Called as a value is set: inside an operation, keeps how to put the old value back.</summary>
        Public Sub Recording(restore As Action)
            If inOperation Then undo.Push(restore)
        End Sub

        Public Sub RaiseCreate(obj As IObject)
            If Editing Then RaiseEvent OnCreateFeature(obj)
        End Sub

        Public Sub RaiseChange(obj As IObject)
            If Editing Then RaiseEvent OnChangeFeature(obj)
        End Sub
    End Class
End Namespace

Namespace ESRI.ArcGIS.Desktop.AddIns
    Public MustInherit Class Button
        Public Property Enabled As Boolean = True
        Protected Overridable Sub OnClick()
        End Sub
        Protected Overridable Sub OnUpdate()
        End Sub
        Friend Sub Click()
            OnUpdate()
            If Enabled Then OnClick()
        End Sub
    End Class

    Public MustInherit Class Tool
        Public Property Enabled As Boolean = True
        Protected Overridable Sub OnActivate()
        End Sub
        Protected Overridable Sub OnUpdate()
        End Sub
        Protected Overridable Sub OnMouseDown(arg As MouseEventArgs)
        End Sub
        Friend Sub Activate()
            OnUpdate()
            If Enabled Then OnActivate()
        End Sub
        Friend Sub MouseDown(x As Integer, y As Integer)
            OnMouseDown(New MouseEventArgs With {.X = x, .Y = y})
        End Sub

        Public Class MouseEventArgs
            Public Property X As Integer
            Public Property Y As Integer
        End Class
    End Class

    Public MustInherit Class Extension
        Protected Overridable Sub OnStartup()
        End Sub
        Protected Overridable Sub OnShutdown()
        End Sub
        Friend Sub Startup()
            OnStartup()
        End Sub
    End Class
End Namespace
