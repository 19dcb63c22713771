''' <summary>
''' Exercises the general helpers of LibraryTorvovik.funcoes: the config reader that fills the
''' shared ODBC variables, the Encript codec, text padding, per-engine SQL fragments, CNPJ and CPF
''' check digits, a reachability probe and a key filter. Calls that show a message box run inside a
''' Janelas, so the test counts captions instead of blocking.
''' </summary>
Public Class FuncoesTests

    Private ReadOnly Varias As New LibraryTorvovik.funcoes

    <Fact>
    Public Sub ConfigPreencheAsVariaveis()
        Dim Arquivo As String = Path.GetTempFileName()
        ' Keys sit between brackets, and spaces around "=" are dropped, so "[Login] = operador"
        ' gives "operador". Only the first "=" splits, so "a=b" survives whole as the password. A
        ' line without "=" does not fail the read.
        File.WriteAllLines(Arquivo, {"[Driver]=MariaDB Unicode", "[Login] = operador", "[Senha]=a=b", "linha sem sinal",
                                     "[Basedados]=base", "[Porta]=9100", "[Porta Impressora]=LPT1"})
        Assert.True(Varias.Ler_Config_Odbc(Arquivo))
        Assert.Equal("MariaDB Unicode", pDriverODBC)
        Assert.Equal("operador", pLoginODBC)
        Assert.Equal("a=b", pSenhaODBC)
        Assert.Equal("base", pBaseDadosODBC)
        ' "[Porta Impressora]" feeds Ler_Config_porta while "[Porta]" fills pPortaODBC, so the two
        ' keys stay apart even though one name starts the other.
        Assert.Equal("LPT1", Varias.Ler_Config_porta(Arquivo))
        Assert.Equal("9100", pPortaODBC)
    End Sub

    <Fact>
    Public Sub ConfigAusente()
        ' A missing file gives False from the ODBC reader and an empty string from the port
        ' reader, not an exception.
        Assert.False(Varias.Ler_Config_Odbc("nao_existe.ini"))
        Assert.Equal("", Varias.Ler_Config_porta("nao_existe.ini"))
    End Sub

    <Fact>
    Public Sub EncriptCodificaEDecodifica()
        ' Mode 1 encodes ("ab" gives "dc"). Modes 2 to 4 each turn a mode-1 result back into the
        ' plain text, and any other mode, such as 5, gives an empty string.
        Assert.Equal("dc", Varias.Encript("ab", 1))
        For Modo As Integer = 2 To 4
            Assert.Equal("senha", Varias.Encript(Varias.Encript("senha", 1), Modo))
        Next
        Assert.Equal("", Varias.Encript("ab", 5))
    End Sub

    <Fact>
    Public Sub TextoAlinhado()
        ' Centring pads only on the left: (10 − 4) / 2 = 3 spaces before "abcd" and none after, so
        ' the result is 7 characters, not 10.
        Assert.Equal("   abcd", Varias.CentralizarTexto("abcd", 10))
        ' Right alignment fills to the full width: 8 − 3 = 5 spaces before "abc". A third argument
        ' of 1 switches the fill to dots.
        Assert.Equal("     abc", Varias.AlinharDireitaTexto("abc", 8))
        Assert.Equal(".....abc", Varias.AlinharDireitaTexto("abc", 8, 1))
        Assert.Equal("a/b/c", Varias.TrocaChar("a-b-c", "-", "/"))
        ' The search ignores case: "a" finds the "A" in "xAx".
        Assert.Equal("xbx", Varias.TrocaChar("xAx", "a", "b"))
        ' The call runs on a worker with a five-second wait. If replacing "a" by "A", the same
        ' letter when case is ignored, never finished, the test would fail instead of hanging.
        Dim Caixa As Threading.Tasks.Task(Of String) = Threading.Tasks.Task.Run(Function() Varias.TrocaChar("aXa", "a", "A"))
        Assert.True(Caixa.Wait(5000))
        Assert.Equal("AXA", Caixa.Result)
    End Sub

    <Fact>
    Public Sub TextoMaiorQueALarguraVoltaComoEstava()
        Using J As New Janelas
            ' Text wider than the width comes back unchanged, and each helper shows one message,
            ' so there are two captions.
            Assert.Equal("abcdef", Varias.CentralizarTexto("abcdef", 2))
            Assert.Equal("abcdef", Varias.AlinharDireitaTexto("abcdef", 2))
            Assert.Equal(2, J.Titulos.Count)
        End Using
    End Sub

    <Fact>
    Public Sub SqlDeCadaMotor()
        ' The engine name picks the date delimiter: "#" for Access, single quotes for MySQL.
        Assert.Equal("#2024-03-15#", Varias.FormatarDataSQL("2024-03-15", "ACCESS"))
        Assert.Equal("'2024-03-15'", Varias.FormatarDataSQL("2024-03-15", "MYSQL"))
        Assert.Equal("Format(valor, '#,##0.00') AS v", Varias.FormatarCampoValorSQL("valor", "v", "#,##0.00", "ACCESS"))
        ' For MySQL the mask becomes its count of decimals: "#,##0.00" gives 2 and "#,##0" gives
        ' 0. Access keeps the mask, quoted.
        Assert.Equal("Format(valor, 2) AS v", Varias.FormatarCampoValorSQL("valor", "v", "#,##0.00", "MYSQL"))
        Assert.Equal("Format(valor, 0) AS v", Varias.FormatarCampoValorSQL("valor", "v", "#,##0", "MYSQL"))
        Assert.Equal("Format(data, 'dd/mm/yyyy') AS d", Varias.FormatarCampoDataSQL("data", "d", "dd/mm/yyyy", "ACCESS"))
        ' Access wraps the pattern in quotes inside Format, while MySQL takes the pattern as
        ' passed, quotes included, inside DATE_FORMAT.
        Assert.Equal("DATE_FORMAT(data, '%d/%m/%Y') AS d", Varias.FormatarCampoDataSQL("data", "d", "'%d/%m/%Y'", "MYSQL"))
        ' A branch value is left bare only when numeric: "5" stays as it is, while "abc" and the
        ' date are quoted. Access uses IIF and MySQL uses IF.
        Assert.Equal("IIF(x>1,5,'abc')", Varias.FormatarCondicaoSQL("x>1", "5", "abc", "ACCESS"))
        Assert.Equal("IF(x>1,'abc','2024-03-15')", Varias.FormatarCondicaoSQL("x>1", "abc", "2024-03-15", "MYSQL"))
    End Sub

    <Fact>
    Public Sub MotorDesconhecidoOuDataInvalida()
        ' An unknown engine yields an empty string from every SQL helper with no message. A known
        ' engine with an unparsable date also yields empty, but shows one message.
        Assert.Equal("", Varias.FormatarDataSQL("2024-03-15", "ORACLE"))
        Assert.Equal("", Varias.FormatarCampoValorSQL("valor", "v", "0.00", "ORACLE"))
        Assert.Equal("", Varias.FormatarCampoDataSQL("data", "d", "dd/mm/yyyy", "ORACLE"))
        Assert.Equal("", Varias.FormatarCondicaoSQL("x>1", "5", "abc", "ORACLE"))
        Using J As New Janelas
            Assert.Equal("", Varias.FormatarDataSQL("não é data", "MYSQL"))
            Assert.Single(J.Titulos)
        End Using
    End Sub

    <Fact>
    Public Sub ConfereCNPJ()
        ' Both helpers accept the two valid numbers and reject each bad form: a wrong last check
        ' digit, a wrong 13th digit, only 13 digits, and all digits equal.
        For Each Valido As String In {"11222333000181", "45997418000153"}
            Assert.True(Varias.IsCNPJ(Valido))
            Assert.True(Varias.ValidaCNPJ(Valido))
        Next
        For Each Invalido As String In {"11222333000182", "11222333000191", "1122233300018", "11111111111111"}
            Assert.False(Varias.IsCNPJ(Invalido))
            Assert.False(Varias.ValidaCNPJ(Invalido))
        Next
        ' Zeros alone still fail, even though every weighted sum is 0 and 0 mod 11 yields check
        ' digits of 0, which match.
        Assert.False(Varias.ValidaCNPJ("00000000000000"))
    End Sub

    <Fact>
    Public Sub ConfereCPF()
        Using J As New Janelas, Mascarado As New MaskedTextBox("000.000.000-00"), Simples As New MaskedTextBox
            ' The mask inserts the dots and dash, so ValidaCPF must accept the formatted text as
            ' well as bare digits. An empty masked box counts as valid.
            Mascarado.Text = "52998224725"
            Assert.Equal("529.982.247-25", Mascarado.Text)
            Assert.True(Varias.ValidaCPF(Mascarado))
            Simples.Text = "52998224725"
            Assert.True(Varias.ValidaCPF(Simples))
            Mascarado.Text = ""
            Assert.True(Varias.ValidaCPF(Mascarado))
            Assert.Empty(J.Titulos)
            ' Repeated digits and a 10-digit number fail quietly. Only a well-formed number whose
            ' check digits do not match ("…24" rather than "…25") shows a message.
            For Each Invalido As String In {"11111111111", "5299822472"}
                Simples.Text = Invalido
                Assert.False(Varias.ValidaCPF(Simples))
            Next
            Assert.Empty(J.Titulos)
            Simples.Text = "52998224724"
            Assert.False(Varias.ValidaCPF(Simples))
            Assert.Single(J.Titulos)
        End Using
    End Sub

    <Fact>
    Public Sub ConexaoComServidorLocal()
        ' The listener answers exactly one request with an empty response. The probe succeeds on
        ' that call and fails once the listener is closed.
        Dim Ouvinte As New Net.HttpListener
        Ouvinte.Prefixes.Add("http://127.0.0.1:8098/")
        Ouvinte.Start()
        Ouvinte.BeginGetContext(Sub(Pedido) Ouvinte.EndGetContext(Pedido).Response.Close(), Nothing)
        Assert.True(Varias.ExisteConexaoInternet("http://127.0.0.1:8098/"))
        Ouvinte.Close()
        Assert.False(Varias.ExisteConexaoInternet("http://127.0.0.1:8098/"))
    End Sub

    <Fact>
    Public Sub TeclaNumerica()
        ' Digits, backspace (8), Enter (13) and space (32) come back as the same code. Letters and
        ' "-" come back as 0.
        For Each Tecla As Short In {AscW("0"c), AscW("9"c), 8, 13, 32}
            Assert.Equal(Tecla, Varias.ENumero(Tecla))
        Next
        Assert.Equal(0S, Varias.ENumero(AscW("A"c)))
        Assert.Equal(0S, Varias.ENumero(AscW("-"c)))
    End Sub

End Class
