' Compares the target sheet's page setup between the work and answer files, orientation first and
' then paper size.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier2_2_2
    Inherits AbstractSpreadsheetVerifier

    Const TargetSheetName As String = "請求書"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' Either a different orientation or a different paper size alone is enough to fail.
        If IsSamePageOrientation(workSheetIndex, answerSheetIndex) = False Then
            Return False
        End If

        If IsSamePaperSize(workSheetIndex, answerSheetIndex) = False Then
            Return False
        End If

        Return True

    End Function

End Class
