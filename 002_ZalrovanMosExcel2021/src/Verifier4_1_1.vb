' Grades one formula by checking cell G2 of the target sheet in the work workbook against the
' answer sheet. The check also uses a shared list that holds a single COUNTA formula over a
' structured table reference.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier4_1_1
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "研修受講者"

    ''' <summary>
    ''' Built on first read and shared by every instance, because its content never changes.
    ''' </summary>
    Private Shared _expectedFormulaList As List(Of String)
    Private ReadOnly Property ExpectedFormulaList As List(Of String)
        Get
            If _expectedFormulaList Is Nothing Then
                _expectedFormulaList = New List(Of String)

                _expectedFormulaList.Add("COUNTA(テーブル1[氏名])")
            End If

            Return _expectedFormulaList
        End Get
    End Property

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

        If Not IsSameFormulaA1(workSheetIndex, 2, "G", answerSheetIndex, ExpectedFormulaList) Then Return False

        Return True
    End Function

    '' 採点すべきものはない
End Class
