''' <summary>
''' Report queries over forms, questions and saved answers.
''' </summary>
Public Class CDReporte

    Public Function GetListaPreguntas(ByVal IdFormato As Guid) As DataTable
        Throw New NotImplementedException("issue 8")
    End Function

    Public Function GetFormatosDemografico(ByVal CodigoProyecto As Integer, ByVal IdIdioma As String) As DataTable
        Throw New NotImplementedException("issue 8")
    End Function

    Public Function GetOpcionesPregunta(ByVal IdFormato As Guid, ByVal IdPregunta As Guid, ByVal Tipo As String) As DataTable
        Throw New NotImplementedException("issue 8")
    End Function

    Public Function GetDatosRespuesta(ByVal IdPregunta As String) As DataTable
        Throw New NotImplementedException("issue 8")
    End Function

    Public Function GetListaExcluyePregunta(ByVal IdFormato As Guid, ByVal IdPregunta As Guid) As DataTable
        Throw New NotImplementedException("issue 8")
    End Function

    Public Function GetCrucePreguntas(ByVal IdFormato As String, ByVal IdPregunta As String, ByVal IdPreguntaCol As String) As DataTable
        Throw New NotImplementedException("issue 8")
    End Function

    Public Function GetFormatosTotal(ByVal idFormato As Guid) As DataTable
        Throw New NotImplementedException("issue 8")
    End Function

End Class
