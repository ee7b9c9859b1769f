' Fails unless the "勤怠管理3月" sheet has the same index in both workbooks and the worked sheet holds
' no comments.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core
''' <summary>
''' 問題3-2-3を検証するクラス
''' </summary>
Public Class Verifier3_2_3
    Inherits AbstractSpreadsheetVerifier
    'No1960742

    Private Const TargetSheetName As String = "勤怠管理3月" 'シート名

    Protected Overrides Function VerifyInner() As Boolean
        '処理前準備
        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex <> answerSheetIndex Then
            Return False
        End If

        'セル「I40」にコメントが追加されていないこと。
        Dim comments As IEnumerable(Of Comment) = WorkDocument.GetAllComments(workSheetIndex)
        ' Any comment anywhere on the sheet fails the check, not just one on I40.
        If comments.Count > 0 Then
            Return False
        End If

        Return True

    End Function


End Class
