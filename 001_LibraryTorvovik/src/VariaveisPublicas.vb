' Holds the shared ODBC settings, the single connection, and the kept-open flag that OpenDB reads
' and changes, plus a report printer setting.
Imports System.Data.Odbc
Module VariaveisPublicas

#Region "IniCE"
    Public pDriverODBC As String = ""
    Public pServerODBC As String = ""
    Public pLoginODBC As String = ""
    Public pSenhaODBC As String = ""
    Public pPortaODBC As String = ""
    Public pBaseDadosODBC As String = ""
#End Region

#Region "Relatorios"

    '' Relatórios
    Public vgPortadaImpressoraPadrao As String = ""

#End Region

    Public oConexao As OdbcConnection
    Public pPermacerAberto As Boolean = 0
End Module
