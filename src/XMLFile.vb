Imports System.Xml

''' <summary>
''' One XML document in memory. Node paths such as "xml/Chemin" run from the document root; a
''' missing node or attribute reads as Nothing.
''' </summary>
Public Class XMLFile
    ''' <summary>
    ''' Starts as an empty document, so reads before OpenFile return Nothing. OpenFile, CreateRoot
    ''' and CloseFile each replace it with a new one.
    ''' </summary>
    Private Document As New XmlDocument

    Public Sub OpenFile(ByVal Path As String)
        Document = New XmlDocument
        Document.Load(Path)
    End Sub

    ''' <summary>
    ''' HasAttribute separates an absent attribute, which returns Nothing, from one set to "", which
    ''' returns "".
    ''' </summary>
    Public Function GetAttribute(ByVal NodePath As String, ByVal Name As String) As String
        Dim Node As XmlElement = Document.SelectSingleNode(NodePath)
        If Node Is Nothing OrElse Not Node.HasAttribute(Name) Then Return Nothing
        Return Node.GetAttribute(Name)
    End Function

    ''' <summary>
    ''' An element with no text reads as "", not Nothing; for example, Img2 is written without a
    ''' value.
    ''' </summary>
    Public Function GetElementValue(ByVal NodePath As String, ByVal Name As String) As String
        Dim Node As XmlNode = Document.SelectSingleNode(NodePath & "/" & Name)
        If Node Is Nothing Then Return Nothing
        Return Node.InnerText
    End Function

    ''' <summary>
    ''' The declaration is appended before the root element, so SaveFile writes an XML header with
    ''' utf-8 above it.
    ''' </summary>
    Public Sub CreateRoot(ByVal Name As String)
        Document = New XmlDocument
        Document.AppendChild(Document.CreateXmlDeclaration("1.0", "utf-8", Nothing))
        Document.AppendChild(Document.CreateElement(Name))
    End Sub

    Public Sub CreateAttribute(ByVal NodePath As String, ByVal Name As String, ByVal Value As String)
        ' The path must already match an element, so callers run CreateRoot or CreateElement
        ' before this.
        CType(Document.SelectSingleNode(NodePath), XmlElement).SetAttribute(Name, Value)
    End Sub

    Public Sub CreateElement(ByVal ParentPath As String, ByVal Name As String, Optional ByVal Value As String = Nothing)
        Dim Element As XmlElement = Document.CreateElement(Name)
        ' The text is escaped when saved, so "&" and "<" read back unchanged.
        If Value IsNot Nothing Then Element.InnerText = Value
        Document.SelectSingleNode(ParentPath).AppendChild(Element)
    End Sub

    Public Sub SaveFile(ByVal Path As String)
        Document.Save(Path)
    End Sub

    Public Sub CloseFile()
        Document = New XmlDocument
    End Sub
End Class
