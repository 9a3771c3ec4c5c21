''' <summary>
''' Questions and their place in the sections of a form.
''' </summary>
Public Class CDPregunta

    ''' <summary>
    ''' Reads the IdValor saved for any question whose IdNemoRespuesta is 'GENERO', across every
    ''' header of this PTID in the project. It returns one row per saved value, so several headers
    ''' give several rows, and a PTID with none gives an empty table.
    ''' </summary>
    Public Function GetGenero(PTID As String, CodigoProyecto As Integer) As DataTable
        Return Tabla("SELECT v.IdValor AS Genero FROM Cabecera c JOIN DetalleValor v USING (IdCabecera) JOIN Pregunta p USING (IdPregunta) WHERE c.PTID = $1 AND c.CodigoProyecto = $2 AND p.IdNemoRespuesta = 'GENERO'", PTID, CodigoProyecto)
    End Function

    ''' <summary>
    ''' Returns every numbered question of the form with its section and Orden taken from
    ''' PreguntaNumerada, ordered by NroPregunta across sections.
    ''' </summary>
    Public Function GetTodasPreguntasxFormato(IdFormato As Guid) As DataTable
        Return Tabla("SELECT p.*, n.IdSeccion, n.Orden FROM PreguntaNumerada n JOIN Pregunta p USING (IdPregunta) WHERE n.IdFormato = $1 ORDER BY NroPregunta", IdFormato)
    End Function

    ''' <summary>
    ''' Returns exactly the same rows as GetTodasPreguntasxFormato.
    ''' </summary>
    Public Function GetTodasPreguntasPorFormato(IdFormato As Guid) As DataTable
        Return GetTodasPreguntasxFormato(IdFormato)
    End Function

    ''' <summary>
    ''' The copy belongs to the destination form, with $4 as its Usuario. It is placed last in the
    ''' destination section at max(Orden) + 1, so an empty section gives 1. Labels are read from the
    ''' source question $1. The returned count comes from p: 1 when the source question exists, and
    ''' 0 when it does not, in which case nothing is inserted.
    ''' </summary>
    Public Function CopiarPregunta(IdPregunta As String, IdFormatoDestino As String, IdSeccionDestino As String, IdUsuario As String) As Integer
        ' New label ids are drawn first (e.n) so that the controls follow their label.
        Return Ejecutar("WITH p AS (INSERT INTO Pregunta (IdFormato, Nemotecnico, Glosa, Instrucciones, Obligatorio, IdNemoRespuesta, NumCol, Longitud, Decimales, RutaImagen, Usuario, Condicional, Personalizado, Minimo, Maximo, Steps, Escala, IdCombo) " &
            "SELECT $2, Nemotecnico, Glosa, Instrucciones, Obligatorio, IdNemoRespuesta, NumCol, Longitud, Decimales, RutaImagen, $4, Condicional, Personalizado, Minimo, Maximo, Steps, Escala, IdCombo FROM Pregunta WHERE IdPregunta = $1 RETURNING IdPregunta), " &
            "s AS (INSERT INTO SeccionPregunta SELECT $2, $3, IdPregunta, (SELECT coalesce(max(Orden), 0) + 1 FROM SeccionPregunta WHERE IdFormato = $2 AND IdSeccion = $3) FROM p), " &
            "e AS (SELECT *, nextval(pg_get_serial_sequence('etiqueta', 'idetiqueta')) n FROM Etiqueta WHERE IdPregunta = $1), i AS (INSERT INTO Etiqueta SELECT n, p.IdPregunta, Descripcion FROM e, p), " &
            "k AS (INSERT INTO EtiquetaControl (IdEtiqueta, IdValor, Descripcion, Orden) SELECT n, IdValor, c.Descripcion, Orden FROM e JOIN EtiquetaControl c USING (IdEtiqueta)) SELECT count(*) FROM p",
            IdPregunta, IdFormatoDestino, IdSeccionDestino, IdUsuario)
    End Function

    ''' <summary>
    ''' Returns one row, or an empty table.
    ''' </summary>
    Public Function GetPregunta(IdPregunta As String) As DataTable
        Return Tabla("SELECT * FROM Pregunta WHERE IdPregunta = $1", IdPregunta)
    End Function

    ''' <summary>
    ''' OpcRpta is written to IdNemoRespuesta. IdFormato and RutaImagen are not in the SET list and
    ''' keep their values.
    ''' </summary>
    Public Function EditarPregunta(IdPregunta As String, Nemotecnico As String, Glosa As String, Instrucciones As String, Obligatorio As Integer, OpcRpta As String, Longitud As String, Decimales As String, Condicional As String, Usuario As String, Personalizado As Integer, NumCol As Integer, Minimo As String, Maximo As String, Steps As String, Escala As String, IdCombo As Integer?) As Integer
        Return Ejecutar("UPDATE Pregunta SET Nemotecnico = $2, Glosa = $3, Instrucciones = $4, Obligatorio = $5, IdNemoRespuesta = $6, Longitud = $7, Decimales = $8, Condicional = $9, Usuario = $10, Personalizado = $11, NumCol = $12, Minimo = $13, Maximo = $14, Steps = $15, Escala = $16, IdCombo = $17 WHERE IdPregunta = $1",
            IdPregunta, Nemotecnico, Glosa, Instrucciones, Obligatorio, OpcRpta, Longitud, Decimales, Condicional, Usuario, Personalizado, NumCol, Minimo, Maximo, Steps, Escala, IdCombo)
    End Function

    ''' <summary>
    ''' $2 is skipped in the Pregunta values because IdSeccion only goes into SeccionPregunta. The
    ''' max is read from the snapshot before the insert: if Orden 1 to 4 are taken, the question
    ''' gets 5.
    ''' </summary>
    Public Function InsertarPregunta(IdFormato As String, IdSeccion As String, Nemotecnico As String, Glosa As String, Instrucciones As String, Obligatorio As Integer, OpcRpta As String, NumCol As Integer, Longitud As String, Decimales As String, RutaImagen As String, Usuario As String, Condicional As String, Personalizado As Integer, Minimo As String, Maximo As String, Steps As String, Escala As String, IdCombo As Integer) As Integer
        ' The new question is placed last in its section.
        Return Ejecutar("WITH p AS (INSERT INTO Pregunta (IdFormato, Nemotecnico, Glosa, Instrucciones, Obligatorio, IdNemoRespuesta, NumCol, Longitud, Decimales, RutaImagen, Usuario, Condicional, Personalizado, Minimo, Maximo, Steps, Escala, IdCombo) " &
            "VALUES ($1, $3, $4, $5, $6, $7, $8, $9, $10, $11, $12, $13, $14, $15, $16, $17, $18, $19) RETURNING IdPregunta) " &
            "INSERT INTO SeccionPregunta SELECT $1, $2, IdPregunta, (SELECT coalesce(max(Orden), 0) + 1 FROM SeccionPregunta WHERE IdFormato = $1 AND IdSeccion = $2) FROM p",
            IdFormato, IdSeccion, Nemotecnico, Glosa, Instrucciones, Obligatorio, OpcRpta, NumCol, Longitud, Decimales, RutaImagen, Usuario, Condicional, Personalizado, Minimo, Maximo, Steps, Escala, IdCombo)
    End Function

    ''' <summary>
    ''' Rows(0) throws an IndexOutOfRangeException when no form has this id, so callers must pass an
    ''' existing IdFormato.
    ''' </summary>
    Public Function ObtenerNemotecnico(IdFormato As String) As String
        Return Tabla("SELECT Nemotecnico FROM Formato WHERE IdFormato = $1", IdFormato).Rows(0)(0).ToString
    End Function

    Public Function GetOpcionRespuesta() As DataTable
        Return Tabla("SELECT * FROM OpcionRespuesta")
    End Function

    ''' <summary>
    ''' Does a case-insensitive substring match on Nemotecnico or Glosa within the project's forms.
    ''' The ::text cast types the parameter for the || concatenation. An empty nombre becomes '%%',
    ''' which matches every non-null value.
    ''' </summary>
    Public Function GetPreguntas(nombre As String, CodigoProyecto As Integer) As DataTable
        Return Tabla("SELECT p.* FROM Pregunta p JOIN Formato f USING (IdFormato) WHERE f.CodigoProyecto = $2 AND (p.Nemotecnico ILIKE '%' || $1::text || '%' OR p.Glosa ILIKE '%' || $1::text || '%')", nombre, CodigoProyecto)
    End Function

    ''' <summary>
    ''' Changes the Orden of one link only; no other question in the section is renumbered.
    ''' </summary>
    Public Function EditarPreguntaSeccion(idFormato As String, idSeccion As String, idPregunta As String, Orden As Integer) As Integer
        Return Ejecutar("UPDATE SeccionPregunta SET Orden = $4 WHERE IdFormato = $1 AND IdSeccion = $2 AND IdPregunta = $3", idFormato, idSeccion, idPregunta, Orden)
    End Function

    ''' <summary>
    ''' Unlinks the question from the section; its Pregunta row and labels stay.
    ''' </summary>
    Public Function EliminarPreguntaSeccion(idFormato As String, idSeccion As String, idPregunta As String) As Integer
        Return Ejecutar("DELETE FROM SeccionPregunta WHERE IdFormato = $1 AND IdSeccion = $2 AND IdPregunta = $3", idFormato, idSeccion, idPregunta)
    End Function

    ''' <summary>
    ''' Returns the section's questions in SeccionPregunta.Orden order, with the link's IdSeccion
    ''' and Orden appended.
    ''' </summary>
    Public Function GetPreguntasPorSeccion(IdFormato As String, IdSeccion As String) As DataTable
        Return Tabla("SELECT p.*, sp.IdSeccion, sp.Orden FROM SeccionPregunta sp JOIN Pregunta p USING (IdPregunta) WHERE sp.IdFormato = $1 AND sp.IdSeccion = $2 ORDER BY sp.Orden", IdFormato, IdSeccion)
    End Function

    ''' <summary>
    ''' Converts the Guids to text and returns the same rows as GetPreguntasPorSeccion.
    ''' </summary>
    Public Function GetPreguntasPorSeccionAdmin(IdFormato As Guid, IdSeccion As Guid) As DataTable
        Return GetPreguntasPorSeccion(IdFormato.ToString, IdSeccion.ToString)
    End Function

End Class
