Imports DP = DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation

    ''' <summary>
    ''' The animation timing of a slide.
    ''' </summary>
    Public Class Timing
        Inherits Wrapper(Of DP.Timing)

        Public Sub New(document As PresentationDocument, source As DP.Timing)
            MyBase.New(document, source)
        End Sub

    End Class

End Namespace
