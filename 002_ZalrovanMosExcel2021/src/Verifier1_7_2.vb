' Checks the formula in cell I4 of the 営業記録（7月） sheet against a list of accepted TEXTJOIN forms.
' VerifyInner fails if either workbook lacks the sheet. It then copies the lazily built base list
' into a new list and hands it to the inherited IsSameFormulaA1 with row 4 and column I.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier1_7_2
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "営業記録（7月）"

    ''' <summary>
    ''' There are four accepted forms: TRUE or an empty ignore_empty argument, each with and without
    ''' the _xlfn. prefix that Excel writes before newer functions in the file.
    ''' </summary>
    Private Shared _expectedFormulaBaseList As List(Of String)
    Private ReadOnly Property ExpectedFormulaBaseList() As List(Of String)
        Get
            If _expectedFormulaBaseList Is Nothing Then
                _expectedFormulaBaseList = New List(Of String)()
                _expectedFormulaBaseList.Add("TEXTJOIN(""、""," & "TRUE,料金表!A9:A12)")
                _expectedFormulaBaseList.Add("TEXTJOIN(""、""," & ",料金表!A9:A12)")
                _expectedFormulaBaseList.Add("_xlfn.TEXTJOIN(""、""," & "TRUE,料金表!A9:A12)")
                _expectedFormulaBaseList.Add("_xlfn.TEXTJOIN(""、""," & ",料金表!A9:A12)")
            End If
            Return _expectedFormulaBaseList
        End Get
    End Property

    Protected Overrides Function VerifyInner() As Boolean
        'Workbookを取得する
        Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex = -1 OrElse answerSheetIndex = -1 Then
            'ワークブックに対象シートがみつからなければ失敗
            Return False
        End If

        '期待値の準備
        Dim expectedFormulaList As New List(Of String)()

        For Each formulaBase In ExpectedFormulaBaseList
            ' String.Format with no arguments returns each base unchanged because none contains
            ' braces. A base containing { or } would make this call throw a FormatException.
            expectedFormulaList.Add(String.Format(formulaBase))
        Next

        If Not IsSameFormulaA1(workSheetIndex, 4,
                        SpreadsheetDocument.GetColumnNumberFromLetter("I"), answerSheetIndex, expectedFormulaList) Then
            'セルの数式比較
            Return False
        End If

        expectedFormulaList.Clear()

        Return True
    End Function

End Class
