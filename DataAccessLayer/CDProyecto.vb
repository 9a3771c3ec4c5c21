''' <summary>
''' Projects, visit groups and visits, participant IDs, organizations and map listings.
''' </summary>
Public Class CDProyecto

    ''' <summary>
    ''' Registers one participant number for a site and project. Any further columns take the
    ''' table's defaults.
    ''' </summary>
    Public Function InsertarPTID(CodigoLocal As Integer, CodigoProyecto As Integer, Numero As String) As Integer
        Return Ejecutar("INSERT INTO Participante (CodigoLocal, CodigoProyecto, Numero) VALUES ($1, $2, $3)", CodigoLocal, CodigoProyecto, Numero)
    End Function

    ''' <summary>
    ''' Deletes every header of this PTID at this site and project, together with their Detalle and
    ''' DetalleValor rows, in one statement. The RETURNING list of c feeds the two child deletes,
    ''' and the final count is the number of headers removed. The Participante row itself stays;
    ''' EliminarPTID removes it.
    ''' </summary>
    Public Function LimpiarPTIDs(PTID As String, CodigoLocal As Integer, CodigoProyecto As Integer) As Integer
        Return Ejecutar("WITH c AS (DELETE FROM Cabecera WHERE PTID = $1 AND CodigoLocal = $2 AND CodigoProyecto = $3 RETURNING IdCabecera), d AS (DELETE FROM Detalle WHERE IdCabecera IN (SELECT * FROM c)), v AS (DELETE FROM DetalleValor WHERE IdCabecera IN (SELECT * FROM c)) SELECT count(*) FROM c", PTID, CodigoLocal, CodigoProyecto)
    End Function

    ''' <summary>
    ''' Removes only the Participante row; headers saved for this PTID are left as they are.
    ''' </summary>
    Public Function EliminarPTID(PTID As String, CodigoLocal As Integer, CodigoProyecto As Integer) As Integer
        Return Ejecutar("DELETE FROM Participante WHERE Numero = $1 AND CodigoLocal = $2 AND CodigoProyecto = $3", PTID, CodigoLocal, CodigoProyecto)
    End Function

    ''' <summary>
    ''' strpos &gt; 0 is a case-sensitive substring test: Numero "12" matches "A120" and "123". An
    ''' empty Numero matches every PTID, because strpos of an empty string returns 1.
    ''' </summary>
    Public Function ListarCabecera(Numero As String, CodigoLocal As Integer, CodigoProyecto As Integer) As DataTable
        Return Tabla("SELECT * FROM Cabecera WHERE strpos(PTID, $1::text) > 0 AND CodigoLocal = $2 AND CodigoProyecto = $3 ORDER BY PTID, FechaVisita", Numero, CodigoLocal, CodigoProyecto)
    End Function

    ''' <summary>
    ''' Registros is a boolean that is true when at least one header exists for this Numero at the
    ''' same site and project.
    ''' </summary>
    Public Function ListarPTIDs(CodigoLocal As Integer, CodigoProyecto As Integer) As DataTable
        Return Tabla("SELECT *, Numero IN (SELECT PTID FROM Cabecera WHERE CodigoLocal = $1 AND CodigoProyecto = $2) AS Registros FROM Participante WHERE CodigoLocal = $1 AND CodigoProyecto = $2 ORDER BY Numero", CodigoLocal, CodigoProyecto)
    End Function

    ''' <summary>
    ''' Returns projects with Estado = 1, ordered by code.
    ''' </summary>
    Public Function ListarProyectosActivos() As DataTable
        Return Tabla("SELECT * FROM Proyecto WHERE Estado = 1 ORDER BY CodigoProyecto")
    End Function

    ''' <summary>
    ''' Returns one row per PTID that has headers at this site and project. Sexo is the value saved
    ''' for a 'GENERO' question of the header's form, and Genero is its ComboItem label in IdIdioma.
    ''' The LEFT JOINs keep PTIDs with no such value, which get NULLs. max picks one value when
    ''' headers differ, comparing as text: "1" and "2" give "2". An empty PID lists every PTID.
    ''' </summary>
    Public Function GetListarPacientesPTID(CodigoProyecto As Integer, CodigoLocal As Integer, IdIdioma As String, PID As String) As DataTable
        Return Tabla("SELECT c.PTID, max(v.IdValor) AS Sexo, max(i.Descripcion) AS Genero FROM Cabecera c LEFT JOIN Pregunta q ON q.IdFormato = c.IdFormato AND q.IdNemoRespuesta = 'GENERO' LEFT JOIN DetalleValor v ON v.IdCabecera = c.IdCabecera AND v.IdPregunta = q.IdPregunta LEFT JOIN ComboItem i ON i.IdCombo = q.IdCombo AND i.IdParam = v.IdValor AND i.IdIdioma = $3 WHERE c.CodigoProyecto = $1 AND c.CodigoLocal = $2 AND $4::text IN ('', c.PTID) GROUP BY c.PTID ORDER BY c.PTID", CodigoProyecto, CodigoLocal, IdIdioma, PID)
    End Function

    ''' <summary>
    ''' Builds one row per visit of the group. Cantidad counts the distinct forms routed to the
    ''' visit that suit Sexo and one of the user's service types; Guardados counts those among them
    ''' already saved for this PTID. The parenthesized inner joins filter routes before the LEFT
    ''' JOIN, so a visit with no matching route still appears with 0 and 0. For example, 3 routed
    ''' forms with 1 saved give 3 and 1.
    ''' </summary>
    Public Function ListarVisitasCantidad(CodigoProyecto As Integer, CodigoGrupoVisita As Integer, Sexo As Integer, PTID As String, CodigoUsuario As String) As DataTable
        Return Tabla("SELECT v.*, count(DISTINCT r.IdFormato) AS Cantidad, count(DISTINCT c.IdFormato) AS Guardados FROM Visita v LEFT JOIN (RutaFormato r JOIN Formato f ON f.IdFormato = r.IdFormato AND f.Sexo IN (0, $3) JOIN UsuarioServicio u ON u.CodigoTipoServicio = r.CodigoTipoServicio AND u.CodigoUsuario = $5) ON (r.CodigoProyecto, r.CodigoGrupoVisita, r.CodigoVisita) = (v.CodigoProyecto, v.CodigoGrupoVisita, v.CodigoVisita) LEFT JOIN Cabecera c ON c.PTID = $4 AND c.IdFormato = r.IdFormato AND (c.CodigoProyecto, c.CodigoGrupoVisita, c.CodigoVisita) = (v.CodigoProyecto, v.CodigoGrupoVisita, v.CodigoVisita) WHERE v.CodigoProyecto = $1 AND v.CodigoGrupoVisita = $2 GROUP BY v.CodigoProyecto, v.CodigoGrupoVisita, v.CodigoVisita ORDER BY v.Orden", CodigoProyecto, CodigoGrupoVisita, Sexo, PTID, CodigoUsuario)
    End Function

    ''' <summary>
    ''' Returns the organization's service types, ordered by description.
    ''' </summary>
    Public Function ListarTipoServicio(CodigoOrganizacion As Integer) As DataTable
        Return Tabla("SELECT * FROM TipoServicio WHERE CodigoOrganizacion = $1 ORDER BY Descripcion", CodigoOrganizacion)
    End Function

    ''' <summary>
    ''' Returns every organization, ordered by description.
    ''' </summary>
    Public Function ListarOrganizacion() As DataTable
        Return Tabla("SELECT * FROM Organizacion ORDER BY Descripcion")
    End Function

    ''' <summary>
    ''' Removes one visit, identified by project, group and visit code.
    ''' </summary>
    Public Function EliminarVisita(CodigoProyecto As Integer, CodigoGrupoVisita As Integer, CodigoVisita As Integer) As Integer
        Return Ejecutar("DELETE FROM Visita WHERE CodigoProyecto = $1 AND CodigoGrupoVisita = $2 AND CodigoVisita = $3", CodigoProyecto, CodigoGrupoVisita, CodigoVisita)
    End Function

    ''' <summary>
    ''' Rewrites every non-key column of one visit, including Orden, Usuario and Estado.
    ''' </summary>
    Public Function EditarVisita(CodigoProyecto As Integer, CodigoGrupoVisita As Integer, CodigoVisita As Integer, Descripcion As String, DescripcionCorta As String, Orden As Integer, Usuario As String, Estado As Integer) As Integer
        Return Ejecutar("UPDATE Visita SET Descripcion = $4, DescripcionCorta = $5, Orden = $6, Usuario = $7, Estado = $8 WHERE CodigoProyecto = $1 AND CodigoGrupoVisita = $2 AND CodigoVisita = $3", CodigoProyecto, CodigoGrupoVisita, CodigoVisita, Descripcion, DescripcionCorta, Orden, Usuario, Estado)
    End Function

    ''' <summary>
    ''' Positional insert; the caller chooses CodigoVisita, and the eight values must follow
    ''' Visita's column order.
    ''' </summary>
    Public Function InsertarVisita(CodigoProyecto As Integer, CodigoGrupoVisita As Integer, CodigoVisita As Integer, Descripcion As String, DescripcionCorta As String, Orden As Integer, Usuario As String, Estado As Integer) As Integer
        Return Ejecutar("INSERT INTO Visita VALUES ($1, $2, $3, $4, $5, $6, $7, $8)", CodigoProyecto, CodigoGrupoVisita, CodigoVisita, Descripcion, DescripcionCorta, Orden, Usuario, Estado)
    End Function

    ''' <summary>
    ''' Returns the visits of one group in Orden order, the same order ListarVisitasCantidad uses.
    ''' </summary>
    Public Function ListarEtapasPorGrupo(CodigoProyecto As Integer, CodigoGrupoVisita As Integer) As DataTable
        Return Tabla("SELECT * FROM Visita WHERE CodigoProyecto = $1 AND CodigoGrupoVisita = $2 ORDER BY Orden", CodigoProyecto, CodigoGrupoVisita)
    End Function

    ''' <summary>
    ''' Removes one visit group by project and group code.
    ''' </summary>
    Public Function EliminarGrupo(CodigoProyecto As Integer, CodigoGrupoVisita As Integer) As Integer
        Return Ejecutar("DELETE FROM GrupoVisita WHERE CodigoProyecto = $1 AND CodigoGrupoVisita = $2", CodigoProyecto, CodigoGrupoVisita)
    End Function

    ''' <summary>
    ''' Rewrites the group's description, Orden, Usuario and Estado; the key columns are unchanged.
    ''' </summary>
    Public Function EditarGrupo(CodigoProyecto As Integer, CodigoGrupoVisita As Integer, Descripcion As String, Orden As Integer, Usuario As String, Estado As Integer) As Integer
        Return Ejecutar("UPDATE GrupoVisita SET Descripcion = $3, Orden = $4, Usuario = $5, Estado = $6 WHERE CodigoProyecto = $1 AND CodigoGrupoVisita = $2", CodigoProyecto, CodigoGrupoVisita, Descripcion, Orden, Usuario, Estado)
    End Function

    ''' <summary>
    ''' Positional insert; the caller chooses CodigoGrupoVisita.
    ''' </summary>
    Public Function InsertarGrupo(CodigoProyecto As Integer, CodigoGrupoVisita As Integer, Descripcion As String, Orden As Integer, Usuario As String, Estado As Integer) As Integer
        Return Ejecutar("INSERT INTO GrupoVisita VALUES ($1, $2, $3, $4, $5, $6)", CodigoProyecto, CodigoGrupoVisita, Descripcion, Orden, Usuario, Estado)
    End Function

    ''' <summary>
    ''' Returns the project's groups in Orden order.
    ''' </summary>
    Public Function ListarGrupos(CodigoProyecto As Integer) As DataTable
        Return Tabla("SELECT * FROM GrupoVisita WHERE CodigoProyecto = $1 ORDER BY Orden", CodigoProyecto)
    End Function

    ''' <summary>
    ''' Rewrites both descriptions, the user and Estado of one project.
    ''' </summary>
    Public Function EditarProyecto(CodigoProyecto As Integer, DescripcionCorta As String, DescripcionProyecto As String, CodigoUsuario As String, Estado As Integer) As Integer
        Return Ejecutar("UPDATE Proyecto SET DescripcionCorta = $2, DescripcionProyecto = $3, CodigoUsuario = $4, Estado = $5 WHERE CodigoProyecto = $1", CodigoProyecto, DescripcionCorta, DescripcionProyecto, CodigoUsuario, Estado)
    End Function

    ''' <summary>
    ''' Returns one row, or an empty table.
    ''' </summary>
    Public Function ObtenerProyecto(CodigoProyecto As Integer) As DataTable
        Return Tabla("SELECT * FROM Proyecto WHERE CodigoProyecto = $1", CodigoProyecto)
    End Function

    ''' <summary>
    ''' Returns the projects linked to the organization through OrganizacionProyecto.
    ''' </summary>
    Public Function ListarProyectoOrganizacion(CodigoOrganizacion As Integer) As DataTable
        Return Tabla("SELECT p.* FROM Proyecto p JOIN OrganizacionProyecto USING (CodigoProyecto) WHERE CodigoOrganizacion = $1 ORDER BY CodigoProyecto", CodigoOrganizacion)
    End Function

    ''' <summary>
    ''' CodigoProyecto is supplied by the caller, not generated; Estado takes the table's default.
    ''' </summary>
    Public Function InsertarProyecto(CodigoProyecto As Integer, DescripcionCorta As String, DescripcionProyecto As String, Idioma As String, CodigoUsuario As String) As Integer
        Return Ejecutar("INSERT INTO Proyecto (CodigoProyecto, DescripcionCorta, DescripcionProyecto, Idioma, CodigoUsuario) VALUES ($1, $2, $3, $4, $5)", CodigoProyecto, DescripcionCorta, DescripcionProyecto, Idioma, CodigoUsuario)
    End Function

    ''' <summary>
    ''' Returns one row per PTID and district, built from values saved for 'UBIGEO' questions whose
    ''' Valor matches a Distrito code. An empty PTID, district or date text turns that filter off.
    ''' Dates are parsed as DD/MM/YYYY and both ends are inclusive. DISTINCT collapses repeats
    ''' across headers.
    ''' </summary>
    Public Function ListarGeo_PTIDMAPA(PTID As String, CodigoProyecto As Integer, strFechaGeoInicio As String, strFechaGeoFin As String, distrito As String) As DataTable
        Return Tabla("SELECT DISTINCT c.PTID, d.* FROM Cabecera c JOIN DetalleValor v USING (IdCabecera) JOIN Pregunta q ON q.IdPregunta = v.IdPregunta AND q.IdNemoRespuesta = 'UBIGEO' JOIN Distrito d ON d.CodigoDistrito = v.Valor WHERE c.CodigoProyecto = $2 AND $1::text IN ('', c.PTID) AND $5::text IN ('', d.CodigoDistrito) AND ($3::text = '' OR c.FechaVisita >= to_date($3, 'DD/MM/YYYY')) AND ($4::text = '' OR c.FechaVisita <= to_date($4, 'DD/MM/YYYY')) ORDER BY c.PTID", PTID, CodigoProyecto, strFechaGeoInicio, strFechaGeoFin, distrito)
    End Function

    ''' <summary>
    ''' Always returns one row, with two NULLs when the project has no headers.
    ''' </summary>
    Public Function ListarGeo_fecha(CodigoProyecto As Integer) As DataTable
        Return Tabla("SELECT min(FechaVisita) AS FechaInicio, max(FechaVisita) AS FechaFin FROM Cabecera WHERE CodigoProyecto = $1", CodigoProyecto)
    End Function

    ''' <summary>
    ''' Returns each district recorded in the project's 'UBIGEO' answers once, ordered by name.
    ''' </summary>
    Public Function ListarDistrito(CodigoProyecto As Integer) As DataTable
        Return Tabla("SELECT DISTINCT d.* FROM Cabecera c JOIN DetalleValor v USING (IdCabecera) JOIN Pregunta q ON q.IdPregunta = v.IdPregunta AND q.IdNemoRespuesta = 'UBIGEO' JOIN Distrito d ON d.CodigoDistrito = v.Valor WHERE c.CodigoProyecto = $1 ORDER BY d.Nombre", CodigoProyecto)
    End Function

End Class
