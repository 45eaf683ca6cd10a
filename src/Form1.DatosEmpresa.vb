' Moves a company's settings between the form's controls and its Empresa object. The load methods
' fill checkboxes, resolution boxes, the email label and the document grid and combos from Empresa
' data. The save methods write checkbox states back as 1 (checked) or -1 (unchecked) and then call
' the object's Actualizar methods. SeleccionarResoluciones and SeleccionarResolucionesBoletas
' return False after showing a message box for empty or non-numeric input. Bad dates are
' different: ValidarFecha throws, so callers must also catch exceptions. Limpiar chains the
' Limpiar helpers to reset the tabs between companies.
Imports System.Windows.Forms
Imports System.Data
Imports System.Data.SqlClient
Imports System.Configuration
Imports System.Security.Cryptography

Imports HabilitaDocumentos.informacion
Imports System.Globalization
Imports HabilitaDocumentos.formularios

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the grid's table from the first table of the dataset, which must have the columns
    ''' Id, Folio, Tipo_Documento, Periodo, Año, Glosa, RazonSocialEmisor, Neto, Iva, Exento and
    ''' Total. Each source row becomes one grid row with Seleccionar cleared. Every column except
    ''' Seleccionar and Id is read-only, so the checkbox is the only thing a user is meant to
    ''' change.
    ''' </summary>
    Private Sub LlenarGrillaDocumentos(ByVal documentos As DataSet)
        Dim tableDocumentos As New DataTable

        ' The default of False means a row added any other way also starts unselected.
        Dim columnSeleccionar As New DataColumn("Seleccionar", GetType(System.Boolean))
        columnSeleccionar.DefaultValue = False
        tableDocumentos.Columns.Add(columnSeleccionar)

        ' Id carries the source key so that rows ticked in the grid can be matched back to their
        ' records.
        Dim columnId As New DataColumn("Id", GetType(System.Int64))
        tableDocumentos.Columns.Add(columnId)

        Dim columnFolio As New DataColumn("Folio", GetType(System.Int64))
        columnFolio.ReadOnly = True
        tableDocumentos.Columns.Add(columnFolio)

        Dim columnTipoDocumento As New DataColumn("Tipo Documento", GetType(System.String))
        columnTipoDocumento.ReadOnly = True
        tableDocumentos.Columns.Add(columnTipoDocumento)

        Dim columnPeriodo As New DataColumn("Periodo", GetType(System.String))
        columnPeriodo.ReadOnly = True
        tableDocumentos.Columns.Add(columnPeriodo)

        Dim columnGlosa As New DataColumn("Glosa", GetType(System.String))
        columnGlosa.ReadOnly = True
        tableDocumentos.Columns.Add(columnGlosa)

        Dim columnRsEmisor As New DataColumn("Razon Social Emisor", GetType(System.String))
        columnRsEmisor.ReadOnly = True
        tableDocumentos.Columns.Add(columnRsEmisor)

        ' Amounts are typed as strings so that a DBNull source value can become an empty cell
        ' rather than a number.
        Dim columnNeto As New DataColumn("Neto", GetType(System.String))
        columnNeto.ReadOnly = True
        tableDocumentos.Columns.Add(columnNeto)

        Dim columnIva As New DataColumn("IVA", GetType(System.String))
        columnIva.ReadOnly = True
        tableDocumentos.Columns.Add(columnIva)

        Dim columnExento As New DataColumn("Exento", GetType(System.String))
        columnExento.ReadOnly = True
        tableDocumentos.Columns.Add(columnExento)

        Dim columnTotal As New DataColumn("Total", GetType(System.String))
        columnTotal.ReadOnly = True
        tableDocumentos.Columns.Add(columnTotal)

        ' Ocultar Mapeo de Column PK
        tableDocumentos.Columns("Id").ColumnMapping = MappingType.Hidden

        For Each row As DataRow In documentos.Tables(0).Rows
            Dim fila As DataRow
            fila = tableDocumentos.NewRow()

            fila("Seleccionar") = False
            fila("Id") = row("Id")
            fila("Folio") = row("Folio")
            fila("Tipo Documento") = row("Tipo_Documento")
            ' Period and year are joined with a slash, for example a period of 3 with a year
            ' present gives 3, a slash and the year. With no year it gives just 3, and with no
            ' period but a year the text starts with the slash.
            fila("Periodo") = IIf(row("Periodo") Is System.DBNull.Value, "", row("Periodo")) & IIf(row("Año") Is System.DBNull.Value, "", "/" & row("Año"))
            fila("Glosa") = IIf(row("Glosa") Is System.DBNull.Value, "", row("Glosa"))
            fila("Razon Social Emisor") = IIf(row("RazonSocialEmisor") Is System.DBNull.Value, "", row("RazonSocialEmisor"))
            fila("Neto") = IIf(row("Neto") Is System.DBNull.Value, "", row("Neto"))
            fila("IVA") = IIf(row("Iva") Is System.DBNull.Value, "", row("Iva"))
            fila("Exento") = IIf(row("Exento") Is System.DBNull.Value, "", row("Exento"))
            fila("Total") = IIf(row("Total") Is System.DBNull.Value, "", row("Total"))
            tableDocumentos.Rows.Add(fila)
        Next

        ' Assigning a new table replaces any previous rows and ticks in the grid.
        dgvDocumentosRechazados.DataSource = tableDocumentos

    End Sub

    ''' <summary>
    ''' Resets every document checkbox to unchecked and enabled, then checks and locks each type
    ''' whose flag equals exactly 1, so types already in use cannot be unticked here. The reset
    ''' comes first because the same controls are reused from one company to the next.
    ''' </summary>
    Private Sub SeleccionarDocumentosHabilitados(ByVal empresa As Empresa)

        ' This call runs before any of the Usa flags below are read for this company.
        empresa.ObtenerTiposDeDocumentosUsadosPorEmpresa(empresa.Id)

        FacturaElectronica.Checked = False
        FEEx.Checked = False
        FacCo.Checked = False
        GD.Checked = False
        ND.Checked = False
        NC.Checked = False
        chkBoletaElectronica.Checked = False
        chkBoletaExentaElectronica.Checked = False
        chkDocExp.Checked = False

        FacturaElectronica.Enabled = True
        FEEx.Enabled = True
        FacCo.Enabled = True
        GD.Enabled = True
        ND.Enabled = True
        NC.Enabled = True
        chkBoletaElectronica.Enabled = True
        chkBoletaExentaElectronica.Enabled = True
        chkDocExp.Enabled = True

        ' FACTURA ELECTRÓNICA
        If empresa.UsaFacturaElectronica = 1 Then
            FacturaElectronica.Checked = True
            FacturaElectronica.Enabled = False
        End If

        ' FACTURA EXENTA ELECTRÓNICA
        If empresa.UsaFacturaExentaElectronica = 1 Then
            FEEx.Checked = True
            FEEx.Enabled = False
        End If

        ' FACTURA DE COMPRA ELECTRÓNICA
        If empresa.UsaFacturaDeCompraElectronica = 1 Then
            FacCo.Checked = True
            FacCo.Enabled = False
        End If

        ' GUIA ELECTRÓNICA
        If empresa.UsaGuiaDeDespachoElectronica = 1 Then
            GD.Checked = True
            GD.Enabled = False
        End If

        ' NOTA DE DÉBITO ELECTRÓNICA
        If empresa.UsaNotaDeDebitoElectronica = 1 Then
            ND.Checked = True
            ND.Enabled = False
        End If

        ' NOTA DE CRÉDITO ELECTRÓNICA
        If empresa.UsaNotaDeCreditoElectronica = 1 Then
            NC.Checked = True
            NC.Enabled = False
        End If

        ' BOLETA ELECTRÓNICA
        If empresa.UsaBoletaElectronica = 1 Then
            chkBoletaElectronica.Checked = True
            chkBoletaElectronica.Enabled = False
        End If

        ' BOLETA EXENTA ELECTRÓNICA
        If empresa.UsaBoletaExentaElectronica = 1 Then
            chkBoletaExentaElectronica.Checked = True
            chkBoletaExentaElectronica.Enabled = False
        End If

        ' DOCUMENTOS DE EXPORTACIÓN
        If empresa.UsaDocumentosDeExportacion = 1 Then
            chkDocExp.Checked = True
            chkDocExp.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Shows the DTE and boleta resolutions separately. Dates use the dd/MM/yyyy pattern that
    ''' ValidarFecha parses back, so a displayed value can be saved unchanged. If either kind is
    ''' absent, its three boxes are cleared so values from another company do not linger.
    ''' </summary>
    Private Sub ObtenerResoluciones()
        empresa.ObtenerResoluciones()

        If empresa.TieneResolucionesDTE Then
            txtNumeroResolucionDTE.Text = empresa.ResolucionDTE.NumeroResolucion
            txtFechaResolucionDTE.Text = empresa.ResolucionDTE.FechaResolucion.ToString("dd/MM/yyyy")
            txtFechaAutorizacionDTE.Text = empresa.ResolucionDTE.FechaAutorizacion.ToString("dd/MM/yyyy")
        Else
            txtNumeroResolucionDTE.Text = ""
            txtFechaResolucionDTE.Text = ""
            txtFechaAutorizacionDTE.Text = ""
        End If

        If empresa.TieneResolucionesBoleta Then
            empresa.TieneResolucionesBoleta = True
            txtNumeroResolucionBoleta.Text = empresa.ResolucionBoleta.NumeroResolucion
            txtFechaResolucionBoleta.Text = empresa.ResolucionBoleta.FechaResolucion.ToString("dd/MM/yyyy")
            txtFechaAutorizacionBoleta.Text = empresa.ResolucionBoleta.FechaAutorizacion.ToString("dd/MM/yyyy")
        Else
            txtNumeroResolucionBoleta.Text = ""
            txtFechaResolucionBoleta.Text = ""
            txtFechaAutorizacionBoleta.Text = ""
        End If
    End Sub


    ''' <summary>
    ''' Only a value of exactly 1 checks the box; 0, -1 or any other value leaves it cleared.
    ''' </summary>
    Private Sub ObtenerImpuestoAdicional(ByVal usaImpuestoAdicional As Short)
        ImpAdic.Checked = False
        If usaImpuestoAdicional = 1 Then
            ImpAdic.Checked = True
        End If
    End Sub


    ''' <summary>
    ''' A non-empty address is shown with a prefix and hides the AsigMail option. An empty string
    ''' leaves the option visible. The argument must not be Nothing, because the Length call would
    ''' fail.
    ''' </summary>
    Private Sub ObtenerEmail(ByVal email As String)
        Mail.Text = ""
        AsigMail.Visible = True
        If email.Length > 0 Then
            Mail.Text = "Email: " & email
            AsigMail.Visible = False
        End If
    End Sub

    Private Sub SeleccionarNuevaInterfaz(ByVal empresa As Empresa)
        chkUsaNuevaInterfaz.Checked = empresa.UsaNuevaInterfaz
    End Sub

    ''' <summary>
    ''' Covers the DTE types and export documents. Boletas are saved separately in
    ''' ModificarBoletasUsadasPorEmpresa, which calls the same update method. Locked checkboxes are
    ''' still checked, so types already in use keep the value 1.
    ''' </summary>
    Private Sub ModificarTiposDeDocumentosUsadosPorEmpresa()

        If FacturaElectronica.Checked = True Then
            empresa.UsaFacturaElectronica = 1
        Else
            empresa.UsaFacturaElectronica = -1
        End If

        If FEEx.Checked = True Then
            empresa.UsaFacturaExentaElectronica = 1
        Else
            empresa.UsaFacturaExentaElectronica = -1
        End If

        If FacCo.Checked = True Then
            empresa.UsaFacturaDeCompraElectronica = 1
        Else
            empresa.UsaFacturaDeCompraElectronica = -1
        End If

        If GD.Checked = True Then
            empresa.UsaGuiaDeDespachoElectronica = 1
        Else
            empresa.UsaGuiaDeDespachoElectronica = -1
        End If

        If ND.Checked = True Then
            empresa.UsaNotaDeDebitoElectronica = 1
        Else
            empresa.UsaNotaDeDebitoElectronica = -1
        End If

        If NC.Checked = True Then
            empresa.UsaNotaDeCreditoElectronica = 1
        Else
            empresa.UsaNotaDeCreditoElectronica = -1
        End If

        If chkDocExp.Checked = True Then
            empresa.UsaDocumentosDeExportacion = 1
        Else
            empresa.UsaDocumentosDeExportacion = -1
        End If

        empresa.ActualizarTiposDeDocumentosUsadosPorEmpresa()
    End Sub

    ''' <summary>
    ''' Uses the same 1/-1 convention, but only for the two boleta checkboxes.
    ''' </summary>
    Private Sub ModificarBoletasUsadasPorEmpresa()
        If chkBoletaElectronica.Checked = True Then
            empresa.UsaBoletaElectronica = 1
        Else
            empresa.UsaBoletaElectronica = -1
        End If

        If chkBoletaExentaElectronica.Checked = True Then
            empresa.UsaBoletaExentaElectronica = 1
        Else
            empresa.UsaBoletaExentaElectronica = -1
        End If

        empresa.ActualizarTiposDeDocumentosUsadosPorEmpresa()
    End Sub

    ''' <summary>
    ''' Saves the additional-tax flag as 1 or -1 and then persists through ActualizarInfoEmpresa.
    ''' The origin email addresses are set only when AsigMail is checked; otherwise the values
    ''' already held by empresa are kept.
    ''' </summary>
    Private Sub ModificarInfoEmpresa()

        If ImpAdic.Checked Then
            empresa.UsaImpuestosAdicionales = 1
        Else
            empresa.UsaImpuestosAdicionales = -1
        End If

        'Logica para almacenar el correo electronico

        If AsigMail.Checked Then

            ' AppSettings returns Nothing for a missing key, and in that case Nothing is what gets
            ' assigned to the property.
            Dim strEmailOrigenEnvioClientes As Object
            strEmailOrigenEnvioClientes = ConfigurationSettings.AppSettings("EmailOrigenEnvioClientes")
            empresa.EmailOrigenEnvioClientes = strEmailOrigenEnvioClientes


            Dim strEmailOrigenEnvioProveedores As Object
            strEmailOrigenEnvioProveedores = ConfigurationSettings.AppSettings("EmailOrigenEnvioProveedores")
            empresa.EmailOrigenEnvioProveedores = strEmailOrigenEnvioProveedores

        End If

        empresa.ActualizarInfoEmpresa()
    End Sub


    ''' <summary>
    ''' Both combos show Descripcion and return Id from the same table. Sharing one data source in
    ''' the form's binding context gives them one shared position, so changing the selection in one
    ''' also changes it in the other.
    ''' </summary>
    Private Sub LlenarComboTipoDeDocumentosUsados()

        cmbTiposDeDocumento.DataSource = empresa.TiposDeDocumentosUsados.Tables(0)
        cmbTiposDeDocumento.DisplayMember = "Descripcion"
        cmbTiposDeDocumento.ValueMember = "Id"

        cmbTiposDocUsadosRechazados.DataSource = empresa.TiposDeDocumentosUsados.Tables(0)
        cmbTiposDocUsadosRechazados.DisplayMember = "Descripcion"
        cmbTiposDocUsadosRechazados.ValueMember = "Id"

    End Sub

    ''' <summary>
    ''' Copies the three DTE resolution boxes into empresa.ResolucionDTE. It returns False, with a
    ''' message, when any box is empty or the number is not numeric. The number is assigned before
    ''' the dates are parsed, so a date that fails still leaves the new number in place.
    ''' </summary>
    Private Function SeleccionarResoluciones() As Boolean
        ' And does not short-circuit, so all three comparisons run; all three are plain string
        ' tests.
        If txtNumeroResolucionDTE.Text <> "" And txtFechaResolucionDTE.Text <> "" And txtFechaAutorizacionDTE.Text <> "" Then
            If IsNumeric(txtNumeroResolucionDTE.Text) Then
                empresa.ResolucionDTE.NumeroResolucion = txtNumeroResolucionDTE.Text
            Else
                MsgBox("El número de resolución es erroneo. Debe ser sólo números")
                Return False
            End If

            ' A bad date reaches the caller as an exception carrying this message, not as a False
            ' result.
            empresa.ResolucionDTE.FechaResolucion = ValidarFecha(txtFechaResolucionDTE.Text, "La fecha de resolución es inválida. Debe ser por ejemplo, 01/01/2016")

            empresa.ResolucionDTE.FechaAutorizacion = ValidarFecha(txtFechaAutorizacionDTE.Text, "La fecha de autorización es inválida. Debe ser por ejemplo, 01/01/2016")

        Else
            MsgBox("Número de resolución, fecha de resolución y fecha de autorización son obligatorios.")
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Boleta resolution data is required only when at least one boleta checkbox is checked.
    ''' Otherwise the function returns True without touching ResolucionBoleta. Its validation and
    ''' throwing behaviour match SeleccionarResoluciones.
    ''' </summary>
    Private Function SeleccionarResolucionesBoletas() As Boolean

        If chkBoletaElectronica.Checked Or chkBoletaExentaElectronica.Checked Then
            If txtNumeroResolucionBoleta.Text <> "" And txtFechaResolucionBoleta.Text <> "" And txtFechaAutorizacionBoleta.Text <> "" Then
                If IsNumeric(txtNumeroResolucionBoleta.Text) Then
                    empresa.ResolucionBoleta.NumeroResolucion = txtNumeroResolucionBoleta.Text
                Else
                    MsgBox("El número de resolución es erroneo. Debe ser sólo números")
                    Return False
                End If

                empresa.ResolucionBoleta.FechaResolucion = ValidarFecha(txtFechaResolucionBoleta.Text, "La fecha de resolución es inválida. Debe ser por ejemplo, 01/01/2016")

                empresa.ResolucionBoleta.FechaAutorizacion = ValidarFecha(txtFechaAutorizacionBoleta.Text, "La fecha de autorización es inválida. Debe ser por ejemplo, 01/01/2016")

            Else
                MsgBox("Número de resolución, fecha de resolución y fecha de autorización son obligatorios.")
                Return False
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Runs the section resets in this order. The search boxes for received documents are not reset
    ''' here; LimpiarBusquedaDocumentosRecibidos handles them separately.
    ''' </summary>
    Private Sub Limpiar()

        LimpiarTiposDeDocumentosUsados()
        LimpiarResoluciones()
        LimpiarFolios()
        LimpiarBloqueoTabs()
        LimpiarPerfilamiento()
        LimpiarFuncionarios()
        LimpiarConsumos()
        LimpiarPerfilEspecial()


    End Sub

    ''' <summary>
    ''' Hands an empty DataSet, with no tables, to LlenarGrillaSujetosContables.
    ''' </summary>
    Private Sub LimpiarPerfilEspecial()
        Dim sujetosContablesPerfil As New DataSet
        LlenarGrillaSujetosContables(sujetosContablesPerfil)
    End Sub
    ''' <summary>
    ''' Only unticks the boxes; their Enabled state is left for SeleccionarDocumentosHabilitados to
    ''' reset. The two boleta checkboxes are not touched here.
    ''' </summary>
    Private Sub LimpiarTiposDeDocumentosUsados()

        FacturaElectronica.Checked = False
        FEEx.Checked = False
        FacCo.Checked = False
        GD.Checked = False
        ND.Checked = False
        NC.Checked = False
        chkDocExp.Checked = False
        ResultadoUpdateBoletas.Text = ""

    End Sub

    Private Sub LimpiarResoluciones()

        txtNumeroResolucionDTE.Text = ""
        txtFechaResolucionDTE.Text = ""
        txtFechaAutorizacionDTE.Text = ""

        txtNumeroResolucionBoleta.Text = ""
        txtFechaResolucionBoleta.Text = ""
        txtFechaAutorizacionBoleta.Text = ""


    End Sub

    Private Sub LimpiarFolios()

        txtFolioInicial.Text = ""
        txtFolioFinal.Text = ""

    End Sub
    Private Sub LimpiarBusquedaDocumentosRecibidos()

        txtFechaInicialDocRechazados.Text = ""
        txtFechaFinalDocRechazado.Text = ""
        txtFolioInicialRechazados.Text = ""
        txtFolioFinalRechazados.Text = ""
        ' Setting index 0 requires the combo to hold at least one item, for example after
        ' LlenarComboTipoDeDocumentosUsados has run; on an empty combo this assignment throws.
        cmbTiposDocUsadosRechazados.SelectedIndex = 0

    End Sub

    Private Sub LimpiarConsumos()

        txtFechaInicial.Text = ""
        txtFechaFinal.Text = ""
        chkSoloPendientes.Checked = False
        ' A DataSet with no tables is passed as the empty input for the consumption grid.
        Dim nullConsumos As New DataSet
        LlenarGrillaConsumosFolios(nullConsumos)

    End Sub

    ''' <summary>
    ''' Parses day first, then month, then a four-digit year, using a Chilean culture whose
    ''' separator and patterns are forced to slashes. Empty text throws a fixed message. Any parse
    ''' failure is rethrown with the caller's message, and the original exception is dropped.
    ''' </summary>
    Private Function ValidarFecha(ByVal fecha As String, ByVal mensaje As String) As Date
        ' VB treats a Nothing string as equal to "", so null input and empty input both take this
        ' branch.
        If fecha = Nothing Or fecha = "" Then
            Throw New System.Exception("La fecha no puede estar vacía")
        End If

        Dim ci As New System.Globalization.CultureInfo("es-CL", False)

        ' The pattern and separator changes are made on this clone, and the clone is the culture
        ' passed to DateTime.Parse.
        Dim cloneCI As CultureInfo = ci.Clone()
        cloneCI.DateTimeFormat.DateSeparator = "/"
        cloneCI.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
        cloneCI.DateTimeFormat.LongDatePattern = "dd/MM/yyyy"

        Try
            Return DateTime.Parse(fecha, cloneCI)
        Catch e As Exception
            Throw New System.Exception(mensaje)
        End Try
    End Function

    ''' <summary>
    ''' Shows the caller's message and returns False when the text is not numeric, and returns True
    ''' otherwise.
    ''' </summary>
    Private Function EsNumeroValido(ByVal numero As String, ByVal mensaje As String) As Boolean
        If Not IsNumeric(numero) Then
            MsgBox(mensaje)
            Return False
        End If

        Return True
    End Function

#Region " Windows Form Designer generated code "

#End Region

End Class
