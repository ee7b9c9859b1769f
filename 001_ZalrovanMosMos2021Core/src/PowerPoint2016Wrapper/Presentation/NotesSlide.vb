Imports DP = DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation

    ''' <summary>
    ''' The notes page of a slide.
    ''' </summary>
    Public Class NotesSlide
        Inherits Wrapper(Of DP.NotesSlide)

        Public Sub New(document As PresentationDocument, source As DP.NotesSlide)
            MyBase.New(document, source)
        End Sub

    End Class

End Namespace
