' Checks the page setup of the sales-summary sheet against the answer workbook. It compares print
' area, page orientation, margins and print options in that order, and the first mismatch returns
' False.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier4_6_1
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>対象のシート名</summary>
    Private Const TargetSheetName As String = "売上集計"

    ''' <summary>検証処理本体</summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim targetSheetIndex = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim AnswerSheetIndex = Me.AnswerDocument.GetSheetIndex(TargetSheetName)
        ' Only the work sheet's index is tested before the four comparisons.
        If (targetSheetIndex < 0) Then Return False

        ' 印刷範囲の検証
        If Not Me.IsSamePrintArea(targetSheetIndex, AnswerSheetIndex) Then Return False

        ' 用紙方向の検証
        If Not Me.IsSamePageOrientation(targetSheetIndex, AnswerSheetIndex) Then Return False

        ' 余白の検証
        If Not Me.IsSamePageMargins(targetSheetIndex, SheetIndexType.Answer) Then Return False

        ' 印刷オプションの検証
        If Not Me.IsSamePrintOptions(targetSheetIndex, AnswerSheetIndex, False) Then Return False

        Return True
    End Function
End Class
