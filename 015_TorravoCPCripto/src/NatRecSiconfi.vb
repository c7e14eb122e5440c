' Describes the NATUREZA table in the OLTP database for the integrity check, with exactly the same
' values as NatDespSiconfi. It is keyed by ID, hashes ID, ID_NATUREZA_NIVEL and CHAVE into DSHASH,
' and uses the dsXML column of NATUREZA_BACKUP for encrypted copies. Inicializar keeps the
' database name and the caller's dictionary, and InicializarCamposConfiguraveis adds no entries.
' Only PossuiTabelaDeBackup varies, following the accounting mode read from ParametrosSistema on
' each call.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

''' <summary>
''' A different ProgId from NatDespSiconfi, but every member returns the same value.
''' </summary>
<System.Runtime.InteropServices.ProgId("CPCripto.NatRecSiconfi")> _
<VBLibrary.VB6Object("CPCripto.NatRecSiconfi")> _
Public Class NatRecSiconfi
    Implements ICriptoIntegridade

    Private glfCamposCriptografadosPorNome As VBLibrary.VB6Dictionary
    ''' <summary>
    ''' Database name from Inicializar or the property setter; it starts as an empty string.
    ''' </summary>
    Private glfNomeDoBancoDedadosAtravezDoEnum As String = ""

    Private Sub Inicializar(parCamposPadrao As VBLibrary.VB6Dictionary, parNomeDoBancoDedadosAtravezDoEnum As String) Implements ICriptoIntegridade.Inicializar
        glfNomeDoBancoDedadosAtravezDoEnum = parNomeDoBancoDedadosAtravezDoEnum
        glfCamposCriptografadosPorNome = parCamposPadrao
        ' Kept after the assignments as in the other classes, although the method called is empty.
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
    ''' Empty: the dictionary stays exactly as the caller passed it.
    ''' </summary>
    Private Sub InicializarCamposConfiguraveis()
    End Sub

    Private ReadOnly Property BancoTabelaOriginalEnum As Short Implements ICriptoIntegridade.BancoTabelaOriginalEnum
        Get
            BancoTabelaOriginalEnum = enmBancoDependencias.OLTP
        End Get
    End Property

    Private ReadOnly Property TabelaOriginal As String Implements ICriptoIntegridade.TabelaOriginal
        Get
            TabelaOriginal = "NATUREZA"
        End Get
    End Property

    Private ReadOnly Property TabelaBackup As String Implements ICriptoIntegridade.TabelaBackup
        Get
            TabelaBackup = "NATUREZA_BACKUP"
        End Get
    End Property

    Private ReadOnly Property NomeStoredProcedureIntegridade As String Implements ICriptoIntegridade.NomeStoredProcedureIntegridade
        Get
            NomeStoredProcedureIntegridade = "FC_IntegridadeNatureza"
        End Get
    End Property

    Private ReadOnly Property CamposChave As String Implements ICriptoIntegridade.CamposChave
        Get
            ' Single-column key; CampoChaveObrigatorio returns the same ID.
            CamposChave = "ID"
        End Get
    End Property

    Private ReadOnly Property CamposCriptografados As String Implements ICriptoIntegridade.CamposCriptografados
        Get
            ' Upper case as written, so no UCase call is needed to match the other lists.
            CamposCriptografados = "ID,ID_NATUREZA_NIVEL,CHAVE"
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
            ' An empty string, where the Movimento classes and LiberacaoFuncionalidade return a
            ' single space.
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
            ' Evaluated on every read, so a change in ParametrosSistema.FormaContabilizacao is
            ' seen at once. For example, FinanceiroSemReplica gives False.
            PossuiTabelaDeBackup = ParametrosSistema.FormaContabilizacao <> enuTipoBaseDados.FinanceiroSemReplica
        End Get
    End Property
End Class
