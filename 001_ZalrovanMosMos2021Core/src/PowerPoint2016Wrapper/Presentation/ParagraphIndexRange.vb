Imports DP = DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation

    ''' <summary>
    ''' The range of paragraphs that an animation targets in a shape's text.
    ''' </summary>
    Public Class ParagraphIndexRange
        Inherits Wrapper(Of DP.ParagraphIndexRange)

        Public Sub New(document As PresentationDocument, source As DP.ParagraphIndexRange)
            MyBase.New(document, source)
        End Sub

    End Class

End Namespace
