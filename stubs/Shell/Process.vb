' Stand-in for the Windows shell's opening of a document with the program for its type (Mono's shell execute here
' refuses to open a file that is not executable): Start hands the file to xdg-open, which opens it with the system's
' program for it. Compiled into TalriRia, where it shadows the framework's Process.
Namespace Global.System.Diagnostics

    Friend NotInheritable Class Process

        Public Shared Sub Start(fileName As String)
            Dim info As New ProcessStartInfo("xdg-open", """" & fileName & """") With {.UseShellExecute = False}
            GetType(ProcessStartInfo).Assembly.GetType("System.Diagnostics.Process").GetMethod("Start", {GetType(ProcessStartInfo)}).Invoke(Nothing, {info})
        End Sub
    End Class
End Namespace
