Imports Xunit

''' <summary>Saving a company's document types, resolutions, boletas, new interface and formats, as Form1 calls Empresa.</summary>
<Collection("BD")>
Public Class GuardarEmpresaTests
    ''' <summary>
    ''' Constructed per fact, so the saves in one fact are undone before the next.
    ''' </summary>
    Private ReadOnly _bd As New BaseDeDatos

    ''' <summary>Buscar, as btnBuscar_Click loads the company into the form's one Empresa.</summary>
    Private Shared Function Buscar(ByVal rut As Integer, ByVal dv As String, Optional ByVal empresa As Empresa = Nothing) As Empresa
        ' The optional instance lets one Empresa be searched twice, as the form's single Empresa
        ' is. BuscarEmpresaPorRut runs first because it sets the Id the next call uses.
        If empresa Is Nothing Then empresa = New Empresa
        empresa.BuscarEmpresaPorRut(rut, dv)
        empresa.ObtenerTiposDeDocumentosUsadosPorEmpresa(empresa.Id)
        empresa.ObtenerResoluciones()
        Return empresa
    End Function

    ''' <summary>
    ''' Reads Formato from the EmpresaTipoDocumento row for the company and type ids; indexing (0)
    ''' throws if there is none.
    ''' </summary>
    Private Function Formato(ByVal idEmpresa As Long, ByVal idTipo As Long) As String
        Return CStr(_bd.Tabla("EmpresaTipoDocumento").Select("EmpresaId = " & idEmpresa & " AND TipoDocumentoId = " & idTipo)(0)("Formato"))
    End Function

    <Fact>
    Public Sub ModificarDocumentos_GuardaTiposInfoYResolucionDTE()
        Dim empresa As Empresa = Buscar(76111111, "6")
        ' Worked case: exenta set to 1 reads back as 1, while guía set to -1 reads back as 0, and
        ' the untouched factura stays 1.
        empresa.UsaFacturaExentaElectronica = 1
        empresa.UsaGuiaDeDespachoElectronica = -1
        empresa.ActualizarTiposDeDocumentosUsadosPorEmpresa()
        ' Unlike the type flags, -1 for additional taxes is saved and read back as -1.
        empresa.UsaImpuestosAdicionales = -1
        empresa.EmailOrigenEnvioClientes = "envio.clientes@dte.local"
        empresa.ResolucionDTE.NumeroResolucion = 95
        empresa.ResolucionDTE.FechaResolucion = New Date(2020, 3, 2)
        empresa.ResolucionDTE.FechaAutorizacion = Date.Today
        empresa.ActualizarInfoEmpresa()

        Dim guardada As Empresa = Buscar(76111111, "6")
        Assert.Equal(1S, guardada.UsaFacturaExentaElectronica)
        Assert.Equal(1S, guardada.UsaFacturaElectronica)
        Assert.Equal(0S, guardada.UsaGuiaDeDespachoElectronica)
        Assert.Equal(-1S, guardada.UsaImpuestosAdicionales)
        Assert.Equal("envio.clientes@dte.local", guardada.EmailOrigenEnvioClientes)
        Assert.Equal(95, guardada.ResolucionDTE.NumeroResolucion)
        Assert.Equal(Date.Today, guardada.ResolucionDTE.FechaAutorizacion)
        ' Two Accion rows are logged for company 1, one for each save call above.
        Assert.Equal(2, _bd.Tabla("Accion").Select("EmpresaId = 1").Length)
    End Sub

    <Fact>
    Public Sub BuscarOtraEmpresa_NoConservaLaResolucionDeBoletaDeLaAnterior()
        ' The inner Buscar loads 78333333 into the instance first; reloading 76111111 into it must
        ' leave TieneResolucionesBoleta False, and the save must not throw.
        Dim empresa As Empresa = Buscar(76111111, "6", Buscar(78333333, "3"))

        Assert.False(empresa.TieneResolucionesBoleta)
        empresa.ActualizarInfoEmpresa()
    End Sub

    <Fact>
    Public Sub ModificarBoletas_GuardaTipoYResolucionDeBoleta()
        ' Only the number and authorisation date are set, so the reread keeps FechaResolucion at
        ' its stored 2021-03-01. Saving exenta 1 also reads back boleta as 1.
        Dim empresa As Empresa = Buscar(77222222, "K")
        empresa.ResolucionBoleta.NumeroResolucion = 46
        empresa.ResolucionBoleta.FechaAutorizacion = New Date(2024, 1, 31)
        empresa.TieneResolucionesBoleta = True
        empresa.UsaBoletaExentaElectronica = 1
        empresa.ActualizarTiposDeDocumentosUsadosPorEmpresa()
        empresa.ActualizarInfoEmpresa()

        Dim guardada As Empresa = Buscar(77222222, "K")
        Assert.Equal(1S, guardada.UsaBoletaElectronica)
        Assert.Equal(1S, guardada.UsaBoletaExentaElectronica)
        Assert.Equal(46, guardada.ResolucionBoleta.NumeroResolucion)
        Assert.Equal(New Date(2024, 1, 31), guardada.ResolucionBoleta.FechaAutorizacion)
        Assert.Equal(New Date(2021, 3, 1), guardada.ResolucionBoleta.FechaResolucion)
    End Sub

    <Fact>
    Public Sub HabilitarFormatoBoleta_ExigeLogoYAutorizacion()
        ' Three companies give three outcomes: not authorised, no logo, and success. The last
        ' changes type 7 of company 3 from ESTANDAR to BOLETA.
        Assert.Equal("La empresa no está autorizada a emitir boletas.", Buscar(76111111, "6").ActualizarFormatoABoleta(76111111))
        Assert.Equal("La empresa no tiene el logo cargado en el sistema factura electrónica.", Buscar(77222222, "K").ActualizarFormatoABoleta(77222222))
        Assert.Equal("ESTANDAR", Formato(3, 7))
        Assert.Equal("Formato de boleta habilitado para 1 tipo(s) de documento.", Buscar(78333333, "3").ActualizarFormatoABoleta(78333333))
        Assert.Equal("BOLETA", Formato(3, 7))
    End Sub

    <Fact>
    Public Sub NuevaInterfaz_SeGuardaYSeVeEnLaBusqueda()
        Dim empresa As Empresa = Buscar(77222222, "K")
        Assert.False(empresa.UsaNuevaInterfaz)
        empresa.UsaNuevaInterfaz = True
        empresa.ActualizarNuevaInterfaz()

        Assert.True(Buscar(77222222, "K").UsaNuevaInterfaz)
    End Sub

    <Fact>
    Public Sub AgregarFormatoLogo_CambiaElFormatoDeLosDocumentosNoBoleta()
        ' For company 2, type 1 becomes LOGO_CON_INFO while boleta type 7 keeps ESTANDAR.
        Buscar(77222222, "K").AgregarFormatoLogo()

        Assert.Equal("LOGO_CON_INFO", Formato(2, 1))
        Assert.Equal("ESTANDAR", Formato(2, 7))
    End Sub

    <Fact>
    Public Sub ActualizarInfoEmpresa_RechazaFechasFueraDeRango()
        Dim empresa As Empresa = Buscar(76111111, "6")
        ' Tomorrow is out of range for the authorisation date, and 1899-12-31 is out of range for
        ' the resolution date. Both failed saves leave resolution 80 stored.
        empresa.ResolucionDTE.FechaAutorizacion = Date.Today.AddDays(1)
        Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Sub() empresa.ActualizarInfoEmpresa())
        Assert.StartsWith("La fecha de autorización no está en el rango de fecha válido. El rango de fecha es entre ", ex.Message)

        empresa.ResolucionDTE.FechaAutorizacion = Date.Today
        empresa.ResolucionDTE.FechaResolucion = New Date(1899, 12, 31)
        ex = Assert.ThrowsAny(Of Exception)(Sub() empresa.ActualizarInfoEmpresa())
        Assert.StartsWith("La fecha de resolución no está en el rango", ex.Message)
        Assert.Equal(80, Buscar(76111111, "6").ResolucionDTE.NumeroResolucion)
    End Sub

    <Fact>
    Public Sub ActualizarInfoEmpresa_FechasDeBoletaSoloConResolucionYTipoDeBoleta()
        ' Company 76111111 has no boleta type, so a boleta authorisation three days ahead is
        ' accepted even with the flag True.
        Dim sinTipo As Empresa = Buscar(76111111, "6")
        sinTipo.TieneResolucionesBoleta = True
        sinTipo.ResolucionBoleta.FechaResolucion = New Date(2021, 1, 1)
        sinTipo.ResolucionBoleta.FechaAutorizacion = Date.Today.AddDays(3)
        sinTipo.ActualizarInfoEmpresa()

        ' Company 77222222 has a boleta type, so the same future date throws until
        ' TieneResolucionesBoleta is set to False.
        Dim conTipo As Empresa = Buscar(77222222, "K")
        conTipo.ResolucionBoleta.FechaAutorizacion = Date.Today.AddDays(3)
        Assert.ThrowsAny(Of Exception)(Sub() conTipo.ActualizarInfoEmpresa())
        conTipo.TieneResolucionesBoleta = False
        conTipo.ActualizarInfoEmpresa()
    End Sub

End Class
