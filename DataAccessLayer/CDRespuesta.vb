''' <summary>
''' Saved answers, validation rules, quality messages and look-up lists.
''' </summary>
Public Class CDRespuesta

    Public Function EliminarDetalleValor(ByVal IdCabecera As Integer) As Integer
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function EliminarDetalle(ByVal IdCabecera As Integer) As Integer
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function EditarValidacionF(ByVal IdFormato As String, ByVal Control As String, ByVal TipoError As Integer, ByVal TipoValidacion As Integer, ByVal Expresion As String, ByVal Mensaje As String) As Integer
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function EliminarValidacionRespuesta(ByVal IdFormato As String, ByVal Control As String, ByVal TipoError As Integer) As Integer
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function InsertarValidacionFControl(ByVal IdFormato As String, ByVal Control As String, ByVal TipoError As Integer, ByVal ControlExpr As String) As Integer
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function InsertarValidacionFRespuesta(ByVal IdFormato As String, ByVal Control As String, ByVal TipoError As Integer, ByVal ControlExpr As String, ByVal IdFormatoRespuesta As String, ByVal IdSeccion As String, ByVal IdPregunta As String, ByVal GrupoVisita As Object, ByVal NumeroVisita As Object) As Integer
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function InsertarValidacionFRespuestaValor(ByVal IdFormato As String, ByVal Control As String, ByVal TipoError As Integer, ByVal ControlExpr As String, ByVal IdFormatoRespuesta As String, ByVal IdSeccion As String, ByVal IdPregunta As String, ByVal Valor As String, ByVal IdControl As Object, ByVal GrupoVisita As Object, ByVal NumeroVisita As Object) As Integer
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function GetValidacionRespuestaEdit(ByVal IdFormato As String, ByVal Control As String, ByVal Tipo As Integer, ByVal ControlDestino As String) As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function GetSeccionNroPregunta(ByVal IdFormato As String, ByVal NroPregunta As Integer) As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function InsertarValidacionF(ByVal IdFormato As String, ByVal Control As String, ByVal TipoError As Integer, ByVal TipoValidacion As Integer, ByVal Expresion As String, ByVal Mensaje As String) As Integer
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function GetRespuestaValidacionF(ByVal IdFormato As String, ByVal IdSeccion As String) As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function GetMensajeRespuestaQA(ByVal IdCabecera As Integer, ByVal IdFormato As String, ByVal IdSeccion As String, ByVal IdPregunta As String) As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function GetMensajeQC(ByVal IdCabecera As Integer, ByVal IdFormato As String, ByVal IdSeccion As String, ByVal IdPregunta As String) As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function GetLogFormatoVisita(ByVal IdFormato As String, ByVal PTID As String, ByVal CodigoProyecto As Integer, ByVal CodigoGrupoVisita As Integer, ByVal CodigoVisita As Integer) As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function InsertarCabecera(ByVal PTID As String, ByVal FechaVisita As String, ByVal CodigoGrupoVisita As Integer, ByVal CodigoVisita As Integer, ByVal Nombres As String, ByVal IdFormato As String, ByVal CodigoLocal As Integer, ByVal CodigoProyecto As Integer, ByVal CodigoUsuario As String, ByVal logStatus As Integer, ByVal Estado As Integer) As Integer
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function InsertarDetalle(ByVal IdCabecera As Integer, ByVal IdFormato As String, ByVal IdSeccion As String, ByVal IdPregunta As String, ByVal ListaValores As String) As Integer
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function InsertarDetalleValor(ByVal IdCabecera As Integer, ByVal IdFormato As String, ByVal IdSeccion As String, ByVal IdPregunta As String, ByVal IdValor As String, ByVal IdControl As String) As Integer
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function ActualizarDetalleValor(ByVal IdCabecera As Integer, ByVal IdFormato As String, ByVal IdSeccion As String, ByVal IdPregunta As String, ByVal IdValor As String, ByVal IdControl As Integer, ByVal Valor As String) As Integer
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function ActualizarCabecera(ByVal IdCabecera As Integer, ByVal PTID As String, ByVal FechaVisita As String, ByVal CodigoGrupoVisita As Integer, ByVal CodigoVisita As Integer, ByVal Nombres As String, ByVal IdFormato As String, ByVal CodigoLocal As Integer, ByVal CodigoProyecto As Integer, ByVal CodigoUsuario As String) As Integer
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function GetDuplicadoPTID(ByVal Ptid As String, ByVal CodigoProyecto As Integer, ByVal CodigoLocal As Integer) As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function GetValidacionFControl(ByVal IdFormato As String, ByVal Control As String, ByVal TipoError As Integer) As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function GetValidacionFRespuestaValor(ByVal IdFormato As String, ByVal Control As String, ByVal TipoError As Integer, ByVal PTID As String, ByVal CodigoProyecto As Integer) As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function GetValidacionFRespuesta(ByVal IdFormato As String, ByVal Control As String, ByVal TipoError As Integer, ByVal PTID As String, ByVal CodigoProyecto As Integer) As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function GetValidacionF(ByVal IdFormato As String, ByVal TipoError As Integer) As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function GetAccion() As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function GetParametrosIdioma(ByVal codigo As Integer, ByVal IdIdioma As String) As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function GetParametros(ByVal codigo As Integer) As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function ListarDistritos(ByVal CodigoProvincia As String) As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function ListarDistritosLimaExcCallao() As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function ListarDepartamentos() As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function GetRespuestaValor(ByVal IdCabecera As Integer, ByVal IdFormato As String, ByVal IdSeccion As String, ByVal IdPregunta As String) As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function GetListarIdsLibres(ByVal CodigoLocal As Integer, ByVal CodigoProyecto As Integer) As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function GetRespuesta(ByVal IdCabecera As Integer, ByVal IdFormato As String, ByVal IdSeccion As String, ByVal IdPregunta As String) As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

End Class
