''' <summary>
''' Users: sign-in, passwords, accounts and what is assigned to them.
''' </summary>
Public Class CDUsuario

    ''' <summary>
    ''' Runs the same query as ExisteUsuario and GetUsuario but takes the key as a string. An empty
    ''' table means no such user.
    ''' </summary>
    Public Function ExisteUsuario2(CodigoUsuario As String) As DataTable
        Return Tabla("SELECT * FROM Usuario WHERE CodigoUsuario = $1", CodigoUsuario)
    End Function

    ''' <summary>
    ''' The update runs only when the old password matches and differs from the new one. The CTE
    ''' yields one row per updated user, so Respuesta is "1" on success and "0" otherwise. For
    ''' example, old equal to new makes $2 &lt;&gt; $3 false, so the answer is "0". Success also
    ''' clears CondiPass.
    ''' </summary>
    Public Function CambiarClave(CodigoUsuario As String, ContrasenaAnterior As String, NuevaContrasena As String) As DataTable
        Return Tabla("WITH u AS (UPDATE Usuario SET ContrasenaUsuario = $3, CondiPass = 0 WHERE CodigoUsuario = $1 AND ContrasenaUsuario = $2 AND $2 <> $3 RETURNING 1) SELECT count(*)::text AS Respuesta FROM u", CodigoUsuario, ContrasenaAnterior, NuevaContrasena)
    End Function

    ''' <summary>
    ''' Takes the key as an integer and otherwise runs the same query as ExisteUsuario2.
    ''' </summary>
    Public Function ExisteUsuario(CodigoUsuario As Integer) As DataTable
        Return Tabla("SELECT * FROM Usuario WHERE CodigoUsuario = $1", CodigoUsuario)
    End Function

    ''' <summary>
    ''' Returns the menus reachable through any of the user's roles. The IN keeps a menu shared by
    ''' two roles from showing twice. Rows come in Orden order.
    ''' </summary>
    Public Function GetMenuData(CodigoUsuario As String) As DataTable
        Return Tabla("SELECT * FROM Menu WHERE IdMenu IN (SELECT IdMenu FROM RolMenu JOIN UsuarioRol USING (CodigoRol) WHERE CodigoUsuario = $1) ORDER BY Orden", CodigoUsuario)
    End Function

    ''' <summary>
    ''' Only all-digit Numero values count, cast to numeric so that 12 ranks above 9. For example,
    ''' numbers 7, 12 and A3 give 13, and no digit-only number gives 1. The result is numeric.
    ''' </summary>
    Public Function GetAutogeneradoPTID(CodigoProyecto As Integer, CodigoLocal As Integer) As DataTable
        Return Tabla("SELECT coalesce(max(Numero::numeric), 0) + 1 AS PTID FROM Participante WHERE CodigoProyecto = $1 AND CodigoLocal = $2 AND Numero ~ '^\d+$'", CodigoProyecto, CodigoLocal)
    End Function

    ''' <summary>
    ''' Adds one project assignment by position and answers 1.
    ''' </summary>
    Public Function AsignarProyecto(CodigoUsuario As String, CodigoProyecto As Integer) As Integer
        Return Ejecutar("INSERT INTO UsuarioProyecto VALUES ($1, $2)", CodigoUsuario, CodigoProyecto)
    End Function

    ''' <summary>
    ''' Removes all of a user's project assignments. Followed by AsignarProyecto for each project,
    ''' it replaces the whole set.
    ''' </summary>
    Public Function QuitarProyectos(CodigoUsuario As String) As Integer
        Return Ejecutar("DELETE FROM UsuarioProyecto WHERE CodigoUsuario = $1", CodigoUsuario)
    End Function

    ''' <summary>
    ''' Returns the projects assigned to the user, in code order.
    ''' </summary>
    Public Function ListarProyectosAsignados(CodigoUsuario As String) As DataTable
        Return Tabla("SELECT * FROM Proyecto WHERE CodigoProyecto IN (SELECT CodigoProyecto FROM UsuarioProyecto WHERE CodigoUsuario = $1) ORDER BY CodigoProyecto", CodigoUsuario)
    End Function

    ''' <summary>
    ''' Finds the organization through the local. An unknown local makes the subquery NULL, so no
    ''' service types come back.
    ''' </summary>
    Public Function ListarServicios(CodigoLocal As Integer) As DataTable
        Return Tabla("SELECT * FROM TipoServicio WHERE CodigoOrganizacion = (SELECT CodigoOrganizacion FROM Local WHERE CodigoLocal = $1) ORDER BY Descripcion", CodigoLocal)
    End Function

    ''' <summary>
    ''' Returns every role, sorted by description.
    ''' </summary>
    Public Function ListarPermisos() As DataTable
        Return Tabla("SELECT * FROM Rol ORDER BY Descripcion")
    End Function

    ''' <summary>
    ''' Adds one service assignment by position.
    ''' </summary>
    Public Function AsignarServicio(CodigoUsuario As String, CodigoTipoServicio As Integer) As Integer
        Return Ejecutar("INSERT INTO UsuarioServicio VALUES ($1, $2)", CodigoUsuario, CodigoTipoServicio)
    End Function

    ''' <summary>
    ''' Removes all of a user's service assignments, the counterpart of AsignarServicio.
    ''' </summary>
    Public Function QuitarServicios(CodigoUsuario As String) As Integer
        Return Ejecutar("DELETE FROM UsuarioServicio WHERE CodigoUsuario = $1", CodigoUsuario)
    End Function

    ''' <summary>
    ''' Returns the service types assigned to the user, sorted by description.
    ''' </summary>
    Public Function ListarServiciosAsignados(CodigoUsuario As String) As DataTable
        Return Tabla("SELECT * FROM TipoServicio WHERE CodigoTipoServicio IN (SELECT CodigoTipoServicio FROM UsuarioServicio WHERE CodigoUsuario = $1) ORDER BY Descripcion", CodigoUsuario)
    End Function

    ''' <summary>
    ''' Adds one role assignment by position.
    ''' </summary>
    Public Function AsignarPermiso(CodigoUsuario As String, CodigoRol As Integer) As Integer
        Return Ejecutar("INSERT INTO UsuarioRol VALUES ($1, $2)", CodigoUsuario, CodigoRol)
    End Function

    ''' <summary>
    ''' Removes all of a user's roles, the counterpart of AsignarPermiso.
    ''' </summary>
    Public Function QuitarPermisos(CodigoUsuario As String) As Integer
        Return Ejecutar("DELETE FROM UsuarioRol WHERE CodigoUsuario = $1", CodigoUsuario)
    End Function

    ''' <summary>
    ''' Returns the user's assigned roles, sorted by description.
    ''' </summary>
    Public Function ListarPermisosAsignados(CodigoUsuario As String) As DataTable
        Return Tabla("SELECT * FROM Rol WHERE CodigoRol IN (SELECT CodigoRol FROM UsuarioRol WHERE CodigoUsuario = $1) ORDER BY Descripcion", CodigoUsuario)
    End Function

    ''' <summary>
    ''' RETURNING makes Ejecutar answer the new CodigoUsuario.
    ''' </summary>
    Public Function InsertarUsuario(CodigoLocal As Integer, LoginUsuario As String, NombreUsuario As String, Sobrenombre As String, Iniciales As String, Correo As String, PowerUser As Integer, Estado As Integer) As Integer
        ' The initial password is the login, to be changed at sign-in (CondiPass 1).
        Return Ejecutar("INSERT INTO Usuario (CodigoLocal, LoginUsuario, NombreUsuario, Sobrenombre, Iniciales, Correo, PowerUser, Estado, ContrasenaUsuario, CondiPass) VALUES ($1, $2, $3, $4, $5, $6, $7, $8, $2, 1) RETURNING CodigoUsuario", CodigoLocal, LoginUsuario, NombreUsuario, Sobrenombre, Iniciales, Correo, PowerUser, Estado)
    End Function

    ''' <summary>
    ''' Leaves the password, CondiPass and PowerUser unchanged, and answers 0 when the user is
    ''' unknown.
    ''' </summary>
    Public Function EditarUsuario(CodigoUsuario As String, CodigoLocal As Integer, LoginUsuario As String, NombreUsuario As String, Sobrenombre As String, Iniciales As String, correo As String, Estado As Integer) As Integer
        Return Ejecutar("UPDATE Usuario SET CodigoLocal = $2, LoginUsuario = $3, NombreUsuario = $4, Sobrenombre = $5, Iniciales = $6, Correo = $7, Estado = $8 WHERE CodigoUsuario = $1", CodigoUsuario, CodigoLocal, LoginUsuario, NombreUsuario, Sobrenombre, Iniciales, correo, Estado)
    End Function

    ''' <summary>
    ''' Runs the same query as ExisteUsuario2.
    ''' </summary>
    Public Function GetUsuario(CodigoUsuario As String) As DataTable
        Return Tabla("SELECT * FROM Usuario WHERE CodigoUsuario = $1", CodigoUsuario)
    End Function

    ''' <summary>
    ''' Sets the password back to the user's current login column and sets CondiPass to 1, which
    ''' ValidaUsuario then returns.
    ''' </summary>
    Public Function ResetPassword(CodigoUsuario As String) As Integer
        Return Ejecutar("UPDATE Usuario SET ContrasenaUsuario = LoginUsuario, CondiPass = 1 WHERE CodigoUsuario = $1", CodigoUsuario)
    End Function

    ''' <summary>
    ''' Returns the users of one local, sorted by name.
    ''' </summary>
    Public Function ListarUsuariosLocal(CodigoLocal As Integer) As DataTable
        Return Tabla("SELECT * FROM Usuario WHERE CodigoLocal = $1 ORDER BY NombreUsuario", CodigoLocal)
    End Function

    ''' <summary>
    ''' Returns only the projects that are both assigned to the user and linked to the organization.
    ''' </summary>
    Public Function ListarProyectosUsuario(CodigoOrganizacion As Integer, CodigoUsuario As String) As DataTable
        Return Tabla("SELECT * FROM Proyecto WHERE CodigoProyecto IN (SELECT CodigoProyecto FROM UsuarioProyecto WHERE CodigoUsuario = $2) AND CodigoProyecto IN (SELECT CodigoProyecto FROM OrganizacionProyecto WHERE CodigoOrganizacion = $1) ORDER BY CodigoProyecto", CodigoOrganizacion, CodigoUsuario)
    End Function

    ''' <summary>
    ''' Unlike CambiarClave, this checks no old password and overwrites it outright, clearing
    ''' CondiPass.
    ''' </summary>
    Public Function GrabaPassword(newPassword As String, CodigoUsuario As String) As Integer
        Return Ejecutar("UPDATE Usuario SET ContrasenaUsuario = $1, CondiPass = 0 WHERE CodigoUsuario = $2", newPassword, CodigoUsuario)
    End Function

    ''' <summary>
    ''' Only checks and changes nothing: Respuesta is "1" when the old password matches and differs
    ''' from the new one, else "0".
    ''' </summary>
    Public Function ValidaPassword(oldPwd As String, newPwd As String, CodigoUsuario As String, CodigoSede As Integer) As DataTable
        Return Tabla("SELECT count(*)::text AS Respuesta FROM Usuario WHERE CodigoUsuario = $3 AND ContrasenaUsuario = $1 AND $1 <> $2", oldPwd, newPwd, CodigoUsuario)
    End Function

    ''' <summary>
    ''' (SELECT) x is one row with no columns, so the LEFT JOIN yields a row even for an unknown
    ''' login, whose NULL CodigoUsuario gives '0'. IS DISTINCT FROM treats a NULL password as a
    ''' mismatch. Every attempt, failed or not, is written to Acceso with its code. User fields are
    ''' filled only for '1'.
    ''' </summary>
    Public Function ValidaUsuario(user As String, password As String, IP As String) As DataTable
        ' Respuesta: 1 ok, 0 unknown login, 2 wrong password, 3 inactive account.
        Return Tabla("WITH r AS (SELECT CASE WHEN CodigoUsuario IS NULL THEN '0' WHEN ContrasenaUsuario IS DISTINCT FROM $2 THEN '2' WHEN Estado = 1 THEN '1' ELSE '3' END AS Respuesta, CodigoUsuario AS c FROM (SELECT) x LEFT JOIN Usuario ON LoginUsuario = $1), " &
            "a AS (INSERT INTO Acceso (CodigoUsuario, LoginUsuario, IP, Respuesta) SELECT c, $1, $3, Respuesta FROM r) " &
            "SELECT Respuesta, CodigoUsuario, CodigoLocal AS Local, CodigoOrganizacion AS Organizacion, ContrasenaUsuario, CondiPass, PowerUser, DescripcionLocal AS NombreLocal FROM r LEFT JOIN Usuario ON Respuesta = '1' AND CodigoUsuario = c LEFT JOIN Local USING (CodigoLocal)", user, password, IP)
    End Function

    ''' <summary>
    ''' The access row is written without a Respuesta. The inner join with Local drops a user whose
    ''' local is missing, but the CTE insert still runs.
    ''' </summary>
    Public Function SeleccionaUsuario(codUsuario As String, IP As String) As DataTable
        Return Tabla("WITH a AS (INSERT INTO Acceso (CodigoUsuario, LoginUsuario, IP) SELECT CodigoUsuario, LoginUsuario, $2 FROM Usuario WHERE CodigoUsuario = $1) SELECT u.*, CodigoOrganizacion FROM Usuario u JOIN Local USING (CodigoLocal) WHERE CodigoUsuario = $1", codUsuario, IP)
    End Function

    ''' <summary>
    ''' Returns the local of the user, or an empty table when the user is unknown.
    ''' </summary>
    Public Function ListarLocalUsuario(Usuario As String) As DataTable
        Return Tabla("SELECT * FROM Local WHERE CodigoLocal = (SELECT CodigoLocal FROM Usuario WHERE CodigoUsuario = $1)", Usuario)
    End Function

End Class
