' Supplies the financial-product filter field (idProdutoFinanceiro). It builds SQL like the
' resource-source filter: a first value gives an equality on the main table, and later values
' extend an IN list in the same container row. Descriptions and picks come from
' produtoFinanceiroServico, using the database passed to the constructor. All three fields are
' Shared, so the latest instance's database and service serve every instance, and disposing any
' instance disposes that service.
Imports SULibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

Public Class CampoFiltroProdutoFinanceiroServico
	Implements ICampoFiltroServico

	''' <summary>
	''' Its id, ProdutoFinanceiro, keys this filter's row in the SQL container.
	''' </summary>
	Private Shared configuracaoCampo As ConfiguracaoCampoFiltro
	''' <summary>
	''' Holds the database passed as parDataBaseCPC to the constructor; ObterDescricao and Consultar
	''' both query it.
	''' </summary>
	Private Shared glfDataBasePAODBC As DAODatabase
	Private Shared produtoFinanceiroServico As IProdutoFinanceiroServico

	Public ReadOnly Property Campo As ConfiguracaoCampoFiltro Implements ICampoFiltroServico.Campo
		Get
			Return configuracaoCampo
		End Get
	End Property

	Protected Overridable Sub Dispose(disposing As Boolean)
		produtoFinanceiroServico.Dispose()
	End Sub

	Public Sub Dispose() Implements ICampoFiltroServico.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

	Public Sub MontarCondicaoSQL(parTipoConsulta As TipoConsultaFiltro, parTabelaPrincipal As String, parValorFormatado As String, parSQLConsulta As clsContainer) Implements ICampoFiltroServico.MontarCondicaoSQL
		' Locate finds the row left by an earlier value. Otherwise a new row starts the condition
		' as ' AND T.idProdutoFinanceiro = v1', since the start and end identifiers are empty
		' here.
		If Not parSQLConsulta.Locate("idCampo", configuracaoCampo.Id) Then
			parSQLConsulta.Insert()

			parSQLConsulta.FieldByName("idCampo").AsInteger = configuracaoCampo.Id
			parSQLConsulta.FieldByName("dsSQL").AsString = " AND " & parTabelaPrincipal & "." & configuracaoCampo.Nome & " = " & configuracaoCampo.IdentificadorInicioArgumento & parValorFormatado & configuracaoCampo.IdentificadorFimArgumento
		Else
			Dim vgrTexto As String

			' The presence of '=' tells a single-value fragment apart from one already turned into
			' an IN list.
			If InStr(1, parSQLConsulta.FieldByName("dsSQL").AsString, "=") > 0 Then
				vgrTexto = "IN (" & configuracaoCampo.IdentificadorInicioArgumento & parValorFormatado & configuracaoCampo.IdentificadorFimArgumento & ", "

				parSQLConsulta.FieldByName("dsSQL").AsString = Replace(parSQLConsulta.FieldByName("dsSQL").AsString, "=", vgrTexto)
			Else
				parSQLConsulta.FieldByName("dsSQL").AsString = Replace(parSQLConsulta.FieldByName("dsSQL").AsString, ")", "")
			End If

			parSQLConsulta.FieldByName("dsSQL").AsString += ", " & configuracaoCampo.IdentificadorInicioArgumento & parValorFormatado & configuracaoCampo.IdentificadorFimArgumento & ")"
		End If
	End Sub

    Public Function ObterDescricao(parParametros As ParametrosCampoFiltroBase) As String Implements ICampoFiltroServico.ObterDescricao
		' Looks up the code in the stored database. A miss warns the user and returns an empty
		' string.
		Dim vgrViewModel = produtoFinanceiroServico.ObterPorCodigo(parParametros.Codigo, glfDataBasePAODBC)

		If vgrViewModel Is Nothing Then
			supSMsgBox("Produto Financeiro não cadastrado.", 48)
			ObterDescricao = ""
		Else
			ObterDescricao = vgrViewModel.Descricao
		End If
	End Function

	Public Function Consultar(parParametros As ParametrosCampoFiltroBase) As Boolean Implements ICampoFiltroServico.Consultar
		' No code is passed in; only the returned item's code and description fill the parameters.
		Dim vgrViewModel = produtoFinanceiroServico.Consultar(glfDataBasePAODBC)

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
		configuracaoCampo = New ConfiguracaoCampoFiltro(enuCamposDoFiltro.ProdutoFinanceiro, "P.F.", "idProdutoFinanceiro",
														"idProdutoFinanceiro", "Produto Financeiro", "=",
														"", "", "####0", enuTipoDadoCampo.Conjunto, False, False, "", 10, True)
	End Sub

	Public Sub New(parDataBaseCPC As DAODatabase, Optional dataProviderMock As Boolean = False)
		InicializarConfiguracaoCampo()

		glfDataBasePAODBC = parDataBaseCPC

		produtoFinanceiroServico = New ProdutoFinanceiroServico(dataProviderMock)
	End Sub
End Class
