' Checks task 1-1-4: the submitted 顧客リスト sheet must repeat row 1 as its print titles and must be
' scaled for printing like the answer. Scaling is judged one of two ways. When the work sheet has
' no page setup properties, its page setup must carry a fixed Scale. Otherwise the FitToPage flag
' and the fit width and height must match the answer.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' 問題 1-1-4 の検証クラス
''' </summary>
Public Class Verifier1_1_4
  Inherits AbstractSpreadsheetVerifier

  Private Const TargetSheetName As String = "顧客リスト"
  Private Const DefinedRowAddress As String = "顧客リスト!$1:$1"
  Private Const DefinedName As String = "_xlnm.Print_Titles"

  Protected Overrides Function VerifyInner() As Boolean
    Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
    Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

    ' The print-title defined name must match both the name and the range text exactly, so the
    ' same rows written in another form fail.
    Dim dnWork = WorkDocument.GetDefinedNames(workSheetIndex)
    Dim dnWorkFound = dnWork.FirstOrDefault(Function(n)
                                              Return n.Name.Value.Equals(DefinedName) AndAlso n.InnerText.Equals(DefinedRowAddress)
                                            End Function)

    If dnWorkFound Is Nothing Then
      Return False
    End If

    Dim shpworksheetWork = WorkDocument.GetWorkSheet(workSheetIndex).
                        Elements(Of SheetProperties).
                        FirstOrDefault

    Dim shpworksheetAnsw = AnswerDocument.GetWorkSheet(answerSheetIndex).
                        Elements(Of SheetProperties).
                        FirstOrDefault

    ' Without SheetProperties or their PageSetupProperties no fit-to-page flag is set, so the page
    ' setup must carry an explicit Scale value.
    If shpworksheetWork Is Nothing OrElse shpworksheetWork.PageSetupProperties Is Nothing Then
      Dim psWork = WorkDocument.GetPageSetup(workSheetIndex)
      If psWork Is Nothing Then
        Return False
      End If
      If psWork.Scale Is Nothing OrElse Not psWork.Scale.HasValue Then
        Return False
      End If
      Dim psAns = AnswerDocument.GetPageSetup(answerSheetIndex)
      ' When this machine's default printer offers A3, the scale must lie within 2 of the
      ' answer's, so an answer of 62 accepts 60 to 64. Without A3, only 60 or 61 is accepted.
      If IsExistsPaperSize(Printing.PaperKind.A3) Then
        If Not IsSameVal_OpenXmlSimpleType(psAns.Scale, psWork.Scale, 2UI) Then
          Return False
        End If
      Else
        If psWork.Scale.Value <> 61 AndAlso psWork.Scale.Value <> 60 Then
          Return False
        End If
      End If

    Else
      ' shpworksheetAnsw is dereferenced without a check, so the answer sheet must have sheet
      ' properties with page setup properties.
      If Not IsSameVal_OpenXmlSimpleType(
                            shpworksheetWork.PageSetupProperties.FitToPage,
                            shpworksheetAnsw.PageSetupProperties.FitToPage) Then
        Return False
      End If

      Dim psWork = WorkDocument.GetPageSetup(workSheetIndex)
      Dim psAns = AnswerDocument.GetPageSetup(answerSheetIndex)

      ' psWork?. passes Nothing when the work sheet has no page setup, which leaves the comparison
      ' to the helper.
      If Not IsSameVal_OpenXmlSimpleType(psWork?.FitToHeight, psAns.FitToHeight) Then
        Return False
      End If

      If Not IsSameVal_OpenXmlSimpleType(psWork?.FitToWidth, psAns.FitToWidth) Then
        Return False
      End If

    End If

    Return True

  End Function

  ''' <summary>
  ''' Builds a new PrintDocument, scans the paper sizes offered by its default printer, and returns
  ''' True on the first one whose Kind matches.
  ''' </summary>
  Private Function IsExistsPaperSize(Paper As Printing.PaperKind) As Boolean
    Dim pd As New Printing.PrintDocument()
    Dim ps As Printing.PaperSize

    For i As Integer = 0 To pd.PrinterSettings.PaperSizes.Count - 1
      ps = pd.PrinterSettings.PaperSizes(i)
      If ps.Kind.Equals(Paper) Then
        Return True
      End If
    Next
    Return False
  End Function
End Class
