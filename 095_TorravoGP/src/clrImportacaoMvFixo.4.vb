' Imports movement records from a text file, using a layout table in which each target field has
' either a delimited column number or a start position and width. Executa checks that layout and
' loads the existing verba codes into a comma list. It then opens a log file next to the input and
' reads the input one line at a time. Each line fills every layout entry's dsConteudoCampo, and
' the row is then passed to AlimentaTabela. The value of glbTotalErros before and after each call
' decides whether a line is listed as imported. The shared flags glbArqErrosAberto,
' glbArqIntegracaoAberto and glbDynasetAberto are set while files are in use and cleared once the
' run ends.
Option Strict Off
Option Explicit On
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrImportacaoMvFixo
	Inherits SULibrary.SUControlador
	
	
	Public WithEvents picPrincipal As SUControls.ISUSSTab
	Public WithEvents tgrTabelaDB As SUControls.ISUGrid
	Public WithEvents txtinDelimitadorData As SUControls.ISUMask
	Public WithEvents tgrArquivoIntegracao As SUControls.ISUGrid

	''' <summary>
	''' Order of work: validate the layout, open the log, order the delimited fields, read the
	''' header or sample line, process every data line, then write the summary, close the files and
	''' show the log. Any early Exit Sub before the log is opened leaves no files open.
	''' </summary>
	Private Sub Executa()
		Dim k As Short
		Dim y As Short
		Dim j As Short
		Dim Posicao As Short
		Dim fim As Short
		Dim a As Short
		Dim x As Short
		Dim Contador As Short
		Dim P1 As Short
		Dim P2 As Object
		Dim Intervalo As Short
		Dim TabOrdena1() As Short
		Dim TabOrdena2() As Short
		Dim Formulario() As String
		Dim locvalor As String
		locAchouVerba = ""
		modRotinasForms.TrocaTab(picPrincipal, 1)
		SULibrary.modSULIB.supVoltaCampo((tgrTabelaDB))
		For k = 1 To UBound6(TabTabelaDBArquivo, 1)
			If TabTabelaDBArquivo(k).inQtdadeBytes = "" Then
				TabTabelaDBArquivo(k).inQtdadeBytes = "0"
			End If
			' A width of zero also forces the position to zero, so a field with no width is
			' treated as unused in both formats.
			If TabTabelaDBArquivo(k).inPosicaoInicial = "" Or TabTabelaDBArquivo(k).inQtdadeBytes = "0" Then
				TabTabelaDBArquivo(k).inPosicaoInicial = "0"
			End If
			' ListIndex 1 is the fixed-width format. Because of the previous step, this check only
			' catches a field that has a width but no start position. It stops on the first bad
			' row and selects grid column 3 of that row.
			If cboTipoFormatacao.ListIndex = 1 Then
				If TabTabelaDBArquivo(k).inPosicaoInicial = "0" And TabTabelaDBArquivo(k).inQtdadeBytes <> "0" Or TabTabelaDBArquivo(k).inPosicaoInicial <> "0" And TabTabelaDBArquivo(k).inQtdadeBytes = "0" Then
					SULibrary.modSULIB.supSMsgBox("Posição inicial e/ou largura inválida!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
					modRotinasForms.TrocaTab(picPrincipal, 1)
					tgrTabelaDB.RowIndex = k
					tgrTabelaDB.ColumnIndex = 3
					Exit Sub
				End If
			End If
		Next k

		' ListIndex 0 is the delimited format. The field separator must differ from the date
		' separator, or date parts would be split as fields.
		If cboTipoFormatacao.ListIndex = 0 Then
			If Trim(txtSeparadorCampo.Text) = Trim(txtinDelimitadorData.Text) Then
				SULibrary.modSULIB.supSMsgBox("Delimitador de Campo deve ser diferente do Separador da Data!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
				modRotinasForms.TrocaTab(picPrincipal, 0)
				SULibrary.modSULIB.supVoltaCampo((txtinDelimitadorData))
				Exit Sub
			End If
		End If

		SULibrary.modSULIB.glbSQL = "Select CdVerba from Verba"
		If Not SULibrary.modSUSQL.supCreateRecordset((SULibrary.modSULIB.glbSQL), 0, modComum.glbDataBaseEmpresa, (modComum.glbDatabaseEmpresaODBC), CapacidadesRecordset.snpwAppendOnly, SULibrary.modSUSQL.glbPlataforma, modComum.snpWork) Then
			Exit Sub
		End If
		Do While ((Not modComum.snpWork.EOF))
			' Builds a list such as ",0001,0002,0015", with every code padded to four digits so
			' lookups by InStr match whole codes.
			locVerbas = locVerbas & "," & Format6(modComum.snpWork("cdVerba").Value, "0000", 0, 0)
			modComum.snpWork.MoveNext()
		Loop 

		' Holds the position of code 0001 in that list, or zero when that code does not exist.
		locAchouVerba = InStr(1, locVerbas, Format6(1, "0000", 0, 0))

		'Cria arquivo de erro
		glbArqErrosAberto = 0
		' Errors are ignored here so that closing a log handle that was never opened does not stop
		' the run.
		On Error Resume Next
		FileClose6(locNumeroArquivoErro)
		Err.Number = 0
		' The log name is the input name up to and including its first dot, plus "Log": "mov.txt"
		' becomes "mov.Log". With no dot, InStr returns 0, Mid gives "", and the name is just
		' "Log".
		locNomeArquivoErro = Mid(txtNMArquivoIntegracao.Text, 1, InStr(1, txtNMArquivoIntegracao.Text, ".", CompareMethod.Text)) & "Log"
		locNumeroArquivoErro = FreeFile6(0)
		FileOpen6(locNumeroArquivoErro, locNomeArquivoErro, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
		If Err.Number Then
			SULibrary.modSULIB.supSMsgBox("Erro na Abertura do Arquivo de Erros : " & locNomeArquivoErro, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)
			Err.Number = 0
			txtNMArquivoIntegracao.Enabled = True
			modRotinasForms.TrocaTab(picPrincipal, 0)
			Exit Sub
		End If

		glbArqErrosAberto = -1
		FilePrintLine6(locNumeroArquivoErro, " ")
		FilePrintLine6(locNumeroArquivoErro, "           Resumo da atualizacao da tabela: " & cboTabela.Text)
		FilePrintLine6(locNumeroArquivoErro, " ") ' Pula 1 linha
		FilePrintLine6(locNumeroArquivoErro, "Data/hora: " & Now)
		FilePrintLine6(locNumeroArquivoErro, " ") ' Pula 1 linha
		FilePrintLine6(locNumeroArquivoErro, "Arquivo de integracao: " & locNomeArquivo)
		FilePrintLine6(locNumeroArquivoErro, " ") ' Pula 1 linha
		FilePrintLine6(locNumeroArquivoErro, " ") ' Pula 1 linha
		FilePrintLine6(locNumeroArquivoErro, "Registros com Falha ou aviso na importação --------------------------------------")
		FilePrintLine6(locNumeroArquivoErro, " ") ' Pula 1 linha


		' From here on, runtime errors go to Err_Executa, which closes the progress window before
		' deciding what to do.
		On Error GoTo Err_Executa
		locProcessoCancelado = 0
		Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		glbDynasetAberto = 0
		glbDynasetAberto = -1
		glbTotalRegistros = 0
		glbTotalErros = 0
		locSomaImportados = 0

		tgrTabelaDB.ColumnVisible(2) = If(cboTipoFormatacao.ListIndex = 1, False, True)

		P2 = Nothing
		' Only delimited input needs this step. It builds index pairs (TabOrdena1 holds the layout
		' row, TabOrdena2 holds its column number) and reorders them by column number. The
		' extraction loop below only moves forward through each line, so it relies on this order.
		If Trim(txtSeparadorCampo.Text) <> "" Then
			P1 = UBound6(TabTabelaDBArquivo, 1)
			Intervalo = Int((P1 + 1) / 2)
			ReDim TabOrdena1(UBound6(TabTabelaDBArquivo, 1))
			ReDim TabOrdena2(UBound6(TabTabelaDBArquivo, 1))

			For j = 1 To UBound6(TabTabelaDBArquivo, 1)
				TabOrdena1(j) = j
				TabOrdena2(j) = TabTabelaDBArquivo(j).nrCampoIntegracao
			Next j

			' Compares elements Intervalo apart in blocks and swaps both arrays together, then
			' shrinks the gap by one down to 1. With 3 fields the gap starts at 2: elements 1 and
			' 3 are compared first, then 1 and 2, then 2 and 3.
			Do While True
				fim = (P1 + 1) / Intervalo

				Posicao = 1
				For j = 1 To fim - 1
					P2 = Posicao + Intervalo - 1
					If P2 > (P1 - Intervalo) Then P2 = (P1 - Intervalo)
					For x = Posicao To P2
						If TabOrdena2(x) > TabOrdena2(x + Intervalo) Then
							Contador = TabOrdena2(x)
							TabOrdena2(x) = TabOrdena2(x + Intervalo)
							TabOrdena2(x + Intervalo) = Contador
							Contador = TabOrdena1(x)
							TabOrdena1(x) = TabOrdena1(x + Intervalo)
							TabOrdena1(x + Intervalo) = Contador
						End If
					Next x
					Posicao = Posicao + Intervalo
				Next j

				Intervalo = Intervalo - 1
				If Intervalo <= 0 Then Exit Do
			Loop 
		End If

		locNomeArquivo = txtNMArquivoIntegracao.Text
		locNumeroArquivo = FreeFile6(0)

		FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
		If Err.Number Then
			SULibrary.modSULIB.supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArquivo, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
			SULibrary.modSULIB.supVoltaCampo((txtNMArquivoIntegracao))
			Exit Sub
		End If
		glbArqIntegracaoAberto = -1

		' Fixed-width files have no header line, so every line is treated as data.
		If cboTipoFormatacao.ListIndex = 1 Then chkNmCamposPrimeiraLinha.Value = 0

		' Fixed-width mode skips column discovery and starts reading data at the first line.
		If cboTipoFormatacao.ListIndex = 1 Then
		ElseIf chkNmCamposPrimeiraLinha.Value Then
			If Not EOF6(locNumeroArquivo) Then
				locRegistro = FileLineInput6(locNumeroArquivo)
				y = 1
				i = 1
				ReDim TabArquivoIntegracao(0)
				' Each separator found in the header line ends one column name. Text after the
				' last separator is not taken as a column.
				Do While InStr(y, locRegistro, Trim(txtSeparadorCampo.Text))
					ReDim Preserve TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1) + 1)
					a = InStr(y, locRegistro, Trim(txtSeparadorCampo.Text)) - 1
					TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nmcampo2 = Mid(locRegistro, y, a - y + 1)
					TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
					TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = "" & i
					tgrArquivoIntegracao.Rows = UBound6(TabArquivoIntegracao, 1)
					tgrArquivoIntegracao.RowIndex = UBound6(TabArquivoIntegracao, 1)
					y = a + Len6(Trim(txtSeparadorCampo.Text)) + 1
					i = i + 1
					glbQtdCampos = glbQtdCampos + 1
				Loop 
			End If
			If UBound6(TabArquivoIntegracao, 1) > 0 Then
				tgrArquivoIntegracao.RowIndex = 1
				tgrArquivoIntegracao.Refresh(0)
			End If
		Else
			If Not EOF6(locNumeroArquivo) Then
				locRegistro = FileLineInput6(locNumeroArquivo)
				y = 1
				i = 1
				ReDim TabArquivoIntegracao(0)
				' With no header, the first line is only used to count columns, which are named
				' "Parte1", "Parte2" and so on.
				Do While InStr(y, locRegistro, Trim(txtSeparadorCampo.Text))
					ReDim Preserve TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1) + 1)
					a = InStr(y, locRegistro, Trim(txtSeparadorCampo.Text)) - 1
					TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nmcampo2 = "Parte" & i
					TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
					TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = "" & i
					tgrArquivoIntegracao.Rows = UBound6(TabArquivoIntegracao, 1)
					tgrArquivoIntegracao.RowIndex = UBound6(TabArquivoIntegracao, 1)
					y = a + Len6(Trim(txtSeparadorCampo.Text)) + 1
					i = i + 1
					glbQtdCampos = glbQtdCampos + 1
				Loop 
				If UBound6(TabArquivoIntegracao, 1) > 0 Then
					tgrArquivoIntegracao.RowIndex = 1
					tgrArquivoIntegracao.Refresh(0)
				End If
			End If
			' The file is closed and opened again so that the sampled first line is read as data
			' too.
			FileClose6(locNumeroArquivo)
			Err.Number = 0

			locNomeArquivo = txtNMArquivoIntegracao.Text
			locNumeroArquivo = FreeFile6(0)
			FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
			If Err.Number Then
				SULibrary.modSULIB.supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArquivo, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
				FileClose6(locNumeroArquivo)
				Err.Number = 0
				SULibrary.modSULIB.supLimpaForm((MyBase.Form))
				Exit Sub
			End If
			glbArqIntegracaoAberto = -1
		End If

		ReDim Formulario(0)
		InstanciaProgressoCria("Aguarde...", 0, False, "Importando Movimento", "", "", "", False)
		locvalor = ""
		While Not EOF6(locNumeroArquivo)
			glbTotalRegistros = glbTotalRegistros + 1
			locTotalErros = glbTotalErros
			locRegistro = FileLineInput6(locNumeroArquivo)

			If Trim(txtSeparadorCampo.Text) <> "" Then
				x = 0
				Posicao = 1
				For j = 1 To UBound6(TabOrdena2, 1)
					' A column number of 0, or one above the discovered column count, leaves the
					' field empty.
					If TabOrdena2(j) = 0 Or TabOrdena2(j) > UBound6(TabArquivoIntegracao, 1) Then
						locvalor = ""
					ElseIf TabOrdena2(j) = x Then
						locvalor = TabTabelaDBArquivo(TabOrdena1(j - 1)).dsConteudoCampo
					Else
						locvalor = ""
						' Moves past separators until the wanted column is reached. Only segments
						' followed by a separator are found, so a final segment with no trailing
						' separator is never read.
						Do While (InStr(Posicao, locRegistro, Trim(txtSeparadorCampo.Text)))
							fim = InStr(Posicao, locRegistro, Trim(txtSeparadorCampo.Text)) - 1
							x = x + 1
							If x = TabOrdena2(j) Then
								locvalor = Mid(locRegistro, Posicao, fim - Posicao + 1)
								Posicao = fim + Len6(Trim(txtSeparadorCampo.Text)) + 1
								Exit Do
							Else
								Posicao = fim + Len6(Trim(txtSeparadorCampo.Text)) + 1
							End If
						Loop 
					End If
					TabTabelaDBArquivo(TabOrdena1(j)).dsConteudoCampo = locvalor
				Next j
			Else
				For j = 1 To UBound6(TabTabelaDBArquivo, 1)
					If CShort(TabTabelaDBArquivo(j).inPosicaoInicial) = 0 Then
						TabTabelaDBArquivo(j).dsConteudoCampo = ""
					Else
						' Short lines are padded with "0" up to the end of the field. For a field
						' at position 10 with width 5, the line needs 14 characters, so a
						' 12-character line gets "00" added.
						If Len6(locRegistro) < CShort(TabTabelaDBArquivo(j).inPosicaoInicial) + CShort(TabTabelaDBArquivo(j).inQtdadeBytes) - 1 Then locRegistro = locRegistro & String6(CShort(TabTabelaDBArquivo(j).inPosicaoInicial) + CShort(TabTabelaDBArquivo(j).inQtdadeBytes) - 1 - Len6(locRegistro), "0")
						TabTabelaDBArquivo(j).dsConteudoCampo = Mid(locRegistro, CShort(TabTabelaDBArquivo(j).inPosicaoInicial), CShort(TabTabelaDBArquivo(j).inQtdadeBytes))
					End If
				Next j
			End If


			Call AlimentaTabela()
			InstanciaProgressoCria("Aguarde...", 0, False, "Importando Movimento Registros Lidos => " & glbTotalRegistros & " Gravados=> " & glbTotalRegistros - glbTotalErros, "", "", "", False)
			' An unchanged error count means AlimentaTabela accepted the line. The line is then
			' listed using locAviso when that is set, or otherwise a summary of matrícula,
			' contract, verba and value.
			If locTotalErros = glbTotalErros Then
				ReDim Preserve Formulario(UBound6(Formulario, 1) + 1)
				If locAviso <> "" Then
					Formulario(UBound6(Formulario, 1)) = locAviso
				Else
					Formulario(UBound6(Formulario, 1)) = Format6(glbTotalRegistros, "0000", 0, 0) & Space(6) & "Registro importado. Matricula = " & LoccdMatricula & "/" & locSqcontrato & ". Verba " & locUltVerba & ". Valor: " & Format6(locUltValor, "###,###,##0.00", 0, 0)
				End If
			End If

			' locProcessoCancelado is reset before the loop and only tested here, so a cancel
			' takes effect after the current line is finished.
			If locProcessoCancelado Then
				Exit While
			End If
		End While

		If UBound6(Formulario, 1) > 0 Then
			FilePrintLine6(locNumeroArquivoErro, " ") ' Pula 1 linha
			FilePrintLine6(locNumeroArquivoErro, "Registros importados ------------------------------------------------------------")
			FilePrintLine6(locNumeroArquivoErro, " ") ' Pula 1 linha
			For j = 1 To UBound6(Formulario, 1)
				FilePrintLine6(locNumeroArquivoErro, Formulario(j))
			Next j
		End If

		FilePrintLine6(locNumeroArquivoErro, " ")
		FilePrintLine6(locNumeroArquivoErro, "Valor Total Importado com Sucesso = " & Format6(locSomaImportados, "###,###,##0.00", 0, 0))

		InstanciaProgressoDestroi()
		' On a cancelled run, supRollback is called, which matches the final message saying the
		' processed records were ignored.
		If locProcessoCancelado Then
			SULibrary.modSUSQL.supRollback()
		End If

		Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

		FileClose6(locNumeroArquivo)
		glbArqIntegracaoAberto = 0
		FileClose6(locNumeroArquivoErro)
		glbArqErrosAberto = 0
		glbDynasetAberto = 0

		Dim loctmpMsg As String = ""
		If locProcessoCancelado Then
			loctmpMsg = "A importação para " & cboTabela.Text & " está cancelada! Os registro(s) processado(s) foram ignorado(s)."
		Else
			loctmpMsg = "A importação para " & cboTabela.Text & " está completa. " & Chr(13) & Format6(glbTotalRegistros, "0000", 0, 0) & " registro(s) processado(s)."
		End If
		If glbTotalErros = 0 Then
			loctmpMsg = loctmpMsg & Chr(13) & " Nenhum erro detectado."
		Else
			loctmpMsg = loctmpMsg & Chr(13) & "Ocorreram " & glbTotalErros & " erro(s)." & Chr(13) & "Os erros estão descritos no arquivo " & locNomeArquivoErro
		End If

		SULibrary.modSULIB.supSMsgBox((loctmpMsg), MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
		' The log file is shown as the run's report once the message box is closed.
		SULibrary.modSUPRINT.glbNomeArquivoDisco = locNomeArquivoErro
		SULibrary.modSUPRINT.supVisualizacaoRelatorio(True, SULibrary.modSUPRINT.glbNomeArquivoDisco)
		DoEvents6()
		Call DeletaFiltroResultado(0, 0, "MovimentoFixo", 0)
		Exit Sub

Err_Executa: 
		InstanciaProgressoDestroi()
		' A result of 1 retries the failing statement. A result of 2 clears the form and restores
		' the mouse pointer. Any other result leaves without cleanup.
		Select Case SULibrary.modSULIB.supVerificaErro((Err))
			Case 1
				Resume
			Case 2
			Case Else
				Exit Sub
		End Select
		SULibrary.modSULIB.supLimpaForm((MyBase.Form))
		Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
	End Sub

End Class
