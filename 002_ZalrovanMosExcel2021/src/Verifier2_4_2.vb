' Checks four rows of the TargetSheetName sheet across columns C to I. For each of rows 8, 12, 16
' and 20 in each column (28 cells in all), the cell text, the full cell style, the font colour and
' bold must match the answer workbook. Cells are visited column by column, and the first
' difference ends the check.
Imports Zalrovan.Mos.Mos2021.Core
Imports DocumentFormat.OpenXml.Spreadsheet

Public Class Verifier2_4_2
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "お天気カレンダー"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workIndex < 0 Then
            Return False
        End If

        Dim startColumnIndex As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("C")
        Dim endColumnIndex As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("I")

        For column = startColumnIndex To endColumnIndex
            Dim rowIndexList As New List(Of Integer)
            ' The row list is rebuilt for every column; it always holds the same four rows.
            rowIndexList.AddRange({8, 12, 16, 20})
            For Each rowIndex In rowIndexList
                If IsSameString(workIndex, answerIndex, rowIndex, column, SheetIndexType.Individual) = False Then
                    Return False
                End If

                ' The styles are fetched separately from each workbook by that workbook's own
                ' sheet index and compared as whole objects.
                Dim workCellStyle = WorkDocument.GetCellStyle(workIndex, rowIndex, column)
                Dim answerCellStyle = AnswerDocument.GetCellStyle(answerIndex, rowIndex, column)

                If IsSameCellStyleFull(workCellStyle, answerCellStyle) = False Then
                    Return False
                End If

                If IsSameCellFontColor(workIndex, rowIndex, column, answerIndex) = False Then
                    Return False
                End If

                If IsSameCellFontBold(workIndex, rowIndex, column, answerIndex) = False Then
                    Return False
                End If
            Next
        Next

        Return True
    End Function

End Class
