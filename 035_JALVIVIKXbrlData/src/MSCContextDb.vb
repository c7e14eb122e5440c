' Opens one ODBC connection, reads the current database name through it, registers the Dapper
' FluentMap mappings and builds three repositories that all share that open connection. An
' instance can only be obtained through Inicializar, which creates it on the first call and
' returns the same shared object on every later call. The connection stays open for the life of
' that shared object.
Imports System.Data.Odbc
Imports JALVIVIK.Xbrl.Data.Mapeamento
Imports JALVIVIK.Xbrl.Data.Mapeamento.PPAMap
Imports JALVIVIK.Xbrl.Data.Mapeamento.MatrizSaldoContabilMap
Imports Dapper
Imports Dapper.FluentMap
Imports Torravo.Financeira.Contabilidade.MatrizSaldoContabil.Repositorios
Imports Torravo.Financeira.Contabilidade.MatrizSaldoContabil.Repositorios.Interfaces
Imports Torravo.Financeira.Contabilidade.MatrizSaldoContabil.Repositorios.POCOEntities
Imports Torravo.Financeira.Contabilidade.Utilidades

Public Class MSCContextDb
    Implements IMSCContext

    Private Shared _PPAContextDbSingleton As MSCContextDb
    Private ReadOnly _ConnectionString As String
    Private _ConnPPA As OdbcConnection

    Public Shared Function Inicializar(parConnectionString As String) As MSCContextDb
        ' Later calls ignore parConnectionString, so a different string passed after the first
        ' call has no effect.
        If _PPAContextDbSingleton Is Nothing Then
            _PPAContextDbSingleton = New MSCContextDb(parConnectionString)
        End If
        Return _PPAContextDbSingleton
    End Function

    Private Sub New(parConnectionString As String)
        _ConnectionString = parConnectionString

        ' Substring(4) drops the first four characters before the rest goes to ODBC; a string
        ' shorter than four characters throws ArgumentOutOfRangeException.
        _ConnPPA = New OdbcConnection(_ConnectionString.Substring(4))
        _ConnPPA.Open()

        ' Db_Name() returns the current database name in SQL Server; FirstOrDefault yields Nothing
        ' if the query returns no row.
        NomeBancoDados = _ConnPPA.Query(Of String)("Select Db_Name()").FirstOrDefault()

        ' The mappings must be registered before the repositories run queries, or Dapper falls
        ' back to matching columns by property name.
        FluentMapper.Initialize(Sub(parConfig)
                                    parConfig.AddMap(New ConjuntoDeInfComplementaresDbMap())
                                    parConfig.AddMap(New InformacaoComplementarDbMap())
                                    parConfig.AddMap(New PoderDbMap())
                                End Sub)
        ConjuntoDeInfComplementares = New ConjuntoDeInfComplementaresDb(_ConnPPA)
        InformacoesComplementares = New InformacaoComplementarDb(_ConnPPA)
        Poderes = New PoderDb(_ConnPPA)

    End Sub
    Public Property ConjuntoDeInfComplementares As Interfaces.IRepositoryConjuntoDeInfComplementares Implements IMSCContext.ConjuntoDeInfComplementares
    Public Property InformacoesComplementares As Interfaces.IRepositoryInformacaoComplementar Implements IMSCContext.InformacoesComplementares
    Public Property NomeBancoDados As String Implements IMSCContext.NomeBancoDados
    Public Property Poderes As Interfaces.IRepositoryPoder Implements IMSCContext.Poderes
End Class
