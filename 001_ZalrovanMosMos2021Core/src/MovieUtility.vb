' Plays the practice movie for a task row. GetMovieFileInfo builds the file name from the test,
' project and task numbers, each padded to two digits. It looks first in the common videos folder,
' then in a fixed folder chain under each ready drive's root. PlayMovie shows an information
' message when no file is found. Otherwise it starts the configured player on the file and blocks
' until the player exits.
Imports System.IO

Public Class MovieUtility

    ''' <summary>
    ''' 動画を再生
    ''' </summary>
    Public Shared Sub PlayMovie(ByVal task As MosDataSet.TaskRow)
        Dim fi As FileInfo = GetMovieFileInfo(task)

        ' Handles the Nothing that GetMovieFileInfo returns when no copy was found in any searched
        ' location.
        If fi Is Nothing OrElse Not fi.Exists Then
            MessageBox.Show(My.Resources.MessageMovieNone,
                            AssemblyUtility.GetApplicationName,
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Information,
                            MessageBoxDefaultButton.Button1)
            Return
        End If

        Dim player As FileInfo = FileUtility.MoviePlayerFileInfo

        Dim psi As New ProcessStartInfo()
        psi.FileName = player.FullName
        ' The path is quoted so the player receives it as one argument even when folder or file
        ' names contain spaces.
        psi.Arguments = ControlChars.Quote & fi.FullName & ControlChars.Quote

        ' WaitForExit blocks the calling thread, so a UI caller stays unresponsive until the
        ' player closes.
        Using p As Process = Process.Start(psi)

            ' 終了を待つ
            p.WaitForExit()
        End Using

    End Sub

    ''' <summary>
    ''' 動画のファイル情報を取得する
    ''' </summary>
    ''' <param name="taskRow">取得対象の小設問DataRow</param>
    ''' <returns>動画のファイル情報</returns>
    Public Shared Function GetMovieFileInfo(taskRow As MosDataSet.TaskRow) As FileInfo
        ' 動画格納フォルダ
        Dim docPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonVideos)
        Dim movieDirectoryName As String = My.Resources.MovieDirectoryName
        Dim systemName As String = AssemblyUtility.GetCourseName
        ' Example: test 1, project 3 and task 12 pass 01, 03 and 12 to the course's file name
        ' format. PadLeft leaves numbers with two or more digits unchanged.
        Dim moviePath As String = Path.Combine(docPath, movieDirectoryName, systemName)

        ' 動画ファイル名の組み立て
        Dim movieFileName As String = String.Format(AssemblyUtility.GetMovieFileNameFormat,
                                                    taskRow.ProjectRow.TestRow.Number.ToString().PadLeft(2, "0"c),
                                                    taskRow.ProjectRow.Number.ToString().PadLeft(2, "0"c),
                                                    taskRow.Number.ToString().PadLeft(2, "0"c))

        ' パスの組み立て
        Dim filePath As String = Path.Combine(moviePath, movieFileName)
        Dim fi As FileInfo = New FileInfo(filePath)

        ' ファイルの存在チェック
        If fi.Exists Then
            Return fi
        Else
            ' Fallback search: each ready drive is checked for the fixed folder chain below, and
            ' any missing level moves on to the next drive.
            For Each drive In My.Computer.FileSystem.Drives
                If Not drive.IsReady Then
                    Continue For
                End If

                Dim win As New DirectoryInfo(Path.Combine(drive.RootDirectory.FullName, "WinRoot"))
                If Not win.Exists Then
                    Continue For
                End If

                Dim users As New DirectoryInfo(Path.Combine(win.FullName, "Users"))
                If Not users.Exists Then
                    Continue For
                End If

                Dim pub As New DirectoryInfo(Path.Combine(users.FullName, "Public"))
                If Not pub.Exists Then
                    Continue For
                End If

                Dim vids As New DirectoryInfo(Path.Combine(pub.FullName, "Videos"))
                If Not vids.Exists Then
                    Continue For
                End If

                Dim movies As New DirectoryInfo(Path.Combine(vids.FullName, "MOS模擬テスト動画"))
                If Not movies.Exists Then
                    Continue For
                End If

                Dim applicationName As String = AssemblyUtility.GetCourseName
                Dim courseDirectory As New DirectoryInfo(Path.Combine(movies.FullName, applicationName))
                If Not courseDirectory.Exists Then
                    Continue For
                End If

                Dim movieFilePath As String = Path.Combine(courseDirectory.FullName, movieFileName)
                Dim movieFile As New FileInfo(movieFilePath)
                If movieFile.Exists() Then
                    Return movieFile
                Else
                    ' The first drive that has the course folder ends the search even when the
                    ' file is absent, so later drives are not tried.
                    Exit For
                End If
            Next
        End If
        ' Reached when neither the common videos folder nor the first matching course folder holds
        ' the file.
        Return Nothing
    End Function
End Class
