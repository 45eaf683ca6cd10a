Imports System.IO
Imports Xunit

''' <summary>
''' Starts the SQL Server stand-in of stubs/ once, on the port that this project's App.config
''' names, and reloads its data file before each test, since xunit builds a class per test.
''' </summary>
Public Class BaseDeDatos
    Private Shared _servidor As SqlServer.Servidor

    Public Sub New()
        If _servidor Is Nothing Then
            _servidor = New SqlServer.Servidor(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "datos.xml"))
            _servidor.Iniciar(14331)
        Else
            _servidor.Recargar()
        End If
    End Sub

    ''' <summary>A table of the stand-in, to see what a job left in it.</summary>
    Public Function Tabla(ByVal nombre As String) As DataTable
        Return _servidor.Datos.Tables(nombre)
    End Function
End Class

<CollectionDefinition("BD", DisableParallelization:=True)>
Public Class ColeccionBD
End Class
