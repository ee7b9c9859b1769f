' Shows a borderless, always-on-top command bar with an instructions web page that steers a
' practice or real test run through TestManager.Instance. The link handlers stop the shared test
' timer, run the check method, and then raise one of the class's events for the owner to act on;
' on paths that are cancelled or refused they restart the timer. In real mode, task states go both
' ways between the page and the RealTestContent. InvokeScript writes them into the page after each
' load, and ApplyTaskStatus reads the page's hidden inputs back before moving on. The instructions
' page can call back through WebBrowserExternal.
Imports ClosedXML.Excel

Public Class CommandForm
    Implements ITileForm

    ''' <summary>
    ''' Edge thickness in pixels that WndProc uses to decide whether the cursor is on the top resize
    ''' band.
    ''' </summary>
    Private Const WindowGripSize As Integer = 16
    Private Const WindowCaptionHeight As Integer = 24

    Public Property CourseName As String
        Get
            Return _courseName
        End Get
        Set(value As String)
            _courseName = value
            CourseNameLabel.Text = value
        End Set
    End Property
    Private _courseName As String
    Public Property Project As MosDataSet.ProjectRow
        Get
            Return _project
        End Get
        Set(value As MosDataSet.ProjectRow)
            _project = value
            ' Fills the progress format with this project's Number and the count of projects in
            ' its test; for example, project 2 of a five-project test gives the values 2 and 5.
            ProgressLabel.Text = String.Format(My.Resources.ProgressFormat, _project.Number, _project.TestRow.GetProjectRows.Count)
            ProjectNameLabel.Text = _project.Name
        End Set
    End Property
    Private _project As MosDataSet.ProjectRow
    Public Property TaskIndex As Integer
        Get
            Return _taskIndex
        End Get
        Set(value As Integer)
            _taskIndex = value
        End Set
    End Property
    Private _taskIndex As Integer
    Public Property TestContent As ITestContent
    Public Property TaskCount As Integer
        Get
            Return _taskCount
        End Get
        Set(value As Integer)
            _taskCount = value
        End Set
    End Property
    Private _taskCount As Integer
    Public Property RequiredTime As TimeSpan
        Get
            Return _requiredTime
        End Get
        Set(value As TimeSpan)
            _requiredTime = value
            RequiredTimeLabel.Text = value.ToString(My.Resources.RequiredTimeFormat)
        End Set
    End Property
    Private _requiredTime As TimeSpan
    Public Property TestMode As TestMode
        Get
            Return _testMode
        End Get
        Set(value As TestMode)
            _testMode = value
            ' The setter and the mode constructor both route through ChangeTestMode, so the link
            ' labels always match the stored mode.
            ChangeTestMode(value)
        End Set
    End Property
    Private _testMode As TestMode

    Private Property IsPausing As Boolean
        Get
            Return _isPausing
        End Get
        Set(value As Boolean)
            _isPausing = value
            ' While paused, every other command link is disabled, so only the pause/resume link
            ' stays usable until the pause is toggled off.
            PauseTestLinkLabel.Text = If(_isPausing, "再開", "一時停止")
            AbortTestLinkLabel.Enabled = Not _isPausing
            TileLinkLabel.Enabled = Not _isPausing
            ResetLinkLabel.Enabled = Not _isPausing
            FinishLinkLabel.Enabled = Not _isPausing
            ViewReviewPageLinkLabel.Enabled = Not _isPausing
        End Set
    End Property
    Private _isPausing As Boolean = False
    Public Property NavigationUrl As String
        Get
            Return _navigationUrl
        End Get
        Set(value As String)
            _navigationUrl = value
            ' Navigate loads asynchronously, so Document here may still be the page shown before;
            ' the scroll applies to whatever document is loaded at this point.
            IntstructionsWebBrowser.Navigate(value)
            IntstructionsWebBrowser.Refresh()
            If Not IntstructionsWebBrowser.Document Is Nothing Then
                IntstructionsWebBrowser.Document.Window.ScrollTo(New Point(0, 0))
            End If
        End Set
    End Property
    Private _navigationUrl As String

    ''' <summary>WebBrowser内で選択されているテキスト</summary>
    Private ReadOnly Property SelectedTextInWebBrowser As String
        Get
            ' Any failure, such as having no loaded document, returns Nothing instead of throwing,
            ' so callers only need a Nothing check.
            Try
                Dim doc As mshtml.IHTMLDocument2 = CType(IntstructionsWebBrowser.Document.DomDocument, mshtml.IHTMLDocument2)
                Dim sel As mshtml.IHTMLSelectionObject = doc.selection
                If sel IsNot Nothing Then
                    Dim rng As mshtml.IHTMLTxtRange = CType(sel.createRange(), mshtml.IHTMLTxtRange)
                    If rng IsNot Nothing Then
                        Return rng.text
                    End If
                End If
                Return Nothing
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' A borderless form gets its top-edge resizing from WndProc and its minimize style from
        ' CreateParams. ResizeRedraw repaints the whole form on each size change.
        Me.FormBorderStyle = FormBorderStyle.None
        Me.DoubleBuffered = True
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Icon = AssemblyUtility.GetResourceMosIcon(Nothing)
        Text = AssemblyUtility.GetFormText(Me)

        ' WebBrowserでインタラクト
        IntstructionsWebBrowser.ObjectForScripting = New WebBrowserExternal(IntstructionsWebBrowser)
    End Sub
    Public Sub New(ByVal mode As TestMode)
        Me.New()

        _testMode = mode
        ChangeTestMode(mode)
    End Sub

    Public Sub ShowFront()
        ' A disposed form has no usable handle for SetWindowPos, so the call is skipped.
        If Me.IsDisposed Then Return

        ' HWND_TOPMOST keeps the TopMost set in the designer. NOACTIVATE leaves focus in the
        ' Office application, and NOMOVE and NOSIZE keep the bar where it is.
        User32APIUtility.SetWindowPos(Me.Handle, User32APIUtility.HWND_TOPMOST, 0, 0, 0, 0,
                                      User32APIUtility.SetWindowPosFlags.SHOWWINDOW Or
                                      User32APIUtility.SetWindowPosFlags.NOACTIVATE Or
                                      User32APIUtility.SetWindowPosFlags.NOMOVE Or
                                      User32APIUtility.SetWindowPosFlags.NOSIZE)
        ' Handles pending messages and then repaints at once, so the bar is drawn before control
        ' returns to the caller.
        Application.DoEvents()
        Me.Refresh()
    End Sub

    Private Sub ChangeTestMode(ByVal mode As TestMode)
        Dim isRealTest = mode = TestMode.Real
        ' Real mode shows the review link either because a resource switch turns it on from the
        ' start, or because TestManager currently allows it.
        If isRealTest Then
            If My.Resources.IsEnabledPreviewPageButtonAtRealModeStarted Then
                ViewReviewPageLinkLabel.Enabled = True
                ViewReviewPageLinkLabel.Visible = True
            Else
                ViewReviewPageLinkLabel.Enabled = TestManager.Instance.IsEnabledPreviewPageButton
                ViewReviewPageLinkLabel.Visible = TestManager.Instance.IsEnabledPreviewPageButton
            End If
        Else
            ViewReviewPageLinkLabel.Enabled = False
            ViewReviewPageLinkLabel.Visible = False
        End If

        PauseTestLinkLabel.Enabled = isRealTest
        PauseTestLinkLabel.Visible = isRealTest
        RequiredTimeLabel.Visible = isRealTest
        ViewAnswerLinkLabel.Visible = Not isRealTest
        ' The movie link is shown only in practice mode, and only when the movie file name format
        ' is not the literal "not supported".
        ViewMovieAnswerLinkLabel.Visible = Not isRealTest AndAlso Not "not supported".Equals(AssemblyUtility.GetMovieFileNameFormat())

        If Not isRealTest Then
            ' The same link either marks the answers in practice or moves to the next project in a
            ' real test; FinishTest branches on the mode in the same way.
            FinishLinkLabel.Text = "採点"
        Else
            FinishLinkLabel.Text = "次のプロジェクト"
        End If
        Application.DoEvents()

        Me.Refresh()
    End Sub

    Private Sub ApplyTaskStatus(ByVal content As RealTestContent)
        ' Reads back the states the page keeps in hidden inputs whose ids are a prefix plus a
        ' numeric task id. For example, id "task_isreserve_42" with value "1" sets IsReserve True
        ' on task 42 and copies that task's Number into Index. Any value other than "1" gives
        ' False.
        For Each inputElement As HtmlElement In Me.IntstructionsWebBrowser.Document.GetElementsByTagName("Input")
            ' The type comparison is case-sensitive, so only inputs whose type is exactly "hidden"
            ' are read.
            If Not String.Equals(inputElement.GetAttribute("type"), "hidden") Then Continue For

            Dim id = inputElement.Id
            If id.StartsWith("task_iscomplete_") Then
                ' CInt throws if the text after the prefix is not a number.
                Dim taskId = CInt(id.Replace("task_iscomplete_", String.Empty))
                Dim task = content.DataSource.Task.FindById(taskId)
                content.TaskStatuses(task).IsComplete = inputElement.GetAttribute("value").Equals("1")
                content.TaskStatuses(task).Index = task.Number
            ElseIf id.StartsWith("task_isreserve_") Then
                Dim taskId = CInt(id.Replace("task_isreserve_", String.Empty))
                Dim task = content.DataSource.Task.FindById(taskId)
                content.TaskStatuses(task).IsReserve = inputElement.GetAttribute("value").Equals("1")
                content.TaskStatuses(task).Index = task.Number
            ElseIf id.StartsWith("task_isreaded_") Then
                Dim taskId = CInt(id.Replace("task_isreaded_", String.Empty))
                Dim task = content.DataSource.Task.FindById(taskId)
                content.TaskStatuses(task).IsReaded = inputElement.GetAttribute("value").Equals("1")
                content.TaskStatuses(task).Index = task.Number
            End If
        Next
    End Sub

    ''' <summary>
    ''' ウィンドウ上端を掴んでサイズ変更できるようにする
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' 132 is WM_NCHITTEST. A result of 1 is HTCLIENT, meaning the point is inside the client
        ' area.
        Dim WM_NCHITTEST As Integer = 132
        Dim windowEdgeSize As Integer = WindowGripSize
        Dim HTTOP As Integer = 12
        Dim HTTOPLEFT As Integer = 13
        Dim HTTOPRIGHT As Integer = 14
        Dim HTLEFT As Integer = 10
        Dim HTRIGHT As Integer = 11
        Dim HTBOTTOM As Integer = 15
        Dim HTBOTTOMLEFT As Integer = 16
        Dim HTBOTTOMRIGHT As Integer = 17

        If m.Msg = WM_NCHITTEST Then
            ' Default hit-testing runs first. Only points it reports as client area are tested
            ' again.
            MyBase.WndProc(m)

            If CInt(m.Result) = 1 Then
                ' LParam holds the screen point, with X in the low word and Y in the high word;
                ' the Point(Integer) constructor splits it that way.
                Dim mp As New Point(CInt(m.LParam))
                Dim cp As Point = Me.PointToClient(mp)
                ' Example for an 800-pixel-wide form: a point at client (100, 10) has Y 10 ≤ 16
                ' and X between 16 and 784, so it returns HTTOP and the user can drag the top
                ' edge. The corners and every other region keep the client result.
                If cp.Y <= windowEdgeSize Then
                    If cp.X <= windowEdgeSize Then
                    ElseIf cp.X < Me.Size.Width - windowEdgeSize Then
                        m.Result = CType(HTTOP, IntPtr)
                    Else
                    End If
                ElseIf cp.Y <= Me.Size.Height - windowEdgeSize Then
                    If cp.X <= windowEdgeSize Then
                    ElseIf cp.X < Me.Size.Width - windowEdgeSize Then
                    Else
                    End If
                Else
                    If cp.X <= windowEdgeSize Then
                    ElseIf cp.X < Me.Size.Width - windowEdgeSize Then
                    Else
                    End If
                End If
                ' Returns without a second base call, so the HTTOP result set above is kept.
                Exit Sub
            End If
        End If

        MyBase.WndProc(m)
    End Sub

    Protected Overloads Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            Dim WS_MINIMIZEBOX As Integer = &H20000
            ' Adds the minimize-box style to the window that the borderless form creates, so the
            ' system lets the form be minimized.
            cp.Style = cp.Style Or WS_MINIMIZEBOX
            Return cp
        End Get
    End Property

    Private Sub FinishTest()
        ' Buttons are disabled and the timer stopped before the check. Finally re-enables the
        ' buttons on every path, including the early return. On paths that raise an event, the
        ' timer stays stopped for that event's handler.
        Try
            ButtonsFlowLayoutPanel.Enabled = False
            TestManager.Instance.StopTimer()

            If Not TestManager.Instance.CheckOfficeApplicationDialog(False) Then
                TestManager.Instance.StartTimer()
                Return
            End If

            If _testMode = Zalrovan.Mos.Mos2021.Core.TestMode.Practice Then
                RaiseEvent MarkResultClicked(Me, New EventArgs)
            Else
                Dim content As RealTestContent = TestManager.Instance.CurrentTestContent
                ' Saves the page's task states before CurrentTask is cleared. The last project
                ' goes to the task list; otherwise the next project's id is passed on.
                ApplyTaskStatus(content)
                content.CurrentTask = Nothing
                If content.CurrentIsLastProject Then
                    RaiseEvent TaskListClicked(Me, New EventArgs)
                Else
                    RaiseEvent NextProjectClicked(Me, New NextProjectClickedEventArgs(content.NextProjectId))
                End If
            End If
        Finally
            ButtonsFlowLayoutPanel.Enabled = True
        End Try
    End Sub

    Private Sub ResetTest()
        Try
            ButtonsFlowLayoutPanel.Enabled = False
            TestManager.Instance.StopTimer()

            If Not TestManager.Instance.CheckOfficeApplicationDialog(False) Then
                TestManager.Instance.StartTimer()
                Return
            End If

            If _testMode = Zalrovan.Mos.Mos2021.Core.TestMode.Practice Then
                ' Practice mode resets without asking. A real test asks first, with No as the
                ' default button, and restarts the timer if the user declines.
                RaiseEvent ResetClicked(Me, New EventArgs)
                Return
            End If

            Dim result As DialogResult = MessageBox.Show(My.Resources.MessageResetTest, Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            If result = DialogResult.Yes Then
                RaiseEvent ResetClicked(Me, New EventArgs)
            Else
                TestManager.Instance.StartTimer()
            End If
        Finally
            ButtonsFlowLayoutPanel.Enabled = True
        End Try
    End Sub

    ''' <summary> レビューページに遷移する </summary>
    Private Sub ViewReviewPage()
        ' Uses the same disable, stop-timer and check sequence as FinishTest, then asks for
        ' confirmation with No as the default. Unlike FinishTest, it keeps content.CurrentTask and
        ' always goes to the task list.
        Try
            ButtonsFlowLayoutPanel.Enabled = False
            TestManager.Instance.StopTimer()

            If Not TestManager.Instance.CheckOfficeApplicationDialog(False) Then
                TestManager.Instance.StartTimer()
                Return
            End If

            Dim result As DialogResult = MessageBox.Show("変更を保存しレビューページに移動します。よろしいですか？",
                                                          AssemblyUtility.GetApplicationName(Nothing),
                                                          MessageBoxButtons.YesNo,
                                                          MessageBoxIcon.Question,
                                                          MessageBoxDefaultButton.Button2)
            If result <> DialogResult.Yes Then
                TestManager.Instance.StartTimer()
                Return
            End If

            Dim content As RealTestContent = TestManager.Instance.CurrentTestContent
            ApplyTaskStatus(content)
            RaiseEvent TaskListClicked(Me, New EventArgs)
        Finally
            ButtonsFlowLayoutPanel.Enabled = True
        End Try
    End Sub

    Private Sub PauseTest()
        ' Only flips the pause flag, which updates the link states, and passes the new value on.
        ' Handling the timer is left to the subscriber.
        IsPausing = Not IsPausing
        RaiseEvent PauseTestClicked(Me, New PauseTestClickedEventArgs(IsPausing))
    End Sub

    Private Sub AbortTest()
        Try
            ButtonsFlowLayoutPanel.Enabled = False
            TestManager.Instance.StopTimer()

            If Not TestManager.Instance.CheckOfficeApplicationDialog(False) Then
                TestManager.Instance.StartTimer()
                Return
            End If

            Dim result As DialogResult = MessageBox.Show(My.Resources.MessageAbortTest, Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            If result = DialogResult.Yes Then
                ' Clears the pause state before raising the event, so the command links are
                ' enabled again for whatever follows the abort.
                IsPausing = False
                RaiseEvent AbortTestClicked(Me, New EventArgs)
            Else
                TestManager.Instance.StartTimer()
            End If
        Finally
            ButtonsFlowLayoutPanel.Enabled = True
        End Try
    End Sub

    Private Sub ViewAnswer()
        Dim form = AnswerForm.Instance
        ' The cast assumes practice content; the answer link is only visible outside real mode.
        Dim content = CType(Me.TestContent, PracticeTestContent)
        form.DataSource = content.CurrentTask
        ' The answer form is shown modally with this bar as its owner, so the command bar waits
        ' until the answer form closes.
        form.ShowDialog(Me)
        form.BringToFront()
    End Sub

    Private Sub ViewMovieAnswer()
        ' Trial builds show a message and stop before any movie plays.
        If Main.IsTrial Then
            MessageBox.Show(My.Resources.MessageTrialHasNoMovie, AssemblyUtility.GetApplicationName(Nothing), MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
            Return
        End If
        ' Buttons stay disabled while PlayMovie runs; subscribers are told through MoviePlayed
        ' with Nothing as the event args.
        ButtonsFlowLayoutPanel.Enabled = False
        Dim content As PracticeTestContent = Me.TestContent
        MovieUtility.PlayMovie(content.CurrentTask)
        ButtonsFlowLayoutPanel.Enabled = True
        RaiseEvent MoviePlayed(Me, Nothing)
    End Sub

    ''' <summary>WebBrowserで選択されたテキストをクリップボードにコピー</summary>
    Private Sub CopyWebBrowserSelectedText()
        Dim text As String = Me.SelectedTextInWebBrowser
        ' Both a Nothing result from a failed selection read and an empty selection are skipped,
        ' so the clipboard keeps its contents.
        If Not String.IsNullOrEmpty(text) Then
            Clipboard.SetText(text)
        End If
    End Sub

    Private Sub CommandForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Pushes the current state into the page that is already loaded. DocumentCompleted does
        ' the same for each later navigation.
        InvokeScript()
        Application.DoEvents()
        Me.Refresh()
    End Sub

    Private Sub CommandForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Debug.WriteLine(e.CloseReason.ToString)
        ' Only a close started by the user is cancelled, so the bar can be closed by code or the
        ' system but not by the user.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
        End If
    End Sub

    Private Sub TileLinkLabel_Click(sender As Object, e As EventArgs) Handles TileLinkLabel.Click
        TestManager.Instance.StopTimer()
        If Not TestManager.Instance.CheckOfficeApplicationDialog(False) Then
            TestManager.Instance.StartTimer()
            Return
        End If
        ' Tiling always restores the normal state, so the minimize link returns to its minimize
        ' icon and the shared flag is cleared before the event is raised.
        _isMinimized = False
        MinimizeLinkLabel.Image = My.Resources.Minimize
        RaiseEvent TileClicked(Me, e, _isMinimized)
        TestManager.Instance.StartTimer()
    End Sub

    Private _isMinimized As Boolean = False
    Private Sub MinimizeLinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles MinimizeLinkLabel.LinkClicked
        TestManager.Instance.StopTimer()
        If Not TestManager.Instance.CheckOfficeApplicationDialog(False) Then
            TestManager.Instance.StartTimer()
            Return
        End If
        ' Toggles the same flag that TileLinkLabel_Click clears. The icon then offers the opposite
        ' action, and the new state is passed to TileClicked.
        _isMinimized = Not _isMinimized
        If _isMinimized Then
            MinimizeLinkLabel.Image = My.Resources.Normalize
        Else
            MinimizeLinkLabel.Image = My.Resources.Minimize
        End If
        RaiseEvent TileClicked(Me, e, _isMinimized)
        TestManager.Instance.StartTimer()
    End Sub

    Private Sub IntstructionsWebBrowser_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles IntstructionsWebBrowser.DocumentCompleted
        InvokeScript()
    End Sub

    Private Sub InvokeScript()
        ' TestContent is taken from TestManager the first time it is needed. Without content or a
        ' loaded document, nothing is sent to the page.
        If Me.TestContent Is Nothing Then Me.TestContent = TestManager.Instance.CurrentTestContent
        If Me.TestContent Is Nothing Then Return
        If Me.IntstructionsWebBrowser.Document Is Nothing Then Return

        If Me.TestContent.TestMode = Zalrovan.Mos.Mos2021.Core.TestMode.Practice Then
            Me.IntstructionsWebBrowser.Document.InvokeScript("practice", New Object() {})
        Else
            Dim content As RealTestContent = Me.TestContent
            Dim taskStatuses As New List(Of RealTestContent.TaskStatus)
            ' Sends only the statuses of the current project to the page as a JSON array through
            ' its applyStatus function. ApplyTaskStatus later reads the changed values back.
            content.TaskStatuses.ForEach(Sub(ts)
                                             If ts.Key.ProjectId <> content.CurrentProjectId Then
                                                 Return
                                             End If
                                             taskStatuses.Add(ts.Value)
                                         End Sub)
            Dim json = taskStatuses.ToArray.ToJson
            Me.IntstructionsWebBrowser.Document.InvokeScript("applyStatus", New Object() {json})

            ' Opens the tab numbered by the current task's Number, or tab 1 when no task is
            ' current, for example after FinishTest has cleared it.
            If content.CurrentTask IsNot Nothing Then
                Me.IntstructionsWebBrowser.Document.InvokeScript("changeTab", New Object() {content.CurrentTask.Number})
            Else
                Me.IntstructionsWebBrowser.Document.InvokeScript("changeTab", New Object() {1})
            End If
        End If
    End Sub

    Private Sub CopyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyToolStripMenuItem.Click
        CopyWebBrowserSelectedText()
    End Sub

    ''' <summary>WebBrowser内でテキストが選択されている場合「コピー」を有効にする</summary>
    Private Sub WebBrowserContextMenuStrip_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles WebBrowserContextMenuStrip.Opening
        ' Copy is enabled whenever the selection read returns something other than Nothing.
        CopyToolStripMenuItem.Enabled = Me.SelectedTextInWebBrowser IsNot Nothing
    End Sub

    Private Sub FinishLinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles FinishLinkLabel.LinkClicked
        FinishTest()
    End Sub

    Private Sub ResetLinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles ResetLinkLabel.LinkClicked
        ResetTest()
    End Sub

    Private Sub ViewReviewPageLinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles ViewReviewPageLinkLabel.LinkClicked
        ViewReviewPage()
    End Sub

    Private Sub PauseTestLinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles PauseTestLinkLabel.LinkClicked
        PauseTest()
    End Sub

    Private Sub AbortTestLinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles AbortTestLinkLabel.LinkClicked
        AbortTest()
    End Sub

    Private Sub ViewAnswerLinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles ViewAnswerLinkLabel.LinkClicked
        ViewAnswer()
    End Sub

    Private Sub ViewMovieAnswerLinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles ViewMovieAnswerLinkLabel.LinkClicked
        ViewMovieAnswer()
    End Sub

    Public Event TileClicked(ByVal sender As Object, ByVal e As EventArgs, ByVal isMinimized As Boolean)
    Public Event ResetClicked(ByVal sender As Object, ByVal e As EventArgs)
    Public Event PauseTestClicked(ByVal sender As Object, ByVal e As PauseTestClickedEventArgs)
    Public Event AbortTestClicked(ByVal sender As Object, ByVal e As EventArgs)
    Public Event MarkResultClicked(ByVal sender As Object, ByVal e As EventArgs)
    Public Event TaskListClicked(ByVal sender As Object, ByVal e As EventArgs)
    Public Event NextProjectClicked(ByVal sender As Object, ByVal e As NextProjectClickedEventArgs)
    Public Event MoviePlayed(ByVal sender As Object, ByVal e As EventArgs)

    Public Class PauseTestClickedEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Carries the pause state after the toggle: True means the test is now paused.
        ''' </summary>
        Public Sub New(ByVal isPause As Boolean)
            _isPause = isPause
        End Sub
        Public ReadOnly Property IsPause As Boolean
            Get
                Return _isPause
            End Get
        End Property
        Private ReadOnly _isPause As Boolean
    End Class

    Public Class NextProjectClickedEventArgs
        Inherits EventArgs

        Public Sub New(ByVal nextProjectId As Integer)
            ' The id of the project to open next, taken from content.NextProjectId.
            ProjectId = nextProjectId
        End Sub

        Public ReadOnly ProjectId As Integer
    End Class

    ''' <summary>WebBrowser内キーダウン</summary>
    Private Sub IntstructionsWebBrowser_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles IntstructionsWebBrowser.PreviewKeyDown
        ' Ctrl+C inside the page is handled here so that the selection reaches the clipboard
        ' through CopyWebBrowserSelectedText.
        If e.Control AndAlso e.KeyCode = Keys.C Then
            Me.CopyWebBrowserSelectedText()
        End If
    End Sub

    ''' <summary>
    ''' Exposed to page script as the ObjectForScripting set in the constructor; COM visibility lets
    ''' the page call its public methods.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(True)>
    Public Class WebBrowserExternal
        ''' <summary>WebBrowserコントロール</summary>
        Private TargetWebBrowser As WebBrowser

        Public Sub New(ByVal browser As WebBrowser)
            MyBase.New()
            TargetWebBrowser = browser
        End Sub

        Private IsFirstClick As Boolean = True
        Public Sub DocumentContextmenu()
            ' Runs only on the first call. It posts a right-button down and up to the browser,
            ' pumps messages, and then shows the browser's context menu at the cursor. Later calls
            ' return at once because the flag is cleared.
            If Not IsFirstClick Then Exit Sub
            Debug.WriteLine("WebBrowser初回右クリックを検出")
            ' WM_RBUTTONDOWN
            User32APIUtility.PostMessage(TargetWebBrowser.Handle, User32APIUtility.WindowsMessageCodes.WM_RBUTTONDOWN, IntPtr.Zero, IntPtr.Zero)
            ' WM_RBUTTONUP
            User32APIUtility.PostMessage(TargetWebBrowser.Handle, User32APIUtility.WindowsMessageCodes.WM_RBUTTONUP, IntPtr.Zero, IntPtr.Zero)
            Application.DoEvents()
            TargetWebBrowser.ContextMenuStrip.Show(TargetWebBrowser, Cursor.Position)
            IsFirstClick = False
        End Sub
    End Class
End Class
