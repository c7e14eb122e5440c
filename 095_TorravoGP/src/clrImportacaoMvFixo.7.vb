' Saves, prints and resets one import layout for table code 1. A layout is a header row in
' ImportacaoOrigemMF plus field rows in ImportacaoOrigemCampoMF, keyed by the code typed in
' mskcdFormatacao. Every query goes through the shared glbSQL string and the supCreateRecordset
' helper. Saving works inside one transaction: it replaces all field rows from the
' TabTabelaDBArquivo array, then updates or inserts the header. Printing reads the two tables
' joined, clearing returns the form and arrays to their starting state, and the first-layout
' button loads the lowest code through LeituraFormatacao.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods

Partial Public Class clrImportacaoMvFixo
	Inherits SULibrary.SUControlador

	''' <summary>
	''' Date-order choice whose text is saved as dsFormatoData; the clear routine refills its list
	''' each time it runs.
	''' </summary>
	Public WithEvents cboFormatoDataO As SUControls.ISUComboBox
	Public WithEvents txtdsFormatacao As SUControls.ISUMask
	Public WithEvents lblComum1 As SUControls.ISULabel
	Public WithEvents lblComum5 As SUControls.ISULabel
	Public WithEvents cmdPrimeiraFormatacao As SUControls.ISUCommandButton

	''' <summary>
	''' Checks run first: code, description, file-name length, then authorization. After that the
	''' steps run in a fixed order: delete field rows, insert field rows, look up the header, update
	''' or insert it, commit, clear the form. Every database failure rolls back before jumping to
	''' CC18.
	''' </summary>
	Public Sub sbbButtonBar_Grava()
		On Error GoTo CC18

		'Grava na ImportacaoOrigemMF, a formatação utilizada.
		'Grava na ImportacaoOrigemCampoMF, os campos da formação.

		If Trim(mskcdFormatacao.Text) = "" Then
			supSMsgBox("Falta informar o Código da Formatação", vbExclamation + vbOKOnly)
			supVoltaCampo(mskcdFormatacao)
			Exit Sub
		End If

		If Trim(txtdsFormatacao.Text) = "" Then
			supSMsgBox("Falta informar a descrição da Formatação", vbExclamation + vbOKOnly)
			supVoltaCampo(txtdsFormatacao)
			Exit Sub
		End If

		' Only a length above 50 is rejected, so a name of exactly 50 characters passes.
		If Len6(txtNMArquivoIntegracao.Text) > 50 Then
			supSMsgBox("Nome do Arquivo deverá ser inferior a 50 caracteres!", vbExclamation + vbOKOnly)
			Exit Sub
		End If

		Screen6.MousePointer = 11
		If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
			Exit Sub
		End If

		' Every statement up to the commit belongs to this transaction, so a failure at any step
		' undoes the earlier deletes and inserts as well.
		supBeginTrans()

		' Deleting all field rows first turns the save into a full replacement: a field removed
		' from the array also disappears from the table. An empty code cannot reach this point,
		' because the first check rejects it.
		glbSQL = "DELETE FROM ImportacaoOrigemCampoMF "
		glbSQL = glbSQL & " Where cdFormatacao = " & Val(mskcdFormatacao.Text)
		glbSQL = glbSQL & " and CdTabela = 1"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, modSUSQL.glbPlataforma) Then
			supRollback()
			GoTo CC18
		End If
		With Me
		' The loop starts at 1, so element 0 is never written. After the clear routine's ReDim to
		' 0, UBound is 0 and no field rows are inserted.
		For Me.i = 1 To UBound6(TabTabelaDBArquivo, 1)
			glbSQL = "Insert into ImportacaoOrigemCampoMF "
			glbSQL = glbSQL & "(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna, "
			glbSQL = glbSQL & "nrLargura,tpCampo,nrCampoIntegracao,dsConteudo "
			' The optional column is listed only when it has content. The value list below uses
			' the same test, so both lists always have the same length.
			If TabTabelaDBArquivo(Me.i).dsConteudoInformado <> "" Then
				glbSQL = glbSQL & ", dsConteudoInformado"
			End If
			glbSQL = glbSQL & ")"
			glbSQL = glbSQL & " values ("
			glbSQL = glbSQL & CStr(Val(mskcdFormatacao.Text))
			glbSQL = glbSQL & ",1"
			glbSQL = glbSQL & "," & CStr(TabTabelaDBArquivo(Me.i).cdCampo)
			glbSQL = glbSQL & ",'" & Replace(TabTabelaDBArquivo(Me.i).nmCampo, "'", "''") & "'"
			glbSQL = glbSQL & ",'" & Replace(TabTabelaDBArquivo(Me.i).nmCampoTraduzido, "'", "''") & "'"
			glbSQL = glbSQL & "," & Val(TabTabelaDBArquivo(Me.i).inPosicaoInicial)
			glbSQL = glbSQL & "," & Val(TabTabelaDBArquivo(Me.i).inQtdadeBytes)
			glbSQL = glbSQL & "," & CStr(TabTabelaDBArquivo(Me.i).tpCampo)
			glbSQL = glbSQL & "," & TabTabelaDBArquivo(Me.i).nrCampoIntegracao
			' dsConteudo is always stored as a single space.
			glbSQL = glbSQL & ",' '"
			If TabTabelaDBArquivo(Me.i).dsConteudoInformado <> "" Then
				' The content is trimmed, passed through supDuplicaAspas and wrapped in double
				' quotes, unlike the other text values, which double single quotes.
				glbSQL = glbSQL & ",""" & supDuplicaAspas(Trim(TabTabelaDBArquivo(Me.i).dsConteudoInformado)) & """"
			End If
			glbSQL = glbSQL & ")"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, modSUSQL.glbPlataforma) Then
				supRollback()
				GoTo CC18
			End If
		Next Me.i

		'Select to verify if exist
		glbSQL = "Select * FROM ImportacaoOrigemMF"
		glbSQL = glbSQL & " Where cdFormatacao = " & Val(mskcdFormatacao.Text)
		glbSQL = glbSQL & " and CdTabela = 1"
		' The lookup leaves its result in glbSnapShot. EOF there means no header exists yet for
		' this code and table.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma) Then
			supRollback()
			GoTo CC18
		End If

		If Not glbSnapShot.EOF Then
			glbSQL = "UPDATE ImportacaoOrigemMF SET "
			glbSQL = glbSQL & "dsFormatacao ='" & Replace(txtdsFormatacao.Text, "'", "''") & "', "
			glbSQL = glbSQL & "nmArquivo ='" & Replace(txtNMArquivoIntegracao.Text, "'", "''") & "', "
			' The combo position is stored, not its text.
			glbSQL = glbSQL & "tpFormatacao =" & cboTipoFormatacao.ListIndex & ", "
			glbSQL = glbSQL & "dsSeparadorCampo ='" & Replace(TrataNulo(txtSeparadorCampo.Text, "S"), "'", "''") & "'" & ", "
			' The check box state is stored as a number.
			glbSQL = glbSQL & "inConsideraCabecalho =" & chkNmCamposPrimeiraLinha.Value & ", "
			glbSQL = glbSQL & "dsFormatoData ='" & Replace(cboFormatoDataO.Text, "'", "''") & "', "
			glbSQL = glbSQL & "inAnoQuatroDigitos =" & chkAno4Digitos.Value & ", "
			glbSQL = glbSQL & "dsDelimitadorData='" & Replace(TrataNulo(txtinDelimitadorData.Text, "S"), "'", "''") & "'"
			glbSQL = glbSQL & " Where cdFormatacao = " & Val(mskcdFormatacao.Text)
			glbSQL = glbSQL & " and CdTabela = 1"
		Else
			glbSQL = "INSERT INTO ImportacaoOrigemMF "
			glbSQL = glbSQL & "(cdFormatacao, cdTabela, dsFormatacao, nmArquivo, tpFormatacao, dsSeparadorCampo, inConsideraCabecalho, dsFormatoData, inAnoQuatroDigitos, dsDelimitadorData) VALUES ("
			glbSQL = glbSQL & Val(mskcdFormatacao.Text) & ", "
			glbSQL = glbSQL & CStr(1) & ", "
			glbSQL = glbSQL & "'" & Replace(txtdsFormatacao.Text, "'", "''") & "', "
			glbSQL = glbSQL & "'" & Replace(txtNMArquivoIntegracao.Text, "'", "''") & "', "
			glbSQL = glbSQL & cboTipoFormatacao.ListIndex & ", "
			glbSQL = glbSQL & "'" & Replace(TrataNulo(txtSeparadorCampo.Text, "S"), "'", "''") & "'" & ", "
			glbSQL = glbSQL & CStr(chkNmCamposPrimeiraLinha.Value) & ", "
			glbSQL = glbSQL & "'" & Replace(cboFormatoDataO.Text, "'", "''") & "', "
			glbSQL = glbSQL & CStr(chkAno4Digitos.Value) & ", "
			glbSQL = glbSQL & "'" & Replace(TrataNulo(txtinDelimitadorData.Text, "S"), "'", "''") & "')"
		End If

		'Executa a Instrução SQL
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, modSUSQL.glbPlataforma) Then
			supRollback()
			GoTo CC18
		End If

		'Libera o Recordset da tabela
		glbSnapShot.Close()

		'Se o banco aceita transação, finaliza a mesma
		supCommitTrans()

		'Volta o formato padrao do mouse
		Screen6.MousePointer = 0
		' The form is cleared only after a successful commit; failures leave the screen as it was.
		supLimpaForm(Form)
		End With
		Exit Sub

CC18: 
		' A result of 1 retries the failing statement with Resume. A result of 2 clears the form
		' and restores the pointer. Any other value falls through to End Sub.
		Select Case supVerificaErro(Err)
			Case 1
				Resume
			Case 2
				supLimpaForm(Form)
				Screen6.MousePointer = 0
				Exit Sub
		End Select
	End Sub

	''' <summary>
	''' Prints a heading from the layout header, then one line per field, in integration order.
	''' </summary>
	Public Sub sbbButtonBar_Imprime()
		Dim lstrLinha As String = ""
		Try
			If Trim(mskcdFormatacao.Text) = "" Then
				supSMsgBox("Falta informar o Código da Formatação", vbExclamation + vbOKOnly)
				supVoltaCampo(mskcdFormatacao)
				Exit Sub
			End If

			With Me
			' The report heading is built from "<@...@>" segments: company name, title, reference
			' month as mm/yyyy, and a blank segment. If initialization fails, the routine returns
			' before any query runs.
			If Not supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") & "@><@Impressão " & "Layout do Arquivo " & "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@ @>", Nothing) Then
				Exit Sub
			End If

			Screen6.MousePointer = 11
			' Both tables are filtered by the same code, so each joined row repeats the header
			' columns. The first row is therefore enough to print the heading.
			glbSQL = "Select * from ImportacaoOrigemCampoMF,ImportacaoOrigemMF "
			glbSQL = glbSQL & " where ImportacaoOrigemCampoMF.cdFormatacao = " & Val(mskcdFormatacao.Text)
			glbSQL = glbSQL & " and ImportacaoOrigemMF.cdFormatacao = " & Val(mskcdFormatacao.Text)
			glbSQL = glbSQL & " order by nrCampoIntegracao"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, snpWork) Then
				Screen6.MousePointer = 0
				Exit Sub
			End If
			' A 132-character buffer is reused for every printed line; supMontaLinha places each
			' text at a given column, width and alignment.
			lstrLinha = Space(132)

			'Cabecalho
			If Not snpWork.EOF Then
				supMontaLinha(lstrLinha, "Descrição do Arquivo: " & snpWork("dsFormatacao").Value, 80, "E", 1)
				supImprimeLinha(lstrLinha, "")
				supMontaLinha(lstrLinha, "Nome do Arquivo: " & snpWork("nmArquivo").Value, 80, "E", 1)
				supImprimeLinha(lstrLinha, "")
				supMontaLinha(lstrLinha, "Separador de Campo: " & snpWork("dsSeparadorCampo").Value, 80, "E", 1)
				supImprimeLinha(lstrLinha, "")
				supMontaLinha(lstrLinha, "Formato da Data: " & snpWork("dsFormatoData").Value, 80, "E", 1)
				supImprimeLinha(lstrLinha, "")
				' Any nonzero flag prints "Sim", zero prints "Não".
				supMontaLinha(lstrLinha, "Ano com 4 Dígitos: " & If(snpWork("inAnoQuatroDigitos").Value, "Sim", "Não"), 80, "E", 1)
				supImprimeLinha(lstrLinha, "")
				supMontaLinha(lstrLinha, "Delimitador da Data: " & snpWork("dsDelimitadorData").Value, 80, "E", 1)
				supImprimeLinha(lstrLinha, "")
				supImprimeLinha(lstrLinha, "")
				supMontaLinha(lstrLinha, "Nr.", 3, "D", 1)
				supMontaLinha(lstrLinha, "Descrição", 30, "E", 5)
				supMontaLinha(lstrLinha, "Ini.", 4, "D", 39)
				supMontaLinha(lstrLinha, "Tam.", 4, "D", 45)
				supMontaLinha(lstrLinha, "Tipo", 6, "E", 50)
				supImprimeLinha(lstrLinha, "")
				supImprimeLinha(lstrLinha, "")
			End If

			While Not snpWork.EOF
				' Numbers are zero-padded to three digits, e.g. field 7 prints as "007".
				supMontaLinha(lstrLinha, Format6(snpWork("cdCampo").Value, "000", 0, 0), 3, "D", 1)
				supMontaLinha(lstrLinha, snpWork("dsCampo").Value, 30, "E", 5)
				supMontaLinha(lstrLinha, Format6(snpWork("nrColuna").Value, "000", 0, 0), 3, "D", 39)
				supMontaLinha(lstrLinha, Format6(snpWork("nrLargura").Value, "000", 0, 0), 3, "D", 45)
				' Types 3, 4 and 7 print as Número, 8 as Data, 10 as Alfa and 12 as Texto. Any
				' other code adds no type text in this call.
				Select Case snpWork("tpCampo").Value
					'Cursor menor ou igual a 4 carateres ==> numero
					Case 3, 4, 7
						supMontaLinha(lstrLinha, "Número", 6, "E", 50)
						'Cursor maior que 4 , ou dadta0 = numerica maior que 4
					Case 8
						supMontaLinha(lstrLinha, "Data", 6, "E", 50)
						'Cursor alfanumerico
					Case 10
						supMontaLinha(lstrLinha, "Alfa", 6, "E", 50)
						'Cursor texto
					Case 12
						supMontaLinha(lstrLinha, "Texto", 6, "E", 50)
				End Select
				supImprimeLinha(lstrLinha, "")
				snpWork.MoveNext()
			End While

			'Libera o Recordset da tabela
			snpWork.Close()

			'Volta o formato padrao do mouse
			Screen6.MousePointer = 0
			supFinalizaRelatorio(Nothing)
			End With
		Catch ex As Exception
			' Any exception, including one raised after the report starts, is handed to
			' supTrataErro.
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Resets the screen to wait for a new code. Only the Limpa button stays enabled until a layout
	''' is entered or loaded.
	''' </summary>
	Public Sub sbbButtonBar_Limpa()

		'Habilita o Código da Formatação
		mskcdFormatacao.Enabled = True

		'Habilita os Botões da SUBar
		sbbButtonBar.Buttons("Limpa").Enabled = True
		sbbButtonBar.Buttons("Importa").Enabled = False
		sbbButtonBar.Buttons("Grava").Enabled = False
		sbbButtonBar.Buttons("Exclui").Enabled = False
		sbbButtonBar.Buttons("Imprime").Enabled = False
		sbbButtonBar.Buttons("Campos").Enabled = False
		With Me
		'Habilita o Combo que Seleciona o Tipo de Formatação
		.cboTabela.Enabled = True
		.cboTipoFormatacao.Enabled = True
		.lblComum1.Enabled = True
		.lblComum5.Enabled = True
		'Traz do formato DMA
		.cboTipoFormatacao.ListIndex = 0

		'Limpa o combo FormatoDataO
		.cboFormatoDataO.Clear()
		' Ten date orders are offered; the ListIndex of 0 that follows selects "DMA" as the
		' default.
		.cboFormatoDataO.AddItem("DMA", -1)
		.cboFormatoDataO.AddItem("DAM", -1)
		.cboFormatoDataO.AddItem("MDA", -1)
		.cboFormatoDataO.AddItem("MAD", -1)
		.cboFormatoDataO.AddItem("ADM", -1)
		.cboFormatoDataO.AddItem("AMD", -1)
		.cboFormatoDataO.AddItem("AM", -1)
		.cboFormatoDataO.AddItem("MA", -1)
		.cboFormatoDataO.AddItem("DM", -1)
		.cboFormatoDataO.AddItem("MD", -1)
		.cboFormatoDataO.ListIndex = 0
		'Desmarca o Ano com 4 dígitos
		.chkAno4Digitos.Value = System.Windows.Forms.CheckState.Unchecked

		'Habilita o Separador de Campo
		.txtSeparadorCampo.Enabled = True

		'Limpa os campos da tela
		.mskcdFormatacao.Clear()
		.txtdsFormatacao.Clear()
		' Defaults for a new layout are ";" as the field separator and "/" as the date delimiter.
		.txtSeparadorCampo.Text = ";"
		.txtinDelimitadorData.Text = "/"
		'Habilita o Nome dos Campos da primeira Linha
		.chkNmCamposPrimeiraLinha.Enabled = True
		.chkNmCamposPrimeiraLinha.Value = System.Windows.Forms.CheckState.Unchecked

		'Habilita o Nome do Arquivo de integração
		.txtNMArquivoIntegracao.Enabled = True

		'Limpa o Arquivo de Integração
		.txtNMArquivoIntegracao.Clear()
		'Desabilita os Grids da tabela do Banco de Dados e arquivo Integração
		.tgrTabelaDB.Enabled = False
		.tgrArquivoIntegracao.Enabled = False
		' ReDim to 0 leaves a single empty element at index 0, which the save loop skips by
		' starting at 1.
		ReDim TabTabelaDBArquivo(0)
		.tgrTabelaDB.Rows = 0
		.tgrTabelaDB.Refresh(0)
		ReDim TabArquivoIntegracao(0)
		.tgrArquivoIntegracao.Rows = 0
		.tgrArquivoIntegracao.Refresh(0)

		'Reinicializa variaveis
		If glbDynasetAberto Then
			glbDynasetAberto = False
		End If

		If glbArqIntegracaoAberto Then
			glbArqIntegracaoAberto = False
			' The flag is cleared before the close, and errors are ignored. Even if the file
			' handle is already invalid, the reset continues and the flag stays false. This error
			' mode remains active for the rest of the routine.
			On Error Resume Next
			FileClose6(locNumeroArquivo)
			Err.Number = 0
		End If

		If glbArqErrosAberto Then
			glbArqErrosAberto = False
			On Error Resume Next
			FileClose6(locNumeroArquivoErro)
			Err.Number = 0
		End If

		'Da foco na opcao diretorio
		TrocaTab(.picPrincipal, 0)
		supVoltaCampo(.mskcdFormatacao)
		End With

	End Sub

	''' <summary>
	''' Loads the layout with the lowest code for table 1, whoever created it.
	''' </summary>
	Public Sub cmdPrimeiraFormatacao_Click()
		Try
			With Me
			'cboFormatoDataO - Automaticamente sai do campo, comando usado para forçar a validação
			.cmdPrimeiraFormatacao.Enabled = False
			Screen6.MousePointer = 11
			'Leitura do cadastro de formatação de arquivos.
			'Lê do primeiro ao ultimo cadastro independentemente de quem o criou, pois o fato de poder alterar pode definir o cadastro de outro supervisor
			glbSQL = "SELECT * from ImportacaoOrigemMF " & "where cdTabela = 1 order by CdFormatacao "
			' Ordering by code makes the first row the lowest-coded layout. A query failure is
			' reported to the user the same way as an empty table.
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, snpWork) Then
				supSMsgBox("Tabela Vazia", vbExclamation + vbOKOnly)
				Screen6.MousePointer = 0
				Exit Sub
			End If
			If snpWork.EOF Then
				supSMsgBox("Tabela Vazia", vbExclamation + vbOKOnly)
				supVoltaCampo(.mskcdFormatacao)
				Screen6.MousePointer = 0
				Exit Sub
			End If

			.mskcdFormatacao.Text = CStr(snpWork("cdFormatacao").Value)
			' Putting the code into the mask first lets LeituraFormatacao read that layout as if
			' it had been typed. Its return value is kept in Y.
			Y = LeituraFormatacao()

			.cmdPrimeiraFormatacao.Enabled = True
			Screen6.MousePointer = 0
			End With
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub

End Class
