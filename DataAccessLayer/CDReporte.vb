''' <summary>
''' Report queries over forms, questions and saved answers.
''' </summary>
Public Class CDReporte

    Public Function GetListaPreguntas(IdFormato As Guid) As DataTable
        Throw New NotImplementedException("issue 8")
    End Function

    Public Function GetFormatosDemografico(CodigoProyecto As Integer, IdIdioma As String) As DataTable
        Throw New NotImplementedException("issue 8")
    End Function

    Public Function GetOpcionesPregunta(IdFormato As Guid, IdPregunta As Guid, Tipo As String) As DataTable
        Throw New NotImplementedException("issue 8")
    End Function

    Public Function GetDatosRespuesta(IdPregunta As String) As DataTable
        Throw New NotImplementedException("issue 8")
    End Function

    Public Function GetListaExcluyePregunta(IdFormato As Guid, IdPregunta As Guid) As DataTable
        Throw New NotImplementedException("issue 8")
    End Function

    Public Function GetCrucePreguntas(IdFormato As String, IdPregunta As String, IdPreguntaCol As String) As DataTable
        Throw New NotImplementedException("issue 8")
    End Function

    Public Function GetFormatosTotal(idFormato As Guid) As DataTable
        Throw New NotImplementedException("issue 8")
    End Function

End Class
