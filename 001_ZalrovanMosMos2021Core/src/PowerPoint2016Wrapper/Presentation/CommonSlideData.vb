Imports DP = DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation

    ''' <summary>
    ''' The common slide data of a slide: its name, background and shape tree.
    ''' </summary>
    Public Class CommonSlideData
        Inherits Wrapper(Of DP.CommonSlideData)

        Public Sub New(document As PresentationDocument, source As DP.CommonSlideData)
            MyBase.New(document, source)
        End Sub

    End Class

End Namespace
