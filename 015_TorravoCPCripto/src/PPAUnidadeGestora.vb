' Describes the PPAUnidadeGestora table for ICriptoIntegridade, and marks dtVigencia as a date
' field in the caller's dictionary. Inicializar stores the database name and dictionary, then
' registers the date field. That registration needs the dictionary to be already assigned. The
' table has a two-part key, but only cdUnidadeGestora is reported as the mandatory key field.
' PossuiTabelaDeBackup depends on the current FormaContabilizacao, and the other members return
' constants.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

<System.Runtime.InteropServices.ProgId("CPCripto.PPAUnidadeGestora")>
<VBLibrary.VB6ObjectAttribute("CPCripto.PPAUnidadeGestora")>
Public Class PPAUnidadeGestora
	Implements ICriptoIntegridade

	''' <summary>
	''' Holds the caller's dictionary from Inicializar, which then receives the DTVIGENCIA entry.
	''' </summary>
	Private glfCamposCriptografadosPorNome As VB6Dictionary


	Private glfNomeDoBancoDedadosAtravezDoEnum As String = ""


	Private Sub ICriptoIntegridade_Inicializar(parCamposPadrao As VB6Dictionary, parNomeDoBancoDedadosAtravezDoEnum As String) Implements ICriptoIntegridade.Inicializar
		glfNomeDoBancoDedadosAtravezDoEnum = parNomeDoBancoDedadosAtravezDoEnum
		glfCamposCriptografadosPorNome = parCamposPadrao
		' Runs after the field is assigned, because InicializarCamposConfiguraveis writes into the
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
	''' Stores a CampoTipoDate under DTVIGENCIA. Both the key and the name passed to Inicializa are
	''' uppercased, matching the encrypted-field list.
	''' </summary>
	Private Sub InicializarCamposConfiguraveis()
		Dim CampoTipoDataTemp As ICriptoCampoTipo = New CampoTipoDate()
		CampoTipoDataTemp.Inicializa(UCase("dtVigencia"))
		glfCamposCriptografadosPorNome(UCase("dtVigencia")) = CampoTipoDataTemp
	End Sub

	Private ReadOnly Property ICriptoIntegridade_BancoTabelaOriginalEnum As Short Implements ICriptoIntegridade.BancoTabelaOriginalEnum
		Get
			' Same fixed value as the other PPA classes.
			ICriptoIntegridade_BancoTabelaOriginalEnum = 6
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_TabelaOriginal As String Implements ICriptoIntegridade.TabelaOriginal
		Get
			ICriptoIntegridade_TabelaOriginal = "PPAUnidadeGestora"
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_TabelaBackup As String Implements ICriptoIntegridade.TabelaBackup
		Get
			' Unlike the other classes, this name is uppercase with an underscore rather than an
			' Origem or Backup suffix.
			ICriptoIntegridade_TabelaBackup = "PPAUNIDADEGESTORA_BACKUP"
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_NomeStoredProcedureIntegridade As String Implements ICriptoIntegridade.NomeStoredProcedureIntegridade
		Get
			ICriptoIntegridade_NomeStoredProcedureIntegridade = "FC_IntegridadePPAUnidadeGestora"
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_CamposChave As String Implements ICriptoIntegridade.CamposChave
		Get
			' A composite key in the form of a comma-separated string. dtVigencia is part of the
			' key and is also registered as a date field.
			ICriptoIntegridade_CamposChave = "cdUnidadeGestora,dtVigencia"
		End Get
	End Property

	Private ReadOnly Property ICriptoIntegridade_CamposCriptografados As String Implements ICriptoIntegridade.CamposCriptografados
		Get
			' Uppercased list that begins with both key fields and ends with CHAVE.
			ICriptoIntegridade_CamposCriptografados = UCase("cdUnidadeGestora,dtVigencia,idTipoInstituicao,idFormaContabilizacao,idRPPS,idSequenciaEmpenhoUG,idPrestacaoContas,idTipoInstituicaoES,cdUnidadeGestoraTCE,TC_NrRegistro,idSituacao,TC_nrFone,TC_idSituacao,nrCNPJ,idSegregacaoMassa,PERMITE_IMPORTAR_MSC,Chave")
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
			' Only the first part of the composite key in CamposChave.
			ICriptoIntegridade_CampoChaveObrigatorio = "cdUnidadeGestora"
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
