' Stand-in for the program's updater (embedded as the resource tkup, written as upp.exe): waits for
' the program to end, puts the downloaded TK_Up.ttk in place of Traviankit.exe and starts it again.
Imports System.Diagnostics
Imports System.IO

Module Updater
    Sub Main()
        Do While Process.GetProcessesByName("Traviankit").Length > 0
            Threading.Thread.Sleep(200)
        Loop
        File.Copy("TK_Up.ttk", "Traviankit.exe", True)
        File.Delete("TK_Up.ttk")
        Process.Start("Traviankit.exe")
    End Sub
End Module
