' Checks that cells B17, B18 and B19 on the "分析" sheet hold the same strings as the matching cells
' in the answer workbook. It fails when the sheet is missing from the worked file or at the first
' row that differs.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core
''' <summary>
''' 問題3-1-4を検証するクラス
''' 校正
''' </summary>
Public Class Verifier3_1_4
    Inherits AbstractSpreadsheetVerifier
    'No1260826

    Private Const TargetSheetName As String = "分析" 'シート名

    Protected Overrides Function VerifyInner() As Boolean
        '「分析」シートのセル範囲「B17.B19」の文字列が、問題の指示通り修正されていること。

        '処理前準備
        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex < 0 Then
            Return False
        End If

        '「分析」シートのセル範囲「B17.B19」の文字列が、問題の指示通り修正されていること
        For rowIndex As Integer = 17 To 19
            ' The row runs 17 to 19 while the column stays B, which is converted to its number
            ' once per row.
            If Not IsSameString(workSheetIndex, answerSheetIndex, rowIndex, SpreadsheetDocument.GetColumnNumberFromLetter("B"), SheetIndexType.RelationShipId) Then
                Return False
            End If
        Next

        Return True

    End Function

End Class
