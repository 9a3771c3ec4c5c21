''' <summary>
''' Users: sign-in, passwords, accounts and what is assigned to them.
''' </summary>
Public Class CDUsuario

    Public Function ExisteUsuario2(CodigoUsuario As String) As DataTable
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function CambiarClave(CodigoUsuario As String, ContrasenaAnterior As String, NuevaContrasena As String) As DataTable
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function ExisteUsuario(CodigoUsuario As Integer) As DataTable
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function GetMenuData(CodigoUsuario As String) As DataTable
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function GetAutogeneradoPTID(CodigoProyecto As Integer, CodigoLocal As Integer) As DataTable
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function AsignarProyecto(CodigoUsuario As String, CodigoProyecto As Integer) As Integer
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function QuitarProyectos(CodigoUsuario As String) As Integer
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function ListarProyectosAsignados(CodigoUsuario As String) As DataTable
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function ListarServicios(CodigoLocal As Integer) As DataTable
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function ListarPermisos() As DataTable
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function AsignarServicio(CodigoUsuario As String, CodigoTipoServicio As Integer) As Integer
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function QuitarServicios(CodigoUsuario As String) As Integer
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function ListarServiciosAsignados(CodigoUsuario As String) As DataTable
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function AsignarPermiso(CodigoUsuario As String, CodigoRol As Integer) As Integer
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function QuitarPermisos(CodigoUsuario As String) As Integer
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function ListarPermisosAsignados(CodigoUsuario As String) As DataTable
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function InsertarUsuario(CodigoLocal As Integer, LoginUsuario As String, NombreUsuario As String, Sobrenombre As String, Iniciales As String, Correo As String, PowerUser As Integer, Estado As Integer) As Integer
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function EditarUsuario(CodigoUsuario As String, CodigoLocal As Integer, LoginUsuario As String, NombreUsuario As String, Sobrenombre As String, Iniciales As String, correo As String, Estado As Integer) As Integer
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function GetUsuario(CodigoUsuario As String) As DataTable
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function ResetPassword(CodigoUsuario As String) As Integer
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function ListarUsuariosLocal(CodigoLocal As Integer) As DataTable
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function ListarProyectosUsuario(CodigoOrganizacion As Integer, CodigoUsuario As String) As DataTable
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function GrabaPassword(newPassword As String, CodigoUsuario As String) As Integer
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function ValidaPassword(oldPwd As String, newPwd As String, CodigoUsuario As String, CodigoSede As Integer) As DataTable
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function ValidaUsuario(user As String, password As String, IP As String) As DataTable
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function SeleccionaUsuario(codUsuario As String, IP As String) As DataTable
        Throw New NotImplementedException("issue 3")
    End Function

    Public Function ListarLocalUsuario(Usuario As String) As DataTable
        Throw New NotImplementedException("issue 3")
    End Function

End Class
