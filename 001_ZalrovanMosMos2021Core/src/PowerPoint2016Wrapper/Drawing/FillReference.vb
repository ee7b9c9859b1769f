Imports DW = DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing

    ''' <summary>
    ''' The fill reference of a shape style.
    ''' </summary>
    Public Class FillReference
        Inherits Wrapper(Of DW.FillReference)

        Public Sub New(document As PresentationDocument, source As DW.FillReference)
            MyBase.New(document, source)
        End Sub

    End Class

End Namespace
