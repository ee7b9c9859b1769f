' Checks the filter buttons of the first table on the 6月分集計 sheet against the first table on that
' sheet in the answer workbook.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier1_7_4
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "6月分集計"

    Protected Overrides Function VerifyInner() As Boolean
        'Workbookを取得する
        Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex < 0 Then
            'シート自体がなければ失敗
            Return False
        End If

        ' No reference filter is applied, so whichever table the helper lists first is compared,
        ' and a work sheet without tables fails.
        Dim workTable = WorkDocument.GetTables(workSheetIndex).FirstOrDefault()
        If workTable Is Nothing Then
            Return False
        End If

        Dim answerTable = AnswerDocument.GetTables(answerSheetIndex).FirstOrDefault()

        'テーブルのフィルターボタンのチェック
        If Not IsSameTableAutoFilter(workTable, answerTable, Nothing) Then
            Return False
        End If
        Return True
    End Function

End Class
