' Checks that column F of the target sheet, rows 4 through 25, holds a formula taking the first
' two characters of the employee code column. Four formulas are accepted: LEFT or MID, each
' written with either the [@...] shorthand or the full table reference with #ThisRow. For each
' row, the candidates go with the work and answer sheet indexes to the base's IsSameFormulaA1.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier5_6_1
    Inherits AbstractSpreadsheetVerifier

    '検証対象のシート名
    Private Const TargetSheetName As String = "成績最優秀者"

    '数式のチェック条件としてあり得る候補の数式（所属列、行によって構造化参照かどうかは決まるので、基本の候補の数式のリストを作っておく）
    Private Shared _expectedFormulaBaseList As List(Of String)
    ''' <summary>
    ''' The list is built once on first access and kept in the Shared field, so every instance
    ''' reuses the same list.
    ''' </summary>
    Private ReadOnly Property ExpectedFormulaBaseList As List(Of String)
        Get
            If _expectedFormulaBaseList Is Nothing Then
                _expectedFormulaBaseList = New List(Of String)
                _expectedFormulaBaseList.Add("LEFT([@社員コード],2)")
                _expectedFormulaBaseList.Add("LEFT(成績最優秀者一覧[[#ThisRow],[社員コード]],2)")
                _expectedFormulaBaseList.Add("MID([@社員コード],1,2)")
                _expectedFormulaBaseList.Add("MID(成績最優秀者一覧[[#ThisRow],[社員コード]],1,2)")
            End If
            Return _expectedFormulaBaseList
        End Get
    End Property

    Protected Overrides Function VerifyInner() As Boolean

        '社員コードの上2桁を所属として抽出した表を作成したことを確認する

        Dim ws As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim aws As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        '検証対象のシートがなければ検証失敗
        If ws < 0 Then
            Return False
        End If

        '所属（F列）の数式チェック
        For rowIndex As Integer = 4 To 25
            ' Column F is checked on the data rows 4 through 25. The first row that fails ends the
            ' whole check.
            Dim expectedFormulaList As New List(Of String)
            For Each expectedFormulaBase In ExpectedFormulaBaseList
                ' With no format arguments, String.Format returns each candidate as written, since
                ' none of them contains braces.
                expectedFormulaList.Add(String.Format(expectedFormulaBase))
            Next
            If Not IsSameFormulaA1(ws, rowIndex, SpreadsheetDocument.GetColumnNumberFromLetter("F"), aws, expectedFormulaList) Then
                Return False
            End If
            expectedFormulaList.Clear()
        Next

        Return True

    End Function

End Class
