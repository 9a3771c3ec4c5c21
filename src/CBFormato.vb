' Exposes operations on form definitions: forms, sections, simple and conditional jumps,
' calculations, CRF status text, form routes and response headers. Each call is forwarded to a
' CDFormato instance, and header deletion also goes to a CDRespuesta instance. Most methods return
' the data layer's DataTable or Integer unchanged, sometimes after replacing a missing argument
' with a default. Three methods group several data-layer calls in a new TransactionScope so their
' writes commit together or roll back together: updating a conditional jump, adding one, and
' removing a response header with its details.
Imports DataAccessLayer.DataAccessLayer
Imports System.Transactions

Public Class CBFormato

    ''' <summary>
    ''' Each CBFormato instance creates its own data-layer objects when constructed and reuses them
    ''' for every call; nothing else is kept between calls.
    ''' </summary>
    Dim objCDFormato As New CDFormato
    ''' <summary>
    ''' Used only by QuitarCabecera, to delete the response detail rows tied to a header before the
    ''' header itself.
    ''' </summary>
    Dim objCDRespuesta As New CDRespuesta

    Public Function FormulariosTest(usu As String) As DataTable
        Return objCDFormato.FormulariosTest(usu)
    End Function

    Public Function QuitarValidacionFormato(ByVal IdFormato As String, ByVal Control As String, ByVal Tipo As Integer) As Integer
        Return objCDFormato.EliminarValidacionFormato(IdFormato, Control, Tipo)
    End Function
    ''' <summary>
    ''' Sits alongside ObtenerFormatos further down; the two differ only in which data-layer query
    ''' they call (GetFormatos2 vs GetFormatos).
    ''' </summary>
    Public Function ObtenerFormatos2(CodigoProyecto As Integer) As DataTable
        Return objCDFormato.GetFormatos2(CodigoProyecto)
    End Function

    Public Function ObtenerVariablesTexto(ByVal idFormato As String, ByVal idSeccion As String) As DataTable
        Return objCDFormato.GetVariablesTexto(idFormato, idSeccion)
    End Function


    Public Function ObtenerSaltoCondicionalIndividual(ByVal idFormato As String, ByVal idSeccion As String, ByVal idPregunta As String) As DataTable
        Return objCDFormato.GetSaltoCondicionalIndividual(idFormato, idSeccion, idPregunta)
    End Function

    Public Function ListarPreguntasSaltoCondicional(ByVal idFormato As String, ByVal idSeccion As String, ByVal idPregunta As String, ByVal idOrden As Integer) As DataTable
        Return objCDFormato.GetPreguntasSaltoCondicional(idFormato, idSeccion, idPregunta, idOrden)
    End Function

    ''' <summary>
    ''' Replaces one conditional jump, identified by format, section, question and IdOrden. It edits
    ''' the jump row, deletes its condition-question rows, then inserts one row for each row of
    ''' dtVariables. With an empty dtVariables the jump ends up with no condition questions.
    ''' RequiresNew starts a transaction independent of any ambient one.
    ''' </summary>
    Public Sub ActualizaSaltoCondicional(ByVal IdFormato As String, ByVal IdSeccion As String, ByVal IdPregunta As String, ByVal IdOrden As Integer, ByVal Expresion As String, ByVal IdPreguntaDestino As String, ByVal Finalizar As Integer, ByVal dtVariables As DataTable)
        Using ts As New TransactionScope(TransactionScopeOption.RequiresNew)
            objCDFormato.EditarSaltoCondicional(IdFormato, IdSeccion, IdPregunta, IdOrden, Expresion, IdPreguntaDestino, Finalizar)
            ' The delete runs before the inserts so the stored set is replaced by dtVariables
            ' rather than appended to; running it after the loop would remove the rows just
            ' inserted.
            objCDFormato.EliminarSaltoCondicionalPregunta(IdFormato, IdSeccion, IdPregunta, IdOrden)
            For Each dr As DataRow In dtVariables.Rows
                ' dtVariables must contain the columns IdPreguntaCondicional, Control, GrupoEtapa,
                ' GEOrigen, EOrigen and IdFormatoOrigen, or indexing by name throws. A DBNull in
                ' any of the last four is sent as -1; for example a row with GEOrigen null and
                ' EOrigen 3 passes -1 and 3. IIf evaluates both branches, which does no harm here
                ' because reading a null cell just yields DBNull.
                objCDFormato.InsertarSaltoCondicionalPregunta(IdFormato, IdSeccion, IdPregunta, IdOrden, dr("IdPreguntaCondicional").ToString, dr("Control").ToString, IIf(dr.IsNull("GrupoEtapa"), -1, dr("GrupoEtapa")), IIf(dr.IsNull("GEOrigen"), -1, dr("GEOrigen")), IIf(dr.IsNull("EOrigen"), -1, dr("EOrigen")), IIf(dr.IsNull("IdFormatoOrigen"), -1, dr("IdFormatoOrigen")))
            Next
            ' Complete is reached only if every call above returned without throwing; otherwise
            ' disposing the scope at End Using rolls all the writes back.
            ts.Complete()
        End Using
    End Sub

    Public Function QuitarSaltoCondicional(ByVal IdFormato As String, ByVal IdSeccion As String, ByVal IdPregunta As String, ByVal IdOrden As Integer) As Integer
        Return objCDFormato.EliminarSaltoCondicional(IdFormato, IdSeccion, IdPregunta, IdOrden)
    End Function

    Public Sub AgregarSaltoCondicional(ByVal IdFormato As String, ByVal IdSeccion As String, ByVal IdPregunta As String, ByVal Expresion As String, ByVal IdPreguntaDestino As String, ByVal Finalizar As Integer, ByVal dtVariables As DataTable)

        ' Same transactional pattern as ActualizaSaltoCondicional, but the jump is new, so its
        ' IdOrden is not known until the insert returns it.
        Using ts As New TransactionScope(TransactionScopeOption.RequiresNew)
            Dim dt As DataTable = objCDFormato.InsertarSaltoCondicional(IdFormato, IdSeccion, IdPregunta, Expresion, IdPreguntaDestino, Finalizar)
            Dim idOrden As Integer
            ' If the insert returns no rows, idOrden stays 0 and the condition questions are
            ' inserted under order 0. The value is read as a string and implicitly converted to
            ' Integer, so a non-numeric IdOrden throws and the transaction rolls back.
            If dt.Rows.Count > 0 Then
                idOrden = dt.Rows(0)("IdOrden").ToString
            End If

            For Each dr As DataRow In dtVariables.Rows
                ' The seventh argument, which ActualizaSaltoCondicional fills from GrupoEtapa, is
                ' read here from a column named Proyecto, so this dtVariables needs Proyecto
                ' instead. A null IdFormatoOrigen becomes an empty string rather than -1.
                objCDFormato.InsertarSaltoCondicionalPregunta(IdFormato, IdSeccion, IdPregunta, idOrden, dr("IdPreguntaCondicional").ToString, dr("Control").ToString, IIf(dr.IsNull("Proyecto"), -1, dr("Proyecto")), IIf(dr.IsNull("GEOrigen"), -1, dr("GEOrigen")), IIf(dr.IsNull("EOrigen"), -1, dr("EOrigen")), IIf(dr.IsNull("IdFormatoOrigen"), "", dr("IdFormatoOrigen")))
            Next
            ts.Complete()
        End Using
    End Sub


    Public Function ObtenerSaltoCondicional(ByVal idFormato As String, ByVal idSeccion As String) As DataTable
        Return objCDFormato.GetSaltoCondicional(idFormato, idSeccion)
    End Function

    ''' <summary>
    ''' Simple-jump methods take Guid ids plus a string answer value, while the conditional-jump
    ''' methods above take string ids, and ObtenerSaltoSimple below takes strings again.
    ''' </summary>
    Public Function ObtenerSaltoSimplePorValor(ByVal idFormato As Guid, ByVal idSeccion As Guid, ByVal idPregunta As Guid, ByVal idValor As String) As DataTable
        Return objCDFormato.GetSaltoSimplePorValor(idFormato, idSeccion, idPregunta, idValor)
    End Function

    Public Function QuitarSaltoSimple(ByVal idFormato As Guid, ByVal idSeccion As Guid, ByVal idPregunta As Guid, ByVal idValor As String) As Integer
        Return objCDFormato.EliminarSaltoSimple(idFormato, idSeccion, idPregunta, idValor)
    End Function

    Public Function AgregarSaltoSimple(ByVal idFormato As Guid, ByVal idSeccion As Guid, ByVal idPregunta As Guid, ByVal idValor As String, ByVal idSeccionD As Guid, ByVal idPreguntaD As Guid, ByVal Finalizar As Integer) As Integer
        Return objCDFormato.InsertarSaltoSimple(idFormato, idSeccion, idPregunta, idValor, idSeccionD, idPreguntaD, Finalizar)
    End Function

    Public Function ObtenerSaltoSimple(ByVal idFormato As String, ByVal idSeccion As String) As DataTable
        Return objCDFormato.GetSaltoSimple(idFormato, idSeccion)
    End Function

    Public Function ObtenerEtiquetasTransversal(IdFormato As String) As DataTable
        Return objCDFormato.GetEtiquetasTransversal(IdFormato)
    End Function

    Public Function ObtenerIdFormatoTransversal(ByVal PTID As String) As DataTable
        ' The data layer is queried with order 1 on every call; no other order can be requested
        ' through this method.
        Dim idOrden As Integer = 1
        Return objCDFormato.GetIdFormatoTransversal(PTID, idOrden)
    End Function

    Public Function ListarRegistroxFormatoxFechas(IdNemotecnico As String, strFechaD As String, strFechaH As String, ByVal strPTID As String) As DataTable
        Dim idPTID As String = ""
        ' Comparing a String to Nothing with <> treats Nothing as "", so both Nothing and "" leave
        ' idPTID as "" and any other value passes through. The net effect is that a null PTID
        ' reaches the data layer as "". The date bounds are passed as strings, unparsed.
        If strPTID <> Nothing Then idPTID = strPTID
        Return objCDFormato.ListarRegistroxFormatoxFechas(IdNemotecnico, strFechaD, strFechaH, idPTID)
    End Function

    Public Function ObtenerPrimeraFechaReg(IdNemo As String) As DataTable
        Return objCDFormato.ObtenerPrimeraFechaReg(IdNemo)
    End Function

    ''' <summary>
    ''' Deletes by header id in a single call with no transaction of its own, unlike QuitarCabecera,
    ''' which also removes detail rows.
    ''' </summary>
    Public Function EliminarCabeceraPTID(ByVal IdCabecera As Integer) As Integer
        Return objCDFormato.EliminarCabeceraPTID(IdCabecera)
    End Function

    Public Sub QuitarCabecera(ByVal IdCabecera As Integer)
        ' Removes a response header together with its detail values and details. The calls run
        ' from the most dependent rows up to the header, inside one RequiresNew transaction, so a
        ' failure in any step rolls back all three deletions.
        Using ts As New TransactionScope(TransactionScopeOption.RequiresNew)
            objCDRespuesta.EliminarDetalleValor(IdCabecera)
            objCDRespuesta.EliminarDetalle(IdCabecera)
            objCDFormato.EliminarCabecera(IdCabecera)
            ts.Complete()
        End Using
    End Sub

    ''' <summary>
    ''' Takes only the header id; the new export state is decided by the data layer, not passed in.
    ''' </summary>
    Public Function EditarEstadoExportacion(ByVal IdCabecera As Integer) As Integer
        Return objCDFormato.ActualizarEstadoExportacion(IdCabecera)
    End Function

    Public Function ObtenerFormatoProyectoVisita(ByVal CodigoLocal As Integer, ByVal CodigoProyecto As Integer, ByVal Sexo As Integer, ByVal PTID As String, ByVal CodigoGrupoVisita As Integer, ByVal CodigoVisita As Integer, ByVal CodigoUsuario As String) As DataTable
        Return objCDFormato.GetFormatoProyectoVisita(CodigoLocal, CodigoProyecto, Sexo, PTID, CodigoGrupoVisita, CodigoVisita, CodigoUsuario)
    End Function

    Public Function CopiarSeccion(ByVal IdSeccion As String, ByVal IdFormatoOrigen As String, ByVal IdFormatoDestino As String) As Integer
        Return objCDFormato.CopiarSeccion(IdSeccion, IdFormatoOrigen, IdFormatoDestino)
    End Function

    Public Function ObtenerNroPreguntaOtroF(ByVal idPregunta As String) As Integer
        Return objCDFormato.GetNroPreguntaOtroF(idPregunta)
    End Function


    Public Function ListarPreguntasCalculo(ByVal idFormato As String, ByVal idSeccion As String, ByVal idPregunta As String, ByVal idOrden As Integer) As DataTable
        Return objCDFormato.GetPreguntasCalculo(idFormato, idSeccion, idPregunta, idOrden)
    End Function

    Public Function ObtenerCalculo(ByVal idFormato As String, ByVal idSeccion As String, ByVal idPregunta As String) As DataTable
        Return objCDFormato.GetCalculo(idFormato, idSeccion, idPregunta)
    End Function


    Public Function ObtenerListaDePreguntasF(ByVal IdFormato As String) As DataTable
        Return objCDFormato.GetListaDePreguntasF(IdFormato)
    End Function
    Public Function ObtenerFormatoUnico(ByVal IdFormato As String) As DataTable
        Return objCDFormato.GetFormatoUnico(IdFormato)

    End Function

    Public Function ActualizarFormato(ByVal IdFormato As String, ByVal Nemotecnico As String, ByVal Titulo As String, ByVal Descripcion As String, ByVal Instrucciones As String, ByVal TextoFinal As String, ByVal IdTipoDeFormato As String, ByVal IdIdioma As String, ByVal CodigoProyecto As Integer, ByVal Sexo As Integer, ByVal CodigoUsuario As String, ByVal Version As String, ByVal Estado As Integer, ByVal Test As Integer) As Integer
        Return objCDFormato.EditarFormato(IdFormato, Nemotecnico, Titulo, Descripcion, Instrucciones, TextoFinal, IdTipoDeFormato, IdIdioma, CodigoProyecto, Sexo, CodigoUsuario, Version, Estado, Test)
    End Function

    ''' <summary>
    ''' Unlike ActualizarFormato, no Estado or Test is passed, so their initial values are left to
    ''' the data layer.
    ''' </summary>
    Public Function InsertarFormato(ByVal Nemotecnico As String, ByVal Titulo As String, ByVal Descripcion As String,
       ByVal Instrucciones As String, ByVal TextoFinal As String, ByVal IdTipoDeFormato As String, ByVal IdIdioma As String, ByVal CodigoProyecto As Integer, ByVal Sexo As Integer, ByVal CodigoUsuario As String, ByVal Version As String) As Integer
        Return objCDFormato.InsertarFormato(Nemotecnico, Titulo, Descripcion, Instrucciones, TextoFinal, IdTipoDeFormato, IdIdioma, CodigoProyecto, Sexo, CodigoUsuario, Version)


    End Function

    Public Function ObtenerTipoFormato() As DataTable
        Return objCDFormato.GetTipoFormato()
    End Function

    Public Function ObtenerIdioma() As DataTable
        Return objCDFormato.GetIdioma()

    End Function


    Public Function EliminarSeccion(ByVal codFormato As String, ByVal codSeccion As String) As Integer
        Return objCDFormato.EliminarSeccion(codFormato, codSeccion)
    End Function


    Public Function EditarSeccion(ByVal codFormato As String, ByVal codSeccion As String, ByVal Descripcion As String, ByVal Comentario As String, ByVal Orden As Integer) As Integer


        Return objCDFormato.EditarSeccion(codFormato, codSeccion, Descripcion, Comentario, Orden)
    End Function

    Public Function AgregarSeccion(ByVal IdFormato As String, ByVal Descripcion As String, ByVal Comentario As String, ByVal Orden As Integer) As Integer
        Return objCDFormato.InsertarSeccion(IdFormato, Descripcion, Comentario, Orden)
    End Function

    Public Function ObtenerSeccionFormato(ByVal codFormato As String) As DataTable
        Return objCDFormato.GetSeccionPorFormato(codFormato)


    End Function


    Public Function ObtenerSeccionUnica(ByVal codFormato As String, ByVal codSeccion As String) As DataTable
        Return objCDFormato.GetSeccionUnica(codFormato, codSeccion)

    End Function


    ''' <summary>
    ''' Returns a DataTable from the deletion rather than an Integer, unlike the other delete
    ''' methods in this class.
    ''' </summary>
    Public Function BorrarFormato(ByVal IdFormato As String) As DataTable
        Return objCDFormato.EliminarFormato(IdFormato)
    End Function

    Public Function ObtenerFormatos(CodigoProyecto As Integer) As DataTable
        Return objCDFormato.GetFormatos(CodigoProyecto)
    End Function

    Public Function ObtenerTextoEstadoCRF(ByVal CodigoProyecto As Integer, ByVal CodigoGrupoVisita As Integer, ByVal CodigoVisita As Integer) As DataTable
        Return objCDFormato.GetTextoEstadoCRF(CodigoProyecto, CodigoGrupoVisita, CodigoVisita)
    End Function

    Public Function AgregarTextoEstadoCRF(ByVal CodigoProyecto As Integer, ByVal CodigoGrupoVisita As Integer, ByVal CodigoVisita As Integer, ByVal IdFormato As String, ByVal Texto As String) As Integer
        Return objCDFormato.InsertarTextoEstadoCRF(CodigoProyecto, CodigoGrupoVisita, CodigoVisita, IdFormato, Texto)
    End Function

    ''' <summary>
    ''' A route entry is keyed by project, visit group, visit, site, service type and format.
    ''' Removal and addition take that same key, and addition also records the user.
    ''' </summary>
    Public Function QuitarRutaFormato(ByVal CodigoProyecto As Integer, ByVal CodigoGrupoVisita As Integer, ByVal CodigoVisita As Integer, ByVal CodigoLocal As Integer, ByVal CodigoTipoServicio As Integer, ByVal IdFormato As String) As Integer
        Return objCDFormato.EliminarRutaFormato(CodigoProyecto, CodigoGrupoVisita, CodigoVisita, CodigoLocal, CodigoTipoServicio, IdFormato)
    End Function

    Public Function AgregarRutaFormato(ByVal CodigoProyecto As Integer, ByVal CodigoGrupoVisita As Integer, ByVal CodigoVisita As Integer, ByVal CodigoLocal As Integer, ByVal CodigoTipoServicio As Integer, ByVal IdFormato As String, ByVal CodigoUsuario As String) As Integer
        Return objCDFormato.InsertarRutaFormato(CodigoProyecto, CodigoGrupoVisita, CodigoVisita, CodigoLocal, CodigoTipoServicio, IdFormato, CodigoUsuario)
    End Function

    Public Function ObtenerRutaFormatoExc(ByVal CodigoProyecto As Integer, ByVal CodigoGrupoVisita As Integer, ByVal CodigoVisita As Integer, ByVal CodigoLocal As Integer, ByVal CodigoTipoServicio As Integer) As DataTable
        Return objCDFormato.GetRutaFormatoExc(CodigoProyecto, CodigoGrupoVisita, CodigoVisita, CodigoLocal, CodigoTipoServicio)
    End Function

    Public Function ObtenerRutaFormato(ByVal CodigoProyecto As Integer, ByVal CodigoGrupoVisita As Integer, ByVal CodigoVisita As Integer, ByVal CodigoLocal As Integer, ByVal CodigoTipoServicio As Integer) As DataTable
        Return objCDFormato.GetRutaFormato(CodigoProyecto, CodigoGrupoVisita, CodigoVisita, CodigoLocal, CodigoTipoServicio)
    End Function

End Class
