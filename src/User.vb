' Fills a user from a deserialized JSON dictionary by copying each key onto the public property
' with exactly the same name. The argument must be a Dictionary(Of String, Object) or DirectCast
' throws, and keys that are absent leave properties at their defaults.
Imports System.Reflection
Imports System.Runtime.InteropServices.Marshal

Public Class User
    Public Property id As Double
    Public Property first_name As String
    Public Property last_name As String
    Public Property username As String
    Public Sub Map(obj As Object)
        Dim dict As Dictionary(Of String, Object) = DirectCast(obj, Dictionary(Of String, Object))
        For Each oProp As PropertyInfo In Me.GetType().GetProperties
            For Each item As KeyValuePair(Of String, Object) In dict
                If oProp.Name = item.Key Then
                    oProp.SetValue(Me, item.Value)
                    Exit For
                End If
            Next
        Next
    End Sub
End Class
