' Checks the sparklines in column F of the named sheet. VerifyInner requires rows 4 to 13 to match
' the answer workbook through IsSameSparkLine. VerifyInnerMistake covers rows 3 and 14, just
' outside that range, and compares both the cell string and the sparkline there.
Imports DocumentFormat.OpenXml.Office2010.Excel
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier1_4_1
    Inherits AbstractSpreadsheetVerifier


    Private Const TargetSheetName As String = "売上数集計"

    Protected Overrides Function VerifyInner() As Boolean

        Dim newSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)

        If newSheetIndex < 0 Then Return False

        For row As Integer = 4 To 13

            If Me.IsSameSparkLine(newSheetIndex, answerSheetIndex, row, "F") = False Then Return False

        Next

        Return True
    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean
        Dim newSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)

        ' Rows 3 and 14 lie directly above and below the range VerifyInner checks. Their text and
        ' their sparklines must all match the answer for this to return True.
        If Me.IsSameString(newSheetIndex, answerSheetIndex, 3, "F", AbstractSpreadsheetVerifier.SheetIndexType.Separate) = False Then Return False

        If Me.IsSameString(newSheetIndex, answerSheetIndex, 14, "F", AbstractSpreadsheetVerifier.SheetIndexType.Separate) = False Then Return False

        If Me.IsSameSparkLine(newSheetIndex, answerSheetIndex, 3, "F") = False Then Return False

        If Me.IsSameSparkLine(newSheetIndex, answerSheetIndex, 14, "F") = False Then Return False

        Return True
    End Function
End Class
