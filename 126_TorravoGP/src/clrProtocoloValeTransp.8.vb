' Prints the body of the transport-voucher protocol report one recordset row at a time, keeping
' the previous row's matricula and contract in shared glf fields to detect when a new employee
' starts. Analytic mode prints a first line and then continuation lines for each employee, and
' prints a total when the key changes. Synthetic and card modes fill modSUPRINT.glbColunas,
' accumulate quantity and value through LeQtdPorEtinerario and ApuraPorFuncionario, and print the
' pending employee line only when the next employee arrives or a level breaks.
' Imprimir_Totais_Por_Nivel runs at a lotação break, prints that pending line, and then prints the
' level's Total Geral line or its resumo. A full page is signalled by glbLinhasRestantes falling
' below one, which sets glbSaltouPagina, glfImprimeCabecalho and glfSaltarDePagina;
' ImprimeLinhaDetalhe or the next analytic row then reprints the headers.
Option Strict Off
Option Explicit On
Imports SULibrary
Imports VBLibrary

Partial Public Class clrProtocoloValeTransp
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' Option button that selects the card layout; when it is set, a level break prints the pending
	''' line through ImprimeLinhaSinteticoCartao and skips the blank line before totals.
	''' </summary>
	Public WithEvents optCartao As SUControls.ISUOptionButton
	
	Private Sub ImprimeDadosAnalitico(ByRef snpRelatorio As VBLibrary.DAORecordset)
		'ImprimeDadosAnalitico recebe dados da leitura
		'Imprime cabecalho da lotacao caso esteja quest.
		
		Dim pcarac As String
		'If que indica se a firula manda salto de pagina ou nao
		If chkSomente.Value <> 1 Then
			' A page break requested earlier is honoured before the row is printed: character 12
			' ejects the page, the individual header and the lotação names down to
			' glfNivelCabecalho are reprinted, and the page counter and flag are reset.
			If glfSaltarDePagina Then
				
				pcarac = VB6VariantMethods.Chr6(CShort(12))
				modSUPRINT.supImprimeLinha(pcarac, "")
				ImprimeCabecIndividual()
				ImprimeNomeLotacoes(glfNivelCabecalho)
				glfQtdPorPagina = 0
				glfSaltarDePagina = 0
			End If
		End If
		' An empty glfCdMatricula means no row has been seen yet, so this row starts the first
		' employee: its key, transport company and line are stored before its first analytic line.
		If glfCdMatricula = "" Then
			glfCdMatricula = snpRelatorio("cdMatricula").Value
			glfSqContrato = snpRelatorio("Sqcontrato").Value
			glfCdEmpresa = snpRelatorio("CdEmpresaTransp").Value
			glfCdLinha = snpRelatorio("CdLinhaTransp").Value
			
			ImprimeLinha1Analitico(snpRelatorio)
			
		Else
			' Same matricula and contract means another itinerary of the same employee, printed as
			' a continuation line; any difference, even in the contract number alone, closes the
			' previous employee with its total first.
			If (glfCdMatricula = snpRelatorio("cdMatricula").Value) And (glfSqContrato = snpRelatorio("Sqcontrato").Value) Then
				
				ImprimeLinha2Analitico(snpRelatorio)
				
			Else
				ImprimeTotalFuncionario(snpRelatorio)
				'If que indica se a firula manda salto de pagina ou nao
				If chkSomente.Value <> 1 Then
					' The total just printed may have filled the page, so the pending break is
					' checked again before the new employee's first line.
					If glfSaltarDePagina Then
						
						pcarac = VB6VariantMethods.Chr6(CShort(12))
						modSUPRINT.supImprimeLinha(pcarac, "")
						ImprimeCabecIndividual()
						ImprimeNomeLotacoes(glfNivelCabecalho)
						glfQtdPorPagina = 0
						glfSaltarDePagina = 0
					End If
				End If
				
				glfCdMatricula = snpRelatorio("cdMatricula").Value
				glfSqContrato = snpRelatorio("Sqcontrato").Value
				glfCdEmpresa = snpRelatorio("CdEmpresaTransp").Value
				glfCdLinha = snpRelatorio("CdLinhaTransp").Value
				
				ImprimeLinha1Analitico(snpRelatorio)
				
			End If
		End If
		
		' Counts every row printed in analytic mode, whichever branch ran.
		glfQtdLinhasIndividual = glfQtdLinhasIndividual + 1
	End Sub
	
	Private Sub ImprimeDadosSintetico(ByRef snpRelatorio As VBLibrary.DAORecordset)
		'ImprimeDadosSintetico recebe dados da leitura
		'Imprime cabecalho da lotacao caso esteja quebrado.
		
		
		If glfCdMatricula = "" Then
			' First row of the report: the key is stored and this employee's fixed columns are
			' filled; accumulation starts with ApuraPorFuncionario(True), and glfNrFunc counts one
			' more employee.
			glfCdMatricula = snpRelatorio("cdMatricula").Value
			glfSqContrato = snpRelatorio("Sqcontrato").Value
			'montagem de uma linha teste
			modSUPRINT.glbColunas(1).dsTexto = snpRelatorio("nmFuncionario").Value
			'cargo nao exibido
			modSUPRINT.glbColunas(2).dsTexto = " "
			' The matricula is masked with a dash before its last character and followed by the
			' contract, so matricula 1234567 with contract 1 gives 123456-7/1.
			modSUPRINT.glbColunas(3).dsTexto = VB6Methods.Format6(snpRelatorio("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpRelatorio("Sqcontrato").Value
			'linha nao exibida
			modSUPRINT.glbColunas(4).dsTexto = " "
			
			If chkinSuspensos.Value = 1 Then
				modSUPRINT.glbColunas(10).dsTexto = " "
				'se a data do suspenso eh menor ou igual a data do q abriu
				'se data do suspenso estiver vazio, nao deve imprimir colunas(11)
				If VB6Methods.IsDate6(snpRelatorio("dtFimSuspenso").Value) Then
					' Column 11 gets the suspended mark only when the suspension end date is valid
					' and falls on or after the period end shown in lblDtFimPeriodo; otherwise
					' this code does not write column 11.
					If VB6Methods.CDate6(lblDtFimPeriodo.Caption) <= VB6Methods.CDate6(snpRelatorio("dtFimSuspenso").Value) Then
						'colocando o suspenso na primeira coluna lista antiga do salario familia
						modSUPRINT.glbColunas(11).dsTexto = glfInSuspenso
					End If
				End If
			End If
			
			' Reads the itinerary quantity for this row before ApuraPorFuncionario adds it to the
			' employee's totals.
			LeQtdPorEtinerario(snpRelatorio)
			
			ApuraPorFuncionario(True, snpRelatorio)
			
			glfNrFunc = glfNrFunc + 1
		ElseIf (glfCdMatricula = snpRelatorio("cdMatricula").Value) And (glfSqContrato = snpRelatorio("Sqcontrato").Value) Then 
			
			' Same employee and contract: only the accumulation runs, with False so the totals
			' continue instead of starting over, and no column text is rewritten.
			LeQtdPorEtinerario(snpRelatorio)
			
			ApuraPorFuncionario(False, snpRelatorio)
			
		Else
			' The key changed, so the previous employee's accumulated line is printed before its
			' columns are overwritten with this row's data; swapping these steps would print the
			' new name with the old totals.
			ImprimeLinhaSintetico(snpRelatorio)
			
			glfCdMatricula = snpRelatorio("cdMatricula").Value
			glfSqContrato = snpRelatorio("Sqcontrato").Value
			'montagem de uma linha teste
			modSUPRINT.glbColunas(1).dsTexto = snpRelatorio("nmFuncionario").Value
			'cargo nao exibido
			modSUPRINT.glbColunas(2).dsTexto = " "
			modSUPRINT.glbColunas(3).dsTexto = VB6Methods.Format6(snpRelatorio("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpRelatorio("Sqcontrato").Value
			'linha nao exibida
			modSUPRINT.glbColunas(4).dsTexto = " "
			
			If chkinSuspensos.Value = 1 Then
				modSUPRINT.glbColunas(10).dsTexto = " "
				'se a data do suspenso eh menor ou igual a data do q abriu
				'se data do suspenso estiver vazio, nao deve imprimir colunas(11)
				If VB6Methods.IsDate6(snpRelatorio("dtFimSuspenso").Value) Then
					If VB6Methods.CDate6(lblDtFimPeriodo.Caption) <= VB6Methods.CDate6(snpRelatorio("dtFimSuspenso").Value) Then
						'colocando o suspenso na primeira coluna lista antiga do salario familia
						modSUPRINT.glbColunas(11).dsTexto = glfInSuspenso
					End If
				End If
			End If
			
			LeQtdPorEtinerario(snpRelatorio)
			
			ApuraPorFuncionario(True, snpRelatorio)
			
			glfNrFunc = glfNrFunc + 1
		End If
	End Sub
	
	Private Sub ImprimeDadosSinteticoCartao(ByRef snpRelatorio As VBLibrary.DAORecordset)
		'ImprimeDadosSintetico recebe dados da leitura
		'Imprime cabecalho da lotacao caso esteja quebrado.
		
		
		If glfCdMatricula = "" Then
			' Same flow as ImprimeDadosSintetico, except that column 9 carries the card number (0
			' when the field is null) and the pending line is printed by
			' ImprimeLinhaSinteticoCartao, which keeps that column instead of drawing a signature
			' line.
			glfCdMatricula = snpRelatorio("cdMatricula").Value
			glfSqContrato = snpRelatorio("Sqcontrato").Value
			'montagem de uma linha teste
			modSUPRINT.glbColunas(1).dsTexto = snpRelatorio("nmFuncionario").Value
			'cargo nao exibido
			modSUPRINT.glbColunas(2).dsTexto = " "
			modSUPRINT.glbColunas(3).dsTexto = VB6Methods.Format6(snpRelatorio("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpRelatorio("Sqcontrato").Value
			'linha nao exibida
			modSUPRINT.glbColunas(4).dsTexto = " "
			'nrCartaoValeTransp
			modSUPRINT.glbColunas(9).dsTexto = If(IsNull(snpRelatorio("nrCartaoValeTransp").Value), 0, snpRelatorio("nrCartaoValeTransp").Value)
			
			If chkinSuspensos.Value = 1 Then
				modSUPRINT.glbColunas(10).dsTexto = " "
				'se a data do suspenso eh menor ou igual a data do q abriu
				'se data do suspenso estiver vazio, nao deve imprimir colunas(11)
				If VB6Methods.IsDate6(snpRelatorio("dtFimSuspenso").Value) Then
					If VB6Methods.CDate6(lblDtFimPeriodo.Caption) <= VB6Methods.CDate6(snpRelatorio("dtFimSuspenso").Value) Then
						'colocando o suspenso na primeira coluna lista antiga do salario familia
						modSUPRINT.glbColunas(11).dsTexto = glfInSuspenso
					End If
				End If
			End If
			
			LeQtdPorEtinerario(snpRelatorio)
			
			ApuraPorFuncionario(True, snpRelatorio)
			
			glfNrFunc = glfNrFunc + 1
		ElseIf (glfCdMatricula = snpRelatorio("cdMatricula").Value) And (glfSqContrato = snpRelatorio("Sqcontrato").Value) Then 
			
			LeQtdPorEtinerario(snpRelatorio)
			
			ApuraPorFuncionario(False, snpRelatorio)
			
		Else
			' Prints the previous employee's line without the recordset, since the card line takes
			' nothing from the current row.
			ImprimeLinhaSinteticoCartao()
			
			glfCdMatricula = snpRelatorio("cdMatricula").Value
			glfSqContrato = snpRelatorio("Sqcontrato").Value
			'montagem de uma linha teste
			modSUPRINT.glbColunas(1).dsTexto = snpRelatorio("nmFuncionario").Value
			'cargo nao exibido
			modSUPRINT.glbColunas(2).dsTexto = " "
			modSUPRINT.glbColunas(3).dsTexto = VB6Methods.Format6(snpRelatorio("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpRelatorio("Sqcontrato").Value
			'linha nao exibida
			modSUPRINT.glbColunas(4).dsTexto = " "
			'nrCartaoValeTransp
			modSUPRINT.glbColunas(9).dsTexto = If(IsNull(snpRelatorio("nrCartaoValeTransp").Value), 0, snpRelatorio("nrCartaoValeTransp").Value)
			
			If chkinSuspensos.Value = 1 Then
				modSUPRINT.glbColunas(10).dsTexto = " "
				'se a data do suspenso eh menor ou igual a data do q abriu
				'se data do suspenso estiver vazio, nao deve imprimir colunas(11)
				If VB6Methods.IsDate6(snpRelatorio("dtFimSuspenso").Value) Then
					If VB6Methods.CDate6(lblDtFimPeriodo.Caption) <= VB6Methods.CDate6(snpRelatorio("dtFimSuspenso").Value) Then
						'colocando o suspenso na primeira coluna lista antiga do salario familia
						modSUPRINT.glbColunas(11).dsTexto = glfInSuspenso
					End If
				End If
			End If
			
			LeQtdPorEtinerario(snpRelatorio)
			
			ApuraPorFuncionario(True, snpRelatorio)
			
			glfNrFunc = glfNrFunc + 1
		End If
	End Sub
	
	Private Sub ImprimeLinhaSintetico(ByRef snpRelatorio As VBLibrary.DAORecordset)
		
		' Nothing is printed for an employee whose accumulated value is zero or less, but the page
		' check at the end still runs.
		If glfTotal > 0 Then
			
			' Quantity is printed as a plain integer. When chkImprimeValor is ticked, the value is
			' printed with thousands grouping and two decimals, so 1234.5 prints as 1,234.50 with
			' the locale's separators.
			modSUPRINT.glbColunas(5).dsTexto = VB6Methods.Format6(glfQtde, "#0", 0, 0)
			
			'COLUNA6 com valor da passagem tava desalinhando a impressao
			modSUPRINT.glbColunas(6).dsTexto = " "
			If chkImprimeValor.Value = 1 Then
				modSUPRINT.glbColunas(7).dsTexto = VB6Methods.Format6(glfTotal, "#,###,##0.00", 0, 0)
			End If
			
			modSUPRINT.glbColunas(8).dsTexto = " "
			' Column 9 becomes a blank signature line. Columns 12 and 13 hold a five-character
			' underscore field only when chkdevolucao is ticked and five spaces otherwise, so the
			' line width stays the same.
			modSUPRINT.glbColunas(9).dsTexto = "______________________________"
			
			If chkdevolucao.Value = 1 Then
				modSUPRINT.glbColunas(12).dsTexto = " "
				modSUPRINT.glbColunas(13).dsTexto = "_____"
			Else
				modSUPRINT.glbColunas(12).dsTexto = " "
				modSUPRINT.glbColunas(13).dsTexto = "     "
			End If
			
			' Totals are cleared before printing so the next employee starts from zero, even when
			' chkSomente suppresses the output.
			glfTotal = 0
			glfQtde = 0
			If chkSomente.Value <> 1 Then
				modSUPRINT.supMontaImprimeLinhaDetalhe()
				' After the detail line, fewer than one remaining line raises all three page
				' flags, so ImprimeLinhaDetalhe below reprints the headers right away.
				If modSUPRINT.glbLinhasRestantes < 1 Then
					modSUPRINT.glbSaltouPagina = True
					glfImprimeCabecalho = True
					glfSaltarDePagina = True
				End If
				ImprimeLinhaDetalhe("", "", snpRelatorio)
			End If
		End If
		
		
		' Checked again outside the total test, so a full page is flagged even when no line was
		' printed here.
		If modSUPRINT.glbLinhasRestantes < 1 Then
			modSUPRINT.glbSaltouPagina = True
			glfImprimeCabecalho = True
			glfSaltarDePagina = True
		End If
	End Sub
	
	''' <summary>
	''' Card variant of ImprimeLinhaSintetico: columns 9 to 13 are not touched, so the card number
	''' set by ImprimeDadosSinteticoCartao prints with the totals, and no blank line or header
	''' reprint follows.
	''' </summary>
	Private Sub ImprimeLinhaSinteticoCartao()
		
		If glfTotal > 0 Then
			
			modSUPRINT.glbColunas(5).dsTexto = VB6Methods.Format6(glfQtde, "#0", 0, 0)
			modSUPRINT.glbColunas(6).dsTexto = " "
			If chkImprimeValor.Value = 1 Then
				modSUPRINT.glbColunas(7).dsTexto = VB6Methods.Format6(glfTotal, "#,###,##0.00", 0, 0)
			End If
			
			modSUPRINT.glbColunas(8).dsTexto = " "
			
			glfTotal = 0
			glfQtde = 0
			If chkSomente.Value <> 1 Then
				modSUPRINT.supMontaImprimeLinhaDetalhe()
			End If
		End If
		
		
		If modSUPRINT.glbLinhasRestantes < 1 Then
			modSUPRINT.glbSaltouPagina = True
			glfImprimeCabecalho = True
			glfSaltarDePagina = True
		End If
	End Sub
	
	Private Sub ImprimeNomeCargo(ByVal parcdCargo As Short)
		Dim snpNomeCargo As VBLibrary.DAORecordset
		
		Dim Linhas As String
		
		Dim parNmCargo As String
		Try
			' The cargo code is a Short formatted into the SQL. When the recordset cannot be
			' created, the method returns without printing, and Finally still closes any recordset
			' that was set.
			If Not modSUSQL.supCreateRecordset(String.Format("SELECT cargo.dscargo FROM cargo WHERE CdCargo = {0}", parcdCargo), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.OpenDynaset, modSUSQL.glbPlataforma, snpNomeCargo) Then
				Exit Sub
			End If
			parNmCargo = ""
			' A code with no cargo row prints with an empty name, for example 12 followed by a
			' dash and nothing else.
			If Not snpNomeCargo.EOF Then
				parNmCargo = snpNomeCargo("dsCargo").Value
			End If
			Linhas = CStr(parcdCargo) & " - " & parNmCargo
			If chkSomente.Value <> 1 Then
				' The cargo line is passed the same <N> format argument used for the lotação
				' names.
				modSUPRINT.supImprimeLinha(Linhas, "<N>")
				modSUPRINT.supImprimeLinha("", "")
			End If
			' Clears the cargo break flag even when chkSomente suppresses the print.
			glfQuebrouCargo = 0
		Finally
			If snpNomeCargo IsNot Nothing Then
				snpNomeCargo.Close()
			End If
		End Try
	End Sub
	
	''' <summary>
	''' Prints the lotação path from level 1 down to parNivel, each name indented by one space less
	''' than its level, so a level 3 name gets two leading spaces. Nothing is printed when level 1
	''' has no name or parNivel is below 1.
	''' </summary>
	Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
		'If que verifica se existe apenas um nivel que seria a empresa, sen
		'o for pula esta etapa
		Dim linha As String
		Dim i As Short
		
		If chkSomente.Value <> 1 Then
			If Trim(glfTabNiveis(1).nome) <> "" Then
				If parNivel >= 1 Then
					
					supImprimeLinha("", "")
					' The header and lotação break flags are cleared only on this path, where
					' names are actually printed.
					glfImprimeCabecalho = 0
					For i = 1 To parNivel
						linha = VB6Methods.String6(glfTabNiveis(i).Nivel - 1, " ") & glfTabNiveis(i).nome
						supImprimeLinha(linha, "<N>")
					Next i
					modSUPRINT.supImprimeLinha("", "")
					glfQuebrouLotacao = 0
				End If
			End If
		End If
	End Sub
	
	''' <summary>
	''' Detail lines go through here so that a page break flagged in glbSaltouPagina is followed by
	''' the headers of the chosen layout before anything else is printed.
	''' </summary>
	Private Sub ImprimeLinhaDetalhe(ByVal pLinha As String, ByVal PParametro As String, ByRef snpRelatorio As VBLibrary.DAORecordset)
		
		modSUPRINT.supImprimeLinha(pLinha, PParametro)
		
		If modSUPRINT.glbSaltouPagina Then
			If glfImprimeCabecalho Then
				If OptConjunto.Value And (dadosSelecaoFuncionario.inAnalitico = True) Then
					ImprimeCabecConjunto()
				End If
				If OptIndividual.Value Then
					ImprimeCabecIndividual()
				End If
				If optSimplificado.Value Then
					ImprimeCabecSimplificado(snpRelatorio)
				End If
			End If
			' In the simplified layout with a functional indicator above zero, the flags are left
			' set and no lotação or cargo names are printed here; in every other case they are
			' reset after the names.
			If (optSimplificado.Value = True) And (chkInFuncional.Value = 1) And (Val(mskcdIndicadorFuncional.Text) > 0) Then
			Else
				glfImprimeCabecalho = 0
				If modSUPRINT.glbSaltouPagina Then
					modSUPRINT.glbSaltouPagina = False
					'Imprime linha de empresa..
					modSUPRINT.supImprimeLinha("", "")
				End If
				' With break by cargo, the cargo name comes before the lotação names unless
				' inSeqLotacaoCargo is set, in which case only the lotação names are printed here.
				If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
					If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
						ImprimeNomeLotacoes(glfNivelCabecalho)
					Else
						ImprimeNomeCargo(snpRelatorio("cdCargo").Value)
						ImprimeNomeLotacoes(glfNivelCabecalho)
					End If
				Else
					ImprimeNomeLotacoes(glfNivelCabecalho)
				End If
				modSUPRINT.glbSaltouPagina = False
				glfSaltarDePagina = 0
			End If
		End If
	End Sub
	
	''' <summary>
	''' Runs for one level of a lotação break: it prints the pending employee line in the current
	''' layout, then that level's Total Geral line or its resumo. Level 0 is skipped.
	''' </summary>
	Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short, ByRef snpControleQuebra As VBLibrary.DAORecordset, ByRef snpRelatorio As VBLibrary.DAORecordset)
		Dim Linha As String
		'desprezando o nivel 0, devido ao select utilizado para leitura..
		
		If Nivel = 0 Then Exit Sub
		'Não deverá ser impresso o total por funcionário quando:...
		
		If Nivel > dadosSelecaoFuncionario.nrNivelTotalizacao Then
			' Levels past nrNivelTotalizacao print no level total. Only when no totalization level
			' is chosen and the report is analytic in the conjunto layout is the employee total
			' still printed.
			If dadosSelecaoFuncionario.nrNivelTotalizacao = 0 Then
				If (dadosSelecaoFuncionario.inAnalitico = True) Then
					If OptConjunto.Value Then
						ImprimeTotalFuncionario(snpRelatorio)
					End If
				End If
			End If
		Else
			' A level with no records read prints nothing.
			If glfTabNiveis(Nivel).reglidos = 0 Then 'não existem dados nesta quebra
				
			Else
				'SE O USUARIO ESCOLHEU SALTAR DE PAGINA NO NIVEL X E ELE NAO SALTOU DE FORMA ALGUMA..
				If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) And (CShort(Not modSUPRINT.glbSaltouPagina)) Then
					glfSaltarDePagina = True
				End If
				If chkSomente.Value <> 1 Then
					If glfImprimeTotal Then
						If (optCartao.Value = False) And (OptConjunto.Value = False) Then
							supImprimeLinha("", "")
						End If
						glfImprimeTotal = 0
					End If
				End If
				
				' The pending employee line is printed only at the level tracked in glfIndNivel.
				' In the analytic conjunto layout, glfInQuebrouNivel is set only around that total
				' call.
				If glfTabNiveis(glfIndNivel).Nivel = Nivel Then
					If optSimplificado.Value Then
						ImprimeLinhaSimplificado(snpRelatorio)
					End If
					
					If OptIndividual.Value Then
						ImprimeTotalFuncionario(snpRelatorio)
					End If
					
					If OptConjunto.Value Then
						If dadosSelecaoFuncionario.inAnalitico = True Then
							glfInQuebrouNivel = True
							ImprimeTotalFuncionario(snpRelatorio)
							glfInQuebrouNivel = 0
						Else
							ImprimeLinhaSintetico(snpRelatorio)
						End If
					End If
					If optCartao.Value Then
						ImprimeLinhaSinteticoCartao()
					End If
				End If
				
				
				glfImprimeCabecalho = True
				If chkSomente.Value <> 1 Then
					
					' The level name is indented by Nivel minus one spaces, as in
					' ImprimeNomeLotacoes.
					If Nivel > 0 Then
						Linha = VB6Methods.String6(Nivel - 1, " ") & glfTabNiveis(Nivel).nome
					Else
						Linha = glfTabNiveis(Nivel).nome
					End If
					
					' With resumo and per-break both ticked and chkResumoEmp also ticked, the
					' header level gets its resumo, levels above it get the Total Geral line, and
					' deeper levels get nothing; without chkResumoEmp, every level gets the Total
					' Geral line.
					If (chkImprimeresumo.Value = 1) And (chkPorQuebra.Value = 1) Then
						If chkResumoEmp.Value = 1 Then
							If Nivel = glfNivelCabecalho Then
								ImprimeResumoDoNivel(glfTabNiveis(Nivel).cdLotacao, Nivel)
							ElseIf Nivel < glfNivelCabecalho Then 
								If optSimplificado.Value Then
									' The name is cut or padded to 81 characters, then the count
									' is grouped and right-aligned in 6 characters, so a ValAtu of
									' 1500 appears as a space followed by 1,500.
									Linha = Mid(Linha, 1, 81) & Space(81 - VB6Methods.Len6(Mid(Linha, 1, 81))) & "Total Geral ......     " & VB6Methods.Format6(VB6Methods.Format6(glfTabNiveis(Nivel).ValAtu, "##,##0", 0, 0), "@@@@@@", 0, 0)
									supImprimeLinha(Linha, "")
								Else
									If chkImprimeValor.Value = 1 Then
										' With values shown, valor1 follows in a 14-character
										' field with two decimals; without them, 22 spaces hold
										' its place so the later columns stay aligned. valor3
										' appears only in analytic mode (four blanks otherwise),
										' and reglidos closes the line.
										Linha = Mid(Linha, 1, 81) & Space(81 - VB6Methods.Len6(Mid(Linha, 1, 81))) & "Total Geral ......     " & VB6Methods.Format6(VB6Methods.Format6(glfTabNiveis(Nivel).ValAtu, "##,##0", 0, 0), "@@@@@@", 0, 0) & "      " & VB6Methods.Format6(VB6Methods.Format6(glfTabNiveis(Nivel).valor1, "###,###,##0.00", 0, 0), "@@@@@@@@@@@@@@", 0, 0) & "  " & If(dadosSelecaoFuncionario.inAnalitico, VB6Methods.Format6(VB6Methods.Format6(glfTabNiveis(Nivel).valor3, "###0", 0, 0), "@@@@", 0, 0), "    ") & " " & VB6Methods.Format6(VB6Methods.Format6(glfTabNiveis(Nivel).reglidos, "###0", 0, 0), "@@@@", 0, 0)
										supImprimeLinha(Linha, "")
									Else
										Linha = Mid(Linha, 1, 81) & Space(81 - VB6Methods.Len6(Mid(Linha, 1, 81))) & "Total Geral ......     " & VB6Methods.Format6(VB6Methods.Format6(glfTabNiveis(Nivel).ValAtu, "##,##0", 0, 0), "@@@@@@", 0, 0) & "                      " & If(dadosSelecaoFuncionario.inAnalitico, VB6Methods.Format6(VB6Methods.Format6(glfTabNiveis(Nivel).valor3, "###0", 0, 0), "@@@@", 0, 0), "    ") & " " & VB6Methods.Format6(VB6Methods.Format6(glfTabNiveis(Nivel).reglidos, "###0", 0, 0), "@@@@", 0, 0)
										supImprimeLinha(Linha, "")
									End If
								End If
							End If
						Else
							If optSimplificado.Value Then
								Linha = Mid(Linha, 1, 81) & Space(81 - VB6Methods.Len6(Mid(Linha, 1, 81))) & "Total Geral ......     " & VB6Methods.Format6(VB6Methods.Format6(glfTabNiveis(Nivel).ValAtu, "##,##0", 0, 0), "@@@@@@", 0, 0)
								supImprimeLinha(Linha, "")
							Else
								If chkImprimeValor.Value = 1 Then
									Linha = Mid(Linha, 1, 81) & Space(81 - VB6Methods.Len6(Mid(Linha, 1, 81))) & "Total Geral ......     " & VB6Methods.Format6(VB6Methods.Format6(glfTabNiveis(Nivel).ValAtu, "##,##0", 0, 0), "@@@@@@", 0, 0) & "      " & VB6Methods.Format6(VB6Methods.Format6(glfTabNiveis(Nivel).valor1, "###,###,##0.00", 0, 0), "@@@@@@@@@@@@@@", 0, 0) & "  " & If(dadosSelecaoFuncionario.inAnalitico, VB6Methods.Format6(VB6Methods.Format6(glfTabNiveis(Nivel).valor3, "###0", 0, 0), "@@@@", 0, 0), "    ") & " " & VB6Methods.Format6(VB6Methods.Format6(glfTabNiveis(Nivel).reglidos, "###0", 0, 0), "@@@@", 0, 0)
									supImprimeLinha(Linha, "")
								Else
									Linha = Mid(Linha, 1, 81) & Space(81 - VB6Methods.Len6(Mid(Linha, 1, 81))) & "Total Geral ......     " & VB6Methods.Format6(VB6Methods.Format6(glfTabNiveis(Nivel).ValAtu, "##,##0", 0, 0), "@@@@@@", 0, 0) & "                      " & If(dadosSelecaoFuncionario.inAnalitico, VB6Methods.Format6(VB6Methods.Format6(glfTabNiveis(Nivel).valor3, "###0", 0, 0), "@@@@", 0, 0), "    ") & " " & VB6Methods.Format6(VB6Methods.Format6(glfTabNiveis(Nivel).reglidos, "###0", 0, 0), "@@@@", 0, 0)
									supImprimeLinha(Linha, "")
								End If
							End If
						End If
					End If
				End If
			End If
		End If
	End Sub
End Class
