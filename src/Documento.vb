' Wraps received-document queries and state changes for one company whose id is fixed at
' construction. A search normalises its date strings and sends them with the company id to
' DALDocumento. A state change turns the chosen rows into one XML string of Id attributes and
' sends it in a single call.
Imports System.Data
Imports System.Data.SqlClient

Public Class Documento

    Enum EstadosDeDocumentosRecibidos
        Cargado = 1
        Recepcionado = 2
        Rechazado = 3
        Agregado = 4
        AceptadoElect = 5
        SacadoDelLibro = 6
    End Enum


    Private _id As Long
    Private _empresaId As Long
    Private _folio As Long
    Private _descripcionTipoDeDocumento As String
    Private _fecha As Date

    Public ReadOnly Property Id() As Long
        Get
            Return _id
        End Get
    End Property

    Public ReadOnly Property EmpresaId() As Long
        Get
            Return _empresaId
        End Get
    End Property

    Public Property Folio() As Long
        Get
            Return _folio
        End Get
        Set(ByVal value As Long)
            _folio = value
        End Set
    End Property

    Public Property DescripcionTipoDeDocumento() As String
        Get
            Return _descripcionTipoDeDocumento
        End Get
        Set(ByVal value As String)
            _descripcionTipoDeDocumento = value
        End Set
    End Property

    Public Property Fecha() As Date
        Get
            Return _fecha
        End Get
        Set(ByVal value As Date)
            _fecha = value
        End Set
    End Property

    Public Sub New(ByVal empresaId As Long)
        _empresaId = empresaId
    End Sub

    ''' <summary>
    ''' A time-only "0:00:00" is replaced by 1 January 1900 before CDate, and other text that CDate
    ''' cannot read throws. The state sent is always Rechazado (3).
    ''' </summary>
    Public Function BuscarDocumentosRecibidos(ByVal fechaInicial As String, ByVal fechaFinal As String, ByVal tipoDeDocumentoId As Long, ByVal folioInicial As Long, ByVal folioFinal As Long) As DataSet
        If (fechaInicial = "0:00:00") Then
            fechaInicial = New Date(1900, 1, 1)
        End If
        If (fechaFinal = "0:00:00") Then
            fechaFinal = New Date(1900, 1, 1)
        End If
        Dim dsBusqueda As DataSet
        dsBusqueda = DALDocumento.BuscarDocumentosRecibidos(_empresaId, Documento.EstadosDeDocumentosRecibidos.Rechazado, CDate(fechaInicial), CDate(fechaFinal), tipoDeDocumentoId, folioInicial, folioFinal)

        Return dsBusqueda
    End Function

    ''' <summary>
    ''' Every row must have an Id column. The whole set goes in one DAL call with the Recepcionado
    ''' (2) state.
    ''' </summary>
    Public Sub DocumentosRecibidosCambiarEstado(ByVal dtDocumentos As DataTable)
        Dim xmlString As String
        xmlString = Serializar(dtDocumentos)
        DALDocumento.CambiarEstadoDocumentosRecibidos(_empresaId, xmlString, EstadosDeDocumentosRecibidos.Recepcionado)
    End Sub

    ''' <summary>
    ''' Rows with Id 5 and 9 give &lt;DocumentoRecibido&gt;&lt;Documento Id="5" /&gt;&lt;Documento
    ''' Id="9" /&gt;&lt;/DocumentoRecibido&gt;. An empty table gives only the opening and closing
    ''' tags.
    ''' </summary>
    Private Function Serializar(ByVal dtDocumentos As DataTable)
        Dim strSerializar As String = "<DocumentoRecibido>"
        For Each dr As DataRow In dtDocumentos.Rows
            strSerializar &= "<Documento Id=""" & dr.Item("Id") & """ />"
        Next
        strSerializar += "</DocumentoRecibido>"
        Return strSerializar
    End Function
End Class
