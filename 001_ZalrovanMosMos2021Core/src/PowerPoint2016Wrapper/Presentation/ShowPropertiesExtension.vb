' Wraps one show-properties extension and gives access to the PowerPoint 2010 laser colour element
' inside it, if there is one. The laser colour is wrapped by the P14 wrapper on the first read and
' cached. Nothing is returned when the extension holds no laser colour element.
Imports DW = DocumentFormat.OpenXml.Drawing
Imports DPre = DocumentFormat.OpenXml.Presentation
Imports [DO] = DocumentFormat.OpenXml
Imports DPa = DocumentFormat.OpenXml.Packaging
Imports System.Linq
Imports PP = DocumentFormat.OpenXml.Office2010.PowerPoint
Imports Zalrovan.Mos.Mos2021.Core.PowerPoint2016Wrapper.Drawing

Namespace PowerPoint2016Wrapper.Presentation

    Public Class ShowPropertiesExtension
        Inherits Wrapper(Of DPre.ShowPropertiesExtension)

        Public Sub New(document As PresentationDocument, source As DPre.ShowPropertiesExtension)
            MyBase.New(document, source)
        End Sub

        Private _laserColor As P14.LaserColor

        Public ReadOnly Property LaserColor As P14.LaserColor
            Get
                ' The lookup uses the Office 2010 PowerPoint LaserColor type, so an extension
                ' carrying only other content returns Nothing here.
                If Me.Source.Elements(Of PP.LaserColor).Count = 0 Then
                    Return Nothing
                End If
                If _laserColor Is Nothing Then
                    _laserColor = New P14.LaserColor(Me.Document, Me.Source.Elements(Of PP.LaserColor).FirstOrDefault)
                End If
                Return _laserColor

            End Get
        End Property

    End Class

End Namespace
