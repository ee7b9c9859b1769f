' Requires that no sheet in the work workbook still holds comments. It then compares the text of
' the header cells A1:C1 on the target sheet with the answer workbook.
Imports System.Linq
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier4_3_4
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "返品理由"

    Protected Overrides Function VerifyInner() As Boolean
        ' Every sheet is scanned, not only the target one, so a single comment anywhere fails the
        ' check.
        For i As Integer = 0 To Me.WorkDocument.GetSheets.Count - 1
            Dim Comments As IEnumerable(Of Comment) = Me.WorkDocument.GetAllComments(i)
            If Not Comments.Count = 0 Then Return False
        Next

        Dim worksheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)
        If worksheetIndex < 0 Then Return False

        For j As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("A") To SpreadsheetDocument.GetColumnNumberFromLetter("C")
            If Not Me.IsSameString(worksheetIndex, answerSheetIndex, 1, j, AbstractSpreadsheetVerifier.SheetIndexType.WorkSheetIndex) Then Return False
        Next

        Return True
    End Function

End Class
