' Checks that columns A, B and C on the previous-ranking sheet have the answer workbook's widths.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier4_5_4
    Inherits AbstractSpreadsheetVerifier
    Private Const TargetSheetName = "前回順位"
    Private Const TargetMergeCell = "A1:B1"

    Protected Overrides Function VerifyInner() As Boolean

        Dim WorkSheetIndex = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim AnswerSheetIndex = Me.AnswerDocument.GetSheetIndex(TargetSheetName)
        ' Only the work sheet's index is tested, and a negative value fails.
        If WorkSheetIndex < 0 Then Return False

        ' 列幅の検証
        If Not Me.IsSameColumnWidth(WorkSheetIndex, AnswerSheetIndex, SpreadsheetDocument.GetColumnNumberFromLetter("A"), 0.25) Then Return False
        ' Each column gets the same 0.25 argument, and the first column that differs ends the
        ' check.
        If Not Me.IsSameColumnWidth(WorkSheetIndex, AnswerSheetIndex, SpreadsheetDocument.GetColumnNumberFromLetter("B"), 0.25) Then Return False
        If Not Me.IsSameColumnWidth(WorkSheetIndex, AnswerSheetIndex, SpreadsheetDocument.GetColumnNumberFromLetter("C"), 0.25) Then Return False

        Return True

    End Function

End Class
