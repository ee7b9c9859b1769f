' Stand-in for the updater program (Zalrovan.Mos.UpdateManager.exe beside the program), which is
' not part of this repository. UpdateManager.Update starts it with the newest version and then the
' file name of each listed update; it installs nothing and records what it was asked to install,
' one argument a line, in Zalrovan.Mos.UpdateManager.log beside itself.
Imports System.IO

Module Program

    Sub Main(args As String())
        File.AppendAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Zalrovan.Mos.UpdateManager.log"), args)
    End Sub

End Module
