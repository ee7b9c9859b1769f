Imports DP = DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation

    ''' <summary>
    ''' The pen color of the slide show settings.
    ''' </summary>
    Public Class PenColor
        Inherits Wrapper(Of DP.PenColor)

        Public Sub New(document As PresentationDocument, source As DP.PenColor)
            MyBase.New(document, source)
        End Sub

    End Class

End Namespace
