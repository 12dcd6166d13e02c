' Plain stand-in for Microsoft Word, the host program that SelectRecords drives through COM: there
' is no COM here and no interop package, so this holds only the members that the form calls.
' Documents.Add reads the template, a Word 2003 XML (WordprocessingML) file; the document's XML
' nodes are the template's own tags and its bookmarks the template's bookmarks, in document order.
' Word would show the document on screen and nothing saves it, so after every change it is written,
' in the template's format, to DocumentN.xml in the current folder, and that path is printed on
' standard output.
Imports System.Xml

Namespace Microsoft.Office.Interop.Word

    Public Class Application
        Public Visible As Boolean
        Public ReadOnly Documents As New Documents()
    End Class

    Public Class Documents
        Public Function Add(ByVal Template As Object) As Document
            Return New Document(CStr(Template))
        End Function
    End Class

    Public Class Document
        Private Shared created As Integer
        Private ReadOnly xml As New XmlDocument()
        Friend ReadOnly Names As New XmlNamespaceManager(xml.NameTable)
        Private ReadOnly path As String

        Private Sub New()
            Names.AddNamespace("w", "http://schemas.microsoft.com/office/word/2003/wordml")
            Names.AddNamespace("aml", "http://schemas.microsoft.com/aml/2001/core")
        End Sub

        Friend Sub New(ByVal template As String)
            Me.New()
            xml.Load(template)
            created += 1
            path = IO.Path.GetFullPath("Document" & created & ".xml")
            Save()
        End Sub

        Friend Sub Save()
            xml.Save(path)
            Console.WriteLine(path)
        End Sub

        ' A run of text, as Word puts it in a paragraph.
        Friend Function Run(ByVal text As String) As XmlElement
            Dim wordml As String = Names.LookupNamespace("w")
            Dim element As XmlElement = xml.CreateElement("w", "r", wordml)
            element.AppendChild(xml.CreateElement("w", "t", wordml)).InnerText = text
            Return element
        End Function

        Public ReadOnly Property XMLNodes() As WordCollection(Of XMLNode)
            Get
                Dim nodes As New WordCollection(Of XMLNode)
                For Each element As XmlElement In xml.SelectNodes("//w:body//*[not(self::w:*) and not(self::aml:*)]", Names)
                    nodes.Add(New XMLNode(Me, element))
                Next
                Return nodes
            End Get
        End Property

        Public ReadOnly Property Bookmarks() As WordCollection(Of Bookmark)
            Get
                Dim marks As New WordCollection(Of Bookmark)
                For Each start As XmlElement In xml.SelectNodes("//aml:annotation[@w:type='Word.Bookmark.Start']", Names)
                    marks.Add(New Bookmark(Me, start))
                Next
                Return marks
            End Get
        End Property
    End Class

    ''' <summary>A Word collection: Item counts from 1.</summary>
    Public Class WordCollection(Of T)
        Private ReadOnly items As New List(Of T)

        Friend Sub Add(ByVal value As T)
            items.Add(value)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return items.Count
            End Get
        End Property

        Public Function Item(ByVal index As Integer) As T
            Return items(index - 1)
        End Function
    End Class

    Public Class XMLNode
        Private ReadOnly document As Document
        Private ReadOnly element As XmlElement

        Friend Sub New(ByVal document As Document, ByVal element As XmlElement)
            Me.document = document
            Me.element = element
        End Sub

        Public ReadOnly Property BaseName() As String
            Get
                Return element.LocalName
            End Get
        End Property

        Public WriteOnly Property Text() As String
            Set(ByVal value As String)
                element.IsEmpty = True
                element.AppendChild(document.Run(value))
                document.Save()
            End Set
        End Property
    End Class

    Public Class Bookmark
        Public ReadOnly Name As String
        Public ReadOnly Range As Range

        Friend Sub New(ByVal document As Document, ByVal start As XmlElement)
            Name = start.GetAttribute("name", document.Names.LookupNamespace("w"))
            Range = New Range(document, start)
        End Sub
    End Class

    ''' <summary>The text between a bookmark's start and its end, in one paragraph.</summary>
    Public Class Range
        Private ReadOnly document As Document
        Private ReadOnly start As XmlElement

        Friend Sub New(ByVal document As Document, ByVal start As XmlElement)
            Me.document = document
            Me.start = start
        End Sub

        Public WriteOnly Property Text() As String
            Set(ByVal value As String)
                Dim finish As System.Xml.XmlNode = start.SelectSingleNode("following-sibling::aml:annotation[@aml:id='" & _
                    start.GetAttribute("id", document.Names.LookupNamespace("aml")) & "']", document.Names)
                Do Until start.NextSibling Is finish
                    start.ParentNode.RemoveChild(start.NextSibling)
                Loop
                start.ParentNode.InsertAfter(document.Run(value), start)
                document.Save()
            End Set
        End Property
    End Class

End Namespace
