''' <summary>
''' Describes the MovimentoBloqueado table in the SIAFEMIN database for the integrity check: its
''' key, the columns that feed the hash in dsHash, and the backup table MovimentoBloqueadoOrigem,
''' whose dsXML column holds the encrypted data. It differs from the other classes here in needing a
''' year-like Short at construction. That value alone decides whether the table takes part in the
''' integrity verification. Inicializar must still run before the dictionary is used. It stores the
''' database name and the caller's dictionary, then registers a date-time handler for DTATUALIZACAO.
''' </summary>
<System.Runtime.InteropServices.ProgId("CPCripto.MovimentoBloqueado")> _
<VBLibrary.VB6Object("CPCripto.MovimentoBloqueado")> _
Public Class MovimentoBloqueado
    Implements ICriptoIntegridade

    Private glfCamposCriptografadosPorNome As VBLibrary.VB6Dictionary
    Private glfNomeDoBancoDedadosAtravezDoEnum As String = ""
    ''' <summary>
    ''' Set only by the constructor and read only by IncluirNaVerificacaoDeIntegridade, so it is
    ''' fixed for the life of the instance.
    ''' </summary>
    Private glfExercicio As Short

#Region "Construtor"

    ''' <summary>
    ''' This is the only constructor, so every instance must be created with the value.
    ''' </summary>
    Public Sub New(parExercicio As Short)
        glfExercicio = parExercicio
    End Sub

#End Region

    Private Sub Inicializar(parCamposPadrao As VBLibrary.VB6Dictionary, parNomeDoBancoDedadosAtravezDoEnum As String) Implements ICriptoIntegridade.Inicializar
        glfNomeDoBancoDedadosAtravezDoEnum = parNomeDoBancoDedadosAtravezDoEnum
        glfCamposCriptografadosPorNome = parCamposPadrao
        ' Runs after the dictionary is assigned, because it writes into it.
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

    Private Sub InicializarCamposConfiguraveis()
        Dim campoPadraoTipo As ICriptoCampoTipo
        ' DTATUALIZACAO gets CampoTipoDateTime, a different handler type from the CampoTipoDate
        ' used for the date columns in the other classes.
        campoPadraoTipo = New CampoTipoDateTime()
        campoPadraoTipo.Inicializa(UCase("dtAtualizacao"))
        glfCamposCriptografadosPorNome.Item(UCase("dtAtualizacao")) = campoPadraoTipo
    End Sub

    Private ReadOnly Property BancoTabelaOriginalEnum As Short Implements ICriptoIntegridade.BancoTabelaOriginalEnum

        Get
            BancoTabelaOriginalEnum = enmBancoDependencias.SIAFEMIN
        End Get

    End Property

    Private ReadOnly Property TabelaOriginal As String Implements ICriptoIntegridade.TabelaOriginal

        Get
            TabelaOriginal = "MovimentoBloqueado"
        End Get

    End Property

    Private ReadOnly Property TabelaBackup As String Implements ICriptoIntegridade.TabelaBackup

        Get
            TabelaBackup = "MovimentoBloqueadoOrigem"
        End Get

    End Property

    Private ReadOnly Property NomeStoredProcedureIntegridade As String Implements ICriptoIntegridade.NomeStoredProcedureIntegridade
        Get
            NomeStoredProcedureIntegridade = "FC_IntegridadeEncerramentoMensal"
        End Get
    End Property

    Private ReadOnly Property CamposChave As String Implements ICriptoIntegridade.CamposChave
        Get
            ' Written in mixed case and not passed through UCase, while the same column appears
            ' upper-cased as DTMESMOVIMENTO in CamposCriptografados.
            CamposChave = "cdUnidadeGestora,dtmesmovimento"
        End Get
    End Property

    Private ReadOnly Property CamposCriptografados As String Implements ICriptoIntegridade.CamposCriptografados
        Get
            ' UCase makes every name upper case, for example dtAtualizacao becomes DTATUALIZACAO,
            ' which matches the dictionary key written in InicializarCamposConfiguraveis.
            CamposCriptografados = UCase("cdUnidadeGestora,dtMesMovimento,idMesBloqueado,cdUsuario,idCronogramaDesembolso,idProgramacaoFinanceira,AjusteDDRInEncParcial,tpAjusteDDR,chaveAjusteDDR,dtAtualizacao,idBloqueioPrestacaoContas,Chave")
        End Get
    End Property

    Private ReadOnly Property CampoNaTabelaOriginalComHash As String Implements ICriptoIntegridade.CampoNaTabelaOriginalComHash
        Get
            CampoNaTabelaOriginalComHash = "dsHash"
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
            ' Returns an empty string, while every other class here names one of its key columns.
            CampoChaveObrigatorio = ""
        End Get
    End Property

    Private ReadOnly Property CondicaoDaImplementacaoDaCriptografia As String Implements ICriptoIntegridade.CondicaoDaImplementacaoDaCriptografia
        Get
            ' A single space, like LiberacaoFuncionalidade and Movimento.
            CondicaoDaImplementacaoDaCriptografia = " "
        End Get
    End Property

    Private ReadOnly Property IncluirNaVerificacaoDeIntegridade As Boolean Implements ICriptoIntegridade.IncluirNaVerificacaoDeIntegridade
        Get
            ' Compares the constructor value with 2017. For example, 2016 gives False, and 2017 or
            ' any later value gives True.
            IncluirNaVerificacaoDeIntegridade = glfExercicio >= 2017
        End Get
    End Property

    Private ReadOnly Property PossuiTabelaDeBackup As Boolean Implements ICriptoIntegridade.PossuiTabelaDeBackup
        Get
            ' True, matching the MovimentoBloqueadoOrigem name returned by TabelaBackup.
            PossuiTabelaDeBackup = True
        End Get
    End Property

End Class
