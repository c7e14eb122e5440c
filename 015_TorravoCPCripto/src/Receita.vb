' Describes the Receita table for ICriptoIntegridade and registers five typed date fields in the
' caller's dictionary. Inicializar stores the database name and dictionary, then
' InicializarCamposConfiguraveis adds four CampoTipoDate entries and one CampoTipoDateTime entry
' under uppercased keys. This class is the only one that reports 2 for BancoTabelaOriginalEnum;
' the rest report 6. The other members return constants, except PossuiTabelaDeBackup, which reads
' the current FormaContabilizacao.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
<System.Runtime.InteropServices.ProgId("CPCripto.Receita")>
<VBLibrary.VB6ObjectAttribute("CPCripto.Receita")>
Public Class Receita
	Implements ICriptoIntegridade

	''' <summary>
	''' Set by Inicializar, then extended with the five date entries.
	''' </summary>
	Private glfCamposCriptografadosPorNome As VB6Dictionary


	Private glfNomeDoBancoDedadosAtravezDoEnum As String = ""


	Private Sub ICriptoIntegridade_Inicializar(parCamposPadrao As VB6Dictionary, parNomeDoBancoDedadosAtravezDoEnum As String) Implements ICriptoIntegridade.Inicializar
		glfNomeDoBancoDedadosAtravezDoEnum = parNomeDoBancoDedadosAtravezDoEnum
		glfCamposCriptografadosPorNome = parCamposPadrao
		' Must follow the dictionary assignment, because the called method writes into that
		' dictionary.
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
	''' Each block creates a fresh instance before calling Inicializa, so every key gets its own
	''' object. Reusing one instance without New would leave all five keys pointing at a single
	''' object carrying the last name given, DTAUDITORIA. Key and field name are both uppercased,
	''' for example DTMOVIMENTO.
	''' </summary>
	Private Sub InicializarCamposConfiguraveis()
		Dim CampoTipoDataTemp As ICriptoCampoTipo

		CampoTipoDataTemp = New CampoTipoDate()
		CampoTipoDataTemp.Inicializa(UCase("dtMovimento"))
		glfCamposCriptografadosPorNome(UCase("dtMovimento")) = CampoTipoDataTemp

		CampoTipoDataTemp = New CampoTipoDate()
		CampoTipoDataTemp.Inicializa(UCase("dtVigenciaConjunto"))
		glfCamposCriptografadosPorNome(UCase("dtVigenciaConjunto")) = CampoTipoDataTemp

		CampoTipoDataTemp = New CampoTipoDate()
		CampoTipoDataTemp.Inicializa(UCase("dtVigenciaLancamento"))
		glfCamposCriptografadosPorNome(UCase("dtVigenciaLancamento")) = CampoTipoDataTemp

		CampoTipoDataTemp = New CampoTipoDate()
		CampoTipoDataTemp.Inicializa(UCase("dtVigencia"))
		glfCamposCriptografadosPorNome(UCase("dtVigencia")) = CampoTipoDataTemp

		' dtAuditoria is the only field typed as date-and-time. The other four are plain dates.
		CampoTipoDataTemp = New CampoTipoDateTime()
		CampoTipoDataTemp.Inicializa(UCase("dtAuditoria"))
		glfCamposCriptografadosPorNome(UCase("dtAuditoria")) = CampoTipoDataTemp

	End Sub

	Private ReadOnly Property ICriptoIntegridade_BancoTabelaOriginalEnum As Short Implements ICriptoIntegridade.BancoTabelaOriginalEnum
		Get
			' Differs from the 6 returned by the PPA and rule classes.
			ICriptoIntegridade_BancoTabelaOriginalEnum = 2
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_TabelaOriginal As String Implements ICriptoIntegridade.TabelaOriginal
		Get
			ICriptoIntegridade_TabelaOriginal = "Receita"
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_TabelaBackup As String Implements ICriptoIntegridade.TabelaBackup
		Get
			ICriptoIntegridade_TabelaBackup = "ReceitaOrigem"
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_CamposChave As String Implements ICriptoIntegridade.CamposChave
		Get
			' A composite key in the form of a comma-separated string. It is not uppercased,
			' unlike CamposCriptografados.
			ICriptoIntegridade_CamposChave = "cdUnidadeGestora,cdReceita"
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_NomeStoredProcedureIntegridade As String Implements ICriptoIntegridade.NomeStoredProcedureIntegridade
		Get
			ICriptoIntegridade_NomeStoredProcedureIntegridade = "FC_IntegridadeReceita"
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_CamposCriptografados As String Implements ICriptoIntegridade.CamposCriptografados
		Get
			' Uppercased list that starts with both key fields and ends with CHAVE.
			ICriptoIntegridade_CamposCriptografados = UCase("cdUnidadeGestora,cdReceita,idDividaAtiva,pcSegExercicio,pcTerExercicio,pcQuaExercicio,pcQuiExercicio,idRendaLocal,idOrigemTributaria,cdElencoPadraoTC,idContaRedutora,cdFonteRecurso,cdAplicacao,idVinculoContrato,idNaturezaReceita,Chave")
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
			' The second part of the composite key, not the first.
			ICriptoIntegridade_CampoChaveObrigatorio = "cdReceita"
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_CondicaoDaImplementacaoDaCriptografia As String Implements ICriptoIntegridade.CondicaoDaImplementacaoDaCriptografia
		Get
			' A single space, so no extra condition is added.
			ICriptoIntegridade_CondicaoDaImplementacaoDaCriptografia = " "
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_IncluirNaVerificacaoDeIntegridade As Boolean Implements ICriptoIntegridade.IncluirNaVerificacaoDeIntegridade
		Get
			ICriptoIntegridade_IncluirNaVerificacaoDeIntegridade = True
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_PossuiTabelaDeBackup As Boolean Implements ICriptoIntegridade.PossuiTabelaDeBackup
		Get
			' Recomputed on every read. It is False only when FormaContabilizacao equals Mista.
			ICriptoIntegridade_PossuiTabelaDeBackup = ParametrosSistema.FormaContabilizacao <> enuTipoBaseDados.Mista
		End Get
	End Property
End Class
