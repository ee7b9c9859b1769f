Imports PP = DocumentFormat.OpenXml.Office2010.PowerPoint

Namespace PowerPoint2016Wrapper.P14

    ''' <summary>
    ''' The laser pointer color of the slide show settings (PowerPoint 2010 extension).
    ''' </summary>
    Public Class LaserColor
        Inherits Wrapper(Of PP.LaserColor)

        Public Sub New(document As PresentationDocument, source As PP.LaserColor)
            MyBase.New(document, source)
        End Sub

    End Class

End Namespace
