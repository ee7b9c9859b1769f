''' <summary>
''' Reads the test data set from XML and follows its relations both ways. From task 112 it reaches
''' the project's test, the section and the answer methods. From section 1, test 1 and test result 1
''' it reaches their child rows. Test 3 is the random one, and of result 1's tasks only 111
''' succeeded.
''' </summary>
Public Class MosDataSetTests

    <Fact>
    Public Sub RowsReadFromXmlGiveTheirRelatedRows()
        Dim ds = TestData.LoadDataSet()

        Dim task = ds.Task.FindById(112)
        Assert.Equal(1, task.ProjectRow.TestRow.Number)
        Assert.Equal("データセルや範囲の管理", task.SectionRow.Name)
        Assert.Equal({1, 2}, task.GetAnswerMethodRows().Select(Function(a) a.Number).OrderBy(Function(n) n))
        Assert.Equal({111, 121, 221}, ds.Section.FindById(1).GetTaskRows().Select(Function(t) t.Id).OrderBy(Function(id) id))
        Assert.Equal({11, 12}, ds.Test.FindById(1).GetProjectRows().Select(Function(p) p.Id).OrderBy(Function(id) id))
        Assert.False(ds.Test.FindById(1).IsRandomTest)
        Assert.True(ds.Test.FindById(3).IsRandomTest)

        Dim result = ds.TestResult.FindById(1)
        Assert.Equal(1, result.TestRow.Number)
        Assert.Equal(11, result.GetProjectResultRows().Single().ProjectRow.Id)
        Assert.Equal({111}, result.GetTaskResultRows().Where(Function(r) r.IsSuccess).Select(Function(r) r.TaskRow.Id))
        Assert.Equal(2, ds.ProjectResult.FindById(1).GetTaskResultRows().Length)
    End Sub

End Class
