Imports System.IO
Imports System.Reflection

''' <summary>
''' Taking tests through TestManager, the command bar and the Excel stand-in, where the program's exe is the entry
''' assembly (see ProgramDomain). The bar's links are clicked as the learner clicks them; message boxes are answered.
''' </summary>
Public Class TestManagerTests

    ''' <summary>
    ''' The result that AnswerDialogs gives; Shared because the Idle handler can read it only from
    ''' here.
    ''' </summary>
    Private Shared _answer As DialogResult

    ''' <summary>
    ''' Runs on Application.Idle, which also fires while a modal form runs its own message loop, and
    ''' sets DialogResult on every modal form open at that moment, which ends its ShowDialog.
    ''' </summary>
    Private Shared Sub AnswerDialogs(sender As Object, e As EventArgs)
        ' ToList copies the forms first, because closing them changes OpenForms.
        For Each form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
            form.DialogResult = _answer
        Next
    End Sub

    Private Shared Function Bar() As CommandForm
        ' The bar is the single visible CommandForm; it is Nothing once the bar has closed, which
        ' the tests use to see that a test has ended.
        Return Application.OpenForms.OfType(Of CommandForm)().SingleOrDefault(Function(f) f.Visible)
    End Function

    ''' <summary>
    ''' Clicks a link of the command bar and gives answer to the message boxes that it shows.
    ''' </summary>
    Private Shared Sub ClickLink(name As String, answer As DialogResult, Optional byClick As Boolean = False)
        ' Single throws if the bar has no control with that name or more than one.
        Dim link = CType(Bar().Controls.Find(name, True).Single(), LinkLabel)
        _answer = answer
        ' Added before the click, because the click may show a modal form and not return until
        ' that form closes.
        AddHandler Application.Idle, AddressOf AnswerDialogs
        Try
            If byClick Then
                ' With byClick the protected OnClick raises the Click event; otherwise
                ' OnLinkClicked is raised for the label's first link.
                GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(link, {EventArgs.Empty})
                Return
            End If
            GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
        Finally
            ' Removed in Finally so that later dialogs are not answered with a stale result.
            RemoveHandler Application.Idle, AddressOf AnswerDialogs
        End Try
    End Sub

    Private Shared Function ClockAfter(seconds As Double) As String
        ' Pumps messages for the given number of seconds so the bar's clock can advance, then
        ' reads the clock label; with 0 it only reads it.
        Dim until = Date.Now.AddSeconds(seconds)
        Do While Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return Bar().Controls.Find("RequiredTimeLabel", True).Single().Text
    End Function

    <Fact>
    Public Sub PracticeTaskGradesWrongOnTheStartWorkbookAndRightOnItsAnswer()
        Dim results = ProgramDomain.Run(Function()
                                            Dim ds = TestData.LoadDataSet()
                                            Dim task = ds.Task.FindById(112)
                                            TestManager.Instance.StartTest(New PracticeTestContent(ds, task))
                                            ' Grades the untouched starting workbook first,
                                            ' expected wrong, then the answer copied over the
                                            ' current file, expected right.
                                            Dim onStart = TestManager.Instance.MarkResult()
                                            FileUtility.GetAnswerFileInfo(task).CopyTo(TestManager.Instance.CurrentTestContent.CurrentFile.FullName, True)
                                            Dim onAnswer = TestManager.Instance.MarkResult()
                                            ' Finishing with OK closes the bar, so Bar() returns
                                            ' Nothing.
                                            ClickLink("FinishLinkLabel", DialogResult.OK)
                                            Return {onStart, onAnswer, Bar() Is Nothing}
                                        End Function)

        Assert.Equal({False, True, True}, results)
    End Sub

    <Fact>
    Public Sub FinishedRealTestSavesItsResultAndWritesItsReportPage()
        Dim report = ProgramDomain.Run(Function()
                                           ' A new temporary folder for result files, so the
                                           ' result read back below comes from this run.
                                           SettingUtility.Instance.ResultDatSavePath = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
                                           Dim ds = TestData.LoadDataSet()
                                           Using form As New MainForm(ds)
                                               form.Show()
                                               TestManager.Instance.StartTest(New RealTestContent(ds, 1))
                                               ' Only task 111's last answer is copied in; the test
                                               ' expects 667 points, no pass, tasks 111 and 112
                                               ' right and 121 wrong.
                                               FileUtility.GetLastAnswerFileInfo(ds.Task.FindById(111)).CopyTo(TestManager.Instance.CurrentTestContent.CurrentFile.FullName, True)
                                               TestManager.Instance.FinishRealTest()
                                               Dim saved As New MosDataSet()
                                               DataSetUtility.ReadResultData(saved)
                                               ' The highest Id is taken as the result just saved.
                                               Dim result = saved.TestResult.OrderBy(Function(r) r.Id).Last()
                                               Return {result.Point.ToString(), result.IsSuccess.ToString(),
                                                       String.Join(",", result.GetTaskResultRows().OrderBy(Function(r) r.TaskId).Select(Function(r) String.Format("{0}:{1}", r.TaskId, r.IsSuccess))),
                                                       (CType(form.Controls.Find("ResultListBox", True).Single(), ListBox).SelectedItem.Id = result.Id).ToString(),
                                                       File.ReadAllText(FileUtility.GetMarkResultFileInfo().FullName).Contains("得点: 667").ToString(), (Bar() Is Nothing).ToString()}
                                           End Using
                                       End Function)

        Assert.Equal({"667", "False", "111:True,112:True,121:False", "True", "True", "True"}, report)
    End Sub

    <Fact>
    Public Sub RetryFromTheReportOpensThatTaskInPracticeWithItsProjectsCsvInDocuments()
        Dim opened = ProgramDomain.Run(Function()
                                           Dim ds = TestData.LoadDataSet()
                                           ' The CSV in Documents is deleted first, so finding it
                                           ' afterwards shows that the retry copied it.
                                           Dim csv = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "中央町注文数.csv")
                                           File.Delete(csv)
                                           Using form As New MainForm(ds)
                                               Dim panel = form.Controls.Find("ReportPanel", True).Single()
                                               ' Calls the report panel's handler directly with a
                                               ' Retry click for task 121.
                                               TestManager.Instance.ReportPanel_TaskButtonClicked(panel, New TaskButtonClickEventArgs(ds.Task.FindById(121), TaskButtonClickType.Retry))
                                               Dim content = CType(TestManager.Instance.CurrentTestContent, PracticeTestContent)
                                               Dim seen = {content.CurrentTask.Id.ToString(), content.Tasks.Count.ToString(), (Excel16Manager.Instance.TargetFile.FullName = content.CurrentFile.FullName).ToString(),
                                                           content.CurrentFile.Name, Bar().Controls.Find("FinishLinkLabel", True).Single().Text,
                                                           (File.ReadAllText(csv) = File.ReadAllText(FileUtility.GetSourceFileInfo("1-2_中央町注文数.csv").FullName)).ToString()}
                                               ClickLink("FinishLinkLabel", DialogResult.OK)
                                               Return seen
                                           End Using
                                       End Function)

        ' Only task 121, on file 1-2.xlsx and open in the managed application, with the finish
        ' link's caption checked and the CSV equal to its source file.
        Assert.Equal({"121", "1", "True", "1-2.xlsx", "採点", "True"}, opened)
    End Sub

    <Fact>
    Public Sub PauseStopsTheClockAndTheBarsOtherLinksDoNotRestartIt()
        Dim clock = ProgramDomain.Run(Function()
                                          TestManager.Instance.StartTest(New RealTestContent(TestData.LoadDataSet(), 1))
                                          ' After 1.5 seconds the clock must no longer read
                                          ' 00:50:00.
                                          Dim running = ClockAfter(1.5)
                                          ClickLink("PauseTestLinkLabel", DialogResult.OK)
                                          Dim paused = ClockAfter(0)
                                          ' Minimize is clicked while paused, and the clock read
                                          ' 1.5 seconds later must still equal the paused reading.
                                          ClickLink("MinimizeLinkLabel", DialogResult.OK)
                                          Dim later = ClockAfter(1.5)
                                          ' The second pause click resumes, so the clock moves
                                          ' again; Abort answered with Yes closes the bar.
                                          ClickLink("PauseTestLinkLabel", DialogResult.OK)
                                          Dim resumed = ClockAfter(1.5)
                                          ClickLink("AbortTestLinkLabel", DialogResult.Yes)
                                          Return {running <> "00:50:00", later = paused, resumed <> paused, Bar() Is Nothing}
                                      End Function)

        Assert.Equal({True, True, True, True}, clock)
    End Sub

    <Fact>
    Public Sub TheClockRunsOnAfterTheBarsLinksFindExcelBusy()
        Dim clock = ProgramDomain.Run(Function()
                                          TestManager.Instance.StartTest(New RealTestContent(TestData.LoadDataSet(), 1))
                                          ' The stand-in is busy as Excel is while a cell is being edited.
                                          Dim excel = Excel16Manager.Instance.Application
                                          ' The private _Ready field is found by reflection and
                                          ' cleared here, then set again before the final abort.
                                          Dim ready = excel.GetType().GetField("_Ready", BindingFlags.NonPublic Or BindingFlags.Instance)
                                          ready.SetValue(excel, False)
                                          Dim running As New List(Of Boolean)
                                          For Each name In {"TileLinkLabel", "MinimizeLinkLabel", "AbortTestLinkLabel"}
                                              Dim before = ClockAfter(0)
                                              ' Tile is clicked through OnClick and the other
                                              ' links through LinkClicked; each clock reading 1.5
                                              ' seconds after a click must differ from the reading
                                              ' just before it.
                                              ClickLink(name, DialogResult.OK, name = "TileLinkLabel")
                                              running.Add(ClockAfter(1.5) <> before)
                                          Next
                                          ' Restored so that the final Abort runs with the
                                          ' application ready.
                                          ready.SetValue(excel, True)
                                          ClickLink("AbortTestLinkLabel", DialogResult.Yes)
                                          Return running.ToArray()
                                      End Function)

        Assert.Equal({True, True, True}, clock)
    End Sub

End Class
