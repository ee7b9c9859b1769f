' Checks that the target sheet has a table over A3:D34 whose auto filter matches the answer's
' table over the same range. VerifyInner fails if the work sheet is missing or the base comparison
' fails.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier5_5_3
    Inherits AbstractSpreadsheetVerifier

    '検証対象のシート名
    Private Const TargetSheetName As String = "6月分集計"
    '検証対象のセル番地（テーブル範囲）
    Private Const TargetAddress As String = "A3:D34"

    Protected Overrides Function VerifyInner() As Boolean

        Dim ws As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim aws As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        '検証対象のシートがなければ検証失敗
        If ws < 0 Then
            Return False
        End If

        'テーブル定義の検証
        Dim workTable As Table = WorkDocument.GetTables(ws).FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetAddress))
        Dim answerTable As Table = AnswerDocument.GetTables(aws).FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetAddress))
        If Not IsSameTableAutoFilter(workTable, answerTable, Nothing) Then
            Return False
        End If

        Return True

    End Function

End Class
