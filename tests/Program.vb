''' <summary>
''' Run as "TrayMusic.Tests.exe quit": starts Form1 as the program does, chooses 終了 from its tray
''' menu once it shows, and prints whether the tray icon was still shown when the process ended.
''' </summary>
Module Program
    Sub Main(ByVal args() As String)
        Dim f As New Form1()
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() Console.WriteLine("tray icon shown: " & f.TrayIcon.Visible)
        AddHandler f.Shown, Sub() f.MenuQuit.PerformClick()
        Application.Run(f)
    End Sub
End Module
