' Checks that the named sheet's show-formulas view setting matches the answer workbook. It reads
' each worksheet's SheetViews and requires the same number of child elements. It then compares the
' ShowFormulas attribute on the first SheetView of each.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier1_3_4
    Inherits AbstractSpreadsheetVerifier


    Private Const TargetSheetName As String = "優勝タイム"
    Protected Overrides Function VerifyInner() As Boolean

        Dim newSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)

        If newSheetIndex < 0 Then Return False

        Dim workWorksheet As Worksheet = (Me.WorkDocument.GetWorkSheetPart(newSheetIndex)).Worksheet
        Dim answerWorksheet As Worksheet = (Me.AnswerDocument.GetWorkSheetPart(answerSheetIndex)).Worksheet

        Dim workSheetView As SheetViews = workWorksheet.SheetViews
        Dim answerSheetView As SheetViews = answerWorksheet.SheetViews

        ' Count enumerates the SheetViews element's children, so one view against two fails before
        ' any attribute is compared.
        If workSheetView.Count <> answerSheetView.Count Then Return False

        Dim workView As SheetView = workSheetView.Elements(Of SheetView).FirstOrDefault
        Dim answerView As SheetView = answerSheetView.Elements(Of SheetView).FirstOrDefault


        If Me.IsSameVal_OpenXmlSimpleType(workView.ShowFormulas, answerView.ShowFormulas, Nothing) = False Then Return False

        Return True

    End Function


End Class
