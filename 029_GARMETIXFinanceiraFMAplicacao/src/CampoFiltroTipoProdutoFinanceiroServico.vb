' Supplies the financial-product-type filter field. It writes conditions on the same
' idProdutoFinanceiro column as the product filter, but under field id TipoProdutoFinanceiro, so
' the two filters keep separate rows in the SQL container. Descriptions come from the
' TipoProdutoFinanceiro enumeration rather than the database, while Consultar lists types through
' produtoFinanceiroServico. These Shared fields belong to this class alone and are separate from
' those of CampoFiltroProdutoFinanceiroServico, though the latest constructor still sets them for
' every instance here.
Imports SULibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

Public Class CampoFiltroTipoProdutoFinanceiroServico
	Implements ICampoFiltroServico

	Private Shared configuracaoCampo As ConfiguracaoCampoFiltro
	Private Shared glfDataBasePAODBC As DAODatabase
	''' <summary>
	''' Used only by Consultar and Dispose; ObterDescricao never touches it.
	''' </summary>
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
		' Uses the same scheme as the product filter: the first value writes an equality, and
		' later ones grow an IN list in this field's row.
		If Not parSQLConsulta.Locate("idCampo", configuracaoCampo.Id) Then
			parSQLConsulta.Insert()

			parSQLConsulta.FieldByName("idCampo").AsInteger = configuracaoCampo.Id
			parSQLConsulta.FieldByName("dsSQL").AsString = " AND " & parTabelaPrincipal & "." & configuracaoCampo.Nome & " = " & configuracaoCampo.IdentificadorInicioArgumento & parValorFormatado & configuracaoCampo.IdentificadorFimArgumento
		Else
			Dim vgrTexto As String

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
		' Compares the code with each enumeration member in turn and returns the text
		' FugObterDescricaoEnumerador gives for the first match.
		For Each vgrValor In [Enum].GetValues(GetType(TipoProdutoFinanceiro))
			If parParametros.Codigo = vgrValor Then
				Return FuncoesGerais.FugObterDescricaoEnumerador(vgrValor)
			End If
		Next

		' Reached only when no member matches; a warning is shown and the empty result reports the
		' code as unknown.
		supSMsgBox("Tipo Produto Financeiro não cadastrado.", 48)
		Return ""
	End Function

	Public Function Consultar(parParametros As ParametrosCampoFiltroBase) As Boolean Implements ICampoFiltroServico.Consultar
		' When no type comes back, both fields are cleared and False is returned.
		Dim vgrViewModel = produtoFinanceiroServico.ConsultarTipoProdutoFinanceiro(glfDataBasePAODBC)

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
		' Uses the same column, mask and data type as the product filter, but a different field id
		' and caption.
		configuracaoCampo = New ConfiguracaoCampoFiltro(enuCamposDoFiltro.TipoProdutoFinanceiro, "P.F.", "idProdutoFinanceiro",
														"idProdutoFinanceiro", "Tipo Produto Financeiro", "=",
														"", "", "####0", enuTipoDadoCampo.Conjunto, False, False, "", 10, True)
	End Sub

	Public Sub New(parDataBaseCPC As DAODatabase, Optional dataProviderMock As Boolean = False)
		InicializarConfiguracaoCampo()

		glfDataBasePAODBC = parDataBaseCPC

		produtoFinanceiroServico = New ProdutoFinanceiroServico(dataProviderMock)
	End Sub
End Class
