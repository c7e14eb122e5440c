' Builds one shared context over an ODBC connection to the CPE database. The first call to
' Inicializar opens the connection, reads the current database name and registers the Dapper
' column maps. It then creates the two repositories, which share that connection, and hands the
' PPA context to the movement repository. Later calls return the same instance and ignore their
' arguments.
Imports System.Data.Odbc
Imports JALVIVIK.Xbrl.Data.Mapeamento.CPEMap
Imports Dapper
Imports Dapper.FluentMap
Imports Dapper.FluentMap.Configuration
Imports Torravo.Financeira.Contabilidade.Repositorios.CPE
Imports Torravo.Financeira.Contabilidade.Repositorios.CPE.Interfaces
Imports Torravo.Financeira.Contabilidade.Repositorios.CPE.POCOEntities
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA


Public Class CPEContextDb
    Implements ICPEContext

    Private ReadOnly _ConnectionString As String
    Private _connCPE As OdbcConnection

    Private _PPAContext As IPPAContext

    Private Shared _PPAContextDbSingleton As CPEContextDb

    Public Shared Function Inicializar(parConnectionString As String, parPpaContext As IPPAContext) As CPEContextDb
        If _PPAContextDbSingleton Is Nothing Then
            _PPAContextDbSingleton = New CPEContextDb(parConnectionString, parPpaContext)
        End If
        Return _PPAContextDbSingleton
    End Function


    Private Sub New(parConnectionString As String, parPpaContext As IPPAContext)

        Me._ConnectionString = parConnectionString
        Me._PPAContext = parPpaContext

        ' The first four characters of the stored connection string are dropped before it reaches
        ' ODBC, and a string shorter than four characters throws here.
        _connCPE = New OdbcConnection(Me._ConnectionString.Substring(4))
        _connCPE.Open()
        ' Db_Name() returns the name of the connected database, and FirstOrDefault leaves Nothing
        ' if no row comes back.
        NomeBancoDados = _connCPE.Query(Of String)("Select Db_Name()").FirstOrDefault()


        FluentMapper.Initialize(
            Sub(parConfig As FluentMapConfiguration)
                'Registra as classes de mapeamento 
                parConfig.AddMap(New MovimentoCC_TCEdbMap())
                parConfig.AddMap(New QueryContaContabildbMap())
            End Sub)

        Me.MovimentoCC_TCE = New MovimentoCC_TCEdb(Me._connCPE, Me._PPAContext)
        Me.QueryContaContabil = New QueryContaContabildb(Me._connCPE)

    End Sub

    Public Property MovimentoCC_TCE As IRepositoryMovimentoCC_TCE Implements ICPEContext.MovimentoCC_TCE
    Public Property NomeBancoDados As String Implements ICPEContext.NomeBancoDados

    Public Property QueryContaContabil As IRepositoryQueryContaContabil Implements ICPEContext.QueryContaContabil
End Class
