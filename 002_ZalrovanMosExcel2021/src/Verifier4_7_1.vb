' Checks that A1:C2 on the target sheet is merged and that each of its six cells (columns A to C,
' rows 1 and 2) matches the answer workbook in style and alignment. VerifyInner looks up the sheet
' in both documents and requires the merge to exist in the work file. It then walks the cached
' column list and, for each column, calls the base style comparison and the local IsSameCellAlign
' for rows 1 and 2. The first mismatch returns False.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier4_7_1
    Inherits AbstractSpreadsheetVerifier

#Region " Const "
    Private Const TargetSheetName As String = "1月履歴"

    Private Const TargetMergeCell As String = "A1:C2"
#End Region


#Region " Private change Variables "
    ''' <summary>
    ''' Shared by all instances and filled once by the property below with the three column letters
    ''' that the merged range spans.
    ''' </summary>
    Private Shared _targetColumnLetterList As List(Of String)
#End Region
#Region " Private change Property "
    Private ReadOnly Property TargetColumnLetterList() As List(Of String)
        Get
            If _targetColumnLetterList Is Nothing Then
                _targetColumnLetterList = New List(Of String)
                _targetColumnLetterList.Add("A")
                _targetColumnLetterList.Add("B")
                _targetColumnLetterList.Add("C")
            End If
            Return _targetColumnLetterList
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Verify Inner procedure.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)
        ' Only the work index is guarded here; IsSameCellAlign separately returns False when
        ' either index is -1.
        If sheetIndex < 0 Then Return False

        ' The work sheet must hold a merge for exactly this address before any cell is compared.
        Dim workMergeCell = WorkDocument.GetMergeCell(sheetIndex, TargetMergeCell)
        '結合されている場合は、スタイルが取得できる
        If workMergeCell Is Nothing Then Return False

        For Each column As String In TargetColumnLetterList
            '答えのスタイルは必ず取得できる
            '作業中ファイルは空セルの場合取得できないが、スタイル確認上問題ないので無視
            If Not IsSameCellStyle(sheetIndex, 1, SpreadsheetDocument.GetColumnNumberFromLetter(column), answerSheetIndex) Then Return False

            If Not IsSameCellStyle(sheetIndex, 2, SpreadsheetDocument.GetColumnNumberFromLetter(column), answerSheetIndex) Then Return False

            If Not IsSameCellAlign(sheetIndex, 1, column, answerSheetIndex) Then Return False
            If Not IsSameCellAlign(sheetIndex, 2, column, answerSheetIndex) Then Return False
        Next

        Return True
    End Function

    ''' <summary>
    ''' Compares the alignment of one cell in the work and answer files. If neither file has a
    ''' format, it passes. If only one has a format, it passes only when that format does not apply
    ''' alignment (ApplyAlignment absent or False). If both have formats, their Alignment elements
    ''' must both be absent, or both be present and equal by IsSameAlignment. Example: the work cell
    ''' has no format and the answer has ApplyAlignment=True, so the result is False.
    ''' </summary>
    Private Function IsSameCellAlign(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal ColumnLetter As String, ByVal answerSheetIndex As Integer) As Boolean
        Dim column As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(ColumnLetter)
        If sheetIndex = -1 OrElse answerSheetIndex = -1 Then Return False

        Dim workCellFormat As CellFormat = WorkDocument.GetCellFormat(sheetIndex, row, column, False)
        Dim answerCellFormat As CellFormat = AnswerDocument.GetCellFormat(answerSheetIndex, row, column, False)
        '作業ファイルにも解答ファイルにも書式設定されておらず、スタイルが取得できない場合
        If workCellFormat Is Nothing AndAlso answerCellFormat Is Nothing Then Return True

        '片方にのみ書式設定がある場合
        If IsExistEither(workCellFormat, answerCellFormat) Then
            '作業ファイルに対象の書式設定がない場合
            If workCellFormat Is Nothing _
             AndAlso (answerCellFormat.ApplyAlignment Is Nothing OrElse answerCellFormat.ApplyAlignment.Value = False) Then
                Return True

                '解答ファイルに対象の書式設定がない場合
            ElseIf answerCellFormat Is Nothing _
               AndAlso (workCellFormat.ApplyAlignment Is Nothing OrElse workCellFormat.ApplyAlignment.Value = False) Then
                Return True
            Else
                Return False
            End If
        End If

        ' Xor is True when exactly one side has an Alignment element, for example work centred but
        ' answer with no element, which counts as a mismatch.
        If (workCellFormat.Alignment Is Nothing) Xor (answerCellFormat.Alignment Is Nothing) Then Return False
        If workCellFormat.Alignment IsNot Nothing AndAlso answerCellFormat.Alignment IsNot Nothing Then _
        If Not IsSameAlignment(workCellFormat.Alignment, answerCellFormat.Alignment) Then Return False
        Return True
    End Function

End Class
