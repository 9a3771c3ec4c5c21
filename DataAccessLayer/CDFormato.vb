''' <summary>
''' Forms, sections, skips, calculations, visit routing and saved record headers.
''' </summary>
Public Class CDFormato

    Public Function FormulariosTest(ByVal usu As String) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function EliminarValidacionFormato(ByVal IdFormato As String, ByVal Control As String, ByVal Tipo As Integer) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetFormatos2(ByVal CodigoProyecto As Integer) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetVariablesTexto(ByVal idFormato As String, ByVal idSeccion As String) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetSaltoCondicionalIndividual(ByVal idFormato As String, ByVal idSeccion As String, ByVal idPregunta As String) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetPreguntasSaltoCondicional(ByVal idFormato As String, ByVal idSeccion As String, ByVal idPregunta As String, ByVal idOrden As Integer) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function EditarSaltoCondicional(ByVal IdFormato As String, ByVal IdSeccion As String, ByVal IdPregunta As String, ByVal IdOrden As Integer, ByVal Expresion As String, ByVal IdPreguntaDestino As String, ByVal Finalizar As Integer) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function EliminarSaltoCondicionalPregunta(ByVal IdFormato As String, ByVal IdSeccion As String, ByVal IdPregunta As String, ByVal IdOrden As Integer) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function InsertarSaltoCondicionalPregunta(ByVal IdFormato As String, ByVal IdSeccion As String, ByVal IdPregunta As String, ByVal IdOrden As Integer, ByVal IdPreguntaCondicional As String, ByVal Control As String, ByVal GrupoEtapa As Object, ByVal GEOrigen As Object, ByVal EOrigen As Object, ByVal IdFormatoOrigen As Object) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function EliminarSaltoCondicional(ByVal IdFormato As String, ByVal IdSeccion As String, ByVal IdPregunta As String, ByVal IdOrden As Integer) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function InsertarSaltoCondicional(ByVal IdFormato As String, ByVal IdSeccion As String, ByVal IdPregunta As String, ByVal Expresion As String, ByVal IdPreguntaDestino As String, ByVal Finalizar As Integer) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetSaltoCondicional(ByVal idFormato As String, ByVal idSeccion As String) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetSaltoSimplePorValor(ByVal idFormato As Guid, ByVal idSeccion As Guid, ByVal idPregunta As Guid, ByVal idValor As String) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function EliminarSaltoSimple(ByVal idFormato As Guid, ByVal idSeccion As Guid, ByVal idPregunta As Guid, ByVal idValor As String) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function InsertarSaltoSimple(ByVal idFormato As Guid, ByVal idSeccion As Guid, ByVal idPregunta As Guid, ByVal idValor As String, ByVal idSeccionD As Guid, ByVal idPreguntaD As Guid, ByVal Finalizar As Integer) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetSaltoSimple(ByVal idFormato As String, ByVal idSeccion As String) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetEtiquetasTransversal(ByVal IdFormato As String) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetIdFormatoTransversal(ByVal PTID As String, ByVal idOrden As Integer) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function ListarRegistroxFormatoxFechas(ByVal IdNemotecnico As String, ByVal strFechaD As String, ByVal strFechaH As String, ByVal strPTID As String) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function ObtenerPrimeraFechaReg(ByVal IdNemo As String) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function EliminarCabeceraPTID(ByVal IdCabecera As Integer) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function EliminarCabecera(ByVal IdCabecera As Integer) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function ActualizarEstadoExportacion(ByVal IdCabecera As Integer) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetFormatoProyectoVisita(ByVal CodigoLocal As Integer, ByVal CodigoProyecto As Integer, ByVal Sexo As Integer, ByVal PTID As String, ByVal CodigoGrupoVisita As Integer, ByVal CodigoVisita As Integer, ByVal CodigoUsuario As String) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function CopiarSeccion(ByVal IdSeccion As String, ByVal IdFormatoOrigen As String, ByVal IdFormatoDestino As String) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetNroPreguntaOtroF(ByVal idPregunta As String) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetPreguntasCalculo(ByVal idFormato As String, ByVal idSeccion As String, ByVal idPregunta As String, ByVal idOrden As Integer) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetCalculo(ByVal idFormato As String, ByVal idSeccion As String, ByVal idPregunta As String) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetListaDePreguntasF(ByVal IdFormato As String) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetFormatoUnico(ByVal IdFormato As String) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function EditarFormato(ByVal IdFormato As String, ByVal Nemotecnico As String, ByVal Titulo As String, ByVal Descripcion As String, ByVal Instrucciones As String, ByVal TextoFinal As String, ByVal IdTipoDeFormato As String, ByVal IdIdioma As String, ByVal CodigoProyecto As Integer, ByVal Sexo As Integer, ByVal CodigoUsuario As String, ByVal Version As String, ByVal Estado As Integer, ByVal Test As Integer) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function InsertarFormato(ByVal Nemotecnico As String, ByVal Titulo As String, ByVal Descripcion As String, ByVal Instrucciones As String, ByVal TextoFinal As String, ByVal IdTipoDeFormato As String, ByVal IdIdioma As String, ByVal CodigoProyecto As Integer, ByVal Sexo As Integer, ByVal CodigoUsuario As String, ByVal Version As String) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetTipoFormato() As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetIdioma() As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function EliminarSeccion(ByVal codFormato As String, ByVal codSeccion As String) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function EditarSeccion(ByVal codFormato As String, ByVal codSeccion As String, ByVal Descripcion As String, ByVal Comentario As String, ByVal Orden As Integer) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function InsertarSeccion(ByVal IdFormato As String, ByVal Descripcion As String, ByVal Comentario As String, ByVal Orden As Integer) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetSeccionPorFormato(ByVal codFormato As String) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetSeccionUnica(ByVal codFormato As String, ByVal codSeccion As String) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function EliminarFormato(ByVal IdFormato As String) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetFormatos(ByVal CodigoProyecto As Integer) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetTextoEstadoCRF(ByVal CodigoProyecto As Integer, ByVal CodigoGrupoVisita As Integer, ByVal CodigoVisita As Integer) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function InsertarTextoEstadoCRF(ByVal CodigoProyecto As Integer, ByVal CodigoGrupoVisita As Integer, ByVal CodigoVisita As Integer, ByVal IdFormato As String, ByVal Texto As String) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function EliminarRutaFormato(ByVal CodigoProyecto As Integer, ByVal CodigoGrupoVisita As Integer, ByVal CodigoVisita As Integer, ByVal CodigoLocal As Integer, ByVal CodigoTipoServicio As Integer, ByVal IdFormato As String) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function InsertarRutaFormato(ByVal CodigoProyecto As Integer, ByVal CodigoGrupoVisita As Integer, ByVal CodigoVisita As Integer, ByVal CodigoLocal As Integer, ByVal CodigoTipoServicio As Integer, ByVal IdFormato As String, ByVal CodigoUsuario As String) As Integer
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetRutaFormatoExc(ByVal CodigoProyecto As Integer, ByVal CodigoGrupoVisita As Integer, ByVal CodigoVisita As Integer, ByVal CodigoLocal As Integer, ByVal CodigoTipoServicio As Integer) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

    Public Function GetRutaFormato(ByVal CodigoProyecto As Integer, ByVal CodigoGrupoVisita As Integer, ByVal CodigoVisita As Integer, ByVal CodigoLocal As Integer, ByVal CodigoTipoServicio As Integer) As DataTable
        Throw New NotImplementedException("issue 6")
    End Function

End Class
