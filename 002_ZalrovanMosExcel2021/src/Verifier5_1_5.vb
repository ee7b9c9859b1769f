' Hands the whole check to the base header/footer comparison for the named sheet; a mismatch
' returns False, otherwise True.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier5_1_5
    Inherits AbstractSpreadsheetVerifier


#Region " Const "
    Private Const TargetSheetName As String = "緑町注文数分析"
#End Region

    ''' <summary>
    ''' Verify Inner procedure.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        '対象シートを検索
        If Not IsSameHeaderFooter(TargetSheetName) Then Return False

        Return True
    End Function

End Class
