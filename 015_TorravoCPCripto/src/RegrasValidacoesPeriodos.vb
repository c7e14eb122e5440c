' Describes the PPARegrasValidacoesPeriodos table for ICriptoIntegridade. Its encrypted-field list
' includes ID_PPAREGRASVALIDACOES, a column named after the table described by RegrasValidacoes.
' Inicializar stores the database name and dictionary, then registers four CampoTipoDate entries
' and one CampoTipoDateTime entry under uppercased keys. The table is keyed by ID.
' PossuiTabelaDeBackup is recomputed from FormaContabilizacao on each read, and every other member
' returns a constant.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
<System.Runtime.InteropServices.ProgId("CPCripto.RegrasValidacoesPeriodos")>
<VBLibrary.VB6ObjectAttribute("CPCripto.RegrasValidacoesPeriodos")>
Public Class RegrasValidacoesPeriodos
	Implements ICriptoIntegridade

	''' <summary>
	''' Set by Inicializar, then extended with five typed date entries.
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
	''' Registers the same five fields as Receita. Of these, only DTVIGENCIA and DTAUDITORIA also
	''' appear in this class's CamposCriptografados list. A new instance is created for each key, so
	''' no two keys share one object.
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

		' The only date-and-time entry; the other four are plain dates.
		CampoTipoDataTemp = New CampoTipoDateTime()
		CampoTipoDataTemp.Inicializa(UCase("dtAuditoria"))
		glfCamposCriptografadosPorNome(UCase("dtAuditoria")) = CampoTipoDataTemp
	End Sub

	Private ReadOnly Property ICriptoIntegridade_BancoTabelaOriginalEnum As Short Implements ICriptoIntegridade.BancoTabelaOriginalEnum
		Get
			' Same fixed value as the other PPA and rule classes.
			ICriptoIntegridade_BancoTabelaOriginalEnum = 6
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_TabelaOriginal As String Implements ICriptoIntegridade.TabelaOriginal
		Get
			ICriptoIntegridade_TabelaOriginal = "PPARegrasValidacoesPeriodos"
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_TabelaBackup As String Implements ICriptoIntegridade.TabelaBackup
		Get
			ICriptoIntegridade_TabelaBackup = "PPARegrasValidacoesPeriodosOrigem"
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_NomeStoredProcedureIntegridade As String Implements ICriptoIntegridade.NomeStoredProcedureIntegridade
		Get
			ICriptoIntegridade_NomeStoredProcedureIntegridade = "FC_IntegridadeRegrasValidacoesPeriodos"
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_CamposChave As String Implements ICriptoIntegridade.CamposChave
		Get
			' A single-column key, the same as CampoChaveObrigatorio.
			ICriptoIntegridade_CamposChave = "ID"
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_CamposCriptografados As String Implements ICriptoIntegridade.CamposCriptografados
		Get
			' Uppercased list that begins with the key ID and ends with CHAVE.
			' ID_PPAREGRASVALIDACOES is already uppercase, so UCase leaves it unchanged.
			ICriptoIntegridade_CamposCriptografados = UCase("ID,ID_PPAREGRASVALIDACOES,dtVigencia,idMes,cdCodigo,idImpeditivo,idUtiliza,dtAuditoria,Chave")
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
