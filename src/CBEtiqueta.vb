Imports DataAccessLayer.DataAccessLayer

''' <summary>
''' Business wrapper over CDEtiqueta for the option labels of a question and their controls, as
''' CBRespuesta reads them when it saves list answers.
''' </summary>
Public Class CBEtiqueta

    Dim objCDEtiqueta As New CDEtiqueta

    Public Function ObtenerEtiquetaPregunta(ByVal IdPregunta As Guid) As DataTable
        Return objCDEtiqueta.ObtenerEtiquetaPregunta(IdPregunta)
    End Function

    Public Function ObtenerControles(ByVal IdEtiqueta As String, ByVal IdValor As String) As DataTable
        Return objCDEtiqueta.ObtenerControles(IdEtiqueta, IdValor)
    End Function

End Class
