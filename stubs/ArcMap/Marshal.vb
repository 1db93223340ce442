' Stand-in for the COM release of ArcObjects' objects (ArcMap cannot be had here): the stand-in's features and
' cursors are managed objects that hold no COM reference, so releasing one leaves no reference behind. Compiled into
' TalriRia, where it shadows the framework's Marshal, which refuses objects that are not COM objects.
Namespace Global.System.Runtime.InteropServices

    Friend NotInheritable Class Marshal

        ''' <summary>Returns the references left on the object: none.</summary>
        Public Shared Function ReleaseComObject(o As Object) As Integer
            If o Is Nothing Then Throw New ArgumentNullException("o")
            Return 0
        End Function
    End Class
End Namespace
