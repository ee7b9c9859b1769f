' Checks that the text in A5:F28 on the target sheet matches the answer workbook using the base
' range comparison. It returns False at once when the sheet is missing from the work file.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier5_1_6
    Inherits AbstractSpreadsheetVerifier

#Region " Const "
    Private Const TargetSheetName As String = "中央町注文数"
#End Region

    ''' <summary>
    ''' Verify Inner procedure.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim SheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim AnswerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)
        If SheetIndex < 0 Then Return False

        'A5:F28が入力されている事
        If Not IsSameString(SheetIndex, AnswerSheetIndex, 5, "A", 28, "F", SheetIndexType.Work) Then Return False

        Return True
    End Function
End Class
