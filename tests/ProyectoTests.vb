''' <summary>
''' Checks CBProyecto: projects and their activity, groups and visits, organizations, and a site's
''' participant ids with the records, visit counts and map data built on them. Registros lays a
''' route of two visits with one form each, saves visit 1 only, reads it back through each listing
''' and then clears the participant.
''' </summary>
Public Class ProyectoTests

    Private ReadOnly cb As New CBProyecto

    <Fact>
    Public Sub Proyectos()
        Dim p As Integer = Proyecto(), o As Integer = Nuevo()
        Assert.Single(cb.ObtenerProyectosActivos().Select("CodigoProyecto = " & p))
        Call New CBLocal().AsignarProyecto(o, p)
        Assert.Equal("Proyecto " & p, cb.ObtenerProyectoOrganizacion(o).Rows(0)("DescripcionProyecto").ToString)
        ' The trailing 0 deactivates the project, which drops it from the active list below.
        Assert.Equal(1, cb.ActualizarProyecto(p, "Q", "Otro", "2", 0))
        Assert.Equal("Q", cb.ObtenerProyecto(p).Rows(0)("DescripcionCorta").ToString)
        Assert.Empty(cb.ObtenerProyectosActivos().Select("CodigoProyecto = " & p))
    End Sub

    <Fact>
    Public Sub GruposYVisitas()
        Dim p As Integer = Proyecto()
        cb.AgregarGrupoEtapa(p, 1, "A", 1, "1", 1)
        Assert.Equal(1, cb.ActualizarGrupoEtapa(p, 1, "B", 1, "1", 1))
        Assert.Equal("B", cb.ObtenerGrupoEtapa(p).Rows(0)("Descripcion").ToString)
        Assert.Equal(1, cb.QuitarGrupo(p, 1))
        cb.AgregarVisita(p, 1, 1, "V1", "V1", 1, "1", 1)
        cb.AgregarVisita(p, 1, 2, "V2", "V2", 2, "1", 1)
        ' Visit 2 moves to order 0, ahead of visit 1 at order 1, so it is listed first.
        Assert.Equal(1, cb.ActualizarVisita(p, 1, 2, "V0", "V0", 0, "1", 1))
        Assert.Equal("V0", cb.ObtenerEtapas(p, 1).Rows(0)("DescripcionCorta").ToString)
        Assert.Equal(1, cb.QuitarVisita(p, 1, 2))
    End Sub

    <Fact>
    Public Sub Organizaciones()
        Dim o As Integer = Organizacion()
        Sql("INSERT INTO TipoServicio (CodigoOrganizacion, Descripcion) VALUES ($1, 'Consulta')", o)
        Assert.Single(cb.ObtenerOrganizacion().Select("CodigoOrganizacion = " & o))
        Assert.Equal("Consulta", cb.ObtenerTipoServicio(o).Rows(0)("Descripcion").ToString)
    End Sub

    <Fact>
    Public Sub Registros()
        ' u: the user, its service type and the gender list.
        Dim p As Integer = Proyecto(), s As Integer = Nuevo(), u As Integer = Nuevo(), d As String = Nuevo(), f As String() = Formato(p)
        Dim g As String = Pregunta(f, "SEXO", "GENERO", u), ub As String = Pregunta(f, "UBI", "UBIGEO")
        ' District d, user u with its service and a Mujer item in u's list, and form f routed to
        ' visits 1 and 2 of group 1 at site s.
        Sql("WITH x AS (INSERT INTO Distrito VALUES ($1, '1501', 'Lima')), y AS (INSERT INTO UsuarioServicio VALUES ($2, $2)), z AS (INSERT INTO ComboItem VALUES ($2, 'ES', '2', 'Mujer')) INSERT INTO RutaFormato SELECT $3, 1, v, $4, $2, $5::uuid FROM generate_series(1, 2) v", d, u, p, s, f(0))
        cb.AgregarVisita(p, 1, 1, "V", "V", 1, "1", 1)
        cb.AgregarVisita(p, 1, 2, "V", "V", 2, "1", 1)
        cb.AgregarPTID(s, p, "X-1")
        cb.AgregarPTID(s, p, "X-2")
        Assert.Equal(1, cb.EliminarPTID("X-2", s, p))
        ' Visit 1 of X-1: gender 2, and district d in the UBIGEO control.
        Dim id As Integer = Guardar(f, p, s, "X-1", "10/05/2024", {g}, {"2"}, {Control(f, ub, "3_3")}, {d})
        Dim q As DataTable = cb.ObtenerVisitaCantidad(p, 1, 2, "X-1", u)
        ' Each visit holds one form; visit 1 has it saved and visit 2 does not, so "11" and "10".
        Assert.Equal("11/10", CStr(q.Rows(0)("Cantidad") & q.Rows(0)("Guardados") & "/" & q.Rows(1)("Cantidad") & q.Rows(1)("Guardados")))
        Assert.True(CBool(cb.ObtenerPTIDs(s, p).Rows(0)("Registros")))
        ' The gender is shown by its text in u's list, not by the stored code 2.
        Assert.Equal("Mujer", cb.ObtenerPTIDs(p, s, "ES", "X-1").Rows(0)("Genero").ToString)
        Assert.Empty(cb.ObtenerPTIDs(p, s, "ES", "X-2").Rows)
        ' The search text X finds X-1, and Y finds nothing.
        Assert.Equal(id, CInt(cb.ObtenerListaCabecera("X", s, p).Rows(0)("IdCabecera")))
        Assert.Empty(cb.ObtenerListaCabecera("Y", s, p).Rows)
        Assert.Equal("Lima", cb.ListarGeo_PTIDMAPA("X-1", p, "01/05/2024", "10/05/2024", d).Rows(0)("Nombre").ToString)
        ' A range starting after the only visit date finds nothing.
        Assert.Empty(cb.ListarGeo_PTIDMAPA("", p, "11/05/2024", "", "").Rows)
        Assert.Equal(New DateOnly(2024, 5, 10).ToString, cb.ListarGeo_FECHA(p).Rows(0)("FechaFin").ToString)
        Assert.Equal(d, cb.ListarDistrito(p).Rows(0)("CodigoDistrito").ToString)
        ' Clears the one record of X-1 with its value rows, while the id itself stays listed.
        Assert.Equal(1, cb.LimpiarPTIDs("X-1", s, p))
        Assert.Empty(Sql("SELECT * FROM DetalleValor WHERE IdCabecera = $1", id).Rows)
        Assert.False(CBool(cb.ObtenerPTIDs(s, p).Rows(0)("Registros")))
    End Sub

End Class
