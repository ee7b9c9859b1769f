' Checks that column I, rows 5 to 44, of the "申込状況" sheet holds one of several accepted IF
' formulas that show "満席" when the application count equals capacity, and that rows 4 and 45 match
' too. The accepted formulas are built once into a Shared list. VerifyInner compares each row's
' cell against them with IsSameFormulaA1, then calls IsSameString on rows 4 and 45.
Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' 「申込状況」ワークシートの「状況」列(I列)の行5～44に、「申込人数」が「定員」と等しかった場合に「満席」の文字を表示する数式を入力する
'''</summary>
Public Class Verifier5_7_1
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "申込状況"

    ''' <summary>
    ''' Because the field is Shared, the list is created on first read and reused by every instance.
    ''' </summary>
    Private Shared _expectedFormulaBaseList As List(Of String)

    Private ReadOnly Property ExpectedFormulaBaseList As List(Of String)
        Get
            If _expectedFormulaBaseList Is Nothing Then
                _expectedFormulaBaseList = New List(Of String)
                ' The four forms cover both operand orders of an equality test, and both operand
                ' orders of an inequality test with the result branches swapped. All of them use
                ' this-row structured references into the table.
                _expectedFormulaBaseList.Add("IF(申込状況9_10月[[#ThisRow],[申込人数]]=申込状況9_10月[[#ThisRow],[定員]],""満席"","""")")
                _expectedFormulaBaseList.Add("IF(申込状況9_10月[[#ThisRow],[定員]]=申込状況9_10月[[#ThisRow],[申込人数]],""満席"","""")")
                _expectedFormulaBaseList.Add("IF(申込状況9_10月[[#ThisRow],[申込人数]]<>申込状況9_10月[[#ThisRow],[定員]],"""",""満席"")")
                _expectedFormulaBaseList.Add("IF(申込状況9_10月[[#ThisRow],[定員]]<>申込状況9_10月[[#ThisRow],[申込人数]],"""",""満席"")")
            End If
            Return _expectedFormulaBaseList
        End Get
    End Property

    ''' <summary>
    ''' 検証を行う
    ''' </summary>
    ''' <returns>検証に成功した場合はTrue、失敗した場合はFalseを返す</returns>
    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex = -1 OrElse answerSheetIndex = -1 Then
            Return False
        End If

        For rowNumber = 5 To 44
            Dim expectedFormulaList As New List(Of String)
            For Each expectedBase In Me.ExpectedFormulaBaseList
                ' The bases hold no {0} placeholder, so String.Format leaves them unchanged and
                ' every row is checked against the same four formulas.
                expectedFormulaList.Add(String.Format(expectedBase, rowNumber))
            Next
            If Not IsSameFormulaA1(workSheetIndex, rowNumber, SpreadsheetDocument.GetColumnNumberFromLetter("I"), answerSheetIndex, expectedFormulaList) Then
                Return False
            End If
            expectedFormulaList.Clear()
        Next

        'A4:I4の文字列、A45:I45の文字列が同じかどうか。
        If Not IsSameString(workSheetIndex, answerSheetIndex, 4, SpreadsheetDocument.GetColumnNumberFromLetter("I"), SheetIndexType.Work) Then Return False
        If Not IsSameString(workSheetIndex, answerSheetIndex, 45, SpreadsheetDocument.GetColumnNumberFromLetter("I"), SheetIndexType.Work) Then Return False

        Return True
    End Function

End Class
