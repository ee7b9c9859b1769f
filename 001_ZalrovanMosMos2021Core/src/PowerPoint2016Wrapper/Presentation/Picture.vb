Imports DP = DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation

    ''' <summary>
    ''' One picture of a shape tree, read by name and id.
    ''' </summary>
    Public Class Picture
        Inherits Wrapper(Of DP.Picture)

        Public Sub New(document As PresentationDocument, source As DP.Picture)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Me.Source.NonVisualPictureProperties?.NonVisualDrawingProperties?.Name?.Value
            End Get
        End Property

        ''' <summary>
        ''' The picture's drawing id as text, which is what an animation's shape target names.
        ''' </summary>
        Public ReadOnly Property AnimationId As String
            Get
                Return Me.Source.NonVisualPictureProperties?.NonVisualDrawingProperties?.Id?.InnerText
            End Get
        End Property

    End Class

End Namespace
