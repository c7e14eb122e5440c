' Builds the record-history screen when it loads. It wires an employee selector to the name,
' registration and contract inputs, then sets up a series of read-only history grids through
' SULibrary.clsGridData wrappers. Form_Load drives the sequence and calls each Inicializa routine
' once, so each glf grid field holds a wrapper bound to its control. Every grid routine follows
' the same order: create the wrapper, attach the control, switch off editing, insertion and
' deletion, declare the columns, then call MontaGrid. Desktop-only layout changes use late-bound
' calls, and the load ends by resetting reference state and enabling the Seleciona button.
Option Strict Off
Option Explicit On

Imports Torravo.GP.LayoutsESocial
Imports VB = Microsoft.VisualBasic
Imports Torravo.GP.GP
Imports SULibrary

Partial Public Class clrHistoricoRegistro
	Inherits SULibrary.SUControlador
	
	
	''' <summary>
	''' Runs once when the form opens. An exception in any step is passed to supTrataErro together
	''' with Err, and the steps after the failing one do not run.
	''' </summary>
	Public Sub Form_Load()
		
		Try
			
			' The selector is created first, so it exists before the Seleciona button is enabled
			' at the end of this method. It ties the name, registration and contract input
			' controls to this form.
			SelecaoFuncionario = New clsSelecionarFuncionario(Me.Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", True)
			' Pairs the key NrFichaRegistro with txtNrFichaRegistro in the selector's
			' InformacoesDoFuncionario list, which adds that control to the set the selector works
			' with.
			SelecaoFuncionario.InformacoesDoFuncionario.Add(New clsInformacaoDoFuncionario("NrFichaRegistro", txtNrFichaRegistro))
			
			' Default properties are applied to the whole form before the grids are sized and
			' configured below, so each per-grid setting that follows is applied after them.
			ajustaPropriedadesPadrao(Me.Form)
			
			' The hourglass cursor covers the grid setup and the organogram lookup. It is set back
			' to the default only after BuscaOrganogramaPrincipal returns.
			VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
			
			' Sizing happens only when supAmbienteDesktop reports a desktop environment. Otherwise
			' the grids keep the size they already have.
			If supAmbienteDesktop() Then
				' CObj turns the control reference into Object. With Option Strict Off, Height is
				' then resolved at run time by late binding against the actual control type. All
				' seven grids get the same height.
				CObj(grdHistoricoBancario).Height = 2670
				CObj(grdHistoricoCargaHoraria).Height = 2670
				CObj(grdHistoricoDependentes).Height = 2670
				CObj(grdEvento).Height = 2670
				CObj(grdHistoricoSindicato).Height = 2670
				CObj(grdHistoricoServicoAnterior).Height = 2670
				CObj(grdIndicadorFuncional).Height = 2670
				
				' All seven grids share one width as well, so every history grid has the same size
				' on desktop.
				CObj(grdHistoricoBancario).Width = 14190
				CObj(grdHistoricoCargaHoraria).Width = 14190
				CObj(grdHistoricoDependentes).Width = 14190
				CObj(grdEvento).Width = 14190
				CObj(grdHistoricoSindicato).Width = 14190
				CObj(grdHistoricoServicoAnterior).Width = 14190
				CObj(grdIndicadorFuncional).Width = 14190
			End If
			
			' Each call replaces the matching glf wrapper field with a new clsGridData and builds
			' its columns. The grid sizes set above are already in place when these calls run.
			InicializaGridHistoricoBancario()
			InicializaGridHistoricoCargaHoraria()
			InicializaGridHistoricoDependentes()
			InicializaGridHistoricoEventos()
			InicializaGridHistoricoSindicatos()
			InicializaGridHistoricoServicosAnteriores()
			InicializaGridHistoricoTempoServico()
			InicializaGridHistoricoIndicadorFuncional()
			
			'Pega o organograma principal
			glbcdOrganogramaPrincipal = BuscaOrganogramaPrincipal()
			
			' Restores the normal cursor after the setup. This line is reached only if nothing
			' earlier in the method raised an exception.
			VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
			
			' Empties glfCdLotacao so the form starts with no lotação code set.
			glfCdLotacao = ""
			
			' The selection's upper date limit and the form's reference date both start from the
			' global glbDtRef, so they agree when the form opens.
			dadosSelecaoFuncionario.dtAte = glbDtRef
			glfDtRef = glbDtRef
			
			' glbCdAtivo starts at zero on every load.
			glbCdAtivo = 0
			
			' Enabling Seleciona last means it becomes usable only after every earlier step in the
			' Try block has finished without an exception.
			sbbButtonBar.Buttons.Item("Seleciona").Enabled = True
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	''' <summary>
	''' Builds the bank-account history grid. It has a date column followed by bank, agency,
	''' account, digit, account type and beneficiary columns, all read-only and left-aligned.
	''' </summary>
	Private Sub InicializaGridHistoricoBancario()
		
		glfGridHistoricoBancario = New SULibrary.clsGridData
		
		' Inside this With block, members that start with a dot refer to the wrapper, while
		' grdHistoricoBancario is the underlying control addressed directly.
		With glfGridHistoricoBancario
			.Grid = grdHistoricoBancario
			
			' The wrapper is made read-only: no deletes, no inserts, no editing, and empty rows
			' are not removed when leaving the grid.
			.PermiteExcluirRegistros = False
			.PermiteInserirRegistros = False
			.ExcluirLinhaVaziaAoSair = False
			.PermiteInserirRegistros = False
			.Editavel = False
			
			' ExitMode and ExtendLastColumn are set through late binding and only on desktop. In
			' this grid the last column is not stretched to fill the width.
			If supAmbienteDesktop() Then
				CObj(grdHistoricoBancario).ExitMode = SUControls.SUGridSelectionExitMode.EndOfRow
				CObj(grdHistoricoBancario).ExtendLastColumn = False
			End If
			
			' Editing is also switched off on the control itself, in addition to the wrapper's
			' Editavel flag set above.
			grdHistoricoBancario.Editable = False
			
			' AdicionaColuna takes the column key, its type and the header text. ColunaPorNome
			' must be given the same key to reach the column just added.
			.AdicionaColuna("dtCompetencia", SULibrary.enuGridColumnType.Data, "Data do Histórico")
			With .ColunaPorNome("dtCompetencia")
				.Editavel = False
				.Obrigatorio = False
				.ExibirBotaoConsulta = False
				' Tamanho and Largura get the same value for every column in this file.
				.Tamanho = 15
				.Largura = 15
				.Visivel = True
				.AlinhamentoConteudo = SUControls.SUGridAlignment.Left
				.AlinhamentoTitulo = SUControls.SUGridAlignment.Left
			End With
			
			.AdicionaColuna("nrBancoCC", SULibrary.enuGridColumnType.doisDigitosNumerico, "Número do Banco")
			With .ColunaPorNome("nrBancoCC")
				.Editavel = False
				.Visivel = True
				.Obrigatorio = False
				.Tamanho = 15
				.Largura = 15
				.AlinhamentoConteudo = SUControls.SUGridAlignment.Left
				.AlinhamentoTitulo = SUControls.SUGridAlignment.Left
			End With
			
			.AdicionaColuna("nrAgenciaCC", SULibrary.enuGridColumnType.doisDigitosNumerico, "Número da Agência")
			With .ColunaPorNome("nrAgenciaCC")
				.Editavel = False
				.Visivel = True
				.Obrigatorio = False
				.Tamanho = 20
				.Largura = 20
				.AlinhamentoConteudo = SUControls.SUGridAlignment.Left
				.AlinhamentoTitulo = SUControls.SUGridAlignment.Left
			End With
			
			.AdicionaColuna("nrContaCC", SULibrary.enuGridColumnType.texto, "Número da Conta")
			With .ColunaPorNome("nrContaCC")
				.Editavel = False
				.Visivel = True
				.Obrigatorio = False
				.Tamanho = 15
				.Largura = 15
				.AlinhamentoConteudo = SUControls.SUGridAlignment.Left
				.AlinhamentoTitulo = SUControls.SUGridAlignment.Left
			End With
			
			.AdicionaColuna("dgContaCC", SULibrary.enuGridColumnType.texto, "Dígito da Conta")
			With .ColunaPorNome("dgContaCC")
				.Editavel = False
				.Visivel = True
				.Obrigatorio = False
				.Tamanho = 15
				.Largura = 15
				.AlinhamentoConteudo = SUControls.SUGridAlignment.Left
				.AlinhamentoTitulo = SUControls.SUGridAlignment.Left
			End With
			
			.AdicionaColuna("tpContaCC", SULibrary.enuGridColumnType.doisDigitosNumerico, "Tipo de Conta")
			With .ColunaPorNome("tpContaCC")
				.Editavel = False
				.Visivel = True
				.Obrigatorio = False
				.Tamanho = 15
				.Largura = 15
				.AlinhamentoConteudo = SUControls.SUGridAlignment.Left
				.AlinhamentoTitulo = SUControls.SUGridAlignment.Left
			End With
			
			.AdicionaColuna("cdBeneficiario", SULibrary.enuGridColumnType.doisDigitosNumerico, "Beneficiário")
			With .ColunaPorNome("cdBeneficiario")
				.Editavel = False
				.Visivel = True
				.Obrigatorio = False
				.Tamanho = 15
				.Largura = 15
				.AlinhamentoConteudo = SUControls.SUGridAlignment.Left
				.AlinhamentoTitulo = SUControls.SUGridAlignment.Left
			End With
			
			' MontaGrid is called only after all seven columns are declared, so the grid is built
			' with each of them.
			.MontaGrid()
			
		End With
		
	End Sub
	
	''' <summary>
	''' Builds the working-hours history grid with three text columns: competence period, monthly
	''' hours and full-time hours.
	''' </summary>
	Private Sub InicializaGridHistoricoCargaHoraria()
		
		' Each time this routine runs, a new wrapper replaces whatever
		' glfGridHistoricoCargaHoraria held before.
		glfGridHistoricoCargaHoraria = New SULibrary.clsGridData
		
		With glfGridHistoricoCargaHoraria
			.Grid = grdHistoricoCargaHoraria
			
			.PermiteExcluirRegistros = False
			.PermiteInserirRegistros = False
			.ExcluirLinhaVaziaAoSair = False
			.PermiteInserirRegistros = False
			.Editavel = False
			
			If supAmbienteDesktop() Then
				CObj(grdHistoricoCargaHoraria).ExitMode = SUControls.SUGridSelectionExitMode.EndOfRow
				CObj(grdHistoricoCargaHoraria).ExtendLastColumn = False
			End If
			
			grdHistoricoCargaHoraria.Editable = False
			
			' The competence column uses a Str-suffixed key and the texto type, so it is shown as
			' text and centered rather than typed as a date.
			.AdicionaColuna("dtCompetenciaStr", SULibrary.enuGridColumnType.texto, "Competência")
			With .ColunaPorNome("dtCompetenciaStr")
				.Editavel = False
				.Obrigatorio = False
				.ExibirBotaoConsulta = False
				.Tamanho = 15
				.Largura = 15
				.Visivel = True
				.AlinhamentoConteudo = SUControls.SUGridAlignment.Center
				.AlinhamentoTitulo = SUControls.SUGridAlignment.Center
			End With
			
			.AdicionaColuna("qtHorasMensalStr", SULibrary.enuGridColumnType.texto, "Jornada Mensal")
			With .ColunaPorNome("qtHorasMensalStr")
				.Editavel = False
				.Obrigatorio = False
				.ExibirBotaoConsulta = False
				.Tamanho = 15
				.Largura = 15
				.Visivel = True
				' Rigth is the enum member's own spelling. Content is right-aligned while the
				' header stays centered, and because the column is text, alignment is set here
				' rather than coming from a numeric type.
				.AlinhamentoConteudo = SUControls.SUGridAlignment.Rigth
				.AlinhamentoTitulo = SUControls.SUGridAlignment.Center
			End With
			
			.AdicionaColuna("qtHorasIntegralStr", SULibrary.enuGridColumnType.texto, "Jornada Integral")
			With .ColunaPorNome("qtHorasIntegralStr")
				.Editavel = False
				.Obrigatorio = False
				.ExibirBotaoConsulta = False
				.Tamanho = 15
				.Largura = 15
				.Visivel = True
				.AlinhamentoConteudo = SUControls.SUGridAlignment.Rigth
				.AlinhamentoTitulo = SUControls.SUGridAlignment.Center
			End With
			
			.MontaGrid()
			
		End With
		
	End Sub
	
	''' <summary>
	''' Builds the dependents history grid. Its columns are name, birth date, dependency relation,
	''' sex, and two indicators for IR and Salário Família; all are text except the birth date.
	''' </summary>
	Private Sub InicializaGridHistoricoDependentes()
		
		glfGridHistoricoDependentes = New SULibrary.clsGridData
		
		With glfGridHistoricoDependentes
			.Grid = grdHistoricoDependentes
			
			.PermiteExcluirRegistros = False
			.PermiteInserirRegistros = False
			.ExcluirLinhaVaziaAoSair = False
			.PermiteInserirRegistros = False
			.Editavel = False
			
			If supAmbienteDesktop() Then
				CObj(grdHistoricoDependentes).ExitMode = SUControls.SUGridSelectionExitMode.EndOfRow
				CObj(grdHistoricoDependentes).ExtendLastColumn = False
			End If
			
			grdHistoricoDependentes.Editable = False
			
			.AdicionaColuna("NmPessoa", SULibrary.enuGridColumnType.texto, "Nome")
			With .ColunaPorNome("NmPessoa")
				.Editavel = False
				.Obrigatorio = False
				.ExibirBotaoConsulta = False
				' At 50, the name column is the widest in this grid; the sex column, at 5, is the
				' narrowest.
				.Tamanho = 50
				.Largura = 50
				.Visivel = True
				.AlinhamentoConteudo = SUControls.SUGridAlignment.Left
				.AlinhamentoTitulo = SUControls.SUGridAlignment.Left
			End With
			
			.AdicionaColuna("DtNascimento", SULibrary.enuGridColumnType.Data, "Data de Nascimento")
			With .ColunaPorNome("DtNascimento")
				.Editavel = False
				.Obrigatorio = False
				.ExibirBotaoConsulta = False
				.Tamanho = 20
				.Largura = 20
				.Visivel = True
				.AlinhamentoConteudo = SUControls.SUGridAlignment.Center
				.AlinhamentoTitulo = SUControls.SUGridAlignment.Left
			End With
			
			.AdicionaColuna("nmGrauDependencia", SULibrary.enuGridColumnType.texto, "Relação de Dependência")
			With .ColunaPorNome("nmGrauDependencia")
				.Editavel = False
				.Obrigatorio = False
				.ExibirBotaoConsulta = False
				.Tamanho = 35
				.Largura = 35
				.Visivel = True
				.AlinhamentoConteudo = SUControls.SUGridAlignment.Left
				.AlinhamentoTitulo = SUControls.SUGridAlignment.Left
			End With
			
			.AdicionaColuna("tpSexo", SULibrary.enuGridColumnType.texto, "Sexo")
			With .ColunaPorNome("tpSexo")
				.Editavel = False
				.Obrigatorio = False
				.ExibirBotaoConsulta = False
				.Tamanho = 5
				.Largura = 5
				.Visivel = True
				.AlinhamentoConteudo = SUControls.SUGridAlignment.Left
				.AlinhamentoTitulo = SUControls.SUGridAlignment.Left
			End With
			
			.AdicionaColuna("inIR", SULibrary.enuGridColumnType.texto, "IR")
			With .ColunaPorNome("inIR")
				.Editavel = False
				.Obrigatorio = False
				.ExibirBotaoConsulta = False
				.Tamanho = 10
				.Largura = 10
				.Visivel = True
				.AlinhamentoConteudo = SUControls.SUGridAlignment.Left
				.AlinhamentoTitulo = SUControls.SUGridAlignment.Center
			End With
			
			.AdicionaColuna("inSalarioFamilia", SULibrary.enuGridColumnType.texto, "Salário Família")
			With .ColunaPorNome("inSalarioFamilia")
				.Editavel = False
				.Obrigatorio = False
				.ExibirBotaoConsulta = False
				.Tamanho = 15
				.Largura = 15
				.Visivel = True
				.AlinhamentoConteudo = SUControls.SUGridAlignment.Left
				.AlinhamentoTitulo = SUControls.SUGridAlignment.Center
			End With
			
			.MontaGrid()
			
		End With
		
	End Sub
	
	''' <summary>
	''' Builds the event history grid bound to grdEvento, with event, occurrence, date, level and
	''' description columns.
	''' </summary>
	Private Sub InicializaGridHistoricoEventos()
		
		glfGridHistoricoEventos = New SULibrary.clsGridData
		
		With glfGridHistoricoEventos
			.Grid = grdEvento
			
			.PermiteExcluirRegistros = False
			.PermiteInserirRegistros = False
			.ExcluirLinhaVaziaAoSair = False
			.PermiteInserirRegistros = False
			.Editavel = False
			
			If supAmbienteDesktop() Then
				CObj(grdEvento).ExitMode = SUControls.SUGridSelectionExitMode.EndOfRow
				' Unlike the bank, hours and dependents grids, this one stretches its last column,
				' the 50-wide description, to fill the remaining width on desktop.
				CObj(grdEvento).ExtendLastColumn = True
			End If
			
			grdEvento.Editable = False
			
			.AdicionaColuna("dsEvento", SULibrary.enuGridColumnType.texto, "Evento")
			With .ColunaPorNome("dsEvento")
				.Editavel = False
				.Obrigatorio = False
				.ExibirBotaoConsulta = False
				.Tamanho = 25
				.Largura = 25
				.Visivel = True
				.AlinhamentoConteudo = SUControls.SUGridAlignment.Left
				.AlinhamentoTitulo = SUControls.SUGridAlignment.Left
			End With
			
			.AdicionaColuna("dsOcorrencia", SULibrary.enuGridColumnType.texto, "Ocorrência")
			With .ColunaPorNome("dsOcorrencia")
				.Editavel = False
				.Obrigatorio = False
				.ExibirBotaoConsulta = False
				.Tamanho = 25
				.Largura = 25
				.Visivel = True
				.AlinhamentoConteudo = SUControls.SUGridAlignment.Left
				.AlinhamentoTitulo = SUControls.SUGridAlignment.Left
			End With
			
			.AdicionaColuna("dtEventoOcorrencia", SULibrary.enuGridColumnType.Data, "Data")
			With .ColunaPorNome("dtEventoOcorrencia")
				.Editavel = False
				.Obrigatorio = False
				.ExibirBotaoConsulta = False
				.Tamanho = 15
				.Largura = 15
				.Visivel = True
				.AlinhamentoConteudo = SUControls.SUGridAlignment.Center
				.AlinhamentoTitulo = SUControls.SUGridAlignment.Center
			End With
			
			.AdicionaColuna("nmEventoNivel", SULibrary.enuGridColumnType.texto, "Nível")
			With .ColunaPorNome("nmEventoNivel")
				.Editavel = False
				.Obrigatorio = False
				.ExibirBotaoConsulta = False
				.Tamanho = 25
				.Largura = 25
				.Visivel = True
				.AlinhamentoConteudo = SUControls.SUGridAlignment.Left
				.AlinhamentoTitulo = SUControls.SUGridAlignment.Left
			End With
			
			.AdicionaColuna("DsObservacao", SULibrary.enuGridColumnType.texto, "Descrição")
			With .ColunaPorNome("DsObservacao")
				.Editavel = False
				.Obrigatorio = False
				.ExibirBotaoConsulta = False
				.Tamanho = 50
				.Largura = 50
				.Visivel = True
				.AlinhamentoConteudo = SUControls.SUGridAlignment.Left
				.AlinhamentoTitulo = SUControls.SUGridAlignment.Left
			End With
			
			.MontaGrid()
			
		End With
		
	End Sub
	
	''' <summary>
	''' Builds the union history grid: a month/year column held as text, a currency value, and the
	''' union name.
	''' </summary>
	Private Sub InicializaGridHistoricoSindicatos()
		
		glfGridHistoricoSindicatos = New SULibrary.clsGridData
		
		With glfGridHistoricoSindicatos
			.Grid = grdHistoricoSindicato
			
			.PermiteExcluirRegistros = False
			.PermiteInserirRegistros = False
			.ExcluirLinhaVaziaAoSair = False
			.PermiteInserirRegistros = False
			.Editavel = False
			
			If supAmbienteDesktop() Then
				CObj(grdHistoricoSindicato).ExitMode = SUControls.SUGridSelectionExitMode.EndOfRow
				CObj(grdHistoricoSindicato).ExtendLastColumn = True
			End If
			
			grdHistoricoSindicato.Editable = False
			
			' dtEntrada is declared as texto rather than Data, so the grid applies no date type to
			' this month/year column.
			.AdicionaColuna("dtEntrada", SULibrary.enuGridColumnType.texto, "Mês/Ano")
			With .ColunaPorNome("dtEntrada")
				.Editavel = False
				.Obrigatorio = False
				.ExibirBotaoConsulta = False
				.Tamanho = 10
				.Largura = 10
				.Visivel = True
				.AlinhamentoConteudo = SUControls.SUGridAlignment.Center
				.AlinhamentoTitulo = SUControls.SUGridAlignment.Left
			End With
			
			' Valor uses the moeda column type with right-aligned content. It is the only currency
			' column declared in this file.
			.AdicionaColuna("Valor", SULibrary.enuGridColumnType.moeda, "Valor")
			With .ColunaPorNome("Valor")
				.Editavel = False
				.Obrigatorio = False
				.ExibirBotaoConsulta = False
				.Tamanho = 15
				.Largura = 15
				.Visivel = True
				.AlinhamentoConteudo = SUControls.SUGridAlignment.Rigth
				.AlinhamentoTitulo = SUControls.SUGridAlignment.Left
			End With
			
			.AdicionaColuna("nmSindicato", SULibrary.enuGridColumnType.texto, "Sindicato")
			With .ColunaPorNome("nmSindicato")
				.Editavel = False
				.Obrigatorio = False
				.ExibirBotaoConsulta = False
				.Tamanho = 50
				.Largura = 50
				.Visivel = True
				.AlinhamentoConteudo = SUControls.SUGridAlignment.Left
				.AlinhamentoTitulo = SUControls.SUGridAlignment.Left
			End With
			
			.MontaGrid()
			
		End With
		
	End Sub
	
	''' <summary>
	''' Builds the previous-service history grid. Its read-only columns are from and to dates,
	''' registration, contract, and the employment-bond code and description.
	''' </summary>
	Private Sub InicializaGridHistoricoServicosAnteriores()
		
		glfGridHistoricoServicosAnteriores = New SULibrary.clsGridData
		
		With glfGridHistoricoServicosAnteriores
			.Grid = grdHistoricoServicoAnterior
			
			.PermiteExcluirRegistros = False
			.PermiteInserirRegistros = False
			.ExcluirLinhaVaziaAoSair = False
			.PermiteInserirRegistros = False
			.Editavel = False
			
			If supAmbienteDesktop() Then
				CObj(grdHistoricoServicoAnterior).ExitMode = SUControls.SUGridSelectionExitMode.EndOfRow
				CObj(grdHistoricoServicoAnterior).ExtendLastColumn = True
			End If
			
			grdHistoricoServicoAnterior.Editable = False
			
			' dtDe and dtAte use the Data type with centered content, unlike the union grid's
			' text-typed month column.
			.AdicionaColuna("dtDe", SULibrary.enuGridColumnType.Data, "De")
			With .ColunaPorNome("dtDe")
				.Editavel = False
				.Obrigatorio = False
				.ExibirBotaoConsulta = False
				.Tamanho = 15
				.Largura = 15
				.Visivel = True
				.AlinhamentoConteudo = SUControls.SUGridAlignment.Center
				.AlinhamentoTitulo = SUControls.SUGridAlignment.Left
			End With
			
			.AdicionaColuna("dtAte", SULibrary.enuGridColumnType.Data, "Até")
			With .ColunaPorNome("dtAte")
				.Editavel = False
				.Obrigatorio = False
				.ExibirBotaoConsulta = False
				.Tamanho = 15
				.Largura = 15
				.Visivel = True
				.AlinhamentoConteudo = SUControls.SUGridAlignment.Center
				.AlinhamentoTitulo = SUControls.SUGridAlignment.Left
			End With
			
			' The registration and contract numbers use the doisDigitosNumerico type with left
			' alignment, like the bank codes in the bank grid.
			.AdicionaColuna("cdMatricula", SULibrary.enuGridColumnType.doisDigitosNumerico, "Matrícula")
			With .ColunaPorNome("cdMatricula")
				.Editavel = False
				.Obrigatorio = False
				.ExibirBotaoConsulta = False
				.Tamanho = 15
				.Largura = 15
				.Visivel = True
				.AlinhamentoConteudo = SUControls.SUGridAlignment.Left
				.AlinhamentoTitulo = SUControls.SUGridAlignment.Left
			End With
			
			.AdicionaColuna("sqContrato", SULibrary.enuGridColumnType.doisDigitosNumerico, "Contrato")
			With .ColunaPorNome("sqContrato")
				.Editavel = False
				.Obrigatorio = False
				.ExibirBotaoConsulta = False
				.Tamanho = 15
				.Largura = 15
				.Visivel = True
				.AlinhamentoConteudo = SUControls.SUGridAlignment.Left
				.AlinhamentoTitulo = SUControls.SUGridAlignment.Left
			End With
			
			.AdicionaColuna("cdVinculoEmpregaticio", SULibrary.enuGridColumnType.doisDigitosNumerico, "Vínculo")
			With .ColunaPorNome("cdVinculoEmpregaticio")
				.Editavel = False
				.Obrigatorio = False
				.ExibirBotaoConsulta = False
				.Tamanho = 15
				.Largura = 15
				.Visivel = True
				.AlinhamentoConteudo = SUControls.SUGridAlignment.Left
				.AlinhamentoTitulo = SUControls.SUGridAlignment.Left
			End With
			
			.AdicionaColuna("nmVinculoEmpregaticio", SULibrary.enuGridColumnType.doisDigitosNumerico, "Descrição")
			With .ColunaPorNome("nmVinculoEmpregaticio")
				.Editavel = False
				.Obrigatorio = False
				.ExibirBotaoConsulta = False
				.Tamanho = 50
				.Largura = 50
				.Visivel = True
				.AlinhamentoConteudo = SUControls.SUGridAlignment.Left
				.AlinhamentoTitulo = SUControls.SUGridAlignment.Left
			End With
			
			' The grid is built once all six columns are defined, following the same order as the
			' other grid routines in this file.
			.MontaGrid()
			
		End With
		
	End Sub
	
End Class
