''' <summary>
''' The option labels of a question and the controls of each option.
''' </summary>
Public Class CDEtiqueta

    Public Function ObtenerEtiquetaPregunta(ByVal IdPregunta As Guid) As DataTable
        Throw New NotImplementedException("issue 5")
    End Function

    Public Function ObtenerControles(ByVal IdEtiqueta As String, ByVal IdValor As String) As DataTable
        Throw New NotImplementedException("issue 5")
    End Function

End Class
