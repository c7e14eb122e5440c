' Describes the PPAPlanoConta table for the ICriptoIntegridade contract. Apart from the field
' dictionary and the database name, every member returns a constant or a value computed when it is
' read. Inicializar must run before CamposCriptografadosDicionarioPorNome is read, or that
' property returns Nothing. This class does not register any ICriptoCampoTipo entries, so the
' dictionary is returned exactly as the caller passed it.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
<System.Runtime.InteropServices.ProgId("CPCripto.PPAPlanoConta")>
<VBLibrary.VB6ObjectAttribute("CPCripto.PPAPlanoConta")>
Public Class PPAPlanoConta
	Implements ICriptoIntegridade

	''' <summary>
	''' Holds the dictionary passed to Inicializar. It stays Nothing until that call.
	''' </summary>
	Private glfCamposCriptografadosPorNome As VB6Dictionary


	''' <summary>
	''' Starts as an empty string. Inicializar or the property setter can replace it.
	''' </summary>
	Private glfNomeDoBancoDedadosAtravezDoEnum As String = ""


	''' <summary>
	''' Only stores both arguments. Unlike the sibling table classes, it adds no typed field
	''' entries.
	''' </summary>
	Private Sub ICriptoIntegridade_Inicializar(parCamposPadrao As VB6Dictionary, parNomeDoBancoDedadosAtravezDoEnum As String) Implements ICriptoIntegridade.Inicializar
		glfNomeDoBancoDedadosAtravezDoEnum = parNomeDoBancoDedadosAtravezDoEnum
		glfCamposCriptografadosPorNome = parCamposPadrao
	End Sub


	''' <summary>
	''' Reads and writes the same field that Inicializar sets, so whichever is assigned last wins.
	''' </summary>
	Private Property ICriptoIntegridade_NomeDoBancoDedaDostraduzidoDoEnum As String Implements ICriptoIntegridade.NomeDoBancoDedaDostraduzidoDoEnum
		Get
			ICriptoIntegridade_NomeDoBancoDedaDostraduzidoDoEnum = glfNomeDoBancoDedadosAtravezDoEnum
		End Get
		Set(ByVal value As String)
			glfNomeDoBancoDedadosAtravezDoEnum = value
		End Set
	End Property

	Private ReadOnly Property ICriptoIntegridade_BancoTabelaOriginalEnum As Short Implements ICriptoIntegridade.BancoTabelaOriginalEnum
		Get
			' Fixed at 6, the same as the PPA and rule classes. Receita returns 2.
			ICriptoIntegridade_BancoTabelaOriginalEnum = 6
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_CampoChaveObrigatorio As String Implements ICriptoIntegridade.CampoChaveObrigatorio
		Get
			ICriptoIntegridade_CampoChaveObrigatorio = "cdContaContabil"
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

	Private ReadOnly Property ICriptoIntegridade_CamposChave As String Implements ICriptoIntegridade.CamposChave
		Get
			' Uppercased here, so the result is CDCONTACONTABIL. PPAPlanoContaOcorrencia returns
			' its key in mixed case.
			ICriptoIntegridade_CamposChave = UCase("cdContaContabil")
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_CamposCriptografados As String Implements ICriptoIntegridade.CamposCriptografados
		Get
			' UCase makes this comma-separated list uppercase, for example cdUnidadeGestora
			' becomes CDUNIDADEGESTORA. That matches the uppercase keys the sibling classes use in
			' the field dictionary. The list includes the key field and CHAVE.
			ICriptoIntegridade_CamposCriptografados = UCase("cdContaContabil,cdUnidadeGestora,cdUGCriacao,cdNivelContabil,cdContaContabilPai,cdContaContabilOriginal,idPlanoContaVigencia,idPlanoContaNivel,Chave")
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_CamposCriptografadosDicionarioPorNome As VB6Dictionary Implements ICriptoIntegridade.CamposCriptografadosDicionarioPorNome
		Get
			' If an exception occurs, it is passed to sugRepassaMensagemExcecao and Nothing is
			' returned.
			Try
				ICriptoIntegridade_CamposCriptografadosDicionarioPorNome = glfCamposCriptografadosPorNome
			Catch exc As Exception
				Call TratamentoExcecoes.sugRepassaMensagemExcecao(exc)
				ICriptoIntegridade_CamposCriptografadosDicionarioPorNome = Nothing
			End Try
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_CondicaoDaImplementacaoDaCriptografia As String Implements ICriptoIntegridade.CondicaoDaImplementacaoDaCriptografia
		Get
			' A single space, so no filter is added. PPAPlanoContaOcorrencia returns an AND clause
			' here instead.
			ICriptoIntegridade_CondicaoDaImplementacaoDaCriptografia = " "
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_IncluirNaVerificacaoDeIntegridade As Boolean Implements ICriptoIntegridade.IncluirNaVerificacaoDeIntegridade
		Get
			ICriptoIntegridade_IncluirNaVerificacaoDeIntegridade = True
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_NomeStoredProcedureIntegridade As String Implements ICriptoIntegridade.NomeStoredProcedureIntegridade
		Get
			ICriptoIntegridade_NomeStoredProcedureIntegridade = "FC_IntegridadePPAPlanoConta"
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_PossuiTabelaDeBackup As Boolean Implements ICriptoIntegridade.PossuiTabelaDeBackup
		Get
			' Evaluated on every read, so it follows the current FormaContabilizacao. It is False
			' only when that value equals Mista.
			ICriptoIntegridade_PossuiTabelaDeBackup = ParametrosSistema.FormaContabilizacao <> enuTipoBaseDados.Mista
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_TabelaBackup As String Implements ICriptoIntegridade.TabelaBackup
		Get
			ICriptoIntegridade_TabelaBackup = "PPAPlanoContaBackup"
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_TabelaOriginal As String Implements ICriptoIntegridade.TabelaOriginal
		Get
			ICriptoIntegridade_TabelaOriginal = "PPAPlanoConta"
		End Get
	End Property



End Class
