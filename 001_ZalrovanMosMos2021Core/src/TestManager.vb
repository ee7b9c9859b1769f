Imports System.IO

''' <summary>
''' 試験の進行を管理します。ただ一つのインスタンスを Instance で共有します。
''' It opens each project's workbook from the work folder in the Office application beside the command bar, answers
''' the bar's commands, grades the saved workbooks and keeps the results. The end of a test raises TestEnded.
''' </summary>
Public Class TestManager

    ''' <summary>
    ''' The one instance is Instance, so the command bar, the timer and the worker lists outlive
    ''' each test and are reused by the next one.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Shared ReadOnly Property Instance As TestManager = New TestManager()

    ''' <summary>
    ''' The one command bar, hidden between tests: it never closes, and under Mono disposing its browser would
    ''' leave the other browsers without an engine.
    ''' </summary>
    Private WithEvents _commandForm As CommandForm
    ''' <summary>本番モードの残り時間を 1 秒ごとに減らします。</summary>
    Private WithEvents _timer As New Timer With {.Interval = 1000}
    ''' <summary>
    ''' Set from the real-mode time limit when a real test starts, then lowered by one second on
    ''' each Tick; the test is graded once it reaches zero.
    ''' </summary>
    Private _remainingTime As TimeSpan
    ''' <summary>
    ''' Set by the pause button. While it is True, StartTimer does nothing, so reset, next project
    ''' and the review page leave a paused test paused. StartTest clears it.
    ''' </summary>
    Private _isPausing As Boolean
    ''' <summary>最小化していないコマンドバーの高さ</summary>
    Private _barHeight As Integer
    ''' <summary>試験中に設定を変えたワーカー。試験の終わりに設定を戻します。</summary>
    Private ReadOnly _settingsWorkers As New List(Of AbstractSettingsWorker)
    ''' <summary>
    ''' Startup workers applied to the application that is open now. CloseProject rolls them back
    ''' and clears the list, so they last for one opened project.
    ''' </summary>
    Private ReadOnly _startupWorkers As New List(Of AbstractStartupWorker)

    ''' <summary>
    ''' デバッグ実行で、採点する作業ファイルが与えられているかどうか。
    ''' </summary>
    Public Property HasDebugFile As Boolean

    ''' <summary>
    ''' デバッグ実行で採点する作業ファイル。Nothing のときは既定のファイルを採点します。
    ''' </summary>
    Public Property DebugFilePath As FileInfo

    ''' <summary>
    ''' 実施中の試験内容。
    ''' </summary>
    Public Property CurrentTestContent As ITestContent

    ''' <summary>
    ''' コースの試験科目。既定は Excel です。
    ''' </summary>
    Public Property CourseApplication As CourseApplication

    ''' <summary>
    ''' 本番モードでレビューページへのリンクを出すかどうか。レビューページを一度開いた後は出します。
    ''' </summary>
    Public Property IsEnabledPreviewPageButton As Boolean

    ''' <summary>
    ''' 試験が終わった時に起きます。testResultId は保存した試験結果、結果がなければ 0 です。
    ''' </summary>
    Public Event TestEnded(sender As Object, testResultId As Integer)

    ''' <summary>
    ''' メイン画面で選ばれた試験を始めます。A practice content of a whole test practises its tasks in project and task
    ''' order; a real content starts again from its first project, every project from its start workbook.
    ''' </summary>
    Public Sub StartTest(content As ITestContent)
        Dim practice = TryCast(content, PracticeTestContent)
        ' A practice content with no task list stands for a whole test. It is rebuilt with every
        ' task of that test, sorted by project number and then task number; tasks 2-1, 1-2 and 1-1
        ' become 1-1, 1-2, 2-1.
        If practice IsNot Nothing AndAlso practice.Tasks Is Nothing Then
            content = New PracticeTestContent(practice.DataSource, practice.DataSource.Task.Where(Function(t) t.ProjectRow.TestId = practice.TestId).
                                              OrderBy(Function(t) t.ProjectRow.Number).ThenBy(Function(t) t.Number).ToList())
        End If
        ' Set first, because CurrentOfficeManager, OpenTask and OpenProject all read
        ' CurrentTestContent.
        CurrentTestContent = content
        IsEnabledPreviewPageButton = False
        _isPausing = False
        ' The course application's settings worker goes first. UseSettingsWorker keeps one worker
        ' per type, so each backup holds the settings from before this test changed them.
        UseSettingsWorker(If(CourseApplication = CourseApplication.Mos2021Excel, New ExcelSettingsWorker(), CType(New WordSettingsWorker(), AbstractSettingsWorker)))
        ' The command bar is made on the first test and only hidden later. Its height at creation
        ' is the full bar height that Tile uses.
        If _commandForm Is Nothing Then
            _commandForm = New CommandForm() With {.CourseName = AssemblyUtility.GetCourseName()}
            _barHeight = _commandForm.Height
        End If
        _commandForm.TestContent = content
        _commandForm.TestMode = content.TestMode

        Dim real = TryCast(content, RealTestContent)
        If real Is Nothing Then
            ' A practice content opens its current task from a fresh copy of the start workbook.
            OpenTask()
        Else
            ' A real test restarts at the first project with no task selected.
            real.CurrentProjectIndex = 0
            real.CurrentTask = Nothing
            For Each project In real.Projects
                ' Each project's start workbook overwrites its work file, so nothing from an
                ' earlier attempt is left over.
                FileUtility.GetProjectFileInfo(project).CopyTo(GetWorkFileInfo(project).FullName, True)
            Next
            ' Clears the task statuses that a previous run of this content left behind.
            For Each status In real.TaskStatuses.Values
                status.Clear()
            Next
            ' The limit is in minutes; 50 gives 00:50:00, which the bar shows before the first
            ' tick.
            _remainingTime = TimeSpan.FromMinutes(AssemblyUtility.GetRealModeTimeLimit())
            _commandForm.RequiredTime = _remainingTime
            OpenProject(real.CurrentProject, real.CurrentProject.GetTaskRows())
            ' Called after the first project is open; StartTimer only runs the clock in real mode
            ' while not paused.
            StartTimer()
        End If
        _commandForm.Show()
        ' Tile runs after Show, because it finds the screen through the form.
        Tile(_commandForm, _barHeight, CurrentOfficeManager)
        _commandForm.ShowFront()
    End Sub

    ''' <summary>
    ''' 本番モードの時計を進めます。一時停止中は止めたままです。
    ''' </summary>
    Public Sub StartTimer()
        ' Guards every caller: with no test, in practice mode, or while paused the clock stays
        ' stopped.
        If CurrentTestContent IsNot Nothing AndAlso CurrentTestContent.TestMode = TestMode.Real AndAlso Not _isPausing Then _timer.Start()
    End Sub

    Public Sub StopTimer()
        _timer.Stop()
    End Sub

    ''' <summary>
    ''' Office アプリケーションがダイアログを開いている間やセルの編集中はブックを保存できないので、利用者に知らせて
    ''' False を返します。isSilent が True の時は知らせません。
    ''' </summary>
    Public Function CheckOfficeApplicationDialog(isSilent As Boolean) As Boolean
        Dim manager = CurrentOfficeManager
        ' True only when the application shows no modal window and also reports that it can
        ' verify.
        If Not manager.HasModalWindow() AndAlso manager.CanVerify Then Return True
        If Not isSilent Then
            MessageBox.Show("Excel のダイアログを閉じるか、セルの編集を終えてから操作してください。", AssemblyUtility.GetApplicationName(Nothing), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        Return False
    End Function

    ''' <summary>
    ''' 練習中の問題のブックを保存し、その問題の正解のブックと比べて採点します。
    ''' </summary>
    Public Function MarkResult() As Boolean
        ' Only valid during a practice test. SaveProject runs first so the verifier reads the
        ' workbook as it is now on disk.
        Dim content As PracticeTestContent = CurrentTestContent
        SaveProject()
        ' The verifier is chosen per task and gets the work file and the sub file list that
        ' OpenProject reset.
        Return VerifierFactory.GetVerifier(content.CurrentTask).isSuccess(content.CurrentTask, content.CurrentFile, content.CurrentSubFiles, TestMode.Practice)
    End Function

    ''' <summary>
    ''' 本番の試験を終えます。Every task of every project is graded against the project's last answer file, and the
    ''' score, FullPoint shared out over the tasks right, is saved with the pass mark's verdict.
    ''' </summary>
    Public Sub FinishRealTest()
        Dim content As RealTestContent = CurrentTestContent
        ' Save comes before CloseProject, because CloseProject quits the application without
        ' saving.
        SaveProject()
        CloseProject()
        ' Grades every task of every project against its project's saved work file, with no sub
        ' files. The dictionary is keyed by task row so each task result row can look up its
        ' verdict.
        Dim results = content.Projects.SelectMany(Function(p) p.GetTaskRows()).ToDictionary(
            Function(t) t, Function(t) VerifierFactory.GetVerifier(t).isSuccess(t, GetWorkFileInfo(t.ProjectRow), New List(Of FileInfo), TestMode.Real))

        Dim ds = content.DataSource
        Dim testResult = ds.TestResult.NewTestResultRow()
        testResult.TestId = content.TestId
        ' "/" divides as Double and CInt rounds to the nearest integer. With FullPoint 1000, 35
        ' tasks and 28 right, 1000 × 28 / 35 = 800.
        testResult.Point = CInt(AssemblyUtility.GetFullPoint() * Enumerable.Count(results.Values, Function(r) r) / results.Count)
        ' With a pass mark of 700, 800 ≥ 700 gives a pass.
        testResult.IsSuccess = testResult.Point >= AssemblyUtility.GetSuccessPoint()
        ds.TestResult.AddTestResultRow(testResult)
        ' One project result row per project and one task result row per task, each linked to the
        ' test result's Id.
        For Each project In content.Projects
            Dim projectResult = ds.ProjectResult.NewProjectResultRow()
            projectResult.TestResultId = testResult.Id
            projectResult.ProjectId = project.Id
            ds.ProjectResult.AddProjectResultRow(projectResult)
            For Each task In project.GetTaskRows()
                Dim taskResult = ds.TaskResult.NewTaskResultRow()
                taskResult.TaskId = task.Id
                taskResult.ProjectResultId = projectResult.Id
                taskResult.TestResultId = testResult.Id
                taskResult.IsSuccess = results(task)
                ds.TaskResult.AddTaskResultRow(taskResult)
            Next
        Next
        ' Written out before EndTest, which passes the new Id on to TestEnded listeners.
        DataSetUtility.WriteResultData(ds)
        EndTest(testResult.Id)
    End Sub

    ''' <summary>
    ''' 作業中に変えた設定を利用者の設定に戻します。試験の終わりと、プログラムの終了時に呼びます。
    ''' </summary>
    Public Sub RestoreSettings()
        ' Each worker puts back the user's backup and then deletes it. Clearing the list lets the
        ' next test back up afresh.
        For Each worker In _settingsWorkers
            worker.RestoreSettings(AbstractSettingsWorker.RestoreMode.User)
            worker.RemoveBackupSettings(AbstractSettingsWorker.RestoreMode.User)
        Next
        _settingsWorkers.Clear()
    End Sub

    ''' <summary>
    ''' 結果画面の問題ボタン: その問題だけの練習、解答手順、動画解答。
    ''' </summary>
    Public Sub ReportPanel_TaskButtonClicked(sender As Object, e As TaskButtonClickEventArgs)
        Select Case e.ClickType
            Case TaskButtonClickType.Retry
                ' The sender is the result panel. Its data source feeds a practice of just the
                ' clicked task.
                StartTest(New PracticeTestContent(CType(sender, ReportPanel).DataSource, e.Task))
            Case TaskButtonClickType.ViewAnswer
                AnswerForm.Instance.DataSource = e.Task
                AnswerForm.Instance.ShowDialog()
            Case TaskButtonClickType.ViewMovie
                MovieUtility.PlayMovie(e.Task)
        End Select
    End Sub

    ''' <summary>
    ''' 結果画面の確認ボタン: そのプロジェクトの保存したブックを開き、採点結果を横に並べて表示します。
    ''' </summary>
    Public Sub ReportPanel_ConfirmButtonClicked(sender As Object, e As ReportPanel.ConfirmButtonClickedEventArgs)
        ' Looks up the project of the chosen project result. Its work file is the workbook saved
        ' at the end of the test.
        Dim file = GetWorkFileInfo(CType(sender, ReportPanel).DataSource.ProjectResult.FindById(e.ProjectResultId).ProjectRow)
        Dim manager = OfficeManagerFactory.GetManagerByFileName(file.Name)
        manager.Open(file.FullName)
        manager.Visible = True
        Dim form As New ResultImagesForm With {.OfficeManager = manager}
        ' When the form closes, the workbook is closed without saving, so viewing it leaves it
        ' unchanged.
        AddHandler form.FormClosed, Sub() manager.Quit(True)
        form.MainImagesWebBrowser.Navigate(FileUtility.GetMarkResultFileInfo().FullName)
        form.Show()
        ' The result form sits at the bottom at its own height, with the workbook above it.
        Tile(form, form.Height, manager)
    End Sub

    Private ReadOnly Property CurrentOfficeManager As AbstractOfficeManager
        Get
            ' The manager is picked by the current file's name, so a .docx file gets Word and a
            ' workbook gets Excel. CurrentFile must be set before this is read.
            Return OfficeManagerFactory.GetManagerByFileName(CurrentTestContent.CurrentFile.Name)
        End Get
    End Property

    ''' <summary>
    ''' プロジェクトの作業ファイル: 開始時のブックを写した、作業フォルダの同じ名前のファイル
    ''' </summary>
    Private Shared Function GetWorkFileInfo(project As MosDataSet.ProjectRow) As FileInfo
        ' The work file keeps the start file's name but lives in the work folder; a start file
        ' named P1.xlsx becomes WorkPath\P1.xlsx.
        Return New FileInfo(Path.Combine(FileUtility.WorkPath.FullName, FileUtility.GetProjectFileInfo(project).Name))
    End Function

    ''' <summary>
    ''' 練習する問題のプロジェクトを開始時のブックから開きます。
    ''' </summary>
    Private Sub OpenTask()
        Dim content As PracticeTestContent = CurrentTestContent
        Dim project = content.CurrentTask.ProjectRow
        ' Copies the start workbook again on every call, so each task, including one after reset,
        ' starts fresh.
        FileUtility.GetProjectFileInfo(project).CopyTo(GetWorkFileInfo(project).FullName, True)
        ' Only the current task is passed, so only that task's task-level workers are used.
        OpenProject(project, {content.CurrentTask})
        _commandForm.TaskIndex = content.CurrentTaskIndex
        _commandForm.TaskCount = content.Tasks.Count
    End Sub

    ''' <summary>
    ''' プロジェクトの作業ファイルを開き、その問題文をコマンドバーに表示します。The settings workers of the test and of
    ''' the tasks back up and change their settings first (once a test); the startup workers then set up the opened
    ''' application. A real test reopens a project with the application's settings it was left with. The project's extra
    ''' files (a CSV file that a task imports) are copied to the Documents folder, where its tasks look for them.
    ''' </summary>
    Private Sub OpenProject(project As MosDataSet.ProjectRow, tasks As IEnumerable(Of MosDataSet.TaskRow))
        Dim content = CurrentTestContent
        ' For test 3, project 2 and tasks 1 and 4 the names are "3", "3_2_1" and "3_2_4": the
        ' test-level name first, then one per task.
        Dim names = {String.Format("{0}", project.TestRow.Number)}.Concat(tasks.Select(Function(t) String.Format("{0}_{1}_{2}", project.TestRow.Number, project.Number, t.Number))).ToList()
        ' A worker already used in this test, or a name with no worker, is skipped by
        ' UseSettingsWorker.
        names.ForEach(Sub(n) UseSettingsWorker(AssemblyUtility.GetSettingsWorker("SettingsWorker" & n)))

        ' Set before CurrentOfficeManager is read, since that picks the manager by this file's
        ' name.
        content.CurrentFile = GetWorkFileInfo(project)
        For Each extra In FileUtility.GetProjectExtraFileInfos(project)
            ' The name is cut after its first underscore, so "2_data.csv" becomes "data.csv". A
            ' name with no underscore gives IndexOf −1 + 1 = 0 and is kept whole. An existing file
            ' is overwritten.
            extra.CopyTo(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), extra.Name.Substring(extra.Name.IndexOf("_"c) + 1)), True)
        Next
        content.CurrentSubFiles = New List(Of FileInfo)
        Dim manager = CurrentOfficeManager
        Dim real = TryCast(content, RealTestContent)
        ' A real test hands over the application status saved for this project; practice passes
        ' Nothing.
        manager.Open(content.CurrentFile.FullName, If(real Is Nothing, Nothing, real.LastStatuses(project)))
        manager.Visible = True
        ' Startup workers are made after Open, because each one is built for the opened manager.
        For Each name In names
            Dim worker = AssemblyUtility.GetStartupWorker("StartupWorker" & name, manager)
            If worker Is Nothing Then Continue For
            worker.InitializeStartup()
            _startupWorkers.Add(worker)
        Next

        Dim page = FileUtility.GetInstructionFileInfo(project)
        ' The instruction page is built from a data set holding only this project, using the
        ' instruction base format.
        Using ds = DataSetUtility.NewProjectDataSet(content.DataSource, project.Id)
            DataSetUtility.OutputHtmlFile(ds, FileUtility.GetSourceFileInfo(AssemblyUtility.GetInstructionBaseFormat()), page)
        End Using
        _commandForm.Project = project
        _commandForm.NavigationUrl = page.FullName
    End Sub

    ''' <summary>
    ''' Backs up and changes the settings of a worker not yet used in this test. Nothing does nothing.
    ''' </summary>
    Private Sub UseSettingsWorker(worker As AbstractSettingsWorker)
        ' Types are compared, so at most one worker of each class is active in a test.
        If worker Is Nothing OrElse _settingsWorkers.Any(Function(w) w.GetType() Is worker.GetType()) Then Return
        ' The backup comes before RemoveSettings so that RestoreSettings can undo the change.
        worker.BackupSettings(AbstractSettingsWorker.RestoreMode.User)
        worker.RemoveSettings()
        _settingsWorkers.Add(worker)
    End Sub

    Private Sub SaveProject()
        Dim content = CurrentTestContent
        CurrentOfficeManager.Save(content.CurrentFile.FullName)
        Dim real = TryCast(content, RealTestContent)
        ' In a real test the application status is recorded right after saving, and OpenProject
        ' reapplies it when this project is opened again.
        If real IsNot Nothing Then real.LastStatuses(real.CurrentProject) = CurrentOfficeManager.LastStatus
    End Sub

    ''' <summary>
    ''' Undoes the startup workers and quits the application without saving: what is to be kept is saved before.
    ''' </summary>
    Private Sub CloseProject()
        ' Rollbacks run while the application is still open, before Quit.
        _startupWorkers.ForEach(Sub(w) w.RollbackStartup())
        _startupWorkers.Clear()
        CurrentOfficeManager.Quit(True)
    End Sub

    Private Sub EndTest(testResultId As Integer)
        ' The clock stops first so no Tick fires while the test is torn down. CloseProject needs
        ' CurrentTestContent to find the manager, so it runs before the content is cleared.
        StopTimer()
        CloseProject()
        RestoreSettings()
        CurrentTestContent = Nothing
        ' Only hidden, so the bar can be reused by the next test.
        _commandForm.Hide()
        RaiseEvent TestEnded(Me, testResultId)
    End Sub

    ''' <summary>
    ''' コマンドバーなどを画面の下端に幅いっぱいに置き、その上に Office のウィンドウを並べます。Office measures in points.
    ''' </summary>
    Private Sub Tile(tileForm As ITileForm, height As Integer, manager As AbstractOfficeManager)
        Dim form = CType(tileForm, Form)
        Dim area = Screen.FromControl(form).WorkingArea
        form.SetBounds(area.Left, area.Bottom - height, area.Width, height)
        ' At 96 dpi there are 72 / 96 = 0.75 points per pixel, so a width of 1920 px becomes 1440
        ' points.
        Dim pointsPerPixel As Single
        Using g = form.CreateGraphics()
            pointsPerPixel = 72 / g.DpiY
        End Using
        ' Set to Normal before the bounds are set, so the window isn't left maximized or minimized
        ' over the bar.
        manager.WindowState = FormWindowState.Normal
        manager.Left = CInt(area.Left * pointsPerPixel)
        manager.Top = CInt(area.Top * pointsPerPixel)
        manager.Width = CInt(area.Width * pointsPerPixel)
        ' The application fills the area above the bar: 1040 px minus a 200 px bar leaves 840 px,
        ' which is 630 points at 96 dpi.
        manager.Height = CInt((area.Height - height) * pointsPerPixel)
    End Sub

    Private Sub CommandForm_TileClicked(sender As Object, e As EventArgs, isMinimized As Boolean) Handles _commandForm.TileClicked
        ' When minimized, the bar keeps only the strip above its browser, so the browser's Top is
        ' the minimized height.
        Dim minimizedHeight = _commandForm.IntstructionsWebBrowser.Top
        ' Stores the full height only while the bar isn't minimized, so un-minimizing returns to
        ' the last full height.
        If _commandForm.Height > minimizedHeight Then _barHeight = _commandForm.Height
        Tile(_commandForm, If(isMinimized, minimizedHeight, _barHeight), CurrentOfficeManager)
        _commandForm.ShowFront()
    End Sub

    Private Sub CommandForm_ResetClicked(sender As Object, e As EventArgs) Handles _commandForm.ResetClicked
        ' Reset throws away the work: the application closes without saving and the start workbook
        ' is copied back.
        CloseProject()
        Dim real = TryCast(CurrentTestContent, RealTestContent)
        If real Is Nothing Then
            OpenTask()
        Else
            ' Keeps the current project but overwrites its work file with the start workbook.
            FileUtility.GetProjectFileInfo(real.CurrentProject).CopyTo(real.CurrentFile.FullName, True)
            OpenProject(real.CurrentProject, real.CurrentProject.GetTaskRows())
        End If
        Tile(_commandForm, _barHeight, CurrentOfficeManager)
        StartTimer()
    End Sub

    Private Sub CommandForm_PauseTestClicked(sender As Object, e As CommandForm.PauseTestClickedEventArgs) Handles _commandForm.PauseTestClicked
        ' The state is stored so that later StartTimer calls from other commands respect the
        ' pause.
        _isPausing = e.IsPause
        If _isPausing Then StopTimer() Else StartTimer()
    End Sub

    Private Sub CommandForm_AbortTestClicked(sender As Object, e As EventArgs) Handles _commandForm.AbortTestClicked
        ' 0 means no result was saved.
        EndTest(0)
    End Sub

    ''' <summary>
    ''' 採点して正誤を伝え、次の問題に進みます。The last task ends the practice.
    ''' </summary>
    Private Sub CommandForm_MarkResultClicked(sender As Object, e As EventArgs) Handles _commandForm.MarkResultClicked
        ' Held in a local because EndTest clears CurrentTestContent.
        Dim content As PracticeTestContent = CurrentTestContent
        MessageBox.Show(If(MarkResult(), "正解です。", "不正解です。"), AssemblyUtility.GetApplicationName(Nothing), MessageBoxButtons.OK, MessageBoxIcon.Information)
        If content.CurrentIsLastTask Then
            EndTest(0)
            Return
        End If
        CloseProject()
        ' Moves to the next task in order; OpenTask then opens it from its start workbook.
        content.CurrentTaskId = content.Tasks(content.CurrentTaskIndex + 1).Id
        OpenTask()
        Tile(_commandForm, _barHeight, CurrentOfficeManager)
    End Sub

    Private Sub CommandForm_NextProjectClicked(sender As Object, e As CommandForm.NextProjectClickedEventArgs) Handles _commandForm.NextProjectClicked
        Dim content As RealTestContent = CurrentTestContent
        ' Saving first keeps the work and the application status of the project being left.
        SaveProject()
        CloseProject()
        content.CurrentProjectId = e.ProjectId
        OpenProject(content.CurrentProject, content.CurrentProject.GetTaskRows())
        Tile(_commandForm, _barHeight, CurrentOfficeManager)
        StartTimer()
    End Sub

    ''' <summary>
    ''' 作業中のブックを保存し、レビューページを表示します。From there the learner goes back to a task's project or
    ''' ends the test; the clock runs on.
    ''' </summary>
    Private Sub CommandForm_TaskListClicked(sender As Object, e As EventArgs) Handles _commandForm.TaskListClicked
        Dim content As RealTestContent = CurrentTestContent
        SaveProject()
        IsEnabledPreviewPageButton = True
        _commandForm.TestMode = TestMode.Real
        ' The clock keeps running while the review page is open.
        StartTimer()
        Using review As New ReviewForm(content)
            Dim result = review.ShowDialog(_commandForm)
            ' The clock can run out while the dialog is open. Timer_Tick then grades the test and
            ' clears CurrentTestContent, so nothing more may happen here.
            If CurrentTestContent Is Nothing Then Return
            If result = DialogResult.OK Then
                ' OK ends and grades the test.
                FinishRealTest()
            ElseIf review.SelectedTask IsNot Nothing Then
                ' The current project was saved above, so it can close before the selected task's
                ' project opens.
                CloseProject()
                content.CurrentProjectId = review.SelectedTask.ProjectId
                content.CurrentTask = review.SelectedTask
                OpenProject(content.CurrentProject, content.CurrentProject.GetTaskRows())
                Tile(_commandForm, _barHeight, CurrentOfficeManager)
            End If
        End Using
    End Sub

    Private Sub CommandForm_MoviePlayed(sender As Object, e As EventArgs) Handles _commandForm.MoviePlayed
        ' Brings the bar back in front after the movie.
        _commandForm.ShowFront()
    End Sub

    ''' <summary>
    ''' 残り時間を表示します。時間切れで試験を終えます。
    ''' </summary>
    Private Sub Timer_Tick(sender As Object, e As EventArgs) Handles _timer.Tick
        ' With 3 seconds left, a tick leaves 2. The bar is updated before the check, so it shows
        ' zero when time runs out.
        _remainingTime -= TimeSpan.FromSeconds(1)
        _commandForm.RequiredTime = _remainingTime
        If _remainingTime > TimeSpan.Zero Then Return
        ' The clock stops before the message box, whose message loop would otherwise keep
        ' delivering ticks.
        StopTimer()
        MessageBox.Show("制限時間になりました。採点します。", AssemblyUtility.GetApplicationName(Nothing), MessageBoxButtons.OK, MessageBoxIcon.Information)
        FinishRealTest()
    End Sub

End Class
