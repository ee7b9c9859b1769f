' Checks the formulas in O4:Q15 on the sales-summary sheet against the answer workbook and an
' accepted formula text.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier4_6_2
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>対象のシート名</summary>
    Private Const TargetSheetName As String = "売上集計"
    ''' <summary>
    ''' Shared by all instances and built once on the first read of the property below.
    ''' </summary>
    Private Shared _expectedFormulaBaseList As List(Of String)
    Private ReadOnly Property ExpectedFormulaBaseList As List(Of String)
        Get
            If _expectedFormulaBaseList Is Nothing Then
                _expectedFormulaBaseList = New List(Of String)
                ' SORT(A4:C15,3,-1,FALSE) sorts the twelve-row, three-column range by its third
                ' column in descending order, row by row.
                _expectedFormulaBaseList.Add("SORT(A4:C15,3,-1,FALSE)")
            End If
            Return _expectedFormulaBaseList
        End Get
    End Property

    ''' <summary>検証処理本体</summary>
    Protected Overrides Function VerifyInner() As Boolean

        Dim targetSheetIndex = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim AnswerSheetIndex = Me.AnswerDocument.GetSheetIndex(TargetSheetName)
        If targetSheetIndex = -1 OrElse AnswerSheetIndex = -1 Then Return False

        ' 数式の検証
        For r = 4 To 15
            Dim expectedFormulaList As New List(Of String)
            For Each formulaBase In Me.ExpectedFormulaBaseList
                ' The base text has no placeholder, so each row's expected formula is the same
                ' text.
                expectedFormulaList.Add(String.Format(formulaBase, r))
            Next
            ' O to Q across rows 4 to 15 covers twelve rows by three columns, the same shape the
            ' SORT result spills into.
            Dim tarColumnFrom = SpreadsheetDocument.GetColumnNumberFromLetter("O")
            Dim tarColumnTo = SpreadsheetDocument.GetColumnNumberFromLetter("Q")
            For c = tarColumnFrom To tarColumnTo
                If Me.IsSameFormulaA1(targetSheetIndex, r, c, AnswerSheetIndex, expectedFormulaList) = False Then Return False
            Next
            expectedFormulaList.Clear()
        Next

        Return True
    End Function

End Class
