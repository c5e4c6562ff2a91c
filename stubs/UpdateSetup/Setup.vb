' Stand-in for the program's setup on the update server: it installs nothing and only says which
' version it would install.
Module Setup
    Sub Main()
        Console.WriteLine("SYRINEX-Reporter setup: would install version " & Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString())
    End Sub
End Module
