''' <summary>
''' Projects, visit groups and visits, participant IDs, organizations and map listings.
''' </summary>
Public Class CDProyecto

    Public Function InsertarPTID(ByVal CodigoLocal As Integer, ByVal CodigoProyecto As Integer, ByVal Numero As String) As Integer
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function LimpiarPTIDs(ByVal PTID As String, ByVal CodigoLocal As Integer, ByVal CodigoProyecto As Integer) As Integer
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function EliminarPTID(ByVal PTID As String, ByVal CodigoLocal As Integer, ByVal CodigoProyecto As Integer) As Integer
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function ListarCabecera(ByVal Numero As String, ByVal CodigoLocal As Integer, ByVal CodigoProyecto As Integer) As DataTable
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function ListarPTIDs(ByVal CodigoLocal As Integer, ByVal CodigoProyecto As Integer) As DataTable
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function ListarProyectosActivos() As DataTable
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function GetListarPacientesPTID(ByVal CodigoProyecto As Integer, ByVal CodigoLocal As Integer, ByVal IdIdioma As String, ByVal PID As String) As DataTable
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function ListarVisitasCantidad(ByVal CodigoProyecto As Integer, ByVal CodigoGrupoVisita As Integer, ByVal Sexo As Integer, ByVal PTID As String, ByVal CodigoUsuario As String) As DataTable
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function ListarTipoServicio(ByVal CodigoOrganizacion As Integer) As DataTable
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function ListarOrganizacion() As DataTable
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function EliminarVisita(ByVal CodigoProyecto As Integer, ByVal CodigoGrupoVisita As Integer, ByVal CodigoVisita As Integer) As Integer
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function EditarVisita(ByVal CodigoProyecto As Integer, ByVal CodigoGrupoVisita As Integer, ByVal CodigoVisita As Integer, ByVal Descripcion As String, ByVal DescripcionCorta As String, ByVal Orden As Integer, ByVal Usuario As String, ByVal Estado As Integer) As Integer
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function InsertarVisita(ByVal CodigoProyecto As Integer, ByVal CodigoGrupoVisita As Integer, ByVal CodigoVisita As Integer, ByVal Descripcion As String, ByVal DescripcionCorta As String, ByVal Orden As Integer, ByVal Usuario As String, ByVal Estado As Integer) As Integer
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function ListarEtapasPorGrupo(ByVal CodigoProyecto As Integer, ByVal CodigoGrupoVisita As Integer) As DataTable
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function EliminarGrupo(ByVal CodigoProyecto As Integer, ByVal CodigoGrupoVisita As Integer) As Integer
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function EditarGrupo(ByVal CodigoProyecto As Integer, ByVal CodigoGrupoVisita As Integer, ByVal Descripcion As String, ByVal Orden As Integer, ByVal Usuario As String, ByVal Estado As Integer) As Integer
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function InsertarGrupo(ByVal CodigoProyecto As Integer, ByVal CodigoGrupoVisita As Integer, ByVal Descripcion As String, ByVal Orden As Integer, ByVal Usuario As String, ByVal Estado As Integer) As Integer
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function ListarGrupos(ByVal CodigoProyecto As Integer) As DataTable
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function EditarProyecto(ByVal CodigoProyecto As Integer, ByVal DescripcionCorta As String, ByVal DescripcionProyecto As String, ByVal CodigoUsuario As String, ByVal Estado As Integer) As Integer
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function ObtenerProyecto(ByVal CodigoProyecto As Integer) As DataTable
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function ListarProyectoOrganizacion(ByVal CodigoOrganizacion As Integer) As DataTable
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function InsertarProyecto(ByVal CodigoProyecto As Integer, ByVal DescripcionCorta As String, ByVal DescripcionProyecto As String, ByVal Idioma As String, ByVal CodigoUsuario As String) As Integer
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function ListarGeo_PTIDMAPA(ByVal PTID As String, ByVal CodigoProyecto As Integer, ByVal strFechaGeoInicio As String, ByVal strFechaGeoFin As String, ByVal distrito As String) As DataTable
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function ListarGeo_fecha(ByVal CodigoProyecto As Integer) As DataTable
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function ListarDistrito(ByVal CodigoProyecto As Integer) As DataTable
        Throw New NotImplementedException("issue 4")
    End Function

End Class
