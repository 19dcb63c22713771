' Wraps one shared ODBC connection for running SQL text. Each public method opens the connection
' unless the kept-open flag is set, builds an OdbcCommand on it, binds optional parameter names
' and string values pairwise, executes, and closes again in Finally unless kept open. Calling
' AbrirConexao with True sets the flag so a run of calls reuses one connection until FecharConexao
' clears it. Failures are reported to the user by message box and reach the caller only as False
' or Nothing, never as an exception.
Imports System.Data.Odbc
Imports System.Data.SqlClient

Public Class OpenDB

    ''' <summary>
    ''' Builds the connection from the module-level ODBC settings and opens it; pass True to keep it
    ''' open across later calls until FecharConexao runs.
    ''' </summary>
    Public Sub AbrirConexao(Optional ByVal PermacerAberto As Boolean = False)

        Dim CriptoSenha As New funcoes()
        ' The stored password passes through funcoes.Encript with argument 2 before it is placed
        ' in the connection string; the server and port settings are not used here.
        Dim STRCONEXAO As String = "Driver=" & pDriverODBC & ";DBQ=" & pBaseDadosODBC & ";Uid=" & pLoginODBC & ";Pwd=" & CriptoSenha.Encript(pSenhaODBC, 2)

        ' Each call replaces the shared oConexao with a new object, so the state check below
        ' always finds it Closed and opens it.
        oConexao = New OdbcConnection(STRCONEXAO)

        If oConexao.State = ConnectionState.Closed Then

            oConexao.Open()

            ' The flag is only ever set to True here; FecharConexao is the one place in this class
            ' that clears it.
            If PermacerAberto Then
                pPermacerAberto = True
            End If

        End If

    End Sub

    Public Sub FecharConexao()

        ' Needs AbrirConexao to have run first, since oConexao starts as Nothing; the kept-open
        ' flag is cleared only when the connection was actually open.
        If oConexao.State = ConnectionState.Open Then

            oConexao.Close()
            pPermacerAberto = False

        End If

    End Sub

    ''' <summary>
    ''' Runs an action statement and returns True on success, or False after showing a message box
    ''' for mismatched arguments or any exception.
    ''' </summary>
    Public Function ExecutarComando(ByVal SQL As String, Optional ByVal Parametros As String() = Nothing, Optional ByVal Valores As String() = Nothing) As Boolean

        Try
            If pPermacerAberto = False Then
                AbrirConexao()
            End If

            Dim cmd As New OdbcCommand()
            With cmd
                .CommandText = SQL.ToString()
                .CommandType = CommandType.Text
                .Connection = oConexao

                ' Both arrays given binds them pairwise; only one of them given is refused;
                ' neither given runs the SQL with no parameters. Two empty arrays both have UBound
                ' -1, so they pass the check and bind nothing.
                If Not IsNothing(Parametros) And Not IsNothing(Valores) Then
                    ' Example: names {"a", "b"} with values {"1"} give UBound 1 against 0, so the
                    ' call shows the mismatch message and returns False without executing.
                    If UBound(Parametros) = UBound(Valores) Then
                        For i As Integer = 0 To UBound(Parametros)
                            ' ODBC binds parameters by position to the ? markers in the SQL, so
                            ' the array order must follow the markers; every value is bound as a
                            ' string.
                            .Parameters.AddWithValue(Parametros(i), Valores(i))
                        Next
                    Else
                        MsgBox("Número de Parâmetros e valores informados na consultas divergem!", MsgBoxStyle.Critical Or vbExclamation, "Falha na Consulta ao Banco de Dados")
                        Return False

                    End If
                ElseIf Not IsNothing(Parametros) Then

                    MsgBox("Os valores da consulta não foram informados!", MsgBoxStyle.Critical Or vbExclamation, "Falha na Consulta ao Banco de Dados")
                    Return False

                ElseIf Not IsNothing(Valores) Then

                    MsgBox("Os parametros da consulta não foram informados!", MsgBoxStyle.Critical Or vbExclamation, "Falha na Consulta ao Banco de Dados")
                    Return False

                End If

                .ExecuteNonQuery()

                Return True

            End With

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical Or vbExclamation, "Falha na Execução de Comando ao Banco de Dados")

            Return False

        Finally
            ' Finally also runs on the early Return paths, so the connection is closed after a
            ' refused call as well, unless it is being kept open.
            If pPermacerAberto = False Then
                FecharConexao()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Same argument checks as ExecutarComando, but fills and returns a DataSet, or Nothing on any
    ''' failure.
    ''' </summary>
    Public Function ConsultarRegistros(ByVal SQL As String, Optional ByVal Parametros As String() = Nothing, Optional ByVal Valores As String() = Nothing) As DataSet

        Try
            If pPermacerAberto = False Then
                AbrirConexao()
            End If

            Dim cmdConsultas As New OdbcCommand()
            With cmdConsultas
                .CommandText = SQL.ToString()
                .CommandType = CommandType.Text
                .Connection = oConexao

                If Not IsNothing(Parametros) And Not IsNothing(Valores) Then
                    If UBound(Parametros) = UBound(Valores) Then
                        For i As Integer = 0 To UBound(Parametros)                                '' Inclui os valores nos parametros do SQL
                            .Parameters.AddWithValue(Parametros(i).ToString(), Valores(i).ToString())        '' Inclui os parâmetros do SQL
                        Next
                    Else
                        MsgBox("Número de Parâmetros e valores informados na consultas divergem!", MsgBoxStyle.Critical Or vbExclamation, "Falha na Consulta ao Banco de Dados")
                        Return Nothing
                    End If
                ElseIf Not IsNothing(Parametros) Then
                    MsgBox("Os valores da consulta não foram informados!", MsgBoxStyle.Critical Or vbExclamation, "Falha na Consulta ao Banco de Dados")
                    Return Nothing
                ElseIf Not IsNothing(Valores) Then

                    MsgBox("Os parametros da consulta não foram informados!", MsgBoxStyle.Critical Or vbExclamation, "Falha na Consulta ao Banco de Dados")
                    Return Nothing
                End If

                ' The command is executed once here and then run again by the adapter's Fill
                ' below, using the same bound parameters.
                .ExecuteNonQuery()                                                                        '' Executa o método de consulta ao banco de dados
            End With

            Dim oAdaptador As New OdbcDataAdapter()                                                 '' Instancia objeto de Adaptação
            Dim dsConsulta As New DataSet                                                           '' Instancia objeto de dataset (Tabelas Virtuais)

            With oAdaptador
                .SelectCommand = cmdConsultas                                                           '' Funciona como uma alimentação dele, assim o objeto adaptador se alimenta do comando fornecido.
                ' Fill puts the result into a table of the DataSet before Finally closes the
                ' connection, so the returned data no longer needs it.
                .Fill(dsConsulta)                                                                       '' Alimentação dele, de acordo com o comando fornecido pelo objeto de comando.
            End With

            Return dsConsulta

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical Or vbExclamation, "Falha na Consulta ao Banco de Dados")
            Return Nothing
        Finally
            If pPermacerAberto = False Then
                FecharConexao()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Same checks again, but returns the configured adapter instead of filled data, leaving the
    ''' caller to fill it.
    ''' </summary>
    Public Function ConsultarRegistrosTable(ByVal SQL As String, Optional ByVal Parametros As String() = Nothing, Optional ByVal Valores As String() = Nothing) As OdbcDataAdapter

        Try
            If pPermacerAberto = False Then
                AbrirConexao()
            End If

            Dim cmdConsultas As New OdbcCommand()
            With cmdConsultas
                .CommandText = SQL.ToString()
                .CommandType = CommandType.Text
                .Connection = oConexao

                If Not IsNothing(Parametros) And Not IsNothing(Valores) Then
                    If UBound(Parametros) = UBound(Valores) Then
                        For i As Integer = 0 To UBound(Parametros)                                '' Inclui os valores nos parametros do SQL
                            .Parameters.AddWithValue(Parametros(i).ToString(), Valores(i).ToString())        '' Inclui os parâmetros do SQL
                        Next
                    Else
                        MsgBox("Número de Parâmetros e valores informados na consultas divergem!", MsgBoxStyle.Critical Or vbExclamation, "Falha na Consulta ao Banco de Dados")
                        Return Nothing
                    End If
                ElseIf Not IsNothing(Parametros) Then
                    MsgBox("Os valores da consulta não foram informados!", MsgBoxStyle.Critical Or vbExclamation, "Falha na Consulta ao Banco de Dados")
                    Return Nothing
                ElseIf Not IsNothing(Valores) Then

                    MsgBox("Os parametros da consulta não foram informados!", MsgBoxStyle.Critical Or vbExclamation, "Falha na Consulta ao Banco de Dados")
                    Return Nothing
                End If

                .ExecuteNonQuery()                                                                        '' Executa o método de consulta ao banco de dados
            End With

            Dim oAdaptador As New OdbcDataAdapter()                                                 '' Instancia objeto de Adaptação

            With oAdaptador
                .SelectCommand = cmdConsultas                                                           '' Funciona como uma alimentação dele, assim o objeto adaptador se alimenta do comando fornecido.
            End With
            ' By the time the caller gets the adapter, Finally has usually closed the connection;
            ' a DataAdapter's Fill opens a closed connection itself and closes it again
            ' afterwards.
            Return oAdaptador

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical Or vbExclamation, "Falha na Consulta ao Banco de Dados")
            Return Nothing
        Finally
            If pPermacerAberto = False Then
                FecharConexao()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Runs a query with no parameters and returns a forward-only reader, or Nothing on error; the
    ''' caller reads from it and then closes it.
    ''' </summary>
    Private Function GetDataReader(ByVal consulta As String) As OdbcDataReader

        Try
            If pPermacerAberto = False Then
                AbrirConexao()
            End If

            Dim cmdComando As New OdbcCommand()
            With cmdComando
                .CommandText = consulta.ToString()
                .CommandType = CommandType.Text
                .Connection = oConexao
            End With

            Dim drDados As OdbcDataReader
            ' Unless kept open, the connection stays open for the reader and closes with it.
            drDados = cmdComando.ExecuteReader(If(pPermacerAberto, CommandBehavior.Default, CommandBehavior.CloseConnection))
            Return drDados

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical Or vbExclamation, "Falha na Consulta ao Banco de Dados")
            Return Nothing

        Finally
            If pPermacerAberto = False And IsNothing(GetDataReader) Then
                FecharConexao()
            End If
        End Try

    End Function

End Class
