''' <summary>
''' The data layer's one helper. Each call opens its own connection, which enlists in the caller's
''' TransactionScope, runs one command whose values are parameters $1, $2, ... and closes it.
''' </summary>
Friend Module Conexion

    ''' <summary>
    ''' The one setting: the connection string in CLASSBUSINESS_DB, else the local server.
    ''' </summary>
    Private ReadOnly Cadena As String = If(Environment.GetEnvironmentVariable("CLASSBUSINESS_DB"), "Host=localhost;Username=classbusiness;Password=classbusiness;Database=classbusiness")

    Private Function Comando(cn As NpgsqlConnection, sql As String, valores() As Object) As NpgsqlCommand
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
    Friend Function Tabla(sql As String, ParamArray valores() As Object) As DataTable
        Using cn As New NpgsqlConnection(Cadena)
            Dim dt As New DataTable
            dt.Load(Comando(cn, sql, valores).ExecuteReader())
            Return dt
        End Using
    End Function

    ''' <summary>
    ''' Runs a write: one that returns a row answers its first column (the generated key), any
    ''' other the number of rows it affected.
    ''' </summary>
    Friend Function Ejecutar(sql As String, ParamArray valores() As Object) As Integer
        Using cn As New NpgsqlConnection(Cadena), dr As NpgsqlDataReader = Comando(cn, sql, valores).ExecuteReader()
            Return If(dr.Read(), CInt(dr(0)), dr.RecordsAffected)
        End Using
    End Function

End Module
