Imports System.IO
Imports ClosedXML.Excel

''' <summary>
''' Drives Excel through the stand-in that lies beside the tests, as the program does.
''' </summary>
Public Class OfficeManagerTests

    ''' <summary>
    ''' Gives each test its own workbook under a GUID name in the temp folder, so runs don't share a
    ''' file.
    ''' </summary>
    Private Shared Function NewWorkbook(a1 As String) As String
        Dim fileName = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".xlsx")
        WriteA1(fileName, a1)
        Return fileName
    End Function

    ''' <summary>
    ''' Builds a new one-sheet workbook and saves it over fileName, replacing whatever the file held
    ''' before.
    ''' </summary>
    Private Shared Sub WriteA1(fileName As String, value As String)
        Using book As New XLWorkbook()
            book.AddWorksheet("Sheet1").Cell("A1").Value = value
            book.SaveAs(fileName)
        End Using
    End Sub

    <Fact>
    Public Sub ExcelSavesTheWorkbookAsOnDiskWithTheStatusFoundAtOpenAndQuits()
        Dim work = NewWorkbook("before")
        Dim saved = Path.ChangeExtension(work, ".saved.xlsx")
        Dim excel = Excel16Manager.Instance
        ' The bar is switched off before Open, so the asserts show Open turning it on and Save
        ' restoring the value found at Open.
        excel.Application.DisplayFormulaBar = False

        excel.Open(work)
        Assert.True(CBool(excel.Application.DisplayFormulaBar))
        ' The edit goes to the file on disk after Open; the check at the end expects Save to carry
        ' it into the saved copy.
        WriteA1(work, "edited")
        excel.Save(saved)
        Assert.False(CBool(excel.Application.DisplayFormulaBar))
        OfficeManagerFactory.Quit()

        Using book As New XLWorkbook(saved)
            Assert.Equal("edited", book.Worksheet(1).Cell("A1").GetString())
        End Using
        ' Quitting through the factory leaves the manager with no target file.
        Assert.Null(excel.TargetFile)
    End Sub

    <Fact>
    Public Sub ManagerIsChosenByExtension()
        Assert.Same(Excel16Manager.Instance, OfficeManagerFactory.GetManagerByFileExtension(".xlsx"))
        Assert.Same(Word16Manager.Instance, OfficeManagerFactory.GetManagerByFileName("report.docx"))
        ' No manager handles .pptx, so the lookup returns Nothing instead of throwing.
        Assert.Null(OfficeManagerFactory.GetManagerByFileExtension(".pptx"))
    End Sub

    <Fact>
    Public Sub InstalledApplicationIsTheOneCreateObjectCanMake()
        Assert.True(Excel16Manager.Instance.IsInstalledApplication())
        Assert.False(Word16Manager.Instance.IsInstalledApplication())
    End Sub

    <Fact>
    Public Sub OsVersionCheckPassesOnTheWindowsVersionOfTheLayer()
        ' Checked first, so that a broken stand-in fails here rather than behind the checker's message box.
        Assert.Equal(New Version(10, 0), NtDllAPIUtility.GetOsVersionByRtlGetVersion())
        Assert.True(OsVersionChecker.CompatibilityCheck())
    End Sub

End Class
