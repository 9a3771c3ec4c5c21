''' <summary>
''' Forwards queries to one shared data-access object and groups multi-step writes into
''' transactions. Validation rules are saved as the rule itself, then one control row per expression
''' variable, then a response row for each CRF or CASI variable that has a value. Form answers are
''' saved as a header followed by detail rows built from two field lists. The first list is matched
''' by index to parallel section and question lists. In the second list, each field id encodes its
''' section, question, value and control. Editing updates the header, deletes its details and
''' rebuilds them, and every write path commits only when all of its steps succeed.
''' </summary>
Public Class CBRespuesta
    ''' <summary>
    ''' Every method of this instance uses this single data-access object, so all calls made inside
    ''' one TransactionScope go through the same object.
    ''' </summary>
    Dim objCDRespuesta As New DataAccessLayer.DataAccessLayer.CDRespuesta
    Public Sub ActualizaValidacion(ByVal IdFormato As String, ByVal Control As String, ByVal TipoError As Integer, ByVal TipoValidacion As Integer, ByVal Expresion As String, ByVal Mensaje As String, ByVal dtVariables As DataTable)
        ' RequiresNew starts a transaction independent of any caller's ambient one; if an
        ' exception escapes before Complete, disposing the scope rolls back the edit, the delete
        ' and every insert below together.
        Using scope As Transactions.TransactionScope = New Transactions.TransactionScope(Transactions.TransactionScopeOption.RequiresNew)
            objCDRespuesta.EditarValidacionF(IdFormato, Control, TipoError, TipoValidacion, Expresion, Mensaje)
            ' The delete runs before the inserts, so response rows left over from the previous
            ' variable set don't remain beside the new ones for this IdFormato, Control and
            ' TipoError key.
            objCDRespuesta.EliminarValidacionRespuesta(IdFormato, Control, TipoError)

            ' Each row must expose ControlExpr, Tipo, Valor, IdFormato, IdSeccion, IdPregunta,
            ' IdControl, GrupoVisita and NumeroVisita, or the DataRow indexer throws. Every row
            ' gets a control row whatever its Tipo, and an empty table writes only the rule.
            For Each dr As DataRow In dtVariables.Rows
                objCDRespuesta.InsertarValidacionFControl(IdFormato, Control, TipoError, dr("ControlExpr").ToString)
                Dim Tipo As String = dr("Tipo").ToString
                ' Only variables of type CRF or CASI get a response row. Both comparisons are
                ' evaluated because Or doesn't short-circuit, which is harmless here since Tipo is
                ' never Nothing.
                If Tipo.Equals("CRF") Or Tipo.Equals("CASI") Then
                    ' A DBNull Valor means the variable has no response to record, so only its
                    ' control row is written.
                    If Not dr.IsNull("Valor") Then
                        ' An empty Valor with TipoValidacion 1 goes to the plain insert, while an
                        ' empty Valor with TipoValidacion 2 or any non-empty Valor goes to the
                        ' insert that carries Valor and IdControl.
                        If dr("Valor").ToString.Equals("") And TipoValidacion <> 2 Then
                            ' GrupoVisita and NumeroVisita pass as raw column objects, so a null
                            ' cell reaches the data layer as DBNull.Value here, whereas
                            ' RegistroValidacion converts it to Nothing first.
                            objCDRespuesta.InsertarValidacionFRespuesta(IdFormato, Control, TipoError, dr("ControlExpr").ToString, dr("IdFormato").ToString, dr("IdSeccion").ToString, dr("IdPregunta").ToString, dr("GrupoVisita"), dr("NumeroVisita"))
                        Else
                            objCDRespuesta.InsertarValidacionFRespuestaValor(IdFormato, Control, TipoError, dr("ControlExpr").ToString, dr("IdFormato").ToString, dr("IdSeccion").ToString, dr("IdPregunta").ToString, dr("Valor"), dr("IdControl"), dr("GrupoVisita"), dr("NumeroVisita"))
                        End If
                    End If
                End If

            Next
            ' Complete only marks the transaction for commit; the commit itself happens when End
            ' Using disposes the scope.
            scope.Complete()
        End Using
    End Sub
    Public Function ObtenerValidacionRespuestaEdit(ByVal IdFormato As String, ByVal Control As String, ByVal Tipo As Integer, ByVal ControlDestino As String) As DataTable
        Return objCDRespuesta.GetValidacionRespuestaEdit(IdFormato, Control, Tipo, ControlDestino)
    End Function
    Public Function ObtenerSeccionNroPregunta(ByVal IdFormato As String, ByVal NroPregunta As Integer) As DataTable
        Return objCDRespuesta.GetSeccionNroPregunta(IdFormato, NroPregunta)
    End Function
    ''' <summary>
    ''' Follows the same per-variable rules as ActualizaValidacion, but inserts the rule instead of
    ''' editing it and deletes nothing first, so calling it twice for the same key writes the rows
    ''' twice into whatever the data layer enforces.
    ''' </summary>
    Public Sub RegistroValidacion(ByVal IdFormato As String, ByVal Control As String, ByVal TipoError As Integer, ByVal TipoValidacion As Integer, ByVal Expresion As String, ByVal Mensaje As String, ByVal dtVariables As DataTable)
        Using scope As Transactions.TransactionScope = New Transactions.TransactionScope(Transactions.TransactionScopeOption.RequiresNew)
            objCDRespuesta.InsertarValidacionF(IdFormato, Control, TipoError, TipoValidacion, Expresion, Mensaje)

            For Each dr As DataRow In dtVariables.Rows
                objCDRespuesta.InsertarValidacionFControl(IdFormato, Control, TipoError, dr("ControlExpr").ToString)
                Dim Tipo As String = dr("Tipo").ToString
                If Tipo.Equals("CRF") Or Tipo.Equals("CASI") Then
                    If Not dr.IsNull("Valor") Then
                        If dr("Valor").ToString.Equals("") And TipoValidacion <> 2 Then
                            ' IIf always evaluates both branches, which is harmless here; a DBNull
                            ' visit group or number is turned into Nothing before it reaches the
                            ' data layer.
                            objCDRespuesta.InsertarValidacionFRespuesta(IdFormato, Control, TipoError, dr("ControlExpr").ToString, dr("IdFormato").ToString, dr("IdSeccion").ToString, dr("IdPregunta").ToString, IIf(dr.IsNull("GrupoVisita"), Nothing, dr("GrupoVisita")), IIf(dr.IsNull("NumeroVisita"), Nothing, dr("NumeroVisita")))
                        Else
                            objCDRespuesta.InsertarValidacionFRespuestaValor(IdFormato, Control, TipoError, dr("ControlExpr").ToString, dr("IdFormato").ToString, dr("IdSeccion").ToString, dr("IdPregunta").ToString, dr("Valor"), dr("IdControl"), IIf(dr.IsNull("GrupoVisita"), Nothing, dr("GrupoVisita")), IIf(dr.IsNull("NumeroVisita"), Nothing, dr("NumeroVisita")))
                        End If
                    End If
                End If

            Next
            scope.Complete()
        End Using
    End Sub
    Public Function ObtenerRespuestaValidacionF(ByVal IdFormato As String, ByVal IdSeccion As String) As DataTable
        Return objCDRespuesta.GetRespuestaValidacionF(IdFormato, IdSeccion)
    End Function
    Public Function ObtenerMensajeRespuestaQA(ByVal IdCabecera As Integer, ByVal IdFormato As String, ByVal IdSeccion As String, ByVal IdPregunta As String) As DataTable
        Return objCDRespuesta.GetMensajeRespuestaQA(IdCabecera, IdFormato, IdSeccion, IdPregunta)
    End Function
    Public Function ObtenerMensajeQC(ByVal IdCabecera As Integer, ByVal IdFormato As String, ByVal IdSeccion As String, ByVal IdPregunta As String) As DataTable
        Return objCDRespuesta.GetMensajeQC(IdCabecera, IdFormato, IdSeccion, IdPregunta)
    End Function
    Public Function ObtenerLogFormatoVisita(ByVal IdFormato As String, ByVal PTID As String, ByVal CodigoProyecto As Integer, ByVal CodigoGrupoVisita As Integer, ByVal CodigoVisita As Integer) As DataTable
        Return objCDRespuesta.GetLogFormatoVisita(IdFormato, PTID, CodigoProyecto, CodigoGrupoVisita, CodigoVisita)
    End Function
    ''' <summary>
    ''' The Integer returned by InsertarCabecera becomes the IdCabecera that every later detail row
    ''' in RegistroNuevoRespuesta is keyed by, and the trailing argument is always the constant 1.
    ''' </summary>
    Public Function AgregarCabecera(ByVal PTID As String, ByVal FechaVisita As String, ByVal CodigoGrupoVisita As Integer, ByVal CodigoVisita As Integer, ByVal Nombres As String, ByVal IdFormato As String, ByVal CodigoLocal As Integer, ByVal CodigoProyecto As Integer, ByVal CodigoUsuario As String, ByVal logStatus As Integer) As Integer
        Return objCDRespuesta.InsertarCabecera(PTID, FechaVisita, CodigoGrupoVisita, CodigoVisita, Nombres, IdFormato, CodigoLocal, CodigoProyecto, CodigoUsuario, logStatus, 1)
    End Function
    Public Function AgregarDetalle(ByVal IdCabecera As Integer, ByVal IdFormato As String, ByVal IdSeccion As String, ByVal IdPregunta As String, ByVal ListaValores As String) As Integer
        Return objCDRespuesta.InsertarDetalle(IdCabecera, IdFormato, IdSeccion, IdPregunta, ListaValores)
    End Function
    Public Function AgregarDetalleValor(ByVal IdCabecera As Integer, ByVal IdFormato As String, ByVal IdSeccion As String, ByVal IdPregunta As String, ByVal IdValor As String, ByVal IdControl As String) As Integer
        Return objCDRespuesta.InsertarDetalleValor(IdCabecera, IdFormato, IdSeccion, IdPregunta, IdValor, IdControl)
    End Function
    Public Function EditarDetalleValor(ByVal IdCabecera As Integer, ByVal IdFormato As String, ByVal IdSeccion As String, ByVal IdPregunta As String, ByVal IdValor As String, ByVal IdControl As Integer, ByVal Valor As String) As Integer
        Return objCDRespuesta.ActualizarDetalleValor(IdCabecera, IdFormato, IdSeccion, IdPregunta, IdValor, IdControl, Valor)
    End Function
    ''' <summary>
    ''' htmlValue, IdSeccionList and IdPreguntaList are read by the same index as htmlControl, which
    ''' only supplies the count, so all four must be at least as long as htmlControl. htmlValue2
    ''' pairs with htmlControl2 in the same way. The new header id is returned.
    ''' </summary>
    Public Function RegistroNuevoRespuesta(ByVal PTID As String, ByVal FechaVisita As String, ByVal GrupoEtapa As Integer, ByVal Etapa As Integer, ByVal Nombre As String, ByVal IdFormato As String, ByVal Sede As Integer, ByVal Proyecto As Integer, ByVal Usuario As String, ByVal htmlControl As ArrayList, ByVal htmlValue As ArrayList, ByVal htmlControl2 As ArrayList, ByVal htmlValue2 As ArrayList, ByVal IdSeccionList As ArrayList, ByVal IdPreguntaList As ArrayList, ByVal logStatus As Integer) As Integer

        Dim strValidator As String
        Dim x As Integer

        Dim cbPreg As New CBPregunta
        Dim cbEtiq As New CBEtiqueta

        Dim IdCabecera As Integer

        ' A lookup failure inside either loop, such as a question id with no row, throws out of
        ' the Using block and rolls back the header and every detail written so far.
        Using scope As Transactions.TransactionScope = New Transactions.TransactionScope(Transactions.TransactionScopeOption.RequiresNew)
            IdCabecera = AgregarCabecera(PTID, FechaVisita, GrupoEtapa, Etapa, Nombre, IdFormato, Sede, Proyecto, Usuario, logStatus)

            For x = 0 To htmlControl.Count - 1
                strValidator = htmlValue(x).ToString
                ' Blank values and the untouched date mask "dd/mm/aaaa" are skipped, so they write
                ' no detail at all.
                If Not (String.IsNullOrEmpty(strValidator.Trim) Or strValidator = "dd/mm/aaaa") Then
                    ' A partly filled date gets a default day and month, for example "dd/mm/2010"
                    ' becomes "15/06/2010" and "dd/03/2010" becomes "15/03/2010". The replacement
                    ' applies to any value containing "dd/" or "mm/", not only to dates.
                    strValidator = strValidator.Replace("dd/", "15/")
                    strValidator = strValidator.Replace("mm/", "06/")
                    ' The section and question ids arrive with "_" where a GUID has "-", so this
                    ' restores the hyphenated form that ObtenerPregunta and New Guid receive.
                    Dim idSeccion As String = IdSeccionList(x).ToString.Replace("_", "-")
                    Dim idPregunta As String = IdPreguntaList(x).ToString.Replace("_", "-")

                    Dim dt As DataTable = cbPreg.ObtenerPregunta(idPregunta)
                    ' Rows(0) assumes the question exists; an unknown id throws and aborts the
                    ' whole transaction.
                    Dim Nemo As String = dt.Rows(0)("IdNemoRespuesta").ToString

                    ' LR, OM, LRH and OMH all take the gtR path: the first three jump into the OMH
                    ' branch, and OMH falls into it directly.
                    If Nemo = "LR" Then
                        GoTo gtR
                    ElseIf Nemo = "OM" Then
                        GoTo gtR
                    ElseIf Nemo = "LRH" Then
                        GoTo gtR
                    ElseIf Nemo = "OMH" Then
gtR:
                        ' New Guid throws a FormatException if idPregunta is not GUID text, and
                        ' Rows(0) requires the question to have a label row.
                        Dim ObjetoDatos As DataTable = cbEtiq.ObtenerEtiquetaPregunta(New Guid(idPregunta))
                        Dim vIdEtiqueta As String = ObjetoDatos.Rows(0).Item("IdEtiqueta").ToString
                        ' For option-type answers the detail row keeps an empty ListaValores, and
                        ' each chosen option is written as its own value row below.
                        Call AgregarDetalle(IdCabecera, IdFormato, idSeccion, idPregunta, "")

                        ' The original htmlValue is split here, not strValidator, so the date
                        ' substitution never affects option values. For example, "2,5" runs the
                        ' inner loop twice, for "2" and "5".
                        Dim arr As String() = htmlValue(x).ToString.Split(","c)
                        For Each s As String In arr
                            Dim dtC As DataTable = cbEtiq.ObtenerControles(vIdEtiqueta, s)
                            Dim dv As DataView = dtC.DefaultView
                            ' s is spliced into the filter as a bare literal, so "5" filters
                            ' IdValor = 5, while a non-numeric s makes the filter expression fail
                            ' to evaluate.
                            dv.RowFilter = "IdValor = " & s
                            For Each drv As DataRowView In dv
                                ' Each control row matching the option adds one value row, and no
                                ' match adds none for that option.
                                Dim IdControl As Integer = drv("IdControl")
                                Call AgregarDetalleValor(IdCabecera, IdFormato, idSeccion, idPregunta, s, IdControl)
                            Next
                        Next

                    Else
                        ' GENERO stores its answer as a value row, with the text as IdValor and
                        ' control 0, under an empty detail row. GoTo gtid then skips the plain
                        ' detail insert.
                        If Nemo = "GENERO" Then
                            Call AgregarDetalle(IdCabecera, IdFormato, idSeccion, idPregunta, "")
                            Call AgregarDetalleValor(IdCabecera, IdFormato, idSeccion, idPregunta, strValidator, 0)
                            GoTo gtid
                        End If
                        ' Every other response type stores the cleaned text directly as the
                        ' detail's ListaValores.
                        Call AgregarDetalle(IdCabecera, IdFormato, idSeccion, idPregunta, strValidator)
gtid:
                    End If
                End If
            Next
            ' This loop runs after the first one, so value rows written there already exist when
            ' EditarDetalleValor runs for the same keys here.
            For x = 0 To htmlControl2.Count - 1
                strValidator = htmlValue2(x).ToString
                If Not (String.IsNullOrEmpty(strValidator.Trim) Or strValidator = "dd/mm/aaaa") Then
                    strValidator = strValidator.Replace("dd/", "15/")
                    strValidator = strValidator.Replace("mm/", "06/")
                    Dim control As String = htmlControl2(x).ToString
                    ' All four keys are cut from fixed positions of the field id; see GetIdSeccion
                    ' and GetIdValor. An id that is too short yields "" or 0 instead of throwing
                    ' here.
                    Dim idSeccion As String = GetIdSeccion(control).Replace("_", "-")
                    Dim idPregunta As String = GetIdPregunta(control).Replace("_", "-")
                    Dim idValor As String = GetIdValor(control)
                    Dim idControl As Integer = GetIdControl(control)

                    Dim dt As DataTable = cbPreg.ObtenerPregunta(idPregunta)
                    Dim Nemo As String = dt.Rows(0)("IdNemoRespuesta").ToString

                    ' For UBIGEO and CONTACTO a value row with these keys is inserted first, and
                    ' the update on the next line then writes strValidator as its Valor. For other
                    ' types the update targets rows already written by other steps.
                    If Nemo = "UBIGEO" Or Nemo = "CONTACTO" Then
                        Call AgregarDetalleValor(IdCabecera, IdFormato, idSeccion, idPregunta, idValor, idControl)
                    End If
                    Call EditarDetalleValor(IdCabecera, IdFormato, idSeccion, idPregunta, idValor, idControl, strValidator)
                End If
            Next
            scope.Complete()
        End Using

        ' The header id is returned only after the scope is disposed, that is, after the
        ' transaction has committed.
        Return IdCabecera
    End Function
    ''' <summary>
    ''' Replays the RegistroNuevoRespuesta loops against an existing header instead of creating a
    ''' new one, and it takes no logStatus because EditarCabecera does not store one.
    ''' </summary>
    Public Sub EdicionNuevoRespuesta(ByVal IdCabecera As Integer, ByVal PTID As String, ByVal FechaVisita As String, ByVal GrupoEtapa As Integer, ByVal Etapa As Integer, ByVal Nombre As String, ByVal IdFormato As String, ByVal Local As Integer, ByVal Proyecto As Integer, ByVal Usuario As String, ByVal htmlControl As ArrayList, ByVal htmlValue As ArrayList, ByVal htmlControl2 As ArrayList, ByVal htmlValue2 As ArrayList, ByVal IdSeccionList As ArrayList, ByVal IdPreguntaList As ArrayList)
        Dim strValidator As String
        Dim x As Integer
        Dim cbPreg As New CBPregunta
        Dim cbEtiq As New CBEtiqueta

        Using scope As Transactions.TransactionScope = New Transactions.TransactionScope(Transactions.TransactionScopeOption.RequiresNew)
            Call EditarCabecera(IdCabecera, PTID, FechaVisita, GrupoEtapa, Etapa, Nombre, IdFormato, Local, Proyecto, Usuario)
            ' All detail and value rows of the header are deleted before the loops rebuild them,
            ' so answers that were cleared in the form disappear. A failure later rolls the
            ' deletions back with everything else.
            Call QuitarDetalle(IdCabecera)
            Call QuitarDetalleValor(IdCabecera)

            For x = 0 To htmlControl.Count - 1
                strValidator = htmlValue(x).ToString
                If Not (String.IsNullOrEmpty(strValidator.Trim) Or strValidator = "dd/mm/aaaa") Then
                    strValidator = strValidator.Replace("dd/", "15/")
                    strValidator = strValidator.Replace("mm/", "06/")
                    Dim idSeccion As String = IdSeccionList(x).ToString.Replace("_", "-")
                    Dim idPregunta As String = IdPreguntaList(x).ToString.Replace("_", "-")

                    Dim dt As DataTable = cbPreg.ObtenerPregunta(idPregunta)
                    Dim Nemo As String = dt.Rows(0)("IdNemoRespuesta").ToString

                    If Nemo = "LR" Then
                        GoTo gtR
                    ElseIf Nemo = "OM" Then
                        GoTo gtR
                    ElseIf Nemo = "LRH" Then
                        GoTo gtR
                    ElseIf Nemo = "OMH" Then
gtR:
                        Dim ObjetoDatos As DataTable = cbEtiq.ObtenerEtiquetaPregunta(New Guid(idPregunta))
                        Dim vIdEtiqueta As String = ObjetoDatos.Rows(0).Item("IdEtiqueta").ToString
                        Call AgregarDetalle(IdCabecera, IdFormato, idSeccion, idPregunta, "")

                        Dim arr As String() = htmlValue(x).ToString.Split(","c)
                        For Each s As String In arr
                            Dim dtC As DataTable = cbEtiq.ObtenerControles(vIdEtiqueta, s)
                            Dim dv As DataView = dtC.DefaultView
                            dv.RowFilter = "IdValor = " & s
                            For Each drv As DataRowView In dv
                                Dim IdControl As Integer = drv("IdControl")
                                Call AgregarDetalleValor(IdCabecera, IdFormato, idSeccion, idPregunta, s, IdControl)
                            Next
                        Next
                    Else
                        If Nemo = "GENERO" Then
                            Call AgregarDetalle(IdCabecera, IdFormato, idSeccion, idPregunta, "")
                            Call AgregarDetalleValor(IdCabecera, IdFormato, idSeccion, idPregunta, strValidator, 0)
                            GoTo gtid
                        End If
                        Call AgregarDetalle(IdCabecera, IdFormato, idSeccion, idPregunta, strValidator)
gtid:
                    End If
                End If
            Next
            ' Same decoding as the second loop of RegistroNuevoRespuesta; it depends on the first
            ' loop having rebuilt the value rows just deleted.
            For x = 0 To htmlControl2.Count - 1
                strValidator = htmlValue2(x).ToString
                If Not (String.IsNullOrEmpty(strValidator.Trim) Or strValidator = "dd/mm/aaaa") Then
                    strValidator = strValidator.Replace("dd/", "15/")
                    strValidator = strValidator.Replace("mm/", "06/")
                    Dim control As String = htmlControl2(x).ToString
                    Dim idSeccion As String = GetIdSeccion(control).Replace("_", "-")
                    Dim idPregunta As String = GetIdPregunta(control).Replace("_", "-")
                    Dim idValor As String = GetIdValor(control)
                    Dim idControl As Integer = GetIdControl(control)

                    Dim dt As DataTable = cbPreg.ObtenerPregunta(idPregunta)
                    Dim Nemo As String = dt.Rows(0)("IdNemoRespuesta").ToString

                    If Nemo = "UBIGEO" Or Nemo = "CONTACTO" Then
                        Call AgregarDetalleValor(IdCabecera, IdFormato, idSeccion, idPregunta, idValor, idControl)
                    End If
                    Call EditarDetalleValor(IdCabecera, IdFormato, idSeccion, idPregunta, idValor, idControl, strValidator)
                End If
            Next
            scope.Complete()
        End Using

    End Sub
    ''' <summary>
    ''' Deletes every detail row of the header and returns the data layer's Integer result
    ''' unchanged.
    ''' </summary>
    Public Function QuitarDetalle(ByVal IdCabecera As Integer) As Integer
        Return objCDRespuesta.EliminarDetalle(IdCabecera)
    End Function
    ''' <summary>
    ''' Deletes every value row of the header, the counterpart of QuitarDetalle, which
    ''' EdicionNuevoRespuesta calls right before it.
    ''' </summary>
    Public Function QuitarDetalleValor(ByVal IdCabecera As Integer) As Integer
        Return objCDRespuesta.EliminarDetalleValor(IdCabecera)
    End Function
    ''' <summary>
    ''' Updates the header fields in place and leaves its detail rows untouched.
    ''' </summary>
    Public Function EditarCabecera(ByVal IdCabecera As Integer, ByVal PTID As String, ByVal FechaVisita As String, ByVal CodigoGrupoVisita As Integer, ByVal CodigoVisita As Integer, ByVal Nombres As String, ByVal IdFormato As String, ByVal CodigoLocal As Integer, ByVal CodigoProyecto As Integer, ByVal CodigoUsuario As String) As Integer
        Return objCDRespuesta.ActualizarCabecera(IdCabecera, PTID, FechaVisita, CodigoGrupoVisita, CodigoVisita, Nombres, IdFormato, CodigoLocal, CodigoProyecto, CodigoUsuario)
    End Function
    ''' <summary>
    ''' Passes the PTID, project and local straight to the data layer and returns its rows
    ''' unfiltered.
    ''' </summary>
    Public Function ObtenerDuplicadoPTID(ByVal Ptid As String, ByVal CodigoProyecto As Integer, ByVal CodigoLocal As Integer) As DataTable
        Return objCDRespuesta.GetDuplicadoPTID(Ptid, CodigoProyecto, CodigoLocal)
    End Function
    Public Function ObtenerValidacionFControl(ByVal IdFormato As String, ByVal Control As String, ByVal TipoError As Integer) As DataTable
        Return objCDRespuesta.GetValidacionFControl(IdFormato, Control, TipoError)
    End Function
    Public Function ObtenerValidacionFRespuestaValor(ByVal IdFormato As String, ByVal Control As String, ByVal TipoError As Integer, ByVal PTID As String, ByVal CodigoProyecto As Integer) As DataTable
        Return objCDRespuesta.GetValidacionFRespuestaValor(IdFormato, Control, TipoError, PTID, CodigoProyecto)
    End Function
    Public Function ObtenerValidacionFRespuesta(ByVal IdFormato As String, ByVal Control As String, ByVal TipoError As Integer, ByVal PTID As String, ByVal CodigoProyecto As Integer) As DataTable
        Return objCDRespuesta.GetValidacionFRespuesta(IdFormato, Control, TipoError, PTID, CodigoProyecto)
    End Function
    Public Function ObtenerValidacionF(ByVal IdFormato As String, ByVal TipoError As Integer) As DataTable
        Return objCDRespuesta.GetValidacionF(IdFormato, TipoError)
    End Function
    Public Function ObtenerAccionResp() As DataTable
        Return objCDRespuesta.GetAccion()
    End Function
    ''' <summary>
    ''' Same lookup as ObtenerParametros, with a language id added to the query.
    ''' </summary>
    Public Function ObtenerParametrosIdioma(codigo As Integer, IdIdioma As String) As DataTable
        Return objCDRespuesta.GetParametrosIdioma(codigo, IdIdioma)
    End Function
    Public Function ObtenerParametros(codigo As Integer) As DataTable
        Return objCDRespuesta.GetParametros(codigo)
    End Function
    Public Function ObtenerDistritos(ByVal CodigoProvincia As String) As DataTable
        Return objCDRespuesta.ListarDistritos(CodigoProvincia)
    End Function
    Public Function ObtenerDistritoLimaExcCallao() As DataTable
        Return objCDRespuesta.ListarDistritosLimaExcCallao()
    End Function
    Public Function ObtenerDepartamentos() As DataTable
        Return objCDRespuesta.ListarDepartamentos()
    End Function
    Public Function ObtenerRespuestaValor(ByVal IdCabecera As Integer, ByVal IdFormato As String, ByVal IdSeccion As String, ByVal IdPregunta As String) As DataTable
        Return objCDRespuesta.GetRespuestaValor(IdCabecera, IdFormato, IdSeccion, IdPregunta)
    End Function
    ''' <summary>
    ''' Keeps the data-layer name as its own and returns the rows for the local and project as
    ''' given.
    ''' </summary>
    Public Function GetListarIdsLibres(ByVal CodigoLocal As Integer, ByVal CodigoProyecto As Integer) As DataTable
        Return objCDRespuesta.GetListarIdsLibres(CodigoLocal, CodigoProyecto)
    End Function
    Public Function ObtenerRespuesta(ByVal IdCabecera As Integer, ByVal IdFormato As String, ByVal IdSeccion As String, ByVal IdPregunta As String) As DataTable
        Return objCDRespuesta.GetRespuesta(IdCabecera, IdFormato, IdSeccion, IdPregunta)
    End Function
    ''' <summary>
    ''' Ids in htmlControl2 hold a 37-character prefix, then the section GUID at 37–72, the question
    ''' GUID at 73–108, one separator and "IdValor_IdControl" from index 110 on. Ids shorter than
    ''' 108 characters (109 for the question) yield an empty string here.
    ''' </summary>
    Public Function GetIdSeccion(ByVal id As String) As String
        Dim codigo As String = ""
        If id.Length >= 108 Then
            ' Thirty-six characters is the length of a hyphen- or underscore-separated GUID, which
            ' callers then convert with Replace("_", "-").
            codigo = id.Substring(37, 36)
        End If
        Return codigo
    End Function
    Public Function GetIdPregunta(ByVal id As String) As String
        Dim codigo As String = ""
        ' Substring(73, 36) needs at least 109 characters, which matches this length check
        ' exactly.
        If id.Length >= 109 Then
            codigo = id.Substring(73, 36)
        End If
        Return codigo
    End Function
    ''' <summary>
    ''' Returns the first "_"-separated part after index 110, for example "3" from the tail "3_12".
    ''' Ids shorter than 110 characters return "".
    ''' </summary>
    Public Function GetIdValor(ByVal id As String) As String
        Dim codigo As String = ""
        Dim valor As String = ""
        If id.Length >= 110 Then
            ' Everything from index 110 to the end is kept, so the tail "3_12" of a full id yields
            ' "3" as the first part.
            codigo = id.Substring(110)
            valor = StringParse(codigo, "_", 1)
        End If
        Return valor
    End Function
    ''' <summary>
    ''' The second part after index 110 is converted to Integer implicitly, so a missing or
    ''' non-numeric part throws. For example, the tail "3_12" gives 12. Ids shorter than 110
    ''' characters return 0.
    ''' </summary>
    Public Function GetIdControl(ByVal id As String) As Integer
        Dim codigo As String = ""
        ' valor stays 0 when the id is too short. Otherwise the String from StringParse is
        ' narrowed to Integer by late conversion.
        Dim valor As Integer
        If id.Length >= 110 Then
            codigo = id.Substring(110)
            valor = StringParse(codigo, "_", 2)
        End If
        Return valor
    End Function
    ''' <summary>
    ''' Splits on a single character and returns the part at a 1-based position, or "" when the
    ''' position is past the last part. For "3_12" and "_", position 2 gives "12" and position 3
    ''' gives "". Char.Parse throws unless sCaracter is exactly one character, and a position of 0
    ''' or less indexes out of range.
    ''' </summary>
    Private Function StringParse(ByVal sCadena As String, ByVal sCaracter As String, ByVal nPosicion As Integer) As String
        StringParse = ""

        Dim Nro As Integer
        ' Split keeps empty parts, so "3__12" splits into "3", "" and "12", and position 2 returns
        ' "".
        Dim ArrStg() As String = sCadena.Split(Char.Parse(sCaracter))
        Nro = ArrStg.Length

        If nPosicion <= Nro Then
            StringParse = ArrStg(nPosicion - 1)
        End If
    End Function
End Class
