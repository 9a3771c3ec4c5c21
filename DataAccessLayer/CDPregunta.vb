''' <summary>
''' Questions and their place in the sections of a form.
''' </summary>
Public Class CDPregunta

    Public Function GetGenero(PTID As String, CodigoProyecto As Integer) As DataTable
        Throw New NotImplementedException("issue 5")
    End Function

    Public Function GetTodasPreguntasxFormato(IdFormato As Guid) As DataTable
        Throw New NotImplementedException("issue 5")
    End Function

    Public Function GetTodasPreguntasPorFormato(IdFormato As Guid) As DataTable
        Throw New NotImplementedException("issue 5")
    End Function

    Public Function CopiarPregunta(IdPregunta As String, IdFormatoDestino As String, IdSeccionDestino As String, IdUsuario As String) As Integer
        Throw New NotImplementedException("issue 5")
    End Function

    Public Function GetPregunta(IdPregunta As String) As DataTable
        Return Tabla("SELECT * FROM Pregunta WHERE IdPregunta = $1", IdPregunta)
    End Function

    Public Function EditarPregunta(IdPregunta As String, Nemotecnico As String, Glosa As String, Instrucciones As String, Obligatorio As Integer, OpcRpta As String, Longitud As String, Decimales As String, Condicional As String, Usuario As String, Personalizado As Integer, NumCol As Integer, Minimo As String, Maximo As String, Steps As String, Escala As String, IdCombo As Integer?) As Integer
        Throw New NotImplementedException("issue 5")
    End Function

    Public Function InsertarPregunta(IdFormato As String, IdSeccion As String, Nemotecnico As String, Glosa As String, Instrucciones As String, Obligatorio As Integer, OpcRpta As String, NumCol As Integer, Longitud As String, Decimales As String, RutaImagen As String, Usuario As String, Condicional As String, Personalizado As Integer, Minimo As String, Maximo As String, Steps As String, Escala As String, IdCombo As Integer) As Integer
        ' The new question is placed last in its section.
        Return Ejecutar("WITH p AS (INSERT INTO Pregunta (IdFormato, Nemotecnico, Glosa, Instrucciones, Obligatorio, IdNemoRespuesta, NumCol, Longitud, Decimales, RutaImagen, Usuario, Condicional, Personalizado, Minimo, Maximo, Steps, Escala, IdCombo) " &
            "VALUES ($1, $3, $4, $5, $6, $7, $8, $9, $10, $11, $12, $13, $14, $15, $16, $17, $18, $19) RETURNING IdPregunta) " &
            "INSERT INTO SeccionPregunta SELECT $1, $2, IdPregunta, (SELECT coalesce(max(Orden), 0) + 1 FROM SeccionPregunta WHERE IdFormato = $1 AND IdSeccion = $2) FROM p",
            IdFormato, IdSeccion, Nemotecnico, Glosa, Instrucciones, Obligatorio, OpcRpta, NumCol, Longitud, Decimales, RutaImagen, Usuario, Condicional, Personalizado, Minimo, Maximo, Steps, Escala, IdCombo)
    End Function

    Public Function ObtenerNemotecnico(IdFormato As String) As String
        Throw New NotImplementedException("issue 5")
    End Function

    Public Function GetOpcionRespuesta() As DataTable
        Throw New NotImplementedException("issue 5")
    End Function

    Public Function GetPreguntas(nombre As String, CodigoProyecto As Integer) As DataTable
        Throw New NotImplementedException("issue 5")
    End Function

    Public Function EditarPreguntaSeccion(idFormato As String, idSeccion As String, idPregunta As String, Orden As Integer) As Integer
        Throw New NotImplementedException("issue 5")
    End Function

    Public Function EliminarPreguntaSeccion(idFormato As String, idSeccion As String, idPregunta As String) As Integer
        Throw New NotImplementedException("issue 5")
    End Function

    Public Function GetPreguntasPorSeccion(IdFormato As String, IdSeccion As String) As DataTable
        Throw New NotImplementedException("issue 5")
    End Function

    Public Function GetPreguntasPorSeccionAdmin(IdFormato As Guid, IdSeccion As Guid) As DataTable
        Throw New NotImplementedException("issue 5")
    End Function

End Class
