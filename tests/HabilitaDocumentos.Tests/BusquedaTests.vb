Imports Xunit

''' <summary>The company search (Buscar) and the staff certificate listing, as Form1 calls them.</summary>
<Collection("BD")>
Public Class BusquedaTests
    Private ReadOnly _bd As New BaseDeDatos

    <Fact>
    Public Sub Buscar_EmpresaCargaTiposResolucionesYSistemas()
        Dim empresa As New Empresa
        ' The order matters: BuscarEmpresaPorRut sets Id, which is passed to the next call, and
        ' the resolutions are loaded after the company is found.
        empresa.BuscarEmpresaPorRut(76111111, "6")
        empresa.ObtenerTiposDeDocumentosUsadosPorEmpresa(empresa.Id)
        empresa.ObtenerResoluciones()

        Assert.Equal(1L, empresa.Id)
        Assert.Equal("Comercial Los Andes SpA", empresa.RazonSocial)
        Assert.False(empresa.SoloPerfilamiento)
        Assert.Equal("facturas@losandes.cl", empresa.EmailOrigenEnvioClientes)
        ' The six Short flags are compared as one array, in the order factura, exenta, guía,
        ' crédito, débito, boleta; this company has 1 for factura, crédito and débito.
        Assert.Equal(New Short() {1, 0, 0, 1, 1, 0}, New Short() {empresa.UsaFacturaElectronica, empresa.UsaFacturaExentaElectronica, empresa.UsaGuiaDeDespachoElectronica, empresa.UsaNotaDeCreditoElectronica, empresa.UsaNotaDeDebitoElectronica, empresa.UsaBoletaElectronica})
        Assert.Equal(3, empresa.TiposDeDocumentosUsados.Tables(0).Rows.Count)
        Assert.True(empresa.TieneResolucionesDTE)
        Assert.False(empresa.TieneResolucionesBoleta)
        Assert.Equal(80, empresa.ResolucionDTE.NumeroResolucion)
        Assert.Equal(New Date(2014, 9, 1), empresa.ResolucionDTE.FechaAutorizacion)
        Assert.Equal(3, Perfilamiento.BuscarSistemasActivos(empresa.Rut).Tables(0).Rows.Count)
        Assert.Equal(3, Perfilamiento.BuscarSistemasComputacionalesGlobalesPorRut(empresa.Rut).Tables(0).Rows.Count)
    End Sub

    <Fact>
    Public Sub Buscar_ClienteSoloDePerfilamientoArmaElNombreConApellidos()
        Dim empresa As New Empresa
        empresa.BuscarEmpresaPorRut(79444444, "7")

        Assert.Equal(4L, empresa.Id)
        Assert.True(empresa.SoloPerfilamiento)
        Assert.Equal("Fuentes Lagos Rosa Elena", empresa.RazonSocial)
        Assert.Equal("", empresa.EmailOrigenEnvioClientes)
    End Sub

    <Fact>
    Public Sub Buscar_RutDesconocidoDejaIdEnCero()
        Dim empresa As New Empresa
        ' A known company is loaded first, so the asserts show that the second, unknown rut resets
        ' Id to 0 and RazonSocial to "" rather than keeping the earlier values.
        empresa.BuscarEmpresaPorRut(76111111, "6")
        empresa.BuscarEmpresaPorRut(11111111, "1")

        Assert.Equal(0L, empresa.Id)
        Assert.Equal("", empresa.RazonSocial)
        Assert.Equal(0, Perfilamiento.BuscarSistemasActivos(11111111).Tables(0).Rows.Count)
    End Sub

    <Fact>
    Public Sub UsuariosEstadoCertificado_ListaFuncionariosSinCorreoDeSoporte()
        Dim dt As DataTable = Perfilamiento.UsuariosEstadoCertificado(76111111, False)

        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal(New Object() {"Comercial Los Andes SpA", "12345678", "Pérez Soto Juan", "Si", "Si"}, dt.Rows(0).ItemArray)
        Assert.Equal(New Object() {"", "13579246", "González Rojas María", "Si", "No"}, dt.Rows(1).ItemArray)
        ' With True as the second argument, this client's data gives no rows at all.
        Assert.Equal(0, Perfilamiento.UsuariosEstadoCertificado(76111111, True).Rows.Count)

        ' A user without email is listed too.
        _bd.Tabla("Usuario").Select("Id = 102")(0)("Email") = DBNull.Value
        Assert.Equal(2, Perfilamiento.UsuariosEstadoCertificado(76111111, False).Rows.Count)
    End Sub

End Class
