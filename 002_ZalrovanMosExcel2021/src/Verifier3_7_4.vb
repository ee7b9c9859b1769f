' Grades the page setup of the target sheet by comparing print area, page orientation, margins and
' print options in turn. It returns False at the first mismatch, or at once when the work
' workbook's sheet index is below zero.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier3_7_4
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "営業成績"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex < 0 Then Return False

        '' 印刷範囲
        If Not IsSamePrintArea(workSheetIndex, answerSheetIndex) Then Return False

        '' 用紙の向き
        If Not IsSamePageOrientation(workSheetIndex, answerSheetIndex) Then Return False

        '' 余白
        If Not IsSamePageMargins(workSheetIndex, SheetIndexType.Work) Then Return False

        '' 印刷オプション
        If Not IsSamePrintOptions(workSheetIndex, answerSheetIndex, False) Then Return False

        Return True
    End Function
    '' 採点すべきものはない
End Class
