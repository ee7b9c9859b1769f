Imports System.IO

''' <summary>
''' Grades every task whose project ships its workbooks, as the program does: each task's Verifier
''' passes on the answer workbook and fails on the project's start workbook, in Practice mode against
''' the task's answer and in Real mode against the project's. Tasks listed in Data/ContentGradingExceptions.txt
''' (a class name, a tab and the reason, one a line) are skipped: their Verifier cannot tell the two workbooks apart.
''' </summary>
Public Class ContentGradingTests

    <Fact>
    Public Sub EveryTaskWithContentPassesOnItsAnswerAndFailsOnItsStartWorkbook()
        Dim ds = TestData.LoadShippedDataSet()
        Dim program = GetType(Zalrovan.Mos.Excel2021.Verifier1_1_1).Assembly
        Dim failures As New List(Of String)
        Dim exceptions = File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "ContentGradingExceptions.txt")).Select(Function(l) l.Split(ControlChars.Tab)(0)).ToList()

        For Each task In ds.Task.Where(Function(t) FileUtility.GetProjectFileInfo(t.ProjectRow) IsNot Nothing)
            Dim name = String.Format("Verifier{0}_{1}_{2}", task.ProjectRow.TestRow.Number, task.ProjectRow.Number, task.Number)
            If exceptions.Contains(name) Then Continue For
            Dim start = FileUtility.GetProjectFileInfo(task.ProjectRow)
            For Each graded In {(TestMode.Practice, FileUtility.GetAnswerFileInfo(task)), (TestMode.Real, FileUtility.GetLastAnswerFileInfo(task))}
                For Each work In {(graded.Item2, True), (start, False)}
                    Dim copy = work.Item1.CopyTo(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & work.Item1.Extension))
                    Try
                        Using verifier = CType(program.CreateInstance("Zalrovan.Mos.Excel2021." & name), AbstractVerifier)
                            If verifier.isSuccess(task, copy, New List(Of FileInfo), graded.Item1) <> work.Item2 Then
                                failures.Add(String.Format("{0} {1} on {2}", name, graded.Item1, work.Item1.Name))
                            End If
                        End Using
                    Finally
                        copy.Delete()
                    End Try
                Next
            Next
        Next

        Assert.Empty(failures)
    End Sub

End Class
