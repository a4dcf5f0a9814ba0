''' <summary>
''' Starts the program once as a user would, on a server without the history database: the main
''' window's Load reads the settings, checks the service and creates the database and its table.
''' </summary>
Public Class Arranque
    Public Sub New()
        ' Dropping the database first makes Load create the database and its table again on every
        ' run.
        Process.Start("mariadb", "-e ""drop database if exists telegram_hst""").WaitForExit()
        Dim principal = Global.telegram_estaciones.My.MyProject.Forms.Frm_pri
        ' Show raises Load, which also starts the Telegram thread; Close disposes the form, so the
        ' IsDisposed check in bucle_telegram ends that loop after its current sleep.
        principal.Show()
        principal.Close()
    End Sub
End Class

Public Class TelegramTests
    Implements IClassFixture(Of Arranque)

    ''' <summary>The Telegram stand-in on the settings' port, with the lines already typed.</summary>
    Private Shared Function Telegram(token As String, ParamArray lineas() As String) As Process
        ' The port must match the one in campo_url, because lee_telegram builds its request from
        ' the settings.
        Dim servidor = Process.Start(New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TelegramApi.exe") & """ 8081 " & token) With {.UseShellExecute = False, .RedirectStandardInput = True})
        Dim datos = Text.Encoding.UTF8.GetBytes(String.Join(vbLf, lineas) & vbLf)
        servidor.StandardInput.BaseStream.Write(datos, 0, datos.Length)
        servidor.StandardInput.BaseStream.Flush()
        ' The wait lets the process start listening and queue the lines before a test asks for
        ' updates.
        Threading.Thread.Sleep(3000)
        Return servidor
    End Function

    ''' <summary>A command on the program's history connection, with its one value bound.</summary>
    Private Shared Function Consulta(sql As String, valor As String) As Command
        Dim cmd As New Command
        cmd.ActiveConnection = dbs1
        cmd.CommandText = sql
        ' Only the value reaches MySqlConnector; it is bound to the query's single "?".
        cmd.Parameters.Append(cmd.CreateParameter("valor", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 255, valor))
        Return cmd
    End Function

    Private Shared Function Filas(mensaje As String) As Integer
        Dim rs As New Recordset
        rs.Open(Consulta("select count(*) as n from whats_msj_hst where mensaje = ?", mensaje))
        Return rs.Fields("n").Value
    End Function

    <Fact>
    Public Sub Arranque_crea_la_base_y_la_tabla()
        Assert.True(Existe(dbs1, "whats_msj_hst"))
        Assert.False(Existe(dbs1, "otra_tabla"))
        ' A second start finds the database there.
        Assert.True(carga_hst_db("telegram_hst"))
    End Sub

    <Fact>
    Public Sub Recibe_cada_mensaje_una_vez()
        Dim servidor = Telegram("123456:tellatra", "Ana: hola", "José: ¿qué tal?")
        Try
            Dim frm As New Frm_pri
            frm.lee_telegram()
            frm.lee_telegram()
            Assert.Equal(2, frm.ListBox1.Items.Count)
            ' Each entry carries some text before the name, so only its end is compared.
            Assert.EndsWith(" Ana: hola", frm.ListBox1.Items(0))
            Assert.EndsWith(" José: ¿qué tal?", frm.ListBox1.Items(1))
            Assert.Equal(1, Filas("José: ¿qué tal?"))
            Assert.EndsWith("modem_on.png", frm.PictureBox1.ImageLocation)
        Finally
            servidor.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub Token_erroneo_apaga_la_imagen_y_no_registra()
        Dim servidor = Telegram("654321:otro", "Luis: no llega")
        Try
            Dim frm As New Frm_pri
            frm.lee_telegram()
            Assert.Empty(frm.ListBox1.Items)
            Assert.EndsWith("modem_off.png", frm.PictureBox1.ImageLocation)
        Finally
            servidor.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub Registro_guarda_cada_linea_y_muestra_200()
        Dim frm As New Frm_pri
        ' With 201 lines the list keeps the last 200, so "línea 2" comes first, while the database
        ' still holds "línea 1".
        For i = 1 To 201
            Delegates_ad.Listboxes_ad.appendText(frm, frm.ListBox1, "línea " & i)
        Next
        Assert.Equal(200, frm.ListBox1.Items.Count)
        Assert.EndsWith(" línea 2", frm.ListBox1.Items(0))
        Assert.Equal(1, Filas("línea 1"))
    End Sub

    <Fact>
    Public Sub Historial_muestra_y_quita_filas()
        Delegates_ad.Listboxes_ad.appendText(New Frm_pri, New ListBox, "para el historial")
        Dim frm As New Frm_telegram
        frm.Show()
        ' Column 2 holds the message and column 3 its id, which the delete below uses.
        Dim fila = frm.ListView1.Items.Cast(Of ListViewItem).Single(Function(f) f.SubItems(2).Text = "para el historial")
        Consulta("delete from whats_msj_hst where id = ?", fila.SubItems(3).Text).Execute()
        ' The loop pumps messages for up to 8 seconds until the window's refresh removes the row,
        ' at which point fila.ListView becomes Nothing.
        Dim limite = Now.AddSeconds(8)
        Do While fila.ListView IsNot Nothing AndAlso Now < limite
            Application.DoEvents()
            Threading.Thread.Sleep(100)
        Loop
        Assert.Null(fila.ListView)
        frm.Close()
    End Sub

    <Fact>
    Public Sub Leyendas_en_ingles()
        Dim lgj As New lenguaje
        idioma = "Español"
        lgj.lgj_frm_pri()
        Assert.Equal("Envío de Telegram Tellatra", Global.telegram_estaciones.My.MyProject.Forms.Frm_pri.Text)
        idioma = "English"
        lgj.lgj_frm_pri()
        Assert.Equal("Send Telegram Tellatra", Global.telegram_estaciones.My.MyProject.Forms.Frm_pri.Text)
        Assert.Equal("Telegram Server", Global.telegram_estaciones.My.MyProject.Forms.Frm_pri.Label4.Text)
    End Sub

    <Fact>
    Public Sub Servicio_mysql_detenido()
        Assert.True(valida_service())
        ' Stopping the server closes its connections, so the Finally block restarts it and reopens
        ' dbs1 with carga_db for the tests that follow.
        Process.Start("/etc/init.d/mysql", "stop").WaitForExit()
        Try
            Assert.False(valida_service())
        Finally
            Process.Start("/etc/init.d/mysql", "start").WaitForExit()
            carga_db(dbs1, "telegram_hst")
        End Try
    End Sub
End Class
