' On the ランキング分析 sheet, VerifyInner compares the formulas in C2 to C16 with the answer, passing no
' accepted list. VerifyInnerMistake compares the strings in the same cells.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier1_6_3
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "ランキング分析"

    Protected Overrides Function VerifyInner() As Boolean
        Dim targetSheetIndex As Integer = WorkDocument.GetSheetIndex(Verifier1_6_3.TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(Verifier1_6_3.TargetSheetName)

        If targetSheetIndex < 0 Then
            Return False
        End If
        Dim targetColumn As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("C")
        ' targetSheetIndex is already known to be non-negative at this point, so only a missing
        ' answer sheet can fail here.
        If targetSheetIndex = -1 OrElse answerSheetIndex = -1 Then
            Return False
        End If
        ' The loop covers rows 2 through 16 inclusive, 15 cells.
        For i As Integer = 2 To 16
            If Not IsSameFormulaA1(targetSheetIndex, i, targetColumn, answerSheetIndex, Nothing) Then
                Return False
            End If
        Next

        Return True
    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean

        Dim targetSheetIndex As Integer = WorkDocument.GetSheetIndex(Verifier1_6_3.TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(Verifier1_6_3.TargetSheetName)

        If targetSheetIndex < 0 Then
            Return False
        End If
        Dim targetColumn As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("C")
        For i As Integer = 2 To 16

            ' This IsSameString call takes a column number, not a letter.
            If Not IsSameString(targetSheetIndex, answerSheetIndex, i, targetColumn, SheetIndexType.Work) Then
                Return False
            End If
        Next
        Return True
    End Function

End Class
