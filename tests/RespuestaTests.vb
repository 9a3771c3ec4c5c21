''' <summary>
''' Checks CBRespuesta: saving and editing a visit with every answer type, undoing a save that
''' fails, the listings of saved records, validation rules with their variables, QA and QC messages,
''' and the combo and district lists.
''' </summary>
Public Class RespuestaTests

    Private ReadOnly cb As New CBRespuesta

    <Fact>
    Public Sub GuardarYEditar()
        Dim p As Integer = Proyecto(), s As Integer = Nuevo(), f As String() = Formato(p)
        ' Seven questions, each with its type as nickname, in the order the indexes below use.
        Dim q As String() = Array.ConvertAll("TEXTO FECHA LR OM GENERO UBIGEO CONTACTO".Split(" "c), Function(n) Pregunta(f, n, n))
        For Each x As String In {q(2), q(3)}
            ' The LR and OM questions get options 1 and 2.
            Sql("WITH e AS (INSERT INTO Etiqueta (IdPregunta) VALUES ($1) RETURNING IdEtiqueta) INSERT INTO EtiquetaControl (IdEtiqueta, IdValor) SELECT IdEtiqueta, generate_series(1, 2) FROM e", x)
        Next
        ' Value 1, control 0 of the UBIGEO and CONTACTO questions.
        Dim k As String() = {Control(f, q(5), "1_0"), Control(f, q(6), "1_0")}
        ' Only the first five questions get direct answers; the last two are answered through
        ' their controls.
        Dim c As Integer = Guardar(f, p, s, "R1", "05/03/2021", q.Take(5).ToArray, {"hola", "dd/03/2020", "2", "1,2", "1"}, k, {"150101", "987"})
        ' Both read afresh on each call, so after the edit below they show the new state.
        Dim r = Function(i As Integer) cb.ObtenerRespuesta(c, f(0), f(1), q(i)).Rows
        Dim v = Function(i As Integer) cb.ObtenerRespuestaValor(c, f(0), f(1), q(i)).Rows
        Assert.Equal("hola", r(0)(0)("ListaValores").ToString)
        ' An unknown day, written dd, is stored as 15.
        Assert.Equal("15/03/2020", r(1)(0)("ListaValores").ToString)
        ' List answers leave ListaValores empty and go to value rows.
        Assert.Equal("", r(2)(0)("ListaValores").ToString)
        Assert.Equal("2", v(2)(0)("IdValor").ToString)
        ' The OM answer "1,2" splits into one value row per option.
        Assert.Equal("1,2", String.Join(",", v(3).Cast(Of DataRow).Select(Function(d) d("IdValor").ToString)))
        ' GENERO keeps value 1 with control 0.
        Assert.Equal("10", v(4)(0)("IdValor").ToString & v(4)(0)("IdControl").ToString)
        Assert.Equal("150101", v(5)(0)("Valor").ToString)
        Assert.Equal("987", v(6)(0)("Valor").ToString)

        ' Only the TEXTO and FECHA answers and the CONTACTO control are sent again.
        Dim sec As New ArrayList({f(1), f(1)}), ps As New ArrayList({q(0), q(1)})
        ' The second list's values are normalized like dates too.
        cb.EdicionNuevoRespuesta(c, "R1", "06/03/2021", 1, 1, "N", f(0), s, p, "1", ps, New ArrayList({" ", "dd/mm/2020"}), New ArrayList({k(1)}), New ArrayList({"dd/01/2000"}), sec, ps)
        ' A blank answer removes the question's answer row.
        Assert.Equal(0, r(0).Count)
        ' "dd/mm/2020" becomes "15/06/2020": day 15, month 06.
        Assert.Equal("15/06/2020", r(1)(0)("ListaValores").ToString)
        Assert.Equal("15/01/2000", v(6)(0)("Valor").ToString)
        ' The UBIGEO control was not sent again, so its value is gone.
        Assert.Equal(0, v(5).Count)
        ' The edit also moved the visit date to 06/03/2021.
        Assert.Equal(New DateOnly(2021, 3, 6), CType(cb.ObtenerDuplicadoPTID("R1", p, s).Rows(0)("FechaVisita"), DateOnly))
    End Sub

    <Fact>
    Public Sub GuardadoDeshecho()
        Dim p As Integer = Proyecto(), f As String() = Formato(p)
        Dim t As String = Pregunta(f, "T", "TEXTO")
        ' The second question id is a fresh Guid that no form holds, so the save throws.
        Assert.ThrowsAny(Of Exception)(Sub() Guardar(f, p, 1, "R2" & p, "01/01/2021", {t, Guid.NewGuid.ToString}, {"a", "b"}))
        ' Nothing of the failed save remains, not even its header.
        Assert.Equal(0, cb.ObtenerDuplicadoPTID("R2" & p, p, 1).Rows.Count)
    End Sub

    <Fact>
    Public Sub Lecturas()
        Dim p As Integer = Proyecto(), s As Integer = Nuevo(), f As String() = Formato(p)
        Dim pr As New CBProyecto
        pr.AgregarPTID(s, p, "L1")
        pr.AgregarPTID(s, p, "L2")
        Guardar(f, p, s, "L1", "01/01/2021", {Pregunta(f, "T", "TEXTO")}, {"a"})
        Assert.Equal("1", cb.ObtenerLogFormatoVisita(f(0), "L1", p, 1, 1).Rows(0)("logStatus").ToString)
        Assert.Equal(1, cb.ObtenerDuplicadoPTID("L1", p, s).Rows.Count)
        ' Only L2 has no record yet.
        Assert.Equal("L2", Assert.Single(cb.GetListarIdsLibres(s, p).Rows)("Numero").ToString)
    End Sub

    <Fact>
    Public Sub Validaciones()
        Dim p As Integer = Proyecto(), f As String() = Formato(p)
        Dim t As String = Pregunta(f, "T", "TEXTO"), k As String = Pregunta(f, "K", "CONTACTO")
        ' ctl names value 0, control 0 of T.
        Dim v As String = "V" & p, ctl As String = Control(f, t, "0_0"), dt As New DataTable
        Guardar(f, p, 1, v, "01/01/2021", {t}, {"9"}, {Control(f, k, "1_0"), Control(f, k, "2_0")}, {"7", "8"})
        For Each n As String In "ControlExpr Tipo Valor IdFormato IdSeccion IdPregunta IdControl GrupoVisita NumeroVisita".Split(" "c)
            dt.Columns.Add(n)
        Next
        dt.Rows.Add("A", "CRF", "", f(0), f(1), t)
        ' B points at value 2, control 0 of K, which the save set to 8.
        dt.Rows.Add("B", "CRF", "2", f(0), f(1), k, "0")
        cb.RegistroValidacion(f(0), ctl, 1, 1, "A>B", "m", dt)
        Assert.Equal("A>B", cb.ObtenerValidacionF(f(0), 1).Rows(0)("Expresion").ToString)
        Assert.Equal(2, cb.ObtenerValidacionFControl(f(0), ctl, 1).Rows.Count)
        Assert.Equal("9", cb.ObtenerValidacionFRespuesta(f(0), ctl, 1, v, p).Rows(0)("Respuesta").ToString)
        ' Only B's control has a value answer: 8.
        Assert.Equal("8", Assert.Single(cb.ObtenerValidacionFRespuestaValor(f(0), ctl, 1, v, p).Rows)("Respuesta").ToString)
        Assert.Equal("2", cb.ObtenerValidacionRespuestaEdit(f(0), ctl, 1, "B").Rows(0)("Valor").ToString)
        Assert.Equal(t, cb.ObtenerRespuestaValidacionF(f(0), f(1)).Rows(0)("IdPregunta").ToString)
        ' K is the form's second question.
        Assert.Equal(k, cb.ObtenerSeccionNroPregunta(f(0), 2).Rows(0)("IdPregunta").ToString)

        dt.Rows.RemoveAt(1)
        cb.ActualizaValidacion(f(0), ctl, 1, 1, "A>0", "m", dt)
        Assert.Equal("A>0", cb.ObtenerValidacionF(f(0), 1).Rows(0)("Expresion").ToString)
        Assert.Equal(1, cb.ObtenerValidacionFControl(f(0), ctl, 1).Rows.Count)
        ' With B's row gone, no value answer is left.
        Assert.Equal(0, cb.ObtenerValidacionFRespuestaValor(f(0), ctl, 1, v, p).Rows.Count)

        Call New CBFormato().QuitarValidacionFormato(f(0), ctl, 1)
        Assert.Equal(0, cb.ObtenerValidacionF(f(0), 1).Rows.Count + cb.ObtenerValidacionFControl(f(0), ctl, 1).Rows.Count)
    End Sub

    <Fact>
    Public Sub Mensajes()
        ' c and x are fresh codes with no header or form behind them, and the message rows need
        ' none.
        Dim c As Integer = Nuevo(), x As String = Guid.NewGuid.ToString
        Dim a As Integer = CInt(Sql("INSERT INTO Accion (Descripcion) VALUES ('Corregir') RETURNING IdAccion").Rows(0)(0))
        For Each m As String In {"QA", "QC"}
            ' Each message's text is its table's suffix, QA or QC.
            Sql("INSERT INTO Mensaje" & m & " (IdCabecera, IdFormato, IdSeccion, IdPregunta, Mensaje, IdAccion) VALUES ($1, $2, $2, $2, $3, $4)", c, x, m, a)
        Next
        Assert.Equal(a, CInt(cb.ObtenerMensajeRespuestaQA(c, x, x, x).Rows(0)("IdAccion")))
        Assert.Equal("QC", cb.ObtenerMensajeQC(c, x, x, x).Rows(0)("Mensaje").ToString)
        Assert.Equal("Corregir", cb.ObtenerAccionResp().Select("IdAccion = " & a)(0)("Descripcion").ToString)
    End Sub

    <Fact>
    Public Sub Listas()
        Dim n As String = Nuevo().ToString
        Dim k As Integer = CInt(Sql("WITH c AS (INSERT INTO Combo (Descripcion) VALUES ('L') RETURNING IdCombo) INSERT INTO ComboItem SELECT IdCombo, i, p, d, e FROM c, (VALUES ('ES', '1', 'H', 1), ('EN', '1', 'M', 1), ('ES', '2', 'X', 0)) v(i, p, d, e) RETURNING IdCombo").Rows(0)(0))
        Assert.Equal(2, cb.ObtenerParametros(k).Rows.Count)
        Assert.Equal("M", cb.ObtenerParametrosIdioma(k, "EN").Rows(0)("Descripcion").ToString)
        Sql("WITH d AS (INSERT INTO Departamento VALUES ($1::text, 'Dep')) INSERT INTO Distrito VALUES ($1::text || 'a', $1::text, 'A'), ($1::text || 'b', '1501', 'Lima'), ($1::text || 'c', '0701', 'Callao')", n)
        Assert.Single(cb.ObtenerDepartamentos().Select("CodigoDepartamento = '" & n & "'"))
        Assert.Equal("A", cb.ObtenerDistritos(n).Rows(0)("Nombre").ToString)
        ' Of the districts made here, only the one under 1501 is listed, and the one under 0701 is
        ' left out.
        Assert.Equal("Lima", Assert.Single(cb.ObtenerDistritoLimaExcCallao().Select("CodigoDistrito LIKE '" & n & "*'"))("Nombre").ToString)
    End Sub

End Class
