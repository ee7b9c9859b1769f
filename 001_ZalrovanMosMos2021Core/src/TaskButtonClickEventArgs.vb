''' <summary>
''' 結果画面で選んだ問題に対して行う操作です。
''' </summary>
Public Enum TaskButtonClickType
    ''' <summary>
    ''' Handled by TestManager, which starts a new practice of only this task.
    ''' </summary>
    Retry
    ''' <summary>
    ''' Shows the task's answer steps in the shared answer form as a modal dialog.
    ''' </summary>
    ViewAnswer
    ViewMovie
End Enum

''' <summary>
''' 結果画面の問題ボタンのイベントデータです。
''' </summary>
Public Class TaskButtonClickEventArgs
    Inherits EventArgs

    Public Sub New(task As MosDataSet.TaskRow, clickType As TaskButtonClickType)
        _Task = task
        _ClickType = clickType
    End Sub

    Public ReadOnly Property Task As MosDataSet.TaskRow

    Public ReadOnly Property ClickType As TaskButtonClickType

End Class
