Imports System.IO

Public Class ResultAndPageTests

    ''' <summary>
    ''' Makes a new, empty folder under a random name in the temp folder, so each test's files stay
    ''' apart.
    ''' </summary>
    Private Shared Function NewTempDirectory() As DirectoryInfo
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()))
    End Function

    ''' <summary>
    ''' Renders the named template from the program's source files against ds into page.html in a
    ''' fresh folder and returns the page's text.
    ''' </summary>
    Private Shared Function OutputHtml(ds As MosDataSet, templateName As String) As String
        Dim dest As New FileInfo(Path.Combine(NewTempDirectory().FullName, "page.html"))
        DataSetUtility.OutputHtmlFile(ds, FileUtility.GetSourceFileInfo(templateName), dest)
        Return File.ReadAllText(dest.FullName)
    End Function

    <Fact>
    Public Sub SavedResultIsReadBackAndMovedWithTheResultFolder()
        Dim first = NewTempDirectory()
        Dim second = NewTempDirectory()
        ' The write goes to the folder held in the setting, so the setting points at first before
        ' writing.
        SettingUtility.Instance.ResultDatSavePath = first.FullName
        DataSetUtility.WriteResultData(TestData.LoadDataSet())

        FileUtility.MoveResultData(first, second)
        ' The setting is switched only after the move, and the read then looks in second.
        SettingUtility.Instance.ResultDatSavePath = second.FullName
        Dim ds As New MosDataSet()
        DataSetUtility.ReadResultData(ds)

        Assert.Empty(first.GetFiles())
        Assert.Equal(700, ds.TestResult.FindById(1).Point)
        Assert.Equal({111, 112}, ds.ProjectResult.FindById(1).GetTaskResultRows().Select(Function(r) r.TaskId).OrderBy(Function(id) id))
        ' A new row made after reading back takes Id 2, following the read result's Id 1 rather
        ' than starting again at it.
        Assert.Equal(2, ds.TestResult.NewTestResultRow().Id)
    End Sub

    <Fact>
    Public Sub MovingResultDataKeepsItInTheSameFolderAndReplacesAnOlderOne()
        Dim first = NewTempDirectory()
        Dim second = NewTempDirectory()
        File.WriteAllText(Path.Combine(first.FullName, "MosResult.dat"), "new")
        File.WriteAllText(Path.Combine(second.FullName, "MosResult.dat"), "old")

        ' A move onto the same path, given through another DirectoryInfo, must leave the file
        ' where it is with its content.
        FileUtility.MoveResultData(first, New DirectoryInfo(first.FullName))
        Assert.Equal("new", File.ReadAllText(Path.Combine(first.FullName, "MosResult.dat")))

        ' A move into a folder that already holds MosResult.dat replaces that older file and
        ' empties the source folder.
        FileUtility.MoveResultData(first, second)
        Assert.Empty(first.GetFiles())
        Assert.Equal("new", File.ReadAllText(Path.Combine(second.FullName, "MosResult.dat")))
    End Sub

    ''' <summary>
    ''' Through the program's own handler of setting changes (see ProgramDomain), as the settings dialog sets it.
    ''' </summary>
    <Fact>
    Public Sub ClearedResultFolderMovesTheSavedResultToTheDefaultFolder()
        ' Run needs a serializable result, so the three checks come back as strings.
        Dim results = ProgramDomain.Run(Function()
                                            SettingUtility.Instance.ResultDatSavePath = NewTempDirectory().FullName
                                            DataSetUtility.WriteResultData(TestData.LoadDataSet())
                                            Dim old = FileUtility.GetResultDataFileInfo().FullName

                                            ' Clearing the setting sends results to DataPath. The
                                            ' old file must then be gone, and the result must
                                            ' still be read there with point 700.
                                            SettingUtility.Instance.ResultDatSavePath = ""
                                            Dim ds As New MosDataSet()
                                            DataSetUtility.ReadResultData(ds)
                                            Return {File.Exists(old).ToString(), (FileUtility.GetResultDataFileInfo().DirectoryName = FileUtility.DataPath.FullName).ToString(),
                                                    ds.TestResult.FindById(1).Point.ToString()}
                                        End Function)

        Assert.Equal({"False", "True", "700"}, results)
    End Sub

    <Fact>
    Public Sub ReportPageHoldsTheResultsTasksAndItsProjectsConfirmButton()
        ' This is the result data set for test result 1: tasks 111 and 112 of project 11 must
        ' appear, and task 121 must not.
        Using result = DataSetUtility.NewTestResultDataSet(TestData.LoadDataSet(), 1)
            Dim html = OutputHtml(result, "MarkResult.xslt")

            Assert.Contains("id=""project11_task111""", html)
            Assert.Contains("id=""project11_task112""", html)
            Assert.Contains("window.external._test_result_confirm_button_click(1)", html)
            Assert.DoesNotContain("task121", html)
        End Using
        ' An unknown result id yields a page without any input elements.
        Using unknown = DataSetUtility.NewTestResultDataSet(TestData.LoadDataSet(), 99)
            Assert.DoesNotContain("<input", OutputHtml(unknown, "MarkResult.xslt"))
        End Using
    End Sub

    <Fact>
    Public Sub InstructionPageHoldsTheHiddenInputsOfItsProjectsTasks()
        Dim ds = TestData.LoadShippedDataSet()

        ' In project 21 of the shipped data, tasks 214 and 215 each carry three hidden inputs and
        ' their name, while task 111 of another project has none.
        Using project = DataSetUtility.NewProjectDataSet(ds, 21)
            Dim html = OutputHtml(project, "Instruction.xslt")

            For Each id In {214, 215}
                Assert.Contains(String.Format("id=""task_iscomplete_{0}""", id), html)
                Assert.Contains(String.Format("id=""task_isreserve_{0}""", id), html)
                Assert.Contains(String.Format("id=""task_isreaded_{0}""", id), html)
                Assert.Contains(ds.Task.FindById(id).Name, html)
            Next
            Assert.DoesNotContain("task_iscomplete_111", html)
        End Using
    End Sub

End Class
