' Checks that conditional formatting is gone from the target sheet. The count from
' GetConditionalFormattings must equal the answer's. The work worksheet must also have no
' conditionalFormatting children and no Office 2010 conditional formatting inside its extension
' list. A rule left in either place returns False.
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier5_1_1
    Inherits AbstractSpreadsheetVerifier

#Region " Const "
    Private Const TargetSheetName As String = "緑町注文数"
#End Region

    ''' <summary>
    ''' Verify Inner procedure.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim SheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim AnswerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        If SheetIndex < 0 Then Return False

        Dim conditionalFormattings As IEnumerable(Of ConditionalFormatting) = WorkDocument.GetConditionalFormattings(SheetIndex)
        Dim answerConditionalFormattings As IEnumerable(Of ConditionalFormatting) = AnswerDocument.GetConditionalFormattings(AnswerSheetIndex)

        '対象シートに設定されている条件付き書式の数をチェック
        If conditionalFormattings.Count <> answerConditionalFormattings.Count Then Return False

        'ConditionalFormattingElement取得
        Dim workSheetPart As WorksheetPart = WorkDocument.GetWorkSheetPart(SheetIndex)
        ' Without the worksheet part, the direct XML checks below cannot run.
        If workSheetPart Is Nothing Then Return False

        '旧バージョンの条件付き書式が設定されていないことをチェック
        Dim conditionalFormattingElements = workSheetPart.Worksheet.Elements(Of ConditionalFormatting)
        ' Elements looks only at direct children of Worksheet, which is where the classic
        ' conditionalFormatting elements sit.
        If 0 <> conditionalFormattingElements.Count Then
            Return False
        End If

        Dim workSheetsExtensionLists = workSheetPart.Worksheet.Elements(Of WorksheetExtensionList)()
        '2010形式条件付き書式が設定されていないことをチェック
        Dim workSheetsExtensionList = workSheetsExtensionLists.FirstOrDefault
        If workSheetsExtensionList IsNot Nothing Then
            ' Descendants searches the whole extension list, because 2010-style formatting sits
            ' nested inside ext elements rather than directly under it.
            Dim conditionalFormattingElement2010 = workSheetsExtensionList.Descendants(Of DocumentFormat.OpenXml.Office2010.Excel.ConditionalFormatting).FirstOrDefault
            If conditionalFormattingElement2010 IsNot Nothing Then Return False
        End If

        Return True
    End Function

End Class
