Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier4_7_4
    Inherits AbstractSpreadsheetVerifier


#Region " Const "
    Private Const TargetSheetName As String = "1月履歴"
#End Region

#Region " Private change Variables "
    ''' <summary>
    ''' Shared and built once; because the references use #ThisRow, the same texts apply unchanged
    ''' to every row.
    ''' </summary>
    Private Shared _expectedFormulaBaseList As List(Of String)
#End Region
#Region " Private change Property "
    Private ReadOnly Property ExpectedFormulaBaseList() As List(Of String)
        Get
            If _expectedFormulaBaseList Is Nothing Then
                _expectedFormulaBaseList = New List(Of String)
                _expectedFormulaBaseList.Add("テーブル1[[#ThisRow],[初期費用]]+テーブル1[[#ThisRow],[月額料金]]*初回請求月数")
                _expectedFormulaBaseList.Add("テーブル1[[#ThisRow],[初期費用]]+初回請求月数*テーブル1[[#ThisRow],[月額料金]]")
                _expectedFormulaBaseList.Add("テーブル1[[#ThisRow],[月額料金]]*初回請求月数+テーブル1[[#ThisRow],[初期費用]]")
                _expectedFormulaBaseList.Add("初回請求月数*テーブル1[[#ThisRow],[月額料金]]+テーブル1[[#ThisRow],[初期費用]]")
            End If

            Return _expectedFormulaBaseList
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Verify Inner procedure.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)
        If sheetIndex < 0 Then Return False

        For row As Integer = 5 To 79
            ' A fresh list is built for each row from the shared bases and cleared after the
            ' comparison.
            Dim expectedFormulaList As New List(Of String)

            For Each formulaBase In ExpectedFormulaBaseList
                expectedFormulaList.Add(String.Format(formulaBase))
            Next

            If Not IsSameFormulaA1(sheetIndex, row, SpreadsheetDocument.GetColumnNumberFromLetter("I"), answerSheetIndex, expectedFormulaList) Then Return False

            expectedFormulaList.Clear()
        Next

        ' Row 80 is checked with Nothing as the expected list and SheetIndexType.Work.
        If Not IsSameFormulaA1(sheetIndex, 80, SpreadsheetDocument.GetColumnNumberFromLetter("I"), Nothing, SheetIndexType.Work) Then Return False

        Return True
    End Function
End Class
