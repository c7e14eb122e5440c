' Describes the PPAPlanoContaOcorrencia table for ICriptoIntegridade. It also marks dtAlteracao as
' a date field in the caller's dictionary. Inicializar stores the database name and dictionary
' first, then calls InicializarCamposConfiguraveis, which writes into that dictionary. Reversing
' that order would index a field that is still Nothing. The other members return constants, except
' PossuiTabelaDeBackup, which reads a system parameter on every access.
' CondicaoDaImplementacaoDaCriptografia adds a year filter that limits which rows the condition
' covers.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
<System.Runtime.InteropServices.ProgId("CPCripto.PPAPlanoContaOcorrencia")>
<VBLibrary.VB6ObjectAttribute("CPCripto.PPAPlanoContaOcorrencia")>
Public Class PPAPlanoContaOcorrencia
	Implements ICriptoIntegridade

	''' <summary>
	''' Set by Inicializar. After that call it also holds the DTALTERACAO entry that
	''' InicializarCamposConfiguraveis adds.
	''' </summary>
	Private glfCamposCriptografadosPorNome As VB6Dictionary


	Private glfNomeDoBancoDedadosAtravezDoEnum As String = ""


	''' <summary>
	''' The dictionary must be assigned before InicializarCamposConfiguraveis runs, because that
	''' method writes into it.
	''' </summary>
	Private Sub ICriptoIntegridade_Inicializar(parCamposPadrao As VB6Dictionary, parNomeDoBancoDedadosAtravezDoEnum As String) Implements ICriptoIntegridade.Inicializar
		glfNomeDoBancoDedadosAtravezDoEnum = parNomeDoBancoDedadosAtravezDoEnum
		glfCamposCriptografadosPorNome = parCamposPadrao
		InicializarCamposConfiguraveis()
	End Sub

	Private Property ICriptoIntegridade_NomeDoBancoDedaDostraduzidoDoEnum As String Implements ICriptoIntegridade.NomeDoBancoDedaDostraduzidoDoEnum
		Get
			ICriptoIntegridade_NomeDoBancoDedaDostraduzidoDoEnum = glfNomeDoBancoDedadosAtravezDoEnum
		End Get
		Set(ByVal value As String)
			glfNomeDoBancoDedadosAtravezDoEnum = value
		End Set
	End Property


	''' <summary>
	''' Creates a CampoTipoDate, initializes it with the uppercased name DTALTERACAO, and stores it
	''' under that same key. The field name and the key therefore match the uppercased
	''' CamposCriptografados list.
	''' </summary>
	Private Sub InicializarCamposConfiguraveis()
		Dim CampoTipoDataTemp As ICriptoCampoTipo = New CampoTipoDate()
		CampoTipoDataTemp.Inicializa(UCase("dtAlteracao"))
		glfCamposCriptografadosPorNome(UCase("dtAlteracao")) = CampoTipoDataTemp
	End Sub

	Private ReadOnly Property ICriptoIntegridade_BancoTabelaOriginalEnum As Short Implements ICriptoIntegridade.BancoTabelaOriginalEnum
		Get
			' Same fixed value as the other PPA classes.
			ICriptoIntegridade_BancoTabelaOriginalEnum = 6
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_TabelaOriginal As String Implements ICriptoIntegridade.TabelaOriginal
		Get
			ICriptoIntegridade_TabelaOriginal = "PPAPlanoContaOcorrencia"
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_TabelaBackup As String Implements ICriptoIntegridade.TabelaBackup
		Get
			ICriptoIntegridade_TabelaBackup = "PPAPlanoContaOcorrenciaOrigem"
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_NomeStoredProcedureIntegridade As String Implements ICriptoIntegridade.NomeStoredProcedureIntegridade
		Get
			ICriptoIntegridade_NomeStoredProcedureIntegridade = "FC_IntegridadePPAPlanoContaOcorrencia"
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_CamposChave As String Implements ICriptoIntegridade.CamposChave
		Get
			' Returned in mixed case, unlike the uppercased CamposCriptografados list. Callers
			' that compare names should take this into account.
			ICriptoIntegridade_CamposChave = "idPlanoContaOcorrencia"
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_CamposCriptografados As String Implements ICriptoIntegridade.CamposCriptografados
		Get
			' Uppercased list that starts with the key field and ends with CHAVE. DTALTERACAO in
			' this list matches the typed entry registered in the dictionary.
			ICriptoIntegridade_CamposCriptografados = UCase("idPlanoContaOcorrencia,cdContaContabil,dtAlteracao,idSituacao,idTipoConta,idContaContabilTC,idOrigemConta,idSistemaConta,idSubSistemaConta,idIndicadorSuperavit,idNaturezaSaldo,idVariacaoSaldo,cdEncerramento,idFrequenciaMovimentacao,idTipoMovimentacao,idInversaoSaldo,idContaCorrente,idEventoPadrao,cdContaReduzida,ContaReduzidaOrigem,cdIdentificadorMSC,Chave")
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

	Private ReadOnly Property ICriptoIntegridade_CamposCriptografadosDicionarioPorNome As VB6Dictionary Implements ICriptoIntegridade.CamposCriptografadosDicionarioPorNome
		Get
			ICriptoIntegridade_CamposCriptografadosDicionarioPorNome = glfCamposCriptografadosPorNome
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_CampoChaveObrigatorio As String Implements ICriptoIntegridade.CampoChaveObrigatorio
		Get
			ICriptoIntegridade_CampoChaveObrigatorio = "idPlanoContaOcorrencia"
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_CondicaoDaImplementacaoDaCriptografia As String Implements ICriptoIntegridade.CondicaoDaImplementacaoDaCriptografia
		Get
			' Starts with AND and is padded with spaces, so it can be appended to an existing
			' WHERE clause. For example, a row whose dtAlteracao falls in 2015 gives Year = 2015,
			' fails the >= 2016 test, and is excluded.
			ICriptoIntegridade_CondicaoDaImplementacaoDaCriptografia = " AND Year(PPAPlanoContaOcorrencia.dtAlteracao) >= 2016 "
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_IncluirNaVerificacaoDeIntegridade As Boolean Implements ICriptoIntegridade.IncluirNaVerificacaoDeIntegridade
		Get
			ICriptoIntegridade_IncluirNaVerificacaoDeIntegridade = True
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_PossuiTabelaDeBackup As Boolean Implements ICriptoIntegridade.PossuiTabelaDeBackup
		Get
			' False only while FormaContabilizacao equals Mista. It is recomputed on each read.
			ICriptoIntegridade_PossuiTabelaDeBackup = ParametrosSistema.FormaContabilizacao <> enuTipoBaseDados.Mista
		End Get
	End Property

End Class
