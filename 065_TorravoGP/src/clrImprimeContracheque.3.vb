Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports VB6 = Microsoft.VisualBasic
Imports VBLibrary

Partial Public Class clrImprimeContracheque
	Inherits SULibrary.SUControlador

	Private Sub FrenteVersoImprimeLandscape()
        ' Método criado para imprimir no sentido Landscape. E para fazer a impressão ocorrer em duas páginas, uma para o Frente
        ' e outra para o verso. Esta lógica é necessária por conta do Canal Digital, onde um arquivo no formato de Imagem
        ' no sentido retrato é convertido para PDF de cada funcionário.
        ' Os arquivos na pasta são separados em Frente.pdf e Verso.pdf.
        ' Sendo o objetivo desta logica, imprimir primeiro todas as frentes de contracheque. Ao chegar no final da página,
        ' imprime-se todos os versos. Esta implementação foi necessária, pois, os arquivos precisam ser separados por função através
        ' do RM Report Designer.
        ' Para entender, a lógica do GP para Separação de arquivo:
        ' Deve ser colocado no layout o método getResourceString() antes da impressão da função. Código: {%getResourceString("Frente")%}
        ' Os valores a serem colocados no método são Frente ou Verso. Deve ser colocado um método para cada tipo (Frente e Verso)

		Dim txtFrente As String
		Dim txtVerso As String
		Dim flgNaoImprimiuFrenteVerso As Boolean
		Dim linha As Short
		Dim coluna As Short
		Dim contador As Short
		Dim contadorFuncionario As Double
		Dim primeiroUBoundArray As Short
		Dim segundoUBoundArray As Short
		Dim terceiroUBoundArray As Short
		Dim flgTipoBoleto As Boolean
		Dim inContracheque As Boolean

		flgNaoImprimiuFrenteVerso = True

		If Me.locTipoContraCheque = "4" Then
			inContracheque = True
		Else
			inContracheque = False
		End If

		' Mexer na primeira dimensão do array, para colocar a próxima coluna. Ex: Frente e Verso.
		ReDim ArrayPaginaFrente(Me.locnrCCVertical, Me.locnrOcorrenciaCcheque, Me.locNrLinhaCcheque)
		ReDim ArrayPaginaVerso(Me.locnrCCVertical, Me.locnrOcorrenciaCcheque, Me.locNrLinhaCcheque)

		primeiroUBoundArray = 1
		contadorFuncionario = contadorFuncionario + 1
		Me.pnlAviso.Caption = Format6(Me.snpFuncionario("cdMatricula").Value, "######-#", 0, 0) & "/" & Me.snpFuncionario("sqContrato").Value & "-" & Me.snpFuncionario("nmFuncionario").Value & " (" & contadorFuncionario & " de " & Me.snpFuncionario.RecordCount & ")"
		coluna = 1
		linha = 1
		flgNaoImprimiuFrenteVerso = True
		' Reset so the count in the loop starts at 1 for the first employee.
		contadorFuncionario = 0

		Do While Me.snpFuncionario.EOF = False
			' Se o funcionário não é da lotação da mascara, a sequencia volta para zero
			If Me.locNivelCabecalho > 0 And Mid(Me.LocCdLotacao, 1, Me.LocTamanhoMascara) <> Mid(Me.snpFuncionario("cdLotacao").Value, 1, Me.LocTamanhoMascara) Then
				Me.locnrSequenciaPorLotacao = 0
			End If
			Me.locMatricula = Me.snpFuncionario("cdMatricula").Value

			' A variável locsqcontrato é short.
			Me.locSqcontrato = Me.snpFuncionario("sqContrato").Value
			Me.LocCdLotacao = Me.snpFuncionario("cdLotacao").Value
			contadorFuncionario = contadorFuncionario + 1
			Me.pnlAviso.Caption = Format6(Me.snpFuncionario("cdMatricula").Value, "######-#", 0, 0) & "/" & Me.snpFuncionario("sqContrato").Value & "-" & Me.snpFuncionario("nmFuncionario").Value & " (" & contadorFuncionario & " de " & Me.snpFuncionario.RecordCount & ")"
			' Cancelling jumps past the final page print, so the last partial page is not output.
			If SULibrary.modSUPRINT.glbRelatorioCancelado Then GoTo SaidaFinal

			Me.LocSQL = funSqlFichaFinanceira(Me.locMatricula, Me.locSqcontrato, Me.LocCdLotacao)

			If SULibrary.modSUSQL.supCreateRecordset(Me.LocSQL, 0, GP.modComum.glbDataBaseEmpresa, GP.modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.supDynaset, SULibrary.modSUSQL.glbPlataforma, Me.snpSelecao) Then

				If Not Me.snpSelecao.EOF Then

					' Only employees with records in the financial query advance the sequence.
					Me.locnrSequenciaPorLotacao += 1
					' Summarizar as Verbas Específicas
					primeiroUBoundArray = Me.FrenteVersoContraChequesFuncionarioLandscape()

					' Inicia array de controle para imprimir as vezes.
					contador = 1
					'quantidade de colunas
					modESCALA.z = 1
					' The control tables restart for each employee, so repeating items of one
					' employee never skip items of the next.
					ReDim arrayControleFrente(0)
					ReDim arrayControleVerso(0)

					' Runs once for each count from 1 up to the returned value; zero gives no
					' slip.
					Do While contador <= primeiroUBoundArray
						contador += 1
						' Vérifica as Verbas Específicas do Tipo P
						If LocVerbasEspecFrente <> vbNullString Then
							SelecionaVerbasEspecificas(LocVerbasEspecFrente)
						End If
						Me.snpSelecao.MoveFirst()
						' usar o endereço em vez do código do Contrato.
						If LocUsaEndereco Then
							LeituraEndereco()
						End If
						For x = 0 To locNrLinhaCcheque - 1
							locLinhaImpressao = Space(locnrColunaCcheque)
							For Y = 1 To UBound6(TabPosicaoCampoFrente, 1)
								If TabPosicaoCampoFrente(Y).nrLinha = x Then
									If TabPosicaoCampoFrente(Y).nrRepeticoes > 0 Then
										Me.snpSelecao.MoveFirst()

										terceiroUBoundArray = 0
										' Imprime campos com repetição
										Do Until Me.snpSelecao.EOF
											flgTipoBoleto = False
											' Se é o Boleto do Santander alguns campos são especificos do recibo. Ele passa por esta parte do programa, mas não é impresso. para não dar problema, esta sendo testado aqui.
											If inContracheque = True Then
												flgTipoBoleto = True
												terceiroUBoundArray = terceiroUBoundArray + 1
												' The control table keeps, per field, how many
												' qualifying records earlier slips of this employee
												' already printed. Counting stops at the first
												' record beyond that number, storing the new count,
												' so the cursor is left on the next unprinted item
												' and each slip continues the list where the
												' previous one stopped.
												segundoUBoundArray = FrenteVersoImprimeLandscapeControleRetorna(1, TabPosicaoCampoFrente(Y).cdTipoVerba, TabPosicaoCampoFrente(Y).nrCampoBoletim, TabPosicaoCampoFrente(Y).inImprimeDescricao)
												If terceiroUBoundArray > segundoUBoundArray Then
													FrenteVersoImprimeLandscapeControle(1, TabPosicaoCampoFrente(Y).cdTipoVerba, TabPosicaoCampoFrente(Y).nrCampoBoletim, TabPosicaoCampoFrente(Y).inImprimeDescricao, terceiroUBoundArray)
													Exit Do
												End If
											Else
												' A record counts for a field only when its category
												' matches the field's type: F and P for types 1, 4,
												' 5 and 7; V for 3, 5, 6 and 7; D for 2, 4, 6 and 7.
												' Type 7 takes all four categories.
												Select Case Me.snpSelecao("TpCategoria").Value
													Case "F"
														Select Case TabPosicaoCampoFrente(Y).cdTipoVerba
															Case 1, 4, 5, 7
																flgTipoBoleto = True
																terceiroUBoundArray = terceiroUBoundArray + 1
														End Select
													Case "P"
														Select Case TabPosicaoCampoFrente(Y).cdTipoVerba
															Case 1, 4, 5, 7
																flgTipoBoleto = True
																terceiroUBoundArray = terceiroUBoundArray + 1
														End Select
													Case "V"
														Select Case TabPosicaoCampoFrente(Y).cdTipoVerba
															Case 3, 5, 6, 7
																flgTipoBoleto = True
																terceiroUBoundArray = terceiroUBoundArray + 1
														End Select
													Case "D"
														Select Case TabPosicaoCampoFrente(Y).cdTipoVerba
															Case 2, 4, 6, 7
																flgTipoBoleto = True
																terceiroUBoundArray = terceiroUBoundArray + 1
														End Select
												End Select

												If flgTipoBoleto = True Then
													segundoUBoundArray = FrenteVersoImprimeLandscapeControleRetorna(1, TabPosicaoCampoFrente(Y).cdTipoVerba, TabPosicaoCampoFrente(Y).nrCampoBoletim, TabPosicaoCampoFrente(Y).inImprimeDescricao)
													If terceiroUBoundArray > segundoUBoundArray Then
														FrenteVersoImprimeLandscapeControle(1, TabPosicaoCampoFrente(Y).cdTipoVerba, TabPosicaoCampoFrente(Y).nrCampoBoletim, TabPosicaoCampoFrente(Y).inImprimeDescricao, terceiroUBoundArray)
														Exit Do
													End If
												End If
											End If
											Me.snpSelecao.MoveNext()
										Loop
									Else
										' Fields without repetition always read the first record.
										Me.snpSelecao.MoveFirst()
										' Volta o Repetidor para zero
										terceiroUBoundArray = 0
									End If
									' EOF here means every qualifying record was already printed
									' on an earlier slip, so the field is left blank on this slip.
									If Me.snpSelecao.EOF = False Then
										Me.regPosicaoCampo = TabPosicaoCampoFrente(Y)
										Me.FrenteVersoTrataCampo()
									End If
								End If
							Next Y
							' TiraEnter works on the global parameter, so the line must be copied
							' in and read back.
							GP.modComum.glbParametro = Me.locLinhaImpressao
							GP.modGPLIB.TiraEnter()
							Me.locLinhaImpressao = GP.modComum.glbParametro

							' Indexes are (grid row, position in the row, line of the slip); index
							' 0 of the first two dimensions is never filled.
							ArrayPaginaFrente(coluna, linha, x) = Me.locLinhaImpressao

							flgNaoImprimiuFrenteVerso = True
						Next x


						' Vérifica as Verbas Específicas do Tipo P
						If LocVerbasEspecVerso <> vbNullString Then
							' The back may use a different list of specific items, so it is
							' selected again after the front is done.
							SelecionaVerbasEspecificas(LocVerbasEspecVerso)
						End If
						For x = 0 To locNrLinhaCcheque - 1
							locLinhaImpressao = Space(locnrColunaCcheque)
							For Y = 1 To UBound6(TabPosicaoCampoVerso, 1)
								If TabPosicaoCampoVerso(Y).nrLinha = x Then
									If TabPosicaoCampoVerso(Y).nrRepeticoes > 0 Then
										Me.snpSelecao.MoveFirst()

										terceiroUBoundArray = 0
										' Imprime campos com repetição
										Do Until Me.snpSelecao.EOF
											flgTipoBoleto = False
											' Se é o Boleto do Santander alguns campos são especificos do recibo. Ele passa por esta parte do programa, mas não é impresso. para não dar problema, esta sendo testado aqui.
											If inContracheque = True Then
												flgTipoBoleto = True
												terceiroUBoundArray = terceiroUBoundArray + 1
												' Same counting as the front, kept in the back's own
												' table, so front and back fields advance
												' independently.
												segundoUBoundArray = FrenteVersoImprimeLandscapeControleRetorna(2, TabPosicaoCampoVerso(Y).cdTipoVerba, TabPosicaoCampoVerso(Y).nrCampoBoletim, TabPosicaoCampoVerso(Y).inImprimeDescricao)
												If terceiroUBoundArray > segundoUBoundArray Then
													FrenteVersoImprimeLandscapeControle(2, TabPosicaoCampoVerso(Y).cdTipoVerba, TabPosicaoCampoVerso(Y).nrCampoBoletim, TabPosicaoCampoVerso(Y).inImprimeDescricao, terceiroUBoundArray)
													Exit Do
												End If
											Else
												Select Case Me.snpSelecao("TpCategoria").Value
													Case "F"
														Select Case TabPosicaoCampoVerso(Y).cdTipoVerba
															Case 1, 4, 5, 7
																flgTipoBoleto = True
																terceiroUBoundArray = terceiroUBoundArray + 1
														End Select
													Case "P"
														Select Case TabPosicaoCampoVerso(Y).cdTipoVerba
															Case 1, 4, 5, 7
																flgTipoBoleto = True
																terceiroUBoundArray = terceiroUBoundArray + 1
														End Select
													Case "V"
														Select Case TabPosicaoCampoVerso(Y).cdTipoVerba
															Case 3, 5, 6, 7
																flgTipoBoleto = True
																terceiroUBoundArray = terceiroUBoundArray + 1
														End Select
													Case "D"
														Select Case TabPosicaoCampoVerso(Y).cdTipoVerba
															Case 2, 4, 6, 7
																flgTipoBoleto = True
																terceiroUBoundArray = terceiroUBoundArray + 1
														End Select
												End Select

												If flgTipoBoleto = True Then
													segundoUBoundArray = FrenteVersoImprimeLandscapeControleRetorna(2, TabPosicaoCampoVerso(Y).cdTipoVerba, TabPosicaoCampoVerso(Y).nrCampoBoletim, TabPosicaoCampoVerso(Y).inImprimeDescricao)
													If terceiroUBoundArray > segundoUBoundArray Then
														FrenteVersoImprimeLandscapeControle(2, TabPosicaoCampoVerso(Y).cdTipoVerba, TabPosicaoCampoVerso(Y).nrCampoBoletim, TabPosicaoCampoVerso(Y).inImprimeDescricao, terceiroUBoundArray)
														Exit Do
													End If
												End If
											End If
											Me.snpSelecao.MoveNext()
										Loop
									Else
										Me.snpSelecao.MoveFirst()
										' Volta o Repetidor para zero
										terceiroUBoundArray = 0
									End If
									If Me.snpSelecao.EOF = False Then
										Me.regPosicaoCampo = TabPosicaoCampoVerso(Y)
										Me.FrenteVersoTrataCampo()
									End If
								End If
							Next Y
							GP.modComum.glbParametro = Me.locLinhaImpressao
							GP.modGPLIB.TiraEnter()
							Me.locLinhaImpressao = GP.modComum.glbParametro

							' Salva frente e verso no Array para montagem da página depois
							ArrayPaginaVerso(coluna, linha, x) = Me.locLinhaImpressao

							flgNaoImprimiuFrenteVerso = True
						Next x

						' Slips fill positions across a row first, then move down; when the grid
						' is full the page is printed. Example: 3 per row and 2 rows give 6 slips
						' per page.
						linha = linha + 1
						If linha > Me.locnrOcorrenciaCcheque Then
							linha = 1
							coluna = coluna + 1
							If coluna > Me.locnrCCVertical Then
								Me.FrenteVersoImprimePagina()
								' Set back to True as soon as a line is stored, so the final call
								' only prints a page holding unprinted slips.
								flgNaoImprimiuFrenteVerso = False
								coluna = 1
								linha = 1
							End If
						End If
					Loop
				End If
				Me.snpSelecao.Close()
			End If
			Me.snpFuncionario.MoveNext()
		Loop

		' Prints the last page when it is only partly filled.
		If flgNaoImprimiuFrenteVerso = True Then Me.FrenteVersoImprimePagina()
SaidaFinal:
	End Sub

	''' <summary>
	''' Stores the count of printed records for the entry matching type, field and description flag,
	''' appending a new entry when none matches.
	''' </summary>
	Private Sub FrenteVersoImprimeLandscapeControle(ByVal parArray As Short, ByVal parTipo As Short, ByVal parCampo As Short, ByVal parDescricao As Short, ByVal parContador As Short)
		Dim contador As Short
		Dim segundoUBoundArray As Short

		If parArray = 1 Then
			' Se não achar atualiza o registro, o Contador se mantem
			segundoUBoundArray = UBound6(arrayControleFrente, 1)
			contador = 0
			Do While contador <= segundoUBoundArray
				If arrayControleFrente(contador).cdTipo = parTipo And arrayControleFrente(contador).cdCampo = parCampo And arrayControleFrente(contador).inImprimeDescricao = parDescricao Then
					arrayControleFrente(contador).nrOcorrencia = parContador
					Exit Sub
				End If
				contador = contador + 1
			Loop
			' última ocorrência + 1
			ReDim Preserve arrayControleFrente(UBound6(arrayControleFrente, 1) + 1)
			arrayControleFrente(UBound6(arrayControleFrente, 1)).cdTipo = parTipo
			arrayControleFrente(UBound6(arrayControleFrente, 1)).cdCampo = parCampo
			arrayControleFrente(UBound6(arrayControleFrente, 1)).inImprimeDescricao = parDescricao
			arrayControleFrente(UBound6(arrayControleFrente, 1)).nrOcorrencia = parContador
		Else
			' Se não achar atualiza o registro, o Contador se mantem
			segundoUBoundArray = UBound6(arrayControleVerso, 1)
			contador = 0
			Do While contador <= segundoUBoundArray
				If arrayControleVerso(contador).cdTipo = parTipo And arrayControleVerso(contador).cdCampo = parCampo And arrayControleVerso(contador).inImprimeDescricao = parDescricao Then
					arrayControleVerso(contador).nrOcorrencia = parContador
					Exit Sub
				End If
				contador = contador + 1
			Loop
			' última ocorrência + 1
			ReDim Preserve arrayControleVerso(UBound6(arrayControleVerso, 1) + 1)
			arrayControleVerso(UBound6(arrayControleVerso, 1)).cdTipo = parTipo
			arrayControleVerso(UBound6(arrayControleVerso, 1)).cdCampo = parCampo
			arrayControleVerso(UBound6(arrayControleVerso, 1)).inImprimeDescricao = parDescricao
			arrayControleVerso(UBound6(arrayControleVerso, 1)).nrOcorrencia = parContador
		End If
	End Sub

	''' <summary>
	''' Returns 0 when no entry matches, so the first qualifying record of a new field is always
	''' printed.
	''' </summary>
	Private Function FrenteVersoImprimeLandscapeControleRetorna(ByVal parArray As Short, ByVal parTipo As Short, ByVal parCampo As Short, ByVal parDescricao As Short) As Short
		Dim contador As Short
		Dim segundoUBoundArray As Short

		FrenteVersoImprimeLandscapeControleRetorna = 0
		If parArray = 1 Then
			segundoUBoundArray = UBound6(arrayControleFrente, 1)
			contador = 0
			Do While contador <= segundoUBoundArray
				If arrayControleFrente(contador).cdTipo = parTipo And arrayControleFrente(contador).cdCampo = parCampo And arrayControleFrente(contador).inImprimeDescricao = parDescricao Then
					FrenteVersoImprimeLandscapeControleRetorna = arrayControleFrente(contador).nrOcorrencia
					Exit Function
				End If
				contador = contador + 1
			Loop
		Else
			segundoUBoundArray = UBound6(arrayControleVerso, 1)
			contador = 0
			Do While contador <= segundoUBoundArray
				If arrayControleVerso(contador).cdTipo = parTipo And arrayControleVerso(contador).cdCampo = parCampo And arrayControleVerso(contador).inImprimeDescricao = parDescricao Then
					FrenteVersoImprimeLandscapeControleRetorna = arrayControleVerso(contador).nrOcorrencia
					Exit Function
				End If
				contador = contador + 1
			Loop
		End If

	End Function

	Private Sub FrenteVersoImprimePagina()
		' Cada arquivo deve sair com divisão da Frente e Verso para o Canal Digital.

		Dim linha As Short
		Dim colunaImpressao As Short
		Dim coluna As Short
		Dim locLinha As String

		' Full line width is slots per row * (slip width + gap); 3 slots of 80 plus 5 give 255
		' columns.
		locLinha = Space(locnrOcorrenciaCcheque * (locnrColunaCcheque + locnrColunaEntreCcheque))
		For linha = 1 To Me.locnrLinhaInicioFrente
			locLinha = Space(locnrOcorrenciaCcheque * (locnrColunaCcheque + locnrColunaEntreCcheque))
			If Trim(txtNmArquivo.Text) <> vbNullString Then
				FilePrintLine6(Me.locArquivoSaida, locLinha)
			Else
				SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
			End If
		Next linha

		locLinha = Space(Me.locnrOcorrenciaCcheque * (Me.locnrColunaCcheque + Me.locnrColunaEntreCcheque))
		' Slips stored under the same grid row are printed side by side on one line, one text line
		' of the slip at a time.
		For linha = 1 To UBound6(ArrayPaginaFrente, 1)
			For coluna = 0 To UBound6(ArrayPaginaFrente, 3)
				For colunaImpressao = 1 To UBound6(ArrayPaginaFrente, 2)
					' Start column of a slot is (slot - 1) * (width + gap) + 1. Example: width 80
					' and gap 5 put slots 1, 2 and 3 at columns 1, 86 and 171.
					SULibrary.modSUPRINT.supMontaLinha(locLinha, ArrayPaginaFrente(linha, colunaImpressao, coluna), Me.locnrColunaCcheque, "E", ((colunaImpressao * (Me.locnrColunaCcheque + Me.locnrColunaEntreCcheque)) - (Me.locnrColunaCcheque + Me.locnrColunaEntreCcheque)) + 1)
				Next colunaImpressao
				If Trim(txtNmArquivo.Text) <> vbNullString Then
					' Accent conversion applies only to file output, and only when the option is
					' unchecked.
					If chkAcentuacao.Value = System.Windows.Forms.CheckState.Unchecked Then
						locLinha = funConverteAcento(locLinha)
					End If
					FilePrintLine6(Me.locArquivoSaida, locLinha)
				Else
					SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
				End If
				locLinha = Space(Me.locnrOcorrenciaCcheque * (Me.locnrColunaCcheque + Me.locnrColunaEntreCcheque))
			Next coluna
		Next linha

		' Fronts and backs go on separate pages so they can be split into their own files.
		SULibrary.modSUPRINT.supNovaPagina()

		' locnrLinhaInicio não pode ser zerada para que no próximo contracheque ele inicie com a diferença.
		For linha = 1 To Me.locnrLinhaInicioVerso
			locLinha = Space(Me.locnrOcorrenciaCcheque * (Me.locnrColunaCcheque + Me.locnrColunaEntreCcheque))
			If Trim(txtNmArquivo.Text) <> vbNullString Then
				FilePrintLine6(Me.locArquivoSaida, locLinha)
			Else
				SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
			End If
		Next linha

		locLinha = Space(Me.locnrOcorrenciaCcheque * (Me.locnrColunaCcheque + Me.locnrColunaEntreCcheque))
		For linha = 1 To UBound6(ArrayPaginaVerso, 1)
			For coluna = 0 To UBound6(ArrayPaginaVerso, 3)
				For colunaImpressao = 1 To UBound6(ArrayPaginaVerso, 2)
					If Me.locInverteVerso = 1 Then
						' Mirrors the slot order across the line: with 3 slots, slot 1 goes to
						' column 171 and slot 3 to column 1.
						SULibrary.modSUPRINT.supMontaLinha(locLinha, ArrayPaginaVerso(linha, colunaImpressao, coluna), Me.locnrColunaCcheque, "E", ((((UBound6(ArrayPaginaVerso, 2) - colunaImpressao) + 1) * (Me.locnrColunaCcheque + Me.locnrColunaEntreCcheque)) - (Me.locnrColunaCcheque + Me.locnrColunaEntreCcheque)) + 1)
					Else
						SULibrary.modSUPRINT.supMontaLinha(locLinha, ArrayPaginaVerso(linha, colunaImpressao, coluna), Me.locnrColunaCcheque, "E", ((colunaImpressao * (Me.locnrColunaCcheque + Me.locnrColunaEntreCcheque)) - (Me.locnrColunaCcheque + Me.locnrColunaEntreCcheque)) + 1)
					End If
				Next colunaImpressao
				If Trim(txtNmArquivo.Text) <> vbNullString Then
					If chkAcentuacao.Value = System.Windows.Forms.CheckState.Unchecked Then
						locLinha = funConverteAcento(locLinha)
					End If
					FilePrintLine6(Me.locArquivoSaida, locLinha)
				Else
					SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
				End If
				locLinha = Space(Me.locnrOcorrenciaCcheque * (Me.locnrColunaCcheque + Me.locnrColunaEntreCcheque))
			Next coluna
		Next linha

		SULibrary.modSUPRINT.supNovaPagina()

		' Recreated empty so slots not reached on a later, partial page do not repeat text from
		' this page.
		Erase ArrayPaginaFrente
		Erase ArrayPaginaVerso
		' Mexer na primeira dimensão do array, para colocar a próxima coluna. Ex: Frente e Verso
		ReDim ArrayPaginaFrente(Me.locnrCCVertical, Me.locnrOcorrenciaCcheque, Me.locNrLinhaCcheque)
		ReDim ArrayPaginaVerso(Me.locnrCCVertical, Me.locnrOcorrenciaCcheque, Me.locNrLinhaCcheque)
	End Sub

	''' <summary>
	''' Returns the value of the configured specific item for the current field, or 0 when the item
	''' is absent or the field number is not one of those handled.
	''' </summary>
	Private Function FrenteVersoVerificaVerbaEspecifica() As Object
		Dim valor As Object
		valor = 0
		' MoveFirst only when records exist; with none, EOF ends the loop at once and 0 is
		' returned.
		If Me.snpVerbasEspec.RecordCount > 0 Then
			Me.snpVerbasEspec.MoveFirst()
		End If
		Do While Me.snpVerbasEspec.EOF = False
			' The scan does not stop at a match, so with several records of the same item the last
			' one wins.
			If Me.snpVerbasEspec("cdVerba").Value = Me.regPosicaoCampo.cdVerbaEspecifica Then
				' Fields 124, 194 and 211 take the monthly value, 126 the monthly quantity, 122
				' the calculation base and 121 the complement.
				If Me.regPosicaoCampo.nrCampoBoletim = 124 Or Me.regPosicaoCampo.nrCampoBoletim = 194 Or Me.regPosicaoCampo.nrCampoBoletim = 211 Then
					valor = Me.snpVerbasEspec("vlMensal").Value
				ElseIf Me.regPosicaoCampo.nrCampoBoletim = 126 Then
					valor = Me.snpVerbasEspec("qtMensal").Value
				ElseIf Me.regPosicaoCampo.nrCampoBoletim = 122 Then
					valor = Me.snpVerbasEspec("vlBaseCalculo").Value
				ElseIf Me.regPosicaoCampo.nrCampoBoletim = 121 Then
					valor = Me.snpVerbasEspec("vlComplemento").Value
				End If
			End If
			Me.snpVerbasEspec.MoveNext()
		Loop
		FrenteVersoVerificaVerbaEspecifica = valor
	End Function
End Class
