' Describes the PPARegrasValidacoes table for ICriptoIntegridade, even though the class is named
' RegrasValidacoes. Inicializar stores the database name and the caller's dictionary, then
' registers dtVigencia as a date and dtAuditoria as a date-and-time field in it. Both of these
' fields appear in the uppercased CamposCriptografados list. The table is keyed by a single ID
' column. PossuiTabelaDeBackup depends on the current FormaContabilizacao, and every other member
' returns a constant.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
<System.Runtime.InteropServices.ProgId("CPCripto.RegrasValidacoes")>
<VBLibrary.VB6ObjectAttribute("CPCripto.RegrasValidacoes")>
Public Class RegrasValidacoes
	Implements ICriptoIntegridade

	''' <summary>
	''' Set by Inicializar, then extended with the DTVIGENCIA and DTAUDITORIA entries.
	''' </summary>
	Private glfCamposCriptografadosPorNome As VB6Dictionary


	Private glfNomeDoBancoDedadosAtravezDoEnum As String = ""


	Private Sub ICriptoIntegridade_Inicializar(parCamposPadrao As VB6Dictionary, parNomeDoBancoDedadosAtravezDoEnum As String) Implements ICriptoIntegridade.Inicializar
		glfNomeDoBancoDedadosAtravezDoEnum = parNomeDoBancoDedadosAtravezDoEnum
		glfCamposCriptografadosPorNome = parCamposPadrao
		' Runs after the assignment, because the called method indexes the dictionary.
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
	''' The second entry gets a new CampoTipoDateTime instead of reusing the first object. Otherwise
	''' DTVIGENCIA would end up pointing at an object initialized as DTAUDITORIA.
	''' </summary>
	Private Sub InicializarCamposConfiguraveis()
		Dim CampoTipoDataTemp As ICriptoCampoTipo = New CampoTipoDate()
		CampoTipoDataTemp.Inicializa(UCase("dtVigencia"))
		glfCamposCriptografadosPorNome(UCase("dtVigencia")) = CampoTipoDataTemp

		CampoTipoDataTemp = New CampoTipoDateTime()
		CampoTipoDataTemp.Inicializa(UCase("dtAuditoria"))
		glfCamposCriptografadosPorNome(UCase("dtAuditoria")) = CampoTipoDataTemp
	End Sub

	Private ReadOnly Property ICriptoIntegridade_BancoTabelaOriginalEnum As Short Implements ICriptoIntegridade.BancoTabelaOriginalEnum
		Get
			' Same fixed value as the PPA classes.
			ICriptoIntegridade_BancoTabelaOriginalEnum = 6
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_TabelaOriginal As String Implements ICriptoIntegridade.TabelaOriginal
		Get
			' Although the class is named RegrasValidacoes, the table name carries the PPA prefix.
			ICriptoIntegridade_TabelaOriginal = "PPARegrasValidacoes"
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_TabelaBackup As String Implements ICriptoIntegridade.TabelaBackup
		Get
			ICriptoIntegridade_TabelaBackup = "PPARegrasValidacoesOrigem"
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_NomeStoredProcedureIntegridade As String Implements ICriptoIntegridade.NomeStoredProcedureIntegridade
		Get
			ICriptoIntegridade_NomeStoredProcedureIntegridade = "FC_IntegridadeRegrasValidacoes"
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_CamposChave As String Implements ICriptoIntegridade.CamposChave
		Get
			ICriptoIntegridade_CamposChave = "ID"
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_CamposCriptografados As String Implements ICriptoIntegridade.CamposCriptografados
		Get
			' Uppercased list. Both registered date fields, DTVIGENCIA and DTAUDITORIA, appear in
			' it, along with the key ID and CHAVE.
			ICriptoIntegridade_CamposCriptografados = UCase("ID,dtVigencia,idSituacao,idDet,cdCodigo,tipoRegistro,dtAuditoria,Chave")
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
			ICriptoIntegridade_CampoChaveObrigatorio = "ID"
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
