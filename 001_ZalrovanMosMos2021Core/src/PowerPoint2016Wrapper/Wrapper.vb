Namespace PowerPoint2016Wrapper

    ''' <summary>
    ''' Base of the wrappers: one OpenXML element of a presentation and the document it belongs to.
    ''' </summary>
    Public MustInherit Class Wrapper(Of T As DocumentFormat.OpenXml.OpenXmlElement)

        Public Sub New(document As PresentationDocument, source As T)
            Me.Document = document
            Me.Source = source
        End Sub

        Public ReadOnly Property Document As PresentationDocument

        Public ReadOnly Property Source As T

    End Class

    ''' <summary>
    ''' A wrapper that is also the list of the items read from its element. The subclass fills it.
    ''' </summary>
    Public MustInherit Class ListWrapper(Of T As DocumentFormat.OpenXml.OpenXmlElement, TItem)
        Inherits List(Of TItem)

        Public Sub New(document As PresentationDocument, source As T)
            Me.Document = document
            Me.Source = source
        End Sub

        Public ReadOnly Property Document As PresentationDocument

        Public ReadOnly Property Source As T

    End Class

End Namespace
