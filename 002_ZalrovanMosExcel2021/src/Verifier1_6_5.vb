' Checks that the chart on the ランキング分析 sheet of the work workbook has the same alternative text as
' the chart on that sheet of the answer workbook. VerifyInner looks up the sheet index in both
' documents and passes the indexes to IsSameAlternateTextForGraph. That method takes the first
' drawing anchor from each side and the first GraphicFrame inside it.
' IsSameGraphAltTextTitleOrDescription then reads the title and descr attributes of each frame's
' non-visual drawing properties. It compares the titles when both sides have one, and otherwise
' the descriptions.
Imports DocumentFormat.OpenXml.Drawing.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier1_6_5
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetNameForGraph As String = "ランキング分析"

    Protected Overrides Function VerifyInner() As Boolean
        'Workbookを取得する
        Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetNameForGraph)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetNameForGraph)

        If Not IsSameAlternateTextForGraph(workSheetIndex, answerSheetIndex) Then
            Return False
        End If

        Return True
    End Function

    '''グラフに設定した代替テキスト(Title)の確認
    Private Function IsSameAlternateTextForGraph(workSheetIndex As Integer, answerSheetIndex As Integer) As Boolean
        ' Both lists are collected with the same False flag, so their counts can be compared
        ' directly.
        Dim workTargetChartElements = WorkDocument.GetTwoCellAncor(workSheetIndex, False)
        Dim answerTargetChartElements = AnswerDocument.GetTwoCellAncor(answerSheetIndex, False)

        ' A work sheet with no anchor list, or with a different number of anchors from the answer
        ' sheet, fails before any frame is inspected.
        If workTargetChartElements Is Nothing OrElse workTargetChartElements.Count <> answerTargetChartElements.Count Then
            Return False
        End If

        'ここには1つのグラフのみ存在する。
        Dim workTargetChartElement = workTargetChartElements.FirstOrDefault()
        Dim answerTargetChartElement = answerTargetChartElements.FirstOrDefault()

        ' Only the first GraphicFrame of the first anchor is compared. An anchor holding a picture
        ' or a shape instead of a chart frame gives Nothing here and fails below.
        Dim workGraphicFrame = workTargetChartElement.Elements(Of GraphicFrame)().FirstOrDefault()
        Dim answerGraphicFrame = answerTargetChartElement.Elements(Of GraphicFrame)().FirstOrDefault()

        If workGraphicFrame Is Nothing Then
            Return False
        End If

        Return IsSameGraphAltTextTitleOrDescription(workGraphicFrame, answerGraphicFrame)
    End Function

    '''グラフに設定した代替テキスト(Title,Description)
    Protected Function IsSameGraphAltTextTitleOrDescription(work As GraphicFrame, answer As GraphicFrame) As Boolean
        ' This Protected helper fails at once when given a Nothing work frame.
        If work Is Nothing Then
            Return False
        End If

        Dim workNonVisualGraphicFrameProperties = work.NonVisualGraphicFrameProperties
        Dim answerNonVisualGraphicFrameProperties = answer.NonVisualGraphicFrameProperties

        '対象となるグラフの存在チェック。
        If IsExistEither(workNonVisualGraphicFrameProperties, answerNonVisualGraphicFrameProperties) Then
            Return False
        End If

        ' GetAttributes lists only the attributes actually present on the cNvPr element. When the
        ' attribute is absent, FirstOrDefault returns a default OpenXmlAttribute whose LocalName
        ' and Value are Nothing, and the Nothing tests below rely on that.
        Dim workTitleAttribute = workNonVisualGraphicFrameProperties.NonVisualDrawingProperties.GetAttributes() _
        .FirstOrDefault(Function(a) a.LocalName.Equals("title"))
        Dim answerTitleAttribute = answerNonVisualGraphicFrameProperties.NonVisualDrawingProperties.GetAttributes() _
        .FirstOrDefault(Function(a) a.LocalName.Equals("title"))

        Dim workDescriptionAttribute = workNonVisualGraphicFrameProperties.NonVisualDrawingProperties.GetAttributes() _
        .FirstOrDefault(Function(a) a.LocalName.Equals("descr"))
        Dim answerDescriptionAttribute = answerNonVisualGraphicFrameProperties.NonVisualDrawingProperties.GetAttributes() _
        .FirstOrDefault(Function(a) a.LocalName.Equals("descr"))

        'Titleの比較
        If Not workTitleAttribute.Value Is Nothing AndAlso Not workDescriptionAttribute.Value Is Nothing Then
            Return False
        End If

        ' The title branch runs when both sides carry a title attribute and IsExistEither returns
        ' False. And does not short-circuit, so all four operands are evaluated.
        If Not IsExistEither(workTitleAttribute.LocalName, answerTitleAttribute.LocalName) _
            And Not workTitleAttribute.LocalName Is Nothing And Not answerTitleAttribute.LocalName Is Nothing Then
            ' A missing value is treated as an empty string, so a valueless title on one side
            ' matches an empty title on the other. The comparison is ordinal and case-sensitive,
            ' so "Sales" against "sales" fails.
            Dim wTitle As String = String.Empty
            Dim aTitle As String = String.Empty
            If Not workTitleAttribute.Value Is Nothing Then
                wTitle = workTitleAttribute.Value
            End If
            If Not answerTitleAttribute.Value Is Nothing Then
                aTitle = answerTitleAttribute.Value
            End If
            If Not wTitle.Equals(aTitle) Then
                Return False
            End If

        ElseIf Not IsExistEither(workDescriptionAttribute.LocalName, answerDescriptionAttribute.LocalName) _
            And Not workDescriptionAttribute.LocalName Is Nothing And Not answerDescriptionAttribute.LocalName Is Nothing Then
            Dim wDescription As String = String.Empty
            Dim aDescription As String = String.Empty
            If Not workDescriptionAttribute.Value Is Nothing Then
                wDescription = workDescriptionAttribute.Value
            End If
            If Not answerDescriptionAttribute.Value Is Nothing Then
                aDescription = answerDescriptionAttribute.Value
            End If
            If Not wDescription.Equals(aDescription) Then
                Return False
            End If
        Else
            ' Neither a comparable title nor a comparable description was found, so the
            ' alternative text cannot match.
            Return False
        End If

        Return True
    End Function

End Class
