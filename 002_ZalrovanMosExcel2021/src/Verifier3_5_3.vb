' Checks that column G of the sheet named by TargetSheetName holds the expected concatenation
' formula on rows 4 to 62. For each row, VerifyInner puts the row number into every template of
' ExpectedFormulaBaseList. It passes the resulting candidates and the answer sheet to
' IsSameFormulaA1 and stops at the first row that fails.
Option Strict On

Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet

Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' 書式設定に関するタスクの検定
''' </summary>
Public Class Verifier3_5_3
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' シート名
    ''' </summary>
    Private Const TargetSheetName As String = "クーポンコード発行用"

    ''' <summary>
    ''' 期待値のベースとなるリスト
    ''' </summary>
    Private Shared _expectedFormulaBaseList As List(Of String)

    ''' <summary>
    ''' Each template uses {0} for the row number and is built once into a Shared list. Both the
    ''' relative form and the column-absolute form are offered as candidates.
    ''' </summary>
    Private ReadOnly Property ExpectedFormulaBaseList As List(Of String)
        Get
            If _expectedFormulaBaseList Is Nothing Then
                _expectedFormulaBaseList = New List(Of String)()
                _expectedFormulaBaseList.Add("CONCAT(I{0},F{0})")
                _expectedFormulaBaseList.Add("CONCAT($I{0},$F{0})")
            End If

            Return _expectedFormulaBaseList
        End Get
    End Property

    ''' <summary>
    ''' 3-5-3の検証処理を行う。
    ''' </summary>
    ''' <returns>検証結果</returns>
    Protected Overrides Function VerifyInner() As Boolean
        '操作対象シート
        Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex < 0 Then
            Return False
        End If

        '検索行
        Dim columIndex = SpreadsheetDocument.GetColumnNumberFromLetter("G")

        '指定範囲のセル判定
        If workSheetIndex = -1 OrElse answerSheetIndex = -1 Then
            Return False
        End If

        ' Rows 4 to 62 give 59 cells. For row 4, for example, the candidates are CONCAT(I4,F4) and
        ' CONCAT($I4,$F4).
        For rowIndex = 4 To 62
            Dim formulaStringList As New List(Of String)

            For Each formulaBase As String In ExpectedFormulaBaseList
                formulaStringList.Add(String.Format(formulaBase, rowIndex))
            Next

            ' The candidate list goes in along with the answer sheet index; a False on any row
            ' ends the check.
            If Not IsSameFormulaA1(workSheetIndex, rowIndex, columIndex, answerSheetIndex, formulaStringList) Then
                Return False
            End If

            formulaStringList.Clear()
        Next

        Return True

    End Function

End Class
