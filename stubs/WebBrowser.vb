' Stand-in for the Windows Forms WebBrowser and its HtmlDocument, built into the program only off
' Windows: Mono's WebBrowser has no HTML engine here. It parses the written HTML with HtmlAgilityPack
' and gives only what Form1 reads: the document's links, their attributes and their text.
Public Class WebBrowser
    Public Property DocumentText As String
    Public Property ScriptErrorsSuppressed As Boolean
    Public ReadOnly Property Document As New HtmlDocument
End Class

Public Class HtmlDocument
    Public ReadOnly Property Links As New List(Of HtmlElement)

    Public Function OpenNew(ByVal replaceInHistory As Boolean) As HtmlDocument
        Return New HtmlDocument
    End Function

    Public Sub Write(ByVal text As String)
        Dim doc As New HtmlAgilityPack.HtmlDocument
        doc.LoadHtml(text)
        For Each node In doc.DocumentNode.Descendants()
            If (node.Name = "a" OrElse node.Name = "area") AndAlso node.Attributes.Contains("href") Then
                Links.Add(New HtmlElement(node))
            End If
        Next
    End Sub
End Class

Public Class HtmlElement
    Private ReadOnly node As HtmlAgilityPack.HtmlNode

    Friend Sub New(ByVal node As HtmlAgilityPack.HtmlNode)
        Me.node = node
    End Sub

    Public Function GetAttribute(ByVal attributeName As String) As String
        Return HtmlAgilityPack.HtmlEntity.DeEntitize(node.GetAttributeValue(attributeName, ""))
    End Function

    Public ReadOnly Property OuterText As String
        Get
            Return HtmlAgilityPack.HtmlEntity.DeEntitize(node.InnerText)
        End Get
    End Property
End Class
