' Stand-in for the movie player (FileUtility.MoviePlayerFileInfo: wmplayer.exe in the folder
' "Windows Media Player" under the program files folder), which is not part of this repository. It
' plays nothing and records the file it was asked to play, one a line, in wmplayer.log beside itself.
' The file comes quoted on the command line, as one argument.
Imports System.IO

Module Program

    Sub Main(args As String())
        File.AppendAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "wmplayer.log"), {String.Join(" ", args)})
    End Sub

End Module
