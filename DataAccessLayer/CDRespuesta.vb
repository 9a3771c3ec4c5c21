''' <summary>
''' Saved answers, validation rules, quality messages and look-up lists.
''' </summary>
Public Class CDRespuesta

    Public Function EliminarDetalleValor(IdCabecera As Integer) As Integer
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function EliminarDetalle(IdCabecera As Integer) As Integer
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function EditarValidacionF(IdFormato As String, Control As String, TipoError As Integer, TipoValidacion As Integer, Expresion As String, Mensaje As String) As Integer
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function EliminarValidacionRespuesta(IdFormato As String, Control As String, TipoError As Integer) As Integer
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function InsertarValidacionFControl(IdFormato As String, Control As String, TipoError As Integer, ControlExpr As String) As Integer
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function InsertarValidacionFRespuesta(IdFormato As String, Control As String, TipoError As Integer, ControlExpr As String, IdFormatoRespuesta As String, IdSeccion As String, IdPregunta As String, GrupoVisita As Object, NumeroVisita As Object) As Integer
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function InsertarValidacionFRespuestaValor(IdFormato As String, Control As String, TipoError As Integer, ControlExpr As String, IdFormatoRespuesta As String, IdSeccion As String, IdPregunta As String, Valor As String, IdControl As Object, GrupoVisita As Object, NumeroVisita As Object) As Integer
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function GetValidacionRespuestaEdit(IdFormato As String, Control As String, Tipo As Integer, ControlDestino As String) As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function GetSeccionNroPregunta(IdFormato As String, NroPregunta As Integer) As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function InsertarValidacionF(IdFormato As String, Control As String, TipoError As Integer, TipoValidacion As Integer, Expresion As String, Mensaje As String) As Integer
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function GetRespuestaValidacionF(IdFormato As String, IdSeccion As String) As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function GetMensajeRespuestaQA(IdCabecera As Integer, IdFormato As String, IdSeccion As String, IdPregunta As String) As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function GetMensajeQC(IdCabecera As Integer, IdFormato As String, IdSeccion As String, IdPregunta As String) As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function GetLogFormatoVisita(IdFormato As String, PTID As String, CodigoProyecto As Integer, CodigoGrupoVisita As Integer, CodigoVisita As Integer) As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function InsertarCabecera(PTID As String, FechaVisita As String, CodigoGrupoVisita As Integer, CodigoVisita As Integer, Nombres As String, IdFormato As String, CodigoLocal As Integer, CodigoProyecto As Integer, CodigoUsuario As String, logStatus As Integer, Estado As Integer) As Integer
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function InsertarDetalle(IdCabecera As Integer, IdFormato As String, IdSeccion As String, IdPregunta As String, ListaValores As String) As Integer
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function InsertarDetalleValor(IdCabecera As Integer, IdFormato As String, IdSeccion As String, IdPregunta As String, IdValor As String, IdControl As String) As Integer
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function ActualizarDetalleValor(IdCabecera As Integer, IdFormato As String, IdSeccion As String, IdPregunta As String, IdValor As String, IdControl As Integer, Valor As String) As Integer
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function ActualizarCabecera(IdCabecera As Integer, PTID As String, FechaVisita As String, CodigoGrupoVisita As Integer, CodigoVisita As Integer, Nombres As String, IdFormato As String, CodigoLocal As Integer, CodigoProyecto As Integer, CodigoUsuario As String) As Integer
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function GetDuplicadoPTID(Ptid As String, CodigoProyecto As Integer, CodigoLocal As Integer) As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function GetValidacionFControl(IdFormato As String, Control As String, TipoError As Integer) As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function GetValidacionFRespuestaValor(IdFormato As String, Control As String, TipoError As Integer, PTID As String, CodigoProyecto As Integer) As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function GetValidacionFRespuesta(IdFormato As String, Control As String, TipoError As Integer, PTID As String, CodigoProyecto As Integer) As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function GetValidacionF(IdFormato As String, TipoError As Integer) As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function GetAccion() As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function GetParametrosIdioma(codigo As Integer, IdIdioma As String) As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function GetParametros(codigo As Integer) As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function ListarDistritos(CodigoProvincia As String) As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function ListarDistritosLimaExcCallao() As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function ListarDepartamentos() As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function GetRespuestaValor(IdCabecera As Integer, IdFormato As String, IdSeccion As String, IdPregunta As String) As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function GetListarIdsLibres(CodigoLocal As Integer, CodigoProyecto As Integer) As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

    Public Function GetRespuesta(IdCabecera As Integer, IdFormato As String, IdSeccion As String, IdPregunta As String) As DataTable
        Throw New NotImplementedException("issue 7")
    End Function

End Class
