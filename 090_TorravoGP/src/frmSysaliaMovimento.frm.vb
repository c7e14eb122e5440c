' A payroll form that previews employee data in a grid and prints a report of SYSALIA
' contributors, grouped by organisational unit (lotação) and optionally by job (cargo). Loading
' the form creates temporary work tables, and unloading it drops two of them. Printing runs a
' merge: employees sorted by lotação code are walked alongside the Lotacao rows sorted the same
' way. Break handlers print headers and totals, and amounts build up per level in locTabNiveis.
' The cancel button sets locCancelaProcesso, which the print and preview handlers check first and
' then clear.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUFORMS
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports SUControls


Partial Friend Class frmSysaliaMovimento
	Inherits frmBase
	
	''' <summary>
	''' Asks for confirmation and stores the answer in locCancelaProcesso. The print and preview
	''' handlers read that flag after CarregaVerba, and a Yes makes them skip the run and reset it.
	''' </summary>
	Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
		Try
			
			If supFMsgBox("Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = Windows.Forms.DialogResult.Yes Then
				locCancelaProcesso = True
			Else
				locCancelaProcesso = False
			End If
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
	End Sub

	''' <summary>
	''' Restores the default pointer over the cancel button, so the hourglass set by long handlers
	''' does not hide that it can be clicked.
	''' </summary>
	Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove
		Try 
		
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			
			supVoltaCampo(cmdCancelaProcesso)
			
		Catch ex As Exception
			
			Call supTrataErro(Err, Nothing)
			
		End Try
	End Sub


	
	''' <summary>
	''' Builds the work rows, reads them in report order, and walks them against the Lotacao cursor
	''' snpControleQuebra. Break handlers print headers and totals, and values are added to
	''' locTabNiveis at the level of the current lotação row.
	''' </summary>
	Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
		
		Dim nmLinha As String
		
		Try
			
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			
			Call CarregaVerba()
			
			LocFundoPrevidencia = BuscaFundoPrevidencia()
			
			If locCancelaProcesso = True Then
				locCancelaProcesso = False
			Else
				
				locUtilizaEmpresasAgrupadas = funEmpresasAgrupadas()
				
				' An organograma of 0 means none was chosen, so the main one is used.
				If dadosSelecaoFuncionario.cdOrganograma = 0 Then
					dadosSelecaoFuncionario.cdOrganograma = CShort(BuscaOrganogramaPrincipal())
				End If
				
				LocMascara.Value = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
				
				' The header depth is the deeper of the totalisation and page-break levels; for
				' example, totalisation 2 and page break 3 give 3.
				locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

				locTamanhoMascara = 0
				
				If locNivelCabecalho > 0 Then
					' The length of the lotação code at the header level becomes the prefix length
					' used later to match employees to lotação rows. It stays 0 when there is no
					' header level.
					locTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
				End If
				
				If locUtilizaEmpresasAgrupadas = False Then
					processaFuncionariosImpressaoSYSALIA()
				Else
					processaFuncionariosImpressaoEmpresaAgrupadaSYSALIA()
				End If
				
				' The ORDER BY must match the walk below. Cargo comes first in cargo-then-lotação
				' sequence, then the lotação code and its prefix, then cargo in lotação-then-cargo
				' sequence, then name or matrícula.
				glbSQL = "SELECT * FROM " & locTabelaImprime
				glbSQL = glbSQL & " ORDER BY "
				
				If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
					glbSQL = glbSQL & "Funcionario.CdCargo,"
				End If
				
				If locNivelCabecalho > 0 Then
					glbSQL = glbSQL & locTabelaImprime & ".cdLotacao, left(" & locTabelaImprime & ".cdLotacao, " & locTamanhoMascara & "), "
				End If
				
				If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
					glbSQL = glbSQL & "Funcionario.CdCargo,"
				End If
				
				If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
					glbSQL = glbSQL & " NmFuncionario, cdmatricula, SqContrato"
				Else
					glbSQL = glbSQL & " cdmatricula, SqContrato "
				End If
				
				If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpRecordset, glbPlataforma, snpFuncionario) Then
					Exit Sub
				End If
				
				If snpFuncionario.EOF Then
					supSMsgBox("Não existem dados para impressão.", vbOKOnly + vbExclamation)
					VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
					Exit Sub
				End If
				
				
				' Only lotações up to the header level are read, ordered by code like the employee
				' rows, so the cursor stops only at rows that carry headers or totals.
				glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
				If locNivelCabecalho > 0 Then
					glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & locNivelCabecalho
				End If
				
				glbSQL = glbSQL & " order by Lotacao.CdLotacao"
				
				If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordset, glbPlataforma, snpControleQuebra) = True Then
					
					If snpControleQuebra.EOF Then
						snpControleQuebra.Close()
						supSMsgBox("Não existe Lotação para Classificação.", vbOKOnly + vbExclamation)
					Else
						
						supParametrosConfiguracaoRelatorio("C", 0, "Sysalia.rel", -1, -1, 1)
						frmConfiguracoesRelatorio.Tag = "#PROTEGE#"
						
						' The title is passed as <@…@> sections: company name, a title that names
						' the 13th salary when chk13 is checked, the month/year of dtDe, and a
						' blank section.
						If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@>" & "<@" & If(chk13.Value = VBRUN.CheckBoxConstants.vbChecked, "Relação dos Contribuintes do SYSALIA (13º Salário)", "Relação dos Contribuintes do SYSALIA") & "@>" & "<@" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) & "@>" & "<@ @>", Nothing) Then
							
							' Entry 0 of locTabNiveis is the grand total and entries 1..header
							' level hold each lotação level. With no header level, a 0..1 array is
							' used.
							If locNivelCabecalho > 0 Then
								VB6ArrayMethods.Redim6(locTabNiveis, 0, locNivelCabecalho)
							Else
								VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
							End If
							
							locTabNiveis(0).Nivel = 0
							locTabNiveis(0).cdLotacao = ""
							locTabNiveis(0).nome = "Total Geral"
							locTabNiveis(0).ValAtu = 0
							locTabNiveis(0).reglidos = 0
							locCdCargoAnterior = 0
							locVlrTotalCargo = 0
							
							' Primes the break state with the first lotação row's level and, when
							' cargo breaks are on, with the first employee's cargo.
							Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
							If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
								Analisar_Quebra_De_Cargo(snpFuncionario("cdCargo").Value)
							End If
							
							Do Until snpFuncionario.EOF
								
								
								' In cargo-then-lotação order the lotações repeat under every
								' cargo, so a new cargo rewinds the Lotacao cursor and runs a
								' level-1 break.
								If (locCdCargoAnterior <> snpFuncionario("cdCargo").Value) AndAlso (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
									snpControleQuebra.MoveFirst()
									Analisar_Quebra_De_Nivel(1)
								End If
								
								If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
									Analisar_Quebra_De_Cargo(snpFuncionario("cdCargo").Value)
								End If
								
								
								' Advances the Lotacao cursor until its code prefix equals the
								' employee's. For example, with prefix length 4 and employee
								' lotação 010203, it stops at the row starting 0102, and each row
								' passed over goes through break analysis. With header level 0 the
								' loop never runs.
								Do Until Strings.Left(snpControleQuebra("cdLotacao").Value, locTamanhoMascara) = Strings.Left(snpFuncionario("cdLotacao").Value, locTamanhoMascara) Or locNivelCabecalho = 0
									snpControleQuebra.MoveNext()
									Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
								Loop
								
								If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
									Analisar_Quebra_De_Cargo(snpFuncionario("cdCargo").Value)
								End If
								
								' A requested page break prints a form feed (Chr 12) and sets
								' glbSaltouPagina, so the block below prints the page header.
								If locNivelCabecalho > 0 AndAlso locSaltarDePagina Then
									nmLinha = VB6VariantMethods.Chr6(12S)
									Call supImprimeLinha(nmLinha, "")
									glbSaltouPagina = -1
									locSaltarDePagina = False
									locImprimeCabecalho = True
								End If
								
								
								' Cancelling the report only leaves the loop, so the final breaks
								' and supFinalizaRelatorio still run.
								If glbRelatorioCancelado Then
									Exit Do
								End If
								
								' After a page jump the page header is printed; otherwise a blank
								' line is printed. Then the lotação names follow, preceded by the
								' cargo name when cargo comes first.
								If glbSaltouPagina Or locImprimeCabecalho Then
									
									If glbSaltouPagina = True Then
										Call ImprimeCabecalho()
									End If
									
									locImprimeCabecalho = False
									
									If glbSaltouPagina = False Then
										nmLinha = ""
										supImprimeLinha(nmLinha, "")
									End If
									
									glbSaltouPagina = False
									
									If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
										If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
											ImprimeNomeLotacoes(locNivelCabecalho)
										Else
											ImprimeNomeCargo(snpFuncionario("cdCargo").Value, snpFuncionario("DsCargo").Value)
											ImprimeNomeLotacoes(locNivelCabecalho)
										End If
									Else
										ImprimeNomeLotacoes(locNivelCabecalho)
									End If
									
								Else
									If locQuebrouCargo Then
										ImprimeNomeCargo(snpFuncionario("cdCargo").Value, snpFuncionario("DsCargo").Value)
									End If
								End If
								
								' The 140-column line is filled at fixed positions. In
								' alphabetical order the name is at 1 and the matrícula at 32;
								' otherwise the matrícula is at 1 and the name at 12.
								nmLinha = Space(140)
								
								If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
									supMontaLinha(nmLinha, snpFuncionario("nmFuncionario").Value, 30, "E", 1)
									' The matrícula is shown as the first six characters of a
									' right-aligned 7-wide form, a dash, the 7th digit of the
									' zero-padded form, a slash and the contract sequence. For
									' example, 12345 with contract 1 gives "  1234-5/1".
									supMontaLinha(nmLinha, Mid(VB6Methods.Format6(snpFuncionario("cdMatricula").Value, "@@@@@@@", 0, 0), 1, 6) & "-" & Mid(VB6Methods.Format6(snpFuncionario("cdMatricula").Value, "0000000", 0, 0), 7, 1) & "/" & snpFuncionario("sqContrato").Value, 11, "E", 32)
								Else
									supMontaLinha(nmLinha, snpFuncionario("nmFuncionario").Value, 30, "E", 12)
									supMontaLinha(nmLinha, Mid(VB6Methods.Format6(snpFuncionario("cdMatricula").Value, "@@@@@@@", 0, 0), 1, 6) & "-" & Mid(VB6Methods.Format6(snpFuncionario("cdMatricula").Value, "0000000", 0, 0), 7, 1) & "/" & snpFuncionario("sqContrato").Value, 11, "E", 1)
								End If
								
								' A CPF of zero prints as blanks instead of a formatted number.
								If snpFuncionario("nrCPF").Value = 0 Then
									supMontaLinha(nmLinha, "              ", 17, "D", 44)
								Else
									supMontaLinha(nmLinha, VB6Methods.Format6(snpFuncionario("nrCPF").Value, "@@@.@@@.@@@-@@", 0, 0), 17, "D", 44)
								End If
								supMontaLinha(nmLinha, snpFuncionario("dsSituacao").Value, 11, "C", 62)
								supMontaLinha(nmLinha, VB6Methods.Format6(snpFuncionario("cdSysalia").Value, "@@@.@@@.@@@.@@@/@", 0, 0), 18, "E", 73)
								Dim locVlEmpresa As Double = snpFuncionario("vlEmpresa").Value
								supMontaLinha(nmLinha, VB6Methods.Format6(locVlEmpresa, "######,###,##0.00", 0, 0), 19, "D", 92)
								' Totals go to the level of the current lotação row: valor1 takes
								' the company value, valor2 the movement value and reglidos the
								' employee count.
								locTabNiveis(snpControleQuebra("nrNivel").Value).valor1 += locVlEmpresa
								Dim locValor As Double = snpFuncionario("vlMovimento").Value
								supMontaLinha(nmLinha, VB6Methods.Format6(locValor, "######,###,##0.00", 0, 0), 19, "D", 112)
								
								locTabNiveis(snpControleQuebra("nrNivel").Value).valor2 += locValor
								supImprimeLinha(nmLinha, "")
								locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos = locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos + 1
								locImprimeTotal = True
								
								
								snpFuncionario.MoveNext()
								
							Loop 
							
							' Closing breaks flush the remaining totals. With cargo breaks they
							' run level 1, then cargo, then level 0 (grand total); otherwise they
							' run only level 0.
							If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
								Analisar_Quebra_De_Nivel(1)
								Analisar_Quebra_De_Cargo(0)
								Analisar_Quebra_De_Nivel(0)
							Else
								Analisar_Quebra_De_Nivel(0)
							End If
							Call supFinalizaRelatorio(Nothing)
							
							pnlAviso.Visible = False
							cmdCancelaProcesso.Visible = False
							
						End If
					End If
				End If
				
				snpFuncionario.Close()
				
				' The work table is dropped unless the rows were read straight from Funcionario.
				If locTabelaWork <> "Funcionario" Then
					Call subTabWorkFuncionarioDelecao(locTabelaWork)
				End If
				Call Limpa_Form()
				
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				
				Exit Sub
				
			End If
			
			' This point is reached only when a pending cancel made the handler skip the run.
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			If locCancelaProcesso = True Then
				snpFuncionario.Close()
				pnlAviso.Visible = False
				cmdCancelaProcesso.Visible = False
			End If
			locCancelaProcesso = False
			
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
	End Sub
	
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		Try 
			
			Call Limpa_Form()
			
		Catch ex As Exception
			
			Call supTrataErro(Err, Nothing)
			
		End Try
	End Sub

	''' <summary>
	''' Sets the options shown in the selection dialog, then copies the chosen end date into the
	''' month/year field.
	''' </summary>
	Private Sub cmdSeleciona_Click()
		Try 
			
			dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
			dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
			dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
			dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
			dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
			dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
			Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
			mskDtMov.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
		Catch ex As Exception
			
			Call supTrataErro(Err, Nothing)
			
		End Try
	End Sub
	
	''' <summary>
	''' Fills the grid through FuncionarioGeralTabela unless a cancel is pending. The type and
	''' 13th-salary controls are disabled while it loads.
	''' </summary>
	Private Sub cmdVisualiza_Click()
		Try 
			
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			Call CarregaVerba()
			LocFundoPrevidencia = BuscaFundoPrevidencia()
			If locCancelaProcesso = True Then
				locCancelaProcesso = False
			Else
				
				pnlAviso.Caption = "Aguarde... "
				pnlAviso.Visible = True
				cboTipo.Enabled = False
				chk13.Enabled = False
				CarregaVerba()
				
				Call FuncionarioGeralTabela()
				
				pnlAviso.Visible = False
				cmdCancelaProcesso.Visible = False
			End If
			
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Catch ex As Exception
			
			Call supTrataErro(Err, Nothing)
			
		End Try
	End Sub
	
	Private Sub Form_Load()
		Try 
			
			Call ajustaPropriedadesPadrao(Me)
			lblTotalFuncionarios.FontBold = False
			lblValorTotal.FontBold = False
			lblValorTotalEmpresa.FontBold = False
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			locPrimeira = True
			pnlAviso.BackColor = VB6Support.FromOleColor6(&H80FFFF)
			pnlAviso.ForeColor = System.Drawing.Color.Blue
			cmdCancelaProcesso.Top = pnlAviso.Top
			cmdCancelaProcesso.Left = pnlAviso.Left + pnlAviso.Width
			' Enables cell attributes on every grid column; columns 1–7 are shown and column 8 is
			' hidden.
			For cont As Short = 1 To trgDataControl.Columns
				trgDataControl.ColumnCellAttrs(cont) = True
			Next 
			trgDataControl.ColumnVisible(1) = True
			trgDataControl.ColumnVisible(2) = True
			trgDataControl.ColumnVisible(3) = True
			trgDataControl.ColumnVisible(4) = True
			trgDataControl.ColumnVisible(5) = True
			trgDataControl.ColumnVisible(6) = True
			trgDataControl.ColumnVisible(7) = True
			trgDataControl.ColumnVisible(8) = False
			
			dadosSelecaoFuncionario.dtAte = glbDtRef
			mskDtMov.Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mm/yyyy", 0, 0)
			
			cboTipo.AddItem("Normal", -1)
			cboTipo.AddItem("Correção", -1)
			cboTipo.AddItem("Inclusão", -1)
			cboTipo.ListIndex = 0
			txtnmArquivoIntegracao.Text = VB6Methods.App6.Path & "\Ipe.txt"
			' The three temporary table names come from the timer value with offsets 0, 10 and
			' 100, so they differ from one another. If any table cannot be created, loading stops.
			locNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
			
			' Cria uma tabela temporária no Banco de Dados Default.
			If Not TabelaTempCria() Then
				Exit Sub
			End If
			
			locTabelaClassifica = "TMP" & VB6Methods.Format6(VB6Methods.Timer6() + 10, "000000", 0, 0)
			' Cria uma tabela temporária no Banco de Dados Default.
			If Not TabelaClassificaCria() Then Exit Sub
			
			
			locTabelaImprime = "TMP" & VB6Methods.Format6(VB6Methods.Timer6() + 100, "000000", 0, 0)
			' Cria uma tabela temporária no Banco de Dados Default.
			If Not TabelaImprimeCria() Then
				Exit Sub
			End If
			
			' locTrasitaRescisaoFolha defaults to -1 (True) when the installation query fails or
			' returns no rows; otherwise it is the negation of inNaoTransitaRescFolha.
			glbSQL = "SELECT * FROM Empresa, InstalacaoGeral, InstalacaoFolha, Instalacao13Salario, InstalacaoRescisao"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordset, glbPlataforma) Then
				locTrasitaRescisaoFolha = -1
			Else
				If glbSnapShot.EOF = True Then
					locTrasitaRescisaoFolha = -1
				Else
					locTrasitaRescisaoFolha = Not (glbSnapShot("inNaoTransitaRescFolha").Value)
				End If
				glbSnapShot.Close()
			End If
			
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			subVerificaEmpresaAgrupada()
			
		Catch ex As Exception
			
			Call supTrataErro(Err, Nothing)
			
		End Try
	End Sub
	
	Private Sub Form_Paint()
		Try 
			
			' locPrimeira is set in Form_Load, so the form is cleared only on the first paint.
			If locPrimeira Then
				locPrimeira = False
				supLimpaForm(Me)
			End If
			
		Catch ex As Exception
			
			Call supTrataErro(Err, Nothing)
			
		End Try
	End Sub
	
	''' <summary>
	''' Drops the temporary and classification tables, and Resume Next lets the unload finish even
	''' if a drop fails.
	''' </summary>
	Private Sub Form_Unload(ByRef Cancel As Short)

		On Error Resume Next
		TabelaTempDestroi()
		TabelaClassificaDestroi()

	End Sub

End Class
