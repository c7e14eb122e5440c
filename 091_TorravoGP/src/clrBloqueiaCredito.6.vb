' Prints a report of blocked-credit history records for employee contracts, grouped by lotação
' levels and optionally by cargo. cmdOK_Click builds a Jet-style SQL query over Funcionario,
' Pessoa, Lotacao and HISTORICOCREDITOBLOQUEADO from the form's filters, sometimes pointing it at
' a temporary work table instead of Funcionario. A second recordset of Lotacao rows is advanced in
' step with the employee rows, and each step calls Analisar_Quebra_De_Nivel or
' Analisar_Quebra_De_Cargo to close and open groups. The method shares class-level state with
' those helpers: locTabNiveis, ArrayValorVerbas, locSaltarDePagina, locQuebrouCargo and
' snpControleQuebra. Every path past the first query ends at Finaliza, which closes the
' recordsets, drops any work table and restores the form controls.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN
Imports VB = Microsoft.VisualBasic

Partial Public Class clrBloqueiaCredito
	Inherits SULibrary.SUControlador
	
	Public Sub cmdOK_Click()
		Dim snp As VBLibrary.DAORecordset
		
		Screen6.MousePointer = MousePointerConstants.vbHourglass
		
		If optMatricula.Value = True Then
			If VB.Trim(txtCdMatricula.Text) = "" Then 
				LocCdMatricula = 0
			ElseIf InStr(txtCdMatricula.Text, "-") <> 0 Then 
				' A hyphenated registration drops the hyphen, assuming it sits just before a
				' single check digit. For example, "12345-6" has length 7, so Mid(1,5) gives
				' "12345", Mid(7,1) gives "6", and the result is 123456.
				LocCdMatricula = CInt(Mid(txtCdMatricula.Text, 1, Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, Len6(txtCdMatricula.Text), 1))
			Else
				LocCdMatricula = CInt(txtCdMatricula.Text)
			End If
		End If
		
		' A missing organogram is replaced by the main one and written back into
		' dadosSelecaoFuncionario, so the SQL filters and the lotação query below see it.
		If dadosSelecaoFuncionario.cdOrganograma = 0 Then dadosSelecaoFuncionario.cdOrganograma = CShort(BuscaOrganogramaPrincipal())
		
		locMascara.Value = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
		
		' The header level is the deeper of the totalling and page-break levels. For example,
		' totalling 2 and page break 3 gives 3.
		locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
		
		LocTamanhoMascara = 0
		' LocTamanhoMascara is the length of a lotação code cut at the header level. It is used as
		' the prefix length in ORDER BY and when matching employees to lotação rows in the loop. A
		' value of 0 means no lotação grouping.
		If locNivelCabecalho > 0 Then LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
		
		Dim locNomeTabela As Object
		locNomeTabela = "Funcionario"
		
		' When the selection month differs from the reference month, or the cedência or função
		' options are set, the query runs against a work table named "Work" plus the six-digit
		' Timer value. subTabWorkFuncionarioSubstituicao later swaps this name into the SQL.
		If (CBool(Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0))) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
			locNomeTabela = "Work" & Format6(Timer6(), "000000", 0, 0)
			Call subTabWorkFuncionarioCriacao(locNomeTabela, dadosSelecaoFuncionario, False, False, False)
		End If
		
		glbSQL = "Select Pessoa.CdPessoa, Pessoa.NmFuncionario,"
		glbSQL = glbSQL & "Funcionario.CdMatricula, Funcionario.SqContrato, "
		glbSQL = glbSQL & " Funcionario.CdLocal, CdCargo, Lotacao.cdOrganograma, "
		glbSQL = glbSQL & " Lotacao.CdLotacao, "
		glbSQL = glbSQL & " HISTORICOCREDITOBLOQUEADO.DtInicioBloqueio, HISTORICOCREDITOBLOQUEADO.DtFimBloqueio,"
		glbSQL = glbSQL & " HISTORICOCREDITOBLOQUEADO.DtCompetencia, HISTORICOCREDITOBLOQUEADO.DtEnvio,"
		glbSQL = glbSQL & " HISTORICOCREDITOBLOQUEADO.DsMotivo, HISTORICOCREDITOBLOQUEADO.inBloqueado,"
		glbSQL = glbSQL & " HISTORICOCREDITOBLOQUEADO.inCancelado, HISTORICOCREDITOBLOQUEADO.nrDias"
		glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao, HISTORICOCREDITOBLOQUEADO "
		glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
		glbSQL = glbSQL & " AND Funcionario.CdLocal = Lotacao.cdLocal"
		glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)
		
		If optMatricula.Value = True Then
			' The general selection is used only when both the name and registration boxes are
			' blank. Otherwise one contract is chosen by LocCdMatricula and mskSqContrato, and Val
			' turns a blank sequence into 0.
			If CBool(txtNmFuncionario.Text = "") And CBool(txtCdMatricula.Text = "") Then 
				glbSQL = glbSQL & funSQLSelecao((locNomeTabela), dadosSelecaoFuncionario)
			Else
				glbSQL = glbSQL & " AND (Funcionario.cdMatricula = " & LocCdMatricula
				glbSQL = glbSQL & " AND Funcionario.sqContrato = " & CStr(Val(mskSqContrato.Text)) & ")"
			End If
		Else 
			glbSQL = glbSQL & funSQLSelecao((locNomeTabela), dadosSelecaoFuncionario)
		End If
		
		' This links each history row to its contract through both registration and contract
		' sequence.
		glbSQL = glbSQL & " and (HistoricoCreditoBloqueado.SqContrato = Funcionario.sqContrato"
		glbSQL = glbSQL & " AND  HistoricoCreditoBloqueado.Cdmatricula = Funcionario.cdMatricula)"
		
		If optSeleciona.Value Or optBloqueio.Value Then 
			If IsDate6(mskDtpagamento2.Text) Then 
				' Dates are written as #mm/dd/yyyy# literals regardless of the display format.
				glbSQL = glbSQL & " AND DtCompetencia = #" & Format6(mskDtpagamento2.Text, "mm/dd/yyyy", 0, 0) & "#"
			End If
			If IsDate6(mskDtInicioDe.Text) And IsDate6(mskDtFimAte.Text) Then 
				' With both start and end boxes ticked, any block whose period overlaps the range
				' is kept: it starts inside, ends inside, is open-ended and started by the end
				' date, or spans the whole range. For example, a block from 01/01 to 12/31 with a
				' range of 03/01 to 03/31 passes only the last clause.
				If chkImprimeDt_000.Value And chkImprimeDt_001.Value Then 
					glbSQL = glbSQL & " AND ((dtInicioBloqueio Between #" & Format6(mskDtInicioDe.Text, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(mskDtFimAte.Text, "mm/dd/yyyy", 0, 0) & "#)"
					glbSQL = glbSQL & "  OR  (dtFimBloqueio Between #" & Format6(mskDtInicioDe.Text, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(mskDtFimAte.Text, "mm/dd/yyyy", 0, 0) & "#)"
					glbSQL = glbSQL & "  OR  (dtFimBloqueio is null and dtInicioBloqueio <=  #" & Format6(mskDtFimAte.Text, "mm/dd/yyyy", 0, 0) & "#)"
					glbSQL = glbSQL & "  OR  (dtFimBloqueio >= #" & Format6(mskDtInicioDe.Text, "mm/dd/yyyy", 0, 0) & "# and dtInicioBloqueio <= #" & Format6(mskDtFimAte.Text, "mm/dd/yyyy", 0, 0) & "#))"
				End If
				If CBool(chkImprimeDt_002.Value) Then 
					glbSQL = glbSQL & " AND (dtEnvio Between #" & Format6(mskDtInicioDe.Text, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(mskDtFimAte.Text, "mm/dd/yyyy", 0, 0) & "#)"
				End If
			End If
			' When only the "from" date is valid, each ticked date box adds a lower bound.
			If IsDate6(mskDtInicioDe.Text) And Not IsDate6(mskDtFimAte.Text) Then 
				If CBool(chkImprimeDt_000.Value) Then 
					glbSQL = glbSQL & " AND (dtInicioBloqueio >= #" & Format6(mskDtInicioDe.Text, "mm/dd/yyyy", 0, 0) & "#)"
				End If
				If CBool(chkImprimeDt_001.Value) Then 
					glbSQL = glbSQL & " AND (dtFimBloqueio >= #" & Format6(mskDtInicioDe.Text, "mm/dd/yyyy", 0, 0) & "#)"
				End If
				If CBool(chkImprimeDt_002.Value) Then 
					glbSQL = glbSQL & " AND (dtEnvio >= #" & Format6(mskDtInicioDe.Text, "mm/dd/yyyy", 0, 0) & "#)"
				End If
			End If
			' When only the "to" date is valid, each ticked date box adds an upper bound.
			If Not IsDate6(mskDtInicioDe.Text) And IsDate6(mskDtFimAte.Text) Then 
				If CBool(chkImprimeDt_000.Value) Then 
					glbSQL = glbSQL & " AND (dtInicioBloqueio <= #" & Format6(mskDtFimAte.Text, "mm/dd/yyyy", 0, 0) & "#)"
				End If
				If CBool(chkImprimeDt_001.Value) Then 
					glbSQL = glbSQL & " AND (dtFimBloqueio <= #" & Format6(mskDtFimAte.Text, "mm/dd/yyyy", 0, 0) & "#)"
				End If
				If CBool(chkImprimeDt_002.Value) Then 
					glbSQL = glbSQL & " AND (dtEnvio <= #" & Format6(mskDtFimAte.Text, "mm/dd/yyyy", 0, 0) & "#)"
				End If
			End If
			
			' The status boxes add separate AND conditions. Ticking both 000 and 001 asks for
			' inBloqueado = 1 and 0 at once, so no row can match.
			If CBool(chkImprimeBloqueado_000.Value) Then 
				glbSQL = glbSQL & " AND (inBloqueado = 1)"
			End If
			If CBool(chkImprimeBloqueado_001.Value) Then 
				glbSQL = glbSQL & " AND (inBloqueado = 0)"
			End If
			
			If CBool(chkImprimeBloqueado_002.Value) Then 
				glbSQL = glbSQL & " AND (inCancelado = 1)"
			End If
		Else 
			' The Else branch applies the same competência, date and status filters as the branch
			' above.
			If IsDate6(mskDtpagamento2.Text) Then 
				glbSQL = glbSQL & " AND DtCompetencia = #" & Format6(mskDtpagamento2.Text, "mm/dd/yyyy", 0, 0) & "#"
			End If
			If IsDate6(mskDtInicioDe.Text) And IsDate6(mskDtFimAte.Text) Then 
				If chkImprimeDt_000.Value And chkImprimeDt_001.Value Then 
					glbSQL = glbSQL & " AND ((dtInicioBloqueio Between #" & Format6(mskDtInicioDe.Text, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(mskDtFimAte.Text, "mm/dd/yyyy", 0, 0) & "#)"
					glbSQL = glbSQL & "  OR  (dtFimBloqueio Between #" & Format6(mskDtInicioDe.Text, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(mskDtFimAte.Text, "mm/dd/yyyy", 0, 0) & "#)"
					glbSQL = glbSQL & "  OR  (dtFimBloqueio is null and dtInicioBloqueio <=  #" & Format6(mskDtFimAte.Text, "mm/dd/yyyy", 0, 0) & "#)"
					glbSQL = glbSQL & "  OR  (dtFimBloqueio >= #" & Format6(mskDtInicioDe.Text, "mm/dd/yyyy", 0, 0) & "# and dtInicioBloqueio <= #" & Format6(mskDtFimAte.Text, "mm/dd/yyyy", 0, 0) & "#))"
				End If
				If CBool(chkImprimeDt_002.Value) Then 
					glbSQL = glbSQL & " AND (dtEnvio Between #" & Format6(mskDtInicioDe.Text, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(mskDtFimAte.Text, "mm/dd/yyyy", 0, 0) & "#)"
				End If
			End If
			If IsDate6(mskDtInicioDe.Text) And Not IsDate6(mskDtFimAte.Text) Then 
				If CBool(chkImprimeDt_000.Value) Then 
					glbSQL = glbSQL & " AND (dtInicioBloqueio >= #" & Format6(mskDtInicioDe.Text, "mm/dd/yyyy", 0, 0) & "#)"
				End If
				If CBool(chkImprimeDt_001.Value) Then 
					glbSQL = glbSQL & " AND (dtFimBloqueio >= #" & Format6(mskDtInicioDe.Text, "mm/dd/yyyy", 0, 0) & "#)"
				End If
				If CBool(chkImprimeDt_002.Value) Then 
					glbSQL = glbSQL & " AND (dtEnvio >= #" & Format6(mskDtInicioDe.Text, "mm/dd/yyyy", 0, 0) & "#)"
				End If
			End If
			If Not IsDate6(mskDtInicioDe.Text) And IsDate6(mskDtFimAte.Text) Then 
				If CBool(chkImprimeDt_000.Value) Then 
					glbSQL = glbSQL & " AND (dtInicioBloqueio <= #" & Format6(mskDtFimAte.Text, "mm/dd/yyyy", 0, 0) & "#)"
				End If
				If CBool(chkImprimeDt_001.Value) Then 
					glbSQL = glbSQL & " AND (dtFimBloqueio <= #" & Format6(mskDtFimAte.Text, "mm/dd/yyyy", 0, 0) & "#)"
				End If
				If CBool(chkImprimeDt_002.Value) Then 
					glbSQL = glbSQL & " AND (dtEnvio <= #" & Format6(mskDtFimAte.Text, "mm/dd/yyyy", 0, 0) & "#)"
				End If
			End If
			
			If CBool(chkImprimeBloqueado_000.Value) Then 
				glbSQL = glbSQL & " AND (inBloqueado = 1)"
			End If
			If CBool(chkImprimeBloqueado_001.Value) Then 
				glbSQL = glbSQL & " AND (inBloqueado = 0)"
			End If
			
			If CBool(chkImprimeBloqueado_002.Value) Then 
				glbSQL = glbSQL & " AND (inCancelado = 1)"
			End If
			
		End If
		
		' The sort order must match the break loop. It sorts by cargo first when cargo comes
		' before lotação, then by lotação code, by cargo when it follows lotação, then by name or
		' registration, and finally by dates.
		glbSQL = glbSQL & " ORDER BY "
		' These flags are combined with a bitwise And, then CBool tests the result.
		If CBool(dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then 
			glbSQL = glbSQL & "Funcionario.CdCargo,"
		End If
		
		If locNivelCabecalho > 0 Then 
			glbSQL = glbSQL & "Lotacao.cdLotacao, left(Lotacao.cdLotacao, " & CStr(LocTamanhoMascara) & "), "
		End If
		
		If CBool(dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then 
			glbSQL = glbSQL & "Funcionario.CdCargo,"
		End If
		
		If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then 
			glbSQL = glbSQL & " Pessoa.NmFuncionario, Funcionario.cdmatricula, Funcionario.SqContrato"
		Else 
			glbSQL = glbSQL & " Funcionario.cdmatricula, Funcionario.SqContrato "
		End If
		
		glbSQL = glbSQL & ", DtCompetencia , dtInicioBloqueio, dtFimBloqueio "
		
		' Every reference to Funcionario in the finished SQL is redirected to the work table.
		If locNomeTabela <> "Funcionario" Then glbSQL = subTabWorkFuncionarioSubstituicao((locNomeTabela), glbSQL)
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, snp) Then Exit Sub
		
		' An empty result restores the cursor and leaves before any report is opened.
		If snp.EOF Then 
			Screen6.MousePointer = MousePointerConstants.vbDefault
			snp.Close()
			Call supSMsgBox("Não foram Selecionados Registros.", 48)
			Exit Sub
		End If
		
		' Lotação rows up to the header level, in code order, drive the group breaks. They must be
		' sorted like the employee rows so a forward-only walk stays aligned.
		glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)
		If locNivelCabecalho > 0 Then
			glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & CStr(locNivelCabecalho)
		End If
		
		
		glbSQL = glbSQL & " order by Lotacao.CdLotacao"
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, snpControleQuebra) Then Exit Sub
		
		' Without any lotação rows the break loop could not advance, so the report is abandoned.
		If snpControleQuebra.EOF Then 
			Call supSMsgBox("Não existe Lotação para Classificação.", 48)
			GoTo Finaliza
		End If
		
		
		Dim locContAnt As Short
		
		LocCdMatricula = 0
		locContAnt = 0
		
		Screen6.MousePointer = MousePointerConstants.vbHourglass
		
		Call supParametrosConfiguracaoRelatorio("C", 0, "BloqCr@@@.rel", -1, -1, 1)
		
		frmConfiguracoesRelatorio.Tag = "#PROTEGE#"
		glbItemSelect = "Funcionário Crédito Bloqueado"
		' The header tokens are the company name, the report title and the reference month.
		If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@" & glbItemSelect & "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@ @>", Nothing) Then GoTo Finaliza
		
		' Description slots 1 to 9999 are cleared, and slot 0 is left as it is.
		VB6ArrayMethods.Redim6(ArrayDescricaoVerbas, 0, 9999)
		
		Dim LocVariavel, locContaVariavel As Short
		
		locVariavel = VB6ArrayMethods.UBound6(ArrayDescricaoVerbas, 1)
		For locContaVariavel = 1 To locVariavel
			ArrayDescricaoVerbas(locContaVariavel).Value = ""
		Next 
		
		
		' ArrayValorVerbas has one row per level plus row 0, with at least rows 0 and 1 when there
		' is no header level.
		If locNivelCabecalho > 0 Then 
			VB6ArrayMethods.Redim6(locTabNiveis, 0, locNivelCabecalho)
			ReDim ArrayValorVerbas(locNivelCabecalho, 9999)
		Else
			VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
			ReDim ArrayValorVerbas(1, 9999)
		End If
		
		' Level 0 is the grand-total entry, named "Total Geral".
		locTabNiveis(0).nivel = 0
		locTabNiveis(0).cdLotacao = ""
		locTabNiveis(0).nome = "Total Geral"
		
		locCdCargoAnterior = 0
		locVlrTotalCargo = 0
		
		' The first break opens the groups for the first lotação row before any employee is
		' printed.
		Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
		
		' Only the grand-total row of accumulators is zeroed here.
		For locContaVariavel = 1 To 9999
			ArrayValorVerbas(0, locContaVariavel).campo1 = "0"
			ArrayValorVerbas(0, locContaVariavel).campo2 = "0"
			ArrayValorVerbas(0, locContaVariavel).campo3 = "0"
			ArrayValorVerbas(0, locContaVariavel).campo4 = "0"
			ArrayValorVerbas(0, locContaVariavel).campo5 = "0"
		Next 
		
		If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
			Call Analisar_Quebra_De_Cargo(snp("cdCargo").Value)
		End If
		While Not snp.EOF
			' With cargo placed before lotação, a new cargo restarts the lotação sequence. The
			' lotação cursor is rewound and a level-1 break is forced.
			If locCdCargoAnterior <> snp("cdCargo").Value Then
				If CBool(dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then 
					snpControleQuebra.MoveFirst()
					Call Analisar_Quebra_De_Nivel(1)
				End If
			End If
			
			If CBool(dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then 
				Call Analisar_Quebra_De_Cargo(snp("cdCargo").Value)
			End If
			' The lotação cursor advances until its code prefix matches the employee's, and each
			' row passed signals a break at that row's level. When locNivelCabecalho is 0, the
			' loop is skipped.
			Do While Not (VB.Left(snp("cdLotacao").Value, LocTamanhoMascara) = VB.Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) Or locNivelCabecalho = 0)
				snpControleQuebra.MoveNext()
				Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
			Loop 
			If CBool(dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then 
				Call Analisar_Quebra_De_Cargo(snp("cdCargo").Value)
			End If
			If locNivelCabecalho > 0 Then
				If locSaltarDePagina <> 0 Then 
					' A pending page jump prints a form feed, Chr(12), and reprints the header.
					Call supImprimeLinha(VB6VariantMethods.Chr6(12), "")
					glbSaltouPagina = glbVerdadeiro
					locSaltarDePagina = 0
					locImprimeCabecalho = glbVerdadeiro
					Call Cabecalho()
				End If
			End If
			
			If glbRelatorioCancelado Then Exit While
			
			' The header is repeated after a page jump or on request. Two blank lines are printed
			' first when the page did not change.
			If (CBool(glbSaltouPagina) Or CBool(locImprimeCabecalho)) Then 
				locImprimeCabecalho = 0
				If glbSaltouPagina = 0 Then 
					Call supImprimeLinha("", "")
					Call supImprimeLinha("", "")
				End If
				Call Cabecalho()
				If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then 
					If dadosSelecaoFuncionario.inSeqLotacaoCargo <> 0 Then 
						Call ImprimeNomeLotacoes(locNivelCabecalho)
					Else
						Call ImprimeNomeCargo(snp("cdCargo").Value, BuscaDescricao("Cargo", snp("cdCargo").Value, "cdCargo", "dsCargo", ""))
						Call ImprimeNomeLotacoes(locNivelCabecalho)
					End If
				Else
					Call ImprimeNomeLotacoes(locNivelCabecalho)
				End If
			Else
				If locQuebrouCargo <> 0 Then 
					Call ImprimeNomeCargo(snp("cdCargo").Value, BuscaDescricao("Cargo", snp("cdCargo").Value, "cdCargo", "dsCargo", ""))
				End If
			End If
			
			' The name and registration are printed only on a contract's first record, and later
			' records get 41 spaces instead. For example, registration 123 with contract 1 prints
			' as "    123/1 ", and "@@@@@@@" right-aligns it to seven characters.
			If CBool(LocCdMatricula <> snp("cdMatricula").Value Or locContAnt <> snp("sqContrato").Value) Then 
				LocCdMatricula = snp("cdMatricula").Value
				locContAnt = snp("sqContrato").Value
				locLinha = Mid(snp("nmFuncionario").Value, 1, 30) & Space(30 - Len6(Mid(snp("nmFuncionario").Value, 1, 30))) & " "
				locLinha = locLinha & Mid(Format6(snp("cdMatricula").Value, "@@@@@@@", 0, 0), 1, 6) & Mid(Format6(snp("cdMatricula").Value, "0000000", 0, 0), 7, 1) & "/" & snp("sqContrato").Value & " "
			Else
				locLinha = Space(41)
			End If
			
			locLinha = locLinha & Format6(snp("DtCompetencia").Value, "mm/yyyy", 0, 0) & "   "
			locLinha = locLinha & Format6(snp("dtInicioBloqueio").Value, "dd/mm/yyyy", 0, 0) & " "
			
			
			' A missing end or send date prints 10 blanks so the following columns stay aligned.
			If IsDate6(snp("dtFimBloqueio").Value) Then 
				locLinha = locLinha & Format6(snp("dtFimBloqueio").Value, "dd/mm/yyyy", 0, 0) & " "
			Else
				locLinha = locLinha & Space(10) & " "
			End If
			
			' The reason prints at most 55 characters per line. Continuation lines start at column
			' 74 and carry characters 56 to 110, then 111 to 150, so text beyond 150 characters is
			' not printed.
			locLinha = locLinha & Mid(Trim(snp("dsMotivo").Value), 1, 55) & Space(55 - Len6(Mid(Trim(snp("dsMotivo").Value), 1, 55))) & " "
			
			If IsDate6(snp("dtEnvio").Value) Then 
				locLinha = locLinha & Format6(snp("dtEnvio").Value, "dd/mm/yyyy", 0, 0) & " "
			Else
				locLinha = locLinha & Space(10) & " "
			End If
			
			Call supImprimeLinha(locLinha, "")
			
			If Len6(Trim(snp("dsMotivo").Value)) > 55 Then 
				locLinha = Space(73) & Mid(Trim(snp("dsMotivo").Value), 56, 55) & Space(55 - Len6(Mid(Trim(snp("dsMotivo").Value), 56, 55)))
				Call supImprimeLinha(locLinha, "")
			End If
			
			If Len6(Trim(snp("dsMotivo").Value)) > 110 Then 
				locLinha = Space(73) & Mid(Trim(snp("dsMotivo").Value), 111, 40) & Space(55 - Len6(Mid(Trim(snp("dsMotivo").Value), 111, 40)))
				Call supImprimeLinha(locLinha, "")
			End If
			
			' The cancel flag is checked again after printing, before moving to the next record.
			If glbRelatorioCancelado Then Exit While
			
			snp.MoveNext()
		End While 
		
		' The closing breaks flush the open groups. With cargo breaks on, they run in the order
		' level 1, cargo, then grand total; without them, only the grand total runs.
		If Not glbRelatorioCancelado Then
			If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then 
				Call Analisar_Quebra_De_Nivel(1)
				Call Analisar_Quebra_De_Cargo(0)
				Call Analisar_Quebra_De_Nivel(0)
			Else
				Call Analisar_Quebra_De_Nivel(0)
			End If
		End If
		
		Call supFinalizaRelatorio(Nothing)
		
' Execution reaches this label after a normal finish, a missing lotação or a failed report start.
Finaliza:
		snp.Close()
		snpControleQuebra.Close()
		Screen6.MousePointer = MousePointerConstants.vbDefault
		' Errors from here on are ignored, so the work table is still dropped and the form
		' restored.
		On Error Resume Next
		
		If locNomeTabela <> "Funcionario" Then Call subTabWorkFuncionarioDelecao((locNomeTabela))
		pnlImprime.Visible = False
		fraInformar.Enabled = True
		fraGera.Enabled = True
		fraDados.Enabled = True
		trgMovimento.Enabled = True
		trgDataControl.Enabled = True
		fraInformar.Visible = True
		fraGera.Visible = True
		' The registration frame or the data frame is shown again, depending on the selection
		' option.
		If optMatricula.Value Then FraMatricula.Visible = True Else fraDados.Visible = True
		trgMovimento.Visible = True
		
	End Sub
End Class
