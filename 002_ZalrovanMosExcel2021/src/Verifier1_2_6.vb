' Compares every cell in rows 6 to 29 and columns A to G of the named sheet between the work and
' answer workbooks with IsSameString, 168 cells in all. The loops stop at the first mismatch, and
' a work workbook without the sheet fails before any cell is read.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier1_2_6
    Inherits AbstractSpreadsheetVerifier


    Private Const TargetSheetName As String = "中央町注文数"

    Protected Overrides Function VerifyInner() As Boolean

        Dim newSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)

        If newSheetIndex < 0 Then Return False

        For row As Integer = 6 To 29
            For col As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("A") To SpreadsheetDocument.GetColumnNumberFromLetter("G")
                If Not Me.IsSameString(newSheetIndex, answerSheetIndex, row, col, AbstractSpreadsheetVerifier.SheetIndexType.Separate) Then Return False
            Next
        Next


        Return True
    End Function

End Class
