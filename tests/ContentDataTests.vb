''' <summary>
''' Checks the shipped content against the program. The data set must hold mock tests 1 to 5 with
''' seven projects each, every task must have a section and a name, and the random test must expose
''' projects numbered 1 to 7. It then matches the program's classes whose names start with Verifier
''' one to one with names built from each task's test, project and task numbers.
''' </summary>
Public Class ContentDataTests

    <Fact>
    Public Sub ShippedDataSetHoldsFiveMockTestsAndARandomOne()
        Dim ds = TestData.LoadShippedDataSet()

        Assert.Equal({1, 2, 3, 4, 5}, ds.Test.Where(Function(t) Not t.IsRandomTest).Select(Function(t) t.Number))
        Assert.All(ds.Test.Where(Function(t) Not t.IsRandomTest), Sub(t) Assert.Equal(7, t.GetProjectRows().Length))
        Assert.All(ds.Task, Sub(t)
                                Assert.NotNull(t.SectionRow)
                                Assert.False(String.IsNullOrEmpty(t.Name))
                            End Sub)

        Dim random As New RealTestContent(ds, ds.Test.Single(Function(t) t.IsRandomTest).Id)
        Assert.Equal({1, 2, 3, 4, 5, 6, 7}, random.Projects.Select(Function(p) p.Number))
    End Sub

    <Fact>
    Public Sub EveryTaskHasItsVerifierClassAndEveryVerifierClassItsTask()
        Dim ds = TestData.LoadShippedDataSet()
        Dim program = Reflection.Assembly.Load("ZalrovanMosExcel2021")

        Dim classNames = program.GetTypes().Select(Function(t) t.Name).Where(Function(n) n.StartsWith("Verifier"))
        Dim taskNames = ds.Task.Select(Function(t) String.Format("Verifier{0}_{1}_{2}", t.ProjectRow.TestRow.Number, t.ProjectRow.Number, t.Number))

        Assert.Equal(classNames.OrderBy(Function(n) n), taskNames.OrderBy(Function(n) n))
    End Sub

End Class
