' Forwards calls for parameter lists (combos and their per-language items), for assigning projects
' to organizations, and for an organization's sites (locals) to one CDLocal instance. The data
' layer's DataTable or Integer result is returned unchanged. No validation, defaulting or
' transaction happens here.
Imports DataAccessLayer.DataAccessLayer

Public Class CBLocal

    Dim objCDLocal As New CDLocal

    ''' <summary>
    ''' A parameter item is keyed by the triple IdCombo, IdIdioma, IdParam. Delete, edit, create and
    ''' ListaItemsxId all take that key, and edit and create also take Descripcion and Estado.
    ''' </summary>
    Public Function DeleteParametro(ByVal IdCombo As Integer, ByVal IdIdioma As String, ByVal IdParam As String) As Integer
        Return objCDLocal.DeleteParametro(IdCombo, IdIdioma, IdParam)
    End Function

    Public Function EditParametro(ByVal IdCombo As Integer, ByVal IdIdioma As String, ByVal IdParam As String, ByVal Descripcion As String, ByVal Estado As Integer) As Integer
        Return objCDLocal.EditParametro(IdCombo, IdIdioma, IdParam, Descripcion, Estado)
    End Function

    Public Function NewParametro(ByVal IdCombo As Integer, ByVal IdIdioma As String, ByVal IdParam As String, ByVal Descripcion As String, ByVal Estado As Integer) As Integer
        Return objCDLocal.NewParametro(IdCombo, IdIdioma, IdParam, Descripcion, Estado)
    End Function

    Public Function ListaItemsxId(ByVal IdCombo As Integer, ByVal IdIdioma As String, ByVal IdParam As String) As DataTable
        Return objCDLocal.ListaItemsxId(IdCombo, IdIdioma, IdParam)
    End Function

    Public Function ListaItemsxIdCombo(ByVal IdCombo As Integer) As DataTable
        Return objCDLocal.ListaItemsxIdCombo(IdCombo)
    End Function

    Public Function ListaCombosxID(ByVal IdCombo As Integer) As DataTable
        Return objCDLocal.ListaCombosxID(IdCombo)
    End Function

    Public Function ListaCombos() As DataTable
        Return objCDLocal.ListaCombos()
    End Function

    Public Function EditCombo(ByVal IdCombo As Integer, ByVal Descripcion As String, ByVal Estado As Integer) As Integer
        Return objCDLocal.EditCombo(IdCombo, Descripcion, Estado)
    End Function

    ''' <summary>
    ''' Only a description is sent when creating a combo; no id or Estado is supplied from here.
    ''' </summary>
    Public Function NewCombo(ByVal Descripcion As String) As Integer
        Return objCDLocal.NewCombo(Descripcion)
    End Function

    Public Function AsignarProyecto(ByVal CodOrganizacion As Integer, ByVal CodigoProyecto As Integer) As Integer
        Return objCDLocal.AsignarProyecto(CodOrganizacion, CodigoProyecto)
    End Function

    ''' <summary>
    ''' Takes only the organization code and names no project, unlike AsignarProyecto, which adds
    ''' one project per call. The two are not grouped in a transaction here, so a caller combining
    ''' them gets no rollback from this class.
    ''' </summary>
    Public Function QuitarProyectos(ByVal CodOrganizacion As Integer) As Integer
        Return objCDLocal.QuitarProyectos(CodOrganizacion)
    End Function

    Public Function ObtenerProyectosAsignados(ByVal CodOrganizacion As Integer) As DataTable
        Return objCDLocal.ListarProyectosAsignados(CodOrganizacion)
    End Function

    ''' <summary>
    ''' The Sede methods map to the data layer's Local methods (EditarLocal, InsertarLocal);
    ''' AgregarSede sends no Estado, while ActualizarSede does.
    ''' </summary>
    Public Function ActualizarSede(ByVal CodigoLocal As Integer, ByVal CodigoOrganizacion As Integer, ByVal DescripcionLocal As String, ByVal DescripcionCorta As String, ByVal Estado As Integer) As Integer
        Return objCDLocal.EditarLocal(CodigoLocal, CodigoOrganizacion, DescripcionLocal, DescripcionCorta, Estado)
    End Function

    Public Function AgregarSede(ByVal CodigoOrganizacion As Integer, ByVal DescripcionLocal As String, ByVal DescripcionCorta As String) As Integer
        Return objCDLocal.InsertarLocal(CodigoOrganizacion, DescripcionLocal, DescripcionCorta)
    End Function

    Public Function ObtenerLocalOrganizacion(ByVal CodigoOrganizacion As Integer) As DataTable
        Return objCDLocal.ListarLocalOrganizacion(CodigoOrganizacion)
    End Function

    Public Function ObtenerSede(ByVal CodigoOrganizacion As Integer) As DataTable
        Return objCDLocal.ListarSede(CodigoOrganizacion)
    End Function

End Class
