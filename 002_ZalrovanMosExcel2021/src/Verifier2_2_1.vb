' Passes when the target sheet exists in the work file and cell D6 on it has no hyperlink; the
' answer file is never consulted.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier2_2_1
    Inherits AbstractSpreadsheetVerifier

    Const TargetSheetName As String = "請求書"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex < 0 Then
            Return False
        End If

        ' Any hyperlink object found on row 6, column D fails the check.
        If WorkDocument.GetCellHyperLink(workSheetIndex, 6, "D") IsNot Nothing Then
            Return False
        End If

        Return True

    End Function

End Class
