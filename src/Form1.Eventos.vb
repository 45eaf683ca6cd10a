' Event handlers for a company administration form. The operator types a company RUT and searches;
' the search loads the shared `empresa` field and fills every tab, and all later actions read and
' change that object. These actions cover enabled document types, boleta resolutions, the new
' interface flag, logo formats, annulling folio ranges, rejected received documents, advancing or
' moving the client back, and user profiling. Most handlers check only that the RUT textbox is not
' empty, so they act on whatever company the last search loaded. Results and exception messages
' are shown to the operator through MsgBox.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Formulario"

    ''' <summary>
    ''' Puts the three fixed profile names in cmbPerfiles and selects the first. Its text is later
    ''' passed to the profiling search, so it is never blank.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtRutEmpresa.Focus()
        cmbPerfiles.Items.Add("SUPERVISORES")
        cmbPerfiles.Items.Add("DIGITADORES")
        cmbPerfiles.Items.Add("REVISORES")
        cmbPerfiles.SelectedIndex = 0
    End Sub
#End Region

#Region "Tab Documentos Habilitados"

    ''' <summary>
    ''' Clears the form before validating, so a failed search leaves no data from the previous
    ''' company. On success it loads each tab from `empresa`; on a missing company or a bad RUT it
    ''' clears the labels and locks the tabs.
    ''' </summary>
    Private Sub btnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscar.Click
        ' The tab count is read once and reused by the disabling loop below.
        Dim tabCount As Integer = TabControl1.TabPages.Count
        Dim i As Integer

        Limpiar()

        If RUT.EsRUTValido(txtRutEmpresa.Text) Then

            Try
                txtRutEmpresa.Text = RUT.Formatea(txtRutEmpresa.Text)

                ' Splits the formatted RUT into body and check digit, and the dots are then
                ' stripped from the body. For example, "12.345.678-5" gives "12345678" and "5".
                Dim parts() As String = txtRutEmpresa.Text.Split(New [Char]() {"-"})

                'corresponde a empresa
                empresa.BuscarEmpresaPorRut(parts(0).Replace(".", ""), parts(1))

                ' An Id above zero is the only signal used to treat the company as found.
                If empresa.Id > 0 Then
                    lblRazonSocial.Text = empresa.RazonSocial
                    lblRazonSocialEmpresa.Text = empresa.RazonSocial

                    ' Each loader fills one tab from the company just found. They run before the
                    ' profiling-only check, so those tabs are filled even when they are about to
                    ' be disabled.
                    SeleccionarDocumentosHabilitados(empresa)
                    ObtenerImpuestoAdicional(empresa.UsaImpuestosAdicionales)
                    ObtenerEmail(empresa.EmailOrigenEnvioClientes)
                    SeleccionarNuevaInterfaz(empresa)
                    LlenarComboTipoDeDocumentosUsados()
                    ObtenerResoluciones()

                    ' For a profiling-only company, every tab except the three named here is
                    ' disabled and the staff list is not loaded.
                    If empresa.SoloPerfilamiento Then
                        For i = 0 To tabCount - 1
                            If TabControl1.TabPages(i).Name <> "TabAvanzaRetrocede" And TabControl1.TabPages(i).Name <> "TabPerfilamiento" And TabControl1.TabPages(i).Name <> "PerfilEspecial" Then
                                TabControl1.TabPages(i).Enabled = False
                            End If
                        Next

                    Else
                        cargaFuncionarios()

                    End If
                    ' Both branches load the profiling systems and the special profile data.
                    cargarSistemasParaPerfilamiento()
                    cargarInfoPerfilEspecial()


                Else
                    lblRazonSocial.Text = ""
                    lblRazonSocialEmpresa.Text = ""

                    BloqueoTabs()
                    MsgBox("No se encontraron registros de la empresa.")
                End If

            Catch vEx As Exception
                MsgBox(vEx.Message)
            End Try
        Else
            lblRazonSocial.Text = ""
            lblRazonSocialEmpresa.Text = ""

            BloqueoTabs()
            MsgBox("El rut es erroneo.")
        End If

    End Sub

    ''' <summary>
    ''' Saves the document types first and reloads the enabled-documents view and the combo. The
    ''' company info is saved, and success reported, only when SeleccionarResoluciones returns True;
    ''' the document types stay saved even when it returns False.
    ''' </summary>
    Private Sub btnModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModificar.Click
        If txtRutEmpresa.Text <> "" Then
            Try
                ModificarTiposDeDocumentosUsadosPorEmpresa()
                SeleccionarDocumentosHabilitados(empresa)
                LlenarComboTipoDeDocumentosUsados()
                If SeleccionarResoluciones() Then
                    ModificarInfoEmpresa()
                    MsgBox("Los datos fueron modificados exitosamente.")
                End If

            Catch vEx As Exception
                MsgBox(vEx.Message)
            End Try

        Else
            MsgBox("Rut Empresa no puede estar vacío")
        End If

    End Sub

    Private Sub btnUsaNuevaInterfaz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUsaNuevaInterfaz.Click
        If txtRutEmpresa.Text <> "" Then
            Try
                ' The checkbox value is copied into `empresa` before ActualizarNuevaInterfaz
                ' persists it.
                empresa.UsaNuevaInterfaz = chkUsaNuevaInterfaz.Checked
                empresa.ActualizarNuevaInterfaz()

                MsgBox("Los datos fueron modificados exitosamente.")
            Catch vEx As Exception
                MsgBox(vEx.Message)
            End Try

        Else
            MsgBox("Rut Empresa no puede estar vacío")
        End If
    End Sub

    ''' <summary>
    ''' Annuls a folio range for the selected document type. Documents still in draft or rejected
    ''' state can be deleted first if the operator agrees.
    ''' </summary>
    Private Sub btnAnular_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnular.Click
        If txtRutEmpresa.Text <> "" Then

            Dim idTipoDocumento As String = cmbTiposDeDocumento.SelectedValue
            Dim folioInicial As String = txtFolioInicial.Text
            Dim folioFinal As String = txtFolioFinal.Text

            ' `And` rather than `AndAlso` makes all three checks run even after one fails.
            If EsNumeroValido(idTipoDocumento, "El identificador del tipo de documento es erroneo.") _
                And EsNumeroValido(folioInicial, "El folio inicial debe ser numérico") _
                And EsNumeroValido(folioFinal, "El folio final debe ser numérico") _
                Then

                Try
                    ' The returned rows are read as documents whose description is BORRADOR or
                    ' RECHAZADO.
                    Dim ds As DataSet = empresa.AnularRangoDeFolios(CLng(idTipoDocumento), CLng(folioInicial), CLng(folioFinal))
                    Dim msj As String
                    Dim estadoBorrador As String
                    Dim estadoRechazado As String

                    If (ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0) Then
                        msj = "Los siguientes documentos están en estado borrador y/o rechazados. ¿Desea eliminarlos todos?" & Environment.NewLine & Environment.NewLine

                        ' Builds space-separated folio lists for each state, and any other
                        ' description is ignored. For example, rows (BORRADOR,10), (RECHAZADO,12)
                        ' and (BORRADOR,11) give " 10 11" and " 12".
                        For Each fila As DataRow In ds.Tables(0).Rows
                            If fila("descripcion") = "BORRADOR" Then
                                estadoBorrador = estadoBorrador & " " & fila("folioDocumento")
                            End If

                            If fila("descripcion") = "RECHAZADO" Then
                                estadoRechazado = estadoRechazado & " " & fila("folioDocumento")
                            End If
                        Next

                        ' An unassigned String is Nothing, and in VB Nothing <> "" is False, so a
                        ' state with no folios adds no section.
                        If estadoBorrador <> "" Then
                            msj = msj & "Folios de documentos en estado borrador: " & Environment.NewLine
                            msj = msj & estadoBorrador & Environment.NewLine
                        End If

                        If estadoRechazado <> "" Then
                            msj = msj & "Folios de documentos en estado rechazado: " & Environment.NewLine
                            msj = msj & estadoRechazado
                        End If
                    End If

                    ' If no rows came back, msj is still Nothing, which VB compares as equal to
                    ' "". The success message is then shown directly.
                    If msj = "" Then
                        MsgBox("Los folios fueron anulados correctamente")
                    Else
                        Dim simpleAlert As MsgBoxResult = MsgBox(msj, vbYesNo)

                        If simpleAlert = vbYes Then
                            ' The range call runs twice more. The first fetches the listed
                            ' documents for EliminarDocumentos, and the second runs the annulment
                            ' again after they are deleted.
                            ds = empresa.AnularRangoDeFolios(CLng(idTipoDocumento), CLng(folioInicial), CLng(folioFinal))
                            empresa.EliminarDocumentos(ds)
                            ds = empresa.AnularRangoDeFolios(CLng(idTipoDocumento), CLng(folioInicial), CLng(folioFinal))
                            MsgBox("Los folios fueron anulados correctamente")
                        Else
                            MsgBox("No se eliminó ningún rango de folios")
                        End If
                    End If

                Catch vEx As Exception
                    MsgBox(vEx.Message)
                End Try
            End If
        Else
            MsgBox("Rut Empresa no puede estar vacío")
        End If
    End Sub

    Private Sub cmbTiposDeDocumento_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTiposDeDocumento.SelectedIndexChanged
        ' Clears the folio boxes so that a range typed for one document type is not submitted
        ' under another.
        LimpiarFolios()
    End Sub

    Private Sub btnModificarHabBoleta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModificarHabBoleta.Click
        If txtRutEmpresa.Text <> "" Then
            Try
                ' The boleta flag is set and saved only after the boleta resolutions pass; the
                ' views are then reloaded to match.
                If SeleccionarResolucionesBoletas() Then

                    empresa.TieneResolucionesBoleta = True
                    ModificarBoletasUsadasPorEmpresa()
                    SeleccionarDocumentosHabilitados(empresa)
                    LlenarComboTipoDeDocumentosUsados()
                    ModificarInfoEmpresa()
                    MsgBox("Los datos fueron modificados exitosamente.")
                End If

            Catch vEx As Exception
                MsgBox(vEx.Message)
            End Try

        Else
            MsgBox("Rut Empresa no puede estar vacío")
        End If

    End Sub

    Private Sub btnAgregarFormatoLogo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAgregarFormatoLogo.Click
        If txtRutEmpresa.Text <> "" Then
            Try
                ' Any failure is reported with a prefix naming the logo operation.
                empresa.AgregarFormatoLogo()
                MsgBox("Formato agregado correctamente")
            Catch vEx As Exception
                MsgBox("Error al agregar logo: " + vEx.Message)
            End Try

        Else
            MsgBox("Rut Empresa no puede estar vacío")
        End If
    End Sub
#End Region

#Region "Manejo de Documentos Rechazados"

    Private Sub btnBuscarDocRechazados_Click(ByVal sender As System.Object, _
                                             ByVal e As System.EventArgs) Handles btnBuscarDocRechazados.Click
        ' Wraps the search so that validation or lookup errors are shown as messages.
        Try
            BuscarDocumentosRecibidosRechazados()

        Catch vEx As Exception
            MsgBox(vEx.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Collects the Ids of the checked grid rows into a one-column table. It sends them for the
    ''' state change and reruns the search with the current filter fields to refresh the grid.
    ''' </summary>
    Private Sub btnPasarABorradorRechazados_Click(ByVal sender As System.Object, _
                                                  ByVal e As System.EventArgs) Handles btnPasarABorradorRechazados.Click

        If txtRutEmpresa.Text <> "" Then
            Try

                Dim documento As Documento

                'obtiene grilla de documentos
                Dim todosLosDocumentos As DataTable = dgvDocumentosRechazados.DataSource
                'Crea una copia para sólo guardar los seleccionados
                Dim documentosSeleccionados As New DataTable

                'Creamos la columna Id para guardar los documentos seleccionados
                Dim columnId As New DataColumn("Id", GetType(Long))
                documentosSeleccionados.Columns.Add(columnId)

                For Each row As DataRow In todosLosDocumentos.Rows

                    ' Expects the grid source to be a DataTable with "Seleccionar" and "Id"
                    ' columns.
                    If row.Item("Seleccionar") = True Then
                        Dim rowTemp = documentosSeleccionados.NewRow
                        rowTemp("Id") = row.Item("Id")
                        documentosSeleccionados.Rows.Add(rowTemp)
                    End If

                Next

                If documentosSeleccionados.Rows.Count < 1 Then
                    MsgBox("Debe seleccionar al menos un documentos para pasarlo a recepcionado")
                    Return
                End If
                ' A single selected row with a null Id ends the handler without any message.
                If documentosSeleccionados.Rows.Count = 1 And documentosSeleccionados.Rows(0)("Id") Is DBNull.Value Then
                    Return
                End If
                documento = New Documento(empresa.Id)

                'realiza el cambio de estado
                documento.DocumentosRecibidosCambiarEstado(documentosSeleccionados)

                'recarga la grilla
                BuscarDocumentosRecibidosRechazados()

                MsgBox("Los documentos fueron pasados a recepcionado correctamente")
            Catch vEx As Exception
                MsgBox("Error al pasar los documentos recibidos de rechazado a recepcionado: " + vEx.Message)
            End Try
        Else
            MsgBox("Rut Empresa no puede estar vacío")
        End If

    End Sub

    ''' <summary>
    ''' Searches received rejected documents in one of two modes. When both date boxes are filled,
    ''' the date range wins and the document type is sent as 0. Otherwise the document type and both
    ''' folio boxes are required.
    ''' </summary>
    Private Sub BuscarDocumentosRecibidosRechazados()
        Dim documento As Documento
        Dim ds As DataSet
        Dim fechaInicial As Date
        Dim fechaFinal As Date
        Dim idTipoDocumento As String
        Dim folioInicial As String
        Dim folioFinal As String

        If txtRutEmpresa.Text <> "" Then
            documento = New Documento(empresa.Id)

            If txtFechaInicialDocRechazados.Text <> "" And txtFechaFinalDocRechazado.Text <> "" Then
                ' ValidarFecha receives the message that shows the expected date format.
                fechaInicial = ValidarFecha(txtFechaInicialDocRechazados.Text, "La fecha inicial es inválida. Debe ser por ejemplo, 01/01/2016")
                fechaFinal = ValidarFecha(txtFechaFinalDocRechazado.Text, "La fecha final es inválida. Debe ser por ejemplo, 01/01/2016")
                idTipoDocumento = "0"
            ElseIf txtFolioInicialRechazados.Text <> "" And txtFolioFinalRechazados.Text <> "" Then
                idTipoDocumento = cmbTiposDocUsadosRechazados.SelectedValue
                folioInicial = txtFolioInicialRechazados.Text
                folioFinal = txtFolioFinalRechazados.Text

                ' `Or` rather than `OrElse` makes all three validations run.
                If Not EsNumeroValido(idTipoDocumento, "El identificador del tipo de documento es erroneo.") _
                    Or Not EsNumeroValido(folioInicial, "El folio inicial debe ser numérico") _
                    Or Not EsNumeroValido(folioFinal, "El folio final debe ser numérico") _
                    Then
                    Return
                End If
            Else
                MsgBox("Debe buscar los documentos recibidos por rango de fecha o por tipo de documento y rango de folios")
                Return
            End If

            ' In date mode the folio strings are still Nothing, and CLng(Nothing) gives 0. In
            ' folio mode the dates keep Date's default value and are passed as their string form.
            ds = documento.BuscarDocumentosRecibidos(CStr(fechaInicial), CStr(fechaFinal), CLng(idTipoDocumento), CLng(folioInicial), CLng(folioFinal))
            LlenarGrillaDocumentos(ds)
        Else
            MsgBox("Rut Empresa no puede estar vacío")
        End If
    End Sub


#End Region

#Region "Tab Avanza/Retrocede"

    ''' <summary>
    ''' Guarded by the loaded company's Rut rather than the textbox. The checked radio button's text
    ''' only words the confirmation prompt, and the action itself is chosen from the same radios'
    ''' Checked state below.
    ''' </summary>
    Private Sub btnEnrolamiento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnrolamiento.Click
        If empresa.Rut > 0 Then
            Dim operacion As String
            For Each rdb As RadioButton In grbAccionEnrolamiento.Controls
                If rdb.Checked Then
                    operacion = rdb.Text
                End If
            Next

            If (MsgBox("Está seguro de " & operacion & " a Empresa: " + empresa.RazonSocial.ToString(), vbYesNo, "Avanzar/Retroceder") = vbYes) Then
                Try

                    If (rdbAvanzar.Checked) Then
                        EjecutaAccionAvanzar(empresa)
                    ElseIf (rdbRetrocedeCertificado.Checked) Then
                        EjecutaAccionRetrocedeParaCertificado(empresa)
                    ElseIf (rdbRetrocedeCedula.Checked) Then
                        EjecutaAccionRetrocedeParaCedula(empresa)
                    End If

                    MsgBox("Los datos fueron modificados exitosamente.")

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If

        Else
            MsgBox("Rut Empresa no puede estar vacío")
        End If
    End Sub

    ''' <summary>
    ''' The parameter shadows the form field. The call goes to the passed company with its own Rut
    ''' and DvRut.
    ''' </summary>
    Private Sub EjecutaAccionAvanzar(ByVal empresa As Empresa)
        empresa.AvanzarCliente(empresa.Rut, empresa.DvRut)

    End Sub
    ''' <summary>
    ''' Same pattern as above, moving the client back to the certificate stage.
    ''' </summary>
    Private Sub EjecutaAccionRetrocedeParaCertificado(ByVal empresa As Empresa)
        empresa.RetrocederClienteCertificado(empresa.Rut, empresa.DvRut)
    End Sub
    ''' <summary>
    ''' Same pattern as above, moving the client back to the identity-card stage.
    ''' </summary>
    Private Sub EjecutaAccionRetrocedeParaCedula(ByVal empresa As Empresa)
        empresa.RetrocederClienteCedula(empresa.Rut, empresa.DvRut)
    End Sub
#End Region

#Region "Tab Perfilamiento"

    ''' <summary>
    ''' Finds accounting subjects of the company that have no profile group for the chosen system
    ''' and series. It filters by the profile named in cmbPerfiles and shows the result in the grid.
    ''' </summary>
    Private Sub BuscarEmpresasCandidatasPerfilEspecial()
        Dim res As Object
        Dim idsistema As Object
        Dim serie As Object
        ' SelectedValue holds "serie||idsistema", as cargarInfoPerfilEspecial builds it. For
        ' example, "501||13" gives series 501 and system type 13.
        Dim SISTEMA As Object = cmbSistemasContratados.SelectedValue()
        serie = Split(SISTEMA, "||")(0)
        idsistema = Split(SISTEMA, "||")(1)
        ' CType converts the split strings to Integer. A value without "||" would make index (1)
        ' throw, and non-numeric parts would fail the conversion.
        res = Perfilamiento.BuscarSujetosContablesSinGrupoPerfil(empresa.Rut, CType(idsistema, Integer), CType(serie, Integer), cmbPerfiles.Text)


        LlenarGrillaSujetosContables(res)
    End Sub

    ''' <summary>
    ''' Profiles a user for every system in the grid's table. The user must already exist, which is
    ''' found by the RUT body without dots.
    ''' </summary>
    Private Sub btnPerfilar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPerfilar.Click
        'Perfilar y guardar al funcionario

        Dim TablaFiltrada As Object
        TablaFiltrada = dgvSistemasCliente.DataSource

        ' The table is late-bound, and a nonzero row count converts to True.
        If TablaFiltrada.Rows.Count Then
            ' A first row with a null Codigo is treated as an empty result rather than a real
            ' system.
            If TablaFiltrada.Rows(0).Item("Codigo") Is System.DBNull.Value Then
                MsgBox("No se encontraron Sistemas para este Cliente.")
            Else

                If RUT.EsRUTValido(txtRutFuncionario.Text) Then
                    Dim perfilamientoUsuario As Perfilamiento

                    Try
                        txtRutFuncionario.Text = RUT.Formatea(txtRutFuncionario.Text)

                        Dim parts() As String = txtRutFuncionario.Text.Split(New [Char]() {"-"})

                        Dim id As Long = Perfilamiento.BuscarIdUsuarioPorRut(parts(0).Replace(".", ""))

                        If id > 0 Then
                            ' Built from the company Rut and the user's RUT body. Perfilar
                            ' receives the whole table, not only selected rows.
                            perfilamientoUsuario = New Perfilamiento(empresa.Rut, parts(0).Replace(".", ""))
                            perfilamientoUsuario.Perfilar(TablaFiltrada)
                            ' Success is judged only by Exito being above zero.
                            If perfilamientoUsuario.Exito > 0 Then
                                MsgBox("Usuario se perfiló correctamente.")
                            Else
                                MsgBox("Usuario no pudo ser perfilado correctamente para alguno o todos los sistemas seleccionados.")
                            End If

                        Else
                            MsgBox("Usuario aún no ha sido ingresado.")
                        End If

                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try
                Else
                    MsgBox("El rut es erroneo.")
                End If
            End If

        Else
            MsgBox("No se encontraron Sistemas para este Cliente.")
        End If
    End Sub
#End Region


End Class
