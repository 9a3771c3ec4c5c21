''' <summary>
''' Option lists and their items per language, the projects of an organization, and sites.
''' </summary>
Public Class CDLocal

    ''' <summary>
    ''' Deletes one list item; items are keyed by list, language and IdParam together.
    ''' </summary>
    Public Function DeleteParametro(IdCombo As Integer, IdIdioma As String, IdParam As String) As Integer
        Return Ejecutar("DELETE FROM ComboItem WHERE IdCombo = $1 AND IdIdioma = $2 AND IdParam = $3", IdCombo, IdIdioma, IdParam)
    End Function

    ''' <summary>
    ''' Changes only Descripcion and Estado; the three key values stay the same.
    ''' </summary>
    Public Function EditParametro(IdCombo As Integer, IdIdioma As String, IdParam As String, Descripcion As String, Estado As Integer) As Integer
        Return Ejecutar("UPDATE ComboItem SET Descripcion = $4, Estado = $5 WHERE IdCombo = $1 AND IdIdioma = $2 AND IdParam = $3", IdCombo, IdIdioma, IdParam, Descripcion, Estado)
    End Function

    ''' <summary>
    ''' Positional insert. Because the key includes IdIdioma, one IdParam has to be added separately
    ''' for each language.
    ''' </summary>
    Public Function NewParametro(IdCombo As Integer, IdIdioma As String, IdParam As String, Descripcion As String, Estado As Integer) As Integer
        Return Ejecutar("INSERT INTO ComboItem VALUES ($1, $2, $3, $4, $5)", IdCombo, IdIdioma, IdParam, Descripcion, Estado)
    End Function

    ''' <summary>
    ''' Returns the single item matching list, language and IdParam, or an empty table.
    ''' </summary>
    Public Function ListaItemsxId(IdCombo As Integer, IdIdioma As String, IdParam As String) As DataTable
        Return Tabla("SELECT * FROM ComboItem WHERE IdCombo = $1 AND IdIdioma = $2 AND IdParam = $3", IdCombo, IdIdioma, IdParam)
    End Function

    ''' <summary>
    ''' Returns all items of one list, grouped by language and then by IdParam.
    ''' </summary>
    Public Function ListaItemsxIdCombo(IdCombo As Integer) As DataTable
        Return Tabla("SELECT * FROM ComboItem WHERE IdCombo = $1 ORDER BY IdIdioma, IdParam", IdCombo)
    End Function

    ''' <summary>
    ''' Returns the list header row for one IdCombo, without its items.
    ''' </summary>
    Public Function ListaCombosxID(IdCombo As Integer) As DataTable
        Return Tabla("SELECT * FROM Combo WHERE IdCombo = $1", IdCombo)
    End Function

    ''' <summary>
    ''' Returns every list, ordered by description.
    ''' </summary>
    Public Function ListaCombos() As DataTable
        Return Tabla("SELECT * FROM Combo ORDER BY Descripcion")
    End Function

    Public Function EditCombo(IdCombo As Integer, Descripcion As String, Estado As Integer) As Integer
        Return Ejecutar("UPDATE Combo SET Descripcion = $2, Estado = $3 WHERE IdCombo = $1", IdCombo, Descripcion, Estado)
    End Function

    ''' <summary>
    ''' IdCombo is generated by the table; only the description is supplied.
    ''' </summary>
    Public Function NewCombo(Descripcion As String) As Integer
        Return Ejecutar("INSERT INTO Combo (Descripcion) VALUES ($1) RETURNING IdCombo", Descripcion)
    End Function

    ''' <summary>
    ''' Links one project to the organization by adding one OrganizacionProyecto row.
    ''' </summary>
    Public Function AsignarProyecto(CodOrganizacion As Integer, CodigoProyecto As Integer) As Integer
        Return Ejecutar("INSERT INTO OrganizacionProyecto VALUES ($1, $2)", CodOrganizacion, CodigoProyecto)
    End Function

    ''' <summary>
    ''' Removes every project link of the organization. Followed by AsignarProyecto calls, this
    ''' rebuilds the whole set.
    ''' </summary>
    Public Function QuitarProyectos(CodOrganizacion As Integer) As Integer
        Return Ejecutar("DELETE FROM OrganizacionProyecto WHERE CodigoOrganizacion = $1", CodOrganizacion)
    End Function

    Public Function ListarProyectosAsignados(CodOrganizacion As Integer) As DataTable
        Return Tabla("SELECT * FROM OrganizacionProyecto WHERE CodigoOrganizacion = $1", CodOrganizacion)
    End Function

    ''' <summary>
    ''' CodigoOrganizacion is rewritten too, so this can move a site to another organization.
    ''' </summary>
    Public Function EditarLocal(CodigoLocal As Integer, CodigoOrganizacion As Integer, DescripcionLocal As String, DescripcionCorta As String, Estado As Integer) As Integer
        Return Ejecutar("UPDATE Local SET CodigoOrganizacion = $2, DescripcionLocal = $3, DescripcionCorta = $4, Estado = $5 WHERE CodigoLocal = $1", CodigoLocal, CodigoOrganizacion, DescripcionLocal, DescripcionCorta, Estado)
    End Function

    ''' <summary>
    ''' CodigoLocal is generated by the table, and Estado takes its default.
    ''' </summary>
    Public Function InsertarLocal(CodigoOrganizacion As Integer, DescripcionLocal As String, DescripcionCorta As String) As Integer
        Return Ejecutar("INSERT INTO Local (CodigoOrganizacion, DescripcionLocal, DescripcionCorta) VALUES ($1, $2, $3) RETURNING CodigoLocal", CodigoOrganizacion, DescripcionLocal, DescripcionCorta)
    End Function

    ''' <summary>
    ''' Returns all sites of the organization, whatever their Estado, unlike ListarSede.
    ''' </summary>
    Public Function ListarLocalOrganizacion(CodigoOrganizacion As Integer) As DataTable
        Return Tabla("SELECT * FROM Local WHERE CodigoOrganizacion = $1 ORDER BY DescripcionLocal", CodigoOrganizacion)
    End Function

    Public Function ListarSede(CodigoOrganizacion As Integer) As DataTable
        ' The active sites only, to choose from.
        Return Tabla("SELECT * FROM Local WHERE CodigoOrganizacion = $1 AND Estado = 1 ORDER BY DescripcionLocal", CodigoOrganizacion)
    End Function

End Class
