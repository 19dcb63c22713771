' Needs the stand-in servers of stubs/servers.py, and WEBXML_FTP_ROOT set to their FTP folder.
Public Class Form1Tests

    ''' <summary>
    ''' Cnpj is the company for which opergrupo returns an FTP setup. Outro is a second valid CNPJ
    ''' that the tests register through Form2.
    ''' </summary>
    Private Const Cnpj As String = "11222333000181"
    Private Const Outro As String = "45997418000153"

    ''' <summary>
    ''' The tests read only the first line of each file.
    ''' </summary>
    Private Shared Function PrimeiraLinha(ByVal Arquivo As String) As String
        Return File.ReadAllLines(Arquivo)(0)
    End Function

    ''' <summary>A working folder whose configxml.txt holds the company and its two XML folders.</summary>
    Private Shared Function Configurada(ByVal Empresa As String) As String
        ' NovaPasta also makes the folder current, so "xml", "canc" and configxml.txt are created
        ' inside it.
        Dim Trabalho As String = NovaPasta()
        Directory.CreateDirectory("xml")
        Directory.CreateDirectory("canc")
        GravarConfig(Empresa, Trabalho)
        Return Trabalho
    End Function

    ''' <summary>configxml.txt as the setup leaves it, before opergrupo renews it.</summary>
    Private Shared Sub GravarConfig(ByVal Empresa As String, ByVal Trabalho As String)
        ' The line has seven "#"-separated fields: company, flag, address, login, password, XML
        ' folder and cancelled-XML folder.
        File.WriteAllText("configxml.txt", Empresa & "#1#url#login#xsenha#" & Path.Combine(Trabalho, "xml") & "#" & Path.Combine(Trabalho, "canc") & vbNewLine)
    End Sub

    ''' <summary>The first line of configxml.txt once opergrupo renewed it for the main company.</summary>
    Private Shared Function Renovada(ByVal Trabalho As String, ByVal Cancelados As String) As String
        ' Renewal replaces the address, login and password and keeps the rest. With Cancelados
        ' "canc", the line ends in the work folder's xml and canc paths.
        Return Cnpj & "#1#ftp://127.0.0.1:2121#empresa1#987vzl#" & Path.Combine(Trabalho, "xml") & "#" & Path.Combine(Trabalho, Cancelados)
    End Function

    <Fact>
    Public Sub InicioRenovaAConfiguracao()
        Dim Trabalho As String = Configurada(Cnpj)
        Using Janela As New webxml.Form1
            Janela.Show()
            ' Showing Form1 renews configxml.txt at once, and the password box then holds
            ' "ftp123".
            Assert.Equal(Renovada(Trabalho, "canc"), PrimeiraLinha("configxml.txt"))
            Assert.Equal("ftp123", Janela.txtsenha.Text)
            ' Once the company is configured, the setup fields and save button are locked, "+"
            ' stays usable, and the form gets a tray icon.
            Assert.False(Janela.txtcnpj.Enabled Or Janela.txtsenha.Enabled Or Janela.gravar.Enabled)
            Assert.True(Janela.btnmais.Enabled)
            Assert.True(Janela.NotifyIcon1.Visible)
            Assert.NotNull(Janela.NotifyIcon1.Icon)
        End Using
        ' Each start adds one to the counter file: 1 after the first form, 2 after the second.
        Assert.Equal("1", PrimeiraLinha("C:\Windows\sdsjpt.sds"))
        Using Janela As New webxml.Form1
            Janela.Show()
        End Using
        Assert.Equal("2", PrimeiraLinha("C:\Windows\sdsjpt.sds"))
    End Sub

    <Fact>
    Public Sub LicencaRecusadaEncerraNoTrigesimoInicio()
        Dim Trabalho As String = Configurada(Cnpj)
        ' With the counter at 29, the next start writes 30 and, with the licence refused, ends the
        ' program. Exit code 0 shows that End stopped the process before Main could return 1.
        File.WriteAllText("C:\Windows\sdsjpt.sds", "29" & vbNewLine)
        Executar(Trabalho, "Form1")
        Assert.Equal("30", PrimeiraLinha("C:\Windows\sdsjpt.sds"))
    End Sub

    <Fact>
    Public Sub EmpresaDesconhecidaMantemAConfiguracao()
        ' For an unknown CNPJ the configuration line stays as written, and the login box shows the
        ' stored "login".
        Configurada("12345678000195")
        Dim Antes As String = PrimeiraLinha("configxml.txt")
        Using Janela As New webxml.Form1
            Janela.Show()
            Assert.Equal(Antes, PrimeiraLinha("configxml.txt"))
            Assert.Equal("login", Janela.txtlogin.Text)
            Assert.False(Janela.txtcnpj.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub PrimeiraConfiguracao()
        ' A folder without configxml.txt opens the first-time setup with its fields enabled. The
        ' CNPJ box drops "a" (Handled) and lets "5" through.
        Dim Trabalho As String = NovaPasta()
        Using Janela As New webxml.Form1
            Janela.Show()
            Assert.True(Janela.txtcnpj.Enabled And Janela.gravar.Enabled And Janela.txtsenha.Enabled)
            Dim Letra As New KeyPressEventArgs("a"c), Digito As New KeyPressEventArgs("5"c)
            Disparar(Janela.txtcnpj, "OnKeyPress", Letra)
            Disparar(Janela.txtcnpj, "OnKeyPress", Digito)
            Assert.True(Letra.Handled)
            Assert.False(Digito.Handled)
        End Using
        File.Copy(Path.Combine(Pasta, "criaratalho.vbs"), "criaratalho.vbs")
        Directory.CreateDirectory("xml")
        ' Saving ends the program, so it runs in its own process. The restarted webxml.exe then
        ' renews configxml.txt, polled for up to 30 seconds and killed whatever the outcome. Both
        ' folders here are "xml", hence Renovada(Trabalho, "xml").
        Executar(Trabalho, "Form1", "txtcnpj=" & Cnpj, "pxml=" & Path.Combine(Trabalho, "xml"), "pxmlcanc=" & Path.Combine(Trabalho, "xml"), "gravar")
        Try
            Assert.True(Esperar(Function() PrimeiraLinha(Path.Combine(Trabalho, "configxml.txt")).Contains("ftp://127.0.0.1:2121"), 30))
            Assert.Equal(Renovada(Trabalho, "xml"), PrimeiraLinha(Path.Combine(Trabalho, "configxml.txt")))
        Finally
            EncerrarReinicio()
        End Try
    End Sub

    <Fact>
    Public Sub EnviaXmlECancelado()
        Dim Trabalho As String = Configurada(Cnpj)
        Dim Nota As String = Guid.NewGuid().ToString("N") & ".xml", Cancelada As String = Guid.NewGuid().ToString("N") & ".xml"
        File.WriteAllText(Path.Combine("xml", Nota), "<nota>1</nota>")
        File.WriteAllText(Path.Combine("canc", Cancelada), "<cancelada>1</cancelada>")
        Using Janela As New webxml.Form1
            Janela.Show()
            ' A short interval makes the send cycle run inside the wait. The list must reach at
            ' least four lines, among them each file name followed by a line break.
            Janela.Timerweb.Interval = 100
            Assert.True(Esperar(Function() Janela.ListBox1.Items.Count >= 4, 30))
            Assert.Contains(Nota & vbNewLine, Janela.ListBox1.Items.Cast(Of String))
            Assert.Contains(Cancelada & vbNewLine, Janela.ListBox1.Items.Cast(Of String))
        End Using
        ' Sent files land under the FTP root, in a folder named by the CNPJ. Each is moved into a
        ' "backup" subfolder of its source, leaving the source without it.
        Assert.Equal("<nota>1</nota>", File.ReadAllText(Path.Combine(RaizFtp, Cnpj, Nota)))
        Assert.Equal("<cancelada>1</cancelada>", File.ReadAllText(Path.Combine(RaizFtp, Cnpj, Cancelada)))
        Assert.True(File.Exists(Path.Combine(Trabalho, "xml", "backup", Nota)))
        Assert.True(File.Exists(Path.Combine(Trabalho, "canc", "backup", Cancelada)))
        Assert.False(File.Exists(Path.Combine(Trabalho, "xml", Nota)))
        Assert.False(File.Exists(Path.Combine(Trabalho, "canc", Cancelada)))
    End Sub

    <Fact>
    Public Sub OutraEmpresa()
        Dim Trabalho As String = Configurada(Cnpj)
        Directory.CreateDirectory("xml2")
        Directory.CreateDirectory("canc2")
        Using Cadastro As New webxml.Form2
            Cadastro.Show()
            ' Clicking "+" adds one list line and writes configmult.txt as CNPJ, "#0#", XML
            ' folder, "#", cancelled folder. A reopened Form2 lists that line followed by CRLF.
            Cadastro.txtcnpj.Text = Outro
            Cadastro.pxml.Text = Path.Combine(Trabalho, "xml2")
            Cadastro.pxmlcanc.Text = Path.Combine(Trabalho, "canc2")
            Disparar(Cadastro.btnmais, "OnClick", EventArgs.Empty)
            Assert.Single(Cadastro.ListBox1.Items)
        End Using
        Dim Linha As String = Outro & "#0#" & Path.Combine(Trabalho, "xml2") & "#" & Path.Combine(Trabalho, "canc2")
        Assert.Equal(Linha, PrimeiraLinha("configmult.txt"))
        Using Cadastro As New webxml.Form2
            Cadastro.Show()
            Assert.Equal(Linha & vbCrLf, Cadastro.ListBox1.Items(0))
        End Using
        Dim Nota As String = Guid.NewGuid().ToString("N") & ".xml", Cancelada As String = Guid.NewGuid().ToString("N") & ".xml"
        File.WriteAllText(Path.Combine("xml2", Nota), "<nota>2</nota>")
        File.WriteAllText(Path.Combine("canc2", Cancelada), "<cancelada>2</cancelada>")
        Using Janela As New webxml.Form1
            Janela.Show()
            ' With a second company registered, "+" is off, and the timer sends that company's
            ' files into its own CNPJ folder.
            Assert.False(Janela.btnmais.Enabled)
            Janela.Timerweb.Interval = 100
            Assert.True(Esperar(Function() File.Exists(Path.Combine(Trabalho, "canc2", "backup", Cancelada)), 30))
        End Using
        Assert.Equal("<nota>2</nota>", File.ReadAllText(Path.Combine(RaizFtp, Outro, Nota)))
        Assert.Equal("<cancelada>2</cancelada>", File.ReadAllText(Path.Combine(RaizFtp, Outro, Cancelada)))
        Assert.True(File.Exists(Path.Combine(Trabalho, "xml2", "backup", Nota)))
    End Sub

    <Fact>
    Public Sub MaisAbreForm2EGravarReinicia()
        Dim Trabalho As String = Configurada(Cnpj)
        Using Janela As New webxml.Form1
            Janela.Show()
            ' "+" shows the default Form2 from My.Forms, so the test closes it itself.
            Disparar(Janela.btnmais, "OnClick", EventArgs.Empty)
            Assert.True(webxml.My.Forms.Form2.Visible)
            webxml.My.Forms.Form2.Close()
        End Using
        ' Showing Form1 already renewed the line, so the setup line is written back first.
        ' Otherwise the wait below would succeed without the restart that the out-of-process Form2
        ' save triggers.
        GravarConfig(Cnpj, Trabalho)
        Executar(Trabalho, "Form2", "btngravar")
        Try
            Assert.True(Esperar(Function() PrimeiraLinha(Path.Combine(Trabalho, "configxml.txt")).Contains("ftp://127.0.0.1:2121"), 30))
        Finally
            EncerrarReinicio()
        End Try
    End Sub

    <Fact>
    Public Sub BandejaMostraEOcultarEsconde()
        Configurada(Cnpj)
        Using Janela As New webxml.Form1
            Janela.Show()
            Janela.Hide()
            ' A left click on the tray icon shows the form in the normal state, and the hide
            ' button takes it off the screen again.
            Disparar(Janela.NotifyIcon1, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            Assert.True(Janela.Visible)
            Assert.Equal(FormWindowState.Normal, Janela.WindowState)
            Disparar(Janela.btn_ocultar, "OnClick", EventArgs.Empty)
            Assert.False(Janela.Visible)
        End Using
    End Sub

End Class
