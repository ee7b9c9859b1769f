Imports System.IO
Imports ClosedXML.Excel
Imports Zalrovan.Mos.Excel2021
Imports Xl = DocumentFormat.OpenXml.Spreadsheet

''' <summary>
''' Grades Verifier classes end to end through isSuccess, as the program does, with a work workbook
''' that follows the answer and one that does not.
''' </summary>
Public Class SpreadsheetGradingTests

    Private Shared Function Save(sheetName As String, build As Action(Of IXLWorksheet)) As FileInfo
        Dim file = New FileInfo(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx"))
        Using book As New XLWorkbook()
            book.AddWorksheet("表紙")
            build(book.AddWorksheet(sheetName))
            book.SaveAs(file.FullName)
        End Using
        Return file
    End Function

    ''' <summary>
    ''' Grades the right and the wrong work workbook in Practice mode against the answer workbook,
    ''' laid where FileUtility.GetAnswerFileInfo finds the answer of task 99-1-1.
    ''' </summary>
    Private Shared Function Grade(newVerifier As Func(Of AbstractVerifier), sheetName As String, answer As Action(Of IXLWorksheet), wrong As Action(Of IXLWorksheet)) As Boolean()
        Dim ds As New MosDataSet()
        Dim test = ds.Test.NewTestRow() : test.Id = 99 : test.Number = 99 : ds.Test.AddTestRow(test)
        Dim project = ds.Project.NewProjectRow() : project.Id = 991 : project.Number = 1 : project.TestRow = test : ds.Project.AddProjectRow(project)
        Dim task = ds.Task.NewTaskRow() : task.Id = 9911 : task.Number = 1 : task.ProjectRow = project : ds.Task.AddTaskRow(task)
        Dim answerFile = Save(sheetName, answer).CopyTo(FileUtility.GetSourceFileInfo("99-1-1_Answer.xlsx").FullName, True)
        Dim files = {Save(sheetName, answer), Save(sheetName, wrong)}
        Try
            Return files.Select(Function(f)
                                    Using verifier = newVerifier()
                                        Return verifier.isSuccess(task, f, New List(Of FileInfo), TestMode.Practice)
                                    End Using
                                End Function).ToArray()
        Finally
            Array.ForEach(files.Concat({answerFile}).ToArray(), Sub(f) f.Delete())
        End Try
    End Function

    ''' <summary>
    ''' Grades task {test}-{project}-{task} of the shipped content, as the program does, on a copy of the
    ''' workbook that the task is graded against in that mode, after change has altered the copy.
    ''' </summary>
    Friend Shared Function GradeChangedAnswer(test As Integer, project As Integer, taskNumber As Integer, mode As TestMode, change As Action(Of DocumentFormat.OpenXml.Packaging.SpreadsheetDocument)) As Boolean
        Dim task = TestData.LoadShippedDataSet().Task.First(Function(t) t.Number = taskNumber AndAlso t.ProjectRow.Number = project AndAlso t.ProjectRow.TestRow.Number = test)
        Dim answer = If(mode = TestMode.Practice, FileUtility.GetAnswerFileInfo(task), FileUtility.GetLastAnswerFileInfo(task))
        Dim copy = answer.CopyTo(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx"))
        Try
            Using document = DocumentFormat.OpenXml.Packaging.SpreadsheetDocument.Open(copy.FullName, True)
                change(document)
            End Using
            Dim name = String.Format("Zalrovan.Mos.Excel2021.Verifier{0}_{1}_{2}", test, project, taskNumber)
            Using verifier = CType(GetType(Verifier1_1_1).Assembly.CreateInstance(name), AbstractVerifier)
                Return verifier.isSuccess(task, copy, New List(Of FileInfo), mode)
            End Using
        Finally
            copy.Delete()
        End Try
    End Function

    <Fact>
    Public Sub ReturnReasonsTextMustMatchTheAnswer()
        Dim fill = Function(text As String) Sub(s As IXLWorksheet) s.Range("A2:C9").Value = text
        Assert.Equal({True, False}, Grade(Function() New Verifier4_3_3(), "返品理由", fill("破損"), fill("汚れ")))
    End Sub

    <Fact>
    Public Sub CustomerTableMustHaveTheAnswersStyle()
        Dim table = Function(theme As XLTableTheme) Sub(s As IXLWorksheet)
                                                        s.Cell("A1").Value = "氏名" : s.Cell("A2").Value = "佐藤"
                                                        s.Range("A1:A2").CreateTable().Theme = theme
                                                    End Sub
        Assert.Equal({True, False}, Grade(Function() New Verifier1_1_1(), "顧客リスト", table(XLTableTheme.TableStyleMedium9), table(XLTableTheme.TableStyleLight1)))
    End Sub

    <Fact>
    Public Sub PastedMemberCountsMustMatchTheAnswer()
        Assert.False(GradeChangedAnswer(3, 3, 1, TestMode.Practice,
            Sub(d)
                Dim sheet = d.WorkbookPart.Workbook.Descendants(Of Xl.Sheet)().First(Function(s) s.Name = "会員数増減")
                Dim part = CType(d.WorkbookPart.GetPartById(sheet.Id), DocumentFormat.OpenXml.Packaging.WorksheetPart)
                part.Worksheet.Descendants(Of Xl.Cell)().First(Function(c) c.CellReference = "B3").CellValue.Text = "390"
            End Sub))
    End Sub

End Class
