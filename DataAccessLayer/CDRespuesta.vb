''' <summary>
''' Saved answers, validation rules, quality messages and look-up lists.
''' </summary>
Public Class CDRespuesta

    ''' <summary>
    ''' Removes every per-control value row of one record, across all its forms, sections and
    ''' questions. No row is returned, so Ejecutar answers the number deleted, which is 0 when
    ''' nothing was saved. The Cabecera row itself stays.
    ''' </summary>
    Public Function EliminarDetalleValor(IdCabecera As Integer) As Integer
        Return Ejecutar("DELETE FROM DetalleValor WHERE IdCabecera = $1", IdCabecera)
    End Function

    ''' <summary>
    ''' Removes the list answers (Detalle) of one record; the per-control values go through
    ''' EliminarDetalleValor, so clearing a record fully takes both calls. Answers the number of
    ''' rows deleted.
    ''' </summary>
    Public Function EliminarDetalle(IdCabecera As Integer) As Integer
        Return Ejecutar("DELETE FROM Detalle WHERE IdCabecera = $1", IdCabecera)
    End Function

    ''' <summary>
    ''' Finds the rule by form, control and error type and rewrites only its other three fields.
    ''' Answers rows affected, so 0 means no rule had that key; InsertarValidacionF is what creates
    ''' one.
    ''' </summary>
    Public Function EditarValidacionF(IdFormato As String, Control As String, TipoError As Integer, TipoValidacion As Integer, Expresion As String, Mensaje As String) As Integer
        Return Ejecutar("UPDATE ValidacionF SET TipoValidacion = $4, Expresion = $5, Mensaje = $6 WHERE IdFormato = $1 AND Control = $2 AND TipoError = $3", IdFormato, Control, TipoError, TipoValidacion, Expresion, Mensaje)
    End Function

    ''' <summary>
    ''' The CTE deletes the rule's control references and the outer statement its answer references,
    ''' all in one statement, so neither set is left behind alone. The count Ejecutar answers is the
    ''' ValidacionFRespuesta rows only, since the outer statement's count is the one reported. The
    ''' ValidacionF row itself is kept.
    ''' </summary>
    Public Function EliminarValidacionRespuesta(IdFormato As String, Control As String, TipoError As Integer) As Integer
        Return Ejecutar("WITH c AS (DELETE FROM ValidacionFControl WHERE IdFormato = $1 AND Control = $2 AND TipoError = $3) DELETE FROM ValidacionFRespuesta WHERE IdFormato = $1 AND Control = $2 AND TipoError = $3", IdFormato, Control, TipoError)
    End Function

    ''' <summary>
    ''' The values bind by position to the table's columns in their declared order. Answers 1 for
    ''' the inserted row.
    ''' </summary>
    Public Function InsertarValidacionFControl(IdFormato As String, Control As String, TipoError As Integer, ControlExpr As String) As Integer
        Return Ejecutar("INSERT INTO ValidacionFControl VALUES ($1, $2, $3, $4)", IdFormato, Control, TipoError, ControlExpr)
    End Function

    ''' <summary>
    ''' The two Nothing values reach the server as NULL, and a NULL Valor is what makes
    ''' GetValidacionFRespuesta read this row and GetValidacionFRespuestaValor skip it.
    ''' </summary>
    Public Function InsertarValidacionFRespuesta(IdFormato As String, Control As String, TipoError As Integer, ControlExpr As String, IdFormatoRespuesta As String, IdSeccion As String, IdPregunta As String, GrupoVisita As Object, NumeroVisita As Object) As Integer
        ' A plain answer reference: no Valor, no IdControl.
        Return InsertarValidacionFRespuestaValor(IdFormato, Control, TipoError, ControlExpr, IdFormatoRespuesta, IdSeccion, IdPregunta, Nothing, Nothing, GrupoVisita, NumeroVisita)
    End Function

    ''' <summary>
    ''' Valor decides which reader sees the row: Nothing sends it to GetValidacionFRespuesta, and
    ''' any string, even empty, sends it to GetValidacionFRespuestaValor. A NULL GrupoVisita or
    ''' NumeroVisita lets a reference match any visit in those readers.
    ''' </summary>
    Public Function InsertarValidacionFRespuestaValor(IdFormato As String, Control As String, TipoError As Integer, ControlExpr As String, IdFormatoRespuesta As String, IdSeccion As String, IdPregunta As String, Valor As String, IdControl As Object, GrupoVisita As Object, NumeroVisita As Object) As Integer
        Return Ejecutar("INSERT INTO ValidacionFRespuesta VALUES ($1, $2, $3, $4, $5, $6, $7, $8, $9, $10, $11)", IdFormato, Control, TipoError, ControlExpr, IdFormatoRespuesta, IdSeccion, IdPregunta, Valor, IdControl, GrupoVisita, NumeroVisita)
    End Function

    ''' <summary>
    ''' Returns the references of one rule that point at one target expression, both plain and
    ''' valued ones, with no saved answers joined.
    ''' </summary>
    Public Function GetValidacionRespuestaEdit(IdFormato As String, Control As String, Tipo As Integer, ControlDestino As String) As DataTable
        Return Tabla("SELECT * FROM ValidacionFRespuesta WHERE IdFormato = $1 AND Control = $2 AND TipoError = $3 AND ControlExpr = $4", IdFormato, Control, Tipo, ControlDestino)
    End Function

    ''' <summary>
    ''' Returns an empty table when the form has no question at that number.
    ''' </summary>
    Public Function GetSeccionNroPregunta(IdFormato As String, NroPregunta As Integer) As DataTable
        Return Tabla("SELECT * FROM PreguntaNumerada WHERE IdFormato = $1 AND NroPregunta = $2", IdFormato, NroPregunta)
    End Function

    ''' <summary>
    ''' Positional insert of a new rule; EditarValidacionF later changes it by the same form,
    ''' control and error-type key.
    ''' </summary>
    Public Function InsertarValidacionF(IdFormato As String, Control As String, TipoError As Integer, TipoValidacion As Integer, Expresion As String, Mensaje As String) As Integer
        Return Ejecutar("INSERT INTO ValidacionF VALUES ($1, $2, $3, $4, $5, $6)", IdFormato, Control, TipoError, TipoValidacion, Expresion, Mensaje)
    End Function

    ''' <summary>
    ''' As an example, a Control whose embedded id is written with underscores, such as ab_cd,
    ''' becomes ab-cd and matches an id whose text is ab-cd. strpos only needs the id somewhere in
    ''' the control name. A rule whose control name holds ids from several of the section's
    ''' questions yields one row for each.
    ''' </summary>
    Public Function GetRespuestaValidacionF(IdFormato As String, IdSeccion As String) As DataTable
        ' A rule's Control is its question's control id, which holds the question's id.
        Return Tabla("SELECT v.*, sp.IdPregunta FROM ValidacionF v JOIN SeccionPregunta sp ON sp.IdFormato = v.IdFormato AND strpos(replace(v.Control, '_', '-'), sp.IdPregunta::text) > 0 WHERE v.IdFormato = $1 AND sp.IdSeccion = $2", IdFormato, IdSeccion)
    End Function

    ''' <summary>
    ''' Returns the QA messages of one answer of one record, in message-id order; the table is empty
    ''' when there are none.
    ''' </summary>
    Public Function GetMensajeRespuestaQA(IdCabecera As Integer, IdFormato As String, IdSeccion As String, IdPregunta As String) As DataTable
        Return Tabla("SELECT * FROM MensajeQA WHERE IdCabecera = $1 AND IdFormato = $2 AND IdSeccion = $3 AND IdPregunta = $4 ORDER BY IdMensaje", IdCabecera, IdFormato, IdSeccion, IdPregunta)
    End Function

    ''' <summary>
    ''' Does the same as GetMensajeRespuestaQA, but reads the QC messages.
    ''' </summary>
    Public Function GetMensajeQC(IdCabecera As Integer, IdFormato As String, IdSeccion As String, IdPregunta As String) As DataTable
        Return Tabla("SELECT * FROM MensajeQC WHERE IdCabecera = $1 AND IdFormato = $2 AND IdSeccion = $3 AND IdPregunta = $4 ORDER BY IdMensaje", IdCabecera, IdFormato, IdSeccion, IdPregunta)
    End Function

    ''' <summary>
    ''' Returns every record of one participant's form at one visit, lowest IdCabecera first. An
    ''' empty table means that visit has not been recorded.
    ''' </summary>
    Public Function GetLogFormatoVisita(IdFormato As String, PTID As String, CodigoProyecto As Integer, CodigoGrupoVisita As Integer, CodigoVisita As Integer) As DataTable
        Return Tabla("SELECT * FROM Cabecera WHERE IdFormato = $1 AND PTID = $2 AND CodigoProyecto = $3 AND CodigoGrupoVisita = $4 AND CodigoVisita = $5 ORDER BY IdCabecera", IdFormato, PTID, CodigoProyecto, CodigoGrupoVisita, CodigoVisita)
    End Function

    ''' <summary>
    ''' RETURNING makes Ejecutar answer the new IdCabecera rather than a row count. FechaVisita is
    ''' parsed day first, so a month-first string has its day and month swapped, or fails when its
    ''' second field is over 12. logStatus and Estado are set only here.
    ''' </summary>
    Public Function InsertarCabecera(PTID As String, FechaVisita As String, CodigoGrupoVisita As Integer, CodigoVisita As Integer, Nombres As String, IdFormato As String, CodigoLocal As Integer, CodigoProyecto As Integer, CodigoUsuario As String, logStatus As Integer, Estado As Integer) As Integer
        Return Ejecutar("INSERT INTO Cabecera (PTID, FechaVisita, CodigoGrupoVisita, CodigoVisita, Nombres, IdFormato, CodigoLocal, CodigoProyecto, CodigoUsuario, logStatus, Estado) VALUES ($1, to_date($2, 'DD/MM/YYYY'), $3, $4, $5, $6, $7, $8, $9, $10, $11) RETURNING IdCabecera", PTID, FechaVisita, CodigoGrupoVisita, CodigoVisita, Nombres, IdFormato, CodigoLocal, CodigoProyecto, CodigoUsuario, logStatus, Estado)
    End Function

    ''' <summary>
    ''' One row per answered question, holding its whole answer as one list string. Values go in by
    ''' position.
    ''' </summary>
    Public Function InsertarDetalle(IdCabecera As Integer, IdFormato As String, IdSeccion As String, IdPregunta As String, ListaValores As String) As Integer
        Return Ejecutar("INSERT INTO Detalle VALUES ($1, $2, $3, $4, $5)", IdCabecera, IdFormato, IdSeccion, IdPregunta, ListaValores)
    End Function

    ''' <summary>
    ''' Adds one row per chosen value and control of an answer. ActualizarDetalleValor finds the row
    ''' by these same six key values to set its Valor.
    ''' </summary>
    Public Function InsertarDetalleValor(IdCabecera As Integer, IdFormato As String, IdSeccion As String, IdPregunta As String, IdValor As String, IdControl As String) As Integer
        Return Ejecutar("INSERT INTO DetalleValor VALUES ($1, $2, $3, $4, $5, $6)", IdCabecera, IdFormato, IdSeccion, IdPregunta, IdValor, IdControl)
    End Function

    ''' <summary>
    ''' Answers rows affected: 0 when no row was first made with InsertarDetalleValor for these
    ''' keys, in which case the value is not stored.
    ''' </summary>
    Public Function ActualizarDetalleValor(IdCabecera As Integer, IdFormato As String, IdSeccion As String, IdPregunta As String, IdValor As String, IdControl As Integer, Valor As String) As Integer
        Return Ejecutar("UPDATE DetalleValor SET Valor = $7 WHERE IdCabecera = $1 AND IdFormato = $2 AND IdSeccion = $3 AND IdPregunta = $4 AND IdValor = $5 AND IdControl = $6", IdCabecera, IdFormato, IdSeccion, IdPregunta, IdValor, IdControl, Valor)
    End Function

    ''' <summary>
    ''' Rewrites every header field given here, all but logStatus and Estado, which this never
    ''' changes. The date uses the same day-first format as InsertarCabecera. Answers 0 for an
    ''' unknown IdCabecera.
    ''' </summary>
    Public Function ActualizarCabecera(IdCabecera As Integer, PTID As String, FechaVisita As String, CodigoGrupoVisita As Integer, CodigoVisita As Integer, Nombres As String, IdFormato As String, CodigoLocal As Integer, CodigoProyecto As Integer, CodigoUsuario As String) As Integer
        Return Ejecutar("UPDATE Cabecera SET PTID = $2, FechaVisita = to_date($3, 'DD/MM/YYYY'), CodigoGrupoVisita = $4, CodigoVisita = $5, Nombres = $6, IdFormato = $7, CodigoLocal = $8, CodigoProyecto = $9, CodigoUsuario = $10 WHERE IdCabecera = $1", IdCabecera, PTID, FechaVisita, CodigoGrupoVisita, CodigoVisita, Nombres, IdFormato, CodigoLocal, CodigoProyecto, CodigoUsuario)
    End Function

    ''' <summary>
    ''' A non-empty table means the PTID is already used in that project and local. Form and visit
    ''' are not filtered, so each visit's record is returned.
    ''' </summary>
    Public Function GetDuplicadoPTID(Ptid As String, CodigoProyecto As Integer, CodigoLocal As Integer) As DataTable
        Return Tabla("SELECT * FROM Cabecera WHERE PTID = $1 AND CodigoProyecto = $2 AND CodigoLocal = $3", Ptid, CodigoProyecto, CodigoLocal)
    End Function

    ''' <summary>
    ''' Returns the control references of one rule.
    ''' </summary>
    Public Function GetValidacionFControl(IdFormato As String, Control As String, TipoError As Integer) As DataTable
        Return Tabla("SELECT * FROM ValidacionFControl WHERE IdFormato = $1 AND Control = $2 AND TipoError = $3", IdFormato, Control, TipoError)
    End Function

    ''' <summary>
    ''' The filter on Valor keeps only valued references. The LEFT JOIN keeps each one even when
    ''' nothing was saved, with Respuesta NULL. Records are narrowed to the participant and project
    ''' inside the parenthesised join. A reference that matches saved values in several visits
    ''' returns one row per match.
    ''' </summary>
    Public Function GetValidacionFRespuestaValor(IdFormato As String, Control As String, TipoError As Integer, PTID As String, CodigoProyecto As Integer) As DataTable
        ' A valued reference reads the saved value of its value id and control; an empty Valor, the control's.
        Return Tabla("SELECT r.*, d.Valor AS Respuesta FROM ValidacionFRespuesta r LEFT JOIN (DetalleValor d JOIN Cabecera c ON c.IdCabecera = d.IdCabecera AND c.PTID = $4 AND c.CodigoProyecto = $5) ON d.IdFormato = r.IdFormatoRespuesta AND d.IdSeccion = r.IdSeccion AND d.IdPregunta = r.IdPregunta AND c.CodigoGrupoVisita = coalesce(r.GrupoVisita, c.CodigoGrupoVisita) AND c.CodigoVisita = coalesce(r.NumeroVisita, c.CodigoVisita) AND d.IdControl = r.IdControl AND (r.Valor = '' OR d.IdValor = r.Valor) WHERE r.IdFormato = $1 AND r.Control = $2 AND r.TipoError = $3 AND r.Valor IS NOT NULL", IdFormato, Control, TipoError, PTID, CodigoProyecto)
    End Function

    ''' <summary>
    ''' Plain references (Valor NULL) read the whole list answer from Detalle. There is no control
    ''' or value condition here, and the visit matching works as in GetValidacionFRespuestaValor.
    ''' </summary>
    Public Function GetValidacionFRespuesta(IdFormato As String, Control As String, TipoError As Integer, PTID As String, CodigoProyecto As Integer) As DataTable
        Return Tabla("SELECT r.*, d.ListaValores AS Respuesta FROM ValidacionFRespuesta r LEFT JOIN (Detalle d JOIN Cabecera c ON c.IdCabecera = d.IdCabecera AND c.PTID = $4 AND c.CodigoProyecto = $5) ON d.IdFormato = r.IdFormatoRespuesta AND d.IdSeccion = r.IdSeccion AND d.IdPregunta = r.IdPregunta AND c.CodigoGrupoVisita = coalesce(r.GrupoVisita, c.CodigoGrupoVisita) AND c.CodigoVisita = coalesce(r.NumeroVisita, c.CodigoVisita) WHERE r.IdFormato = $1 AND r.Control = $2 AND r.TipoError = $3 AND r.Valor IS NULL", IdFormato, Control, TipoError, PTID, CodigoProyecto)
    End Function

    ''' <summary>
    ''' Returns every rule of one error type for a form, in no set order.
    ''' </summary>
    Public Function GetValidacionF(IdFormato As String, TipoError As Integer) As DataTable
        Return Tabla("SELECT * FROM ValidacionF WHERE IdFormato = $1 AND TipoError = $2", IdFormato, TipoError)
    End Function

    ''' <summary>
    ''' Returns all actions in id order.
    ''' </summary>
    Public Function GetAccion() As DataTable
        Return Tabla("SELECT * FROM Accion ORDER BY IdAccion")
    End Function

    ''' <summary>
    ''' Returns only the active items (Estado 1) of one list in one language, in parameter order.
    ''' </summary>
    Public Function GetParametrosIdioma(codigo As Integer, IdIdioma As String) As DataTable
        Return Tabla("SELECT * FROM ComboItem WHERE IdCombo = $1 AND IdIdioma = $2 AND Estado = 1 ORDER BY IdParam", codigo, IdIdioma)
    End Function

    ''' <summary>
    ''' Returns the active items in every language, grouped by language and then by parameter.
    ''' </summary>
    Public Function GetParametros(codigo As Integer) As DataTable
        Return Tabla("SELECT * FROM ComboItem WHERE IdCombo = $1 AND Estado = 1 ORDER BY IdIdioma, IdParam", codigo)
    End Function

    ''' <summary>
    ''' Returns the districts of one province, sorted by name.
    ''' </summary>
    Public Function ListarDistritos(CodigoProvincia As String) As DataTable
        Return Tabla("SELECT * FROM Distrito WHERE CodigoProvincia = $1 ORDER BY Nombre", CodigoProvincia)
    End Function

    ''' <summary>
    ''' Does the same as ListarDistritos, with the province code fixed in the query.
    ''' </summary>
    Public Function ListarDistritosLimaExcCallao() As DataTable
        Return Tabla("SELECT * FROM Distrito WHERE CodigoProvincia = '1501' ORDER BY Nombre")
    End Function

    ''' <summary>
    ''' Returns all departments, sorted by name.
    ''' </summary>
    Public Function ListarDepartamentos() As DataTable
        Return Tabla("SELECT * FROM Departamento ORDER BY Nombre")
    End Function

    ''' <summary>
    ''' Returns the per-control values of one answer, ordered by control. The rows are made by
    ''' InsertarDetalleValor and filled by ActualizarDetalleValor.
    ''' </summary>
    Public Function GetRespuestaValor(IdCabecera As Integer, IdFormato As String, IdSeccion As String, IdPregunta As String) As DataTable
        Return Tabla("SELECT * FROM DetalleValor WHERE IdCabecera = $1 AND IdFormato = $2 AND IdSeccion = $3 AND IdPregunta = $4 ORDER BY IdControl", IdCabecera, IdFormato, IdSeccion, IdPregunta)
    End Function

    ''' <summary>
    ''' Returns the participants of a local and project whose Numero is not yet the PTID of any
    ''' record there, in number order.
    ''' </summary>
    Public Function GetListarIdsLibres(CodigoLocal As Integer, CodigoProyecto As Integer) As DataTable
        Return Tabla("SELECT * FROM Participante WHERE CodigoLocal = $1 AND CodigoProyecto = $2 AND Numero NOT IN (SELECT PTID FROM Cabecera WHERE CodigoLocal = $1 AND CodigoProyecto = $2) ORDER BY Numero", CodigoLocal, CodigoProyecto)
    End Function

    ''' <summary>
    ''' Returns the list answer of one question in one record; an empty table means it was not
    ''' answered.
    ''' </summary>
    Public Function GetRespuesta(IdCabecera As Integer, IdFormato As String, IdSeccion As String, IdPregunta As String) As DataTable
        Return Tabla("SELECT * FROM Detalle WHERE IdCabecera = $1 AND IdFormato = $2 AND IdSeccion = $3 AND IdPregunta = $4", IdCabecera, IdFormato, IdSeccion, IdPregunta)
    End Function

End Class
