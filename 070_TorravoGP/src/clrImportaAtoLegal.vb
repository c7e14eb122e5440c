' Imports a fixed-width text file of legal-act data into the FundamentacaoLegal, DocumentoLegal
' and MovimentoAtoLegal tables, then prints a summary and a list of rejected lines.
' sbbButtonBar_Grava drives each run. It validates the chosen options, checks the header line and,
' in Substituir mode, empties the checked tables. It then reads the file line by line and passes
' lines of type 01, 02 and 03 to the matching import routine, all inside one transaction. The
' import routines read fields from the shared current line by fixed position. They report back
' through shared counters and the summary and occurrence arrays, which are printed after the
' commit or rollback. Form_Paint must run once first to derive the document-number mask, and
' sbbButtonBar_Limpa resets the counters and arrays between runs.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods
Imports System.Windows.Forms
Imports System.Object
Imports SUControls
Imports SULibrary

''' <summary>
''' Controller behind the import form; the WithEvents fields are its controls, and the glf fields
''' carry state between the event handlers and the import routines during one run.
''' </summary>
Public Class clrImportaAtoLegal
	Inherits SUControlador

	''' <summary>
	''' Set in Form_Load and cleared on the first Form_Paint, so the mask lookup and directory setup
	''' there happen once per form.
	''' </summary>
	Private glfPrimeiraVez As Short
	''' <summary>
	''' File number of the open import file; sbbButtonBar_Grava assigns it and sbbButtonBar_Limpa
	''' closes it when glbArqIntegracaoAberto is set.
	''' </summary>
	Private glfNumeroArquivo As Short
	''' <summary>
	''' Current line of the import file; the import routines cut their fields out of it with Mid, so
	''' it must hold the record being processed when they are called.
	''' </summary>
	Private glfRegistro As String = ""
	''' <summary>
	''' Receives the result of a Boolean comparison, so a confirmed cancel is stored as -1; the read
	''' loop stops and the transaction is rolled back when it is nonzero.
	''' </summary>
	Private glfCancela As Short
	''' <summary>
	''' Directory part of the chosen path, kept with its trailing backslash when split from the text
	''' box; txtNmArquivo_Enter rebuilds the full path from it and glfNmArquivo.
	''' </summary>
	Private glfNmDir As String = ""
	Private glfNmArquivo As String = ""
	''' <summary>
	''' Lines read so far, header included; it also serves as the line number written into rejection
	''' entries.
	''' </summary>
	Private glfContaReg As Double
	''' <summary>
	''' Records inserted; incremented only after an INSERT reports success.
	''' </summary>
	Private glfTotReg As Double
	''' <summary>
	''' Rejections as a 2-by-n array: row 1 holds the line number and row 2 the message. Column 0
	''' and row 0 stay empty, so UBound6 on dimension 2 equals the number of entries.
	''' </summary>
	Private glfOcorrencia(,) As Object
	''' <summary>
	''' Summary lines in the same shape as glfOcorrencia, with glfSeq values in row 1.
	''' </summary>
	Private glfResumo(,) As Object
	Private glfListarOcorrencia As Object
	Private glfTeveOcorrencia As Object
	''' <summary>
	''' Running number that orders the summary lines; each CarregaResumo call in sbbButtonBar_Grava
	''' is preceded by an increment.
	''' </summary>
	Private glfSeq As Short
	''' <summary>
	''' Header text printed by Cabecalho; empty during the import, set to a column title by
	''' ImprimeOcorrencia.
	''' </summary>
	Private glfCabec1 As String = ""
	Private glfCabec2 As String = ""
	''' <summary>
	''' Set to -1 when the mask read in Form_Paint contains a dot; document numbers then get a
	''' lotação suffix.
	''' </summary>
	Private glfCinLotacao As Short
	Private glfMascara As String = ""
	''' <summary>
	''' Document number as stored: the numeric value of the number field, optionally followed by a
	''' comma and the lotação code formatted with glfMascaraLotacao.
	''' </summary>
	Private glfNrDocto As String = ""
	''' <summary>
	''' Zero pattern built by ContaMascara from the last run of # characters in glfMascara.
	''' </summary>
	Private glfMascaraLotacao As String = ""

	Public WithEvents chkDocto As SUControls.ISUCheckBox
	Public WithEvents chkFunda As SUControls.ISUCheckBox
	Public WithEvents chkMovto As SUControls.ISUCheckBox
	Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
	Public WithEvents txtNMArquivo As SUControls.ISUMask
	Public WithEvents cmdAchaArquivo As SUControls.SUCommonDialog
	Public WithEvents optAtualiza As SUControls.ISUOptionButton
	Public WithEvents optSubstitui As SUControls.ISUOptionButton

	Sub New(ByVal parForm As SUControls.ISUForm)
		MyBase.New(parForm)
	End Sub
	''' <summary>
	''' Prints glfCabec1 and then a blank line; callers invoke it at report start and again whenever
	''' glbSaltouPagina shows a page break.
	''' </summary>
	Private Sub Cabecalho()
		Dim pr As String
		supImprimeLinha(glfCabec1, "")
		pr = ""
		supImprimeLinha(pr, "")
		Return
	End Sub
	''' <summary>
	''' Appends a rejection by growing dimension 2 by one and filling the new column; ReDim Preserve
	''' can only resize the last dimension, which is why entries run along dimension 2. It also
	''' raises both occurrence flags.
	''' </summary>
	Private Sub CarregaOcorrencia(ByVal pseq As Object, ByVal Pobs As Object)
		ReDim Preserve glfOcorrencia(2, UBound6(glfOcorrencia, 2) + 1)
		glfOcorrencia(1, UBound6(glfOcorrencia, 2)) = pseq
		glfOcorrencia(2, UBound6(glfOcorrencia, 2)) = Pobs
		glfListarOcorrencia = True
		glfTeveOcorrencia = True
		Return
	End Sub
	''' <summary>
	''' Appends a summary line the same way as CarregaOcorrencia, without touching the occurrence
	''' flags.
	''' </summary>
	Private Sub CarregaResumo(ByVal pseq As Object, ByVal Pobs As Object)
		ReDim Preserve glfResumo(2, UBound6(glfResumo, 2) + 1)
		glfResumo(1, UBound6(glfResumo, 2)) = pseq
		glfResumo(2, UBound6(glfResumo, 2)) = Pobs
		Return
	End Sub
	''' <summary>
	''' Runs the shared field validation when the check box loses focus; no other logic is attached.
	''' </summary>
	Public Sub chkDocto_Leave()
		On Error GoTo TrataErro
		If Not supValidaCampo(chkDocto) Then Exit Sub
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, vbNullString)
	End Sub
	Public Sub chkFunda_Leave()
		On Error GoTo TrataErro
		If Not supValidaCampo(chkFunda) Then Exit Sub
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, vbNullString)
	End Sub
	Public Sub chkMovto_Leave()
		On Error GoTo TrataErro
		If Not supValidaCampo(chkMovto) Then Exit Sub
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, vbNullString)
	End Sub
	''' <summary>
	''' Routes the extra toolbar buttons by event name; any other name is ignored.
	''' </summary>
	Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
		On Error GoTo TrataErro
		
		With sbbButtonBar
			Select Case parEvento
				Case "Layout"
					Call cmdLayout_Click()
				Case "Cancela"
					Call cmdCancelaProcesso_click()
				Case "Importa"
					Call sbbButtonBar_Grava()
			End Select
		End With
		Exit Sub
TrataErro: 
		Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
	End Sub
	''' <summary>
	''' Shows the open dialog filtered to .txt files, starting in the last directory used or, if
	''' none is stored, the current one.
	''' </summary>
	Public Sub txtNMArquivo_ButtonClick()
		DoEvents6()
		On Error Resume Next
		glfNmArquivo = "*.txt"
		cmdAchaArquivo.Filter = "Arquivos Imp" & "(" & glfNmArquivo & ")|" & glfNmArquivo & "|" & "Todos Arquivos (*.*)|*.*"
		cmdAchaArquivo.FilterIndex = 1
		cmdAchaArquivo.CancelError = True
		cmdAchaArquivo.DefaultExt = ".txt"
		cmdAchaArquivo.InitDir = IIf(glfNmDir <> "", glfNmDir, CurDir6(""))
		cmdAchaArquivo.FileName = ""
		cmdAchaArquivo.DialogTitle = "Abrir"
		' With CancelError set, cancelling the dialog raises an error that On Error Resume Next
		' swallows, so the nonzero Err.Number below skips copying the path.
		cmdAchaArquivo.Action = 1
		If Err.Number = 0 Then
			txtNMArquivo.Text = cmdAchaArquivo.FileName
			glfNmDir = " " : glfNmArquivo = " "
			Dim loopIndex1 As Short
			' Scans from the end toward the start. InStr starting at position i finds a backslash
			' only at or after i, so the first hit is the last backslash. For D:\imp\ato.txt, the
			' split gives D:\imp\ and ato.txt.
			For loopIndex1 = Len6(txtNMArquivo.Text) To 1 Step -1
				If InStr(loopIndex1, txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
					glfNmDir = Mid(txtNMArquivo.Text, 1, InStr(loopIndex1, txtNMArquivo.Text, "\", CompareMethod.Text))
					glfNmArquivo = Mid(txtNMArquivo.Text, Len6(glfNmDir) + 1, Len6(txtNMArquivo.Text))
					Exit For
				End If
			Next loopIndex1
			' Reached when the path ends with a backslash, which leaves an empty name after the
			' split; the whole text is then kept as the name.
			If glfNmArquivo = "" Then glfNmArquivo = txtNMArquivo.Text
		End If
		supVoltaCampo(txtNMArquivo)
	End Sub
	''' <summary>
	''' Stores the confirmation answer in glfCancela. The import routines call DoEvents6, so this
	''' handler can run while the read loop in sbbButtonBar_Grava is active; the loop stops at its
	''' next check.
	''' </summary>
	Private Sub cmdCancelaProcesso_click()
		On Error GoTo TrataErro
		glfCancela = (supFMsgBox("M0001 - Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes)
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, vbNullString)
	End Sub
	''' <summary>
	''' Steps run in a fixed order. Checks and confirmations come before the report and transaction
	''' start, the transaction opens before any delete, and results print only after the commit or
	''' rollback.
	''' </summary>
	Public Sub sbbButtonBar_Grava()
		Dim wSql, pr_Arquivo As String
		wSql = ""
		pr_Arquivo = ""
		On Error Resume Next
		' At least one mode and one record kind must be chosen before the file is touched.
		If Not optSubstitui.Value And Not optAtualiza.Value Then
			supSMsgBox("Indique a opção de Substituir ou Atualizar as informações.", vbExclamation + vbOKOnly)
			supVoltaCampo((optSubstitui))
			Exit Sub
		End If
		If Not chkMovto.Checked And Not chkDocto.Checked And Not chkFunda.Checked Then
			supSMsgBox("Falta indicar quais são os arquivos.", vbExclamation + vbOKOnly)
			supVoltaCampo((chkFunda))
			Exit Sub
		End If
		pr_Arquivo = txtNMArquivo.Text
		' This first open, under On Error Resume Next, detects a missing or unreadable file before
		' any confirmation is asked.
		glfNumeroArquivo = FreeFile6(0)
		FileOpen6(glfNumeroArquivo, pr_Arquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
		If Err.Number Then
			supSMsgBox("Erro na Abertura do Arquivo: " & pr_Arquivo & ".", vbOKOnly + vbCritical)
			supVoltaCampo((txtNMArquivo))
			Exit Sub
		End If
		' Marks the handle as open so that sbbButtonBar_Limpa closes it later.
		glbArqIntegracaoAberto = True
		If optSubstitui.Value Then
			If supFMsgBox("A Substituição fará com que TODOS os dados atuais da tabela indicada na base dados serão perdidos. Confirma a Substituição?", vbYesNo + vbQuestion, 0) = vbNo Then Exit Sub
		Else
			If supFMsgBox("Confirma a Atualização?", vbYesNo + vbQuestion, 0) = vbNo Then Exit Sub
		End If
		
		Call supParametrosConfiguracaoRelatorio("C", 0, "Alimp@@@.rel", False, True, 1)
		
		frmConfiguracoesRelatorio.Tag = "#PROTEGE#"
		' If the report cannot be started, the form is cleared and nothing is imported.
		If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@>" & "<@Resumo da Importação Ato Legal@>" & "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & "<@" & "@>", Nothing) Then
			supLimpaForm(Form)
			Exit Sub
		End If
		Screen6.MousePointer = vbHourglass
		Call InstanciaProgressoCria("Aguarde...", 0, False, "Processando", "", "", "", False)
		With sbbButtonBar
			.Buttons.Item("Cancela").Enabled = True
		End With
		glfCancela = False
		glfCabec1 = ""
		glfCabec2 = ""
		'Imprime o cabeçalho do relatório
		Call Cabecalho()
		' Authorization is checked after the report has started; a refusal ends the run before the
		' transaction begins.
		If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub
		' Everything from here to the commit or rollback runs in one transaction, including the
		' table wipes of Substituir.
		Call supBeginTrans()
		' From here on, errors go to TrataErro instead of being ignored.
		On Error GoTo TrataErro
		Err.Number = 0
		' The file is opened again under a new file number, so reading starts from its first line.
		glfNumeroArquivo = FreeFile6(0)
		FileOpen6(glfNumeroArquivo, txtNMArquivo.Text, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
		
		glfRegistro = FileLineInput6(glfNumeroArquivo)
		glfContaReg = 1
		' Case-insensitive test that the header contains the fixed identifier anywhere in the
		' line, not only at positions 3 to 14.
		If InStr(UCase(glfRegistro), UCase("gpimpato.TXT")) = 0 Then
			supSMsgBox("Arquivo não foi reconhecido como sendo de importação para Ato legal. Faça uma revisão no layout, verifique os itens obrigatórios e a estrutura do arquivo.", vbExclamation + vbOKOnly)
			FileClose6(glfNumeroArquivo)
			glfSeq += 1
			CarregaOcorrencia(1, " - Arquivo rejeitado, Erro na identificação do arquivo posição 3 a 14 do registro 00(gpimpato.TXT), o que consta é: " & Mid(glfRegistro, 3, 12))
		Else
			Dim continua As Integer
			
			InstanciaProgressoCria("Aguarde...", 0, False, "Processando Substituição", "", "", "", False)
			' Substituir empties each checked table before any line is read, so later records are
			' inserted without a lookup. A failed delete rolls back and ends the run.
			If optSubstitui.Value Then
				glfSeq += 1
				CarregaResumo(glfSeq, " - Substituição Tabelas(Exclusão TODOS Registros)")
				If chkFunda.Checked = True Then
					wSql = "delete from FundamentacaoLegal"
					continua = supCreateRecordset(wSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma)
					If Not continua Then
						supRollback()
						Exit Sub
					Else
						glfSeq += 1
						CarregaResumo(glfSeq, " - Tabela Fundamentação Legal substituida")
					End If
				End If
				If chkDocto.Checked = True Then
					wSql = "delete from DocumentoLegal"
					continua = supCreateRecordset(wSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma)
					If Not continua Then
						supRollback()
						Exit Sub
					Else
						glfSeq += 1
						CarregaResumo(glfSeq, " - Tabela Documento Legal substituida")
					End If
				End If
				If chkMovto.Checked = True Then
					wSql = "delete from MovimentoAtoLegal"
					continua = supCreateRecordset(wSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma)
					If Not continua Then
						supRollback()
						Exit Sub
					Else
						glfSeq += 1
						CarregaResumo(glfSeq, " - Tabela Movimento Ato Legal substituida")
					End If
				End If
			End If
			' The first data line is read before the loop, because the loop processes the line
			' already in glfRegistro and reads the next one at its end.
			glfRegistro = FileLineInput6(glfNumeroArquivo)
			Call InstanciaProgressoCria("Aguarde...", 0, False, "Importando Arquivo", "", "", "", False)
			glfContaReg += 1
			glfTotReg = 0
			glfCabec1 = ""
			glfCabec2 = ""
			'Imprime o cabeçalho do relatório
			Call Cabecalho()
			glfSeq += 1
			Call CarregaResumo(glfSeq, " - Acompanhamento Registros Processados")
			' A record type is imported only when its check box is set; other types, the 99
			' trailer among them, are skipped but still counted in glfContaReg.
			While(Not EOF6(glfNumeroArquivo))
				If chkFunda.Checked AndAlso Mid(glfRegistro, 1, 2) = "01" Then Call ImportaFundamentacao()
				If chkDocto.Checked AndAlso Mid(glfRegistro, 1, 2) = "02" Then Call ImportaDocumento()
				If chkMovto.Checked AndAlso Mid(glfRegistro, 1, 2) = "03" Then Call ImportaMovimento()
				glfRegistro = FileLineInput6(glfNumeroArquivo)
				glfContaReg += 1
				' Checked once per line, after the next line has been read; after an early exit,
				' the three calls below still run before the rollback.
				If glfCancela Then Exit While
			End While
			' The loop ends when EOF follows a read, so the last line is still unprocessed here.
			' For example, take a header, one 01 line and a 99 trailer. The 01 line is imported
			' inside the loop, the 99 line arrives here and matches no type, and glfContaReg ends
			' at 3.
			If chkFunda.Checked AndAlso Mid(glfRegistro, 1, 2) = "01" Then Call ImportaFundamentacao()
			If chkDocto.Checked AndAlso Mid(glfRegistro, 1, 2) = "02" Then Call ImportaDocumento()
			If chkMovto.Checked AndAlso Mid(glfRegistro, 1, 2) = "03" Then Call ImportaMovimento()
			glfSeq += 1
			Call CarregaResumo(glfSeq, " - Total de registros Lidos = " & glfContaReg)
			glfSeq += 1
			Call CarregaResumo(glfSeq, " - Total de registros Importados = " & glfTotReg)
			glfSeq += 1
			' The rejected count is the number of occurrence entries, since column 0 is never
			' filled.
			Call CarregaResumo(glfSeq, " - Total de registros Rejeitados = " & UBound6(glfOcorrencia, 2))

			Screen6.MousePointer = vbDefault
			FileClose6(glfNumeroArquivo) 'fecha o arquivo de importacao
		End If
		' A cancelled run undoes every delete and insert of this run. Otherwise all are committed
		' together, even when some records were rejected.
		If glfCancela Then
			Call supRollback()
			Call supSMsgBox("Processo cancelado.", vbInformation + vbOKOnly)
			glfSeq += 1
			Call CarregaResumo(glfSeq, " - Processo CANCELADO <--------------------")
		Else
			Call supCommitTrans()
			Call supSMsgBox("Processo concluído.", vbInformation + vbOKOnly)
		End If
		' The summary prints first; ImprimeOcorrencia then switches layout and starts a new page
		' for its list.
		Call InstanciaProgressoCria("Aguarde...", 2, False, "Imprimindo", "", "", "", False)
		Call ImprimeResumo()
		Call ImprimeOcorrencia()
		Call InstanciaProgressoDestroi()
		
		supFinalizaRelatorio(Nothing)
		
		supFechaForm()
		Exit Sub
' The result of supVerificaErro decides what follows: 1 retries the failing statement with Resume,
' 2 falls through to clear the form and restore the pointer, and any other value leaves at once.
TrataErro: 
		Call InstanciaProgressoDestroi()
		Select Case supVerificaErro(Err)
			Case 1
				Resume
			Case 2
			Case Else
				Exit Sub
		End Select
		supLimpaForm(Form)
		Screen6.MousePointer = vbDefault
	End Sub
	''' <summary>
	''' Prints a fixed description of the expected file layout through the report engine: header 00,
	''' records 01, 02 and 03, trailer 99 and numbered notes. A change to the positions read by the
	''' import routines needs a matching change here.
	''' </summary>
	Private Sub cmdLayout_Click()
		
		Call supParametrosConfiguracaoRelatorio("C", 0, "Alimp@@@.rel", True, True, 1)
		
		frmConfiguracoesRelatorio.Tag = "#PROTEGE#"
		If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@>" & "<@Layout Importação da Tabela Ato Legal@>" & "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & "<@" & "@>", Nothing) Then
			' If the report cannot be started, printing is skipped and only the cleanup at Fim
			' runs.
			GoTo Fim
		End If
		Dim cLin As String
		' Lines are padded to a common width so the table columns line up in the printed report.
		cLin = "1-NOME DO ARQUIVO = Qualquer                                                                                                "
		supImprimeLinha(cLin, "")
		cLin = "                                                                                                                            "
		supImprimeLinha(cLin, "")
		cLin = "                                                                                                                            "
		supImprimeLinha(cLin, "")
		cLin = "1.1-Header Arquivo                                                                                                          "
		supImprimeLinha(cLin, "")
		cLin = "                                                                                                                            "
		supImprimeLinha(cLin, "")
		cLin = "==========================================================================================================================  "
		supImprimeLinha(cLin, "")
		cLin = "                                                                TAMANHO = 14 BYTES                                          "
		supImprimeLinha(cLin, "")
		cLin = "==========================================================================================================================  "
		supImprimeLinha(cLin, "")
		cLin = "|            CAMPO          |          SIGNIFICADO            |  POSIÇÃO  | Nº  |Nº |         FORMATO             |NOTAS |  "
		supImprimeLinha(cLin, "")
		cLin = "|Nº   |                     |                                 | DE  | ATÉ | DIG |DEC|                             |      |  "
		supImprimeLinha(cLin, "")
		cLin = "|-----------------------------------------------------------------------------------------------------------------|------|  "
		supImprimeLinha(cLin, "")
		' The header identifier described here is what sbbButtonBar_Grava searches for in the
		' first line.
		cLin = "| 1   |Código registro      |Código do registro = 00          |   1 |   2 |   2 | - |NUMÉRICO                     |      |  "
		supImprimeLinha(cLin, "")
		cLin = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|------|  "
		supImprimeLinha(cLin, "")
		cLin = "| 2   |Descrição            |Fixo gpimpato.txt                |   3 |  14 |  12 | - |ALFANUMÉRICO                 |      |  "
		supImprimeLinha(cLin, "")
		cLin = "*------------------------------------------------------------------------------------------------------------------------*  "
		supImprimeLinha(cLin, "")
		cLin = "                                                                                                                            "
		supImprimeLinha(cLin, "")
		cLin = "1.2-Fundamentação Legal                                                                                                     "
		supImprimeLinha(cLin, "")
		cLin = "                                                                                                                            "
		supImprimeLinha(cLin, "")
		cLin = "==========================================================================================================================  "
		supImprimeLinha(cLin, "")
		cLin = "                                                                TAMANHO = 256 BYTES                                         "
		supImprimeLinha(cLin, "")
		cLin = "==========================================================================================================================  "
		supImprimeLinha(cLin, "")
		cLin = "|            CAMPO          |          SIGNIFICADO            |  POSIÇÃO  | Nº  |Nº |         FORMATO             |NOTAS |  "
		supImprimeLinha(cLin, "")
		cLin = "|Nº   |                     |                                 | DE  | ATÉ | DIG |DEC|                             |      |  "
		supImprimeLinha(cLin, "")
		cLin = "|-----------------------------------------------------------------------------------------------------------------|------|  "
		supImprimeLinha(cLin, "")
		cLin = "| 1   |Código registro      |Código do registro = 01          |   1 |   2 |   2 | - |NUMÉRICO                     |      |  "
		supImprimeLinha(cLin, "")
		cLin = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|------|  "
		supImprimeLinha(cLin, "")
		' ImportaFundamentacao reads the code from positions 3 to 6 and the description from
		' position 7 for 250 characters, rejecting a blank description.
		cLin = "| 2   |Código Fundamentação |Código da Fundamentação          |   3 |   6 |   4 | - |NUMÉRICO                     |      |  "
		supImprimeLinha(cLin, "")
		cLin = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|------|  "
		supImprimeLinha(cLin, "")
		cLin = "| 3   |Descrição            |Descrição da Fundamentação       |   7 | 256 | 250 | - |ALFANUMÉRICO                 |      |  "
		supImprimeLinha(cLin, "")
		cLin = "*------------------------------------------------------------------------------------------------------------------------*  "
		supImprimeLinha(cLin, "")
		cLin = "                                                                                                                            "
		supImprimeLinha(cLin, "")
		cLin = "                                                                                                                            "
		supImprimeLinha(cLin, "")
		cLin = "1.2-Documento Legal                                                                                                         "
		supImprimeLinha(cLin, "")
		cLin = "                                                                                                                            "
		supImprimeLinha(cLin, "")
		cLin = "==========================================================================================================================  "
		supImprimeLinha(cLin, "")
		cLin = "                                                                TAMANHO = 327 BYTES                                         "
		supImprimeLinha(cLin, "")
		cLin = "==========================================================================================================================  "
		supImprimeLinha(cLin, "")
		cLin = "|            CAMPO          |          SIGNIFICADO            |  POSIÇÃO  | Nº  |Nº |         FORMATO             |NOTAS |  "
		supImprimeLinha(cLin, "")
		cLin = "|Nº   |                     |                                 | DE  | ATÉ | DIG |DEC|                             |      |  "
		supImprimeLinha(cLin, "")
		cLin = "|-----------------------------------------------------------------------------------------------------------------|------|  "
		supImprimeLinha(cLin, "")
		cLin = "| 1   |Código registro      |Código do registro = 02          |   1 |   2 |   2 | - |NUMÉRICO                     |      |  "
		supImprimeLinha(cLin, "")
		cLin = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|------|  "
		supImprimeLinha(cLin, "")
		cLin = "| 2   |Tipo Documento       |Código Tipo Documento            |   3 |   6 |   4 | - |NUMÉRICO                     | 1    |  "
		supImprimeLinha(cLin, "")
		cLin = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|------|  "
		supImprimeLinha(cLin, "")
		cLin = "| 3   |Número Documento     |Número Documento                 |   7 |  17 |  11 | - |ALFANUMÉRICO                 |      |  "
		supImprimeLinha(cLin, "")
		cLin = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|------|  "
		supImprimeLinha(cLin, "")
		' Notes 1 and 3 point to the notes section printed at the end; note 3 ties the lotação
		' field to the mask read in Form_Paint.
		cLin = "| 4   |Código Lotação       |Código 1º Nível da lotação       |  18 |  21 |   4 | - |NUMÉRICO                     | 1,3  |  "
		supImprimeLinha(cLin, "")
		cLin = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|------|  "
		supImprimeLinha(cLin, "")
		cLin = "| 5   |Ano documento        |Ano do Documento                 |  22 |  25 |   4 | - |NUMÉRICO                     |      |  "
		supImprimeLinha(cLin, "")
		cLin = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|------|  "
		supImprimeLinha(cLin, "")
		cLin = "| 6   |Código Fundamentação |Código Fundamentação             |  26 |  29 |   4 | - |NUMÉRICO                     | 1    |  "
		supImprimeLinha(cLin, "")
		cLin = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|------|  "
		supImprimeLinha(cLin, "")
		cLin = "| 7   |Tipo publicação      |Código Tipo Publicação           |  30 |  33 |   4 | - |NUMÉRICO                     | 1    |  "
		supImprimeLinha(cLin, "")
		cLin = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|------|  "
		supImprimeLinha(cLin, "")
		cLin = "| 8   |Data Publicação      |Data Publicação do Documento     |  34 |  43 |  10 | - |DATA                         |      |  "
		supImprimeLinha(cLin, "")
		cLin = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|------|  "
		supImprimeLinha(cLin, "")
		cLin = "| 9   |Ano  DO              |Ano do Diário Oficial            |  44 |  47 |   4 | - |NUMÉRICO                     |      |  "
		supImprimeLinha(cLin, "")
		cLin = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|------|  "
		supImprimeLinha(cLin, "")
		cLin = "| 10  |Número DO            |Número Do Diário Oficial         |  48 |  67 |  20 | - |ALFANUMÉRICO                 |      |  "
		supImprimeLinha(cLin, "")
		cLin = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|------|  "
		supImprimeLinha(cLin, "")
		cLin = "| 11  |Data Emissão         |Data Emissão do Documento        |  68 |  77 |  10 | - |DATA                         |      |  "
		supImprimeLinha(cLin, "")
		cLin = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|------|  "
		supImprimeLinha(cLin, "")
		cLin = "| 12  |Descrição            |Descrição do Documento           |  78 | 328 | 250 | - |ALFANUMÉRICO                 |      |  "
		supImprimeLinha(cLin, "")
		cLin = "*------------------------------------------------------------------------------------------------------------------------*  "
		supImprimeLinha(cLin, "")
		cLin = "                                                                                                                            "
		supImprimeLinha(cLin, "")
		cLin = "1.3-Movimento Ato Legal                                                                                                     "
		supImprimeLinha(cLin, "")
		cLin = "                                                                                                                            "
		supImprimeLinha(cLin, "")
		cLin = "==========================================================================================================================  "
		supImprimeLinha(cLin, "")
		cLin = "                                                                TAMANHO = 65 BYTES                                          "
		supImprimeLinha(cLin, "")
		cLin = "==========================================================================================================================  "
		supImprimeLinha(cLin, "")
		cLin = "|            CAMPO          |          SIGNIFICADO            |  POSIÇÃO  | Nº  |Nº |         FORMATO             |NOTAS |  "
		supImprimeLinha(cLin, "")
		cLin = "|Nº   |                     |                                 | DE  | ATÉ | DIG |DEC|                             |      |  "
		supImprimeLinha(cLin, "")
		cLin = "|-----------------------------------------------------------------------------------------------------------------|------|  "
		supImprimeLinha(cLin, "")
		cLin = "| 1   |Código registro      |Código do registro = 03          |   1 |   2 |   2 | - |NUMÉRICO                     |      |  "
		supImprimeLinha(cLin, "")
		cLin = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|------|  "
		supImprimeLinha(cLin, "")
		cLin = "| 2   |Matrícula            |Código da matrícula              |   3 |   9 |   7 | - |ALFANUMÉRICO                 | 1    |  "
		supImprimeLinha(cLin, "")
		cLin = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|------|  "
		supImprimeLinha(cLin, "")
		cLin = "| 3   |Sq Contrato          |Sequência Contrato               |  10 |  11 |   2 | - |ALFANUMÉRICO                 | 1    |  "
		supImprimeLinha(cLin, "")
		cLin = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|------|  "
		supImprimeLinha(cLin, "")
		cLin = "| 4   |Data Início          |Data Início Validade             |  12 |  21 |  10 | - |DATA                         |      |  "
		supImprimeLinha(cLin, "")
		cLin = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|------|  "
		supImprimeLinha(cLin, "")
		cLin = "| 5   |Tipo Movimento Ato   |Código Tipo Movimento Ato        |  22 |  25 |   4 | - |NUMÉRICO                     | 1    |  "
		supImprimeLinha(cLin, "")
		cLin = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|------|  "
		supImprimeLinha(cLin, "")
		' Note 2 applies to the sequence field, which is part of the key that Atualizar uses to
		' find and replace an existing movement.
		cLin = "| 6   |Sequência            |Código sequêncial no Movimento   |  26 |  28 |   3 | - |NUMÉRICO                     | 2    |  "
		supImprimeLinha(cLin, "")
		cLin = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|------|  "
		supImprimeLinha(cLin, "")
		cLin = "| 7   |Tipo Efetividade     |Código Tipo Efetividade          |  29 |  32 |   4 | - |NUMÉRICO                     | 1    |  "
		supImprimeLinha(cLin, "")
		cLin = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|------|  "
		supImprimeLinha(cLin, "")
		cLin = "| 8   |Tipo Documento       |Código Tipo Documento            |  33 |  36 |   4 | - |NUMÉRICO                     | 1    |  "
		supImprimeLinha(cLin, "")
		cLin = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|------|  "
		supImprimeLinha(cLin, "")
		cLin = "| 9   |Número Documento     |Número Documento                 |  37 |  47 |  11 | - |ALFANUMÉRICO                 | 1    |  "
		supImprimeLinha(cLin, "")
		cLin = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|------|  "
		supImprimeLinha(cLin, "")
		cLin = "| 10  |Código Lotação       |Código 1º Nível da lotação       |  48 |  51 |   4 | - |NUMÉRICO                     | 1,3  |  "
		supImprimeLinha(cLin, "")
		cLin = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|------|  "
		supImprimeLinha(cLin, "")
		cLin = "| 11  |Ano documento        |Ano do Documento                 |  52 |  55 |   4 | - |NUMÉRICO                     | 1    |  "
		supImprimeLinha(cLin, "")
		cLin = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|------|  "
		supImprimeLinha(cLin, "")
		cLin = "| 12  |Data Final           |Data Final Validade              |  56 |  65 |  10 | - |DATA                         |      |  "
		supImprimeLinha(cLin, "")
		cLin = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|------|  "
		supImprimeLinha(cLin, "")
		cLin = "| 13  |Código tipo Ato      |Código Tipo Ato                  |  66 |  69 |   4 | - |NUMÉRICO                     | 1    |  "
		supImprimeLinha(cLin, "")
		cLin = "*------------------------------------------------------------------------------------------------------------------------*  "
		supImprimeLinha(cLin, "")
		cLin = "                                                                                                                            "
		supImprimeLinha(cLin, "")
		cLin = "1.4-Trailer Arquivo                                                                                                         "
		supImprimeLinha(cLin, "")
		cLin = "                                                                                                                            "
		supImprimeLinha(cLin, "")
		cLin = "==========================================================================================================================  "
		supImprimeLinha(cLin, "")
		cLin = "                                                                TAMANHO = 15 BYTES                                          "
		supImprimeLinha(cLin, "")
		cLin = "==========================================================================================================================  "
		supImprimeLinha(cLin, "")
		cLin = "|            CAMPO          |          SIGNIFICADO            |  POSIÇÃO  | Nº  |Nº |         FORMATO             |NOTAS |  "
		supImprimeLinha(cLin, "")
		cLin = "|Nº   |                     |                                 | DE  | ATÉ | DIG |DEC|                             |      |  "
		supImprimeLinha(cLin, "")
		cLin = "|-----------------------------------------------------------------------------------------------------------------|------|  "
		supImprimeLinha(cLin, "")
		cLin = "| 1   |Código registro      |Código do registro = 99          |   1 |   2 |   2 | - |NUMÉRICO                     |      |  "
		supImprimeLinha(cLin, "")
		cLin = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|------|  "
		supImprimeLinha(cLin, "")
		cLin = "| 2   |Descrição            |Fixo 999999                      |   3 |   8 |   6 | - |ALFANUMÉRICO                 |      |  "
		supImprimeLinha(cLin, "")
		cLin = "|-----|---------------------|---------------------------------|-----|-----|-----|---|-----------------------------|------|  "
		supImprimeLinha(cLin, "")
		' No import routine handles type 99, so this total is documented but not checked.
		cLin = "| 3   |Total                |Total registros no arquivo       |   9 |  15 |   7 | - |NUMÉRICO                     |      |  "
		supImprimeLinha(cLin, "")
		cLin = "|     |                     |inclusive o 99                   |     |     |     |   |                             |      |  "
		supImprimeLinha(cLin, "")
		cLin = "*------------------------------------------------------------------------------------------------------------------------*  "
		supImprimeLinha(cLin, "")
		cLin = "                                                                                                                            "
		supImprimeLinha(cLin, "")
		cLin = "1.5-NOTAS                                                                                                                   "
		supImprimeLinha(cLin, "")
		cLin = "                                                                                                                            "
		supImprimeLinha(cLin, "")
		cLin = "==========================================================================================================================  "
		supImprimeLinha(cLin, "")
		cLin = "                                                                                                                            "
		supImprimeLinha(cLin, "")
		cLin = "  1 - Informação que estar cadastrada em sua tabela correpospondente.                                                       "
		supImprimeLinha(cLin, "")
		cLin = "                                                                                                                            "
		supImprimeLinha(cLin, "")
		cLin = "  2 - Sequência sempre = 0, só recebe nova numeração se ocorrer mais lançamento dentro de um mesma Chave(campo nr 2 a 5)    "
		supImprimeLinha(cLin, "")
		cLin = "                                                                                                                            "
		supImprimeLinha(cLin, "")
		cLin = "  3 - Obedece o critério definido na Mascará Documento Legal da Parametrização Ato Legal.                                   "
		supImprimeLinha(cLin, "")
		cLin = "      Informe ZEROS caso não utilize o critério de lotação.                                                                 "
		supImprimeLinha(cLin, "")
		cLin = "                                                                                                                            "
		supImprimeLinha(cLin, "")
		cLin = "  OBS:  - Campo não contendo informação preencher com ZEROS ou ESPAÇOS conforme formato. As datas sempre em dd/mm/aaaa.     "
		supImprimeLinha(cLin, "")
		cLin = "                                                                                                                            "
		supImprimeLinha(cLin, "")
		cLin = "=======================================================================================================================     "
		supImprimeLinha(cLin, "")

		' Fim is reached both after printing and when the report could not start, so the pointer
		' and form are reset either way.
		supFinalizaRelatorio(Nothing)
Fim: 
		On Error Resume Next
		Screen6.MousePointer = vbDefault
		supLimpaForm(Form)
		Return
	End Sub
	
	''' <summary>
	''' Returns the form and the run state to their starting values between imports. It closes a
	''' file left open and empties the summary and occurrence arrays.
	''' </summary>
	Public Sub sbbButtonBar_Limpa()
		With sbbButtonBar
			' Importa stays disabled until one of the option buttons is left, which enables it.
			.Buttons.Item("Importa").Enabled = False
			.Buttons.Item("Cancela").Enabled = False
		End With
		optAtualiza.Value = True
		If Trim(glfNmDir) = "" Then glfNmDir = App6.Path
		glfNmArquivo = "*.txt"
		txtNMArquivo.Clear()
		chkFunda.Checked = 0
		chkDocto.Checked = 0
		chkMovto.Checked = 0
		With sbbButtonBar
			.Buttons.Item("Importa").Enabled = False
		End With
		
		Dim llimpa(0) As Object
		Dim vlimpa(0) As Object
		' Closes the handle left by a previous run; errors from an already-closed handle are
		' ignored and cleared.
		If glbArqIntegracaoAberto Then
			glbArqIntegracaoAberto = False
			On Error Resume Next
			FileClose6(glfNumeroArquivo)
			Err.Number = 0
		End If
		glfSeq = 0
		glfTotReg = 0
		glfContaReg = 0
		Erase6(glfOcorrencia, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
		' Re-created with only column 0, so UBound6 on dimension 2 returns 0 and CarregaOcorrencia
		' appends from column 1.
		ReDim glfOcorrencia(2, 0)
		
		Erase6(glfResumo, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
		ReDim glfResumo(2, 0)
		
		
		supVoltaCampo((txtNMArquivo))
	End Sub
	''' <summary>
	''' Builds glfMascaraLotacao from the last run of # characters in glfMascara. Tracing the mask
	''' ##.####.###: two # give 00, the dot clears it, four # give 0000, the next dot clears it,
	''' three # give 000. The empty character past the end then stops the scan, leaving 000.
	''' </summary>
	Private Sub ContaMascara()
		glfMascaraLotacao = ""
		Dim I As Object
		' Scans at most 47 characters; Mid past the end returns an empty string, which falls to
		' Case Else and stops.
		For I = 1 To 47
			Select Case Mid(glfMascara, I, 1)
				Case "#"
					glfMascaraLotacao = Trim(glfMascaraLotacao & "0")
				Case "."
					' A dot restarts the pattern, so only the final run of # characters counts.
					glfMascaraLotacao = ""
				Case Else
					Exit For
			End Select
		Next I
	End Sub
	Public Sub Form_Load()
		On Error GoTo TrataErro
		
		Screen6.MousePointer = vbHourglass
		Call ajustaPropriedadesPadrao(Form)
		' Makes the next Form_Paint perform its one-time setup.
		glfPrimeiraVez = True
		glbArqIntegracaoAberto = 0
		glfCancela = 0
		Screen6.MousePointer = vbDefault
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, vbNullString)
	End Sub



	''' <summary>
	''' On the first paint, sets the start directory and reads the document mask from the first row
	''' of InstalacaoAtoLegal. It then decides whether document numbers carry a lotação suffix.
	''' Later paints do nothing because glfPrimeiraVez is already cleared.
	''' </summary>
	Public Sub Form_Paint()
		Dim wAux As DAORecordset
		Try
			If glfPrimeiraVez Then
				glfPrimeiraVez = False
				glfNmDir = CurDir6("")
				txtNMArquivo.Enabled = True
				glfCinLotacao = 0
				' If the settings table cannot be read, setup stops here with glfPrimeiraVez
				' already cleared, so it is not retried on later paints.
				If Not supCreateRecordset("InstalacaoAtoLegal", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, wAux) Then Exit Sub
				With wAux
					Try
						If Not .EOF Then
							' A null mask, or one shorter than 11 characters after trimming, falls
							' back to eleven # characters. That mask has no dot, which turns off
							' the lotação suffix.
							If IsNull((wAux("dsMascara").Value)) Then
								glfMascara = "###########"
							Else
								glfMascara = (wAux("dsMascara").Value)
							End If
							If Len6(Trim(glfMascara)) < 11 Then
								glfMascara = "###########"
							End If
							
							glfCinLotacao = 0
							' Only a mask with a dot enables the lotação suffix and derives its
							' zero pattern.
							If InStr(glfMascara, ".") > 0 Then
								glfCinLotacao = -1
								Call ContaMascara()
							End If
						End If
					Finally
						' Closed in Finally so that the recordset is released even if reading the
						' field throws.
						.Close()
					End Try
				End With
				supLimpaForm(Form)
			End If
		Catch ex As Exception
			Call supTrataErro(Err, vbNullString)
		End Try
	End Sub
	''' <summary>
	''' Imports one type 02 line from glfRegistro into DocumentoLegal. In Atualizar mode any row
	''' with the same key is deleted first. A failed insert becomes an occurrence entry, and a
	''' success adds to glfTotReg.
	''' </summary>
	Private Sub ImportaDocumento()

		
		Dim wAux As DAORecordset
		Dim wSql As String
		
		Call InstanciaProgressoCria("Aguarde...", 0, False, "Importando Documento Legal => " & glfContaReg, "", "", "", False)
		
		DoEvents6()
		
		' Val drops leading zeros. Example: number field 00000001234 with lotação field 0012 and
		' glfMascaraLotacao 000 gives 1234,012; without a dot in the mask only 1234 is kept.
		If glfCinLotacao Then
			glfNrDocto = CStr(Val(Mid(glfRegistro, 7, 11))) & "," & Format6(Val(Mid(glfRegistro, 18, 4)), glfMascaraLotacao, 0, 0)
		Else
			glfNrDocto = CStr(Val(Mid(glfRegistro, 7, 11)))
		End If
		
		' Atualizar replaces a document with the same type (positions 3-6), year (22-25) and
		' composed number: it deletes the match, then inserts the line as new.
		If optAtualiza.Value Then
			wSql = String.Format("SELECT 
                	CdTipoDocumentoLegal
                	,DtAnoDocumentoLegal
                	,NrDocumentoLegal
                FROM DocumentoLegal
                WHERE CdTipoDocumentoLegal = {0}
                	AND DtAnoDocumentoLegal = {1}
                	AND NrDocumentoLegal LIKE ""{2}""",
                Val(Mid(glfRegistro, 3, 4)),
                Val(Mid(glfRegistro, 22, 4)),
                supDuplicaAspas(Trim(glfNrDocto)))
			' If the lookup cannot run, the line is skipped without an occurrence entry and is not
			' counted as imported.
			If Not supCreateRecordset(wSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, wAux) Then Exit Sub
			With wAux
				Try
					If Not .EOF Then
						wSql = "DELETE FROM DocumentoLegal WHERE CdTipoDocumentoLegal = " & CStr(Val(Mid(glfRegistro, 3, 4))) & " AND DtAnoDocumentoLegal = '" & CStr(Val(Mid(glfRegistro, 22, 4))) & "' AND NrDocumentoLegal LIKE """ & supDuplicaAspas(Trim(glfNrDocto)) & """"
						' A failed delete rolls back the open transaction and skips this line's
						' insert.
						If Not supCreateRecordset(wSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
							Call supRollback()
							Exit Sub
						End If
					End If
				Finally
					.Close()
				End Try
			End With
		End If
		
		wSql = "INSERT INTO DocumentoLegal (CdTipoDocumentoLegal, DtAnoDocumentoLegal, NrDocumentoLegal, CdFundamentacaoLegal, DtEmissao, DtPublicacao, CdTipoPublicacao, DtAnoOficial, NrOficial, DsDocumentoLegal, cdNaturezaDocumentoLegal) VALUES ("
		wSql = wSql & CStr(Val(Mid(glfRegistro, 3, 4))) & ", "
		wSql = wSql & CStr(Val(Mid(glfRegistro, 22, 4))) & ", "
		wSql = wSql & """" & supDuplicaAspas(glfNrDocto) & ""","

		' Looks up the description of the fundamentação coded in positions 26-29. The code is
		' stored only when that description equals the document description from position 78;
		' otherwise 0 is written.
		glbItemSelect = BuscaDescricao("FundamentacaoLegal", CStr(Val(Mid(glfRegistro, 26, 4))), "CdFundamentacaoLegal", "dsFundamentacaoLegal", "")
		If Trim(Mid(glfRegistro, 78, 250)) = Trim(CStr(glbItemSelect)) Then
			wSql = wSql & CStr(Val(Mid(glfRegistro, 26, 4))) & ", "
		Else
			wSql = wSql & "0, "
		End If
		

		' The emission date (68-77) becomes null when it is not a valid date; otherwise it is
		' rewritten month-first inside single quotes.
		If Not IsDate6(Mid(glfRegistro, 68, 10)) Then
			wSql = wSql & " null , "
		Else
			wSql = wSql & "'" & Format6(CDate6(Mid(glfRegistro, 68, 10)), "mm/dd/yyyy", 0, 0) & "', "
		End If

		' The publication date (34-43) is null only when blank or all zeros. Any other text goes
		' to CDate6 unchecked, so an invalid value raises an error that reaches the TrataErro
		' handler of sbbButtonBar_Grava.
		If Trim(Mid(glfRegistro, 34, 10)) = "" Or Trim(Mid(glfRegistro, 34, 10)) = "00/00/0000" Then
			wSql = wSql & " null , "
		Else
			wSql = wSql & "'" & Format6(CDate6(Mid(glfRegistro, 34, 10)), "mm/dd/yyyy", 0, 0) & "', "
		End If

		' Val turns blank numeric fields into 0, so the publication type (30-33) and the
		' official-gazette year (44-47) are never empty in the statement.
		wSql = wSql & CStr(Val(Mid(glfRegistro, 30, 4))) & ", "
		wSql = wSql & CStr(Val(Mid(glfRegistro, 44, 4))) & ", "

		' Blank text fields are stored as a single space, not as an empty string.
		wSql = wSql & """" & supDuplicaAspas(IIf(Trim(Mid(glfRegistro, 48, 20)) = "", " ", Trim(Mid(glfRegistro, 48, 20)))) & ""","
		wSql = wSql & """" & supDuplicaAspas(IIf(Trim(Mid(glfRegistro, 78, 250)) = "", " ", Trim(Mid(glfRegistro, 78, 250)))) & ""","
		' cdNaturezaDocumentoLegal has no field in the file layout, so a constant fills it.
		wSql = wSql & "0"

		wSql = wSql & ")"

		' A failed insert logs a rejection against the current line number and leaves glfTotReg
		' unchanged.
		If Not supCreateRecordset(wSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then CarregaOcorrencia(glfContaReg, " - Registro rejeitado - informações invalidas, verifique itens obrigatório e layout") : Exit Sub

		glfTotReg += 1
		
		Exit Sub

	End Sub
	''' <summary>
	''' Imports one type 01 line into FundamentacaoLegal, keyed by the code in positions 3-6. In
	''' Atualizar mode an existing row with that code is deleted before the insert.
	''' </summary>
	Private Sub ImportaFundamentacao()
		Dim wAux As DAORecordset
		Dim wSql As String
		
		Call InstanciaProgressoCria("Aguarde...", 0, False, "Importando Fundamentação Legal => " & glfContaReg, "", "", "", False)
		
		DoEvents6()
		
		' A blank description (positions 7-256) is rejected before any database work.
		If Trim(Mid(glfRegistro, 7, 250)) = "" Then CarregaOcorrencia(glfContaReg, " - Registro rejeitado - informações invalidas, verifique itens obrigatório e layout") : Exit Sub

		' Built up front but run only in Atualizar mode, to find an existing row with the same
		' code.
		wSql = String.Format("SELECT CdFundamentacaoLegal
                FROM FundamentacaoLegal
                WHERE CdFundamentacaoLegal = {0}", 
                Val(Mid(glfRegistro, 3, 4)))
		
		If optAtualiza.Value Then
			If Not supCreateRecordset(wSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, wAux) Then Exit Sub
			With wAux
				Try
					If Not .EOF Then
						wSql = String.Format("DELETE
                    FROM FundamentacaoLegal
                    WHERE CdFundamentacaoLegal = {0}", 
                    Val(Mid(glfRegistro, 3, 4)))
						If Not supCreateRecordset(wSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
							Call supRollback()
							Exit Sub
						End If
					End If
				Finally
					.Close()
				End Try
			End With
		End If
		
		' Quote characters in the description pass through supDuplicaAspas before the value is
		' wrapped in double quotes.
		wSql = "INSERT INTO FundamentacaoLegal (" & "CdFundamentacaoLegal, " & "DsFundamentacaoLegal " & ") VALUES (" & CStr(Val(Mid(glfRegistro, 3, 4))) & ", " & """" & supDuplicaAspas(Trim(Mid(glfRegistro, 7, 250))) & """" & ")"

		
		If Not supCreateRecordset(wSql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then CarregaOcorrencia(glfContaReg, " - Registro rejeitado - informações invalidas, verifique itens obrigatório e layout") : Exit Sub
		glfTotReg += 1
		
		Exit Sub
		
	End Sub
	''' <summary>
	''' Imports one type 03 line into MovimentoAtoLegal. In Atualizar mode a movement with the same
	''' key is deleted first. The insert fills the columns from fixed positions, and a month count
	''' is derived from the validity dates.
	''' </summary>
	Private Sub ImportaMovimento()
		
		Dim wAux As DAORecordset
		Dim wSql As String
		Dim lgMeses As Short
		Call InstanciaProgressoCria("Aguarde...", 0, False, "Importando Movimento => " & glfContaReg, "", "", "", False)

		DoEvents6()

		' The key read from the line is matrícula (3-9), contract sequence (10-11), movement type
		' (22-25), start date (12-21) and movement sequence (26-28).
		If optAtualiza.Value Then
			wSql = String.Format("SELECT 
                	CdMatricula
                	,SqContrato
                	,DtInicioValidade
                	,cdTipoMovimentoAto
                	,SqMovimento
                FROM MovimentoAtoLegal
                WHERE CdMatricula = {0}
                	AND SqContrato = {1}
                	AND cdTipoMovimentoAto = {2}
                	AND DtInicioValidade = '{3}'
                	AND SqMovimento = {4}",
            Val(Mid(glfRegistro, 3, 7)),
            Val(Mid(glfRegistro, 10, 2)),
            Val(Mid(glfRegistro, 22, 4)),
            Format6(CDate6(Mid(glfRegistro, 12, 10)), "mm/dd/yyyy", 0, 0),
            Val(Mid(glfRegistro, 26, 3)))
			If Not supCreateRecordset(wSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, wAux) Then Exit Sub

			With wAux
				If Not .EOF Then
					wSql = String.Format("DELETE
                    FROM MovimentoAtoLegal
                    WHERE CdMatricula = {0}
                    	AND SqContrato = {1}
                    	AND cdTipoMovimentoAto = {2}
                    	AND DtInicioValidade = '{3}'
                    	AND SqMovimento = {4}",
                    Val(Mid(glfRegistro, 3, 7)),
                    Val(Mid(glfRegistro, 10, 2)),
                    Val(Mid(glfRegistro, 22, 4)),
                    Format6(CDate6(Mid(glfRegistro, 12, 10)), "mm/dd/yyyy", 0, 0),
                    Val(Mid(glfRegistro, 26, 3)))
					If Not supCreateRecordset(wSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
						Call supRollback()
						Exit Sub
					End If
				End If
			End With
		End If


		' Beyond the key columns, effectivity type comes from 29-32, document type from 33-36,
		' document year from 52-55 and act type from 66-69 into cdAtoPessoal. dsObservacao and
		' dsMovimentoAtoLegal get a single space and cdFundamentacaoLegal 0.
		wSql = "INSERT INTO MovimentoAtoLegal ("
		wSql = wSql & "CdMatricula, "
		wSql = wSql & "SqContrato, "
		wSql = wSql & "cdTipoMovimentoAto, "
		wSql = wSql & "cdTipoEfetividade, "
		wSql = wSql & "dtInicioValidade, "
		wSql = wSql & "SqMovimento, "
		wSql = wSql & "cdReferencia, "
		wSql = wSql & "DtFinalValidade, "
		wSql = wSql & "NrOcorrencia, "
		wSql = wSql & "cdTipoDocumentoLegal, "
		wSql = wSql & "DtAnoDocumentoLegal, "
		wSql = wSql & "NrDocumentoLegal, "
		wSql = wSql & "cdAtoPessoal, "
		wSql = wSql & "dsObservacao, "
		wSql = wSql & "cdFundamentacaoLegal, "
		wSql = wSql & "dsMovimentoAtoLegal "
		wSql = wSql & ") VALUES ("
		wSql = wSql & CStr(Val(Mid(glfRegistro, 3, 7)))
		wSql = wSql & ", " & CStr(Val(Mid(glfRegistro, 10, 2)))
		wSql = wSql & ", " & CStr(Val(Mid(glfRegistro, 22, 4)))
		wSql = wSql & ", " & CStr(Val(Mid(glfRegistro, 29, 4)))
		' The start date is written month-first between # delimiters; an invalid date here raises
		' an error instead of writing null.
		wSql = wSql & ", #" & Format6(CDate6(Mid(glfRegistro, 12, 10)), "mm/dd/yyyy", 0, 0) & "#"
		wSql = wSql & ", " & CStr(Val(Mid(glfRegistro, 26, 3)))
		wSql = wSql & ", " & """" & supDuplicaAspas(CStr(TrataNulo(" ", "S"))) & """"
		' The end date (56-65) is optional. When valid, it is stored and its month difference from
		' the start date goes into NrOcorrencia; otherwise null is stored and NrOcorrencia stays
		' 0. DateDiff with m counts month boundaries, so a start in January and an end in April of
		' the same year give 3 whatever the days.
		If IsDate6(Mid(glfRegistro, 56, 10)) Then
			wSql = wSql & ", #" & Format6(CDate6(Mid(glfRegistro, 56, 10)), "mm/dd/yyyy", 0, 0) & "#"
			lgMeses = DateDiff6("m", CDate6(Mid(glfRegistro, 12, 10)), CDate6(Mid(glfRegistro, 56, 10)), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
		Else
			wSql = wSql & ", null"
		End If
		wSql = wSql & ", " & CStr(lgMeses)
		wSql = wSql & ", " & CStr(Val(Mid(glfRegistro, 33, 4)))
		wSql = wSql & ", " & CStr(Val(Mid(glfRegistro, 52, 4)))
		
		' The number is composed as in ImportaDocumento, here from positions 37-47 and lotação
		' 48-51, so the movement carries the same document number format.
		If glfCinLotacao Then
			glfNrDocto = CStr(Val(Mid(glfRegistro, 37, 11))) & "," & Format6(Val(Mid(glfRegistro, 48, 4)), glfMascaraLotacao, 0, 0)
		Else
			glfNrDocto = CStr(Val(Mid(glfRegistro, 37, 11)))
		End If
		
		wSql = wSql & ", """ & supDuplicaAspas(glfNrDocto) & """"
		wSql = wSql & ", " & CStr(Val(Mid(glfRegistro, 66, 4)))
		wSql = wSql & ", " & "' '"
		wSql = wSql & ",0 "
		wSql = wSql & ",' '"
		wSql = wSql & ")"

		' A failed insert logs a rejection for this line; only a success adds to glfTotReg.
		If Not supCreateRecordset(wSql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then CarregaOcorrencia(glfContaReg, " - Registro rejeitado - informações invalidas, verifique itens obrigatório e layout") : Exit Sub
		glfTotReg += 1
		Exit Sub
	End Sub
	''' <summary>
	''' Prints the rejection list. The layout switch, page break and header happen only before the
	''' first entry, so with no rejections only a blank line is printed.
	''' </summary>
	Private Sub ImprimeOcorrencia()
		Dim I As Object
		glfCabec1 = "Sequência   ocorrência"
		Dim impOcor As String
		For I = 1 To UBound6(glfOcorrencia, 2)
			If I = 1 Then
				If Not supAlteraLayOutRelatorio(179, "<@" & glbNomeEmpresa & "@>" & "<@Ocorrências na Importação Cargo Atribuições@>" & "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & "<@" & "@>") Then Exit Sub
				
				supNovaPagina()
				Call Cabecalho()
			End If
			If glbSaltouPagina Then
				Call Cabecalho()
			End If
			' Pads the line number to 11 characters before the message; entry 5 prints as 5
			' followed by ten spaces and the text.
			impOcor = glfOcorrencia(1, I) & Space(11 - Len6(glfOcorrencia(1, I))) & glfOcorrencia(2, I)
			supImprimeLinha(impOcor, "")
		Next I
		impOcor = ""
		supImprimeLinha(impOcor, "")
	End Sub
	''' <summary>
	''' Prints every summary line in the order it was added, reprinting the header after page
	''' breaks.
	''' </summary>
	Private Sub ImprimeResumo()
		Dim I As Object
		Dim impRes As String
		For I = 1 To UBound6(glfResumo, 2)
			If glbSaltouPagina Then
				Call Cabecalho()
			End If
			' Sequence and message are joined directly, because each message starts with " - "; a
			' summary entry prints like 3 - Total de registros Lidos = 40.
			impRes = glfResumo(1, I) & glfResumo(2, I)
			supImprimeLinha(impRes, "")
		Next I
		impRes = ""
		supImprimeLinha(impRes, "")
		' Points the reader to the occurrence page only when at least one rejection was logged.
		If UBound6(glfOcorrencia, 2) > 0 Then
			impRes = "Verifique na próxima página as ocorrências do processo."
			supImprimeLinha(impRes, "") 'Imprime a linha
		End If
	End Sub
	Public Sub optAtualiza_Leave()
		On Error GoTo TrataErro
		If Not supValidaCampo(optAtualiza) Then Exit Sub
		' Importa is enabled here only when Atualizar is the selected mode on leaving the button.
		If optAtualiza.Value Then
			sbbButtonBar.Buttons("Importa").Enabled = True
		End If
		
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, vbNullString)
	End Sub
	Public Sub optSubstitui_Leave()
		On Error GoTo TrataErro
		If Not supValidaCampo(optSubstitui) Then Exit Sub
		' Unlike optAtualiza_Leave, Importa is enabled on leaving this button whatever its value.
		sbbButtonBar.Buttons("Importa").Enabled = True
		
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, vbNullString)
	End Sub
	''' <summary>
	''' Rebuilds the full path from the stored directory and name, adding a backslash only when the
	''' directory lacks one; directory D:\imp with name *.txt gives D:\imp\*.txt.
	''' </summary>
	Public Sub txtNmArquivo_Enter()
		On Error GoTo TrataErro
		If Right(glfNmDir, 1) = "\" Then
			txtNMArquivo.Text = glfNmDir & glfNmArquivo
		Else
			txtNMArquivo.Text = glfNmDir & "\" & glfNmArquivo
		End If
		Exit Sub
TrataErro: 
		Call supTrataErro(Err, vbNullString)
	End Sub
	''' <summary>
	''' Validates a typed path. It requires a value and passes the shared validation, then splits
	''' the text into directory and name as the dialog handler does and rejects bad names or missing
	''' files.
	''' </summary>
	Public Sub txtNmArquivo_Leave()
		If Not supCampoPreenchido(txtNMArquivo) Then Exit Sub
		If Not supValidaCampo(txtNMArquivo) Then Exit Sub
		
		On Error Resume Next
		glfNmDir = " " : glfNmArquivo = " "
		Dim loopIndex1 As Short
		For loopIndex1 = Len6(txtNMArquivo.Text) To 1 Step -1
			If InStr(loopIndex1, txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
				glfNmDir = Mid(txtNMArquivo.Text, 1, InStr(loopIndex1, txtNMArquivo.Text, "\", CompareMethod.Text))
				glfNmArquivo = Mid(txtNMArquivo.Text, Len6(glfNmDir) + 1, Len6(txtNMArquivo.Text))
				Exit For
			End If
		Next loopIndex1
		If glfNmArquivo = "" Then glfNmArquivo = txtNMArquivo.Text
		' Names starting with a dot, or with a backslash followed by a dot, are rejected and focus
		' returns to the field.
		If Left(glfNmArquivo, 1) = "." Or Left(glfNmArquivo, 2) = "\." Then
			supSMsgBox("Nome do arquivo inválido.", vbExclamation + vbOKOnly)
			supVoltaCampo((txtNMArquivo))
		Else
			Err.Number = 0
			' An empty result from Dir6 is treated as a missing file; the message is shown and
			' focus returns to the field.
			If Dir6(txtNMArquivo.Text, FileAttribute.Normal) = "" Then
				supSMsgBox("Arquivo " & txtNMArquivo.Text & " inexistente.", vbExclamation + vbOKOnly)
				supVoltaCampo((txtNMArquivo))
			End If
		End If
	End Sub
End Class
