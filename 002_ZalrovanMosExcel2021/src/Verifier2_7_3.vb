' Compares the sparklines in column D, rows 3 to 24, on 修了テスト成績 with the answer, cell by cell. The
' check fails when the sheet is missing from the work workbook, or at the first row
' IsSameSparkLine rejects.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' 2.7.03 検定クラス
''' </summary>
Public Class Verifier2_7_3
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "修了テスト成績"


    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex < 0 Then Return False


        For i As Integer = 3 To 24
            If Not IsSameSparkLine(workSheetIndex, answerSheetIndex, i, "D") Then Return False
        Next

        Return True
    End Function

End Class
