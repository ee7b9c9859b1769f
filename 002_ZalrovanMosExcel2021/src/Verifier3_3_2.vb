Imports DocumentFormat.OpenXml.Drawing.Charts
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core
''' <summary>
''' 問題3-3-2を検証するクラス
''' 条件付き書式
''' </summary>
Public Class Verifier3_3_2
    Inherits AbstractSpreadsheetVerifier
    'No1961169

    Private Const TargetSheetName As String = "会員数増減" 'シート名

    ''' <summary>
    ''' Reports success when the learner's sheet and the answer's sheet, found by the same name,
    ''' hold the same number of conditional formatting blocks.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        '処理前準備
        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' A negative index means the learner's workbook has no sheet of this name, so the check
        ' fails before any formatting is read.
        If workSheetIndex < 0 Then
            Return False
        End If

        Dim workConditionalFormattings As IEnumerable(Of ConditionalFormatting)
        ' Both collections come from the same helper applied to each workbook, so the count
        ' comparison below treats them alike.
        workConditionalFormattings = WorkDocument.GetConditionalFormattings(workSheetIndex)

        Dim answerConditionalFormattings As IEnumerable(Of ConditionalFormatting)
        answerConditionalFormattings = AnswerDocument.GetConditionalFormattings(answerSheetIndex)

        ' Only the number of conditionalFormatting blocks is compared; their ranges and rules are
        ' not.
        If workConditionalFormattings.Count <> answerConditionalFormattings.Count Then
            Return False
        End If

        ' Reaching here means the counts matched: for example, two blocks against two passes,
        ' while two against one has already returned False.
        Return True

    End Function

End Class
