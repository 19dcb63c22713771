' Test helpers. Gravar (Form1) and gravar (Form2) end the program with End, which would end the
' test host too, so a test runs them in a process of its own through Main.
Module Apoio

    Public ReadOnly Pasta As String = AppDomain.CurrentDomain.BaseDirectory
    Public ReadOnly RaizFtp As String = Environment.GetEnvironmentVariable("WEBXML_FTP_ROOT")

    Sub New()
        ' Mono reads My.Settings from the config of the program that started the process, which in
        ' the test host is not app.config (webxml.Tests.exe.config), so its addresses are handed on
        ' once, before any test starts a form.
        For Each Valor As XElement In XDocument.Load(Path.Combine(Pasta, "webxml.Tests.exe.config")).Descendants("setting")
            webxml.My.MySettings.Default(Valor.@name) = Valor.<value>.Value
        Next
    End Sub

    ''' <summary>
    ''' Args: the form (Form1 or Form2), then "control=text" to type, or a button to click. Gives 1
    ''' when it gets to its end, that is, when nothing ended the program.
    ''' </summary>
    Function Main(ByVal Args As String()) As Integer
        Using New Janelas
            Dim Janela As Form = If(Args(0) = "Form2", CType(New webxml.Form2, Form), New webxml.Form1)
            Janela.Show()
            For Each Passo As String In Args.Skip(1)
                Dim Partes() As String = Passo.Split("="c)
                If Partes.Length = 2 Then
                    Janela.Controls(Partes(0)).Text = Partes(1)
                Else
                    Disparar(Janela.Controls(Passo), "OnClick", EventArgs.Empty)
                End If
            Next
        End Using
        Return 1
    End Function

    ''' <summary>A new working folder with a C:\Windows folder for the start counter.</summary>
    Function NovaPasta() As String
        Dim Nova As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(Nova, "C:", "Windows"))
        Environment.CurrentDirectory = Nova
        Return Nova
    End Function

    ''' <summary>Raises an event as the control itself does, through its On... method.</summary>
    Sub Disparar(ByVal Alvo As Object, ByVal Metodo As String, ByVal Argumento As EventArgs)
        Alvo.GetType().GetMethod(Metodo, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or
                                 Reflection.BindingFlags.Public, Nothing, {Argumento.GetType()}, Nothing).Invoke(Alvo, {Argumento})
    End Sub

    ''' <summary>Lets the window messages run until the condition holds or the seconds run out.</summary>
    Function Esperar(ByVal Condicao As Func(Of Boolean), ByVal Segundos As Integer) As Boolean
        Dim Limite As Date = Now.AddSeconds(Segundos)
        While Not Condicao() AndAlso Now < Limite
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        End While
        Return Condicao()
    End Function

    ''' <summary>Runs Main in a process of its own in the folder and waits for the program's End.</summary>
    Sub Executar(ByVal Trabalho As String, ByVal ParamArray Args() As String)
        Dim Inicio As New ProcessStartInfo("mono", """" & Path.Combine(Pasta, "webxml.Tests.exe") & """ " &
                                           String.Join(" ", Args.Select(Function(A) """" & A & """"))) With {
            .UseShellExecute = False, .WorkingDirectory = Trabalho}
        Using Processo As Process = Process.Start(Inicio)
            Assert.True(Processo.WaitForExit(60000))
            Assert.Equal(0, Processo.ExitCode)
        End Using
    End Sub

    ''' <summary>Ends the webxml.exe that Shell started again.</summary>
    Sub EncerrarReinicio()
        Process.Start("pkill", "-f """ & Path.Combine(Pasta, "webxml.exe") & """").WaitForExit()
    End Sub

End Module
