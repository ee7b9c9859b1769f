' Passes only when the target sheet's header and footer match the answer file, as judged by the
' base class's IsSameHeaderFooter.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier2_1_5
    Inherits AbstractSpreadsheetVerifier

    Const TargetSheetName As String = "成績上位者"

    Protected Overrides Function VerifyInner() As Boolean

        If IsSameHeaderFooter(TargetSheetName) = False Then
            Return False
        End If

        Return True

    End Function

End Class
