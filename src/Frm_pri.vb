Public Class Frm_pri

    Private ultimo_update As Double

    ''' <summary>
    ''' Reads the settings, checks the MySQL service, opens or creates the history database and its
    ''' table, then starts the Telegram loop. A missing piece stops the start with a message box.
    ''' </summary>
    Private Sub Frm_pri_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            server_rst.Open(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\tellatra\servidor.xml", "Provider=MSPersist")
            idioma = server_rst.Fields("campo_idioma").Value
            Dim lgj As New lenguaje
            lgj.lgj_frm_pri()
            If valida_service() = False Then
                MsgBox("El servicio de MySQL no está en ejecución")
                Exit Sub
            End If
            base_datver()
            ' carga_hst_db gives False with no message when base_ver could not be opened (a wrong
            ' password, say), so carga_db is asked again to show why.
            If carga_hst_db("telegram_hst") = False AndAlso carga_db(dbs1, "telegram_hst") = False Then Exit Sub
            If Existe(dbs1, "whats_msj_hst") = False Then
                dbs1.Execute("create table whats_msj_hst (id int auto_increment primary key, fecha date, hora time, mensaje text)")
            End If
            Dim hilo As New Threading.Thread(AddressOf bucle_telegram)
            hilo.IsBackground = True
            hilo.Start()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub bucle_telegram()
        Do Until IsDisposed
            lee_telegram()
            Threading.Thread.Sleep(5000)
        Loop
    End Sub

    ''' <summary>
    ''' Asks the Telegram server once for the updates after the last one and logs each message as
    ''' "first_name: text". No answer or an error reply turns the picture off.
    ''' </summary>
    Public Sub lee_telegram()
        Try
            Dim cliente As New Net.WebClient
            Dim respuesta As New TelegramObject(getRealStringFromBytes(cliente.DownloadData(server_rst.Fields("campo_url").Value & "/bot" & server_rst.Fields("campo_token").Value & "/getUpdates?offset=" & (ultimo_update + 1))))
            Delegates_status.status_connect.appendText(Me, PictureBox1, respuesta.ok)
            Dim resultado As Array = respuesta.result
            If isArraySafe(resultado) Then
                For Each item As Object In resultado
                    Dim upd As New Update
                    upd.Map(item)
                    ultimo_update = upd.update_id
                    Delegates_ad.Listboxes_ad.appendText(Me, ListBox1, upd.message.from.first_name & ": " & upd.message.text)
                Next
            End If
        Catch ex As Exception
            Delegates_status.status_connect.appendText(Me, PictureBox1, False)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Frm_telegram.Show()
    End Sub
End Class
