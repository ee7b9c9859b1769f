' Compares the cell style of A1:C2 on the 6月分集計 sheet between the work and answer workbooks, and
' fails if either workbook lacks the sheet.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier1_7_3
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName = "6月分集計"

    Protected Overrides Function VerifyInner() As Boolean
        'Workbookを取得する
        Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex = -1 OrElse answerSheetIndex = -1 Then
            'ワークブックに対象シートがみつからなければ失敗
            Return False
        End If

        ' Column letters are converted to numbers, so the outer loop covers A to C and the inner
        ' loop rows 1 to 2. That makes six cells, and the loop stops at the first difference.
        For columnIndex = SpreadsheetDocument.GetColumnNumberFromLetter("A") To SpreadsheetDocument.GetColumnNumberFromLetter("C")
            For rowIndex = 1 To 2
                '指定範囲
                If Not IsSameCellStyle(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then
                    Return False
                End If
            Next
        Next

        Return True
    End Function
End Class
