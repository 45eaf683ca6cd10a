' Wraps two stored procedures for received documents: a query that returns matching documents as a
' DataSet, and a state change that also records an action. Each call builds a SqlCommand with only
' CommandText and parameters, and Util handles the connection and execution.
#Region "Namespaces"

Imports System
Imports System.Data
Imports System.Data.SqlClient

#End Region

Public Class DALDocumento

#Region "Declaraciones"

    Private Const SP_BUSCAR_DOCUMENTOS_POR_ESTADO As String = "spint_DocumentoRecibidoBuscarDocumentosPorEstado"
    Private Const SP_CAMBIAR_ESTADO_DOCUMENTOS_RECIBIDOS As String = "spint_DocumentoRecibidoCambiarEstadoDeDocumentos"

#End Region

#Region "Métodos"

    Public Shared Function BuscarDocumentosRecibidos(ByVal empresaId As Long, _
    ByVal estadoId As Integer, ByVal fechaInicial As Date, ByVal fechaFinal As Date, _
    ByVal tipoDeDocumentoId As Long, ByVal folioInicial As Long, ByVal folioFinal As Long) As DataSet

        Dim comando As SqlCommand
        Dim dsDocumentos As DataSet

        comando = New SqlCommand
        comando.CommandText = SP_BUSCAR_DOCUMENTOS_POR_ESTADO
        comando.Parameters.Add("@empresaId", SqlDbType.BigInt).Value = empresaId
        ' estadoId is an Integer but is sent as BigInt, and that widening cannot overflow.
        comando.Parameters.Add("@estadoId", SqlDbType.BigInt).Value = estadoId
        comando.Parameters.Add("@fechaInicial", SqlDbType.DateTime).Value = fechaInicial
        comando.Parameters.Add("@fechaFinal", SqlDbType.DateTime).Value = fechaFinal
        comando.Parameters.Add("@tipoDeDocumentoId", SqlDbType.BigInt).Value = tipoDeDocumentoId
        comando.Parameters.Add("@folioInicial", SqlDbType.BigInt).Value = folioInicial
        comando.Parameters.Add("@folioFinal", SqlDbType.BigInt).Value = folioFinal

        dsDocumentos = Util.ExecuteQuery(comando)

        Return dsDocumentos

    End Function

    Public Shared Sub CambiarEstadoDocumentosRecibidos( _
    ByVal empresaId As Long, _
    ByVal xmlDocumentos As String, _
    ByVal estadoId As Integer)

        Dim c As New SqlCommand

        c.CommandText = SP_CAMBIAR_ESTADO_DOCUMENTOS_RECIBIDOS
        ' The document list goes over as a single VarChar string, so the caller decides its XML
        ' shape. empresaId is not sent to the procedure and is used only for the action log.
        c.Parameters.Add("@documentos", SqlDbType.VarChar).Value = xmlDocumentos
        c.Parameters.Add("@estadoId", SqlDbType.BigInt).Value = estadoId

        Util.ExecuteNonQuery(c)

        ' The log entry is written only after ExecuteNonQuery returns, and it records the same
        ' action constant whatever estadoId was.
        Util.RegistrarAccion(empresaId, CStr(Usuario.ObtenerNombreDeUsuario), Accion.CAMBIA_ESTADO_DOCUMENTO_RECIBIDO_RECHAZADO_A_RECEPCIONADO)

    End Sub

#End Region

End Class
