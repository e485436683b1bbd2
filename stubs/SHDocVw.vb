' Stand-in for Internet Explorer (COM, ProgId InternetExplorer.Application), a browser that this
' machine does not have: Navigate writes the address it was given to standard output.
Namespace SHDocVw

    <System.Runtime.InteropServices.ProgId("InternetExplorer.Application")>
    Public Class InternetExplorer
        Public Property Visible As Boolean
        Public ReadOnly Property HWND As Integer = 0

        Public Sub Navigate(URL As String)
            Console.WriteLine(URL)
        End Sub
    End Class

End Namespace
