' Holds one company's profile, enabled electronic document types and authorization resolutions,
' and moves them between callers and the database through DALEmpresa. BuscarEmpresaPorRut fills
' the identity fields, first from the company lookup and then from the client lookup. Most later
' calls read Id from that state, so that search runs first.
' ObtenerTiposDeDocumentosUsadosPorEmpresa and ObtenerResoluciones load the flags and resolutions
' that ActualizarTiposDeDocumentosUsadosPorEmpresa and ActualizarInfoEmpresa write back after
' edits. Dates sent by ActualizarInfoEmpresa and InsertarConsumoFolios are first checked against a
' range fixed when the object is built.
Imports System.Data.SqlClient

Public Class Empresa
    Private _id As Long
    Private _rut As Integer
    Private _dvRut As Char
    Private _razonSocial As String

    Private _usaNuevaInterfaz As Boolean
    Private _usaImpuestosAdicionales As Int16

    Private _EmailOrigenEnvioClientes As String
    Private _EmailOrigenEnvioProveedores As String

    Private _tiposDeDocumentosUsados As DataSet

    ''' <summary>
    ''' Both resolution objects are created in the constructor. ObtenerResoluciones and
    ''' ActualizarInfoEmpresa set and read their members directly, so assigning Nothing through the
    ''' setters would break them.
    ''' </summary>
    Private _resolucionDTE As Resolucion
    Private _resolucionBoleta As Resolucion

    ''' <summary>
    ''' Each flag is 0 or 1 after ObtenerTiposDeDocumentosUsadosPorEmpresa. The setters accept any
    ''' Int16, but ActualizarInfoEmpresa treats a boleta flag as on only when it equals 1.
    ''' </summary>
    Private _usaFacturaElectronica As Int16
    Private _usaFacturaExentaElectronica As Int16
    Private _usaNotaDeDebitoElectronica As Int16
    Private _usaNotaDeCreditoElectronica As Int16
    Private _usaBoletaElectronica As Int16
    Private _usaBoletaExentaElectronica As Int16
    Private _usaGuiaDeDespachoElectronica As Int16
    Private _usaFacturaDeCompraElectronica As Int16
    Private _usaDocumentosDeExportacion As Int16

    ''' <summary>
    ''' _tieneResolucionesDTE is set only by ObtenerResoluciones. _tieneResolucionesBoletas can also
    ''' be set through TieneResolucionesBoleta, and it decides whether boleta dates are validated.
    ''' </summary>
    Private _tieneResolucionesDTE As Boolean
    Private _tieneResolucionesBoletas As Boolean

    'Esta propiedad se usa para indicar si la empresa ya existe o si es nueva
    'Indica 'True' si la "empresa" que se esta buccando es solo un cliente y
    'no reconocido como tal.
    Private _soloPerfilamiento As Boolean

    'Esto se usa para validar las fechas de resoluciones, que no sean mayores
    'a las fechas actuales
    Private _fechaMinima As Date
    ''' <summary>
    ''' _fechaMaxima is Date.Today at construction, which is midnight of that day. An instance kept
    ''' alive past midnight still rejects dates of the new day.
    ''' </summary>
    Private _fechaMaxima As Date

    Public Sub New()
        _resolucionDTE = New Resolucion
        _resolucionBoleta = New Resolucion
        _fechaMinima = New Date(1900, 1, 1)
        _fechaMaxima = Date.Today
    End Sub

    Public ReadOnly Property Id() As Long
        Get
            Return _id
        End Get
    End Property

    Public ReadOnly Property Rut() As Integer
        Get
            Return _rut
        End Get
    End Property

    Public ReadOnly Property DvRut() As Char
        Get
            Return _dvRut
        End Get
    End Property

    Public ReadOnly Property RazonSocial() As String
        Get
            Return _razonSocial
        End Get
    End Property

    Public Property UsaNuevaInterfaz() As Boolean
        Get
            Return _usaNuevaInterfaz
        End Get
        Set(ByVal value As Boolean)
            _usaNuevaInterfaz = value
        End Set
    End Property

    Public Property UsaImpuestosAdicionales() As Int16
        Get
            Return _usaImpuestosAdicionales
        End Get
        Set(ByVal value As Int16)
            _usaImpuestosAdicionales = value
        End Set
    End Property

    Public Property EmailOrigenEnvioClientes() As String
        Get
            Return _EmailOrigenEnvioClientes
        End Get
        Set(ByVal value As String)
            _EmailOrigenEnvioClientes = value
        End Set
    End Property

    Public Property EmailOrigenEnvioProveedores() As String
        Get
            Return _EmailOrigenEnvioProveedores
        End Get
        Set(ByVal value As String)
            _EmailOrigenEnvioProveedores = value
        End Set
    End Property

    Public Property ResolucionDTE() As Resolucion
        Get
            Return _resolucionDTE
        End Get
        Set(ByVal value As Resolucion)
            _resolucionDTE = value
        End Set
    End Property

    Public Property ResolucionBoleta() As Resolucion
        Get
            Return _resolucionBoleta
        End Get
        Set(ByVal value As Resolucion)
            _resolucionBoleta = value
        End Set
    End Property

    Public Property UsaFacturaElectronica() As Int16
        Get
            Return _usaFacturaElectronica
        End Get
        Set(ByVal value As Int16)
            _usaFacturaElectronica = value
        End Set
    End Property

    Public Property UsaFacturaExentaElectronica() As Int16
        Get
            Return _usaFacturaExentaElectronica
        End Get
        Set(ByVal value As Int16)
            _usaFacturaExentaElectronica = value
        End Set
    End Property

    Public Property UsaNotaDeDebitoElectronica() As Int16
        Get
            Return _usaNotaDeDebitoElectronica
        End Get
        Set(ByVal value As Int16)
            _usaNotaDeDebitoElectronica = value
        End Set
    End Property

    Public Property UsaNotaDeCreditoElectronica() As Int16
        Get
            Return _usaNotaDeCreditoElectronica
        End Get
        Set(ByVal value As Int16)
            _usaNotaDeCreditoElectronica = value
        End Set
    End Property

    Public Property UsaBoletaElectronica() As Int16
        Get
            Return _usaBoletaElectronica
        End Get
        Set(ByVal value As Int16)
            _usaBoletaElectronica = value
        End Set
    End Property

    Public Property UsaBoletaExentaElectronica() As Int16
        Get
            Return _usaBoletaExentaElectronica
        End Get
        Set(ByVal value As Int16)
            _usaBoletaExentaElectronica = value
        End Set
    End Property

    Public Property UsaGuiaDeDespachoElectronica() As Int16
        Get
            Return _usaGuiaDeDespachoElectronica
        End Get
        Set(ByVal value As Int16)
            _usaGuiaDeDespachoElectronica = value
        End Set
    End Property
    Public Property UsaFacturaDeCompraElectronica() As Int16
        Get
            Return _usaFacturaDeCompraElectronica
        End Get
        Set(ByVal value As Int16)
            _usaFacturaDeCompraElectronica = value
        End Set
    End Property
    Public Property UsaDocumentosDeExportacion() As Int16
        Get
            Return _usaDocumentosDeExportacion
        End Get
        Set(ByVal value As Int16)
            _usaDocumentosDeExportacion = value
        End Set
    End Property

    ''' <summary>
    ''' Assigned only by ObtenerTiposDeDocumentosUsadosPorEmpresa, so it is Nothing until that
    ''' method runs.
    ''' </summary>
    Public ReadOnly Property TiposDeDocumentosUsados() As DataSet
        Get
            Return _tiposDeDocumentosUsados
        End Get
    End Property

    Public ReadOnly Property TieneResolucionesDTE() As Boolean
        Get
            Return _tieneResolucionesDTE
        End Get
    End Property

    Public Property TieneResolucionesBoleta() As Boolean
        Get
            Return _tieneResolucionesBoletas
        End Get
        Set(ByVal value As Boolean)
            _tieneResolucionesBoletas = value
        End Set
    End Property

    Public Property SoloPerfilamiento() As Boolean
        Get
            Return _soloPerfilamiento
        End Get
        Set(ByVal value As Boolean)
            _soloPerfilamiento = value
        End Set
    End Property


    ''' <summary>
    ''' There are three outcomes. A company row fills the fields from its columns and sets
    ''' SoloPerfilamiento to False. Otherwise a client row fills identity and name, gives the other
    ''' fields defaults and sets SoloPerfilamiento to True. With neither, every field is reset and
    ''' Id becomes 0. Only the first row of the first table is read. The two lookups name the
    ''' check-digit column differently, Dv and Dv_Rut. A DBNull in a company column such as an email
    ''' makes its String assignment throw.
    ''' </summary>
    Public Sub BuscarEmpresaPorRut(ByVal rut As Integer, ByVal dv As String)
        Dim dsEmpresa As DataSet
        dsEmpresa = DALEmpresa.BuscarEmpresaPorRut(rut, dv)

        If (dsEmpresa.Tables(0).Rows.Count() > 0) Then
            _id = dsEmpresa.Tables(0).Rows(0)("Id")
            _rut = CInt(dsEmpresa.Tables(0).Rows(0)("Rut"))
            _dvRut = dsEmpresa.Tables(0).Rows(0)("Dv")
            _razonSocial = dsEmpresa.Tables(0).Rows(0)("RazonSocial")
            _usaNuevaInterfaz = dsEmpresa.Tables(0).Rows(0)("Menu_Sistema_Nuevo")
            _usaImpuestosAdicionales = dsEmpresa.Tables(0).Rows(0)("InfoDocImpuestosEspecificos")
            _EmailOrigenEnvioClientes = dsEmpresa.Tables(0).Rows(0)("EmailOrigenEnvioClientes")
            _EmailOrigenEnvioProveedores = dsEmpresa.Tables(0).Rows(0)("EmailOrigenEnvioProveedores")
            SoloPerfilamiento = False
        Else
            dsEmpresa = DALEmpresa.BuscarClientePorRut(rut, dv)
            If (dsEmpresa.Tables(0).Rows.Count() > 0) Then
                _id = dsEmpresa.Tables(0).Rows(0)("Id")
                _rut = CInt(dsEmpresa.Tables(0).Rows(0)("Rut"))
                _dvRut = dsEmpresa.Tables(0).Rows(0)("Dv_Rut")
                ' When Razon_Social is DBNull, the name is Apellido_Paterno, Apellido_Materno and
                ' Nombres joined by single spaces, with each DBNull part taken as empty. For
                ' example, paterno "X", materno null and nombres "Y" give "X  Y" with two spaces.
                ' IIf evaluates all of its arguments, so every column is read whichever branch
                ' wins.
                Dim razonSocial As String = IIf(dsEmpresa.Tables(0).Rows(0)("Razon_Social") Is DBNull.Value, _
                IIf(dsEmpresa.Tables(0).Rows(0)("Apellido_Paterno") Is DBNull.Value, "", dsEmpresa.Tables(0).Rows(0)("Apellido_Paterno")) + " " + _
                IIf(dsEmpresa.Tables(0).Rows(0)("Apellido_Materno") Is DBNull.Value, "", dsEmpresa.Tables(0).Rows(0)("Apellido_Materno")) + " " + _
                IIf(dsEmpresa.Tables(0).Rows(0)("Nombres") Is DBNull.Value, "", dsEmpresa.Tables(0).Rows(0)("Nombres")), dsEmpresa.Tables(0).Rows(0)("Razon_Social"))
                _razonSocial = razonSocial
                _usaNuevaInterfaz = False
                _usaImpuestosAdicionales = 0
                _EmailOrigenEnvioClientes = ""
                _EmailOrigenEnvioProveedores = ""
                SoloPerfilamiento = True
            Else
                ' Resetting every field stops values from an earlier search on the same instance
                ' from surviving a lookup that finds nothing. Callers can test for Id = 0.
                _id = 0
                _rut = 0
                _dvRut = Nothing
                _razonSocial = ""
                _usaNuevaInterfaz = False
                _usaImpuestosAdicionales = 0
                _EmailOrigenEnvioClientes = ""
                _EmailOrigenEnvioProveedores = ""
                SoloPerfilamiento = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' All nine flags are cleared first. A flag then becomes 1 only for a row whose CodigoSII
    ''' matches its code and whose Estado is 1. Rows with other codes or states change nothing, and
    ''' duplicate rows just set the same flag again. For rows (33, 1) and (34, 0), only
    ''' UsaFacturaElectronica ends as 1. The idEmpresa argument selects the rows, not Id.
    ''' </summary>
    Public Sub ObtenerTiposDeDocumentosUsadosPorEmpresa(ByVal idEmpresa As Long)

        Dim dsTipos As DataSet

        dsTipos = DALEmpresa.ObtenerTiposDeDocumentosUsadosPorEmpresa(idEmpresa)
        ' The DataSet is stored as returned, so TiposDeDocumentosUsados shows every row, including
        ' rows the loop below ignores.
        _tiposDeDocumentosUsados = dsTipos

        _usaFacturaElectronica = 0
        _usaFacturaExentaElectronica = 0
        _usaFacturaDeCompraElectronica = 0
        _usaGuiaDeDespachoElectronica = 0
        _usaNotaDeDebitoElectronica = 0
        _usaNotaDeCreditoElectronica = 0
        _usaBoletaElectronica = 0
        _usaBoletaExentaElectronica = 0
        _usaDocumentosDeExportacion = 0

        For Each dr As DataRow In dsTipos.Tables(0).Rows
            If dr("CodigoSII") = "33" AndAlso dr("Estado") = 1 Then
                _usaFacturaElectronica = 1
            ElseIf dr("CodigoSII") = "34" AndAlso dr("Estado") = 1 Then
                _usaFacturaExentaElectronica = 1
            ElseIf dr("CodigoSII") = "46" AndAlso dr("Estado") = 1 Then
                _usaFacturaDeCompraElectronica = 1
            ElseIf dr("CodigoSII") = "52" AndAlso dr("Estado") = 1 Then
                _usaGuiaDeDespachoElectronica = 1
            ElseIf dr("CodigoSII") = "56" AndAlso dr("Estado") = 1 Then
                _usaNotaDeDebitoElectronica = 1
            ElseIf dr("CodigoSII") = "61" AndAlso dr("Estado") = 1 Then
                _usaNotaDeCreditoElectronica = 1
            ElseIf dr("CodigoSII") = "39" AndAlso dr("Estado") = 1 Then
                _usaBoletaElectronica = 1
            ElseIf dr("CodigoSII") = "41" AndAlso dr("Estado") = 1 Then
                _usaBoletaExentaElectronica = 1
            ElseIf dr("CodigoSII") = "110" AndAlso dr("Estado") = 1 Then
                _usaDocumentosDeExportacion = 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sends the current flag values, whether loaded or changed through the setters, for the
    ''' company in Id. The arguments are positional, so their order here must match the DAL
    ''' signature.
    ''' </summary>
    Public Sub ActualizarTiposDeDocumentosUsadosPorEmpresa()

        DALEmpresa.ActualizarTiposDeDocumentosUsadosPorEmpresa( _
                                    Id, _
                                    UsaFacturaElectronica, _
                                    Me.UsaFacturaExentaElectronica, _
                                    Me.UsaNotaDeDebitoElectronica, _
                                    Me.UsaNotaDeCreditoElectronica, _
                                    Me.UsaGuiaDeDespachoElectronica, _
                                    _usaFacturaDeCompraElectronica, _
                                    _usaBoletaElectronica, _
                                    _usaBoletaExentaElectronica, _
                                    _usaDocumentosDeExportacion)
    End Sub

    ''' <summary>
    ''' Every check runs before the single DAL write, so a bad date throws and nothing is saved. DTE
    ''' dates are always checked. Boleta dates are checked only when boleta resolutions are flagged
    ''' and either boleta flag is 1. An unset Date is Nothing, which is 1 January 0001 and falls
    ''' below the 1900 minimum. So a DTE resolution whose dates were never loaded or set makes this
    ''' throw.
    ''' </summary>
    Public Sub ActualizarInfoEmpresa()

        'verificar las fechas de las resoluciones
        If (Me.ValidarFecha(Me.ResolucionDTE.FechaAutorizacion) = False) Then
            ' The message shows both bounds as formatted by the current culture.
            Throw New Exception("La fecha de autorización no está en el rango de fecha válido. El rango de fecha es entre " & _fechaMinima & " y " & _fechaMaxima)
        End If

        If (Me.ValidarFecha(Me.ResolucionDTE.FechaResolucion) = False) Then
            Throw New Exception("La fecha de resolución no está en el rango de fecha válido. El rango de fecha es entre " & _fechaMinima & " y " & _fechaMaxima)
        End If

        If (_tieneResolucionesBoletas = True) Then
            If (Me.UsaBoletaElectronica = 1 Or Me.UsaBoletaExentaElectronica = 1) And Me.ValidarFecha(Me.ResolucionBoleta.FechaAutorizacion) = False Then
                Throw New Exception("La fecha de autorización no está en el rango de fecha válido. El rango de fecha es entre " & _fechaMinima & " y " & _fechaMaxima)
            End If

            If (Me.UsaBoletaElectronica = 1 Or Me.UsaBoletaExentaElectronica = 1) And Me.ValidarFecha(Me.ResolucionBoleta.FechaResolucion) = False Then
                Throw New Exception("La fecha de resolución no está en el rango de fecha válido. El rango de fecha es entre " & _fechaMinima & " y " & _fechaMaxima)
            End If
        End If

        ' Boleta resolution values are sent even when _tieneResolucionesBoletas is False,
        ' alongside that flag.
        DALEmpresa.ActualizarInfoEmpresa(Id, UsaImpuestosAdicionales, EmailOrigenEnvioClientes, EmailOrigenEnvioProveedores, _
                          Me.ResolucionDTE.NumeroResolucion, Me.ResolucionDTE.FechaResolucion, _
                          Me.ResolucionDTE.FechaAutorizacion, _tieneResolucionesBoletas, _
                          _resolucionBoleta.NumeroResolucion, Me.ResolucionBoleta.FechaResolucion, _
                          _resolucionBoleta.FechaAutorizacion)
    End Sub

    Public Sub ActualizarNuevaInterfaz()
        DALEmpresa.ActualizarNuevaInterfaz(Id, UsaNuevaInterfaz)
    End Sub

    ''' <summary>
    ''' Assigning to the function name sets the return value, which is the DataSet from DALEmpresa
    ''' unchanged.
    ''' </summary>
    Public Function AnularRangoDeFolios(ByVal idTipoDeDocumento As Long, ByVal folioInicial As Long, ByVal folioFinal As Long) As DataSet

        AnularRangoDeFolios = DALEmpresa.AnularRangoDeFolios(Id, idTipoDeDocumento, folioInicial, folioFinal)

    End Function

    ''' <summary>
    ''' Makes one DAL call per row of the first table, reading column id. If a call throws, the loop
    ''' stops and the calls for earlier rows have already been made. No return value is assigned, so
    ''' it returns Nothing.
    ''' </summary>
    Public Function EliminarDocumentos(ByVal dsDocumentos As DataSet)
        For Each dr As DataRow In dsDocumentos.Tables(0).Rows
            DALEmpresa.EliminarDTE(Id, dr("id"))
        Next
    End Function

    ''' <summary>
    ''' TipoResolucionId 1 is the DTE resolution, and any other value is taken as boleta. With
    ''' several rows of one type, the last row wins. The Tiene flags are cleared first, then set to
    ''' True for each type that has a row.
    ''' </summary>
    Public Sub ObtenerResoluciones()
        Dim dsResoluciones As DataSet

        dsResoluciones = DALEmpresa.ObtenerResoluciones(Id, True)
        ' Only the boleta dates are cleared. If no matching row arrives, DTE values and boleta
        ' NumeroResolucion keep what they held before, while the boleta dates become 1 January
        ' 0001.
        _resolucionBoleta.FechaAutorizacion = Nothing
        _resolucionBoleta.FechaResolucion = Nothing
        _tieneResolucionesDTE = False
        _tieneResolucionesBoletas = False

        For Each dr As DataRow In dsResoluciones.Tables(0).Rows
            If dr("TipoResolucionId") = 1 Then
                _tieneResolucionesDTE = True
                _resolucionDTE.NumeroResolucion = CInt(dr("NumeroResolucion"))
                _resolucionDTE.FechaResolucion = CDate(dr("FechaResolucion"))
                _resolucionDTE.FechaAutorizacion = CDate(dr("FechaAutorizacion"))
            Else
                _tieneResolucionesBoletas = True
                _resolucionBoleta.NumeroResolucion = CInt(dr("NumeroResolucion"))
                _resolucionBoleta.FechaResolucion = CDate(dr("FechaResolucion"))
                _resolucionBoleta.FechaAutorizacion = CDate(dr("FechaAutorizacion"))
            End If
        Next
    End Sub

    Public Sub AgregarFormatoLogo()
        DALEmpresa.AgregarFormatoDeLogo(Id)
    End Sub

    ''' <summary>
    ''' rut and dv are ByRef but never changed. The DAL first gets a hyphenated text form to finish
    ''' enrolment, for example rut 1234567 and dv "K" give "1234567-K". It then gets the bare number
    ''' to enable invoices.
    ''' </summary>
    Public Sub AvanzarCliente(ByRef rut As Int32, ByRef dv As String)
        Dim rutConGuion As String
        rutConGuion = rut.ToString().Trim() + "-" + dv

        DALEmpresa.FinalizaEnrolamiento(rutConGuion)
        DALEmpresa.HabilitaFacturaElectronica(rut)
    End Sub

    ''' <summary>
    ''' Builds the same hyphenated form as AvanzarCliente. dv is appended as given, with no case
    ''' change or check.
    ''' </summary>
    Public Sub RetrocederClienteCertificado(ByRef rut As Int32, ByRef dv As String)
        Dim rutConGuion As String
        rutConGuion = rut.ToString().Trim() + "-" + dv

        DALEmpresa.RetrocedeParaCertificado(rutConGuion)
    End Sub

    ''' <summary>
    ''' Uses the same hyphenated form as RetrocederClienteCertificado, sent to a different DAL call.
    ''' </summary>
    Public Sub RetrocederClienteCedula(ByRef rut As Int32, ByRef dv As String)
        Dim rutConGuion As String
        rutConGuion = rut.ToString().Trim() + "-" + dv

        DALEmpresa.RetrocedeParaCedula(rutConGuion)
    End Sub

    ''' <summary>
    ''' Each string is converted with CDate only for the range check, and the original strings go to
    ''' the DAL. Text that CDate cannot read throws an InvalidCastException instead of the range
    ''' message. idEmpresa is used instead of Id, so no earlier company search is needed.
    ''' </summary>
    Public Sub InsertarConsumoFolios(ByVal idEmpresa As Integer, ByVal fechaDesde As String, ByVal fechaHasta As String)

        If (Me.ValidarFecha(CDate(fechaDesde)) = False) Then
            Throw New Exception("La fecha desde no está en el rango de fecha válido. El rango de fecha es entre " & _fechaMinima & " y " & _fechaMaxima)
        End If

        If (Me.ValidarFecha(CDate(fechaHasta)) = False) Then
            Throw New Exception("La fecha hasta no está en el rango de fecha válido. El rango de fecha es entre " & _fechaMinima & " y " & _fechaMaxima)
        End If

        DALEmpresa.InsertarConsumoFolios(idEmpresa, fechaDesde, fechaHasta)

    End Sub

    ''' <summary>
    ''' As in the received-documents search, a time-only "0:00:00" becomes 1 January 1900, the same
    ''' date as _fechaMinima. SoloSinProcesar is passed through untouched.
    ''' </summary>
    Public Function BuscarConsumosFolios(ByVal idEmpresa As Integer, ByVal fechaInicial As String, ByVal fechaFinal As String, ByVal SoloSinProcesar As Integer) As DataSet
        If (fechaInicial = "0:00:00") Then
            fechaInicial = New Date(1900, 1, 1)
        End If
        If (fechaFinal = "0:00:00") Then
            fechaFinal = New Date(1900, 1, 1)
        End If
        Dim dsBusqueda As DataSet
        dsBusqueda = DALEmpresa.BuscarConsumosFolios(idEmpresa, CDate(fechaInicial), CDate(fechaFinal), SoloSinProcesar)
        Return dsBusqueda
    End Function

    ''' <summary>
    ''' Returns the Resultado column of the first row, or an empty string when no row comes back.
    ''' The declared return type is Object.
    ''' </summary>
    Public Function ActualizarFormatoABoleta(ByVal rutEmpresa As Integer)
        Dim ds As DataSet
        ds = DALEmpresa.ActualizarFormatoABoleta(rutEmpresa)
        If (ds.Tables(0).Rows.Count > 0) Then
            Return ds.Tables(0).Rows(0).Item("Resultado")
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Both bounds are inclusive. _fechaMaxima is midnight, so a date of today with a time part
    ''' such as 10:00 is later than the maximum and fails, while today at 00:00 passes.
    ''' </summary>
    Private Function ValidarFecha(ByVal dtFecha As Date) As Boolean
        If (dtFecha < _fechaMinima Or dtFecha > _fechaMaxima) Then
            Return False
        End If
        Return True
    End Function

End Class
