' Checks task 1-2-3 on the 緑町注文数分析 sheet. Every cell in F6:F37 must hold the expected COUNTBLANK
' formula over the same row of the 緑町注文数 table, and cells F38 and G37 must match the answer's
' text.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' 問題 1-2-3 の検証クラス
''' </summary>
Public Class Verifier1_2_3
  Inherits AbstractSpreadsheetVerifier

  Private Const TargetSheetName As String = "緑町注文数分析"

  ''' <summary>
  ''' Shared across instances and filled on first read by the property below.
  ''' </summary>
  Private Shared _expectedFormulaBaseList As List(Of String)

  Private ReadOnly Property ExpectedFormulaBaseList() As List(Of String)
    Get
      If _expectedFormulaBaseList Is Nothing Then
        _expectedFormulaBaseList = New List(Of String)
        _expectedFormulaBaseList.Add("COUNTBLANK(緑町注文数[@[3月3日]:[3月31日]])")
      End If
      Return _expectedFormulaBaseList
    End Get
  End Property

  Protected Overrides Function VerifyInner() As Boolean
    Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
    Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

    If workSheetIndex = -1 OrElse answerSheetIndex = -1 Then
      Return False
    End If

    For rowIndex = 6 To 37

      Dim expectedFormulaList = New List(Of String)
      For Each formulaBase In ExpectedFormulaBaseList
        ' The base text has no {0} placeholder, so String.Format leaves it unchanged and every row
        ' expects the same structured-reference formula.
        expectedFormulaList.Add(
                            String.Format(
                            formulaBase, rowIndex))
      Next

      ' The formula check runs for column F of each row, stopping at the first mismatch.
      If Not IsSameFormulaA1(workSheetIndex, rowIndex, SpreadsheetDocument.GetColumnNumberFromLetter("F"),
                        answerSheetIndex, expectedFormulaList) Then
        Return False
      End If

      expectedFormulaList.Clear()

    Next

    ' Cells below and beside the formula range are compared as text with the answer.
    If Not IsSameString(workSheetIndex, answerSheetIndex, 38, SpreadsheetDocument.GetColumnNumberFromLetter("F")) Then
      Return False
    End If

    If Not IsSameString(workSheetIndex, answerSheetIndex, 37, SpreadsheetDocument.GetColumnNumberFromLetter("G")) Then
      Return False
    End If

    Return True
  End Function


End Class
