' Builds the MANAD export. CriaTabelaTempManad creates work tables in the work database with a
' Timer-based suffix, and opens snpParametros over a copy of ManardParametros. Gera validates the
' target path and the chosen options, then locks the form. It preloads verb lists into
' LocVerbaOrigemFerias and LocVerbasFicha and calls GeraINSS to write the file. Form-level fields
' carry this state, so they must be filled before GeraINSS runs.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods
Imports SULibrary
Partial Friend Class frmMANADGeracao
	Inherits frmBase

	''' <summary>
	''' Timer6 is read again for each table name, so the suffixes can differ between tables. Any
	''' failed statement exits at once, which leaves the later tables uncreated and snpParametros
	''' unopened.
	''' </summary>
	Private Sub CriaTabelaTempManad()
		
		
		locTabelaWorkManad1 = NomeDatabaseGPWork & ".DBO.WorkManad1" & Format6(Timer6, "000000")
		
		
		
		
		glbSQL = "CREATE TABLE [" & locTabelaWorkManad1 & "] ("
		glbSQL = glbSQL & "[cdChave] [varchar] (250) NULL ,"
		glbSQL = glbSQL & "[CdRegistro] [varchar] (20) NULL ,"
		glbSQL = glbSQL & "[cdMatricula] [int] NOT NULL ,"
		glbSQL = glbSQL & "[sqContrato] [smallint] NOT NULL ,"
		glbSQL = glbSQL & "[DsConteudo] [varchar] (250) NULL ,"
		glbSQL = glbSQL & "[NrInscricao] [float] NOT NULL ,"
		glbSQL = glbSQL & "[CdPessoa] [float] NOT NULL ,"
		glbSQL = glbSQL & "[nmFuncionario] [varchar] (" & 60 & ") NULL ,"
		glbSQL = glbSQL & "[DtCompetencia] [datetime] NULL"
		glbSQL = glbSQL & ")"
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
			Exit Sub
		End If
		
		
		locTabListaVerbas = NomeDatabaseGPWork & ".DBO.WorkListaVerbas" & Format6(Timer6, "000000")
		
		glbSQL = "CREATE TABLE [" & locTabListaVerbas & "] ("
		glbSQL = glbSQL & "[cdEmpresa] [smallint] NOT NULL ,"
		glbSQL = glbSQL & "[CdVerba] [varchar] (8) NOT NULL ,"
		glbSQL = glbSQL & "[DsVerba] [varchar] (100) NULL "
		glbSQL = glbSQL & ")"
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
			Exit Sub
		End If
		
		locTabTipoFolha = NomeDatabaseGPWork & ".DBO.ManardCgTipofolha" & Format6(Timer6, "000000")
		' SELECT INTO copies both the structure and the rows into a new table, and it fails if
		' that name already exists.
		glbSQL = "SELECT * INTO " & locTabTipoFolha & " FROM ManardCgTipofolha"
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
			Exit Sub
		End If
		
		locTabParams = NomeDatabaseGPWork & ".DBO.ManardParametros" & Format6(Timer6, "000000")
		glbSQL = "SELECT * INTO " & locTabParams & " FROM ManardParametros"
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
			Exit Sub
		End If
		
		glbSQL = "SELECT  * "
		glbSQL = glbSQL & " FROM " & locTabParams
		
		' This reads the copied parameters back through the work database connection and keeps the
		' rows open in snpParametros.
		If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 2, glbPlataforma, snpParametros) Then
			Exit Sub
		End If
	End Sub
	
	''' <summary>
	''' On success the form stays locked until GeraINSS returns. Both the completion path and
	''' ErroArquivo undo the locking.
	''' </summary>
	Private Sub Gera()
		If Not ValidaTela() Then
			Exit Sub
		End If
		
		If Not supCampoPreenchido(txtNMArquivo) Then
			Exit Sub
		End If
		
		If InStr(1, txtNMArquivo.Text, ".txt", VB.CompareMethod.Text) <= 0 Then
			txtNMArquivo.Text = txtNMArquivo.Text & ".txt"
		End If
		
		' Scanning x downward, InStr(x, ..., "\") first succeeds at the last backslash. For
		' "C:\dados\saida.txt", x=9 gives directory "C:\dados\" and file "saida.txt". With no
		' backslash, both stay " ".
		LocNmDiretorio = " "
		locNmArquivo = " "
		x = Len6(txtNMArquivo.Text)
		Do While x >= 1
			If InStr(CInt(x), txtNMArquivo.Text, "\", VB.CompareMethod.Text) > 0 Then
				LocNmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(CInt(x), txtNMArquivo.Text, "\", VB.CompareMethod.Text))
				locNmArquivo = Mid(txtNMArquivo.Text, Len6(LocNmDiretorio) + 1, Len6(txtNMArquivo.Text))
				Exit Do
			End If
			x = x + -1
		Loop 
		
		If InStr(1, locNmArquivo, ".txt", VB.CompareMethod.Text) <= 0 Then
			locNmArquivo = locNmArquivo & ".txt"
		End If
		
		' A length below 5 means nothing precedes ".txt", for example a path ending in "\.txt".
		If Len6(locNmArquivo) < 5 Then
			supSMsgBox("nome arquivo não informado.", 48)
			supVoltaCampo(txtNMArquivo)
			Exit Sub
		End If
		
		' Dir6 with FileAttribute.Directory returns "" when the directory part does not exist.
		If Dir6(LocNmDiretorio, FileAttribute.Directory) = "" Then
			supSMsgBox("O caminho informado é inválido.", 48)
			supVoltaCampo(txtNMArquivo)
			Exit Sub
		End If
		
		If chkTrabalhadores.Value = 0 And chkLotacao.Value = 0 And chkProventos.Value = 0 And chkFolha.Value = 0 Then
			supSMsgBox("Selecione a opção para geração.", 48)
			Exit Sub
		End If
		
		' UBound6 = 0 means nothing was selected. If UBound6 itself raises an error, control jumps
		' to erro_autonomo.
		If chkAutonomo.Value Then 
			On Error GoTo erro_autonomo
			If UBound6(glbSelecaoAutonomo2, 1) = 0 Then
				supSMsgBox("Falta selecionar Entidade Externa/Contribuinte Individual!", 48)
				supVoltaCampo(chkAutonomo)
				Exit Sub
			End If
			GoTo saida
erro_autonomo: 
			' The array is rebuilt as two elements, with "0" at index 1, and execution falls
			' through to saida.
			ReDim glbSelecaoAutonomo2(0)
			ReDim Preserve glbSelecaoAutonomo2(UBound6(glbSelecaoAutonomo2, 1) + 1)
			glbSelecaoAutonomo2(UBound6(glbSelecaoAutonomo2, 1)) = "0"
		End If
		
		
saida: 
		' Errors are ignored from here on, so closing unopened file numbers or deleting a file
		' that does not exist does not stop the run.
		On Error Resume Next
		FileClose6(1)
		FileClose6(2)
		Kill(locNmArquivo)
		pnlAviso.Caption = "Aguarde... Gerando Arquivo "
		pnlAviso.Visible = True
		cmdCancelaProcesso.Visible = True
		sbbButtonBar.set_ButtonEnabled("Gera", False)
		FraArquivos.Enabled = False
		FraContribuinte.Enabled = False
		fraDestino.Enabled = False
		sbbButtonBar.Enabled = False
		supVoltaCampo(cmdCancelaProcesso)
		loccancela = False
		locTotDuplicado = 0
		ReDim LocVerbaOrigemFerias(0)
		ReDim LocVerbaOrigemDecimo(0)
		' Index 0 stays unused. Each cdVinculoEmpregaticio whose origin verb is 1091 is appended
		' from index 1.
		If LocFeriasPagaJuntoFolha = "S" Then
			glbSQL = "Select cdVinculoEmpregaticio  from VinculoEmpregaticioVerba"
			glbSQL = glbSQL & " where cdVerbaOrigem = 1091"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
				Exit Sub
			End If
			Do While Not glbSnapShot.EOF
				ReDim Preserve LocVerbaOrigemFerias(UBound6(LocVerbaOrigemFerias, 1) + 1)
				LocVerbaOrigemFerias(UBound6(LocVerbaOrigemFerias, 1)) = glbSnapShot("cdVinculoEmpregaticio").Value
				glbSnapShot.MoveNext()
			Loop 
			glbSnapShot.Close()
		End If
		ReDim LocVerbaOrigemDecimo(0)
		' Slots 1–2 hold comma lists from ManardVerbasBase. Slots 3–5 hold "IN(" fragments from
		' ManardVerbasProvDesc.
		ReDim LocVerbasFicha(5)
		glbSQL = "Select DISTINCT * from ManardVerbasBase"
		glbSQL = glbSQL & " Where cdTipoCalculo = 0"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWk) Then
			Exit Sub
		End If
		LocVerbasFicha(1) = ""
		LocVerbasFicha(2) = ""
		Do While Not snpWk.EOF
			' cdTipoBase picks the slot, so a value outside 0–5 raises an index error. Anything
			' added to slots 3–5 here is overwritten below.
			LocVerbasFicha(CInt(snpWk("cdTipoBase").Value)) = LocVerbasFicha(CInt(snpWk("cdTipoBase").Value)) & snpWk("cdVerba").Value & ", "
			snpWk.MoveNext()
		Loop 
		If LocVerbasFicha(1) <> "" Then
			' Trim drops the trailing space and Mid drops the final comma: "10, 20, " becomes "10,
			' 20". An empty slot 1 stays "", while an empty slot 2 becomes "0".
			LocVerbasFicha(1) = Mid(Trim(LocVerbasFicha(1)), 1, Val(Len6(Trim(LocVerbasFicha(1))) - 1))
		Else
			LocVerbasFicha(1) = ""
		End If
		If LocVerbasFicha(2) > "" Then
			LocVerbasFicha(2) = Mid(Trim(LocVerbasFicha(2)), 1, Val(Len6(Trim(LocVerbasFicha(2))) - 1))
		Else
			LocVerbasFicha(2) = "0"
		End If
		snpWk.Close()
		
		glbSQL = "Select DISTINCT * from ManardVerbasProvDesc"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWk) Then
			Exit Sub
		End If
		' Slot 3 collects participating verbs with a social-security base flag of 1 or 2. Slot 4
		' collects participating verbs with an IRRF flag of 1 or 2. Slot 5 collects every row.
		LocVerbasFicha(3) = " IN("
		LocVerbasFicha(4) = " IN("
		LocVerbasFicha(5) = " IN("
		Do While Not snpWk.EOF
			If snpWk("inParticipa").Value = "S" Then
				If snpWk("inBasePS").Value = 1 Or snpWk("inBasePS").Value = 2 Then
					LocVerbasFicha(3) = LocVerbasFicha(3) & snpWk("cdVerbaManard").Value & ", "
				End If
				If snpWk("inBaseIRRF").Value = 1 Or snpWk("inBaseIRRF").Value = 2 Then
					LocVerbasFicha(4) = LocVerbasFicha(4) & snpWk("cdVerbaManard").Value & ", "
				End If
			End If
			LocVerbasFicha(5) = LocVerbasFicha(5) & snpWk("cdVerbaManard").Value & ", "
			snpWk.MoveNext()
		Loop 
		If LocVerbasFicha(3) <> " IN(" Then
			' Trim also removes the leading space: " IN(10, 20, " becomes "IN(10, 20". No closing
			' parenthesis is added, and an empty list becomes "IN(0".
			LocVerbasFicha(3) = Mid(Trim(LocVerbasFicha(3)), 1, Val(Len6(Trim(LocVerbasFicha(3))) - 1))
		Else
			LocVerbasFicha(3) = "IN(0"
		End If
		If LocVerbasFicha(4) > " IN(" Then
			LocVerbasFicha(4) = Mid(Trim(LocVerbasFicha(4)), 1, Val(Len6(Trim(LocVerbasFicha(4))) - 1))
		Else
			LocVerbasFicha(4) = "IN(0"
		End If
		If LocVerbasFicha(5) > " IN(" Then
			LocVerbasFicha(5) = Mid(Trim(LocVerbasFicha(5)), 1, Val(Len6(Trim(LocVerbasFicha(5))) - 1))
		Else
			LocVerbasFicha(5) = "IN(0"
		End If
		snpWk.Close()
		pnlAviso.Caption = "Aguarde... Gerando Arquivo - MANAD"
		
		' A failure while loccancela is set shows no message and continues through the normal
		' completion path below.
		If Not GeraINSS() Then
			If Not loccancela Then
				supSMsgBox("Ocorreu erro na geração do Arquivo MANAD!" & vbCr & "Processo Cancelado!", 48)
				GoTo ErroArquivo
			End If
		End If
		
		pnlAviso.Visible = False
		cmdCancelaProcesso.Visible = False
		FraArquivos.Enabled = True
		FraContribuinte.Enabled = True
		fraDestino.Enabled = True
		sbbButtonBar.Enabled = True
		If locSelecionou <> 0 Then
			snpFuncionario.Close()
		End If
		If chkIncluirTomador.Value = 1 Then
			snpTomador.Close()
		End If
		' 36 asks a Yes/No question, and 6 is the Yes answer.
		If supFMsgBox("Processo concluído. Deseja visualizar o arquivo?", 36) = 6 Then
			glbNomeArquivoDisco = txtNMArquivo.Text
			supVisualizacaoRelatorio(True, glbNomeArquivoDisco)
			MyBase.SetFocus()
			DoEvents6()
		End If
		Screen6.MousePointer = 0
		Exit Sub
' Unlike the completion path, this path re-enables the Gera button and closes file numbers 1 and 2
' with errors ignored.
ErroArquivo: 
		sbbButtonBar.set_ButtonEnabled("Gera", True)
		FraArquivos.Enabled = True
		FraContribuinte.Enabled = True
		fraDestino.Enabled = True
		sbbButtonBar.Enabled = True
		If locSelecionou <> 0 Then
			snpFuncionario.Close()
		End If
		If chkIncluirTomador.Value = 1 Then
			snpTomador.Close()
		End If
		pnlAviso.Visible = False
		cmdCancelaProcesso.Visible = False
		On Error Resume Next
		FileClose6(1)
		FileClose6(2)
	End Sub
End Class
