''' <summary>
''' Checks CBReporte on a DEM form with four saved records, which answer a text question, a gender
''' question using a combo list and a list question.
''' </summary>
Public Class ReporteTests

    Private Shared Function Filas(dt As DataTable) As String
        Return String.Join(";", dt.Rows.Cast(Of DataRow).Select(Function(r) String.Join(",", r.ItemArray)))
    End Function

    <Fact>
    Public Sub Reportes()
        Dim cb As New CBReporte, p As Integer = Proyecto(), f As String() = Formato(p, "DEM")
        Dim combo As Integer = Ejecutar("INSERT INTO Combo (Descripcion) VALUES ('Sexo') RETURNING IdCombo")
        ' Two Spanish items and one English one, so only the two ES items appear below.
        Ejecutar("INSERT INTO ComboItem VALUES ($1, 'ES', '1', 'Hombre'), ($1, 'ES', '2', 'Mujer'), ($1, 'EN', '1', 'Male')", combo)
        Dim a As String = Pregunta(f, "A", "TEXTO"), b As String = Pregunta(f, "B", "GENERO", combo)
        Guardar(f, p, 1, "R1", "01/02/2020", {a, b}, {"x", "1"})
        Guardar(f, p, 1, "R2", "01/02/2020", {a, b}, {"x", "1"})
        ' Option 2 of a list has a second control: one value row each.
        Dim l As String = Pregunta(f, "C", "LR")
        Sql("WITH e AS (INSERT INTO Etiqueta (IdPregunta) VALUES ($1) RETURNING IdEtiqueta) INSERT INTO EtiquetaControl (IdEtiqueta, IdValor, Descripcion, Orden) SELECT IdEtiqueta, v, d, o FROM e, (VALUES (1, 'Rojo', 1), (2, 'Otro', 1), (2, 'Especifique', 2)) t(v, d, o)", l)
        Guardar(f, p, 1, "R3", "01/02/2020", {a, b, l}, {"y", "2", "2"})
        ' A record that answered only the column question.
        Guardar(f, p, 1, "R4", "01/02/2020", {b}, {"2"})
        ' Each row pairs an A answer with a B answer and a count: x with 1 twice, y with 2 once,
        ' and R4's missing A with 2 once.
        Assert.Equal("x,1,2;y,2,1;,2,1", Filas(cb.ObtenerCrucePreguntas(f(0), a, b)))
        Assert.Equal("4", cb.ObtenerNumTotalFormatos(New Guid(f(0))).Rows(0)(0).ToString)
        ' Every record answered B, and they come in PTID order.
        Assert.Equal("R1,R2,R3,R4", String.Join(",", cb.ObtenerDatosRespuesta(b).Rows.Cast(Of DataRow).Select(Function(r) r("PTID"))))
        Assert.Equal("2", cb.ObtenerDatosRespuesta(l).Rows(0)("Respuesta").ToString)
        ' Value 2 is listed once, by its first control, Otro.
        Assert.Equal("1,Rojo;2,Otro", Filas(cb.ObtenerOpcionesPregunta(New Guid(f(0)), New Guid(l), "LR")))
        Assert.Equal("1,Hombre;2,Mujer", Filas(cb.ObtenerOpcionesPregunta(New Guid(f(0)), New Guid(b), "GENERO")))
        ' A, B and C.
        Assert.Equal(3, cb.ObtenerListaPreguntas(New Guid(f(0))).Rows.Count)
        ' With A left out, B comes first.
        Assert.Equal("B", cb.ObtenerListaExcluyePregunta(New Guid(f(0)), New Guid(a)).Rows(0)("Nemotecnico").ToString)
        Assert.Equal(f(0), cb.ObtenerFormatosDemografico(p, "ES").Rows(0)("IdFormato").ToString)
    End Sub

End Class
