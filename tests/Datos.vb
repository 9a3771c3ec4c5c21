' The saves run in serializable transactions, so tests that run at once could fail each other.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: fresh codes, and SQL for the reference rows that no CB class writes.
''' </summary>
Friend Module Datos

    ' Codes start from the clock, so runs on the same database do not meet.
    Private Ultimo As Integer = CInt(DateTime.UtcNow.Ticks \ 10000000 Mod 10000000) * 100

    Friend Function Nuevo() As Integer
        Return Threading.Interlocked.Increment(Ultimo)
    End Function

    Friend Function Sql(ByVal texto As String, ByVal ParamArray valores() As Object) As DataTable
        Return Tabla(texto, valores)
    End Function

    Friend Function Organizacion() As Integer
        Return Ejecutar("INSERT INTO Organizacion (Descripcion) VALUES ('Org') RETURNING CodigoOrganizacion")
    End Function

    ''' <summary>
    ''' A new project, through CBProyecto.
    ''' </summary>
    Friend Function Proyecto() As Integer
        Dim p As Integer = Nuevo()
        Call New CBProyecto().AgregarProyecto(p, "P" & p, "Proyecto " & p, "ES", "1")
        Return p
    End Function

    ''' <summary>
    ''' A new form of the project with one section, through CBFormato: the form's and the section's
    ''' ids.
    ''' </summary>
    Friend Function Formato(proyecto As Integer, Optional tipo As String = "CRF") As String()
        Dim nemo As String = "F" & Nuevo()
        Dim cb As New CBFormato
        cb.InsertarFormato(nemo, "Titulo", "", "", "Fin", tipo, "ES", proyecto, 0, "1", "1")
        Dim f As String = Sql("SELECT IdFormato FROM Formato WHERE Nemotecnico = $1", nemo).Rows(0)(0).ToString
        cb.AgregarSeccion(f, "Seccion", "", 1)
        Return {f, cb.ObtenerSeccionFormato(f).Rows(0)("IdSeccion").ToString}
    End Function

    ''' <summary>
    ''' A new question placed last in the form's section, through CBPregunta: its id.
    ''' </summary>
    Friend Function Pregunta(f As String(), nemo As String, tipo As String, Optional combo As Integer = 0) As String
        Call New CBPregunta().AgregarPregunta(f(0), f(1), nemo, "Glosa " & nemo, "", 0, tipo, 1, "", "", "", "1", "", 0, "", "", "", "", combo)
        Return Sql("SELECT IdPregunta FROM Pregunta WHERE IdFormato = $1 AND Nemotecnico = $2", f(0), nemo).Rows(0)(0).ToString
    End Function

    ''' <summary>
    ''' The id of a control as CBRespuesta splits it: a 37-character prefix, the section, the
    ''' question, a separator, then "IdValor_IdControl".
    ''' </summary>
    Friend Function Control(f As String(), pregunta As String, cola As String) As String
        Return New String("x"c, 37) & f(1) & pregunta & "_" & cola
    End Function

    ''' <summary>
    ''' A visit saved through CBRespuesta.RegistroNuevoRespuesta (group 1): v(x) answers question
    ''' p(x) of the form's section, v2(x) answers the control controles(x). Its IdCabecera.
    ''' </summary>
    Friend Function Guardar(f As String(), proyecto As Integer, sede As Integer, ptid As String, fecha As String, p As String(), v As String(), Optional controles As String() = Nothing, Optional v2 As String() = Nothing, Optional visita As Integer = 1) As Integer
        Dim secciones As New ArrayList
        For Each x As String In p
            secciones.Add(f(1))
        Next
        Return New CBRespuesta().RegistroNuevoRespuesta(ptid, fecha, 1, visita, "Nombre", f(0), sede, proyecto, "1", New ArrayList(p), New ArrayList(v), New ArrayList(If(controles, New String() {})), New ArrayList(If(v2, New String() {})), secciones, New ArrayList(p), 1)
    End Function

End Module
