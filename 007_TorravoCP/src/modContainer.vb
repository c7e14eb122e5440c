' Runs a SQL query and loads its result into a clsContainer through one central routine, with thin
' wrappers that each target one fixed financial database. The query runs in a RecordSetFinanceira
' that is disposed when loading ends. Columns are defined only the first time a container is
' filled. Rows are loaded on every call. Any exception is shown to the user as a message box and
' is not passed back, so callers get no failure signal.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dominio.Core
Imports SULibrary
Imports SUControls
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

Public Module modContainer
    ''' <summary>
    ''' The query runs against one of two sources: an explicit ODBC database, or a database chosen
    ''' through enuBancoFinanceira. If Exec returns False, the container is left unchanged.
    ''' parMantemRegistros is passed straight through to LoadFromRecordset.
    ''' </summary>
    Public Sub CarregaSQL(ByVal parSQL As String, ByVal parContainer As clsContainer, ByVal parBanco As enuBancoFinanceira, Optional ByVal parMantemRegistros As Boolean = False,
                          Optional ByVal parDatabaseODBC As DAODatabase = Nothing, Optional ByVal parTipoParametro As TipoParametro = TipoParametro.SemParametros)

        Try

            Using rs As RecordSetFinanceira = New RecordSetFinanceira
                ' The explicit ODBC database is used only when both conditions hold, and it is
                ' always treated as SQL Server. If a database is passed but parBanco is not
                ' Nenhum, the database is ignored and parBanco wins.
                If (parBanco = enuBancoFinanceira.Nenhum) And (parDatabaseODBC IsNot Nothing) Then
                    rs.setSQLDB(parSQL, Nothing, parDatabaseODBC, enuPlataforma.SQLServer, parTipoParametro)
                Else
                    rs.setSQL(parSQL, parBanco, parTipoParametro)
                End If

                If (rs.Exec()) Then
                    ' Column definitions are read from the snapshot only for an empty container. A
                    ' container that is reused or preconfigured keeps its existing fields, so the
                    ' query's columns must match them by name.
                    If (parContainer.FieldCount() = 0) Then
                        parContainer.LoadFieldsFromRecordset(rs.snapShot)
                    End If
                    parContainer.LoadFromRecordset(rs.snapShot, parMantemRegistros)
                End If

            End Using
        Catch ex As Exception
            ' The exception is translated and shown, then swallowed. The caller cannot tell a
            ' failed load from a query that returned no rows.
            supSMsgBox(supRetornaErroTraduzido(Err(), True), CByte(MsgBoxStyle.Critical))
        End Try
    End Sub

    ''' <summary>
    ''' Each wrapper fixes the target database and passes no ODBC database, so the parameter type
    ''' always stays SemParametros.
    ''' </summary>
    Public Sub CarregaSQL_CP(ByVal parSQL As String, ByVal parContainer As clsContainer, Optional ByVal parMantemRegistros As Boolean = False)
        CarregaSQL(parSQL, parContainer, enuBancoFinanceira.ContasPagar, parMantemRegistros)
    End Sub

    Public Sub CarregaSQL_AR(ByVal parSQL As String, ByVal parContainer As clsContainer, Optional ByVal parMantemRegistros As Boolean = False)
        CarregaSQL(parSQL, parContainer, enuBancoFinanceira.ContasReceber, parMantemRegistros)
    End Sub

    Public Sub CarregaSQL_Mvto(ByVal parSQL As String, ByVal parContainer As clsContainer, Optional ByVal parMantemRegistros As Boolean = False)
        CarregaSQL(parSQL, parContainer, enuBancoFinanceira.Movimento, parMantemRegistros)
    End Sub

    Public Sub CarregaSQL_OR(ByVal parSQL As String, ByVal parContainer As clsContainer, Optional ByVal parMantemRegistros As Boolean = False)
        CarregaSQL(parSQL, parContainer, enuBancoFinanceira.Orcamento, parMantemRegistros)
    End Sub

    Public Sub CarregaSQL_IA(ByVal parSQL As String, ByVal parContainer As clsContainer, Optional ByVal parMantemRegistros As Boolean = False)
        CarregaSQL(parSQL, parContainer, enuBancoFinanceira.InventarioAtivo, parMantemRegistros)
    End Sub

    Public Sub CarregaSQL_ST(ByVal parSQL As String, ByVal parContainer As clsContainer, Optional ByVal parMantemRegistros As Boolean = False)
        CarregaSQL(parSQL, parContainer, enuBancoFinanceira.Tesouraria, parMantemRegistros)
    End Sub

    Public Sub CarregaSQL_TC(ByVal parSQL As String, ByVal parContainer As clsContainer, Optional ByVal parMantemRegistros As Boolean = False)
        CarregaSQL(parSQL, parContainer, enuBancoFinanceira.TatoCertidao, parMantemRegistros)
    End Sub

    Public Sub CarregaSQL_PA(ByVal parSQL As String, ByVal parContainer As clsContainer, Optional ByVal parMantemRegistros As Boolean = False)
        CarregaSQL(parSQL, parContainer, enuBancoFinanceira.ProgramadorAnual, parMantemRegistros)
    End Sub

End Module
