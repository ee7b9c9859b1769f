Imports System.IO
Imports ClosedXML.Excel
Imports Zalrovan.Mos.Excel2021
Imports P = DocumentFormat.OpenXml.Packaging
Imports S = DocumentFormat.OpenXml.Spreadsheet

''' <summary>
''' Grades Verifier classes end to end through isSuccess, as the program does, with a work workbook
''' that follows the answer and one that does not.
''' </summary>
Public Class SpreadsheetGradingTests

    ''' <summary>
    ''' Writes a new workbook to a unique temp path, with another sheet added before the named one,
    ''' so the graded sheet is the second sheet and not the first.
    ''' </summary>
    Private Shared Function Save(sheetName As String, build As Action(Of IXLWorksheet)) As FileInfo
        ' Guid with format N gives 32 hex digits and no dashes, so files made by different tests
        ' get distinct names.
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
        ' A minimal data set in which task 1 hangs under project 1 of test 99 through its parent
        ' rows, which gives the task its number path 99-1-1.
        Dim ds As New MosDataSet()
        Dim test = ds.Test.NewTestRow() : test.Id = 99 : test.Number = 99 : ds.Test.AddTestRow(test)
        Dim project = ds.Project.NewProjectRow() : project.Id = 991 : project.Number = 1 : project.TestRow = test : ds.Project.AddProjectRow(project)
        Dim task = ds.Task.NewTaskRow() : task.Id = 9911 : task.Number = 1 : task.ProjectRow = project : ds.Task.AddTaskRow(task)
        ' The answer is copied over the source file 99-1-1_Answer.xlsx, overwriting any earlier
        ' copy; that copy is the file the verifier finds as the answer.
        Dim answerFile = Save(sheetName, answer).CopyTo(FileUtility.GetSourceFileInfo("99-1-1_Answer.xlsx").FullName, True)
        ' Index 0 is built from the answer builder and index 1 from the wrong one, so callers
        ' expect {True, False}.
        Dim files = {Save(sheetName, answer), Save(sheetName, wrong)}
        Try
            Return files.Select(Function(f)
                                    ' A new verifier for each file, disposed after grading, so no
                                    ' instance state from one file carries over to the next.
                                    Using verifier = newVerifier()
                                        Return verifier.isSuccess(task, f, New List(Of FileInfo), TestMode.Practice)
                                    End Using
                                End Function).ToArray()
        Finally
            ' Runs after Return's ToArray has graded every file, even when grading throws, and
            ' deletes the graded files together with the answer copy.
            Array.ForEach(files.Concat({answerFile}).ToArray(), Sub(f) f.Delete())
        End Try
    End Function

    ''' <summary>
    ''' Grades task {test}-{project}-{task} of the shipped content, as the program does, on a copy of the
    ''' workbook that the task is graded against in that mode, after change has altered the copy.
    ''' </summary>
    Friend Shared Function GradeChangedAnswer(test As Integer, project As Integer, taskNumber As Integer, mode As TestMode, change As Action(Of DocumentFormat.OpenXml.Packaging.SpreadsheetDocument)) As Boolean
        ' Finds the task by its three numbers through its parent rows; First throws if the shipped
        ' content has no such task.
        Dim task = TestData.LoadShippedDataSet().Task.First(Function(t) t.Number = taskNumber AndAlso t.ProjectRow.Number = project AndAlso t.ProjectRow.TestRow.Number = test)
        ' Practice mode starts from the answer file and any other mode from the last answer file,
        ' so the copy begins as the workbook that mode grades against.
        Dim answer = If(mode = TestMode.Practice, FileUtility.GetAnswerFileInfo(task), FileUtility.GetLastAnswerFileInfo(task))
        ' Only a copy is changed, so change cannot alter the shipped file that other tests read.
        Dim copy = answer.CopyTo(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx"))
        Try
            ' The document is disposed before grading, which saves the changes to the copy and
            ' releases the file for the verifier to open.
            Using document = DocumentFormat.OpenXml.Packaging.SpreadsheetDocument.Open(copy.FullName, True)
                change(document)
            End Using
            ' The verifier class is found by name; for test 4, project 1 and task 3 this gives
            ' Verifier4_1_3.
            Dim name = String.Format("Zalrovan.Mos.Excel2021.Verifier{0}_{1}_{2}", test, project, taskNumber)
            ' Verifier1_1_1 is used only to reach the assembly that holds the verifier classes.
            Using verifier = CType(GetType(Verifier1_1_1).Assembly.CreateInstance(name), AbstractVerifier)
                Return verifier.isSuccess(task, copy, New List(Of FileInfo), mode)
            End Using
        Finally
            copy.Delete()
        End Try
    End Function

    Private Shared Function SheetOf(document As P.SpreadsheetDocument, name As String) As S.Worksheet
        ' Finds the workbook's sheet entry by name and follows its relationship id to the
        ' worksheet part; First throws when no sheet has that name.
        Dim sheet = document.WorkbookPart.Workbook.Descendants(Of S.Sheet)().First(Function(s) s.Name.Value = name)
        Return CType(document.WorkbookPart.GetPartById(sheet.Id.Value), P.WorksheetPart).Worksheet
    End Function

    Private Shared Function CellOf(document As P.SpreadsheetDocument, sheetName As String, reference As String) As S.Cell
        ' Searches only the cell elements present in the sheet XML, so a reference with no cell
        ' element throws instead of returning an empty cell.
        Return SheetOf(document, sheetName).Descendants(Of S.Cell)().First(Function(c) c.CellReference.Value = reference)
    End Function

    Private Shared Function TableOf(document As P.SpreadsheetDocument, name As String) As S.Table
        ' Searches the table parts of every worksheet and takes the first table with that name.
        Return document.WorkbookPart.WorksheetParts.SelectMany(Function(w) w.TableDefinitionParts).First(Function(t) t.Table.Name.Value = name).Table
    End Function

    <Fact>
    Public Sub ReturnReasonsTextMustMatchTheAnswer()
        ' Returns a sheet builder that writes the same text into every cell of A2:C9.
        Dim fill = Function(text As String) Sub(s As IXLWorksheet) s.Range("A2:C9").Value = text
        Assert.Equal({True, False}, Grade(Function() New Verifier4_3_3(), "返品理由", fill("破損"), fill("汚れ")))
    End Sub

    <Fact>
    Public Sub CustomerTableMustHaveTheAnswersStyle()
        Dim table = Function(theme As XLTableTheme) Sub(s As IXLWorksheet)
                                                        s.Cell("A1").Value = "氏名" : s.Cell("A2").Value = "佐藤"
                                                        s.Range("A1:A2").CreateTable().Theme = theme
                                                    End Sub
        ' The two workbooks hold the same data and table and differ only in table theme, so the
        ' wrong one can fail on style alone.
        Assert.Equal({True, False}, Grade(Function() New Verifier1_1_1(), "顧客リスト", table(XLTableTheme.TableStyleMedium9), table(XLTableTheme.TableStyleLight1)))
    End Sub

    <Fact>
    Public Sub TrainingAveragesTakeTheBuiltInFormatWithARedMinusSign()
        ' Rewrites the format code of number format 166 in the copied answer; the test expects the
        ' task to still pass.
        Assert.True(GradeChangedAnswer(4, 1, 3, TestMode.Practice, Sub(d) d.WorkbookPart.WorkbookStylesPart.Stylesheet.NumberingFormats.Elements(Of S.NumberingFormat)().First(Function(f) f.NumberFormatId.Value = 166UI).FormatCode = "0.00_ ;[Red]\-0.00\ "))
    End Sub

    <Fact>
    Public Sub SplitTextCellsMustHaveTheAnswersCellStyle()
        Assert.False(GradeChangedAnswer(1, 3, 1, TestMode.Practice, Sub(d)
                                                                        Dim styles = d.WorkbookPart.WorkbookStylesPart.Stylesheet
                                                                        ' Adds a named cell style on cell style format 1 and
                                                                        ' points cell format 1 at that format, so cells
                                                                        ' using cell format 1 no longer match the answer;
                                                                        ' grading is expected to fail.
                                                                        styles.CellStyles.Append(New S.CellStyle() With {.Name = "良い", .FormatId = 1UI, .BuiltinId = 26UI})
                                                                        styles.CellFormats.Elements(Of S.CellFormat)().ElementAt(1).FormatId = 1UI
                                                                    End Sub))
    End Sub

    <Fact>
    Public Sub TotalRowsPassWithARenamedColumnThatHasNoTotal()
        ' In each of three tasks the second column of a table is renamed, and each grading is
        ' expected to pass.
        Assert.True(GradeChangedAnswer(1, 7, 1, TestMode.Practice, Sub(d) TableOf(d, "営業記録7月").Descendants(Of S.TableColumn)().ElementAt(1).Name = "氏名"))
        Assert.True(GradeChangedAnswer(3, 4, 3, TestMode.Practice, Sub(d) TableOf(d, "テーブル1").Descendants(Of S.TableColumn)().ElementAt(1).Name = "番号"))
        Assert.True(GradeChangedAnswer(4, 1, 3, TestMode.Practice, Sub(d) TableOf(d, "テーブル1").Descendants(Of S.TableColumn)().ElementAt(1).Name = "名前"))
    End Sub

    <Fact>
    Public Sub EquivalentFormulasOfTheTraineeSheetPass()
        Assert.True(GradeChangedAnswer(2, 7, 1, TestMode.Practice, Sub(d)
                                                                       ' Rows 4 to 23 of column G get a TEXTJOIN formula;
                                                                       ' the _xlfn. prefix is how the file format stores
                                                                       ' newer functions, and the verifier is expected to
                                                                       ' accept this form.
                                                                       For row = 4 To 23
                                                                           CellOf(d, "研修受講者", "G" & row).CellFormula.Text = String.Format("_xlfn.TEXTJOIN("""",TRUE,C{0},E{0},""@bp**.co.jp"")", row)
                                                                       Next
                                                                   End Sub))
        ' J1 gets 1+INT(RAND()*20), an integer from 1 to 20, since INT(RAND()*20) yields 0 to 19;
        ' the test expects it to pass.
        Assert.True(GradeChangedAnswer(2, 7, 2, TestMode.Practice, Sub(d) CellOf(d, "研修受講者", "J1").CellFormula.Text = "1+INT(RAND()*20)"))
    End Sub

    <Fact>
    Public Sub TitleRowPassesWithAPlainlyFormattedCellBelow()
        Assert.True(GradeChangedAnswer(3, 4, 1, TestMode.Practice, Sub(d)
                                                                       ' A row 2 holding only A2 on cell format 0, inserted
                                                                       ' directly after the first row element, because rows
                                                                       ' in sheet XML must stay in RowIndex order.
                                                                       Dim row = New S.Row() With {.RowIndex = 2UI}
                                                                       row.Append(New S.Cell() With {.CellReference = "A2", .StyleIndex = 0UI})
                                                                       SheetOf(d, "2月売上記録").Descendants(Of S.Row)().First().InsertAfterSelf(row)
                                                                   End Sub))
    End Sub

    <Fact>
    Public Sub ChangedBorderStyleInColumnCFails()
        Assert.False(GradeChangedAnswer(4, 4, 5, TestMode.Practice, Sub(d)
                                                                        Dim styles = d.WorkbookPart.WorkbookStylesPart.Stylesheet
                                                                        Dim cell = CellOf(d, "登録者数推移", "C3")
                                                                        ' The C3 cell format and its border are cloned, not
                                                                        ' edited in place, so other cells that share them
                                                                        ' keep the answer's border.
                                                                        Dim format = CType(styles.CellFormats.Elements(Of S.CellFormat)().ElementAt(CInt(cell.StyleIndex.Value)).CloneNode(True), S.CellFormat)
                                                                        Dim border = CType(styles.Borders.Elements(Of S.Border)().ElementAt(CInt(format.BorderId.Value)).CloneNode(True), S.Border)
                                                                        border.LeftBorder.Style = S.BorderStyleValues.Thick
                                                                        styles.Borders.Append(border)
                                                                        ' The appended border is last in its list, so its
                                                                        ' index is the count minus one; with 5 borders
                                                                        ' before the append, the new one is index 5. The
                                                                        ' same rule sets the cell's new style index.
                                                                        format.BorderId = CUInt(styles.Borders.ChildElements.Count - 1)
                                                                        styles.CellFormats.Append(format)
                                                                        cell.StyleIndex = CUInt(styles.CellFormats.ChildElements.Count - 1)
                                                                    End Sub))
    End Sub

    <Fact>
    Public Sub LastRowOfTheDepartmentColumnIsChecked()
        ' F25 gets a formula that takes the first three characters of a column of the same table
        ' row; the test expects the change in this row to be detected.
        Assert.False(GradeChangedAnswer(5, 6, 1, TestMode.Practice, Sub(d) CellOf(d, "成績最優秀者", "F25").CellFormula.Text = "LEFT(成績最優秀者一覧[[#This Row],[社員コード]],3)"))
    End Sub

    <Fact>
    Public Sub PastedMemberCountsMustMatchTheAnswer()
        ' Only the stored value of B3 changes, to 390, and the test expects grading to fail.
        Assert.False(GradeChangedAnswer(3, 3, 1, TestMode.Practice, Sub(d) CellOf(d, "会員数増減", "B3").CellValue.Text = "390"))
    End Sub

End Class
