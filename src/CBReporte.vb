' Forwards report queries to one CDReporte instance and returns each DataTable unchanged: question
' lists, answer options, answer data, excluded questions, question cross-tabs, demographic formats
' and format totals.
Imports DataAccessLayer.DataAccessLayer

Public Class CBReporte

    Dim objCDReporte As New CDReporte

    Public Function ObtenerListaPreguntas(ByVal IdFormato As Guid) As DataTable
        Return objCDReporte.GetListaPreguntas(IdFormato)
    End Function

    Public Function ObtenerFormatosDemografico(ByVal CodigoProyecto As Integer, ByVal IdIdioma As String) As DataTable
        Return objCDReporte.GetFormatosDemografico(CodigoProyecto, IdIdioma)
    End Function

    Public Function ObtenerOpcionesPregunta(ByVal IdFormato As Guid, ByVal IdPregunta As Guid, ByVal Tipo As String) As DataTable
        Return objCDReporte.GetOpcionesPregunta(IdFormato, IdPregunta, Tipo)
    End Function

    Public Function ObtenerDatosRespuesta(ByVal IdPregunta As String) As DataTable
        Return objCDReporte.GetDatosRespuesta(IdPregunta)
    End Function

    Public Function ObtenerListaExcluyePregunta(ByVal IdFormato As Guid, ByVal IdPregunta As Guid) As DataTable
        Return objCDReporte.GetListaExcluyePregunta(IdFormato, IdPregunta)
    End Function

    ''' <summary>
    ''' Takes string ids for the format and both questions, whereas the other format-and-question
    ''' queries here take Guids.
    ''' </summary>
    Public Function ObtenerCrucePreguntas(ByVal IdFormato As String, ByVal IdPregunta As String, ByVal IdPreguntaCol As String) As DataTable
        Return objCDReporte.GetCrucePreguntas(IdFormato, IdPregunta, IdPreguntaCol)
    End Function

    ''' <summary>
    ''' Calls GetFormatosTotal and returns its DataTable as is, not an Integer count.
    ''' </summary>
    Public Function ObtenerNumTotalFormatos(ByVal idFormato As Guid) As DataTable
        Return objCDReporte.GetFormatosTotal(idFormato)
    End Function
End Class
