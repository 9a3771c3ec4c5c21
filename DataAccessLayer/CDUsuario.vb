''' <summary>
''' Users: sign-in, passwords, accounts and what is assigned to them.
''' </summary>
Public Class CDUsuario

    Public Function ExisteUsuario2(ByVal CodigoUsuario As String) As DataTable
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function CambiarClave(ByVal CodigoUsuario As String, ByVal ContrasenaAnterior As String, ByVal NuevaContrasena As String) As DataTable
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function ExisteUsuario(ByVal CodigoUsuario As Integer) As DataTable
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function GetMenuData(ByVal CodigoUsuario As String) As DataTable
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function GetAutogeneradoPTID(ByVal CodigoProyecto As Integer, ByVal CodigoLocal As Integer) As DataTable
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function AsignarProyecto(ByVal CodigoUsuario As String, ByVal CodigoProyecto As Integer) As Integer
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function QuitarProyectos(ByVal CodigoUsuario As String) As Integer
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function ListarProyectosAsignados(ByVal CodigoUsuario As String) As DataTable
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function ListarServicios(ByVal CodigoLocal As Integer) As DataTable
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function ListarPermisos() As DataTable
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function AsignarServicio(ByVal CodigoUsuario As String, ByVal CodigoTipoServicio As Integer) As Integer
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function QuitarServicios(ByVal CodigoUsuario As String) As Integer
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function ListarServiciosAsignados(ByVal CodigoUsuario As String) As DataTable
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function AsignarPermiso(ByVal CodigoUsuario As String, ByVal CodigoRol As Integer) As Integer
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function QuitarPermisos(ByVal CodigoUsuario As String) As Integer
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function ListarPermisosAsignados(ByVal CodigoUsuario As String) As DataTable
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function InsertarUsuario(ByVal CodigoLocal As Integer, ByVal LoginUsuario As String, ByVal NombreUsuario As String, ByVal Sobrenombre As String, ByVal Iniciales As String, ByVal Correo As String, ByVal PowerUser As Integer, ByVal Estado As Integer) As Integer
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function EditarUsuario(ByVal CodigoUsuario As String, ByVal CodigoLocal As Integer, ByVal LoginUsuario As String, ByVal NombreUsuario As String, ByVal Sobrenombre As String, ByVal Iniciales As String, ByVal correo As String, ByVal Estado As Integer) As Integer
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function GetUsuario(ByVal CodigoUsuario As String) As DataTable
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function ResetPassword(ByVal CodigoUsuario As String) As Integer
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function ListarUsuariosLocal(ByVal CodigoLocal As Integer) As DataTable
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function ListarProyectosUsuario(ByVal CodigoOrganizacion As Integer, ByVal CodigoUsuario As String) As DataTable
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function GrabaPassword(ByVal newPassword As String, ByVal CodigoUsuario As String) As Integer
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function ValidaPassword(ByVal oldPwd As String, ByVal newPwd As String, ByVal CodigoUsuario As String, ByVal CodigoSede As Integer) As DataTable
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function ValidaUsuario(ByVal user As String, ByVal password As String, ByVal IP As String) As DataTable
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function SeleccionaUsuario(ByVal codUsuario As String, ByVal IP As String) As DataTable
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function ListarLocalUsuario(ByVal Usuario As String) As DataTable
        Throw New NotImplementedException("issue 3")
    End Function

End Class
