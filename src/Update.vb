' Fills an update from a dictionary produced by JavaScriptSerializer, copying matching keys onto
' properties by exact name. The message value is a nested dictionary, so it is passed to the Map
' of a new Message rather than assigned directly.
Imports System.Reflection

Public Class Update
    Public Property update_id As Double
    Public Property message As Message
    Public Sub Map(obj As Object)
        Dim dict As Dictionary(Of String, Object) = DirectCast(obj, Dictionary(Of String, Object))
        For Each oProp As PropertyInfo In Me.GetType().GetProperties
            For Each item As KeyValuePair(Of String, Object) In dict
                If oProp.Name = item.Key Then
                    If oProp.Name = "message" Then
                        Dim msg As Message = New Message
                        msg.Map(item.Value)
                        oProp.SetValue(Me, msg)
                        Exit For
                    Else
                        oProp.SetValue(Me, item.Value)
                        Exit For
                    End If

                End If
            Next
        Next
    End Sub
End Class
