''' <summary>
''' メイン画面。試験の一覧、試験結果とその一覧、設定と更新のお知らせを表示します。
''' </summary>
Public Class MainForm

    ''' <summary>
    ''' dataSource holds the content and the saved results; the panels show it.
    ''' </summary>
    Public Sub New(dataSource As MosDataSet)

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Icon = AssemblyUtility.GetResourceMosIcon()
        Me.Text = AssemblyUtility.GetFormText(Me)
        Me.TitlePictureBox.BackColor = AssemblyUtility.GetBaseColor()
        Me.TitlePictureBox.Image = AssemblyUtility.GetResourceBitmap(ResourcePropertyName.Title)
        ' The settings button is shown only when SettingUtility allows it; otherwise
        ' SettingsButton_Click cannot be reached.
        SettingsButton.Visible = SettingUtility.Instance.SettingsButton_Visible

        ' All three panels share one data set. A result that a test adds to it can therefore be
        ' found through ReportPanel.DataSource when TestEnded arrives.
        TestPanel.DataSource = dataSource
        ReportPanel.DataSource = dataSource
        SectionPanel.DataSource = dataSource
        ' Newest first. Adding items leaves the list unselected, so no report opens yet.
        ResultListBox.Items.AddRange((From r In dataSource.TestResult Order By r.Id Descending Select NewResultItem(r)).ToArray())
        ' The report's task and confirm buttons are answered by TestManager.
        AddHandler ReportPanel.TaskButtonClicked, AddressOf TestManager.Instance.ReportPanel_TaskButtonClicked
        AddHandler ReportPanel.ConfirmButtonClicked, AddressOf TestManager.Instance.ReportPanel_ConfirmButtonClicked

        ' The update information is read at start, before this window opens.
        Dim updateInfo = UpdateManager.Instance.UpdateInfo
        ' The label and button stay hidden when no update information was read or when its table
        ' is empty.
        If updateInfo IsNot Nothing AndAlso updateInfo.UpdateInfo.Rows.Count > 0 Then
            UpdateLabel.Text = String.Format("新しいバージョン {0} があります（{1}）", UpdateManager.Instance.LastUpdateVersion, UpdateManager.Instance.LastUpdateProgramFile)
            UpdateLabel.Visible = True
            UpdateButton.Visible = True
        End If

        ' The form opens on the test list with nothing selected.
        ShowTests()
    End Sub

    ''' <summary>
    ''' WithEvents on the shared TestManager wires TestManager_TestEnded. The Disposed handler sets
    ''' this field to Nothing, which unhooks the handler so the manager stops calling a closed form.
    ''' </summary>
    Private WithEvents _testManager As TestManager = TestManager.Instance

    Private Shared Function NewResultItem(r As MosDataSet.TestResultRow) As Object
        ' Wraps a result for the list. Id is read back by late binding in
        ' ResultListBox_SelectedIndexChanged. Text reads like "Exam  850点" for a test named Exam
        ' scored 850.
        Return New With {r.Id, .Text = String.Format("{0}  {1}点", r.TestRow.Name, r.Point)}
    End Function

    ''' <summary>
    ''' A finished test's result joins the top of the list and opens.
    ''' </summary>
    Private Sub TestManager_TestEnded(sender As Object, testResultId As Integer) Handles _testManager.TestEnded
        Activate()
        ' An Id of 0 means there is no result to show, but the window is still brought forward.
        If testResultId = 0 Then Return
        ' The row must already be in the shared data set. Inserting at 0 keeps the list newest
        ' first, and selecting index 0 opens the result through SelectedIndexChanged.
        ResultListBox.Items.Insert(0, NewResultItem(ReportPanel.DataSource.TestResult.FindById(testResultId)))
        ResultListBox.SelectedIndex = 0
    End Sub

    Private Sub MainForm_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        _testManager = Nothing
        ' Removal works because these are the same instance and methods that the constructor
        ' added, so TestManager no longer refers to this form.
        RemoveHandler ReportPanel.TaskButtonClicked, AddressOf TestManager.Instance.ReportPanel_TaskButtonClicked
        RemoveHandler ReportPanel.ConfirmButtonClicked, AddressOf TestManager.Instance.ReportPanel_ConfirmButtonClicked
    End Sub

    Private Sub ReportPanel_ViewSectionResultButtonClicked(sender As Object, e As ReportPanel.ViewSectionResultButtonClickedEventArgs) Handles ReportPanel.ViewSectionResultButtonClicked
        SectionPanel.TestResultId = e.TestResultId
    End Sub

    Private Sub ShowTests()
        TestPanel.Visible = True
        ResultFlowLayoutPanel.Visible = False
        TestListButton.IsActive = True
        ' Clearing the selection raises SelectedIndexChanged, which stops at its Nothing check. It
        ' also lets the same result be chosen again later.
        ResultListBox.ClearSelected()
    End Sub

    Private Sub TestListButton_Click(sender As Object, e As EventArgs) Handles TestListButton.Click
        ShowTests()
    End Sub

    Private Sub TestPanel_TestSelected(sender As Object, e As TestPanel.TestSelectedEventArgs) Handles TestPanel.TestSelected
        TestManager.Instance.StartTest(e.TestContent)
    End Sub

    ''' <summary>
    ''' 選ばれた試験結果のレポートとセクションごとの成績を表示します。
    ''' </summary>
    Private Sub ResultListBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ResultListBox.SelectedIndexChanged
        If ResultListBox.SelectedItem Is Nothing Then Return
        ' Both panels show the same result; the report's ViewSectionResult button can later switch
        ' SectionPanel on its own.
        ReportPanel.TestResultId = ResultListBox.SelectedItem.Id
        SectionPanel.TestResultId = ResultListBox.SelectedItem.Id
        TestPanel.Visible = False
        ResultFlowLayoutPanel.Visible = True
        TestListButton.IsActive = False
    End Sub

    Private Sub SettingsButton_Click(sender As Object, e As EventArgs) Handles SettingsButton.Click
        Using dialog As New SettingsForm
            dialog.ShowDialog(Me)
        End Using
    End Sub

    Private Sub UpdateButton_Click(sender As Object, e As EventArgs) Handles UpdateButton.Click
        UpdateManager.Instance.Update()
    End Sub

End Class
