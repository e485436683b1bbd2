' Stand-in for the Windows shell (COM, ProgId Shell.Application), which this machine does not
' have: ShellExecute writes the target it was given to standard output.
Namespace Shell32

    <System.Runtime.InteropServices.ProgId("Shell.Application")>
    Public Class Shell
        Public Sub ShellExecute(File As String)
            Console.WriteLine(File)
        End Sub
    End Class

End Namespace
