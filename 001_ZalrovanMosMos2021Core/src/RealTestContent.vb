' Tracks a real-mode test made of projects, each holding task rows. The testId constructor takes
' the test's own project rows, or builds one project per project number drawn from randomly chosen
' non-random tests. It then creates a TaskStatus for every task of those projects, and a false
' flag and a Nothing status for every project. The current project is stored as an id, looked up
' through DataSource.Project and located within Projects by CurrentProjectIndex,
' CurrentIsLastProject and NextProjectId.
Option Explicit On
Option Infer Off
Option Strict On
Imports System.Linq
Imports System.Collections.Generic
Imports System.Runtime.Serialization

Public Class RealTestContent
	Implements ITestContent


    ''' <summary>
    ''' Marked as a data contract so its three flags and Index can be serialized; Clear resets the
    ''' flags but keeps Index.
    ''' </summary>
    <DataContract()>
        Public Class TaskStatus
            <DataMember()>
            Public Property IsReserve As Boolean = False
            <DataMember()>
            Public Property IsComplete As Boolean = False
            <DataMember()>
            Public Property IsReaded As Boolean = False
            <DataMember()>
            Public Property Index As Integer = -1

            Public Sub Clear()
                Me.IsReserve = False
                Me.IsComplete = False
                Me.IsReaded = False
            End Sub


        End Class

        Public ReadOnly Property DataSource As MosDataSet Implements ITestContent.DataSource

        Public ReadOnly Property Projects As IEnumerable(Of MosDataSet.ProjectRow)
        Public ReadOnly Property TaskStatuses As Dictionary(Of MosDataSet.TaskRow, TaskStatus)
        Public ReadOnly Property Test As MosDataSet.TestRow
        ''' <summary>
        ''' 模擬試験ID
        ''' </summary>
        ''' <returns></returns>
        Public ReadOnly Property TestId As Integer
        ''' <summary>
        ''' 模擬試験結果ID
        ''' </summary>
        ''' <returns></returns>
        Public Property TestResultId As Integer

    Public Property CurrentProjectId As Integer
        Get
            Return _CurrentProjectId
        End Get
        Set
            If CurrentProjectId = Value Then
                Return
            End If
            _CurrentProjectId = Value
        End Set
    End Property
    Private _CurrentProjectId As Integer

    Public ReadOnly Property CurrentProject As MosDataSet.ProjectRow
        Get
            Return DataSource.Project.FindById(CurrentProjectId)
        End Get
    End Property

    Public Property CurrentProjectIndex As Integer
        Get
            Return Projects.IndexOf(CurrentProject)
        End Get
        Set(value As Integer)
            ' Like the id setter, this only records the project; no event exists here for project
            ' changes.
            _CurrentProjectId = Projects(value).Id
        End Set
        End Property

    Public ReadOnly Property CurrentIsLastProject As Boolean
        Get
            Return Projects.IndexOf(CurrentProject) = Projects.Count - 1
        End Get
    End Property

    Public ReadOnly Property TestMode As TestMode Implements ITestContent.TestMode
        Get
            Return Core.TestMode.Real
        End Get
    End Property

	Public Property CurrentFile As IO.FileInfo Implements ITestContent.CurrentFile

    Public Property CurrentSubFiles As List(Of IO.FileInfo) Implements ITestContent.CurrentSubFiles

    Public Property CurrentSavedFiles As List(Of IO.FileInfo) Implements ITestContent.CurrentSavedFiles

    Public Property CurrentTask As MosDataSet.TaskRow

    Public ReadOnly Property NextProjectId As Integer
        Get
            ' Reads the element after the current one, so callers should check
            ' CurrentIsLastProject first because the last project has no successor.
            Return Projects(CurrentProjectIndex + 1).Id
        End Get
    End Property

    ''' SettingWorker にて現在のOffice.uiファイル一式のバックアップとその削除を既に行った場合 True にする.
    ''' False の場合, SettingWorker にて現在のOffice.uiファイル一式のバックアップを行う.
    ''' ※ 続けてのテストでは, このフラグが True の状態になる.
    Public Property IsAlreadyBackupOfficeUiSettings As Boolean Implements ITestContent.IsAlreadyBackupOfficeUiSettings

    ''' SettingWorker にてファイル構成の準備を呼んだか否か.
    Public Property WasExecuteSettingWorkerForTest As Boolean

    ''' SettingWorker にてファイル構成の準備を呼んだか否か.
    Public ReadOnly Property WasExecuteSettingWorkers As Dictionary(Of MosDataSet.ProjectRow, Boolean)

    ''' OfficeManagerWorker の前回の Status. 状態の変化を確認する為に使用する.
    Public ReadOnly Property LastStatuses As Dictionary(Of MosDataSet.ProjectRow, AbstractOfficeManager.AbstractStatus)

    Public Sub New(dataSource As MosDataSet, testId As Integer)
        Me.DataSource = dataSource
        Me.Test = dataSource.Test.FindById(testId)
        ' Random tests assemble their projects from other tests instead of owning project rows.
        If Me.Test.IsRandomTest Then
            Me.Projects = MakeRandomProjects(dataSource)
        Else
            Me.Projects = dataSource.Test.FindById(testId).GetProjectRows
        End If
        ' With no projects the current id stays 0, and CurrentProject depends on whatever FindById
        ' returns for it.
        If (Projects.Count) <> 0 Then
            Me._CurrentProjectId = Projects.First.Id
        End If
        Me.TestId = testId
        Me.TaskStatuses = New Dictionary(Of MosDataSet.TaskRow, TaskStatus)

        ' Must run after Projects and TaskStatuses are set, since it walks the former and fills
        ' the latter.
        Me.InitializeTaskStatuses()

        Me.WasExecuteSettingWorkerForTest = False
        Me._WasExecuteSettingWorkers = New Dictionary(Of MosDataSet.ProjectRow, Boolean)
        Me._LastStatuses = New Dictionary(Of MosDataSet.ProjectRow, AbstractOfficeManager.AbstractStatus)
        For Each p As MosDataSet.ProjectRow In Me.Projects
            Me.WasExecuteSettingWorkers.Add(p, False)
            Me.LastStatuses.Add(p, Nothing)
        Next
    End Sub

    ''' <summary>
    ''' taskStatus の初期化する.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeTaskStatuses()
        Projects.ToList.ForEach(
            Sub(p)
                p.GetTaskRows.ToList.ForEach(
                    Sub(t)
                        ' Dictionary.Add throws if the same task row is reached twice.
                        TaskStatuses.Add(t, New TaskStatus())
                    End Sub)
            End Sub)
    End Sub

    ''' <summary>
    ''' ランダムな並びの課題を作成して返す。
    ''' </summary>
    Private Shared Function MakeRandomProjects(dataSource As MosDataSet) As IEnumerable(Of MosDataSet.ProjectRow)
        Dim randomProjects As New List(Of MosDataSet.ProjectRow)
        ' プロジェクトの件数
        Dim projectNumbers As New List(Of Integer)
        ' 模擬試験の件数
        Dim testNumbers As New List(Of Integer)
        ' Only the first test row's projects define which project numbers exist.
        For Each project As MosDataSet.ProjectRow In dataSource.Test.First.GetProjectRows
            If Not projectNumbers.Contains(project.Number) Then
                projectNumbers.Add(project.Number)
            End If
        Next
        For Each testRow As MosDataSet.TestRow In dataSource.Test
            ' Random tests are skipped, so draws come only from tests with fixed projects.
            If (testRow.IsRandomTest) Then
                Continue For
            End If
            If Not testNumbers.Contains(testRow.Number) Then
                testNumbers.Add(testRow.Number)
            End If
        Next
        Dim rnd As New Random()
        ' Covers every integer between the smallest and largest number, so a gap such as numbers
        ' 1, 2, 4 still asks for project 3.
        For number As Integer = projectNumbers.Min To projectNumbers.Max
            ' The upper bound of Random.Next is exclusive, hence the +1; with test numbers 1 to 4
            ' it returns 1 to 4. Any integer in the range can come up, so each one should belong
            ' to a test.
            Dim testNumber As Integer = rnd.Next(testNumbers.Min, testNumbers.Max + 1)
            Debug.WriteLine("test number:{0}, project number: {1}", testNumber, number)
            ' First throws if no test carries the drawn number and takes the earliest row if
            ' several do.
            Dim testRow As MosDataSet.TestRow = dataSource.Test.Where(Function(t) t.Number = testNumber).First
            ' The chosen test must contain a project with this number, or First throws.
            Dim project As MosDataSet.ProjectRow = testRow.GetProjectRows.ToList.Where(
                Function(p)
                    Return p.Number = number
                End Function).First
            randomProjects.Add(project)
        Next
        Return randomProjects
    End Function

End Class
