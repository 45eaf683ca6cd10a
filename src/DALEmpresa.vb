''' <summary>
''' Wraps company-level database procedures behind shared methods, covering document types,
''' resolutions, folio ranges, staff, folio consumption and enrollment steps. Every method builds a
''' new SqlCommand, binds typed parameters and hands it to Util. Reads return the DataSet from
''' Util.ExecuteQuery. Writes go through Util.ExecuteNonQuery, and several company changes then
''' record an audit entry with Util.RegistrarAccion under the current user name. The class holds
''' only constants, so calls share no state and need no particular order.
''' </summary>
Public Class DALEmpresa
    ''' <summary>
    ''' Keys handed to Util's two-argument overloads. Methods that pass neither key use Util's
    ''' single-argument overload.
    ''' </summary>
    Private Const BD_CON_STRING_PERFIL As String = "BD_ConnStringPerfilamiento"
    Private Const BD_CON_STRING_ENROLA As String = "BD_ConnStringEnrolamiento"
    ''' <summary>
    ''' Procedure names used as command text. Each constant is used by exactly one method below.
    ''' </summary>
    Private Const SP_EMPRESA_OBTENER_POR_RUT As String = "spdte_Empresa_ObtenerPorRut"
    Private Const SP_TIPOS_DE_DOCUMENTOS_USADOS_POR_EMPRESA As String = "spdte_Empresa_ObtenerTiposDeDocumentosUsados"
    Private Const SP_MODIFICA_TIPOS_DE_DOCUMENTOS_USADOS_POR_EMPRESA As String = "spint_Empresa_ModificarTiposDeDocumentosUsadosPorEmpresa"
    Private Const SP_MODIFICA_DATOS_ESPECIFICOS_DE_EMPRESA As String = "spdte_Empresa_ModificarDatosEspecificos"
    Private Const SP_MODIFICA_NUEVA_INTERFAZ As String = "spint_Empresa_ModificarSistemaNuevaInterfaz"
    Private Const SP_ANULA_RANGO_DE_FOLIOS As String = "spdte_Empresa_AnularFolios"
    Private Const SP_EMPRESA_OBTENER_RESOLUCIONES As String = "spdte_Empresa_ObtenerResoluciones"
    Private Const SP_AGREGAR_FORMATO_LOGO As String = "spint_Empresa_AgregarFormatoLogo"
    Private Const SP_ELIMINAR_DTE As String = "spdte_DTE_EliminarPorId"
    Private Const SP_FINALIZA_ENROLAMIENTO As String = "spenr_FinalizarProceso"
    Private Const SP_HABILITA_FACTURA_ELECTRONICA As String = "spper_HabilitarSistemaFacturaElectronica"
    Private Const SP_CLIENTE_OBTENER_POR_RUT As String = "spper_ClienteObtenerPorRut"
    Private Const SP_RETROCEDE_PARA_CERTIFICADO As String = "spenr_RetrocederParaCertificado"
    Private Const SP_RETROCEDE_PARA_CEDULA As String = "spenr_RetrocederParaCedula"
    Private Const SP_BUSCAR_EMPRESA_FACTURA_POR_SISTEMA_ID As String = "spdte_Empresa_ObtenerPorFiltro"
    Private Const SP_FUNCIONARIO_BUSCAR_FACTURA_POR_ID As String = "spdte_Funcionario_ObtenerPorIdPerfilamientoEmpresa"
    Private Const SP_FUNCIONARIO_GRABAR_FACTURA_POR_ID As String = "spdte_Funcionario_Guardar"
    Private Const SP_FUNCIONARIO_BUSCA_POR_ID_EMPRESA As String = "spdte_Funcionario_ObtenerListaPorEmpresaId"
    Private Const SP_RCOF_GENERAR_POR_RANGO As String = "spint_RcofGenerarPorRango"
    Private Const SP_BUSCAR_CONSUMOS_FOLIOS As String = "spint_ConsumoFolioObtenerPorFiltros"
    Private Const SP_ActualizaFormatoDeDocumentoABoleta As String = "spint_ActualizaFormatoDeDocumentoABoleta"

    ''' <summary>
    ''' Returns whatever tables the lookup yields. An unknown rut is not treated specially here; the
    ''' caller must inspect the tables and rows.
    ''' </summary>
    Public Shared Function BuscarEmpresaPorRut(ByVal rut As Integer, _
                                               ByVal dv As String) As DataSet
        Dim empresa As DataSet

        Dim cmd As New SqlClient.SqlCommand
        cmd.CommandText = DALEmpresa.SP_EMPRESA_OBTENER_POR_RUT
        cmd.Parameters.Add("@rut", SqlDbType.Int).Value = rut
        ' The check digit is bound as Char, so the procedure receives it as a fixed-length
        ' character value rather than an integer.
        cmd.Parameters.Add("@dv", SqlDbType.Char).Value = dv

        empresa = Util.ExecuteQuery(cmd)

        Return empresa
    End Function

    Public Shared Function BuscarClientePorRut(ByVal rut As Integer, _
                                               ByVal dv As String) As DataSet
        Dim cmd As New SqlClient.SqlCommand
        Dim cliente As DataSet

        cmd.CommandText = DALEmpresa.SP_CLIENTE_OBTENER_POR_RUT
        cmd.Parameters.Add("@llng_Rut", SqlDbType.Int).Value = rut
        ' Unlike the company lookup, this one runs against the connection named by
        ' BD_CON_STRING_PERFIL.
        cliente = Util.ExecuteQuery(cmd, DALEmpresa.BD_CON_STRING_PERFIL)

        Return cliente
    End Function

    Public Shared Function ObtenerTiposDeDocumentosUsadosPorEmpresa(ByVal idEmpresa As Long) As DataSet
        Dim tiposDeDocumentos As DataSet
        Dim cmd As New SqlClient.SqlCommand

        cmd.CommandText = DALEmpresa.SP_TIPOS_DE_DOCUMENTOS_USADOS_POR_EMPRESA
        cmd.Parameters.Add("@idEmpresa", SqlDbType.BigInt).Value = idEmpresa
        ' The "all" flag is fixed at 0 here, so callers cannot request the unfiltered list through
        ' this method.
        cmd.Parameters.Add("@todos", SqlDbType.Bit).Value = 0
        tiposDeDocumentos = Util.ExecuteQuery(cmd)

        Return tiposDeDocumentos
    End Function

    ''' <summary>
    ''' Each flag travels as a SmallInt. Per-flag meaning beyond that is decided by the procedure.
    ''' </summary>
    Public Shared Sub ActualizarTiposDeDocumentosUsadosPorEmpresa(ByVal idEmpresa As Long, _
                                                                  ByVal usaFacturaElectronica As Short, _
                                                                  ByVal usaFacturaExentaElectronica As Short, _
                                                                  ByVal usaNotaDeDebitoElectronica As Short, _
                                                                  ByVal usaNotaDeCreditoElectronica As Short, _
                                                                  ByVal usaGuiaDeDespachoElectronica As Short, _
                                                                  ByVal usaFacturaDeCompraElectronica As Short, _
                                                                  ByVal usaBoletaElectronica As Short, _
                                                                  ByVal usaBoletaExentaElectronica As Short, _
                                                                  ByVal usaDocumentosDeExportacion As Short)
        Dim cmd As New SqlClient.SqlCommand

        cmd.CommandText = DALEmpresa.SP_MODIFICA_TIPOS_DE_DOCUMENTOS_USADOS_POR_EMPRESA
        cmd.Parameters.Add("@idEmpresa", SqlDbType.BigInt).Value = idEmpresa
        ' The order of the Add calls differs from the argument order (for example, purchase
        ' invoice comes before dispatch guide here). When adding a flag, keep each name paired
        ' with its own argument rather than following position.
        cmd.Parameters.Add("@usaFacturaElectronica", SqlDbType.SmallInt).Value = usaFacturaElectronica
        cmd.Parameters.Add("@usaFacturaExentaElectronica", SqlDbType.SmallInt).Value = usaFacturaExentaElectronica
        cmd.Parameters.Add("@usaFacturaDeCompraElectronica", SqlDbType.SmallInt).Value = usaFacturaDeCompraElectronica
        cmd.Parameters.Add("@usaGuiaDeDespachoElectronica", SqlDbType.SmallInt).Value = usaGuiaDeDespachoElectronica
        cmd.Parameters.Add("@usaNotaDeDebitoElectronica", SqlDbType.SmallInt).Value = usaNotaDeDebitoElectronica
        cmd.Parameters.Add("@usaNotaDeCreditoElectronica", SqlDbType.SmallInt).Value = usaNotaDeCreditoElectronica
        cmd.Parameters.Add("@usaBoletaElectronica", SqlDbType.SmallInt).Value = usaBoletaElectronica
        cmd.Parameters.Add("@usaBoletaExentaElectronica", SqlDbType.SmallInt).Value = usaBoletaExentaElectronica
        cmd.Parameters.Add("@usaDocumentosDeExportacion", SqlDbType.SmallInt).Value = usaDocumentosDeExportacion

        ' The audit entry below is written only after this call returns; if it throws, the
        ' exception propagates and no action is recorded.
        Util.ExecuteNonQuery(cmd)

        Util.RegistrarAccion(idEmpresa, _
                             Usuario.ObtenerNombreDeUsuario, _
                             Accion.MODIFICA_DTE_USADOS_POR_EMPRESA)
    End Sub

    Public Shared Sub ActualizarInfoEmpresa(ByVal idEmpresa As Long, _
                                            ByVal usaImpuestosEspecificos As Short, _
                                            ByVal emailOrigenEnvioClientes As String, _
                                            ByVal emailOrigenEnvioProveedores As String, _
                                            ByVal numeroDeResolucion As Integer, _
                                            ByVal fechaResolucion As Date, _
                                            ByVal fechaAutorizacion As Date, _
                                            ByVal tieneResolucionBoleta As Boolean, _
                                            ByVal numeroResolucionBoleta As Integer, _
                                            ByVal fechaResolucionBoleta As Date, _
                                            ByVal fechaAutorizacionBoleta As Date)

        Dim cmd As New SqlClient.SqlCommand

        cmd.CommandText = DALEmpresa.SP_MODIFICA_DATOS_ESPECIFICOS_DE_EMPRESA
        cmd.Parameters.Add("@idEmpresa", SqlDbType.BigInt).Value = idEmpresa
        cmd.Parameters.Add("@infoDocImpuestosEspecificos", SqlDbType.SmallInt).Value = usaImpuestosEspecificos
        cmd.Parameters.Add("@emailOrigenEnvioClientes", SqlDbType.VarChar).Value = emailOrigenEnvioClientes
        cmd.Parameters.Add("@emailOrigenEnvioProveedores", SqlDbType.VarChar).Value = emailOrigenEnvioProveedores
        cmd.Parameters.Add("@numeroDeResolucion", SqlDbType.Int).Value = numeroDeResolucion
        cmd.Parameters.Add("@fechaResolucion", SqlDbType.DateTime).Value = fechaResolucion
        cmd.Parameters.Add("@fechaAutorizacion", SqlDbType.DateTime).Value = fechaAutorizacion
        cmd.Parameters.Add("@tieneResolucionBoleta", SqlDbType.Bit).Value = tieneResolucionBoleta
        cmd.Parameters.Add("@numeroDeResolucionBoletas", SqlDbType.Int).Value = numeroResolucionBoleta
        ' When there is no separate boleta resolution, the boleta dates are overwritten with the
        ' general resolution dates before binding. For example, a general resolution dated 10
        ' March with authorization 15 March sends 10 and 15 March as the boleta dates too,
        ' whatever was passed in. The boleta resolution number is still sent unchanged.
        If tieneResolucionBoleta = False Then
            fechaResolucionBoleta = fechaResolucion
            fechaAutorizacionBoleta = fechaAutorizacion
        End If
        cmd.Parameters.Add("@fechaResolucionBoletas", SqlDbType.DateTime).Value = fechaResolucionBoleta
        cmd.Parameters.Add("@fechaAutorizacionBoletas", SqlDbType.DateTime).Value = fechaAutorizacionBoleta

        Util.ExecuteNonQuery(cmd)

        Util.RegistrarAccion(idEmpresa, _
                             Usuario.ObtenerNombreDeUsuario, _
                             Accion.MODIFICA_INFO_EMPRESA)
    End Sub

    Public Shared Sub ActualizarNuevaInterfaz(ByVal idEmpresa As Long, _
                                              ByVal usaNuevaInterfaz As Boolean)
        Dim cmd As New SqlClient.SqlCommand

        Dim nuevaInterfaz As Short

        ' The Boolean is mapped explicitly to 1 or 0 because the procedure parameter is a
        ' SmallInt, not a Bit.
        If usaNuevaInterfaz = True Then
            nuevaInterfaz = 1
        Else
            nuevaInterfaz = 0
        End If

        cmd.CommandText = DALEmpresa.SP_MODIFICA_NUEVA_INTERFAZ
        cmd.Parameters.Add("@idEmpresa", SqlDbType.BigInt).Value = idEmpresa
        cmd.Parameters.Add("@usaNuevaInterfaz", SqlDbType.SmallInt).Value = nuevaInterfaz

        Util.ExecuteNonQuery(cmd)

        Util.RegistrarAccion(idEmpresa, _
                             Usuario.ObtenerNombreDeUsuario, _
                             Accion.ACTUALIZA_A_NUEVA_INTERFAZ)
    End Sub

    ''' <summary>
    ''' The returned DataSet is the caller's signal. Rows in the first table mean the procedure
    ''' reported documents to confirm, and no further action is taken here. No tables means the
    ''' annulment path was followed.
    ''' </summary>
    Public Shared Function AnularRangoDeFolios(ByVal idEmpresa As Long, _
                                    ByVal idTipoDeDocumento As Long, _
                                    ByVal folioDesde As Long, _
                                    ByVal folioHasta As Long) As DataSet
        Dim dsFolios As DataSet
        Dim cmd As New SqlClient.SqlCommand

        cmd.CommandText = DALEmpresa.SP_ANULA_RANGO_DE_FOLIOS
        cmd.Parameters.Add("@idEmpresa", SqlDbType.BigInt).Value = idEmpresa
        cmd.Parameters.Add("@idTipoDeDocumento", SqlDbType.BigInt).Value = idTipoDeDocumento
        cmd.Parameters.Add("@folioInicial", SqlDbType.BigInt).Value = folioDesde
        cmd.Parameters.Add("@folioFinal", SqlDbType.BigInt).Value = folioHasta

        ' The same command, with the same four parameters, may run a second time below, so the
        ' procedure sees two calls for one request on that path.
        dsFolios = Util.ExecuteQuery(cmd)

        ' Three outcomes are possible. One or more tables with rows in the first logs the
        ' confirmation action. One or more tables with an empty first table logs nothing. No
        ' tables at all re-executes the command and logs the annulment. For example, a result with
        ' one table of three rows takes the first branch and returns those three rows.
        If dsFolios.Tables.Count > 0 Then
            ' The outer check already guarantees at least one table, so indexing Tables(0) cannot
            ' go out of range even though And evaluates both sides.
            If dsFolios.Tables.Count > 0 And dsFolios.Tables(0).Rows.Count > 0 Then
                Util.RegistrarAccion(idEmpresa, _
                            Usuario.ObtenerNombreDeUsuario, _
                            Accion.CONFIRMACION_ELIMINACION_DOCUMENTOS_RECHAZADO_BORRADOR)
            End If
        Else
            ' Reached only when the query produced no result tables. The command is executed again
            ' as a non-query before the annulment is recorded.
            Util.ExecuteNonQuery(cmd)

            Util.RegistrarAccion(idEmpresa, _
                                 Usuario.ObtenerNombreDeUsuario, _
                                 Accion.ANULAR_RANGO_DE_FOLIO)
        End If

        Return dsFolios
    End Function

    ''' <summary>
    ''' Both the document id and the company id are sent. Unlike the update methods, no audit action
    ''' is recorded after the delete.
    ''' </summary>
    Public Shared Sub EliminarDTE(ByVal idEmpresa As Long, _
                                  ByVal idDocumento As Long)
        Dim cmd As New SqlClient.SqlCommand

        cmd.CommandText = DALEmpresa.SP_ELIMINAR_DTE
        cmd.Parameters.Add("@llng_id", SqlDbType.BigInt).Value = idDocumento
        cmd.Parameters.Add("@llng_empresaId", SqlDbType.BigInt).Value = idEmpresa

        Util.ExecuteNonQuery(cmd)
    End Sub

    Public Shared Function ObtenerResoluciones(ByVal idEmpresa As Long, _
                                               ByVal todos As Boolean) As DataSet
        Dim resoluciones As DataSet
        Dim cmd As New SqlClient.SqlCommand
        Dim todosV As Short

        ' The Boolean is turned into 1 or 0 before binding to the Bit parameter. True asks the
        ' procedure for all resolutions; False leaves the filtering to the procedure.
        If todos = True Then
            todosV = 1
        Else
            todosV = 0
        End If

        cmd.CommandText = DALEmpresa.SP_EMPRESA_OBTENER_RESOLUCIONES
        cmd.Parameters.Add("@idEmpresa", SqlDbType.BigInt).Value = idEmpresa
        cmd.Parameters.Add("@todasLasResoluciones", SqlDbType.Bit).Value = todosV
        resoluciones = Util.ExecuteQuery(cmd)

        Return resoluciones
    End Function

    ''' <summary>
    ''' Takes only the company id, so what format is added is decided entirely by the procedure. An
    ''' audit action is recorded once the call completes.
    ''' </summary>
    Public Shared Sub AgregarFormatoDeLogo(ByVal idEmpresa As Long)
        Dim cmd As New SqlClient.SqlCommand

        cmd.CommandText = DALEmpresa.SP_AGREGAR_FORMATO_LOGO
        cmd.Parameters.Add("@idEmpresa", SqlDbType.BigInt).Value = idEmpresa
        Util.ExecuteNonQuery(cmd)

        Util.RegistrarAccion(idEmpresa, _
                              Usuario.ObtenerNombreDeUsuario, _
                              Accion.AGREGA_FORMATO_DE_LOGO)
    End Sub

    ''' <summary>
    ''' The rut is sent as text, not split into number and check digit, and the command runs against
    ''' the enrollment connection key.
    ''' </summary>
    Public Shared Function FinalizaEnrolamiento(ByVal rut As String)
        Dim cmd As New SqlClient.SqlCommand
        cmd.CommandText = DALEmpresa.SP_FINALIZA_ENROLAMIENTO
        cmd.Parameters.Add("@RutEmpresa", SqlDbType.VarChar).Value = rut
        Util.ExecuteNonQuery(cmd, DALEmpresa.BD_CON_STRING_ENROLA)
    End Function

    ''' <summary>
    ''' Same shape as FinalizaEnrolamiento, but calls the procedure that moves enrollment back to
    ''' the certificate step, again on the enrollment connection.
    ''' </summary>
    Public Shared Function RetrocedeParaCertificado(ByVal rut As String)
        Dim cmd As New SqlClient.SqlCommand
        cmd.CommandText = DALEmpresa.SP_RETROCEDE_PARA_CERTIFICADO
        cmd.Parameters.Add("@RutEmpresa", SqlDbType.VarChar).Value = rut
        Util.ExecuteNonQuery(cmd, DALEmpresa.BD_CON_STRING_ENROLA)
    End Function

    ''' <summary>
    ''' Same shape as RetrocedeParaCertificado, but targets the ID-card step of enrollment.
    ''' </summary>
    Public Shared Function RetrocedeParaCedula(ByVal rut As String)
        Dim cmd As New SqlClient.SqlCommand
        cmd.CommandText = DALEmpresa.SP_RETROCEDE_PARA_CEDULA
        cmd.Parameters.Add("@RutEmpresa", SqlDbType.VarChar).Value = rut
        Util.ExecuteNonQuery(cmd, DALEmpresa.BD_CON_STRING_ENROLA)
    End Function


    ''' <summary>
    ''' Here the rut is an Integer bound to an Int parameter, and the command runs against the
    ''' profiling connection key rather than the default.
    ''' </summary>
    Public Shared Function HabilitaFacturaElectronica(ByVal rut As Integer)
        Dim cmd As New SqlClient.SqlCommand
        cmd.CommandText = DALEmpresa.SP_HABILITA_FACTURA_ELECTRONICA
        cmd.Parameters.Add("@lint_Rut", SqlDbType.Int).Value = rut
        Util.ExecuteNonQuery(cmd, DALEmpresa.BD_CON_STRING_PERFIL)
    End Function

    ''' <summary>
    ''' The filter parameter is always bound to a fixed literal, so only the system id varies
    ''' between calls.
    ''' </summary>
    Public Shared Function BuscarEmpresaPorSistema(ByVal sistemaId As Integer) As DataSet
        Dim empresas As DataSet
        Dim cmd As New SqlClient.SqlCommand

        cmd.CommandText = DALEmpresa.SP_BUSCAR_EMPRESA_FACTURA_POR_SISTEMA_ID
        cmd.Parameters.Add("@sistemaId", SqlDbType.Int).Value = sistemaId
        cmd.Parameters.Add("@filtro", SqlDbType.VarChar).Value = ""

        empresas = Util.ExecuteQuery(cmd)

        Return empresas
    End Function

    ''' <summary>
    ''' Both ids are Integers bound as Int. Any id beyond the Int range cannot be passed through
    ''' this method.
    ''' </summary>
    Public Shared Function BuscarFuncionarioPorId(ByVal usuarioId As Integer, _
                                                 ByVal empresaId As Integer) As DataSet
        Dim funcionarios As DataSet
        Dim cmd As New SqlClient.SqlCommand

        cmd.CommandText = DALEmpresa.SP_FUNCIONARIO_BUSCAR_FACTURA_POR_ID
        cmd.Parameters.Add("@llng_UsuarioID", SqlDbType.Int).Value = usuarioId
        cmd.Parameters.Add("@llng_EmpresaId", SqlDbType.Int).Value = empresaId

        funcionarios = Util.ExecuteQuery(cmd)

        Return funcionarios
    End Function


    ''' <summary>
    ''' Lists staff for one company on the default connection. Empty results come back as a DataSet
    ''' whose tables the caller must check.
    ''' </summary>
    Public Shared Function BuscarFuncionarioPorIdEmpresa(ByVal empresaId As Integer) As DataSet
        Dim funcionarios As DataSet
        Dim cmd As New SqlClient.SqlCommand

        cmd.CommandText = DALEmpresa.SP_FUNCIONARIO_BUSCA_POR_ID_EMPRESA
        cmd.Parameters.Add("@llng_EmpresaId", SqlDbType.Int).Value = empresaId

        funcionarios = Util.ExecuteQuery(cmd)

        Return funcionarios
    End Function

    ''' <summary>
    ''' Returns 1 when the save completes. On any failure it throws instead of returning, so a
    ''' caller never receives the initial 0.
    ''' </summary>
    Public Shared Function AgregarFuncionario(ByVal usuarioId As Integer, _
                                             ByVal empresaId As Integer, _
                                             ByVal rutFuncionario As Integer, _
                                             ByVal dvRutFuncionario As String, _
                                             ByVal nombreFuncionario As String) As Integer
        Dim cmd As New SqlClient.SqlCommand
        Dim valor As Integer = 0

        cmd.CommandText = DALEmpresa.SP_FUNCIONARIO_GRABAR_FACTURA_POR_ID
        ' The id is always 0 and the signing flag always 0, so every record saved through this
        ' method starts without signing permission.
        cmd.Parameters.Add("@llng_id", SqlDbType.Int).Value = 0
        cmd.Parameters.Add("@llng_idEmpresa", SqlDbType.Int).Value = empresaId
        cmd.Parameters.Add("@llng_rut", SqlDbType.Int).Value = rutFuncionario
        cmd.Parameters.Add("@lstr_DvRut", SqlDbType.VarChar).Value = dvRutFuncionario
        cmd.Parameters.Add("@lstr_Nombre", SqlDbType.VarChar).Value = nombreFuncionario
        cmd.Parameters.Add("@lbln_PuedeFIrmar", SqlDbType.Bit).Value = 0
        cmd.Parameters.Add("@llng_UsuarioID", SqlDbType.Int).Value = usuarioId
        Try
            Util.ExecuteNonQuery(cmd)
            valor = 1
        Catch ex As Exception
            Throw New Exception("Ha ocurrido un problema al guardar los datos. " & ex.Message)
        End Try
        Return valor
    End Function

    ''' <summary>
    ''' Like AgregarFuncionario, this returns 1 on success and otherwise throws a wrapped exception,
    ''' so 0 is never returned.
    ''' </summary>
    Public Shared Function InsertarConsumoFolios(ByVal idEmpresa As Integer, _
                                                 ByVal fechaDesde As String, _
                                                 ByVal fechaHasta As String) As Integer
        Dim cmd As New SqlClient.SqlCommand
        Dim valor As Integer = 0

        cmd.CommandText = DALEmpresa.SP_RCOF_GENERAR_POR_RANGO
        cmd.Parameters.Add("@EmpresaId", SqlDbType.Int).Value = idEmpresa
        ' The dates arrive as strings but are bound to DateTime parameters. The text must be in a
        ' form the client library can convert; a conversion failure during execution is caught and
        ' rethrown with the same wrapped message.
        cmd.Parameters.Add("@FechaAProcesarDesde", SqlDbType.DateTime).Value = fechaDesde
        cmd.Parameters.Add("@FechaAProcesarHasta", SqlDbType.DateTime).Value = fechaHasta
        Try
            Util.ExecuteNonQuery(cmd)
            valor = 1
        Catch ex As Exception
            Throw New Exception("Ha ocurrido un problema al guardar los datos. " & ex.Message)
        End Try
        Return valor
    End Function

    ''' <summary>
    ''' Dates arrive as Date values here, unlike InsertarConsumoFolios, so no text conversion is
    ''' involved.
    ''' </summary>
    Public Shared Function BuscarConsumosFolios(ByVal empresaId As Long, _
                                                ByVal fechaInicial As Date, _
                                                ByVal fechaFinal As Date, _
                                                ByVal SoloSinProcesar As Integer) As DataSet
        Dim consumos As DataSet
        Dim cmd As New SqlClient.SqlCommand

        cmd.CommandText = DALEmpresa.SP_BUSCAR_CONSUMOS_FOLIOS
        cmd.Parameters.Add("@EmpresaId", SqlDbType.BigInt).Value = empresaId
        cmd.Parameters.Add("@FechaAProcesarDesde", SqlDbType.DateTime).Value = fechaInicial
        cmd.Parameters.Add("@FechaAProcesarHasta", SqlDbType.DateTime).Value = fechaFinal
        ' The Integer flag is widened to BigInt on binding. Its meaning for filtering is decided
        ' by the procedure.
        cmd.Parameters.Add("@SoloSinProcesar", SqlDbType.BigInt).Value = SoloSinProcesar
        consumos = Util.ExecuteQuery(cmd)

        Return consumos
    End Function

    ''' <summary>
    ''' The rut travels as a Long bound to BigInt. The result comes from the query path, so the
    ''' caller receives whatever tables the procedure returns, and no audit action is recorded.
    ''' </summary>
    Public Shared Function ActualizarFormatoABoleta(ByVal rutEmpresa As Long) As DataSet
        Dim resultado As DataSet
        Dim cmd As New SqlClient.SqlCommand
        cmd.CommandText = DALEmpresa.SP_ActualizaFormatoDeDocumentoABoleta
        cmd.Parameters.Add("@RutEmpresa", SqlDbType.BigInt).Value = rutEmpresa
        resultado = Util.ExecuteQuery(cmd)
        Return resultado
    End Function
End Class
