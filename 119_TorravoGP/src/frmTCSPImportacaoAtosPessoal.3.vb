' Lets the user pick TCE-SP CSV files for cargos, funções and atos normativos, loads each file
' through its importer object, and pairs every TCE record with a matching GP record before showing
' the results in the grids. The form keeps one importer per kind in _importadorCargos,
' _importadorFuncoes and _importadorAtosNormativos. The grids read those importers, and their row
' counts are set from the importer lists. When "Utiliza código por empresa" is checked, a
' separator type, and for two separator types a character count, must be filled in before a file
' can be picked or loaded. BloquearFormulario and LiberarFormulario switch the form between its
' locked state and its reset, editable state.
Imports System.Globalization
Imports GP.Dominio
Imports GP.DAO
Imports SULibrary

Partial Public Class frmTCSPImportacaoAtosPessoal
	Inherits frmBase

#Region "FunçõesSubs"

	''' <summary>
	''' Replaces _importadorAtosNormativos with an empty importer, then adds one entry for each row
	''' saved in TCSPImportacaoCsvDocumentosLegais of the given physical database. Both the TCE data
	''' and the paired GP data come from the stored row.
	''' </summary>
	Private Sub CarregarAtosNormativos(nomeFisicoDb As String)
		Dim todosAtosTce = New TceSpImportacaoCsvDocumentoLegalDAO(glbDatabaseEmpresaODBC).ObterTodos(Of TceSpImportacaoCsvDocumentoLegal)("TCSPImportacaoCsvDocumentosLegais", Nothing, nomeFisicoDb)
		_importadorAtosNormativos = New ImportadorCsvBaixaLogicaAtosNormativos
		For Each ato As TceSpImportacaoCsvDocumentoLegal In todosAtosTce
			' The GP description is read from the database of the company in ato.EmpresaGp. That
			' company must therefore appear in empresasAgrupadas; if it does not, FirstOrDefault
			' returns Nothing and reading NomeFisicoDb raises an exception.
			Dim nomeFisicoEmpresa = empresasAgrupadas.Where(Function(emp) emp.Empresa = ato.EmpresaGp).FirstOrDefault.NomeFisicoDb
			_importadorAtosNormativos.AtosNormativosTCE.Add(New TceCsvAtosNormativos With {.NumeroDoAto = ato.NumeroTce, .AnoDoAto = ato.AnoTce, .TipoDeNorma = ato.NomeTce, .DataDePublicacao = ato.PublicacaoTce,
																			 .DataDeVigencia = ato.VigenciaTce, .EmpresaAtoLegalGP = ato.EmpresaGp, .AnoAtoLegalGP = ato.AnoGp, .NumeroAtoLegalGP = ato.NumeroGp,
																			 .DescricaoAtoLegalGP = documentoLegalDao.ObterDescricaoDocumentoLegal(ato.AnoGp, ato.NumeroGp, ato.PublicacaoGp, nomeFisicoEmpresa),
																			 .PublicacaoAtoLegalGP = ato.PublicacaoGp, .VigenciaAtoLegalGP = ato.VigenciaGp})
		Next

		' Tab 1 is shown only when at least one act was loaded. Acts loaded this way are shown
		' read-only.
		suTabImportacao.TabVisible(1) = (_importadorAtosNormativos.AtosNormativosTCE.Count > 0)
		If (_importadorAtosNormativos.AtosNormativosTCE.Count > 0) Then
			trgAtoNormativo.Rows = _importadorAtosNormativos.AtosNormativosTCE.Count
			trgAtoNormativo.Editable = False
			trgAtoNormativo.Refresh(0)
		End If

	End Sub

	''' <summary>
	''' Disables every input and file field and hides tabs 1 to 3, so no new file can be picked or
	''' loaded.
	''' </summary>
	Private Sub BloquearFormulario()

		mskDtCompetencia.Enabled = False
		cboEntidade.Enabled = False
		lblCboEntidade.Enabled = False
		btnAtualizaBaixaLogica.Enabled = False
		cboTipoSeparador.Enabled = False
		mskQuantidadeCaracteres.Enabled = False

		suMasknmArquivoCargos.Enabled = False
		suMasknmArquivoFuncoes.Enabled = False
		suMasknmArquivoAgentesPublicos.Enabled = False
		suMasknmArquivoLotacoes.Enabled = False
		suMasknmArquivoHistoricoLotacoes.Enabled = False
		suMasknmArquivoAtosNormativos.Enabled = False

		suTabImportacao.TabVisible(1) = False
		suTabImportacao.TabVisible(2) = False
		suTabImportacao.TabVisible(3) = False
	End Sub

	''' <summary>
	''' Returns the form to its starting state. Fields and grids are cleared and made editable, the
	''' competence date is taken from glbDtRef, and the defaults that depend on the company are
	''' applied.
	''' </summary>
	Private Sub LiberarFormulario()

		mskDtCompetencia.Enabled = True
		cboEntidade.Enabled = True
		lblCboEntidade.Enabled = True

		' The date is cleared here and filled again further down from glbDtRef in mm/yyyy format,
		' so the field never stays empty after a reset.
		mskDtCompetencia.Text = ""
		chkUtilizaCodigoPorEmpresa.Checked = False
		cboTipoSeparador.ListIndex = -1
		' The value "0" keeps Integer.Parse in CarregarParametrosCodigoPorEmpresa from failing
		' while the count field stays disabled.
		mskQuantidadeCaracteres.Text = "0"

		cboTipoSeparador.Enabled = False
		lblCboTipoSeparador.Enabled = False
		mskQuantidadeCaracteres.Enabled = False

		suMasknmArquivoCargos.Text = ""
		suMasknmArquivoFuncoes.Text = ""
		suMasknmArquivoAgentesPublicos.Text = ""
		suMasknmArquivoLotacoes.Text = ""
		suMasknmArquivoHistoricoLotacoes.Text = ""
		suMasknmArquivoAtosNormativos.Text = ""

		btnAtualizaBaixaLogica.Enabled = False

		suMasknmArquivoCargos.Enabled = True
		suMasknmArquivoFuncoes.Enabled = True
		suMasknmArquivoAgentesPublicos.Enabled = True
		suMasknmArquivoLotacoes.Enabled = True
		suMasknmArquivoHistoricoLotacoes.Enabled = True
		suMasknmArquivoAtosNormativos.Enabled = True

		mskDtCompetencia.Text = VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)

		suTabImportacao.TabVisible(1) = False
		suTabImportacao.TabVisible(2) = False
		suTabImportacao.TabVisible(3) = False

		trgCargos.Clear()
		trgFuncoes.Clear()
		trgAtoNormativo.Clear()

		trgCargos.Editable = True
		trgFuncoes.Editable = True
		trgAtoNormativo.Editable = True

		supVoltaCampo(mskDtCompetencia)
		PosicionarEntidade()

		' When the company is not a single company, each grid shows its company column (column 3
		' for cargos and funções, column 6 for atos). In that case the per-company code option
		' also starts checked, overriding the False set above.
		Dim unica = empresaAgrupada.EhEmpresaUnica(glbCdEmpresa)

		trgCargos.ColumnVisible(3) = (Not unica)
		trgFuncoes.ColumnVisible(3) = (Not unica)
		trgAtoNormativo.ColumnVisible(6) = (Not unica)

		sbbButtonBar.ButtonVisible("Exclui") = False
		sbbButtonBar.ButtonVisible("Limpa") = True

		If unica Then
			chkUtilizaCodigoPorEmpresa.Text = "Utiliza código por empresa (Não utiliza empresas agrupadas)"
		Else
			chkUtilizaCodigoPorEmpresa.Text = "Utiliza código por empresa (Utiliza empresas agrupadas)"
			chkUtilizaCodigoPorEmpresa.Checked = True
		End If

		lblMensagemInformativa.Visible = False

	End Sub

	''' <summary>
	''' The result starts at -1. With pAction = 1 the function returns right after the dialog opens,
	''' so the extension check and the later branches run only for other actions. In those cases an
	''' extension mismatch shows a message and reopens the dialog, and every other exit returns 0.
	''' </summary>
	Private Function Seleciona_Arquivo(pFlags As Integer, pDefaultExt As String, pFilename As String, pDialogTitle As String, pFilterIndex As Short, pFilter As String, pAction As Short) As Short
		Seleciona_Arquivo = -1

		Try
			Do

				cmd.CancelError = True
				cmd.Flags = pFlags
				cmd.DefaultExt = pDefaultExt
				cmd.FileName = pFilename
				cmd.DialogTitle = pDialogTitle
				cmd.FilterIndex = pFilterIndex
				cmd.Filter = pFilter
				cmd.Action = pAction

				If pAction = 1 Then

					Exit Function

				ElseIf Err.Number <> 0 Then

					Seleciona_Arquivo = 0
					Exit Function

				ElseIf cmd.FileName = "" Then

					Seleciona_Arquivo = 0
					Exit Function

				ElseIf cmd.FileName.ToLower.Contains(pDefaultExt.ToLower) Then
					Exit Do
				Else
					supSMsgBox($"Extensão do arquivo difere de .{pDefaultExt}", vbOKOnly + vbExclamation)
				End If

			Loop

			' Every branch here sets 0, so a file accepted through the loop always yields 0.
			If pAction <> 2 Then
				If String.IsNullOrEmpty(cmd.FileName) Then
					Seleciona_Arquivo = 0
				Else
					Seleciona_Arquivo = 0
				End If
			Else
				Seleciona_Arquivo = 0
			End If

		Catch ex As Exception

			' When Err.Number is 32755 the file name is cleared and the -1 set at the start is
			' kept. Any other error goes to supTrataErro.
			If Err.Number = 32755 Then

				cmd.FileName = ""

			Else

				supTrataErro(Err, Nothing)

			End If
		End Try

	End Function

	''' <summary>
	''' The handler has no sender argument, so the clicked field is taken from ActiveControl. If the
	''' active control is not an SUMask, TryCast returns Nothing.
	''' </summary>
	Private Sub suMasknmArquivos_ButtonClick() Handles suMasknmArquivoCargos.ButtonClick, suMasknmArquivoFuncoes.ButtonClick, suMasknmArquivoAgentesPublicos.ButtonClick, suMasknmArquivoLotacoes.ButtonClick, suMasknmArquivoHistoricoLotacoes.ButtonClick, suMasknmArquivoAtosNormativos.ButtonClick

		' Blocks file selection while the per-company option is on and the separator is empty, or
		' while the count field is enabled but empty.
		If chkUtilizaCodigoPorEmpresa.Checked AndAlso (Not supCampoPreenchido(cboTipoSeparador) OrElse (mskQuantidadeCaracteres.Enabled AndAlso Not supCampoPreenchido(mskQuantidadeCaracteres))) Then
			Return
		End If

		Dim mskSender = TryCast(Me.ActiveControl, SUControls.SUMask)
		SelecionarArquivo(mskSender)

	End Sub

	Private Sub SelecionarArquivo(sender As SUControls.SUMask)

		Dim nomeArquivo = ObterNomeArquivo(sender)

		Try
			' Seleciona_Arquivo is called with action 1, so it returns -1, which is True in the
			' If, and the chosen path is copied. A return of 0 is False and clears the field.
			' After error 32755 the result is still -1, but cmd.FileName was cleared, so the field
			' also ends up empty.
			If Seleciona_Arquivo(2048, "CSV", "*.CSV", "Nome do Arquivo de Importação (" & nomeArquivo & ")", 1, "Arquivo de Importação (*.CSV)", 1) Then
				sender.Text = cmd.FileName
			Else
				sender.Text = ""
			End If

			supVoltaCampo(sender)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	''' <summary>
	''' Repeats the per-company checks, then loads the file that matches the sender. Only the
	''' cargos, funções and atos normativos fields load anything. For the other fields the function
	''' returns True without loading. Any exception, including parse errors from the matching steps,
	''' shows a message and returns False.
	''' </summary>
	Private Function CarregarDadosArquivo(sender As SUControls.SUMask) As Boolean
		Try
			If chkUtilizaCodigoPorEmpresa.Checked Then
				If Not supCampoPreenchido(cboTipoSeparador) Then
					supVoltaCampo(cboTipoSeparador)
					Return False
				Else
					Dim valor = CType(cboTipoSeparador.ItemData(cboTipoSeparador.ListIndex), Enums.TipoSeparadorEmpresaCodigoCsvTce)
					' The character count is required only for the QuantidadeCaracteresCodigo and
					' TraçoBarra separator types.
					If valor = Enums.TipoSeparadorEmpresaCodigoCsvTce.QuantidadeCaracteresCodigo OrElse valor = Enums.TipoSeparadorEmpresaCodigoCsvTce.TraçoBarra Then
						If Not supCampoPreenchido(mskQuantidadeCaracteres) Then
							supVoltaCampo(mskQuantidadeCaracteres)
							Return False
						End If
					End If
				End If
			End If

			Dim parametroCsv = CarregarParametrosCodigoPorEmpresa()
			If sender Is suMasknmArquivoCargos Then
				InstanciaProgressoCria("Cargos", 0, False, "Carregando cargos... Aguarde", "", "", "", False)
				_importadorCargos = New ImportadorCsvBaixaLogicaCargos(sender.Text, Now, Nothing, parametroCsv, empresasAgrupadas, 0, Nothing)
				Dim cargosDeParaGP = cargoDao.ObterTodosCargosCodigoENomeTceSp(empresasAgrupadas, 0, Nothing, 0)
				' The lambdas are not run. They only name the properties that the matcher reads
				' and writes through reflection.
				BuscarCargosFuncoesCompativeisNoGp(_importadorCargos.CargosTCE, cargosDeParaGP, Function(x) x.EmpresaDoCargoInt, Function(x) x.CodigoDoCargoInt, Function(x) x.NomeDoCargo, Function(x) x.EmpresaDoCargoGP, Function(x) x.CodigoDoCargoGP, Function(x) x.NomeDoCargoGP)
				trgCargos.Rows = _importadorCargos.CargosTCE.Count
				trgCargos.Refresh(0)
			ElseIf sender Is suMasknmArquivoFuncoes Then
				InstanciaProgressoCria("Funções", 0, False, "Carregando funções... Aguarde", "", "", "", False)
				_importadorFuncoes = New ImportadorCsvBaixaLogicaFuncoes(sender.Text, Now, Nothing, parametroCsv, empresasAgrupadas, 0, Nothing)
				Dim funcoesDeParaGP = cargoDao.ObterTodasFuncoesCodigoENomeTceSP(empresasAgrupadas, 0, Nothing, 0)
				BuscarCargosFuncoesCompativeisNoGp(_importadorFuncoes.FuncoesTCE, funcoesDeParaGP, Function(x) x.EmpresaDaFuncaoInt, Function(x) x.CodigoDaFuncaoInt, Function(x) x.NomeDaFuncao, Function(x) x.EmpresaDaFuncaoGP, Function(x) x.CodigoDaFuncaoGP, Function(x) x.NomeDaFuncaoGP)
				trgFuncoes.Rows = _importadorFuncoes.FuncoesTCE.Count
				trgFuncoes.Refresh(0)
			ElseIf sender Is suMasknmArquivoAtosNormativos Then
				InstanciaProgressoCria("Atos Normativos", 0, False, "Carregando atos normativos... Aguarde", "", "", "", False)
				' The new importer replaces any acts loaded earlier, including those restored by
				' CarregarAtosNormativos.
				_importadorAtosNormativos = New ImportadorCsvBaixaLogicaAtosNormativos(sender.Text, Now, empresasAgrupadas, Nothing, Nothing)
				Dim documentosLegaisTCEsp = documentoLegalDao.ObterTodosDocumentosLegaisTceSP(empresasAgrupadas, "")
				BuscarDocumentoLegalCompativeisNoGp(documentosLegaisTCEsp)
				trgAtoNormativo.Rows = _importadorAtosNormativos.AtosNormativosTCE.Count
				trgAtoNormativo.Refresh(0)
			End If
		Catch ex As Exception
			InstanciaProgressoDestroi()
			supSMsgBox($"Ocorreu um erro na importação do arquivo, certifique-se que foi selecionado o arquivo correspondente as funções do TCE.{vbCrLf}{vbCrLf}Erro: {ex.Message}", vbOKOnly + vbCritical)
			Return False
		Finally
			InstanciaProgressoDestroi()
		End Try
		Return True
	End Function

	Private Function CarregarParametrosCodigoPorEmpresa() As ImportadorCsvParametrosPorEmpresa
		' When the option is unchecked the separator is 0. Otherwise it is the ItemData of the
		' selected entry.
		Return New ImportadorCsvParametrosPorEmpresa() With {.UtilizaCodigoPorEmpresa = chkUtilizaCodigoPorEmpresa.Checked, .TipoSeparador = CType(If(chkUtilizaCodigoPorEmpresa.Checked, cboTipoSeparador.ItemData(cboTipoSeparador.ListIndex), 0), Enums.TipoSeparadorEmpresaCodigoCsvTce), .QuantidadeCaracteres = Integer.Parse(mskQuantidadeCaracteres.Text), .EmpresaAgrupada = empresaAgrupada}
	End Function

	''' <summary>
	''' For each TCE record, finds GP records with the same code, and also the same company when the
	''' per-company option is on. With exactly one candidate, that candidate is used. With several,
	''' the first whose name equals the cleaned TCE name is used. With none, the record is left
	''' unchanged. In both cases the candidate is skipped if any TCE record already holds that
	''' company and code.
	''' </summary>
	Private Sub BuscarCargosFuncoesCompativeisNoGp(Of Tce As TceCsvBase)(listaTce As List(Of Tce), listaGp As List(Of CargoFuncaoDeParaDTO), empresaTce As System.Linq.Expressions.Expression(Of Func(Of Tce, Object)), codigoTce As System.Linq.Expressions.Expression(Of Func(Of Tce, Object)), nomeTce As System.Linq.Expressions.Expression(Of Func(Of Tce, Object)), empresaGpNoTce As System.Linq.Expressions.Expression(Of Func(Of Tce, Object)), codigoGpNoTce As System.Linq.Expressions.Expression(Of Func(Of Tce, Object)), nomeGpNoTce As System.Linq.Expressions.Expression(Of Func(Of Tce, Object)))
		Dim usaCodigoPorEmpresa = chkUtilizaCodigoPorEmpresa.Checked
		Dim empresaTceProp = GetType(Tce).GetProperty(ObterNomePropriedadeExpressao(empresaTce))
		Dim codigoTceProp = GetType(Tce).GetProperty(ObterNomePropriedadeExpressao(codigoTce))
		Dim nomeTceProp = GetType(Tce).GetProperty(ObterNomePropriedadeExpressao(nomeTce))
		Dim empresaGpNoTceProp = GetType(Tce).GetProperty(ObterNomePropriedadeExpressao(empresaGpNoTce))
		Dim codigoGpNoTceProp = GetType(Tce).GetProperty(ObterNomePropriedadeExpressao(codigoGpNoTce))
		Dim nomeGpNoTceProp = GetType(Tce).GetProperty(ObterNomePropriedadeExpressao(nomeGpNoTce))

		For Each tce In listaTce
			Dim empresa = empresaTceProp.GetValue(tce)
			Dim nome = nomeTceProp.GetValue(tce)
			Dim codigo = codigoTceProp.GetValue(tce)

			' Integer.Parse needs numeric company and code values. Otherwise it raises an
			' exception, which CarregarDadosArquivo reports. For example, without the per-company
			' option, code 10 in companies 1 and 2 gives two candidates and falls to the name
			' comparison.
			Dim buscado = listaGp.Where(Function(cargo) If(usaCodigoPorEmpresa, cargo.cdCargo = Integer.Parse(codigo) AndAlso cargo.cdEmpresa = Integer.Parse(empresa), cargo.cdCargo = Integer.Parse(codigo))).ToList

			' Records are handled in list order, so when two TCE records would match the same GP
			' record, the earlier one gets it and the later one stays unpaired.
			If buscado.Count = 1 AndAlso Not listaTce.Exists(Function(outro) empresaGpNoTceProp.GetValue(outro) = buscado(0).cdEmpresa AndAlso codigoGpNoTceProp.GetValue(outro) = buscado(0).cdCargo) Then
				empresaGpNoTceProp.SetValue(tce, buscado(0).cdEmpresa)
				codigoGpNoTceProp.SetValue(tce, buscado(0).cdCargo)
				nomeGpNoTceProp.SetValue(tce, buscado(0).nmCargo)
			ElseIf buscado.Count > 1 Then
				Dim cargoGP = buscado.Where(Function(cargo) cargo.nmCargo = Limpar_Caracteres(nome, True, True)).FirstOrDefault
				If cargoGP IsNot Nothing AndAlso Not listaTce.Exists(Function(outro) empresaGpNoTceProp.GetValue(outro) = cargoGP.cdEmpresa AndAlso codigoGpNoTceProp.GetValue(outro) = cargoGP.cdCargo) Then
					empresaGpNoTceProp.SetValue(tce, cargoGP.cdEmpresa)
					codigoGpNoTceProp.SetValue(tce, cargoGP.cdCargo)
					nomeGpNoTceProp.SetValue(tce, cargoGP.nmCargo)
				End If
			End If
		Next
	End Sub

	''' <summary>
	''' A GP document is a candidate when its year equals the act year and its number contains the
	''' TCE number. The comparison ignores case, accents and symbols, so "12" matches "Lei 12/A" and
	''' also "112". Ties among several candidates are broken by equal publication and vigência
	''' dates.
	''' </summary>
	Private Sub BuscarDocumentoLegalCompativeisNoGp(documentosLegaisGP As List(Of DocumentoLegalImportacaoCsvBaixaLogicaDTO))
		For Each documentoTce In _importadorAtosNormativos.AtosNormativosTCE
			Dim buscado = documentosLegaisGP.Where(Function(documento) documento.DtAnoDocumentoLegal = documentoTce.AnoDoAto AndAlso CultureInfo.CurrentCulture.CompareInfo.IndexOf(documento.NrDocumentoLegal, documentoTce.NumeroDoAto, CompareOptions.IgnoreCase Or CompareOptions.IgnoreNonSpace Or CompareOptions.IgnoreSymbols) >= 0).ToList

			If buscado.Count = 1 AndAlso Not _importadorAtosNormativos.AtosNormativosTCE.Exists(Function(outro) outro.EmpresaAtoLegalGP = buscado(0).Empresa AndAlso outro.AnoAtoLegalGP = buscado(0).DtAnoDocumentoLegal AndAlso outro.NumeroAtoLegalGP = buscado(0).NrDocumentoLegal) Then
				documentoTce.EmpresaAtoLegalGP = buscado(0).Empresa
				documentoTce.AnoAtoLegalGP = buscado(0).DtAnoDocumentoLegal
				documentoTce.NumeroAtoLegalGP = buscado(0).NrDocumentoLegal
				documentoTce.DescricaoAtoLegalGP = buscado(0).DsDocumentoLegal
				documentoTce.PublicacaoAtoLegalGP = buscado(0).DtPublicacao
				documentoTce.VigenciaAtoLegalGP = buscado(0).DtVigencia
			ElseIf buscado.Count > 1 Then
				Dim documentoGP = buscado.Where(Function(documento) documento.DtPublicacao = documentoTce.DataDePublicacao AndAlso documento.DtVigencia = documentoTce.DataDeVigencia).FirstOrDefault
				If documentoGP IsNot Nothing Then
					documentoTce.EmpresaAtoLegalGP = documentoGP.Empresa
					documentoTce.AnoAtoLegalGP = documentoGP.DtAnoDocumentoLegal
					documentoTce.NumeroAtoLegalGP = documentoGP.NrDocumentoLegal
					documentoTce.DescricaoAtoLegalGP = documentoGP.DsDocumentoLegal
					documentoTce.PublicacaoAtoLegalGP = documentoGP.DtPublicacao
					documentoTce.VigenciaAtoLegalGP = documentoGP.DtVigencia
				End If
			End If
		Next
	End Sub

	''' <summary>
	''' Expects a lambda body that is a conversion node wrapping a property access and returns that
	''' property's name. A body of any other shape makes a cast fail with an exception.
	''' </summary>
	Private Function ObterNomePropriedadeExpressao(Of T)(expressao As System.Linq.Expressions.Expression(Of Func(Of T, Object))) As String
		Return CType(CType(expressao.Body, System.Linq.Expressions.UnaryExpression).Operand, System.Linq.Expressions.MemberExpression).Member.Name
	End Function

	Private Function ObterNomeArquivo(sender As SUControls.SUMask) As String
		Dim nomeArquivo As String = Nothing
		' Compares hash codes to identify which of the six fields is the sender. For any other
		' control the result is Nothing, and the dialog title then shows empty parentheses.
		Select Case sender.GetHashCode
			Case suMasknmArquivoCargos.GetHashCode
				nomeArquivo = "Cargos"
			Case suMasknmArquivoFuncoes.GetHashCode
				nomeArquivo = "Funções"
			Case suMasknmArquivoAgentesPublicos.GetHashCode
				nomeArquivo = "Agentes Públicos"
			Case suMasknmArquivoLotacoes.GetHashCode
				nomeArquivo = "Lotações"
			Case suMasknmArquivoHistoricoLotacoes.GetHashCode
				nomeArquivo = "Histórico de Lotações"
			Case suMasknmArquivoAtosNormativos.GetHashCode
				nomeArquivo = "Atos Normativos"
		End Select

		Return nomeArquivo
	End Function

	''' <summary>
	''' The per-company checks here only move focus back to the missing field and do not stop
	''' execution. ValidarArquivo runs whenever supValidaCampo passes.
	''' </summary>
	Private Sub suMasknmArquivo_Leave(sender As Object, e As EventArgs) Handles suMasknmArquivoCargos.Leave, suMasknmArquivoFuncoes.Leave, suMasknmArquivoAgentesPublicos.Leave, suMasknmArquivoLotacoes.Leave, suMasknmArquivoHistoricoLotacoes.Leave, suMasknmArquivoAtosNormativos.Leave
		If Not supValidaCampo(sender) Then Exit Sub
		If chkUtilizaCodigoPorEmpresa.Checked Then
			If Not supCampoPreenchido(cboTipoSeparador) Then
				supVoltaCampo(cboTipoSeparador)
			Else
				Dim valor = CType(cboTipoSeparador.ItemData(cboTipoSeparador.ListIndex), Enums.TipoSeparadorEmpresaCodigoCsvTce)
				If valor = Enums.TipoSeparadorEmpresaCodigoCsvTce.QuantidadeCaracteresCodigo OrElse valor = Enums.TipoSeparadorEmpresaCodigoCsvTce.TraçoBarra Then
					If Not supCampoPreenchido(mskQuantidadeCaracteres) Then
						supVoltaCampo(mskQuantidadeCaracteres)
					End If
				End If
			End If
		End If

		ValidarArquivo(TryCast(sender, SUControls.SUMask))
	End Sub

#End Region


End Class
