Imports DataAccessLayer.DataAccessLayer

''' <summary>
''' Business wrapper over CDProyecto for projects, visit groups, visits, participant IDs,
''' organizations and geographic listings. All calls pass straight through with no transaction of
''' their own.
''' </summary>
Public Class CBProyecto

    ''' <summary>
    ''' One CDProyecto is created with each CBProyecto instance and is shared by every method except
    ''' the three geographic listings at the end, which build their own.
    ''' </summary>
    Dim objCDProyecto As New CDProyecto

    ''' <summary>
    ''' Arguments go in the order site, project, participant number, while LimpiarPTIDs and
    ''' EliminarPTID take the participant id first. The integer from InsertarPTID is returned
    ''' unchanged.
    ''' </summary>
    Public Function AgregarPTID(ByVal CodigoLocal As Integer, ByVal CodigoProyecto As Integer, ByVal Numero As String) As Integer
        Return objCDProyecto.InsertarPTID(CodigoLocal, CodigoProyecto, Numero)
    End Function

    ''' <summary>
    ''' Takes the same three keys as EliminarPTID: participant id, site and project.
    ''' </summary>
    Public Function LimpiarPTIDs(ByVal PTID As String, ByVal CodigoLocal As Integer, ByVal CodigoProyecto As Integer) As Integer
        Return objCDProyecto.LimpiarPTIDs(PTID, CodigoLocal, CodigoProyecto)
    End Function

    ''' <summary>
    ''' EliminarPTID and LimpiarPTIDs have the same parameter list and types, so calling one in
    ''' place of the other still compiles.
    ''' </summary>
    Public Function EliminarPTID(ByVal PTID As String, ByVal CodigoLocal As Integer, ByVal CodigoProyecto As Integer) As Integer
        Return objCDProyecto.EliminarPTID(PTID, CodigoLocal, CodigoProyecto)
    End Function

    ''' <summary>
    ''' Numero is passed ByVal, so replacing Nothing with "" changes only the local copy and never
    ''' the caller's variable.
    ''' </summary>
    Public Function ObtenerListaCabecera(ByVal Numero As String, ByVal CodigoLocal As Integer, ByVal CodigoProyecto As Integer) As DataTable
        ' A Nothing number becomes "", so the data layer always gets a string.
        If (Numero Is Nothing) Then Numero = ""
        Return objCDProyecto.ListarCabecera(Numero, CodigoLocal, CodigoProyecto)
    End Function

    ''' <summary>
    ''' This overload takes the site first and the project second. The four-argument overload below
    ''' takes the project first, so check argument order when switching between them.
    ''' </summary>
    Public Function ObtenerPTIDs(ByVal CodigoLocal As Integer, ByVal CodigoProyecto As Integer) As DataTable
        Return objCDProyecto.ListarPTIDs(CodigoLocal, CodigoProyecto)
    End Function

    Public Function ObtenerProyectosActivos() As DataTable
        Return objCDProyecto.ListarProyectosActivos()
    End Function

    ''' <summary>
    ''' Lists participants for a project and site in one language.
    ''' </summary>
    Public Function ObtenerPTIDs(CodigoProyecto As Integer, CodigoLocal As Integer, ByVal IdIdioma As String, ByVal strPID As String) As DataTable
        ' The first two parameters lack the ByVal keyword, but ByVal is the Visual Basic default,
        ' so they behave like the other parameters.
        Dim ParPID As String = ""
        ' On a String, "<> Nothing" is false for both Nothing and "", so either one is sent as "".
        If (strPID <> Nothing) Then ParPID = strPID
        ' The data layer gets the arguments as project, site, language, participant id, matching
        ' this overload's own parameter order.
        Return objCDProyecto.GetListarPacientesPTID(CodigoProyecto, CodigoLocal, IdIdioma, ParPID)
    End Function

    ''' <summary>
    ''' Unlike ObtenerPTIDs, this method does not replace a Nothing PTID, so whatever the caller
    ''' passes reaches ListarVisitasCantidad unchanged.
    ''' </summary>
    Public Function ObtenerVisitaCantidad(ByVal CodigoProyecto As Integer, ByVal CodigoGrupoVisita As Integer, ByVal Sexo As Integer, ByVal PTID As String, ByVal CodigoUsuario As String) As DataTable
        Return objCDProyecto.ListarVisitasCantidad(CodigoProyecto, CodigoGrupoVisita, Sexo, PTID, CodigoUsuario)
    End Function

    Public Function ObtenerTipoServicio(ByVal CodigoOrganizacion As Integer) As DataTable
        Return objCDProyecto.ListarTipoServicio(CodigoOrganizacion)
    End Function

    Public Function ObtenerOrganizacion() As DataTable
        Return objCDProyecto.ListarOrganizacion()
    End Function

    ''' <summary>
    ''' A visit is identified by three keys (project, group, visit code). ActualizarVisita and
    ''' AgregarVisita take the same three keys first, followed by the same five data fields in the
    ''' same order.
    ''' </summary>
    Public Function QuitarVisita(ByVal CodigoProyecto As Integer, ByVal CodigoGrupoVisita As Integer, ByVal CodigoVisita As Integer) As Integer
        Return objCDProyecto.EliminarVisita(CodigoProyecto, CodigoGrupoVisita, CodigoVisita)
    End Function

    ''' <summary>
    ''' Descripcion and DescripcionCorta are both strings, and Usuario sits between two integers, so
    ''' swapped arguments still compile. Check the order against EditarVisita when changing either
    ''' side.
    ''' </summary>
    Public Function ActualizarVisita(ByVal CodigoProyecto As Integer, ByVal CodigoGrupoVisita As Integer, ByVal CodigoVisita As Integer, ByVal Descripcion As String, ByVal DescripcionCorta As String, ByVal Orden As Integer, ByVal Usuario As String, ByVal Estado As Integer) As Integer
        Return objCDProyecto.EditarVisita(CodigoProyecto, CodigoGrupoVisita, CodigoVisita, Descripcion, DescripcionCorta, Orden, Usuario, Estado)
    End Function

    Public Function AgregarVisita(ByVal CodigoProyecto As Integer, ByVal CodigoGrupoVisita As Integer, ByVal CodigoVisita As Integer, ByVal Descripcion As String, ByVal DescripcionCorta As String, ByVal Orden As Integer, ByVal Usuario As String, ByVal Estado As Integer) As Integer
        Return objCDProyecto.InsertarVisita(CodigoProyecto, CodigoGrupoVisita, CodigoVisita, Descripcion, DescripcionCorta, Orden, Usuario, Estado)
    End Function

    Public Function ObtenerEtapas(ByVal CodigoProyecto As Integer, ByVal CodigoGrupoVisita As Integer) As DataTable
        Return objCDProyecto.ListarEtapasPorGrupo(CodigoProyecto, CodigoGrupoVisita)
    End Function

    ''' <summary>
    ''' A group is removed by project and group code only, and no visit code is taken. Nothing here
    ''' deletes or checks that group's visits first.
    ''' </summary>
    Public Function QuitarGrupo(ByVal CodigoProyecto As Integer, ByVal CodigoGrupoVisita As Integer) As Integer
        Return objCDProyecto.EliminarGrupo(CodigoProyecto, CodigoGrupoVisita)
    End Function

    ''' <summary>
    ''' The group methods take the visit parameters minus the visit code and the short description.
    ''' Their order is project, group, description, order, user, state.
    ''' </summary>
    Public Function ActualizarGrupoEtapa(ByVal CodigoProyecto As Integer, ByVal CodigoGrupoVisita As Integer, ByVal Descripcion As String, ByVal Orden As Integer, ByVal Usuario As String, ByVal Estado As Integer) As Integer

        Return objCDProyecto.EditarGrupo(CodigoProyecto, CodigoGrupoVisita, Descripcion, Orden, Usuario, Estado)
    End Function

    Public Function AgregarGrupoEtapa(ByVal CodigoProyecto As Integer, ByVal CodigoGrupoVisita As Integer, ByVal Descripcion As String, ByVal Orden As Integer, ByVal Usuario As String, ByVal Estado As Integer) As Integer
        Return objCDProyecto.InsertarGrupo(CodigoProyecto, CodigoGrupoVisita, Descripcion, Orden, Usuario, Estado)
    End Function

    Public Function ObtenerGrupoEtapa(ByVal CodigoProyecto As Integer) As DataTable
        Return objCDProyecto.ListarGrupos(CodigoProyecto)
    End Function

    ''' <summary>
    ''' ActualizarProyecto takes Estado but no language. AgregarProyecto takes Idioma but no Estado,
    ''' so through this class the language can be set only when a project is inserted.
    ''' </summary>
    Public Function ActualizarProyecto(ByVal CodigoProyecto As Integer, ByVal DescripcionCorta As String, ByVal DescripcionProyecto As String, ByVal CodigoUsuario As String, ByVal Estado As Integer) As Integer
        Return objCDProyecto.EditarProyecto(CodigoProyecto, DescripcionCorta, DescripcionProyecto, CodigoUsuario, Estado)
    End Function

    Public Function ObtenerProyecto(ByVal CodigoProyecto As Integer) As DataTable
        Return objCDProyecto.ObtenerProyecto(CodigoProyecto)
    End Function

    ''' <summary>
    ''' The organization code filters the project list. ObtenerTipoServicio takes the same kind of
    ''' key for its service-type listing.
    ''' </summary>
    Public Function ObtenerProyectoOrganizacion(ByVal CodigoOrganizacion As Integer) As DataTable
        Return objCDProyecto.ListarProyectoOrganizacion(CodigoOrganizacion)
    End Function

    Public Function AgregarProyecto(ByVal CodigoProyecto As Integer, ByVal DescripcionCorta As String, ByVal DescripcionProyecto As String, ByVal Idioma As String, ByVal CodigoUsuario As String) As Integer
        Return objCDProyecto.InsertarProyecto(CodigoProyecto, DescripcionCorta, DescripcionProyecto, Idioma, CodigoUsuario)
    End Function

    ''' <summary>
    ''' The date range and district are passed as plain strings with no parsing or checking here, so
    ''' their format is whatever ListarGeo_PTIDMAPA accepts. A Nothing PTID is also passed through
    ''' as is.
    ''' </summary>
    Public Function ListarGeo_PTIDMAPA(ByVal PTID As String, ByVal CodigoProyecto As Integer,
                                       ByVal strFechaGeoInicio As String, ByVal strFechaGeoFin As String, ByVal distrito As String) As DataTable
        ' Unlike the other methods, each geographic listing creates its own CDProyecto per call
        ' instead of using the class field.
        Dim objCDProyecto As New CDProyecto
        Return objCDProyecto.ListarGeo_PTIDMAPA(PTID, CodigoProyecto, strFechaGeoInicio, strFechaGeoFin, distrito)
    End Function
    ''' <summary>
    ''' The data-layer method is written ListarGeo_fecha. Visual Basic identifiers are
    ''' case-insensitive, so it resolves to the same member as ListarGeo_FECHA.
    ''' </summary>
    Public Function ListarGeo_FECHA(ByVal CodigoProyecto As Integer) As DataTable
        Dim objCDProyecto As New CDProyecto
        Return objCDProyecto.ListarGeo_fecha(CodigoProyecto)
    End Function
    ''' <summary>
    ''' The district list is filtered only by project code. It is the same district value that
    ''' ListarGeo_PTIDMAPA takes as a string filter.
    ''' </summary>
    Public Function ListarDistrito(ByVal CodigoProyecto As Integer) As DataTable
        Dim objCDProyecto As New CDProyecto
        Return objCDProyecto.ListarDistrito(CodigoProyecto)
    End Function
End Class
