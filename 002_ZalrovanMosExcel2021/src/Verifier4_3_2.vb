' Runs one IsSameString check on the target sheet, with positions given as row numbers and column
' letters and the WorkSheetIndex index type. A False result fails the verifier.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier4_3_2
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "売上集計"

    Protected Overrides Function VerifyInner() As Boolean
        Dim worksheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)

        If Not Me.IsSameString(worksheetIndex, 3, "A", 10, "B", AbstractSpreadsheetVerifier.SheetIndexType.WorkSheetIndex) Then Return False

        Return True
    End Function

End Class
