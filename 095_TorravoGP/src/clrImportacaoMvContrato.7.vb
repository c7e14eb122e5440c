' Maintains import layouts for table code 1: a header row in ImportacaoOrigemMC and its field
' mappings in ImportacaoOrigemCampoMC. Saving validates the screen, then runs one transaction that
' replaces every field row from the TabTabelaDBArquivo array and then updates or inserts the
' header. Printing joins the two tables into a fixed-column layout report. The first, next and
' last buttons put a cdFormatacao into mskcdFormatacao and call LeituraFormatacao to load it.
' Clearing resets the controls and arrays and closes any open integration or error files.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Public Class clrImportacaoMvContrato
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' WithEvents lets Handles clauses attach event handlers to these controls; the save and reset
	''' routines read and reset them.
	''' </summary>
	Public WithEvents cboFormatoDataO As SUControls.ISUComboBox
	Public WithEvents tgrTabelaDB As SUControls.ISUGrid
	Public WithEvents txtinDelimitadorData As SUControls.ISUMask
	Public WithEvents tgrArquivoIntegracao As SUControls.ISUGrid
	Public WithEvents txtdsFormatacao As SUControls.ISUMask
	Public WithEvents cmdPrimeiraFormatacao As SUControls.ISUCommandButton
	Public WithEvents cmdProximaFormatacao As SUControls.ISUCommandButton
	Public WithEvents cmdUltimaFormatacao As SUControls.ISUCommandButton
	
	
	''' <summary>
	''' Saves only after the code, description and file-name checks and the "Grava" authorization
	''' pass. A failed statement rolls back and jumps to Trata_Erro, so the transaction is committed
	''' only when every statement succeeds.
	''' </summary>
	Sub sbbButtonBar_Grava()
		Dim e As String
		On Error GoTo Trata_Erro
		
		If Trim(mskcdFormatacao.Text) = "" Then
			supSMsgBox("Falta informar o Código da Formatação", vbExclamation)
			supVoltaCampo(mskcdFormatacao)
			Exit Sub
		End If
		
		If Trim(txtdsFormatacao.Text) = "" Then
			supSMsgBox("Falta informar a descrição da Formatação", vbExclamation)
			supVoltaCampo(txtdsFormatacao)
			Exit Sub
		End If
		
		' Exactly 50 characters is accepted; 51 is rejected.
		If VB6Methods.Len6(txtNMArquivoIntegracao.Text) > 50 Then
			supSMsgBox("Nome do Arquivo deverá ser inferior a 50 caracteres!", vbExclamation)
			Exit Sub
		End If
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
			Exit Sub
		End If
		
		' Everything from the delete through the header write happens in one transaction, so a
		' failure leaves the previous field rows in place.
		supBeginTrans()
		
		'DELETAR OS DADOS ATUAIS
		e = "DELETE FROM ImportacaoOrigemCampoMC "
		' Val turns the masked text into a number, e.g. "12" gives 12 and an empty field gives 0.
		e = e & " Where cdFormatacao = " & Val(mskcdFormatacao.Text)
		e = e & " and CdTabela = 1"
		
		If Not supCreateRecordset(e, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
			supRollback()
			GoTo Trata_Erro
		End If
		
		'Grava Todos os Campos Vinculados a Tabela
		For i = 1 To VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
			
			' The loop starts at index 1 because element 0 is left unused; after the Limpa reset
			' UBound is 0, so no field rows are inserted.
			e = "Insert into ImportacaoOrigemCampoMC "
			e = e & "(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna, "
			e = e & "nrLargura,tpCampo,nrCampoIntegracao,dsConteudo "
			' The optional column is named only when there is content, so the column list and the
			' values list stay the same length.
			If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
				e = e & ", dsConteudoInformado"
			End If
			e = e & ")"
			
			e = e & " values ("
			e = e & Val(mskcdFormatacao.Text)
			e = e & "," & 1
			e = e & "," & TabTabelaDBArquivo(i).cdCampo
			' Doubling single quotes keeps an apostrophe inside the SQL literal, e.g. O'Neil
			' becomes 'O''Neil'.
			e = e & ",'" & Replace(TabTabelaDBArquivo(i).nmCampo, "'", "''") & "'"
			e = e & ",'" & Replace(TabTabelaDBArquivo(i).nmCampoTraduzido, "'", "''") & "'"
			e = e & "," & Val(TabTabelaDBArquivo(i).inPosicaoInicial)
			e = e & "," & Val(TabTabelaDBArquivo(i).inQtdadeBytes)
			e = e & "," & TabTabelaDBArquivo(i).tpCampo
			e = e & "," & TabTabelaDBArquivo(i).nrCampoIntegracao
			' dsConteudo is always stored as a single space.
			e = e & ",' '"
			If TabTabelaDBArquivo(i).dsConteudoInformado <> "" Then
				e = e & ",'" & Trim(Replace(TabTabelaDBArquivo(i).dsConteudoInformado, "'", "''")) & "'"
			End If
			e = e & ")"
			
			If Not supCreateRecordset(e, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
				supRollback()
				GoTo Trata_Erro
			End If
		Next i
		
		' This query only decides between UPDATE and INSERT. With no recordset argument, its
		' result is read through glbSnapShot.
		e = "Select * FROM ImportacaoOrigemMC"
		e = e & " Where cdFormatacao = " & Val(mskcdFormatacao.Text)
		e = e & " and CdTabela = 1"
		
		If Not supCreateRecordset(e, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma) Then
			supRollback()
			GoTo Trata_Erro
		End If
		
		' A returned row means the header already exists and is updated in place; otherwise a new
		' header is inserted with the same key values.
		If glbSnapShot.EOF = False Then
			e = "UPDATE ImportacaoOrigemMC SET "
			e = e & "dsFormatacao ='" & Replace(txtdsFormatacao.Text, "'", "''") & "', "
			e = e & "nmArquivo ='" & Replace(txtNMArquivoIntegracao.Text, "'", "''") & "', "
			' tpFormatacao stores the zero-based position of the selected item, not its text.
			e = e & "tpFormatacao =" & cboTipoFormatacao.ListIndex & ", "
			e = e & "dsSeparadorCampo ='" & Replace(TrataNulo(txtSeparadorCampo.Text, "S"), "'", "''") & "'" & ", "
			' The check boxes' Value properties are written as plain numbers.
			e = e & "inConsideraCabecalho =" & chkNmCamposPrimeiraLinha.Value & ", "
			e = e & "dsFormatoData ='" & Replace(cboFormatoDataO.Text, "'", "''") & "', "
			e = e & "inAnoQuatroDigitos =" & chkAno4Digitos.Value & ", "
			e = e & "dsDelimitadorData='" & Replace(TrataNulo(txtinDelimitadorData.Text, "S"), "'", "''") & "'"
			e = e & " Where cdFormatacao = " & Val(mskcdFormatacao.Text)
			e = e & " and CdTabela = 1"
		Else 
			e = "INSERT INTO ImportacaoOrigemMC "
			e = e & "(cdFormatacao, cdTabela, dsFormatacao, nmArquivo, tpFormatacao, dsSeparadorCampo, inConsideraCabecalho, dsFormatoData, inAnoQuatroDigitos, dsDelimitadorData) VALUES ("
			e = e & Val(mskcdFormatacao.Text) & ", "
			e = e & 1 & ", "
			e = e & "'" & Replace(txtdsFormatacao.Text, "'", "''") & "', "
			e = e & "'" & Replace(txtNMArquivoIntegracao.Text, "'", "''") & "', "
			e = e & cboTipoFormatacao.ListIndex & ", "
			e = e & "'" & Replace(TrataNulo(txtSeparadorCampo.Text, "S"), "'", "''") & "'" & ", "
			e = e & chkNmCamposPrimeiraLinha.Value & ", "
			e = e & "'" & Replace(cboFormatoDataO.Text, "'", "''") & "', "
			e = e & chkAno4Digitos.Value & ", "
			e = e & "'" & Replace(TrataNulo(txtinDelimitadorData.Text, "S"), "'", "''") & "'" & ")"
		End If
		
		If Not supCreateRecordset(e, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
			supRollback()
			GoTo Trata_Erro
		End If
		
		' glbSnapShot is closed and the work committed before the form is cleared by supLimpaForm.
		glbSnapShot.Close()
		supCommitTrans()
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		supLimpaForm(Form)
		
		Exit Sub

Trata_Erro: 
		' When supVerificaErro returns 1, Resume retries the statement that failed. When it
		' returns 2, the form is cleared and the pointer restored. Any other value simply leaves
		' the routine.
		Select Case supVerificaErro(Err)
			Case 1
				Resume
			Case 2
				supLimpaForm(Form)
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Select
	End Sub
	
	''' <summary>
	''' Builds a layout report for the code on screen. The report title is a sequence of
	''' &lt;@...@&gt; segments: the company name, a fixed title, glbDtRef formatted as mm/yyyy, and
	''' a blank segment.
	''' </summary>
	Sub sbbButtonBar_Imprime()
		Dim Imprime As String
		Try
			
			If Trim(mskcdFormatacao.Text) = "" Then
				supSMsgBox("Falta informar o Código da Formatação", vbExclamation)
				supVoltaCampo(mskcdFormatacao)
				Exit Sub
			End If
			
			If supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") & "@>" & "<@Impressão Layout do Arquivo @>" & "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & "<@ @>", Nothing) Then
				
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
				' Every joined row carries the header columns, so the header block is printed from
				' the first row. Detail lines follow in nrCampoIntegracao order.
				If Not supCreateRecordset("Select * from ImportacaoOrigemCampoMC,ImportacaoOrigemMC " & " where ImportacaoOrigemCampoMC.cdFormatacao = " & Val(mskcdFormatacao.Text) & " and ImportacaoOrigemMC.cdFormatacao = " & Val(mskcdFormatacao.Text) & " order by nrCampoIntegracao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpWork) Then
					VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
					Exit Sub
				End If
				
				' Imprime is a 132-character line buffer. supMontaLinha places text into it with a
				' width, an alignment code and a starting column.
				Imprime = Space(132)
				
				If snpWork.EOF = False Then
					' Cabecalho
					supMontaLinha(Imprime, "Descrição do Arquivo: " & snpWork("dsFormatacao").Value, 80, "E", 1)
					supImprimeLinha(Imprime, "")
					supMontaLinha(Imprime, "Nome do Arquivo: " & snpWork("nmArquivo").Value, 80, "E", 1)
					supImprimeLinha(Imprime, "")
					supMontaLinha(Imprime, "Separador de Campo: " & snpWork("dsSeparadorCampo").Value, 80, "E", 1)
					supImprimeLinha(Imprime, "")
					supMontaLinha(Imprime, "Formato da Data: " & snpWork("dsFormatoData").Value, 80, "E", 1)
					supImprimeLinha(Imprime, "")
					' The stored flag is converted to Boolean, so any nonzero value prints "Sim".
					supMontaLinha(Imprime, "Ano com 4 Dígitos: " & If(snpWork("inAnoQuatroDigitos").Value, "Sim", "Não"), 80, "E", 1)
					supImprimeLinha(Imprime, "")
					supMontaLinha(Imprime, "Delimitador da Data: " & snpWork("dsDelimitadorData").Value, 80, "E", 1)
					supImprimeLinha(Imprime, "")
					supImprimeLinha(Imprime, "")
					' Heading columns 1, 5, 39, 45 and 50 match the start positions used for the
					' detail lines below.
					supMontaLinha(Imprime, "Nr.", 3, "D", 1)
					supMontaLinha(Imprime, "Descrição", 30, "E", 5)
					supMontaLinha(Imprime, "Ini.", 4, "D", 39)
					supMontaLinha(Imprime, "Tam.", 4, "D", 45)
					supMontaLinha(Imprime, "Tipo", 6, "E", 50)
					supImprimeLinha(Imprime, "")
					supImprimeLinha(Imprime, "")
				End If
				
				Do While snpWork.EOF = False
					' The "000" format pads to three digits, e.g. 7 prints as "007".
					supMontaLinha(Imprime, VB6Methods.Format6(snpWork("cdCampo").Value, "000", 0, 0), 3, "D", 1)
					supMontaLinha(Imprime, snpWork("dsCampo").Value, 30, "E", 5)
					supMontaLinha(Imprime, VB6Methods.Format6(snpWork("nrColuna").Value, "000", 0, 0), 3, "D", 39)
					supMontaLinha(Imprime, VB6Methods.Format6(snpWork("nrLargura").Value, "000", 0, 0), 3, "D", 45)
					' Codes 3, 4 and 7 print as Número, 8 as Data, 10 as Alfa and 12 as Texto; any
					' other code writes nothing to the type column.
					Select Case snpWork("tpCampo").Value
						Case 3, 4, 7
							supMontaLinha(Imprime, "Número", 6, "E", 50)
						Case 8
							supMontaLinha(Imprime, "Data", 6, "E", 50)
						Case 10
							supMontaLinha(Imprime, "Alfa", 6, "E", 50)
						Case 12
							supMontaLinha(Imprime, "Texto", 6, "E", 50)
					End Select
					supImprimeLinha(Imprime, "")
					snpWork.MoveNext()
				Loop 
				snpWork.Close()
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			End If
			
			' Reached whether or not supInicializaRelatorio returned True, but skipped when the
			' query fails.
			supFinalizaRelatorio(Nothing)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Returns the screen to its entry state. Only the code field and the Limpa button are usable,
	''' the defaults are ";" and "/", and the grids and arrays are emptied.
	''' </summary>
	Sub sbbButtonBar_Limpa()
		mskcdFormatacao.Enabled = True
		sbbButtonBar.Buttons("Limpa").Enabled = True
		sbbButtonBar.Buttons("Importa").Enabled = False
		sbbButtonBar.Buttons("Grava").Enabled = False
		sbbButtonBar.Buttons("Exclui").Enabled = False
		sbbButtonBar.Buttons("Imprime").Enabled = False
		sbbButtonBar.Buttons("Campos").Enabled = False
		cboTabela.Enabled = True
		cboTipoFormatacao.Enabled = True
		cboTipoFormatacao.ListIndex = 0
		
		cboFormatoDataO.Clear()
		' AddItem with -1 appends to the end, so ListIndex 0 selects "DMA".
		cboFormatoDataO.AddItem("DMA", -1)
		cboFormatoDataO.AddItem("DAM", -1)
		cboFormatoDataO.AddItem("MDA", -1)
		cboFormatoDataO.AddItem("MAD", -1)
		cboFormatoDataO.AddItem("ADM", -1)
		cboFormatoDataO.AddItem("AMD", -1)
		cboFormatoDataO.AddItem("AM", -1)
		cboFormatoDataO.AddItem("MA", -1)
		cboFormatoDataO.AddItem("DM", -1)
		cboFormatoDataO.AddItem("MD", -1)
		cboFormatoDataO.ListIndex = 0
		
		chkAno4Digitos.Value = 0
		
		txtSeparadorCampo.Enabled = True
		mskcdFormatacao.Clear()
		txtdsFormatacao.Clear()
		txtSeparadorCampo.Text = ";"
		txtinDelimitadorData.Text = "/"
		chkNmCamposPrimeiraLinha.Enabled = True
		chkNmCamposPrimeiraLinha.Value = 0
		txtNMArquivoIntegracao.Enabled = True
		txtNMArquivoIntegracao.Clear()
		tgrTabelaDB.Enabled = False
		tgrArquivoIntegracao.Enabled = False
		
		' ReDim (0) leaves one empty element, which makes UBound 0 for the save loop.
		ReDim TabTabelaDBArquivo(0)
		tgrTabelaDB.Rows = 0
		tgrTabelaDB.Refresh(0)
		
		ReDim TabArquivoIntegracao(0)
		tgrArquivoIntegracao.Rows = 0
		tgrArquivoIntegracao.Refresh(0)
		
		If glbDynasetAberto Then
			glbDynasetAberto = False
		End If
		
		If glbArqIntegracaoAberto Then
			glbArqIntegracaoAberto = False
			' Resume Next lets FileClose6 fail without raising an error, and Err.Number is reset
			' afterwards. This handler stays in effect for the rest of the routine.
			On Error Resume Next
			VB6FileMethods.FileClose6(glfNumeroArquivo)
			Err.Number = 0
		End If
		
		If glbArqErrosAberto Then
			glbArqErrosAberto = False
			On Error Resume Next
			' The stored error-file number is converted with CInt before it is closed.
			VB6FileMethods.FileClose6(CInt(glfNumeroArquivoErro))
			Err.Number = 0
		End If
		
		' Switches picPrincipal to tab index 0 and puts the focus on the code field.
		Call TrocaTab(picPrincipal, 0)
		supVoltaCampo(mskcdFormatacao)
	End Sub
	
	''' <summary>
	''' The query is sorted ascending, so its first row is the lowest cdFormatacao; that code is
	''' loaded through LeituraFormatacao.
	''' </summary>
	Sub cmdPrimeiraFormatacao_Click()
		Try
			
			cmdPrimeiraFormatacao.Enabled = False
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			If Not supCreateRecordset("SELECT * from ImportacaoOrigemMC where cdTabela = 1 order by CdFormatacao ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpWork) Then
				supSMsgBox("Tabela Vazia", vbExclamation)
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
			
			If snpWork.EOF Then
				supSMsgBox("Tabela Vazia", vbExclamation)
				supVoltaCampo(mskcdFormatacao)
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
			
			mskcdFormatacao.Text = snpWork("cdFormatacao").Value
			Y = LeituraFormatacao()
			cmdPrimeiraFormatacao.Enabled = True
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Selects the codes at or above the current one. With an empty field, Val gives 0 and
	''' MoveFirst takes the lowest code. Otherwise MoveNext steps past the current code. If that
	''' runs past the end, MoveLast stays on the last code. Example: with codes 3, 5 and 9 and
	''' current code 5, the rows are 5 and 9 and the result is 9; with current code 9, the only row
	''' is 9, MoveNext hits EOF and MoveLast keeps 9.
	''' </summary>
	Sub cmdProximaFormatacao_Click()
		Try
			
			cmdProximaFormatacao.Enabled = False
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			If Not supCreateRecordset("SELECT * from ImportacaoOrigemMC WHERE cdTabela = 1 and CdFormatacao >= " & Val(mskcdFormatacao.Text) & " order by CdFormatacao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpWork) Then
				supSMsgBox("Tabela Vazia", vbExclamation)
				supVoltaCampo(mskcdFormatacao)
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
			
			If snpWork.EOF Then
				supSMsgBox("Tabela Vazia", vbExclamation)
				supVoltaCampo(mskcdFormatacao)
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
			
			If mskcdFormatacao.Text = "" Then
				snpWork.MoveFirst()
			Else
				snpWork.MoveNext()
			End If
			
			If snpWork.EOF Then
				snpWork.MoveLast(0)
			End If
			
			mskcdFormatacao.Text = snpWork("cdFormatacao").Value
			Y = LeituraFormatacao()
			cmdProximaFormatacao.Enabled = True
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Sorting descending makes the first row the highest cdFormatacao.
	''' </summary>
	Sub cmdUltimaFormatacao_Click()
		Try
			
			cmdUltimaFormatacao.Enabled = False
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			
			If Not supCreateRecordset("SELECT * from ImportacaoOrigemMC where cdTabela = 1 order by CdFormatacao DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpWork) Then
				supSMsgBox("Tabela Vazia", vbExclamation)
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
			
			If snpWork.EOF Then
				supSMsgBox("Tabela Vazia", vbExclamation)
				supVoltaCampo(mskcdFormatacao)
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
			
			mskcdFormatacao.Text = snpWork("cdFormatacao").Value
			Y = LeituraFormatacao()
			cmdUltimaFormatacao.Enabled = True
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
End Class
