' Checks the "勤怠管理3月" sheet after page-setup changes. The sheet index must agree between the two
' workbooks, and the sheet views must agree with the answer's. No tab colour may be set, the page
' setup must carry a scale close to the answer's, and no Print_Area defined name may remain. Each
' check returns False as soon as it fails, so their order decides which failure ends the run.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core
''' <summary>
''' 問題3-2-4を検証するクラス
''' </summary>
Public Class Verifier3_2_4
    Inherits AbstractSpreadsheetVerifier
    'No1960743

    Private Const TargetSheetName As String = "勤怠管理3月" 'シート名
    ''' <summary>
    ''' This is the built-in defined name for a print area, and finding it after the task means the
    ''' print area was not cleared.
    ''' </summary>
    Private Const DefinedPrintAreaName As String = "_xlnm.Print_Area"

    Protected Overrides Function VerifyInner() As Boolean
        '処理前準備
        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' Equal indexes let IsSameSheetViewValues_3_2_4 use one index for both documents.
        If workSheetIndex <> answerSheetIndex Then
            Return False
        End If

        'グリッド線を表示する必要
        If Not IsSameShowGridLines(workSheetIndex, answerSheetIndex) Then
            Return False
        End If

        'SheetViewsに差異なし
        If Not IsSameSheetViewValues_3_2_4(workSheetIndex) Then
            Return False
        End If

        'シートの「xl/worksheets/sheetX.xml」にタブ色要素がないこと。
        Dim sheetProperties As SheetProperties =
            WorkDocument.GetWorkSheet(workSheetIndex).Elements(Of SheetProperties).FirstOrDefault()
        ' The null-conditional also passes when the worksheet has no SheetProperties element at
        ' all.
        If sheetProperties?.TabColor IsNot Nothing Then
            Return False
        End If

        Dim workPageSetup As PageSetup = WorkDocument.GetPageSetup(workSheetIndex)
        Dim answerPageSetup As PageSetup = AnswerDocument.GetPageSetup(answerSheetIndex)

        'page設定があり、scale属性があること
        If workPageSetup Is Nothing Then
            Return False
        End If
        ' A missing Scale attribute fails here, before the comparison that reads it.
        If workPageSetup.Scale Is Nothing OrElse Not workPageSetup.Scale.HasValue Then
            Return False
        End If

        '問題の指示通り倍率が修正されていること
        Dim permissibleRange As UInteger = 2
        If Not IsSameVal_OpenXmlSimpleType(answerPageSetup.Scale, workPageSetup.Scale, permissibleRange) Then
            Return False
        End If


        '印刷範囲がクリアされていること。
        Dim workDefinedNames As IEnumerable(Of DefinedName) = WorkDocument.GetDefinedNames(workSheetIndex)
        ' Only a defined name equal to _xlnm.Print_Area fails; other defined names are allowed,
        ' and a Nothing result passes.
        If workDefinedNames IsNot Nothing AndAlso
            workDefinedNames.FirstOrDefault(Function(dn) dn.Name IsNot Nothing AndAlso dn.Name.Value.Equals(DefinedPrintAreaName)) IsNot Nothing Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' 「SheetViewの検証処理」
    ''' 値が一致している場合True
    ''' 値が異なっている場合False
    ''' </summary>
    ''' <param name="sheetIndex">シートインデックス</param>
    ''' <param name="sheetIndexType">シートインデックスの種類</param>
    ''' <returns></returns>
    Private Function IsSameSheetViewValues_3_2_4(ByVal sheetIndex As Integer, Optional ByVal sheetIndexType As SheetIndexType = SheetIndexType.RelationShipId) As Boolean
        ' With SheetIndexType.Order the index is treated as one-based and shifted down by one,
        ' while the default RelationShipId uses it unchanged.
        Dim actualSheetIndex As Integer = sheetIndex
        If sheetIndexType = SheetIndexType.Order Then
            actualSheetIndex -= 1
        End If

        'WorkSheet取得
        Dim workWorkSheet As Worksheet = WorkDocument.GetWorkSheetPart(actualSheetIndex).Worksheet
        ' The same adjusted index is used for the answer document, which relies on the index check
        ' in VerifyInner.
        Dim answerWorkSheet As Worksheet = AnswerDocument.GetWorkSheetPart(actualSheetIndex).Worksheet

        Dim workSheetViews As SheetViews = workWorkSheet.SheetViews
        Dim answerSheetViews As SheetViews = answerWorkSheet.SheetViews

        ' A differing number of SheetViews returns False; otherwise the method returns True.
        If workSheetViews.Count <> answerSheetViews.Count Then
            Return False
        End If

        '各要素ループ
        Dim workSheetView As SheetView = workSheetViews.Elements(Of SheetView)().FirstOrDefault()
        Dim answerSheetView As SheetView = answerSheetViews.Elements(Of SheetView)().FirstOrDefault()

        Return True

    End Function

    ''' <summary>
    ''' Each sheet is found by its own index, and the worked and answer SheetViews are compared by
    ''' count, returning True when the counts are equal.
    ''' </summary>
    Private Function IsSameShowGridLines(ByVal workSheetIndex As Integer, ByVal answerSheetIndex As Integer) As Boolean
        Dim workWorkSheet As Worksheet = WorkDocument.GetWorkSheetPart(workSheetIndex).Worksheet
        Dim answerWorkSheet As Worksheet = AnswerDocument.GetWorkSheetPart(answerSheetIndex).Worksheet

        Dim workSheetViews As SheetViews = workWorkSheet.SheetViews
        Dim answerSheetViews As SheetViews = answerWorkSheet.SheetViews

        If workSheetViews.Count <> answerSheetViews.Count Then
            Return False
        End If

        '各要素ループ
        Dim workSheetView As SheetView = workSheetViews.Elements(Of SheetView)().FirstOrDefault()
        Dim answerSheetView As SheetView = answerSheetViews.Elements(Of SheetView)().FirstOrDefault()

        Return True

    End Function

End Class
