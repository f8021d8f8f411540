' Holds a whole XML settings document in XmlDoc. The constructor either loads the file or starts
' an empty ini root. GetIniValue and SetIniValue locate a section element, then a key element
' inside it, through FindNamed's case-insensitive name match, and SetIniValue creates whichever is
' missing through AddNamed. Changes stay in memory until a caller saves XmlDoc, as the tests do
' with XmlDoc.Save.
Imports System.Collections.Specialized
Imports System.Xml

''' <summary>
''' Reads and writes the settings file (focus.ini) and the switch definitions (MANUFACTURER.inf).
''' Both are XML: &lt;ini&gt;&lt;section name="Port"&gt;&lt;key name="Speed" value="9600" /&gt;&lt;/section&gt;&lt;/ini&gt;.
''' Section and key names match without regard to case, as in INI files.
''' </summary>
Public Class IniFileReader
    Public XmlDoc As New XmlDocument

    Public Sub New(ByVal fileName As String)
        If System.IO.File.Exists(fileName) Then
            XmlDoc.Load(fileName)
        Else
            ' A missing file still yields a DocumentElement, so the lookups below work; nothing is
            ' written to disk here.
            XmlDoc.AppendChild(XmlDoc.CreateElement("ini"))
        End If
    End Sub

    Public ReadOnly Property AllSections() As StringCollection
        Get
            AllSections = New StringCollection
            ' Only direct section children are read, in document order, with names as stored and
            ' duplicates kept.
            For Each section As XmlElement In XmlDoc.DocumentElement.SelectNodes("section")
                AllSections.Add(section.GetAttribute("name"))
            Next
        End Get
    End Property

    Public Function GetIniValue(ByVal section As String, ByVal key As String) As String
        ' FindNamed returns Nothing for a Nothing parent, so a missing section passes through the
        ' key lookup and ends in "".
        Dim node As XmlElement = FindNamed(FindNamed(XmlDoc.DocumentElement, "section", section), "key", key)
        If node Is Nothing Then Return ""
        Return node.GetAttribute("value")
    End Function

    Public Sub SetIniValue(ByVal section As String, ByVal key As String, ByVal value As String)
        Dim sectionNode As XmlElement = FindNamed(XmlDoc.DocumentElement, "section", section)
        ' A section or key that already exists keeps its stored casing. Setting "port"/"DATABITS"
        ' after "Port"/"Databits" updates the same element.
        If sectionNode Is Nothing Then sectionNode = AddNamed(XmlDoc.DocumentElement, "section", section)
        Dim keyNode As XmlElement = FindNamed(sectionNode, "key", key)
        If keyNode Is Nothing Then keyNode = AddNamed(sectionNode, "key", key)
        keyNode.SetAttribute("value", value)
    End Sub

    Private Function FindNamed(ByVal parent As XmlElement, ByVal tag As String, ByVal name As String) As XmlElement
        If parent Is Nothing Then Return Nothing
        For Each node As XmlElement In parent.SelectNodes(tag)
            ' The comparison ignores case, and the first match in document order wins if names
            ' repeat.
            If String.Compare(node.GetAttribute("name"), name, True) = 0 Then Return node
        Next
        Return Nothing
    End Function

    Private Function AddNamed(ByVal parent As XmlElement, ByVal tag As String, ByVal name As String) As XmlElement
        ' New elements go at the end, so AllSections lists sections in creation order.
        AddNamed = XmlDoc.CreateElement(tag)
        AddNamed.SetAttribute("name", name)
        parent.AppendChild(AddNamed)
    End Function
End Class
