' Imports a variable-movement file into the database for one calculation sequence. It validates
' the form, refuses a sequence that already has movement, and opens a log file next to the input.
' It then reads the file in either delimited or positional layout and loads each line starting
' with "2" into the dsConteudoCampo values of TabTabelaDBArquivo. It calls AlimentaTabela for each
' such line inside its own transaction. At the end it writes imported rows and totals to the log,
' can print a report of blocked movement, and stores the field positions and the file on the
' SequenciaImportacao record.
Option Strict Off
Option Explicit On

Imports GP
Imports GP.Comum
Imports GP.Comum.modComum
Imports GP.Comum.modFILTRO
Imports GP.Comum.modGeral
Imports GP.Comum.modInterface
Imports GP.Comum.modSEG
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrImportacaoMv
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' Every validation failure before the input file is opened exits early, with focus or the grid
	''' cursor moved to the offending control so the user can correct it.
	''' </summary>
	Private Sub Executa_CEF()
		
		' locOrdenacao holds indexes into TabTabelaDBArquivo and locImportadosAntesExec holds each
		' entry's source field number. Both are 1-based with element 0 unused, and they are
		' permuted together so position k of each still refers to the same mapping entry.
		Dim locOrdenacao() As Short
		Dim locContImp As Short
		Dim locImportadosAntesExec() As Short
		
		Dim locPosInicioMatric As String
		Dim locPosInicioContr As String
		
		'Atualiza Matrícula
		
		locPosInicioMatric = ""
		locPosInicioContr = ""
		
		Call TrocaTab(picPrincipal, 1)
		
		' The sequence number keys both the duplicate-movement query and the SequenciaImportacao
		' lookup below, so blank or zero is rejected before any work.
		If Trim(mskNrSequencia.Text) = "" Or Trim(mskNrSequencia.Text) = "0" Then
			supSMsgBox("Informe Sequência para Importação.", vbExclamation)
			supVoltaCampo(mskNrSequencia)
			Exit Sub
			
		End If
		
		Dim locIndice As Short
		Dim locIndice2 As Short
		Dim locIndice3 As Short
		Dim locPosFim As Short
		Dim locUltimoCampo As Short
		Dim locNrCampo As Short
		Dim locPasso As Short
		
		locUltimoCampo = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
		For locIndice = 1 To locUltimoCampo
			' Empty width becomes "0", and a zero or empty start also forces the start to "0". For
			' example, start "5" with width "" becomes "0"/"0" and the field is simply not read,
			' while start "" with width "4" becomes "0"/"4".
			TabTabelaDBArquivo(locIndice).inQtdadeBytes = If(TabTabelaDBArquivo(locIndice).inQtdadeBytes = "", "0", TabTabelaDBArquivo(locIndice).inQtdadeBytes)
			TabTabelaDBArquivo(locIndice).inPosicaoInicial = If(TabTabelaDBArquivo(locIndice).inPosicaoInicial = "" Or TabTabelaDBArquivo(locIndice).inQtdadeBytes = "0", "0", TabTabelaDBArquivo(locIndice).inPosicaoInicial)
			If cboTipoFormatacao.ListIndex = 1 Then
				' Verificar se está na mesma posição (Início e/ou Largura) de outro campo
				' VERIFICA LARGURA E CAMPOS INICIAIS
				If (TabTabelaDBArquivo(locIndice).inPosicaoInicial = "0" And TabTabelaDBArquivo(locIndice).inQtdadeBytes <> "0") Or (TabTabelaDBArquivo(locIndice).inPosicaoInicial <> "0" And TabTabelaDBArquivo(locIndice).inQtdadeBytes = "0") Then
					supSMsgBox("Posição inicial e/ou largura inválida!", vbExclamation)
					
					Call TrocaTab(picPrincipal, 1)
					Me.tgrTabelaDB.RowIndex = locIndice
					Me.tgrTabelaDB.ColumnIndex = 3
					Exit Sub
				End If
			End If
		Next locIndice
		
		
		' In delimited mode the field separator and the date separator must differ, otherwise date
		' values would be split as if they were separate fields.
		If cboTipoFormatacao.ListIndex = 0 Then
			
			If Trim(txtSeparadorCampo.Text) = Trim(txtinDelimitadorData.Text) Then
				supSMsgBox("Delimitador de Campo deve ser diferente do Separador da Data!", vbExclamation)
				Call TrocaTab(picPrincipal, 0)
				supVoltaCampo(Me.txtinDelimitadorData)
				Exit Sub
			End If
			
		End If
		'Verificar se já possui movimento para esta Sequência
		glbSQL = "Select top 1 * from MovimentoVariavel where dtCompetencia = #" & VB6Methods.Format6(lblData.Caption, "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & " and tpCalculo =" & Val(Mid(lblTpCalculo.Caption, 1, 2))
		glbSQL = glbSQL & " and sqHabilitacao =" & Val(lblSqCalculo.Caption)
		glbSQL = glbSQL & " and sqIntegracao =" & Val(mskNrSequencia.Text)
		
		If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenForwardOnly, glbPlataforma, snpWork) Then
			Exit Sub
		End If
		
		' An existing row aborts the run so the same sequence is not imported twice.
		If Not snpWork.EOF Then
			supSMsgBox("Já existe movimento para esta Sequência.", vbExclamation)
			supVoltaCampo(txtdsFormatacao)
			snpWork.Close()
			Exit Sub
		End If
		snpWork.Close()
		
		glbArqErrosAberto = 0
		' Errors are trapped inline here so a failed close or open of the log can be checked
		' through Err.Number; the structured handler takes over again further down.
		On Error Resume Next
		VB6FileMethods.FileClose6(locNumeroArquivoErro)
		Err.Number = 0
		' The log takes the input name up to and including its first dot, plus "Log": "mov.txt"
		' gives "mov.Log". A name without a dot yields just "Log".
		locNomeArquivoErro = Mid(txtNMArquivoIntegracao.Text, 1, InStr(1, txtNMArquivoIntegracao.Text, ".", vbTextCompare))
		locNomeArquivoErro = locNomeArquivoErro & "Log"
		locNumeroArquivoErro = VB6FileMethods.FreeFile6(0)
		VB6FileMethods.FileOpen6(locNumeroArquivoErro, locNomeArquivoErro, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
		If Err.Number <> 0 Then
			supSMsgBox("Erro na Abertura do Arquivo de Erros : " & locNomeArquivoErro, vbExclamation)
			Err.Number = 0
			txtNMArquivoIntegracao.Enabled = True
			Call TrocaTab(picPrincipal, 0)
			Exit Sub
		End If
		glbArqErrosAberto = True
		' Log header; failure and warning lines are written under this banner during the import,
		' and imported rows are appended after the loop.
		VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, " ")
		VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, "           Resumo da atualizacao da tabela: " & cboTabela.Text)
		VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, " ")
		VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, "Data/hora: " & Now)
		VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, " ")
		VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, "Arquivo de integracao: " & locNomeArquivo)
		VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, " ")
		VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, " ")
		VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, "Registros com Falha ou aviso na importação --------------------------------------")
		VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, " ")
		' From here any runtime error jumps to Trata_Erro.
		On Error GoTo Trata_Erro
		
		glbDynasetAberto = 0
		glbDynasetAberto = True
		
		glbTotalRegistros = 0
		glbTotalErros = 0
		
		
		' Grid column 2 is hidden for positional layout and shown for delimited.
		Me.tgrTabelaDB.ColumnVisible(2) = If(cboTipoFormatacao.ListIndex = 1, 0, 1)
		
		Dim estado_variavel_102
		estado_variavel_102 = Nothing
		
		'Ordenação Campos
		If Trim(txtSeparadorCampo.Text) <> "" Then
			' Delimited mode only: orders the mappings by source field number, because the
			' per-line extraction below walks each line forward once and can only hand out parts
			' in ascending order. locPasso starts at Int((n+1)/2) and drops by 1 each pass down to
			' 1.
			locContImp = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
			locPasso = Int((locContImp + 1) / 2)
			ReDim locOrdenacao(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1))
			ReDim locImportadosAntesExec(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1))
			For locIndice = 1 To VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
				locOrdenacao(locIndice) = locIndice
				locImportadosAntesExec(locIndice) = TabTabelaDBArquivo(locIndice).nrCampoIntegracao
			Next locIndice
			
			Dim TempIndice As Short
			
			' Example with n = 5. Gap 3 gives TempIndice 2, comparing 1↔4 and 2↔5. Gap 2 gives
			' TempIndice 3, comparing 1↔3, 2↔4, then 3↔5. Gap 1 compares 1↔2, 2↔3, 3↔4 and 4↔5.
			' The cap on estado_variavel_102 keeps locIndice + locPasso within n.
			Do
				' Qt de iterações
				TempIndice = (locContImp + 1) / locPasso
				locIndice2 = 1
				For locIndice3 = 1 To TempIndice - 1
					estado_variavel_102 = locIndice2 + locPasso - 1
					If estado_variavel_102 > locContImp - locPasso Then
						estado_variavel_102 = locContImp - locPasso
					End If
					
					For locIndice = locIndice2 To CShort(estado_variavel_102)
						' Each swap exchanges both the field number and the mapping index so the
						' two arrays stay paired.
						If locImportadosAntesExec(locIndice) > locImportadosAntesExec(locIndice + locPasso) Then
							locNrCampo = locImportadosAntesExec(locIndice)
							locImportadosAntesExec(locIndice) = locImportadosAntesExec(locIndice + locPasso)
							locImportadosAntesExec(locIndice + locPasso) = locNrCampo
							
							locNrCampo = locOrdenacao(locIndice)
							locOrdenacao(locIndice) = locOrdenacao(locIndice + locPasso)
							locOrdenacao(locIndice + locPasso) = locNrCampo
						End If
					Next locIndice
					locIndice2 = locIndice2 + locPasso
				Next locIndice3
				locPasso = locPasso - 1
			Loop While locPasso > 0
		End If
		
		locNomeArquivo = txtNMArquivoIntegracao.Text
		locNumeroArquivo = VB6FileMethods.FreeFile6(0)
		VB6FileMethods.FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
		If Err.Number <> 0 Then
			supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArquivo, vbExclamation)
			supVoltaCampo(txtNMArquivoIntegracao)
			Exit Sub
		End If
		glbArqIntegracaoAberto = True
		
		'primeira linha -> nome dos campos
		Dim locPosInicial As Short
		' Positional files never have a header line, so the checkbox is cleared to match.
		If cboTipoFormatacao.ListIndex = 1 Then
			chkNmCamposPrimeiraLinha.Value = System.Windows.Forms.CheckState.Unchecked
		End If
		If cboTipoFormatacao.ListIndex = 1 Then
			' Posicional
		Else
			' Delimitado
			If chkNmCamposPrimeiraLinha.Value <> 0 Then
				If Not VB6FileMethods.EOF6(locNumeroArquivo) Then
					' The first line is consumed as a header. Each separator-terminated part
					' becomes a TabArquivoIntegracao entry named after its text and numbered from
					' 1, and the grid row count follows the array size.
					locRegistro = VB6FileMethods.FileLineInput6(locNumeroArquivo)
					locPosInicial = 1
					i = 1
					ReDim TabArquivoIntegracao(0)
					' A part counts only when a separator follows it. "A;B;C" with ";" yields two
					' entries, A and B. glbQtdCampos grows by one per part and is not reset in
					' this method.
					While InStr(locPosInicial, locRegistro, Trim(txtSeparadorCampo.Text), vbBinaryCompare) <> 0
						ReDim Preserve TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) + 1)
						locPosFim = InStr(locPosInicial, locRegistro, Trim(txtSeparadorCampo.Text), vbBinaryCompare) - 1
						TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nmcampo2 = Mid(locRegistro, locPosInicial, locPosFim - locPosInicial + 1)
						TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
						TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = i
						tgrArquivoIntegracao.Rows = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
						tgrArquivoIntegracao.RowIndex = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
						locPosInicial = locPosFim + VB6Methods.Len6(Trim(txtSeparadorCampo.Text)) + 1
						i = i + 1
						glbQtdCampos = glbQtdCampos + 1
					End While 
				End If
				If VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) > 0 Then
					tgrArquivoIntegracao.RowIndex = 1
					tgrArquivoIntegracao.Refresh(0)
				End If
			Else
				' Without a header, the first line is only used to count parts, which are named
				' "Parte1", "Parte2", and so on.
				If Not VB6FileMethods.EOF6(locNumeroArquivo) Then
					locRegistro = VB6FileMethods.FileLineInput6(locNumeroArquivo)
					locPosInicial = 1
					i = 1
					ReDim TabArquivoIntegracao(0)
					While InStr(locPosInicial, locRegistro, Trim(txtSeparadorCampo.Text), vbBinaryCompare) <> 0
						ReDim Preserve TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) + 1)
						locPosFim = InStr(locPosInicial, locRegistro, Trim(txtSeparadorCampo.Text), vbBinaryCompare) - 1
						TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nmcampo2 = "Parte" & i
						TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
						TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = i
						tgrArquivoIntegracao.Rows = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
						tgrArquivoIntegracao.RowIndex = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
						locPosInicial = locPosFim + VB6Methods.Len6(Trim(txtSeparadorCampo.Text)) + 1
						i = i + 1
						glbQtdCampos = glbQtdCampos + 1
					End While 
					If VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) > 0 Then
						tgrArquivoIntegracao.RowIndex = 1
						tgrArquivoIntegracao.Refresh(0)
					End If
				End If
				
				' The file is closed and reopened so the line just read for counting is read again
				' as data by the main loop.
				VB6FileMethods.FileClose6(locNumeroArquivo)
				Err.Number = 0
				locNomeArquivo = txtNMArquivoIntegracao.Text
				locNumeroArquivo = VB6FileMethods.FreeFile6(0)
				VB6FileMethods.FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
				If Err.Number <> 0 Then
					supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArquivo, vbExclamation)
					VB6FileMethods.FileClose6(locNumeroArquivo)
					Err.Number = 0
					supLimpaForm(Me.Form)
					Exit Sub
				End If
				glbArqIntegracaoAberto = True
			End If
		End If
		
		glbSQL = "Select * from SequenciaImportacao "
		glbSQL = glbSQL & " where tpCalculo =" & Val(Mid(lblTpCalculo.Caption, 1, 2))
		glbSQL = glbSQL & " and dtImportacao = #" & VB6Methods.Format6(lblData.Caption, "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & " and sqHabilitacao =" & Val(lblSqCalculo.Caption)
		glbSQL = glbSQL & " and nrSequencia =" & Val(mskNrSequencia.Text)
		' A dynamic cursor is used because this record is edited and updated at the end of a
		' successful run.
		If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adOpenDynamic, glbPlataforma, snpSequenciaImportacao) Then
			Exit Sub
		End If
		
		If snpSequenciaImportacao.EOF Then
			supSMsgBox("Sequência para Importação não Cadastrada", vbExclamation)
			
			VB6FileMethods.FileClose6(locNumeroArquivo)
			supVoltaCampo(mskNrSequencia)
			Exit Sub
		End If
		
		' When absence or leave checks apply, the temporary blocked-movement table and its
		' counters start empty for this run.
		If funVerificaParFalta() Or funVerificaParAfastamento() Then
			funLimpaTabelaTemp()
			locTotRegRejeitados = 0
			locvlrTotalImportado = 0
			locvlrTotalBloqueado = 0
		End If
		
		Dim locFaltosos() As String
		locSomaImportados = 0
		ReDim locFaltosos(0)
		Dim locPosicaoMatriculaPosicao As String
		Dim locPosicaoContrato As String
		locPosicaoMatriculaPosicao = ""
		locPosicaoContrato = ""
		
		Call InstanciaProgressoCria("Aguarde...", 0, 0, "Importando Movimento", "", "", "", 0)
		Dim locCampoQuebra As String
		locCampoQuebra = ""
		'********* INICIO DO LACO
		While Not VB6FileMethods.EOF6(locNumeroArquivo)
			
			' The cancel flag is cleared for every line, so a cancellation only reflects the line
			' just processed.
			locProcessoCancelado = 0
			
			' Every line is counted here, including lines that are skipped below.
			glbTotalRegistros = glbTotalRegistros + 1
			' Snapshot of the error total; if it is unchanged after AlimentaTabela, the line is
			' treated as imported.
			locTotalErros = glbTotalErros
			
			locRegistro = VB6FileMethods.FileLineInput6(locNumeroArquivo)
			
			' Only lines whose first character is "2" are imported. Each one gets its own
			' transaction, which is committed or rolled back below.
			If Mid(locRegistro, 1, 1) = "2" Then
				
				'Iniciar Transação
				Call supBeginTrans()
				
				If Trim(txtSeparadorCampo.Text) <> "" Then
					
					Dim locNumeroParte As Short
					Dim locContador As Short
					Dim locRetorno As String
					
					locNumeroParte = 0
					locContador = 1
					' Fills dsConteudoCampo in sorted order. A field number of 0, or one above the
					' header part count, yields "".
					For locIndice = 1 To VB6ArrayMethods.UBound6(locImportadosAntesExec, 1)
						If locImportadosAntesExec(locIndice) = 0 Or locImportadosAntesExec(locIndice) > VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) Then
							locRetorno = ""
						Else
							' A field number equal to the part just extracted reuses the previous
							' sorted entry's content. This relies on the sort placing equal
							' numbers next to each other.
							If locImportadosAntesExec(locIndice) = locNumeroParte Then
								locRetorno = TabTabelaDBArquivo(locOrdenacao(locIndice - 1)).dsConteudoCampo
							Else
								locRetorno = ""
								' Scans separators from locContador, counting parts until the
								' wanted number is reached. Example: "2;123;45;" gives part 1 =
								' "2", part 2 = "123" and part 3 = "45". A part past the last
								' separator is never reached and stays "".
								While InStr(locContador, locRegistro, Trim(txtSeparadorCampo.Text), vbBinaryCompare) <> 0
									locPosFim = InStr(locContador, locRegistro, Trim(txtSeparadorCampo.Text), vbBinaryCompare) - 1
									locNumeroParte = locNumeroParte + 1
									If locNumeroParte = locImportadosAntesExec(locIndice) Then
										locRetorno = Mid(locRegistro, locContador, locPosFim - locContador + 1)
										locContador = locPosFim + VB6Methods.Len6(Trim(txtSeparadorCampo.Text)) + 1
										Exit While
									Else
										locContador = locPosFim + VB6Methods.Len6(Trim(txtSeparadorCampo.Text)) + 1
									End If
								End While
							End If
						End If
						TabTabelaDBArquivo(locOrdenacao(locIndice)).dsConteudoCampo = locRetorno
					Next locIndice
				Else
					' Positional mode: each mapping takes inQtdadeBytes characters starting at
					' inPosicaoInicial, and a zero start yields "".
					For locIndice = 1 To VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
						If CShort(TabTabelaDBArquivo(locIndice).inPosicaoInicial) = 0 Then
							TabTabelaDBArquivo(locIndice).dsConteudoCampo = ""
						Else
							' Short lines are padded so Mid always returns the full width. For
							' start 10 and width 5 the line must reach 14; a 12-character line
							' gets two "0" characters, or two spaces for VlComplemento.
							If VB6Methods.Len6(locRegistro) < CShort(TabTabelaDBArquivo(locIndice).inPosicaoInicial) + CShort(TabTabelaDBArquivo(locIndice).inQtdadeBytes) - 1 Then
								If TabTabelaDBArquivo(locIndice).nmCampo = "VlComplemento" Then
									locRegistro = locRegistro & VB6Methods.String6(CShort(TabTabelaDBArquivo(locIndice).inPosicaoInicial) + CShort(TabTabelaDBArquivo(locIndice).inQtdadeBytes) - 1 - VB6Methods.Len6(locRegistro), " ")
								Else
									locRegistro = locRegistro & VB6Methods.String6(CShort(TabTabelaDBArquivo(locIndice).inPosicaoInicial) + CShort(TabTabelaDBArquivo(locIndice).inQtdadeBytes) - 1 - VB6Methods.Len6(locRegistro), "0")
								End If
							End If
							
							' Remembers the first CdMatricula layout as "start;width", e.g. "1;6",
							' to be saved on the sequence record after the run. SqContrato is
							' handled the same way below.
							If locPosicaoMatriculaPosicao = "" And TabTabelaDBArquivo(locIndice).nmCampo = "CdMatricula" Then
								If CShort(TabTabelaDBArquivo(locIndice).inPosicaoInicial) > 0 Then
									locPosicaoMatriculaPosicao = TabTabelaDBArquivo(locIndice).inPosicaoInicial & ";" & TabTabelaDBArquivo(locIndice).inQtdadeBytes
								End If
							End If
							If locPosicaoContrato = "" And TabTabelaDBArquivo(locIndice).nmCampo = "SqContrato" Then
								If CShort(TabTabelaDBArquivo(locIndice).inPosicaoInicial) > 0 Then
									locPosicaoContrato = TabTabelaDBArquivo(locIndice).inPosicaoInicial & ";" & TabTabelaDBArquivo(locIndice).inQtdadeBytes
								End If
							End If
							
							TabTabelaDBArquivo(locIndice).dsConteudoCampo = Mid(locRegistro, CShort(TabTabelaDBArquivo(locIndice).inPosicaoInicial), CShort(TabTabelaDBArquivo(locIndice).inQtdadeBytes))
						End If
					Next locIndice
				End If
				
				
				'CdMatricula
				'CdVerba
				'VlMvtoImportacao
				
				locSqcontrato = 0
				' Reset so a value from a previous line cannot leak. "H3" in this field suppresses
				' the imported-row log line below.
				locRetornoCritica = "0"
				' AlimentaTabela consumes the dsConteudoCampo values just filled in for this line.
				Call AlimentaTabela()
				
				
				
				Call InstanciaProgressoCria("Aguarde...", 0, 0, "Importando Movimento Registros Lidos => " & glbTotalRegistros & " Gravados=> " & (glbTotalRegistros - glbTotalErros), "", "", "", 0)
				
				' No new errors means the line is logged either with its warning text (locAviso)
				' or as imported with its matricula/contract, value and optional complement. The
				' row number shown excludes rejected records.
				If locTotalErros = glbTotalErros Then
					ReDim Preserve locFaltosos(VB6ArrayMethods.UBound6(locFaltosos, 1) + 1)
					If locAviso <> "" Then
						locFaltosos(VB6ArrayMethods.UBound6(locFaltosos, 1)) = locAviso
					Else
						If locAviso = "" And locRetornoCritica <> "H3" Then
							locFaltosos(VB6ArrayMethods.UBound6(locFaltosos, 1)) = CShort(glbTotalRegistros - locTotRegRejeitados) & Space(6) & "Registro importado. Matricula = " & LoccdMatricula & "/" & locSqcontrato & ". Valor: " & VB6Methods.Format6(locUltValor, "###,###,##0.00", 0, 0) & If(locComplemento <> "", "  Complemento: " & locComplemento, "")
						End If
					End If
				End If
				
				'#############################################################################
				'Verifica situação do Processo para definir se Commita ou se Rollback
				If locProcessoCancelado Then
					' A cancelled line is rolled back, and the loop then stops at the check below,
					' leaving earlier committed lines in place.
					Call supRollback()
				Else
					Call supCommitTrans()
				End If
				
			End If
			
			If locProcessoCancelado Then Exit While
			
		End While 
		' LOOP QUE LE AS LINHAS DO ARQUIVO
		' *************************************************************************************
		
		If VB6ArrayMethods.UBound6(locFaltosos, 1) > 0 Then
			VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, " ")
			VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, "Registros importados ------------------------------------------------------------")
			VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, " ")
			For locIndice = 1 To VB6ArrayMethods.UBound6(locFaltosos, 1)
				VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locFaltosos(locIndice))
			Next locIndice
		End If
		VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, " ")
		VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, "Valor Total Importado com Sucesso = " & VB6Methods.Format6(locSomaImportados, "###,###,##0.00", 0, 0))
		
		Call InstanciaProgressoDestroi()
		
		VB6FileMethods.FileClose6(locNumeroArquivo)
		glbArqIntegracaoAberto = False
		VB6FileMethods.FileClose6(locNumeroArquivoErro)
		glbArqErrosAberto = False
		glbDynasetAberto = 0
		
		' Lists the temporary table's blocked movement ordered by matricula and contract.
		' Employees are grouped by printing a subtotal whenever cdMatricula changes.
		If funVerificaParFalta() Or funVerificaParAfastamento() Then
			glbSQL = "SELECT * FROM " & locNomeTabela
			glbSQL = glbSQL & " Order By cdMatricula, sqContrato"
			If Not supCreateRecordset(glbSQL, False, glbDatabaseWork, glbDataBaseWorkODBC, adOpenForwardOnly, glbPlataforma, snpCritica) Then
				Exit Sub
			End If
			
			If snpCritica.EOF = False Then
				If supFMsgBox("Existem funcionários com mvto. bloqueado, deseja visualizar?", vbQuestion + vbYesNo, 0) = vbYes Then
					Dim locMatricAntes As Double
					
					locLinha = Space(132)
					If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@Importação Movimento Variável - Relação de Funcionários com Mvto bloqueado por Falta/Afastamento@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@@>", Nothing) Then
						Exit Sub
					End If
					
					supMontaLinha(locLinha, "Nome                                          Matrícula/Seq.     Verba                              Valor (R$)", 120, "E", 1)
					supImprimeLinha(locLinha, "")
					supImprimeLinha(locLinha, "")
					
					
					While Not snpCritica.EOF
						
						' locMatricAntes starts at 0, so no subtotal is printed before the first
						' employee. The last employee's subtotal is printed after the loop.
						If locMatricAntes <> snpCritica("cdMatricula").Value And locMatricAntes <> 0 Then imprimeTotalMvtoFuncionario(locMatricAntes)
						supMontaLinha(locLinha, BuscaDescricao("pessoa", snpCritica("cdPessoa").Value, "cdPessoa", "nmPessoa", ""), 50, "E", 1)
						supMontaLinha(locLinha, VB6Methods.Format6(snpCritica("cdMatricula").Value, "000000", 0, 0), 6, "E", 50)
						supMontaLinha(locLinha, VB6Methods.Format6(snpCritica("Sqcontrato").Value, "00", 0, 0), 2, "E", 57)
						supMontaLinha(locLinha, VB6Methods.Format6(snpCritica("cdVerba").Value, "0000", 0, 0), 4, "E", 66)
						supMontaLinha(locLinha, " - " & BuscaDescricao("verba", snpCritica("cdVerba").Value, "cdVerba", "dsVerba", ""), 22, "E", 70)
						supMontaLinha(locLinha, snpCritica("vlMvtoImportacao").Value, 12, "D", 95)
						
						supImprimeLinha(locLinha, "")
						locMatricAntes = snpCritica("cdMatricula").Value
						
						snpCritica.MoveNext()
					End While 
					If locMatricAntes <> 0 Then imprimeTotalMvtoFuncionario(locMatricAntes)
					supImprimeLinha(locLinha, "")
					supMontaLinha(locLinha, "Total Registros            => " & VB6Methods.Format6(glbTotalRegistros, "000", 0, 0), 50, "E", 80)
					supImprimeLinha(locLinha, "")
					supMontaLinha(locLinha, "Valor Total Importação     =>  R$ " & locvlrTotalImportado, 50, "E", 80)
					supImprimeLinha(locLinha, "")
					supMontaLinha(locLinha, "Total Registros Rejeitados => " & VB6Methods.Format6(locTotRegRejeitados, "000", 0, 0), 50, "E", 80)
					supImprimeLinha(locLinha, "")
					supMontaLinha(locLinha, "Valor Total Rejeitados     =>  R$ " & locvlrTotalBloqueado, 50, "E", 80)
					supImprimeLinha(locLinha, "")
					supFinalizaRelatorio(Nothing)
					VB6Methods.DoEvents6()
				End If
			End If
			snpCritica.Close()
			
		End If
		
		' Only a run that finished without cancellation saves the recorded matricula and contract
		' positions and stores the imported file in ArqImportado.
		If Not locProcessoCancelado Then
			snpSequenciaImportacao.Edit()
			snpSequenciaImportacao("PoscdMatricula").Value = locPosicaoMatriculaPosicao
			snpSequenciaImportacao("PossqContrato").Value = locPosicaoContrato
			Call supGravaArquivoBanco(locNomeArquivo, snpSequenciaImportacao("ArqImportado"))
			snpSequenciaImportacao.Update(1, False)
		End If
		
		Dim locRetVB As String
		
		locRetVB = ""
		If locProcessoCancelado Then
			locRetVB = "A importação para o Movimento Variável foi cancelada! Os registro(s) processado(s) foram ignorado(s)."
		Else
			' Rejected records are subtracted so the reported count covers only processed ones.
			glbTotalRegistros = glbTotalRegistros - locTotRegRejeitados
			locRetVB = "A importação para o Movimento Variável está completa. " & vbCr & glbTotalRegistros & " registro(s) processado(s)."
		End If
		' When locBloqueio is set, the error and no-error line is left out of the final message.
		If Not locBloqueio Then
			If glbTotalErros = 0 Then
				locRetVB = locRetVB & vbCr & " Nenhum erro detectado."
			Else
				locRetVB = locRetVB & vbCr & "Ocorreram " & glbTotalErros & " erro(s)." & vbCr & "Os erros estão descritos no arquivo " & locNomeArquivoErro
			End If
		End If
		Call supSMsgBox(locRetVB, vbExclamation)
		glbNomeArquivoDisco = locNomeArquivoErro
		' Opens the log file in the report viewer as the run's summary.
		Call supVisualizacaoRelatorio(True, glbNomeArquivoDisco)
		VB6Methods.DoEvents6()
		
		Call DeletaFiltroResultado(0, 0, "MovimentoVariavel", 0)
		
		Exit Sub
		
		'************************* TRATA ERRO ***********************************************
Trata_Erro: 
		Call InstanciaProgressoDestroi()
		
		' supVerificaErro decides recovery: 1 retries the failing statement with Resume, 2 clears
		' the form and exits, and any other result just exits.
		Select Case supVerificaErro(Err)
			Case 1
				Resume
			Case 2
				Call supLimpaForm(Me.Form)
				Exit Sub
			Case Else
				Exit Sub
		End Select
	End Sub
End Class
