''' <summary>
''' Projects, visit groups and visits, participant IDs, organizations and map listings.
''' </summary>
Public Class CDProyecto

    Public Function InsertarPTID(CodigoLocal As Integer, CodigoProyecto As Integer, Numero As String) As Integer
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function LimpiarPTIDs(PTID As String, CodigoLocal As Integer, CodigoProyecto As Integer) As Integer
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function EliminarPTID(PTID As String, CodigoLocal As Integer, CodigoProyecto As Integer) As Integer
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function ListarCabecera(Numero As String, CodigoLocal As Integer, CodigoProyecto As Integer) As DataTable
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function ListarPTIDs(CodigoLocal As Integer, CodigoProyecto As Integer) As DataTable
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function ListarProyectosActivos() As DataTable
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function GetListarPacientesPTID(CodigoProyecto As Integer, CodigoLocal As Integer, IdIdioma As String, PID As String) As DataTable
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function ListarVisitasCantidad(CodigoProyecto As Integer, CodigoGrupoVisita As Integer, Sexo As Integer, PTID As String, CodigoUsuario As String) As DataTable
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function ListarTipoServicio(CodigoOrganizacion As Integer) As DataTable
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function ListarOrganizacion() As DataTable
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function EliminarVisita(CodigoProyecto As Integer, CodigoGrupoVisita As Integer, CodigoVisita As Integer) As Integer
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function EditarVisita(CodigoProyecto As Integer, CodigoGrupoVisita As Integer, CodigoVisita As Integer, Descripcion As String, DescripcionCorta As String, Orden As Integer, Usuario As String, Estado As Integer) As Integer
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function InsertarVisita(CodigoProyecto As Integer, CodigoGrupoVisita As Integer, CodigoVisita As Integer, Descripcion As String, DescripcionCorta As String, Orden As Integer, Usuario As String, Estado As Integer) As Integer
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function ListarEtapasPorGrupo(CodigoProyecto As Integer, CodigoGrupoVisita As Integer) As DataTable
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function EliminarGrupo(CodigoProyecto As Integer, CodigoGrupoVisita As Integer) As Integer
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function EditarGrupo(CodigoProyecto As Integer, CodigoGrupoVisita As Integer, Descripcion As String, Orden As Integer, Usuario As String, Estado As Integer) As Integer
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function InsertarGrupo(CodigoProyecto As Integer, CodigoGrupoVisita As Integer, Descripcion As String, Orden As Integer, Usuario As String, Estado As Integer) As Integer
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function ListarGrupos(CodigoProyecto As Integer) As DataTable
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function EditarProyecto(CodigoProyecto As Integer, DescripcionCorta As String, DescripcionProyecto As String, CodigoUsuario As String, Estado As Integer) As Integer
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function ObtenerProyecto(CodigoProyecto As Integer) As DataTable
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function ListarProyectoOrganizacion(CodigoOrganizacion As Integer) As DataTable
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function InsertarProyecto(CodigoProyecto As Integer, DescripcionCorta As String, DescripcionProyecto As String, Idioma As String, CodigoUsuario As String) As Integer
        Return Ejecutar("INSERT INTO Proyecto (CodigoProyecto, DescripcionCorta, DescripcionProyecto, Idioma, CodigoUsuario) VALUES ($1, $2, $3, $4, $5)", CodigoProyecto, DescripcionCorta, DescripcionProyecto, Idioma, CodigoUsuario)
    End Function

    Public Function ListarGeo_PTIDMAPA(PTID As String, CodigoProyecto As Integer, strFechaGeoInicio As String, strFechaGeoFin As String, distrito As String) As DataTable
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function ListarGeo_fecha(CodigoProyecto As Integer) As DataTable
        Throw New NotImplementedException("issue 4")
    End Function

    Public Function ListarDistrito(CodigoProyecto As Integer) As DataTable
        Throw New NotImplementedException("issue 4")
    End Function

End Class
