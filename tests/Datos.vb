''' <summary>
''' What the tests share: fresh codes, and SQL for the reference rows that no CB class writes.
''' </summary>
Friend Module Datos

    ' Codes start from the clock, so runs on the same database do not meet.
    Private Ultimo As Integer = CInt(DateTime.UtcNow.Ticks \ 10000000 Mod 10000000) * 100

    Friend Function Nuevo() As Integer
        Return Threading.Interlocked.Increment(Ultimo)
    End Function

    Friend Function Sql(ByVal texto As String, ByVal ParamArray valores() As Object) As DataTable
        Return Tabla(texto, valores)
    End Function

    Friend Function Organizacion() As Integer
        Return Ejecutar("INSERT INTO Organizacion (Descripcion) VALUES ('Org') RETURNING CodigoOrganizacion")
    End Function

End Module
