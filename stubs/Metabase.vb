' Stand-in for the IIS metabase (a Windows host), reached through GetObject("IIS://LocalHost/<service>").
' The nodes live in the XML file that the IIS_METABASE environment variable names: each node is an
' element named by its class, with its metabase path in Location (/LM/W3SVC/1), ServerComment as an
' attribute and one ServerBindings or SecureBindings child element per binding.
Imports System.Text.RegularExpressions

Public Module IisMetabase
    ' A module of the global namespace is bound before the imported Microsoft.VisualBasic.GetObject,
    ' which needs COM.
    Public Function GetObject(ByVal PathName As String) As Object
        Dim metabase As New XmlDocument()
        metabase.Load(Environment.GetEnvironmentVariable("IIS_METABASE"))
        Return New IisNode(metabase, "/LM/" & Regex.Match(PathName, "^IIS://[^/]+/(.+)$", RegexOptions.IgnoreCase).Groups(1).Value)
    End Function
End Module

Public Class IisNode
    Implements IEnumerable

    Private ReadOnly metabase As XmlDocument
    Private ReadOnly location As String
    Private ReadOnly element As XmlElement

    Public Property [Class] As String
    Public Property ServerComment As String
    Public Property ServerBindings As Object()
    Public Property SecureBindings As Object()

    Friend Sub New(ByVal metabase As XmlDocument, ByVal location As String)
        Me.metabase = metabase
        Me.location = location
        element = metabase.DocumentElement.ChildNodes.OfType(Of XmlElement)().FirstOrDefault(Function(node) node.GetAttribute("Location").Equals(location, StringComparison.OrdinalIgnoreCase))
        If element IsNot Nothing Then
            [Class] = element.Name
            ServerComment = element.GetAttribute("ServerComment")
            ServerBindings = Values("ServerBindings")
            SecureBindings = Values("SecureBindings")
        End If
    End Sub

    Private Function Values(ByVal name As String) As Object()
        Return element.GetElementsByTagName(name).OfType(Of XmlElement)().Select(Function(value) CObj(value.InnerText)).ToArray()
    End Function

    ' The nodes one level below this one, such as the sites of a service.
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return (From node In metabase.DocumentElement.ChildNodes.OfType(Of XmlElement)()
                Where Regex.IsMatch(node.GetAttribute("Location"), "^" & Regex.Escape(location) & "/[^/]+$", RegexOptions.IgnoreCase)
                Select New IisNode(metabase, node.GetAttribute("Location"))).GetEnumerator()
    End Function

    ' Writes this node's values back to the metabase file.
    Public Sub SetInfo()
        element.SetAttribute("ServerComment", ServerComment)
        For Each name As String In {"ServerBindings", "SecureBindings"}
            For Each value As XmlElement In element.GetElementsByTagName(name).OfType(Of XmlElement)().ToList()
                element.RemoveChild(value)
            Next
            For Each value As Object In If(name = "ServerBindings", ServerBindings, SecureBindings)
                element.AppendChild(metabase.CreateElement(name)).InnerText = Convert.ToString(value)
            Next
        Next
        metabase.Save(New Uri(metabase.BaseURI).LocalPath)
    End Sub
End Class
