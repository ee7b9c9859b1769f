' Holds the state of a practice run: the data set, an ordered sequence of task rows and the id of
' the current task. CurrentTask resolves that id through DataSource.Task, and CurrentTaskIndex and
' CurrentIsLastTask locate that row within Tasks. Only the two task-based constructors fill Tasks
' and pick the first task as current; the testId constructor sets TestId alone. Handlers of
' TaskChanged are told of moves made through CurrentTaskId, but not of moves made through
' CurrentTaskIndex.
Option Explicit On
Option Strict On
Option Infer Off
Imports System.Linq
Imports System.Collections.Generic

Public Class PracticeTestContent
	Implements ITestContent

    Public ReadOnly Property DataSource As MosDataSet Implements ITestContent.DataSource
    ''' <summary>
    ''' 模擬試験ID
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property TestId As Integer
    Public ReadOnly Property Tasks As IEnumerable(Of MosDataSet.TaskRow)

    Public Property CurrentTaskId As Integer
        Get
            Return _CurrentTaskId
        End Get
        Set
            ' Assigning the same id returns early, so TaskChanged fires only on a real change.
            If CurrentTaskId = Value Then
                Return
            End If
            _CurrentTaskId = Value
            RaiseEvent TaskChanged(Me, New EventArgs)
        End Set
    End Property
    Private _CurrentTaskId As Integer

    Public ReadOnly Property CurrentTask As MosDataSet.TaskRow
        Get
            Return DataSource.Task.FindById(CurrentTaskId)
        End Get
    End Property

    Public Property CurrentTaskIndex As Integer
        Get
            Return Tasks.IndexOf(CurrentTask)
        End Get
        Set(value As Integer)
            ' Writes the backing field directly, so moving by position raises no TaskChanged,
            ' unlike the CurrentTaskId setter.
            _CurrentTaskId = Tasks(value).Id
        End Set
        End Property

    Public ReadOnly Property CurrentIsLastTask As Boolean
        Get
            ' True when the current row's position is count minus one; with three tasks, only
            ' index 2 qualifies.
            Return Tasks.IndexOf(CurrentTask) = Tasks.Count - 1
        End Get
    End Property

    Public ReadOnly Property TestMode As TestMode Implements ITestContent.TestMode
        Get
            Return Core.TestMode.Practice
        End Get
    End Property

	Public Property CurrentFile As IO.FileInfo Implements ITestContent.CurrentFile

    Public Property CurrentSubFiles As List(Of IO.FileInfo) Implements ITestContent.CurrentSubFiles

    Public Property CurrentSavedFiles As List(Of IO.FileInfo) Implements ITestContent.CurrentSavedFiles

    ''' SettingWorker にて現在のOffice.uiファイルのバックアップとその削除を既に行った場合 True にする.
    ''' False の場合, SettingWorker にて現在のOffice.uiファイルのバックアップを行う.
    ''' ※ 続けてのテストでは, このフラグが True の状態になる.
    Public Property IsAlreadyBackupOfficeUiSettings As Boolean Implements ITestContent.IsAlreadyBackupOfficeUiSettings

    Public Sub New(dataSource As MosDataSet, testId As Integer)
        Me.DataSource = dataSource
        Me.TestId = testId
    End Sub

    Public Sub New(dataSource As MosDataSet, tasks As IEnumerable(Of MosDataSet.TaskRow))
        Me.DataSource = dataSource
        Me.Tasks = tasks
        ' First throws on an empty sequence, so at least one task row is required here.
        Me._CurrentTaskId = tasks.First.Id
    End Sub

    Public Sub New(dataSource As MosDataSet, task As MosDataSet.TaskRow)
        Me.DataSource = dataSource
        Me.Tasks = New List(Of MosDataSet.TaskRow)({task})
        Me._CurrentTaskId = Me.Tasks.First.Id
    End Sub

    Public Event TaskChanged(sender As Object, e As EventArgs)
End Class
