' Checks frozen panes on the target sheet. IsSameSheetViewPane first compares the number of sheet
' views, then the first view of each worksheet, then its pane. If both sides lack a view, or both
' lack a pane, the check passes; if only one side has one, it fails. Otherwise the pane state and
' both split values must match.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' 2-1
''' ウィンドウ枠を固定する
''' </summary>
Public Class Verifier5_2_1
    Inherits AbstractSpreadsheetVerifier


#Region " Const "
    Private Const targetSheetName As String = "売りマンション一覧"
#End Region

    ''' <summary>
    ''' Verify Inner procedure.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(targetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(targetSheetName)

        If sheetIndex < 0 Then Return False

        If Not IsSameSheetViewPane(sheetIndex, answerSheetIndex) Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Expects both worksheets to carry a SheetViews element, since its Count is read directly.
    ''' </summary>
    Private Function IsSameSheetViewPane(ByVal sheetIndex As Integer, ByVal answerSheetIndex As Integer) As Boolean
        If sheetIndex = -1 OrElse answerSheetIndex = -1 Then Return False

        Dim workWorksheet As Worksheet = WorkDocument.GetWorkSheetPart(sheetIndex).Worksheet
        Dim answerWorksheet As Worksheet = AnswerDocument.GetWorkSheetPart(answerSheetIndex).Worksheet

        Dim workSheetViews As SheetViews = workWorksheet.SheetViews
        Dim answerSheetViews As SheetViews = answerWorksheet.SheetViews

        ' A different number of sheet views fails before the first view is examined.
        If workSheetViews.Count <> answerSheetViews.Count Then Return False

        Dim workSheetView As SheetView = workSheetViews.Elements(Of SheetView).FirstOrDefault
        Dim answerSheetView As SheetView = answerSheetViews.Elements(Of SheetView).FirstOrDefault

        '未設定の場合
        If workSheetView Is Nothing AndAlso answerSheetView Is Nothing Then
            Return True
            '片方に設定がある場合
        ElseIf IsExistEither(workSheetView, answerSheetView) Then
            Return False
        End If

        '未設定の場合
        If workSheetView.Pane Is Nothing AndAlso answerSheetView.Pane Is Nothing Then
            Return True
            '片方に設定がある場合
        ElseIf IsExistEither(workSheetView.Pane, answerSheetView.Pane) Then
            Return False
        End If

        'ウィンドウ枠の固定の設定確認
        If Not IsSameVal_OpenXmlSimpleType(workSheetView.Pane.State, answerSheetView.Pane.State, Nothing) Then Return False
        ' Both split values must match, so freezing at a different row or column fails even when
        ' the state agrees.
        If Not IsSameVal_OpenXmlSimpleType(workSheetView.Pane.VerticalSplit, answerSheetView.Pane.VerticalSplit, Nothing) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(workSheetView.Pane.HorizontalSplit, answerSheetView.Pane.HorizontalSplit, Nothing) Then Return False

        Return True
    End Function
End Class
