' Produces a printed service-time report for selected employees, grouped by the lotação hierarchy
' and optionally by cargo, ending with a "Total Geral". Printing runs in two passes. The first
' reads the selected employees, works out each one's years of service, and keeps only those inside
' the per-sex year and age limits, collecting their lotação keys in locLota. The second re-queries
' only those lotações and walks them alongside an ordered Lotacao recordset to drive level and
' cargo control breaks, printing one detail line per qualifying employee. Service periods are
' shared through class fields (LocTabelaTempo, LocDataFim, lTotDias), so the helpers must run in
' the order Imprime calls them, and Form_Load must have set the reference date and monthly absence
' limit first.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary.modSULIB

Public Class clrExpectativaAposentadoria
	Inherits SULibrary.SUControlador

	''' <summary>
	''' Selection options filled by the selection dialog and read by every SQL builder here; Imprime
	''' also overwrites inIncluiDemitidos and, when it is 0, cdOrganograma before building its
	''' queries.
	''' </summary>
	Private dadosSelecaoFuncionario As New Seleciona
	''' <summary>
	''' Running counts per lotação level, indexed by level number: slot 0 is the grand total, and a
	''' slot's counts are added into the slot above it when its lotação closes.
	''' </summary>
	Dim locTabNiveis() As GlbTotais
	''' <summary>
	''' Index of the deepest level currently open in locTabNiveis; only Analisar_Quebra_De_Nivel and
	''' the reset before printing change it.
	''' </summary>
	Dim locIndNivel As Object
	''' <summary>
	''' Cargo of the last cargo break; it is reset to 0 before printing, so the first employee's
	''' cargo normally differs from it.
	''' </summary>
	Dim locCdCargoAnterior As Short
	''' <summary>
	''' Detail lines counted for the current cargo; a cargo total is printed only when this is above
	''' zero.
	''' </summary>
	Dim locVlrTotalCargo As Double
	''' <summary>
	''' Non-zero asks the print loop to emit a form feed before the next employee; the break
	''' routines set it and the loop clears it after the feed.
	''' </summary>
	Dim locSaltarDePagina As Short
	''' <summary>
	''' Lotação display mask of the organograma, used to format codes in level titles and to find
	''' the length of the first-level code.
	''' </summary>
	Dim locMascara As String = ""
	''' <summary>
	''' Non-zero once a detail line has been printed since the last total, so the next total is
	''' preceded by a blank line.
	''' </summary>
	Dim locImprimeTotal As Short
	''' <summary>
	''' Non-zero forces the lotação (and cargo) headings to be reprinted before the next detail
	''' line.
	''' </summary>
	Dim locImprimeCabecalho As Short
	''' <summary>
	''' Length of the lotação code prefix that identifies a unit at the deepest break level;
	''' employee rows and Lotacao rows are matched on this many leading characters.
	''' </summary>
	Dim LocTamanhoMascara As Short
	''' <summary>
	''' Reference date as dd/mm/yyyy text, used as the end date for contracts without a rescission
	''' and as the date at which age is measured.
	''' </summary>
	Dim locDtRef As String = ""
	''' <summary>
	''' Ordered Lotacao rows that drive the level breaks; it must advance in step with the employee
	''' recordset, which is sorted on the same code.
	''' </summary>
	Dim snpControleQuebra As DAORecordset
	''' <summary>
	''' Start of the service count for the current employee, after being shifted back for other jobs
	''' and lost time.
	''' </summary>
	Dim LocDataInicio As String = ""
	''' <summary>
	''' End of the service count; CalculoOutraMatricula and CalculoDiasTotal both overwrite it, so
	''' it only holds the current contract's end right after the caller sets it.
	''' </summary>
	Dim LocDataFim As String = ""
	Dim locdtRescisao As String = ""
	''' <summary>
	''' Service periods of the current employee, with start in campo1 and end in campo2; slot 0 is
	''' never filled, entries start at 1, and the caller resets it with ReDim before each employee.
	''' </summary>
	Dim LocTabelaTempo() As typQualquer
	''' <summary>
	''' Days covered by periods other than the one starting on the current admission date, as summed
	''' by CalculoDiasTotal.
	''' </summary>
	Dim lTotDias As Double
	''' <summary>
	''' MesesAusencia counts a month as lost when its days minus the absence days in it fall below
	''' this value; Form_Load sets it once.
	''' </summary>
	Dim lMaxAusencia As Short
	Dim locImpressao As Short
	''' <summary>
	''' Distinct lotação keys of employees that passed the first-pass filter. When cargo breaks come
	''' before lotação, each key also carries the cargo code as five trailing digits. Slot 0 is
	''' unused.
	''' </summary>
	Dim locLota() As modFixedString.VB6FixedString_25
	''' <summary>
	''' Length of the first-level lotação code, i.e. the characters before the first dot of the
	''' mask; FunFiltraLike uses it as the LIKE prefix.
	''' </summary>
	Dim locTamanhoNivel_1 As Short
	''' <summary>
	''' Non-zero once the form has been cleared on its first paint.
	''' </summary>
	Dim locsupLimpaForm As Short

	''' <summary>
	''' Closes a cargo group when cargo breaks are on with cargo ordered before lotação and the
	''' cargo read differs from the previous one. It prints the cargo total if any line was counted,
	''' may request a page break, and starts counting for the new cargo. Calling it with 0 at the
	''' end flushes the last group, since any non-zero cargo code differs from 0.
	''' </summary>
	Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)
		' The two option flags are combined with a bitwise And, so both must be set; with True
		' stored as -1 the result is then non-zero.
		If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 AndAlso (locCdCargoAnterior <> CargoLido) Then

			If locVlrTotalCargo > 0 Then
				SULibrary.modSUPRINT.supImprimeLinha("", "")
				locImprimeTotal = 0
				SULibrary.modSUPRINT.supImprimeLinha("                   Total do Cargo ", "<CR>")
				SULibrary.modSUPRINT.supImprimeLinha(VB6Methods.String6(61, " ") & "Quantidade ==> " & VB6Methods.Format6(locVlrTotalCargo, "@@@@", 0, 0), "")
				' After a cargo total the headings must be printed again before the next detail
				' line.
				locImprimeCabecalho = -1
			End If

			' A page break is requested when the current Lotacao row's level number is not greater
			' than the page-break level, or pages break per cargo, unless a page was just started.
			If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not SULibrary.modSUPRINT.glbSaltouPagina Then
				locSaltarDePagina = -1
			End If
			' The new cargo becomes the reference and its count restarts, whether or not a total
			' was printed.
			locCdCargoAnterior = CargoLido
			locVlrTotalCargo = 0
		End If
	End Sub

	''' <summary>
	''' Compares the level of the current Lotacao row with the deepest open level. A deeper row
	''' opens one more level. The same level with another code rolls the closed unit's counts into
	''' its parent, prints it and reuses the slot. A shallower row closes every level from the
	''' deepest up to NivelLido, rolling each into its parent and printing it, clears the deeper
	''' slots and reloads NivelLido from the current row. Example: open down to level 3 and a row at
	''' level 1 arrives; levels 3 and 2 are printed and cleared, level 1 is printed and reloaded,
	''' and locIndNivel becomes 1.
	''' </summary>
	Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
		Dim ConterNivel As Short

		' A deeper row opens only the next slot, and that slot takes the slot index as its level,
		' whatever level number the row carries.
		If locTabNiveis(locIndNivel).Nivel < NivelLido Then
			locIndNivel = locIndNivel + 1
			Inicializar_Array_De_Niveis(CShort(locIndNivel), 0)
		Else
			If locTabNiveis(locIndNivel).Nivel = NivelLido Then
				If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
					' Counts of the closing unit go to its parent before printing, so every total
					' above includes everything below it.
					locTabNiveis(locIndNivel - 1).ValAtu = locTabNiveis(locIndNivel - 1).ValAtu + locTabNiveis(locIndNivel).ValAtu
					locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
					Imprimir_Totais_Por_Nivel(CShort(locIndNivel))
					Inicializar_Array_De_Niveis(CShort(locIndNivel), 0)
				End If
			Else
				' Walks from the deepest open level up to the level just read, one slot per step.
				For ConterNivel = CShort(locIndNivel) To NivelLido Step -1
					' Slot 0 has no parent, so the grand total is printed without being rolled
					' anywhere.
					If ConterNivel > 0 Then
						locTabNiveis(ConterNivel - 1).ValAtu = locTabNiveis(ConterNivel - 1).ValAtu + locTabNiveis(ConterNivel).ValAtu
						locTabNiveis(ConterNivel - 1).reglidos = locTabNiveis(ConterNivel - 1).reglidos + locTabNiveis(ConterNivel).reglidos
					End If
					Imprimir_Totais_Por_Nivel(ConterNivel)
					' Levels deeper than the one read are emptied; the level read is reloaded with
					' the current Lotacao row.
					If ConterNivel > NivelLido Then
						Inicializar_Array_De_Niveis(ConterNivel, -1)
					Else
						Inicializar_Array_De_Niveis(ConterNivel, 0)
					End If
				Next ConterNivel
				' After the For loop the counter sits one step past NivelLido, at NivelLido - 1,
				' so locIndNivel ends at NivelLido; when NivelLido is 0 the counter is -1 and the
				' index is set to 0.
				If ConterNivel >= 0 Then
					locIndNivel = ConterNivel + 1
				Else
					locIndNivel = 0
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Returns the monthly absence limit: 15 when Instalacao13Salario has no row or cannot be read,
	''' otherwise 30 minus NrDiasMesAquisicao (a value of 14 gives 16).
	''' </summary>
	Private Function BuscaInstalacao13() As Object
		BuscaInstalacao13 = 15
		Dim RsInstalacao As DAORecordset
		glbSQL = "select NrDiasMesAquisicao from Instalacao13Salario  "
		If SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, SULibrary.modSUSQL.glbPlataforma, RsInstalacao) = True Then
			If Not RsInstalacao.EOF Then
				BuscaInstalacao13 = 30 - RsInstalacao("NrDiasMesAquisicao").Value
			End If
			RsInstalacao.Close()
		End If
	End Function

	''' <summary>
	''' Sums the days of every period in LocTabelaTempo except one that starts on the given
	''' admission date, counting both ends, and leaves LocDataFim at the latest end date in the
	''' table. The caller subtracts lTotDias from the admission date to bring in time from other
	''' jobs.
	''' </summary>
	Private Sub CalculoDiasTotal(ByVal Pdtadmissao As String)
		Dim ContarTempo As Short
		LocDataFim = ""
		lTotDias = 0
		For ContarTempo = 1 To CShort(VB6ArrayMethods.UBound6(LocTabelaTempo, 1))
			If VB6Methods.CDate6(LocTabelaTempo(ContarTempo).campo1) <> VB6Methods.CDate6(Pdtadmissao) Then
				' DateDiff gives the gap between the ends, so 1 is added: a period from the 1st to
				' the 10th of a month adds 10 days.
				lTotDias = lTotDias + (VB6VariantMethods.DateDiff6("d", LocTabelaTempo(ContarTempo).campo1, LocTabelaTempo(ContarTempo).campo2, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)
			End If
			If LocDataFim = "" Then
				LocDataFim = LocTabelaTempo(ContarTempo).campo2
			Else
				If VB6Methods.CDate6(LocDataFim) < VB6Methods.CDate6(LocTabelaTempo(ContarTempo).campo2) Then
					LocDataFim = LocTabelaTempo(ContarTempo).campo2
				End If
			End If
		Next ContarTempo
	End Sub

	''' <summary>
	''' Adds one period to LocTabelaTempo for each other active contract of the same person (another
	''' matrícula with no rescission date). Each period runs from that contract's admission to the
	''' reference date. It overwrites LocDataFim, so the caller sets the current contract's end only
	''' afterwards.
	''' </summary>
	Private Sub CalculoOutraMatricula(ByVal PMatricula As Integer, ByVal PContrato As Short, ByVal PPessoa As Integer)
		Dim RsAuxiliar As DAORecordset
		glbSQL = "SELECT Funcionario.cdMatricula, Funcionario.sqContrato,"
		glbSQL = glbSQL & " Funcionario.dtAdmissao, Funcionario.dtRescisao"
		glbSQL = glbSQL & " FROM Funcionario, Pessoa "
		glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa "
		glbSQL = glbSQL & " AND Funcionario.cdMatricula <> " & PMatricula
		glbSQL = glbSQL & " and Pessoa.CdPessoa = " & PPessoa
		glbSQL = glbSQL & " AND Funcionario.dtRescisao IS NULL"
		If SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, SULibrary.modSUSQL.glbPlataforma, RsAuxiliar) = True Then
			If RsAuxiliar.EOF Then
				RsAuxiliar.Close()
			Else
				Do While Not RsAuxiliar.EOF
					' The query returns only rows without a rescission date, so the end normally
					' comes from the reference date.
					If VB6Methods.IsDate6(RsAuxiliar("dtRescisao").Value) Then
						LocDataFim = VB6Methods.Format6(RsAuxiliar("dtRescisao").Value, "dd/mm/yyyy", 0, 0)
					Else
						LocDataFim = VB6Methods.Format6(locDtRef, "dd/mm/yyyy", 0, 0)
					End If
					CriaTabelaTempo(CStr(RsAuxiliar("dtAdmissao").Value), LocDataFim)
					RsAuxiliar.MoveNext()
				Loop
				RsAuxiliar.Close()
			End If
		End If
	End Sub

	''' <summary>
	''' Adds each prior service period recorded for the contract with inTempoServico = -1 to
	''' LocTabelaTempo, in order of start date; a failed query adds nothing.
	''' </summary>
	Private Sub CalculoTempoAnterior(ByVal PMatricula As String, ByVal PContrato As String)
		Dim RsHistoricoTempo As DAORecordset
		glbSQL = "Select * from HistoricoTempoServicoContr "
		glbSQL = glbSQL & " where cdMatricula =" & PMatricula
		glbSQL = glbSQL & " and sqContrato =" & PContrato
		glbSQL = glbSQL & " and inTempoServico = -1"
		glbSQL = glbSQL & " order by dtDe"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, SULibrary.modSUSQL.glbPlataforma, RsHistoricoTempo) Then Exit Sub
		Do While Not RsHistoricoTempo.EOF
			CriaTabelaTempo(CStr(RsHistoricoTempo("dtDe").Value), CStr(RsHistoricoTempo("dtAte").Value))

			RsHistoricoTempo.MoveNext()
		Loop
		RsHistoricoTempo.Close()
	End Sub

	''' <summary>
	''' Runs the standard field validation when focus leaves the checkbox.
	''' </summary>
	Public Sub chkOutrosEmpregos_Leave()
		Try
			Call SULibrary.modSULIB.supValidaCampo(chkOutrosEmpregos)
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Routes extra button-bar events; only "Seleciona" is handled, and it opens the employee
	''' selection dialog. Errors are shown translated in a message box.
	''' </summary>
	Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
		Try
			Select Case parEvento
				Case "Seleciona"
					Call cmdSeleciona_Click()
			End Select
		Catch ex As Exception
			SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)
		End Try
	End Sub

	''' <summary>
	''' Opens the lookup for AgenteNocivo. When the lookup leaves a code in glbItemSelect, the code
	''' is written into the field and a Tab keystroke moves focus on; otherwise focus just returns
	''' to the field.
	''' </summary>
	Public Sub mskcdAgenteNocivo_ButtonClick()
		Try
			Call modGPLIB.ConsultaTabela("AgenteNocivo", "")
			If glbItemSelect <> "" Then
				mskcdAgenteNocivo.Enabled = True
				Call SULibrary.modSULIB.supVoltaCampo(mskcdAgenteNocivo)
				mskcdAgenteNocivo.Text = CStr(glbItemSelect)
				Call modRotinas.SendKeys("{TAB}", False)
			Else
				Call SULibrary.modSULIB.supVoltaCampo(mskcdAgenteNocivo)
			End If
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Builds and prints the report. It validates the inputs, runs the first query and pass to
	''' collect qualifying lotações, then runs a second query limited to them, opens the Lotacao
	''' control recordset and prints. A work table created for some selections is dropped at the
	''' end.
	''' </summary>
	Public Overloads Sub sbbButtonBar_Imprime()
		Dim snpFuncionario As DAORecordset
		Dim LocNivel As Short
		Dim LocIndLota As Short
		Dim LocAchouLota As Short
		Dim LocMesesAusencia As Double
		Dim LocAuxAdmissao As Double
		Dim LocAuxMeses As Double
		Dim LocNrUnidadeEstrutural As Short
		Dim PRI As String = ""
		Dim LocDiasAusenciaClt As Integer
		Dim objHistoricoTSReversao As clsHistoricoTSReversao
		Dim LidoNivel As Object = Nothing

		Try
			' Keys left over from a previous print are discarded so they cannot widen this one's
			' filter.
			VB6ArrayMethods.Redim6(locLota, 0, 0)
			objHistoricoTSReversao = New clsHistoricoTSReversao
			If mskDtRefPeriodo.Text = "" Or mskDtRefPeriodo.Text = "" Then
				Call SULibrary.modSULIB.supSMsgBox("Data inválida ", 48)
				Exit Sub
			End If

			' The date checked and used is locDtRef, set by Form_Load or the selection dialog, not
			' the text typed into the mask.
			If Not VB6Methods.IsDate6(locDtRef) Then
				Call SULibrary.modSULIB.supSMsgBox("Data inválida ", 48)
				Exit Sub
			End If

			' A lower year bound above the upper bound stops the print, and focus returns to the
			' lower field.
			If Val(mskqtTempoDeMasc.Text) > Val(mskqtTempoAMasc.Text) Then
				Call SULibrary.modSULIB.supSMsgBox("Data De maior que Data Até ", 48)
				Call SULibrary.modSULIB.supVoltaCampo(mskqtTempoDeMasc)
				Exit Sub
			End If
			If Val(mskqtTempoDeFem.Text) > Val(mskqtTempoAFem.Text) Then
				Call SULibrary.modSULIB.supSMsgBox("Data De maior que Data Até ", 48)
				Call SULibrary.modSULIB.supVoltaCampo(mskqtTempoDeFem)
				Exit Sub
			End If
			VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
			locImpressao = 0
			' *** Pegar a mascara ***
			If dadosSelecaoFuncionario.cdOrganograma = 0 Then
				' With no organograma chosen, the main one is used.
				dadosSelecaoFuncionario.cdOrganograma = CShort(modComum.BuscaOrganogramaPrincipal())
			End If

			locMascara = modComum.ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))
			' *** verifica o maior nivel para o calculo da mascara max e min ***
			LocNrUnidadeEstrutural = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
			' The break depth (the larger of the totalization and page-break levels) decides
			' whether a prefix is computed; at 0 there is no prefix column and the lotação
			' matching loop below is skipped.
			LocTamanhoMascara = 0
			If LocNrUnidadeEstrutural > 0 Then
				' The prefix length is the length of a lotação code built down to the break depth.
				LocTamanhoMascara = CShort(VB6Methods.Len6(modGPLIB.Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), LocNrUnidadeEstrutural)))
			End If

			' Number of characters before the first dot of the mask, i.e. the length of a
			' first-level code.
			locTamanhoNivel_1 = CShort(InStr(locMascara, ".") - 1)
			LidoNivel = "Funcionario"

			' A temporary work table is built when the selection ends in a month other than the
			' global reference month, or includes cedência or função. Its name is made from the
			' timer so that it is unique per run.
			If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(modComum.glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
				LidoNivel = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
				Call modGPLIB.subTabWorkFuncionarioCriacao(LidoNivel, dadosSelecaoFuncionario, False, False, False)
			End If

			glbSQL = "SELECT Pessoa.CdPessoa, Pessoa.nmFuncionario, Pessoa.tpSexo, Pessoa.dtNascimento, "
			glbSQL = glbSQL & " Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.dtAdmissao, Funcionario.cdFilial, Funcionario.cdEscalaTrabalho,"
			glbSQL = glbSQL & " Funcionario.dtRescisao, Funcionario.cdCargo, Cargo.dsCargo, Lotacao.cdLotacao "
			If LocNrUnidadeEstrutural > 0 Then
				' Column x holds the lotação prefix at the break depth.
				glbSQL = glbSQL & ", left(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x "
			End If
			' Organogramas with a code above 100 take each employee's lotação from
			' TMPSELECAOMATRICULAQUEBRA rather than from the local join.
			If dadosSelecaoFuncionario.cdOrganograma > 100 Then
				glbSQL = glbSQL & ", cdLotacaoQuebra "
			End If
			glbSQL = glbSQL & " FROM Funcionario, Pessoa, Cargo, Lotacao"
			If dadosSelecaoFuncionario.cdOrganograma > 100 Then
				glbSQL = glbSQL & " , TMPSELECAOMATRICULAQUEBRA "
			End If
			glbSQL = glbSQL & " Where "

			' Rescinded contracts are forced into the selection even though the dialog was opened
			' with them excluded; the rescission cutoff below decides which remain.
			dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
			' The selection clause is appended without its first four characters because it
			' follows Where directly.
			glbSQL = glbSQL & Mid(modSELECAO.funSQLSelecao(CStr(LidoNivel), dadosSelecaoFuncionario), 5)

			If Val(mskcdAgenteNocivo.Text) > 0 Then
				' An agent code above zero limits the list to employees exposed to that agent.
				glbSQL = glbSQL & " AND Funcionario.cdAgenteNocivo =" & CLng(Val(mskcdAgenteNocivo.Text))
			End If

			glbSQL = glbSQL & " And (Pessoa.CdPessoa = Funcionario.cdPessoa)"
			If Not dadosSelecaoFuncionario.inDemitidosMes Then
				' Unless the option for those dismissed in the month is set, contracts rescinded
				' on or before the selection end date plus one month minus one day are dropped.
				' For example, an end date on the 15th gives a cutoff on the 14th of the next
				' month. Dates use the #mm/dd/yyyy# literal form.
				glbSQL = glbSQL & " AND (Funcionario.dtRescisao is null OR Funcionario.dtRescisao > #" & VB6Methods.Format6(VB6Support.DateToDouble6(VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)) - 1, "mm/dd/yyyy", 0, 0) & "#) "
			End If

			' When any upper year limit or minimum age is given, only the sexes with a value set
			' are kept, joined by OR inside parentheses.
			If Val(mskqtTempoAMasc.Text) > 0 Or Val(mskIdadeMasc.Text) > 0 Or Val(mskqtTempoAFem.Text) > 0 Or Val(mskIdadeFem.Text) Then
				glbSQL = glbSQL & " And ("
				If Val(mskqtTempoAMasc.Text) > 0 Or Val(mskIdadeMasc.Text) > 0 Then
					glbSQL = glbSQL & " Pessoa.tpSexo = 'M'"
				End If
				If Val(mskqtTempoAFem.Text) > 0 Or Val(mskIdadeFem.Text) > 0 Then
					If Val(mskqtTempoAMasc.Text) > 0 Or Val(mskIdadeMasc.Text) > 0 Then
						glbSQL = glbSQL & " or"
					End If
					glbSQL = glbSQL & " Pessoa.tpSexo = 'F'"
				End If
				glbSQL = glbSQL & ")"
			End If

			glbSQL = glbSQL & " And (Cargo.CdCargo = Funcionario.cdCargo)"
			' This parenthesis is closed by the cdLocal join for organogramas up to 100, or by the
			' closing parenthesis added after the selection clause for larger ones.
			glbSQL = glbSQL & " And (Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
			' The temporary break table is filled before the query that joins it.
			If dadosSelecaoFuncionario.cdOrganograma > 100 Then Call modSELECAO.GERATMPSELECAOMATRICULAQUEBRA(CStr(LidoNivel), dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
			If dadosSelecaoFuncionario.cdOrganograma > 100 Then
				glbSQL = glbSQL & " AND cdMatriculaTMP = Funcionario.cdMatricula"
				glbSQL = glbSQL & " AND sqContratoTMP = Funcionario.sqContrato"
				' Rows of the temporary table are matched to the current user so concurrent users
				' do not mix selections.
				glbSQL = glbSQL & " AND cdUsuario =" & glbCdUsuario
				glbSQL = glbSQL & " AND nrUsuario =" & modComum.glbNrUsuario
			End If
			If dadosSelecaoFuncionario.cdOrganograma > 100 Then
				glbSQL = glbSQL & " AND   lotacao.CdLotacao = cdLotacaoQuebra "
			Else
				glbSQL = glbSQL & "  AND Lotacao.cdLocal = Funcionario.cdLocal)"
			End If
			glbSQL = glbSQL & modSELECAO.funSQLSelecao(CStr(LidoNivel), dadosSelecaoFuncionario)
			If dadosSelecaoFuncionario.cdOrganograma > 100 Then
				glbSQL = glbSQL & ")"
			End If
			glbSQL = glbSQL & " ORDER BY "
			If LocNrUnidadeEstrutural > 0 Then
				glbSQL = glbSQL & "Lotacao.cdLotacao, left(Lotacao.cdLotacao, " & LocTamanhoMascara & "), "
			End If
			If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
				glbSQL = glbSQL & " Pessoa.nmFuncionario, Funcionario.CdMatricula, Funcionario.SqContrato "
			Else
				glbSQL = glbSQL & " Funcionario.CdMatricula, Funcionario.SqContrato "
			End If
			If LidoNivel <> "Funcionario" Then
				' References to Funcionario are redirected to the work table when one was created.
				glbSQL = modGPLIB.subTabWorkFuncionarioSubstituicao(CStr(LidoNivel), glbSQL)
			End If

			' If the query cannot be opened, the print ends without a message.
			If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, SULibrary.modSUSQL.glbPlataforma, snpFuncionario) Then Exit Sub
			If snpFuncionario.EOF Then
				Call SULibrary.modSULIB.supSMsgBox("Não existem dados para impressão.", 48)
			Else
				Do While Not snpFuncionario.EOF
					'Inicializações
					ReDim LocTabelaTempo(0)
					' Earlier jobs enter the table only when the checkbox is ticked.
					If chkOutrosEmpregos.Value = System.Windows.Forms.CheckState.Checked Then
						CalculoTempoAnterior(CStr(snpFuncionario("cdMatricula").Value), CStr(snpFuncionario("SqContrato").Value))
					End If

					' Other active contracts of the same person are always added. This must come
					' before LocDataFim is set below, because it overwrites that field.
					Call CalculoOutraMatricula(CInt(snpFuncionario("cdMatricula").Value), CShort(snpFuncionario("SqContrato").Value), CInt(snpFuncionario("cdPessoa").Value))
					' *** Efetuar o calculo no sentido inverso, contando para tras, pois caso
					' *** o limite da data inferior for de um ano ou seja, desconsiderar as férias estas estarão
					' *** incluidas para o cálculo da expectativa
					If VB6Methods.IsDate6(snpFuncionario("dtRescisao").Value) Then
						' The contract ends at its rescission date or, when there is none, at the
						' reference date.
						LocDataFim = VB6Methods.Format6(snpFuncionario("dtRescisao").Value, "dd/mm/yyyy", 0, 0)
					Else
						LocDataFim = VB6Methods.Format6(locDtRef, "dd/mm/yyyy", 0, 0)
					End If
					' *** Criar uma tabela temporaria de tempo ***
					CriaTabelaTempo(CStr(snpFuncionario("dtAdmissao").Value), LocDataFim)
					' After this, lTotDias holds the days from other periods and LocDataFim holds
					' the latest end date in the table.
					CalculoDiasTotal(CStr(snpFuncionario("dtAdmissao").Value))
					' *** Verificar qual é a data inicial, caso seja contado outros empregos ***
					If chkOutrosEmpregos.Value = System.Windows.Forms.CheckState.Checked Then
						' Time from other jobs is counted by moving the start back by that many
						' days.
						LocDataInicio = CStr(VB6VariantMethods.DateAdd6("d", lTotDias * -1, snpFuncionario("dtAdmissao").Value))
					Else
						LocDataInicio = CStr(snpFuncionario("dtAdmissao").Value)
					End If

					' *** Contabilizar os meses de ausencia que ocorreram no Periodo ***
					LocDataInicio = CStr(VB6VariantMethods.DateAdd6("m", MesesAusencia(CInt(snpFuncionario("cdPessoa").Value), LocDataInicio, LocDataFim, CInt(snpFuncionario("cdMatricula").Value), CShort(snpFuncionario("SqContrato").Value), CShort(snpFuncionario("cdFilial").Value)) * -1, LocDataInicio))

					' Splits the span into whole years, months and days. Example: start on the
					' 15th of month 3, end on the 10th of month 6 twenty years later. That is 243
					' months, or 20 years; PRI moves to the 15th of month 6, which is past the
					' end, so it steps back to the 15th of month 5 with 2 months. Days from there
					' to the 10th plus 1 give 27.
					LocMesesAusencia = VB6VariantMethods.DateDiff6("m", LocDataInicio, LocDataFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
					' Integer division leaves only whole years.
					LocAuxMeses = LocMesesAusencia \ 12
					PRI = CStr(VB6VariantMethods.DateAdd6("yyyy", LocAuxMeses, LocDataInicio))
					LocMesesAusencia = VB6VariantMethods.DateDiff6("m", PRI, LocDataFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
					PRI = CStr(VB6VariantMethods.DateAdd6("m", LocMesesAusencia, PRI))
					' Dates are compared as yyyy/mm/dd text so that string order matches date
					' order.
					If VB6Methods.Format6(PRI, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(LocDataFim, "yyyy/mm/dd", 0, 0) Then
						PRI = CStr(VB6VariantMethods.DateAdd6("m", -1, PRI))
						LocMesesAusencia = LocMesesAusencia - 1
					End If
					LocAuxAdmissao = VB6VariantMethods.DateDiff6("d", PRI, LocDataFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
					' When the remaining days equal the end's day of month, the tail is a whole
					' month: PRI on the 1st and end on the 10th give 10 days, so this becomes 0
					' days and one more month.
					If LocAuxAdmissao = Day(CDate(LocDataFim)) Then
						LocAuxAdmissao = 0
						LocMesesAusencia = LocMesesAusencia + 1
					End If

					' The first pass filters only on whole years against the range for the
					' employee's sex.
					If snpFuncionario("tpSexo").Value = "M" Then
						If LocAuxMeses < Val(mskqtTempoDeMasc.Text) Or LocAuxMeses > Val(mskqtTempoAMasc.Text) Then
							GoTo LE0
						End If
					End If

					If snpFuncionario("tpSexo").Value = "F" Then
						If LocAuxMeses < Val(mskqtTempoDeFem.Text) Or LocAuxMeses > Val(mskqtTempoAFem.Text) Then
							GoTo LE0
						End If
					End If

					' Age is the DateDiff in years, which counts calendar-year boundaries, so it
					' rises each January rather than on the birthday. Every sex other than "M"
					' uses the female minimum.
					If snpFuncionario("tpSexo").Value = "M" Then
						If CShort(VB6VariantMethods.DateDiff6("yyyy", snpFuncionario("DtNascimento").Value, locDtRef, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) < Val(mskIdadeMasc.Text) Then
							GoTo LE0
						End If
					Else
						If CShort(VB6VariantMethods.DateDiff6("yyyy", snpFuncionario("DtNascimento").Value, locDtRef, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) < Val(mskIdadeFem.Text) Then
							GoTo LE0
						End If
					End If

					' Looks for the employee's key among those already collected so each lotação,
					' or lotação plus cargo, is stored once.
					LocAchouLota = 0
					If VB6ArrayMethods.UBound6(locLota, 1) > 0 Then
						For LocIndLota = 1 To CShort(VB6ArrayMethods.UBound6(locLota, 1))
							' The key is the trimmed lotação code, with the cargo appended as five
							' digits when cargo breaks come before lotação, so the filter builders
							' can split it again.
							If Trim(locLota(LocIndLota).Value) = If((dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0, Trim(CStr(snpFuncionario("cdLotacao").Value)) & VB6Methods.Format6(snpFuncionario("cdCargo").Value, "00000", 0, 0), Trim(CStr(snpFuncionario("cdLotacao").Value))) Then
								LocAchouLota = True
								Exit For
							End If
						Next
					End If
					If Not LocAchouLota Then
						' The array grows by one and the new key goes in the last slot.
						VB6ArrayMethods.RedimPreserve6(locLota, 0, VB6ArrayMethods.UBound6(locLota, 1) + 1)
						locLota(VB6ArrayMethods.UBound6(locLota, 1)).Value = If((dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0, snpFuncionario("cdLotacao").Value & VB6Methods.Format6(snpFuncionario("cdCargo").Value, "00000", 0, 0), snpFuncionario("cdLotacao").Value)
					End If
' Employees that fail the filters jump here and contribute no key.
LE0:
					snpFuncionario.MoveNext()
					If snpFuncionario.EOF Then Exit Do
				Loop
				snpFuncionario.Close()
				' No key collected means nobody qualified, so the print stops with a message.
				If VB6ArrayMethods.UBound6(locLota, 1) = 0 Then
					Call SULibrary.modSULIB.supSMsgBox("Não existem dados para impressão.", 48)
					VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
					Exit Sub
				End If
				' One slot per level down to the break depth, plus slot 0; without a break depth
				' only slots 0 and 1 exist.
				If LocNrUnidadeEstrutural > 0 Then
					VB6ArrayMethods.Redim6(locTabNiveis, 0, CInt(LocNrUnidadeEstrutural))
				Else
					VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
				End If
				' Break state is reset so totals start from zero for this print.
				locIndNivel = 0
				locCdCargoAnterior = 0
				locVlrTotalCargo = 0
				locTabNiveis(0).Nivel = 0
				locTabNiveis(0).cdLotacao = ""
				' Slot 0 accumulates everything and prints as the grand total.
				locTabNiveis(0).nome = "Total Geral"
				locTabNiveis(0).ValAtu = 0
				locTabNiveis(0).reglidos = 0
				locImpressao = True
				glbSQL = "SELECT Pessoa.cdPessoa, Pessoa.nmFuncionario, Pessoa.tpSexo, Pessoa.dtNascimento, "
				glbSQL = glbSQL & " Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.cdFilial, "
				glbSQL = glbSQL & " Funcionario.dtAdmissao, Funcionario.dtRescisao, "
				glbSQL = glbSQL & " Funcionario.cdCargo, Cargo.dsCargo, Lotacao.cdLotacao "
				If LocNrUnidadeEstrutural > 0 Then
					glbSQL = glbSQL & ", left(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x "
				End If
				If dadosSelecaoFuncionario.cdOrganograma > 100 Then
					glbSQL = glbSQL & ", cdLotacaoQuebra "
				End If
				glbSQL = glbSQL & " FROM Funcionario, Pessoa, Cargo, Lotacao"
				If dadosSelecaoFuncionario.cdOrganograma > 100 Then
					glbSQL = glbSQL & " , TMPSELECAOMATRICULAQUEBRA "
				End If
				glbSQL = glbSQL & " Where "

				' The second query repeats the first one's joins and filters, adding the collected
				' lotação keys and an ordering suited to the breaks.
				dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
				glbSQL = glbSQL & Mid(modSELECAO.funSQLSelecao(CStr(LidoNivel), dadosSelecaoFuncionario), 5)

				If Val(mskcdAgenteNocivo.Text) > 0 Then
					glbSQL = glbSQL & " AND Funcionario.cdAgenteNocivo =" & CLng(Val(mskcdAgenteNocivo.Text))
				End If

				glbSQL = glbSQL & " And (Pessoa.cdPessoa = Funcionario.cdPessoa)"
				If Val(mskqtTempoAMasc.Text) > 0 Or Val(mskIdadeMasc.Text) > 0 Or Val(mskqtTempoAFem.Text) > 0 Or Val(mskIdadeFem.Text) Then
					glbSQL = glbSQL & " And ("
					If Val(mskqtTempoAMasc.Text) Or Val(mskIdadeMasc.Text) > 0 Then
						glbSQL = glbSQL & " Pessoa.tpSexo = 'M'"
					End If
					If Val(mskqtTempoAFem.Text) > 0 Or Val(mskIdadeFem.Text) > 0 Then
						If Val(mskqtTempoAMasc.Text) > 0 Or Val(mskIdadeMasc.Text) > 0 Then
							glbSQL = glbSQL & " or"
						End If
						glbSQL = glbSQL & " Pessoa.tpSexo = 'F'"
					End If
					glbSQL = glbSQL & ")"
				End If
				glbSQL = glbSQL & " And (Cargo.CdCargo = Funcionario.CdCargo)"
				glbSQL = glbSQL & " And (Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
				If dadosSelecaoFuncionario.cdOrganograma > 100 Then Call modSELECAO.GERATMPSELECAOMATRICULAQUEBRA(CStr(LidoNivel), dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
				If dadosSelecaoFuncionario.cdOrganograma > 100 Then
					glbSQL = glbSQL & " AND cdMatriculaTMP = Funcionario.cdMatricula"
					glbSQL = glbSQL & " AND sqContratoTMP = Funcionario.sqContrato"
					glbSQL = glbSQL & " AND cdUsuario =" & glbCdUsuario
					glbSQL = glbSQL & " AND nrUsuario =" & modComum.glbNrUsuario
				End If
				If dadosSelecaoFuncionario.cdOrganograma > 100 Then
					glbSQL = glbSQL & " AND   lotacao.CdLotacao = cdLotacaoQuebra "
				Else
					glbSQL = glbSQL & "  AND Lotacao.cdLocal = Funcionario.cdLocal)"
				End If
				glbSQL = glbSQL & modSELECAO.funSQLSelecao(CStr(LidoNivel), dadosSelecaoFuncionario)
				' Limits rows to the collected keys: exact lotação and cargo pairs when cargo
				' comes before lotação, otherwise exact lotação codes. The filter function also
				' closes the AND parenthesis opened here.
				If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
					glbSQL = glbSQL & " AND (" & FunFiltraLotacaoCargo("Lotacao.cdLotacao", "Funcionario.CdCargo")
				Else
					glbSQL = glbSQL & " AND (" & funFiltraLotacao("Lotacao.cdLotacao")
				End If
				If dadosSelecaoFuncionario.cdOrganograma > 100 Then
					glbSQL = glbSQL & ")"
				End If
				glbSQL = glbSQL & " ORDER BY "
				' Row order must match the break order: cargo first when it groups lotações, then
				' lotação and its prefix, then cargo when it sits inside lotação, then name or
				' matrícula.
				If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
					glbSQL = glbSQL & "funcionario.CdCargo,"
				End If
				If LocNrUnidadeEstrutural > 0 Then
					glbSQL = glbSQL & "Lotacao.cdLotacao, left(Lotacao.cdLotacao, " & LocTamanhoMascara & "), "
				End If
				If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
					glbSQL = glbSQL & "Funcionario.CdCargo,"
				End If
				If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
					glbSQL = glbSQL & " Pessoa.nmFuncionario, Funcionario.CdMatricula, Funcionario.SqContrato "
				Else
					glbSQL = glbSQL & " Funcionario.CdMatricula, Funcionario.SqContrato "
				End If
				If LidoNivel <> "Funcionario" Then
					glbSQL = modGPLIB.subTabWorkFuncionarioSubstituicao(CStr(LidoNivel), glbSQL)
				End If

				If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, SULibrary.modSUSQL.glbPlataforma, snpFuncionario) Then Exit Sub
				If snpFuncionario.EOF Then
					Call SULibrary.modSULIB.supSMsgBox("Não existem dados para impressão.", 48)
				Else
					' Deepest level defined for the organograma, compared with the break depth to
					' choose the Lotacao filter.
					LocNivel = funMaiorNivel(CStr(dadosSelecaoFuncionario.cdOrganograma))
					glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
					If LocNrUnidadeEstrutural > 0 Then
						' When the organograma is deeper than the break depth, Lotacao rows up to
						' that depth are kept if they begin with a selected first-level prefix.
						If LocNivel > LocNrUnidadeEstrutural Then
							glbSQL = glbSQL & " AND (Lotacao.nrNivel <= " & LocNrUnidadeEstrutural
							glbSQL = glbSQL & " AND " & FunFiltraLike("Lotacao.cdLotacao")
						Else
							' Otherwise rows above the break depth with a selected first-level
							' prefix are kept, plus rows whose code is exactly one of the selected
							' lotações.
							glbSQL = glbSQL & " AND ((Lotacao.nrNivel < " & LocNrUnidadeEstrutural
							glbSQL = glbSQL & " AND " & FunFiltraLike("Lotacao.cdLotacao")
							glbSQL = glbSQL & " OR "
							glbSQL = glbSQL & funFiltraLotacao("Lotacao.cdLotacao")
						End If
					End If

					' Sorting by code keeps the control recordset in the same order as the
					' employee rows.
					glbSQL = glbSQL & " ORDER BY Lotacao.cdLotacao "
					If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, SULibrary.modSUSQL.glbPlataforma, snpControleQuebra) Then Exit Sub
					If snpControleQuebra.EOF Then
						snpControleQuebra.Close()
						' Without Lotacao rows no breaks can be driven, so the report is not
						' started.
						Call SULibrary.modSULIB.supSMsgBox("Não existe Lotação para esta Classificação", 48)
					ElseIf Not SULibrary.modSUPRINT.supInicializaRelatorio(163, "<@" & modComum.glbNomeEmpresa & "@><@- Ref: " & mskDtRefPeriodo.Text & "@><@Data Ref. " & VB6Methods.Format6(locDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then
						snpControleQuebra.Close()
					Else
						' The first Lotacao row opens the first level before any employee is read.
						Call Analisar_Quebra_De_Nivel(CShort(snpControleQuebra("nrNivel").Value))
						' Sets the starting cargo so the first employee does not trigger a cargo
						' total.
						If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then Call Analisar_Quebra_De_Cargo(CShort(snpFuncionario("cdCargo").Value))
						Do While Not snpFuncionario.EOF
							' When cargo groups lotações and the cargo changes, the Lotacao rows
							' are rewound and a level-1 break closes the previous cargo's lotação
							' totals. This runs before the cargo total printed by
							' Analisar_Quebra_De_Cargo below.
							If locCdCargoAnterior <> snpFuncionario("cdCargo").Value AndAlso (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then
								snpControleQuebra.MoveFirst()
								Call Analisar_Quebra_De_Nivel(CShort(1))
							End If
							' Advances the Lotacao rows until their prefix matches the employee's,
							' running a level break for each row passed so units with no employees
							' are closed too.
							Do While Left(CStr(snpControleQuebra("cdLotacao").Value), LocTamanhoMascara) <> Left(CStr(snpFuncionario("cdLotacao").Value), LocTamanhoMascara) And LocNrUnidadeEstrutural <> 0
								Call snpControleQuebra.MoveNext()
								Call Analisar_Quebra_De_Nivel(CShort(snpControleQuebra("nrNivel").Value))
							Loop
							Call Analisar_Quebra_De_Cargo(CShort(snpFuncionario("cdCargo").Value))
							' A requested page break is honoured only when there is a break depth;
							' Chr(12) is a form feed.
							If LocNrUnidadeEstrutural > 0 And locSaltarDePagina <> 0 Then
								SULibrary.modSUPRINT.supImprimeLinha(CStr(VB6VariantMethods.Chr6(CShort(12))), "")
								SULibrary.modSUPRINT.glbSaltouPagina = True
								locSaltarDePagina = 0
								locImprimeCabecalho = True
							End If
							' A cancelled report stops the loop, and the footer is still printed.
							If SULibrary.modSUPRINT.glbRelatorioCancelado Then Exit Do
							If SULibrary.modSUPRINT.glbSaltouPagina Or locImprimeCabecalho Then
								locImprimeCabecalho = 0
								' Blank lines separate groups only when not already at the top of
								' a new page.
								If SULibrary.modSUPRINT.glbSaltouPagina = 0 Then
									SULibrary.modSUPRINT.supImprimeLinha("", "")
									SULibrary.modSUPRINT.supImprimeLinha("", "")
								End If
								' With cargo breaks and lotação first, only lotação names are
								' printed; with cargo first, the cargo heading comes before the
								' lotação names.
								If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
									If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
										Call ImprimeNomeLotacoes(LocNrUnidadeEstrutural)
									Else
										Call ImprimeNomeCargo(CShort(snpFuncionario("cdCargo").Value), CStr(snpFuncionario("DsCargo").Value))
										Call ImprimeNomeLotacoes(LocNrUnidadeEstrutural)
									End If
								Else
									Call ImprimeNomeLotacoes(LocNrUnidadeEstrutural)
								End If
							End If
							' Service time is recomputed for each printed employee with the same
							' steps as the first pass.
							ReDim LocTabelaTempo(0)
							If chkOutrosEmpregos.Value = System.Windows.Forms.CheckState.Checked Then
								CalculoTempoAnterior(CStr(snpFuncionario("cdMatricula").Value), CStr(snpFuncionario("SqContrato").Value))
							End If
							Call CalculoOutraMatricula(CInt(snpFuncionario("cdMatricula").Value), CShort(snpFuncionario("SqContrato").Value), CInt(snpFuncionario("cdPessoa").Value))
							If VB6Methods.IsDate6(snpFuncionario("dtRescisao").Value) Then
								LocDataFim = VB6Methods.Format6(snpFuncionario("dtRescisao").Value, "dd/mm/yyyy", 0, 0)
							Else
								LocDataFim = VB6Methods.Format6(locDtRef, "dd/mm/yyyy", 0, 0)
							End If
							' *** Criar uma tabela temporaria de tempo ***
							CriaTabelaTempo(CStr(snpFuncionario("dtAdmissao").Value), LocDataFim)
							CalculoDiasTotal(CStr(snpFuncionario("dtAdmissao").Value))
							' *** Verificar qual é a data inicial, caso seja contado outros empregos ***
							If chkOutrosEmpregos.Value = System.Windows.Forms.CheckState.Checked Then
								LocDataInicio = CStr(VB6VariantMethods.DateAdd6("d", lTotDias * -1, snpFuncionario("dtAdmissao").Value))
							Else
								LocDataInicio = CStr(snpFuncionario("dtAdmissao").Value)
							End If
							' Days from the history of afastamento total and perda total are
							' added, and days of contract suspension are subtracted. These days
							' are counted from an early fixed date up to the reference date. A
							' non-zero net moves the start date back by that many days.
							LocDiasAusenciaClt = 0
							LocDiasAusenciaClt = objHistoricoTSReversao.NrDiasTipoMovimento(CInt(snpFuncionario("cdMatricula").Value), CShort(snpFuncionario("SqContrato").Value), VB6Methods.CDate6("01/01/1900"), VB6Methods.CDate6(mskDtRefPeriodo.FormattedText), Enums.TipoMovtoHistoricoTS.AfastamentoTotal)
							LocDiasAusenciaClt = LocDiasAusenciaClt + objHistoricoTSReversao.NrDiasTipoMovimento(CInt(snpFuncionario("cdMatricula").Value), CShort(snpFuncionario("SqContrato").Value), VB6Methods.CDate6("01/01/1900"), VB6Methods.CDate6(mskDtRefPeriodo.FormattedText), Enums.TipoMovtoHistoricoTS.PerdaTotal)
							LocDiasAusenciaClt = LocDiasAusenciaClt + (objHistoricoTSReversao.NrDiasTipoMovimento(CInt(snpFuncionario("cdMatricula").Value), CShort(snpFuncionario("SqContrato").Value), VB6Methods.CDate6("01/01/1900"), VB6Methods.CDate6(mskDtRefPeriodo.FormattedText), Enums.TipoMovtoHistoricoTS.SuspensaoContrato) * -1)
							If LocDiasAusenciaClt <> 0 Then
								LocDataInicio = CStr(VB6VariantMethods.DateAdd6("d", (LocDiasAusenciaClt * -1), LocDataInicio))
							End If
							' *** Contabilizar os meses de ausencia que ocorreram no Periodo ***
							LocDataInicio = CStr(VB6VariantMethods.DateAdd6("m", MesesAusencia(CInt(snpFuncionario("cdPessoa").Value), LocDataInicio, LocDataFim, CInt(snpFuncionario("cdMatricula").Value), CShort(snpFuncionario("SqContrato").Value), CShort(snpFuncionario("cdFilial").Value)) * -1, LocDataInicio))
							' *** Retorna a data fim do INSS para a data de HOJE HOJE ***
							glbItemSelect = modDOCUMENT.RetornaDataFimINSS(LocDataInicio, VB6VariantMethods.Null6, VB6VariantMethods.DateDiff6("d", LocDataInicio, LocDataFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, "dtFim")
							' RetornaDataFimINSS leaves its result in glbItemSelect; the first
							' value pulled off is compared with the year ranges, the second goes
							' to the months column, and what remains goes to the days column.
							LocAuxMeses = Val(supRetiraRetorno())
							LocMesesAusencia = Val(supRetiraRetorno())
							LocAuxAdmissao = Val(CStr(glbItemSelect))
							' The year and age filters are applied again with the recomputed
							' years, so an employee kept in the first pass can still be left out
							' here.
							If snpFuncionario("tpSexo").Value = "M" Then
								If LocAuxMeses < Val(mskqtTempoDeMasc.Text) Or LocAuxMeses > Val(mskqtTempoAMasc.Text) Then
									GoTo LE2
								End If
							End If

							If snpFuncionario("tpSexo").Value = "F" Then
								If LocAuxMeses < Val(mskqtTempoDeFem.Text) Or LocAuxMeses > Val(mskqtTempoAFem.Text) Then
									GoTo LE2
								End If
							End If
							If snpFuncionario("tpSexo").Value = "M" Then
								If CShort(VB6VariantMethods.DateDiff6("yyyy", snpFuncionario("DtNascimento").Value, locDtRef, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) < Val(mskIdadeMasc.Text) Then
									GoTo LE2
								End If
							Else
								If CShort(VB6VariantMethods.DateDiff6("yyyy", snpFuncionario("DtNascimento").Value, locDtRef, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) < Val(mskIdadeFem.Text) Then
									GoTo LE2
								End If
							End If
							' Matrícula, contract, name, cargo truncated to 25 characters, and the
							' three time figures fill the detail columns.
							SULibrary.modSUPRINT.glbColunas(1).dsTexto = VB6Methods.Format6(snpFuncionario("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpFuncionario("SqContrato").Value
							SULibrary.modSUPRINT.glbColunas(2).dsTexto = "-"
							SULibrary.modSUPRINT.glbColunas(3).dsTexto = CStr(snpFuncionario("nmFuncionario").Value)
							SULibrary.modSUPRINT.glbColunas(4).dsTexto = Mid(CStr(snpFuncionario("DsCargo").Value), 1, 25)
							SULibrary.modSUPRINT.glbColunas(5).dsTexto = VB6Methods.Format6(LocAuxMeses, "#0", 0, 0)
							SULibrary.modSUPRINT.glbColunas(7).dsTexto = VB6Methods.Format6(LocMesesAusencia, "#0", 0, 0)
							SULibrary.modSUPRINT.glbColunas(9).dsTexto = VB6Methods.Format6(LocAuxAdmissao, "#0", 0, 0)
							SULibrary.modSUPRINT.supMontaImprimeLinhaDetalhe()
							' The line is counted at the level of the current Lotacao row and in
							' the cargo count, which feeds the totals printed at the next break.
							locTabNiveis(snpControleQuebra("nrNivel").Value).ValAtu = locTabNiveis(snpControleQuebra("nrNivel").Value).ValAtu + 1
							locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos = locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos + 1
							locVlrTotalCargo = locVlrTotalCargo + 1
							locImprimeTotal = True
LE2:
							Call snpFuncionario.MoveNext()
							If snpFuncionario.EOF Then Exit Do
						Loop
						' Closes the remaining groups at the end: with cargo breaks, the level-1
						' units, then the last cargo, then the grand total; otherwise the break to
						' level 0 alone prints all open levels.
						If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
							Call Analisar_Quebra_De_Nivel(CShort(1))
							Call Analisar_Quebra_De_Cargo(CShort((0)))
							Call Analisar_Quebra_De_Nivel(CShort(0))
						Else
							Call Analisar_Quebra_De_Nivel(CShort(0))
						End If
						' The footer repeats the filter values used, so the printed list can be
						' read against its criteria.
						Call SULibrary.modSUPRINT.supImprimeLinha("", "")
						Call SULibrary.modSUPRINT.supImprimeLinha("-------------------", "")
						Call SULibrary.modSUPRINT.supImprimeLinha("Critério de Seleção", "")
						Call SULibrary.modSUPRINT.supImprimeLinha("-------------------", "")
						Call SULibrary.modSUPRINT.supImprimeLinha("Agente Nocivo: " & Val(mskcdAgenteNocivo.Text) & "-" & lbldsAgenteNocivo.Caption, "")
						Call SULibrary.modSUPRINT.supImprimeLinha("Masculino: entre " & Val(mskqtTempoDeMasc.Text) & " e " & Val(mskqtTempoAMasc.Text) & " anos de empresa e com mais de " & Val(mskIdadeMasc.Text) & " anos de idade", "")
						Call SULibrary.modSUPRINT.supImprimeLinha("Feminino : entre " & Val(mskqtTempoDeFem.Text) & " e " & Val(mskqtTempoAFem.Text) & " anos de empresa e com mais de " & Val(mskIdadeFem.Text) & " anos de idade", "")
						SULibrary.modSUPRINT.supImprimeLinha(If(chkOutrosEmpregos.Value <> 0, "com Empregos Anteriores", "sem Empregos Anteriores"), "")
						Call SULibrary.modSUPRINT.supFinalizaRelatorio(Nothing)
						snpControleQuebra.Close()
					End If
				End If
			End If
			snpFuncionario.Close()
			' The work table built for this run is dropped.
			If LidoNivel <> "Funcionario" Then
				Call modGPLIB.subTabWorkFuncionarioDelecao(CStr(LidoNivel))
			End If
			VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
			objHistoricoTSReversao = Nothing
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try

	End Sub

	''' <summary>
	''' Restores the default filters: year ranges from 00 to 99 for both sexes, no agent or minimum
	''' ages, and other jobs included.
	''' </summary>
	Public Overloads Sub sbbButtonBar_Limpa()
		Try
			mskcdAgenteNocivo.Clear()
			lbldsAgenteNocivo.Caption = ""
			mskqtTempoDeMasc.Text = "00"
			mskqtTempoAMasc.Text = "99"
			mskqtTempoDeFem.Text = "00"
			mskqtTempoAFem.Text = "99"
			mskIdadeMasc.Clear()
			mskIdadeFem.Clear()
			chkOutrosEmpregos.Value = System.Windows.Forms.CheckState.Checked
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Opens the selection dialog with options suited to this report: dismissed employees can be
	''' chosen but start excluded, and cargo breaks are enabled with lotação breaks off. Its end
	''' date then becomes the reference date in both the mask and locDtRef.
	''' </summary>
	Private Sub cmdSeleciona_Click()
		Try
			dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
			dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
			dadosSelecaoFuncionario.inOpcaoQuebraLotacao = 0
			dadosSelecaoFuncionario.inOpcaoQuebraCargo = True
			dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
			dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
			dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
			dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
			Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
			mskDtRefPeriodo.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)
			locDtRef = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Adds a period to LocTabelaTempo, appending only the days not already covered by the entries
	''' it is compared with. A new period can be split around existing ones, and nothing is added
	''' when it is already covered. Example: with an entry for months 1 to 6, adding months 3 to 12
	''' appends only months 7 to 12.
	''' </summary>
	Private Sub CriaTabelaTempo(ByVal Pdtadmissao As String, ByVal PdtDemissao As String)

		Dim ContarTempo As Short
		Dim LocDtNaopensei As String
		LocDtNaopensei = ""
		Dim LocDataRecebe As String
		' *** intera sobre a tabela temporaria para fazer totais de dias trabalhado ***
		LocDataRecebe = Pdtadmissao
		Dim LocDataSaida As String
		LocDataSaida = ""
		' A non-date end leaves the period without an end date.
		If VB6Methods.IsDate6(PdtDemissao) Then
			LocDataSaida = PdtDemissao
		Else
			PdtDemissao = ""
		End If
		' *** Verificar se já tem alguma data lançada ***
		If VB6ArrayMethods.UBound6(LocTabelaTempo, 1) = 0 Then
			' An empty table takes the period as its first entry unchanged.
			ReDim LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1) + 1)
			LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo1 = LocDataRecebe
			LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo2 = LocDataSaida
			Exit Sub
		End If

		' Handles a period that starts before the first entry. The part before that entry is
		' appended, ending the day before the entry starts. It then resumes from the day after the
		' entry's end, or stops if the new period ends inside the entry.
		Do
			ContarTempo = 1
			LocDtNaopensei = ""
			' A start on or after the first entry's start moves straight to the overlap loop
			' below.
			If VB6Methods.CDate6(LocDataRecebe) >= VB6Methods.CDate6(LocTabelaTempo(ContarTempo).campo1) Then Exit Do
			ReDim Preserve LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1) + 1)
			If LocDtNaopensei = "" Then
				LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo1 = LocDataRecebe
			Else
				LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo1 = VB6VariantMethods.DateAdd6("d", 1, LocDtNaopensei)
			End If
			' Ending before the first entry's end means nothing more of the period can be
			' uncovered.
			If VB6Methods.CDate6(LocDataSaida) < VB6Methods.CDate6(LocTabelaTempo(ContarTempo).campo2) Then
				LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo2 = LocDataSaida
				Exit Sub
			ElseIf VB6Methods.CDate6(LocDataSaida) = VB6Methods.CDate6(LocTabelaTempo(ContarTempo).campo2) Then
				If VB6Methods.CDate6(LocDataRecebe) < VB6Methods.CDate6(LocTabelaTempo(ContarTempo).campo2) Then
					LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo2 = VB6VariantMethods.DateAdd6("d", -1, LocTabelaTempo(ContarTempo).campo1)
				Else
					LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo2 = VB6VariantMethods.DateAdd6("d", -1, LocDataSaida)
				End If
				Exit Sub
			End If
			LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo2 = VB6VariantMethods.DateAdd6("d", -1, LocTabelaTempo(ContarTempo).campo1)
			' The remainder restarts after the first entry's end; the next pass then exits this
			' loop because the start is no longer before that entry.
			LocDataRecebe = VB6VariantMethods.DateAdd6("d", 1, LocTabelaTempo(ContarTempo).campo2)
		Loop

		' Walks the entries from the first one, trimming the new period's start past each entry it
		' overlaps and appending any gap between consecutive entries.
		Do
			' A period ending inside the current entry is fully covered from here on.
			If VB6Methods.CDate6(LocDataSaida) <= VB6Methods.CDate6(LocTabelaTempo(ContarTempo).campo2) Then Exit Sub
			If VB6Methods.CDate6(LocDataRecebe) < VB6Methods.CDate6(LocTabelaTempo(ContarTempo).campo2) Then
				LocDataRecebe = VB6VariantMethods.DateAdd6("d", 1, LocTabelaTempo(ContarTempo).campo2)
			End If
			' At the last entry, the remainder after it is appended up to the period's end.
			If VB6ArrayMethods.UBound6(LocTabelaTempo, 1) = ContarTempo Then
				ReDim Preserve LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1) + 1)
				If VB6Methods.CDate6(LocDataRecebe) > VB6VariantMethods.DateAdd6("d", 1, LocTabelaTempo(ContarTempo).campo2) Then
					LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo1 = LocDataRecebe
				Else
					LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo1 = VB6VariantMethods.DateAdd6("d", 1, LocTabelaTempo(ContarTempo).campo2)
				End If
				LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo2 = LocDataSaida
				Exit Sub
			End If
			If LocDtNaopensei = "" Then
				LocDtNaopensei = LocTabelaTempo(ContarTempo).campo2
			ElseIf VB6Methods.CDate6(LocTabelaTempo(ContarTempo).campo2) > VB6Methods.CDate6(LocDtNaopensei) Then
				LocDtNaopensei = LocTabelaTempo(ContarTempo).campo2
			End If
			ContarTempo = ContarTempo + 1
			' A gap before the next entry is filled up to the day before that entry, and the start
			' jumps past that entry's end.
			If VB6Methods.CDate6(LocDataRecebe) < VB6Methods.CDate6(LocTabelaTempo(ContarTempo).campo1) Then
				If VB6Methods.CDate6(LocDataSaida) <= VB6Methods.CDate6(LocTabelaTempo(ContarTempo).campo2) Then Exit Do
				ReDim Preserve LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1) + 1)
				LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo1 = LocDataRecebe
				LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo2 = VB6VariantMethods.DateAdd6("d", -1, LocTabelaTempo(ContarTempo).campo1)
				LocDataRecebe = VB6VariantMethods.DateAdd6("d", 1, LocTabelaTempo(ContarTempo).campo2)
				ContarTempo = ContarTempo + 1
			End If
		Loop

		' Appends the remaining gap, ending the day before the entry where the loop stopped.
		ReDim Preserve LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1) + 1)
		LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo1 = LocDataRecebe
		LocTabelaTempo(VB6ArrayMethods.UBound6(LocTabelaTempo, 1)).campo2 = VB6VariantMethods.DateAdd6("d", -1, LocTabelaTempo(ContarTempo).campo1)
	End Sub

	''' <summary>
	''' Returns True unless the afastamento (calendar type 6) or ausência record has
	''' inPerdeTempoServico = "N"; a missing record or a failed query also give True.
	''' </summary>
	Private Function DescontaTempo(ByVal PCalendario As Short, ByVal PCodigo As String) As Object
		DescontaTempo = True
		Dim RsAuxiliar As DAORecordset
		If PCalendario = 6 Then
			glbSQL = "SELECT inPerdeTempoServico FROM MotivoAfastamento"
			glbSQL = glbSQL & " where cdAfastamento = " & PCodigo
		Else
			glbSQL = "SELECT inPerdeTempoServico FROM Ausencia"
			glbSQL = glbSQL & " where cdAusencia = " & PCodigo
		End If
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, SULibrary.modSUSQL.glbPlataforma, RsAuxiliar) Then Exit Function
		If Not RsAuxiliar.EOF Then
			If RsAuxiliar("inPerdeTempoServico").Value = "N" Then
				DescontaTempo = False
			End If
		End If
		RsAuxiliar.Close()
	End Function

	''' <summary>
	''' Sets today as both the selection end and the reference date, reads the monthly absence
	''' limit, and builds the escala calendar for the global reference date behind a progress
	''' display.
	''' </summary>
	Public Sub Form_Load()
		Try
			Call modGPLIB.ajustaPropriedadesPadrao(Me.Form)

			dadosSelecaoFuncionario.dtAte = CStr(Now)
			locDtRef = CStr(Now)
			mskDtRefPeriodo.Text = VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0)

			lMaxAusencia = CShort(BuscaInstalacao13())

			locsupLimpaForm = 0

			Call modComum.InstanciaProgressoCria("", 1, False, "Calendário Escala", "Verificando...", "", "", False)
			Call modESCALA.Calendario_A0_GeraEscala(modComum.glbDtRef, 0, 0, CStr(0), False, True)

			Call modComum.InstanciaProgressoDestroi()

			dadosSelecaoFuncionario.inOrganogramaQuebra = -1
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try

	End Sub

	Public Sub Form_Paint()
		Try
			' supLimpaForm runs only on the first paint; the flag stops later repaints from
			' clearing what the user typed.
			If Not locsupLimpaForm Then
				Call SULibrary.modSULIB.supLimpaForm(Me.Form) 'coloca .Value = 2 em formatos =#,###,###,###,##0

				locsupLimpaForm = True
			End If
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Overloads Sub Form_Unload(ByRef Cancel As Short)
		Try
			' Resets the break flag that Form_Load set on the shared selection options.
			dadosSelecaoFuncionario.inOrganogramaQuebra = 0
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Builds an OR list of LIKE tests, one per collected key, matching the first-level prefix with
	''' the * wildcard. Example: with key "01.02" and a first-level length of 2, it gives a LIKE
	''' test on "01*". With no keys only ")" is returned.
	''' </summary>
	Private Function FunFiltraLike(ByVal parCampoLotacao As String) As String
		Dim LocIndLota As Short
		Dim strSQL As String

		strSQL = ""

		If VB6ArrayMethods.UBound6(locLota, 1) > 0 Then
			strSQL = strSQL & " ("
			For LocIndLota = 1 To CShort(VB6ArrayMethods.UBound6(locLota, 1))
				strSQL = strSQL & parCampoLotacao & " LIKE """ & Mid(locLota(LocIndLota).Value, 1, locTamanhoNivel_1) & "*"" OR "
			Next LocIndLota
			' Overwrites the trailing " OR " so that it ends with the list's closing parenthesis.
			Mid$(strSQL, VB6Methods.Len6(strSQL) - 2, 3) = ") " & " "
		End If
		' This final parenthesis closes the one the caller opened before the function's text.
		strSQL = strSQL & ")"
		FunFiltraLike = strSQL

	End Function

	''' <summary>
	''' Builds an OR list of exact lotação matches from the collected keys, dropping the five-digit
	''' cargo suffix when keys carry one.
	''' </summary>
	Private Function funFiltraLotacao(ByVal parCampoLotacao As String) As String
		Dim LocIndLota As Short
		Dim strSQL As String

		strSQL = ""

		If VB6ArrayMethods.UBound6(locLota, 1) > 0 Then
			strSQL = strSQL & " ("
			For LocIndLota = 1 To CShort(VB6ArrayMethods.UBound6(locLota, 1))
				If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
					strSQL = strSQL & parCampoLotacao & " = """ & Mid(Trim(locLota(LocIndLota).Value), 1, VB6Methods.Len6(Trim(locLota(LocIndLota).Value)) - 5) & """ OR "
				Else
					strSQL = strSQL & parCampoLotacao & " = """ & Trim(locLota(LocIndLota).Value) & """ OR "
				End If
			Next LocIndLota
			Mid$(strSQL, VB6Methods.Len6(strSQL) - 2, 3) = ") " & " "
		End If
		strSQL = strSQL & ")"

		funFiltraLotacao = strSQL

	End Function

	''' <summary>
	''' Builds an OR list of lotação and cargo pairs from keys that end in five cargo digits.
	''' Example: key "0102" followed by "00042" gives lotação "0102" and cargo "00042", compared as
	''' text.
	''' </summary>
	Private Function FunFiltraLotacaoCargo(ByVal parCampoLotacao As String, ByVal parCampoCargo As String) As String
		Dim LocIndLota As Short
		Dim strSQL As String

		strSQL = ""

		If VB6ArrayMethods.UBound6(locLota, 1) > 0 Then
			strSQL = strSQL & " ("
			For LocIndLota = 1 To CShort(VB6ArrayMethods.UBound6(locLota, 1))
				strSQL = strSQL & " (" & parCampoLotacao & " = """ & Trim(Mid(locLota(LocIndLota).Value, 1, VB6Methods.Len6(Trim(locLota(LocIndLota).Value)) - 5)) & """ AND " & parCampoCargo & " = """ & Trim(Mid(locLota(LocIndLota).Value, VB6Methods.Len6(Trim(locLota(LocIndLota).Value)) - 4, 5)) & """) OR "
			Next LocIndLota
			Mid$(strSQL, VB6Methods.Len6(strSQL) - 2, 3) = ") " & " "
		End If

		strSQL = strSQL & ")"

		FunFiltraLotacaoCargo = strSQL

	End Function

	''' <summary>
	''' Returns the deepest level number defined for the organograma, or 0 when the query cannot be
	''' opened.
	''' </summary>
	Private Function funMaiorNivel(ByVal POrganograma As String) As Short

		Dim SQL As String
		Dim RsMaiorNivel As DAORecordset
		funMaiorNivel = 0

		SQL = "SELECT max(nrNivel) as Maior from Lotacao WHERE"
		If Not SULibrary.modSUSQL.supCreateRecordset(SQL & " cdOrganograma = " & POrganograma, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, SULibrary.modSUSQL.glbPlataforma, RsMaiorNivel) Then Exit Function

		If Not RsMaiorNivel.EOF Then
			funMaiorNivel = CShort(RsMaiorNivel("maior").Value)
		End If
		RsMaiorNivel.Close()
	End Function

	''' <summary>
	''' Prints the cargo code and name as a heading followed by a blank line.
	''' </summary>
	Private Sub ImprimeNomeCargo(ByVal parcdCargo As Short, ByVal parDsCargo As String)
		glbSQL = parcdCargo & " - " & parDsCargo
		SULibrary.modSUPRINT.supImprimeLinha(glbSQL, "<N>")
		SULibrary.modSUPRINT.supImprimeLinha("", "")
	End Sub

	''' <summary>
	''' Prints the open lotação names from level 1 down to the given level, each indented by as many
	''' spaces as its level number.
	''' </summary>
	Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
		Dim ContLotaImp As Short

		For ContLotaImp = 1 To parNivel
			glbSQL = VB6Methods.String6(CInt(locTabNiveis(ContLotaImp).Nivel), " ") & locTabNiveis(ContLotaImp).nome
			SULibrary.modSUPRINT.supImprimeLinha(glbSQL, "<N>")
		Next ContLotaImp
		SULibrary.modSUPRINT.supImprimeLinha("", "")
	End Sub

	''' <summary>
	''' Prints a level's total only when the level is within the totalization depth and at least one
	''' line was counted. It may request a page break and always requests fresh headings.
	''' </summary>
	Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)

		If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
			If locTabNiveis(Nivel).reglidos <> 0 Then
				If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not SULibrary.modSUPRINT.glbSaltouPagina Then
					locSaltarDePagina = True
				End If
				locImprimeCabecalho = True
				If locImprimeTotal Then
					SULibrary.modSUPRINT.supImprimeLinha("", "")
					locImprimeTotal = 0
				End If
				SULibrary.modSUPRINT.supImprimeLinha(locTabNiveis(Nivel).nome, "<CR>")
				SULibrary.modSUPRINT.supImprimeLinha(VB6Methods.String6(61, " ") & "Quantidade ==> " & VB6Methods.Format6(locTabNiveis(Nivel).ValAtu, "@@@@", 0, 0), "")
			End If
		End If
	End Sub

	''' <summary>
	''' With ZeraNivel non-zero the slot is emptied; otherwise it takes its index as level and the
	''' current Lotacao row's code, shown through the mask, and name. Counts restart at zero either
	''' way.
	''' </summary>
	Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)

		If ZeraNivel <> 0 Then
			locTabNiveis(Nivel).Nivel = 0
			locTabNiveis(Nivel).cdLotacao = ""
			locTabNiveis(Nivel).nome = ""
		Else
			locTabNiveis(Nivel).Nivel = Nivel
			locTabNiveis(Nivel).cdLotacao = CStr(snpControleQuebra("cdLotacao").Value)
			locTabNiveis(Nivel).nome = supEditaMascara(CStr(snpControleQuebra("cdLotacao").Value), locMascara) & "-" & snpControleQuebra("nmLotacao").Value
		End If
		locTabNiveis(Nivel).ValAtu = 0
		locTabNiveis(Nivel).reglidos = 0

	End Sub

	''' <summary>
	''' Counts the months between the two dates that lost too many working days. Absence days come
	''' from two sources: afastamento intervals flagged as losing service time, and ausências with
	''' the same flag. Both are read from the schedule calendar for every contract of the person. A
	''' month is counted when its days minus those absence days fall below lMaxAusencia.
	''' </summary>
	Private Function MesesAusencia(ByVal PPessoa As Integer, ByVal PDataI As Object, ByVal PDataF As String, ByVal PMatricula As Integer, ByVal PContrato As Short, ByVal PFilial As Short) As Object

		Dim rs As DAORecordset
		Dim LocDataI As String = ""
		Dim LocDataF As String = ""
		Dim LocContFa As Short
		Dim LocIndAux As Short
		Dim LocFilial As Short
		Dim EscalaIndicador As Object
		Dim luContar As Short
		Dim luArray() As modFixedString.VB6FixedString_10
		Dim Qt_Dias_Mes As Short
		Dim Aux_Mes_Ano As String = ""
		Dim LocQtDias As Short
		LocFilial = PFilial
		VB6ArrayMethods.Redim6(luArray, 0, 0)
		' Buscar instalação
		EscalaIndicador = modComum.BuscaInstalacaoFeriado(CStr(PMatricula), CStr(PContrato), CStr(LocFilial))
		' The installation value holds two parts split at "@": a trailing "0" makes the calendar
		' lookup use filial 0, and the part before it is the schedule sequence indicator.
		If Mid(CStr(EscalaIndicador), InStr(CStr(EscalaIndicador), "@") + 1) = "0" Then
			LocFilial = 0
		End If
		EscalaIndicador = Mid(CStr(EscalaIndicador), 1, InStr(CStr(EscalaIndicador), "@") - 1)
		glbSQL = "Select HistoricoAfastamentoIntervalo.*,cdFilial,cdEscalaTrabalho From HistoricoAfastamentoIntervalo,MotivoAfastamentoIntervalo,Funcionario"
		glbSQL = glbSQL & " Where (HistoricoAfastamentoIntervalo.CdMatricula = Funcionario.cdMatricula"
		glbSQL = glbSQL & "   and HistoricoAfastamentoIntervalo.SqContrato = Funcionario.sqContrato"
		glbSQL = glbSQL & "   and Funcionario.cdPessoa =" & PPessoa & ")"
		glbSQL = glbSQL & "   and HistoricoAfastamentoIntervalo.DtInicioAfastamento < #" & VB6Methods.Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & "   and (MotivoAfastamentoIntervalo.CdAfastamento = HistoricoAfastamentoIntervalo.CdAfastamento"
		glbSQL = glbSQL & "   and MotivoAfastamentoIntervalo.sqIntervalo = HistoricoAfastamentoIntervalo.sqIntervalo"
		glbSQL = glbSQL & "   and  inPerdeTempoServico = 'S')"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, SULibrary.modSUSQL.glbPlataforma, rs) Then Exit Function
		Do While Not rs.EOF
			' Each interval runs from its start to its end, clipped to PDataF; open intervals run
			' to PDataF.
			LocDataI = CStr(rs("dtInicioIntervalo").Value)
			If Not VB6Methods.IsDate6(rs("dtFimIntervalo").Value) Then
				LocDataF = PDataF
			ElseIf VB6Methods.Format6(rs("dtFimIntervalo").Value, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(PDataF, "yyyy/mm/dd", 0, 0) Then
				LocDataF = PDataF
			Else
				LocDataF = CStr(rs("dtFimIntervalo").Value)
			End If
			glbSQL = "Select  * From HistoricoCalendarioDia"
			' Calendar days are read for the contract's work schedule, stored with cdMatricula 0
			' and the schedule code in sqContrato.
			glbSQL = glbSQL & " Where (cdMatricula = 0 and sqContrato =" & rs("cdEscalaTrabalho").Value & ")"
			glbSQL = glbSQL & " and (dtAfastAusen between #" & VB6Methods.Format6(LocDataI, "mm/dd/yyyy", 0, 0) & "# and #"
			glbSQL = glbSQL & VB6Methods.Format6(LocDataF, "mm/dd/yyyy", 0, 0) & "#)"
			glbSQL = glbSQL & " and (tpCalendario =" & LocFilial & ")"
			glbSQL = glbSQL & " and (nrSequenciaIndicador =" & EscalaIndicador & ")"
			' These lookups use the shared glbSnapShot recordset, which is closed after each one.
			If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, SULibrary.modSUSQL.glbPlataforma) Then Exit Function
			Do While Not SULibrary.modSUSQL.glbSnapShot.EOF
				VB6ArrayMethods.RedimPreserve6(luArray, 0, VB6ArrayMethods.UBound6(luArray, 1) + 1)
				luArray(VB6ArrayMethods.UBound6(luArray, 1)).Value = CStr(SULibrary.modSUSQL.glbSnapShot("dtAfastAusen").Value)
				SULibrary.modSUSQL.glbSnapShot.MoveNext()
			Loop
			SULibrary.modSUSQL.glbSnapShot.Close()
			rs.MoveNext()
		Loop
		rs.Close()
		' ******************************* Busca Afastamento
		glbSQL = "Select MovimentoFrequencia.*,cdFilial,cdEscalaTrabalho From MovimentoFrequencia, Ausencia, Funcionario "
		' Ausências join Funcionario by matrícula and contract, and only codes above zero with
		' inPerdeTempoServico = 'S' count.
		glbSQL = glbSQL & " Where (MovimentoFrequencia.CdMatricula = Funcionario.cdMatricula"
		glbSQL = glbSQL & "   and MovimentoFrequencia.SqContrato = Funcionario.sqContrato "
		glbSQL = glbSQL & "   and Funcionario.cdPessoa =" & PPessoa & ")"
		glbSQL = glbSQL & "   and MovimentoFrequencia.DtInicio < #" & VB6Methods.Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & "   and (Ausencia.cdAusencia = MovimentoFrequencia.CdAusencia"
		glbSQL = glbSQL & "   and MovimentoFrequencia.cdAusencia > 0"
		glbSQL = glbSQL & "   and  inPerdeTempoServico = 'S')"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, SULibrary.modSUSQL.glbPlataforma, rs) Then Exit Function
		Do While Not rs.EOF
			LocDataI = CStr(rs("dtInicio").Value)
			LocDataF = CStr(rs("dtFim").Value)
			If VB6Methods.Format6(rs("dtFim").Value, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(PDataF, "yyyy/mm/dd", 0, 0) Then
				LocDataF = PDataF
			End If
			glbSQL = "Select  * From HistoricoCalendarioDia"
			glbSQL = glbSQL & " Where (cdMatricula = 0 and sqContrato =" & rs("cdEscalaTrabalho").Value & ")"
			glbSQL = glbSQL & " and (dtAfastAusen between #" & VB6Methods.Format6(LocDataI, "mm/dd/yyyy", 0, 0) & "# and #"
			glbSQL = glbSQL & VB6Methods.Format6(LocDataF, "mm/dd/yyyy", 0, 0) & "#)"
			glbSQL = glbSQL & " and (tpCalendario =" & LocFilial & ")"
			glbSQL = glbSQL & " and (nrSequenciaIndicador =" & EscalaIndicador & ")"
			' For ausências, only work or compensation days that are not holidays are counted.
			glbSQL = glbSQL & " and ((tpDia = 'T' or tpDia = 'C') and inFeriado = 'N')"
			If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, SULibrary.modSUSQL.glbPlataforma) Then Exit Function
			Do While Not SULibrary.modSUSQL.glbSnapShot.EOF
				VB6ArrayMethods.RedimPreserve6(luArray, 0, VB6ArrayMethods.UBound6(luArray, 1) + 1)
				luArray(VB6ArrayMethods.UBound6(luArray, 1)).Value = CStr(SULibrary.modSUSQL.glbSnapShot("dtAfastAusen").Value)
				SULibrary.modSUSQL.glbSnapShot.MoveNext()
			Loop
			SULibrary.modSUSQL.glbSnapShot.Close()
			rs.MoveNext()
		Loop
		rs.Close()
		' The number of months to check includes both the start and end months.
		LocQtDias = CShort(VB6VariantMethods.DateDiff6("m", PDataI, PDataF, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)
		' Months are walked from the first day of the start month, so any day in the month matches
		' by mm/yyyy.
		Aux_Mes_Ano = "01/" & VB6Methods.Format6(PDataI, "mm/yyyy", 0, 0)
		For LocIndAux = 1 To LocQtDias
			Qt_Dias_Mes = 0
			For luContar = 1 To CShort(VB6ArrayMethods.UBound6(luArray, 1))
				If VB6Methods.Format6(Aux_Mes_Ano, "mm/yyyy", 0, 0) = VB6Methods.Format6(luArray(luContar).Value, "mm/yyyy", 0, 0) Then
					Qt_Dias_Mes = Qt_Dias_Mes + 1
				End If
			Next luContar
			' Number of days in the month, found as the day before the first of the next month.
			modComum.glbParametro = CStr(Day(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, Aux_Mes_Ano))))
			' Example: with a limit of 15, a 30-day month with 20 absence days leaves 10, so it
			' counts as lost.
			If CDbl(modComum.glbParametro) - Qt_Dias_Mes < lMaxAusencia Then
				LocContFa = LocContFa + 1
			End If
			Aux_Mes_Ano = CStr(VB6VariantMethods.DateAdd6("m", 1, Aux_Mes_Ano))
		Next LocIndAux
		MesesAusencia = LocContFa
	End Function

	''' <summary>
	''' Validates the agent code and shows its description. A valid agent fills both the lower and
	''' upper year fields with its retirement years for each sex, so the range becomes that exact
	''' number of years. An unknown code warns and returns focus.
	''' </summary>
	Public Sub mskcdAgenteNocivo_Leave()
		Try
			If Not SULibrary.modSULIB.supValidaCampo(mskcdAgenteNocivo) Then Exit Sub

			lbldsAgenteNocivo.Caption = modComum.BuscaDescricao("AgenteNocivo", mskcdAgenteNocivo.Text, "cdAgenteNocivo", "dsAgenteNocivo", "")

			If lbldsAgenteNocivo.Caption = "" Then
				Call SULibrary.modSULIB.supSMsgBox("Código do Agente Nocivo é inválido.", 48)
				Call SULibrary.modSULIB.supVoltaCampo(mskcdAgenteNocivo)
			Else
				mskqtTempoDeMasc.Text = modComum.BuscaDescricao("AgenteNocivo", mskcdAgenteNocivo.Text, "cdAgenteNocivo", "nrAnosAposentadoriaHomem", "")
				mskqtTempoAMasc.Text = modComum.BuscaDescricao("AgenteNocivo", mskcdAgenteNocivo.Text, "cdAgenteNocivo", "nrAnosAposentadoriaHomem", "")
				mskqtTempoDeFem.Text = modComum.BuscaDescricao("AgenteNocivo", mskcdAgenteNocivo.Text, "cdAgenteNocivo", "nrAnosAposentadoriaMulher", "")
				mskqtTempoAFem.Text = modComum.BuscaDescricao("AgenteNocivo", mskcdAgenteNocivo.Text, "cdAgenteNocivo", "nrAnosAposentadoriaMulher", "")
			End If
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Rejects a female upper year bound below the lower one and returns focus to the upper field.
	''' </summary>
	Public Sub mskqtTempoAFem_Leave()
		Try
			If Not SULibrary.modSULIB.supValidaCampo(mskqtTempoAFem) Then Exit Sub

			If Val(mskqtTempoDeFem.Text) > Val(mskqtTempoAFem.Text) Then
				Call SULibrary.modSULIB.supSMsgBox("Campo De não pode ser maior que campo Até.", 48)
				Call SULibrary.modSULIB.supVoltaCampo(mskqtTempoAFem)
			End If
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Rejects a male upper year bound below the lower one and returns focus to the lower field.
	''' </summary>
	Public Sub mskqtTempoAMasc_Leave()
		Try
			If Not SULibrary.modSULIB.supValidaCampo(mskqtTempoAMasc) Then Exit Sub

			If Val(mskqtTempoDeMasc.Text) > Val(mskqtTempoAMasc.Text) Then
				Call SULibrary.modSULIB.supSMsgBox("Campo De não pode ser maior que campo Até.", 48)
				Call SULibrary.modSULIB.supVoltaCampo(mskqtTempoDeMasc)
			End If
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' The controller is bound to its form through the base class.
	''' </summary>
	Public Sub New(ByVal parForm As SUControls.ISUForm)
		MyBase.New(parForm)
	End Sub

	''' <summary>
	''' Controls of the bound form that this controller reads and fills.
	''' </summary>
	Public WithEvents chkOutrosEmpregos As SUControls.ISUCheckBox
	Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
	Public WithEvents mskcdAgenteNocivo As SUControls.ISUMask
	Public WithEvents mskDtRefPeriodo As SUControls.ISUMask
	Public WithEvents mskqtTempoAMasc As SUControls.ISUMask
	Public WithEvents mskqtTempoDeMasc As SUControls.ISUMask
	Public WithEvents mskqtTempoDeFem As SUControls.ISUMask
	Public WithEvents mskqtTempoAFem As SUControls.ISUMask
	Public WithEvents mskIdadeFem As SUControls.ISUMask
	Public WithEvents mskIdadeMasc As SUControls.ISUMask
	Public WithEvents lbldsAgenteNocivo As SUControls.ISULabel
End Class
