' Checks that the print area of the target sheet matches the answer document's. VerifyInner fails
' when the work sheet is missing and otherwise returns the base's IsSamePrintArea result for the
' two sheet indexes.
Imports Zalrovan.Mos.Mos2021.Core
Imports DocumentFormat.OpenXml.Office2010.Excel
Imports DocumentFormat.OpenXml.Spreadsheet

Public Class Verifier5_6_3
    Inherits AbstractSpreadsheetVerifier

    '検証対象のシート名
    Private Const TargetSheetName As String = "成績最優秀者"

    Protected Overrides Function VerifyInner() As Boolean

        '印刷範囲を設定していることを確認する

        Dim ws As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim aws As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        '検証対象のシートがなければ検証失敗
        If ws < 0 Then
            Return False
        End If

        '印刷範囲の設定
        If Not IsSamePrintArea(ws, aws) Then
            Return False
        End If

        Return True

    End Function

End Class
