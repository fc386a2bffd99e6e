' Stand-in for the outside class that restarts Windows, which 003_HideDrive calls after it changed the
' Explorer policy. A restart is a device action: this one restarts nothing, it prints what it was asked
' on standard output.
Public Enum RestartOptions
    Reboot
End Enum

Public Class WindowsController
    Public Shared Sub ExitWindows(ByVal how As RestartOptions, ByVal force As Boolean)
        Console.WriteLine("WindowsController.ExitWindows " & how.ToString() & ", force " & force & ": nothing restarted (stand-in)")
    End Sub
End Class
