Option Explicit On
Option Strict On

''' <summary>
''' Holds only Const members, which Visual Basic treats as shared, so callers read the texts as
''' Accion.NAME without creating an instance.
''' </summary>
Public Class Accion

#Region "Constantes"

    ''' <summary>
    ''' Action descriptions passed to Util.RegistrarAccion by DALEmpresa and DALDocumento, so
    ''' editing a text changes new log entries.
    ''' </summary>
    Public Const MODIFICA_DTE_USADOS_POR_EMPRESA As String = "Modifica documentos usados por empresa (dte y boletas)"
    Public Const MODIFICA_INFO_EMPRESA As String = "Modifica información de empresa (usa impuestos, email origen cliente y proveedor, resoluciones)"
    Public Const ACTUALIZA_A_NUEVA_INTERFAZ As String = "Actualiza a nueva interfaz (nuevo menu)"
    Public Const ANULAR_RANGO_DE_FOLIO As String = "Anula rango de folios"
    Public Const AGREGA_FORMATO_DE_LOGO As String = "Agrega formato de logo"
    ''' <summary>
    ''' The text records a pending step, awaiting the client's decision on rejected or draft
    ''' documents, rather than a completed change.
    ''' </summary>
    Public Const CONFIRMACION_ELIMINACION_DOCUMENTOS_RECHAZADO_BORRADOR As String = "Se espera confirmación de cliente para eliminar o no documentos rechazados o en borrador"
    ''' <summary>
    ''' Names the state change itself, from rejected to received, and applies to documents received
    ''' rather than issued.
    ''' </summary>
    Public Const CAMBIA_ESTADO_DOCUMENTO_RECIBIDO_RECHAZADO_A_RECEPCIONADO As String = "Se cambia estado rechazado a recepcionado en documentos recibidos"

#End Region

#Region "Declaraciones"

#End Region

#Region "Propiedades"
#End Region

#Region "Métodos Públicos"
#End Region

#Region "Métodos Protegidos"
#End Region
End Class
