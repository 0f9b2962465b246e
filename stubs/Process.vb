' Stand-in for System.Diagnostics.Process.Start(String): Mono's own finds xdg-open and then
' fails without running it, so the address is handed to xdg-open through Visual Basic's Shell;
' xdg-open gives it to the desktop's browser, or to $BROWSER.
Namespace Global.System.Diagnostics

    Friend NotInheritable Class Process

        Public Shared Sub Start(ByVal fileName As String)
            Shell("xdg-open """ & fileName & """")
        End Sub
    End Class
End Namespace
