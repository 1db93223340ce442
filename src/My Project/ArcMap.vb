Namespace My

    ''' <summary>
    ''' The running ArcMap as the add-in reaches it: the application through an AppRef, its document, and
    ''' its editor.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module ArcMap

        Friend ReadOnly Property Application() As Global.ESRI.ArcGIS.Framework.IApplication
            Get
                Return New Global.ESRI.ArcGIS.Framework.AppRef()
            End Get
        End Property

        Friend ReadOnly Property Document() As Global.ESRI.ArcGIS.ArcMapUI.IMxDocument
            Get
                Return CType(Application.Document, Global.ESRI.ArcGIS.ArcMapUI.IMxDocument)
            End Get
        End Property

        Friend ReadOnly Property Editor() As Global.ESRI.ArcGIS.Editor.IEditor
            Get
                Return CodingTools.GetEditorFromArcMap(Application)
            End Get
        End Property
    End Module
End Namespace
