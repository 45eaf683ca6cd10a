' Handles the form events that generate and list folio consumption records for the loaded company
' over a date range, create special profiles for companies ticked in a grid, and run a format
' update for the company. Generating and querying both need a non-empty company RUT box and two
' date boxes, which ValidarFecha checks. After generating, the code clicks the query button so the
' grid reloads with the same dates. Query results are copied into a new string-typed table whose
' name matches the grid's table style. All handlers read Id or Rut from the shared empresa object.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Asks for confirmation before inserting. Any exception inside the Try, from ValidarFecha or
    ''' from the insert, is shown in a message box rather than rethrown.
    ''' </summary>
    Private Sub btnGenerarConsumo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGenerarConsumo.Click
        If txtRutEmpresa.Text <> "" Then
            Try
                Dim fechaInicial As Date
                Dim fechaFinal As Date
                ' And evaluates both sides without short-circuiting. If either box is empty, the
                ' user is asked for the range and nothing is validated or inserted.
                If txtFechaInicial.Text <> "" And txtFechaFinal.Text <> "" Then
                    fechaInicial = ValidarFecha(txtFechaInicial.Text, "La fecha inicial es inválida. Debe ser por ejemplo, 01/01/2016")
                    fechaFinal = ValidarFecha(txtFechaFinal.Text, "La fecha final es inválida. Debe ser por ejemplo, 01/01/2016")
                Else
                    MsgBox("Debe ingresar el rango de fechas para procesar los consumos de folios")
                    Exit Sub
                End If
                ' vbQuestion and vbYesNo are added to combine the icon and button flags. Only an
                ' explicit No cancels.
                Dim respuesta As MsgBoxResult = MsgBox("Se va a generar un consumo de folios para el rango de fechas seleccionado. Desea continuar?", vbQuestion + vbYesNo, "EXCELeINFO")
                If respuesta = vbNo Then
                    Exit Sub
                End If
                ' CStr turns each Date into text using the current culture's date format, so the
                ' text the insert receives depends on the machine's regional settings.
                empresa.InsertarConsumoFolios(empresa.Id, CStr(fechaInicial), CStr(fechaFinal))
                ' PerformClick runs the query handler with the same dates and the current
                ' pending-only checkbox. If that query finds nothing, its own message appears
                ' before the success message.
                btnConsultarConsumo.PerformClick()
                MsgBox("Los datos fueron generados exitosamente.")
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        Else
            MsgBox("Rut Empresa no puede estar vacío")
            Exit Sub
        End If

    End Sub

    Private Sub btnConsultarConsumo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConsultarConsumo.Click
        If txtRutEmpresa.Text <> "" Then
            Try
                Dim fechaInicial As Date
                Dim fechaFinal As Date
                If txtFechaInicial.Text <> "" And txtFechaFinal.Text <> "" Then
                    fechaInicial = ValidarFecha(txtFechaInicial.Text, "La fecha inicial es inválida. Debe ser por ejemplo, 01/01/2016")
                    fechaFinal = ValidarFecha(txtFechaFinal.Text, "La fecha final es inválida. Debe ser por ejemplo, 01/01/2016")
                Else
                    MsgBox("Debe ingresar el rango de fechas para procesar los consumos de folios")
                    Exit Sub
                End If
                ' The checkbox is passed to the search as a 1 or 0 flag rather than as a Boolean.
                Dim soloPendientes As Integer
                If chkSoloPendientes.Checked Then
                    soloPendientes = 1
                Else
                    soloPendientes = 0
                End If
                Dim dsConsumos As DataSet = empresa.BuscarConsumosFolios(empresa.Id, CStr(fechaInicial), CStr(fechaFinal), soloPendientes)
                ' Tables(0) is read without checking the table count. With zero rows the grid
                ' keeps whatever it showed before and only a message appears.
                If Not dsConsumos.Tables(0).Rows.Count = 0 Then
                    LlenarGrillaConsumosFolios(dsConsumos)
                Else
                    MsgBox("No se encontraron consumos de folios generados para el rango de fechas seleccionado.")
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        Else
            MsgBox("Rut Empresa no puede estar vacío")
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the grid's table style and a fresh DataTable on every call, then copies the five
    ''' known fields from the first result table.
    ''' </summary>
    Private Sub LlenarGrillaConsumosFolios(ByVal consumos As DataSet)
        Dim dtConsumos As New DataTable
        ' This name must equal the style's MappingName on the next lines. Otherwise the DataGrid
        ' ignores the style and shows default columns.
        dtConsumos.TableName = "consumos"

        Dim gridTableStyle1 As New DataGridTableStyle()
        gridTableStyle1.MappingName = "consumos"

        Dim colFechaRegistro As New DataGridTextBoxColumn()
        Dim colFechaConsumo As New DataGridTextBoxColumn()
        Dim colSecuencia As New DataGridTextBoxColumn()
        Dim colNumEnvio As New DataGridTextBoxColumn()
        Dim colEstado As New DataGridTextBoxColumn()

        With colFechaRegistro
            .Width = 180
            .MappingName = "FechaRegistro"
            .HeaderText = "FechaRegistro"
            .ReadOnly = False
        End With

        With colFechaConsumo
            .Width = 180
            .MappingName = "FechaConsumo"
            .HeaderText = "FechaConsumo"
            .ReadOnly = True
        End With

        With colSecuencia
            .Width = 100
            .MappingName = "Secuencia"
            .HeaderText = "Secuencia"
            .ReadOnly = True
        End With

        With colNumEnvio
            .Width = 150
            .MappingName = "NumEnvio"
            .HeaderText = "NumEnvio"
            .ReadOnly = True
        End With

        With colEstado
            .Width = 150
            .MappingName = "Estado"
            .HeaderText = "Estado"
            .ReadOnly = True
        End With

        With gridTableStyle1.GridColumnStyles
            .Add(colFechaRegistro)
            .Add(colFechaConsumo)
            .Add(colSecuencia)
            .Add(colNumEnvio)
            .Add(colEstado)
        End With

        ' Clearing first keeps exactly one style after repeated queries, because adding a second
        ' style with the same mapping name would conflict.
        dgvConsumosFolios.TableStyles.Clear()
        dgvConsumosFolios.TableStyles.AddRange(New DataGridTableStyle() {gridTableStyle1})

        ' The columns are added in a different order from the style. The grid shows them in style
        ' order, with FechaRegistro first.
        Dim FechaConsumo As New DataColumn("FechaConsumo", GetType(System.String))
        FechaConsumo.ReadOnly = True
        dtConsumos.Columns.Add(FechaConsumo)

        Dim FechaRegistro As New DataColumn("FechaRegistro", GetType(System.String))
        FechaRegistro.ReadOnly = True
        dtConsumos.Columns.Add(FechaRegistro)

        Dim Secuencia As New DataColumn("Secuencia", GetType(System.String))
        Secuencia.ReadOnly = True
        dtConsumos.Columns.Add(Secuencia)

        Dim NumEnvio As New DataColumn("NumEnvio", GetType(System.String))
        NumEnvio.ReadOnly = True
        dtConsumos.Columns.Add(NumEnvio)

        Dim Estado As New DataColumn("Estado", GetType(System.String))
        Estado.ReadOnly = True
        dtConsumos.Columns.Add(Estado)

        ' An empty DataSet or empty first table still binds an empty table, which clears the grid.
        ' Each source row must contain all five column names, or the indexer throws.
        If consumos.Tables.Count <> 0 Then
            If consumos.Tables(0).Rows.Count <> 0 Then
                For Each Fila As DataRow In consumos.Tables(0).Rows
                    Dim consumo As DataRow = dtConsumos.NewRow()
                    consumo("FechaRegistro") = Fila("FechaRegistro")
                    consumo("FechaConsumo") = Fila("FechaConsumo")
                    consumo("Secuencia") = Fila("Secuencia")
                    consumo("NumEnvio") = Fila("NumEnvio")
                    consumo("Estado") = Fila("Estado")
                    dtConsumos.Rows.Add(consumo)
                Next
            End If
        End If
        ' Binding replaces the previous source, so earlier results are dropped.
        dgvConsumosFolios.DataSource = dtConsumos

    End Sub

    ''' <summary>
    ''' Changing the contracted system resets the special-profile state through
    ''' LimpiarPerfilEspecial.
    ''' </summary>
    Private Sub cmbSistemasContratados_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSistemasContratados.SelectedIndexChanged
        LimpiarPerfilEspecial()

    End Sub

    ''' <summary>
    ''' Changing the profile resets the same state as a system change.
    ''' </summary>
    Private Sub cmbPerfiles_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPerfiles.SelectedIndexChanged
        LimpiarPerfilEspecial()

    End Sub

    Private Sub btnBuscarEmpresas_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBuscarEmpresas.Click
        BuscarEmpresasCandidatasPerfilEspecial()


    End Sub

    Private Sub btnCrearPerfil_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCrearPerfil.Click
        ' Late-bound, so the grid's DataSource is used as a table without a cast. A non-zero
        ' Rows.Count counts as True in the If below.
        Dim dtEmpresas = dgvEmpresas.DataSource
        If dtEmpresas.Rows.Count Then
            ' A first row with a null Codigo is treated as having no companies.
            If dtEmpresas.Rows(0).Item("Codigo") Is DBNull.Value Then
                MsgBox("No se encontraron empresas para este cliente.")
                Exit Sub
            End If
        Else
            MsgBox("No se encontraron Sistemas para este Cliente.")
            Exit Sub
        End If
        Try
            Dim Sistema = cmbSistemasContratados.SelectedValue
            Dim Perfil = cmbPerfiles.Text
            ' The selected value holds series and system type joined by "||". For example,
            ' "501||36" gives series 501 and system type 36.
            Dim serie = Split(Sistema, "||")(0)
            Dim idSistema = Split(Sistema, "||")(1)
            Dim Empresas As Object
            Dim SeleccionoEmpresa As Object
            Empresas = ""

            SeleccionoEmpresa = False
            ' Each ticked row appends its code plus "||". For example, codes 10 and 20 give
            ' "10||20||".
            For Each dr As DataRow In dtEmpresas.Rows
                If dr("Seleccionar") = True Then
                    Empresas = Empresas + dr("Codigo") + "||"
                    SeleccionoEmpresa = True
                End If
            Next
            If Not SeleccionoEmpresa Then
                MsgBox("Debe seleccionar una empresa")
                Exit Sub
            End If
            ' Trims the trailing separator. "10||20||" has length 8, so Mid(…, 1, 6) gives
            ' "10||20".
            Empresas = Mid(Empresas, 1, Len(Empresas) - 2)
            Dim idPerfil As Object = 0

            Dim Perfilamiento As New Perfilamiento(empresa.Rut)
            ' The group is created first. Only a positive id goes on to profile creation, and any
            ' other result ends silently with no message.
            idPerfil = Perfilamiento.CrearGrupoDeUsuarioPerfilEspecial(empresa.Rut, Empresas, idSistema, serie, Perfil)
            If idPerfil > 0 Then
                ' System types 36, 42, 43, 44 and 45 use creaPerfilEspecialCirrus, which is not
                ' given the company list. Every other type passes the list to creaPerfilEspecial.
                If idSistema = 36 Or idSistema = 42 Or idSistema = 43 Or idSistema = 44 Or idSistema = 45 Then
                    idPerfil = Perfilamiento.creaPerfilEspecialCirrus(empresa.Rut, idSistema, serie, Perfil)
                Else
                    idPerfil = Perfilamiento.creaPerfilEspecial(empresa.Rut, Empresas, idSistema, serie, Perfil)
                End If

                ' This now tests the id returned by the second call. On success the candidate grid
                ' is reloaded.
                If idPerfil > 0 Then
                    MsgBox("Perfil especial creado correctamente")
                    BuscarEmpresasCandidatasPerfilEspecial()
                Else
                    MsgBox("Grupo de perfil especial no pudo ser creado")
                End If

            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Clears the result label first so earlier text does not linger. The guard tests the text box,
    ''' but the update uses empresa.Rut. Unlike the other handlers, this one has no Try.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        ResultadoUpdateBoletas.Text = ""
        If Me.txtRutEmpresa.Text <> "" Then
            ResultadoUpdateBoletas.Text = empresa.ActualizarFormatoABoleta(empresa.Rut)
        Else
            MsgBox("Rut Empresa no puede estar vacío")
            Exit Sub
        End If
    End Sub
End Class
