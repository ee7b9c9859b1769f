' Checks that a table whose reference is exactly A5:G37 exists on the target sheet. Its style and
' AutoFilter must match the answer workbook's table at the same address, and the first mismatch
' returns False.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier5_1_2
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "緑町注文数"

    Private const TargetAddress As String = "A5:G37"

    Protected Overrides Function VerifyInner() As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        If sheetIndex < 0 Then Return False

        Dim workTables = WorkDocument.GetTables(sheetIndex)
        Dim workTable = workTables.FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetAddress))
        Dim answerTables = AnswerDocument.GetTables(answerSheetIndex)
        ' The answer table is found by the same address string as the work table.
        Dim answerTable = answerTables.FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetAddress))

        'テーブルが設定されているかを確認する
        If workTable Is Nothing Then Return False

        'オリジナルとスタイルが一致するかを確認する
        If Not IsSameTableStyle(workTable, answerTable) Then Return False

        ' The AutoFilter comparison receives Nothing as its third argument; its matching rules
        ' live in the base helper.
        If Not IsSameTableAutoFilter(workTable, answerTable, Nothing) Then Return False

        Return True
    End Function
End Class
