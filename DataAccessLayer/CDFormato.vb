''' <summary>
''' Forms, sections, skips, calculations, visit routing and saved record headers.
''' </summary>
Public Class CDFormato

    ''' <summary>
    ''' Returns only forms with Test = 1 from projects that UsuarioProyecto links to the given user.
    ''' A form appears once for each UsuarioProyecto row that links this user to its project.
    ''' </summary>
    Public Function FormulariosTest(usu As String) As DataTable
        Return Tabla("SELECT f.* FROM Formato f JOIN UsuarioProyecto u USING (CodigoProyecto) WHERE Test = 1 AND u.CodigoUsuario = $1 ORDER BY Nemotecnico", usu)
    End Function

    ''' <summary>
    ''' Removes one validation rule, keyed by form, control and error type, along with its
    ''' ValidacionFControl and ValidacionFRespuesta rows, in a single statement. In PostgreSQL a
    ''' DELETE inside WITH runs to completion even though the final query never reads c or r, and
    ''' all three deletes see the same snapshot, so the child rows and the parent row go together.
    ''' </summary>
    Public Function EliminarValidacionFormato(IdFormato As String, Control As String, Tipo As Integer) As Integer
        Return Ejecutar("WITH c AS (DELETE FROM ValidacionFControl WHERE IdFormato = $1 AND Control = $2 AND TipoError = $3), r AS (DELETE FROM ValidacionFRespuesta WHERE IdFormato = $1 AND Control = $2 AND TipoError = $3) DELETE FROM ValidacionF WHERE IdFormato = $1 AND Control = $2 AND TipoError = $3", IdFormato, Control, Tipo)
    End Function

    ''' <summary>
    ''' Narrower than GetFormatos: it keeps only forms of the project with Estado = 1 and Test = 0,
    ''' in Nemotecnico order.
    ''' </summary>
    Public Function GetFormatos2(CodigoProyecto As Integer) As DataTable
        Return Tabla("SELECT * FROM Formato WHERE CodigoProyecto = $1 AND Estado = 1 AND Test = 0 ORDER BY Nemotecnico", CodigoProyecto)
    End Function

    ''' <summary>
    ''' Delegates to CDPregunta.GetPreguntasPorSeccion, so the rows are the section's questions in
    ''' SeccionPregunta.Orden order, with IdSeccion and Orden appended to the Pregunta columns.
    ''' </summary>
    Public Function GetVariablesTexto(idFormato As String, idSeccion As String) As DataTable
        Return New CDPregunta().GetPreguntasPorSeccion(idFormato, idSeccion)
    End Function

    ''' <summary>
    ''' Lists the conditional skips of one question in IdOrden order. InsertarSaltoCondicional
    ''' numbers these from 1 for each question.
    ''' </summary>
    Public Function GetSaltoCondicionalIndividual(idFormato As String, idSeccion As String, idPregunta As String) As DataTable
        Return Tabla("SELECT * FROM SaltoCondicional WHERE IdFormato = $1 AND IdSeccion = $2 AND IdPregunta = $3 ORDER BY IdOrden", idFormato, idSeccion, idPregunta)
    End Function

    ''' <summary>
    ''' Lists the question rows of a single conditional skip, identified by the same four-part key
    ''' (form, section, question, IdOrden) that SaltoCondicional uses.
    ''' </summary>
    Public Function GetPreguntasSaltoCondicional(idFormato As String, idSeccion As String, idPregunta As String, idOrden As Integer) As DataTable
        Return Tabla("SELECT * FROM SaltoCondicionalPregunta WHERE IdFormato = $1 AND IdSeccion = $2 AND IdPregunta = $3 AND IdOrden = $4", idFormato, idSeccion, idPregunta, idOrden)
    End Function

    ''' <summary>
    ''' NULLIF turns an empty IdPreguntaDestino into NULL before the uuid cast, so "" clears the
    ''' destination instead of failing the cast, while uuid text is stored as that uuid. The key
    ''' columns are not touched, so the skip keeps its IdOrden.
    ''' </summary>
    Public Function EditarSaltoCondicional(IdFormato As String, IdSeccion As String, IdPregunta As String, IdOrden As Integer, Expresion As String, IdPreguntaDestino As String, Finalizar As Integer) As Integer
        Return Ejecutar("UPDATE SaltoCondicional SET Expresion = $5, IdPreguntaDestino = NULLIF($6, '')::uuid, Finalizar = $7 WHERE IdFormato = $1 AND IdSeccion = $2 AND IdPregunta = $3 AND IdOrden = $4", IdFormato, IdSeccion, IdPregunta, IdOrden, Expresion, IdPreguntaDestino, Finalizar)
    End Function

    ''' <summary>
    ''' Clears every question row of one conditional skip but keeps the skip itself. Followed by
    ''' InsertarSaltoCondicionalPregunta calls, this lets the caller rebuild the skip's question
    ''' list.
    ''' </summary>
    Public Function EliminarSaltoCondicionalPregunta(IdFormato As String, IdSeccion As String, IdPregunta As String, IdOrden As Integer) As Integer
        Return Ejecutar("DELETE FROM SaltoCondicionalPregunta WHERE IdFormato = $1 AND IdSeccion = $2 AND IdPregunta = $3 AND IdOrden = $4", IdFormato, IdSeccion, IdPregunta, IdOrden)
    End Function

    ''' <summary>
    ''' This is a positional insert, so the ten arguments must follow the column order of
    ''' SaltoCondicionalPregunta: the skip's four-part key first, then the conditional question,
    ''' control and the four Object values.
    ''' </summary>
    Public Function InsertarSaltoCondicionalPregunta(IdFormato As String, IdSeccion As String, IdPregunta As String, IdOrden As Integer, IdPreguntaCondicional As String, Control As String, GrupoEtapa As Object, GEOrigen As Object, EOrigen As Object, IdFormatoOrigen As Object) As Integer
        Return Ejecutar("INSERT INTO SaltoCondicionalPregunta VALUES ($1, $2, $3, $4, $5, $6, $7, $8, $9, $10)", IdFormato, IdSeccion, IdPregunta, IdOrden, IdPreguntaCondicional, Control, GrupoEtapa, GEOrigen, EOrigen, IdFormatoOrigen)
    End Function

    ''' <summary>
    ''' Deletes one conditional skip and its question rows in one statement. The other skips of the
    ''' question keep their IdOrden, so numbering can have gaps: with skips 1, 2 and 3, deleting 2
    ''' leaves 1 and 3, and the next InsertarSaltoCondicional gets 4.
    ''' </summary>
    Public Function EliminarSaltoCondicional(IdFormato As String, IdSeccion As String, IdPregunta As String, IdOrden As Integer) As Integer
        Return Ejecutar("WITH c AS (DELETE FROM SaltoCondicionalPregunta WHERE IdFormato = $1 AND IdSeccion = $2 AND IdPregunta = $3 AND IdOrden = $4) DELETE FROM SaltoCondicional WHERE IdFormato = $1 AND IdSeccion = $2 AND IdPregunta = $3 AND IdOrden = $4", IdFormato, IdSeccion, IdPregunta, IdOrden)
    End Function

    ''' <summary>
    ''' The new IdOrden is max + 1 over this question's skips. An aggregate always yields one row,
    ''' so with no skips max is NULL, coalesce gives 0 and the new IdOrden is 1; with 1 and 3
    ''' present it is 4. RETURNING makes the result a one-row table holding the new IdOrden.
    ''' </summary>
    Public Function InsertarSaltoCondicional(IdFormato As String, IdSeccion As String, IdPregunta As String, Expresion As String, IdPreguntaDestino As String, Finalizar As Integer) As DataTable
        Return Tabla("INSERT INTO SaltoCondicional SELECT $1, $2, $3, coalesce(max(IdOrden), 0) + 1, $4, NULLIF($5, '')::uuid, $6 FROM SaltoCondicional WHERE IdFormato = $1 AND IdSeccion = $2 AND IdPregunta = $3 RETURNING IdOrden", IdFormato, IdSeccion, IdPregunta, Expresion, IdPreguntaDestino, Finalizar)
    End Function

    ''' <summary>
    ''' Returns all conditional skips of a section, grouped by question and then in IdOrden order.
    ''' </summary>
    Public Function GetSaltoCondicional(idFormato As String, idSeccion As String) As DataTable
        Return Tabla("SELECT * FROM SaltoCondicional WHERE IdFormato = $1 AND IdSeccion = $2 ORDER BY IdPregunta, IdOrden", idFormato, idSeccion)
    End Function

    ''' <summary>
    ''' Finds the simple skip tied to one answer value of a question, using the full four-part key.
    ''' </summary>
    Public Function GetSaltoSimplePorValor(idFormato As Guid, idSeccion As Guid, idPregunta As Guid, idValor As String) As DataTable
        Return Tabla("SELECT * FROM SaltoSimple WHERE IdFormato = $1 AND IdSeccion = $2 AND IdPregunta = $3 AND IdValor = $4", idFormato, idSeccion, idPregunta, idValor)
    End Function

    ''' <summary>
    ''' Removes the simple skip of one answer value. Pairing this with InsertarSaltoSimple replaces
    ''' a skip.
    ''' </summary>
    Public Function EliminarSaltoSimple(idFormato As Guid, idSeccion As Guid, idPregunta As Guid, idValor As String) As Integer
        Return Ejecutar("DELETE FROM SaltoSimple WHERE IdFormato = $1 AND IdSeccion = $2 AND IdPregunta = $3 AND IdValor = $4", idFormato, idSeccion, idPregunta, idValor)
    End Function

    ''' <summary>
    ''' Positional insert of seven values: source form, section, question and value, then
    ''' destination section, destination question and Finalizar, in the table's column order.
    ''' </summary>
    Public Function InsertarSaltoSimple(idFormato As Guid, idSeccion As Guid, idPregunta As Guid, idValor As String, idSeccionD As Guid, idPreguntaD As Guid, Finalizar As Integer) As Integer
        Return Ejecutar("INSERT INTO SaltoSimple VALUES ($1, $2, $3, $4, $5, $6, $7)", idFormato, idSeccion, idPregunta, idValor, idSeccionD, idPreguntaD, Finalizar)
    End Function

    ''' <summary>
    ''' Returns all simple skips of a section, with no ordering.
    ''' </summary>
    Public Function GetSaltoSimple(idFormato As String, idSeccion As String) As DataTable
        Return Tabla("SELECT * FROM SaltoSimple WHERE IdFormato = $1 AND IdSeccion = $2", idFormato, idSeccion)
    End Function

    ''' <summary>
    ''' Returns every question of the form with the controls of its labels. The LEFT JOINs keep
    ''' questions that have no label or no control, and their control columns come back NULL. Rows
    ''' are sorted by question Nemotecnico and then by control Orden.
    ''' </summary>
    Public Function GetEtiquetasTransversal(IdFormato As String) As DataTable
        Return Tabla("SELECT p.*, c.* FROM Pregunta p LEFT JOIN Etiqueta USING (IdPregunta) LEFT JOIN EtiquetaControl c USING (IdEtiqueta) WHERE IdFormato = $1 ORDER BY Nemotecnico, c.Orden", IdFormato)
    End Function

    ''' <summary>
    ''' The 'TRA' forms come from every project the PTID belongs to, found through Participante or
    ''' through saved headers. UNION merges the project codes, so a project found both ways counts
    ''' once. OFFSET idOrden - 1 LIMIT 1 picks a 1-based position: idOrden 3 skips two forms and
    ''' returns the third, and a position past the end gives an empty table.
    ''' </summary>
    Public Function GetIdFormatoTransversal(PTID As String, idOrden As Integer) As DataTable
        ' The forms in Nemotecnico order, as GetFormatos lists them.
        Return Tabla("SELECT IdFormato FROM Formato WHERE IdTipoDeFormato = 'TRA' AND CodigoProyecto IN (SELECT CodigoProyecto FROM Participante WHERE Numero = $1 UNION SELECT CodigoProyecto FROM Cabecera WHERE PTID = $1) ORDER BY Nemotecnico OFFSET $2 - 1 LIMIT 1", PTID, idOrden)
    End Function

    ''' <summary>
    ''' The two dates are text parsed as DD/MM/YYYY, and BETWEEN includes both ends. The test $4 IN
    ''' ('', PTID) makes an empty strPTID match every header, while any other value keeps only that
    ''' PTID.
    ''' </summary>
    Public Function ListarRegistroxFormatoxFechas(IdNemotecnico As String, strFechaD As String, strFechaH As String, strPTID As String) As DataTable
        Return Tabla("SELECT c.* FROM Cabecera c JOIN Formato USING (IdFormato) WHERE Nemotecnico = $1 AND FechaVisita BETWEEN to_date($2, 'DD/MM/YYYY') AND to_date($3, 'DD/MM/YYYY') AND $4 IN ('', PTID) ORDER BY FechaVisita, PTID", IdNemotecnico, strFechaD, strFechaH, strPTID)
    End Function

    ''' <summary>
    ''' Returns the earliest FechaVisita over headers of forms with this Nemotecnico. An aggregate
    ''' without GROUP BY always returns one row, holding NULL when no header exists.
    ''' </summary>
    Public Function ObtenerPrimeraFechaReg(IdNemo As String) As DataTable
        Return Tabla("SELECT min(FechaVisita) FROM Cabecera JOIN Formato USING (IdFormato) WHERE Nemotecnico = $1", IdNemo)
    End Function

    ''' <summary>
    ''' c collects every header that shares PTID and CodigoProyecto with the given one, including
    ''' itself. Those headers, their Detalle rows and their DetalleValor rows are then deleted from
    ''' one snapshot. For example, if headers 10, 11 and 12 share a PTID and project, passing 10
    ''' removes all three. An unknown id leaves c empty, and nothing is deleted.
    ''' </summary>
    Public Function EliminarCabeceraPTID(IdCabecera As Integer) As Integer
        Return Ejecutar("WITH c AS (SELECT b.IdCabecera FROM Cabecera a JOIN Cabecera b USING (PTID, CodigoProyecto) WHERE a.IdCabecera = $1), d AS (DELETE FROM Detalle WHERE IdCabecera IN (SELECT * FROM c)), v AS (DELETE FROM DetalleValor WHERE IdCabecera IN (SELECT * FROM c)) DELETE FROM Cabecera WHERE IdCabecera IN (SELECT * FROM c)", IdCabecera)
    End Function

    ''' <summary>
    ''' Removes only this one header row, unlike EliminarCabeceraPTID, which also clears detail rows
    ''' and sibling headers.
    ''' </summary>
    Public Function EliminarCabecera(IdCabecera As Integer) As Integer
        Return Ejecutar("DELETE FROM Cabecera WHERE IdCabecera = $1", IdCabecera)
    End Function

    ''' <summary>
    ''' Marks one header with Exportado = 1.
    ''' </summary>
    Public Function ActualizarEstadoExportacion(IdCabecera As Integer) As Integer
        Return Ejecutar("UPDATE Cabecera SET Exportado = 1 WHERE IdCabecera = $1", IdCabecera)
    End Function

    ''' <summary>
    ''' Returns the forms routed to this site, project and visit whose service type the user holds,
    ''' restricted to Sexo 0 or the given Sexo. Each form carries the IdCabecera of this PTID's
    ''' saved header for the visit, or NULL when nothing is saved yet. The LEFT JOIN keeps unsaved
    ''' forms. DISTINCT collapses the repeats that occur when several routes or services match the
    ''' same form and header.
    ''' </summary>
    Public Function GetFormatoProyectoVisita(CodigoLocal As Integer, CodigoProyecto As Integer, Sexo As Integer, PTID As String, CodigoGrupoVisita As Integer, CodigoVisita As Integer, CodigoUsuario As String) As DataTable
        Return Tabla("SELECT DISTINCT f.*, c.IdCabecera FROM RutaFormato r JOIN UsuarioServicio u USING (CodigoTipoServicio) JOIN Formato f USING (IdFormato) " &
            "LEFT JOIN Cabecera c ON c.IdFormato = f.IdFormato AND c.CodigoProyecto = $2 AND PTID = $4 AND c.CodigoGrupoVisita = $5 AND c.CodigoVisita = $6 " &
            "WHERE r.CodigoLocal = $1 AND r.CodigoProyecto = $2 AND f.Sexo IN (0, $3) AND r.CodigoGrupoVisita = $5 AND r.CodigoVisita = $6 AND u.CodigoUsuario = $7 ORDER BY f.Nemotecnico", CodigoLocal, CodigoProyecto, Sexo, PTID, CodigoGrupoVisita, CodigoVisita, CodigoUsuario)
    End Function

    ''' <summary>
    ''' Copies a section into the destination form: a new Seccion row, fresh copies of its questions
    ''' with labels and label controls, and SeccionPregunta links that keep each question's Orden.
    ''' All CTEs read the pre-statement snapshot, so the joins on Pregunta, Etiqueta and
    ''' EtiquetaControl see only the source rows and never the copies being inserted. The Pregunta
    ''' insert is positional, so its select list must follow Pregunta's column order.
    ''' </summary>
    Public Function CopiarSeccion(IdSeccion As String, IdFormatoOrigen As String, IdFormatoDestino As String) As Integer
        ' As CopiarPregunta: new question ids; new label ids are drawn first (k) so that the controls follow their label.
        Return Ejecutar("WITH s AS (INSERT INTO Seccion (IdFormato, Descripcion, Comentario, Orden) SELECT $3, Descripcion, Comentario, Orden FROM Seccion WHERE IdSeccion = $1 AND IdFormato = $2 RETURNING IdSeccion), " &
            "m AS (SELECT IdPregunta v, gen_random_uuid() n, Orden FROM SeccionPregunta WHERE IdSeccion = $1 AND IdFormato = $2), " &
            "p AS (INSERT INTO Pregunta SELECT n, $3, Nemotecnico, Glosa, Instrucciones, Obligatorio, IdNemoRespuesta, NumCol, Longitud, Decimales, RutaImagen, Usuario, Condicional, Personalizado, Minimo, Maximo, Steps, Escala, IdCombo FROM Pregunta JOIN m ON IdPregunta = v), " &
            "e AS (SELECT Etiqueta.*, n, nextval(pg_get_serial_sequence('etiqueta', 'idetiqueta')) k FROM Etiqueta JOIN m ON IdPregunta = v), i AS (INSERT INTO Etiqueta SELECT k, n, Descripcion FROM e), " &
            "c AS (INSERT INTO EtiquetaControl (IdEtiqueta, IdValor, Descripcion, Orden) SELECT k, IdValor, c.Descripcion, Orden FROM e JOIN EtiquetaControl c USING (IdEtiqueta)) " &
            "INSERT INTO SeccionPregunta SELECT $3, s.IdSeccion, n, Orden FROM s, m", IdSeccion, IdFormatoOrigen, IdFormatoDestino)
    End Function

    ''' <summary>
    ''' Looks the question up in PreguntaNumerada by IdPregunta alone, without restricting the form.
    ''' </summary>
    Public Function GetNroPreguntaOtroF(idPregunta As String) As Integer
        Return Ejecutar("SELECT NroPregunta FROM PreguntaNumerada WHERE IdPregunta = $1", idPregunta)
    End Function

    ''' <summary>
    ''' Returns the question rows of one calculation, keyed like Calculo by form, section, question
    ''' and IdOrden.
    ''' </summary>
    Public Function GetPreguntasCalculo(idFormato As String, idSeccion As String, idPregunta As String, idOrden As Integer) As DataTable
        Return Tabla("SELECT * FROM CalculoPregunta WHERE IdFormato = $1 AND IdSeccion = $2 AND IdPregunta = $3 AND IdOrden = $4", idFormato, idSeccion, idPregunta, idOrden)
    End Function

    ''' <summary>
    ''' Returns the calculations of one question in IdOrden order.
    ''' </summary>
    Public Function GetCalculo(idFormato As String, idSeccion As String, idPregunta As String) As DataTable
        Return Tabla("SELECT * FROM Calculo WHERE IdFormato = $1 AND IdSeccion = $2 AND IdPregunta = $3 ORDER BY IdOrden", idFormato, idSeccion, idPregunta)
    End Function

    ''' <summary>
    ''' Returns every numbered question of the form with its section, in NroPregunta order across
    ''' sections.
    ''' </summary>
    Public Function GetListaDePreguntasF(IdFormato As String) As DataTable
        Return Tabla("SELECT n.IdSeccion, n.NroPregunta, p.* FROM PreguntaNumerada n JOIN Pregunta p USING (IdPregunta) WHERE n.IdFormato = $1 ORDER BY NroPregunta", IdFormato)
    End Function

    ''' <summary>
    ''' Returns one row, or an empty table when the id matches no form.
    ''' </summary>
    Public Function GetFormatoUnico(IdFormato As String) As DataTable
        Return Tabla("SELECT * FROM Formato WHERE IdFormato = $1", IdFormato)
    End Function

    ''' <summary>
    ''' The row-constructor SET assigns the thirteen columns positionally from $2 to $14, so both
    ''' lists must stay aligned. IdFormato itself is never changed.
    ''' </summary>
    Public Function EditarFormato(IdFormato As String, Nemotecnico As String, Titulo As String, Descripcion As String, Instrucciones As String, TextoFinal As String, IdTipoDeFormato As String, IdIdioma As String, CodigoProyecto As Integer, Sexo As Integer, CodigoUsuario As String, Version As String, Estado As Integer, Test As Integer) As Integer
        Return Ejecutar("UPDATE Formato SET (Nemotecnico, Titulo, Descripcion, Instrucciones, TextoFinal, IdTipoDeFormato, IdIdioma, CodigoProyecto, Sexo, CodigoUsuario, Version, Estado, Test) = " &
            "($2, $3, $4, $5, $6, $7, $8, $9, $10, $11, $12, $13, $14) WHERE IdFormato = $1", IdFormato, Nemotecnico, Titulo, Descripcion, Instrucciones, TextoFinal, IdTipoDeFormato, IdIdioma, CodigoProyecto, Sexo, CodigoUsuario, Version, Estado, Test)
    End Function

    ''' <summary>
    ''' Columns not listed, including IdFormato, Estado and Test, take the table's defaults.
    ''' </summary>
    Public Function InsertarFormato(Nemotecnico As String, Titulo As String, Descripcion As String, Instrucciones As String, TextoFinal As String, IdTipoDeFormato As String, IdIdioma As String, CodigoProyecto As Integer, Sexo As Integer, CodigoUsuario As String, Version As String) As Integer
        Return Ejecutar("INSERT INTO Formato (Nemotecnico, Titulo, Descripcion, Instrucciones, TextoFinal, IdTipoDeFormato, IdIdioma, CodigoProyecto, Sexo, CodigoUsuario, Version) VALUES ($1, $2, $3, $4, $5, $6, $7, $8, $9, $10, $11)", Nemotecnico, Titulo, Descripcion, Instrucciones, TextoFinal, IdTipoDeFormato, IdIdioma, CodigoProyecto, Sexo, CodigoUsuario, Version)
    End Function

    ''' <summary>
    ''' Returns the lookup list of form types, with no ordering.
    ''' </summary>
    Public Function GetTipoFormato() As DataTable
        Return Tabla("SELECT * FROM TipoFormato")
    End Function

    ''' <summary>
    ''' Returns the lookup list of languages, with no ordering.
    ''' </summary>
    Public Function GetIdioma() As DataTable
        Return Tabla("SELECT * FROM Idioma")
    End Function

    ''' <summary>
    ''' Deletes the section with its question links and its simple and conditional skips in one
    ''' statement. The Pregunta rows remain, since only SeccionPregunta links are removed.
    ''' </summary>
    Public Function EliminarSeccion(codFormato As String, codSeccion As String) As Integer
        Return Ejecutar("WITH a AS (DELETE FROM SeccionPregunta WHERE IdFormato = $1 AND IdSeccion = $2), b AS (DELETE FROM SaltoSimple WHERE IdFormato = $1 AND IdSeccion = $2), " &
            "c AS (DELETE FROM SaltoCondicional WHERE IdFormato = $1 AND IdSeccion = $2), d AS (DELETE FROM SaltoCondicionalPregunta WHERE IdFormato = $1 AND IdSeccion = $2) DELETE FROM Seccion WHERE IdFormato = $1 AND IdSeccion = $2", codFormato, codSeccion)
    End Function

    ''' <summary>
    ''' Sets Orden only on this section. Other sections keep theirs, so two sections can end up with
    ''' the same Orden.
    ''' </summary>
    Public Function EditarSeccion(codFormato As String, codSeccion As String, Descripcion As String, Comentario As String, Orden As Integer) As Integer
        Return Ejecutar("UPDATE Seccion SET Descripcion = $3, Comentario = $4, Orden = $5 WHERE IdFormato = $1 AND IdSeccion = $2", codFormato, codSeccion, Descripcion, Comentario, Orden)
    End Function

    ''' <summary>
    ''' The new section's IdSeccion comes from the table, and the caller supplies Orden.
    ''' </summary>
    Public Function InsertarSeccion(IdFormato As String, Descripcion As String, Comentario As String, Orden As Integer) As Integer
        Return Ejecutar("INSERT INTO Seccion (IdFormato, Descripcion, Comentario, Orden) VALUES ($1, $2, $3, $4)", IdFormato, Descripcion, Comentario, Orden)
    End Function

    ''' <summary>
    ''' Returns the form's sections in Orden order, the order CopiarSeccion and the question lists
    ''' build on.
    ''' </summary>
    Public Function GetSeccionPorFormato(codFormato As String) As DataTable
        Return Tabla("SELECT * FROM Seccion WHERE IdFormato = $1 ORDER BY Orden", codFormato)
    End Function

    ''' <summary>
    ''' Returns one row, or an empty table.
    ''' </summary>
    Public Function GetSeccionUnica(codFormato As String, codSeccion As String) As DataTable
        Return Tabla("SELECT * FROM Seccion WHERE IdFormato = $1 AND IdSeccion = $2", codFormato, codSeccion)
    End Function

    ''' <summary>
    ''' Runs all deletes in one statement and reports the outcome as text. f returns one row per
    ''' Formato deleted, so count(*) = 0 gives 'No existe el formato' and anything else gives
    ''' 'Formato eliminado'. The child deletes run either way, because DELETEs in WITH always
    ''' execute.
    ''' </summary>
    Public Function EliminarFormato(IdFormato As String) As DataTable
        Return Tabla("WITH a AS (DELETE FROM SeccionPregunta WHERE IdFormato = $1), b AS (DELETE FROM Seccion WHERE IdFormato = $1), c AS (DELETE FROM Pregunta WHERE IdFormato = $1), " &
            "d AS (DELETE FROM SaltoSimple WHERE IdFormato = $1), e AS (DELETE FROM SaltoCondicional WHERE IdFormato = $1), g AS (DELETE FROM SaltoCondicionalPregunta WHERE IdFormato = $1), " &
            "h AS (DELETE FROM RutaFormato WHERE IdFormato = $1), f AS (DELETE FROM Formato WHERE IdFormato = $1 RETURNING 1) SELECT CASE count(*) WHEN 0 THEN 'No existe el formato' ELSE 'Formato eliminado' END AS Respuesta FROM f", IdFormato)
    End Function

    ''' <summary>
    ''' Returns every form of the project, whatever its Estado or Test value, unlike GetFormatos2.
    ''' </summary>
    Public Function GetFormatos(CodigoProyecto As Integer) As DataTable
        Return Tabla("SELECT * FROM Formato WHERE CodigoProyecto = $1 ORDER BY Nemotecnico", CodigoProyecto)
    End Function

    ''' <summary>
    ''' Returns the CRF status texts of one visit, one per form that has a text.
    ''' </summary>
    Public Function GetTextoEstadoCRF(CodigoProyecto As Integer, CodigoGrupoVisita As Integer, CodigoVisita As Integer) As DataTable
        Return Tabla("SELECT * FROM TextoEstadoCRF WHERE CodigoProyecto = $1 AND CodigoGrupoVisita = $2 AND CodigoVisita = $3", CodigoProyecto, CodigoGrupoVisita, CodigoVisita)
    End Function

    ''' <summary>
    ''' Upsert on the four-part key: the first call inserts the text, and later calls for the same
    ''' visit and form replace it with the latest Texto.
    ''' </summary>
    Public Function InsertarTextoEstadoCRF(CodigoProyecto As Integer, CodigoGrupoVisita As Integer, CodigoVisita As Integer, IdFormato As String, Texto As String) As Integer
        Return Ejecutar("INSERT INTO TextoEstadoCRF VALUES ($1, $2, $3, $4, $5) ON CONFLICT (CodigoProyecto, CodigoGrupoVisita, CodigoVisita, IdFormato) DO UPDATE SET Texto = $5", CodigoProyecto, CodigoGrupoVisita, CodigoVisita, IdFormato, Texto)
    End Function

    ''' <summary>
    ''' Removes one route; all six key values must match.
    ''' </summary>
    Public Function EliminarRutaFormato(CodigoProyecto As Integer, CodigoGrupoVisita As Integer, CodigoVisita As Integer, CodigoLocal As Integer, CodigoTipoServicio As Integer, IdFormato As String) As Integer
        Return Ejecutar("DELETE FROM RutaFormato WHERE CodigoProyecto = $1 AND CodigoGrupoVisita = $2 AND CodigoVisita = $3 AND CodigoLocal = $4 AND CodigoTipoServicio = $5 AND IdFormato = $6", CodigoProyecto, CodigoGrupoVisita, CodigoVisita, CodigoLocal, CodigoTipoServicio, IdFormato)
    End Function

    ''' <summary>
    ''' Positional insert of seven values in RutaFormato's column order, ending with the user who
    ''' creates the route.
    ''' </summary>
    Public Function InsertarRutaFormato(CodigoProyecto As Integer, CodigoGrupoVisita As Integer, CodigoVisita As Integer, CodigoLocal As Integer, CodigoTipoServicio As Integer, IdFormato As String, CodigoUsuario As String) As Integer
        Return Ejecutar("INSERT INTO RutaFormato VALUES ($1, $2, $3, $4, $5, $6, $7)", CodigoProyecto, CodigoGrupoVisita, CodigoVisita, CodigoLocal, CodigoTipoServicio, IdFormato, CodigoUsuario)
    End Function

    ''' <summary>
    ''' Complement of GetRutaFormato within the project: lists the project's forms not yet routed to
    ''' this visit, site and service type.
    ''' </summary>
    Public Function GetRutaFormatoExc(CodigoProyecto As Integer, CodigoGrupoVisita As Integer, CodigoVisita As Integer, CodigoLocal As Integer, CodigoTipoServicio As Integer) As DataTable
        Return Tabla("SELECT * FROM Formato WHERE CodigoProyecto = $1 AND IdFormato NOT IN (SELECT IdFormato FROM RutaFormato WHERE CodigoProyecto = $1 AND CodigoGrupoVisita = $2 AND CodigoVisita = $3 AND CodigoLocal = $4 AND CodigoTipoServicio = $5) ORDER BY Nemotecnico", CodigoProyecto, CodigoGrupoVisita, CodigoVisita, CodigoLocal, CodigoTipoServicio)
    End Function

    ''' <summary>
    ''' Returns the forms routed to this visit, site and service type. The project filter sits
    ''' inside the subquery.
    ''' </summary>
    Public Function GetRutaFormato(CodigoProyecto As Integer, CodigoGrupoVisita As Integer, CodigoVisita As Integer, CodigoLocal As Integer, CodigoTipoServicio As Integer) As DataTable
        Return Tabla("SELECT * FROM Formato WHERE IdFormato IN (SELECT IdFormato FROM RutaFormato WHERE CodigoProyecto = $1 AND CodigoGrupoVisita = $2 AND CodigoVisita = $3 AND CodigoLocal = $4 AND CodigoTipoServicio = $5) ORDER BY Nemotecnico", CodigoProyecto, CodigoGrupoVisita, CodigoVisita, CodigoLocal, CodigoTipoServicio)
    End Function

End Class
