' Passes when cells A to J of rows 239 to 241 on the target sheet match the answer document in
' every formatting aspect IsSameCellFormat checks, and row 240 of the work sheet carries no
' customFormat attribute. Each cell is compared at the same position in both documents, and the
' first difference fails the whole check.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier1_1_2
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "顧客リスト"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)
        If workSheetIndex < 0 Then
            Return False
        End If

        Dim startColumnNumber As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("A")
        Dim endColumnNumber As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("J")

        ' Column by column, then row: 10 columns by 3 rows gives 30 cells, in the order A239,
        ' A240, A241, B239 and so on.
        For columnNumber As Integer = startColumnNumber To endColumnNumber
            For sheetRowNumber As Integer = 239 To 241
                If Not IsSameCellFormat(workSheetIndex, answerSheetIndex, sheetRowNumber, columnNumber) Then
                    Return False
                End If
            Next
        Next

        Dim workRow As Row = WorkDocument.GetRow(workSheetIndex, 240)
        ' The customFormat attribute must be absent, so row 240 has no row-level style applied and
        ' its look has to come from the cells themselves.
        If workRow.CustomFormat IsNot Nothing Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Runs the checks in a fixed order and stops at the first mismatch; the helper comparers take
    ''' the answer sheet index last, unlike this method's parameters.
    ''' </summary>
    Private Function IsSameCellFormat(workSheetIndex As Integer, answerSheetIndex As Integer, rowIndex As Integer, columnIndex As Integer) As Boolean
        ' The two CellStyle objects are fetched once and used only by the full-style comparison.
        Dim workCellStyle As CellStyle = WorkDocument.GetCellStyle(workSheetIndex, rowIndex, columnIndex)
        Dim answerCellStyle As CellStyle = AnswerDocument.GetCellStyle(answerSheetIndex, rowIndex, columnIndex)
        If Not IsSameCellAlignment(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then
            Return False
        End If
        If Not IsSameCellFill(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then
            Return False
        End If
        If Not IsSameCellStyle(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then
            Return False
        End If
        If Not IsSameCellStyleFull(workCellStyle, answerCellStyle) Then
            Return False
        End If
        If Not IsSameCellFontSize(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then
            Return False
        End If
        If Not IsSameCellFontColor(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then
            Return False
        End If
        If Not IsSameCellFontBold(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then
            Return False
        End If
        If Not IsSameCellFontItalic(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then
            Return False
        End If
        If Not IsSameCellFontUnderLine(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then
            Return False
        End If
        If Not IsSameCellFontStrike(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then
            Return False
        End If
        If Not IsSameCellFontVerticalTextAlignment(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then
            Return False
        End If
        Return True
    End Function

End Class
