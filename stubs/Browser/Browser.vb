' STAND-IN for the desktop's browser under Mono. Mono 6.8 (Debian's) hands an address that
' Process.Start gets to no browser: its fallback to xdg-open is compiled out, and it starts only a
' program that stands at the address's own path, such as "http:/host/page?query" under the working
' directory. A copy of this program placed there records the address it stands for in browser.log.
Module Browser
    Sub Main()
        Dim path As String = Reflection.Assembly.GetEntryAssembly().Location
        IO.File.WriteAllText("browser.log", "http://" & path.Substring(path.IndexOf("/http:/") + 7))
    End Sub
End Module
