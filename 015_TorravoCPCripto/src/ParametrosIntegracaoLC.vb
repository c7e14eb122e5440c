''' <summary>
''' Describes the ParametrosIntegracaoLC table, the only class in these files whose original base is
''' enuTipoBaseDados.Integracao. It is keyed by ID, with HASH and XML as the hash and backup-data
''' columns. Inicializar stores the database name in the public auto-property and keeps the
''' dictionary without adding typed handlers, so CamposCriptografadosDicionarioPorNome returns
''' exactly what Inicializar stored. After UCase the encrypted list reads
''' CDUNIDADEGESTORA,IDINTEGRACAO,IDLANCARESERVA,DTANOEXERCICIO,CHAVE. The backup table
''' PARAMETROSINTEGRACAOLC_BACKUP is always reported as present, and the condition is a single space
''' that adds no filter.
''' </summary>
Public Class ParametrosIntegracaoLC
    Implements ICriptoIntegridade


    Private glfCamposCriptografadosPorNome As VBLibrary.VB6Dictionary

    Public Property NomeDoBancoDedaDostraduzidoDoEnum As String Implements ICriptoIntegridade.NomeDoBancoDedaDostraduzidoDoEnum

    Private Sub Inicializar(parCamposPadrao As VBLibrary.VB6Dictionary, parNomeDoBancoDedadosAtravezDoEnum As String) Implements ICriptoIntegridade.Inicializar
        NomeDoBancoDedaDostraduzidoDoEnum = parNomeDoBancoDedadosAtravezDoEnum
        glfCamposCriptografadosPorNome = parCamposPadrao

    End Sub

    Private ReadOnly Property BancoTabelaOriginalEnum() As Short Implements ICriptoIntegridade.BancoTabelaOriginalEnum
        Get
            BancoTabelaOriginalEnum = GARMETIX.Financeira.Dominio.enuTipoBaseDados.Integracao
        End Get
    End Property

    Private ReadOnly Property CampoChaveObrigatorio() As String Implements ICriptoIntegridade.CampoChaveObrigatorio
        Get
            CampoChaveObrigatorio = "ID"
        End Get
    End Property

    Private ReadOnly Property CampoNaTabelaOriginalComHash() As String Implements ICriptoIntegridade.CampoNaTabelaOriginalComHash
        Get
            CampoNaTabelaOriginalComHash = "HASH"
        End Get
    End Property

    Private ReadOnly Property CampoNoBabkupComDadosCriptografados() As String Implements ICriptoIntegridade.CampoNoBabkupComDadosCriptografados
        Get
            CampoNoBabkupComDadosCriptografados = "XML"
        End Get
    End Property

    Private ReadOnly Property CamposChave() As String Implements ICriptoIntegridade.CamposChave
        Get
            CamposChave = "ID"
        End Get
    End Property

    Private ReadOnly Property CamposCriptografados() As String Implements ICriptoIntegridade.CamposCriptografados
        Get
            CamposCriptografados = UCase("cdUnidadeGestora,idIntegracao,idLancaReserva,dtAnoExercicio,Chave")
        End Get
    End Property

    Private ReadOnly Property CamposCriptografadosDicionarioPorNome() As VBLibrary.VB6Dictionary Implements ICriptoIntegridade.CamposCriptografadosDicionarioPorNome
        Get
            CamposCriptografadosDicionarioPorNome = glfCamposCriptografadosPorNome
        End Get
    End Property

    Private ReadOnly Property CondicaoDaImplementacaoDaCriptografia As String Implements ICriptoIntegridade.CondicaoDaImplementacaoDaCriptografia
        Get
            CondicaoDaImplementacaoDaCriptografia = " "
        End Get
    End Property

    Private ReadOnly Property IncluirNaVerificacaoDeIntegridade As Boolean Implements ICriptoIntegridade.IncluirNaVerificacaoDeIntegridade
        Get
            IncluirNaVerificacaoDeIntegridade = True
        End Get
    End Property

    Private ReadOnly Property PossuiTabelaDeBackup As Boolean Implements ICriptoIntegridade.PossuiTabelaDeBackup
        Get
            PossuiTabelaDeBackup = True
        End Get
    End Property

    Private ReadOnly Property TabelaBackup() As String Implements ICriptoIntegridade.TabelaBackup
        Get
            TabelaBackup = "PARAMETROSINTEGRACAOLC_BACKUP"
        End Get
    End Property

    Private ReadOnly Property NomeStoredProcedureIntegridade() As String Implements ICriptoIntegridade.NomeStoredProcedureIntegridade
        Get
            NomeStoredProcedureIntegridade = "FC_IntegridadeParametrosIntegracaoLC"
        End Get
    End Property

    Private ReadOnly Property TabelaOriginal() As String Implements ICriptoIntegridade.TabelaOriginal
        Get
            TabelaOriginal = "ParametrosIntegracaoLC"
        End Get
    End Property
End Class '//PArametrosIntegracaoLC
