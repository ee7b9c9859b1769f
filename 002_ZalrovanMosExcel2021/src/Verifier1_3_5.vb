Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' Checks that the work workbook has the named sheet and that its cells in rows 1 to 16, columns A
''' to G, match the answer sheet's text; the first mismatch ends the check with failure.
''' </summary>
Public Class Verifier1_3_5
    Inherits AbstractSpreadsheetVerifier


    Private Const TargetSheetName As String = "2023年秋大会エントリー"

    Protected Overrides Function VerifyInner() As Boolean

        ' Each workbook is searched by name, so the sheet's position may differ between them.
        Dim newSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)

        ' A negative index means the sheet is missing, so the check fails before any cell is
        ' compared.
        If newSheetIndex < 0 Then Return False

        ' Compares every cell of A1:G16 with the answer, and any difference in text fails the
        ' task.
        For Row As Integer = 1 To 16


            For col As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("A") To SpreadsheetDocument.GetColumnNumberFromLetter("G")
                If Not Me.IsSameString(newSheetIndex, answerSheetIndex, Row, col, AbstractSpreadsheetVerifier.SheetIndexType.Separate) Then
                    Return False
                End If
            Next

        Next


        Return True

    End Function

End Class
