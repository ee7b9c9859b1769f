Imports DP = DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation

    ''' <summary>
    ''' The transition of a slide. Source is Nothing when the slide has none.
    ''' </summary>
    Public Class Transition
        Inherits Wrapper(Of DP.Transition)

        Public Sub New(document As PresentationDocument, source As DP.Transition)
            MyBase.New(document, source)
        End Sub

    End Class

End Namespace
