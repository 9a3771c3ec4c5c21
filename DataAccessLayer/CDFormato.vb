''' <summary>
''' Forms, sections, skips, calculations, visit routing and saved record headers.
''' </summary>
Public Class CDFormato

    Public Function FormulariosTest(usu As String) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function EliminarValidacionFormato(IdFormato As String, Control As String, Tipo As Integer) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetFormatos2(CodigoProyecto As Integer) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetVariablesTexto(idFormato As String, idSeccion As String) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetSaltoCondicionalIndividual(idFormato As String, idSeccion As String, idPregunta As String) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetPreguntasSaltoCondicional(idFormato As String, idSeccion As String, idPregunta As String, idOrden As Integer) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function EditarSaltoCondicional(IdFormato As String, IdSeccion As String, IdPregunta As String, IdOrden As Integer, Expresion As String, IdPreguntaDestino As String, Finalizar As Integer) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function EliminarSaltoCondicionalPregunta(IdFormato As String, IdSeccion As String, IdPregunta As String, IdOrden As Integer) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function InsertarSaltoCondicionalPregunta(IdFormato As String, IdSeccion As String, IdPregunta As String, IdOrden As Integer, IdPreguntaCondicional As String, Control As String, GrupoEtapa As Object, GEOrigen As Object, EOrigen As Object, IdFormatoOrigen As Object) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function EliminarSaltoCondicional(IdFormato As String, IdSeccion As String, IdPregunta As String, IdOrden As Integer) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function InsertarSaltoCondicional(IdFormato As String, IdSeccion As String, IdPregunta As String, Expresion As String, IdPreguntaDestino As String, Finalizar As Integer) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetSaltoCondicional(idFormato As String, idSeccion As String) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetSaltoSimplePorValor(idFormato As Guid, idSeccion As Guid, idPregunta As Guid, idValor As String) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function EliminarSaltoSimple(idFormato As Guid, idSeccion As Guid, idPregunta As Guid, idValor As String) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function InsertarSaltoSimple(idFormato As Guid, idSeccion As Guid, idPregunta As Guid, idValor As String, idSeccionD As Guid, idPreguntaD As Guid, Finalizar As Integer) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetSaltoSimple(idFormato As String, idSeccion As String) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetEtiquetasTransversal(IdFormato As String) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetIdFormatoTransversal(PTID As String, idOrden As Integer) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function ListarRegistroxFormatoxFechas(IdNemotecnico As String, strFechaD As String, strFechaH As String, strPTID As String) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function ObtenerPrimeraFechaReg(IdNemo As String) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function EliminarCabeceraPTID(IdCabecera As Integer) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function EliminarCabecera(IdCabecera As Integer) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function ActualizarEstadoExportacion(IdCabecera As Integer) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetFormatoProyectoVisita(CodigoLocal As Integer, CodigoProyecto As Integer, Sexo As Integer, PTID As String, CodigoGrupoVisita As Integer, CodigoVisita As Integer, CodigoUsuario As String) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function CopiarSeccion(IdSeccion As String, IdFormatoOrigen As String, IdFormatoDestino As String) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetNroPreguntaOtroF(idPregunta As String) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetPreguntasCalculo(idFormato As String, idSeccion As String, idPregunta As String, idOrden As Integer) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetCalculo(idFormato As String, idSeccion As String, idPregunta As String) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetListaDePreguntasF(IdFormato As String) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetFormatoUnico(IdFormato As String) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function EditarFormato(IdFormato As String, Nemotecnico As String, Titulo As String, Descripcion As String, Instrucciones As String, TextoFinal As String, IdTipoDeFormato As String, IdIdioma As String, CodigoProyecto As Integer, Sexo As Integer, CodigoUsuario As String, Version As String, Estado As Integer, Test As Integer) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function InsertarFormato(Nemotecnico As String, Titulo As String, Descripcion As String, Instrucciones As String, TextoFinal As String, IdTipoDeFormato As String, IdIdioma As String, CodigoProyecto As Integer, Sexo As Integer, CodigoUsuario As String, Version As String) As Integer
        Return Ejecutar("INSERT INTO Formato (Nemotecnico, Titulo, Descripcion, Instrucciones, TextoFinal, IdTipoDeFormato, IdIdioma, CodigoProyecto, Sexo, CodigoUsuario, Version) VALUES ($1, $2, $3, $4, $5, $6, $7, $8, $9, $10, $11)", Nemotecnico, Titulo, Descripcion, Instrucciones, TextoFinal, IdTipoDeFormato, IdIdioma, CodigoProyecto, Sexo, CodigoUsuario, Version)
    End Function

    Public Function GetTipoFormato() As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetIdioma() As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function EliminarSeccion(codFormato As String, codSeccion As String) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function EditarSeccion(codFormato As String, codSeccion As String, Descripcion As String, Comentario As String, Orden As Integer) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function InsertarSeccion(IdFormato As String, Descripcion As String, Comentario As String, Orden As Integer) As Integer
        Return Ejecutar("INSERT INTO Seccion (IdFormato, Descripcion, Comentario, Orden) VALUES ($1, $2, $3, $4)", IdFormato, Descripcion, Comentario, Orden)
    End Function

    Public Function GetSeccionPorFormato(codFormato As String) As DataTable
        Return Tabla("SELECT * FROM Seccion WHERE IdFormato = $1 ORDER BY Orden", codFormato)
    End Function

    Public Function GetSeccionUnica(codFormato As String, codSeccion As String) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function EliminarFormato(IdFormato As String) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetFormatos(CodigoProyecto As Integer) As DataTable
        Return Tabla("SELECT * FROM Formato WHERE CodigoProyecto = $1 ORDER BY Nemotecnico", CodigoProyecto)
    End Function

    Public Function GetTextoEstadoCRF(CodigoProyecto As Integer, CodigoGrupoVisita As Integer, CodigoVisita As Integer) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function InsertarTextoEstadoCRF(CodigoProyecto As Integer, CodigoGrupoVisita As Integer, CodigoVisita As Integer, IdFormato As String, Texto As String) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function EliminarRutaFormato(CodigoProyecto As Integer, CodigoGrupoVisita As Integer, CodigoVisita As Integer, CodigoLocal As Integer, CodigoTipoServicio As Integer, IdFormato As String) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function InsertarRutaFormato(CodigoProyecto As Integer, CodigoGrupoVisita As Integer, CodigoVisita As Integer, CodigoLocal As Integer, CodigoTipoServicio As Integer, IdFormato As String, CodigoUsuario As String) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetRutaFormatoExc(CodigoProyecto As Integer, CodigoGrupoVisita As Integer, CodigoVisita As Integer, CodigoLocal As Integer, CodigoTipoServicio As Integer) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetRutaFormato(CodigoProyecto As Integer, CodigoGrupoVisita As Integer, CodigoVisita As Integer, CodigoLocal As Integer, CodigoTipoServicio As Integer) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

End Class
