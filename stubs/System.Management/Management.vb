' A stand-in for WMI (System.Management), which Windows alone serves. Get reads the instances of
' the queried class from a text file named after the class, in the folder that the environment
' variable WMI_DATA_DIR names, in the list format that "wmic <alias> get /format:list" prints:
' one Property=Value line each, instances separated by blank lines. No file: no instances.
Imports System.IO
Imports System.Text.RegularExpressions

Public Class ManagementScope
    ' Only the local machine's namespace is served, so the path is not read.
    Public Sub New(ByVal path As String)
    End Sub
End Class

Public Class ObjectQuery
    Friend ReadOnly QueryString As String

    Public Sub New(ByVal query As String)
        QueryString = query
    End Sub
End Class

Public Class ManagementObjectSearcher
    Private ReadOnly Query As ObjectQuery

    Public Sub New(ByVal scope As ManagementScope, ByVal query As ObjectQuery)
        Me.Query = query
    End Sub

    Public Function [Get]() As ManagementObjectCollection
        Dim className As String = Regex.Match(Query.QueryString, "\bFROM\s+(\w+)", RegexOptions.IgnoreCase).Groups(1).Value
        Dim dataFile As String = Path.Combine(If(Environment.GetEnvironmentVariable("WMI_DATA_DIR"), ""), className)
        Dim found As New List(Of ManagementObject)
        If Not File.Exists(dataFile) Then Return New ManagementObjectCollection(found)
        Dim current As ManagementObject = Nothing
        For Each line As String In File.ReadAllLines(dataFile)
            line = line.Trim()
            If line = "" Then
                current = Nothing
                Continue For
            End If
            If current Is Nothing Then
                current = New ManagementObject()
                found.Add(current)
            End If
            Dim cut As Integer = line.IndexOf("="c)
            Dim value As String = line.Substring(cut + 1)
            ' An empty value is a null property, as WMI gives it.
            current.Properties(line.Substring(0, cut)) = If(value = "", Nothing, value)
        Next
        Return New ManagementObjectCollection(found)
    End Function

    ' The file is read whole in Get, so nothing is held to release.
    Public Sub Dispose()
    End Sub
End Class

Public Class ManagementObjectCollection
    Implements IEnumerable

    Private ReadOnly Items As List(Of ManagementObject)

    Friend Sub New(ByVal items As List(Of ManagementObject))
        Me.Items = items
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Items.GetEnumerator()
    End Function

    Public Sub Dispose()
    End Sub
End Class

Public Class ManagementObject
    ' Property names match without regard to case, as in WMI.
    Friend ReadOnly Properties As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

    Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
        Get
            Return Properties(propertyName)
        End Get
    End Property

    Public Sub Dispose()
    End Sub
End Class
