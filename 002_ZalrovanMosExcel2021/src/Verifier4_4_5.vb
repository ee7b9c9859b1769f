' Checks the borders of A1:E8 on the target sheet. If every cell's border equals the answer's, the
' check passes at once. Otherwise a fixed set of cells is rechecked, and column C rows 1 to 7 plus
' D6 may differ only where one side leaves an edge style unset and the other uses Double.
' IsSameCellBorderCD loads both borders, IsSameBorderCD walks the nine edges, and
' IsSameBorderPropertiesTypeCD applies that tolerant style test.
Imports Zalrovan.Mos.Mos2021.Core
Imports DocumentFormat.OpenXml.Spreadsheet

Public Class Verifier4_4_5
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "登録者数推移"

    Protected Overrides Function VerifyInner() As Boolean
        Dim wsIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim asIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)

        If wsIndex = -1 OrElse asIndex = -1 Then Return False

        Dim isSameAllBorders As Boolean = True
        ' Exit For leaves only the column loop, so later rows are still compared; once the flag is
        ' False it stays False.
        For i As Integer = 1 To 8
            For j As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("A") To SpreadsheetDocument.GetColumnNumberFromLetter("E")
                If Not Me.IsSameCellBorder(wsIndex, i, j, asIndex) Then
                    isSameAllBorders = False
                    Exit For

                End If
            Next
        Next

        ' Fallback: A6 and B6 still need an exact border match, while C1 to C7 and D6 go through
        ' the Double-tolerant comparison.
        If isSameAllBorders = False Then

            If Not Me.IsSameCellBorder(wsIndex, 6, SpreadsheetDocument.GetColumnNumberFromLetter("A"), asIndex) Then Return False
            If Not Me.IsSameCellBorder(wsIndex, 6, SpreadsheetDocument.GetColumnNumberFromLetter("B"), asIndex) Then Return False
            If Not Me.IsSameCellBorderCD(wsIndex, 1, SpreadsheetDocument.GetColumnNumberFromLetter("C"), asIndex, BorderStyleValues.Double) Then Return False
            If Not Me.IsSameCellBorderCD(wsIndex, 2, SpreadsheetDocument.GetColumnNumberFromLetter("C"), asIndex, BorderStyleValues.Double) Then Return False
            If Not Me.IsSameCellBorderCD(wsIndex, 3, SpreadsheetDocument.GetColumnNumberFromLetter("C"), asIndex, BorderStyleValues.Double) Then Return False
            If Not Me.IsSameCellBorderCD(wsIndex, 4, SpreadsheetDocument.GetColumnNumberFromLetter("C"), asIndex, BorderStyleValues.Double) Then Return False
            If Not Me.IsSameCellBorderCD(wsIndex, 5, SpreadsheetDocument.GetColumnNumberFromLetter("C"), asIndex, BorderStyleValues.Double) Then Return False
            If Not Me.IsSameCellBorderCD(wsIndex, 6, SpreadsheetDocument.GetColumnNumberFromLetter("C"), asIndex, BorderStyleValues.Double) Then Return False
            If Not Me.IsSameCellBorderCD(wsIndex, 7, SpreadsheetDocument.GetColumnNumberFromLetter("C"), asIndex, BorderStyleValues.Double) Then Return False
            If Not Me.IsSameCellBorderCD(wsIndex, 6, SpreadsheetDocument.GetColumnNumberFromLetter("D"), asIndex, BorderStyleValues.Double) Then Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns False for a -1 index on either side, then compares the borders of the same cell in
    ''' both documents. Inside these helpers, the parameter name BorderStyleValues refers to the
    ''' passed value, not the enum type.
    ''' </summary>
    Private Function IsSameCellBorderCD(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal col As Integer, ByVal answerSheetIndex As Integer, ByVal BorderStyleValues As BorderStyleValues) As Boolean
        If sheetIndex = -1 OrElse answerSheetIndex = -1 Then Return False

        Dim workCellBorder As Border = Me.WorkDocument.GetCellBorder(sheetIndex, row, col)
        Dim answerCellBorder As Border = Me.AnswerDocument.GetCellBorder(answerSheetIndex, row, col)

        Return Me.IsSameBorderCD(workCellBorder, answerCellBorder, BorderStyleValues)
    End Function

    ''' <summary>
    ''' Two absent borders count as equal. Otherwise all nine edges must pass the tolerant per-edge
    ''' test, and the first failing edge ends the comparison.
    ''' </summary>
    Private Function IsSameBorderCD(ByVal work As Border, ByVal answer As Border, ByVal BorderStyleValues As BorderStyleValues) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If Me.IsExistEither(work, answer) Then Return False

        If Not Me.IsSameBorderPropertiesTypeCD(work.BottomBorder, answer.BottomBorder, BorderStyleValues) Then Return False
        If Not Me.IsSameBorderPropertiesTypeCD(work.DiagonalBorder, answer.DiagonalBorder, BorderStyleValues) Then Return False
        If Not Me.IsSameBorderPropertiesTypeCD(work.EndBorder, answer.EndBorder, BorderStyleValues) Then Return False
        If Not Me.IsSameBorderPropertiesTypeCD(work.HorizontalBorder, answer.HorizontalBorder, BorderStyleValues) Then Return False
        If Not Me.IsSameBorderPropertiesTypeCD(work.LeftBorder, answer.LeftBorder, BorderStyleValues) Then Return False
        If Not Me.IsSameBorderPropertiesTypeCD(work.RightBorder, answer.RightBorder, BorderStyleValues) Then Return False
        If Not Me.IsSameBorderPropertiesTypeCD(work.StartBorder, answer.StartBorder, BorderStyleValues) Then Return False
        If Not Me.IsSameBorderPropertiesTypeCD(work.TopBorder, answer.TopBorder, BorderStyleValues) Then Return False
        If Not Me.IsSameBorderPropertiesTypeCD(work.VerticalBorder, answer.VerticalBorder, BorderStyleValues) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Equal styles pass. A side with no style passes only if the other side's style equals the
    ''' given value, and two different set styles fail. Example with Double: work Double against an
    ''' unset answer passes, work Thin against an unset answer fails, and work Thin against answer
    ''' Double fails.
    ''' </summary>
    Private Function IsSameBorderPropertiesTypeCD(ByVal work As BorderPropertiesType, ByVal answer As BorderPropertiesType, ByVal BorderStyleValues As BorderStyleValues) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If Me.IsExistEither(work, answer) Then Return False

        If Not Me.IsSameVal_OpenXmlSimpleType(answer.Style, work.Style) Then
            If answer.Style Is Nothing Then
                If Not work.Style.Value.Equals(BorderStyleValues) Then Return False
            End If

            If work.Style Is Nothing Then
                If Not answer.Style.Value.Equals(BorderStyleValues) Then Return False
            End If

            If answer.Style IsNot Nothing AndAlso work.Style IsNot Nothing Then Return False

        End If

        Return True
    End Function

End Class
