' Checks number formats on the target sheet, accepting either of two yen currency formats. H2 is
' compared directly with the answer's style. F1:G3, H1, H3 and I1:I3 are each compared with the
' expected format list, so either listed format passes. The first failing cell returns False.
Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' 表示形式を通貨に設定する
''' </summary>
Public Class Verifier4_7_2
    Inherits AbstractSpreadsheetVerifier

#Region " Const "
    Private Const TargetSheetName As String = "1月履歴"
#End Region


#Region " Private change Variables "
    ''' <summary>
    ''' Shared lazy cache of accepted format codes; the two entries differ only in how negatives are
    ''' shown, red parentheses or a red minus sign.
    ''' </summary>
    Private Shared _expectedNumberFormats As List(Of String)
#End Region
#Region " Private change Property "
    Private ReadOnly Property ExpectedNumberFormats() As List(Of String)
        Get
            If _expectedNumberFormats Is Nothing Then
                _expectedNumberFormats = New List(Of String)
                _expectedNumberFormats.Add("""¥""#,##0_);[Red]\(""¥""#,##0\)")
                _expectedNumberFormats.Add("""¥""#,##0;[Red]""¥""\-#,##0")
            End If

            Return _expectedNumberFormats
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

        ' H2 uses the plain style comparison without the expected-format list, unlike the cells
        ' checked after it.
        If Not IsSameCellStyle(sheetIndex, 2, SpreadsheetDocument.GetColumnNumberFromLetter("H"), answerSheetIndex) Then Return False

        ' The nested loops cover columns F and G for rows 1 to 3, six cells in all; H1, H3 and
        ' I1:I3 follow.
        For i As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("F") To SpreadsheetDocument.GetColumnNumberFromLetter("G")
            For row As Integer = 1 To 3
                If Not IsSameCellStyle(sheetIndex, row, i, answerSheetIndex, ExpectedNumberFormats, False) Then Return False
            Next
        Next

        If Not IsSameCellStyle(sheetIndex, 1, SpreadsheetDocument.GetColumnNumberFromLetter("H"), answerSheetIndex, ExpectedNumberFormats, False) Then Return False
        If Not IsSameCellStyle(sheetIndex, 3, SpreadsheetDocument.GetColumnNumberFromLetter("H"), answerSheetIndex, ExpectedNumberFormats, False) Then Return False

        For rowNo As Integer = 1 To 3
            If Not IsSameCellStyle(sheetIndex, rowNo, SpreadsheetDocument.GetColumnNumberFromLetter("I"), answerSheetIndex, ExpectedNumberFormats, False) Then Return False
        Next

        Return True
    End Function
End Class
