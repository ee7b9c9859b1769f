Imports DP = DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation

    ''' <summary>
    ''' The comments of a slide, from its comments part. Empty, with Source Nothing, when it has none.
    ''' </summary>
    Public Class CommentList
        Inherits ListWrapper(Of DP.CommentList, DP.Comment)

        Public Sub New(document As PresentationDocument, slide As Slide)
            MyBase.New(document, slide.Source.SlidePart.SlideCommentsPart?.CommentList)
            If Me.Source IsNot Nothing Then
                Me.AddRange(Me.Source.Elements(Of DP.Comment))
            End If
        End Sub

    End Class

End Namespace
