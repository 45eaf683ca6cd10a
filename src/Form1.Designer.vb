Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabAvanzaRetrocede = New System.Windows.Forms.TabPage
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.btnEnrolamiento = New System.Windows.Forms.Button
        Me.grbAccionEnrolamiento = New System.Windows.Forms.GroupBox
        Me.rdbRetrocedeCedula = New System.Windows.Forms.RadioButton
        Me.rdbRetrocedeCertificado = New System.Windows.Forms.RadioButton
        Me.rdbAvanzar = New System.Windows.Forms.RadioButton
        Me.TabHabilitaDoc = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtFechaAutorizacionDTE = New System.Windows.Forms.TextBox
        Me.txtFechaResolucionDTE = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtNumeroResolucionDTE = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.FacturaElectronica = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.ND = New System.Windows.Forms.CheckBox
        Me.NC = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnModificar = New System.Windows.Forms.Button
        Me.FEEx = New System.Windows.Forms.CheckBox
        Me.GD = New System.Windows.Forms.CheckBox
        Me.FacCo = New System.Windows.Forms.CheckBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.AsigMail = New System.Windows.Forms.CheckBox
        Me.ImpAdic = New System.Windows.Forms.CheckBox
        Me.Mail = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.chkDocExp = New System.Windows.Forms.CheckBox
        Me.TabAnulaFolios = New System.Windows.Forms.TabPage
        Me.btnAnular = New System.Windows.Forms.Button
        Me.txtFolioFinal = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtFolioInicial = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmbTiposDeDocumento = New System.Windows.Forms.ComboBox
        Me.TabHabilitaNuevaInterfaz = New System.Windows.Forms.TabPage
        Me.btnUsaNuevaInterfaz = New System.Windows.Forms.Button
        Me.chkUsaNuevaInterfaz = New System.Windows.Forms.CheckBox
        Me.lblRazonSocialEmpresa = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.TabHabilitaBoletas = New System.Windows.Forms.TabPage
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.ResultadoUpdateBoletas = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtFechaAutorizacionBoleta = New System.Windows.Forms.TextBox
        Me.txtFechaResolucionBoleta = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtNumeroResolucionBoleta = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.chkBoletaElectronica = New System.Windows.Forms.CheckBox
        Me.chkBoletaExentaElectronica = New System.Windows.Forms.CheckBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.btnModificarHabBoleta = New System.Windows.Forms.Button
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.TabHabilitaLogo = New System.Windows.Forms.TabPage
        Me.btnAgregarFormatoLogo = New System.Windows.Forms.Button
        Me.TabCambiaEstado = New System.Windows.Forms.TabPage
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.btnPasarABorradorRechazados = New System.Windows.Forms.Button
        Me.dgvDocumentosRechazados = New System.Windows.Forms.DataGrid
        Me.btnBuscarDocRechazados = New System.Windows.Forms.Button
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.txtFolioFinalRechazados = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.txtFolioInicialRechazados = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.cmbTiposDocUsadosRechazados = New System.Windows.Forms.ComboBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.txtFechaFinalDocRechazado = New System.Windows.Forms.TextBox
        Me.txtFechaInicialDocRechazados = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.TabPerfilamiento = New System.Windows.Forms.TabPage
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.btnPerfilar = New System.Windows.Forms.Button
        Me.lblRutUsuario = New System.Windows.Forms.Label
        Me.txtRutFuncionario = New System.Windows.Forms.TextBox
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.dgvSistemasCliente = New System.Windows.Forms.DataGrid
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGrid1 = New System.Windows.Forms.DataGrid
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn3 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.TabCertificadoFuncionario = New System.Windows.Forms.TabPage
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.TabConsumos = New System.Windows.Forms.TabPage
        Me.dgvConsumosFolios = New System.Windows.Forms.DataGrid
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.btnConsultarConsumo = New System.Windows.Forms.Button
        Me.Label29 = New System.Windows.Forms.Label
        Me.txtFechaFinal = New System.Windows.Forms.TextBox
        Me.txtFechaInicial = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.btnGenerarConsumo = New System.Windows.Forms.Button
        Me.chkSoloPendientes = New System.Windows.Forms.CheckBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.PerfilEspecial = New System.Windows.Forms.TabPage
        Me.btnCrearPerfil = New System.Windows.Forms.Button
        Me.dgvEmpresas = New System.Windows.Forms.DataGrid
        Me.DataGridTableStyle2 = New System.Windows.Forms.DataGridTableStyle
        Me.btnBuscarEmpresas = New System.Windows.Forms.Button
        Me.cmbPerfiles = New System.Windows.Forms.ComboBox
        Me.cmbSistemasContratados = New System.Windows.Forms.ComboBox
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lblRazonSocial = New System.Windows.Forms.Label
        Me.btnBuscar = New System.Windows.Forms.Button
        Me.txtRutEmpresa = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabControl1.SuspendLayout()
        Me.TabAvanzaRetrocede.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.grbAccionEnrolamiento.SuspendLayout()
        Me.TabHabilitaDoc.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabAnulaFolios.SuspendLayout()
        Me.TabHabilitaNuevaInterfaz.SuspendLayout()
        Me.TabHabilitaBoletas.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabHabilitaLogo.SuspendLayout()
        Me.TabCambiaEstado.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.dgvDocumentosRechazados, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPerfilamiento.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.dgvSistemasCliente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabCertificadoFuncionario.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.TabConsumos.SuspendLayout()
        CType(Me.dgvConsumosFolios, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox8.SuspendLayout()
        Me.PerfilEspecial.SuspendLayout()
        CType(Me.dgvEmpresas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabAvanzaRetrocede)
        Me.TabControl1.Controls.Add(Me.TabHabilitaDoc)
        Me.TabControl1.Controls.Add(Me.TabAnulaFolios)
        Me.TabControl1.Controls.Add(Me.TabHabilitaNuevaInterfaz)
        Me.TabControl1.Controls.Add(Me.TabHabilitaBoletas)
        Me.TabControl1.Controls.Add(Me.TabHabilitaLogo)
        Me.TabControl1.Controls.Add(Me.TabCambiaEstado)
        Me.TabControl1.Controls.Add(Me.TabPerfilamiento)
        Me.TabControl1.Controls.Add(Me.TabCertificadoFuncionario)
        Me.TabControl1.Controls.Add(Me.TabConsumos)
        Me.TabControl1.Controls.Add(Me.PerfilEspecial)
        Me.TabControl1.Location = New System.Drawing.Point(8, 104)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1120, 520)
        Me.TabControl1.TabIndex = 0
        '
        'TabAvanzaRetrocede
        '
        Me.TabAvanzaRetrocede.Controls.Add(Me.Panel5)
        Me.TabAvanzaRetrocede.Location = New System.Drawing.Point(4, 22)
        Me.TabAvanzaRetrocede.Name = "TabAvanzaRetrocede"
        Me.TabAvanzaRetrocede.Size = New System.Drawing.Size(1112, 494)
        Me.TabAvanzaRetrocede.TabIndex = 6
        Me.TabAvanzaRetrocede.Text = "Avanzar/Retroceder Cliente"
        '
        'Panel5
        '
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel5.Controls.Add(Me.btnEnrolamiento)
        Me.Panel5.Controls.Add(Me.grbAccionEnrolamiento)
        Me.Panel5.Location = New System.Drawing.Point(16, 16)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(760, 448)
        Me.Panel5.TabIndex = 49
        '
        'btnEnrolamiento
        '
        Me.btnEnrolamiento.Location = New System.Drawing.Point(512, 288)
        Me.btnEnrolamiento.Name = "btnEnrolamiento"
        Me.btnEnrolamiento.Size = New System.Drawing.Size(120, 24)
        Me.btnEnrolamiento.TabIndex = 48
        Me.btnEnrolamiento.Text = "Iniciar Proceso"
        '
        'grbAccionEnrolamiento
        '
        Me.grbAccionEnrolamiento.Controls.Add(Me.rdbRetrocedeCedula)
        Me.grbAccionEnrolamiento.Controls.Add(Me.rdbRetrocedeCertificado)
        Me.grbAccionEnrolamiento.Controls.Add(Me.rdbAvanzar)
        Me.grbAccionEnrolamiento.Location = New System.Drawing.Point(48, 64)
        Me.grbAccionEnrolamiento.Name = "grbAccionEnrolamiento"
        Me.grbAccionEnrolamiento.Size = New System.Drawing.Size(312, 168)
        Me.grbAccionEnrolamiento.TabIndex = 1
        Me.grbAccionEnrolamiento.TabStop = False
        Me.grbAccionEnrolamiento.Text = "Tipo de Acción en Enrolamiento"
        '
        'rdbRetrocedeCedula
        '
        Me.rdbRetrocedeCedula.Location = New System.Drawing.Point(16, 120)
        Me.rdbRetrocedeCedula.Name = "rdbRetrocedeCedula"
        Me.rdbRetrocedeCedula.Size = New System.Drawing.Size(208, 16)
        Me.rdbRetrocedeCedula.TabIndex = 2
        Me.rdbRetrocedeCedula.Text = "Retroceder para carga de Cédula"
        '
        'rdbRetrocedeCertificado
        '
        Me.rdbRetrocedeCertificado.Location = New System.Drawing.Point(16, 80)
        Me.rdbRetrocedeCertificado.Name = "rdbRetrocedeCertificado"
        Me.rdbRetrocedeCertificado.Size = New System.Drawing.Size(216, 16)
        Me.rdbRetrocedeCertificado.TabIndex = 1
        Me.rdbRetrocedeCertificado.Text = "Retroceder para carga de Certificado"
        '
        'rdbAvanzar
        '
        Me.rdbAvanzar.Checked = True
        Me.rdbAvanzar.Location = New System.Drawing.Point(16, 40)
        Me.rdbAvanzar.Name = "rdbAvanzar"
        Me.rdbAvanzar.Size = New System.Drawing.Size(144, 16)
        Me.rdbAvanzar.TabIndex = 0
        Me.rdbAvanzar.TabStop = True
        Me.rdbAvanzar.Text = "Avanzar Cliente"
        '
        'TabHabilitaDoc
        '
        Me.TabHabilitaDoc.Controls.Add(Me.GroupBox1)
        Me.TabHabilitaDoc.Controls.Add(Me.FacturaElectronica)
        Me.TabHabilitaDoc.Controls.Add(Me.Label3)
        Me.TabHabilitaDoc.Controls.Add(Me.ND)
        Me.TabHabilitaDoc.Controls.Add(Me.NC)
        Me.TabHabilitaDoc.Controls.Add(Me.Label2)
        Me.TabHabilitaDoc.Controls.Add(Me.btnModificar)
        Me.TabHabilitaDoc.Controls.Add(Me.FEEx)
        Me.TabHabilitaDoc.Controls.Add(Me.GD)
        Me.TabHabilitaDoc.Controls.Add(Me.FacCo)
        Me.TabHabilitaDoc.Controls.Add(Me.Panel3)
        Me.TabHabilitaDoc.Controls.Add(Me.Panel1)
        Me.TabHabilitaDoc.Location = New System.Drawing.Point(4, 22)
        Me.TabHabilitaDoc.Name = "TabHabilitaDoc"
        Me.TabHabilitaDoc.Size = New System.Drawing.Size(1112, 494)
        Me.TabHabilitaDoc.TabIndex = 0
        Me.TabHabilitaDoc.Text = "Habilita Documentos"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.txtFechaAutorizacionDTE)
        Me.GroupBox1.Controls.Add(Me.txtFechaResolucionDTE)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.txtNumeroResolucionDTE)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(16, 256)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(528, 128)
        Me.GroupBox1.TabIndex = 43
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Resolución"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(256, 88)
        Me.Label12.Name = "Label12"
        Me.Label12.TabIndex = 45
        Me.Label12.Text = "dd/mm/aaaa"
        '
        'txtFechaAutorizacionDTE
        '
        Me.txtFechaAutorizacionDTE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFechaAutorizacionDTE.Location = New System.Drawing.Point(368, 64)
        Me.txtFechaAutorizacionDTE.Name = "txtFechaAutorizacionDTE"
        Me.txtFechaAutorizacionDTE.Size = New System.Drawing.Size(120, 20)
        Me.txtFechaAutorizacionDTE.TabIndex = 12
        Me.txtFechaAutorizacionDTE.Text = ""
        '
        'txtFechaResolucionDTE
        '
        Me.txtFechaResolucionDTE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFechaResolucionDTE.Location = New System.Drawing.Point(120, 64)
        Me.txtFechaResolucionDTE.Name = "txtFechaResolucionDTE"
        Me.txtFechaResolucionDTE.Size = New System.Drawing.Size(120, 20)
        Me.txtFechaResolucionDTE.TabIndex = 11
        Me.txtFechaResolucionDTE.Text = ""
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(256, 64)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(112, 23)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "Fecha Autorización"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(8, 64)
        Me.Label9.Name = "Label9"
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Fecha Resolución"
        '
        'txtNumeroResolucionDTE
        '
        Me.txtNumeroResolucionDTE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumeroResolucionDTE.Location = New System.Drawing.Point(248, 24)
        Me.txtNumeroResolucionDTE.Name = "txtNumeroResolucionDTE"
        Me.txtNumeroResolucionDTE.Size = New System.Drawing.Size(120, 20)
        Me.txtNumeroResolucionDTE.TabIndex = 10
        Me.txtNumeroResolucionDTE.Text = ""
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(112, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(120, 23)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Número Resolución"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(8, 88)
        Me.Label11.Name = "Label11"
        Me.Label11.TabIndex = 44
        Me.Label11.Text = "dd/mm/aaaa"
        '
        'FacturaElectronica
        '
        Me.FacturaElectronica.Location = New System.Drawing.Point(64, 56)
        Me.FacturaElectronica.Name = "FacturaElectronica"
        Me.FacturaElectronica.Size = New System.Drawing.Size(144, 16)
        Me.FacturaElectronica.TabIndex = 2
        Me.FacturaElectronica.Text = "Factura Electrónica"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(320, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(136, 16)
        Me.Label3.TabIndex = 42
        Me.Label3.Text = "Otros:"
        '
        'ND
        '
        Me.ND.Location = New System.Drawing.Point(64, 104)
        Me.ND.Name = "ND"
        Me.ND.Size = New System.Drawing.Size(144, 16)
        Me.ND.TabIndex = 4
        Me.ND.Text = "Nota Débito"
        '
        'NC
        '
        Me.NC.Location = New System.Drawing.Point(64, 80)
        Me.NC.Name = "NC"
        Me.NC.Size = New System.Drawing.Size(144, 16)
        Me.NC.TabIndex = 3
        Me.NC.Text = "Nota de Crédito"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(136, 16)
        Me.Label2.TabIndex = 40
        Me.Label2.Text = "Tipos de Documentos:"
        '
        'btnModificar
        '
        Me.btnModificar.Location = New System.Drawing.Point(440, 408)
        Me.btnModificar.Name = "btnModificar"
        Me.btnModificar.Size = New System.Drawing.Size(104, 24)
        Me.btnModificar.TabIndex = 13
        Me.btnModificar.Text = "Modificar"
        '
        'FEEx
        '
        Me.FEEx.Location = New System.Drawing.Point(64, 176)
        Me.FEEx.Name = "FEEx"
        Me.FEEx.Size = New System.Drawing.Size(160, 16)
        Me.FEEx.TabIndex = 7
        Me.FEEx.Text = "Factura Electrónica Exenta"
        '
        'GD
        '
        Me.GD.Location = New System.Drawing.Point(64, 152)
        Me.GD.Name = "GD"
        Me.GD.Size = New System.Drawing.Size(144, 16)
        Me.GD.TabIndex = 6
        Me.GD.Text = "Guía despacho"
        '
        'FacCo
        '
        Me.FacCo.Location = New System.Drawing.Point(64, 128)
        Me.FacCo.Name = "FacCo"
        Me.FacCo.Size = New System.Drawing.Size(144, 16)
        Me.FacCo.TabIndex = 5
        Me.FacCo.Text = "Factura de Compra"
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.AsigMail)
        Me.Panel3.Controls.Add(Me.ImpAdic)
        Me.Panel3.Controls.Add(Me.Mail)
        Me.Panel3.Location = New System.Drawing.Point(288, 48)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(256, 184)
        Me.Panel3.TabIndex = 41
        '
        'AsigMail
        '
        Me.AsigMail.Location = New System.Drawing.Point(24, 32)
        Me.AsigMail.Name = "AsigMail"
        Me.AsigMail.Size = New System.Drawing.Size(152, 16)
        Me.AsigMail.TabIndex = 9
        Me.AsigMail.Text = "Asignar Email"
        '
        'ImpAdic
        '
        Me.ImpAdic.Location = New System.Drawing.Point(24, 8)
        Me.ImpAdic.Name = "ImpAdic"
        Me.ImpAdic.Size = New System.Drawing.Size(144, 16)
        Me.ImpAdic.TabIndex = 8
        Me.ImpAdic.Text = "Impuestos Adicionales"
        '
        'Mail
        '
        Me.Mail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Mail.Location = New System.Drawing.Point(8, 56)
        Me.Mail.Name = "Mail"
        Me.Mail.Size = New System.Drawing.Size(224, 48)
        Me.Mail.TabIndex = 15
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.chkDocExp)
        Me.Panel1.Location = New System.Drawing.Point(16, 48)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(232, 184)
        Me.Panel1.TabIndex = 38
        '
        'chkDocExp
        '
        Me.chkDocExp.Location = New System.Drawing.Point(48, 152)
        Me.chkDocExp.Name = "chkDocExp"
        Me.chkDocExp.Size = New System.Drawing.Size(168, 16)
        Me.chkDocExp.TabIndex = 44
        Me.chkDocExp.Text = "Documentos de Exportación"
        '
        'TabAnulaFolios
        '
        Me.TabAnulaFolios.Controls.Add(Me.btnAnular)
        Me.TabAnulaFolios.Controls.Add(Me.txtFolioFinal)
        Me.TabAnulaFolios.Controls.Add(Me.Label7)
        Me.TabAnulaFolios.Controls.Add(Me.txtFolioInicial)
        Me.TabAnulaFolios.Controls.Add(Me.Label6)
        Me.TabAnulaFolios.Controls.Add(Me.Label4)
        Me.TabAnulaFolios.Controls.Add(Me.cmbTiposDeDocumento)
        Me.TabAnulaFolios.Location = New System.Drawing.Point(4, 22)
        Me.TabAnulaFolios.Name = "TabAnulaFolios"
        Me.TabAnulaFolios.Size = New System.Drawing.Size(1112, 494)
        Me.TabAnulaFolios.TabIndex = 2
        Me.TabAnulaFolios.Text = "Anular Folios"
        '
        'btnAnular
        '
        Me.btnAnular.Location = New System.Drawing.Point(400, 216)
        Me.btnAnular.Name = "btnAnular"
        Me.btnAnular.TabIndex = 6
        Me.btnAnular.Text = "Anular"
        '
        'txtFolioFinal
        '
        Me.txtFolioFinal.Location = New System.Drawing.Point(208, 120)
        Me.txtFolioFinal.MaxLength = 10
        Me.txtFolioFinal.Name = "txtFolioFinal"
        Me.txtFolioFinal.TabIndex = 5
        Me.txtFolioFinal.Text = ""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(104, 120)
        Me.Label7.Name = "Label7"
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Folio Final"
        '
        'txtFolioInicial
        '
        Me.txtFolioInicial.Location = New System.Drawing.Point(208, 80)
        Me.txtFolioInicial.MaxLength = 10
        Me.txtFolioInicial.Name = "txtFolioInicial"
        Me.txtFolioInicial.TabIndex = 3
        Me.txtFolioInicial.Text = ""
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(104, 80)
        Me.Label6.Name = "Label6"
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Folio Inicial"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(96, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 23)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Tipo de Documento"
        '
        'cmbTiposDeDocumento
        '
        Me.cmbTiposDeDocumento.ItemHeight = 13
        Me.cmbTiposDeDocumento.Location = New System.Drawing.Point(208, 24)
        Me.cmbTiposDeDocumento.Name = "cmbTiposDeDocumento"
        Me.cmbTiposDeDocumento.Size = New System.Drawing.Size(296, 21)
        Me.cmbTiposDeDocumento.TabIndex = 0
        '
        'TabHabilitaNuevaInterfaz
        '
        Me.TabHabilitaNuevaInterfaz.Controls.Add(Me.btnUsaNuevaInterfaz)
        Me.TabHabilitaNuevaInterfaz.Controls.Add(Me.chkUsaNuevaInterfaz)
        Me.TabHabilitaNuevaInterfaz.Controls.Add(Me.lblRazonSocialEmpresa)
        Me.TabHabilitaNuevaInterfaz.Controls.Add(Me.Label5)
        Me.TabHabilitaNuevaInterfaz.Location = New System.Drawing.Point(4, 22)
        Me.TabHabilitaNuevaInterfaz.Name = "TabHabilitaNuevaInterfaz"
        Me.TabHabilitaNuevaInterfaz.Size = New System.Drawing.Size(1112, 494)
        Me.TabHabilitaNuevaInterfaz.TabIndex = 1
        Me.TabHabilitaNuevaInterfaz.Text = "Habilita Nueva Interfaz"
        '
        'btnUsaNuevaInterfaz
        '
        Me.btnUsaNuevaInterfaz.Location = New System.Drawing.Point(408, 240)
        Me.btnUsaNuevaInterfaz.Name = "btnUsaNuevaInterfaz"
        Me.btnUsaNuevaInterfaz.Size = New System.Drawing.Size(80, 24)
        Me.btnUsaNuevaInterfaz.TabIndex = 4
        Me.btnUsaNuevaInterfaz.Text = "Modificar"
        '
        'chkUsaNuevaInterfaz
        '
        Me.chkUsaNuevaInterfaz.Location = New System.Drawing.Point(184, 56)
        Me.chkUsaNuevaInterfaz.Name = "chkUsaNuevaInterfaz"
        Me.chkUsaNuevaInterfaz.TabIndex = 3
        Me.chkUsaNuevaInterfaz.Text = "Usa Nueva Interfaz"
        '
        'lblRazonSocialEmpresa
        '
        Me.lblRazonSocialEmpresa.Location = New System.Drawing.Point(64, 16)
        Me.lblRazonSocialEmpresa.Name = "lblRazonSocialEmpresa"
        Me.lblRazonSocialEmpresa.Size = New System.Drawing.Size(480, 23)
        Me.lblRazonSocialEmpresa.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 16)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Empresa:"
        '
        'TabHabilitaBoletas
        '
        Me.TabHabilitaBoletas.Controls.Add(Me.GroupBox9)
        Me.TabHabilitaBoletas.Controls.Add(Me.Button1)
        Me.TabHabilitaBoletas.Controls.Add(Me.GroupBox2)
        Me.TabHabilitaBoletas.Controls.Add(Me.chkBoletaElectronica)
        Me.TabHabilitaBoletas.Controls.Add(Me.chkBoletaExentaElectronica)
        Me.TabHabilitaBoletas.Controls.Add(Me.Label18)
        Me.TabHabilitaBoletas.Controls.Add(Me.btnModificarHabBoleta)
        Me.TabHabilitaBoletas.Controls.Add(Me.Panel4)
        Me.TabHabilitaBoletas.Location = New System.Drawing.Point(4, 22)
        Me.TabHabilitaBoletas.Name = "TabHabilitaBoletas"
        Me.TabHabilitaBoletas.Size = New System.Drawing.Size(1112, 494)
        Me.TabHabilitaBoletas.TabIndex = 3
        Me.TabHabilitaBoletas.Text = "Habilita Boletas"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.Label38)
        Me.GroupBox9.Controls.Add(Me.Label37)
        Me.GroupBox9.Controls.Add(Me.Label36)
        Me.GroupBox9.Controls.Add(Me.ResultadoUpdateBoletas)
        Me.GroupBox9.Cursor = System.Windows.Forms.Cursors.Default
        Me.GroupBox9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox9.Location = New System.Drawing.Point(576, 24)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(488, 328)
        Me.GroupBox9.TabIndex = 52
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Habilitar Formato Boletas"
        Me.GroupBox9.Visible = False
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(8, 40)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(280, 23)
        Me.Label38.TabIndex = 54
        Me.Label38.Text = "Considerar que el cliente debe:"
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(16, 96)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(400, 23)
        Me.Label37.TabIndex = 53
        Me.Label37.Text = "* Tener el logo cargado en el sistema factura electrónica"
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(16, 72)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(280, 23)
        Me.Label36.TabIndex = 52
        Me.Label36.Text = "* Estar autorizado a emitir Boletas"
        '
        'ResultadoUpdateBoletas
        '
        Me.ResultadoUpdateBoletas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ResultadoUpdateBoletas.Location = New System.Drawing.Point(16, 272)
        Me.ResultadoUpdateBoletas.Name = "ResultadoUpdateBoletas"
        Me.ResultadoUpdateBoletas.Size = New System.Drawing.Size(464, 32)
        Me.ResultadoUpdateBoletas.TabIndex = 51
        Me.ResultadoUpdateBoletas.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button1
        '
        Me.Button1.Enabled = False
        Me.Button1.Location = New System.Drawing.Point(920, 376)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(144, 23)
        Me.Button1.TabIndex = 50
        Me.Button1.Text = "Habilitar Formato"
        Me.Button1.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.txtFechaAutorizacionBoleta)
        Me.GroupBox2.Controls.Add(Me.txtFechaResolucionBoleta)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.txtNumeroResolucionBoleta)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(12, 223)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(528, 128)
        Me.GroupBox2.TabIndex = 49
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Resolución"
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(256, 88)
        Me.Label13.Name = "Label13"
        Me.Label13.TabIndex = 45
        Me.Label13.Text = "dd/mm/aaaa"
        '
        'txtFechaAutorizacionBoleta
        '
        Me.txtFechaAutorizacionBoleta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFechaAutorizacionBoleta.Location = New System.Drawing.Point(368, 64)
        Me.txtFechaAutorizacionBoleta.Name = "txtFechaAutorizacionBoleta"
        Me.txtFechaAutorizacionBoleta.Size = New System.Drawing.Size(120, 20)
        Me.txtFechaAutorizacionBoleta.TabIndex = 12
        Me.txtFechaAutorizacionBoleta.Text = ""
        '
        'txtFechaResolucionBoleta
        '
        Me.txtFechaResolucionBoleta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFechaResolucionBoleta.Location = New System.Drawing.Point(120, 64)
        Me.txtFechaResolucionBoleta.Name = "txtFechaResolucionBoleta"
        Me.txtFechaResolucionBoleta.Size = New System.Drawing.Size(120, 20)
        Me.txtFechaResolucionBoleta.TabIndex = 11
        Me.txtFechaResolucionBoleta.Text = ""
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(256, 64)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(112, 23)
        Me.Label14.TabIndex = 4
        Me.Label14.Text = "Fecha Autorización"
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(8, 64)
        Me.Label15.Name = "Label15"
        Me.Label15.TabIndex = 2
        Me.Label15.Text = "Fecha Resolución"
        '
        'txtNumeroResolucionBoleta
        '
        Me.txtNumeroResolucionBoleta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumeroResolucionBoleta.Location = New System.Drawing.Point(248, 24)
        Me.txtNumeroResolucionBoleta.Name = "txtNumeroResolucionBoleta"
        Me.txtNumeroResolucionBoleta.Size = New System.Drawing.Size(120, 20)
        Me.txtNumeroResolucionBoleta.TabIndex = 10
        Me.txtNumeroResolucionBoleta.Text = ""
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(112, 24)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(120, 23)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "Número Resolución"
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(8, 88)
        Me.Label17.Name = "Label17"
        Me.Label17.TabIndex = 44
        Me.Label17.Text = "dd/mm/aaaa"
        '
        'chkBoletaElectronica
        '
        Me.chkBoletaElectronica.Location = New System.Drawing.Point(60, 47)
        Me.chkBoletaElectronica.Name = "chkBoletaElectronica"
        Me.chkBoletaElectronica.Size = New System.Drawing.Size(144, 16)
        Me.chkBoletaElectronica.TabIndex = 44
        Me.chkBoletaElectronica.Text = "Boleta Electrónica"
        '
        'chkBoletaExentaElectronica
        '
        Me.chkBoletaExentaElectronica.Location = New System.Drawing.Point(60, 71)
        Me.chkBoletaExentaElectronica.Name = "chkBoletaExentaElectronica"
        Me.chkBoletaExentaElectronica.Size = New System.Drawing.Size(156, 16)
        Me.chkBoletaExentaElectronica.TabIndex = 45
        Me.chkBoletaExentaElectronica.Text = "Boleta Exenta Electrónica"
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(12, 15)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(136, 16)
        Me.Label18.TabIndex = 48
        Me.Label18.Text = "Tipos de Documentos:"
        '
        'btnModificarHabBoleta
        '
        Me.btnModificarHabBoleta.Location = New System.Drawing.Point(436, 375)
        Me.btnModificarHabBoleta.Name = "btnModificarHabBoleta"
        Me.btnModificarHabBoleta.Size = New System.Drawing.Size(104, 24)
        Me.btnModificarHabBoleta.TabIndex = 46
        Me.btnModificarHabBoleta.Text = "Modificar"
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Location = New System.Drawing.Point(12, 39)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(260, 168)
        Me.Panel4.TabIndex = 47
        '
        'TabHabilitaLogo
        '
        Me.TabHabilitaLogo.Controls.Add(Me.btnAgregarFormatoLogo)
        Me.TabHabilitaLogo.Location = New System.Drawing.Point(4, 22)
        Me.TabHabilitaLogo.Name = "TabHabilitaLogo"
        Me.TabHabilitaLogo.Size = New System.Drawing.Size(1112, 494)
        Me.TabHabilitaLogo.TabIndex = 4
        Me.TabHabilitaLogo.Text = "Habilita Logo"
        '
        'btnAgregarFormatoLogo
        '
        Me.btnAgregarFormatoLogo.Location = New System.Drawing.Point(200, 80)
        Me.btnAgregarFormatoLogo.Name = "btnAgregarFormatoLogo"
        Me.btnAgregarFormatoLogo.Size = New System.Drawing.Size(180, 23)
        Me.btnAgregarFormatoLogo.TabIndex = 0
        Me.btnAgregarFormatoLogo.Text = "Agregar Formato Logo con Info"
        '
        'TabCambiaEstado
        '
        Me.TabCambiaEstado.Controls.Add(Me.GroupBox5)
        Me.TabCambiaEstado.Controls.Add(Me.btnBuscarDocRechazados)
        Me.TabCambiaEstado.Controls.Add(Me.GroupBox4)
        Me.TabCambiaEstado.Controls.Add(Me.Label19)
        Me.TabCambiaEstado.Controls.Add(Me.GroupBox3)
        Me.TabCambiaEstado.Location = New System.Drawing.Point(4, 22)
        Me.TabCambiaEstado.Name = "TabCambiaEstado"
        Me.TabCambiaEstado.Size = New System.Drawing.Size(1112, 494)
        Me.TabCambiaEstado.TabIndex = 5
        Me.TabCambiaEstado.Text = "Cambia estado documentos recibidos"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.btnPasarABorradorRechazados)
        Me.GroupBox5.Controls.Add(Me.dgvDocumentosRechazados)
        Me.GroupBox5.Location = New System.Drawing.Point(0, 192)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(776, 248)
        Me.GroupBox5.TabIndex = 4
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Documentos rechazados"
        '
        'btnPasarABorradorRechazados
        '
        Me.btnPasarABorradorRechazados.Location = New System.Drawing.Point(544, 224)
        Me.btnPasarABorradorRechazados.Name = "btnPasarABorradorRechazados"
        Me.btnPasarABorradorRechazados.Size = New System.Drawing.Size(224, 23)
        Me.btnPasarABorradorRechazados.TabIndex = 1
        Me.btnPasarABorradorRechazados.Text = "Pasar documentos a recepcionado"
        '
        'dgvDocumentosRechazados
        '
        Me.dgvDocumentosRechazados.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right) _
                    Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.dgvDocumentosRechazados.DataMember = ""
        Me.dgvDocumentosRechazados.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgvDocumentosRechazados.Location = New System.Drawing.Point(8, 16)
        Me.dgvDocumentosRechazados.Name = "dgvDocumentosRechazados"
        Me.dgvDocumentosRechazados.PreferredColumnWidth = 80
        Me.dgvDocumentosRechazados.Size = New System.Drawing.Size(760, 200)
        Me.dgvDocumentosRechazados.TabIndex = 0
        '
        'btnBuscarDocRechazados
        '
        Me.btnBuscarDocRechazados.Location = New System.Drawing.Point(632, 168)
        Me.btnBuscarDocRechazados.Name = "btnBuscarDocRechazados"
        Me.btnBuscarDocRechazados.Size = New System.Drawing.Size(136, 23)
        Me.btnBuscarDocRechazados.TabIndex = 3
        Me.btnBuscarDocRechazados.Text = "Buscar documentos"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txtFolioFinalRechazados)
        Me.GroupBox4.Controls.Add(Me.Label24)
        Me.GroupBox4.Controls.Add(Me.txtFolioInicialRechazados)
        Me.GroupBox4.Controls.Add(Me.Label25)
        Me.GroupBox4.Controls.Add(Me.Label26)
        Me.GroupBox4.Controls.Add(Me.cmbTiposDocUsadosRechazados)
        Me.GroupBox4.Location = New System.Drawing.Point(288, 32)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(480, 128)
        Me.GroupBox4.TabIndex = 2
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Búsqueda de documentos por tipo de documento y rango de folios"
        '
        'txtFolioFinalRechazados
        '
        Me.txtFolioFinalRechazados.Location = New System.Drawing.Point(112, 88)
        Me.txtFolioFinalRechazados.MaxLength = 10
        Me.txtFolioFinalRechazados.Name = "txtFolioFinalRechazados"
        Me.txtFolioFinalRechazados.TabIndex = 11
        Me.txtFolioFinalRechazados.Text = ""
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(48, 88)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(64, 23)
        Me.Label24.TabIndex = 10
        Me.Label24.Text = "Folio Final"
        '
        'txtFolioInicialRechazados
        '
        Me.txtFolioInicialRechazados.Location = New System.Drawing.Point(112, 56)
        Me.txtFolioInicialRechazados.MaxLength = 10
        Me.txtFolioInicialRechazados.Name = "txtFolioInicialRechazados"
        Me.txtFolioInicialRechazados.TabIndex = 9
        Me.txtFolioInicialRechazados.Text = ""
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(48, 56)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(64, 23)
        Me.Label25.TabIndex = 8
        Me.Label25.Text = "Folio Inicial"
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(8, 24)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(104, 23)
        Me.Label26.TabIndex = 7
        Me.Label26.Text = "Tipo de Documento"
        '
        'cmbTiposDocUsadosRechazados
        '
        Me.cmbTiposDocUsadosRechazados.ItemHeight = 13
        Me.cmbTiposDocUsadosRechazados.Location = New System.Drawing.Point(112, 24)
        Me.cmbTiposDocUsadosRechazados.Name = "cmbTiposDocUsadosRechazados"
        Me.cmbTiposDocUsadosRechazados.Size = New System.Drawing.Size(304, 21)
        Me.cmbTiposDocUsadosRechazados.TabIndex = 6
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(0, 8)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(768, 23)
        Me.Label19.TabIndex = 1
        Me.Label19.Text = "Cambia de estado los documentos recibidos en estado rechazado a estado borrador"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label20)
        Me.GroupBox3.Controls.Add(Me.txtFechaFinalDocRechazado)
        Me.GroupBox3.Controls.Add(Me.txtFechaInicialDocRechazados)
        Me.GroupBox3.Controls.Add(Me.Label21)
        Me.GroupBox3.Controls.Add(Me.Label22)
        Me.GroupBox3.Controls.Add(Me.Label23)
        Me.GroupBox3.Location = New System.Drawing.Point(0, 32)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(272, 128)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Búsqueda de documentos por rango de fecha"
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(16, 96)
        Me.Label20.Name = "Label20"
        Me.Label20.TabIndex = 51
        Me.Label20.Text = "dd/mm/aaaa"
        '
        'txtFechaFinalDocRechazado
        '
        Me.txtFechaFinalDocRechazado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFechaFinalDocRechazado.Location = New System.Drawing.Point(128, 72)
        Me.txtFechaFinalDocRechazado.Name = "txtFechaFinalDocRechazado"
        Me.txtFechaFinalDocRechazado.Size = New System.Drawing.Size(120, 20)
        Me.txtFechaFinalDocRechazado.TabIndex = 49
        Me.txtFechaFinalDocRechazado.Text = ""
        '
        'txtFechaInicialDocRechazados
        '
        Me.txtFechaInicialDocRechazados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFechaInicialDocRechazados.Location = New System.Drawing.Point(128, 24)
        Me.txtFechaInicialDocRechazados.Name = "txtFechaInicialDocRechazados"
        Me.txtFechaInicialDocRechazados.Size = New System.Drawing.Size(120, 20)
        Me.txtFechaInicialDocRechazados.TabIndex = 48
        Me.txtFechaInicialDocRechazados.Text = ""
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(16, 72)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(112, 23)
        Me.Label21.TabIndex = 47
        Me.Label21.Text = "Fecha final"
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(16, 24)
        Me.Label22.Name = "Label22"
        Me.Label22.TabIndex = 46
        Me.Label22.Text = "Fecha inicial"
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(16, 48)
        Me.Label23.Name = "Label23"
        Me.Label23.TabIndex = 50
        Me.Label23.Text = "dd/mm/aaaa"
        '
        'TabPerfilamiento
        '
        Me.TabPerfilamiento.Controls.Add(Me.Panel6)
        Me.TabPerfilamiento.Location = New System.Drawing.Point(4, 22)
        Me.TabPerfilamiento.Name = "TabPerfilamiento"
        Me.TabPerfilamiento.Size = New System.Drawing.Size(1112, 494)
        Me.TabPerfilamiento.TabIndex = 7
        Me.TabPerfilamiento.Text = "Perfilarse"
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.Label28)
        Me.Panel6.Controls.Add(Me.Label27)
        Me.Panel6.Controls.Add(Me.btnPerfilar)
        Me.Panel6.Controls.Add(Me.lblRutUsuario)
        Me.Panel6.Controls.Add(Me.txtRutFuncionario)
        Me.Panel6.Controls.Add(Me.GroupBox6)
        Me.Panel6.Location = New System.Drawing.Point(24, 24)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(912, 448)
        Me.Panel6.TabIndex = 0
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(16, 416)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(392, 16)
        Me.Label28.TabIndex = 38
        Me.Label28.Text = "Nota: Perfilamiento se generará por defecto para usuario Supervisor"
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(616, 96)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(256, 72)
        Me.Label27.TabIndex = 37
        '
        'btnPerfilar
        '
        Me.btnPerfilar.Location = New System.Drawing.Point(656, 200)
        Me.btnPerfilar.Name = "btnPerfilar"
        Me.btnPerfilar.Size = New System.Drawing.Size(176, 23)
        Me.btnPerfilar.TabIndex = 33
        Me.btnPerfilar.Text = "Perfilar Sistemas Seleccionados"
        '
        'lblRutUsuario
        '
        Me.lblRutUsuario.Location = New System.Drawing.Point(664, 24)
        Me.lblRutUsuario.Name = "lblRutUsuario"
        Me.lblRutUsuario.Size = New System.Drawing.Size(160, 16)
        Me.lblRutUsuario.TabIndex = 32
        Me.lblRutUsuario.Text = "RUT Usuario:"
        '
        'txtRutFuncionario
        '
        Me.txtRutFuncionario.Location = New System.Drawing.Point(664, 56)
        Me.txtRutFuncionario.MaxLength = 12
        Me.txtRutFuncionario.Name = "txtRutFuncionario"
        Me.txtRutFuncionario.Size = New System.Drawing.Size(152, 20)
        Me.txtRutFuncionario.TabIndex = 2
        Me.txtRutFuncionario.Text = ""
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.dgvSistemasCliente)
        Me.GroupBox6.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(584, 352)
        Me.GroupBox6.TabIndex = 0
        Me.GroupBox6.TabStop = False
        '
        'dgvSistemasCliente
        '
        Me.dgvSistemasCliente.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvSistemasCliente.DataMember = ""
        Me.dgvSistemasCliente.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgvSistemasCliente.Location = New System.Drawing.Point(8, 24)
        Me.dgvSistemasCliente.Name = "dgvSistemasCliente"
        Me.dgvSistemasCliente.PreferredColumnWidth = 80
        Me.dgvSistemasCliente.Size = New System.Drawing.Size(560, 320)
        Me.dgvSistemasCliente.TabIndex = 1
        Me.dgvSistemasCliente.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle1})
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.DataGrid = Me.dgvSistemasCliente
        Me.DataGridTableStyle1.GridColumnStyles.AddRange(New System.Windows.Forms.DataGridColumnStyle() {Me.DataGridTextBoxColumn1, Me.DataGridTextBoxColumn2, Me.DataGridTextBoxColumn3})
        Me.DataGridTableStyle1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle1.MappingName = ""
        '
        'DataGrid1
        '
        Me.DataGrid1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGrid1.DataMember = ""
        Me.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid1.Location = New System.Drawing.Point(8, 24)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.PreferredColumnWidth = 80
        Me.DataGrid1.Size = New System.Drawing.Size(952, 368)
        Me.DataGrid1.TabIndex = 2
        Me.DataGrid1.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {New System.Windows.Forms.DataGridTableStyle})
        '
        'DataGridTextBoxColumn1
        '
        Me.DataGridTextBoxColumn1.Format = ""
        Me.DataGridTextBoxColumn1.FormatInfo = Nothing
        Me.DataGridTextBoxColumn1.HeaderText = "Seleccionar"
        Me.DataGridTextBoxColumn1.MappingName = "Seleccionar"
        Me.DataGridTextBoxColumn1.Width = 50
        '
        'DataGridTextBoxColumn2
        '
        Me.DataGridTextBoxColumn2.Format = ""
        Me.DataGridTextBoxColumn2.FormatInfo = Nothing
        Me.DataGridTextBoxColumn2.HeaderText = "Código"
        Me.DataGridTextBoxColumn2.MappingName = "Codigo"
        Me.DataGridTextBoxColumn2.Width = 250
        '
        'DataGridTextBoxColumn3
        '
        Me.DataGridTextBoxColumn3.Format = ""
        Me.DataGridTextBoxColumn3.FormatInfo = Nothing
        Me.DataGridTextBoxColumn3.HeaderText = "Descripción"
        Me.DataGridTextBoxColumn3.MappingName = "Descripcion"
        Me.DataGridTextBoxColumn3.Width = 250
        '
        'TabCertificadoFuncionario
        '
        Me.TabCertificadoFuncionario.Controls.Add(Me.GroupBox7)
        Me.TabCertificadoFuncionario.Location = New System.Drawing.Point(4, 22)
        Me.TabCertificadoFuncionario.Name = "TabCertificadoFuncionario"
        Me.TabCertificadoFuncionario.Size = New System.Drawing.Size(1112, 494)
        Me.TabCertificadoFuncionario.TabIndex = 8
        Me.TabCertificadoFuncionario.Text = "Funcionario/Certificado"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.DataGrid1)
        Me.GroupBox7.Location = New System.Drawing.Point(8, 24)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(976, 456)
        Me.GroupBox7.TabIndex = 1
        Me.GroupBox7.TabStop = False
        '
        'TabConsumos
        '
        Me.TabConsumos.Controls.Add(Me.dgvConsumosFolios)
        Me.TabConsumos.Controls.Add(Me.GroupBox8)
        Me.TabConsumos.Controls.Add(Me.Label32)
        Me.TabConsumos.Location = New System.Drawing.Point(4, 22)
        Me.TabConsumos.Name = "TabConsumos"
        Me.TabConsumos.Size = New System.Drawing.Size(1112, 494)
        Me.TabConsumos.TabIndex = 9
        Me.TabConsumos.Text = "Consumos"
        '
        'dgvConsumosFolios
        '
        Me.dgvConsumosFolios.DataMember = ""
        Me.dgvConsumosFolios.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgvConsumosFolios.Location = New System.Drawing.Point(152, 184)
        Me.dgvConsumosFolios.Name = "dgvConsumosFolios"
        Me.dgvConsumosFolios.Size = New System.Drawing.Size(840, 280)
        Me.dgvConsumosFolios.TabIndex = 49
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.btnConsultarConsumo)
        Me.GroupBox8.Controls.Add(Me.Label29)
        Me.GroupBox8.Controls.Add(Me.txtFechaFinal)
        Me.GroupBox8.Controls.Add(Me.txtFechaInicial)
        Me.GroupBox8.Controls.Add(Me.Label30)
        Me.GroupBox8.Controls.Add(Me.Label31)
        Me.GroupBox8.Controls.Add(Me.Label33)
        Me.GroupBox8.Controls.Add(Me.btnGenerarConsumo)
        Me.GroupBox8.Controls.Add(Me.chkSoloPendientes)
        Me.GroupBox8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox8.Location = New System.Drawing.Point(280, 24)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(524, 152)
        Me.GroupBox8.TabIndex = 44
        Me.GroupBox8.TabStop = False
        '
        'btnConsultarConsumo
        '
        Me.btnConsultarConsumo.Location = New System.Drawing.Point(384, 88)
        Me.btnConsultarConsumo.Name = "btnConsultarConsumo"
        Me.btnConsultarConsumo.Size = New System.Drawing.Size(104, 23)
        Me.btnConsultarConsumo.TabIndex = 46
        Me.btnConsultarConsumo.Text = "Consultar"
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(320, 24)
        Me.Label29.Name = "Label29"
        Me.Label29.TabIndex = 45
        Me.Label29.Text = "dd/mm/aaaa"
        '
        'txtFechaFinal
        '
        Me.txtFechaFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFechaFinal.Location = New System.Drawing.Point(184, 56)
        Me.txtFechaFinal.Name = "txtFechaFinal"
        Me.txtFechaFinal.Size = New System.Drawing.Size(120, 20)
        Me.txtFechaFinal.TabIndex = 12
        Me.txtFechaFinal.Text = ""
        '
        'txtFechaInicial
        '
        Me.txtFechaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFechaInicial.Location = New System.Drawing.Point(184, 24)
        Me.txtFechaInicial.Name = "txtFechaInicial"
        Me.txtFechaInicial.Size = New System.Drawing.Size(120, 20)
        Me.txtFechaInicial.TabIndex = 11
        Me.txtFechaInicial.Text = ""
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(80, 56)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(72, 23)
        Me.Label30.TabIndex = 4
        Me.Label30.Text = "Fecha Final"
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(80, 24)
        Me.Label31.Name = "Label31"
        Me.Label31.TabIndex = 2
        Me.Label31.Text = "Fecha Inicial"
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(320, 56)
        Me.Label33.Name = "Label33"
        Me.Label33.TabIndex = 44
        Me.Label33.Text = "dd/mm/aaaa"
        '
        'btnGenerarConsumo
        '
        Me.btnGenerarConsumo.Location = New System.Drawing.Point(384, 120)
        Me.btnGenerarConsumo.Name = "btnGenerarConsumo"
        Me.btnGenerarConsumo.Size = New System.Drawing.Size(104, 24)
        Me.btnGenerarConsumo.TabIndex = 45
        Me.btnGenerarConsumo.Text = "Generar"
        '
        'chkSoloPendientes
        '
        Me.chkSoloPendientes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSoloPendientes.Location = New System.Drawing.Point(256, 88)
        Me.chkSoloPendientes.Name = "chkSoloPendientes"
        Me.chkSoloPendientes.Size = New System.Drawing.Size(120, 24)
        Me.chkSoloPendientes.TabIndex = 46
        Me.chkSoloPendientes.Text = "Sólo pendientes"
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(304, 8)
        Me.Label32.Name = "Label32"
        Me.Label32.TabIndex = 46
        Me.Label32.Text = "Generación"
        '
        'PerfilEspecial
        '
        Me.PerfilEspecial.Controls.Add(Me.btnCrearPerfil)
        Me.PerfilEspecial.Controls.Add(Me.dgvEmpresas)
        Me.PerfilEspecial.Controls.Add(Me.btnBuscarEmpresas)
        Me.PerfilEspecial.Controls.Add(Me.cmbPerfiles)
        Me.PerfilEspecial.Controls.Add(Me.cmbSistemasContratados)
        Me.PerfilEspecial.Controls.Add(Me.Label35)
        Me.PerfilEspecial.Controls.Add(Me.Label34)
        Me.PerfilEspecial.Location = New System.Drawing.Point(4, 22)
        Me.PerfilEspecial.Name = "PerfilEspecial"
        Me.PerfilEspecial.Size = New System.Drawing.Size(1112, 494)
        Me.PerfilEspecial.TabIndex = 10
        Me.PerfilEspecial.Text = "Perfil especial"
        '
        'btnCrearPerfil
        '
        Me.btnCrearPerfil.Location = New System.Drawing.Point(736, 440)
        Me.btnCrearPerfil.Name = "btnCrearPerfil"
        Me.btnCrearPerfil.TabIndex = 6
        Me.btnCrearPerfil.TabStop = False
        Me.btnCrearPerfil.Text = "Crear"
        '
        'dgvEmpresas
        '
        Me.dgvEmpresas.DataMember = ""
        Me.dgvEmpresas.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgvEmpresas.Location = New System.Drawing.Point(304, 120)
        Me.dgvEmpresas.Name = "dgvEmpresas"
        Me.dgvEmpresas.Size = New System.Drawing.Size(560, 312)
        Me.dgvEmpresas.TabIndex = 12
        Me.dgvEmpresas.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle2})
        '
        'DataGridTableStyle2
        '
        Me.DataGridTableStyle2.DataGrid = Me.dgvEmpresas
        Me.DataGridTableStyle2.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle2.MappingName = ""
        '
        'btnBuscarEmpresas
        '
        Me.btnBuscarEmpresas.Location = New System.Drawing.Point(728, 80)
        Me.btnBuscarEmpresas.Name = "btnBuscarEmpresas"
        Me.btnBuscarEmpresas.TabIndex = 4
        Me.btnBuscarEmpresas.Text = "Buscar"
        '
        'cmbPerfiles
        '
        Me.cmbPerfiles.Location = New System.Drawing.Point(432, 80)
        Me.cmbPerfiles.Name = "cmbPerfiles"
        Me.cmbPerfiles.Size = New System.Drawing.Size(280, 21)
        Me.cmbPerfiles.TabIndex = 3
        '
        'cmbSistemasContratados
        '
        Me.cmbSistemasContratados.Location = New System.Drawing.Point(432, 48)
        Me.cmbSistemasContratados.Name = "cmbSistemasContratados"
        Me.cmbSistemasContratados.Size = New System.Drawing.Size(280, 21)
        Me.cmbSistemasContratados.TabIndex = 2
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(352, 80)
        Me.Label35.Name = "Label35"
        Me.Label35.TabIndex = 1
        Me.Label35.Text = "Perfil"
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(352, 48)
        Me.Label34.Name = "Label34"
        Me.Label34.TabIndex = 0
        Me.Label34.Text = "Sistema"
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.lblRazonSocial)
        Me.Panel2.Controls.Add(Me.btnBuscar)
        Me.Panel2.Controls.Add(Me.txtRutEmpresa)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Location = New System.Drawing.Point(8, 8)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1000, 88)
        Me.Panel2.TabIndex = 40
        '
        'lblRazonSocial
        '
        Me.lblRazonSocial.Location = New System.Drawing.Point(14, 56)
        Me.lblRazonSocial.Name = "lblRazonSocial"
        Me.lblRazonSocial.Size = New System.Drawing.Size(520, 16)
        Me.lblRazonSocial.TabIndex = 36
        '
        'btnBuscar
        '
        Me.btnBuscar.Location = New System.Drawing.Point(358, 15)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(82, 23)
        Me.btnBuscar.TabIndex = 34
        Me.btnBuscar.Text = "Buscar"
        '
        'txtRutEmpresa
        '
        Me.txtRutEmpresa.Location = New System.Drawing.Point(196, 15)
        Me.txtRutEmpresa.MaxLength = 12
        Me.txtRutEmpresa.Name = "txtRutEmpresa"
        Me.txtRutEmpresa.Size = New System.Drawing.Size(132, 20)
        Me.txtRutEmpresa.TabIndex = 1
        Me.txtRutEmpresa.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 16)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "RUT Empresa:"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(1194, 632)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.Text = "Aplicativo Interno"
        Me.TabControl1.ResumeLayout(False)
        Me.TabAvanzaRetrocede.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.grbAccionEnrolamiento.ResumeLayout(False)
        Me.TabHabilitaDoc.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.TabAnulaFolios.ResumeLayout(False)
        Me.TabHabilitaNuevaInterfaz.ResumeLayout(False)
        Me.TabHabilitaBoletas.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.TabHabilitaLogo.ResumeLayout(False)
        Me.TabCambiaEstado.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.dgvDocumentosRechazados, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.TabPerfilamiento.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        CType(Me.dgvSistemasCliente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabCertificadoFuncionario.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.TabConsumos.ResumeLayout(False)
        CType(Me.dgvConsumosFolios, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox8.ResumeLayout(False)
        Me.PerfilEspecial.ResumeLayout(False)
        CType(Me.dgvEmpresas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
