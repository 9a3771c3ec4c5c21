''' <summary>
''' Checks CBFormato against the database: each test builds its rows through the Datos helpers or
''' plain SQL, calls the method under test and compares a column's values, joined by Col, with a
''' fixed string. The tests cover forms, sections, simple and conditional jumps, calculations, visit
''' routes, saved records and cross-sectional forms.
''' </summary>
Public Class FormatoTests

    ''' <summary>
    ''' xUnit makes a new instance for each test, so every test starts from its own project and a
    ''' form with one section; i is the form's id and s the section's.
    ''' </summary>
    Private ReadOnly cb As New CBFormato, pr As Integer = Proyecto(), f As String() = Formato(pr), i As String = f(0), s As String = f(1)

    ''' <summary>
    ''' Values of one column in row order, comma-joined; an empty table gives an empty string.
    ''' </summary>
    Private Function Col(t As DataTable, c As String) As String
        Return String.Join(",", t.Rows.Cast(Of DataRow).Select(Function(r) r(c)))
    End Function

    <Fact>
    Public Sub Formatos()
        Sql("INSERT INTO UsuarioProyecto VALUES ($1, $1)", pr)
        Pregunta(f, "A", "TEXTO")
        Pregunta(f, "B", "TEXTO")
        cb.AgregarSeccion(i, "S2", "", 2)
        ' The second section, at order 2, follows the first, so Rows(1) is it and C goes there.
        Dim c = Pregunta({i, cb.ObtenerSeccionFormato(i).Rows(1)("IdSeccion").ToString}, "C", "TEXTO")
        cb.ActualizarFormato(i, "N", "T2", "", "", "", "CRF", "EN", pr, 1, "1", "2", 1, 1)
        ' The joined titles equal a single "T2", so the renamed form shows in one of the two
        ' listings and not in the other.
        Assert.Equal("T2", Col(cb.ObtenerFormatos(pr), "Titulo") & Col(cb.ObtenerFormatos2(pr), "Titulo"))
        Assert.Equal(i, Col(cb.FormulariosTest(pr), "IdFormato"))
        Assert.Equal(6, cb.ObtenerTipoFormato().Rows.Count + cb.ObtenerIdioma().Rows.Count)
        Assert.Equal("A,B,C", Col(cb.ObtenerListaDePreguntasF(i), "Nemotecnico"))
        ' C is the form's third question, counting across both sections, which gives 3.
        Assert.Equal(3, cb.ObtenerNroPreguntaOtroF(c))
        Assert.Equal("Formato eliminado", Col(cb.BorrarFormato(i), "Respuesta"))
        Assert.Empty(Sql("SELECT * FROM Pregunta WHERE IdFormato = $1", i).Rows)
    End Sub

    <Fact>
    Public Sub Secciones()
        Dim g = Formato(pr)(0), p = Pregunta(f, "A", "LR")
        Pregunta(f, "B", "TEXTO")
        ' Gives A a label with a single option, value 1.
        Sql("WITH e AS (INSERT INTO Etiqueta (IdPregunta) VALUES ($1) RETURNING IdEtiqueta) INSERT INTO EtiquetaControl (IdEtiqueta, IdValor) SELECT *, 1 FROM e", p)
        cb.EditarSeccion(i, s, "S", "C", 3)
        Assert.Equal("C", Col(cb.ObtenerSeccionUnica(i, s), "Comentario"))
        cb.CopiarSeccion(s, i, g)
        ' g keeps its own section first and gains the copy, described S.
        Assert.Equal("Seccion,S", Col(cb.ObtenerSeccionFormato(g), "Descripcion"))
        Assert.Equal("A,B", Col(cb.ObtenerListaDePreguntasF(g), "Nemotecnico"))
        ' One row per copied question: A's option value 1, then an empty value for B, which has no
        ' label.
        Assert.Equal("1,", Col(cb.ObtenerEtiquetasTransversal(g), "IdValor"))
        Assert.Equal(1, cb.EliminarSeccion(i, s))
        Assert.Empty(Sql("SELECT * FROM SeccionPregunta WHERE IdSeccion = $1", s).Rows)
    End Sub

    <Fact>
    Public Sub SaltosSimples()
        Dim gf = New Guid(i), gs = New Guid(s), p = New Guid(Pregunta(f, "A", "LR"))
        cb.AgregarSaltoSimple(gf, gs, p, "1", gs, p, 0)
        Assert.Equal(p.ToString, Col(cb.ObtenerSaltoSimplePorValor(gf, gs, p, "1"), "IdPreguntaD"))
        Assert.Equal("1", Col(cb.ObtenerSaltoSimple(i, s), "IdValor"))
        Assert.Equal(1, cb.QuitarSaltoSimple(gf, gs, p, "1"))
    End Sub

    <Fact>
    Public Sub SaltosCondicionales()
        Dim p = Pregunta(f, "A", "NUMERO"), q = Pregunta(f, "B", "TEXTO")
        ' A one-row condition table naming question $1 with control A and every other column null.
        Dim t = "SELECT $1::text IdPreguntaCondicional, 'A' Control, NULL Proyecto, NULL GrupoEtapa, NULL GEOrigen, NULL EOrigen, NULL IdFormatoOrigen", v = Sql(t, p)
        cb.AgregarSaltoCondicional(i, s, p, "A>1", q, 0, v)
        cb.AgregarSaltoCondicional(i, s, p, "A>9", "", 1, v)
        Assert.Equal("1,2", Col(cb.ObtenerSaltoCondicionalIndividual(i, s, p), "IdOrden"))
        ' Rule 1 takes rule 2's condition rows as its own.
        cb.ActualizaSaltoCondicional(i, s, p, 1, "B>2", q, 0, cb.ListarPreguntasSaltoCondicional(i, s, p, 2))
        Assert.Equal("B>2,A>9", Col(cb.ObtenerSaltoCondicional(i, s), "Expresion"))
        Assert.Equal("A,B", Col(cb.ObtenerVariablesTexto(i, s), "Nemotecnico"))
        cb.QuitarSaltoCondicional(i, s, p, 2)
        Assert.Empty(cb.ListarPreguntasSaltoCondicional(i, s, p, 2).Rows)
        ' A failing condition row leaves no new rule, and the old rule as it was.
        v = Sql(t, "x")
        Assert.ThrowsAny(Of Exception)(Sub() cb.AgregarSaltoCondicional(i, s, p, "Z", q, 0, v))
        Assert.ThrowsAny(Of Exception)(Sub() cb.ActualizaSaltoCondicional(i, s, p, 1, "Z", q, 0, v))
        Assert.Equal("B>2", Col(cb.ObtenerSaltoCondicional(i, s), "Expresion"))
        Assert.Equal("A", Col(cb.ListarPreguntasSaltoCondicional(i, s, p, 1), "Control"))
    End Sub

    <Fact>
    Public Sub Calculos()
        Dim p = Pregunta(f, "A", "NUMERO")
        ' No CB method writes calculations, so the rule A*2 and its single operand row go in by
        ' SQL.
        Sql("WITH c AS (INSERT INTO Calculo VALUES ($1, $2, $3, 1, 'A*2')) INSERT INTO CalculoPregunta VALUES ($1, $2, $3, 1, $3)", i, s, p)
        Assert.Equal("A*2", Col(cb.ObtenerCalculo(i, s, p), "Expresion"))
        Assert.Equal(p, Col(cb.ListarPreguntasCalculo(i, s, p, 1), "IdPreguntaCalculo"))
    End Sub

    <Fact>
    Public Sub Rutas()
        ' l serves at once as site, user and service code; h gets Sexo 2.
        Dim h = Formato(pr)(0), l = Nuevo()
        Sql("UPDATE Formato SET Sexo = 2 WHERE IdFormato = $1", h)
        Sql("INSERT INTO UsuarioServicio VALUES ($1, $1)", l)
        cb.AgregarRutaFormato(pr, 1, 1, l, l, i, "1")
        cb.AgregarRutaFormato(pr, 1, 1, l, l, h, "1")
        Dim c = Guardar(f, pr, l, "V", "01/02/2024", {Pregunta(f, "A", "TEXTO")}, {"v"})
        ' Only the header saved for form i comes back.
        Assert.Equal(c.ToString, Col(cb.ObtenerFormatoProyectoVisita(l, pr, 1, "V", 1, 1, l), "IdCabecera"))
        cb.QuitarRutaFormato(pr, 1, 1, l, l, h)
        ' After the removal the route lists i alone and the other listing h alone.
        Assert.Equal(i & h, Col(cb.ObtenerRutaFormato(pr, 1, 1, l, l), "IdFormato") & Col(cb.ObtenerRutaFormatoExc(pr, 1, 1, l, l), "IdFormato"))
        cb.AgregarTextoEstadoCRF(pr, 1, 1, i, "a")
        cb.AgregarTextoEstadoCRF(pr, 1, 1, i, "b")
        ' The second text replaced the first.
        Assert.Equal("b", Col(cb.ObtenerTextoEstadoCRF(pr, 1, 1), "Texto"))
    End Sub

    <Fact>
    Public Sub Registros()
        Dim p = {Pregunta(f, "A", "TEXTO")}, n = Col(cb.ObtenerFormatoUnico(i), "Nemotecnico")
        ' Each answer is the question's own id, and dates are day/month/year.
        Dim a = Guardar(f, pr, 1, "R", "01/02/2024", p, p), b = Guardar(f, pr, 1, "R", "05/03/2024", p, p)
        Guardar(f, pr, 1, "R", "10/04/2024", p, p)
        Assert.Equal(New DateOnly(2024, 2, 1).ToString, Col(cb.ObtenerPrimeraFechaReg(n), "min"))
        Assert.Equal(a & "," & b, Col(cb.ListarRegistroxFormatoxFechas(n, "01/01/2024", "05/03/2024", ""), "IdCabecera"))
        cb.EditarEstadoExportacion(a)
        cb.QuitarCabecera(b)
        ' With b removed, the range through April holds a, now exported, and the third record.
        Assert.Equal("1,0", Col(cb.ListarRegistroxFormatoxFechas(n, "01/01/2024", "30/04/2024", "R"), "Exportado"))
        ' Deleting by a's PTID removes both remaining records of R, hence 2.
        Assert.Equal(2, cb.EliminarCabeceraPTID(a))
        Assert.Empty(Sql("SELECT * FROM Detalle WHERE IdFormato = $1", i).Rows)
    End Sub

    <Fact>
    Public Sub Transversales()
        Dim a = Formato(pr, "TRA")
        Formato(pr, "TRA")
        Sql("INSERT INTO Participante VALUES (1, $1, $1::text)", pr)
        Pregunta(a, "A", "LR")
        ' Only a comes back, though the project has two TRA forms.
        Assert.Equal(a(0), Col(cb.ObtenerIdFormatoTransversal(pr), "IdFormato"))
        Assert.Equal("A", Col(cb.ObtenerEtiquetasTransversal(a(0)), "Nemotecnico"))
    End Sub

End Class
