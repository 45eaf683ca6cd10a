''' <summary>
''' Holds a resolution number and its dates. Unassigned, the number reads 0 and the dates read
''' Date.MinValue.
''' </summary>
Public Class Resolucion

#Region "Declaraciones"

    ''' <summary>
    ''' The setters store values exactly as given with no checks, so a zero or negative number, or
    ''' any date, is accepted.
    ''' </summary>
    Private _numeroResolucion As Integer
    Private _fechaResolucion As Date
    ''' <summary>
    ''' No order between the resolution and authorization dates is enforced, and each Date keeps
    ''' whatever time of day it was set with.
    ''' </summary>
    Private _fechaAutorizacion As Date

#End Region

#Region "Propiedades"

    Public Property NumeroResolucion() As Integer
        Get
            Return _numeroResolucion
        End Get
        Set(ByVal Value As Integer)
            _numeroResolucion = Value
        End Set
    End Property

    Public Property FechaResolucion() As Date
        Get
            Return _fechaResolucion
        End Get
        Set(ByVal Value As Date)
            _fechaResolucion = Value
        End Set
    End Property

    Public Property FechaAutorizacion() As Date
        Get
            Return _fechaAutorizacion
        End Get
        Set(ByVal Value As Date)
            _fechaAutorizacion = Value
        End Set
    End Property

#End Region

#Region "Métodos Públicos"

#End Region

#Region "Métodos Protegidos"

#End Region

End Class
