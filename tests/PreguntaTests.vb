''' <summary>
''' Checks CBPregunta and CBEtiqueta: editing and copying questions with their labels, question
''' order within sections, reading back a saved gender, and splitting control ids into their parts.
''' </summary>
Public Class PreguntaTests

    Private ReadOnly cb As New CBPregunta
    Private ReadOnly et As New CBEtiqueta

    Private Shared Function Lista(dt As DataTable) As String
        Return String.Join(" ", dt.AsEnumerable().Select(Function(r) r("Nemotecnico").ToString))
    End Function

    Private Shared Function Etiqueta(q As String) As String
        ' A label for question q with two options, 1 Si and 2 No; returns the label's id.
        Dim e = Sql("INSERT INTO Etiqueta (IdPregunta) VALUES ($1) RETURNING IdEtiqueta", q).Rows(0)(0).ToString
        Sql("INSERT INTO EtiquetaControl (IdEtiqueta, IdValor, Descripcion) VALUES ($1, 1, 'Si'), ($1, 2, 'No')", e)
        Return e
    End Function

    <Fact>
    Public Sub Preguntas()
        Dim pr = Proyecto(), f = Formato(pr), g = Formato(pr), q = Pregunta(f, "Q", "LR")
        Etiqueta(q)
        ' Turns Q into a GENERO question with no combo, so IdCombo becomes null.
        Assert.Equal(1, cb.EditarPregunta(q, "Q", "Sexo?", "", 1, "GENERO", "", "", "", "2", 0, 1, "", "", "", "", Nothing))
        Dim r = cb.ObtenerPregunta(q).Rows(0)
        Assert.Equal("GENERO Sexo? True", $"{r("IdNemoRespuesta")} {r("Glosa")} {r.IsNull("IdCombo")}")
        Assert.Equal(1, cb.CopiarPregunta(q, g(0), g(1), "3"))
        ' g had no questions, so the first row is the copy.
        Dim c = cb.GetTodasPreguntasxFormato(New Guid(g(0))).Rows(0)(0)
        ' The copy took Q's label with it, and option 2 still reads No.
        Assert.Equal("No", et.ObtenerControles(et.ObtenerEtiquetaPregunta(c).Rows(0)(0).ToString, "2").Rows(0)("Descripcion").ToString)
        Assert.StartsWith("F", cb.ObtenerNemotecnico(f(0)))
        Assert.Equal(10, cb.ObtenerOpcionResp().Rows.Count)
        Dim fo As New CBFormato
        ' Order 0 puts the new section ahead of the helper's section at order 1, so Rows(0) below
        ' is it.
        fo.AgregarSeccion(f(0), "S", "", 0)
        Dim s = {f(0), fo.ObtenerSeccionFormato(f(0)).Rows(0)(0).ToString}
        Pregunta(s, "A", "TEXTO")
        Pregunta(s, "B", "TEXTO")
        Assert.Equal("A B Q", Lista(cb.GetTodasPreguntasPorFormato(New Guid(f(0)))))
        ' "sexo" matches Q and its copy in g, whose text is "Sexo?"; the empty filter gives all
        ' four questions of the project.
        Assert.Equal("2 4", cb.ObtenerPreguntas("sexo", pr).Rows.Count & " " & cb.ObtenerPreguntas("", pr).Rows.Count)
    End Sub

    <Fact>
    Public Sub PreguntasEnSeccion()
        Dim f = Formato(Proyecto()), a = Pregunta(f, "A", "TEXTO"), b = Pregunta(f, "B", "TEXTO")
        ' C lands last, after A's order set by hand.
        cb.EditarPreguntaSeccion(f(0), f(1), a, 9)
        Pregunta(f, "C", "TEXTO")
        ' B keeps its order, A has 9 and C came after it.
        Assert.Equal("B A C", Lista(cb.ObtenerPreguntasPorSeccion(f(0), f(1))))
        cb.EliminarPreguntaSeccion(f(0), f(1), b)
        Assert.Equal("A C", Lista(cb.ObtenerPreguntasPorSeccionAdmin(New Guid(f(0)), New Guid(f(1)))))
    End Sub

    <Fact>
    Public Sub Genero()
        Dim pr = Proyecto(), f = Formato(pr)
        Guardar(f, pr, 1, "PT1", "01/02/2024", {Pregunta(f, "SEXO", "GENERO")}, {"2"})
        Assert.Equal("2", cb.ObtenerGenero("PT1", pr).Rows(0)("Genero").ToString)
    End Sub

    <Fact>
    Public Sub Etiquetas()
        Dim q = Pregunta(Formato(Proyecto()), "E", "LR"), e = Etiqueta(q)
        Assert.Equal(e, et.ObtenerEtiquetaPregunta(New Guid(q)).Rows(0)("IdEtiqueta").ToString)
        Assert.Equal(2, CInt(et.ObtenerControles(e, "2").Select("IdControl > 0").Single()("IdValor")))
    End Sub

    <Fact>
    Public Sub Ids()
        Dim s = Guid.NewGuid.ToString, q = Guid.NewGuid.ToString, id = Control({"", s}, q, "3_12"), r As New CBRespuesta
        ' On the full id the parts come back as s, q, "3" and "12"; on the short "x" the six calls
        ' together yield only "0".
        Assert.Equal(s & q & s & q & "3_12" & "0", cb.GetIdSeccion(id) & cb.GetIdPregunta(id) & r.GetIdSeccion(id) & r.GetIdPregunta(id) & r.GetIdValor(id) & "_" & r.GetIdControl(id) &
            cb.GetIdSeccion("x") & cb.GetIdPregunta("x") & r.GetIdSeccion("x") & r.GetIdPregunta("x") & r.GetIdValor("x") & r.GetIdControl("x"))
    End Sub

End Class
