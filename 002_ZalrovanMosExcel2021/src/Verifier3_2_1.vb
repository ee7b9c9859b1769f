' Checks that cell C4 on the "勤怠管理3月" sheet holds the expected COUNT(出勤) formula. IsSameFormulaA1
' compares it against the answer sheet and against a list of accepted formula strings.
Imports Zalrovan.Mos.Mos2021.Core
''' <summary>
''' 問題3-2-1を検証するクラス
''' 再計算実行後の値
''' </summary>
Public Class Verifier3_2_1
    Inherits AbstractSpreadsheetVerifier
    'No1960739

    Private Const TargetSheetName As String = "勤怠管理3月" 'シート名

    ''' <summary>
    ''' The list is shared by all instances and built lazily on the first read of
    ''' ExpectedFormulaBaseList, so every verifier of this type reads the same list.
    ''' </summary>
    Private Shared _expectedFormulaBaseList As List(Of String)
    Private ReadOnly Property ExpectedFormulaBaseList As List(Of String)
        Get
            If _expectedFormulaBaseList Is Nothing Then
                '再計算後の数式を入れる
                _expectedFormulaBaseList = New List(Of String)()
                _expectedFormulaBaseList.Add("COUNT(出勤)")
            End If
            Return _expectedFormulaBaseList
        End Get
    End Property

    Protected Overrides Function VerifyInner() As Boolean
        '処理前準備
        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex < 0 Then
            Return False
        End If

        Dim expectedFormulaList = New List(Of String)
        For Each formulaBase In ExpectedFormulaBaseList
            ' String.Format with no arguments returns each base unchanged as long as it contains
            ' no braces.
            expectedFormulaList.Add(String.Format(formulaBase))
        Next

        ' Row 4 with column C, converted to its column number, is the cell checked.
        If Not IsSameFormulaA1(workSheetIndex, 4, SpreadsheetDocument.GetColumnNumberFromLetter("C"),
                               answerSheetIndex, expectedFormulaList) Then
            Return False
        End If

        Return True

    End Function
End Class
