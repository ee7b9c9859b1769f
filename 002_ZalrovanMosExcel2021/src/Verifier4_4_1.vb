' Verifies that E3:E35 on the target sheet hold a name-joining formula from a shared list of
' accepted variants, and that E36 matches the answer workbook's formula. For each row, VerifyInner
' builds the candidate list from ExpectedFormulaBaseList and passes it to IsSameFormulaA1. Row 36
' is given Nothing instead of a list.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier4_4_1
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "登録者一覧"
    ''' <summary>
    ''' Shared, and filled on the first read of ExpectedFormulaBaseList, so the variants are built
    ''' once and reused by every instance.
    ''' </summary>
    Private Shared _expectedFormulaBaseList As List(Of String)

    Private ReadOnly Property ExpectedFormulaBaseList() As List(Of String)
        Get
            If _expectedFormulaBaseList Is Nothing Then
                _expectedFormulaBaseList = New List(Of String)()
                ' The variants cover CONCAT, CONCATENATE and TEXTJOIN. They use structured
                ' references in [@col] or [[#ThisRow]] form, half-width or full-width space
                ' separators, and the _xlfn. prefix that TEXTJOIN carries in stored formulas.
                _expectedFormulaBaseList.Add("CONCAT([@姓],"" "",[@名])")
                _expectedFormulaBaseList.Add("CONCATENATE ([@姓],"" "",[@名])")
                _expectedFormulaBaseList.Add("CONCATENATE(登録者一覧[[#ThisRow],[姓]],""　"",登録者一覧[[#ThisRow],[名]])")
                _expectedFormulaBaseList.Add("TEXTJOIN("" "",TRUE,[@姓],[@名])")
                _expectedFormulaBaseList.Add("TEXTJOIN("" "",,[@姓],[@名])")
                _expectedFormulaBaseList.Add("_xlfn.TEXTJOIN(""　"",TRUE,登録者一覧[[#ThisRow],[姓]],登録者一覧[[#ThisRow],[名]])")
                _expectedFormulaBaseList.Add("_xlfn.TEXTJOIN(""　"",,登録者一覧[[#ThisRow],[姓]],登録者一覧[[#ThisRow],[名]])")
            End If
            Return _expectedFormulaBaseList
        End Get
    End Property

    Protected Overrides Function VerifyInner() As Boolean
        Dim wsIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim asIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)
        ' -1 from either lookup means a missing sheet and fails the check.
        If wsIndex = -1 OrElse asIndex = -1 Then Return False
        For i As Integer = 3 To 35
            Dim expected As New List(Of String)
            For Each formula As String In Me.ExpectedFormulaBaseList
                ' The base strings contain no {0} placeholder, so String.Format returns them
                ' unchanged; row 3 and row 35 get identical candidate lists.
                expected.Add(String.Format(formula, i))
            Next
            If Not Me.IsSameFormulaA1(wsIndex, i, SpreadsheetDocument.GetColumnNumberFromLetter("E"), asIndex, expected) Then Return False
            expected.Clear()
        Next

        If Not Me.IsSameFormulaA1(wsIndex, 36, SpreadsheetDocument.GetColumnNumberFromLetter("E"), asIndex, Nothing) Then Return False
        Return True
    End Function
End Class
