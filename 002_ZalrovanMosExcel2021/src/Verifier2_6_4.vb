' Compares the column J formulas on クーポンコード発行用 for rows 3 to 61 with the answer sheet, one cell at
' a time. No list of alternatives is passed, and the check fails at the first row that does not
' match.
Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' 2.6.04 検定クラス
''' </summary>
''' <remarks>
''' J 列の数式に依存セル参照や絶対参照が含まれず、
''' 相対参照になっていればよい。
''' 式がセルに入力されれば正解。
''' </remarks>
Public Class Verifier2_6_4
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "クーポンコード発行用"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        For row As Integer = 3 To 61
            'セル単位で数式の比較
            If Not IsSameFormulaA1(workSheetIndex, row, "J", answerSheetIndex, Nothing) Then Return False
        Next

        Return True
    End Function

End Class
