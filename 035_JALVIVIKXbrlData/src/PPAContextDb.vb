' Opens one ODBC connection to the PPA database and exposes repositories over it through
' IPPAContext. Inicializar builds one shared instance on its first call. The private constructor
' opens the connection, reads the database name, registers the Dapper column maps, then creates
' each repository on that same open connection. Later callers get the same instance, so all
' repositories share one connection and the first connection string.
Imports Dapper
Imports Dapper.FluentMap
Imports JALVIVIK.Xbrl.Data.Mapeamento.PPAMap
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.Interfaces
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities
Imports System.Data.Odbc

Public Class PPAContextDb
    Implements IPPAContext

    ''' <summary>
    ''' Holds the full string as passed in; only the part after its first four characters reaches
    ''' the ODBC driver.
    ''' </summary>
    Private _ConnectionString As String

    ''' <summary>
    ''' Opened once in the constructor and handed to every repository; nothing in this class closes
    ''' it.
    ''' </summary>
    Private _ConnPPA As OdbcConnection

    ''' <summary>
    ''' Set lazily by Inicializar and never cleared, so it lasts for the life of the process.
    ''' </summary>
    Private Shared _PPAContextDbSingleton As PPAContextDb

    ''' <summary>
    ''' Returns the shared instance and builds it only on the first call. The argument is used only
    ''' then: a later call with a different string still gets the context that was connected with
    ''' the first one.
    ''' </summary>
    Public Shared Function Inicializar(parConnectionString As String) As PPAContextDb
        If _PPAContextDbSingleton Is Nothing Then
            _PPAContextDbSingleton = New PPAContextDb(parConnectionString)
        End If

        Return (_PPAContextDbSingleton)
    End Function

    Private Sub New(parConnectionString As String)
        Me._ConnectionString = parConnectionString
        ' Drops the first four characters, so a 10-character string passes its last 6 to the
        ' driver. A string shorter than four characters throws ArgumentOutOfRangeException before
        ' any connection is attempted.
        Me._ConnPPA = New OdbcConnection(Me._ConnectionString.Substring(4))
        Me._ConnPPA.Open()
        ' Runs a Dapper query on the open connection; FirstOrDefault leaves Nothing if no row
        ' comes back.
        Me.NomeBancoDados = _ConnPPA.Query(Of String)("Select Db_Name()").FirstOrDefault()

        ' Registers the column maps globally for Dapper before any repository exists. The
        ' constructor is reached only through the singleton, so this runs once.
        FluentMapper.Initialize(Sub(parConfig)
                                    parConfig.AddMap(New FONTEDESTINACAOdbMap())
                                    parConfig.AddMap(New NATUREZAdbMap())
                                    parConfig.AddMap(New PLANO_CONTAdbMap())
                                    parConfig.AddMap(New PLANO_CONTA_RELACIONAMENTOdbMap())
                                    parConfig.AddMap(New PPACC_TCEdbMap())
                                    parConfig.AddMap(New PPACC_TCE_ElementosdbMap())
                                    parConfig.AddMap(New PPAElementoComumdbMap())
                                    parConfig.AddMap(New PPAHierarquiaPlanoContadbMap())
                                    parConfig.AddMap(New PPAPlanoContadbMap())
                                    parConfig.AddMap(New FUNCAO_DESPESAdbMap())
                                    parConfig.AddMap(New SUBFUNCAO_DESPESAdbMap())
                                    parConfig.AddMap(New COMPLEMENTOFONTEdbMap())
                                End Sub)

        ' Each repository receives the same connection, already open.
        FONTEDESTINACAO = New FONTEDESTINACAOdb(Me._ConnPPA)
        NATUREZA = New NATUREZAdb(Me._ConnPPA)
        PLANO_CONTA = New PLANO_CONTAdb(Me._ConnPPA)
        PLANO_CONTA_RELACIONAMENTO = New PLANO_CONTA_RELACIONAMENTOdb(Me._ConnPPA)
        PPACC_TCE = New PPACC_TCEdb(Me._ConnPPA)
        PPACC_TCE_Elementos = New PPACC_TCE_Elementosdb(Me._ConnPPA)
        PPAElementoComum = New PPAElementoComumdb(Me._ConnPPA)
        PPAHierarquiaPlanoConta = New PPAHierarquiaPlanoContadb(Me._ConnPPA)
        PPAPlanoConta = New PPAPlanoContadb(Me._ConnPPA)
        FUNCAO_DESPESA = New FUNCAO_DESPESAdb(Me._ConnPPA)
        SUBFUNCAO_DESPESA = New SUBFUNCAO_DESPESAdb(Me._ConnPPA)
        COMPLEMENTOFONTE = New COMPLEMENTOFONTEdb(Me._ConnPPA)
    End Sub

    ''' <summary>
    ''' Filled from the constructor's query. These properties have public setters, so callers can
    ''' replace the values.
    ''' </summary>
    Public Property NomeBancoDados As String Implements IPPAContext.NomeBancoDados

    Public Property NATUREZA As IRepositoryNATUREZA Implements IPPAContext.NATUREZA

    Public Property PLANO_CONTA As IRepositoryPLANO_CONTA Implements IPPAContext.PLANO_CONTA

    Public Property PLANO_CONTA_RELACIONAMENTO As IRepositoryPLANO_CONTA_RELACIONAMENTO Implements IPPAContext.PLANO_CONTA_RELACIONAMENTO

    Public Property PPACC_TCE As IRepositoryPPACC_TCE Implements IPPAContext.PPACC_TCE

    Public Property PPACC_TCE_Elementos As IRepositoryPPACC_TCE_Elementos Implements IPPAContext.PPACC_TCE_Elementos

    Public Property PPAElementoComum As IRepositoryPPAElementoComum Implements IPPAContext.PPAElementoComum

    Public Property PPAHierarquiaPlanoConta As IRepositoryPPAHierarquiaPlanoConta Implements IPPAContext.PPAHierarquiaPlanoConta

    Public Property PPAPlanoConta As IRepositoryPPAPlanoConta Implements IPPAContext.PPAPlanoConta

    Public Property FONTEDESTINACAO As IRepositoryFONTEDESTINACAO Implements IPPAContext.FONTEDESTINACAO

    Public Property FUNCAO_DESPESA As IRepositoryFUNCAO_DESPESA Implements IPPAContext.FUNCAO_DESPESA

    Public Property SUBFUNCAO_DESPESA As IRepositorySUBFUNCAO_DESPESA Implements IPPAContext.SUBFUNCAO_DESPESA

    Public Property COMPLEMENTOFONTE As IRepositoryCOMPLEMENTOFONTE Implements IPPAContext.COMPLEMENTOFONTE

End Class
