' Grades one formula task on the target sheet. Three formula checks run in turn against the work
' workbook, and the first failure returns False. The first check is on cell G12 and uses the
' answer sheet together with a shared list of expected formulas.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier3_7_2
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "営業成績"

    ''' <summary>
    ''' Shared by all instances and built on first read. It holds two formula spellings, one using a
    ''' structured table reference and one using a plain A1 range.
    ''' </summary>
    Private Shared _expectedFormulaList As List(Of String)
    Private ReadOnly Property ExpectedFormulaList As List(Of String)
        Get
            If _expectedFormulaList Is Nothing Then
                _expectedFormulaList = New List(Of String)

                _expectedFormulaList.Add("AVERAGE(テーブル1[売上金額])")
                _expectedFormulaList.Add("AVERAGE(D4:D23)")
            End If

            Return _expectedFormulaList
        End Get
    End Property

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

        If Not IsSameFormulaA1(workSheetIndex, 12, "G", answerSheetIndex, ExpectedFormulaList) Then Return False

        If Not IsSameFormulaA1(workSheetIndex, 13, SpreadsheetDocument.GetColumnNumberFromLetter("G"), Nothing, SheetIndexType.Work) Then Return False

        If Not IsSameFormulaA1(workSheetIndex, 12, SpreadsheetDocument.GetColumnNumberFromLetter("H"), Nothing, SheetIndexType.Work) Then Return False

        Return True
    End Function

    '' 採点すべきものはない
End Class
