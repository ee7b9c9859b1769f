Imports DW = DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing

    ''' <summary>
    ''' The preset geometry of a shape, such as a rectangle or an arrow.
    ''' </summary>
    Public Class PresetGeometry
        Inherits Wrapper(Of DW.PresetGeometry)

        Public Sub New(document As PresentationDocument, source As DW.PresetGeometry)
            MyBase.New(document, source)
        End Sub

        ''' <summary>
        ''' The preset shape type, which the schema requires.
        ''' </summary>
        Public ReadOnly Property Preset As DW.ShapeTypeValues
            Get
                Return Me.Source.Preset.Value
            End Get
        End Property

    End Class

End Namespace
