''' <summary>
''' 現在実施している試験の内容を表します。
''' </summary>
<Obsolete>
Public Class TestContent
    Private ReadOnly _testMode As TestMode
    Private ReadOnly _testRow As MosDataSet.TestRow
    Private ReadOnly _dataSource As MosDataSet
    ''' <summary>
    ''' Filled only by RefreshQuestions, so CurrentProject and CurrentIsLastProject need that call
    ''' to have run first.
    ''' </summary>
    Private _projects As List(Of MosDataSet.ProjectRow)
    ''' <summary>
    ''' Set by three of the four constructors; the constructor that takes only a TestRow leaves it
    ''' Nothing, and RefreshQuestions sets it back to Nothing.
    ''' </summary>
    Private _tasks As IEnumerable(Of MosDataSet.TaskRow)
    Private _currentProjectIndex As Integer = 0
    Private _currentQuestionIndex As Integer = 0
    ''' <summary>
    ''' True for the TestRow-only constructor, False for the task-sequence one, and chosen by the
    ''' caller (default True) for the single-task and section constructors; the class only reports
    ''' it and never refreshes on its own.
    ''' </summary>
    Private ReadOnly _isNeedRefresh As Boolean

    Public ReadOnly Property TestMode As TestMode
        Get
            Return _testMode
        End Get
    End Property
    Public ReadOnly Property TestRow As MosDataSet.TestRow
        Get
            Return _testRow
        End Get
    End Property
    Public Property TestResultId As Integer
    Public ReadOnly Property DataSource As MosDataSet
        Get
            Return _dataSource
        End Get
    End Property
    Public ReadOnly Property Projects As List(Of MosDataSet.ProjectRow)
        Get
            Return _projects
        End Get
    End Property
    Public ReadOnly Property Tasks As IEnumerable(Of MosDataSet.TaskRow)
        Get
            Return _tasks
        End Get
    End Property
    Public ReadOnly Property CurrentProject As MosDataSet.ProjectRow
        Get
            ' Indexes Projects directly, so CurrentProjectIndex must lie in 0 to Count-1.
            Return Projects(CurrentProjectIndex)
        End Get
    End Property
    Public Property CurrentProjectIndex As Integer
        Get
            Return _currentProjectIndex
        End Get
        Set(value As Integer)
            ' Raises the event on every assignment, even when the value does not change;
            ' RefreshQuestions writes the backing fields instead, so its reset to 0 raises no
            ' event.
            _currentProjectIndex = value
            RaiseEvent ProjectIndexChanged(Me, New EventArgs())
        End Set
    End Property
    Public ReadOnly Property CurrentTask As MosDataSet.TaskRow
        Get
            Return Tasks(Me.CurrentQuestionIndex)
        End Get
    End Property
    Public Property CurrentQuestionIndex As Integer
        Get
            Return _currentQuestionIndex
        End Get
        Set(value As Integer)
            _currentQuestionIndex = value
            RaiseEvent QuestionIndexChanged(Me, New EventArgs())
        End Set
    End Property
    Public Property CurrentProjectFile As IO.FileInfo
    Public ReadOnly Property IsNeedRefresh As Boolean
        Get
            Return _isNeedRefresh
        End Get
    End Property

    Public ReadOnly Property CurrentIsLastQuestion As Boolean
        Get
            ' With 3 tasks, index 2 gives 2+1 = 3 = Count and so True; an index past the end gives
            ' False because the test is equality.
            If Me._currentQuestionIndex + 1 = Me.Tasks.Count Then
                Return True
            End If
            Return False
        End Get
    End Property

    Public ReadOnly Property CurrentIsLastProject As Boolean
        Get
            If Me._currentProjectIndex + 1 = Me.Projects.Count Then
                Return True
            End If
            Return False
        End Get
    End Property

    Public ReadOnly Property IsRetryMode As Boolean
        Get
            ' A content built from a single task is never in retry mode, because its Tasks count
            ' is 1.
            Return Me.Tasks.Count > 1 AndAlso
                Me.TestMode = Core.TestMode.Practice
        End Get
    End Property

    ''' <summary>
    ''' 新しいインスタンスを生成します。
    ''' </summary>
    ''' <param name="testMode">コンテントの対象とする試験</param>
    ''' <param name="taskRows">コンテントの対象とする問題</param>
    ''' <param name="dataSource"></param>
    Public Sub New(ByVal testMode As TestMode,
                   ByVal taskRows As IEnumerable(Of MosDataSet.TaskRow),
                   ByVal dataSource As MosDataSet)
        Me._testMode = testMode
        ' First() throws on an empty sequence; the test row is taken from the first task's
        ' project.
        Me._testRow = taskRows.First().ProjectRow.TestRow
        Me._dataSource = dataSource
        Me._tasks = taskRows
        Me._isNeedRefresh = False
    End Sub

    ''' <summary>
    ''' 新しいインスタンスを生成します。
    ''' </summary>
    ''' <param name="testMode">コンテントの対象とする試験</param>
    ''' <param name="testRow">コンテントの対象とする試験行</param>
    ''' <param name="dataSource"></param>
    Public Sub New(ByVal testMode As TestMode,
                   ByVal testRow As MosDataSet.TestRow,
                   ByVal dataSource As MosDataSet)
        Me._testMode = testMode
        Me._testRow = testRow
        Me._dataSource = dataSource
        ' No tasks or projects are loaded here; the True flag signals that RefreshQuestions is
        ' still needed.
        Me._isNeedRefresh = True
    End Sub

    ''' <summary>
    ''' 新しいインスタンスを生成します。
    ''' </summary>
    ''' <param name="testMode">コンテントの対象とする試験</param>
    ''' <param name="taskRow">コンテントの対象とする問題</param>
    ''' <param name="dataSource"></param>
    Public Sub New(ByVal testMode As TestMode,
                   ByVal taskRow As MosDataSet.TaskRow,
                   ByVal dataSource As MosDataSet,
                   Optional ByVal isNeedRefresh As Boolean = True)
        Me._testMode = testMode
        Me._testRow = taskRow.ProjectRow.TestRow
        Me._dataSource = dataSource
        ' Wraps the one task in a list, so Count, the last-question check and index 0 behave as
        ' they do for multi-task content.
        Dim taskRows As New List(Of MosDataSet.TaskRow)
        taskRows.Add(taskRow)
        Me._tasks = taskRows
        Me._isNeedRefresh = isNeedRefresh
    End Sub

    ' <summary>
    ' コンストラクタ
    ' </summary>
    ' <param name="testMode">コンテントの対象とする試験</param>
    ' <param name="testRow">試験</param>
    ' <param name="sectionRow">セクション</param>
    ' <param name="dataSource">対象のデータセット</param>
    Public Sub New(ByVal testMode As TestMode,
                   ByVal testRow As MosDataSet.TestRow,
                   ByVal sectionRow As MosDataSet.SectionRow,
                   ByVal dataSource As MosDataSet,
                   Optional ByVal isNeedRefresh As Boolean = True)
        Me._testMode = testMode
        Me._testRow = testRow
        Me._dataSource = dataSource
        Dim taskRows As New List(Of MosDataSet.TaskRow)
        For Each taskRow As MosDataSet.TaskRow In sectionRow.GetTaskRows()
            ' 指定された試験の所属問題のみ対象とする
            If taskRow.ProjectRow.TestId <> testRow.Id Then
                Continue For
            End If
            ' Skips a row already added, so each task appears once.
            If taskRows.Contains(taskRow) Then
                Continue For
            End If
            taskRows.Add(taskRow)
        Next
        ' 問題番号でソートする
        taskRows.Sort(New MosDataSet.TaskNumberCompare)
        Me._tasks = taskRows
        Me._isNeedRefresh = isNeedRefresh
    End Sub

    ''' <summary>
    ''' 問題を更新します。
    ''' </summary>
    Public Sub RefreshQuestions()
        ' Tasks stays Nothing after this call, because only the constructors assign it.
        Me._tasks = Nothing
        ' Real mode on a non-random test uses that test's own projects in their stored order;
        ' Practice mode, any other mode, or a random test draws projects through
        ' MakeRandomProjects.
        If Me.TestMode = Core.TestMode.Real AndAlso
                Not Me.TestRow.IsRandomTest Then
            Me._projects = Me._testRow.GetProjectRows.ToList()
        Else
            Me._projects = Me.MakeRandomProjects()
        End If
        ' Both indexes are reset through the fields, so neither index-changed event fires.
        Me._currentQuestionIndex = 0
        Me._currentProjectIndex = 0
    End Sub

    ''' <summary>
    ''' ランダムモード用のプロジェクトの順番を生成します。
    ''' </summary>
    ''' <returns>生成した順・整頓されたプロジェクトの集合</returns>
    Private Function MakeRandomProjects() As List(Of MosDataSet.ProjectRow)
        Dim projectRows As New List(Of MosDataSet.ProjectRow)
        Dim projectNumbers As New List(Of Integer)
        ' Project numbers come only from the first row of DataSource.Test, and duplicates are
        ' dropped.
        For Each projectRow As MosDataSet.ProjectRow In DataSource.Test.First.GetProjectRows()
            If projectNumbers.Contains(projectRow.Number) Then
                Continue For
            End If
            projectNumbers.Add(projectRow.Number)
        Next
        ' Random tests are excluded, so draws are made only among the regular tests.
        Dim testNumbers As New List(Of Integer)
        For Each testRow As MosDataSet.TestRow In DataSource.Test
            If testRow.IsRandomTest Then
                Continue For
            End If
            If testNumbers.Contains(testRow.Number) Then
                Continue For
            End If
            testNumbers.Add(testRow.Number)
        Next
        Dim rnd As New Random()
        ' Walks every integer from the lowest to the highest project number, including gaps. For
        ' example, with projects 1 to 3 and regular tests 1 to 4, each i draws a test number from
        ' 1 to 4 (the upper bound of Next is exclusive, hence +1) and takes project i of that
        ' test. Every draw is independent, so one test can supply several projects. First throws
        ' if the drawn test or project number does not exist.
        For i As Integer = projectNumbers.Min To projectNumbers.Max()
            Dim testNumber As Integer = rnd.Next(testNumbers.Min(), testNumbers.Max() + 1)
            Debug.WriteLine("test number:{0}, project number: {1}", testNumber, i)
            Dim project As MosDataSet.ProjectRow =
                    DataSource.Test.
                        First(Function(t) t.Number = testNumber).
                        GetProjectRows.ToList.
                        First(Function(p) p.Number = i)
            projectRows.Add(project)
        Next
        Return projectRows
    End Function

    ' <summary>
    ' プロジェクトのインデックスが変更されたイベントです。
    ' </summary>
    Public Event ProjectIndexChanged(ByVal sender As Object, ByVal e As EventArgs)

    ' <summary>
    ' 問題のインデックスが変更されたイベントです。
    ' </summary>
    Public Event QuestionIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
End Class
