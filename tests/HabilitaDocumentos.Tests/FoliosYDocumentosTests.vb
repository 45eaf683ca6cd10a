Imports Xunit

''' <summary>Voiding folio ranges, rejected received documents and folio consumption, as Form1 calls Empresa and Documento.</summary>
<Collection("BD")>
Public Class FoliosYDocumentosTests
    ''' <summary>
    ''' Both fields are created before the constructor body runs, so the data is reloaded and
    ''' company 76111111 (Id 1) is loaded fresh for each fact.
    ''' </summary>
    Private ReadOnly _bd As New BaseDeDatos
    Private ReadOnly _empresa As New Empresa

    Public Sub New()
        _empresa.BuscarEmpresaPorRut(76111111, "6")
    End Sub

    ''' <summary>
    ''' Counts the Accion rows whose Accion column equals the given text, to check which actions a
    ''' call logged.
    ''' </summary>
    Private Function Acciones(ByVal accion As String) As Integer
        Return _bd.Tabla("Accion").Select("Accion = '" & accion & "'").Length
    End Function

    <Fact>
    Public Sub AnularRangoDeFolios_SinDocumentosQueLoImpidanAnulaElRango()
        ' Folios 200 to 210 hold no blocking documents, so the result has no tables. One
        ' FolioAnulado row and one ANULAR_RANGO_DE_FOLIO action are recorded, with no confirmation
        ' action.
        Dim ds As DataSet = _empresa.AnularRangoDeFolios(1, 200, 210)

        Assert.Equal(0, ds.Tables.Count)
        Assert.Equal(1, _bd.Tabla("FolioAnulado").Select("EmpresaId = 1 AND TipoDocumentoId = 1 AND FolioInicial = 200 AND FolioFinal = 210").Length)
        Assert.Equal(1, Acciones(Accion.ANULAR_RANGO_DE_FOLIO))
        Assert.Equal(0, Acciones(Accion.CONFIRMACION_ELIMINACION_DOCUMENTOS_RECHAZADO_BORRADOR))
    End Sub

    <Fact>
    Public Sub AnularRangoDeFolios_ConBorradorYRechazadoLosListaYTrasEliminarlosAnula()
        ' Folios 100 to 105 contain a draft at 101 and a rejected document at 102. They come back
        ' in table 0, nothing is voided and a confirmation action is logged.
        Dim ds As DataSet = _empresa.AnularRangoDeFolios(1, 100, 105)

        Assert.Equal(New Object() {"BORRADOR", "RECHAZADO"}, ds.Tables(0).Rows.Cast(Of DataRow)().Select(Function(f) f("descripcion")).ToArray())
        Assert.Equal(New Object() {101L, 102L}, ds.Tables(0).Rows.Cast(Of DataRow)().Select(Function(f) f("folioDocumento")).ToArray())
        Assert.Equal(0, _bd.Tabla("FolioAnulado").Rows.Count)
        Assert.Equal(1, Acciones(Accion.CONFIRMACION_ELIMINACION_DOCUMENTOS_RECHAZADO_BORRADOR))

        ' The same DataSet is passed back to delete those documents. The retry then voids the
        ' range, and type 1 keeps folios 100 and 103.
        _empresa.EliminarDocumentos(ds)
        Assert.Equal(0, _empresa.AnularRangoDeFolios(1, 100, 105).Tables.Count)
        Assert.Equal(New Object() {100L, 103L}, _bd.Tabla("DTE").Select("TipoDocumentoId = 1", "Folio").Select(Function(f) f("Folio")).ToArray())
        Assert.Equal(1, _bd.Tabla("FolioAnulado").Rows.Count)
    End Sub

    <Fact>
    Public Sub DocumentosRechazados_SeBuscanPorFechasOPorTipoYFoliosYPasanARecepcionado()
        Dim documento As New Documento(_empresa.Id)
        ' Left unassigned, so it holds the default Date; passed as text when searching by type and
        ' folios instead of by dates.
        Dim sinFecha As Date
        Dim porFechas As DataSet = documento.BuscarDocumentosRecibidos(CStr(New Date(2026, 11, 1)), CStr(New Date(2026, 11, 30)), 0, 0, 0)
        ' The three numeric arguments, all 0 in the date search, here narrow the result to the
        ' single folio 300.
        Dim porFolios As DataSet = documento.BuscarDocumentosRecibidos(CStr(sinFecha), CStr(sinFecha), 6, 1, 1000)

        Assert.Equal(New Object() {5001L, 5002L}, porFechas.Tables(0).Rows.Cast(Of DataRow)().Select(Function(f) f("Folio")).ToArray())
        Assert.Equal("Factura Electrónica", porFechas.Tables(0).Rows(0)("Tipo_Documento"))
        Assert.Equal(300L, porFolios.Tables(0).Rows.Cast(Of DataRow)().Single()("Folio"))

        Dim seleccionados As New DataTable
        seleccionados.Columns.Add("Id", GetType(Long))
        ' The selection table needs only an Id column. Id 1 is folio 5001, which becomes
        ' Recepcionado, drops out of the rejected search and logs one action.
        seleccionados.Rows.Add(1L)
        documento.DocumentosRecibidosCambiarEstado(seleccionados)

        Dim despues As DataSet = documento.BuscarDocumentosRecibidos(CStr(New Date(2026, 11, 1)), CStr(New Date(2026, 11, 30)), 0, 0, 0)
        Assert.Equal(5002L, despues.Tables(0).Rows.Cast(Of DataRow)().Single()("Folio"))
        Assert.Equal(CInt(Documento.EstadosDeDocumentosRecibidos.Recepcionado), _bd.Tabla("DocumentoRecibido").Select("Id = 1")(0)("EstadoId"))
        Assert.Equal(1, Acciones(Accion.CAMBIA_ESTADO_DOCUMENTO_RECIBIDO_RECHAZADO_A_RECEPCIONADO))
    End Sub

    <Fact>
    Public Sub ConsumoFolios_GeneraUnRegistroPorDiaYConsultaSoloPendientes()
        Dim desde As Date = Date.Today.AddDays(-2)
        _empresa.InsertarConsumoFolios(_empresa.Id, CStr(desde), CStr(Date.Today))
        ' The same range is inserted twice, yet the pending query returns each of the three days
        ' only once, so the repeat adds no duplicate day.
        _empresa.InsertarConsumoFolios(_empresa.Id, CStr(desde), CStr(Date.Today))

        Dim todos As DataSet = _empresa.BuscarConsumosFolios(_empresa.Id, CStr(New Date(2026, 12, 1)), CStr(Date.Today), 0)
        Dim pendientes As DataSet = _empresa.BuscarConsumosFolios(_empresa.Id, CStr(desde), CStr(Date.Today), 1)
        Assert.Equal(4, todos.Tables(0).Rows.Count)
        Assert.Equal(New Object() {desde, desde.AddDays(1), Date.Today}, pendientes.Tables(0).Rows.Cast(Of DataRow)().Select(Function(f) f("FechaConsumo")).ToArray())
        Assert.All(pendientes.Tables(0).Rows.Cast(Of DataRow)(), Sub(f) Assert.Equal("PENDIENTE", f("Estado")))

        ' A hasta date after today is rejected with the range message.
        Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Sub() _empresa.InsertarConsumoFolios(_empresa.Id, CStr(desde), CStr(Date.Today.AddDays(1))))
        Assert.StartsWith("La fecha hasta no está en el rango de fecha válido.", ex.Message)
    End Sub

End Class
