Imports DP = DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation

    ''' <summary>
    ''' The graphic frames (tables, charts, SmartArt) directly under a slide's shape tree.
    ''' </summary>
    Public Class GraphicFrames
        Inherits ListWrapper(Of DP.ShapeTree, DP.GraphicFrame)

        Public Sub New(document As PresentationDocument, slide As Slide)
            MyBase.New(document, slide.Source.CommonSlideData.ShapeTree)
            Me.AddRange(Me.Source.Elements(Of DP.GraphicFrame))
        End Sub

    End Class

End Namespace
