' Passes only when the "予約" sheet's header and footer match the answer workbook's, and the whole
' comparison is left to IsSameHeaderFooter given the sheet name.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core
''' <summary>
''' 問題3-1-3を検証するクラス
''' 校正
''' </summary>
Public Class Verifier3_1_3
    Inherits AbstractSpreadsheetVerifier
    'No1260825

    Private Const TargetSheetName As String = "予約" 'シート名

    Protected Overrides Function VerifyInner() As Boolean
        '「予約」シートのヘッダーとフッターが変わった、とあるので
        'ヘッダーとフッター自体は単純に一致のみチェック

        If Not IsSameHeaderFooter(TargetSheetName) Then
            Return False
        End If

        Return True

    End Function

End Class
