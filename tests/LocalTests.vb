Public Class LocalTests

    Private ReadOnly cb As New CBLocal

    <Fact>
    Public Sub Sedes()
        Dim org As Integer = Organizacion()
        Dim sede As Integer = cb.AgregarSede(org, "Sede Lima", "LIM")
        Assert.Equal("Sede Lima", cb.ObtenerSede(org).Rows(0)("DescripcionLocal").ToString)
        Assert.Equal(1, cb.ActualizarSede(sede, org, "Sede Callao", "CAL", 0))
        ' An inactive site is still the organization's, but no longer offered.
        Assert.Equal("CAL", cb.ObtenerLocalOrganizacion(org).Rows(0)("DescripcionCorta").ToString)
        Assert.Equal(0, cb.ObtenerSede(org).Rows.Count)
    End Sub

End Class
