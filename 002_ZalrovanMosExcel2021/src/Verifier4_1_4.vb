' Grades the header and footer of the target sheet. The footer passes if it equals either of two
' code strings, which differ in how the centre text is made bold: one uses the &B toggle and the
' other a font-style code. The header check then runs with Nothing as its second argument.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier4_1_4
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "研修受講者"

    Private Const footerText1 = "&L&A&C&B 機密&B&R&P ページ" ''基本解
    Private Const footerText2 = "&L&A&C&""-,太字"" 機密&R&P ページ" ''ユーザー設定の追加で追加されたPro・noFragaNo

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex < 0 Then Return False

        '' ヘッダー/フッターの諸設定

        If Not IsSameFooter(workSheetIndex, answerSheetIndex, footerText1) AndAlso Not IsSameFooter(workSheetIndex, answerSheetIndex, footerText2) Then Return False

        If Not IsSameHeader(TargetSheetName, Nothing) Then Return False

        Return True
    End Function

    '' 採点すべきものはない

End Class
