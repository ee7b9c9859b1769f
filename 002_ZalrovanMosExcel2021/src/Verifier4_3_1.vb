' Checks cell B12 on the target sheet: its formula must match the answer workbook, with Nothing
' passed as the list of alternative formulas, and its border must match as well. Either mismatch
' returns False.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier4_3_1
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "売上集計"

    Protected Overrides Function VerifyInner() As Boolean
        Dim worksheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)

        If Not Me.IsSameFormulaA1(worksheetIndex, 12, SpreadsheetDocument.GetColumnNumberFromLetter("B"), answerSheetIndex, Nothing) Then Return False
        If Not Me.IsSameCellBorder(worksheetIndex, 12, SpreadsheetDocument.GetColumnNumberFromLetter("B"), answerSheetIndex) Then Return False

        Return True
    End Function
End Class
