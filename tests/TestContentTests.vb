''' <summary>
''' Checks both kinds of test content against the shared data. A real test of number 3 takes one
''' non-random project per project number, starts on the first and tracks a status for every task.
''' Practice content raises TaskChanged only when the current task id actually changes.
''' </summary>
Public Class TestContentTests

    <Fact>
    Public Sub RandomRealTestTakesOneProjectPerNumberFromTheFixedTests()
        Dim ds = TestData.LoadDataSet()

        Dim content As New RealTestContent(ds, 3)

        Assert.Equal({1, 2}, content.Projects.Select(Function(p) p.Number))
        Assert.All(content.Projects, Sub(p) Assert.False(p.TestRow.IsRandomTest))
        Assert.Equal(content.Projects.First().Id, content.CurrentProject.Id)
        Assert.Equal(content.Projects.SelectMany(Function(p) p.GetTaskRows()).Count(), content.TaskStatuses.Count)
    End Sub

    <Fact>
    Public Sub PracticeContentRaisesTaskChangedOnlyWhenTheTaskChanges()
        Dim ds = TestData.LoadDataSet()
        Dim content As New PracticeTestContent(ds, ds.Project.FindById(11).GetTaskRows())
        Dim raised As Integer = 0
        AddHandler content.TaskChanged, Sub(sender, e) raised += 1

        content.CurrentTaskId = content.CurrentTaskId
        Assert.Equal(0, raised)

        content.CurrentTaskId = 112
        Assert.Equal(1, raised)
        Assert.Equal(1, content.CurrentTaskIndex)
        Assert.True(content.CurrentIsLastTask)
    End Sub

End Class
