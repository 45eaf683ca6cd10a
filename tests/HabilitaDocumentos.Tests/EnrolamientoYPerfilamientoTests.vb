Imports Xunit

''' <summary>Enrolment advance and move back, and profiling a staff user, as Form1 calls Empresa and Perfilamiento.</summary>
<Collection("BD")>
Public Class EnrolamientoYPerfilamientoTests
    Private ReadOnly _bd As New BaseDeDatos

    ''' <summary>
    ''' Reads the step of the first Enrolamiento row whose rut text matches, written as number-dv
    ''' such as "79444444-7"; indexing (0) throws when no row matches.
    ''' </summary>
    Private Function Paso(ByVal rut As String) As String
        Return CStr(_bd.Tabla("Enrolamiento").Select("RutEmpresa = '" & rut & "'")(0)("Paso"))
    End Function

    ''' <summary>The systems grid as Form1.LlenarGrillaSistemas fills it, with the given types selected.</summary>
    Private Shared Function Sistemas(ByVal rutCliente As Integer, ByVal ParamArray seleccionados() As Long) As DataTable
        ' The columns are added in the same order as the values in each row below.
        Dim tabla As New DataTable
        tabla.Columns.Add("Seleccionar", GetType(Boolean))
        tabla.Columns.Add("Id", GetType(Long))
        tabla.Columns.Add("Codigo", GetType(String))
        tabla.Columns.Add("Descripcion", GetType(String))
        ' Adds one row per active system of the client. Seleccionar is True only when its Id is
        ' among the given ids, so calling with no ids leaves every row unselected.
        For Each f As DataRow In Perfilamiento.BuscarSistemasActivos(rutCliente).Tables(0).Rows
            tabla.Rows.Add(seleccionados.Contains(CLng(f("Id"))), f("Id"), f("Codigo"), f("Descripcion"))
        Next
        Return tabla
    End Function

    <Fact>
    Public Sub Enrolamiento_AvanzaYRetrocedeElPasoDeLaEmpresa()
        Dim empresa As New Empresa
        empresa.BuscarEmpresaPorRut(79444444, "7")
        ' System 1004 starts inactive; after AvanzarCliente it is active and the step is
        ' FINALIZADO.
        Assert.False(CBool(_bd.Tabla("SistemaGlobal").Select("Sistema_Computacional_Id = 1004")(0)("Activo")))

        empresa.AvanzarCliente(empresa.Rut, empresa.DvRut)
        Assert.Equal("FINALIZADO", Paso("79444444-7"))
        Assert.True(CBool(_bd.Tabla("SistemaGlobal").Select("Sistema_Computacional_Id = 1004")(0)("Activo")))

        ' Each move back sets its own step: certificate first, then identity card.
        empresa.RetrocederClienteCertificado(empresa.Rut, empresa.DvRut)
        Assert.Equal("CARGA_CERTIFICADO", Paso("79444444-7"))
        empresa.RetrocederClienteCedula(empresa.Rut, empresa.DvRut)
        Assert.Equal("CARGA_CEDULA", Paso("79444444-7"))
    End Sub

    <Fact>
    Public Sub Perfilar_UsuarioNuevoEnFacturaQuedaComoFuncionarioDeLaEmpresa()
        ' Rut 16987654 maps to user Id 104, the Id the table lookups below filter on.
        Dim id As Long = Perfilamiento.BuscarIdUsuarioPorRut(16987654)
        Assert.Equal(104L, id)
        Dim perfilamientoUsuario As New Perfilamiento(76111111, 16987654)
        ' Selecting type 17 links user 104 to client 1 and group 1. The user then comes third in
        ' the certificate listing, with "No" in both status columns.
        perfilamientoUsuario.Perfilar(Sistemas(76111111, 17))

        Assert.Equal(1, perfilamientoUsuario.Exito)
        Assert.Single(_bd.Tabla("ClienteUsuario").Select("ClienteId = 1 AND UsuarioId = 104"))
        Assert.Single(_bd.Tabla("UsuarioGrupo").Select("UsuarioId = 104 AND GrupoId = 1"))
        Dim funcionarios As DataTable = Perfilamiento.UsuariosEstadoCertificado(76111111, False)
        Assert.Equal(New Object() {"", "16987654", "Muñoz Vera Pedro", "No", "No"}, funcionarios.Rows(2).ItemArray)
    End Sub

    <Fact>
    Public Sub Perfilar_RutNoRegistradoNoTieneId()
        ' An unknown rut gives 0 rather than throwing.
        Assert.Equal(0, Perfilamiento.BuscarIdUsuarioPorRut(10203040))
    End Sub

    <Fact>
    Public Sub CrearPerfilamiento_UsuarioYaDelClienteEnOtroSistemaSoloEntraAlGrupo()
        ' The counts are taken first to show that user 101, already in group 1, joins group 3
        ' without any new ClienteUsuario or Funcionario row.
        Dim usuariosAntes As Integer = _bd.Tabla("ClienteUsuario").Rows.Count
        Dim funcionariosAntes As Integer = _bd.Tabla("Funcionario").Rows.Count
        Dim perfilamientoUsuario As New Perfilamiento(76111111, 12345678)
        perfilamientoUsuario.Perfilar(Sistemas(76111111, 13))

        Assert.Equal(1, perfilamientoUsuario.Exito)
        Assert.Single(_bd.Tabla("UsuarioGrupo").Select("UsuarioId = 101 AND GrupoId = 3"))
        Assert.Single(_bd.Tabla("UsuarioGrupo").Select("UsuarioId = 101 AND GrupoId = 1"))
        Assert.Equal(usuariosAntes, _bd.Tabla("ClienteUsuario").Rows.Count)
        Assert.Equal(funcionariosAntes, _bd.Tabla("Funcionario").Rows.Count)
    End Sub

    <Fact>
    Public Sub CrearPerfilamiento_FuncionarioYaVinculadoNoSeDuplica()
        Dim perfilamientoUsuario As New Perfilamiento(76111111, 12345678)
        perfilamientoUsuario.Perfilar(Sistemas(76111111, 17))

        ' Profiling the same type again leaves exactly one Funcionario row and one group 1 row for
        ' user 101.
        Assert.Single(_bd.Tabla("Funcionario").Select("Usuario_ID = 101"))
        Assert.Single(_bd.Tabla("UsuarioGrupo").Select("UsuarioId = 101 AND GrupoId = 1"))
    End Sub

    <Fact>
    Public Sub CrearPerfilamiento_TipoSinSistemasDelClienteTrasUnoPerfiladoNoEsExito()
        Dim tabla As DataTable = Sistemas(76111111, 17)
        ' Adds a selected Id 42 that is not among the client's active systems; Exito ends at 0
        ' even though type 17 is handled before it.
        tabla.Rows.Add(True, 42L, "BHE", "Tipo del que el cliente no tiene sistemas")
        Dim perfilamientoUsuario As New Perfilamiento(76111111, 12345678)
        perfilamientoUsuario.Perfilar(tabla)

        Assert.Equal(0, perfilamientoUsuario.Exito)
    End Sub

    <Fact>
    Public Sub CrearPerfilamiento_SinSistemasSeleccionadosNoCambiaNada()
        Dim gruposAntes As Integer = _bd.Tabla("UsuarioGrupo").Rows.Count
        Dim perfilamientoUsuario As New Perfilamiento(76111111, 16987654)
        ' No ids means no selected rows: Exito is still 1, but no group or client link is written.
        perfilamientoUsuario.Perfilar(Sistemas(76111111))

        Assert.Equal(1, perfilamientoUsuario.Exito)
        Assert.Equal(gruposAntes, _bd.Tabla("UsuarioGrupo").Rows.Count)
        Assert.Empty(_bd.Tabla("ClienteUsuario").Select("UsuarioId = 104"))
    End Sub

End Class
