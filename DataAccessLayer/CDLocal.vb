''' <summary>
''' Option lists and their items per language, the projects of an organization, and sites.
''' </summary>
Public Class CDLocal

    Public Function DeleteParametro(ByVal IdCombo As Integer, ByVal IdIdioma As String, ByVal IdParam As String) As Integer
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function EditParametro(ByVal IdCombo As Integer, ByVal IdIdioma As String, ByVal IdParam As String, ByVal Descripcion As String, ByVal Estado As Integer) As Integer
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function NewParametro(ByVal IdCombo As Integer, ByVal IdIdioma As String, ByVal IdParam As String, ByVal Descripcion As String, ByVal Estado As Integer) As Integer
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function ListaItemsxId(ByVal IdCombo As Integer, ByVal IdIdioma As String, ByVal IdParam As String) As DataTable
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function ListaItemsxIdCombo(ByVal IdCombo As Integer) As DataTable
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function ListaCombosxID(ByVal IdCombo As Integer) As DataTable
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function ListaCombos() As DataTable
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function EditCombo(ByVal IdCombo As Integer, ByVal Descripcion As String, ByVal Estado As Integer) As Integer
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function NewCombo(ByVal Descripcion As String) As Integer
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function AsignarProyecto(ByVal CodOrganizacion As Integer, ByVal CodigoProyecto As Integer) As Integer
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function QuitarProyectos(ByVal CodOrganizacion As Integer) As Integer
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function ListarProyectosAsignados(ByVal CodOrganizacion As Integer) As DataTable
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function EditarLocal(ByVal CodigoLocal As Integer, ByVal CodigoOrganizacion As Integer, ByVal DescripcionLocal As String, ByVal DescripcionCorta As String, ByVal Estado As Integer) As Integer
        Return Ejecutar("UPDATE Local SET CodigoOrganizacion = $2, DescripcionLocal = $3, DescripcionCorta = $4, Estado = $5 WHERE CodigoLocal = $1", CodigoLocal, CodigoOrganizacion, DescripcionLocal, DescripcionCorta, Estado)
    End Function

    Public Function InsertarLocal(ByVal CodigoOrganizacion As Integer, ByVal DescripcionLocal As String, ByVal DescripcionCorta As String) As Integer
        Return Ejecutar("INSERT INTO Local (CodigoOrganizacion, DescripcionLocal, DescripcionCorta) VALUES ($1, $2, $3) RETURNING CodigoLocal", CodigoOrganizacion, DescripcionLocal, DescripcionCorta)
    End Function

    Public Function ListarLocalOrganizacion(ByVal CodigoOrganizacion As Integer) As DataTable
        Return Tabla("SELECT * FROM Local WHERE CodigoOrganizacion = $1 ORDER BY DescripcionLocal", CodigoOrganizacion)
    End Function

    Public Function ListarSede(ByVal CodigoOrganizacion As Integer) As DataTable
        ' The active sites only, to choose from.
        Return Tabla("SELECT * FROM Local WHERE CodigoOrganizacion = $1 AND Estado = 1 ORDER BY DescripcionLocal", CodigoOrganizacion)
    End Function

End Class
