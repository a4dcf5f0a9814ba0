' Parses a Telegram JSON reply with JavaScriptSerializer into a dictionary and copies each
' top-level key onto the public property of the same, case-sensitive name. Keys without a matching
' property are ignored, and result stays a raw deserialized object.
Imports System.Web.Script.Serialization
Imports System.Reflection

Public Class TelegramObject
    Public Property ok As Object
    Public Property result As Object
    Public Property error_code As Double
    Public Property description As String
    Public Sub New(sJSON As String)
        Dim _jS As JavaScriptSerializer = New JavaScriptSerializer
        Dim dict As Dictionary(Of String, Object) = _jS.DeserializeObject(sJSON)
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
