''' <summary>
''' Reads config_odbc.ini into shared ODBC settings, shows the driver and database names, then sends
''' a select on operadores through OpenDB.
''' </summary>
Module Module1
    Sub main()
        Dim Varias As funcoes = New funcoes
        Dim _OpenDB As New OpenDB

        Varias.Ler_Config_Odbc("config_odbc.ini")
        MsgBox(pDriverODBC)
        MsgBox(pBaseDadosODBC)

        Dim SQL_Aux As String
        SQL_Aux = "select * from operadores;"


        _OpenDB.ExecutarComando(SQL_Aux, Nothing, Nothing)
    End Sub


End Module
