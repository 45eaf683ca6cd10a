Option Explicit On

''' <summary>
''' Checks, formats and computes the check digit of Chilean tax IDs (RUT).
''' </summary>
Public Class RUT

    ' =========================================================================
    ' Clase para calcular el digito verificador y formatear los rut.
    ' =========================================================================

    ' --------------------- Variables de clase -------------------------------
    Private Const RUT_MINIMO As Integer = 1
    ''' <summary>
    ''' Both bounds apply to the number without its check digit.
    ''' </summary>
    Private Const RUT_MAXIMO As Integer = 99999999

    ' --------------- Funcion de validacion del RUT sin DV --------------------
    Shared Function EsRUTValido(ByVal r As String) As Boolean

        Dim s As String
        Dim rutNumerico As Boolean
        Dim dv As String = ""
        Dim rut As Long

        ' ------------------ Valida nulidad -------------------------------
        If r = Nothing Then
            EsRUTValido = False
            Exit Function
        End If

        ' ------------------ Valida eliminando puntos y guiones   -------------------------------
        r = r.Trim
        ' Se eliminan  los puntos  y guiones que pueda tener
        r = r.Replace(".", "")
        ' Dots and hyphens are stripped, so "12.345.678-5" and "123456785" are checked the same
        ' way.
        r = r.Replace("-", "")

        ' ------------------ Controla el largo del string ---------------------
        If r.Length < 3 Or r.Length > 11 Then
            ' Menor largo posible = 3
            ' Mayor largo posible = 11
            EsRUTValido = False
            Exit Function

        End If

        ' ------------------ Valida el RUT por definicion -----------------------
        ' En Chile el rut es de 7 u 8 digitos entre 1 a 0
        ' y un digito verificador que va entre 0 y 9
        ' ó K o Letra 'k' minusucula. El DV debe ser alfanumérico
        '
        ' ----------------------------------------------------------------------
        
        s = Left(r, r.Length - 1)  ' Rut sin digito verificador
        ' Uppercasing lets a lowercase k pass. Only the form of the check digit is tested, not
        ' whether it matches the number.
        dv = Right(r, 1).ToUpper() ' Digito verificador (solo dv)


        ' Calcula si el rut es numero
        rutNumerico = IsNumeric(s)

        If rutNumerico = False Then
            EsRUTValido = False
        Else

            ' Hemos llegado aquí si todo es OK, validamos solo el digito verificador
            Select Case dv
                Case "0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "K"
                    ' Hemos llegado aquí , el susodicho rut incluyendo su digito verificador
                    ' Es valido
                    rut = s

                    ' With up to 11 characters, the number part can have 10 digits, so it is
                    ' held in a Long and a number above the maximum returns False.
                    If rut >= RUT_MINIMO AndAlso rut <= RUT_MAXIMO Then
                        EsRUTValido = True
                    Else
                        EsRUTValido = False
                    End If

                Case Else
                    EsRUTValido = False
            End Select

        End If


    End Function

    ''' <summary>
    ''' Modulus 11: digits taken from the right are multiplied by weights 2 to 7, repeating. For
    ''' 12345678: 8*2+7*3+6*4+5*5+4*6+3*7+2*2+1*3 = 138, 138 Mod 11 = 6, and 11 - 6 = 5. A result of
    ''' 10 gives lowercase "k" and 11 gives "0". An input of 0 skips the loop and also gives "0".
    ''' </summary>
    Private Shared Function CalculaDigitoVerificador(ByVal numero As Integer) As String

        ' --- Particular de empresa -----------------------------------------
        '  esta funcion calcula el digito verificador unicamente, 
        '  retornandolo directamente.
        ' -------------------------------------------------------------------

        Dim multiplicador As Integer = 2
        Dim total As Integer = 0
        Dim acumulado As Integer = 0

        While numero <> 0
            acumulado = (numero Mod 10) * multiplicador
            total += acumulado
            numero = numero \ 10
            multiplicador += 1
            If multiplicador = 8 Then
                multiplicador = 2
            End If
        End While
        Dim resto As Integer = 11 - (total Mod 11)
        Dim resultado As String = resto.ToString.Trim

        If resto = 10 Then
            resultado = "k"
        End If
        If resto = 11 Then
            resultado = "0"
        End If
        Return resultado
    End Function

    ''' <summary>
    ''' Input must pass EsRUTValido or this throws. "123456785" gives "12.345.678-5", and the check
    ''' digit is uppercased.
    ''' </summary>
    Shared Function Formatea(ByVal sRut As String) As String
        ' ==============================================================
        '  Se espera recibir un RUT sin formatear con su digito
        '  verificador incluido
        '
        ' ==============================================================

        Dim sNumero As Integer
        Dim sDigito As String

        '  Recortamos espacios al inicio y al final si los hubiese
        sRut = sRut.Trim

        If Not EsRUTValido(sRut) Then
            Throw New Exception("DALDEVO:Rut invalido")
        End If

        'A validar puede llegar con o sin puntos.. los quitamos.
        sRut = sRut.Replace(".", "")
        sRut = sRut.Replace("-", "")

        '  Extraemos el numero y el digito verificador
        Dim itemp As Integer = sRut.Length
        If itemp = 2 Then
            sNumero = Left(sRut, 1)
        Else
            sNumero = Left(sRut, itemp - 1)
        End If

        ' The escaped dots are literals and are written even when the digits do not reach them, so
        ' 765432 first becomes ".765.432" and TrimStart removes the leading dot.
        Dim sTemp As String = sNumero.ToString("###\.###\.###").TrimStart(".")

        ' Extraemos el digito verificador
        sDigito = Right(sRut, 1)

        ' Damos formato al rut y devolvemos el resultado
        Dim nuevoRut As String = sTemp & "-" & sDigito.ToUpper()
        Return nuevoRut
    End Function


End Class
