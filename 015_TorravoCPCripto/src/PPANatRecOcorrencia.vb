' Describes the PPANaturezaReceitaOcorrencia table to the integrity routines through
' ICriptoIntegridade, keyed by idNaturezaReceitaOcorrencia. Inicializar stores the database name
' and the field dictionary, then registers a CampoTipoDate handler for dtAlteracao. The other
' members return constant table, column and routine names, a year filter on dtAlteracao, and a
' backup flag derived from a system parameter. None of the getters catches errors.
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports VBLibrary
Imports System.Windows.Forms
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio

<ProgId("CPCripto.PPANatRecOcorrencia")>
<VB6ObjectAttribute("CPCripto.PPANatRecOcorrencia")>
Public Class PPANatRecOcorrencia
    Implements ICriptoIntegridade

    Private glfCamposCriptografadosPorNome As VB6Dictionary
    Private glfNomeDoBancoDedadosAtravezDoEnum As String = ""


    ''' <summary>
    ''' Assigns the dictionary before calling InicializarCamposConfiguraveis, because that routine
    ''' indexes into it and would throw on Nothing.
    ''' </summary>
    Private Sub IPPANatRecOcorrencia_Inicializar(ByVal parCamposPadrao As VBLibrary.VB6Dictionary, ByVal parNomeDoBancoDedadosAtravezDoEnum As String) Implements ICriptoIntegridade.Inicializar
        glfNomeDoBancoDedadosAtravezDoEnum = parNomeDoBancoDedadosAtravezDoEnum
        glfCamposCriptografadosPorNome = parCamposPadrao
        Call InicializarCamposConfiguraveis()
    End Sub

    Private Property ICriptoIntegridade_NomeDoBancoDedaDostraduzidoDoEnum As String Implements ICriptoIntegridade.NomeDoBancoDedaDostraduzidoDoEnum
        Get
            ICriptoIntegridade_NomeDoBancoDedaDostraduzidoDoEnum = glfNomeDoBancoDedadosAtravezDoEnum
        End Get
        Set(value As String)
            glfNomeDoBancoDedadosAtravezDoEnum = value
        End Set
    End Property

    ''' <summary>
    ''' Registers a single handler, for dtAlteracao, under its uppercase name, matching DTALTERACAO
    ''' in CamposCriptografados. Unlike the expense occurrence class, there is no dtAuditoria here.
    ''' </summary>
    Private Sub InicializarCamposConfiguraveis()

        Dim objCampoTipo As ICriptoCampoTipo

        ' The handler receives its own uppercase column name through Inicializa before it is
        ' stored under the same key.
        objCampoTipo = New CampoTipoDate
        objCampoTipo.Inicializa(UCase("dtAlteracao"))
        glfCamposCriptografadosPorNome(UCase("dtAlteracao")) = objCampoTipo

    End Sub

    ''' <summary>
    ''' Fixed code 6, with no fallback if reading fails.
    ''' </summary>
    Private ReadOnly Property ICriptoIntegridade_BancoTabelaOriginalEnum As Short Implements ICriptoIntegridade.BancoTabelaOriginalEnum
        Get
            ICriptoIntegridade_BancoTabelaOriginalEnum = 6
        End Get
    End Property

    Private ReadOnly Property ICriptoIntegridade_TabelaOriginal As String Implements ICriptoIntegridade.TabelaOriginal
        Get
            ICriptoIntegridade_TabelaOriginal = "PPANaturezaReceitaOcorrencia"
        End Get
    End Property

    Private ReadOnly Property ICriptoIntegridade_TabelaBackup As String Implements ICriptoIntegridade.TabelaBackup
        Get
            ' Backup table paired with PPANaturezaReceitaOcorrencia, whose dsXML column keeps the
            ' encrypted copy.
            ICriptoIntegridade_TabelaBackup = "PPANaturezaReceitaOcorrenciaOrigem"
        End Get
    End Property

    Private ReadOnly Property ICriptoIntegridade_NomeStoredProcedureIntegridade As String Implements ICriptoIntegridade.NomeStoredProcedureIntegridade
        Get
            ICriptoIntegridade_NomeStoredProcedureIntegridade = "FC_IntegridadePPANaturezaReceitaOcorrencia"
        End Get
    End Property

    Private ReadOnly Property ICriptoIntegridade_CamposChave As String Implements ICriptoIntegridade.CamposChave
        Get
            ' The same single column as CampoChaveObrigatorio.
            ICriptoIntegridade_CamposChave = "idNaturezaReceitaOcorrencia"
        End Get
    End Property

    Private ReadOnly Property ICriptoIntegridade_CamposCriptografados As String Implements ICriptoIntegridade.CamposCriptografados
        Get
            ' Eight uppercased names. dtAlteracao is the only date column here, and it is the only
            ' one with a handler in InicializarCamposConfiguraveis.
            ICriptoIntegridade_CamposCriptografados = UCase("idNaturezaReceitaOcorrencia,idNaturezaReceita,idSituacao,dtAlteracao,idOrigemNatureza,idTipo,idTipoTC,Chave")
        End Get
    End Property

    Private ReadOnly Property ICriptoIntegridade_CampoNaTabelaOriginalComHash As String Implements ICriptoIntegridade.CampoNaTabelaOriginalComHash
        Get
            ICriptoIntegridade_CampoNaTabelaOriginalComHash = "dsHash"
        End Get
    End Property

    Private ReadOnly Property ICriptoIntegridade_CampoNoBabkupComDadosCriptografados As String Implements ICriptoIntegridade.CampoNoBabkupComDadosCriptografados
        Get
            ICriptoIntegridade_CampoNoBabkupComDadosCriptografados = "dsXML"
        End Get
    End Property

    Private ReadOnly Property ICriptoIntegridade_CamposCriptografadosDicionarioPorNome As VBLibrary.VB6Dictionary Implements ICriptoIntegridade.CamposCriptografadosDicionarioPorNome
        Get
            ICriptoIntegridade_CamposCriptografadosDicionarioPorNome = glfCamposCriptografadosPorNome
        End Get
    End Property

    Private ReadOnly Property ICriptoIntegridade_CampoChaveObrigatorio As String Implements ICriptoIntegridade.CampoChaveObrigatorio
        Get
            ICriptoIntegridade_CampoChaveObrigatorio = "idNaturezaReceitaOcorrencia"
        End Get
    End Property

    Private ReadOnly Property ICriptoIntegridade_CondicaoDaImplementacaoDaCriptografia As String Implements ICriptoIntegridade.CondicaoDaImplementacaoDaCriptografia
        Get
            ' An AND fragment with spaces on both sides, meant to be appended after an existing
            ' condition. The table-qualified dtAlteracao must have a year at or above the literal,
            ' so rows with a null dtAlteracao are left out.
            ICriptoIntegridade_CondicaoDaImplementacaoDaCriptografia = " AND Year(PPANaturezaReceitaOcorrencia.dtAlteracao) >= 2016 "
        End Get
    End Property

    Private ReadOnly Property ICriptoIntegridade_IncluirNaVerificacaoDeIntegridade As Boolean Implements ICriptoIntegridade.IncluirNaVerificacaoDeIntegridade
        Get
            ICriptoIntegridade_IncluirNaVerificacaoDeIntegridade = True
        End Get
    End Property

    Private ReadOnly Property ICriptoIntegridade_PossuiTabelaDeBackup As Boolean Implements ICriptoIntegridade.PossuiTabelaDeBackup
        Get
            ' False only for enuTipoBaseDados.FPR. It is read from ParametrosSistema on every
            ' call.
            ICriptoIntegridade_PossuiTabelaDeBackup = (ParametrosSistema.FormaContabilizacao <> enuTipoBaseDados.FPR)
        End Get
    End Property

End Class
