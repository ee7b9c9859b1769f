' Checks the named sheet's print setup against the answer workbook. The fit-to-page flag in the
' sheet properties must match, the orientation must be landscape, and the page setup's paper size
' and fit-to-width values must be equal. Each step returns False on the first difference, and a
' work sheet without sheet properties or a page setup fails outright.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier1_4_4
    Inherits AbstractSpreadsheetVerifier


    Private Const TargetSheetName As String = "売上数集計"

    Protected Overrides Function VerifyInner() As Boolean
      Dim newSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
      Dim answerSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)

      If newSheetIndex < 0 Then Return False

      ' SheetProperties is searched among the worksheet's direct children and the first is taken;
      ' the spreadsheet schema allows at most one.
      Dim workSheetProperties As DocumentFormat.OpenXml.Spreadsheet.SheetProperties = Me.WorkDocument.GetWorkSheet(newSheetIndex).Elements(Of DocumentFormat.OpenXml.Spreadsheet.SheetProperties)().FirstOrDefault
      Dim answerSheetProperties As DocumentFormat.OpenXml.Spreadsheet.SheetProperties = Me.AnswerDocument.GetWorkSheet(answerSheetIndex).Elements(Of DocumentFormat.OpenXml.Spreadsheet.SheetProperties)().FirstOrDefault


      If workSheetProperties Is Nothing Then Return False
      ' The fit-to-page flag must match the answer's. The answer's PageSetupProperties is read
      ' without a null check.
      If Me.IsSameVal_OpenXmlSimpleType(workSheetProperties.PageSetupProperties?.FitToPage, answerSheetProperties.PageSetupProperties.FitToPage, Nothing) = False Then Return False

      Dim workPageSetup As DocumentFormat.OpenXml.Spreadsheet.PageSetup = Me.WorkDocument.GetPageSetup(newSheetIndex)
      Dim answerPageSetup As DocumentFormat.OpenXml.Spreadsheet.PageSetup = Me.AnswerDocument.GetPageSetup(answerSheetIndex)

      If workPageSetup Is Nothing Then Return False

      ' Any orientation other than an explicit landscape fails the task. The answer's orientation
      ' is never read.
      If workPageSetup.Orientation Is Nothing OrElse Not workPageSetup.Orientation.Value.Equals(DocumentFormat.OpenXml.Spreadsheet.OrientationValues.Landscape) Then Return False
      If Me.IsSameVal_OpenXmlSimpleType(workPageSetup.PaperSize, answerPageSetup.PaperSize, Nothing) = False Then Return False
      ' FitToWidth affects printing only while the fit-to-page flag compared above is set.
      If Me.IsSameVal_OpenXmlSimpleType(workPageSetup.FitToWidth, answerPageSetup.FitToWidth, Nothing) = False Then Return False

      Return True
    End Function


End Class
