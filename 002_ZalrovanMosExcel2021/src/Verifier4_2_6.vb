' Checks that the chart on the graph sheet carries the same alternative text in the work workbook
' as in the answer workbook. VerifyInner looks up the sheet by name in both documents.
' IsSameAlternateTextForGraph then takes the first TwoCellAnchor and its first GraphicFrame on
' each side. IsSameGraphAltTextTitleOrDescription reads the title and descr attributes of each
' frame's non-visual drawing properties and compares them as strings.
Imports System.Linq
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier4_2_6
    Inherits AbstractSpreadsheetVerifier

    Const TargetSheetNameForGraph As String = "参加者年代（10月1日）"

    Protected Overrides Function VerifyInner() As Boolean
        Dim wsIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetNameForGraph)
        Dim asIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetNameForGraph)

        If Not IsSameAlternateTextForGraph(wsIndex, asIndex) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Both anchor lists must have the same count, yet only the first anchor of each side and the
    ''' first GraphicFrame inside it are compared. If the first work anchor holds no GraphicFrame,
    ''' the frame is Nothing and the result is False.
    ''' </summary>
    Private Function IsSameAlternateTextForGraph(ByVal workSheetIndex As Integer, ByVal answerSheetIndex As Integer) As Boolean
        Dim workTwoCellAncors As IEnumerable(Of TwoCellAnchor) = Me.WorkDocument.GetTwoCellAncor(workSheetIndex, False)
        Dim ansTwoCellAncors As IEnumerable(Of TwoCellAnchor) = Me.AnswerDocument.GetTwoCellAncor(answerSheetIndex, False)
        If workTwoCellAncors Is Nothing Then Return False
        ' Example: one work anchor against two answer anchors returns False here, even if the
        ' first frames would match.
        If Not workTwoCellAncors.Count = ansTwoCellAncors.Count Then Return False
        Dim workTwoCellAncor As TwoCellAnchor = workTwoCellAncors.FirstOrDefault()
        Dim ansTwoCellAnchor As TwoCellAnchor = ansTwoCellAncors.FirstOrDefault
        Dim workGraphicFrame As GraphicFrame = workTwoCellAncor.Elements(Of GraphicFrame).FirstOrDefault()
        Dim ansGraphicFrame As GraphicFrame = ansTwoCellAnchor.Elements(Of GraphicFrame).FirstOrDefault()
        Dim result As Boolean
        If workGraphicFrame Is Nothing Then
            result = False
        Else
            result = IsSameGraphAltTextTitleOrDescription(workGraphicFrame, ansGraphicFrame)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Passes when both title attributes match, or, if no title pair is usable, when both descr
    ''' attributes match. Values are compared exactly with Equals, and a Nothing value counts as an
    ''' empty string.
    ''' </summary>
    Protected Function IsSameGraphAltTextTitleOrDescription(ByVal work As GraphicFrame, ByVal answer As GraphicFrame) As Boolean
        If work Is Nothing Then Return False

        Dim workProp As NonVisualGraphicFrameProperties = work.NonVisualGraphicFrameProperties
        Dim ansProp As NonVisualGraphicFrameProperties = answer.NonVisualGraphicFrameProperties
        If IsExistEither(workProp, ansProp) Then Return False

        ' OpenXmlAttribute is a structure, so a missing attribute comes back from FirstOrDefault
        ' as a default value whose LocalName and Value are Nothing, not as a null reference.
        Dim workTitle As OpenXmlAttribute = workProp.NonVisualDrawingProperties.GetAttributes().FirstOrDefault(Function(a) a.LocalName.Equals("title"))
        Dim answerTitle As OpenXmlAttribute = ansProp.NonVisualDrawingProperties.GetAttributes().FirstOrDefault(Function(a) a.LocalName.Equals("title"))
        Dim workDescription As OpenXmlAttribute = workProp.NonVisualDrawingProperties.GetAttributes().FirstOrDefault(Function(a) a.LocalName.Equals("descr"))
        Dim answerDescription As OpenXmlAttribute = ansProp.NonVisualDrawingProperties.GetAttributes().FirstOrDefault(Function(a) a.LocalName.Equals("descr"))

        ' A work frame with both a title and a description filled in is rejected, so only one of
        ' the two may carry text.
        If workTitle.Value IsNot Nothing AndAlso workDescription.Value IsNot Nothing Then Return False

        ' This branch needs a title attribute on both sides. Example: work title "A" and answer
        ' title "A" passes whatever descr holds, while a work title against an answer with no
        ' title falls through to the descr test.
        If Not IsExistEither(workTitle.LocalName, answerTitle.LocalName) And (workTitle.LocalName IsNot Nothing And answerTitle.LocalName IsNot Nothing) Then
            Dim workValue As String = String.Empty
            Dim answerValue As String = String.Empty

            If workTitle.Value IsNot Nothing Then
                workValue = workTitle.Value
            End If
            If answerTitle.Value IsNot Nothing Then
                answerValue = answerTitle.Value
            End If

            If Not workValue.Equals(answerValue) Then
                Return False
            End If
        ElseIf Not IsExistEither(workDescription.LocalName, answerDescription.LocalName) And (workDescription.LocalName IsNot Nothing And answerDescription.LocalName IsNot Nothing) Then
            Dim workValue As String = String.Empty
            Dim answerValue As String = String.Empty

            If workDescription.Value IsNot Nothing Then
                workValue = workDescription.Value
            End If
            If answerDescription.Value IsNot Nothing Then
                answerValue = answerDescription.Value
            End If

            If Not workValue.Equals(answerValue) Then
                Return False
            End If
        Else
            ' No usable title pair or descr pair exists, for example a work frame with only descr
            ' against an answer with only a title, so the frames count as different.
            Return False
        End If

        Return True
    End Function

End Class
