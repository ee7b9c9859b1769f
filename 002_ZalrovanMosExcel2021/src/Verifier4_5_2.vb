' Checks that cells A3:C5 on the ranking-analysis sheet carry the same comments as the answer
' workbook, and fails when either sheet is missing.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier4_5_2
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>対象のシート名</summary>
    Private Const TargetSheetName As String = "ランキング分析"

    ''' <summary>検証処理本体</summary>
    Protected Overrides Function VerifyInner() As Boolean

        Dim targetSheetIndex = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim AnswerSheetIndex = Me.AnswerDocument.GetSheetIndex(TargetSheetName)
        If targetSheetIndex = -1 OrElse AnswerSheetIndex = -1 Then Return False

        ' コメントの検証
        For i = 3 To 5
            ' Each row checks columns A, B and C, nine cells in all, and the first mismatch ends
            ' the check.
            If Not Me.IsSameComment(targetSheetIndex, i, "A", AnswerSheetIndex) Then Return False
            If Not Me.IsSameComment(targetSheetIndex, i, "B", AnswerSheetIndex) Then Return False
            If Not Me.IsSameComment(targetSheetIndex, i, "C", AnswerSheetIndex) Then Return False
        Next

        Return True

    End Function


End Class
