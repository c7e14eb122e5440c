' Produces a payroll-related report for one organogram. It builds an employee query from the form
' filters, opens a Lotacao cursor ordered by code, and walks both cursors forward together so that
' level and cargo breaks fire as the employee rows move through the lotações. For each employee,
' the Liquido rows are read twice: the first pass works out the remaining credit and the index of
' the last printable installment, and the second pass fills glbColumns, prints detail lines and
' adds amounts into ArrayValorData by level and column. A temporary work table replaces
' Funcionario for some filters and is dropped in the cleanup block, which also runs after early
' jumps. State is shared through class fields and globals such as glbSQL, glbColunas and
' glbSnapShot.
Option Strict Off
Option Explicit On

Imports VBLibrary.VBRUN
Imports VBLibrary.modRotinas
Imports VBLibrary.DAO
Imports VBLibrary.ADODB
Imports VBLibrary.ADOR
Imports VBLibrary
Imports VBLibrary.modVBFuncoesSTR
Imports SULibrary.modSUPRINT
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUMONEY
Imports SUControls

Partial Public Class clrLiquidoParcelamento
	Inherits SUControlador
	
	Public Sub cmdOK_Click()
		Dim snpFuncionario As DAORecordset
		Dim snpLinhasLiquido As DAORecordset
		Dim locTotalLiquido As Double
		Dim locQtdeParcela As Short
		' Defaults to the first calculation type so that cboTipoCalculo.Text is never empty in the
		' report header.
		If cboTipoCalculo.ListIndex = - 1 Then cboTipoCalculo.ListIndex = 0
		If mskDtRef.Text = "" Then mskDtRef.Text = Format6(glbDtRef, "mm/yyyy")
		If optMatricula.Value = True Then
			' In matrícula mode the end date is pushed far into the future, so the date-window
			' tests below accept every row. The month comparison that decides on a work table also
			' differs from glbDtRef.
			mskDataFim.Text = "31/12/2999"
			If Trim(txtCdMatricula.Text) = "" Then
				LoccdMatricula = 0
			ElseIf InStr(txtCdMatricula.Text, "-") Then 
				' Drops the hyphen in front of the check digit. For example, "12345-6" gives
				' Mid(1,5) = "12345" plus the last character "6", which is 123456. The hyphen is
				' assumed to be the second-to-last character.
				LoccdMatricula = CInt(Mid(txtCdMatricula.Text, 1, Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, Len6(txtCdMatricula.Text), 1))
			Else
				LoccdMatricula = CInt(txtCdMatricula.Text)
			End If
		End If        
		
		If dadosSelecaoFuncionario.cdOrganograma = 0 Then dadosSelecaoFuncionario.cdOrganograma = CShort(modComum.BuscaOrganogramaPrincipal())
		' Header level is the larger of the totalisation level and the page-break level.
		' LocTamanhoMascara becomes the length of the lotação code at that level, and it is used
		' both for prefix matching in the loop and for the substring in ORDER BY. It stays 0 when
		' there is no header level.
		LocMascara.Value = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))
		If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then
			locNivelCabecalho = dadosSelecaoFuncionario.nrNivelTotalizacao
		Else
			locNivelCabecalho = dadosSelecaoFuncionario.nrNivelSaltoPagina
		End If
		LocTamanhoMascara = 0
		If locNivelCabecalho > 0 Then LocTamanhoMascara = CShort(Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho)))
		Screen6.MousePointer = MousePointerConstants.vbHourglass
		Dim locPosicaoFraseData As Short
		Dim locSqContrato As Short
		Dim locSqBeneficiario As Short
		Dim locSomarNoNivel As Short
		Dim locVlrTotalCredito As Double
		Dim locUltimaParcela As Short
		Dim locTotalParcela As Short
		Dim locImprimir As Short
		Dim locNomeTabelaWorkFuncionario As Object = "Funcionario"
		' A work table is needed when the end month is not the reference month or when cedência or
		' função filters are on. It is named from the seconds since midnight, so Timer 3725 gives
		' "Work003725".
		If (Format6(mskDataFim.Text, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy")) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
			locNomeTabelaWorkFuncionario = "Work" & Format6(Timer6, "000000")
			Call subTabWorkFuncionarioCriacao(locNomeTabelaWorkFuncionario, dadosSelecaoFuncionario)
		End If
		' Base join of employee, person and lotação. Beneficiario is a constant 0 column, so every
		' employee row carries 0 there.
		glbSQL = "Select Pessoa.CdPessoa, Pessoa.NmFuncionario, 0 as Beneficiario," & " Funcionario.CdMatricula, Funcionario.SqContrato, " & " Funcionario.CdLocal, CdCargo, Lotacao.cdOrganograma, " & " Lotacao.CdLotacao " & " FROM Funcionario, Pessoa , Lotacao " & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa" & " AND Funcionario.CdLocal = Lotacao.cdLocal"
		
		glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
		If optMatricula.Value = True Then
			' With both name and matrícula blank, the general selection filters apply. Otherwise
			' only the typed matrícula and contract are selected, optionally narrowed to one
			' beneficiary when dsLiquido is "1".
			If txtNmFuncionario.Text = "" And txtCdMatricula.Text = "" Then
				glbSQL = glbSQL & funSQLSelecao(CStr(locNomeTabelaWorkFuncionario), dadosSelecaoFuncionario)
			Else
				glbSQL = glbSQL & " AND (Funcionario.cdMatricula = " & LoccdMatricula
				glbSQL = glbSQL & " AND Funcionario.sqContrato = " & CLng(Val(mskSqContrato.Text)) & ")"
				If dadosSelecaoFuncionario.dsLiquido = "1" Then
					If mskCdBeneficiario.Text <> "" Then
						glbSQL = glbSQL & " AND Beneficiario.cdBeneficiario = " & CLng(Val(mskCdBeneficiario.Text))
					End If
				End If
			End If
		Else
			glbSQL = glbSQL & funSQLSelecao(CStr(locNomeTabelaWorkFuncionario), dadosSelecaoFuncionario)
		End If
		' Sort order must match the break logic, because breaks are detected only when consecutive
		' rows differ. Cargo comes first for the cargo-then-lotação sequence, after the lotação
		' for lotação-then-cargo, and name or matrícula is the final key.
		glbSQL = glbSQL & " ORDER BY "
		If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then glbSQL = glbSQL & "Funcionario.CdCargo,"
		If locNivelCabecalho > 0 Then glbSQL = glbSQL & "Lotacao.cdLotacao,substring(Lotacao.cdLotacao,1, " & LocTamanhoMascara & ")"
		If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then glbSQL = glbSQL & "Funcionario.CdCargo,"
		If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
			glbSQL = glbSQL & " Pessoa.NmFuncionario, Funcionario.cdmatricula, Funcionario.SqContrato"
		Else
			glbSQL = glbSQL & " Funcionario.cdmatricula, Funcionario.SqContrato "
		End If
		
		' The finished SQL is passed through subTabWorkFuncionarioSubstituicao with the work table
		' name whenever a work table was created.
		If locNomeTabelaWorkFuncionario <> "Funcionario" Then
			glbSQL = subTabWorkFuncionarioSubstituicao(CStr(locNomeTabelaWorkFuncionario), glbSQL)
		End If
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, snpFuncionario) Then Exit Sub
		' No employees means nothing is printed and the report is never initialised.
		If snpFuncionario.EOF Then
			snpFuncionario.Close()
			supSMsgBox("Não foram selecionados registros.", 48)
			Exit Sub
		End If
		
		
		' Lotacao rows are limited to the levels up to the header level and sorted by code. The
		' forward-only cursor can then only advance as employees, sorted by the same code, move
		' on.
		glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
		If locNivelCabecalho > 0 Then
			glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & locNivelCabecalho
		End If
		glbSQL = glbSQL & " order by Lotacao.CdLotacao"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, snpControleQuebra) Then Exit Sub
		If snpControleQuebra.EOF Then
			supSMsgBox("Não existe lotação para classificação.", 48)
			GoTo L9999
		End If
		' Resets the previous-employee keys so the first Liquido row is treated as a new employee.
		LoccdMatricula = CInt("0")
		locSqContrato = CShort("0")
		locSqBeneficiario = CShort("0")
		Screen6.MousePointer = MousePointerConstants.vbHourglass
        ' glbSQL is reused here as the header subtitle text, not as a query.
        glbSQL = "Tipo Cálculo: " & cboTipoCalculo.Text & " Seq.: " & cboSqHabilitacao.Text & " Ref. " & mskDtRef.Text
		glbItemSelect = ""
		' Builds a slash-joined list of the chosen functional situations and trims the final
		' slash. Situations 1 and 3 give "Ativ/Pens/", which becomes "Ativ/Pens".
		If dadosSelecaoFuncionario.inSituacaoFuncional(1) Then glbItemSelect = "Ativ/"
		If dadosSelecaoFuncionario.inSituacaoFuncional(2) Then glbItemSelect = glbItemSelect & "Inat/"
		If dadosSelecaoFuncionario.inSituacaoFuncional(3) Then glbItemSelect = glbItemSelect & "Pens/"
		If dadosSelecaoFuncionario.inSituacaoFuncional(4) Then glbItemSelect = glbItemSelect & "P.J./"
		glbItemSelect = Mid(glbItemSelect, 1, Len6(glbItemSelect) - 1)
		' Starts report 177 with the placeholders delimited by <@ and @>. If it fails, control
		' jumps to cleanup.
		If supInicializaRelatorio(CShort("177"), "<@" & glbNomeEmpresa & "@><@" & glbItemSelect & "@><@" & glbSQL & "@><@" & Format6(glbDtRef, "mm/yyyy") & "@>") = False Then GoTo L9999

		' One slot per level from 0 up to the header level, with at least 0..1. Slot 0 is the
		' "Total Geral" entry.
		If locNivelCabecalho > 0 Then
			VB6ArrayMethods.Redim6(locTabNiveis, 0, locNivelCabecalho)
			ReDim ArrayValorData(0 To locNivelCabecalho, 0 To 0)
		Else
			VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
			ReDim ArrayValorData(0 To 1, 0 To 0)
		End If
		locTabNiveis(0).Nivel = 0
		locTabNiveis(0).cdLotacao = ""
		locTabNiveis(0).nome = "Total Geral"

		locCdCargoAnterior = 0
		locVlrTotalCargo = 0
		
		' Primes the level break with the first lotação's level and, when cargo breaks are on, the
		' cargo break with the first employee's cargo.
		Call Analisar_Quebra_De_Nivel(snpControleQuebra.Fields("nrNivel").Value)
		If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then Call Analisar_Quebra_De_Cargo(snpFuncionario.Fields("cdCargo").Value)
		
		Do While Not snpFuncionario.EOF
			' On a cargo change in cargo-then-lotação order, the lotação sequence starts again for
			' the new cargo. The Lotacao cursor is rewound and a break is raised at level 1.
			If locCdCargoAnterior <> snpFuncionario.Fields("cdCargo").Value Then
				If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
					snpControleQuebra.MoveFirst()
					Call Analisar_Quebra_De_Nivel(CInt("1"))
				End If
			End If
			If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then Call Analisar_Quebra_De_Cargo(snpFuncionario.Fields("cdCargo").Value)
			' Advances the Lotacao cursor until its first LocTamanhoMascara characters equal the
			' employee's, reporting each new row's level. With mask length 4, employee "0102030"
			' and cursor "0101", it steps to "0102". The loop is skipped when there is no header
			' level.
			Do While Not (Left(snpFuncionario.Fields("cdLotacao").Value, LocTamanhoMascara) = Left(snpControleQuebra.Fields("cdLotacao").Value, LocTamanhoMascara) Or locNivelCabecalho = 0)
				snpControleQuebra.MoveNext()
				Call Analisar_Quebra_De_Nivel(snpControleQuebra.Fields("nrNivel").Value)
			Loop 
			If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then Call Analisar_Quebra_De_Cargo(snpFuncionario.Fields("cdCargo").Value)
			If locNivelCabecalho > 0 Then
				' A pending page break emits a form feed and asks for the header to be printed
				' again.
				If locSaltarDePagina Then
					Call supImprimeLinha(Chr(12))
					glbSaltouPagina = True
					locSaltarDePagina = False
					locImprimeCabecalho = True
				End If
			End If
			' Fetches this contract's Liquido rows for the calculation type, for the habilitação
			' sequence unless type 3, for the first day of the reference month and for the listed
			' pension types. Ordering by inLiquido puts the inLiquido 0 total row first, then
			' installments by payment date.
			glbSQL = "Select * from Liquido where cdMatricula = " & snpFuncionario.Fields("cdMatricula").Value & " and sqContrato = " & snpFuncionario.Fields("Sqcontrato").Value
			glbSQL = glbSQL & " and (TpCalculo = " & locTipoCalculoImprime
			If locTipoCalculo <> 3 Then glbSQL = glbSQL & " and sqHabilitacao = " & CLng(Val(cboSqHabilitacao.Text))
			glbSQL = glbSQL & ") and dtCompetencia = #" & Format6("01/" & mskDtRef.FormattedText, "mm/dd/yyyy") & "#"
			glbSQL = glbSQL & " and tpPensao in (" & dadosSelecaoFuncionario.dsLiquido & ")"
            glbSQL = glbSQL & " order by inLiquido, dtPagamento"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, snpLinhasLiquido) Then Exit Sub
			locVlrTotalCredito = 0
			locUltimaParcela = CShort("0")
			locTotalParcela = CShort("0")
			If Not snpLinhasLiquido.EOF Then locSqBeneficiario = CShort(snpLinhasLiquido.Fields("cdBeneficiario").Value)
			' First pass. The total row sets the starting credit to its value if unpaid ("N") or
			' to 0 otherwise, and each later row not marked "N" subtracts. For example, 1000
			' unpaid with installments 300 and 200 paid and 500 "N" leaves 500. locUltimaParcela
			' records the position of the last row inside the date window.
			Do While Not snpLinhasLiquido.EOF
				locTotalParcela = locTotalParcela + 1
				If snpLinhasLiquido.Fields("inLiquido").Value = 0 Then
					If snpLinhasLiquido.Fields("inPago").Value = "N" Then
						locVlrTotalCredito = snpLinhasLiquido.Fields("vlParcela").Value
					Else
						locVlrTotalCredito = 0
					End If
				Else
					If snpLinhasLiquido.Fields("inPago").Value <> "N" Then locVlrTotalCredito = locVlrTotalCredito - snpLinhasLiquido.Fields("vlParcela").Value
				End If
				If optMatricula.Value = True Then
					locUltimaParcela = locTotalParcela
				ElseIf Format6(snpLinhasLiquido.Fields("dtPagamento").Value, "yyyy/mm/dd") >= Format6(mskDataInicio.FormattedText, "yyyy/mm/dd") And Format6(snpLinhasLiquido.Fields("dtPagamento").Value, "yyyy/mm/dd") <= Format6(mskDataFim.Text, "yyyy/mm/dd") Then 
					locUltimaParcela = locTotalParcela
				End If
				snpLinhasLiquido.MoveNext()
			Loop 
			' A negative credit is shown and summed as zero.
			If locVlrTotalCredito < 0 Then locVlrTotalCredito = 0
			' Rewinds for the printing pass. The count guard skips the rewind when there were no
			' rows.
			If snpLinhasLiquido.RecordCount > 0 Then snpLinhasLiquido.MoveFirst()
			locTotalParcela = CShort("0")
			locImprimir = CShort("0")
			Do While Not snpLinhasLiquido.EOF
				locTotalParcela = locTotalParcela + 1
				' Key for the ArrayValorData column is payment date followed by inLiquido,
				' resolved by PosicaoArray.
				locPosicaoFraseData = PosicaoArray(snpLinhasLiquido.Fields("dtPagamento").Value & snpLinhasLiquido.Fields("inLiquido").Value)
				' Dates are compared as yyyy/mm/dd strings, so text order equals date order. Once
				' any row falls in the window, locImprimir stays -1 for this employee and lets its
				' credit enter campo5.
				If optMatricula.Value Then
					locSomarNoNivel = -1
					locImprimir = -1
				ElseIf (Format6(snpLinhasLiquido.Fields("dtPagamento").Value, "yyyy/mm/dd") >= Format6(mskDataInicio.FormattedText, "yyyy/mm/dd") And Format6(snpLinhasLiquido.Fields("dtPagamento").Value, "yyyy/mm/dd") <= Format6(mskDataFim.Text, "yyyy/mm/dd")) Then 
					locSomarNoNivel = -1
					locImprimir = -1
				Else
					locSomarNoNivel = 0
				End If
				If glbRelatorioCancelado Then
					Exit Do
				Else
					' Header reprint. The two blank lines separate blocks only when the page did
					' not just break.
					If glbSaltouPagina Or locImprimeCabecalho Then
						locImprimeCabecalho = False
						If glbSaltouPagina = False Then
							supImprimeLinha("")
							supImprimeLinha("")
						End If
						If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
							If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
								Call ImprimeNomeLotacoes(locNivelCabecalho)
							Else
								Call ImprimeNomeCargo(snpControleQuebra.Fields("cdCargo").Value, snpControleQuebra.Fields("dsCargo").Value)
								Call ImprimeNomeLotacoes(locNivelCabecalho)
							End If
						Else
							Call ImprimeNomeLotacoes(locNivelCabecalho)
						End If
					ElseIf locQuebrouCargo Then 
						Call ImprimeNomeCargo(snpControleQuebra.Fields("cdCargo").Value, snpControleQuebra.Fields("dsCargo").Value)
					End If
					glbColunas(5).dsTexto = Format6(snpLinhasLiquido.Fields("dtPagamento").Value, "dd/mm/yyyy")
					glbColunas(8).dsTexto = " "
					
					glbColunas(9).dsTexto = CStr(IIf(IsNull(snpLinhasLiquido.Fields("cdCriterio").Value), 0, snpLinhasLiquido.Fields("cdCriterio").Value))
					glbColunas(10).dsTexto = " "
					glbColunas(16).dsTexto = " "
					glbColunas(17).dsTexto = CStr(snpLinhasLiquido.Fields("inPago").Value)
					' The total row starts the running balance locTotalLiquido and resets the
					' installment counter. Column 17 becomes "P" when installments follow. When
					' paid, columns 11 and 13 show the full value and 15 shows zero. When unpaid,
					' 13 is zero and 15 carries the balance.
					If snpLinhasLiquido.Fields("inLiquido").Value = 0 Then
						If snpLinhasLiquido.RecordCount > 1 Then
							glbColunas(17).dsTexto = "P"
						End If
						locQtdeParcela = CShort("0")
						locTotalLiquido = CDbl(snpLinhasLiquido.Fields("vlParcela").Value)
						If snpLinhasLiquido.Fields("inPago").Value <> "N" Then
							glbColunas(11).dsTexto = Format6(locTotalLiquido, "###,##0.00")
							glbColunas(12).dsTexto = " "
							glbColunas(13).dsTexto = Format6(locTotalLiquido, "###,##0.00")
							glbColunas(14).dsTexto = " "
							glbColunas(15).dsTexto = Format6(0, "###,##0.00")
							If locSomarNoNivel Then
								ArrayValorData(snpControleQuebra.Fields("nrNivel").Value, locPosicaoFraseData).campo2 = CStr(CDbl(ArrayValorData(snpControleQuebra.Fields("nrNivel").Value, locPosicaoFraseData).campo2) + locTotalLiquido)
								ArrayValorData(snpControleQuebra.Fields("nrNivel").Value, locPosicaoFraseData).campo3 = CStr(CDbl(ArrayValorData(snpControleQuebra.Fields("nrNivel").Value, locPosicaoFraseData).campo3) + locTotalLiquido)
							End If
						Else
							glbColunas(11).dsTexto = Format6(snpLinhasLiquido.Fields("vlParcela").Value, "###,##0.00")
							If locSomarNoNivel Then ArrayValorData(snpControleQuebra.Fields("nrNivel").Value, locPosicaoFraseData).campo2 = CStr(CDbl(ArrayValorData(snpControleQuebra.Fields("nrNivel").Value, locPosicaoFraseData).campo2) + snpLinhasLiquido.Fields("vlParcela").Value)
							glbColunas(12).dsTexto = " "
							glbColunas(13).dsTexto = Format6(0, "###,##0.00")
							glbColunas(14).dsTexto = " "
							glbColunas(15).dsTexto = Format6(locTotalLiquido, "###,##0.00")
							If locSomarNoNivel Then ArrayValorData(snpControleQuebra.Fields("nrNivel").Value, locPosicaoFraseData).campo4 = CStr(CDbl(ArrayValorData(snpControleQuebra.Fields("nrNivel").Value, locPosicaoFraseData).campo4) + locTotalLiquido)
						End If
					Else
						' Installment rows show the balance before in column 11, the installment
						' in 13 and the balance after in 15. A balance of 1000 and an installment
						' of 300 give 1000, 300 and 700. This pass subtracts every installment
						' regardless of inPago.
						locQtdeParcela = locQtdeParcela + 1
						glbColunas(11).dsTexto = Format6(locTotalLiquido, "###,##0.00")
						If locSomarNoNivel Then ArrayValorData(snpControleQuebra.Fields("nrNivel").Value, locPosicaoFraseData).campo2 = CStr(CDbl(ArrayValorData(snpControleQuebra.Fields("nrNivel").Value, locPosicaoFraseData).campo2) + locTotalLiquido)
						locTotalLiquido = locTotalLiquido - snpLinhasLiquido.Fields("vlParcela").Value
						glbColunas(12).dsTexto = " "
						glbColunas(13).dsTexto = Format6(snpLinhasLiquido.Fields("vlParcela").Value, "###,##0.00")
						If locSomarNoNivel Then ArrayValorData(snpControleQuebra.Fields("nrNivel").Value, locPosicaoFraseData).campo3 = CStr(CDbl(ArrayValorData(snpControleQuebra.Fields("nrNivel").Value, locPosicaoFraseData).campo3) + snpLinhasLiquido.Fields("vlParcela").Value)
						glbColunas(14).dsTexto = " "
						glbColunas(15).dsTexto = Format6(locTotalLiquido, "###,##0.00")
						If locSomarNoNivel Then ArrayValorData(snpControleQuebra.Fields("nrNivel").Value, locPosicaoFraseData).campo4 = CStr(CDbl(ArrayValorData(snpControleQuebra.Fields("nrNivel").Value, locPosicaoFraseData).campo4) + locTotalLiquido)
					End If
					' A beneficiary name, found with tpPensao 1 through glbSnapShot, goes into
					' column 1 and takes precedence over the employee name below.
					If snpLinhasLiquido.Fields("cdBeneficiario").Value > 0 Then
						glbSQL = "Select nmBeneficiario from Beneficiario"
						glbSQL = glbSQL & " where cdMatricula =" & snpFuncionario.Fields("cdMatricula").Value
						glbSQL = glbSQL & " and   sqContrato =" & snpFuncionario.Fields("Sqcontrato").Value
						glbSQL = glbSQL & " and   tpPensao = 1"
						glbSQL = glbSQL & " and   cdBeneficiario =" & snpLinhasLiquido.Fields("cdBeneficiario").Value
						If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then Exit Sub
						If Not glbSnapShot.EOF Then glbColunas(1).dsTexto = CStr(glbSnapShot.Fields("nmBeneficiario").Value)
						glbSnapShot.Close()
					End If
					' On a new matrícula or contract, the keys are stored, and in analytic mode a
					' blank line separates employees. Column 3 formats matrícula 1234567, contract
					' 2, as "123456-7/2": the first six characters come from the right-aligned
					' text and the seventh digit comes after the hyphen.
					If LoccdMatricula <> snpLinhasLiquido.Fields("cdMatricula").Value Or locSqContrato <> snpLinhasLiquido.Fields("Sqcontrato").Value Or locSqBeneficiario <> snpFuncionario.Fields("Beneficiario").Value Then
						LoccdMatricula = snpLinhasLiquido.Fields("cdMatricula").Value
						locSqContrato = snpLinhasLiquido.Fields("Sqcontrato").Value
						locSqBeneficiario = snpLinhasLiquido.Fields("cdBeneficiario").Value
						If (dadosSelecaoFuncionario.inAnalitico And locSomarNoNivel) Then
							supImprimeLinha("")
						End If				
						If Trim(glbColunas(1).dsTexto) = "" Then
							glbColunas(1).dsTexto = snpFuncionario.Fields("nmFuncionario").Value
							glbColunas(2).dsTexto = " "
							glbColunas(3).dsTexto = Mid(Format6(snpLinhasLiquido.Fields("cdMatricula").Value, "@@@@@@@"), 1, 6) & "-" & Mid(Format6(snpLinhasLiquido.Fields("cdMatricula").Value, "0000000"), 7, 1) & "/" & snpLinhasLiquido.Fields("Sqcontrato").Value
							glbColunas(4).dsTexto = " "
						End If
					End If

					' Moves ahead before printing so the code can see whether this was the
					' employee's last row. The credit in column 19 appears on that last row,
					' before a change of contract, or at the recorded last installment. Only the
					' first two cases add it to campo5 of column 0.
					snpLinhasLiquido.MoveNext()
					glbColunas(18).dsTexto = " "
					glbColunas(19).dsTexto = " "
					If snpLinhasLiquido.EOF Then
						glbColunas(19).dsTexto = Format6(locVlrTotalCredito, "###,##0.00")
						If locImprimir Then ArrayValorData(snpControleQuebra.Fields("nrNivel").Value, 0).campo5 = CStr(CDbl(IIf(ArrayValorData(snpControleQuebra.Fields("nrNivel").Value, 0).campo5 = "", 0, ArrayValorData(snpControleQuebra.Fields("nrNivel").Value, 0).campo5)) + locVlrTotalCredito)
					Else
						If LoccdMatricula <> snpLinhasLiquido.Fields("cdMatricula").Value Or locSqContrato <> snpLinhasLiquido.Fields("Sqcontrato").Value Then
							glbColunas(19).dsTexto = Format6(locVlrTotalCredito, "###,##0.00")
							If locImprimir Then ArrayValorData(snpControleQuebra.Fields("nrNivel").Value, 0).campo5 = CStr(CDbl(IIf(ArrayValorData(snpControleQuebra.Fields("nrNivel").Value, 0).campo5 = "", 0, ArrayValorData(snpControleQuebra.Fields("nrNivel").Value, 0).campo5)) + locVlrTotalCredito)
						ElseIf locUltimaParcela = locTotalParcela Then 
							locUltimaParcela = 0
							glbColunas(19).dsTexto = Format6(locVlrTotalCredito, "###,##0.00")
						End If
					End If
					glbColunas(6).dsTexto = " "
					' Installment count shown in column 7; it is 0 on the total row.
					glbColunas(7).dsTexto = Format6(locQtdeParcela, "##0")
					' Matrícula mode prints every row when analytic, or when a specific employee
					' was typed. Otherwise rows print only in analytic mode and inside the date
					' window. In the other cases the rows feed the accumulators without printing.
					If optMatricula.Value Then
						If dadosSelecaoFuncionario.inAnalitico Then
							supMontaImprimeLinhaDetalhe()
						Else
							If txtNmFuncionario.Text = "" And txtCdMatricula.Text = "" Then
							Else
								supMontaImprimeLinhaDetalhe()
							End If
						End If
					Else
						If dadosSelecaoFuncionario.inAnalitico Then
							If locSomarNoNivel Then supMontaImprimeLinhaDetalhe()
						End If
					End If
				End If
			Loop 
			' Cancellation stops the employee loop after the inner loop has already exited.
			If glbRelatorioCancelado Then
				Exit Do
			Else
				snpLinhasLiquido.Close()
				snpFuncionario.MoveNext()
			End If
		Loop 
		' Final break calls end with level 0, the level of the Total Geral entry; cargo mode first
		' raises a level 1 break and a cargo 0 break.
		If glbRelatorioCancelado Then
		ElseIf dadosSelecaoFuncionario.inOpcaoQuebraCargo Then 
			Call Analisar_Quebra_De_Nivel(CInt("1"))
			Call Analisar_Quebra_De_Cargo(CInt("0"))
			Call Analisar_Quebra_De_Nivel(CInt("0"))
		Else
			Call Analisar_Quebra_De_Nivel(CInt("0"))
		End If
		supFinalizaRelatorio()
' Cleanup target for normal completion and for the early jumps. Errors are ignored from here on,
' so dropping the work table cannot stop the form panels from being restored.
L9999: 
		snpFuncionario.Close()
		snpControleQuebra.Close()
		Screen6.MousePointer = MousePointerConstants.vbDefault
		On Error Resume Next
		If locNomeTabelaWorkFuncionario <> "Funcionario" Then
			subTabWorkFuncionarioDelecao(CStr(locNomeTabelaWorkFuncionario))
		End If
		pnlImprime.Visible = False
		fraInformar.Visible = True
		fraGera.Visible = True
		fraDados.Visible = True
		trgMovimento.Visible = True
	End Sub
End Class
