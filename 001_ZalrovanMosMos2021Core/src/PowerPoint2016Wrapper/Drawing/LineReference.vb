Imports DW = DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing

    ''' <summary>
    ''' The line reference of a shape style.
    ''' </summary>
    Public Class LineReference
        Inherits Wrapper(Of DW.LineReference)

        Public Sub New(document As PresentationDocument, source As DW.LineReference)
            MyBase.New(document, source)
        End Sub

    End Class

End Namespace
