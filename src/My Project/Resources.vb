Namespace My.Resources

    ''' <summary>
    ''' The project's resources, embedded in the assembly.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        ''' <summary>
        ''' A blank 24x24 placeholder for the warning icon.
        ''' </summary>
        Friend ReadOnly Property warning2_24x24() As Global.System.Drawing.Bitmap
            Get
                Return New Global.System.Drawing.Bitmap(Global.System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("TalriRia.warning2_24x24.png"))
            End Get
        End Property
    End Module
End Namespace
