''' <summary>
''' Tests CBUsuario against the database; xUnit builds a fresh instance for each test, so every test
''' gets its own organization, sede and user whose login and initial password both equal lg. The
''' tests cover login result codes, password changes and resets, account edits, project, service and
''' role assignments, menu data and PTID autogeneration.
''' </summary>
Public Class UsuarioTests

    Private ReadOnly cb As New CBUsuario
    Private ReadOnly org As Integer = Organizacion()
    Private ReadOnly sede As Integer = New CBLocal().AgregarSede(org, "Sede", "S")
    Private ReadOnly lg As String = "u" & Nuevo()
    ''' <summary>
    ''' Field initializers run in order, so sede and u can use org and lg; the returned user code is
    ''' kept as text.
    ''' </summary>
    Private ReadOnly u As String = cb.AgregarUsuario(sede, lg, "Ana", "A", "AA", "a@b").ToString

    <Fact>
    Public Sub Ingreso()
        ' ValidarUsuario2 writes its results back into these locals, which the later asserts read.
        Dim o, s, cp, pu As Integer, c As String = "", pw As String = "", nl As String = ""
        Dim v = Function(l As String, p As String) cb.ValidarUsuario2(l, p, lg, o, s, c, pw, cp, pu, nl)
        Assert.Equal("1", v(lg, lg))
        ' A successful login fills in org, sede, 1, 0, the user code, the login and the sede
        ' description.
        Assert.Equal($"{org} {sede} 1 0 {u} {lg} Sede", $"{o} {s} {cp} {pu} {c} {pw} {nl}")
        ' The outputs are cleared first, so the next assert proves SeleccionarUsuario set them.
        o = 0 : s = 0 : cp = 0 : pw = ""
        cb.SeleccionarUsuario(u, o, s, pw, cp, pu, lg)
        Assert.Equal($"{org} {sede} 1 {lg}", $"{o} {s} {cp} {pw}")
        ' The total of 1 expects one row for the real user and none for the code "-1".
        Assert.Equal(1, cb.ExisteUsuario(u).Rows.Count + cb.ExisteUsuario2("-1").Rows.Count)
        ' Refused: wrong password, unknown lg, inactive account.
        Assert.Equal("2", v(lg, "x"))
        Assert.Equal("0", v("x", lg))
        ' Passing 0 as the last argument is what turns the following login into code "3".
        cb.ActualizarUsuario(u, sede, lg, "Ana", "", "", "", 0)
        Assert.Equal("3", v(lg, lg))
        ' The expected count of five rows covers the calls made above, each tagged with lg in the
        ' IP column.
        Assert.Equal(5, CInt(Sql("SELECT count(*) FROM Acceso WHERE IP = $1", lg).Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub Claves()
        Assert.Equal("0", cb.ValidarPassword("x", "n1", u, sede))
        Assert.Equal(1, cb.GrabarPassword("n1", u))
        ' After GrabarPassword, CondiPass is 0; after ResetearPassword it is 1.
        Assert.Equal("0", cb.ValidarUsuario(lg, "n1", "").Rows(0)("CondiPass").ToString)
        ' The old password lg is refused because it is now n1.
        Assert.Equal("0", cb.CambiarClave(u, lg, "n2").Rows(0)("Respuesta").ToString)
        Assert.Equal("1", cb.CambiarClave(u, "n1", "n2").Rows(0)("Respuesta").ToString)
        Assert.Equal("1", cb.ValidarPassword("n2", "n3", u, sede))
        Assert.Equal(1, cb.ResetearPassword(u))
        ' The reset sets the password back to the login.
        Assert.Equal("1", cb.ValidarUsuario(lg, lg, "").Rows(0)("CondiPass").ToString)
    End Sub

    <Fact>
    Public Sub Cuentas()
        Dim s2 As Integer = New CBLocal().AgregarSede(org, "Otra", "O")
        Assert.Equal(1, cb.ActualizarUsuario(u, s2, lg, "Bea", "B", "BB", "b@c", 1))
        Assert.Equal("Bea", cb.ObtenerUsuario(u).Rows(0)("NombreUsuario").ToString)
        Assert.Equal(u, cb.ObtenerUsuariosLocal(s2).Rows(0)("CodigoUsuario").ToString)
        Assert.Equal("Otra", cb.ObtenerLocalUsuario(u).Rows(0)("DescripcionLocal").ToString)
    End Sub

    <Fact>
    Public Sub Asignaciones()
        Dim p As Integer = Proyecto()
        cb.AsignarProyecto(u, Proyecto())
        ' Two projects are assigned, but only p is linked to org, so the next assert expects it
        ' alone.
        cb.AsignarProyecto(u, p)
        Call New CBLocal().AsignarProyecto(org, p)
        Assert.Equal(2, cb.ObtenerProyectosAsignados(u).Rows.Count)
        Assert.Equal(p, CInt(Assert.Single(cb.ObtenerProyectosUsuario(org, u).AsEnumerable())(0)))
        ' QuitarProyectos returns the number of removed rows, here 2.
        Assert.Equal(2, cb.QuitarProyectos(u))
        Dim ts As Integer = Sql("INSERT INTO TipoServicio (CodigoOrganizacion) VALUES ($1) RETURNING *", org).Rows(0)(0)
        Dim rol As Integer = Sql("INSERT INTO Rol DEFAULT VALUES RETURNING *").Rows(0)(0)
        Assert.Equal(ts, CInt(cb.ObtenerServicios(sede).Rows(0)(0)))
        Assert.Single(cb.ObtenerPermisos().Select("CodigoRol = " & rol))
        cb.AsignarServicio(u, ts)
        cb.AsignarPermiso(u, rol)
        Assert.Equal($"{ts} {rol}", $"{cb.ObtenerServiciosAsignados(u).Rows(0)(0)} {cb.ObtenerPermisosAsignados(u).Rows(0)(0)}")
        Assert.Equal(2, cb.QuitarServicios(u) + cb.QuitarPermisos(u))
    End Sub

    <Fact>
    Public Sub Menu()
        ' Both roles grant menus A and B, not C.
        For Each r As DataRow In Sql("WITH m AS (INSERT INTO Menu (Descripcion, Orden) VALUES ('B', 2), ('A', 1), ('C', 0) RETURNING *), r AS (INSERT INTO Rol (Descripcion) VALUES ('R'), ('R') RETURNING CodigoRol), " &
                "x AS (INSERT INTO RolMenu SELECT CodigoRol, IdMenu FROM r, m WHERE Orden > 0) SELECT * FROM r").Rows
            cb.AsignarPermiso(u, r(0))
        Next
        ' Although both roles grant the same menus, each menu must appear once, sorted by Orden.
        Assert.Equal("A B", String.Join(" ", cb.GetMenuData(u).AsEnumerable().Select(Function(x) x(2))))
    End Sub

    <Fact>
    Public Sub PTID()
        Dim p As Integer = Proyecto(), pr As New CBProyecto
        ' A project with no PTIDs yet starts at 1.
        Assert.Equal(1, CInt(cb.ObtenerAutogeneradoPTID(p, sede).Rows(0)("PTID")))
        For Each n As String In {"7", "12", "X99"}
            pr.AgregarPTID(sede, p, n)
        Next
        pr.AgregarPTID(sede, Proyecto(), "40")
        ' "X99" is not numeric and "40" belongs to another project, so 12 + 1 gives 13.
        Assert.Equal(13, CInt(cb.ObtenerAutogeneradoPTID(p, sede).Rows(0)("PTID")))
    End Sub

End Class
