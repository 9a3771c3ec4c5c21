''' <summary>
''' Sets up a form through the CB classes, saves a visit's answers, edits them and prints them.
''' The database is the library's: CLASSBUSINESS_DB.
''' </summary>
Module Program
    Sub Main()
        ' Whole seconds from the clock, kept below 1,000,000,000 so the value fits an Integer; it
        ' is both the project code and the suffix of its short names, so runs at different seconds
        ' make different ones.
        Dim p As Integer = CInt(Date.UtcNow.Ticks \ 10000000 Mod 1000000000)
        Call New CBProyecto().AgregarProyecto(p, "EJ" & p, "Ejemplo", "ES", "1")
        Dim cf As New CBFormato, cp As New CBPregunta, cr As New CBRespuesta
        cf.InsertarFormato("F" & p, "Visita", "", "", "Fin", "CRF", "ES", p, 0, "1", "1")
        ' The project is new, so its single form is the one just inserted; the same holds for the
        ' section below.
        Dim f As String = cf.ObtenerFormatos(p).Rows(0)("IdFormato").ToString
        cf.AgregarSeccion(f, "Datos", "", 1)
        Dim s As String = cf.ObtenerSeccionFormato(f).Rows(0)("IdSeccion").ToString
        For Each n As String In {"TEXTO", "GENERO"}
            ' Each name serves as the question's nickname and as its answer type, with no combo
            ' list.
            cp.AgregarPregunta(f, s, n, "Pregunta " & n, "", 0, n, 1, "", "", "", "1", "", 0, "", "", "", "", 0)
        Next
        Dim dt As DataTable = cp.ObtenerPreguntasPorSeccion(f, s)
        Dim q As New ArrayList, ss As New ArrayList, no As New ArrayList
        For Each r As DataRow In dt.Rows
            q.Add(r("IdPregunta").ToString)
            ss.Add(s)
        Next
        ' Site 1, group 1, visit 1, participant 001.
        Dim c As Integer = cr.RegistroNuevoRespuesta("001", "01/03/2024", 1, 1, "Ana", f, 1, p, "1", q, New ArrayList({"61 kg", "1"}), no, no, ss, q, 1)
        ' Rewrites the same record, found by its IdCabecera c, with a new date and new answers.
        cr.EdicionNuevoRespuesta(c, "001", "08/03/2024", 1, 1, "Ana", f, 1, p, "1", q, New ArrayList({"63 kg", "2"}), no, no, ss, q)
        For Each r As DataRow In dt.Rows
            Dim x As String = r("IdPregunta").ToString
            Console.WriteLine("{0}: ListaValores '{1}', IdValor '{2}'", r("Nemotecnico"), cr.ObtenerRespuesta(c, f, s, x).Rows(0)("ListaValores"),
                String.Join(",", cr.ObtenerRespuestaValor(c, f, s, x).Rows.Cast(Of DataRow).Select(Function(v) v("IdValor"))))
        Next
    End Sub
End Module
