' Returns the operating-system account name of the running process as an Object, which callers
' convert with CStr.
Option Explicit On
Option Strict On

Public Class Usuario

#Region "Declaraciones"

#End Region

#Region "Constructores"

#End Region

#Region "Propiedades"

#End Region

#Region "Métodos Públicos"

    Public Shared Function ObtenerNombreDeUsuario() As Object
        Return System.Environment.UserName
    End Function

#End Region

#Region "Métodos Protegidos"
#End Region

End Class
