Namespace PowerPoint2016Wrapper.OpenXml

    ''' <summary>
    ''' A markup-compatibility block, such as the one that carries a newer transition or content beside its fallback.
    ''' </summary>
    Public Class AlternateContent
        Inherits Wrapper(Of DocumentFormat.OpenXml.AlternateContent)

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.AlternateContent)
            MyBase.New(document, source)
        End Sub

    End Class

End Namespace
