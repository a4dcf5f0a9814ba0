' Stand-in for ADO (ADODB), which has no COM here: only the members the program calls, handing on
' to MySqlConnector. Connection strings keep their ODBC form without the Driver part, "?"
' parameters are bound in order, and errors are raised as exceptions.

Public Enum SchemaEnum
    adSchemaTables = 20
End Enum

Public Enum StringFormatEnum
    adClipString = 2
End Enum

Public Enum DataTypeEnum
    adVarChar = 200
    adVarWChar = 202
End Enum

Public Enum ParameterDirectionEnum
    adParamInput = 1
End Enum

Public Enum CursorTypeEnum
    adOpenDynamic = 2
End Enum

Public Enum LockTypeEnum
    adLockReadOnly = 1
End Enum

Public Class Connection
    Friend cn As MySqlConnection

    Public Sub Open(ConnectionString As String)
        cn = New MySqlConnection(String.Join(";", ConnectionString.Split(";"c).Where(Function(p) Not p.Trim.StartsWith("Driver=", StringComparison.OrdinalIgnoreCase))))
        cn.Open()
    End Sub

    Public Sub Execute(CommandText As String)
        Using cmd As New MySqlCommand(CommandText, cn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>The tables of the connection's database, with the name in the third field.</summary>
    Public Function OpenSchema(Schema As SchemaEnum) As Recordset
        Dim rs As New Recordset
        rs.Open("select table_catalog, table_schema, table_name, table_type from information_schema.tables where table_schema = database()", Me)
        Return rs
    End Function
End Class

Public Class Parameter
    Public Property Value As Object
End Class

Public Class Parameters
    Inherits List(Of Parameter)

    Public Sub Append(Param As Parameter)
        Add(Param)
    End Sub
End Class

Public Class Command
    Public Property ActiveConnection As Connection
    Public Property CommandText As String
    Public ReadOnly Property Parameters As New Parameters

    Public Function CreateParameter(Name As String, Type As DataTypeEnum, Direction As ParameterDirectionEnum, Size As Integer, Value As Object) As Parameter
        Return New Parameter With {.Value = Value}
    End Function

    Public Sub Execute()
        Using cmd = Prepara()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Friend Function Prepara() As MySqlCommand
        Dim cmd As New MySqlCommand(CommandText, ActiveConnection.cn)
        For Each p In Parameters
            cmd.Parameters.Add(New MySqlParameter With {.Value = p.Value})
        Next
        Return cmd
    End Function
End Class

Public Class Field
    Public ReadOnly Property Value As Object

    Friend Sub New(Value As Object)
        ' ADO gives a TIME as a Date on 1899-12-30.
        If TypeOf Value Is TimeSpan Then Value = New Date(1899, 12, 30).Add(Value)
        Me.Value = Value
    End Sub
End Class

Public Class Recordset
    Private tabla As DataTable
    Private fila As Integer

    ''' <summary>
    ''' Source is SQL run on the Connection, a Command, or with "Provider=MSPersist" the path of a
    ''' recordset saved as XML, whose z:row attributes are the fields.
    ''' </summary>
    Public Sub Open(Source As Object, Optional ActiveConnection As Object = Nothing, Optional CursorType As CursorTypeEnum = 0, Optional LockType As LockTypeEnum = 1)
        Dim nueva As New DataTable
        If TypeOf ActiveConnection Is String AndAlso ActiveConnection.Contains("MSPersist") Then
            For Each z In XDocument.Parse(IO.File.ReadAllText(Source)).Descendants("{#RowsetSchema}row")
                Dim r = nueva.Rows.Add()
                For Each a In z.Attributes
                    If Not nueva.Columns.Contains(a.Name.LocalName) Then nueva.Columns.Add(a.Name.LocalName)
                    r(a.Name.LocalName) = a.Value
                Next
            Next
        Else
            Using cmd = If(TypeOf Source Is Command, DirectCast(Source, Command).Prepara(), New MySqlCommand(Source, DirectCast(ActiveConnection, Connection).cn))
                Using lector = cmd.ExecuteReader()
                    nueva.Load(lector)
                End Using
            End Using
        End If
        tabla = nueva
        fila = 0
    End Sub

    Public ReadOnly Property State As Integer
        Get
            Return If(tabla Is Nothing, 0, 1)
        End Get
    End Property

    Public ReadOnly Property EOF As Boolean
        Get
            Return fila >= tabla.Rows.Count
        End Get
    End Property

    Public ReadOnly Property Fields(Name As String) As Field
        Get
            Return New Field(tabla.Rows(fila)(Name))
        End Get
    End Property

    Public Sub MoveNext()
        fila += 1
    End Sub

    ''' <summary>The rows left, fields joined by tabs and each row ended by a carriage return.</summary>
    Public Function GetString(StringFormat As StringFormatEnum) As String
        Dim texto As New Text.StringBuilder
        Do Until EOF
            texto.Append(String.Join(vbTab, tabla.Rows(fila).ItemArray)).Append(vbCr)
            fila += 1
        Loop
        Return texto.ToString
    End Function

    Public Sub Close()
        tabla = Nothing
    End Sub
End Class
