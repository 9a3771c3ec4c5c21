''' <summary>
''' The option labels of a question and the controls of each option.
''' </summary>
Public Class CDEtiqueta

    Public Function ObtenerEtiquetaPregunta(IdPregunta As Guid) As DataTable
        Return Tabla("SELECT * FROM Etiqueta WHERE IdPregunta = $1", IdPregunta)
    End Function

    Public Function ObtenerControles(IdEtiqueta As String, IdValor As String) As DataTable
        Return Tabla("SELECT * FROM EtiquetaControl WHERE IdEtiqueta = $1 AND IdValor = $2 ORDER BY IdControl", IdEtiqueta, IdValor)
    End Function

End Class
