' Imports a text file of movement records into the MovimentoVariavel area for one chosen import
' sequence, and writes a log of failures, warnings and imported lines. Executa first checks the
' sequence, the closed-calculation state and the layout, and refuses a sequence that already has
' movement. It then maps the file's columns to the layout fields and feeds each line to
' AlimentaTabela in its own transaction. The shared TabTabelaDBArquivo rows carry each field's
' position, width, column number and current content between the parsing here and AlimentaTabela.
' At the end it totals the log, can print a report of blocked movements, and shows the log.
Imports VBLibrary
Imports VBLibrary.SharedSub
Imports GP.Dominio
Imports GP.Utils
Imports SULibrary
Imports SUControles = SUControls.Controls

Partial Public Class clrImportacaoMv
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' Steps run in a fixed order: validation, the duplicate check, opening the log, building the
	''' column map, opening the input and handling its first line, confirming the sequence, then the
	''' per-line loop and the summaries. Any early Exit Sub leaves whatever was opened before it as
	''' it is.
	''' </summary>
	Private Sub Executa()
		
		Dim locSnpSequencia As VBLibrary.DAORecordset
		
		Dim wrkIntX As Short
		Dim wrkIntY As Short
		Dim wrkIntY2 As Short
		Dim locposicao As Short
		Dim wrkIntJ As Short
		Dim wrkIntT As Short
		Dim wrkIntL As Short
		Dim wrkArraynrcampoIntegracao() As Short
		Dim wrkArraynrcampo() As Short
		Dim wrkintfim1 As Short
		Dim wrkintfim2 As Object
		Dim wrkintinicio2 As Short
		Dim strConteudoCampo As String
		Dim locNrRegistro As Short
		Dim locInCdMatricula As Double
		Dim locArray() As String
		Dim locNmRef As String = ""
		TrocaTab(Me.picPrincipal, 1)
		' An empty sequence or a sequence of "0" is refused before any database access.
		If Trim(Me.mskNrSequencia.Text) = "" Or Trim(Me.mskNrSequencia.Text) = "0" Then
			Call supSMsgBox("Informe Sequência para Importação.", vbExclamation)
			Call supVoltaCampo(Me.mskNrSequencia)
			Exit Sub
		End If
		locNmRef = ""
		' The reference date comes from the sequence row matching both number and calculation
		' type. If none matches, BuscaDescricao looks it up by number alone.
		glbSQL = "Select top 1 * from SequenciaImportacao where  nrSequencia = " & Val(Me.mskNrSequencia.Text)
		glbSQL = glbSQL & " and tpCalculo = " & Val(Me.lblTpCalculo.Caption)
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, locSnpSequencia) Then
			Exit Sub
		End If
		If Not locSnpSequencia.EOF Then
			locNmRef = locSnpSequencia("dtImportacao").Value
		Else
			locNmRef = BuscaDescricao("SequenciaImportacao", Val(Me.mskNrSequencia.Text), "nrSequencia", "dtImportacao", "")
		End If
		locSnpSequencia.Close()
		
		' Type 10 is checked against the complementary closure of its habilitation, and every
		' other type against the closed-calculation check. Both receive the first day of the
		' reference month, so a reference in month mm of year yyyy becomes "01/mm/yyyy".
		If Val(Me.lblTpCalculo.Caption) <> 10 Then
			If VerificaCalculoFechadoData(True, "01/" & VB6Methods.Format6(locNmRef, "mm/yyyy", 0, 0), 0, 9) Then
				Call supVoltaCampo(Me.mskNrSequencia)
				Exit Sub
			End If
		Else
			If funCalculoComplementarEncerrado("01/" & VB6Methods.Format6(locNmRef, "mm/yyyy", 0, 0), Val(Me.lblTpCalculo.Caption), Val(Me.lblSqCalculo.Caption)) Then
				Call supSMsgBox("A habilitação complementar da sequência selecionada está encerrada.", vbInformation)
				Call supVoltaCampo(Me.mskNrSequencia)
				Exit Sub
			End If
		End If
		
		' Empty widths become "0", and a zero width forces the start position to "0" as well. In
		' fixed-column mode (ListIndex 1), a field with exactly one of start and width at zero is
		' refused. The grid then selects that row at column 3.
		For wrkIntX = 1 To VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
			TabTabelaDBArquivo(wrkIntX).inQtdadeBytes = If(TabTabelaDBArquivo(wrkIntX).inQtdadeBytes = "", "0", TabTabelaDBArquivo(wrkIntX).inQtdadeBytes)
			TabTabelaDBArquivo(wrkIntX).inPosicaoInicial = If(TabTabelaDBArquivo(wrkIntX).inPosicaoInicial = "" Or TabTabelaDBArquivo(wrkIntX).inQtdadeBytes = "0", "0", TabTabelaDBArquivo(wrkIntX).inPosicaoInicial)
			If Me.cboTipoFormatacao.ListIndex = 1 Then
				If (TabTabelaDBArquivo(wrkIntX).inPosicaoInicial = "0" And TabTabelaDBArquivo(wrkIntX).inQtdadeBytes <> "0") Or (TabTabelaDBArquivo(wrkIntX).inPosicaoInicial <> "0" And TabTabelaDBArquivo(wrkIntX).inQtdadeBytes = "0") Then
					Call supSMsgBox("Posição inicial e/ou largura inválida!", vbExclamation)
					Call TrocaTab(Me.picPrincipal, 1)
					tgrTabelaDB.RowIndex = wrkIntX
					tgrTabelaDB.ColumnIndex = 3
					Exit Sub
				End If
			End If
		Next 
		' In delimited mode the trimmed field separator must not equal the trimmed date delimiter,
		' because both would split the same text.
		If Me.cboTipoFormatacao.ListIndex = 0 Then
			If Trim(Me.txtSeparadorCampo.Text) = Trim(Me.txtinDelimitadorData.Text) Then
				Call supSMsgBox("Delimitador de Campo deve ser diferente do Separador da Data!", vbExclamation)
				Call TrocaTab(Me.picPrincipal, 0)
				Call supVoltaCampo(Me.txtinDelimitadorData)
				Exit Sub
			End If
		End If
		
		'Verifica movimento existente
		glbSQL = "Select top 1 * from MovimentoVariavel where dtCompetencia = #" & VB6Methods.Format6(Me.lblData.Caption, "mm/dd/yyyy", 0, 0) & "#"
		' The type uses only the first two characters of the label. The competence date is sent as
		' a #mm/dd/yyyy# literal. Any row found for this date, type, habilitation and sequence
		' blocks the import.
		glbSQL = glbSQL & " and tpCalculo =" & Val(Mid(Me.lblTpCalculo.Caption, 1, 2))
		glbSQL = glbSQL & " and sqHabilitacao =" & Val(Me.lblSqCalculo.Caption)
		glbSQL = glbSQL & " and sqIntegracao =" & Val(Me.mskNrSequencia.Text)
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpWork) Then
			Exit Sub
		End If
		If Not snpWork.EOF Then
			Call supSMsgBox("Já existe movimento para esta Sequência.", vbExclamation)
			Call supVoltaCampo(Me.txtdsFormatacao)
			snpWork.Close()
			Exit Sub
		End If
		snpWork.Close()
		
		glbArqErrosAberto = False
		
		' Resume Next lets the close of a log number that may not be open pass silently. Err is
		' cleared so that the check after FileOpen6 sees only the open's own failure.
		On Error Resume Next
		Call VB6FileMethods.FileClose6(locNumeroArquivoErro)
		Err.Number = 0
		' The log name is the integration file name up to and including its first dot, followed by
		' "Log". For example, "mov.txt" gives "mov.Log". With no dot, InStr returns 0 and the name
		' is just "Log".
		locNomeArquivoErro = Mid(Me.txtNMArquivoIntegracao.Text, 1, InStr(1, Me.txtNMArquivoIntegracao.Text, ".", CompareMethod.Text)) & "Log"
		locNumeroArquivoErro = VB6FileMethods.FreeFile6(0)
		Call VB6FileMethods.FileOpen6(locNumeroArquivoErro, locNomeArquivoErro, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
		If Err.Number Then
			Call supSMsgBox("Erro na Abertura do Arquivo de Erros : " & locNomeArquivoErro, vbExclamation)
			Err.Number = 0
			Me.txtNMArquivoIntegracao.Enabled = True
			Call TrocaTab(Me.picPrincipal, 0)
			Exit Sub
		End If
		glbArqErrosAberto = True
		' The log header is written before any line is read. Rejected lines reach the log's first
		' section during the loop, and imported lines are added after it.
		Call VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, " ")
		Call VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, "           Resumo da atualizacao da tabela: " & Me.cboTabela.Text)
		Call VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, " ")
		Call VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, "Data/hora: " & Now)
		Call VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, " ")
		Call VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, "Arquivo de integracao: " & locNomeArquivo)
		Call VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, " ")
		Call VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, " ")
		Call VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, "Registros com Falha ou aviso na importação --------------------------------------")
		Call VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, " ")
		
		' From here, any runtime error jumps to LTrataErro, which closes the progress form and
		' lets supVerificaErro choose between retry, clearing the form and leaving.
		On Error GoTo LTrataErro
		
		glbDynasetAberto = False
		glbDynasetAberto = True
		
		glbTotalRegistros = 0
		
		glbTotalErros = 0
		
		' Grid column 2 is hidden in fixed-column mode and shown otherwise.
		Me.tgrTabelaDB.ColumnVisible(2) = If(Me.cboTipoFormatacao.ListIndex = 1, False, True)
		
		wrkintfim2 = Nothing
		
		' Only with a separator, two parallel arrays are built. wrkArraynrcampo holds the layout
		' field index, and wrkArraynrcampoIntegracao holds that field's file column. Pairs are
		' swapped together, so each field keeps its column while lower column numbers move
		' earlier. This lets the main loop read a line left to right in one scan.
		If Trim(Me.txtSeparadorCampo.Text) <> "" Then
			wrkintfim1 = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
			' The first gap is half of the field count plus one, and it drops by one per pass down
			' to 1. With 4 fields, gap 2 compares positions 1↔3 and 2↔4. Gap 1 then compares 1↔2,
			' 2↔3 and 3↔4 once each.
			wrkIntY2 = Int(((wrkintfim1 + 1) / 2))
			
			ReDim wrkArraynrcampoIntegracao(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1))
			ReDim wrkArraynrcampo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1))
			
			For wrkIntX = 1 To VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
				wrkArraynrcampo(wrkIntX) = wrkIntX
				wrkArraynrcampoIntegracao(wrkIntX) = TabTabelaDBArquivo(wrkIntX).nrCampoIntegracao
			Next wrkIntX
			
			Do 
				wrkIntY = ((wrkintfim1 + 1) / wrkIntY2)
				wrkintinicio2 = 1
				For wrkIntX = 1 To wrkIntY - 1
					wrkintfim2 = wrkintinicio2 + wrkIntY2 - 1
					' The block end is capped at count minus gap, so the comparison index plus gap
					' never passes the last field.
					If wrkintfim2 > wrkintfim1 - wrkIntY2 Then
						wrkintfim2 = wrkintfim1 - wrkIntY2
					End If
					For wrkIntJ = wrkintinicio2 To wrkintfim2
						If wrkArraynrcampoIntegracao(wrkIntJ) > wrkArraynrcampoIntegracao(wrkIntJ + wrkIntY2) Then
							locposicao = wrkArraynrcampoIntegracao(wrkIntJ)
							wrkArraynrcampoIntegracao(wrkIntJ) = wrkArraynrcampoIntegracao(wrkIntJ + wrkIntY2)
							wrkArraynrcampoIntegracao(wrkIntJ + wrkIntY2) = locposicao
							locposicao = wrkArraynrcampo(wrkIntJ)
							wrkArraynrcampo(wrkIntJ) = wrkArraynrcampo(wrkIntJ + wrkIntY2)
							wrkArraynrcampo(wrkIntJ + wrkIntY2) = locposicao
						End If
					Next wrkIntJ
					wrkintinicio2 = wrkintinicio2 + wrkIntY2
				Next wrkIntX
				wrkIntY2 = wrkIntY2 - 1
			Loop Until wrkIntY2 <= 0
		End If
		
		'** Abre o arquivo txt **
		locNomeArquivo = Me.txtNMArquivoIntegracao.Text
		locNumeroArquivo = VB6FileMethods.FreeFile6(0)
		
		Call VB6FileMethods.FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
		If Err.Number <> 0 Then
			Call supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArquivo, vbExclamation)
			Call supVoltaCampo(Me.txtNMArquivoIntegracao)
			Exit Sub
		End If
		
		glbArqIntegracaoAberto = True
		
		' Fixed-column files never have a header line, so the header option is switched off.
		If Me.cboTipoFormatacao.ListIndex = 1 Then
			Me.chkNmCamposPrimeiraLinha.Value = System.Windows.Forms.CheckState.Unchecked
		End If
		
		If Me.cboTipoFormatacao.ListIndex <> 1 Then
			' With the header option set, the first line is consumed and its text becomes the
			' column names. Only text followed by a separator becomes an entry, so "a;b;c" with
			' ";" yields the names a and b.
			If Me.chkNmCamposPrimeiraLinha.Value Then
				If Not VB6FileMethods.EOF6(locNumeroArquivo) Then
					locRegistro = VB6FileMethods.FileLineInput6(locNumeroArquivo)
					wrkIntX = 1
					i = 1
					ReDim TabArquivoIntegracao(0)
					Do While InStr(wrkIntX, locRegistro, Trim(Me.txtSeparadorCampo.Text), CompareMethod.Binary) <> 0
						ReDim Preserve TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) + 1)
						' wrkIntT is the position just before the next separator. The name is the
						' text from wrkIntX up to it, and wrkIntX then jumps past the separator's
						' full length.
						wrkIntT = InStr(wrkIntX, locRegistro, Trim(Me.txtSeparadorCampo.Text), CompareMethod.Binary) - 1
						TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nmcampo2 = Mid(locRegistro, wrkIntX, wrkIntT - wrkIntX + 1)
						TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
						TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = CStr(i)
						Me.tgrArquivoIntegracao.Rows = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
						Me.tgrArquivoIntegracao.RowIndex = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
						
						wrkIntX = wrkIntT + VB6Methods.Len6(Trim(Me.txtSeparadorCampo.Text)) + 1
						i = i + 1
						glbQtdCampos = glbQtdCampos + 1
					Loop 
				End If
				If VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) > 0 Then
					Me.tgrArquivoIntegracao.RowIndex = 1
					Me.tgrArquivoIntegracao.Refresh(0)
				End If
			Else
				' Without a header, the first line only counts the columns, which are named
				' "Parte1", "Parte2" and so on. The file is then closed and reopened so that this
				' line is read again as data.
				If Not VB6FileMethods.EOF6(locNumeroArquivo) Then
					locRegistro = VB6FileMethods.FileLineInput6(locNumeroArquivo)
					wrkIntX = 1
					i = 1
					ReDim TabArquivoIntegracao(0)
					Do While InStr(wrkIntX, locRegistro, Trim(Me.txtSeparadorCampo.Text), CompareMethod.Binary) <> 0
						ReDim Preserve TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) + 1)
						wrkIntT = InStr(wrkIntX, locRegistro, Trim(Me.txtSeparadorCampo.Text), CompareMethod.Binary) - 1
						TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nmcampo2 = "Parte" & CStr(i)
						TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
						TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = CStr(i)
						Me.tgrArquivoIntegracao.Rows = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
						Me.tgrArquivoIntegracao.RowIndex = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
						
						wrkIntX = wrkIntT + VB6Methods.Len6(Trim(Me.txtSeparadorCampo.Text)) + 1
						i = i + 1
						glbQtdCampos = glbQtdCampos + 1
					Loop 
					If VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) > 0 Then
						Me.tgrArquivoIntegracao.RowIndex = 1
						Me.tgrArquivoIntegracao.Refresh(0)
					End If
				End If
				
				' fecha o arquivo
				Call VB6FileMethods.FileClose6(locNumeroArquivo)
				Err.Number = 0
				
				' Reabre o arquivo
				locNomeArquivo = Me.txtNMArquivoIntegracao.Text
				locNumeroArquivo = VB6FileMethods.FreeFile6(0)
				
				Call VB6FileMethods.FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
				
				If Err.Number <> 0 Then
					Call supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArquivo, vbExclamation)
					Call VB6FileMethods.FileClose6(locNumeroArquivo)
					Err.Number = 0
					Call supLimpaForm(MyBase.Form)
					Exit Sub
				End If
				
				glbArqIntegracaoAberto = True
				
			End If
		End If
		
		' The sequence must be registered for the exact date in lblData, the type, the
		' habilitation and the number. Otherwise the input file is closed and the import stops.
		glbSQL = "Select * from SequenciaImportacao "
		glbSQL = glbSQL & " where tpCalculo =" & Val(Mid(Me.lblTpCalculo.Caption, 1, 2))
		glbSQL = glbSQL & " and dtImportacao = #" & VB6Methods.Format6(Me.lblData.Caption, "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & " and sqHabilitacao =" & Val(Me.lblSqCalculo.Caption)
		glbSQL = glbSQL & " and nrSequencia =" & Val(Me.mskNrSequencia.Text)
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpSequenciaImportacao) Then
			Exit Sub
		End If
		
		If snpSequenciaImportacao.EOF Then
			Call supSMsgBox("Sequência para Importação não Cadastrada", vbExclamation)
			' fecha o arquivo
			Call VB6FileMethods.FileClose6(locNumeroArquivo)
			Call supVoltaCampo(Me.mskNrSequencia)
			Exit Sub
		End If
		
		' When absence or leave checks apply, the work table is emptied and the counters for
		' rejected and blocked values restart at zero, since the blocked-movement report reads
		' them at the end.
		If funVerificaParFalta() Or funVerificaParAfastamento() Then
			'* Limpa Tabela Temp
			Call funLimpaTabelaTemp()
			
			locTotRegRejeitados = 0
			locvlrTotalImportado = 0
			locvlrTotalBloqueado = 0
		End If
		
		'* Inicializa Somatoria Totais Importado com sucesso
		locSomaImportados = 0
		
		' locArray keeps index 0 unused, and log entries start at index 1.
		ReDim locArray(0)
		
		'* Instancia o formulario de Progresso
		Call InstanciaProgressoCria("Aguarde...", 0, False, "Importando Movimento", "", "", "", False)
		
		strConteudoCampo = ""
		
		'** Loop principal atualizacao das tabelas
		Do While Not VB6FileMethods.EOF6(locNumeroArquivo)
			
			locProcessoCancelado = False
			
			'*----------------------------------------------------------------------------
			'* Inicio da Transacao
			'*-----------------------------------------------------------------------------
			
			Call supBeginTrans()
			
			glbTotalRegistros = glbTotalRegistros + 1
			
			' The error count before the line is kept, so a line is treated as imported only if
			' processing added no error.
			locTotalErros = glbTotalErros
			
			' leitura de arquivo
			locRegistro = VB6FileMethods.FileLineInput6(locNumeroArquivo)
			
			If Trim(Me.txtSeparadorCampo.Text) <> "" Then
				'----------------------------------------------------
				'   Formato delimitador
				'----------------------------------------------------
				
				'  **** ----------------------------------------------   ****
				'  ****  Separa conteudo dos campos do registro lido  ****
				'  ****   se existir parte do nome do campo trata     ****
				'  **** ----------------------------------------------   ****
				
				wrkIntL = 0
				wrkIntX = 1
				' Fields are visited in ascending column order. Column 0, or a column beyond those
				' counted from the first line, gives empty content. A field mapped to the same
				' column as the previous field copies that field's content. For any other field,
				' the scan goes on from wrkIntX and wrkIntL, where the last field stopped.
				For wrkIntY = 1 To VB6ArrayMethods.UBound6(wrkArraynrcampoIntegracao, 1)
					If wrkArraynrcampoIntegracao(wrkIntY) = 0 Or wrkArraynrcampoIntegracao(wrkIntY) > VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) Then
						strConteudoCampo = ""
					ElseIf wrkArraynrcampoIntegracao(wrkIntY) = wrkIntL Then
						strConteudoCampo = TabTabelaDBArquivo(wrkArraynrcampo(wrkIntY - 1)).dsConteudoCampo
					Else
						strConteudoCampo = ""
						Do While InStr(wrkIntX, locRegistro, Trim(Me.txtSeparadorCampo.Text), CompareMethod.Binary) <> 0
							wrkIntJ = InStr(wrkIntX, locRegistro, Trim(Me.txtSeparadorCampo.Text), CompareMethod.Binary) - 1
							wrkIntL = wrkIntL + 1
							' For columns 1, 3, 3 on "a;b;c;", the first field gets "a". The
							' second field skips "b" and gets "c". The third field copies "c" from
							' the second.
							If wrkIntL = wrkArraynrcampoIntegracao(wrkIntY) Then
								strConteudoCampo = Mid(locRegistro, wrkIntX, wrkIntJ - wrkIntX + 1)
								wrkIntX = wrkIntJ + VB6Methods.Len6(Trim(Me.txtSeparadorCampo.Text)) + 1
								Exit Do
							End If
							wrkIntX = wrkIntJ + VB6Methods.Len6(Trim(Me.txtSeparadorCampo.Text)) + 1
						Loop 
					End If
					TabTabelaDBArquivo(wrkArraynrcampo(wrkIntY)).dsConteudoCampo = strConteudoCampo
				Next 
			Else
				' ----------------------------------------------
				'  Formato coluna
				' ----------------------------------------------
				For wrkIntY = 1 To VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
					' In column mode a zero start gives empty content. CShort raises an error that
					' goes to LTrataErro if a stored position or width is not numeric.
					If CShort(TabTabelaDBArquivo(wrkIntY).inPosicaoInicial) = 0 Then
						TabTabelaDBArquivo(wrkIntY).dsConteudoCampo = ""
					Else
						' A short line is padded up to start plus width minus 1, with spaces for
						' VlComplemento and zeros for any other field. For example, start 10 and
						' width 5 on a 12-character line append 2 characters, so the field reads
						' positions 10 to 14.
						If VB6Methods.Len6(locRegistro) < CShort(TabTabelaDBArquivo(wrkIntY).inPosicaoInicial) + CShort(TabTabelaDBArquivo(wrkIntY).inQtdadeBytes) - 1 Then
							If TabTabelaDBArquivo(wrkIntY).nmCampo = "VlComplemento" Then
								locRegistro = locRegistro & VB6Methods.String6(CShort(TabTabelaDBArquivo(wrkIntY).inPosicaoInicial) + CShort(TabTabelaDBArquivo(wrkIntY).inQtdadeBytes) - 1 - VB6Methods.Len6(locRegistro), " ")
							Else
								locRegistro = locRegistro & VB6Methods.String6(CShort(TabTabelaDBArquivo(wrkIntY).inPosicaoInicial) + CShort(TabTabelaDBArquivo(wrkIntY).inQtdadeBytes) - 1 - VB6Methods.Len6(locRegistro), "0")
							End If
						End If
						TabTabelaDBArquivo(wrkIntY).dsConteudoCampo = Mid(locRegistro, CShort(TabTabelaDBArquivo(wrkIntY).inPosicaoInicial), CShort(TabTabelaDBArquivo(wrkIntY).inQtdadeBytes))
					End If
				Next 
			End If
			
			' Inicializa as variaveis utilizadas para Rescisao
			locSqcontrato = 0
			
			' Inicializa código da critica quando rotina = IMPORTACAO-MV
			locRetornoCritica = "0"
			
			'---------------------------------------------------------------
			'  Manipulas os dados conforme as regras
			'---------------------------------------------------------------
			Call AlimentaTabela()
			
			' The progress form is recreated for each line. It shows lines read and, as written,
			' lines read minus errors.
			Call InstanciaProgressoCria("Aguarde...", 0, False, "Importando Movimento Registros Lidos => " & glbTotalRegistros & " Gravados=> " & glbTotalRegistros - glbTotalErros, "", "", "", False)
			
			' A line without a new error always grows locArray. If a warning exists, the warning
			' is stored. Otherwise a summary is stored unless the critique code is "H3". With "H3"
			' the slot stays empty and prints as a blank line.
			If locTotalErros = glbTotalErros Then
				ReDim Preserve locArray(VB6ArrayMethods.UBound6(locArray, 1) + 1)
				If locAviso <> "" Then
					locArray(VB6ArrayMethods.UBound6(locArray, 1)) = locAviso
				Else
					If locAviso = "" And locRetornoCritica <> "H3" Then
						' The displayed record number is lines read minus rejected lines.
						locNrRegistro = glbTotalRegistros - locTotRegRejeitados
						locArray(VB6ArrayMethods.UBound6(locArray, 1)) = locNrRegistro & Space(6) & "Registro importado. Matricula = " & LoccdMatricula & "/" & locSqcontrato & ". Valor: " & VB6Methods.Format6(locUltValor, "###,###,##0.00", 0, 0) & If(locComplemento <> "", "  Complemento: " & locComplemento, "")
					End If
				End If
			End If
			
			If locProcessoCancelado Then
				Call supRollback()
			Else
				Call supCommitTrans()
			End If
			
			If locProcessoCancelado Then Exit Do
		Loop 
		
		' The imported section is printed only when at least one entry was stored.
		If VB6ArrayMethods.UBound6(locArray, 1) > 0 Then 'Imprime somente se existir registros
			Call VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, " ")
			Call VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, "Registros importados ------------------------------------------------------------")
			Call VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, " ")
			
			For wrkIntX = 1 To VB6ArrayMethods.UBound6(locArray, 1)
				Call VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, locArray(wrkIntX))
			Next 
		End If
		
		Call VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, " ")
		Call VB6FileMethods.FilePrintLine6(locNumeroArquivoErro, "Valor Total Importado com Sucesso = " & VB6Methods.Format6(locSomaImportados, "###,###,##0.00", 0, 0))
		
		' Fecha o formulario de progresso
		Call InstanciaProgressoDestroi()
		
		' fecha os arquivos
		Call VB6FileMethods.FileClose6(locNumeroArquivo)
		glbArqIntegracaoAberto = False
		Call VB6FileMethods.FileClose6(locNumeroArquivoErro)
		glbArqErrosAberto = False
		glbDynasetAberto = False
		
		'----------------------------------------
		' Imprime trabalhadores com mvtos bloq.
		'----------------------------------------
		
		If funVerificaParFalta() Or funVerificaParAfastamento() Then
			glbSQL = "SELECT * "
			glbSQL = glbSQL & " FROM " & locNomeTabela
			glbSQL = glbSQL & " Order By cdMatricula, sqContrato"
			If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Dynaset, glbPlataforma, snpCritica) Then
				Exit Sub
			Else
				If Not snpCritica.EOF Then
					If supFMsgBox("Existem funcionários com mvto. bloqueado, deseja visualizar?", vbQuestion + vbYesNo, 0) = vbYes Then
						locLinha = Space(132)
						If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@>" & "<@Importação Movimento Variável - Relação de Funcionários com Mvto bloqueado por Falta/Afastamento@>" & "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & "<@@>", Nothing) Then Exit Sub
						
						' Column positions in the header text line up with the supMontaLinha start
						' positions used below: name at 1, matricula at 50, contract at 57, verba
						' at 66, description at 70 and value right-aligned at 95.
						Call supMontaLinha(locLinha, "Nome                                          Matrícula/Seq.     Verba                              Valor (R$)", 120, "E", 1)
						Call supImprimeLinha(locLinha, "")
						Call supImprimeLinha(locLinha, "")
						
						Do While Not snpCritica.EOF
							If CDbl(locInCdMatricula) <> snpCritica("cdMatricula").Value And locInCdMatricula <> 0 Then
								imprimeTotalMvtoFuncionario(locInCdMatricula)
							End If
							Call supMontaLinha(locLinha, BuscaDescricao("pessoa", snpCritica("cdPessoa").Value, "cdPessoa", "nmPessoa", ""), 50, "E", 1)
							Call supMontaLinha(locLinha, VB6Methods.Format6(snpCritica("cdMatricula").Value, "000000", 0, 0), 6, "E", 50)
							Call supMontaLinha(locLinha, VB6Methods.Format6(snpCritica("Sqcontrato").Value, "00", 0, 0), 2, "E", 57)
							Call supMontaLinha(locLinha, VB6Methods.Format6(snpCritica("cdVerba").Value, "0000", 0, 0), 4, "E", 66)
							Call supMontaLinha(locLinha, " - " & BuscaDescricao("verba", snpCritica("cdVerba").Value, "cdVerba", "dsVerba", ""), 22, "E", 70)
							Call supMontaLinha(locLinha, snpCritica("vlMvtoImportacao").Value, 12, "D", 95)
							Call supImprimeLinha(locLinha, "")
							
							locInCdMatricula = CDbl(snpCritica("cdMatricula").Value)
							snpCritica.MoveNext()
						Loop 
						
						If locInCdMatricula <> 0 Then
							'* Imprime o toatal de Mvto do Funcionario
							imprimeTotalMvtoFuncionario(locInCdMatricula)
						End If
						
						Call supImprimeLinha(locLinha, "")
						Call supMontaLinha(locLinha, "Total Registros            => " & VB6Methods.Format6(glbTotalRegistros, "000", 0, 0), 50, "E", 80)
						Call supImprimeLinha(locLinha, "")
						Call supMontaLinha(locLinha, "Valor Total Importação     =>  R$ " & locvlrTotalImportado, 50, "E", 80)
						Call supImprimeLinha(locLinha, "")
						Call supMontaLinha(locLinha, "Total Registros Rejeitados => " & VB6Methods.Format6(locTotRegRejeitados, "000", 0, 0), 50, "E", 80)
						Call supImprimeLinha(locLinha, "")
						Call supMontaLinha(locLinha, "Valor Total Rejeitados     =>  R$ " & locvlrTotalBloqueado, 50, "E", 80)
						Call supImprimeLinha(locLinha, "")
						
						Call supFinalizaRelatorio(Nothing)
						
						VB6Methods.DoEvents6()
					End If
				End If
			End If
			snpCritica.Close()
		End If
		
		' Exibe a mensagem indicando o final da integração
		
		Dim locAux As String = ""
		
		' After a cancellation the message says the processed lines were ignored. Otherwise
		' rejected lines are subtracted from the total shown. The error count is added only when
		' locBloqueio is false.
		If locProcessoCancelado Then
			locAux = "A importação para o Movimento Variável foi cancelada! Os registro(s) processado(s) foram ignorado(s)."
		Else
			glbTotalRegistros = glbTotalRegistros - locTotRegRejeitados
			locAux = "A importação para o Movimento Variável está completa. " & Chr(13) & glbTotalRegistros & " registro(s) processado(s)."
		End If
		
		If Not locBloqueio Then
			If glbTotalErros = 0 Then
				locAux = locAux & Chr(13) & " Nenhum erro detectado."
			Else
				locAux = locAux & Chr(13) & "Ocorreram " & glbTotalErros & " erro(s)." & Chr(13) & "Os erros estão descritos no arquivo " & locNomeArquivoErro
			End If
		End If
		
		Call supSMsgBox(locAux, vbExclamation)
		
		' The log file is handed to the report viewer, so the user sees it whether or not errors
		' occurred.
		glbNomeArquivoDisco = locNomeArquivoErro
		Call supVisualizacaoRelatorio(True, glbNomeArquivoDisco)
		
		VB6Methods.DoEvents6()
		
		DeletaFiltroResultado(0, 0, "MovimentoVariavel", 0)
		
		Exit Sub
		
LTrataErro: 
		
		' Fecha o formulario de progresso
		Call InstanciaProgressoDestroi()
		
		' Result 1 retries the failing statement. Result 2 falls through to clear the form. Any
		' other result leaves without clearing it.
		Select Case supVerificaErro(Err)
			Case 1
				Resume
			Case 2
			Case Else
				Exit Sub
		End Select
		Call supLimpaForm(MyBase.Form)
	End Sub
End Class
