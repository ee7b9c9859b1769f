Imports DP = DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation

    ''' <summary>
    ''' A group of shapes on a slide.
    ''' </summary>
    Public Class GroupShape
        Inherits Wrapper(Of DP.GroupShape)

        Public Sub New(document As PresentationDocument, slide As Slide, source As DP.GroupShape)
            MyBase.New(document, source)
        End Sub

    End Class

End Namespace
