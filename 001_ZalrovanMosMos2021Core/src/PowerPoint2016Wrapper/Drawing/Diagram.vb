Imports DW = DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing

    ''' <summary>
    ''' The SmartArt diagram that a graphic element of an animation target points to.
    ''' </summary>
    Public Class Diagram
        Inherits Wrapper(Of DW.Diagram)

        Public Sub New(document As PresentationDocument, source As DW.Diagram)
            MyBase.New(document, source)
        End Sub

    End Class

End Namespace
