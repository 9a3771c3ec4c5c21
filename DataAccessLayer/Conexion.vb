''' <summary>
''' The data layer's one helper. Each call opens its own connection, which enlists in the caller's
''' TransactionScope, runs one command whose values are parameters $1, $2, ... and closes it.
''' </summary>
Friend Module Conexion

    ''' <summary>
    ''' The one setting: the connection string in CLASSBUSINESS_DB, else the local server.
    ''' </summary>
    Private ReadOnly Cadena As String = If(Environment.GetEnvironmentVariable("CLASSBUSINESS_DB"), "Host=localhost;Username=classbusiness;Password=classbusiness;Database=classbusiness")

    Private Function Comando(ByVal cn As NpgsqlConnection, ByVal sql As String, ByVal valores() As Object) As NpgsqlCommand
        Dim cmd As New NpgsqlCommand(sql, cn)
        For Each v As Object In valores
            ' Strings go untyped, so the server reads them as the uuid, integer or text they meet.
            If TypeOf v Is String Then
                cmd.Parameters.Add(New NpgsqlParameter With {.Value = v, .NpgsqlDbType = NpgsqlTypes.NpgsqlDbType.Unknown})
            Else
                cmd.Parameters.Add(New NpgsqlParameter With {.Value = If(v, DBNull.Value)})
            End If
        Next
        cn.Open()
        Return cmd
    End Function

    ''' <summary>
    ''' Runs a query and returns its rows.
    ''' </summary>
    Friend Function Tabla(ByVal sql As String, ByVal ParamArray valores() As Object) As DataTable
        Using cn As New NpgsqlConnection(Cadena)
            Dim dt As New DataTable
            dt.Load(Comando(cn, sql, valores).ExecuteReader())
            Return dt
        End Using
    End Function

    ''' <summary>
    ''' Runs a write: with RETURNING it returns the generated key, else the rows affected.
    ''' </summary>
    Friend Function Ejecutar(ByVal sql As String, ByVal ParamArray valores() As Object) As Integer
        Using cn As New NpgsqlConnection(Cadena)
            Dim cmd As NpgsqlCommand = Comando(cn, sql, valores)
            Return If(sql.Contains(" RETURNING "), CInt(cmd.ExecuteScalar()), cmd.ExecuteNonQuery())
        End Using
    End Function

End Module
