''' <summary>
''' 本番モードのレビューページ。試験のプロジェクトの問題を、問題文のページが記録した状態（解答済み、あとで見直す、表示済み）
''' とともに一覧します。OK ends the test; Retry with a task chosen goes back to that task's project.
''' </summary>
Public Class ReviewForm
    Inherits Form

    ''' <summary>
    ''' Single selection with full-row select means SelectedTask only ever reads one item.
    ''' </summary>
    Private ReadOnly _list As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .MultiSelect = False}

    ''' <summary>
    ''' 選ばれた問題。選ばれていなければ Nothing です。
    ''' </summary>
    Public ReadOnly Property SelectedTask As MosDataSet.TaskRow
        Get
            ' Each item's Tag holds its TaskRow, set when the rows are built in New.
            Return If(_list.SelectedItems.Count = 0, Nothing, CType(_list.SelectedItems(0).Tag, MosDataSet.TaskRow))
        End Get
    End Property

    Public Sub New(content As RealTestContent)
        Text = "レビューページ"
        Size = New Size(800, 500)
        StartPosition = FormStartPosition.CenterScreen
        For Each column In {"プロジェクト", "問題", "解答済み", "あとで見直す", "表示済み"}
            _list.Columns.Add(column, 140)
        Next
        For Each project In content.Projects
            ' Tasks are sorted by Number within each project, while projects keep the order of
            ' content.Projects.
            For Each task In project.GetTaskRows().OrderBy(Function(t) t.Number)
                ' The status is looked up with the TaskRow itself. A circle marks each flag that
                ' is set, and the cell stays blank for one that is not.
                Dim status = content.TaskStatuses(task)
                _list.Items.Add(New ListViewItem({String.Format("{0} {1}", project.Number, project.Name), String.Format("問題{0}", task.Number),
                                                 If(status.IsComplete, "○", ""), If(status.IsReserve, "○", ""), If(status.IsReaded, "○", "")}) With {.Tag = task})
            Next
        Next
        ' RightToLeft flow puts the first button added, the one that ends the test, at the right
        ' edge.
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .AutoSize = True}
        ' Both buttons set DialogResult, so clicking either closes the form when it is shown
        ' modally. The caller then reads OK or Retry together with SelectedTask.
        buttons.Controls.Add(New Button With {.Text = "試験を終了して採点", .DialogResult = DialogResult.OK, .AutoSize = True})
        buttons.Controls.Add(New Button With {.Text = "選んだ問題に戻る", .DialogResult = DialogResult.Retry, .AutoSize = True})
        ' The list is added before the button panel, so the panel is docked first and the list
        ' fills only the space above it.
        Controls.Add(_list)
        Controls.Add(buttons)
    End Sub

End Class
