' Supplies the filter field for application codes (cdAplicacao): each code is turned into its
' numeric ID through codigoAplicacaoServico and written into a condition on the main table and,
' except for balance queries, also on the SDESP alias. The database, service and configuration are
' all Shared, so the latest constructor sets them for every instance, and Dispose on any instance
' disposes the one shared service. ObterDescricao resolves a typed code to its description.
' Consultar fills code and description from the item codigoAplicacaoServico.Consultar returns for
' the unit code in the parameters.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Aplicacao


Public Class CampoFiltroDetalhamentoFonteServico
	Implements ICampoFiltroServico

	Private Shared configuracaoCampo As ConfiguracaoCampoFiltro
	Private Shared glfDataBaseCadastro As DAODatabase

	Private Shared codigoAplicacaoServico As ICodigoAplicacaoServico

	Public ReadOnly Property Campo As ConfiguracaoCampoFiltro Implements ICampoFiltroServico.Campo
		Get
			Return configuracaoCampo
		End Get
	End Property

	Protected Overridable Sub Dispose(disposing As Boolean)
		codigoAplicacaoServico.Dispose()
	End Sub

	Public Sub Dispose() Implements ICampoFiltroServico.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

	Public Sub MontarCondicaoSQL(parTipoConsulta As TipoConsultaFiltro, parTabelaPrincipal As String, parValorFormatado As String, parSQLConsulta As clsContainer) Implements ICampoFiltroServico.MontarCondicaoSQL
		' If ObterPorCodigoAplicacao returns Nothing, reading .ID throws a NullReferenceException
		' before any SQL is written.
		Dim vgrIDUnidadeGestora As Integer = codigoAplicacaoServico.ObterPorCodigoAplicacao(parValorFormatado, glfDataBaseCadastro).ID

		If parSQLConsulta.Locate("idCampo", configuracaoCampo.Id) = False Then
			parSQLConsulta.Insert()

			parSQLConsulta.FieldByName("idCampo").AsInteger = configuracaoCampo.Id

			' Non-balance queries match the ID on either the main table or SDESP, giving ' AND
			' (T.c = 5 OR  SDESP.c = 5)'. Saldos queries use only the main table, giving ' AND
			' (T.c = 5)'.
			If parTipoConsulta <> TipoConsultaFiltro.Saldos Then
				parSQLConsulta.FieldByName("dsSQL").AsString = " AND (" & parTabelaPrincipal & "." & configuracaoCampo.Nome & " = " & vgrIDUnidadeGestora
				
				parSQLConsulta.FieldByName("dsSQL").AsString += " OR "
				parSQLConsulta.FieldByName("dsSQL").AsString += " SDESP." & configuracaoCampo.Nome & " = " & vgrIDUnidadeGestora

				parSQLConsulta.FieldByName("dsSQL").AsString += ")"
			Else
				parSQLConsulta.FieldByName("dsSQL").AsString = " AND (" & parTabelaPrincipal & "." & configuracaoCampo.Nome & " = " & vgrIDUnidadeGestora & ")"
			End If
		Else
			Dim vgrTexto As String

			' For a second ID (7), '=' becomes 'IN (7,', every ')' is doubled and each ' OR ' gets
			' a ')' in front. The first form above becomes ' AND (T.c IN (7, 5) OR  SDESP.c IN (7,
			' 5))' and the Saldos form becomes ' AND (T.c IN (7, 5))'.
			If InStr(1, parSQLConsulta.FieldByName("dsSQL").AsString, "=") > 0 Then
				vgrTexto = "IN (" & vgrIDUnidadeGestora & ","

				parSQLConsulta.FieldByName("dsSQL").AsString = Replace(parSQLConsulta.FieldByName("dsSQL").AsString, "=", vgrTexto)
				parSQLConsulta.FieldByName("dsSQL").AsString = Replace(parSQLConsulta.FieldByName("dsSQL").AsString, ")", "))", 1, -1)
				parSQLConsulta.FieldByName("dsSQL").AsString = Replace(parSQLConsulta.FieldByName("dsSQL").AsString, " OR ", ") OR ", 1, -1)
			Else
				' Third and later IDs go at the front of every IN list, so adding 9 yields 'IN (9,
				' 7, 5)' in each place.
				vgrTexto = "IN (" & vgrIDUnidadeGestora & ", "

				parSQLConsulta.FieldByName("dsSQL").AsString = Replace(parSQLConsulta.FieldByName("dsSQL").AsString, "IN (", vgrTexto)
			End If

		End If
	End Sub

	Public Function ObterDescricao(parParametros As ParametrosCampoFiltroBase) As String Implements ICampoFiltroServico.ObterDescricao
		' Dots from the mask are removed and written back into parParametros.Codigo, so the caller
		' sees the stripped code after the call.
		parParametros.Codigo = parParametros.Codigo.Replace(".", "")

		Dim vgrViewModel = codigoAplicacaoServico.ObterPorCodigoAplicacao(parParametros.Codigo, glfDataBaseCadastro)

		If vgrViewModel Is Nothing Then
			supSMsgBox(ParametrosSistema.DescricaoCodigoAplicacao & " não cadastrado.", 48)

			ObterDescricao = ""
		Else
			ObterDescricao = vgrViewModel.Descricao
		End If
	End Function

	Public Function Consultar(parParametros As ParametrosCampoFiltroBase) As Boolean Implements ICampoFiltroServico.Consultar
		' DirectCast throws if any other parameter type is passed, since CodigoUnidadeGestora
		' exists only on ParametrosCampoFiltroDetalhamentoFonte.
		Dim vgrParamCampoDetalhamentoFonte = DirectCast(parParametros, ParametrosCampoFiltroDetalhamentoFonte)
		Dim vgrViewModel = codigoAplicacaoServico.Consultar(vgrParamCampoDetalhamentoFonte.CodigoUnidadeGestora, glfDataBaseCadastro)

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
		' Every '#' in the configured mask becomes '0'. The Boolean argument after the data type
		' is True only when that mask contains a dot.
		configuracaoCampo = New ConfiguracaoCampoFiltro(enuCamposDoFiltro.CodigoAplicacao, "CodigoAplicacao", "cdAplicacao",
														"cdAplicacao", ParametrosSistema.DescricaoCodigoAplicacao, "=",
														"", "", ParametrosSistema.MascaraCodigoAplicacao.Replace("#", "0"),
														enuTipoDadoCampo.Inteiro, InStr(1, ParametrosSistema.MascaraCodigoAplicacao, ".") <> 0, False, "", 0, True)
	End Sub

	Public Sub New(parDataBaseCPC As DAODatabase, Optional dataProviderMock As Boolean = False)
		InicializarConfiguracaoCampo()

		glfDataBaseCadastro = parDataBaseCPC

		codigoAplicacaoServico = New CodigoAplicacaoServico(dataProviderMock)
	End Sub

End Class
