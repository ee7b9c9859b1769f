' Wraps a show-properties extension list as a list of ShowPropertiesExtension wrappers. The
' constructor adds one wrapper per direct extension child in document order, and the list is not
' rebuilt afterwards.
Imports DW = DocumentFormat.OpenXml.Drawing
Imports DPre = DocumentFormat.OpenXml.Presentation
Imports [DO] = DocumentFormat.OpenXml
Imports DPa = DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Presentation

	Public Class ShowPropertiesExtensionList
		Inherits ListWrapper(Of DPre.ShowPropertiesExtensionList, ShowPropertiesExtension)

		Public Sub New(document As PresentationDocument, source As DPre.ShowPropertiesExtensionList)
			MyBase.New(document, source)

			For Each e In source.Elements(Of DPre.ShowPropertiesExtension)
				Me.Add(New ShowPropertiesExtension(document, e))
			Next

		End Sub

	End Class

End Namespace
