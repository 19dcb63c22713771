' Two readers fill shared ODBC and printer-port variables from key=value lines, splitting each
' line at its first "=" through Separa_Parametro and Separa_Valor. Other helpers pad text, replace
' substrings, shift-encode strings, build SQL fragments, check CPF and CNPJ check digits, probe a
' URL and filter key codes. The SQL builders pick their syntax from the FontedeDados string and
' return "" for anything but "ACCESS" or "MYSQL". Most methods catch their own exceptions, show a
' MsgBox naming the method and return a fallback value, so callers see a failure only as that
' value.
Imports System.IO
Public Class funcoes

    ''' <summary>
    ''' Reads the file line by line. When the trimmed text before a line's first "=" equals a known
    ''' bracketed key, the trimmed text after it is stored in the matching shared variable; other
    ''' lines are skipped, and a repeated key keeps its last value. For example "[Server] = db01"
    ''' sets pServerODBC to "db01". A missing file returns False and changes nothing, and "[Porta]"
    ''' is not read here.
    ''' </summary>
    Function Ler_Config_Odbc(ByVal Caminho_Config As String) As Boolean

        Dim ArquivoConfig As StreamReader

        If IO.File.Exists(Caminho_Config) = True Then
            ArquivoConfig = New StreamReader(Caminho_Config)
            Dim txtLinha As String = ArquivoConfig.ReadLine()
            While txtLinha IsNot Nothing
                Dim ParametroConfig As String = Separa_Parametro(txtLinha)
                If ParametroConfig = "[Driver]" Then
                    pDriverODBC = Separa_Valor(txtLinha)
                ElseIf ParametroConfig = "[Server]" Then
                    pServerODBC = Separa_Valor(txtLinha)
                ElseIf ParametroConfig = "[Login]" Then
                    pLoginODBC = Separa_Valor(txtLinha)
                ElseIf ParametroConfig = "[Senha]" Then
                    pSenhaODBC = Separa_Valor(txtLinha)
                ElseIf ParametroConfig = "[Basedados]" Then
                    pBaseDadosODBC = Separa_Valor(txtLinha)
                ElseIf ParametroConfig = "[Porta Impressora]" Then
                    vgPortadaImpressoraPadrao = Separa_Valor(txtLinha)
                End If
                txtLinha = ArquivoConfig.ReadLine()
            End While
            ArquivoConfig.Close()
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Parses the same way as Ler_Config_Odbc and also stores "[Porta]" in pPortaODBC. It returns
    ''' vgPortadaImpressoraPadrao after the read, so a file without "[Porta Impressora]" returns
    ''' whatever that variable already held. A missing file returns "".
    ''' </summary>
    Function Ler_Config_porta(ByVal Caminho As String) As String

        If IO.File.Exists(Caminho) = True Then
            Dim ArquivoConfig As New StreamReader(Caminho)
            Dim txtLinha As String = ArquivoConfig.ReadLine()
            While txtLinha IsNot Nothing
                Dim ParametroConfig As String = Separa_Parametro(txtLinha)
                If ParametroConfig = "[Driver]" Then
                    pDriverODBC = Separa_Valor(txtLinha)
                ElseIf ParametroConfig = "[Server]" Then
                    pServerODBC = Separa_Valor(txtLinha)
                ElseIf ParametroConfig = "[Login]" Then
                    pLoginODBC = Separa_Valor(txtLinha)
                ElseIf ParametroConfig = "[Senha]" Then
                    pSenhaODBC = Separa_Valor(txtLinha)
                ElseIf ParametroConfig = "[Porta]" Then
                    pPortaODBC = Separa_Valor(txtLinha)
                ElseIf ParametroConfig = "[Basedados]" Then
                    pBaseDadosODBC = Separa_Valor(txtLinha)
                ElseIf ParametroConfig = "[Porta Impressora]" Then
                    vgPortadaImpressoraPadrao = Separa_Valor(txtLinha)
                End If
                txtLinha = ArquivoConfig.ReadLine()
            End While
            ArquivoConfig.Close()
            Return vgPortadaImpressoraPadrao
        End If

        Return ""

    End Function

    ''' <summary>
    ''' Mid is 1-based, so Left takes the i - 1 characters before the first "="; a line without "="
    ''' gives "". For " [Login] = x " the "=" is at 10 and the result is "[Login]".
    ''' </summary>
    Private Function Separa_Parametro(ByVal Texto As String) As String
        Dim i As Integer, Cadeia As String
        Cadeia = ""
        For i = 1 To Len(Texto)
            If Mid(Texto, i, 1) = "=" Then
                Cadeia = Trim(Microsoft.VisualBasic.Left(Texto, i - 1))
                Exit For
            End If
        Next i
        Separa_Parametro = Cadeia
    End Function


    ''' <summary>
    ''' Only the first "=" splits the line, so a value may itself contain "=". For "[Porta]=3306"
    ''' (12 characters) the "=" is at 8 and Right keeps the last 4, "3306".
    ''' </summary>
    Private Function Separa_Valor(ByVal Texto As String) As String
        Dim i As Integer, Cadeia As String
        Cadeia = ""
        For i = 1 To Len(Texto)
            If Mid(Texto, i, 1) = "=" Then
                Cadeia = Trim(Microsoft.VisualBasic.Right(Texto, Len(Texto) - i))
                Exit For
            End If
        Next i
        Separa_Valor = Cadeia
    End Function

    ''' <summary>
    ''' Case 1 reverses the text and raises each character code by the text length. Cases 2 to 4
    ''' reverse it and lower each code by the length, which undoes case 1. For "ab": reversed "ba",
    ''' shifted by 2, gives "dc"; case 2 on "dc" gives "cd", then "ab". Any other Operação, or empty
    ''' text, gives "". A code that Chr rejects is caught, shown, and returns "".
    ''' </summary>
    Function Encript(ByVal Texto As String, ByVal Operação As Integer) As String

        Dim i, Tamanho As Integer, Ct, Nova As String

        Ct = ""
        Nova = ""
        Try
            Tamanho = Len(Texto)
            Select Case Operação
                Case 1
                    For i = Tamanho To 1 Step -1
                        Nova = Nova & Mid(Texto, i, 1)
                    Next
                    For i = 1 To Tamanho
                        Ct = Ct & Chr(Asc(Mid(Nova, i, 1)) + Tamanho)
                    Next i
                    Encript = Ct
                Case 2, 3, 4
                    For i = Tamanho To 1 Step -1
                        Nova = Nova & Mid(Texto, i, 1)
                    Next
                    For i = 1 To Tamanho
                        Ct = Ct & Chr(Asc(Mid(Nova, i, 1)) - Tamanho)
                    Next i
                    Encript = Ct
                Case Else
                    Nova = "ERRO"
                    Encript = ""
            End Select
            Exit Function
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Falha na função 'Encript'")
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Pads only the left side, with half the spare width. The division yields a Double that is
    ''' rounded to even when stored as an Integer: width 10 with "abc" gives 3.5, which becomes 4
    ''' spaces, and width 12 gives 4.5, which also becomes 4. Text wider than ctTamanho gives Space
    ''' a negative count, which throws, and the text comes back unchanged.
    ''' </summary>
    Function CentralizarTexto(ByVal ctTexto As String, ByVal ctTamanho As Integer) As String

        Dim Retorno As String = ""
        Dim TamanhoTexto As Integer
        Dim TamanhoEspacos As Integer

        Try

            TamanhoTexto = Len(ctTexto)
            TamanhoEspacos = (ctTamanho - TamanhoTexto) / 2
            Retorno = Space(TamanhoEspacos) & ctTexto
            Return Retorno

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Falha na função 'CentralizarTexto'")
            Return ctTexto
        End Try

    End Function

    ''' <summary>
    ''' Left-pads to ctTamanho with spaces, or with dots when Pontilhado is nonzero: "12" at width 5
    ''' with Pontilhado 1 gives "...12". Text wider than the width gives StrDup a negative count, so
    ''' the catch returns the text unpadded.
    ''' </summary>
    Function AlinharDireitaTexto(ByVal ctTexto As String, ByVal ctTamanho As Integer, Optional ByVal Pontilhado As Integer = 0) As String

        Dim Retorno As String = ""
        Dim TamanhoTexto As Integer
        Dim TamanhoEspacos As Integer

        Try

            TamanhoTexto = Len(ctTexto)
            TamanhoEspacos = (ctTamanho - TamanhoTexto)
            Retorno = StrDup(TamanhoEspacos, If(Pontilhado <> 0, "."c, " "c)) & ctTexto
            Return Retorno

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Falha na função 'AlinharDireitaTexto'")
            Return ctTexto
        End Try

    End Function

    ''' <summary>
    ''' Matches are case-insensitive and are overwritten in place by the Mid statement, so the
    ''' length of the string never changes. TrocaChar("a,b,c", ",", ".") gives "a.b.c". A Troca
    ''' longer than Procura also overwrites the characters after the match, cut at the end of the
    ''' string, and a shorter one leaves the tail of the match as it was.
    ''' </summary>
    Function TrocaChar(ByVal Caracteres As String, ByVal Procura As String, ByVal Troca As String) As String
        Dim Texto As String
        Dim i As Integer
        Try
            Texto = Caracteres
            For i = 1 To Len(Texto)
                ' The loop variable is reused as the match position. Each pass searches on from
                ' the one after the last match, and the loop ends when no match is left.
                i = InStr(i, Texto, Procura, CompareMethod.Text)
                If i <= 0 Then Exit For
                Mid(Texto, i, Len(Troca)) = Troca
            Next i
            Return Texto
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Falha na função 'TrocaChar'")
            Return Caracteres
        End Try
    End Function

    ''' <summary>
    ''' CDate parses the text by the current culture, and the date is then written as yyyy-MM-dd
    ''' between # for ACCESS or between single quotes for MYSQL. Text that CDate cannot read gives a
    ''' MsgBox and ""; an unknown FontedeDados gives "" with no message.
    ''' </summary>
    Function FormatarDataSQL(ByVal txtDataSQL As String, ByVal FontedeDados As String) As String

        If FontedeDados = "ACCESS" Then
            Try
                Return "#" & Format(CDate(txtDataSQL), "yyyy-MM-dd") & "#"
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Falha na função 'FormatarDataSQL'")
                Return ""
            End Try
        End If
        If FontedeDados = "MYSQL" Then
            Try
                Return "'" & Format(CDate(txtDataSQL), "yyyy-MM-dd") & "'"
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Falha na função 'FormatarDataSQL'")
                Return ""
            End Try
        End If

        Return ""

    End Function

    ''' <summary>
    ''' ACCESS passes the mask to Format as a quoted string. MYSQL instead passes a decimal count:
    ''' the number of characters after the first ".". For the mask "#,##0.00" (8 characters, "." at
    ''' 6), field preco and alias p, the result is Format(preco, 2) AS p. A mask without "." gives
    ''' 0.
    ''' </summary>
    Function FormatarCampoValorSQL(ByVal txtCampoValor As String, ByVal AliasName As String, ByVal MascaraValor As String, ByVal FontedeDados As String) As String
        Dim DecimalPlace As Integer = 0
        If FontedeDados = "ACCESS" Then
            Try
                Return "Format(" & txtCampoValor & ", '" & MascaraValor & "') AS " & AliasName
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Falha na função 'FormatarCampoValorSQL'")
                Return ""
            End Try
        End If
        If FontedeDados = "MYSQL" Then
            Try
                If InStr(MascaraValor, ".", CompareMethod.Text) = 0 Then
                    DecimalPlace = 0
                Else
                    DecimalPlace = Len(MascaraValor)
                    DecimalPlace = DecimalPlace - InStr(MascaraValor, ".", CompareMethod.Text)
                End If
                Return "Format(" & txtCampoValor & ", " & DecimalPlace & ") AS " & AliasName
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Falha na função 'FormatarCampoValorSQL'")
                Return ""
            End Try
        End If

        Return ""

    End Function

    ''' <summary>
    ''' On MYSQL the mask is inserted as given, so it must already carry its own quotes, as in
    ''' '%d/%m/%Y', for DATE_FORMAT to receive a string.
    ''' </summary>
    Function FormatarCampoDataSQL(ByVal txtCampoData As String, ByVal AliasName As String, ByVal MascaraData As String, ByVal FontedeDados As String) As String

        If FontedeDados = "ACCESS" Then
            Try
                Return "Format(" & txtCampoData & ", '" & MascaraData & "') AS " & AliasName
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Falha na função 'FormatarCampoDataSQL'")
                Return ""
            End Try
        End If
        If FontedeDados = "MYSQL" Then
            Try
                Return "DATE_FORMAT(" & txtCampoData & ", " & MascaraData & ") AS " & AliasName
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Falha na função 'FormatarCampoDataSQL'")
                Return ""
            End Try
        End If

        Return ""

    End Function

    ''' <summary>
    ''' Each result value is typed by its text: numbers go in bare, dates between # (in single
    ''' quotes on MYSQL, where # starts a comment), anything else in single quotes. Condição is
    ''' inserted as given. For example, (x&gt;1, 5, abc) on ACCESS gives IIF(x&gt;1,5,'abc').
    ''' </summary>
    Function FormatarCondicaoSQL(ByVal Condição As String, ByVal ValorVerdade As String, ByVal ValorFalso As String, ByVal FontedeDados As String) As String

        Dim SQLIf As String

        If FontedeDados = "ACCESS" Then
            Try
                SQLIf = "IIF(" & Condição & ","
                ' IsNumeric is tested before IsDate, so text that passes both goes in bare. Both
                ' tests follow the current culture.
                If IsNumeric(ValorVerdade) = True Then
                    SQLIf = SQLIf & ValorVerdade & ","
                ElseIf IsDate(ValorVerdade) = True Then
                    ' The date text goes between # exactly as received, without the reformatting
                    ' FormatarDataSQL applies, so it must already be in a form the database reads.
                    SQLIf = SQLIf & "#" & ValorVerdade & "#" & ","
                Else
                    SQLIf = SQLIf & "'" & ValorVerdade & "',"
                End If
                If IsNumeric(ValorFalso) = True Then
                    SQLIf = SQLIf & ValorFalso & ")"
                ElseIf IsDate(ValorFalso) = True Then
                    SQLIf = SQLIf & "#" & ValorFalso & "#)"
                Else
                    SQLIf = SQLIf & "'" & ValorFalso & "')"
                End If
                Return SQLIf
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Falha na função 'FormatarCondicaoSQL'")
                Return ""
            End Try
        End If

        If FontedeDados = "MYSQL" Then
            Try
                SQLIf = "IF(" & Condição & ","
                If IsNumeric(ValorVerdade) = True Then
                    SQLIf = SQLIf & ValorVerdade & ","
                ElseIf IsDate(ValorVerdade) = True Then
                    SQLIf = SQLIf & "'" & ValorVerdade & "'" & ","
                Else
                    SQLIf = SQLIf & "'" & ValorVerdade & "',"
                End If
                If IsNumeric(ValorFalso) = True Then
                    SQLIf = SQLIf & ValorFalso & ")"
                ElseIf IsDate(ValorFalso) = True Then
                    SQLIf = SQLIf & "'" & ValorFalso & "')"
                Else
                    SQLIf = SQLIf & "'" & ValorFalso & "')"
                End If
                Return SQLIf
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Falha na função 'FormatarCondicaoSQL'")
                Return ""
            End Try
        End If

        Return ""

    End Function

    ''' <summary>
    ''' Needs 14 characters that pass IsNumeric. The first sum weights the first 12 digits
    ''' 5,4,3,2,9,8,7,6,5,4,3,2, the factor wrapping from 2 back to 9. The second sum starts at 6
    ''' and covers 13 digits. Each check digit is 11 minus the sum mod 11, or 0 when that remainder
    ''' is 0 or 1. For twelve 1s the first sum is 58, the remainder 3 and the digit 8. Repeated
    ''' digits are not rejected here, unlike in ValidaCNPJ.
    ''' </summary>
    Function IsCNPJ(ByVal strCNPJ As String) As Boolean

        Dim d1 As Double, d4 As Double, xx As Double, nCount As Integer, fator As Double, resto As Double
        Dim digito1 As Double, digito2 As Double

        IsCNPJ = False

        If Len(strCNPJ) <> 14 Then
            IsCNPJ = False
        ElseIf IsNumeric(strCNPJ) = False Then
            IsCNPJ = False
        Else
            d1 = 0
            nCount = 0
            d4 = 0
            xx = 0
            fator = 5

            For nCount = 1 To 12
                d1 = d1 + Val(Mid(strCNPJ, nCount, 1)) * fator
                fator = IIf(fator > 2, fator - 1, 9)
            Next nCount

            d1 = d1 Mod 11
            digito1 = IIf(d1 > 1, 11 - d1, 0)

            d4 = 0
            nCount = 0

            fator = 6
            For nCount = 1 To 13
                d4 = d4 + Val(Mid(strCNPJ, nCount, 1)) * fator
                fator = IIf(fator > 2, fator - 1, 9)
            Next nCount

            d4 = d4 Mod 11
            digito2 = IIf(d4 > 1, 11 - d4, 0)

            If digito1 = Val(Mid(strCNPJ, 13, 1)) And digito2 = Val(Mid(strCNPJ, 14, 1)) Then
                IsCNPJ = True
            Else
                IsCNPJ = False
            End If
        End If

    End Function


    ''' <summary>
    ''' Strips ".", ",", "/" and "-" and the outer spaces from the control's text. An empty result
    ''' counts as valid, so a blank field passes. Anything other than 11 characters, or eleven
    ''' copies of one digit, fails with no message.
    ''' </summary>
    Function ValidaCPF(ByVal Controle As MaskedTextBox, Optional ByVal Focar As Boolean = False) As Boolean

        Dim w_CPF As String, i As Integer, J As Integer, salva As Integer, dv As Integer

        Try
            w_CPF = Controle.Text
            w_CPF = w_CPF.Replace(".", "").Replace(",", "").Replace("/", "").Replace("-", "")
            w_CPF = w_CPF.Trim

            If w_CPF = String.Empty Then
                Return True
            End If

            If w_CPF.Trim.Length = 11 Then
                If w_CPF = "00000000000" Then Return False
                If w_CPF = "11111111111" Then Return False
                If w_CPF = "22222222222" Then Return False
                If w_CPF = "33333333333" Then Return False
                If w_CPF = "44444444444" Then Return False
                If w_CPF = "55555555555" Then Return False
                If w_CPF = "66666666666" Then Return False
                If w_CPF = "77777777777" Then Return False
                If w_CPF = "88888888888" Then Return False
                If w_CPF = "99999999999" Then Return False
            Else
                Return False
            End If

            ' Pass 0 weights the first 9 digits from 10 down to 2 and checks digit 10. Pass 1
            ' weights the first 10 digits from 11 down to 2 and checks digit 11. The subtraction
            ' computes salva mod 11: remainders 0 and 1 give 11 and 10, which map to 0, and
            ' remainder 3 gives 8. Only a mismatch here shows the message and, when Focar is set,
            ' refocuses the control.
            For i = 0 To 1
                salva = 0
                For J = 1 To 9 + i
                    salva = salva + Val(Mid(w_CPF, J, 1)) * (11 + i - J)
                Next J
                dv = 11 - (salva - Int(salva / 11) * 11)
                If dv = 10 Or dv = 11 Then dv = 0
                If dv <> Val(Mid(w_CPF, 10 + i, 1)) Then
                    MsgBox("CPF inválido! Confirme a digitação.", MsgBoxStyle.Information, "SoftERP")
                    If Focar = True Then
                        Controle.Focus()
                    End If
                    Return False
                End If
            Next i
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Falha na função 'ValidaCPF'")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Uses the same check-digit rule as IsCNPJ, with explicit weights, but trims the text first
    ''' and rejects ten repeated-digit strings. Cgc has slots 0 to 14 and slot 0 is unused, so
    ''' Cgc(n) is the digit at 1-based position n. Each assignment converts a one-character string
    ''' to Integer, so a non-digit throws to the caller instead of returning False.
    ''' </summary>
    Function ValidaCNPJ(ByVal strCGC As String) As Boolean

        Dim Digito1 As Integer
        Dim Digito2 As Integer
        Dim Soma As Integer
        Dim IndiceCgc As Integer = 14
        Dim Cgc(IndiceCgc) As Integer
        Dim Verifica As String
        ValidaCNPJ = False
        Verifica = strCGC.Trim

        ' VALIDA TAMANHO
        If Verifica.Length <> 14 Then
            Exit Function
        End If
        'TESTA VALORES INVALIDOS
        If Verifica = "00000000000000" Or
           Verifica = "11111111111111" Or
           Verifica = "22222222222222" Or
           Verifica = "33333333333333" Or
           Verifica = "44444444444444" Or
           Verifica = "55555555555555" Or
           Verifica = "66666666666666" Or
           Verifica = "77777777777777" Or
           Verifica = "88888888888888" Or
           Verifica = "99999999999999" Then
            Exit Function
        End If
        ' ATRIBUI O NUMERO DIGITADO AO ARRAY
        Cgc(1) = Mid(Verifica, 1, 1)
        Cgc(2) = Mid(Verifica, 2, 1)
        Cgc(3) = Mid(Verifica, 3, 1)
        Cgc(4) = Mid(Verifica, 4, 1)
        Cgc(5) = Mid(Verifica, 5, 1)
        Cgc(6) = Mid(Verifica, 6, 1)
        Cgc(7) = Mid(Verifica, 7, 1)
        Cgc(8) = Mid(Verifica, 8, 1)
        Cgc(9) = Mid(Verifica, 9, 1)
        Cgc(10) = Mid(Verifica, 10, 1)
        Cgc(11) = Mid(Verifica, 11, 1)
        Cgc(12) = Mid(Verifica, 12, 1)
        Cgc(13) = Mid(Verifica, 13, 1)
        Cgc(14) = Mid(Verifica, 14, 1)
        '***** FIM DA ROTINA DE MONTAR OS ARRAY

        '***** VALIDA Digito1 E Digito2
        Soma = Cgc(1) * 5 + Cgc(2) * 4 + Cgc(3) * 3 + Cgc(4) * 2 + Cgc(5) * 9 + Cgc(6) * 8 + Cgc(7) * 7 + Cgc(8) * 6 + Cgc(9) * 5 + Cgc(10) * 4 + Cgc(11) * 3 + Cgc(12) * 2
        ' Soma minus 11 times Int(Soma / 11) is Soma mod 11.
        Soma = Soma - (11 * (Int(Soma / 11)))
        If Soma = 0 Or Soma = 1 Then
            Digito1 = 0
        Else
            Digito1 = 11 - Soma
        End If
        If Digito1 = Cgc(13) Then
            Soma = Cgc(1) * 6 + Cgc(2) * 5 + Cgc(3) * 4 + Cgc(4) * 3 + Cgc(5) * 2 + Cgc(6) * 9 + Cgc(7) * 8 + Cgc(8) * 7 + Cgc(9) * 6 + Cgc(10) * 5 + Cgc(11) * 4 + Cgc(12) * 3 + Cgc(13) * 2
            Soma = Soma - (11 * (Int(Soma / 11)))
            If Soma = 0 Or Soma = 1 Then
                Digito2 = 0
            Else
                Digito2 = 11 - Soma
            End If
            If Digito2 = Cgc(14) Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns True once any response arrives. Any exception from GetResponse, including HTTP error
    ''' statuses and timeouts, returns False. The Uri and the request are created outside the Try,
    ''' so a malformed URL or an unsupported scheme throws to the caller.
    ''' </summary>
    Function ExisteConexaoInternet(ByVal url As String) As Boolean

        Dim objURL As New Uri(url)
        Dim objWebReq As System.Net.WebRequest
        Dim objResp As System.Net.WebResponse

        objWebReq = System.Net.WebRequest.Create(objURL)
        Try
            objResp = objWebReq.GetResponse
            objResp.Close()
            objWebReq = Nothing
            Return True
        Catch ex As Exception
            objWebReq = Nothing
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns the code unchanged for the digits 0 to 9 and for backspace (8), enter (13) and space
    ''' (32), and 0 for every other code. So 53, the digit 5, comes back as 53, while 97, the letter
    ''' a, gives 0.
    ''' </summary>
    Function ENumero(ByVal Keyascii As Short) As Short
        ENumero = 0
        If InStr("1234567890", Chr(Keyascii)) = 0 Then
            ENumero = 0
        Else
            ENumero = Keyascii
        End If
        Select Case Keyascii
            Case 8 'permite backspace
                ENumero = Keyascii
            Case 13 'permite enter
                ENumero = Keyascii
            Case 32 'permite espaço
                ENumero = Keyascii
        End Select
    End Function

End Class
