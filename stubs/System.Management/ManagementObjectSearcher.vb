' Stands in for WMI (System.Management) where Windows is not there. It holds only what the
' diagnostic calls, and answers its one query, "Select * From Win32_OperatingSystem", from this
' system's own information. A query for any other class throws, as WMI does for an invalid class.

Imports System.Collections.Generic
Imports System.Text.RegularExpressions

Namespace System.Management

    Public Class ManagementObjectSearcher

        Private ReadOnly query As String

        Public Sub New(ByVal queryString As String)
            query = queryString
        End Sub

        ' Runs the query: one object for the operating system
        Public Function [Get]() As ManagementObjectCollection
            Dim className As String = Regex.Match(query, "\bFrom\s+(\w+)", RegexOptions.IgnoreCase).Groups(1).Value
            If Not String.Equals(className, "Win32_OperatingSystem", StringComparison.OrdinalIgnoreCase) Then
                Throw New ArgumentException("Invalid class")
            End If

            ' WMI gives no CSDVersion where there is no service pack
            Dim servicePack As String = Environment.OSVersion.ServicePack
            Dim os As New ManagementObject
            os.properties("CSDVersion") = If(String.IsNullOrEmpty(servicePack), Nothing, servicePack)
            Return New ManagementObjectCollection(New ManagementObject() {os})
        End Function

    End Class

    Public Class ManagementObjectCollection
        Implements IEnumerable(Of ManagementObject)

        Private ReadOnly objects As IEnumerable(Of ManagementObject)

        Friend Sub New(ByVal found As IEnumerable(Of ManagementObject))
            objects = found
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of ManagementObject) Implements IEnumerable(Of ManagementObject).GetEnumerator
            Return objects.GetEnumerator()
        End Function

        Private Function GetObjectEnumerator() As Collections.IEnumerator Implements Collections.IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function

    End Class

    Public Class ManagementObject

        ' WMI property names are not case-sensitive
        Friend ReadOnly properties As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                Return properties(propertyName)
            End Get
        End Property

    End Class

End Namespace
