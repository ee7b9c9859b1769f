Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier1_6_1
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "ランキング分析"

    ''' <summary>
    ''' Passes only when the work document has the target sheet and every hyperlink in A3:C5 matches
    ''' the answer document's sheet of the same name.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim targetSheetIndex As Integer = WorkDocument.GetSheetIndex(Verifier1_6_1.TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(Verifier1_6_1.TargetSheetName)
        ' A negative index means the work document lacks the sheet, so the check fails before any
        ' cell is read.
        If targetSheetIndex < 0 Then
            Return False
        End If
        ' Letters are turned into column numbers so the loop below can step across columns A
        ' through C.
        Dim startColumn = SpreadsheetDocument.GetColumnNumberFromLetter("A")
        Dim endColumn = SpreadsheetDocument.GetColumnNumberFromLetter("C")
        ' Hyperlinks in A3:C5 are compared column by column, and the first cell that differs from
        ' the answer fails the task.
        For columnNumber As Integer = startColumn To endColumn
            For i = 3 To 5
                If Not IsSameCellHyperLink(targetSheetIndex, i, columnNumber, answerSheetIndex) Then
                    Return False
                End If
            Next
        Next
        ' Reached only after all nine cells (three columns by rows 3 to 5) matched.
        Return True
    End Function

End Class
