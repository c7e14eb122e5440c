''' <summary>
''' Supplies the integrity-check description of the Movimento table in the SIAFEMIN database. That
''' covers its two-column key, the long list of columns that feed the hash, the hash column
''' cdChaveValidacao and the stored procedure to run. Inicializar must run before the dictionary is
''' read. It stores the database name and the caller's dictionary, then registers three date
''' handlers and two hash handlers under upper-cased column names. The table names no backup table,
''' and both IncluirNaVerificacaoDeIntegridade and PossuiTabelaDeBackup return False. All members
''' are private and reachable only through ICriptoIntegridade.
''' </summary>
<System.Runtime.InteropServices.ProgId("CPCripto.Movimento")> _
<VBLibrary.VB6Object("CPCripto.Movimento")> _
Public Class Movimento
    Implements ICriptoIntegridade

    ''' <summary>
    ''' Handlers keyed by upper-cased column name. It is Nothing until Inicializar assigns the
    ''' dictionary passed in, and InicializarCamposConfiguraveis writes through it.
    ''' </summary>
    Private glfCamposCriptografadosPorNome As VBLibrary.VB6Dictionary
    Private glfNomeDoBancoDedadosAtravezDoEnum As String = ""

    Private Sub Inicializar(parCamposPadrao As VBLibrary.VB6Dictionary, parNomeDoBancoDedadosAtravezDoEnum As String) Implements ICriptoIntegridade.Inicializar
        glfNomeDoBancoDedadosAtravezDoEnum = parNomeDoBancoDedadosAtravezDoEnum
        glfCamposCriptografadosPorNome = parCamposPadrao
        ' This must follow the assignment above; otherwise the Item writes would hit a Nothing
        ' dictionary.
        InicializarCamposConfiguraveis()
    End Sub

    Private Property NomeDoBancoDedaDostraduzidoDoEnum As String Implements ICriptoIntegridade.NomeDoBancoDedaDostraduzidoDoEnum
        Get
            NomeDoBancoDedaDostraduzidoDoEnum = glfNomeDoBancoDedadosAtravezDoEnum
        End Get
        Set(value As String)
            glfNomeDoBancoDedadosAtravezDoEnum = value
        End Set
    End Property

    ''' <summary>
    ''' Five entries are written in order: dtMovimento, dtVigenciaConjunto and dtVigenciaLancamento
    ''' as CampoTipoDate, then cdRegraMotor and cdProtocoloIdentificacao as CampoTipoHash. All five
    ''' names also appear in CamposCriptografados.
    ''' </summary>
    Private Sub InicializarCamposConfiguraveis()
        Dim campoPadraoTipo As ICriptoCampoTipo
        ' Each column gets its own handler instance, initialised with the column's upper-cased
        ' name before it is stored under that same name.
        campoPadraoTipo = New CampoTipoDate()
        campoPadraoTipo.Inicializa(UCase("dtMovimento"))
        glfCamposCriptografadosPorNome.Item(UCase("dtMovimento")) = campoPadraoTipo
        campoPadraoTipo = New CampoTipoDate()
        campoPadraoTipo.Inicializa(UCase("dtVigenciaConjunto"))
        glfCamposCriptografadosPorNome.Item(UCase("dtVigenciaConjunto")) = campoPadraoTipo
        campoPadraoTipo = New CampoTipoDate()
        campoPadraoTipo.Inicializa(UCase("dtVigenciaLancamento"))
        glfCamposCriptografadosPorNome.Item(UCase("dtVigenciaLancamento")) = campoPadraoTipo
        ' The last two columns use the hash handler type instead of the date type used above.
        campoPadraoTipo = New CampoTipoHash()
        campoPadraoTipo.Inicializa(UCase("cdRegraMotor"))
        glfCamposCriptografadosPorNome.Item(UCase("cdRegraMotor")) = campoPadraoTipo
        campoPadraoTipo = New CampoTipoHash()
        campoPadraoTipo.Inicializa(UCase("cdProtocoloIdentificacao"))
        glfCamposCriptografadosPorNome.Item(UCase("cdProtocoloIdentificacao")) = campoPadraoTipo
    End Sub

    Private ReadOnly Property BancoTabelaOriginalEnum As Short Implements ICriptoIntegridade.BancoTabelaOriginalEnum

        Get
            ' SIAFEMIN, where LiberacaoFuncionalidade and the natureza classes use OLTP.
            BancoTabelaOriginalEnum = enmBancoDependencias.SIAFEMIN
        End Get

    End Property

    Private ReadOnly Property TabelaOriginal As String Implements ICriptoIntegridade.TabelaOriginal

        Get
            TabelaOriginal = "Movimento"
        End Get

    End Property

    Private ReadOnly Property TabelaBackup As String Implements ICriptoIntegridade.TabelaBackup

        Get
            ' Empty string, in line with PossuiTabelaDeBackup returning False.
            TabelaBackup = ""
        End Get

    End Property

    Private ReadOnly Property NomeStoredProcedureIntegridade As String Implements ICriptoIntegridade.NomeStoredProcedureIntegridade
        Get
            NomeStoredProcedureIntegridade = "FC_IntegridadeMovimento"
        End Get
    End Property

    Private ReadOnly Property CamposChave As String Implements ICriptoIntegridade.CamposChave
        Get
            ' Unlike CamposCriptografados, these names are not upper-cased here.
            CamposChave = "cdUnidadeGestora,nrSequencia"
        End Get
    End Property

    Private ReadOnly Property CamposCriptografados As String Implements ICriptoIntegridade.CamposCriptografados
        Get
            ' UCase turns the whole list into upper case, for example cdUnidadeGestora into
            ' CDUNIDADEGESTORA and the trailing Chave into CHAVE. That keeps the list consistent
            ' with the dictionary keys written in InicializarCamposConfiguraveis.
            CamposCriptografados = UCase("cdHistoricoSistema,nrSequenciaSistema,dtMovimento,nrSequencia,cdUnidadeGestora,cdContaContabil,cdDespesa,cdReceita,cdDespesaSecundaria,dtAnoEmissao,nrEmpenho,idEmpenho,nrSequenciaSubempenho,cdContrapartida,cdTipoMovimento,vlMovimento,cdAplicacao,cdFonteRecurso,cdRetencao,cdHistoricoPadrao,cdRegraMotor,cdProtocoloIdentificacao,idSistema,idFatoContabil,dtVigenciaConjunto,idConjuntoLancamento,dtVigenciaLancamento,idLancamento,idTipoContaLCP,cdContaLCP,idDespesaConsumoImediato,idVPDPagaAntecipadamente,idEstorno,idArrecadacaoRenuncia,Chave")
        End Get
    End Property

    Private ReadOnly Property CampoNaTabelaOriginalComHash As String Implements ICriptoIntegridade.CampoNaTabelaOriginalComHash
        Get
            ' The hash is kept in cdChaveValidacao rather than the dsHash column the other tables
            ' use.
            CampoNaTabelaOriginalComHash = "cdChaveValidacao"
        End Get
    End Property

    Private ReadOnly Property CampoNoBabkupComDadosCriptografados As String Implements ICriptoIntegridade.CampoNoBabkupComDadosCriptografados
        Get
            CampoNoBabkupComDadosCriptografados = "dsXML"
        End Get
    End Property

    Private ReadOnly Property CamposCriptografadosDicionarioPorNome As VBLibrary.VB6Dictionary Implements ICriptoIntegridade.CamposCriptografadosDicionarioPorNome
        Get
            CamposCriptografadosDicionarioPorNome = glfCamposCriptografadosPorNome
        End Get
    End Property

    Private ReadOnly Property CampoChaveObrigatorio As String Implements ICriptoIntegridade.CampoChaveObrigatorio
        Get
            ' nrSequencia is the second of the two CamposChave columns.
            CampoChaveObrigatorio = "nrSequencia"
        End Get
    End Property

    Private ReadOnly Property CondicaoDaImplementacaoDaCriptografia As String Implements ICriptoIntegridade.CondicaoDaImplementacaoDaCriptografia
        Get
            ' A single space rather than an empty string.
            CondicaoDaImplementacaoDaCriptografia = " "
        End Get
    End Property

    Private ReadOnly Property IncluirNaVerificacaoDeIntegridade As Boolean Implements ICriptoIntegridade.IncluirNaVerificacaoDeIntegridade
        Get
            ' Movimento is reported as excluded from the integrity verification, unlike
            ' LiberacaoFuncionalidade.
            IncluirNaVerificacaoDeIntegridade = False
        End Get
    End Property

    Private ReadOnly Property PossuiTabelaDeBackup As Boolean Implements ICriptoIntegridade.PossuiTabelaDeBackup
        Get
            PossuiTabelaDeBackup = False
        End Get
    End Property

End Class
