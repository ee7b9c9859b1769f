' Checks two average formulas on 修了テスト成績. I4 goes to IsSameFormulaA1 with
' ExpectedBasicTrainingFormulaList and J4 with ExpectedAppliedTrainingFormulaList, each together
' with the answer sheet. Each list is built once into a shared field and holds a single string, so
' only the AVERAGE call over the referenced name is listed as an alternative.
Imports System.Collections.Generic
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' 2.7.04 検定クラス
''' </summary>
Public Class Verifier2_7_4
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "修了テスト成績"

    Private Shared _expectedBasicTrainingFormulaList As List(Of String)
    Private Shared _expectedAppliedTrainingFormulaList As List(Of String)

    ''' <summary>
    ''' 正解となる数式のパターンの一覧
    ''' </summary>
    ''' <returns></returns>
    Private ReadOnly Property ExpectedBasicTrainingFormulaList() As List(Of String)
        Get
            If _expectedBasicTrainingFormulaList Is Nothing Then
                _expectedBasicTrainingFormulaList = New List(Of String)

                ' The argument is a name rather than a cell address, so an AVERAGE over the
                ' equivalent cell range is not among the listed alternatives.
                _expectedBasicTrainingFormulaList.Add("AVERAGE(基礎研修)")
            End If
            Return _expectedBasicTrainingFormulaList
        End Get
    End Property

    ''' <summary>
    ''' 正解となる数式のパターンの一覧
    ''' </summary>
    ''' <returns></returns>
    Private ReadOnly Property ExpectedAppliedTrainingFormulaList() As List(Of String)
        Get
            If _expectedAppliedTrainingFormulaList Is Nothing Then
                _expectedAppliedTrainingFormulaList = New List(Of String)

                ' Same shape as the list above, for the J4 cell and the name 応用研修.
                _expectedAppliedTrainingFormulaList.Add("AVERAGE(応用研修)")
            End If
            Return _expectedAppliedTrainingFormulaList
        End Get
    End Property

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex = -1 OrElse answerSheetIndex = -1 Then
            'どちらかのシートが存在しない場合はFalse
            Return False
        End If

        ' Both sheets must exist first. I4 is tested before J4, and the first failure returns
        ' False.
        If Not IsSameFormulaA1(workSheetIndex, 4, SpreadsheetDocument.GetColumnNumberFromLetter("I"), answerSheetIndex, ExpectedBasicTrainingFormulaList) Then Return False
        If Not IsSameFormulaA1(workSheetIndex, 4, SpreadsheetDocument.GetColumnNumberFromLetter("J"), answerSheetIndex, ExpectedAppliedTrainingFormulaList) Then Return False

        Return True
    End Function

End Class
