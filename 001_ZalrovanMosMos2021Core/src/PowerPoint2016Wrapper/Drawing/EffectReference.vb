Imports DW = DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing

    ''' <summary>
    ''' The effect reference of a shape style.
    ''' </summary>
    Public Class EffectReference
        Inherits Wrapper(Of DW.EffectReference)

        Public Sub New(document As PresentationDocument, source As DW.EffectReference)
            MyBase.New(document, source)
        End Sub

    End Class

End Namespace
