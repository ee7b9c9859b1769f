' Compares the cell styles of A1 through A6 on the target sheet between the work and answer files.
' It then compares the strings in that same block, failing on the first difference.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier2_3_3
    Inherits AbstractSpreadsheetVerifier

    Const TargetSheetName As String = "年代別"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex < 0 Then
            Return False
        End If

        For row As Integer = 1 To 6

            ' Both bounds are column A, so the inner loop runs once per row and six cells are
            ' checked in all.
            For col As Integer = Mos2021.Core.SpreadsheetDocument.GetColumnNumberFromLetter("A") To Mos2021.Core.SpreadsheetDocument.GetColumnNumberFromLetter("A")

                Dim workCellStyle As CellStyle = WorkDocument.GetCellStyle(workSheetIndex, row, col)
                Dim answerCellStyle As CellStyle = AnswerDocument.GetCellStyle(answerSheetIndex, row, col)

                If IsSameCellStyleFull(workCellStyle, answerCellStyle) = False Then
                    Return False
                End If

            Next

        Next

        ' Called with rows 1 and 6 and column A at both ends, matching the bounds of the style
        ' loop.
        If IsSameString(workSheetIndex, answerSheetIndex, 1, "A", 6, "A", SheetIndexType.Index) = False Then
            Return False
        End If

        Return True

    End Function

End Class
