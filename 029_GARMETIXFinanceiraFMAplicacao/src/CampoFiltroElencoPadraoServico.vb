' Supplies the standard-list filter field: each chosen sequence number becomes part of an EXISTS
' subquery that links the main table to RelacionamentoElencoPadrao in the PPA database through
' cdContaContabil. One container row per field id holds the fragment, and each further value is
' OR-ed inside the same subquery. The service, database and configuration are Shared across
' instances and set by the latest constructor.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Aplicacao


Public Class CampoFiltroElencoPadraoServico
	Implements ICampoFiltroServico

	Private Shared elencoPadraoServico As IElencoPadraoServico
	Private Shared configuracaoCampo As ConfiguracaoCampoFiltro
	Private Shared glfDataBaseCadastro As DAODatabase

	Public ReadOnly Property Campo As ConfiguracaoCampoFiltro Implements ICampoFiltroServico.Campo
		Get
			Return configuracaoCampo
		End Get
	End Property

	Protected Overridable Sub Dispose(disposing As Boolean)
		elencoPadraoServico.Dispose()

	End Sub

	Public Sub Dispose() Implements ICampoFiltroServico.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

	Public Sub MontarCondicaoSQL(parTipoConsulta As TipoConsultaFiltro, parTabelaPrincipal As String, parValorFormatado As String, parSQLConsulta As clsContainer) Implements ICampoFiltroServico.MontarCondicaoSQL
		Dim vgrTexto As String

		' The first value opens the EXISTS subquery and an inner parenthesis, while later values
		' only add an OR term.
		If Not parSQLConsulta.Locate("idCampo", configuracaoCampo.Id) Then
			parSQLConsulta.Insert()

			parSQLConsulta.FieldByName("idCampo").AsInteger = configuracaoCampo.Id

			vgrTexto = String.Format(" AND EXISTS (SELECT 1 FROM {0}PPA.dbo.RelacionamentoElencoPadrao ElencoPadrao", ParametrosSistema.PrefixoPPA)
			vgrTexto += String.Format("             WHERE {0}.cdContaContabil = ElencoPadrao.cdContaContabil ", parTabelaPrincipal)
			vgrTexto += "                AND ("
		Else
			vgrTexto = " OR "
		End If

		vgrTexto += String.Format("ElencoPadrao.nrSequenciaPCASP = {0}", parValorFormatado)
		' Every '))' in the stored text is removed before the new term, then a fresh '))' is
		' appended, so the closing parentheses always stay at the end. With 3 then 4 the text ends
		' '...AND (ElencoPadrao.nrSequenciaPCASP = 3 OR ElencoPadrao.nrSequenciaPCASP = 4))'.
		parSQLConsulta.FieldByName("dsSQL").AsString = parSQLConsulta.FieldByName("dsSQL").AsString.Replace("))", "") & vgrTexto & "))"
	End Sub

	Public Function ObterDescricao(parParametros As ParametrosCampoFiltroBase) As String Implements ICampoFiltroServico.ObterDescricao
		' An unknown number shows a warning and returns an empty description.
		Dim vgrViewModel = elencoPadraoServico.Obter(parParametros.Codigo, glfDataBaseCadastro)

		If vgrViewModel Is Nothing Then
			supSMsgBox("Elenco não cadastrado.", 48)

			ObterDescricao = ""
		Else
			ObterDescricao = vgrViewModel.Descricao
		End If
	End Function

	Public Function Consultar(parParametros As ParametrosCampoFiltroBase) As Boolean Implements ICampoFiltroServico.Consultar
		' The lookup takes no code from the parameters. A Nothing result clears both fields and
		' returns False.
		Dim vgrViewModel = elencoPadraoServico.Consultar(glfDataBaseCadastro)

		If vgrViewModel Is Nothing Then
			parParametros.Codigo = ""
			parParametros.Descricao = ""
			Return False
		End If

		parParametros.Codigo = vgrViewModel.Codigo.ToString
		parParametros.Descricao = vgrViewModel.Descricao

		Return parParametros.Descricao.Length > 0
	End Function

	Private Sub InicializarConfiguracaoCampo()
		configuracaoCampo = New ConfiguracaoCampoFiltro(enuCamposDoFiltro.ElencoPadraoOrdemTributacao, "RelacionamentoElencoPadrao", "nrSequenciaPCASP",
														"nrSequenciaPCASP", ParametrosSistema.DescricaoElencoPadrao, "=",
														"", "", "####0", enuTipoDadoCampo.Inteiro, False, False, "", 10, True)
	End Sub

	Public Sub New(parDataBasePPA As DAODatabase, Optional dataProviderMock As Boolean = False)
		InicializarConfiguracaoCampo()

		glfDataBaseCadastro = parDataBasePPA

		elencoPadraoServico = New ElencoPadraoServico(dataProviderMock)
	End Sub
End Class
