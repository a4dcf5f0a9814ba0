''' <summary>
''' Sets English texts on the main form when idioma is English.
''' </summary>
Public Class lenguaje
    Public Sub lgj_frm_pri()
        If idioma = "English" Then
            Frm_pri.Text = "Send Telegram Tellatra"
            Frm_pri.Label4.Text = "Telegram Server"
        End If
    End Sub
End Class
