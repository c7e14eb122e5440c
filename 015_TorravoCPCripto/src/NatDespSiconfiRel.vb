' Describes the NATUREZA_DESPESA_RELACIONAMENTO table in the OLTP database for the integrity
' check. It is keyed by ID, hashes nine columns into DSHASH, and keeps encrypted copies in the
' dsXML column of its _BACKUP table. Inicializar stores the database name and the caller's
' dictionary. It then registers date handlers for the two vigencia columns and a date-time handler
' for DATA_ALTERACAO. That registration is wrapped so that any failure is re-raised as a VB error.
' PossuiTabelaDeBackup depends on the configured accounting mode; the other members return
' constants.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

''' <summary>
''' Unlike NatDespSiconfi and NatDespSiconfiOcor, this class registers field handlers of its own.
''' </summary>
<System.Runtime.InteropServices.ProgId("CPCripto.NatDespSiconfiRel")> _
<VBLibrary.VB6Object("CPCripto.NatDespSiconfiRel")> _
Public Class NatDespSiconfiRel
    Implements ICriptoIntegridade

    Private glfCamposCriptografadosPorNome As VBLibrary.VB6Dictionary
    Private glfNomeDoBancoDedadosAtravezDoEnum As String = ""

    Private Sub Inicializar(parCamposPadrao As VBLibrary.VB6Dictionary, parNomeDoBancoDedadosAtravezDoEnum As String) Implements ICriptoIntegridade.Inicializar
        glfNomeDoBancoDedadosAtravezDoEnum = parNomeDoBancoDedadosAtravezDoEnum
        glfCamposCriptografadosPorNome = parCamposPadrao
        ' Must come after the dictionary assignment; otherwise the Item writes inside would fail
        ' on Nothing and be re-raised by the Catch there.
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
    ''' Writes three entries keyed by upper-cased column name, each with its own newly created
    ''' handler instance.
    ''' </summary>
    Private Sub InicializarCamposConfiguraveis()
        Try
            Dim campoPadraoTipo As ICriptoCampoTipo
            campoPadraoTipo = New CampoTipoDate()
            ' The name is already upper case, so UCase leaves it unchanged; DATA_INICIO_VIGENCIA
            ' is both the handler's name and its dictionary key.
            campoPadraoTipo.Inicializa(UCase("DATA_INICIO_VIGENCIA"))
            glfCamposCriptografadosPorNome.Item(UCase("DATA_INICIO_VIGENCIA")) = campoPadraoTipo

            campoPadraoTipo = New CampoTipoDate()
            campoPadraoTipo.Inicializa(UCase("DATA_FINAL_VIGENCIA"))
            glfCamposCriptografadosPorNome.Item(UCase("DATA_FINAL_VIGENCIA")) = campoPadraoTipo

            ' DATA_ALTERACAO uses the date-time handler, while the two vigencia columns above use
            ' the plain date handler.
            campoPadraoTipo = New CampoTipoDateTime()
            campoPadraoTipo.Inicializa(UCase("DATA_ALTERACAO"))
            glfCamposCriptografadosPorNome.Item(UCase("DATA_ALTERACAO")) = campoPadraoTipo

        Catch ex As Exception
            ' Re-raises the failure keeping Err.Number and Err.Description, with the source label
            ' written here. The caller therefore gets a VB-style error, for example when
            ' Inicializar received a Nothing dictionary.
            Err.Raise(Err.Number, "PlanoContaSiconfiOcor.InicializarCamposConfiguraveis", Err.Description)
        End Try
    End Sub

    Private ReadOnly Property BancoTabelaOriginalEnum As Short Implements ICriptoIntegridade.BancoTabelaOriginalEnum
        Get
            BancoTabelaOriginalEnum = enmBancoDependencias.OLTP
        End Get
    End Property

    Private ReadOnly Property TabelaOriginal As String Implements ICriptoIntegridade.TabelaOriginal
        Get
            TabelaOriginal = "NATUREZA_DESPESA_RELACIONAMENTO"
        End Get
    End Property

    Private ReadOnly Property TabelaBackup As String Implements ICriptoIntegridade.TabelaBackup
        Get
            TabelaBackup = "NATUREZA_DESPESA_RELACIONAMENTO_BACKUP"
        End Get
    End Property

    Private ReadOnly Property NomeStoredProcedureIntegridade As String Implements ICriptoIntegridade.NomeStoredProcedureIntegridade
        Get
            NomeStoredProcedureIntegridade = "FC_IntegridadeNaturezaDespesaRelacionamento"
        End Get
    End Property

    Private ReadOnly Property CamposChave As String Implements ICriptoIntegridade.CamposChave
        Get
            ' Single-column key, matching CampoChaveObrigatorio.
            CamposChave = "ID"
        End Get
    End Property

    Private ReadOnly Property CamposCriptografados As String Implements ICriptoIntegridade.CamposCriptografados
        Get
            ' Nine names ending with CHAVE; the three handler columns registered above are among
            ' them.
            CamposCriptografados = "ID,ID_NATUREZA,ID_NATUREZA_DESPESA_TORRAVO,DATA_INICIO_VIGENCIA,DATA_FINAL_VIGENCIA,DATA_ALTERACAO,CD_USUARIO,BASE_ORIGEM,CHAVE"
        End Get
    End Property

    Private ReadOnly Property CampoNaTabelaOriginalComHash As String Implements ICriptoIntegridade.CampoNaTabelaOriginalComHash
        Get
            CampoNaTabelaOriginalComHash = "DSHASH"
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
            CampoChaveObrigatorio = "ID"
        End Get
    End Property

    Private ReadOnly Property CondicaoDaImplementacaoDaCriptografia As String Implements ICriptoIntegridade.CondicaoDaImplementacaoDaCriptografia
        Get
            ' Empty string, like the other natureza classes.
            CondicaoDaImplementacaoDaCriptografia = ""
        End Get
    End Property

    Private ReadOnly Property IncluirNaVerificacaoDeIntegridade As Boolean Implements ICriptoIntegridade.IncluirNaVerificacaoDeIntegridade
        Get
            IncluirNaVerificacaoDeIntegridade = True
        End Get
    End Property

    Private ReadOnly Property PossuiTabelaDeBackup As Boolean Implements ICriptoIntegridade.PossuiTabelaDeBackup
        Get
            ' Re-evaluated on each read: False only when FormaContabilizacao equals
            ' FinanceiroSemReplica, otherwise True.
            PossuiTabelaDeBackup = ParametrosSistema.FormaContabilizacao <> enuTipoBaseDados.FinanceiroSemReplica
        End Get
    End Property
End Class
