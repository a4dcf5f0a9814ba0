' Appends a timestamped message to a list box and also stores it in the whats_msj_hst table,
' running on the form's UI thread. If the form or box is null or disposed, it returns without
' doing anything.
Imports System.Reflection
Imports System.Windows.Forms
Namespace Delegates_ad.Listboxes_ad
Public Module Container

    Private Delegate Sub DELappendText(ByRef Frm As Form, ByRef Box As ListBox, ByRef Text As String)
    Public Sub appendText(ByRef Frm As Form, ByRef Box As ListBox, ByRef Text As String)

        Try

            If Frm Is Nothing Then

                Return

            End If

            If Frm.IsDisposed Then

                Return

            End If

            If Box Is Nothing Then

                Return

            End If

            If Box.IsDisposed Then

                Return

            End If

            If Frm.InvokeRequired Then

                ' Calls itself again on the form's thread; Invoke waits, and the second call
                ' passes the same checks and then takes the Else branch.
                Dim d As New DELappendText(AddressOf appendText)
                Frm.Invoke(d, New Object() {Frm, Box, Text})

            Else
                Dim cmd_msj As New ADODB.Command
                cmd_msj.ActiveConnection = dbs1
                ' Date and time are written into the SQL text, while the message goes through the
                ' ? parameter.
                cmd_msj.CommandText = "insert into whats_msj_hst (fecha,hora,mensaje) values ('" & Format(Now.ToUniversalTime.ToLocalTime, "yyyy-MM-dd") & "','" & FormatDateTime(Now.ToUniversalTime.ToLocalTime, DateFormat.ShortTime) & "',?)"
                ' A null text becomes an empty string, and the size is at least 1, so an empty
                ' message still makes a valid parameter.
                cmd_msj.Parameters.Append(cmd_msj.CreateParameter("mensaje", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(Len(Text), 1), If(Text, String.Empty)))
                ' The insert runs before the list add, so if it fails the catch below skips the
                ' add too.
                cmd_msj.Execute()
                Box.Items.Add(Format(Now.ToUniversalTime.ToLocalTime, "dd/MM/yyyy") & "  " & FormatDateTime(Now.ToUniversalTime.ToLocalTime, DateFormat.ShortTime) & " " & Text)
                ' The list keeps 200 entries; adding the 201st removes the oldest, at index 0. The
                ' table is not trimmed.
                If Box.Items.Count > 200 Then
                    Box.Items.RemoveAt(0)
                End If
            End If


        Catch ex As Exception


            Err.Clear()


        End Try

    End Sub

End Module
End Namespace
