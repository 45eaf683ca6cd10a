''' <summary>
''' Wraps each stored procedure of the profiling database in a shared method. Each method builds a
''' SqlCommand, sets the procedure name, adds typed parameters and hands the command to Util
''' together with the appSettings key of the connection string. Read methods return the DataSet
''' filled by Util.ExecuteQuery as is, except the user-id lookup, which reduces it to one integer.
''' Write methods call Util.ExecuteNonQuery and report 1 when it completes; any failure reaches the
''' caller as an exception instead. Calls share only the constant procedure names and keys, so the
''' methods can be called in any order.
''' </summary>
Public Class DALPerfilamiento

    ''' <summary>
    ''' This holds an appSettings key, not a connection string. Util resolves it through
    ''' ConfigurationSettings.AppSettings, and every method in this class passes this key.
    ''' </summary>
    Private Const BD_CON_STRING_PERFIL As String = "BD_ConnStringPerfilamiento"
    Private Const BD_CON_STRING_ENROLA As String = "BD_ConnStringEnrolamiento"

    ''' <summary>
    ''' Util sets CommandType to StoredProcedure, so each of these names must match a procedure in
    ''' the profiling database exactly, and parameter names must match that procedure's declared
    ''' parameters.
    ''' </summary>
    Private Const SP_BUSCAR_CLIENTE_POR_RUT As String = "spper_ClienteObtenerPorRut"
    Private Const SP_BUSCAR_SISTEMAS_POR_CLIENTE_ID As String = "spper_ClienteObtenerTiposSistemasComputacionales"
    Private Const SP_BUSCAR_ID_USUARIO_POR_RUT As String = "spper_UsuarioObtenerIdPorRut"
    Private Const SP_BUSCAR_USUARIO_POR_ID As String = "spper_UsuarioObtenerPorId"
    Private Const SP_BUSCAR_SISTEMAS_COMPUTACIONALES_GLOBALES As String = "spper_ClienteObtenerSistemasComputacionalesGlobalesPorTipo"
    Private Const SP_BUSCAR_GRUPOS_USUARIOS As String = "spper_ClienteObtenerGruposUsuarios"
    Private Const SP_ELIMINAR_USUARIO_DE_GRUPO As String = "spper_UsuarioBorrarGrupoUsuario"
    Private Const SP_BUSCAR_USUARIOS_POR_CLIENTE As String = "spper_ClienteObtenerUsuarios"
    Private Const SP_GRABA_USUARIO As String = "spper_UsuarioAgregar"
    Private Const SP_GRABAR_USUARIO_DE_GRUPO As String = "spper_UsuarioAgregarGrupoUsuario"
    
    Private Const SP_OBTENER_SISTEMAS_COMPUTACIONALES_GLOBALES_POR_RUT_CLIENTE As String = "spper_SistemaComputacionalGlobalObtenerPorRutEmpresa"

    ''' <summary>
    ''' These procedures serve the special-profile methods at the end of the class, which all take a
    ''' client RUT, a system type, a serie and a profile.
    ''' </summary>
    Private Const SP_OBTENER_SUJETOS_CONTABLES_SIN_PERFIL_ESPECIAL As String = "spint_ObtenerSujetosContablesSinPerfilEspecial"
    Private Const SP_CREAR_GRUPO_DE_USUARIO_PERFIL_ESPECIAL As String = "spint_CrearGrupoDeUsuarioPerfilEspecial"
    Private Const SP_CREAR_PERFIL_ESPECIAL_CIRRUS As String = "spint_CrearPerfilEspecialCirrus"
    Private Const SP_CREAR_PERFIL_ESPECIAL As String = "spint_CrearPerfilEspecial"


    ''' <summary>
    ''' Returns every table the procedure produces for the client id. If the procedure yields no
    ''' result set, the DataSet has zero tables but is not Nothing.
    ''' </summary>
    Public Shared Function BuscarSistemasActivos(ByVal clienteId As Integer) As DataSet
        Dim sqlCmd As New SqlClient.SqlCommand
        sqlCmd.CommandText = SP_BUSCAR_SISTEMAS_POR_CLIENTE_ID
        sqlCmd.Parameters.Add("@llng_ClienteID", SqlDbType.Int).Value = clienteId
        BuscarSistemasActivos = Util.ExecuteQuery(sqlCmd, BD_CON_STRING_PERFIL)
    End Function

   

    ''' <summary>
    ''' The three numeric filters go as Int and the profile as VarChar with no explicit size, so
    ''' ADO.NET sizes it from the string passed in.
    ''' </summary>
    Public Shared Function BuscarSujetosContablesSinGrupoPerfil(ByVal rutCliente As Integer, ByVal tipoSistemaId As Integer, ByVal serie As Integer, ByVal perfil As String) As DataSet
        Dim sqlCmd As New SqlClient.SqlCommand
        sqlCmd.CommandText = SP_OBTENER_SUJETOS_CONTABLES_SIN_PERFIL_ESPECIAL
        sqlCmd.Parameters.Add("@llng_rutcliente", SqlDbType.Int).Value = rutCliente
        sqlCmd.Parameters.Add("@llng_tiposistema", SqlDbType.Int).Value = tipoSistemaId
        sqlCmd.Parameters.Add("@llng_serie", SqlDbType.Int).Value = serie
        sqlCmd.Parameters.Add("@llng_perfil", SqlDbType.VarChar).Value = perfil
        BuscarSujetosContablesSinGrupoPerfil = Util.ExecuteQuery(sqlCmd, BD_CON_STRING_PERFIL)
    End Function

    Public Shared Function BuscarSistemasComputacionalesGlobalesPorRut(ByVal rutCliente As Integer) As DataSet
        Dim sqlCmd As New SqlClient.SqlCommand
        sqlCmd.CommandText = SP_OBTENER_SISTEMAS_COMPUTACIONALES_GLOBALES_POR_RUT_CLIENTE
        sqlCmd.Parameters.Add("@lstr_rutEmpresa", SqlDbType.Int).Value = rutCliente
        BuscarSistemasComputacionalesGlobalesPorRut = Util.ExecuteQuery(sqlCmd, BD_CON_STRING_PERFIL)
    End Function

    Public Shared Function BuscarClientePorRut(ByVal rutCliente As Integer) As DataSet
        Dim sqlCmd As New SqlClient.SqlCommand
        sqlCmd.CommandText = SP_BUSCAR_CLIENTE_POR_RUT
        sqlCmd.Parameters.Add("@llng_Rut", SqlDbType.Int).Value = rutCliente
        BuscarClientePorRut = Util.ExecuteQuery(sqlCmd, BD_CON_STRING_PERFIL)
    End Function

    ''' <summary>
    ''' A result of 0 doubles as not found, so callers must not treat 0 as a real id. For example,
    ''' an unknown RUT gives an empty first table with Rows.Count = 0, and the function keeps the
    ''' initial 0. Otherwise only the first row's Id is used and any further rows are ignored.
    ''' </summary>
    Public Shared Function BuscarIdUsuarioPorRut(ByVal rutUsuario As Integer) As Integer
        BuscarIdUsuarioPorRut = 0
        Dim ds As DataSet
        Dim sqlCmd As New SqlClient.SqlCommand
        sqlCmd.CommandText = SP_BUSCAR_ID_USUARIO_POR_RUT
        sqlCmd.Parameters.Add("@rutUsuario", SqlDbType.Int).Value = rutUsuario
        ds = Util.ExecuteQuery(sqlCmd, BD_CON_STRING_PERFIL)
        ' The counts are checked first because indexing an empty Tables or Rows collection throws;
        ' AndAlso stops before Tables(0) is touched when there are no tables.
        If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
            ' Item returns an Object that is converted implicitly to Integer, so the Id column
            ' must hold a numeric value.
            BuscarIdUsuarioPorRut = ds.Tables(0).Rows(0).Item("Id")
        End If
    End Function

    Public Shared Function BuscarUsuarioPorId(ByVal usuarioId As Integer) As DataSet
        Dim sqlCmd As New SqlClient.SqlCommand
        sqlCmd.CommandText = SP_BUSCAR_USUARIO_POR_ID
        sqlCmd.Parameters.Add("@llng_UsuarioID", SqlDbType.Int).Value = usuarioId
        BuscarUsuarioPorId = Util.ExecuteQuery(sqlCmd, BD_CON_STRING_PERFIL)
    End Function

    Public Shared Function BuscarSistemasComputacionalesGlobales(ByVal clienteId As Integer, ByVal tipoSistemaId As Integer) As DataSet
        Dim sqlCmd As New SqlClient.SqlCommand
        sqlCmd.CommandText = SP_BUSCAR_SISTEMAS_COMPUTACIONALES_GLOBALES
        sqlCmd.Parameters.Add("@llng_ClienteID", SqlDbType.Int).Value = clienteId
        sqlCmd.Parameters.Add("@llng_TSistema", SqlDbType.Int).Value = tipoSistemaId
        BuscarSistemasComputacionalesGlobales = Util.ExecuteQuery(sqlCmd, BD_CON_STRING_PERFIL)
    End Function

    Public Shared Function BuscarGruposDeUsuarios(ByVal clienteId As Integer) As DataSet
        Dim sqlCmd As New SqlClient.SqlCommand
        sqlCmd.CommandText = SP_BUSCAR_GRUPOS_USUARIOS
        sqlCmd.Parameters.Add("@llng_ClienteID", SqlDbType.Int).Value = clienteId
        BuscarGruposDeUsuarios = Util.ExecuteQuery(sqlCmd, BD_CON_STRING_PERFIL)
    End Function

    Public Shared Function BuscarUsuariosPorCliente(ByVal clienteId As Integer) As DataSet
        Dim sqlCmd As New SqlClient.SqlCommand
        sqlCmd.CommandText = SP_BUSCAR_USUARIOS_POR_CLIENTE
        sqlCmd.Parameters.Add("@llng_ClienteID", SqlDbType.Int).Value = clienteId
        BuscarUsuariosPorCliente = Util.ExecuteQuery(sqlCmd, BD_CON_STRING_PERFIL)
    End Function

    ''' <summary>
    ''' Returns 1 when the procedure runs without error. A failure propagates as an exception, so a
    ''' caller that gets a normal return always sees 1, never the initial 0.
    ''' </summary>
    Public Shared Function EliminarUsuarioDeGrupo(ByVal usuarioId As Integer, ByVal grupoId As Integer) As Integer
        Dim sqlCmd As New SqlClient.SqlCommand
        EliminarUsuarioDeGrupo = 0
        sqlCmd.CommandText = SP_ELIMINAR_USUARIO_DE_GRUPO
        sqlCmd.Parameters.Add("@llng_UsuarioID", SqlDbType.Int).Value = usuarioId
        sqlCmd.Parameters.Add("@llng_GrupoID", SqlDbType.Int).Value = grupoId
        Try
            Util.ExecuteNonQuery(sqlCmd, BD_CON_STRING_PERFIL)
            EliminarUsuarioDeGrupo = 1
        Catch ex As Exception
            ' Util.ExecuteNonQuery already wraps errors with this same prefix, so the message the
            ' caller reads carries it twice before the database's own text.
            Throw New Exception("Ha ocurrido un problema al guardar los datos. " + ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Same contract as EliminarUsuarioDeGrupo: it returns 1 or throws. Adding a pair that already
    ''' exists behaves however the procedure handles duplicates.
    ''' </summary>
    Public Shared Function AgregarUsuarioDeGrupo(ByVal usuarioId As Integer, ByVal grupoId As Integer) As Integer
        Dim sqlCmd As New SqlClient.SqlCommand
        AgregarUsuarioDeGrupo = 0
        sqlCmd.CommandText = SP_GRABAR_USUARIO_DE_GRUPO
        sqlCmd.Parameters.Add("@llng_UsuarioID", SqlDbType.Int).Value = usuarioId
        sqlCmd.Parameters.Add("@llng_GrupoID", SqlDbType.Int).Value = grupoId
        Try
            Util.ExecuteNonQuery(sqlCmd, BD_CON_STRING_PERFIL)
            AgregarUsuarioDeGrupo = 1
        Catch ex As Exception
            Throw New Exception("Ha ocurrido un problema al guardar los datos. " + ex.Message)
        End Try
    End Function

    Public Shared Function AgregarUsuario(ByVal clienteId As Integer, ByVal rutUsuario As Integer, ByVal dvRut As String, ByVal apePat As String, ByVal apeMat As String, ByVal nombre As String, ByVal email As String, ByVal sexo As String, ByVal usuarioIdActualiza As Integer) As Integer
        Dim sqlCmd As New SqlClient.SqlCommand
        AgregarUsuario = 0
        sqlCmd.CommandText = SP_GRABA_USUARIO
        sqlCmd.Parameters.Add("@llng_ClienteID", SqlDbType.Int).Value = clienteId
        ' The identification type is fixed at 1; no argument lets a caller send another value.
        sqlCmd.Parameters.Add("@llng_Tipo_Identificacion_Id", SqlDbType.Int).Value = 1
        sqlCmd.Parameters.Add("@llng_Rut", SqlDbType.Int).Value = rutUsuario
        sqlCmd.Parameters.Add("@lstr_DvRut", SqlDbType.VarChar).Value = dvRut
        sqlCmd.Parameters.Add("@lstr_APaterno", SqlDbType.VarChar).Value = apePat
        sqlCmd.Parameters.Add("@lstr_AMaterno", SqlDbType.VarChar).Value = apeMat
        sqlCmd.Parameters.Add("@lstr_Nombres", SqlDbType.VarChar).Value = nombre
        sqlCmd.Parameters.Add("@lstr_Email", SqlDbType.VarChar).Value = email
        ' A Char parameter with no size is sized from the string passed, so sexo is sent as given.
        sqlCmd.Parameters.Add("@lstr_Sexo", SqlDbType.Char).Value = sexo
        sqlCmd.Parameters.Add("@lint_UsuarioID", SqlDbType.Int).Value = usuarioIdActualiza
        ' The access flag is always 0 for a user added here; no argument changes it.
        sqlCmd.Parameters.Add("@lbln_Acceso", SqlDbType.Bit).Value = 0
        Try
            Util.ExecuteNonQuery(sqlCmd, BD_CON_STRING_PERFIL)
            AgregarUsuario = 1
        Catch ex As Exception
            Throw New Exception("Ha ocurrido un problema al guardar los datos. " + ex.Message)
        End Try
    End Function
    ' PERFILES ESPECIALES
    Public Shared Function CrearGrupoDeUsuarioPerfilEspecial(ByVal rutCliente As Integer, ByVal codigosEmpresa As String, ByVal tipoSistemaId As Integer, ByVal serie As Integer, ByVal perfil As String)
        ' No return type is declared, so the function returns Object holding the Integer 0 or 1.
        ' codigosEmpresa is passed as one VarChar, and any list format inside it is read only by
        ' the procedure.
        Dim sqlCmd As New SqlClient.SqlCommand
        CrearGrupoDeUsuarioPerfilEspecial = 0
        sqlCmd.CommandText = SP_CREAR_GRUPO_DE_USUARIO_PERFIL_ESPECIAL
        sqlCmd.Parameters.Add("@rutCliente", SqlDbType.Int).Value = rutCliente
        sqlCmd.Parameters.Add("@codigos", SqlDbType.VarChar).Value = codigosEmpresa
        sqlCmd.Parameters.Add("@idTipoSistema", SqlDbType.Int).Value = tipoSistemaId
        sqlCmd.Parameters.Add("@serie", SqlDbType.Int).Value = serie
        sqlCmd.Parameters.Add("@perfil", SqlDbType.VarChar).Value = perfil
        Try
            Util.ExecuteNonQuery(sqlCmd, BD_CON_STRING_PERFIL)
            CrearGrupoDeUsuarioPerfilEspecial = 1
        Catch ex As Exception
            Throw New Exception("Ha ocurrido un problema al guardar los datos. " + ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Takes the same inputs as creaPerfilEspecial minus the company codes, so its procedure
    ''' receives only the RUT, system type, serie and profile. It returns Object, 1 on success.
    ''' </summary>
    Public Shared Function creaPerfilEspecialCirrus(ByVal rutCliente As Integer, ByVal tipoSistemaId As Integer, ByVal serie As Integer, ByVal perfil As String)
        Dim sqlCmd As New SqlClient.SqlCommand
        creaPerfilEspecialCirrus = 0
        sqlCmd.CommandText = SP_CREAR_PERFIL_ESPECIAL_CIRRUS
        sqlCmd.Parameters.Add("@rutCliente", SqlDbType.Int).Value = rutCliente
        sqlCmd.Parameters.Add("@idTipoSistema", SqlDbType.Int).Value = tipoSistemaId
        sqlCmd.Parameters.Add("@serie", SqlDbType.Int).Value = serie
        sqlCmd.Parameters.Add("@perfil", SqlDbType.VarChar).Value = perfil
        Try
            Util.ExecuteNonQuery(sqlCmd, BD_CON_STRING_PERFIL)
            creaPerfilEspecialCirrus = 1
        Catch ex As Exception
            Throw New Exception("Ha ocurrido un problema al guardar los datos. " + ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Takes exactly the same parameters as CrearGrupoDeUsuarioPerfilEspecial but calls a different
    ''' procedure, so choosing between the two changes what runs in the database, not the arguments
    ''' sent.
    ''' </summary>
    Public Shared Function creaPerfilEspecial(ByVal rutCliente As Integer, ByVal codigosEmpresa As String, ByVal tipoSistemaId As Integer, ByVal serie As Integer, ByVal perfil As String)
        Dim sqlCmd As New SqlClient.SqlCommand
        creaPerfilEspecial = 0
        sqlCmd.CommandText = SP_CREAR_PERFIL_ESPECIAL
        sqlCmd.Parameters.Add("@rutCliente", SqlDbType.Int).Value = rutCliente
        sqlCmd.Parameters.Add("@codigos", SqlDbType.VarChar).Value = codigosEmpresa
        sqlCmd.Parameters.Add("@idTipoSistema", SqlDbType.Int).Value = tipoSistemaId
        sqlCmd.Parameters.Add("@serie", SqlDbType.Int).Value = serie
        sqlCmd.Parameters.Add("@perfil", SqlDbType.VarChar).Value = perfil
        Try
            Util.ExecuteNonQuery(sqlCmd, BD_CON_STRING_PERFIL)
            creaPerfilEspecial = 1
        Catch ex As Exception
            Throw New Exception("Ha ocurrido un problema al guardar los datos. " + ex.Message)
        End Try
    End Function

End Class
