' Opens MySQL connections through the ODBC 8.0 Unicode driver and checks that a MySQL Windows
' service is running. Every connection string takes server, port, user and password from the
' current record of server_rst, so that recordset must be open on a row before any connect call.
' base_datver opens base_ver on information_schema. carga_hst_db then uses base_ver to find or
' create a schema, and opens dbs1 on it through carga_db.
Imports System.Windows.Forms
Imports ADODB
Imports System.ServiceProcess


Module Module1
    Public serv_cn As Connection
    ''' <summary>
    ''' Settings row read by every connection string here; it must carry the fields campo_srv,
    ''' campo_port, campo_usr and campo_psw.
    ''' </summary>
    Public server_rst As New Recordset
    ''' <summary>
    ''' Connection to information_schema: base_datver replaces it and carga_hst_db queries it.
    ''' </summary>
    Public base_ver As New Connection


    Public rs As New Recordset
    Public dbs As New Connection 'Para cargar la Base de datos
    Public dbs1 As New Connection 'Para cargar la Base de datos
    ''' <summary>
    ''' Language name; lenguaje compares it with English to relabel the main form.
    ''' </summary>
    Public idioma As String = ""

    ''' <summary>
    ''' Opens the given connection on db_name with the server_rst settings; on failure it shows the
    ''' error text in a message box and returns False.
    ''' </summary>
    Public Function carga_db(ByVal connection As Connection, ByVal db_name As String) As Boolean
        Try
            connection.Open("Driver={mysql odbc 8.0 unicode driver}; " & _
                            "Server=" & server_rst.Fields("campo_srv").Value & "; " & _
                            "PORT=" & server_rst.Fields("campo_port").Value & "; " & _
                            "Database=" & db_name & "; " & _
                            "UID=" & server_rst.Fields("campo_usr").Value & "; " & _
                            "PWD=" & server_rst.Fields("campo_psw").Value)
            Return True
        Catch ex As Exception
            carga_db = False

            MsgBox(ex.Message)
            Err.Clear()
        End Try
    End Function


    ''' <summary>
    ''' Reads the tables schema of the connection as tab-separated text and compares each piece,
    ''' trimmed and uppercased, with La_Tabla, so the match ignores case. An error or no match
    ''' leaves the default False.
    ''' </summary>
    Public Function Existe(ByVal dbs_his_dat As Connection, ByVal La_Tabla As String) As Boolean

        Try
            Dim re As Recordset
            Dim Tablas As String()
            re = dbs_his_dat.OpenSchema(SchemaEnum.adSchemaTables)
            If re.EOF = False Then
                Tablas = Split(re.GetString(StringFormatEnum.adClipString), vbTab)
                For i = 0 To UBound(Tablas)
                    If Trim(UCase(Tablas(i))) = Trim(UCase(La_Tabla)) Then
                        ' Se Econtro La Tabla
                        Existe = True
                        Exit For
                    End If
                Next
            End If
            re.Close()
            re = Nothing
        Catch ex As Exception
            Err.Clear()
        End Try

    End Function

    ''' <summary>
    ''' Replaces base_ver with a new connection to information_schema; a failed open is swallowed,
    ''' so it only shows up when carga_hst_db later fails.
    ''' </summary>
    Sub base_datver()
        Try
            base_ver = New Connection 'Para cargar la Base de datos
            base_ver.Open("Driver={mysql odbc 8.0 unicode driver}; " & _
                                    "Server=" & server_rst.Fields("campo_srv").Value & "; " & _
                                    "PORT=" & server_rst.Fields("campo_port").Value & "; " & _
                                    "Database=information_schema; " & _
                                    "UID=" & server_rst.Fields("campo_usr").Value & "; " & _
                                    "PWD=" & server_rst.Fields("campo_psw").Value)
        Catch ex As Exception
            Err.Clear()
        End Try

    End Sub


    ''' <summary>
    ''' Looks up db_name in information_schema.schemata with a bound parameter. If no row comes back
    ''' it creates the schema, and in both cases it then opens dbs1 on it. Any error, including
    ''' base_ver not being open, returns False.
    ''' </summary>
    Public Function carga_hst_db(ByVal db_name As String) As Boolean
        Try
            carga_hst_db = False

            Dim rs As New Recordset
            Dim cmd As New Command
            cmd.ActiveConnection = base_ver
            cmd.CommandText = "select schema_name from schemata WHERE schema_name = ?"
            cmd.Parameters.Append(cmd.CreateParameter("schema_name", DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, 255, db_name))
            rs.Open(cmd)

            If rs.EOF Then

                ' Backticks are doubled so the name stays one quoted identifier, for example a`b
                ' is sent as create database `a``b`;
                base_ver.Execute("create database `" & Replace(db_name, "`", "``") & "`;")

                If carga_db(dbs1, db_name) Then
                    carga_hst_db = True
                End If

            Else

                If carga_db(dbs1, db_name) Then
                    carga_hst_db = True
                End If

            End If

            rs.Close()

        Catch ex As Exception
            Err.Clear()
        End Try
    End Function

    ''' <summary>
    ''' Returns True when a service named MYSQL (any case) exists and is running, or, when no such
    ''' service exists, when MYSQL8 exists and is running; if MYSQL exists but is stopped, MYSQL8 is
    ''' not checked.
    ''' </summary>
    Public Function valida_service() As Boolean

        Try

            Dim scService As ServiceController

            If valida_isservices("MYSQL") Then

                scService = New ServiceController("mysql")
                If scService.Status.Equals(ServiceControllerStatus.Running) Then
                    If scService IsNot Nothing Then
                        scService = Nothing
                    End If
                    Return True
                End If

            ElseIf valida_isservices("MYSQL8") Then

                scService = New ServiceController("mysql8")
                If scService.Status.Equals(ServiceControllerStatus.Running) Then
                    If scService IsNot Nothing Then
                        scService = Nothing
                    End If
                    Return True
                End If

            End If

            Return False

        Catch

            Err.Clear()
            Return False

        End Try


    End Function

    ''' <summary>
    ''' Uppercases each installed service name and compares it with servicio, so servicio must be
    ''' given in uppercase; no match or an error returns False.
    ''' </summary>
    Private Function valida_isservices(servicio As String) As Boolean

        Try

            For Each item In ServiceController.GetServices()

                If StrConv(item.ServiceName, vbUpperCase) = servicio Then
                    Return True
                End If

            Next

        Catch

            Err.Clear()
            Return False

        End Try

    End Function


End Module
