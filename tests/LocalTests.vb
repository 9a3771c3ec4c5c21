''' <summary>
''' Checks CBLocal: the sites of a new organization, combo lists and their items keyed by combo,
''' language and code, and the assignment of projects to organizations.
''' </summary>
Public Class LocalTests

    Private ReadOnly cb As New CBLocal

    <Fact>
    Public Sub Sedes()
        Dim org As Integer = Organizacion()
        Dim sede As Integer = cb.AgregarSede(org, "Sede Lima", "LIM")
        Assert.Equal("Sede Lima", cb.ObtenerSede(org).Rows(0)("DescripcionLocal").ToString)
        ' The trailing 0 is the new state, and the call reports one row changed.
        Assert.Equal(1, cb.ActualizarSede(sede, org, "Sede Callao", "CAL", 0))
        ' An inactive site is still the organization's, but no longer offered.
        Assert.Equal("CAL", cb.ObtenerLocalOrganizacion(org).Rows(0)("DescripcionCorta").ToString)
        Assert.Equal(0, cb.ObtenerSede(org).Rows.Count)
    End Sub

    <Fact>
    Public Sub Combos()
        Dim c As Integer = cb.NewCombo("Sexo")
        Assert.Equal(1, cb.EditCombo(c, "Genero", 0))
        Assert.Equal("Genero", cb.ListaCombosxID(c).Rows(0)("Descripcion").ToString)
        Assert.Single(cb.ListaCombos().Select("IdCombo = " & c))
        cb.NewParametro(c, "ES", "1", "H", 1)
        cb.NewParametro(c, "EN", "1", "M", 1)
        ' Three items, two of them sharing code 1 in different languages.
        cb.NewParametro(c, "ES", "2", "Mujer", 1)
        ' An item is found only by all three keys.
        Assert.Equal(1, cb.EditParametro(c, "ES", "1", "Varon", 1))
        Assert.Equal("Varon", CStr(Assert.Single(cb.ListaItemsxId(c, "ES", "1").Rows)("Descripcion")))
        Assert.Equal(1, cb.DeleteParametro(c, "ES", "1"))
        ' Only the ES item with code 1 went, leaving EN 1 and ES 2.
        Assert.Equal(2, cb.ListaItemsxIdCombo(c).Rows.Count)
    End Sub

    <Fact>
    Public Sub ProyectosAsignados()
        ' Fresh codes with no organization or project rows behind them are enough for the
        ' assignment.
        Dim o As Integer = Nuevo(), o2 As Integer = Nuevo(), p As Integer = Nuevo()
        cb.AsignarProyecto(o, p)
        cb.AsignarProyecto(o2, p)
        Assert.Equal(p, CInt(cb.ObtenerProyectosAsignados(o).Rows(0)("CodigoProyecto")))
        ' 1, since o had just one project.
        Assert.Equal(1, cb.QuitarProyectos(o))
        ' Another organization keeps its projects.
        Assert.Single(cb.ObtenerProyectosAsignados(o2).Rows)
    End Sub

End Class
