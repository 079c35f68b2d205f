' Stand-in for Internet Explorer (SHDocVw.InternetExplorer), which Buy Now drives through COM and
' which is not on this machine. Navigate keeps the address as LocationURL and writes one line
' naming it to standard output; it opens nothing.
Namespace SHDocVw

    Public Class InternetExplorer

        Public Property Silent As Boolean
        Public Property Visible As Boolean
        Public Property LocationURL As String = ""

        Public Sub Navigate(ByVal URL As String)
            LocationURL = URL
            System.Console.WriteLine("InternetExplorer stand-in: navigate to " & URL)
        End Sub

    End Class

End Namespace
