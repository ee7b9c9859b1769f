' Wraps a slide layout and exposes its name, read from the layout's common slide data. The layout
' must have that element, with its name attribute set.
Imports DW = DocumentFormat.OpenXml.Drawing
Imports DP = DocumentFormat.OpenXml.Presentation
Imports DPa = DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Presentation

	Public Class SlideLayout
		Inherits Wrapper(Of DP.SlideLayout)

		Public Sub New(document As PresentationDocument, source As DP.SlideLayout)
			MyBase.New(document, source)
		End Sub

		Public ReadOnly Property Name As String
			Get
				Return Me.Source.CommonSlideData.Name.Value
			End Get
		End Property

	End Class

End Namespace
