' Defines the application's main window and its entry point. Main starts a Windows Forms message
' loop on a new instance of the form, the constructor builds the form, and Dispose tears it down.
' The class holds its controls as Friend WithEvents references, so other parts of the partial
' class can attach handlers with Handles clauses. These fields stay Nothing until
' InitializeComponent assigns them, so the constructor must call it before any control is touched.
' The form also owns one Empresa instance created along with it, and a components container whose
' disposal is tied to the form's own Dispose.
Imports CertificadoDigital
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.Runtime.InteropServices.Marshal
Imports System.Security
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each control is declared WithEvents, so assigning a new object to one of these fields moves
    ''' any Handles-bound event handlers from the old instance to the new one. A control replaced at
    ''' run time therefore keeps its handlers, while the old instance stops raising them into this
    ''' form.
    ''' </summary>
    Friend WithEvents txtFolioFinal As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txtFolioInicial As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbTiposDeDocumento As System.Windows.Forms.ComboBox
    Friend WithEvents btnAgregarFormatoLogo As System.Windows.Forms.Button
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents btnModificarHabBoleta As System.Windows.Forms.Button
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents txtNumeroResolucionBoleta As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents txtFechaFinalDocRechazado As System.Windows.Forms.TextBox
    Friend WithEvents txtFechaInicialDocRechazados As System.Windows.Forms.TextBox
    Friend WithEvents txtFechaResolucionBoleta As System.Windows.Forms.TextBox
    Friend WithEvents txtFolioFinalRechazados As System.Windows.Forms.TextBox
    Friend WithEvents txtFolioInicialRechazados As System.Windows.Forms.TextBox
    Friend WithEvents txtFechaAutorizacionBoleta As System.Windows.Forms.TextBox
    Friend WithEvents cmbTiposDocUsadosRechazados As System.Windows.Forms.ComboBox
    Friend WithEvents btnBuscarDocRechazados As System.Windows.Forms.Button
    Friend WithEvents btnPasarABorradorRechazados As System.Windows.Forms.Button
    Friend WithEvents chkBoletaExentaElectronica As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' DataGrid is the older Windows Forms grid, not DataGridView. Its column layout comes from
    ''' DataGridTableStyle objects such as those declared further down, not from a Columns
    ''' collection.
    ''' </summary>
    Friend WithEvents dgvDocumentosRechazados As System.Windows.Forms.DataGrid
    Friend WithEvents TabHabilitaDoc As System.Windows.Forms.TabPage
    Friend WithEvents TabAnulaFolios As System.Windows.Forms.TabPage
    Friend WithEvents chkBoletaElectronica As System.Windows.Forms.CheckBox
    Friend WithEvents TabHabilitaNuevaInterfaz As System.Windows.Forms.TabPage
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TabHabilitaBoletas As System.Windows.Forms.TabPage
    Friend WithEvents TabHabilitaLogo As System.Windows.Forms.TabPage
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TabCambiaEstado As System.Windows.Forms.TabPage
    Friend WithEvents TabAvanzaRetrocede As System.Windows.Forms.TabPage
    Friend WithEvents lblRazonSocial As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents grbAccionEnrolamiento As System.Windows.Forms.GroupBox
    Friend WithEvents rdbRetrocedeCedula As System.Windows.Forms.RadioButton
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents rdbRetrocedeCertificado As System.Windows.Forms.RadioButton
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents rdbAvanzar As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnEnrolamiento As System.Windows.Forms.Button
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents dgvSistemasCliente As System.Windows.Forms.DataGrid
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblRutUsuario As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents txtFechaAutorizacionDTE As System.Windows.Forms.TextBox
    Friend WithEvents txtFechaResolucionDTE As System.Windows.Forms.TextBox
    Friend WithEvents txtNumeroResolucionDTE As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents btnAnular As System.Windows.Forms.Button
    Friend WithEvents TabPerfilamiento As System.Windows.Forms.TabPage
    Friend WithEvents txtRutFuncionario As System.Windows.Forms.TextBox
    Friend WithEvents btnPerfilar As System.Windows.Forms.Button
    Friend WithEvents btnUsaNuevaInterfaz As System.Windows.Forms.Button
    Friend WithEvents TabCertificadoFuncionario As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' A DataGridTableStyle applies to a DataGrid only after it is added to that grid's TableStyles
    ''' collection. Its MappingName must also match the name of the bound table or list; otherwise
    ''' the grid falls back to default columns.
    ''' </summary>
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents chkUsaNuevaInterfaz As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Text box column styles take effect only inside a table style's GridColumnStyles collection.
    ''' They are matched to data columns by MappingName, so a mismatched name leaves that column
    ''' unstyled.
    ''' </summary>
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents lblRazonSocialEmpresa As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnModificar As System.Windows.Forms.Button
    Friend WithEvents btnBuscar As System.Windows.Forms.Button
    Friend WithEvents txtRutEmpresa As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Mail As System.Windows.Forms.Label
    Friend WithEvents ImpAdic As System.Windows.Forms.CheckBox
    Friend WithEvents AsigMail As System.Windows.Forms.CheckBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents FacCo As System.Windows.Forms.CheckBox
    Friend WithEvents GD As System.Windows.Forms.CheckBox
    Friend WithEvents FEEx As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents NC As System.Windows.Forms.CheckBox
    Friend WithEvents DataGridTextBoxColumn3 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents ND As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents FacturaElectronica As System.Windows.Forms.CheckBox
    Friend WithEvents chkDocExp As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabConsumos As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents ResultadoUpdateBoletas As System.Windows.Forms.Label
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents DataGridTableStyle2 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents btnCrearPerfil As System.Windows.Forms.Button
    Friend WithEvents dgvEmpresas As System.Windows.Forms.DataGrid
    Friend WithEvents btnBuscarEmpresas As System.Windows.Forms.Button
    Friend WithEvents cmbPerfiles As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSistemasContratados As System.Windows.Forms.ComboBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents PerfilEspecial As System.Windows.Forms.TabPage
    Friend WithEvents dgvConsumosFolios As System.Windows.Forms.DataGrid
    Friend WithEvents btnConsultarConsumo As System.Windows.Forms.Button
    Friend WithEvents chkSoloPendientes As System.Windows.Forms.CheckBox
    Friend WithEvents btnGenerarConsumo As System.Windows.Forms.Button
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents txtFechaInicial As System.Windows.Forms.TextBox
    Friend WithEvents txtFechaFinal As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label

    ''' <summary>
    ''' Holds components that need disposing together with the form. It may remain Nothing, which is
    ''' why Dispose checks it before use.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Initialized right after MyBase.New and before InitializeComponent runs, so it already exists
    ''' when any control is created. The same object is shared by every method of this instance for
    ''' the form's lifetime, unless some method reassigns it.
    ''' </summary>
    Private empresa As New Empresa

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment on the UI thread for COM-based features such
    ''' as the clipboard, drag and drop and common dialogs. Without this attribute, those features
    ''' can fail at run time.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        ' Application.Run makes this form the main form, shows it and blocks in the message loop.
        ' Closing the form ends the loop, and Main then returns.
        Application.Run(New Form1)
    End Sub 'Main

    Public Sub New()
        ' The base Form constructor has to run first so the window's underlying state exists
        ' before InitializeComponent sets properties on it. VB also requires this call to be the
        ' first statement of the constructor.
        MyBase.New()

        '
        ' Required for Windows Form Designer support
        '
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' disposing is True when the form is disposed explicitly, and False when the call comes from
    ''' the finalizer. Only in the True case is it valid to touch other managed objects such as the
    ''' components container.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' components may never have been assigned, and this Nothing check keeps Dispose from
            ' throwing a NullReferenceException in that case.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call must run in both the True and False cases so the Form can release its
        ' window handle and child controls. Skipping it would leave those resources alive after
        ' the form is disposed.
        MyBase.Dispose(disposing)
    End Sub

#Region " Código generado por el Diseñador de Windows Forms "

#End Region

End Class
