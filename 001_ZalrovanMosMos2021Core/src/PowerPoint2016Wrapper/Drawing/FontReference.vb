Imports DW = DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing

    ''' <summary>
    ''' The font reference of a shape style.
    ''' </summary>
    Public Class FontReference
        Inherits Wrapper(Of DW.FontReference)

        Public Sub New(document As PresentationDocument, source As DW.FontReference)
            MyBase.New(document, source)
        End Sub

    End Class

End Namespace
