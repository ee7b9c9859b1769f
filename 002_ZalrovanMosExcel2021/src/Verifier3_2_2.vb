' Checks the merged cell J3:K4 on the "勤怠管理3月" sheet. The merge must exist, and J3 must match the
' answer in alignment, number format, font size, fill and font colour, and must hold a formula
' equal to $K$40. VerifyInner finds the worked sheet by name, while VerifyRealInner runs the same
' checks against the fixed worked-sheet index 0. In both methods the answer sheet is looked up by
' name, and each check returns False at the first mismatch.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core
''' <summary>
''' 問題3-2-2を検証するクラス
''' 以下の手順で操作を行ってください。
'''「J3」セルに罫線を1行目以降に行った際の値が表示されるようにする
''' </summary>
Public Class Verifier3_2_2
    Inherits AbstractSpreadsheetVerifier
    'No1960740

    Private Const TargetSheetName As String = "勤怠管理3月" 'シート名
    Private Const TargetMergeCell As String = "J3:K4" '結合セル
    ''' <summary>
    ''' Worked-document sheet index used by VerifyRealInner in place of a lookup by name.
    ''' </summary>
    Private Const TargetRealSheetindex As Integer = 0

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)
        ' A result of Nothing means the merge is absent, and the check ends before any cell is
        ' inspected.
        Dim workMergeCell As MergeCell = WorkDocument.GetMergeCell(workSheetIndex, TargetMergeCell)

        If workMergeCell Is Nothing Then
            Return False
        End If

        Dim workCellStyle As CellStyle = WorkDocument.GetCellStyle(workSheetIndex, 3, SpreadsheetDocument.GetColumnNumberFromLetter("J"))
        Dim answerCellStyle As CellStyle = AnswerDocument.GetCellStyle(answerSheetIndex, 3, SpreadsheetDocument.GetColumnNumberFromLetter("J"))

        '問題の指示通り修正されていること
        If Not IsSameCellAlignment(workSheetIndex, 3, SpreadsheetDocument.GetColumnNumberFromLetter("J"),
                                   answerSheetIndex) Then
            Return False
        End If

        ' The list holds the accepted number format code: yen with no decimals, and negatives in
        ' red inside parentheses. The trailing False is passed through to IsSameCellStyle as it
        ' stands.
        If Not IsSameCellStyle(workSheetIndex, 3, SpreadsheetDocument.GetColumnNumberFromLetter("J"),
                                   answerSheetIndex, New List(Of String) From {"""¥""#,##0_);[Red]\(""¥""#,##0\)"}, False) Then
            Return False
        End If

        If Not IsSameCellFontSize(workSheetIndex, 3, SpreadsheetDocument.GetColumnNumberFromLetter("J"),
                                 answerSheetIndex) Then
            Return False
        End If

        ' The fill and font-colour checks take the column as a letter rather than as a number.
        If Not IsSameCellFill(workSheetIndex, 3, "J", answerSheetIndex) Then
            Return False
        End If

        If Not IsSameCellFontColor(workSheetIndex, 3, "J", answerSheetIndex) Then
            Return False
        End If

        '数式が問題の指示通りに設定されていること。
        If Not IsSameFormulaA1(workSheetIndex, 3, "J", answerSheetIndex,
                               New List(Of String) From {"$K$40"}) Then
            Return False
        End If

        Return True

    End Function

    ''メモではVerifyInnerをVerifyRealInnerに変えるというだけでほぼ同じ
    Protected Overrides Function VerifyRealInner() As Boolean
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' Uses index 0 instead of looking up TargetSheetName, so the worked sheet is chosen
        ' whatever its name is.
        Dim workMergeCell As MergeCell = WorkDocument.GetMergeCell(TargetRealSheetindex, TargetMergeCell)

        If workMergeCell Is Nothing Then
            Return False
        End If

        Dim workCellStyle As CellStyle = WorkDocument.GetCellStyle(TargetRealSheetindex, 3, SpreadsheetDocument.GetColumnNumberFromLetter("J"))
        Dim answerCellStyle As CellStyle = AnswerDocument.GetCellStyle(answerSheetIndex, 3, SpreadsheetDocument.GetColumnNumberFromLetter("J"))

        '問題の指示通り修正されていること
        If Not IsSameCellAlignment(TargetRealSheetindex, 3, SpreadsheetDocument.GetColumnNumberFromLetter("J"),
                                   answerSheetIndex) Then
            Return False
        End If

        ' Uses the same accepted format list and flag as VerifyInner, so the two methods need to
        ' change together to keep them in step.
        If Not IsSameCellStyle(TargetRealSheetindex, 3, SpreadsheetDocument.GetColumnNumberFromLetter("J"),
                                   answerSheetIndex, New List(Of String) From {"""¥""#,##0_);[Red]\(""¥""#,##0\)"}, False) Then
            Return False
        End If

        If Not IsSameCellFontSize(TargetRealSheetindex, 3, SpreadsheetDocument.GetColumnNumberFromLetter("J"),
                                 answerSheetIndex) Then
            Return False
        End If

        If Not IsSameCellFill(TargetRealSheetindex, 3, "J", answerSheetIndex) Then
            Return False
        End If

        If Not IsSameCellFontColor(TargetRealSheetindex, 3, "J", answerSheetIndex) Then
            Return False
        End If

        '数式が問題の指示通りに設定されていること。
        If Not IsSameFormulaA1(TargetRealSheetindex, 3, "J", answerSheetIndex,
                               New List(Of String) From {"$K$40"}) Then
            Return False
        End If

        Return True

    End Function

End Class
