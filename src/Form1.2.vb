Imports CertificadoDigital
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.Security.Cryptography.X509Certificates

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Código generado por el Diseñador de Windows Forms "

#End Region

End Class
