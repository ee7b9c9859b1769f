''' <summary>
''' 問題の解答手順を表示します。ただ一つのインスタンスを Instance で共有します。
''' </summary>
Public Class AnswerForm

    Private Shared _instance As AnswerForm

    ''' <summary>
    ''' 閉じられて破棄された後は新しいフォームを返します。
    ''' </summary>
    Public Shared ReadOnly Property Instance As AnswerForm
        Get
            ' A form that has been disposed can't be shown again, so a new one is made then; later
            ' callers share it until it too is disposed.
            If _instance Is Nothing OrElse _instance.IsDisposed Then
                _instance = New AnswerForm()
            End If
            Return _instance
        End Get
    End Property

    Private _dataSource As MosDataSet.TaskRow

    ''' <summary>
    ''' 表示する問題。解答手順は AnswerMethodCompareByItemStyle の順に、手順 (ItemStyle 1) は番号を付け、
    ''' 補足 (ItemStyle 2) はその下に字下げして並べます。
    ''' </summary>
    Public Property DataSource As MosDataSet.TaskRow
        Get
            Return _dataSource
        End Get
        Set(value As MosDataSet.TaskRow)
            _dataSource = value
            ' The rows are sorted by that comparer, not left in the order the data set holds them.
            Dim methods = value.GetAnswerMethodRows().ToList()
            methods.Sort(New MosDataSet.AnswerMethodCompareByItemStyle())
            TaskLabel.Text = value.Name
            ' A row with ItemStyle 1, Number 3 and Text "Select A1" becomes "3. Select A1". Any
            ' other ItemStyle gives four spaces and the text, with no number.
            AnswerTextBox.Lines = methods.Select(Function(m) If(m.ItemStyle = 1, String.Format("{0}. {1}", m.Number, m.Text), "    " & m.Text)).ToArray()
        End Set
    End Property

End Class
