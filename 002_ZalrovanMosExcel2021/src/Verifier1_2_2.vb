' Checks task 1-2-2 by requiring the 緑町注文数分析 sheet's conditional formatting on B6:B37 to match the
' answer workbook.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' 問題 1-2-2 の検証クラス
''' </summary>
Public Class Verifier1_2_2
  Inherits AbstractSpreadsheetVerifier

  Private Const TargetSheetName As String = "緑町注文数分析"

  Protected Overrides Function VerifyInner() As Boolean

    Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
    Dim ansSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)


    ' Only the work sheet index is checked before the comparison.
    If workSheetIndex < 0 Then
      Return False
    End If

    If Not IsSameConditionalFormatting(workSheetIndex, "B6:B37", ansSheetIndex) Then
      Return False
    End If

    Return True

  End Function

End Class
