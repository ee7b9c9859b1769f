Imports DocumentFormat.OpenXml.Drawing.Charts
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core
''' <summary>
''' 問題3-3-3を検証するクラス
''' スパークライン
''' </summary>
Public Class Verifier3_3_3
    Inherits AbstractSpreadsheetVerifier
    'No1961169

    Private Const TargetSheetName As String = "会員数増減" 'シート名

    ''' <summary>
    ''' Passes when the sparkline at O15 on the learner's sheet matches the one at the same cell in
    ''' the answer workbook.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        '処理前準備
        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' A missing sheet in the learner's workbook fails the check before any sparkline is read.
        If workSheetIndex < 0 Then
            Return False
        End If

        '対象シートの対象セル「O15」のスパークラインがコピーされていること
        If Not IsSameSparkLine(workSheetIndex, answerSheetIndex, 15, "O") Then
            Return False
        End If

        Return True

    End Function


End Class
