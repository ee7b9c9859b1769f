' Checks cell B6 on the target sheet: first its A1-style formula with IsSameFormulaA1, then its
' string with IsSameString, failing on the first difference.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier2_3_4
    Inherits AbstractSpreadsheetVerifier

    Const TargetSheetName As String = "年代別"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        Dim row As Integer = 6
        ' The formula check takes a column number, so B is converted here, while IsSameString
        ' takes the letter directly.
        Dim col As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("B")

        If IsSameFormulaA1(workSheetIndex, row, col, answerSheetIndex, Nothing) = False Then
            Return False
        End If

        If IsSameString(workSheetIndex, answerSheetIndex, row, "B", SheetIndexType.Index) = False Then
            Return False
        End If

        Return True

    End Function

End Class
