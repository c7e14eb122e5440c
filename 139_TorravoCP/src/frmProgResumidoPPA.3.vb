' Builds the spreadsheet version of a summary report of government program action goals, either
' for a PPA version (empty glbIdModulo) or for an LDO reference year ("PLLDO"). Header and footer
' text is read from the PPA, LDO and PPAVersao tables and packed into the tagged layout string
' locParametro, which opens the sheet through the report and XLS helpers. Columns are then sized,
' active filters listed, and the open snpRelatorio walked row by row to print grouped code lines,
' group totals and values. The shared row counter glfLinhaXLS and the glfTotal fields are reset
' here, and the sheet closes only after totals are printed.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SULibrary
Imports PL.Aplicacao
Imports PL.Dominio
Partial Public Class frmProgResumidoPPA
    Inherits SUControls.SUForm
	
	''' <summary>
	''' Runs the whole report in one pass. snpRelatorio is read but not opened here, so it must
	''' already hold the report rows when this is called, with rows of the same group next to each
	''' other, since grouping is found by comparing each row with the one before.
	''' </summary>
	Private Sub subImprimePPA()
		
		' Reused: it first holds the PPA row for the title line, then the matching PPAVersao row
		' for the legal-basis text.
		Dim snpVersao As DAORecordset
		' Holds the PPAVersao row for the LDO year; it is opened and closed only in the LDO branch
		' from 2010 on.
		Dim snpLDO As DAORecordset
		
		Dim locStatus As String
		Dim locCabecEsquerdo As String
		Dim locCabecCentral As String
		Dim locCabecDireito As String
		Dim locRodapeEsquerdo As String
		Dim locRodapeCentral As String
		Dim locRodapeDireito As String
		Dim locDescCampoCodigo As String
		Dim locDescCampoDescricao As String
		
		' 11 is the VB6 hourglass pointer; it is set back to 0 only after the sheet is delivered.
		VisualBasic6_Support.Screen6.MousePointer = 11
		
		'-------------------------------------------------------------------------------------------------
		'Realiza checkagem para identificar se deve imprimir o LDO
		'-------------------------------------------------------------------------------------------------
		locCheckouImprimeLDO = False
		' LDO year columns are printed only in the LDO module and only when chkImprimeLDO is
		' ticked; every other case leaves the flag False.
		If glbIdModulo = "PLLDO" Then
			If chkImprimeLDO.Value = System.Windows.Forms.CheckState.Checked Then
				locCheckouImprimeLDO = True
			Else
				locCheckouImprimeLDO = False
			End If
		Else
			locCheckouImprimeLDO = False
		End If
		'-------------------------------------------------------------------------------------------------
		'Defina colunas a serem impressas
		'
		'1 - Inicio = ProgramaDescricao //Fim = ProgramaDescricao
		'2 - Inicio = lngColunaInicial   //Fim = lngColunaInicial
		'3-lngColunaInicialDescricao - Inicio = AcaoDescricao      //  Fim = AcaoDescricao
		'4-lngColunaInicialDescricao - Inicio = AcaoQtdDescricao   //  Fim = AcaoQtdDescricao
		'5-lngColunaInicialDescricao - Inicio = AcaoUnidadeMedidaDescricao //Fim = AcaoUnidadeMedidaDescricao
		'6-lngColunaInicialDescricao - Inicio = ValorPPA  //Fim = ValorAno
		
		'-------------------------------------------------------------------------------------------------
		'
		'Obtém o Fundamento Legal do PPA da Unidade Gestora
		'
		locStatus = ""
		
		'Inicializa a linha que está sendo impresa
		glfLinhaXLS = 1
		
		Dim locArrayLarguraTotal(0) As Integer
		Dim locValorArrayLarguraTotal(0) As Decimal
		
		'Define o Parâmetro de formatação para impressão
		locParametro = "<ME:01,00><MD:01,00><MS:02,70><MI:01,00><CS:00,30><CI:00,00><ORIENT:2><logo>" & "<REPETE:" & If(objFiltro.CamposUtilizadosNoFiltro.Count = 0, "01:02", VB6Methods.Format6(objFiltro.CamposUtilizadosNoFiltro.Count + 3, "00", 0, 0) & ":" & VB6Methods.Format6(objFiltro.CamposUtilizadosNoFiltro.Count + 4, "00", 0, 0)) & ">"
		
		'Monta o Cabeçalho
		locCabecEsquerdo = " " & vbCr & " "
		' REPETE, set just above, names the two rows right after the filter block. That block has
		' one title row, one heading row and one row per filter, so 3 filters give 06:07 and no
		' filters give 01:02. Each header piece ends with vbCr and a space so that lines added
		' below stack under it.
		locCabecCentral = Trim(glbGenericas.NomeCliente) & "-" & modConstantesGerais.glbUFPrefeitura & vbCr & " "
		locCabecDireito = " " & vbCr & " "
		
		' Picks the version source: an empty glbIdModulo reads the PPA by the key in
		' ocxcdChavePrimaria, while "PLLDO" reads the LDO row for the reference year and
		' glfVersaoLDO. A failed open jumps to SaidaTrataErro and nothing is printed.
		If glbIdModulo = "" Then
			
			'-------------------------------------------------------------------------------------------------
			'Monta a string com os dados da versão
			'-------------------------------------------------------------------------------------------------
			If Not supCreateRecordset("Select cdChavePrimaria, Left(dsPPA,150) as dsPPA, dtInicioPPA, dtFinalPPA" & " FROM PPA WHERE cdChavePrimaria = " & Val(ocxcdChavePrimaria.Text) & " order by dsPPA", 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, snpVersao) Then GoTo SaidaTrataErro
			
			locCabecEsquerdo = locCabecEsquerdo & " " & vbCr & " "
			' The label depends on the PPA start year: 2010 or later prints "-Alteração Legal: ",
			' earlier years print "-Versão ", each followed by glfVersaoPPA.
			locCabecCentral = locCabecCentral & "PPA-" & snpVersao("dtInicioPPA").Value & "/" & snpVersao("dtFinalPPA").Value & If(snpVersao("dtInicioPPA").Value > 2009, "-Alteração Legal: ", "-Versão ") & glfVersaoPPA & vbCr & " "
			locCabecDireito = locCabecDireito & " " & vbCr & " "
			
		ElseIf glbIdModulo = "PLLDO" Then
			
			'-------------------------------------------------------------------------------------------------
			'Monta a string com os dados da versão
			'-------------------------------------------------------------------------------------------------
			
			If Not supCreateRecordset("SELECT * FROM LDO" & " WHERE dtAnoReferencia = " & Val(mskDtReferencia.Text) & " AND nrVersao = " & glfVersaoLDO, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, snpVersao) Then GoTo SaidaTrataErro
			
			locCabecEsquerdo = locCabecEsquerdo & " " & vbCr & " "
			' Same choice for the LDO, keyed on the year typed in mskDtReferencia. For example,
			' 2012 gives "LDO-2012-Alteração Legal " followed by the version number.
			locCabecCentral = locCabecCentral & "LDO-" & Val(mskDtReferencia.Text) & If(Val(mskDtReferencia.Text) > 2009, "-Alteração Legal ", "-Versão ") & CDbl(Val(glfVersaoLDO)) & vbCr & " "
			locCabecDireito = locCabecDireito & " " & vbCr & " "
			
		End If
		
		locCabecEsquerdo = locCabecEsquerdo & " " & vbCr & " "
		locCabecCentral = locCabecCentral & "Metas das Ações Prog. Gov." & vbCr & " "
		locCabecDireito = locCabecDireito & " " & vbCr & " "
		
		'-------------------------------------------------------------------------------------------------
		'Monta parte do relatorio - Consideração de dados
		'-------------------------------------------------------------------------------------------------
		
		If optConsiderarDados(0).Value = True Then
			' The footer states whether sent or approved data are shown, from the first two
			' optConsiderarDados options; with neither selected the central footer stays empty.
			locRodapeEsquerdo = locRodapeEsquerdo & " "
			locRodapeCentral = locRodapeCentral & "Dados Enviados ao Legislativo" & vbCr & " "
			locRodapeDireito = locRodapeDireito & " " & vbCr & " "
		ElseIf optConsiderarDados(1).Value = True Then 
			locRodapeEsquerdo = locRodapeEsquerdo & " "
			locRodapeCentral = locRodapeCentral & "Dados Aprovados pelo Legislativo" & vbCr & " "
			locRodapeDireito = locRodapeDireito & " " & vbCr & " "
		End If
		
		' Blank line separating the title from the legal-basis text added next.
		locCabecCentral = locCabecCentral & vbCr & " "
		
		'store o status, buscando de acordo com a data de referencia
		'--- 2 - Pegar dados "Fundamento legal" da lei/decreto do ppa
		If glbIdModulo = "" Then
			' The nested iif turns IdFundamentoLegal 1 to 11 into a type name inside the query and
			' returns it as Tipo, so no lookup call is needed in the PPA branch.
			If Not supCreateRecordset("SELECT V.idFundamentoLegal, V.nrFundamentoLegal," & "iif(IdFundamentoLegal = 1, 'Decreto', " & "iif(IdFundamentoLegal = 2, 'Portaria', " & "iif(IdFundamentoLegal = 3, 'Resolução', " & "iif(IdFundamentoLegal = 4, 'Edital', " & "iif(IdFundamentoLegal = 5, 'Lei', " & "iif(IdFundamentoLegal = 6, 'Convênio', " & "iif(IdFundamentoLegal = 7, 'Medida Provisória', " & "iif(IdFundamentoLegal = 8, 'Contrato', " & "iif(IdFundamentoLegal = 9, 'Ato do Gestor', " & "iif(IdFundamentoLegal = 10, 'Outros', " & "iif(IdFundamentoLegal = 11, 'Projeto de Lei' ))))))))))) " & " AS Tipo " & " FROM PPAVersao V " & " Where V.cdChavePrimaria = " & Val(ocxcdChavePrimaria.Text) & " And V.nrVersao = " & CStr(glfVersaoPPA), 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, snpVersao) Then GoTo SaidaTrataErro
			
			' With no version row the header reads "Em Elaboração". With one, the legal basis is
			' shown only when the first plan year is 2010 or later and the status text from
			' funBuscaStatusPPA is exactly "PPA Aprovado".
			If Not snpVersao.EOF Then
				'------------carrega status
				locStatus = modFuncoes.funBuscaStatusPPA(Val(ocxcdChavePrimaria.Text), CInt(glfVersaoPPA))
				If glfdtAno1 >= 2010 Then
					If locStatus = "PPA Aprovado" Then 
						locCabecCentral = locCabecCentral & "Fundamento Legal: " & snpVersao("nrFundamentoLegal").Value
						locCabecCentral = locCabecCentral & " - " & snpVersao("Tipo").Value
					Else
						locCabecCentral = locCabecCentral & " "
					End If
				End If
			Else
				locCabecCentral = locCabecCentral & " - Em Elaboração"
			End If
			
		ElseIf glbIdModulo = "PLLDO" Then
			
			' For the LDO, the legal basis and status are printed only when glfDtInicio is 2010 or
			' later.
			If glfDtInicio >= 2010 Then
				glbSQL = "SELECT dtalteracao, NRFUNDAMENTOLEGAL, NRFUNDAMENTOLEGALLDO, IDFUNDAMENTOLEGAL, idFundamentoLegalleippa," & "idFundamentoLegalleildo , idFundamentoLegalLDO ," & "idStatusPPA, NRFUNDAMENTOLEGALLEIPPA, NRFUNDAMENTOLEGALLEILDO"
				glbSQL = glbSQL & " FROM PPAVERSAO"
				glbSQL = glbSQL & " WHERE dtAnoReferencia = " & Val(mskDtReferencia.Text)
				glbSQL = glbSQL & " AND NRVERSAO = " & CStr(glfVersaoLDO)
				If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, 2, glbPlataforma, snpLDO) Then GoTo SaidaTrataErro
				
				If Not snpLDO.EOF Then 
					' The change date goes into the left header, but the left header is later
					' replaced as a whole by the management-unit text, as is everything added to
					' it above.
					locCabecEsquerdo = locCabecEsquerdo & " Data: " & VB6Methods.Format6(snpLDO("dtAlteracao").Value, "dd/mm/yyyy", 0, 0) & vbCr
					
					' Status ids 1, 3 and 1300 take the number and type from the LeiLDO columns;
					' any other status takes them from the LDO columns. The status text is
					' appended after either one.
					If snpLDO("idStatusPPA").Value = 1 OrElse snpLDO("idStatusPPA").Value = 3 OrElse snpLDO("idStatusPPA").Value = 1300 Then
						locCabecCentral = locCabecCentral & "Fundamento Legal: " & snpLDO("nrFundamentoLegalLeiLDO").Value
						locCabecCentral = locCabecCentral & " - " & modFuncoes.funRetornaTipoFundamentoLegal(snpLDO("idFundamentoLegalLeiLDO").Value)
					Else
						locCabecCentral = locCabecCentral & "Fundamento Legal: " & snpLDO("nrFundamentoLegalLDO").Value
						locCabecCentral = locCabecCentral & " - " & modFuncoes.funRetornaTipoFundamentoLegal(snpLDO("idFundamentoLegalLDO").Value)
					End If
					locCabecCentral = locCabecCentral & " - " & modFuncoes.funBuscaStatusPPA(CInt(mskDtReferencia.Text), CInt(glfVersaoLDO))
				End If
				' Closed here because this recordset serves only these header lines.
				snpLDO.Close()
			End If
		End If

		'store o cabecalho do lado esquerdo
		locCabecEsquerdo = "Unidade Gestora: " & mskcdGrupoUG.Description
		
		
		'Formata Coluna Esquerda
		locParametro = locParametro & "<CABECALHOESQUERDO=" & locCabecEsquerdo & ">>"
		
		'Formata Coluna Central
		locParametro = locParametro & "<CABECALHOCENTRAL=" & locCabecCentral & ">>"
		
		'Formata Coluna Direita
		locParametro = locParametro & "<CABECALHODIREITO= Página: <@PaginaAtual@> de <@PaginaFinal@>" & locCabecDireito & ">>"
		
		'Formata Rodape
		'Formata Rodape Esquerdo
		locParametro = locParametro & "<RODAPEESQUERDO=" & ObterInformacoesRodape() & ">>"
		
		' The central and right footers carry the data-origin text built above, while the left
		' footer is filled just before by ObterInformacoesRodape.
		locParametro = locParametro & "<RODAPECENTRAL=" & locRodapeCentral & ">>"
		
		'Formata Rodape Direito
		locParametro = locParametro & "<RODAPEDIREITO=" & locRodapeDireito & ">>"
		
		
		' Exercise-year bounds written day-first: glbExercicio 2015 gives 01/01/2015 and
		' 31/12/2015. fugPublicaTB returns the layout string with its publication data added.
		Dim locDtTextoInicio, locDtTextoFim As Date
		locDtTextoInicio = VB6Methods.CDate6("01/01/" & glbExercicio)
		locDtTextoFim = VB6Methods.CDate6("31/12/" & glbExercicio)
		
		'-------------------------------------------------------------------------------------------------
		'Imprime dados de rodape "Publicação"
		'-------------------------------------------------------------------------------------------------
		locParametro = fugPublicaTB(locParametro, CShort(glbExercicio), 4, 1, 2, locDtTextoInicio, locDtTextoFim, CShort(mskcdGrupoUG.Text))
		
		'-------------------------------------------------------------------------------------------------'
		
		
		'Abre o arquivo XLS
		If FugPublicarAssinantesRelatorio(722, CShort(Val(mskcdGrupoUG.Text)), enuTipoSaidaRelatorio.sstPlanilha, locParametro) Then
			' The signatory step and the XLS start both use report id 722 and the finished
			' locParametro. Nothing is written to the sheet unless both checks pass.
			If (Not supXLSInicializaRelatorio(722, locParametro, True)) = 0 Then
				
				'------------------------------------------------------------------------------------------------------------
				'Ajusta Layout do XLS
				'------------------------------------------------------------------------------------------------------------
				
				'---------------------------------
				supXLSAjustaColuna(1, 25)
				' Columns 1 to 3 are always 25 wide. Columns 4 to 7 depend on the module, the LDO
				' flag and the resource-origin option, and columns 8 and 9 are fixed below.
				supXLSAjustaColuna(2, 25)
				supXLSAjustaColuna(3, 25)
				
				If locCheckouImprimeLDO OrElse glbIdModulo = "" Then
					If chkImprimirOrigemRecursos.Value = System.Windows.Forms.CheckState.Unchecked Then
						' In the ticked LDO view without resource origin, only the columns from
						' the reference year on are set to 13. The first plan year sets 5 to 7,
						' the second 6 and 7, the third only 7, and the fourth none; column 4 is
						' not set on this path.
						If glbModuloLDO AndAlso locCheckouImprimeLDO Then
							Select Case mskDtReferencia.Text
								Case CStr(glfdtAno1)
									supXLSAjustaColuna(5, 13)
									supXLSAjustaColuna(6, 13)
									supXLSAjustaColuna(7, 13)
								Case CStr(glfdtAno2)
									supXLSAjustaColuna(6, 13)
									supXLSAjustaColuna(7, 13)
								Case CStr(glfdtAno3)
									supXLSAjustaColuna(7, 13)
								Case CStr(glfdtAno4)
							End Select
						Else
							supXLSAjustaColuna(4, 25)
							supXLSAjustaColuna(5, 13)
							supXLSAjustaColuna(6, 13)
							supXLSAjustaColuna(7, 13)
						End If
					Else
						' Both arms set the same widths.
						If locCheckouImprimeLDO AndAlso glbIdModulo = "PLLDO" Then
							supXLSAjustaColuna(4, 25)
							supXLSAjustaColuna(5, 13)
							supXLSAjustaColuna(6, 13)
							supXLSAjustaColuna(7, 13)
						Else
							supXLSAjustaColuna(4, 25)
							supXLSAjustaColuna(5, 13)
							supXLSAjustaColuna(6, 13)
							supXLSAjustaColuna(7, 13)
						End If
					End If
				Else
					' Outside the PPA view and the ticked LDO view, turning on resource origin
					' moves the wide column from 4 to 7.
					If chkImprimirOrigemRecursos.Value = System.Windows.Forms.CheckState.Unchecked Then
						supXLSAjustaColuna(4, 25)
						supXLSAjustaColuna(5, 13)
						supXLSAjustaColuna(6, 13)
						supXLSAjustaColuna(7, 13)
					Else
						supXLSAjustaColuna(4, 13)
						supXLSAjustaColuna(5, 13)
						supXLSAjustaColuna(6, 13)
						supXLSAjustaColuna(7, 25)
					End If
				End If
				
				' Column 9 is the last column, and locColunaFinal mirrors it for every merge and
				' border below.
				supXLSAjustaColuna(8, 13)
				supXLSAjustaColuna(9, 15)
				
				'--- Ajusta coluna final
				locColunaFinal = 9
				'---
				
				' --- Imprime Filtros
				locImprimiuFiltros = False
				' The filter block has a "Filtros:" title merged across all columns, a heading
				' row, then one row per filter field with its description merged from column 3 to
				' the end.
				If objFiltro.CamposUtilizadosNoFiltro.Count > 0 Then
					supXLSImprimeCelula("Filtros:", glfLinhaXLS, 1, "E", 0, 1, "", 0, 0, "", 0, "", False, 0)
					supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, locColunaFinal, 0, False)
					supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 8, 13, 2, 0, 0, 0, 0, 0, 0)
					supXLSPoeBordas(glfLinhaXLS, locColunaFinal, glfLinhaXLS, locColunaFinal, 15, 2, 0, 0, 0, 0, 0, 0)
					supXLSPulaLinha(1, glfLinhaXLS)
					
					supXLSImprimeCelula(Space(3) & "Campos:", glfLinhaXLS, 1, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)
					supXLSImprimeCelula("Conteúdos", glfLinhaXLS, 2, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)
					supXLSImprimeCelula("Descrição", glfLinhaXLS, 3, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)
					
					supXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, locColunaFinal, 0, False)
					supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 2, 13, 2, 0, 0, 0, 0, 0, 0)
					supXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, locColunaFinal, 14, 2, 0, 0, 0, 0, 0, 0)
					supXLSPulaLinha(1, glfLinhaXLS)
					
					' The filter collection is read from index 1 to Count.
					For lacoCamposFiltro As Short = 1 To objFiltro.CamposUtilizadosNoFiltro.Count
						objFiltroRegistro = objFiltro.CamposUtilizadosNoFiltro(lacoCamposFiltro)
						
						supXLSImprimeCelula(Space(3) & objFiltroRegistro.Campo.dsCampo, glfLinhaXLS, 1, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)
						supXLSImprimeCelula(objFiltroRegistro.ConteudoFormatado, glfLinhaXLS, 2, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)
						supXLSImprimeCelula(objFiltroRegistro.Descricao, glfLinhaXLS, 3, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)
						
						supXLSAgrupaCelulas(glfLinhaXLS, 3, glfLinhaXLS, locColunaFinal, 0, False)
						supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 2, 13, 2, 0, 0, 0, 0, 0, 0)
						supXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, locColunaFinal, 14, 2, 0, 0, 0, 0, 0, 0)
						supXLSPulaLinha(1, glfLinhaXLS)
					Next lacoCamposFiltro
					
					locImprimiuFiltros = True
					objFiltroRegistro = Nothing
				End If '-- If objFiltro.CamposUtilizadosNoFiltro > 0 Then
				
				' --- Imprime Cabeçalho
				If Not glbRelatorioCancelado Then
					' The column headings start on the row right after the filter block, or on row
					' 1 when there are no filters.
					subImprimeCabecalho()
					
					' Program and year totals are zeroed before the first data row.
					' subImprimeTotal and subImprimeTotalOrigemRecursos run only after the loop
					' ends.
					locTotalPrograma = 0
					glfTotalPPA = 0
					glfTotalAno1 = 0
					glfTotalAno2 = 0
					glfTotalAno3 = 0
					glfTotalAno4 = 0
					
					Dim locUltimoValorGuardado As String
					
					' Values of the previous row by field position, compared against the next row
					' to find where the grouping changes.
					Dim locArraLinha(50) As String
					
					Dim locMudouValor As Boolean
					Dim locIndiceMudouValor As Short
					Dim locPrimeiroValor As String
					
					' locIndiceMudouValor is the position of the first field that differs from the
					' previous row; starting at 0 makes the first row print every group level.
					locIndiceMudouValor = 0
					
					'--- Imprime conteúdo
					While Not snpRelatorio.EOF AndAlso Not glbRelatorioCancelado
						
						'--- Filtro para impressão dos totais por coluna do campo anterior
						Dim locFiltroTotais As String
						Dim locFiltroDados As String
						locFiltroTotais = ""
						locFiltroDados = ""
						
						' Fields are walked left to right. From the change position on, each "cd"
						' field prints a group line with its code and the description in the next
						' field, so the query must place each description right after its code.
						' Example with cdPrograma, dsPrograma, cdAcao, dsAcao, Ano1P: the first
						' row prints the program line and its total, then the action line with
						' values. A later row with another action of the same program starts at
						' position 2 and prints only the action line.
						For locLacoCampo As Short = 0 To snpRelatorio.Fields.Count - 1
							
							' ---- Gera filtro para impressão dos campos filtragem
							If locLacoCampo >= locIndiceMudouValor Then
								If UCase(VB.Left(snpRelatorio.Fields(locLacoCampo).name, 2)) = UCase("cd") Then
									'***Formata Campos
									If IsNull(snpRelatorio.Fields(locLacoCampo).Value) Then
										' A null code prints placeholder text, and its description
										' field is not read.
										locDescCampoCodigo = "Sem Código"
										locDescCampoDescricao = "Sem Descrição"
									Else
										If snpRelatorio.Fields(locLacoCampo).name = "cdNaturezaDespesa" Then 
											' Budget nature codes are padded with zeros to the 12
											' digit positions of the mask; for example, 339030
											' becomes 339030000000 before masking.
											locDescCampoCodigo = supEditaMascara(snpRelatorio.Fields(locLacoCampo).Value & VB6Methods.String6(12 - VB6Methods.Len6(snpRelatorio.Fields(locLacoCampo).Value), "0"), "#.#.##.##.##.##.##")
										Else
											locDescCampoCodigo = snpRelatorio.Fields(locLacoCampo).Value
										End If
										locDescCampoDescricao = funRetiraEnter(snpRelatorio.Fields(locLacoCampo + 1).Value)
										
										'--- Detalhamento da Ação
										If snpRelatorio.Fields(locLacoCampo).name = "CdAcao" Then
											' With action detail ticked, dsDetAcao is added on a
											' new line under the action description.
											If chkImprimirDetalhamentoAcao.Value = System.Windows.Forms.CheckState.Checked Then
												locDescCampoDescricao = locDescCampoDescricao & vbCrLf & "Detalhamento: " & funRetiraEnter(snpRelatorio("dsDetAcao").Value)
											End If
										End If
									End If
									
									' The current change position is passed as the last argument
									' of every group line.
									supXLSImprimeCelula(locDescCampoCodigo & "-" & locDescCampoDescricao, glfLinhaXLS, 1, "E", 8, 0, "", 0, 0, "C", 0, "", False, locIndiceMudouValor)
									
									' How far the line is merged follows where the value columns
									' begin. The PPA view merges to 4, or 3 with resource origin.
									' The ticked LDO view merges to 4 through 7 for the first
									' through fourth plan year, one less with resource origin. The
									' unticked LDO view merges to 7, or 6 with origin. A reference
									' year matching no plan year leaves the line unmerged.
									If glbIdModulo = "" Then
										If chkImprimirOrigemRecursos.Value = System.Windows.Forms.CheckState.Unchecked Then
											supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, If(glbIdModulo = "", 4, 5), 0, True)
										Else
											If locCheckouImprimeLDO AndAlso glbIdModulo = "PLLDO" Then
												supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, True)
											Else
												supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, If(glbIdModulo = "", 3, 4), 0, True)
											End If
										End If
									Else
										If locCheckouImprimeLDO AndAlso chkImprimirOrigemRecursos.Value = System.Windows.Forms.CheckState.Unchecked Then
											Select Case mskDtReferencia.Text
												Case CStr(glfdtAno1)
													supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, True)
												Case CStr(glfdtAno2)
													supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5, 0, True)
												Case CStr(glfdtAno3)
													supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 6, 0, True)
												Case CStr(glfdtAno4)
													supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7, 0, True)
											End Select
										ElseIf locCheckouImprimeLDO AndAlso chkImprimirOrigemRecursos.Value = System.Windows.Forms.CheckState.Checked Then 
											Select Case mskDtReferencia.Text
												Case CStr(glfdtAno1)
													supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, True)
												Case CStr(glfdtAno2)
													supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, True)
												Case CStr(glfdtAno3)
													supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5, 0, True)
												Case CStr(glfdtAno4)
													supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 6, 0, True)
											End Select
										Else
											If chkImprimirOrigemRecursos.Value = System.Windows.Forms.CheckState.Unchecked Then
												supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 7, 0, True)
											Else
												supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 6, 0, True)
											End If
										End If
									End If
									
									' When Ano1P comes one or two fields after the code, this is
									' the innermost level. subImprimeValor prints its values on
									' the same line, and the field loop ends.
									If snpRelatorio.Fields(locLacoCampo + 1).name = "Ano1P" Then
										subImprimeValor()
										supXLSPulaLinha(1, glfLinhaXLS)
										Exit For
									Else
										If snpRelatorio.Fields(locLacoCampo + 2).name = "Ano1P" Then
											subImprimeValor()
											supXLSPulaLinha(1, glfLinhaXLS)
											Exit For
										Else
											'---Imprimir detalhamento da ação
											If snpRelatorio.Fields(locLacoCampo).name = "CdAcao" Then
												' With detail ticked, the action is also innermost
												' when Ano1P sits three fields on, leaving room for
												' the detail column.
												If chkImprimirDetalhamentoAcao.Value = System.Windows.Forms.CheckState.Checked Then
													If snpRelatorio.Fields(locLacoCampo + 3).name = "Ano1P" Then
														subImprimeValor()
														supXLSPulaLinha(1, glfLinhaXLS)
														Exit For
													End If
												End If
											End If
											' Any other code is a grouping level. Its condition
											' joins locFiltroDados, for example "cdOrgao = '2' and
											' cdPrograma = '5'", and subImprimeTotalAgrupamento
											' prints that group's total on its own line.
											locFiltroDados = locFiltroDados & If(locFiltroDados <> "", " and ", "") & snpRelatorio.Fields(locLacoCampo).name & " = '" & snpRelatorio.Fields(locLacoCampo).Value & "'"
											subImprimeTotalAgrupamento((locFiltroDados))
											supXLSPulaLinha(1, glfLinhaXLS)
										End If
									End If
								End If
								' The position advances for every field reached, code or not, so
								' once the first changed field is met, every later field is also
								' handled in this branch.
								locIndiceMudouValor = locIndiceMudouValor + 1
							End If
							
							' Codes before the change position are not printed again but still
							' join locFiltroDados, so each group total is filtered by all its
							' parent codes. The case-insensitive InStr substring test skips a name
							' already added.
							If UCase(VB.Left(snpRelatorio.Fields(locLacoCampo).name, 2)) = UCase("cd") Then
								If InStr(1, (locFiltroDados), snpRelatorio.Fields(locLacoCampo).name, CompareMethod.Text) = 0 Then
									locFiltroDados = locFiltroDados & If(locFiltroDados <> "", " and ", "") & snpRelatorio.Fields(locLacoCampo).name & " = '" & snpRelatorio.Fields(locLacoCampo).Value & "'"
								End If
							End If
							
							'-----------------
							locArraLinha(locLacoCampo) = If(IsNull(snpRelatorio.Fields(locLacoCampo).Value), "", snpRelatorio.Fields(locLacoCampo).Value)
						Next 
						'---
						
						snpRelatorio.MoveNext()
						
						' After the last row the loop ends without a comparison.
						If snpRelatorio.EOF Then Exit While
						
						'--- Seta variável flag para erro
						locIndiceMudouValor = -1
						
						' Loop nos campos para indentificar se houve mudança de valor nos campos de codigos ou descricao
						For locLacoCampo As Short = 0 To snpRelatorio.Fields.Count - 1
							' The first field that differs from the row just printed becomes the
							' new change position, and fields after it are marked "-1". If no
							' field differs, the position stays -1 and every field is handled as
							' changed on the next pass.
							If locIndiceMudouValor = -1 Then
								locUltimoValorGuardado = If(IsNull(snpRelatorio.Fields(locLacoCampo).Value), "", snpRelatorio.Fields(locLacoCampo).Value)
								
								If locArraLinha(locLacoCampo) <> locUltimoValorGuardado Then
									locArraLinha(locLacoCampo) = locUltimoValorGuardado
									
									locIndiceMudouValor = locLacoCampo
								End If
							Else
								locArraLinha(locLacoCampo) = "-1"
							End If
						Next 
					End While
					
					'----
					snpRelatorio.Close()
					'---
					
					'---
					If chkImprimirOrigemRecursos.Value = System.Windows.Forms.CheckState.Checked Then
						
						' After the rows come the resource-origin totals when ticked, then the
						' grand total. Next comes the extra information for report 722, or
						' ImprimeComentarioFinal when that call returns False. Page setup with the
						' global margins and finalisation close the sheet.
						Call subImprimeTotalOrigemRecursos()
						
					End If
					'---
					Call subImprimeTotal()
					
					'--- Imprime Comentario Adicional do Relatorio
					If Not (fugImprimeInformacaoAdicionalRelatorio(CType(mskcdGrupoUG.Text, Short), 722, enuTipoSaidaRelatorio.sstPlanilha, VB6Methods.CDate6("01/01/" & glbExercicio), VB6Methods.CDate6("31/12/" & glbExercicio), glfLinhaXLS, locColunaFinal, Nothing, 0, 1, False, 0, 0, #12/30/1899#)) Then ImprimeComentarioFinal()
					
					' --- Ajusta para Imprimir
					supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 75)
					
					' --- Fecha planilha e entrega ao usuário
					supXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)
					
					' Back to the default pointer once the sheet is delivered.
					VisualBasic6_Support.Screen6.MousePointer = 0
				End If
				
			End If
			
		End If
' Failed recordset opens jump here, so no sheet is produced and the pointer set to 11 at the start
' is not reset on this path.
SaidaTrataErro: 
		
	End Sub
End Class
