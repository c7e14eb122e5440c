''' <summary>
''' Describes PARAMETROS_INTEGRACAO_CONTRATUAL for ICriptoIntegridade callers: ID is both the key
''' and the mandatory key, STATUS and CHAVE are the encrypted columns, and HASH and XML name the
''' hash and backup-data columns. Inicializar copies the database name into the public auto-property
''' and keeps the dictionary it receives without adding handlers, so the dictionary returned later
''' is the one it was given. The backup flag is fixed True, and the condition is a single space,
''' which adds no filter. Because the name property is Public, code outside the interface can also
''' read or replace it.
''' </summary>
Public Class ParametroIntegracaoContratos
    Implements ICriptoIntegridade

    Private glfCamposCriptografadosPorNome As VBLibrary.VB6Dictionary

    Public Property NomeDoBancoDedaDostraduzidoDoEnum As String Implements ICriptoIntegridade.NomeDoBancoDedaDostraduzidoDoEnum

    Private ReadOnly Property BancoTabelaOriginalEnum() As Short Implements ICriptoIntegridade.BancoTabelaOriginalEnum
        Get
            BancoTabelaOriginalEnum = GARMETIX.Financeira.Dominio.enuTipoBaseDados.PPAGeral
        End Get
    End Property

    Private ReadOnly Property TabelaOriginal() As String Implements ICriptoIntegridade.TabelaOriginal
        Get
            TabelaOriginal = "PARAMETROS_INTEGRACAO_CONTRATUAL"
        End Get
    End Property

    Private ReadOnly Property TabelaBackup() As String Implements ICriptoIntegridade.TabelaBackup
        Get
            TabelaBackup = "PARAMETROS_INTEGRACAO_CONTRATUAL_BACKUP"
        End Get
    End Property

    Private ReadOnly Property NomeStoredProcedureIntegridade() As String Implements ICriptoIntegridade.NomeStoredProcedureIntegridade
        Get
            NomeStoredProcedureIntegridade = "FC_IntegridadeParametrosIntegracaoContratual"
        End Get
    End Property

    Private ReadOnly Property CamposChave() As String Implements ICriptoIntegridade.CamposChave
        Get
            CamposChave = "ID"
        End Get
    End Property

    Private ReadOnly Property CamposCriptografados() As String Implements ICriptoIntegridade.CamposCriptografados
        Get
            CamposCriptografados = UCase("STATUS,Chave")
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

    Private ReadOnly Property CamposCriptografadosDicionarioPorNome() As VBLibrary.VB6Dictionary Implements ICriptoIntegridade.CamposCriptografadosDicionarioPorNome
        Get
            CamposCriptografadosDicionarioPorNome = glfCamposCriptografadosPorNome
        End Get
    End Property

    Private ReadOnly Property CampoChaveObrigatorio() As String Implements ICriptoIntegridade.CampoChaveObrigatorio
        Get
            CampoChaveObrigatorio = "ID"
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

    Private Sub Inicializar(parCamposPadrao As VBLibrary.VB6Dictionary, parNomeDoBancoDedadosAtravezDoEnum As String) Implements ICriptoIntegridade.Inicializar
        NomeDoBancoDedaDostraduzidoDoEnum = parNomeDoBancoDedadosAtravezDoEnum
        glfCamposCriptografadosPorNome = parCamposPadrao
    End Sub
End Class
