' VerifyInner compares the conditional formatting on G4:G88 with the answer. VerifyInnerMistake
' probes the four cells just outside that range, and each probe must also match the answer, which
' catches rules applied to a range that is too wide.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier2_3_2
    Inherits AbstractSpreadsheetVerifier

    Const TargetSheetName As String = "売上記録"

    Const TargetAddress As String = "G4:G88"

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

    Protected Overrides Function VerifyInnerMistake() As Boolean

        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex < 0 Then
            Return False
        End If

        ' G3 is one row above G4 and G89 one row below G88. F4 and H4 are the columns on either
        ' side of the range's first row.
        If IsSameConditionalFormatting(workSheetIndex, "G3", answerSheetIndex, Nothing) = False Then
            Return False
        End If

        If IsSameConditionalFormatting(workSheetIndex, "F4", answerSheetIndex, Nothing) = False Then
            Return False
        End If

        If IsSameConditionalFormatting(workSheetIndex, "H4", answerSheetIndex, Nothing) = False Then
            Return False
        End If

        If IsSameConditionalFormatting(workSheetIndex, "G89", answerSheetIndex, Nothing) = False Then
            Return False
        End If

        Return True

    End Function

End Class
