' Checks the "申込人数集計" sheet: cells F4 to F8 must divide the column E value of their row by E8,
' with borders that match the answer book. E8, F9 and G8 are then checked within the work book.
' The expected formula list is built once into a Shared field and expanded for each row with
' String.Format.
Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' 「申込状況」ワークシートを元に、Excelのテーブル機能を使用して「申込人数集計」ワークシートを作成する
'''</summary>
Public Class Verifier5_7_4
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "申込人数集計"

    Private Shared _expectedFormulaBaseList As List(Of String)

    Private ReadOnly Property ExpectedFormulaBaseList As List(Of String)
        Get
            If _expectedFormulaBaseList Is Nothing Then
                _expectedFormulaBaseList = New List(Of String)
                ' {0} is replaced by the row number, so row 5 expects "E5/$E$8" and row 8 expects
                ' "E8/$E$8". The absolute $E$8 keeps every row divided by the same cell.
                _expectedFormulaBaseList.Add("E{0}/$E$8")
            End If
            Return _expectedFormulaBaseList
        End Get
    End Property

    Protected Overrides Function VerifyInner() As Boolean

        '「申込人数集計」ワークシートを探す
        Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

        'シートが存在しない場合、失敗
        If workSheetIndex = -1 OrElse answerSheetIndex = -1 Then
            Return False
        End If

        'F4:F8 の内容を調べる
        Dim condColNumber As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("F")
        For rowNumber = 4 To 8
            Dim expectedFormulaList As New List(Of String)
            For Each expectedBase In Me.ExpectedFormulaBaseList
                expectedFormulaList.Add(String.Format(expectedBase, rowNumber))
            Next
            If Not IsSameFormulaA1(workSheetIndex, rowNumber, condColNumber, answerSheetIndex, expectedFormulaList) Then
                Return False
            End If

            '罫線が同じかどうかブック間で調べる。
            If Not IsSameCellBorder(workSheetIndex, rowNumber, "F", answerSheetIndex) Then
                Return False
            End If

            expectedFormulaList.Clear()
        Next


        'E8, F9, G8 の内容が同じかどうかブック内で調べる。
        If Not IsSameFormulaA1(workSheetIndex, 8, SpreadsheetDocument.GetColumnNumberFromLetter("E"), Nothing, SheetIndexType.Work) Then Return False
        If Not IsSameFormulaA1(workSheetIndex, 9, SpreadsheetDocument.GetColumnNumberFromLetter("F"), Nothing, SheetIndexType.Work) Then Return False
        If Not IsSameFormulaA1(workSheetIndex, 8, SpreadsheetDocument.GetColumnNumberFromLetter("G"), Nothing, SheetIndexType.Work) Then Return False

        Return True
    End Function

End Class
