''' <summary>
''' Sets up a worker's access for a client and reports certificate status for that client's users,
''' working through DALPerfilamiento and DALEmpresa. An instance is created with the client and
''' worker RUT values. Perfilar then loads the worker's and client's ids and details into private
''' fields. For each selected system row it refreshes supervisor-group membership and, for the
''' CODIGO_FACTURA type, links the worker to the system's company. Exito is set only during that
''' run, so it should be read after Perfilar. The shared members need no instance: most pass
''' straight through to the DAL, and UsuariosEstadoCertificado builds a display table.
''' </summary>
Public Class Perfilamiento

#Region "Declaraciones"

    ''' <summary>
    ''' Compared with the Id of each selected system row and passed as tipoSistemaId in
    ''' UsuariosEstadoCertificado. Only this system type gets company links in CrearPerfilamiento.
    ''' </summary>
    Const CODIGO_FACTURA = 17
    ''' <summary>
    ''' Users whose upper-cased email contains this text are left out of the certificate table. The
    ''' text is already upper case, so the match ignores case.
    ''' </summary>
    Const CORREO As String = "FENVOMEX"

    ''' <summary>
    ''' Filled by CrearPerfilamiento from the first client row. If the lookup finds nothing it keeps
    ''' its current value, which is 0 on a new instance, and that value is still passed to the group
    ''' and user queries.
    ''' </summary>
    Private _clienteId As Integer
    Private _rutCliente As Integer
    Private _rutFuncionario As Integer
    Private _dvRutFuncionario As String
    Private _apePat As String
    Private _apeMat As String
    Private _nombre As String
    Private _sexo As String
    Private _nombreFuncionario As String
    Private _emailFuncionario As String
    Private _funcionarioId As Integer
    Private _sistemaComputacionalGlobalId As Integer
    Private _SistemaComputacionalId As Integer
    Private _accesoBloqueado As Integer
    ''' <summary>
    ''' Backs Exito. It is set to 1 at the start of each CrearPerfilamiento run and can only be
    ''' lowered to 0 inside it, so one failing system marks the whole run.
    ''' </summary>
    Private _exitoGlobal As Integer

    Public ReadOnly Property ClienteId() As Integer
        Get
            Return _clienteId
        End Get
    End Property

    ''' <summary>
    ''' Holds 0 until Perfilar has run, so a 0 read before then does not come from a run.
    ''' </summary>
    Public ReadOnly Property Exito() As Integer
        Get
            Return _exitoGlobal
        End Get
    End Property


    ''' <summary>
    ''' Assigned by CrearPerfilamiento from the RUT lookup, and used as the key for the user, group
    ''' and company links.
    ''' </summary>
    Public ReadOnly Property FuncionarioId() As Integer
        Get
            Return _funcionarioId
        End Get
    End Property

    Public ReadOnly Property SistemaComputacionalGlobalId() As Integer
        Get
            Return _sistemaComputacionalGlobalId
        End Get
    End Property

    Public ReadOnly Property SistemaComputacionalId() As Integer
        Get
            Return _SistemaComputacionalId
        End Get
    End Property

    Public Property RutCliente() As Integer
        Get
            Return _rutCliente
        End Get
        Set(ByVal value As Integer)
            _rutCliente = value
        End Set
    End Property

    Public Property RutFuncionario() As Integer
        Get
            Return _rutFuncionario
        End Get
        Set(ByVal value As Integer)
            _rutFuncionario = value
        End Set
    End Property

    Public Property DvRutFuncionario() As String
        Get
            Return _dvRutFuncionario
        End Get
        Set(ByVal value As String)
            _dvRutFuncionario = value
        End Set
    End Property

    Public Property NombreFuncionario() As String
        Get
            Return _nombreFuncionario
        End Get
        Set(ByVal value As String)
            _nombreFuncionario = value
        End Set
    End Property

    Public Property EmailFuncionario() As String
        Get
            Return _emailFuncionario
        End Get
        Set(ByVal value As String)
            _emailFuncionario = value
        End Set
    End Property

    ''' <summary>
    ''' CrearPerfilamiento overwrites any value set here with Acceso_Bloqueado from the user row
    ''' when that row is found.
    ''' </summary>
    Public Property AccesoBloqueado() As Integer
        Get
            Return _accesoBloqueado
        End Get
        Set(ByVal value As Integer)
            _accesoBloqueado = value
        End Set
    End Property


    ''' <summary>
    ''' This is the form Perfilar needs, because CrearPerfilamiento looks up the worker by
    ''' _rutFuncionario.
    ''' </summary>
    Public Sub New(ByVal rutCliente As Integer, ByVal rutFuncionario As Integer)
        _rutCliente = rutCliente
        _rutFuncionario = rutFuncionario
    End Sub

    ''' <summary>
    ''' Leaves _rutFuncionario at 0, so RutFuncionario must be set before Perfilar if the worker
    ''' lookup should not use 0.
    ''' </summary>
    Public Sub New(ByVal rutCliente As Integer)
        _rutCliente = rutCliente
    End Sub

#End Region

#Region "Métodos Públicos"

    ''' <summary>
    ''' Resolves the client id from the first row of BuscarClientePorRut, then asks for that
    ''' client's active systems. With no table or no row, idCliente stays 0 and the DAL is queried
    ''' with 0.
    ''' </summary>
    Public Shared Function BuscarSistemasActivos(ByVal rutCliente As Integer) As DataSet

        Dim dsCliente As DataSet = Perfilamiento.BuscarClientePorRut(rutCliente)

        Dim idCliente As Integer

        If dsCliente.Tables.Count <> 0 Then
            If dsCliente.Tables(0).Rows.Count <> 0 Then idCliente = CInt(dsCliente.Tables(0).Rows(0).Item("Id"))
        End If
        Dim dsSistemas = DALPerfilamiento.BuscarSistemasActivos(idCliente)
        Return dsSistemas
    End Function


    ''' <summary>
    ''' Returns the DAL result unchanged. Callers in this class read column Id from the first row of
    ''' its first table.
    ''' </summary>
    Public Shared Function BuscarClientePorRut(ByVal rutCliente As Integer) As DataSet
        Dim dsCliente As DataSet = DALPerfilamiento.BuscarClientePorRut(rutCliente)
        Return dsCliente
    End Function


    Public Shared Function BuscarSistemasComputacionalesGlobalesPorRut(ByVal rutCliente As Integer) As DataSet

        Dim dsSistemas = DALPerfilamiento.BuscarSistemasComputacionalesGlobalesPorRut(rutCliente)

        Return dsSistemas

    End Function


    Public Shared Function BuscarSujetosContablesSinGrupoPerfil(ByVal rutCliente As Integer, ByVal tipoSistemaId As Integer, ByVal serie As Integer, ByVal perfil As String) As DataSet

        Dim dsSist = DALPerfilamiento.BuscarSujetosContablesSinGrupoPerfil(rutCliente, tipoSistemaId, serie, perfil)

        Return dsSist

    End Function

    ''' <summary>
    ''' The result becomes _funcionarioId in CrearPerfilamiento, which then keys every later lookup
    ''' and insert.
    ''' </summary>
    Public Shared Function BuscarIdUsuarioPorRut(ByVal rutUsuario As Integer) As Integer

        Dim idFuncionario As Integer = DALPerfilamiento.BuscarIdUsuarioPorRut(rutUsuario)

        Return idFuncionario
    End Function


    ''' <summary>
    ''' dtSistemas must have Seleccionar and Id columns, and only rows with Seleccionar True are
    ''' processed. Afterwards, Exito and the loaded fields hold the outcome.
    ''' </summary>
    Public Sub Perfilar(ByVal dtSistemas As DataTable)

        CrearPerfilamiento(dtSistemas)

    End Sub

#End Region

#Region "Métodos Protegidos"

    ''' <summary>
    ''' Runs in a fixed order: worker id, worker details, client id, then one pass over the selected
    ''' systems. The order matters because each later DAL call takes values that earlier steps
    ''' stored in fields.
    ''' </summary>
    Protected Sub CrearPerfilamiento(ByVal dtSistemas As DataTable)

        Dim dsUsuario As DataSet

        'Banderas resultado agregar usuario
        Dim resultadoAgregarUsuario As Int16


        _exitoGlobal = 1

        'Buscar usuario por rut
        _funcionarioId = BuscarIdUsuarioPorRut(_rutFuncionario)
        ' Must follow the id assignment, because BuscarUsuarioPorId reads _funcionarioId.
        dsUsuario = BuscarUsuarioPorId()

        If dsUsuario.Tables.Count <> 0 Then
            If dsUsuario.Tables(0).Rows.Count <> 0 Then
                ' Only the first user row is used. Dv_Rut is read without a DBNull check, unlike
                ' the columns below, so it must hold a value.
                _dvRutFuncionario = CStr(dsUsuario.Tables(0).Rows(0).Item("Dv_Rut"))
                ' Null name parts become empty strings. IIf evaluates both branches, which here
                ' only means reading the column twice.
                _apePat = CStr(IIf(dsUsuario.Tables(0).Rows(0).Item("Apellido_Paterno") Is System.DBNull.Value, "", dsUsuario.Tables(0).Rows(0).Item("Apellido_Paterno")))
                _apeMat = CStr(IIf(dsUsuario.Tables(0).Rows(0).Item("Apellido_Materno") Is System.DBNull.Value, "", dsUsuario.Tables(0).Rows(0).Item("Apellido_Materno")))
                _nombre = CStr(IIf(dsUsuario.Tables(0).Rows(0).Item("Nombres") Is System.DBNull.Value, "", dsUsuario.Tables(0).Rows(0).Item("Nombres")))

                ' Joins the paternal, maternal and given names with single spaces and no trimming,
                ' so a null middle part leaves a double space: A, null, C gives "A  C".
                _nombreFuncionario = CStr(IIf(dsUsuario.Tables(0).Rows(0).Item("Apellido_Paterno") Is System.DBNull.Value, "", dsUsuario.Tables(0).Rows(0).Item("Apellido_Paterno")) + " " + IIf(dsUsuario.Tables(0).Rows(0).Item("Apellido_Materno") Is System.DBNull.Value, "", dsUsuario.Tables(0).Rows(0).Item("Apellido_Materno")) + " " + IIf(dsUsuario.Tables(0).Rows(0).Item("Nombres") Is System.DBNull.Value, "", dsUsuario.Tables(0).Rows(0).Item("Nombres")))
                _emailFuncionario = CStr(IIf(dsUsuario.Tables(0).Rows(0).Item("Email") Is System.DBNull.Value, "", dsUsuario.Tables(0).Rows(0).Item("Email")))
                ' A null Sexo falls back to "M" before it is sent to AgregarUsuario.
                _sexo = CStr(IIf(dsUsuario.Tables(0).Rows(0).Item("Sexo") Is System.DBNull.Value, "M", dsUsuario.Tables(0).Rows(0).Item("Sexo")))
                _accesoBloqueado = dsUsuario.Tables(0).Rows(0).Item("Acceso_Bloqueado")
            End If
        End If

        Dim dsCliente As DataSet = BuscarClientePorRut(_rutCliente)

        If dsCliente.Tables.Count <> 0 Then
            If dsCliente.Tables(0).Rows.Count <> 0 Then
                _clienteId = CInt(dsCliente.Tables(0).Rows(0).Item("Id"))
            End If
        End If

        ' This starting filter is replaced for each selected system before the view is enumerated.
        Dim dsGruposUsuarios As DataSet = DALPerfilamiento.BuscarGruposDeUsuarios(_clienteId)
        Dim dvSupervi As New DataView(dsGruposUsuarios.Tables(0))
        dvSupervi.RowFilter = "Descripcion Like 'SUPERVISOR%'"

        'buscar en usuarios por clientes si existe el usuario
        Dim dsUsuariosClientes As DataSet = DALPerfilamiento.BuscarUsuariosPorCliente(_clienteId)
        Dim dvBuscaUsuariosGrupo As New DataView(dsUsuariosClientes.Tables(0))
        ' A Count of 0 means the worker's RUT is not among the client's users. The view is built
        ' once before the loop, so users added below do not change its Count during this run.
        dvBuscaUsuariosGrupo.RowFilter = "Rut = " + _rutFuncionario.ToString

        For Each rowPerfilamiento As DataRow In dtSistemas.Rows
            ' Rows that are not selected leave Exito untouched.
            If rowPerfilamiento("Seleccionar") = True Then
                resultadoAgregarUsuario = 0
                Dim dvSistemaComputacional As DataView
                ' buscar sistemas globales de clientes no asignados
                Dim dsSistemaComputacionalGlobales As DataSet = BuscarSistemasComputacionalesGlobales(_clienteId, CInt(rowPerfilamiento("Id")))
                dvSistemaComputacional = New DataView(dsSistemaComputacionalGlobales.Tables(0))
                Dim dsFuncionarioEmpresas As DataSet
                Dim dsEmpresas As DataSet

                ' Supervisor groups are refreshed only when the client has at least one global
                ' system of this type. Otherwise resultadoAgregarUsuario can change only in the
                ' company loop.
                If dvSistemaComputacional.Count >= 1 Then
                    ' For a row with Id 5 the filter reads TipoSistema_Id = 5 And Descripcion Like
                    ' 'SUPERVISOR%', which matches every supervisor group of that type.
                    dvSupervi.RowFilter = "TipoSistema_Id = " & rowPerfilamiento("Id") & " And Descripcion Like 'SUPERVISOR%'"
                    For Each rowGrupos As DataRowView In dvSupervi
                        If dvBuscaUsuariosGrupo.Count = 0 Then
                            ' Sends the fields loaded from the user row. If that row was not
                            ' found, they still hold their defaults or values from an earlier run.
                            resultadoAgregarUsuario = DALPerfilamiento.AgregarUsuario(_clienteId, _rutFuncionario, _dvRutFuncionario, _apePat, _apeMat, _nombre, _emailFuncionario, _sexo, _funcionarioId)
                        End If
                        ' Each pass removes and then re-adds the membership. Both results
                        ' overwrite resultadoAgregarUsuario, so only the addition's result can
                        ' reach the check on Exito below.
                        resultadoAgregarUsuario = DALPerfilamiento.EliminarUsuarioDeGrupo(_funcionarioId, CInt(rowGrupos("Id")))
                        resultadoAgregarUsuario = DALPerfilamiento.AgregarUsuarioDeGrupo(_funcionarioId, CInt(rowGrupos("Id")))
                    Next
                End If

                ' Iterates every global system of the type but acts only when the type is
                ' CODIGO_FACTURA. For other types the loop makes no calls.
                For Each row As DataRowView In dvSistemaComputacional
                    If rowPerfilamiento("Id") = CODIGO_FACTURA Then
                        ' Only the first company row of each system is used.
                        dsEmpresas = DALEmpresa.BuscarEmpresaPorSistema(CInt(row.Item("Sistema_Computacional_Id")))
                        If dsEmpresas.Tables.Count <> 0 Then
                            If dsEmpresas.Tables(0).Rows.Count <> 0 Then
                                'tabla funcionario_empresa
                                dsFuncionarioEmpresas = DALEmpresa.BuscarFuncionarioPorId(_funcionarioId, CInt(dsEmpresas.Tables(0).Rows(0).Item("Id")))
                                If dsFuncionarioEmpresas.Tables.Count <> 0 Then
                                    If dsFuncionarioEmpresas.Tables(0).Rows.Count <= 0 Then
                                        resultadoAgregarUsuario = DALEmpresa.AgregarFuncionario(_funcionarioId, CInt(dsEmpresas.Tables(0).Rows(0).Item("Id")), _rutFuncionario, _dvRutFuncionario, _nombreFuncionario)
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
                ' Only the last DAL result is checked. resultadoAgregarUsuario starts at 0 for
                ' each selected system, so any selected system with no DAL call sets Exito to 0.
                If resultadoAgregarUsuario = 0 Then _exitoGlobal = 0
            End If
        Next

    End Sub

    ''' <summary>
    ''' Depends on _funcionarioId being set first.
    ''' </summary>
    Protected Function BuscarUsuarioPorId() As DataSet

        Dim dsUsuario As DataSet = DALPerfilamiento.BuscarUsuarioPorId(_funcionarioId)

        Return dsUsuario
    End Function

    ''' <summary>
    ''' Runs the same DAL query that UsuariosEstadoCertificado uses, here once per selected system
    ''' type.
    ''' </summary>
    Protected Function BuscarSistemasComputacionalesGlobales(ByVal clienteId As Integer, ByVal tipoSistemaId As Integer) As DataSet

        Dim dsSistemas = DALPerfilamiento.BuscarSistemasComputacionalesGlobales(clienteId, tipoSistemaId)

        Return dsSistemas

    End Function


#End Region

    ''' <summary>
    ''' Builds a five-column string table of a client's users and their certificate state, for each
    ''' company of every active CODIGO_FACTURA system. With vacio True, or when no client id above 0
    ''' is found, only the empty schema is returned. The client lookup runs either way.
    ''' </summary>
    Public Shared Function UsuariosEstadoCertificado(ByVal rutCliente As Integer, ByVal vacio As Boolean) As DataTable

        Dim clienteId As Integer
        Dim dsCliente As DataSet = BuscarClientePorRut(rutCliente)
        Dim dsSistemasCliente As DataSet
        Dim dsEmpresas As DataSet
        Dim dt As New DataTable

        ' The columns are ReadOnly, and each new row gets its values before it is added to the
        ' table.
        Dim columnEmp As New DataColumn("Emp", GetType(System.String))
        columnEmp.ReadOnly = True
        dt.Columns.Add(columnEmp)

        Dim columnRutFunc As New DataColumn("RutFunc", GetType(System.String))
        columnRutFunc.ReadOnly = True
        dt.Columns.Add(columnRutFunc)

        Dim columnNom As New DataColumn("Nom", GetType(System.String))
        columnNom.ReadOnly = True
        dt.Columns.Add(columnNom)

        Dim columnCer As New DataColumn("Cer", GetType(System.String))
        columnCer.ReadOnly = True
        dt.Columns.Add(columnCer)

        Dim columnCom As New DataColumn("Com", GetType(System.String))
        columnCom.ReadOnly = True
        dt.Columns.Add(columnCom)

        If Not vacio Then
            If dsCliente.Tables.Count <> 0 Then
                If dsCliente.Tables(0).Rows.Count <> 0 Then
                    clienteId = CInt(dsCliente.Tables(0).Rows(0).Item("Id"))
                End If
            End If

            If clienteId > 0 Then

                dsSistemasCliente = DALPerfilamiento.BuscarSistemasComputacionalesGlobales(clienteId, CODIGO_FACTURA)

                If dsCliente.Tables.Count <> 0 Then
                    If dsSistemasCliente.Tables(0).Rows.Count > 0 Then
                        For Each rowSist As DataRow In dsSistemasCliente.Tables(0).Rows
                            ' Systems with no end date are skipped. The end date is compared with
                            ' the current date and time, so an end date stored as today at
                            ' midnight is already past.
                            If Not rowSist("Fecha_Termino_Contrato") Is DBNull.Value Then
                                If rowSist("Fecha_Termino_Contrato") >= System.DateTime.Now Then

                                    dsEmpresas = DALEmpresa.BuscarEmpresaPorSistema(CInt(rowSist("Sistema_Computacional_Id")))
                                    If dsEmpresas.Tables.Count <> 0 Then
                                        If dsEmpresas.Tables(0).Rows.Count <> 0 Then
                                            Dim empId As Integer = CInt(dsEmpresas.Tables(0).Rows(0).Item("Id"))
                                            Dim RazonSocial As String = CStr(dsEmpresas.Tables(0).Rows(0).Item("RazonSocial"))
                                            ' Both lookups run again for each qualifying system.
                                            ' The user list depends only on clienteId, so it is
                                            ' the same each time.
                                            Dim dsRespFac As DataSet = DALEmpresa.BuscarFuncionarioPorIdEmpresa(empId)
                                            Dim dsUsuariosClientes As DataSet = DALPerfilamiento.BuscarUsuariosPorCliente(clienteId)

                                            If dsRespFac.Tables.Count <> 0 Then
                                                If dsRespFac.Tables(0).Rows.Count > 0 Then
                                                    If dsUsuariosClientes.Tables.Count <> 0 Then
                                                        If dsUsuariosClientes.Tables(0).Rows.Count <> 0 Then
                                                            ' Counts the rows added for this company, so only
                                                            ' its first row shows RazonSocial: three matching
                                                            ' users give RazonSocial, "", "".
                                                            Dim contador As Int16 = 0

                                                            For Each rowUsuarios As DataRow In dsUsuariosClientes.Tables(0).Rows
                                                                ' InStr returns 0 when CORREO is absent, so only
                                                                ' users without it in their email are reported.
                                                                If InStr(1, rowUsuarios("Email").ToString.ToUpper, CORREO) = 0 Then

                                                                    ' Finds this company's worker rows for the user's
                                                                    ' Id, and only the first match fills the new row.
                                                                    Dim rowsCertificadoAceptado = dsRespFac.Tables(0).Select("Usuario_ID = " + rowUsuarios("Id").ToString)

                                                                    ' UBound of an empty result is -1, so this test
                                                                    ' means at least one match.
                                                                    If UBound(rowsCertificadoAceptado) >= 0 Then
                                                                        contador = contador + 1

                                                                        Dim newRow As DataRow

                                                                        newRow = dt.NewRow

                                                                        If contador = 1 Then
                                                                            newRow("Emp") = RazonSocial
                                                                        Else
                                                                            newRow("Emp") = ""
                                                                        End If

                                                                        newRow("RutFunc") = rowsCertificadoAceptado(0)("Rut")
                                                                        newRow("Nom") = rowsCertificadoAceptado(0)("Nombre")
                                                                        ' Cer is Si whenever Certificado is not null,
                                                                        ' regardless of the other certificate columns.
                                                                        newRow("Cer") = IIf(rowsCertificadoAceptado(0)("Certificado") Is DBNull.Value, "No", "Si")
                                                                        newRow("Com") = "No"

                                                                        If newRow("Cer") = "Si" Then
                                                                            ' Com becomes Si only when Certificado and all four
                                                                            ' of Archivo, Contrasena, FechaEmision and
                                                                            ' FechaExpiracion are non-null. And evaluates every
                                                                            ' operand, which here only reads columns.
                                                                            If Not rowsCertificadoAceptado(0)("Archivo") Is DBNull.Value And Not rowsCertificadoAceptado(0)("Contrasena") Is DBNull.Value And Not rowsCertificadoAceptado(0)("FechaEmision") Is DBNull.Value And Not rowsCertificadoAceptado(0)("FechaExpiracion") Is DBNull.Value Then
                                                                                newRow("Com") = "Si"
                                                                            End If
                                                                        End If

                                                                        dt.Rows.Add(newRow)

                                                                    End If

                                                                End If
                                                            Next
                                                        End If
                                                    End If
                                                End If
                                            End If

                                        End If
                                    End If

                                End If
                            End If

                        Next
                    End If
                End If
            End If
        End If

        Return dt

    End Function


    ''' <summary>
    ''' Passes its arguments straight to DALPerfilamiento and returns the result as Object, because
    ''' no return type is declared.
    ''' </summary>
    Public Shared Function CrearGrupoDeUsuarioPerfilEspecial(ByVal rutCliente As Integer, ByVal codigosEmpresa As String, ByVal tipoSistemaId As Integer, ByVal serie As Integer, ByVal perfil As String)
        Return DALPerfilamiento.CrearGrupoDeUsuarioPerfilEspecial(rutCliente, codigosEmpresa, tipoSistemaId, serie, perfil)
    End Function


    ''' <summary>
    ''' The same kind of pass-through, without codigosEmpresa.
    ''' </summary>
    Public Shared Function creaPerfilEspecialCirrus(ByVal rutCliente As Integer, ByVal tipoSistemaId As Integer, ByVal serie As Integer, ByVal perfil As String)
        Return DALPerfilamiento.creaPerfilEspecialCirrus(rutCliente, tipoSistemaId, serie, perfil)
    End Function


    ''' <summary>
    ''' The same kind of pass-through, forwarding codigosEmpresa along with the rest.
    ''' </summary>
    Public Shared Function creaPerfilEspecial(ByVal rutCliente As Integer, ByVal codigosEmpresa As String, ByVal tipoSistemaId As Integer, ByVal serie As Integer, ByVal perfil As String)
        Return DALPerfilamiento.creaPerfilEspecial(rutCliente, codigosEmpresa, tipoSistemaId, serie, perfil)
    End Function


End Class
