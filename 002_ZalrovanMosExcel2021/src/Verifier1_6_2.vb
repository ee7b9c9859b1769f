' On the 前回順位 sheet, VerifyInner compares the strings in rows 1 to 3 of four columns with the
' answer. VerifyInnerMistake instead checks the formatting of F2 and F3. The helper
' IsSameCellFormat runs a fixed chain of format comparisons and stops at the first one that fails.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier1_6_2
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "前回順位"
    ''' <summary>
    ''' This is a Shared cache of column letters, built on its first read. Columns C and D are not
    ''' part of the list.
    ''' </summary>
    Shared _checkColumnList As List(Of String)
    Private Shared ReadOnly Property CheckColumnList As List(Of String)
        Get
            If _checkColumnList Is Nothing Then
                _checkColumnList = New List(Of String)
                _checkColumnList.Add("A")
                _checkColumnList.Add("B")
                _checkColumnList.Add("E")
                _checkColumnList.Add("F")
            End If
            Return _checkColumnList
        End Get
    End Property

    Protected Overrides Function VerifyInner() As Boolean
        Dim targetSheetIndex As Integer = WorkDocument.GetSheetIndex(Verifier1_6_2.TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(Verifier1_6_2.TargetSheetName)

        If targetSheetIndex < 0 Then
            Return False
        End If

        ' The loops check 4 columns × 3 rows = 12 cells, and the first mismatch returns False.
        For Each checkColumn As String In CheckColumnList
            For i = 1 To 3
                If Not IsSameString(targetSheetIndex, answerSheetIndex, i, checkColumn, SheetIndexType.Work) Then
                    Return False
                End If
            Next
        Next

        Return True
    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean
        Dim targetSheetIndex As Integer = WorkDocument.GetSheetIndex(Verifier1_6_2.TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(Verifier1_6_2.TargetSheetName)

        If targetSheetIndex < 0 Then
            Return False
        End If

        ' Only F2 and F3 are format-checked.
        If Not IsSameCellFormat(targetSheetIndex, answerSheetIndex, 2, SpreadsheetDocument.GetColumnNumberFromLetter("F")) Then
            Return False
        End If
        If Not IsSameCellFormat(targetSheetIndex, answerSheetIndex, 3, SpreadsheetDocument.GetColumnNumberFromLetter("F")) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' The CellStyle objects are fetched up front for the final full comparison. The earlier checks
    ''' take sheet, row and column indexes instead.
    ''' </summary>
    Private Function IsSameCellFormat(workSheetIndex As Integer, answerSheetIndex As Integer, rowIndex As Integer, columnIndex As Integer) As Boolean
        Dim workCellStyle As CellStyle = WorkDocument.GetCellStyle(workSheetIndex, rowIndex, columnIndex)
        Dim answerCellStyle As CellStyle = AnswerDocument.GetCellStyle(answerSheetIndex, rowIndex, columnIndex)

        ' The order is alignment, fill, style, font size, font color, then full style. The first
        ' failing aspect ends the chain and returns False.
        If IsSameCellAlignment(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) = False Then
            Return False
        ElseIf IsSameCellFill(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) = False Then
            Return False
        ElseIf IsSameCellStyle(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) = False Then
            Return False
        ElseIf IsSameCellFontSize(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) = False Then
            Return False
        ElseIf IsSameCellFontColor(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) = False Then
            Return False
        ElseIf IsSameCellStyleFull(workCellStyle, answerCellStyle) = False Then
            Return False
        End If

        Return True
    End Function

End Class
