' Needs the MariaDB of 001_LibraryTorvovik/db/mariadb.sh, as config_odbc.ini names it.
Public Class OpenDBTests

    ''' <summary>
    ''' xUnit makes a new instance for each test, so this OpenDB and the constructor below are fresh
    ''' every time.
    ''' </summary>
    Private ReadOnly Banco As New LibraryTorvovik.OpenDB

    ''' <summary>
    ''' Switching to the output folder lets the relative "config_odbc.ini" be found and loaded into
    ''' the shared ODBC variables. Deleting every row of operadores gives each test an empty table
    ''' to start from.
    ''' </summary>
    Public Sub New()
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        Call New LibraryTorvovik.funcoes().Ler_Config_Odbc("config_odbc.ini")
        Banco.ExecutarComando("delete from operadores")
    End Sub

    Private Sub Inserir(ByVal Codigo As String, ByVal Nome As String)
        ' The name and value arrays give one entry for each "?" marker, in marker order.
        Assert.True(Banco.ExecutarComando("insert into operadores (codigo, nome) values (?, ?)", {"codigo", "nome"}, {Codigo, Nome}))
    End Sub

    <Fact>
    Public Sub InicioConsultaOperadores()
        Using J As New Janelas
            ' Starting the library module shows two message boxes, both with the caption
            ' "LibraryTorvovik".
            LibraryTorvovik.Module1.main()
            Assert.Equal({"LibraryTorvovik", "LibraryTorvovik"}, J.Titulos)
        End Using
    End Sub

    <Fact>
    Public Sub ComandoComParametrosAlteraLinhas()
        Inserir("1", "Ana")
        Assert.True(Banco.ExecutarComando("update operadores set nome = ? where codigo = ?", {"nome", "codigo"}, {"Bia", "1"}))
        Dim Dados As DataSet = Banco.ConsultarRegistros("select codigo, nome from operadores where codigo = ?", {"codigo"}, {"1"})
        Assert.Equal("Bia", Dados.Tables(0).Rows.Cast(Of DataRow).Single()("nome"))
    End Sub

    <Fact>
    Public Sub ParametrosErradosOuSqlInvalido()
        Using J As New Janelas
            ' Each malformed call shows one message and returns False or Nothing instead of
            ' throwing, six in all: too few values, no values, no names, more names than markers,
            ' no values for a query, and a missing table.
            Assert.False(Banco.ExecutarComando("insert into operadores (codigo, nome) values (?, ?)", {"codigo", "nome"}, {"1"}))
            Assert.False(Banco.ExecutarComando("insert into operadores (codigo) values (?)", {"codigo"}, Nothing))
            Assert.False(Banco.ExecutarComando("insert into operadores (codigo) values (?)", Nothing, {"1"}))
            Assert.Null(Banco.ConsultarRegistros("select * from operadores where codigo = ?", {"codigo", "nome"}, {"1"}))
            Assert.Null(Banco.ConsultarRegistrosTable("select * from operadores where codigo = ?", {"codigo"}, Nothing))
            Assert.False(Banco.ExecutarComando("insert into tabela_que_nao_existe values (1)"))
            Assert.Equal(6, J.Titulos.Count)
        End Using
        ' No failed insert left a row behind, and the shared connection ends closed after failed
        ' commands.
        Assert.Empty(Banco.ConsultarRegistros("select * from operadores").Tables(0).Rows)
        Assert.Equal(ConnectionState.Closed, oConexao.State)
    End Sub

    <Fact>
    Public Sub ConexaoMantidaAbertaAteFechar()
        ' True sets pPermacerAberto, so every command reuses the same open connection until
        ' FecharConexao closes it and clears the flag.
        Banco.AbrirConexao(True)
        Dim Conexao As Odbc.OdbcConnection = oConexao
        Inserir("1", "Ana")
        Inserir("2", "Bia")
        Assert.Equal(2, Banco.ConsultarRegistros("select * from operadores").Tables(0).Rows.Count)
        Assert.Same(Conexao, oConexao)
        Assert.Equal(ConnectionState.Open, Conexao.State)
        Banco.FecharConexao()
        Assert.Equal(ConnectionState.Closed, Conexao.State)
        Assert.False(pPermacerAberto)
    End Sub

    <Fact>
    Public Sub ConsultaComParametros()
        Inserir("1", "Ana")
        Inserir("2", "Bia")
        Inserir("3", "Abel")
        ' "A%" matches Abel and Ana but not Bia, and sorting by name puts Abel first.
        Dim Dados As DataSet = Banco.ConsultarRegistros("select nome from operadores where nome like ? order by nome", {"nome"}, {"A%"})
        Assert.Equal({"Abel", "Ana"}, Dados.Tables(0).Rows.Cast(Of DataRow).Select(Function(L) CStr(L("nome"))))
        Dim Tabela As New DataTable
        ' ConsultarRegistrosTable returns an object whose Fill loads the rows into a table the
        ' caller provides.
        Banco.ConsultarRegistrosTable("select codigo from operadores where nome = ?", {"nome"}, {"Bia"}).Fill(Tabela)
        Assert.Equal("2", Tabela.Rows.Cast(Of DataRow).Single()("codigo"))
    End Sub

    <Fact>
    Public Sub ComboDoBanco()
        Inserir("1", "Ana")
        Inserir("2", "Bruno")
        Dim Comp As New LibraryTorvovik.Componentes
        ' The combo is placed on a form before it is filled. Once filled it holds both rows with
        ' nothing selected.
        Using Janela As New Form, Combo As New ComboBox
            Janela.Controls.Add(Combo)
            Comp.MontaComboBox(Combo, Banco.ConsultarRegistros("select codigo, nome from operadores order by codigo"), "nome", "codigo")
            Assert.Equal(2, Combo.Items.Count)
            Assert.Equal(-1, Combo.SelectedIndex)
            ' With False the argument is matched against the value field, so "2" selects Bruno.
            ' With True the display text is matched by its start, so "An" selects Ana at index 0,
            ' and an absent name leaves nothing selected.
            Comp.SetaCombo(Combo, "2", False)
            Assert.Equal("Bruno", Combo.Text)
            Comp.SetaCombo(Combo, "An", True)
            Assert.Equal(0, Combo.SelectedIndex)
            Comp.SetaCombo(Combo, "Carla", True)
            Assert.Equal(-1, Combo.SelectedIndex)
        End Using
    End Sub

End Class
