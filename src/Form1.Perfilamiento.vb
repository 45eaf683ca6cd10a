' Drives the profiling tab of Form1: it enables or disables tab pages by comparing the Windows
' user name with lists of user names in the app settings, and it fills the systems, employees and
' entities grids and the special-profile systems combo for the company in Me.empresa. Each
' grid-filling method builds a DataGridTableStyle whose MappingName equals the TableName of the
' table it binds, because a DataGrid applies only the style whose name matches the bound table.
' Loaders that query by company first check that txtRutEmpresa holds text and then read the RUT
' from Me.empresa, so that field must already be set. The Limpiar methods reset the grids and
' tabs, and the carga methods fill them with data.
Imports System.Data.SqlClient

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Metodos de pestaña de perfilamiento"
    ''' <summary>
    ''' Re-enables every tab first, so that each call starts from a fully open state, and then
    ''' disables pages according to two independent lists of up to 20 user names each. Page indexes
    ''' up to 10 are used directly, so the TabControl must have at least 11 pages.
    ''' </summary>
    Private Sub LimpiarBloqueoTabs()
        Dim i As Integer
        Dim j As Integer
        ' The count is read at run time, so the loop covers however many pages the designer
        ' created.
        j = Me.TabControl1.TabPages.Count
        For i = 0 To j - 1
            TabControl1.TabPages(i).Enabled = True
        Next
        Dim pEspecial1 As Object
        Dim pEspecial2 As Object
        Dim pEspecial3 As Object
        Dim pEspecial4 As Object
        Dim pEspecial5 As Object
        Dim pEspecial6 As Object
        Dim pEspecial7 As Object
        Dim pEspecial8 As Object
        Dim pEspecial9 As Object
        Dim pEspecial10 As Object
        Dim pEspecial11 As Object
        Dim pEspecial12 As Object
        Dim pEspecial13 As Object
        Dim pEspecial14 As Object
        Dim pEspecial15 As Object
        Dim pEspecial16 As Object
        Dim pEspecial17 As Object
        Dim pEspecial18 As Object
        Dim pEspecial19 As Object
        Dim pEspecial20 As Object
        ' Keys usuarioPerfilEspecial1 to usuarioPerfilEspecial20 are read one by one. A key that
        ' is absent yields Nothing, and that slot then simply fails to match a real user name.
        pEspecial1 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioPerfilEspecial1")
        pEspecial2 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioPerfilEspecial2")
        pEspecial3 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioPerfilEspecial3")
        pEspecial4 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioPerfilEspecial4")
        pEspecial5 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioPerfilEspecial5")
        pEspecial6 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioPerfilEspecial6")
        pEspecial7 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioPerfilEspecial7")
        pEspecial8 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioPerfilEspecial8")
        pEspecial9 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioPerfilEspecial9")
        pEspecial10 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioPerfilEspecial10")
        pEspecial11 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioPerfilEspecial11")
        pEspecial12 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioPerfilEspecial12")
        pEspecial13 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioPerfilEspecial13")
        pEspecial14 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioPerfilEspecial14")
        pEspecial15 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioPerfilEspecial15")
        pEspecial16 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioPerfilEspecial16")
        pEspecial17 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioPerfilEspecial17")
        pEspecial18 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioPerfilEspecial18")
        pEspecial19 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioPerfilEspecial19")
        pEspecial20 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioPerfilEspecial20")
        Dim restringeFE1 As Object
        Dim restringeFE2 As Object
        Dim restringeFE3 As Object
        Dim restringeFE4 As Object
        Dim restringeFE5 As Object
        Dim restringeFE6 As Object
        Dim restringeFE7 As Object
        Dim restringeFE8 As Object
        Dim restringeFE9 As Object
        Dim restringeFE10 As Object
        ' The usuarioRestringeFE1 to usuarioRestringeFE20 list controls the block of pages
        ' disabled below. It is separate from the special-profile list, so a user can be on one
        ' list, on both, or on neither.
        restringeFE1 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioRestringeFE1")
        restringeFE2 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioRestringeFE2")
        restringeFE3 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioRestringeFE3")
        restringeFE4 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioRestringeFE4")
        restringeFE5 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioRestringeFE5")
        restringeFE6 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioRestringeFE6")
        restringeFE7 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioRestringeFE7")
        restringeFE8 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioRestringeFE8")
        restringeFE9 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioRestringeFE9")
        restringeFE10 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioRestringeFE10")
        Dim restringeFE11 As Object
        Dim restringeFE12 As Object
        Dim restringeFE13 As Object
        Dim restringeFE14 As Object
        Dim restringeFE15 As Object
        Dim restringeFE16 As Object
        Dim restringeFE17 As Object
        Dim restringeFE18 As Object
        Dim restringeFE19 As Object
        Dim restringeFE20 As Object
        restringeFE11 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioRestringeFE11")
        restringeFE12 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioRestringeFE12")
        restringeFE13 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioRestringeFE13")
        restringeFE14 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioRestringeFE14")
        restringeFE15 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioRestringeFE15")
        restringeFE16 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioRestringeFE16")
        restringeFE17 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioRestringeFE17")
        restringeFE18 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioRestringeFE18")
        restringeFE19 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioRestringeFE19")
        restringeFE20 = System.Configuration.ConfigurationSettings.AppSettings.Item("usuarioRestringeFE20")
        ' The chain uses And, not AndAlso, so all 20 comparisons run. The condition is true only
        ' when the user name differs from every entry, meaning the user is on no list. For
        ' example, a user listed only in usuarioRestringeFE3 skips this block, so pages 0–4, 6 and
        ' 9 stay enabled.
        If Environment.UserName <> restringeFE1 And Environment.UserName <> restringeFE2 And Environment.UserName <> restringeFE3 And Environment.UserName <> restringeFE4 And Environment.UserName <> restringeFE5 And Environment.UserName <> restringeFE6 And Environment.UserName <> restringeFE7 And Environment.UserName <> restringeFE8 And Environment.UserName <> restringeFE9 And Environment.UserName <> restringeFE10 And Environment.UserName <> restringeFE11 And Environment.UserName <> restringeFE12 And Environment.UserName <> restringeFE13 And Environment.UserName <> restringeFE14 And Environment.UserName <> restringeFE15 And Environment.UserName <> restringeFE16 And Environment.UserName <> restringeFE17 And Environment.UserName <> restringeFE18 And Environment.UserName <> restringeFE19 And Environment.UserName <> restringeFE20 Then
            ' Pages 5, 7 and 8 are not in this set, so unlisted users still reach them.
            TabControl1.TabPages(0).Enabled = False
            TabControl1.TabPages(1).Enabled = False
            TabControl1.TabPages(2).Enabled = False
            TabControl1.TabPages(3).Enabled = False
            TabControl1.TabPages(4).Enabled = False
            TabControl1.TabPages(6).Enabled = False
            TabControl1.TabPages(9).Enabled = False

        End If
        ' Same all-entries test against the special-profile list. Only page 10 depends on it, so a
        ' user listed here but not in the restriction list gets page 10 and loses pages 0–4, 6 and
        ' 9.
        If Environment.UserName <> pEspecial1 And Environment.UserName <> pEspecial2 And Environment.UserName <> pEspecial3 And Environment.UserName <> pEspecial4 And Environment.UserName <> pEspecial5 And Environment.UserName <> pEspecial6 And Environment.UserName <> pEspecial7 And Environment.UserName <> pEspecial8 And Environment.UserName <> pEspecial9 And Environment.UserName <> pEspecial10 And Environment.UserName <> pEspecial11 And Environment.UserName <> pEspecial12 And Environment.UserName <> pEspecial13 And Environment.UserName <> pEspecial14 And Environment.UserName <> pEspecial15 And Environment.UserName <> pEspecial16 And Environment.UserName <> pEspecial17 And Environment.UserName <> pEspecial18 And Environment.UserName <> pEspecial19 And Environment.UserName <> pEspecial20 Then
            TabControl1.TabPages(10).Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Disables every page, the opposite of the first loop in LimpiarBloqueoTabs. Calling
    ''' LimpiarBloqueoTabs afterwards reopens the pages the current user is allowed.
    ''' </summary>
    Private Sub BloqueoTabs()
        Dim i As Integer
        Dim j As Integer
        j = Me.TabControl1.TabPages.Count
        For i = 0 To j - 1
            Me.TabControl1.TabPages(i).Enabled = False
        Next
    End Sub

    ''' <summary>
    ''' Unlike cargaFuncionarios, this has no txtRutEmpresa guard, so Me.empresa must already be
    ''' set. It passes True where cargaFuncionarios passes False to the same query.
    ''' </summary>
    Private Sub LimpiarFuncionarios()
        Dim dtFuncionarios As New DataTable
        'funcionarios
        dtFuncionarios = Perfilamiento.UsuariosEstadoCertificado(Me.empresa.Rut, True)
        LlenarGrillaFuncionarios(dtFuncionarios)
    End Sub

    ''' <summary>
    ''' Binding an empty DataSet works because LlenarGrillaSistemas skips the copy loop when there
    ''' are no tables. The grid then shows the styled columns with no rows.
    ''' </summary>
    Private Sub LimpiarPerfilamiento()
        'Limpiando grillas
        Dim dsSistemas As New DataSet

        ' Also replaces the grid's table style, so the grid keeps its layout after being cleared.
        LlenarGrillaSistemas(dsSistemas)

    End Sub

    ''' <summary>
    ''' Does nothing while the RUT text box is empty, which leaves any earlier grid contents in
    ''' place.
    ''' </summary>
    Private Sub cargarSistemasParaPerfilamiento()
        If txtRutEmpresa.Text <> "" Then


            Dim dsSistemas As DataSet = Perfilamiento.BuscarSistemasActivos(Me.empresa.Rut)
            LlenarGrillaSistemas(dsSistemas)
        End If
    End Sub


    ''' <summary>
    ''' Fills cmbSistemasContratados with only some of the company's systems, those whose type id is
    ''' in the fixed list below. Each entry pairs a readable label with a composite key from which
    ''' serial and type can be split.
    ''' </summary>
    Private Sub cargarInfoPerfilEspecial()

        If txtRutEmpresa.Text <> "" Then

            Dim tabladeSistemas As New DataTable
            Dim table As New DataTable
            Dim Row As DataRow
            Dim rowsis As DataRow
            Dim fila As Object

            ' Builds a two-column table in memory, with the label in "sistema" and the key in
            ' "llave". It is bound as the combo's display and value members.
            table.Columns.Add("sistema", GetType(String))
            table.Columns.Add("llave", GetType(String))
            ' Only the first table of the returned DataSet is read.
            tabladeSistemas = Perfilamiento.BuscarSistemasComputacionalesGlobalesPorRut(Me.empresa.Rut).Tables(0)
            For Each rowsis In tabladeSistemas.Rows
                Dim descriptor As Object = rowsis.Item("Codigo_Tipo_Sistema")
                Dim numerod As Object = rowsis.Item("Numero_Serie")
                Dim tipod As Object = rowsis.Item("Tipo_De_Sistema_Computacional_Id")
                ' For example, serial 1234 with type id 13 gives the label "<Codigo_Tipo_Sistema>
                ' Serie 1234" and the key "1234||13". Splitting the key on "||" gives back the
                ' serial and the type.
                fila = descriptor & " Serie " & numerod
                Dim llave As Object = numerod & "||" & tipod
                ' Rows with any other type id are skipped. If none match, the combo is bound to an
                ' empty table.
                If tipod = "2" Or tipod = "13" Or tipod = "15" Or tipod = "36" Or tipod = "42" Or tipod = "43" Or tipod = "44" Or tipod = "45" Then
                    Row = table.NewRow
                    Row("sistema") = fila
                    Row("llave") = llave
                    table.Rows.Add(Row)
                End If
            Next
            ' DataSource is set before DisplayMember and ValueMember, the same order used for
            ' every binding in this method.
            Me.cmbSistemasContratados.DataSource = table
            Me.cmbSistemasContratados.DisplayMember = "sistema"
            Me.cmbSistemasContratados.ValueMember = "llave"

        End If
    End Sub

    ''' <summary>
    ''' Binds dgvEmpresas to a fresh table with an editable checkbox column and read-only Codigo and
    ''' Descripcion, copied from the first table of the argument. That source table must have Codigo
    ''' and Descripcion columns.
    ''' </summary>
    Private Sub LlenarGrillaSujetosContables(ByVal empresas As DataSet)

        Dim tabla As New DataTable
        Dim Row As DataRow
        ' Must equal combGridStyle.MappingName, or the DataGrid ignores the custom style.
        tabla.TableName = "sujetos"
        Dim combGridStyle As New DataGridTableStyle
        combGridStyle.MappingName = "sujetos"

        Dim columnaSeleccionar As New DataGridBoolColumn
        Dim columnaCodigoSbjCnt As New DataGridTextBoxColumn
        Dim columnaDescripcionSbjCnt As New DataGridTextBoxColumn


        With columnaSeleccionar
            .Width = 55
            .MappingName = "Seleccionar"
            .HeaderText = "Seleccionar"
            .ReadOnly = False
        End With

        With columnaCodigoSbjCnt
            .Width = 200
            .MappingName = "Codigo"
            .HeaderText = "Código"
            .ReadOnly = True
        End With

        With columnaDescripcionSbjCnt
            .Width = 260
            .MappingName = "Descripcion"
            .HeaderText = "Descripción"
            .ReadOnly = True
        End With
        With combGridStyle.GridColumnStyles
            .Add(columnaSeleccionar)
            .Add(columnaCodigoSbjCnt)
            .Add(columnaDescripcionSbjCnt)
        End With

        ' Removes the style at index 0 before adding the new one, so dgvEmpresas must already hold
        ' at least one style. Each call then keeps exactly one.
        Me.dgvEmpresas.TableStyles.RemoveAt(0)
        Me.dgvEmpresas.TableStyles.AddRange(New DataGridTableStyle() {combGridStyle})

        Dim dc As DataColumn
        dc = New DataColumn("Seleccionar", GetType(System.Boolean))
        ' Every row starts unchecked. The loop also sets it explicitly.
        dc.DefaultValue = False
        dc.ReadOnly = False
        tabla.Columns.Add(dc)

        Dim dc1 As DataColumn
        dc1 = New DataColumn("Codigo", GetType(System.String))
        dc1.ReadOnly = True
        tabla.Columns.Add(dc1)

        Dim dc2 As DataColumn
        dc2 = New DataColumn("Descripcion", GetType(System.String))
        dc2.ReadOnly = True
        tabla.Columns.Add(dc2)
        tabla.Columns("Codigo").ColumnMapping = MappingType.Hidden
        ' With no table or no rows, the grid is still bound to the empty, styled table, so it
        ' shows headers only.
        If empresas.Tables.Count <> 0 Then
            If empresas.Tables(0).Rows.Count <> 0 Then
                For Each empresa As DataRow In empresas.Tables(0).Rows
                    Row = tabla.NewRow
                    Row("Seleccionar") = False
                    Row("Codigo") = empresa.Item("Codigo")
                    Row("Descripcion") = empresa.Item("Descripcion")
                    tabla.Rows.Add(Row)
                Next
            End If
        End If
        With Me.dgvEmpresas
            .DataSource = tabla
        End With
    End Sub

    ''' <summary>
    ''' Works like LlenarGrillaSujetosContables for dgvSistemasCliente, but adds an Int64 Id column.
    ''' That column has no column style, so it is not shown, yet it stays on each row where code
    ''' reading the checked systems can find it.
    ''' </summary>
    Private Sub LlenarGrillaSistemas(ByVal sistemas As DataSet)

        Dim tabla As New DataTable
        Dim Row As DataRow
        tabla.TableName = "sistemas"
        Dim combGridStyle As New DataGridTableStyle
        combGridStyle.MappingName = "sistemas"

        Dim columnaSeleccionar As New DataGridBoolColumn
        Dim columnaCodigoSistema As New DataGridTextBoxColumn
        Dim columnaDescripcionSistema As New DataGridTextBoxColumn

        With columnaSeleccionar
            .Width = 55
            .MappingName = "Seleccionar"
            .HeaderText = "Seleccionar"
            .ReadOnly = False
        End With

        With columnaCodigoSistema
            .Width = 200
            .MappingName = "Codigo"
            .HeaderText = "Código"
            .ReadOnly = True
        End With

        With columnaDescripcionSistema
            .Width = 260
            .MappingName = "Descripcion"
            .HeaderText = "Descripción"
            .ReadOnly = True
        End With
        With combGridStyle.GridColumnStyles
            .Add(columnaSeleccionar)
            .Add(columnaCodigoSistema)
            .Add(columnaDescripcionSistema)
        End With

        ' As with the other grids, dgvSistemasCliente must already hold one table style at index 0
        ' for RemoveAt to succeed.
        Me.dgvSistemasCliente.TableStyles.RemoveAt(0)
        Me.dgvSistemasCliente.TableStyles.AddRange(New DataGridTableStyle() {combGridStyle})

        Dim dc As DataColumn
        dc = New DataColumn("Seleccionar", GetType(System.Boolean))
        dc.DefaultValue = False
        dc.ReadOnly = False
        tabla.Columns.Add(dc)

        Dim dcId As DataColumn
        dcId = New DataColumn("Id", GetType(System.Int64))
        tabla.Columns.Add(dcId)

        Dim dc1 As DataColumn
        dc1 = New DataColumn("Codigo", GetType(System.String))
        dc1.ReadOnly = True
        tabla.Columns.Add(dc1)

        Dim dc2 As DataColumn
        dc2 = New DataColumn("Descripcion", GetType(System.String))
        dc2.ReadOnly = True
        tabla.Columns.Add(dc2)
        tabla.Columns("Id").ColumnMapping = MappingType.Hidden
        If sistemas.Tables.Count <> 0 Then
            If sistemas.Tables(0).Rows.Count <> 0 Then
                For Each sistema As DataRow In sistemas.Tables(0).Rows
                    Row = tabla.NewRow
                    Row("Seleccionar") = False
                    ' The source Id must be convertible to Int64, or adding the value to the row
                    ' fails.
                    Row("Id") = sistema.Item("Id")
                    Row("Codigo") = sistema.Item("Codigo")
                    Row("Descripcion") = sistema.Item("Descripcion")
                    tabla.Rows.Add(Row)
                Next
            End If
        End If
        With Me.dgvSistemasCliente
            .DataSource = tabla
        End With
    End Sub

#End Region

#Region "Metodos para pasar informacion de ventana secundaria a funcionarios y gestion de perfiles"


    ''' <summary>
    ''' Loads the employees grid only when a RUT has been entered, calling the same query as
    ''' LimpiarFuncionarios but with False.
    ''' </summary>
    Private Sub cargaFuncionarios()
        If txtRutEmpresa.Text <> "" Then
            Dim dtFuncionarios As New DataTable
            'funcionarios
            dtFuncionarios = Perfilamiento.UsuariosEstadoCertificado(Me.empresa.Rut, False)
            LlenarGrillaFuncionarios(dtFuncionarios)
        End If
    End Sub

    ''' <summary>
    ''' Binds the given table directly, without copying it. Its TableName is changed to
    ''' "funcionarios", so the caller's table is renamed as a side effect, which the style match
    ''' requires. The table is expected to have the Emp, RutFunc, Nom, Cer and Com columns used by
    ''' the styles.
    ''' </summary>
    Private Sub LlenarGrillaFuncionarios(ByVal tablaFuncionariosCertificado As DataTable)
        tablaFuncionariosCertificado.TableName = "funcionarios"
        Dim combGridStyle As New DataGridTableStyle
        combGridStyle.MappingName = "funcionarios"


        Dim clmEmpresa As New DataGridTextBoxColumn
        Dim clmRut As New DataGridTextBoxColumn
        Dim clmNombre As New DataGridTextBoxColumn
        Dim clmCer As New DataGridTextBoxColumn
        Dim clmCom As New DataGridTextBoxColumn

        With clmEmpresa
            ' The widths add up to 910, and all five columns are read-only, so this grid only
            ' displays data.
            .Width = 435
            .MappingName = "Emp"
            .HeaderText = "Empresa"
            .ReadOnly = True
        End With

        With clmRut
            .Width = 75
            .MappingName = "RutFunc"
            .HeaderText = "Rut"
            .ReadOnly = True
        End With

        With clmNombre
            .Width = 250
            .MappingName = "Nom"
            .HeaderText = "Nombre"
            .ReadOnly = True
        End With
        With clmCer
            .Width = 75
            .MappingName = "Cer"
            .HeaderText = "Certificado"
            .ReadOnly = True
        End With
        With clmCom
            .Width = 75
            .MappingName = "Com"
            .HeaderText = "Completo"
            .ReadOnly = True
        End With
        With combGridStyle.GridColumnStyles
            .Add(clmEmpresa)
            .Add(clmRut)
            .Add(clmNombre)
            .Add(clmCer)
            .Add(clmCom)
        End With

        ' DataGrid1 must already hold a style at index 0. Replacing it keeps a single style whose
        ' name matches the renamed table.
        Me.DataGrid1.TableStyles.RemoveAt(0)
        Me.DataGrid1.TableStyles.AddRange(New DataGridTableStyle() {combGridStyle})

        With Me.DataGrid1
            .DataSource = tablaFuncionariosCertificado
        End With
    End Sub

#End Region

End Class
