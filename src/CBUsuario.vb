' CBUsuario handles user accounts, project, service and permission assignments, and login checks.
' It sends each call to one CDUsuario data-access object, passing the arguments through and
' returning its DataTable or Integer result unchanged. AgregarUsuario adds two fixed arguments of
' its own. ValidarPassword, ValidarUsuario2 and SeleccionarUsuario read only the first row of the
' returned table. They either return its Respuesta column or copy its columns into ByRef
' parameters. Several wrapper names differ from the data-access methods they call, so search by
' the called name.
Imports System.Data.SqlClient

Public Class CBUsuario

    ''' <summary>
    ''' Every method in the class delegates to this single data-access instance. It is created
    ''' together with each CBUsuario instance.
    ''' </summary>
    Private objCDUsuario As New DataAccessLayer.DataAccessLayer.CDUsuario

    Public Function ExisteUsuario2(ByVal CodigoUsuario As String) As DataTable
        Return objCDUsuario.ExisteUsuario2(CodigoUsuario)
    End Function

    Public Function CambiarClave(ByVal CodigoUsuario As String, ByVal ContrasenaAnterior As String, ByVal NuevaContrasena As String) As DataTable
        Return objCDUsuario.CambiarClave(CodigoUsuario, ContrasenaAnterior, NuevaContrasena)
    End Function

    ''' <summary>
    ''' ExisteUsuario2 takes the user code as a String, but this method takes it as an Integer and
    ''' forwards it to a separate data-access method.
    ''' </summary>
    Public Function ExisteUsuario(ByVal CodigoUsuario As Integer) As DataTable
        Return objCDUsuario.ExisteUsuario(CodigoUsuario)
    End Function

    Public Function GetMenuData(ByVal CodigoUsuario As String) As DataTable
        Return objCDUsuario.GetMenuData(CodigoUsuario)
    End Function

    ''' <summary>
    ''' Forwards to GetAutogeneradoPTID under a different name, keyed by both project and local.
    ''' </summary>
    Public Function ObtenerAutogeneradoPTID(ByVal CodigoProyecto As Integer, ByVal CodigoLocal As Integer) As DataTable
        Return objCDUsuario.GetAutogeneradoPTID(CodigoProyecto, CodigoLocal)
    End Function

#Region "Asignar Proyectos"
    Public Function AsignarProyecto(ByVal CodigoUsuario As String, ByVal CodigoProyecto As Integer) As Integer
        Return objCDUsuario.AsignarProyecto(CodigoUsuario, CodigoProyecto)
    End Function
    ''' <summary>
    ''' Takes only the user code and no project code, so the data-access call is scoped to the user
    ''' as a whole.
    ''' </summary>
    Public Function QuitarProyectos(ByVal CodigoUsuario As String) As Integer
        Return objCDUsuario.QuitarProyectos(CodigoUsuario)
    End Function
    Public Function ObtenerProyectosAsignados(ByVal CodigoUsuario As String) As DataTable
        Return objCDUsuario.ListarProyectosAsignados(CodigoUsuario)
    End Function
#End Region
#Region "Asignar Servicios"
    Public Function ObtenerServicios(ByVal CodigoLocal As Integer) As DataTable
        Return objCDUsuario.ListarServicios(CodigoLocal)
    End Function
    ''' <summary>
    ''' Unlike ObtenerServicios, which is filtered by local, this takes no argument.
    ''' </summary>
    Public Function ObtenerPermisos() As DataTable
        Return objCDUsuario.ListarPermisos()
    End Function
    Public Function AsignarServicio(ByVal CodigoUsuario As String, ByVal CodigoTipoServicio As Integer) As Integer
        Return objCDUsuario.AsignarServicio(CodigoUsuario, CodigoTipoServicio)
    End Function

    Public Function QuitarServicios(ByVal CodigoUsuario As String) As Integer
        Return objCDUsuario.QuitarServicios(CodigoUsuario)
    End Function

    Public Function ObtenerServiciosAsignados(ByVal CodigoUsuario As String) As DataTable
        Return objCDUsuario.ListarServiciosAsignados(CodigoUsuario)
    End Function
    Public Function AsignarPermiso(ByVal CodigoUsuario As String, ByVal CodigoRol As Integer) As Integer
        Return objCDUsuario.AsignarPermiso(CodigoUsuario, CodigoRol)
    End Function

    Public Function QuitarPermisos(ByVal CodigoUsuario As String) As Integer
        Return objCDUsuario.QuitarPermisos(CodigoUsuario)
    End Function

    Public Function ObtenerPermisosAsignados(ByVal CodigoUsuario As String) As DataTable
        Return objCDUsuario.ListarPermisosAsignados(CodigoUsuario)
    End Function
#End Region

#Region "Usuario"
    Public Function AgregarUsuario(ByVal CodigoLocal As Integer, ByVal LoginUsuario As String, ByVal NombreUsuario As String, ByVal Sobrenombre As String, ByVal Iniciales As String, ByVal correo As String) As Integer
        ' The last two arguments are always passed as 0 and 1, so callers cannot set them when
        ' creating a user. ActualizarUsuario instead takes an explicit Estado.
        Return objCDUsuario.InsertarUsuario(CodigoLocal, LoginUsuario, NombreUsuario, Sobrenombre, Iniciales, correo, 0, 1)
    End Function

    Public Function ActualizarUsuario(ByVal CodigoUsuario As String, ByVal CodigoLocal As Integer, ByVal LoginUsuario As String, ByVal NombreUsuario As String, ByVal Sobrenombre As String, ByVal Iniciales As String, ByVal correo As String, ByVal Estado As Integer) As Integer
        Return objCDUsuario.EditarUsuario(CodigoUsuario, CodigoLocal, LoginUsuario, NombreUsuario, Sobrenombre, Iniciales, correo, Estado)
    End Function
    Public Function ObtenerUsuario(ByVal CodigoUsuario As String) As DataTable
        Return objCDUsuario.GetUsuario(CodigoUsuario)
    End Function

    Public Function ResetearPassword(ByVal CodigoUsuario As String) As Integer
        Return objCDUsuario.ResetPassword(CodigoUsuario)
    End Function

    Public Function ObtenerUsuariosLocal(ByVal CodigoLocal As Integer) As DataTable
        Return objCDUsuario.ListarUsuariosLocal(CodigoLocal)
    End Function

    Public Function ObtenerProyectosUsuario(ByVal CodigoOrganizacion As Integer, ByVal CodigoUsuario As String) As DataTable
        Return objCDUsuario.ListarProyectosUsuario(CodigoOrganizacion, CodigoUsuario)
    End Function
#End Region

    ''' <summary>
    ''' The new password comes before the user code here, the reverse of the order used in
    ''' ValidarPassword.
    ''' </summary>
    Public Function GrabarPassword(ByVal newPassword As String, ByVal CodigoUsuario As String) As Integer
        Return objCDUsuario.GrabaPassword(newPassword, CodigoUsuario)
    End Function

    ''' <summary>
    ''' Returns an empty string when the data layer returns Nothing or a table with no rows.
    ''' Otherwise it returns the text of the Respuesta column from the first row and ignores any
    ''' later rows.
    ''' </summary>
    Public Function ValidarPassword(ByVal oldPwd As String, ByVal newPwd As String, ByVal CodigoUsuario As String, ByVal CodigoSede As Integer) As String
        Dim resp As String = ""
        Dim data As DataTable
        data = objCDUsuario.ValidaPassword(oldPwd, newPwd, CodigoUsuario, CodigoSede)
        ' AndAlso short-circuits, so Rows is never read when data is Nothing. Not (Count <= 0)
        ' holds only when at least one row exists.
        If Not (data Is Nothing) AndAlso Not (data.Rows.Count <= 0) Then
            resp = data.Rows(0)("Respuesta").ToString()
        End If
        Return resp
    End Function

    Public Function ValidarUsuario(ByVal user As String, ByVal password As String, ByVal IP As String) As DataTable
        Return objCDUsuario.ValidaUsuario(user, password, IP)
    End Function

    ''' <summary>
    ''' Runs the same ValidaUsuario query as ValidarUsuario but unpacks the first row. The ByRef
    ''' outputs are assigned only when Respuesta is "1". In every other case they keep the caller's
    ''' incoming values, so callers must check the returned string before using them.
    ''' </summary>
    Public Function ValidarUsuario2(ByVal user As String, ByVal password As String, ByVal IP As String, ByRef Organizacion As Integer, ByRef Sede As Integer, _
                                    ByRef codUsuario As String, ByRef Contrasena As String, _
                                    ByRef CondiPass As Integer, ByRef PowerUser As Integer, ByRef NombreLocal As String) As String
        Dim resp As String = ""
        Dim data As DataTable

        data = objCDUsuario.ValidaUsuario(user, password, IP)
        If Not (data Is Nothing) AndAlso Not (data.Rows.Count <= 0) Then
            resp = data.Rows(0)("Respuesta").ToString()
            If resp = "1" Then
                codUsuario = data.Rows(0)("CodigoUsuario").ToString()
                ' A DBNull in Local or Organizacion becomes an empty string through ToString, and
                ' CInt then throws InvalidCastException. CondiPass and PowerUser are converted
                ' directly, without ToString.
                Sede = CInt(data.Rows(0)("Local").ToString())
                Organizacion = CInt(data.Rows(0)("Organizacion").ToString())
                Contrasena = data.Rows(0)("ContrasenaUsuario").ToString()
                CondiPass = CInt(data.Rows(0)("CondiPass"))
                PowerUser = CInt(data.Rows(0)("PowerUser"))
                NombreLocal = data.Rows(0)("NombreLocal").ToString()
            End If
        End If
        Return resp
    End Function

    ''' <summary>
    ''' Reads the user by code alone. It expects different column names than ValidaUsuario's result
    ''' (CodigoLocal, CodigoOrganizacion, powerUser) and fills no NombreLocal. As a Sub, it gives no
    ''' sign when no row is found; the ByRef values are simply left unchanged.
    ''' </summary>
    Public Sub SeleccionarUsuario(ByVal codUsuario As String, ByRef Organizacion As Integer, ByRef Sede As Integer, ByRef contrasena As String, ByRef CondiPass As Integer, ByRef PowerUser As Integer, ByVal IP As String)
        Dim data As DataTable

        data = objCDUsuario.SeleccionaUsuario(codUsuario, IP)
        If Not (data Is Nothing) AndAlso Not (data.Rows.Count <= 0) Then
            Sede = CInt(data.Rows(0)("CodigoLocal").ToString())
            Organizacion = CInt(data.Rows(0)("CodigoOrganizacion").ToString())
            contrasena = data.Rows(0)("ContrasenaUsuario").ToString()
            CondiPass = CInt(data.Rows(0)("CondiPass"))
            PowerUser = CInt(data.Rows(0)("powerUser"))
        End If
    End Sub
    ''' <summary>
    ''' Forwards the Usuario value, a String like the other user codes, to ListarLocalUsuario.
    ''' </summary>
    Public Function ObtenerLocalUsuario(ByVal Usuario As String) As DataTable
        Return objCDUsuario.ListarLocalUsuario(Usuario)
    End Function

End Class
