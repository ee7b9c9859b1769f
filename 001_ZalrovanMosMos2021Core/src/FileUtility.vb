Imports System.IO

''' <summary>
''' ファイルとフォルダのユーティリティクラス
''' </summary>
''' <remarks>
''' Content shipped with the program lies in the Content folder beside it: the data set
''' (MosDataSet.xml), the page transforms (MarkResult.xslt, Instruction.xslt) and the workbooks of
''' each project, named by test, project and task number: "1-2.xlsx" is the start workbook of
''' project 2 of test 1, "1-2-3_Answer.xlsx" the answer of its task 3 (Practice mode; where a task has none, the
''' project's) and "1-2_Answer.xlsx" the answer of the whole project (Real mode). What the program writes lies
''' under the user's local application data, in a folder named after the program.
''' </remarks>
Public Class FileUtility

    Private Const ContentDirectoryName As String = "Content"
    Private Const ResultDataFileName As String = "MosResult.dat"

    Private Shared ReadOnly Property ContentDirectory As String
        Get
            Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ContentDirectoryName)
        End Get
    End Property

    Private Shared ReadOnly Property ApplicationDataPath As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), Application.ProductName)
        End Get
    End Property

    ''' <summary>
    ''' 作業フォルダ。プロジェクトのブックはここにコピーされ、ここに保存されます。
    ''' </summary>
    Public Shared ReadOnly Property WorkPath As DirectoryInfo
        Get
            Return Directory.CreateDirectory(Path.Combine(ApplicationDataPath, "Work"))
        End Get
    End Property

    ''' <summary>
    ''' 既定の結果保存フォルダ
    ''' </summary>
    Public Shared ReadOnly Property DataPath As DirectoryInfo
        Get
            Return Directory.CreateDirectory(Path.Combine(ApplicationDataPath, "Data"))
        End Get
    End Property

    ''' <summary>
    ''' 動画プレーヤー
    ''' </summary>
    Public Shared ReadOnly Property MoviePlayerFileInfo As FileInfo
        Get
            Return New FileInfo(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles), "Windows Media Player", "wmplayer.exe"))
        End Get
    End Property

    ''' <summary>
    ''' プログラムと共に配布されるファイル
    ''' </summary>
    Public Shared Function GetSourceFileInfo(name As String) As FileInfo
        Return New FileInfo(Path.Combine(ContentDirectory, name))
    End Function

    ''' <summary>
    ''' プロジェクトの開始時のブック
    ''' </summary>
    Public Shared Function GetProjectFileInfo(project As MosDataSet.ProjectRow) As FileInfo
        Return GetWorkbookFileInfo(String.Format("{0}-{1}", project.TestRow.Number, project.Number))
    End Function

    ''' <summary>
    ''' プロジェクトの追加のファイル (問題で取り込む CSV など): 「1-2_中央町注文数.csv」のようにプロジェクトの名前で始まる、正解のブック以外のファイル
    ''' </summary>
    Public Shared Function GetProjectExtraFileInfos(project As MosDataSet.ProjectRow) As IEnumerable(Of FileInfo)
        Return New DirectoryInfo(ContentDirectory).GetFiles(String.Format("{0}-{1}_*", project.TestRow.Number, project.Number)).Where(Function(f) Not f.Name Like "*_Answer.*")
    End Function

    ''' <summary>
    ''' 練習モードで問題の採点に使う正解のブック。問題に専用のブックがなければプロジェクトの正解のブックです。
    ''' </summary>
    Public Shared Function GetAnswerFileInfo(task As MosDataSet.TaskRow) As FileInfo
        Return If(GetWorkbookFileInfo(String.Format("{0}-{1}-{2}_Answer", task.ProjectRow.TestRow.Number, task.ProjectRow.Number, task.Number)),
                  GetLastAnswerFileInfo(task))
    End Function

    ''' <summary>
    ''' 本番モードで採点に使う、プロジェクトのすべての問題を終えた正解のブック
    ''' </summary>
    Public Shared Function GetLastAnswerFileInfo(task As MosDataSet.TaskRow) As FileInfo
        Return GetWorkbookFileInfo(String.Format("{0}-{1}_Answer", task.ProjectRow.TestRow.Number, task.ProjectRow.Number))
    End Function

    ''' <summary>
    ''' The extension is the one the content carries, so the same names serve every Office
    ''' application. Nothing when no such workbook is shipped.
    ''' </summary>
    Private Shared Function GetWorkbookFileInfo(baseName As String) As FileInfo
        Return New DirectoryInfo(ContentDirectory).GetFiles(baseName & ".*").FirstOrDefault()
    End Function

    ''' <summary>
    ''' 採点結果ページの出力先
    ''' </summary>
    Public Shared Function GetMarkResultFileInfo() As FileInfo
        Return New FileInfo(Path.Combine(WorkPath.FullName, "MarkResult.html"))
    End Function

    ''' <summary>
    ''' プロジェクトの問題文ページの出力先
    ''' </summary>
    Public Shared Function GetInstructionFileInfo(project As MosDataSet.ProjectRow) As FileInfo
        Return New FileInfo(Path.Combine(WorkPath.FullName, String.Format("Instruction{0}-{1}.html", project.TestRow.Number, project.Number)))
    End Function

    ''' <summary>
    ''' 結果データのファイル
    ''' </summary>
    Public Shared Function GetResultDataFileInfo() As FileInfo
        Return New FileInfo(Path.Combine(SettingUtility.Instance.ResultDatSavePath, ResultDataFileName))
    End Function

    ''' <summary>
    ''' Office の UI 設定（Excel.officeUI など）のフォルダ
    ''' </summary>
    Public Shared Function GetOfficeUiSettingsDirectory() As DirectoryInfo
        Return New DirectoryInfo(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Microsoft", "Office"))
    End Function

    Public Shared Function GetCurrentVersion() As String
        Return FileVersionInfo.GetVersionInfo(Application.ExecutablePath).FileVersion
    End Function

    ''' <summary>
    ''' 読み取り専用のファイルも削除します。
    ''' </summary>
    Public Shared Sub DeleteFile(file As FileInfo)
        file.IsReadOnly = False
        file.Delete()
    End Sub

    ''' <summary>
    ''' 結果データを移動します。移動先に結果データがあれば置き換えます。
    ''' </summary>
    Public Shared Sub MoveResultData(source As DirectoryInfo, destination As DirectoryInfo)
        Dim sourceFile As New FileInfo(Path.Combine(source.FullName, ResultDataFileName))
        Dim destinationFile As New FileInfo(Path.Combine(destination.FullName, ResultDataFileName))
        If Not sourceFile.Exists OrElse sourceFile.FullName = destinationFile.FullName Then Return
        destination.Create()
        If destinationFile.Exists Then DeleteFile(destinationFile)
        sourceFile.MoveTo(destinationFile.FullName)
    End Sub

    ''' <summary>
    ''' 管理者権限でプログラムを起動します。利用者が昇格を拒んだ時は何もしません。
    ''' </summary>
    Public Shared Sub RunElevated(fileName As String, arguments As String, parentForm As Form, waitForExit As Boolean)
        Dim psi As New ProcessStartInfo(fileName, arguments) With {.UseShellExecute = True, .Verb = "runas", .ErrorDialog = True}
        If parentForm IsNot Nothing Then psi.ErrorDialogParentHandle = parentForm.Handle
        Try
            Dim p = Process.Start(psi)
            If waitForExit Then p.WaitForExit()
        Catch ex As System.ComponentModel.Win32Exception
            LogUtility.WriteException(ex, TraceEventType.Warning, "RunElevated")
        End Try
    End Sub

End Class
