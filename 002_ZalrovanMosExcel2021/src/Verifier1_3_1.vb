' Checks the named sheet's block C4:E34 against the answer workbook cell by cell: string content,
' column width within a tolerance, a second string check keyed by sheet name, and a set of
' formatting comparisons. VerifyInner drives the loops and calls IsSameColumnWidthForPro and
' IsSameCellFormat for each cell, so each column's width is checked again on every row. The width
' check reads the Open XML column definitions. When only one workbook defines the column, it uses
' the widths reported by the office document objects instead. Any failure returns False
' immediately.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier1_3_1
    Inherits AbstractSpreadsheetVerifier


    Private Const TargetSheetName As String = "優勝記録"
    Protected Overrides Function VerifyInner() As Boolean

        Dim newSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)

        If newSheetIndex < 0 Then Return False

        For checkRowIndex As Integer = 4 To 34
            For columnIndex As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("C") To SpreadsheetDocument.GetColumnNumberFromLetter("E")
                If Not Me.IsSameString(newSheetIndex, answerSheetIndex, checkRowIndex, columnIndex, AbstractSpreadsheetVerifier.SheetIndexType.Separate) Then Return False
                ' Passes a tolerance of 0.5 instead of the default 0.25, which widens the accepted
                ' width band.
                If Not Me.IsSameColumnWidthForPro(newSheetIndex, answerSheetIndex, columnIndex, 0.5) Then Return False
                ' This overload takes only the sheet name and cell; the base class decides how it
                ' finds both workbooks.
                If Me.IsSameString(TargetSheetName, checkRowIndex, columnIndex) = False Then Return False

                If IsSameCellFormat(newSheetIndex, answerSheetIndex, checkRowIndex, columnIndex) = False Then Return False

            Next

        Next

        Return True
    End Function

    Private Function IsSameCellFormat(ByVal workSheetIndex As Integer, answerSheetIndex As Integer, ByVal rowIndex As Integer, ByVal columnIndex As Integer) As Boolean
        ' The full style objects are fetched first for the final IsSameCellStyleFull comparison;
        ' the checks before it look up the cell by index on their own.
        Dim workStyle As CellStyle = Me.WorkDocument.GetCellStyle(workSheetIndex, rowIndex, columnIndex)
        Dim answerStyle As CellStyle = Me.AnswerDocument.GetCellStyle(answerSheetIndex, rowIndex, columnIndex)


        If Not Me.IsSameCellAlignment(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then Return False
        If Not Me.IsSameCellFill(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then Return False
        If Not Me.IsSameCellStyle(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then Return False
        If Not Me.IsSameCellFontSize(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then Return False
        If Not Me.IsSameCellFontColor(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then Return False
        If Not Me.IsSameCellStyleFull(workStyle, answerStyle) Then Return False

        Return True
    End Function
    ''' <summary>
    ''' Returns True when neither workbook defines the column. If the answer hides the column, a
    ''' visible work column fails. When exactly one side has a Column element, the widths come from
    ''' the office document worksheets. Those are numbered from 1, hence the +1 on the zero-based
    ''' sheet index.
    ''' </summary>
    Private Function IsSameColumnWidthForPro(ByVal sheetIndex As Integer, answerSheetIndex As Integer, ByVal col As Integer, Optional allowRange As Double = 0.25) As Boolean
        Dim workColumn As Column = Me.WorkDocument.GetColumn(sheetIndex, col)
        Dim answerColumn As Column = Me.AnswerDocument.GetColumn(answerSheetIndex, col)

        If workColumn Is Nothing AndAlso answerColumn Is Nothing Then
            Return True
        End If

        Dim colLetter As String = SpreadsheetDocument.GetColumnLetterFromNumber(col)

        If Me.AnswerDocument.IsVisibleColumn(answerSheetIndex, colLetter) = False Then
            If Me.WorkDocument.IsVisibleColumn(sheetIndex, colLetter) Then
                Return False
            End If
        End If

        If (answerColumn Is Nothing) Xor (workColumn Is Nothing) Then
            Dim workWidth As Double = Me.WorkOfficeDocument.Worksheet(sheetIndex + 1).Column(col).Width
            Dim answerWidth As Double = Me.AnswerOfficeDocument.Worksheet(answerSheetIndex + 1).Column(col).Width
            ' With allowRange 0.5, an answer width of 10 accepts work widths from 9.5 to 10.5
            ' inclusive.
            Return (workWidth >= answerWidth - allowRange) AndAlso (workWidth <= answerWidth + allowRange)
        Else
            Return Me.IsSameVal_OpenXmlSimpleType(workColumn.Width, answerColumn.Width, allowRange)
        End If
    End Function

End Class
