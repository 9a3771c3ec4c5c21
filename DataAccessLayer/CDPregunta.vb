''' <summary>
''' Questions and their place in the sections of a form.
''' </summary>
Public Class CDPregunta

    Public Function GetGenero(ByVal PTID As String, ByVal CodigoProyecto As Integer) As DataTable
        Throw New NotImplementedException("issue 5")
    End Function

    Public Function GetTodasPreguntasxFormato(ByVal IdFormato As Guid) As DataTable
        Throw New NotImplementedException("issue 5")
    End Function

    Public Function GetTodasPreguntasPorFormato(ByVal IdFormato As Guid) As DataTable
        Throw New NotImplementedException("issue 5")
    End Function

    Public Function CopiarPregunta(ByVal IdPregunta As String, ByVal IdFormatoDestino As String, ByVal IdSeccionDestino As String, ByVal IdUsuario As String) As Integer
        Throw New NotImplementedException("issue 5")
    End Function

    Public Function GetPregunta(ByVal IdPregunta As String) As DataTable
        Throw New NotImplementedException("issue 5")
    End Function

    Public Function EditarPregunta(ByVal IdPregunta As String, ByVal Nemotecnico As String, ByVal Glosa As String, ByVal Instrucciones As String, ByVal Obligatorio As Integer, ByVal OpcRpta As String, ByVal Longitud As String, ByVal Decimales As String, ByVal Condicional As String, ByVal Usuario As String, ByVal Personalizado As Integer, ByVal NumCol As Integer, ByVal Minimo As String, ByVal Maximo As String, ByVal Steps As String, ByVal Escala As String, ByVal IdCombo As Integer?) As Integer
        Throw New NotImplementedException("issue 5")
    End Function

    Public Function InsertarPregunta(ByVal IdFormato As String, ByVal IdSeccion As String, ByVal Nemotecnico As String, ByVal Glosa As String, ByVal Instrucciones As String, ByVal Obligatorio As Integer, ByVal OpcRpta As String, ByVal NumCol As Integer, ByVal Longitud As String, ByVal Decimales As String, ByVal RutaImagen As String, ByVal Usuario As String, ByVal Condicional As String, ByVal Personalizado As Integer, ByVal Minimo As String, ByVal Maximo As String, ByVal Steps As String, ByVal Escala As String, ByVal IdCombo As Integer) As Integer
        Throw New NotImplementedException("issue 5")
    End Function

    Public Function ObtenerNemotecnico(ByVal IdFormato As String) As String
        Throw New NotImplementedException("issue 5")
    End Function

    Public Function GetOpcionRespuesta() As DataTable
        Throw New NotImplementedException("issue 5")
    End Function

    Public Function GetPreguntas(ByVal nombre As String, ByVal CodigoProyecto As Integer) As DataTable
        Throw New NotImplementedException("issue 5")
    End Function

    Public Function EditarPreguntaSeccion(ByVal idFormato As String, ByVal idSeccion As String, ByVal idPregunta As String, ByVal Orden As Integer) As Integer
        Throw New NotImplementedException("issue 5")
    End Function

    Public Function EliminarPreguntaSeccion(ByVal idFormato As String, ByVal idSeccion As String, ByVal idPregunta As String) As Integer
        Throw New NotImplementedException("issue 5")
    End Function

    Public Function GetPreguntasPorSeccion(ByVal IdFormato As String, ByVal IdSeccion As String) As DataTable
        Throw New NotImplementedException("issue 5")
    End Function

    Public Function GetPreguntasPorSeccionAdmin(ByVal IdFormato As Guid, ByVal IdSeccion As Guid) As DataTable
        Throw New NotImplementedException("issue 5")
    End Function

End Class
