Imports Xunit

''' <summary>Special profiles, as Form1's Buscar and Crear call Perfilamiento.</summary>
<Collection("BD")>
Public Class PerfilEspecialTests
    Private ReadOnly _bd As New BaseDeDatos

    ''' <summary>
    ''' Returns the Codigo of each of client 76111111's accounting subjects not yet in a group for
    ''' the given type, series and profile name.
    ''' </summary>
    Private Shared Function Codigos(ByVal tipo As Integer, ByVal serie As Integer, ByVal perfil As String) As String()
        Return Perfilamiento.BuscarSujetosContablesSinGrupoPerfil(76111111, tipo, serie, perfil).Tables(0).Rows.Cast(Of DataRow)().Select(Function(f) CStr(f("Codigo"))).ToArray()
    End Function

    <Fact>
    Public Sub CrearPerfilEspecial_QuitaDeLaBusquedaLosSujetosDelPerfil()
        Assert.Equal(New String() {"76111111-6", "76123456-0", "76234567-6"}, Codigos(13, 501, "SUPERVISORES"))

        Dim perfilamiento As New Perfilamiento(76111111)
        ' The codes are joined with "||". The group is created first, then the profile; each call
        ' returns 1.
        Assert.Equal(1, perfilamiento.CrearGrupoDeUsuarioPerfilEspecial(76111111, "76111111-6||76234567-6", 13, 501, "SUPERVISORES"))
        Assert.Equal(1, perfilamiento.creaPerfilEspecial(76111111, "76111111-6||76234567-6", 13, 501, "SUPERVISORES"))

        Assert.Equal(New String() {"76123456-0"}, Codigos(13, 501, "SUPERVISORES"))
        ' A different profile name with the same type and series still sees all three codes.
        Assert.Equal(3, Codigos(13, 501, "DIGITADORES").Length)
        Assert.Equal("76111111-6||76234567-6", _bd.Tabla("PerfilEspecial").Rows(0)("Codigos"))
    End Sub

    <Fact>
    Public Sub CrearPerfilEspecialCirrus_CreaElPerfilSinCodigos()
        Dim perfilamiento As New Perfilamiento(76111111)
        perfilamiento.CrearGrupoDeUsuarioPerfilEspecial(76111111, "76123456-0", 36, 502, "REVISORES")
        ' The Cirrus call stores a null Codigos column, yet the search still drops the code given
        ' to the group, leaving only 76111111-6.
        Assert.Equal(1, perfilamiento.creaPerfilEspecialCirrus(76111111, 36, 502, "REVISORES"))

        Assert.Equal(New String() {"76111111-6"}, Codigos(36, 502, "REVISORES"))
        Assert.Equal(DBNull.Value, _bd.Tabla("PerfilEspecial").Rows(0)("Codigos"))
    End Sub

End Class
