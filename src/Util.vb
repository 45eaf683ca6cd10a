' Runs stored procedures on SQL Server for the data layer, opening a new SqlConnection per call
' from a connection string looked up in appSettings and closing it in Finally. ExecuteQuery fills
' and returns a new DataSet, while ExecuteNonQuery only executes. Each comes in two overloads: one
' reads the fixed key BD_ConnString, the other takes the key from the caller, as DALPerfilamiento
' does. Both change the caller's command by setting its Connection and CommandType, and both wrap
' any failure in a new Exception whose message prepends a Spanish prefix.
Option Explicit On 
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Configuration

Public Class Util

    ''' <summary>
    ''' Used by the one-argument overloads and therefore by RegistrarAccion.
    ''' </summary>
    Private Const BD_CON_STRING As String = "BD_ConnString"
    Private Const SP_REGISTRAR_ACCION As String = "spdte_RegistrarAccion"

    ''' <summary>
    ''' Logs through the default-key ExecuteNonQuery. idEmpresa is sent as BigInt so the full Long
    ''' range fits.
    ''' </summary>
    Public Shared Sub RegistrarAccion(ByVal idEmpresa As Long, ByVal usuario As String, ByVal accion As String)
        Dim sqlCmd As New SqlClient.SqlCommand
        sqlCmd.CommandText = SP_REGISTRAR_ACCION
        sqlCmd.Parameters.Add("@idEmpresa", SqlDbType.BigInt).Value = idEmpresa
        sqlCmd.Parameters.Add("@usuario", SqlDbType.VarChar).Value = usuario
        sqlCmd.Parameters.Add("@accion", SqlDbType.VarChar).Value = accion
        Util.ExecuteNonQuery(sqlCmd)
    End Sub

    Public Shared Function ExecuteQuery(ByRef lsql_SqlCommand As SqlClient.SqlCommand) As DataSet
        Dim lstr_ConString As String
        Dim lsql_SqlConnection As SqlClient.SqlConnection
        Dim lobj_DataSet As New DataSet()

        Try
            lstr_ConString = ConfigurationSettings.AppSettings(BD_CON_STRING)
            lsql_SqlConnection = New SqlClient.SqlConnection(lstr_ConString)
            lsql_SqlConnection.Open()

            ' The command is received ByRef and modified in place, so after the call the caller's
            ' command still references this connection, closed by then.
            lsql_SqlCommand.Connection = lsql_SqlConnection
            lsql_SqlCommand.CommandType = Data.CommandType.StoredProcedure

            Dim lsql_SqlDataAdapter As New SqlClient.SqlDataAdapter(lsql_SqlCommand)
            lsql_SqlDataAdapter.Fill(lobj_DataSet)
        Catch ex As Exception
            ' The new Exception carries only the message text and no InnerException, so callers
            ' lose the original exception type.
            Throw New Exception("Ha ocurrido un problema al intentar obtener los datos. " + ex.Message)
        Finally
            ' Finally runs on both success and failure, so the connection is closed even when Fill
            ' throws.
            lsql_SqlConnection.Close()
        End Try

        ExecuteQuery = lobj_DataSet
    End Function

    Public Shared Sub ExecuteNonQuery(ByRef lsql_SqlCommand As SqlClient.SqlCommand)

        Dim lstr_ConString As String
        Dim lsql_SqlConnection As SqlClient.SqlConnection

        Try
            lstr_ConString = ConfigurationSettings.AppSettings(BD_CON_STRING)
            lsql_SqlConnection = New SqlClient.SqlConnection(lstr_ConString)
            lsql_SqlConnection.Open()

            lsql_SqlCommand.Connection = lsql_SqlConnection
            lsql_SqlCommand.CommandType = Data.CommandType.StoredProcedure

            lsql_SqlCommand.ExecuteNonQuery()

        Catch ex As Exception
            Throw New Exception("Ha ocurrido un problema al guardar los datos. " + ex.Message)
        Finally
            lsql_SqlConnection.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Identical to the first ExecuteQuery except that the appSettings key comes from the caller.
    ''' </summary>
    Public Shared Function ExecuteQuery(ByRef lsql_SqlCommand As SqlClient.SqlCommand, ByRef lstrConection As String) As DataSet
        Dim lstr_ConString As String
        Dim lsql_SqlConnection As SqlClient.SqlConnection
        Dim lobj_DataSet As New DataSet()

        Try
            lstr_ConString = ConfigurationSettings.AppSettings(lstrConection)
            lsql_SqlConnection = New SqlClient.SqlConnection(lstr_ConString)
            lsql_SqlConnection.Open()

            lsql_SqlCommand.Connection = lsql_SqlConnection
            lsql_SqlCommand.CommandType = Data.CommandType.StoredProcedure

            Dim lsql_SqlDataAdapter As New SqlClient.SqlDataAdapter(lsql_SqlCommand)
            lsql_SqlDataAdapter.Fill(lobj_DataSet)
        Catch ex As Exception
            Throw New Exception("Ha ocurrido un problema al intentar obtener los datos. " + ex.Message)
        Finally
            lsql_SqlConnection.Close()
        End Try

        ExecuteQuery = lobj_DataSet
    End Function
    ''' <summary>
    ''' Identical to the first ExecuteNonQuery except for the caller-supplied key; every write in
    ''' DALPerfilamiento goes through this overload.
    ''' </summary>
    Public Shared Sub ExecuteNonQuery(ByRef lsql_SqlCommand As SqlClient.SqlCommand, ByRef lstrConection As String)

        Dim lstr_ConString As String
        Dim lsql_SqlConnection As SqlClient.SqlConnection

        Try
            lstr_ConString = ConfigurationSettings.AppSettings(lstrConection)
            lsql_SqlConnection = New SqlClient.SqlConnection(lstr_ConString)
            lsql_SqlConnection.Open()

            lsql_SqlCommand.Connection = lsql_SqlConnection
            lsql_SqlCommand.CommandType = Data.CommandType.StoredProcedure

            lsql_SqlCommand.ExecuteNonQuery()

        Catch ex As Exception
            Throw New Exception("Ha ocurrido un problema al guardar los datos. " + ex.Message)
        Finally
            lsql_SqlConnection.Close()
        End Try

    End Sub
End Class
