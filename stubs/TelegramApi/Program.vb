' Stand-in for the Telegram Bot API server, which can't be reached here. Started as
' "TelegramApi.exe PORT TOKEN", it answers getUpdates on http://127.0.0.1:PORT/botTOKEN/, and each
' line "Name: text" typed on its standard input becomes a message from user Name.
Module Program
    ' The updates not yet confirmed, by update_id, as the JSON that getUpdates returns.
    Private ReadOnly pendientes As New SortedDictionary(Of Integer, String)
    Private ReadOnly usuarios As New Dictionary(Of String, Integer)

    Sub Main(args As String())
        Dim servidor As New HttpListener
        servidor.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        servidor.Start()
        Dim lector As New Threading.Thread(AddressOf LeeMensajes)
        lector.IsBackground = True
        lector.Start()
        Do
            Responde(servidor.GetContext(), args(1))
        Loop
    End Sub

    ''' <summary>
    ''' A wrong token gets HTTP 401. getUpdates forgets the updates below its offset and returns the
    ''' rest.
    ''' </summary>
    Private Sub Responde(ctx As HttpListenerContext, token As String)
        Dim texto As String
        If ctx.Request.Url.AbsolutePath <> "/bot" & token & "/getUpdates" Then
            ctx.Response.StatusCode = 401
            texto = "{""ok"":false,""error_code"":401,""description"":""Unauthorized""}"
        Else
            SyncLock pendientes
                Dim offset As Integer
                If Integer.TryParse(ctx.Request.QueryString("offset"), offset) Then
                    For Each id In pendientes.Keys.Where(Function(k) k < offset).ToList
                        pendientes.Remove(id)
                    Next
                End If
                texto = "{""ok"":true,""result"":[" & String.Join(",", pendientes.Values) & "]}"
            End SyncLock
        End If
        Dim datos = Text.Encoding.ASCII.GetBytes(texto)
        ctx.Response.ContentType = "application/json"
        ctx.Response.OutputStream.Write(datos, 0, datos.Length)
        ctx.Response.Close()
    End Sub

    Private Sub LeeMensajes()
        Dim entrada As New IO.StreamReader(Console.OpenStandardInput(), Text.Encoding.UTF8)
        Dim siguiente As Integer = 1
        Dim linea = entrada.ReadLine()
        Do Until linea Is Nothing
            Dim partes = linea.Split(New Char() {":"c}, 2)
            If partes.Length = 2 Then
                Dim nombre = partes(0).Trim
                If Not usuarios.ContainsKey(nombre) Then usuarios(nombre) = usuarios.Count + 1
                Dim usuario = "{""id"":" & usuarios(nombre) & ",""is_bot"":false,""first_name"":" & Json(nombre) & "}"
                Dim fecha = CLng((Date.UtcNow - New Date(1970, 1, 1)).TotalSeconds)
                SyncLock pendientes
                    pendientes(siguiente) = "{""update_id"":" & siguiente & ",""message"":{""message_id"":" & siguiente & ",""from"":" & usuario &
                        ",""chat"":{""id"":" & usuarios(nombre) & ",""type"":""private""},""date"":" & fecha & ",""text"":" & Json(partes(1).Trim) & "}}"
                End SyncLock
                siguiente += 1
            End If
            linea = entrada.ReadLine()
        Loop
    End Sub

    ''' <summary>A JSON string, with characters above 127 written as \uXXXX as Telegram does.</summary>
    Private Function Json(texto As String) As String
        Dim salida As New Text.StringBuilder("""")
        For Each c In texto
            If c = """"c OrElse c = "\"c Then
                salida.Append("\"c).Append(c)
            ElseIf AscW(c) < 32 OrElse AscW(c) > 127 Then
                salida.Append("\u").Append(AscW(c).ToString("x4"))
            Else
                salida.Append(c)
            End If
        Next
        Return salida.Append(""""c).ToString
    End Function
End Module
