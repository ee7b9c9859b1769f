' Stand-in for the mshtml interop interfaces of the browser's HTML document, which no package
' serves. It holds only what CommandForm casts to and reads to get the text selected in the
' instructions browser.

''' <summary>
''' An HTML document.
''' </summary>
Public Interface IHTMLDocument2
    ReadOnly Property selection As IHTMLSelectionObject
End Interface

''' <summary>
''' The selection in a document.
''' </summary>
Public Interface IHTMLSelectionObject
    Function createRange() As Object
End Interface

''' <summary>
''' A range of text in a document.
''' </summary>
Public Interface IHTMLTxtRange
    Property text As String
End Interface
