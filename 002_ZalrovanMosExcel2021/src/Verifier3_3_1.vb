Imports DocumentFormat.OpenXml.Drawing.Charts
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core
''' <summary>
''' 問題3-3-1を検証するクラス
''' 値貼り付け
''' </summary>
Public Class Verifier3_3_1
    Inherits AbstractSpreadsheetVerifier
    'No1961168

    Private Const TargetSheetName As String = "会員数増減" 'シート名

    ''' <summary>
    ''' Passes only when each cell B2 to B14 on the learner's sheet matches the same cell in the
    ''' answer workbook in string value, cell style and alignment; the first mismatch returns False
    ''' without checking later rows.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        '処理前準備
        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' A negative index means the named sheet was not found in the learner's workbook, so no
        ' cell is read.
        If workSheetIndex < 0 Then
            Return False
        End If

        'シート「会員数増減」
        'セル範囲「B2.B14」に貼り付けられるテーブル内容が、意匠と配置を除いて問題の指示通り修正されていること。
        For i As Integer = 2 To 14
            ' The string check takes the column as the letter "B", while the style and alignment
            ' checks below take the column number converted from the same letter.
            If Not IsSameString(workSheetIndex, answerSheetIndex, i, "B") Then
                Return False
            End If

            If Not IsSameCellStyle(workSheetIndex, i, SpreadsheetDocument.GetColumnNumberFromLetter("B"), answerSheetIndex) Then
                Return False
            End If

            If Not IsSameCellAlignment(workSheetIndex, i, SpreadsheetDocument.GetColumnNumberFromLetter("B"), answerSheetIndex) Then
                Return False
            End If

        Next

        Return True

    End Function

End Class
