' Checks task 1-2-4 by requiring the cell comments on A17, A18 and A19 of the 緑町注文数分析 sheet to
' pass IsSameComment. The checks run in order and stop at the first failure.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' 問題 1-2-4 の検証クラス
''' </summary>
Public Class Verifier1_2_4
  Inherits AbstractSpreadsheetVerifier

  Private Const TargetSheetName As String = "緑町注文数分析"

  Protected Overrides Function VerifyInner() As Boolean
    Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
    Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)
    If workSheetIndex = -1 OrElse answerSheetIndex = -1 Then
      Return False
    End If

    ' Only the work sheet index is passed, although both indexes must exist above.
    If Not IsSameComment(workSheetIndex, 17, "A") Then
      Return False
    End If

    If Not IsSameComment(workSheetIndex, 18, "A") Then
      Return False
    End If

    If Not IsSameComment(workSheetIndex, 19, "A") Then
      Return False
    End If


    Return True
  End Function

End Class
