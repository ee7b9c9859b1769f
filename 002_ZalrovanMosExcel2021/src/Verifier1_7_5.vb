' Checks the table covering A4:H26 on the セール商品リスト sheet. The work table must exist with exactly
' that reference. Its table style and then its filter buttons are compared with the answer table
' through the inherited helpers, stopping at the first mismatch.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier1_7_5
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName = "セール商品リスト"
    Private Const TargetAddress = "A4:H26"

    Protected Overrides Function VerifyInner() As Boolean
        'Workbookを取得する
        Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' Only a table whose reference is exactly A4:H26 is picked on each side, so a resized work
        ' table is not found and fails.
        Dim workTable = WorkDocument.GetTables(workSheetIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetAddress))
        Dim answerTable = AnswerDocument.GetTables(answerSheetIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetAddress))

        If workTable Is Nothing Then
            '対象となるテーブルは一つだけのはず。
            Return False
        End If

        '参照範囲は変わっている可能性があるのでここからは確認しない

        'テーブルスタイルのチェック
        If Not IsSameTableStyle(workTable, answerTable) Then
            Return False
        End If

        'テーブルのフィルターボタンのチェック
        If Not IsSameTableAutoFilter(workTable, answerTable, Nothing) Then
            Return False
        End If

        Return True
    End Function

End Class
