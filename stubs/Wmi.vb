' Stand-in for WMI (a Windows host): answers "SELECT properties FROM class" from a repository file
' whose path the WMI_REPOSITORY environment variable gives. Each element of the file is an instance
' of the class that names it, its attributes the instance's properties.
Imports System.Text.RegularExpressions

Namespace System.Management

    Public Class ObjectQuery
        Public Property QueryString As String
    End Class

    Public Class ManagementObject
        Private ReadOnly properties As Dictionary(Of String, Object)

        Friend Sub New(ByVal properties As Dictionary(Of String, Object))
            Me.properties = properties
        End Sub

        Public Function GetPropertyValue(ByVal propertyName As String) As Object
            Return properties(propertyName)
        End Function
    End Class

    Public Class ManagementObjectCollection
        Inherits List(Of ManagementObject)
    End Class

    Public Class ManagementObjectSearcher
        Implements IDisposable

        Public Property Query As ObjectQuery

        Public Function [Get]() As ManagementObjectCollection
            Dim wql As Match = Regex.Match(Query.QueryString, "^\s*SELECT\s+(.+?)\s+FROM\s+(\w+)\s*$", RegexOptions.IgnoreCase)
            If Not wql.Success Then Throw New ArgumentException("Invalid query: " & Query.QueryString)
            Dim selected As String() = Array.ConvertAll(wql.Groups(1).Value.Split(","c), Function(name) name.Trim())
            Dim repository As New XmlDocument()
            repository.Load(Environment.GetEnvironmentVariable("WMI_REPOSITORY"))
            Dim result As New ManagementObjectCollection()
            For Each instance As XmlElement In repository.DocumentElement.ChildNodes.OfType(Of XmlElement)()
                If String.Equals(instance.Name, wql.Groups(2).Value, StringComparison.OrdinalIgnoreCase) Then
                    Dim properties As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
                    For Each attribute As XmlAttribute In instance.Attributes
                        properties(attribute.Name) = attribute.Value
                    Next
                    ' Only the selected properties can be read; a selected one that the instance lacks is Nothing.
                    If Not selected.Contains("*") Then
                        properties = selected.ToDictionary(Function(name) name, Function(name) If(properties.ContainsKey(name), properties(name), Nothing), StringComparer.OrdinalIgnoreCase)
                    End If
                    result.Add(New ManagementObject(properties))
                End If
            Next
            Return result
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
