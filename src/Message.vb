Imports System.Reflection

Public Class Message
    Public Property [from] As User
    Public Property text As String
    ''' <summary>
    ''' Map copies each dictionary entry whose key equals a property name, case-sensitively, onto
    ''' that property; keys with no property are skipped and properties with no key keep their old
    ''' value.
    ''' </summary>
    Public Sub Map(obj As Object)
        Dim dict As Dictionary(Of String, Object) = DirectCast(obj, Dictionary(Of String, Object))
        For Each oProp As PropertyInfo In Me.GetType().GetProperties
            For Each item As KeyValuePair(Of String, Object) In dict
                If oProp.Name = item.Key Then
                    ' The nested from dictionary is turned into a User through its own Map.
                    If oProp.Name = "from" Then
                        Dim usr As User = New User
                        usr.Map(item.Value)
                        oProp.SetValue(Me, usr)
                    Else
                        ' Other values are set as they come, so their type must match the
                        ' property's or SetValue throws.
                        oProp.SetValue(Me, item.Value)
                    End If
                    Exit For
                End If
            Next
        Next
    End Sub
End Class
