' Wraps slide-show properties and exposes the pen colour and the extension list as lazily created,
' cached wrappers. Each getter returns Nothing when no such child element exists. Otherwise it
' wraps the first matching child on the first read and returns the same wrapper afterwards.
Imports DW = DocumentFormat.OpenXml.Drawing
Imports DP = DocumentFormat.OpenXml.Presentation
Imports DPa = DocumentFormat.OpenXml.Packaging
Imports System.Linq

Namespace PowerPoint2016Wrapper.Presentation

    Public Class ShowProperties
        Inherits Wrapper(Of DP.ShowProperties)

        Public Sub New(document As PresentationDocument, source As DP.ShowProperties)
            MyBase.New(document, source)
        End Sub

        Private _penColor As PenColor

        Public ReadOnly Property PenColor As PenColor
            Get
                ' Children are found by type among the direct elements; if several pen colour
                ' elements exist, only the first is wrapped.
                If Me.Source.Elements(Of DP.PenColor).Count = 0 Then
                    Return Nothing
                End If

                If _penColor Is Nothing Then
                    _penColor = New PenColor(Me.Document, Me.Source.Elements(Of DP.PenColor).FirstOrDefault)
                End If

                Return _penColor
            End Get
        End Property

        Private _showPropertiesExtensionList As ShowPropertiesExtensionList

        Public ReadOnly Property ShowPropertiesExtensionList As ShowPropertiesExtensionList
            Get
                ' The extension list wrapper in turn wraps each extension it contains when it is
                ' constructed.
                If Me.Source.Elements(Of DP.ShowPropertiesExtensionList).Count = 0 Then
                    Return Nothing
                End If

                If _showPropertiesExtensionList Is Nothing Then
                    _showPropertiesExtensionList = New ShowPropertiesExtensionList(Me.Document, Me.Source.Elements(Of DP.ShowPropertiesExtensionList).FirstOrDefault)
                End If

                Return _showPropertiesExtensionList
            End Get
        End Property

    End Class

End Namespace
