Imports Xunit

Public Class RUTTests

    ''' <summary>
    ''' Accepted inputs include dots, hyphen or neither, a lowercase k and surrounding spaces.
    ''' </summary>
    <Theory>
    <InlineData("12.345.678-5")>
    <InlineData("12345678-5")>
    <InlineData("123456785")>
    <InlineData("1.111.111-k")>
    <InlineData(" 7654321-K ")>
    Public Sub EsRUTValido_AceptaPuntosGuionYKMinuscula(ByVal texto As String)
        Assert.True(RUT.EsRUTValido(texto))
    End Sub

    ''' <summary>
    ''' Rejected: Nothing, too short, twelve characters, a letter in the body, X as digit, a zero
    ''' body and bodies of 100000000 or more.
    ''' </summary>
    <Theory>
    <InlineData(Nothing)>
    <InlineData("1-")>
    <InlineData("123456789012")>
    <InlineData("12.3A5.678-5")>
    <InlineData("12.345.678-X")>
    <InlineData("000-0")>
    <InlineData("100000000-1")>
    <InlineData("9.999.999.999-9")>
    Public Sub EsRUTValido_RechazaCortoLargoNoNumericoYFueraDeRango(ByVal texto As String)
        Assert.False(RUT.EsRUTValido(texto))
    End Sub

    <Fact>
    Public Sub Formatea_PoneLosPuntosYElDigitoEnMayuscula()
        ' The output has thousands dots, a hyphen and an uppercase digit, with spaces trimmed.
        Assert.Equal("12.345.678-5", RUT.Formatea("123456785"))
        Assert.Equal("765.432-K", RUT.Formatea("765432-k"))
        Assert.Equal("1.111.111-1", RUT.Formatea(" 1.111.111-1 "))
    End Sub

    <Fact>
    Public Sub Formatea_DeUnRutInvalidoLanzaExcepcion()
        Assert.ThrowsAny(Of Exception)(Function() RUT.Formatea("12.345.678-X"))
    End Sub

End Class
