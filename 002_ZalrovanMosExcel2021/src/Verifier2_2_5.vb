' Passes when the target sheet exists and the conditional formatting over I5:I45 in the work file
' matches the answer's, as judged by IsSameConditionalFormatting.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier2_2_5
    Inherits AbstractSpreadsheetVerifier

    Const TargetSheetName As String = "商品一覧"

    ''' <summary>
    ''' A single column of data rows whose formatting rules are compared as one range.
    ''' </summary>
    Const TargetAddress As String = "I5:I45"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex < 0 Then
            Return False
        End If

        If IsSameConditionalFormatting(workSheetIndex, TargetAddress, answerSheetIndex, Nothing) = False Then
            Return False
        End If

        Return True

    End Function

End Class
