' Passes only when the target sheet sits at the same sheet index in both workbooks and the base
' class's page-margin comparison, addressed by sheet number, finds the margins equal.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier3_3_6
    Inherits AbstractSpreadsheetVerifier

    Const TargetSheetName As String = "会員数増減"
    ''' <summary>
    ''' スプレッドシート・サーバーサイド検証
    ''' </summary>
    ''' <returns>検証結果 true:OK、false:NG</returns>
    Protected Overrides Function VerifyInner() As Boolean

        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim sheetIndexAnswer As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)
        If sheetIndex <> sheetIndexAnswer Then Return False


        '余白のチェック
        If IsSamePageMargins(sheetIndex, SheetIndexType.Number) = False Then Return False
        Return True
    End Function

End Class
