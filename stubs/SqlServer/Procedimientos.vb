' Part of the SQL Server stand-in (see Servidor.vb): the stored procedures that the program calls,
' each a public method of this class named after the procedure, working on the tables of Datos.
Imports System.Linq
Imports System.Xml.Linq
Imports System.Reflection

''' <summary>One call: its parameters, the result sets it answers and what it changed.</summary>
Public Class Llamada
    Private ReadOnly _parametros As Dictionary(Of String, Object)
    Public ReadOnly Resultados As New List(Of DataTable)
    Public ReadOnly Cambios As New List(Of String)

    Public Sub New(ByVal parametros As Dictionary(Of String, Object))
        _parametros = parametros
    End Sub

    ''' <summary>The parameter's value; Nothing when it is null or was not sent.</summary>
    Public Function P(ByVal nombre As String) As Object
        Dim v As Object = Nothing
        _parametros.TryGetValue(nombre, v)
        Return v
    End Function

    ''' <summary>A number; a bit gives 1 or 0.</summary>
    Public Function Num(ByVal nombre As String) As Long
        If TypeOf P(nombre) Is Boolean Then Return If(CBool(P(nombre)), 1, 0)
        Return If(P(nombre) Is Nothing, 0, CLng(P(nombre)))
    End Function

    Public Function Txt(ByVal nombre As String) As String
        Return If(P(nombre) Is Nothing, "", CStr(P(nombre)).Trim())
    End Function

    Public Sub Devolver(ByVal tabla As DataTable)
        Resultados.Add(tabla)
    End Sub

    Public Sub Cambio(ByVal texto As String)
        Cambios.Add(texto)
    End Sub
End Class

Public Class Procedimientos
    Public ReadOnly Datos As DataSet

    Public Sub New(ByVal datos As DataSet)
        Me.Datos = datos
    End Sub

    ''' <summary>Runs one RPC and answers its tokens; a missing procedure or a failure answers an error.</summary>
    Public Function Ejecutar(ByVal rpc As LectorRpc) As Byte()
        Dim t As New Tds
        Dim llamada As New Llamada(rpc.Parametros)
        Dim linea As String = rpc.Procedimiento & " " & String.Join(" ", rpc.Orden.Select(Function(n) n & "=" & Mostrar(rpc.Parametros(n))))
        Try
            Dim metodo As MethodInfo = GetType(Procedimientos).GetMethod(rpc.Procedimiento, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase Or BindingFlags.DeclaredOnly)
            ' Only the procedures answer: their names (spdte_..., spper_...) hold an underscore, the other public members' do not.
            If metodo Is Nothing OrElse Not rpc.Procedimiento.Contains("_") Then
                Throw New ApplicationException("Could not find stored procedure '" & rpc.Procedimiento & "'.")
            End If
            SyncLock Datos
                metodo.Invoke(Me, New Object() {llamada})
            End SyncLock
            For Each r As DataTable In llamada.Resultados
                t.ConjuntoResultados(r)
                linea &= " -> " & r.Rows.Count & " fila(s)"
            Next
            If llamada.Cambios.Count > 0 Then linea &= " -> " & llamada.Cambios.Count & " cambio(s): " & String.Join("; ", llamada.Cambios)
            t.EstadoRetorno(0)
            t.Done(&HFE, &H10, llamada.Cambios.Count)
        Catch ex As Exception
            Dim causa As Exception = If(TypeOf ex Is TargetInvocationException, ex.InnerException, ex)
            ' Every failure, a missing procedure included, goes out here as error number 50000,
            ' which SQL Server uses for a message raised as free text. A missing stored procedure
            ' therefore arrives with SQL Server's own wording but not with its number 2812, which
            ' real SQL Server reports for that case.
            t.Error(50000, causa.Message, rpc.Procedimiento)
            t.Done(&HFE, 2, 0)
            linea &= " -> ERROR: " & causa.Message
        End Try
        Console.WriteLine(linea)
        Return t.Bytes()
    End Function

    Private Shared Function Mostrar(ByVal v As Object) As String
        If v Is Nothing Then Return "NULL"
        If TypeOf v Is Date Then Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss")
        If TypeOf v Is String Then Return "'" & CStr(v) & "'"
        Return CStr(v)
    End Function

#Region "Ayudas"

    Private Function Filas(ByVal tabla As String, ByVal condicion As Func(Of DataRow, Boolean)) As List(Of DataRow)
        Return Datos.Tables(tabla).Rows.Cast(Of DataRow)().Where(condicion).ToList()
    End Function

    ''' <summary>The rows of a table, with the named columns ("Nombre" or "Nombre=Origen"); all when none is named.</summary>
    Private Function Vista(ByVal tabla As String, ByVal filas As IEnumerable(Of DataRow), ByVal ParamArray columnas() As String) As DataTable
        Dim origen As DataTable = Datos.Tables(tabla)
        If columnas.Length = 0 Then columnas = origen.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName).ToArray()
        Dim resultado As New DataTable(tabla)
        For Each c As String In columnas
            Dim partes() As String = c.Split("="c)
            resultado.Columns.Add(partes(0), origen.Columns(partes.Last()).DataType)
        Next
        For Each f As DataRow In filas
            resultado.Rows.Add(columnas.Select(Function(c) f(c.Split("="c).Last())).ToArray())
        Next
        Return resultado
    End Function

    ''' <summary>A result set from computed rows; columnas is "Nombre:Tipo ...", such as "Id:Int64 Descripcion:String".</summary>
    Private Shared Function Salida(ByVal columnas As String, ByVal filas As IEnumerable(Of Object())) As DataTable
        Dim resultado As New DataTable
        For Each c As String In columnas.Split(" "c)
            resultado.Columns.Add(c.Split(":"c)(0), Type.GetType("System." & c.Split(":"c)(1)))
        Next
        For Each f As Object() In filas
            resultado.Rows.Add(f)
        Next
        Return resultado
    End Function

    Private Shared Function Igual(ByVal valor As Object, ByVal numero As Long) As Boolean
        Return valor IsNot DBNull.Value AndAlso CLng(valor) = numero
    End Function

    ''' <summary>The next free Id of a table.</summary>
    Private Function SiguienteId(ByVal tabla As String) As Long
        Dim filas = Datos.Tables(tabla).Rows.Cast(Of DataRow)()
        Return If(filas.Any(), filas.Max(Function(f) CLng(f("Id"))) + 1, 1)
    End Function

    Private Function Cliente(ByVal rut As Long) As DataRow
        Return Filas("Cliente", Function(f) Igual(f("Rut"), rut)).FirstOrDefault()
    End Function

    Private Function ClienteObligatorio(ByVal rut As Long) As Long
        Dim cli As DataRow = Cliente(rut)
        If cli Is Nothing Then Throw New ApplicationException("No existe un cliente con rut " & rut & ".")
        Return CLng(cli("Id"))
    End Function

#End Region

#Region "Empresas (BD_ConnString)"

    Public Sub spdte_Empresa_ObtenerPorRut(ByVal c As Llamada)
        c.Devolver(Vista("Empresa", Filas("Empresa", Function(f) Igual(f("Rut"), c.Num("@rut")) AndAlso String.Equals(CStr(f("Dv")), c.Txt("@dv"), StringComparison.OrdinalIgnoreCase)),
            "Id", "Rut", "Dv", "RazonSocial", "Menu_Sistema_Nuevo", "InfoDocImpuestosEspecificos", "EmailOrigenEnvioClientes", "EmailOrigenEnvioProveedores"))
    End Sub

    ''' <summary>With @todos = 0, the types that the company uses (Estado 1); with 1, every type and the company's Estado (0 when none).</summary>
    Public Sub spdte_Empresa_ObtenerTiposDeDocumentosUsados(ByVal c As Llamada)
        Dim tipos As New List(Of Object())
        For Each tipo As DataRow In Datos.Tables("TipoDocumento").Rows
            Dim uso As DataRow = Filas("EmpresaTipoDocumento", Function(f) Igual(f("EmpresaId"), c.Num("@idEmpresa")) AndAlso Igual(f("TipoDocumentoId"), CLng(tipo("Id")))).FirstOrDefault()
            Dim estado As Integer = If(uso Is Nothing, 0, CInt(uso("Estado")))
            If c.Num("@todos") = 1 OrElse estado = 1 Then tipos.Add(New Object() {tipo("Id"), tipo("CodigoSII"), tipo("Descripcion"), estado})
        Next
        c.Devolver(Salida("Id:Int64 CodigoSII:String Descripcion:String Estado:Int32", tipos))
    End Sub

    ''' <summary>Type 1 is the DTE resolution, 2 the boleta one; without @todasLasResoluciones only type 1.</summary>
    Public Sub spdte_Empresa_ObtenerResoluciones(ByVal c As Llamada)
        c.Devolver(Vista("Resolucion", Filas("Resolucion", Function(f) Igual(f("EmpresaId"), c.Num("@idEmpresa")) AndAlso (c.Num("@todasLasResoluciones") = 1 OrElse Igual(f("TipoResolucionId"), 1))),
            "TipoResolucionId", "NumeroResolucion", "FechaResolucion", "FechaAutorizacion"))
    End Sub

    ''' <summary>The companies of a system whose name contains @filtro.</summary>
    Public Sub spdte_Empresa_ObtenerPorFiltro(ByVal c As Llamada)
        c.Devolver(Vista("Empresa", Filas("Empresa", Function(f) Igual(f("Sistema_Computacional_Id"), c.Num("@sistemaId")) AndAlso CStr(f("RazonSocial")).IndexOf(c.Txt("@filtro"), StringComparison.OrdinalIgnoreCase) >= 0),
            "Id", "Rut", "Dv", "RazonSocial"))
    End Sub

    Public Sub spdte_Funcionario_ObtenerListaPorEmpresaId(ByVal c As Llamada)
        c.Devolver(Vista("Funcionario", Filas("Funcionario", Function(f) Igual(f("EmpresaId"), c.Num("@llng_EmpresaId")))))
    End Sub

    Public Sub spdte_RegistrarAccion(ByVal c As Llamada)
        Datos.Tables("Accion").Rows.Add(c.Num("@idEmpresa"), c.Txt("@usuario"), c.Txt("@accion"), Date.Now)
        c.Cambio("Accion " & c.Num("@idEmpresa") & " '" & c.Txt("@accion") & "'")
    End Sub

    ''' <summary>Each flag: 1 enables the type for the company, -1 marks it unused, 0 leaves it as it is.</summary>
    Public Sub spint_Empresa_ModificarTiposDeDocumentosUsadosPorEmpresa(ByVal c As Llamada)
        Dim codigos As New Dictionary(Of String, String) From {
            {"@usaFacturaElectronica", "33"}, {"@usaFacturaExentaElectronica", "34"}, {"@usaFacturaDeCompraElectronica", "46"},
            {"@usaGuiaDeDespachoElectronica", "52"}, {"@usaNotaDeDebitoElectronica", "56"}, {"@usaNotaDeCreditoElectronica", "61"},
            {"@usaBoletaElectronica", "39"}, {"@usaBoletaExentaElectronica", "41"}, {"@usaDocumentosDeExportacion", "110"}}
        Dim idEmpresa As Long = c.Num("@idEmpresa")
        For Each par In codigos
            Dim estado As Long = c.Num(par.Key)
            If estado = 0 Then Continue For
            Dim tipo As DataRow = Filas("TipoDocumento", Function(f) CStr(f("CodigoSII")) = par.Value).First()
            Dim uso As DataRow = Filas("EmpresaTipoDocumento", Function(f) Igual(f("EmpresaId"), idEmpresa) AndAlso Igual(f("TipoDocumentoId"), CLng(tipo("Id")))).FirstOrDefault()
            If uso Is Nothing AndAlso estado = 1 Then
                Datos.Tables("EmpresaTipoDocumento").Rows.Add(idEmpresa, tipo("Id"), 1, "ESTANDAR")
                c.Cambio("EmpresaTipoDocumento " & idEmpresa & " " & par.Value & " Estado=1")
            ElseIf uso IsNot Nothing AndAlso CLng(uso("Estado")) <> estado Then
                uso("Estado") = estado
                c.Cambio("EmpresaTipoDocumento " & idEmpresa & " " & par.Value & " Estado=" & estado)
            End If
        Next
    End Sub

    ''' <summary>Saves the additional-tax flag, the sender e-mails, the DTE resolution and, with @tieneResolucionBoleta, the boleta one.</summary>
    Public Sub spdte_Empresa_ModificarDatosEspecificos(ByVal c As Llamada)
        Dim idEmpresa As Long = c.Num("@idEmpresa")
        Dim empresa As DataRow = Filas("Empresa", Function(f) Igual(f("Id"), idEmpresa)).First()
        empresa("InfoDocImpuestosEspecificos") = c.Num("@infoDocImpuestosEspecificos")
        empresa("EmailOrigenEnvioClientes") = c.Txt("@emailOrigenEnvioClientes")
        empresa("EmailOrigenEnvioProveedores") = c.Txt("@emailOrigenEnvioProveedores")
        c.Cambio("Empresa " & idEmpresa & " InfoDocImpuestosEspecificos=" & c.Num("@infoDocImpuestosEspecificos") & " EmailOrigenEnvioClientes='" & c.Txt("@emailOrigenEnvioClientes") & "'")
        GuardarResolucion(c, idEmpresa, 1, c.Num("@numeroDeResolucion"), c.P("@fechaResolucion"), c.P("@fechaAutorizacion"))
        If c.Num("@tieneResolucionBoleta") = 1 Then
            GuardarResolucion(c, idEmpresa, 2, c.Num("@numeroDeResolucionBoletas"), c.P("@fechaResolucionBoletas"), c.P("@fechaAutorizacionBoletas"))
        End If
    End Sub

    Private Sub GuardarResolucion(ByVal c As Llamada, ByVal idEmpresa As Long, ByVal tipo As Integer, ByVal numero As Long, ByVal fechaResolucion As Object, ByVal fechaAutorizacion As Object)
        Dim r As DataRow = Filas("Resolucion", Function(f) Igual(f("EmpresaId"), idEmpresa) AndAlso Igual(f("TipoResolucionId"), tipo)).FirstOrDefault()
        If r Is Nothing Then r = Datos.Tables("Resolucion").Rows.Add(idEmpresa, tipo)
        r("NumeroResolucion") = numero
        r("FechaResolucion") = fechaResolucion
        r("FechaAutorizacion") = fechaAutorizacion
        c.Cambio("Resolucion " & idEmpresa & " tipo " & tipo & " numero " & numero & " " & CDate(fechaResolucion).ToString("dd/MM/yyyy") & " " & CDate(fechaAutorizacion).ToString("dd/MM/yyyy"))
    End Sub

    Public Sub spint_Empresa_ModificarSistemaNuevaInterfaz(ByVal c As Llamada)
        Dim empresa As DataRow = Filas("Empresa", Function(f) Igual(f("Id"), c.Num("@idEmpresa"))).First()
        empresa("Menu_Sistema_Nuevo") = c.Num("@usaNuevaInterfaz") = 1
        c.Cambio("Empresa " & c.Num("@idEmpresa") & " Menu_Sistema_Nuevo=" & CStr(empresa("Menu_Sistema_Nuevo")))
    End Sub

    Private Function EsBoleta(ByVal tipoDocumentoId As Object) As Boolean
        Dim codigo As String = CStr(Filas("TipoDocumento", Function(f) Igual(f("Id"), CLng(tipoDocumentoId))).First()("CodigoSII"))
        Return codigo = "39" OrElse codigo = "41"
    End Function

    ''' <summary>The company's document types in use, other than boletas, get the print format with logo and information.</summary>
    Public Sub spint_Empresa_AgregarFormatoLogo(ByVal c As Llamada)
        For Each uso As DataRow In Filas("EmpresaTipoDocumento", Function(f) Igual(f("EmpresaId"), c.Num("@idEmpresa")) AndAlso Igual(f("Estado"), 1) AndAlso Not EsBoleta(f("TipoDocumentoId")))
            uso("Formato") = "LOGO_CON_INFO"
            c.Cambio("EmpresaTipoDocumento " & c.Num("@idEmpresa") & " tipo " & CStr(uso("TipoDocumentoId")) & " Formato=LOGO_CON_INFO")
        Next
    End Sub

    ''' <summary>
    ''' Moves the company's boletas to the boleta format when it has its logo and is authorized to
    ''' issue boletas (a boleta resolution and a boleta type in use); answers each case in words.
    ''' </summary>
    Public Sub spint_ActualizaFormatoDeDocumentoABoleta(ByVal c As Llamada)
        Dim empresa As DataRow = Filas("Empresa", Function(f) Igual(f("Rut"), c.Num("@RutEmpresa"))).FirstOrDefault()
        Dim resultado As String
        If empresa Is Nothing Then
            resultado = "No existe una empresa con el rut indicado."
        ElseIf Not CBool(empresa("TieneLogo")) Then
            resultado = "La empresa no tiene el logo cargado en el sistema factura electrónica."
        Else
            Dim boletas = Filas("EmpresaTipoDocumento", Function(f) Igual(f("EmpresaId"), CLng(empresa("Id"))) AndAlso Igual(f("Estado"), 1) AndAlso EsBoleta(f("TipoDocumentoId")))
            If boletas.Count = 0 OrElse Not Filas("Resolucion", Function(f) Igual(f("EmpresaId"), CLng(empresa("Id"))) AndAlso Igual(f("TipoResolucionId"), 2)).Any() Then
                resultado = "La empresa no está autorizada a emitir boletas."
            Else
                For Each uso As DataRow In boletas
                    uso("Formato") = "BOLETA"
                    c.Cambio("EmpresaTipoDocumento " & CStr(empresa("Id")) & " tipo " & CStr(uso("TipoDocumentoId")) & " Formato=BOLETA")
                Next
                resultado = "Formato de boleta habilitado para " & boletas.Count & " tipo(s) de documento."
            End If
        End If
        c.Devolver(Salida("Resultado:String", {New Object() {resultado}}))
    End Sub

    ''' <summary>
    ''' Answers the company's documents of that type and folio range in draft or rejected state; when
    ''' there are none, voids the range and answers no result set.
    ''' </summary>
    Public Sub spdte_Empresa_AnularFolios(ByVal c As Llamada)
        Dim idEmpresa As Long = c.Num("@idEmpresa")
        Dim idTipo As Long = c.Num("@idTipoDeDocumento")
        Dim desde As Long = c.Num("@folioInicial")
        Dim hasta As Long = c.Num("@folioFinal")
        Dim pendientes = Filas("DTE", Function(f) Igual(f("EmpresaId"), idEmpresa) AndAlso Igual(f("TipoDocumentoId"), idTipo) AndAlso
            CLng(f("Folio")) >= desde AndAlso CLng(f("Folio")) <= hasta AndAlso (CStr(f("Estado")) = "BORRADOR" OrElse CStr(f("Estado")) = "RECHAZADO"))
        If pendientes.Count > 0 Then
            c.Devolver(Vista("DTE", pendientes, "id=Id", "descripcion=Estado", "folioDocumento=Folio"))
        ElseIf Not Filas("FolioAnulado", Function(f) Igual(f("EmpresaId"), idEmpresa) AndAlso Igual(f("TipoDocumentoId"), idTipo) AndAlso Igual(f("FolioInicial"), desde) AndAlso Igual(f("FolioFinal"), hasta)).Any() Then
            Datos.Tables("FolioAnulado").Rows.Add(idEmpresa, idTipo, desde, hasta, Date.Now)
            c.Cambio("FolioAnulado " & idEmpresa & " tipo " & idTipo & " folios " & desde & "-" & hasta)
        End If
    End Sub

    Public Sub spdte_DTE_EliminarPorId(ByVal c As Llamada)
        For Each f As DataRow In Filas("DTE", Function(d) Igual(d("Id"), c.Num("@llng_id")) AndAlso Igual(d("EmpresaId"), c.Num("@llng_empresaId")))
            c.Cambio("DTE " & CStr(f("Id")) & " folio " & CStr(f("Folio")) & " eliminado")
            f.Delete()
        Next
        Datos.Tables("DTE").AcceptChanges()
    End Sub

    ''' <summary>
    ''' The company's received documents in @estadoId: by date range when @tipoDeDocumentoId is 0,
    ''' else by type and folio range.
    ''' </summary>
    Public Sub spint_DocumentoRecibidoBuscarDocumentosPorEstado(ByVal c As Llamada)
        Dim idTipo As Long = c.Num("@tipoDeDocumentoId")
        Dim documentos As New List(Of Object())
        For Each d As DataRow In Filas("DocumentoRecibido", Function(f) Igual(f("EmpresaId"), c.Num("@empresaId")) AndAlso Igual(f("EstadoId"), c.Num("@estadoId")) AndAlso
                If(idTipo = 0, CDate(f("Fecha")) >= CDate(c.P("@fechaInicial")) AndAlso CDate(f("Fecha")) <= CDate(c.P("@fechaFinal")),
                   Igual(f("TipoDocumentoId"), idTipo) AndAlso CLng(f("Folio")) >= c.Num("@folioInicial") AndAlso CLng(f("Folio")) <= c.Num("@folioFinal")))
            Dim tipo As DataRow = Filas("TipoDocumento", Function(f) Igual(f("Id"), CLng(d("TipoDocumentoId")))).First()
            documentos.Add(New Object() {d("Id"), d("Folio"), tipo("Descripcion"), d("Periodo"), d("Año"), d("Glosa"), d("RazonSocialEmisor"), d("Neto"), d("Iva"), d("Exento"), d("Total")})
        Next
        c.Devolver(Salida("Id:Int64 Folio:Int64 Tipo_Documento:String Periodo:String Año:Int32 Glosa:String RazonSocialEmisor:String Neto:Int64 Iva:Int64 Exento:Int64 Total:Int64", documentos))
    End Sub

    ''' <summary>@documentos is &lt;DocumentoRecibido&gt;&lt;Documento Id="5" /&gt;...&lt;/DocumentoRecibido&gt;.</summary>
    Public Sub spint_DocumentoRecibidoCambiarEstadoDeDocumentos(ByVal c As Llamada)
        Dim xml As XElement = XElement.Parse(c.Txt("@documentos"))
        For Each documento As XElement In xml.Elements("Documento")
            For Each f As DataRow In Filas("DocumentoRecibido", Function(d) Igual(d("Id"), CLng(documento.Attribute("Id").Value)))
                f("EstadoId") = c.Num("@estadoId")
                c.Cambio("DocumentoRecibido " & CStr(f("Id")) & " EstadoId=" & c.Num("@estadoId"))
            Next
        Next
    End Sub

    ''' <summary>One folio-consumption record for each day of the range that has none, pending until sent.</summary>
    Public Sub spint_RcofGenerarPorRango(ByVal c As Llamada)
        Dim tabla As DataTable = Datos.Tables("ConsumoFolio")
        Dim dia As Date = CDate(c.P("@FechaAProcesarDesde")).Date
        While dia <= CDate(c.P("@FechaAProcesarHasta")).Date
            Dim fecha As Date = dia
            If Not Filas("ConsumoFolio", Function(f) Igual(f("EmpresaId"), c.Num("@EmpresaId")) AndAlso CDate(f("FechaConsumo")) = fecha).Any() Then
                tabla.Rows.Add(SiguienteId("ConsumoFolio"), c.Num("@EmpresaId"), fecha, Date.Now, 1, DBNull.Value, "PENDIENTE")
                c.Cambio("ConsumoFolio " & c.Num("@EmpresaId") & " " & fecha.ToString("dd/MM/yyyy") & " PENDIENTE")
            End If
            dia = dia.AddDays(1)
        End While
    End Sub

    Public Sub spint_ConsumoFolioObtenerPorFiltros(ByVal c As Llamada)
        c.Devolver(Vista("ConsumoFolio", Filas("ConsumoFolio", Function(f) Igual(f("EmpresaId"), c.Num("@EmpresaId")) AndAlso
            CDate(f("FechaConsumo")) >= CDate(c.P("@FechaAProcesarDesde")) AndAlso CDate(f("FechaConsumo")) <= CDate(c.P("@FechaAProcesarHasta")) AndAlso
            (c.Num("@SoloSinProcesar") = 0 OrElse CStr(f("Estado")) = "PENDIENTE")).OrderBy(Function(f) CDate(f("FechaConsumo"))),
            "FechaRegistro", "FechaConsumo", "Secuencia", "NumEnvio", "Estado"))
    End Sub

    ''' <summary>Links a staff member to a company; @llng_id 0 adds a new one.</summary>
    Public Sub spdte_Funcionario_Guardar(ByVal c As Llamada)
        Dim tabla As DataTable = Datos.Tables("Funcionario")
        Dim f As DataRow = Filas("Funcionario", Function(d) c.Num("@llng_id") <> 0 AndAlso Igual(d("Id"), c.Num("@llng_id"))).FirstOrDefault()
        If f Is Nothing Then
            f = tabla.Rows.Add(SiguienteId("Funcionario"))
        End If
        f("EmpresaId") = c.Num("@llng_idEmpresa")
        f("Usuario_ID") = c.Num("@llng_UsuarioID")
        f("Rut") = c.Num("@llng_rut")
        f("DvRut") = c.Txt("@lstr_DvRut")
        f("Nombre") = c.Txt("@lstr_Nombre")
        f("PuedeFirmar") = c.Num("@lbln_PuedeFIrmar") = 1
        c.Cambio("Funcionario " & CStr(f("Id")) & " empresa " & c.Num("@llng_idEmpresa") & " usuario " & c.Num("@llng_UsuarioID") & " '" & c.Txt("@lstr_Nombre") & "'")
    End Sub

    Public Sub spdte_Funcionario_ObtenerPorIdPerfilamientoEmpresa(ByVal c As Llamada)
        c.Devolver(Vista("Funcionario", Filas("Funcionario", Function(f) Igual(f("Usuario_ID"), c.Num("@llng_UsuarioID")) AndAlso Igual(f("EmpresaId"), c.Num("@llng_EmpresaId")))))
    End Sub

#End Region

#Region "Enrolamiento (BD_ConnStringEnrolamiento)"

    Private Sub CambiarPaso(ByVal c As Llamada, ByVal paso As String)
        Dim rut As String = c.Txt("@RutEmpresa")
        Dim f As DataRow = Filas("Enrolamiento", Function(d) String.Equals(CStr(d("RutEmpresa")), rut, StringComparison.OrdinalIgnoreCase)).FirstOrDefault()
        If f Is Nothing Then Throw New ApplicationException("No existe un proceso de enrolamiento para la empresa " & rut & ".")
        c.Cambio("Enrolamiento " & rut & " Paso " & CStr(f("Paso")) & " -> " & paso)
        f("Paso") = paso
    End Sub

    Public Sub spenr_FinalizarProceso(ByVal c As Llamada)
        CambiarPaso(c, "FINALIZADO")
    End Sub

    Public Sub spenr_RetrocederParaCertificado(ByVal c As Llamada)
        CambiarPaso(c, "CARGA_CERTIFICADO")
    End Sub

    Public Sub spenr_RetrocederParaCedula(ByVal c As Llamada)
        CambiarPaso(c, "CARGA_CEDULA")
    End Sub

#End Region

#Region "Perfilamiento (BD_ConnStringPerfilamiento)"

    Public Sub spper_ClienteObtenerPorRut(ByVal c As Llamada)
        c.Devolver(Vista("Cliente", Filas("Cliente", Function(f) Igual(f("Rut"), c.Num("@llng_Rut")))))
    End Sub

    Public Sub spper_ClienteObtenerSistemasComputacionalesGlobalesPorTipo(ByVal c As Llamada)
        c.Devolver(Vista("SistemaGlobal", Filas("SistemaGlobal", Function(f) Igual(f("ClienteId"), c.Num("@llng_ClienteID")) AndAlso Igual(f("Tipo_De_Sistema_Computacional_Id"), c.Num("@llng_TSistema")))))
    End Sub

    ''' <summary>The system types in which the client has an active system.</summary>
    Public Sub spper_ClienteObtenerTiposSistemasComputacionales(ByVal c As Llamada)
        Dim tipos = Filas("SistemaGlobal", Function(f) Igual(f("ClienteId"), c.Num("@llng_ClienteID")) AndAlso CBool(f("Activo"))).Select(Function(f) CLng(f("Tipo_De_Sistema_Computacional_Id"))).Distinct().ToList()
        c.Devolver(Vista("TipoSistema", Filas("TipoSistema", Function(f) tipos.Contains(CLng(f("Id")))), "Id", "Codigo", "Descripcion"))
    End Sub

    Public Sub spper_ClienteObtenerUsuarios(ByVal c As Llamada)
        Dim ids = Filas("ClienteUsuario", Function(f) Igual(f("ClienteId"), c.Num("@llng_ClienteID"))).Select(Function(f) CLng(f("UsuarioId"))).ToList()
        c.Devolver(Vista("Usuario", Filas("Usuario", Function(f) ids.Contains(CLng(f("Id"))))))
    End Sub

    ''' <summary>The systems of the client whose rut is given, with their type's code.</summary>
    Public Sub spper_SistemaComputacionalGlobalObtenerPorRutEmpresa(ByVal c As Llamada)
        Dim cli As DataRow = Cliente(c.Num("@lstr_rutEmpresa"))
        Dim sistemas As New List(Of Object())
        For Each s As DataRow In Filas("SistemaGlobal", Function(f) cli IsNot Nothing AndAlso Igual(f("ClienteId"), CLng(cli("Id"))))
            Dim tipo As DataRow = Filas("TipoSistema", Function(f) Igual(f("Id"), CLng(s("Tipo_De_Sistema_Computacional_Id")))).First()
            sistemas.Add(New Object() {tipo("Codigo"), s("Numero_Serie"), s("Tipo_De_Sistema_Computacional_Id"), s("Sistema_Computacional_Id")})
        Next
        c.Devolver(Salida("Codigo_Tipo_Sistema:String Numero_Serie:Int32 Tipo_De_Sistema_Computacional_Id:Int32 Sistema_Computacional_Id:Int32", sistemas))
    End Sub

    ''' <summary>Activates the client's electronic-invoice systems (type 17).</summary>
    Public Sub spper_HabilitarSistemaFacturaElectronica(ByVal c As Llamada)
        Dim idCliente As Long = ClienteObligatorio(c.Num("@lint_Rut"))
        For Each s As DataRow In Filas("SistemaGlobal", Function(f) Igual(f("ClienteId"), idCliente) AndAlso Igual(f("Tipo_De_Sistema_Computacional_Id"), 17) AndAlso Not CBool(f("Activo")))
            s("Activo") = True
            c.Cambio("SistemaGlobal " & CStr(s("Sistema_Computacional_Id")) & " Activo=True")
        Next
    End Sub

    Public Sub spper_UsuarioObtenerIdPorRut(ByVal c As Llamada)
        c.Devolver(Vista("Usuario", Filas("Usuario", Function(f) Igual(f("Rut"), c.Num("@rutUsuario"))), "Id"))
    End Sub

    Public Sub spper_UsuarioObtenerPorId(ByVal c As Llamada)
        c.Devolver(Vista("Usuario", Filas("Usuario", Function(f) Igual(f("Id"), c.Num("@llng_UsuarioID")))))
    End Sub

    Public Sub spper_ClienteObtenerGruposUsuarios(ByVal c As Llamada)
        c.Devolver(Vista("GrupoUsuario", Filas("GrupoUsuario", Function(f) Igual(f("ClienteId"), c.Num("@llng_ClienteID")))))
    End Sub

    Public Sub spper_UsuarioBorrarGrupoUsuario(ByVal c As Llamada)
        For Each f As DataRow In Filas("UsuarioGrupo", Function(d) Igual(d("UsuarioId"), c.Num("@llng_UsuarioID")) AndAlso Igual(d("GrupoId"), c.Num("@llng_GrupoID")))
            f.Delete()
            c.Cambio("UsuarioGrupo " & c.Num("@llng_UsuarioID") & " grupo " & c.Num("@llng_GrupoID") & " borrado")
        Next
        Datos.Tables("UsuarioGrupo").AcceptChanges()
    End Sub

    Public Sub spper_UsuarioAgregarGrupoUsuario(ByVal c As Llamada)
        Datos.Tables("UsuarioGrupo").Rows.Add(c.Num("@llng_UsuarioID"), c.Num("@llng_GrupoID"))
        c.Cambio("UsuarioGrupo " & c.Num("@llng_UsuarioID") & " grupo " & c.Num("@llng_GrupoID") & " agregado")
    End Sub

    ''' <summary>Adds a user to the client's users, registering the user first when the rut is new.</summary>
    Public Sub spper_UsuarioAgregar(ByVal c As Llamada)
        Dim usuarios As DataTable = Datos.Tables("Usuario")
        Dim u As DataRow = Filas("Usuario", Function(f) Igual(f("Rut"), c.Num("@llng_Rut"))).FirstOrDefault()
        If u Is Nothing Then
            u = usuarios.Rows.Add(SiguienteId("Usuario"), c.Num("@llng_Rut"), c.Txt("@lstr_DvRut"),
                c.Txt("@lstr_APaterno"), c.Txt("@lstr_AMaterno"), c.Txt("@lstr_Nombres"), c.Txt("@lstr_Email"), c.Txt("@lstr_Sexo"), c.Num("@lbln_Acceso"))
            c.Cambio("Usuario " & CStr(u("Id")) & " rut " & c.Num("@llng_Rut"))
        End If
        If Not Filas("ClienteUsuario", Function(f) Igual(f("ClienteId"), c.Num("@llng_ClienteID")) AndAlso Igual(f("UsuarioId"), CLng(u("Id")))).Any() Then
            Datos.Tables("ClienteUsuario").Rows.Add(c.Num("@llng_ClienteID"), u("Id"))
            c.Cambio("ClienteUsuario " & c.Num("@llng_ClienteID") & " usuario " & CStr(u("Id")))
        End If
    End Sub

    Private Const PREFIJO_GRUPO_ESPECIAL As String = "PERFIL ESPECIAL "

    ''' <summary>The client's special-profile group of a system, serial and profile; Nothing when it has none.</summary>
    Private Function GrupoEspecial(ByVal idCliente As Long, ByVal tipo As Long, ByVal serie As Long, ByVal perfil As String) As DataRow
        Return Filas("GrupoUsuario", Function(f) Igual(f("ClienteId"), idCliente) AndAlso Igual(f("TipoSistema_Id"), tipo) AndAlso
            Igual(f("Numero_Serie"), serie) AndAlso CStr(f("Descripcion")) = PREFIJO_GRUPO_ESPECIAL & perfil).FirstOrDefault()
    End Function

    ''' <summary>The accounting subjects of the client's system and serial that its special-profile group of @llng_perfil does not hold yet.</summary>
    Public Sub spint_ObtenerSujetosContablesSinPerfilEspecial(ByVal c As Llamada)
        Dim cli As DataRow = Cliente(c.Num("@llng_rutcliente"))
        Dim idCliente As Long = If(cli Is Nothing, 0, CLng(cli("Id")))
        Dim grupo As DataRow = GrupoEspecial(idCliente, c.Num("@llng_tiposistema"), c.Num("@llng_serie"), c.Txt("@llng_perfil"))
        Dim conPerfil = Filas("GrupoSujeto", Function(f) grupo IsNot Nothing AndAlso Igual(f("GrupoId"), CLng(grupo("Id")))).Select(Function(f) CStr(f("Codigo"))).ToList()
        c.Devolver(Vista("SujetoContable", Filas("SujetoContable", Function(f) Igual(f("ClienteId"), idCliente) AndAlso Igual(f("Tipo_De_Sistema_Computacional_Id"), c.Num("@llng_tiposistema")) AndAlso
            Igual(f("Numero_Serie"), c.Num("@llng_serie")) AndAlso Not conPerfil.Contains(CStr(f("Codigo")))), "Codigo", "Descripcion"))
    End Sub

    ''' <summary>Creates (or completes) the client's special-profile user group over the subjects in @codigos ("a||b").</summary>
    Public Sub spint_CrearGrupoDeUsuarioPerfilEspecial(ByVal c As Llamada)
        Dim idCliente As Long = ClienteObligatorio(c.Num("@rutCliente"))
        Dim grupos As DataTable = Datos.Tables("GrupoUsuario")
        Dim grupo As DataRow = GrupoEspecial(idCliente, c.Num("@idTipoSistema"), c.Num("@serie"), c.Txt("@perfil"))
        If grupo Is Nothing Then
            grupo = grupos.Rows.Add(SiguienteId("GrupoUsuario"), idCliente, c.Num("@idTipoSistema"), c.Num("@serie"), PREFIJO_GRUPO_ESPECIAL & c.Txt("@perfil"))
            c.Cambio("GrupoUsuario " & CStr(grupo("Id")) & " '" & CStr(grupo("Descripcion")) & "'")
        End If
        For Each codigo As String In c.Txt("@codigos").Split(New String() {"||"}, StringSplitOptions.RemoveEmptyEntries)
            Datos.Tables("GrupoSujeto").Rows.Add(grupo("Id"), codigo)
            c.Cambio("GrupoSujeto " & CStr(grupo("Id")) & " '" & codigo & "'")
        Next
    End Sub

    Private Sub CrearPerfilEspecial(ByVal c As Llamada, ByVal codigos As Object)
        Dim idCliente As Long = ClienteObligatorio(c.Num("@rutCliente"))
        If GrupoEspecial(idCliente, c.Num("@idTipoSistema"), c.Num("@serie"), c.Txt("@perfil")) Is Nothing Then
            Throw New ApplicationException("El cliente no tiene grupo de perfil especial " & c.Txt("@perfil") & ".")
        End If
        Datos.Tables("PerfilEspecial").Rows.Add(idCliente, c.Num("@idTipoSistema"), c.Num("@serie"), c.Txt("@perfil"), codigos)
        c.Cambio("PerfilEspecial " & idCliente & " tipo " & c.Num("@idTipoSistema") & " serie " & c.Num("@serie") & " '" & c.Txt("@perfil") & "'")
    End Sub

    ''' <summary>The special profile over the subjects in @codigos.</summary>
    Public Sub spint_CrearPerfilEspecial(ByVal c As Llamada)
        CrearPerfilEspecial(c, c.Txt("@codigos"))
    End Sub

    ''' <summary>The special profile of a system that takes it over its whole group, without codes.</summary>
    Public Sub spint_CrearPerfilEspecialCirrus(ByVal c As Llamada)
        CrearPerfilEspecial(c, DBNull.Value)
    End Sub

#End Region

End Class
