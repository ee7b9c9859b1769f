' Compares the text of each cell in A2:C9 of the target sheet between the work and answer
' workbooks, cell by cell, and stops at the first difference.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier4_3_3
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "返品理由"

    Protected Overrides Function VerifyInner() As Boolean
        Dim worksheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)
        ' A negative work index means the sheet was not found, so the check fails before any cell
        ' is read.
        If worksheetIndex < 0 Then Return False

        ' Rows 2 to 9 across columns A to C give 24 cells to compare.
        For i As Integer = 2 To 9
            For j As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("A") To SpreadsheetDocument.GetColumnNumberFromLetter("C")
                If Not Me.IsSameString(worksheetIndex, answerSheetIndex, i, j, AbstractSpreadsheetVerifier.SheetIndexType.WorkSheetIndex) Then Return False
            Next
        Next

        Return True
    End Function

End Class
