' Shows one test result: setting TestResultId filters the TestResult table into
' TestResultBindingSource, renders the result through an XSLT template into an HTML file shown in
' MainWebBrowser, binds the point label and bar, and picks the pass or fail image and message. The
' toolbar buttons read which radio input is checked in the rendered page, map it to a task row and
' raise TaskButtonClicked. DataSource must be assigned before TestResultId, because only the
' TestResultId setter binds, and binding does nothing while DataSource is Nothing.
Imports System.Text.RegularExpressions

Public Class ReportPanel

    Public Sub New()
        InitializeComponent()
        Call InitializeControls()
    End Sub

    Private _testResultId As Integer = 0
    Property TestResultId As Integer
        Get
            Return _testResultId
        End Get
        Set(value As Integer)
            _testResultId = value
            ' Rebinds on every assignment, even with an unchanged value, using whatever DataSource
            ' holds at that moment.
            BindDataSource(_dataSource, TestResultId)
        End Set
    End Property

    Private _dataSource As MosDataSet = Nothing
    Property DataSource As MosDataSet
        Get
            Return _dataSource
        End Get
        Set(value As MosDataSet)
            ' Does not rebind; set TestResultId afterwards to refresh the display.
            _dataSource = value
        End Set
    End Property

    Private _lastSelectionIndex As Integer = -1
    Private WithEvents _testManager As TestManager

    Private Sub InitializeControls()
        ' Without an entry assembly the method returns early, leaving the movie button,
        ' TestManager and point bar limits at their defaults.
        If Reflection.Assembly.GetEntryAssembly Is Nothing Then Exit Sub
        ' The button is hidden only when the format is exactly "not supported", compared
        ' case-sensitively.
        ViewMovieImageButtonLabel.Visible = Not ("not supported".Equals(AssemblyUtility.GetMovieFileNameFormat))
        _testManager = TestManager.Instance
        With ResultPointBar
            .MaxValue = AssemblyUtility.GetFullPoint
            .ValidPoint = AssemblyUtility.GetSuccessPoint
        End With
    End Sub

    ''' <summary>
    ''' Loaded from resources on first use and cached in the field below, so later reads reuse the
    ''' same Image.
    ''' </summary>
    Private ReadOnly Property Valid As Image
        Get
            If _valid Is Nothing Then _valid = My.Resources.Valid
            Return _valid
        End Get
    End Property
    Dim _valid As Image

    Private ReadOnly Property InValid As Image
        Get
            If _invalid Is Nothing Then _invalid = My.Resources.Invalid
            Return _invalid
        End Get
    End Property
    Dim _invalid As Image

    Private ReadOnly Property Valid16 As Image
        Get
            If _valid16 Is Nothing Then _valid16 = My.Resources.Valid16
            Return _valid16
        End Get
    End Property
    Dim _valid16 As Image

    Private ReadOnly Property InValid16 As Image
        Get
            If _invalid16 Is Nothing Then _invalid16 = My.Resources.InValid16
            Return _invalid16
        End Get
    End Property
    Dim _invalid16 As Image

    Private Sub BindDataSource(dataSource As MosDataSet, testResultId As Integer)

        If dataSource Is Nothing Then Exit Sub

        ' Select returns an array of matching rows, for example "Id = 5" for result 5; with a
        ' unique Id it holds zero or one row.
        TestResultBindingSource.DataSource = dataSource.TestResult.Select(String.Format("Id = {0}", testResultId))

        ' The per-result DataSet lives only long enough to write the HTML file.
        Using ds = DataSetUtility.NewTestResultDataSet(dataSource, testResultId)
            Dim template = FileUtility.GetSourceFileInfo("MarkResult.xslt")
            Dim dest = FileUtility.GetMarkResultFileInfo
            DataSetUtility.OutputHtmlFile(ds, template, dest)

            Dim uri = dest.FullName
            MainWebBrowser.Navigate(uri)
            MainWebBrowser.Refresh()
            ' Navigation is asynchronous, so Document can still be Nothing here; scrolling is
            ' skipped in that case.
            If MainWebBrowser.Document IsNot Nothing Then
                MainWebBrowser.Document.Window.ScrollTo(New Point(0, 0))
            End If
            ' Exposes this control's public members to page script, which lets the page call
            ' _test_result_confirm_button_click.
            MainWebBrowser.ObjectForScripting = Me
            Application.DoEvents()
        End Using

        With ResultPointLabel
            ' Existing bindings are cleared first because binding the same property twice throws
            ' on each rebind.
            .DataBindings.Clear()
            .DataBindings.Add("Text", TestResultBindingSource, "Point", False)
        End With
        With ResultPointBar
            .DataBindings.Clear()
            .DataBindings.Add("Value", TestResultBindingSource, "Point", False)
        End With

        Dim current = TestResultBindingSource.Current
        ' When no row matched, Current is not a TestResultRow and the previous image and message
        ' stay unchanged.
        If TypeOf current Is MosDataSet.TestResultRow Then
            Dim row = CType(current, MosDataSet.TestResultRow)
            If row.IsSuccess Then
                ResultPictureBox.Image = Valid
                ResultTextLabel.Text = My.Resources.MessageValid
            Else
                ResultPictureBox.Image = InValid
                ResultTextLabel.Text = My.Resources.MessageInValid
            End If
        End If

    End Sub

    ''' <summary>
    ''' Collects the ids of checked radio inputs whose id contains "projectN_taskM", then takes the
    ''' trailing digits as a task Id, so "project2_task14" yields 14 and is looked up with
    ''' Task.FindById.
    ''' </summary>
    Private Function GetCheckedList() As List(Of MosDataSet.TaskRow)

        Dim list As New List(Of String)
        Dim elements = MainWebBrowser.Document.Body.GetElementsByTagName("input")
        For Each element As HtmlElement In elements
            If Not String.Equals(element.GetAttribute("type"), "radio") Then Continue For
            Dim value = element.GetAttribute("id")
            ' The pattern is unanchored, so any id containing such a substring also qualifies.
            If Not Regex.IsMatch(value, "project\d+_task\d+") Then Continue For
            If String.Equals(element.GetAttribute("checked"), "True") Then list.Add(element.GetAttribute("id"))
        Next

        Dim taskIdRegex As New Regex("\d+$", RegexOptions.Singleline)
        Dim idList As New List(Of Integer)
        For Each id In list

            idList.Add(CInt(taskIdRegex.Match(id).Value))

        Next

        Dim trList As New List(Of MosDataSet.TaskRow)
        For Each id In idList

            trList.Add(DataSource.Task.FindById(id))

        Next

        Return trList

    End Function

    ''' <summary>
    ''' Returns the failed tasks of the current result, ordered by project Number and then by task
    ''' Number within each project; DataSource and a matching TestResultId must be set.
    ''' </summary>
    Friend Function GetMisstakeList() As List(Of MosDataSet.TaskRow)

        Dim trLIst = New List(Of MosDataSet.TaskRow)
        With DataSource.TestResult.FindById(TestResultId)
            Dim projectResults = .GetProjectResultRows.OrderBy(Function(pr) pr.ProjectRow.Number)
            For Each projectResult In projectResults
                Dim misstakeTaskResults = projectResult.GetTaskResultRows.Where(Function(tr) Not tr.IsSuccess)
                Dim results = misstakeTaskResults.OrderBy(Function(tr) tr.TaskRow.Number)
                For Each taskResult In results
                    trLIst.Add(taskResult.TaskRow)
                Next
            Next
        End With

        Return trLIst

    End Function

    Private Enum Columns
        IsSuccessColumn
        QuestionIndexColumn
        TargetNameColumn
        QuestionTextColumn
        ContextColumn
        IsSuccessValueColumn
    End Enum

    ''' <summary>
    ''' Looks up the project result row by Id and raises ConfirmButtonClicked carrying its Id.
    ''' </summary>
    Sub _test_result_confirm_button_click(projectResultId As Integer)

        RaiseEvent ConfirmButtonClicked(Me, New ConfirmButtonClickedEventArgs(DataSource.ProjectResult.FindById(projectResultId)))

    End Sub

    Event TaskButtonClicked(sender As Object, e As TaskButtonClickEventArgs)
    Event PrintButtonClicked(sender As Object, e As EventArgs)

    Private Sub RetryImageButtonLabel_Click(sender As Object, e As EventArgs) Handles RetryImageButtonLabel.Click

        ' Only the first checked task is used; with none checked a warning is shown and no event
        ' is raised.
        Dim tr = GetCheckedList.FirstOrDefault
        If tr Is Nothing Then
            MessageBox.Show("実行するタスクにチェックをしてから実行してください。", AssemblyUtility.GetApplicationName(Nothing), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If
        RaiseEvent TaskButtonClicked(Me, New TaskButtonClickEventArgs(tr, TaskButtonClickType.Retry))

    End Sub

    Private Sub ViewMovieImageButtonLabel_Click(sender As Object, e As EventArgs) Handles ViewMovieImageButtonLabel.Click

        ' Same selection rule as Retry, raising the ViewMovie request instead.
        Dim tr = GetCheckedList.FirstOrDefault
        If tr Is Nothing Then
            MessageBox.Show("動画解答を見たいタスクにチェックをしてから実行してください。", AssemblyUtility.GetApplicationName(Nothing), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If
        RaiseEvent TaskButtonClicked(Me, New TaskButtonClickEventArgs(tr, TaskButtonClickType.ViewMovie))

    End Sub

    Private Sub ViewAnswerImageButtonLabel_Click(sender As Object, e As EventArgs) Handles ViewAnswerImageButtonLabel.Click

        ' Same selection rule as Retry, raising the ViewAnswer request instead.
        Dim tr = GetCheckedList.FirstOrDefault
        If tr Is Nothing Then
            MessageBox.Show("解答を見たいタスクにチェックをしてから実行してください。", AssemblyUtility.GetApplicationName(Nothing), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If
        RaiseEvent TaskButtonClicked(Me, New TaskButtonClickEventArgs(tr, TaskButtonClickType.ViewAnswer))

    End Sub

    Event ConfirmButtonClicked(sender As Object, e As ConfirmButtonClickedEventArgs)
    Class ConfirmButtonClickedEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Keeps only the row's Id, so handlers must look the row up again in their own data set.
        ''' </summary>
        Sub New(projectResult As MosDataSet.ProjectResultRow)
            _ProjectResultId = projectResult.Id
        End Sub

        ReadOnly Property ProjectResultId As Integer

    End Class

    Event ViewSectionResultButtonClicked(sender As Object, e As ViewSectionResultButtonClickedEventArgs)
    Class ViewSectionResultButtonClickedEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Carries just the test result Id for handlers of ViewSectionResultButtonClicked.
        ''' </summary>
        Sub New(testResultId As Integer)
            _TestResultId = testResultId
        End Sub

        ReadOnly Property TestResultId As Integer

    End Class

End Class
