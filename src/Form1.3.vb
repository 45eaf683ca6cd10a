Imports System.Runtime.InteropServices.Marshal
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Security

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Código generado por el Diseñador de Windows Forms "

#End Region


End Class
