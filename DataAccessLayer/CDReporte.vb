''' <summary>
''' Report queries over forms, questions and saved answers.
''' </summary>
Public Class CDReporte

    ' The form's questions with their answer type, in section order then question order, less one.
    Private Const Preguntas As String = "SELECT p.IdPregunta, p.Nemotecnico, p.Glosa, p.IdNemoRespuesta FROM PreguntaNumerada n JOIN Pregunta p USING (IdPregunta) WHERE n.IdFormato = $1 AND p.IdPregunta <> $2 ORDER BY NroPregunta"

    Public Function GetListaPreguntas(IdFormato As Guid) As DataTable
        Return Tabla(Preguntas, IdFormato, Guid.Empty)
    End Function

    Public Function GetFormatosDemografico(CodigoProyecto As Integer, IdIdioma As String) As DataTable
        Return Tabla("SELECT * FROM Formato WHERE CodigoProyecto = $1 AND IdIdioma = $2 AND IdTipoDeFormato = 'DEM' ORDER BY Nemotecnico", CodigoProyecto, IdIdioma)
    End Function

    Public Function GetOpcionesPregunta(IdFormato As Guid, IdPregunta As Guid, Tipo As String) As DataTable
        ' A list answer keeps its options in its labels, one per value with the text of its first
        ' control, any other in its option list.
        Return Tabla("SELECT c.IdValor::text AS Valor, (array_agg(c.Descripcion ORDER BY c.Orden, c.IdControl))[1] AS Descripcion FROM Etiqueta e JOIN EtiquetaControl c USING (IdEtiqueta) WHERE e.IdPregunta = $2 AND $3::text IN ('LR', 'OM', 'LRH', 'OMH') GROUP BY c.IdValor " &
            "UNION ALL SELECT i.IdParam, i.Descripcion FROM Pregunta p JOIN Formato f USING (IdFormato) JOIN ComboItem i ON i.IdCombo = p.IdCombo AND i.IdIdioma = f.IdIdioma " &
            "WHERE p.IdFormato = $1 AND p.IdPregunta = $2 AND $3::text NOT IN ('LR', 'OM', 'LRH', 'OMH') ORDER BY 1", IdFormato, IdPregunta, Tipo)
    End Function

    Public Function GetDatosRespuesta(IdPregunta As String) As DataTable
        Return Tabla("SELECT c.PTID, r.* FROM RespuestaPregunta r JOIN Cabecera c USING (IdCabecera) WHERE r.IdPregunta = $1 ORDER BY c.PTID", IdPregunta)
    End Function

    Public Function GetListaExcluyePregunta(IdFormato As Guid, IdPregunta As Guid) As DataTable
        Return Tabla(Preguntas, IdFormato, IdPregunta)
    End Function

    Public Function GetCrucePreguntas(IdFormato As String, IdPregunta As String, IdPreguntaCol As String) As DataTable
        ' A record that answered only one of the two questions counts with the other side NULL.
        Return Tabla("SELECT f.Respuesta AS Fila, c.Respuesta AS Columna, count(*) AS Cantidad FROM (SELECT * FROM RespuestaPregunta WHERE IdFormato = $1 AND IdPregunta = $2) f " &
            "FULL JOIN (SELECT * FROM RespuestaPregunta WHERE IdFormato = $1 AND IdPregunta = $3) c USING (IdCabecera) GROUP BY 1, 2 ORDER BY 1, 2", IdFormato, IdPregunta, IdPreguntaCol)
    End Function

    Public Function GetFormatosTotal(idFormato As Guid) As DataTable
        Return Tabla("SELECT count(*) AS Total FROM Cabecera WHERE IdFormato = $1", idFormato)
    End Function

End Class
