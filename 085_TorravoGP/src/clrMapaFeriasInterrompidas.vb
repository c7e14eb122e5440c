' Prints a report of interrupted vacation concessions whose start date falls between the two dates
' on the form, one block per employee and contract. The main query orders the employees the same
' way as a second, forward-only cursor over the lotação rows. For each employee that cursor is
' advanced, and each step runs the level-break logic in Analisar_Quebra_De_Nivel. That logic rolls
' employee counts up through locTabNiveis and prints totals, page breaks and lotação or cargo
' headings. Each employee's acquisition and concession periods are collected into LocPeriodos,
' reordered by concession month and printed. Any unpaid-day records for the interruption are
' printed below each row. Form_Load sets the default dates, cmdSeleciona fills
' dadosSelecaoFuncionario, and sbbButtonBar_Imprime reads both.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class clrMapaFeriasInterrompidas 
    Inherits SUControlador

	''' <summary>
	''' Selection criteria filled by the selection dialog and read throughout printing: organograma,
	''' totalization and page-break levels, cargo-break options, sort order and the date range.
	''' </summary>
	Dim dadosSelecaoFuncionario As New Seleciona
	''' <summary>
	''' Forward-only cursor over the lotação rows of the chosen organograma, ordered by code. It
	''' advances in step with the employee cursor, and the nrNivel and cdLotacao of its current row
	''' drive every level break.
	''' </summary>
	Dim snpControleQuebra As DAORecordset
	''' <summary>
	''' One slot per hierarchy level, with slot 0 holding "Total Geral". Each slot keeps the lotação
	''' code and printed name currently open at that level, plus its counters, which are added into
	''' the parent slot when the level closes.
	''' </summary>
	Dim locTabNiveis() As GlbTotais
	''' <summary>
	''' Deepest slot of locTabNiveis that is currently open. Analisar_Quebra_De_Nivel moves it up
	''' and down.
	''' </summary>
	Dim locIndNivel As Int16
	Dim LocNrPeriodoAquisicao As Int16
	Dim locMascara As String = ""
	''' <summary>
	''' Set to -1 after each employee is printed. The next total block then starts with one blank
	''' line, and the flag is cleared.
	''' </summary>
	Dim locImprimeTotal As Int16
	''' <summary>
	''' -1 asks the employee loop to print headings (column titles on a new page, then lotação or
	''' cargo names) before the next employee.
	''' </summary>
	Dim locImprimeCabecalho As Int16
	Dim SnpRelatorio As DAORecordset
	Dim locMensagem As String = ""
    Dim LocDtvenc As String = ""
    Dim snpPeriodo As DAORecordset
    Dim snpPeriodoConcessao As DAORecordset
    Dim snpInstalacaoFerias As DAORecordset

    Dim locData As String = ""
	Dim locDataFinal As String = ""
    Dim LocQtMesesAquisicao As Int16
	Dim LocImprimiuConcessao As Int16

	Dim locquebrouFuncionario As Int16

	''' <summary>
	''' Rows collected for the current employee. campo1 holds the concession start as YYYYMM and is
	''' the sort key. campo2 to campo4 hold the period start, end and limit date, and campo5 to
	''' campo11 hold the day counts. campo12 and campo13 are the concession start and end, campo14
	''' to campo16 the concession days, abono and 13th-salary flag, campo17 the payroll flag and
	''' campo18 the interruption date. Filling starts at index 1.
	''' </summary>
	Dim LocPeriodos() As typQualquer
	''' <summary>
	''' Matrícula and contract of the last employee whose heading was printed. They stop the heading
	''' from repeating for the same employee's later periods.
	''' </summary>
	Dim LocCdMatriculaAux As Integer
	Dim LocSqContratoAux As Int16
	''' <summary>
	''' -1 until the first employee heading is printed, so that heading prints even when the stored
	''' matrícula happens to match.
	''' </summary>
	Dim locprivez As Int16
	''' <summary>
	''' Cargo of the current cargo group. It starts at 0, so the first employee always counts as a
	''' cargo change.
	''' </summary>
	Dim locCdCargoAnterior As Int16
	''' <summary>
	''' Quantity shown under "Total do Cargo". The total block is printed only while this is above
	''' zero.
	''' </summary>
	Dim locVlrTotalCargo As Double
	''' <summary>
	''' -1 asks for a form feed before the next employee. Level and cargo breaks set it, and the
	''' employee loop consumes it.
	''' </summary>
	Dim locSaltarDePagina As Int16
	''' <summary>
	''' -1 after a cargo total has printed, so the next employee prints the cargo name even if no
	''' level heading is due.
	''' </summary>
	Dim locQuebrouCargo As Int16
	Dim ArrayAnterior() As typQualquer
	''' <summary>
	''' One-slot scratch row (index 1) that ClassificaArray uses to swap two entries of LocPeriodos.
	''' </summary>
	Dim ArrayWork() As typQualquer

	''' <summary>
	''' On a cargo change, prints the previous cargo's quantity if it was above zero and may request
	''' a page break. It then starts the new group with a zero total. Calling it with 0 at the end
	''' of the report forces the last cargo total out.
	''' </summary>
	Private Sub Analisar_Quebra_De_Cargo(CargoLido As Int16)

		If locCdCargoAnterior <> CargoLido Then
			If locVlrTotalCargo > 0 Then
				locQuebrouCargo = -1

				supImprimeLinha("")
				locImprimeTotal = 0

				supImprimeLinha("                   Total do Cargo ", "<CR>")

				supImprimeLinha(VB6Methods.String6(61, " ") & "Quantidade ==> " & VB6Methods.Format6(locVlrTotalCargo, "@@@@"))

			End If
			' A page break is requested when the current lotação row is at or above the page-break
			' level, or when cargo breaks always change page. glbSaltouPagina stops a second form
			' feed when the page has just started.
			If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina Then
				locSaltarDePagina = -1
			End If

			locCdCargoAnterior = CargoLido
			locVlrTotalCargo = 0
		End If

	End Sub

	''' <summary>
	''' Compares the level of the current lotação row with the open slot and closes or opens levels.
	''' Example: slots 1 and 2 are open and a row of level 1 arrives. At i=2 the counts of slot 2 go
	''' into slot 1, its total prints and the slot is blanked. At i=1 the counts go into slot 0, its
	''' total prints and the slot is reloaded from the row. The loop ends with i=0, so locIndNivel
	''' becomes 1.
	''' </summary>
	Private Sub Analisar_Quebra_De_Nivel(NivelLido As Int16)

		Dim i As Int16

		' A deeper row opens exactly one more slot, however many levels deeper the row is.
		If locTabNiveis(locIndNivel).Nivel < NivelLido Then

			locIndNivel += 1
			Inicializar_Array_De_Niveis(locIndNivel, 0)
		ElseIf locTabNiveis(locIndNivel).Nivel = NivelLido Then

			' Same level but a different lotação: this sibling is closed into its parent and the
			' slot is reused for the new lotação.
			If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then

				locTabNiveis(locIndNivel - 1).ValAtu += locTabNiveis(locIndNivel).ValAtu
				locTabNiveis(locIndNivel - 1).reglidos += locTabNiveis(locIndNivel).reglidos

				Imprimir_Totais_Por_Nivel(locIndNivel)
				Inicializar_Array_De_Niveis(locIndNivel, 0)
			End If
		Else

			' Shallower row: every open level from the deepest up to NivelLido is closed, each
			' adding its counts into the level above. Slot 0 has no parent, so it is only printed.
			For i = locIndNivel To NivelLido Step -1
				If i > 0 Then
					locTabNiveis(i - 1).ValAtu += locTabNiveis(i).ValAtu
					locTabNiveis(i - 1).reglidos += locTabNiveis(i).reglidos
				End If

				Imprimir_Totais_Por_Nivel(i)

				' Levels below NivelLido are blanked (Nivel 0, no name). Only the slot at
				' NivelLido takes the current row's lotação.
				If i > NivelLido Then
					Inicializar_Array_De_Niveis(i, True)
				Else
					Inicializar_Array_De_Niveis(i, 0)
				End If

			Next

			' After the loop i equals NivelLido - 1, so this sets the open slot to NivelLido. With
			' NivelLido 0, i ends at -1 and the index becomes 0.
			locIndNivel = If(i >= 0, i + 1, 0)

		End If

	End Sub

	''' <summary>
	''' Reorders LocPeriodos by concession month in one left-to-right pass, swapping neighbours when
	''' the left key is larger. Example: keys 202403, 202401, 202402. Step 1 swaps to 202401,
	''' 202403, 202402, and step 2 swaps to 202401, 202402, 202403.
	''' </summary>
	Private Sub ClassificaArray()

		Dim contador As Int16
		Dim x As Int16, y As Int16
		Dim AchouOutroPeriod As Int16
		' An upper bound of 0 means only the unused slot 0 exists, so no period was collected.
		If VB6ArrayMethods.UBound6(LocPeriodos, 1) = 0 Then Exit Sub


		y = VB6ArrayMethods.UBound6(LocPeriodos, 1)


		ReDim ArrayWork(1)

		For contador = 1 To y

			AchouOutroPeriod = 0

			' A blank key means that period had no concession row read, since campo1 is only set
			' inside the concession loop. The pass stops there.
			If Trim(LocPeriodos(contador).campo1) = "" Then Exit For
			If contador < VB6ArrayMethods.UBound6(LocPeriodos, 1) Then
				' Both keys are compared as numbers through Val, and both must be positive before
				' a swap is considered.
				If Val(LocPeriodos(contador).campo1) > 0 And Val(LocPeriodos(contador + 1).campo1) Then
					If Val(LocPeriodos(contador).campo1) > Val(LocPeriodos(contador + 1).campo1) Then
						AchouOutroPeriod = -1
					End If
				End If
			End If

			If AchouOutroPeriod Then
				AchouOutroPeriod = 0
				' Three-step swap: row contador goes into the buffer, row contador+1 moves down,
				' and the buffer goes into contador+1.
				MoveArrayWork(contador)
				MoveArrayArray(contador, (contador + 1))
				MoveWorkArray(contador + 1)
			End If


		Next

	End Sub

	''' <summary>
	''' Copies campo1 to campo18 of row x into ArrayWork(1). The two sibling routines copy the same
	''' eighteen fields, so a field added to the row must be added to all three.
	''' </summary>
	Private Sub MoveArrayWork(x As Int16)

		ArrayWork(1).campo1 = LocPeriodos(x).campo1
		ArrayWork(1).campo2 = LocPeriodos(x).campo2
		ArrayWork(1).campo3 = LocPeriodos(x).campo3
		ArrayWork(1).campo4 = LocPeriodos(x).campo4
		ArrayWork(1).campo5 = LocPeriodos(x).campo5
		ArrayWork(1).campo6 = LocPeriodos(x).campo6
		ArrayWork(1).campo7 = LocPeriodos(x).campo7
		ArrayWork(1).campo8 = LocPeriodos(x).campo8
		ArrayWork(1).campo9 = LocPeriodos(x).campo9

		ArrayWork(1).campo10 = LocPeriodos(x).campo10
		ArrayWork(1).campo11 = LocPeriodos(x).campo11
		ArrayWork(1).campo12 = LocPeriodos(x).campo12
		ArrayWork(1).campo13 = LocPeriodos(x).campo13
		ArrayWork(1).campo14 = LocPeriodos(x).campo14
		ArrayWork(1).campo15 = LocPeriodos(x).campo15
		ArrayWork(1).campo16 = LocPeriodos(x).campo16
		ArrayWork(1).campo17 = LocPeriodos(x).campo17
		ArrayWork(1).campo18 = LocPeriodos(x).campo18

	End Sub

	Private Sub MoveWorkArray(x As Int16)

		LocPeriodos(x).campo1 = ArrayWork(1).campo1
		LocPeriodos(x).campo2 = ArrayWork(1).campo2
		LocPeriodos(x).campo3 = ArrayWork(1).campo3
		LocPeriodos(x).campo4 = ArrayWork(1).campo4
		LocPeriodos(x).campo5 = ArrayWork(1).campo5
		LocPeriodos(x).campo6 = ArrayWork(1).campo6
		LocPeriodos(x).campo7 = ArrayWork(1).campo7
		LocPeriodos(x).campo8 = ArrayWork(1).campo8
		LocPeriodos(x).campo9 = ArrayWork(1).campo9

		LocPeriodos(x).campo10 = ArrayWork(1).campo10
		LocPeriodos(x).campo11 = ArrayWork(1).campo11
		LocPeriodos(x).campo12 = ArrayWork(1).campo12
		LocPeriodos(x).campo13 = ArrayWork(1).campo13
		LocPeriodos(x).campo14 = ArrayWork(1).campo14
		LocPeriodos(x).campo15 = ArrayWork(1).campo15
		LocPeriodos(x).campo16 = ArrayWork(1).campo16
		LocPeriodos(x).campo17 = ArrayWork(1).campo17
		LocPeriodos(x).campo18 = ArrayWork(1).campo18

	End Sub

	Private Sub MoveArrayArray(x As Int16, Y As Int16)

		LocPeriodos(x).campo1 = LocPeriodos(Y).campo1
		LocPeriodos(x).campo2 = LocPeriodos(Y).campo2
		LocPeriodos(x).campo3 = LocPeriodos(Y).campo3
		LocPeriodos(x).campo4 = LocPeriodos(Y).campo4
		LocPeriodos(x).campo5 = LocPeriodos(Y).campo5
		LocPeriodos(x).campo6 = LocPeriodos(Y).campo6
		LocPeriodos(x).campo7 = LocPeriodos(Y).campo7
		LocPeriodos(x).campo8 = LocPeriodos(Y).campo8
		LocPeriodos(x).campo9 = LocPeriodos(Y).campo9

		LocPeriodos(x).campo10 = LocPeriodos(Y).campo10
		LocPeriodos(x).campo11 = LocPeriodos(Y).campo11
		LocPeriodos(x).campo12 = LocPeriodos(Y).campo12
		LocPeriodos(x).campo13 = LocPeriodos(Y).campo13
		LocPeriodos(x).campo14 = LocPeriodos(Y).campo14
		LocPeriodos(x).campo15 = LocPeriodos(Y).campo15
		LocPeriodos(x).campo16 = LocPeriodos(Y).campo16
		LocPeriodos(x).campo17 = LocPeriodos(Y).campo17
		LocPeriodos(x).campo18 = LocPeriodos(Y).campo18

	End Sub

	''' <summary>
	''' Dispatches extra toolbar events. Only "Seleciona" is handled, and errors are shown as a
	''' translated critical message.
	''' </summary>
	Public Sub sbbButtonBar_OutrosEventos(parEvento As String)

		Try

			Select Case parEvento

				Case "Seleciona"
					cmdSeleciona_Click()

			End Select

		Catch erro As Exception

			supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

		End Try

	End Sub

	''' <summary>
	''' Builds and runs the report. It queries the employees, walks them while driving level and
	''' cargo breaks, collects and prints each employee's periods, prints closing totals, then drops
	''' any work table.
	''' </summary>
	Public Sub sbbButtonBar_Imprime()

		Dim tipoFeriasAntecipacao As Int16
		Dim linha As New VB6FixedString(132)
		Dim NivelAux As Int16
		Dim tamLotFuncionario As Int16
		Dim FaltaPrograma As Int16

		Dim I As Int16
		Dim NomeTabelaWork As Object = Nothing

		Try

			' With no situation chosen, the first item, "Todas", is used.
			If CboInSituacao.ListIndex = -1 Then
				CboInSituacao.ListIndex = 0
			End If
			If VB6Methods.CDate6(mskDtDe.FormattedText) > VB6Methods.CDate6(MskDtAte.FormattedText) Then
				supSMsgBox("Data (De) não pode ser maior que data (Até).", vbExclamation)
				supVoltaCampo(sbbButtonBar)
			End If

			' Organograma 0 means none was chosen in the selection dialog, so the main organograma
			' is used.
			If dadosSelecaoFuncionario.cdOrganograma = 0 Then
				dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
			End If

			' Mask used by Inicializar_Array_De_Niveis to format lotação codes in the level names.
			locMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

			' Deepest level the report needs: the larger of the totalization and page-break
			' levels. 0 turns off the lotação-cursor stepping.
			NivelAux = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

			tamLotFuncionario = 0
			If NivelAux > 0 Then
				' Prefix length used to match employees to lotação rows. It is the length of the
				' lotação string Monta_Lotacao builds for level NivelAux.
				tamLotFuncionario = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, NivelAux))
			End If


			NomeTabelaWork = "Funcionario"
			' When the end date's month differs from the reference month, or cedência or função is
			' selected, a work table named "Work" plus six timer digits replaces Funcionario. It
			' is created here and deleted after printing.
			If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> VB6Methods.Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
				NomeTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000")

				subTabWorkFuncionarioCriacao(NomeTabelaWork, dadosSelecaoFuncionario, False, False, False)
			End If

			' Main query: one row per employee, contract and concession period number that has an
			' interrupted concession, other than type 'R', starting inside the date range.
			glbSQL = "SELECT DISTINCT Funcionario.CdMatricula, Pessoa.NmFuncionario,"
			glbSQL = glbSQL & " Funcionario.DtAdmissao, Funcionario.SqContrato, Lotacao.CdLotacao,nrDiasSaldoSemRemuner,"
			glbSQL = glbSQL & " Funcionario.CdCargo, Funcionario.cdTipoFerias, Lotacao.CdLotacao, periodoconcessao.nrperiodo "
			If NivelAux > 0 Then
				glbSQL = glbSQL & ", left(Lotacao.cdLotacao, " & CStr(tamLotFuncionario) & ") as x "
			End If
			' Organograma codes above 100 link employees to lotação through
			' TMPSELECAOMATRICULAQUEBRA instead of through CdLocal.
			If dadosSelecaoFuncionario.cdOrganograma > 100 Then
				glbSQL = glbSQL & ", cdLotacaoQuebra "
			End If
			glbSQL = glbSQL & " FROM Funcionario, Pessoa, Lotacao, PeriodoAquisicao, PeriodoConcessao"


			If dadosSelecaoFuncionario.cdOrganograma > 100 Then
				glbSQL = glbSQL & " , TMPSELECAOMATRICULAQUEBRA "
			End If
			glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa "
			If dadosSelecaoFuncionario.cdOrganograma > 100 Then
				glbSQL = glbSQL & " AND   lotacao.CdLotacao = cdLotacaoQuebra "
			Else
				glbSQL = glbSQL & " AND Lotacao.CdLocal = Funcionario.CdLocal "
			End If
			glbSQL = glbSQL & " AND Funcionario.CdMatricula = PeriodoAquisicao.CdMatricula "
			glbSQL = glbSQL & " AND Funcionario.sqcontrato = PeriodoAquisicao.Sqcontrato "
			glbSQL = glbSQL & " AND Lotacao.CdLocal = Funcionario.CdLocal "
			glbSQL = glbSQL & " AND PeriodoConcessao.CdMatricula = Funcionario.cdMatricula"
			glbSQL = glbSQL & " AND PeriodoConcessao.SqContrato = Funcionario.sqContrato"
			glbSQL = glbSQL & " AND PeriodoConcessao.inTipoConcessao <> 'R'"


			' Dates are reformatted as mm/dd/yyyy inside # delimiters, the date-literal form this
			' SQL dialect uses.
			glbSQL = glbSQL & " and PeriodoConcessao.DtInicioConcessao BETWEEN #" & VB6Methods.Format6(mskDtDe.FormattedText, "mm/dd/yyyy") & "#"
			glbSQL = glbSQL & " and #" & VB6Methods.Format6(MskDtAte.FormattedText, "mm/dd/yyyy") & "#"

			glbSQL = glbSQL & " AND PeriodoAquisicao.CdMatricula = PeriodoConcessao.CdMatricula"
			glbSQL = glbSQL & " AND PeriodoAquisicao.Sqcontrato = PeriodoConcessao.SqContrato"
			glbSQL = glbSQL & " AND PeriodoAquisicao.DtInicioPeriodo = PeriodoConcessao.DtInicioPeriodo"

			glbSQL = glbSQL & " AND Funcionario.cdTipoFerias > 0"
			glbSQL = glbSQL & " AND nrDiasSaldoSemRemuner > 0"

			glbSQL = glbSQL & " AND NOT PeriodoConcessao.dtInterrupcao IS NULL"

			If CboInSituacao.ListIndex = 1 Then
				' "Com Saldo de Férias Interrompidas" keeps a row when its nrDiasSaldoSemRemuner
				' differs from the sum of the unpaid days recorded for that concession, or when no
				' such days are recorded.
				glbSQL = glbSQL & " AND (nrDiasSaldoSemRemuner not in (Select sum(nrDias) as nrDiasSaldoSemRemuner1 from PeriodoConcessaoSemRemun"
				glbSQL = glbSQL & " where PeriodoConcessaoSemRemun.CdMatricula = Funcionario.cdMatricula"
				glbSQL = glbSQL & " AND PeriodoConcessaoSemRemun.SqContrato = Funcionario.sqContrato"
				glbSQL = glbSQL & " AND PeriodoConcessaoSemRemun.DtInicioPeriodo = PeriodoConcessao.DtInicioPeriodo"
				glbSQL = glbSQL & " AND PeriodoConcessaoSemRemun.nrPeriodo = PeriodoConcessao.nrPeriodo"
				glbSQL = glbSQL & " AND PeriodoConcessaoSemRemun.dtInicioConcessao = PeriodoConcessao.dtInicioConcessao)"
				glbSQL = glbSQL & " OR not exists (Select * from PeriodoConcessaoSemRemun"
				glbSQL = glbSQL & " where PeriodoConcessaoSemRemun.CdMatricula = Funcionario.cdMatricula"
				glbSQL = glbSQL & " AND PeriodoConcessaoSemRemun.SqContrato = Funcionario.sqContrato"
				glbSQL = glbSQL & " AND PeriodoConcessaoSemRemun.DtInicioPeriodo = PeriodoConcessao.DtInicioPeriodo"
				glbSQL = glbSQL & " AND PeriodoConcessaoSemRemun.nrPeriodo = PeriodoConcessao.nrPeriodo"
				glbSQL = glbSQL & " AND PeriodoConcessaoSemRemun.dtInicioConcessao = PeriodoConcessao.dtInicioConcessao))"
			End If

			glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)

			If dadosSelecaoFuncionario.cdOrganograma > 100 Then
				' The temporary selection table is filled before the query runs. Its rows are
				' filtered by user code and number so that concurrent users' selections stay
				' apart.
				GERATMPSELECAOMATRICULAQUEBRA(CStr(NomeTabelaWork), dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
			End If

			If dadosSelecaoFuncionario.cdOrganograma > 100 Then
				glbSQL = glbSQL & " and cdMatriculaTMP = Funcionario.cdMatricula"
				glbSQL = glbSQL & " and sqContratoTMP = Funcionario.sqContrato"
				glbSQL = glbSQL & " and cdUsuario =" & CStr(glbCdUsuario)
				glbSQL = glbSQL & " and nrUsuario =" & CStr(glbNrUsuario)
			End If
			glbSQL = glbSQL & funSQLSelecao(CStr(NomeTabelaWork), dadosSelecaoFuncionario)

			' The sort order must match the break logic. Cargo comes first when cargo groups hold
			' lotações, then lotação codes, then cargo when lotações hold cargos, and finally
			' matrícula or name. The lotação cursor only moves forward.
			glbSQL = glbSQL & " ORDER BY "

			If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
				glbSQL = glbSQL & "funcionario.CdCargo,"
			End If

			If NivelAux > 0 Then
				glbSQL = glbSQL & "Lotacao.cdLotacao, left(Lotacao.cdLotacao, " & CStr(tamLotFuncionario) & "), "
			End If

			If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
				glbSQL = glbSQL & "Funcionario.CdCargo,"
			End If


			If dadosSelecaoFuncionario.inOrdemClass.Value = "N" Then
				glbSQL = glbSQL & " Funcionario.cdMatricula, Funcionario.sqContrato "
			Else
				glbSQL = glbSQL & " Pessoa.nmFuncionario "
			End If

			If NomeTabelaWork <> "Funcionario" Then
				' Rewrites the finished SQL so that it reads the work table instead of
				' Funcionario.
				glbSQL = subTabWorkFuncionarioSubstituicao(CType(NomeTabelaWork, String), glbSQL)
			End If

			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, SnpRelatorio) Then Exit Sub

			If SnpRelatorio.EOF Then
				supSMsgBox("Não existem dados para impressão.", vbExclamation)
			Else

				' Lotação rows in code order up to the deepest needed level. This is the same
				' order the employees arrive in.
				glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)
				If NivelAux > 0 Then
					glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & NivelAux
				End If
				glbSQL = glbSQL & " order by Lotacao.CdLotacao"

				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpControleQuebra) Then Exit Sub
				If snpControleQuebra.EOF Then
					snpControleQuebra.Close()
					supSMsgBox("Não existe Lotação para Classificação.", vbExclamation)
				Else


					VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

					If supInicializaRelatorio(158, "<@" & glbNomeEmpresa & "@><@Interrompidas Programadas de " & VB6Methods.Format6(mskDtDe.FormattedText, "dd/mm/yyyy") & " até " & VB6Methods.Format6(MskDtAte.FormattedText, "dd/mm/yyyy") & "@><@" & VB6Methods.Format6(MskDtAte.FormattedText, "mm/yyyy") & "@>", Nothing) Then

						' These flags make the first employee print column headings and its
						' heading even though nothing has been printed yet.
						locprivez = -1
						glbSaltouPagina = -1
						locImprimeCabecalho = -1

						If NivelAux > 0 Then
							' Slots 0 to NivelAux. With no level breaks a single extra slot is
							' still allocated, because a row's nrNivel indexes it later.
							VB6ArrayMethods.Redim6(locTabNiveis, 0, NivelAux)
						Else
							VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
						End If

						locTabNiveis(0).Nivel = 0
						locTabNiveis(0).cdLotacao = ""
						locTabNiveis(0).nome = "Total Geral"
						locTabNiveis(0).ValAtu = 0
						locTabNiveis(0).reglidos = 0


						locCdCargoAnterior = 0
						locVlrTotalCargo = 0

						' Opens the levels for the first lotação row. For example, a row of level
						' 1 is deeper than slot 0, so slot 1 is loaded and locIndNivel becomes 1.
						Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)

						If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
							' Primes the cargo state with the first employee. Its total is 0, so
							' nothing prints, but a page break may be requested.
							Call Analisar_Quebra_De_Cargo(SnpRelatorio("cdCargo").Value)
						End If

						Do While Not SnpRelatorio.EOF

							If locCdCargoAnterior <> SnpRelatorio("cdCargo").Value Then
								' When cargo groups hold lotações, a new cargo rewinds the lotação
								' cursor and closes all lotação levels through a level-1 break, so
								' the lotações restart under the new cargo.
								If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
									snpControleQuebra.MoveFirst()
									Call Analisar_Quebra_De_Nivel(1)
								End If
							End If

							If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
								Call Analisar_Quebra_De_Cargo(SnpRelatorio("cdCargo").Value)
							End If

							' Moves the lotação cursor forward until its code prefix equals the
							' employee's, running a level break at each step. Example, prefix
							' length 4 and employee "01020305": rows "01" and "0101" are passed,
							' and the cursor stops at "0102".
							Do Until Left(snpControleQuebra("cdLotacao").Value, tamLotFuncionario) = Left(SnpRelatorio("cdLotacao").Value, tamLotFuncionario) Or NivelAux = 0
								snpControleQuebra.MoveNext()
								Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
							Loop

							If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
								Call Analisar_Quebra_De_Cargo(SnpRelatorio("cdCargo").Value)
							End If

							If NivelAux > 0 Then
								' Form feed (character 12) requested by a level or cargo break.
								' Headings are reprinted after it.
								If locSaltarDePagina Then
									supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
									glbSaltouPagina = -1
									locSaltarDePagina = 0
									locImprimeCabecalho = -1
								End If
							End If

							' Cancelling stops the employee loop. The closing totals and cleanup
							' below still run.
							If glbRelatorioCancelado Then Exit Do
							If glbSaltouPagina Or locImprimeCabecalho Then

								' Column titles print only at the top of a page. Otherwise a blank
								' line separates the new group.
								If glbSaltouPagina = -1 Then
									supMontaLinha(linha, "--Período Aquisitivo---             Dias  Direito  Afastamento  --Ausência-  Saldo   ------Concessão------- ")
									supImprimeLinha(linha.Value)
									supMontaLinha(linha, "Início       Final       Limite     Ferias  Abono  Perde Abono  Perde abono          Início      Final       Férias   Abono 13S ADT")
									supImprimeLinha(linha.Value)
									supImprimeLinha(" ")
								End If

								locImprimeCabecalho = 0
								If glbSaltouPagina = 0 Then supImprimeLinha("")

								glbSaltouPagina = 0

								' The heading order follows the nesting. Lotação names alone when
								' lotações hold cargos. Cargo then lotação names when cargos hold
								' lotações.
								If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
									If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
										Call ImprimeNomeLotacoes(NivelAux)
									Else
										Call ImprimeNomeCargo(SnpRelatorio("cdCargo").Value, CStr(SnpRelatorio("DsCargo").Value))

										Call ImprimeNomeLotacoes(NivelAux)
									End If
								Else
									Call ImprimeNomeLotacoes(NivelAux)
								End If

							ElseIf locQuebrouCargo Then

								Call ImprimeNomeCargo(SnpRelatorio("cdCargo").Value, CStr(SnpRelatorio("DsCargo").Value))
							End If

							' Acquisition periods of the current employee and period number that
							' have an interrupted concession inside the date range.
							glbSQL = " SELECT distinct PeriodoConcessao.CdMatricula, PeriodoConcessao.dtInterrupcao, PeriodoAquisicao.* "
							glbSQL = glbSQL & " FROM PeriodoAquisicao, PeriodoConcessao"
							glbSQL = glbSQL & " WHERE (PeriodoAquisicao.CdMatricula = PeriodoConcessao.CdMatricula"
							glbSQL = glbSQL & " AND   PeriodoAquisicao.SqContrato = PeriodoConcessao.SqContrato)"
							glbSQL = glbSQL & " AND   PeriodoAquisicao.NrPeriodo = PeriodoConcessao.NrPeriodo"
							glbSQL = glbSQL & " AND   PeriodoAquisicao.DtInicioPeriodo = PeriodoConcessao.DtInicioPeriodo AND "

							glbSQL = glbSQL & "  (PeriodoAquisicao.CdMatricula = " & SnpRelatorio("cdMatricula").Value

							glbSQL = glbSQL & " AND   PeriodoAquisicao.SqContrato = " & SnpRelatorio("sqContrato").Value & ")"
							glbSQL = glbSQL & " AND   PeriodoAquisicao.NrPeriodo = " & SnpRelatorio("NrPeriodo").Value
							glbSQL = glbSQL & " AND PeriodoAquisicao.NrPeriodo = PeriodoConcessao.NrPeriodo"
							glbSQL = glbSQL & " AND PeriodoConcessao.DtInicioConcessao BETWEEN #" & VB6Methods.Format6(mskDtDe.FormattedText, "mm/dd/yyyy") & "#"
							glbSQL = glbSQL & " AND #" & VB6Methods.Format6(MskDtAte.FormattedText, "mm/dd/yyyy") & "#"

							glbSQL = glbSQL & " AND InTipoConcessao <> 'R'"

							glbSQL = glbSQL & " AND NOT dtInterrupcao IS NULL"
							glbSQL = glbSQL & " order by PeriodoAquisicao.nrPeriodo"

							If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpPeriodo) Then Exit Sub

							' Becomes -1 once a period row is printed, so the employee's block
							' ends with a blank line.
							FaltaPrograma = 0
							ReDim LocPeriodos(0)
							Do While Not snpPeriodo.EOF
								If glbRelatorioCancelado Then
									Exit Do
								End If
								' Vacation type comes from the employee unless the period carries
								' its own positive type.
								glbParametro = SnpRelatorio("cdTipoFerias").Value

								If IsNull(snpPeriodo("cdTipoFerias").Value) = False Then
									If snpPeriodo("cdTipoFerias").Value > 0 Then
										glbParametro = snpPeriodo("cdTipoFerias").Value
									End If
								End If

								' InstalacaoFerias is read only when the type differs from the
								' last one looked up. LocQtMesesAquisicao is kept for later
								' periods of the same type.
								If glbParametro <> tipoFeriasAntecipacao Then
									glbSQL = "Select * from InstalacaoFerias where "
									glbSQL = glbSQL & " CdTipoFerias = " & glbParametro
									If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
										Exit Sub
									End If
									LocQtMesesAquisicao = glbSnapShot("qtMesesConcessao").Value
									tipoFeriasAntecipacao = glbParametro

									glbSnapShot.Close()
								End If

								locquebrouFuncionario = 0

								' The employee heading prints once per matrícula and contract.
								' locquebrouFuncionario marks that this employee must be counted
								' in the level totals.
								If LocCdMatriculaAux <> SnpRelatorio("cdMatricula").Value Or LocSqContratoAux <> SnpRelatorio("sqContrato").Value Or locprivez Then

									LocCdMatriculaAux = SnpRelatorio("cdMatricula").Value
									LocSqContratoAux = SnpRelatorio("sqContrato").Value
									locprivez = 0
									locquebrouFuncionario = -1

									supImprimeLinha(" ")
									supMontaLinha(linha, VB6Methods.Format6(SnpRelatorio("cdMatricula").Value, "@@@@@@-@") & "/" & SnpRelatorio("sqContrato").Value, 11)
									supMontaLinha(linha, SnpRelatorio("nmFuncionario").Value, 40, , 13)
									supImprimeLinha(linha.Value)
									supImprimeLinha(" ")
								End If

								linha.Value = " "

								' One new row per period. The concession loop below adds further
								' rows when a period has more than one concession.
								ReDim Preserve LocPeriodos(VB6ArrayMethods.UBound6(LocPeriodos, 1) + 1)

								I = VB6ArrayMethods.UBound6(LocPeriodos, 1)

								LocPeriodos(I).campo2 = VB6Methods.Format6(snpPeriodo("dtInicioPeriodo").Value, "dd/mm/yyyy")
								LocPeriodos(I).campo3 = VB6Methods.Format6(snpPeriodo("dtFimPeriodo").Value, "dd/mm/yyyy")

								' Limit date is the period end moved forward by qtMesesConcessao
								' months. With 12, it falls one year after the period end.
								LocPeriodos(I).campo4 = VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", LocQtMesesAquisicao, snpPeriodo("dtFimPeriodo").Value), "dd/mm/yyyy")

								LocPeriodos(I).campo5 = VB6Methods.Format6(snpPeriodo("NrDiasFeriasDireito").Value, "##0")
								LocPeriodos(I).campo6 = VB6Methods.Format6(snpPeriodo("NrDiasAbonoDireito").Value, "##0")
								LocPeriodos(I).campo7 = VB6Methods.Format6(snpPeriodo("nrDiasPerdeAfastamento").Value, "#0")
								LocPeriodos(I).campo8 = VB6Methods.Format6(snpPeriodo("NrDiasAbonoAfastamento").Value, "#0")
								LocPeriodos(I).campo9 = VB6Methods.Format6(snpPeriodo("nrDiasPerdeAusencia").Value, "#0")
								LocPeriodos(I).campo10 = VB6Methods.Format6(snpPeriodo("NrDiasAbonoAusencia").Value, "#0")
								LocPeriodos(I).campo11 = CStr(snpPeriodo("NrDiasSaldoFeriasPeriodo").Value)

								If Not IsNull(snpPeriodo("DtInterrupcao").Value) Then
									LocPeriodos(I).campo18 = snpPeriodo("DtInterrupcao").Value
								End If

								LocImprimiuConcessao = 0

								glbSQL = "Select  * "
								glbSQL = glbSQL & " from periodoConcessao "
								glbSQL = glbSQL & " where PeriodoConcessao.CdMatricula = " & SnpRelatorio("cdMatricula").Value
								glbSQL = glbSQL & " and PeriodoConcessao.SqContrato = " & SnpRelatorio("sqContrato").Value
								glbSQL = glbSQL & " and PeriodoConcessao.NrPeriodo = " & snpPeriodo("NrPeriodo").Value
								glbSQL = glbSQL & " and PeriodoConcessao.DtInicioPeriodo = #" & VB6Methods.Format6(snpPeriodo("dtInicioPeriodo").Value, "mm/dd/yyyy") & "#"
								glbSQL = glbSQL & " AND InTipoConcessao <> 'R'"

								If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpPeriodoConcessao) Then Exit Sub

								Do While Not snpPeriodoConcessao.EOF

									' Each concession fills the concession columns of the current
									' row. When another concession follows, a new row is added and
									' the period columns are copied into it, so every printed line
									' is complete.
									LocPeriodos(I).campo1 = VB6Methods.Format6(snpPeriodoConcessao("dtInicioConcessao").Value, "YYYYMM")

									LocPeriodos(I).campo12 = VB6Methods.Format6(snpPeriodoConcessao("dtInicioConcessao").Value, "dd/mm/yyyy")
									LocPeriodos(I).campo13 = VB6Methods.Format6(snpPeriodoConcessao("DtFimConcessao").Value, "dd/mm/yyyy")

									LocPeriodos(I).campo14 = VB6Methods.Format6(snpPeriodoConcessao("NrDiasFeriasConcedidas").Value, "#0")
									LocPeriodos(I).campo15 = VB6Methods.Format6(snpPeriodoConcessao("NrDiasAbonoConcedidas").Value, "#0")
									LocPeriodos(I).campo16 = snpPeriodoConcessao("inPgto13Salario").Value

									' campo17 is "S" only when the payment went through payroll in
									' a different calendar month from the concession start. Only
									' the month numbers are compared.
									If snpPeriodoConcessao("InPagtoFolha").Value = "S" Then
										If Month(snpPeriodoConcessao("DtPgtoFolha").Value) <> Month(snpPeriodoConcessao("dtInicioConcessao").Value) Then
											LocPeriodos(I).campo17 = "S"
										Else
											LocPeriodos(I).campo17 = "N"
										End If
									Else
										LocPeriodos(I).campo17 = "N"
									End If

									LocImprimiuConcessao = -1

									snpPeriodoConcessao.MoveNext()

									If Not snpPeriodoConcessao.EOF Then
										ReDim Preserve LocPeriodos(VB6ArrayMethods.UBound6(LocPeriodos, 1) + 1)

										I = VB6ArrayMethods.UBound6(LocPeriodos, 1)

										LocPeriodos(I).campo2 = VB6Methods.Format6(snpPeriodo("dtInicioPeriodo").Value, "dd/mm/yyyy")
										LocPeriodos(I).campo3 = VB6Methods.Format6(snpPeriodo("dtFimPeriodo").Value, "dd/mm/yyyy")

										LocPeriodos(I).campo4 = VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", LocQtMesesAquisicao, snpPeriodo("dtFimPeriodo").Value), "dd/mm/yyyy")

										LocPeriodos(I).campo5 = VB6Methods.Format6(snpPeriodo("NrDiasFeriasDireito").Value, "##0")
										LocPeriodos(I).campo6 = VB6Methods.Format6(snpPeriodo("NrDiasAbonoDireito").Value, "##0")
										LocPeriodos(I).campo7 = VB6Methods.Format6(snpPeriodo("nrDiasPerdeAfastamento").Value, "#0")
										LocPeriodos(I).campo8 = VB6Methods.Format6(snpPeriodo("NrDiasAbonoAfastamento").Value, "#0")
										LocPeriodos(I).campo9 = VB6Methods.Format6(snpPeriodo("nrDiasPerdeAusencia").Value, "#0")
										LocPeriodos(I).campo10 = VB6Methods.Format6(snpPeriodo("NrDiasAbonoAusencia").Value, "#0")
										LocPeriodos(I).campo11 = CStr(snpPeriodo("NrDiasSaldoFeriasPeriodo").Value)

										If Not IsNull(snpPeriodo("DtInterrupcao").Value) Then
											LocPeriodos(I).campo18 = snpPeriodo("DtInterrupcao").Value
										End If

									End If

								Loop

								snpPeriodoConcessao.Close()


								snpPeriodo.MoveNext()

							Loop


							' Puts the employee's rows in concession-month order before printing.
							ClassificaArray()

							For I = 1 To VB6ArrayMethods.UBound6(LocPeriodos, 1)
								' Column titles are repeated when glbSaltouPagina shows a new page
								' began during this employee's rows.
								If glbSaltouPagina = -1 Then
									supMontaLinha(linha, "--Período Aquisitivo---             Dias  Direito  Afastamento  --Ausência-  Saldo   ------Concessão------- ")
									supImprimeLinha(linha.Value)
									supMontaLinha(linha, "Início       Final       Limite     Ferias  Abono  Perde Abono  Perde abono          Início      Final       Férias   Abono 13S ADT")
									supImprimeLinha(linha.Value)
									supImprimeLinha(" ")
								End If

								' Each call places one value at a fixed start column and width in
								' the 132-character line. The numeric columns pass "D".
								supMontaLinha(linha, LocPeriodos(I).campo2, 10)
								supMontaLinha(linha, LocPeriodos(I).campo3, 10, , 13)
								supMontaLinha(linha, LocPeriodos(I).campo4, 10, , 25)
								supMontaLinha(linha, LocPeriodos(I).campo5, 3, "D", 39)
								supMontaLinha(linha, LocPeriodos(I).campo6, 3, "D", 47)
								supMontaLinha(linha, LocPeriodos(I).campo7, 2, "D", 54)
								supMontaLinha(linha, LocPeriodos(I).campo8, 2, "D", 60)
								supMontaLinha(linha, LocPeriodos(I).campo9, 2, "D", 67)
								supMontaLinha(linha, LocPeriodos(I).campo10, 2, "D", 74)
								supMontaLinha(linha, LocPeriodos(I).campo11, 4, "D", 80)

								supMontaLinha(linha, LocPeriodos(I).campo12, 10, , 86)

								supMontaLinha(linha, LocPeriodos(I).campo13, 10, , 98)
								supMontaLinha(linha, LocPeriodos(I).campo14, 2, "D", 112)
								supMontaLinha(linha, LocPeriodos(I).campo15, 2, "D", 121)
								supMontaLinha(linha, LocPeriodos(I).campo16, 1, "D", 126)

								supMontaLinha(linha, LocPeriodos(I).campo17, 1, "D", 130)
								supImprimeLinha(linha.Value)

								FaltaPrograma = -1

								' The interruption detail prints only when the interruption date
								' lies between the concession start and end. Comparing YYYYMMDD
								' strings keeps date order.
								If VB6Methods.Format6(LocPeriodos(I).campo18, "YYYYMMDD") >= VB6Methods.Format6(LocPeriodos(I).campo12, "YYYYMMDD") And _
									VB6Methods.Format6(LocPeriodos(I).campo18, "YYYYMMDD") <= VB6Methods.Format6(LocPeriodos(I).campo13, "YYYYMMDD") Then
									glbSQL = " Select * from PeriodoConcessaoSemRemun"
									glbSQL = glbSQL & " where PeriodoConcessaoSemRemun.CdMatricula = " & SnpRelatorio("cdMatricula").Value
									glbSQL = glbSQL & " AND PeriodoConcessaoSemRemun.SqContrato = " & SnpRelatorio("sqContrato").Value
									glbSQL = glbSQL & " AND PeriodoConcessaoSemRemun.nrperiodo = " & SnpRelatorio("NrPeriodo").Value
									glbSQL = glbSQL & " AND PeriodoConcessaoSemRemun.DtInicioPeriodo = #" & VB6Methods.Format6(LocPeriodos(I).campo2, "mm/dd/yyyy") & "#"
									glbSQL = glbSQL & " AND PeriodoConcessaoSemRemun.dtInicioConcessao = #" & VB6Methods.Format6(LocPeriodos(I).campo12, "mm/dd/yyyy") & "#"
									If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
										Exit Sub
									End If

									' ini sums the unpaid days already recorded for this
									' concession. The saldo shown is nrDiasSaldoSemRemuner minus
									' ini. For example, 10 minus (4 + 3) prints 3.
									Dim ini As Int16 = 0
									supMontaLinha(linha, "Férias Interrompidas", 26, "D", 53)
									Do While Not glbSnapShot.EOF
										ini += glbSnapShot("NrDias").Value
										glbSnapShot.MoveNext()

									Loop
									supMontaLinha(linha, CStr(SnpRelatorio("nrDiasSaldoSemRemuner").Value - ini), 4, "D", 80)

									supMontaLinha(linha, LocPeriodos(I).campo18, 10, , 86)
									supImprimeLinha(linha.Value)

									' The cursor is rewound after summing so the same records can
									' be listed one line each, with start, end and days.
									If glbSnapShot.RecordCount > 0 Then glbSnapShot.MoveFirst()
									Do While Not glbSnapShot.EOF
										supMontaLinha(linha, glbSnapShot("dtInicio").Value, 10, , 86)
										supMontaLinha(linha, glbSnapShot("dtFim").Value, 10, , 98)
										supMontaLinha(linha, glbSnapShot("NrDias").Value, 2, "D", 112)
										supImprimeLinha(linha.Value)
										glbSnapShot.MoveNext()

									Loop

									glbSnapShot.Close()
								End If
							Next

							If FaltaPrograma <> 0 Then
								supImprimeLinha("")
							End If

							snpPeriodo.Close()

							If locquebrouFuncionario = -1 Then
								' Each employee is counted once, in the slot whose level matches
								' the current lotação row. Level breaks later carry that count
								' upward.
								locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos += 1
							End If

							locImprimeTotal = -1

							SnpRelatorio.MoveNext()

						Loop

						' Closing breaks. With cargo breaks, level 1 closes the lotação levels,
						' cargo 0 forces the last cargo total, and level 0 prints the grand total.
						' Without cargo breaks, level 0 closes everything.
						If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
							Analisar_Quebra_De_Nivel(1)
							Analisar_Quebra_De_Cargo(0)
							Analisar_Quebra_De_Nivel(0)

						Else
							Analisar_Quebra_De_Nivel(0)
						End If

						If NomeTabelaWork <> "Funcionario" Then
							' Deletes the work table created for this run.
							subTabWorkFuncionarioDelecao(CStr(NomeTabelaWork))
						End If

						supFinalizaRelatorio()
					End If
				End If
			End If

			SnpRelatorio.Close()

			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Catch erro As Exception
			supTrataErro(Err)
		End Try


	End Sub

	''' <summary>
	''' Resets the form. The dates are copied back from the selection data and stay disabled, so
	''' only the selection dialog changes them.
	''' </summary>
	Public Sub sbbButtonBar_Limpa()

		Try

			LimpaFormNovo(Me.Form)
			CboInSituacao.ListIndex = 0
			mskDtDe.Text = dadosSelecaoFuncionario.dtDe
			MskDtAte.Text = dadosSelecaoFuncionario.dtAte
			mskDtDe.Enabled = False
			MskDtAte.Enabled = False
			supVoltaCampo(sbbButtonBar)
		Catch erro As Exception
			supTrataErro(Err)
		End Try

	End Sub

	Private Sub cmdSeleciona_Click()

		Try
			' Each flag set to "S" makes the selection dialog show that extra section, including
			' the date-range fields.
			dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
			dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
			dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
			dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
			GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
			' The dates chosen in the dialog are copied to the form once Show returns.
			mskDtDe.Text = dadosSelecaoFuncionario.dtDe
			MskDtAte.Text = dadosSelecaoFuncionario.dtAte
		Catch erro As Exception
			supTrataErro(Err)

		End Try

	End Sub

	Public Sub Form_Load()

		Try

			ajustaPropriedadesPadrao(Me.Form)

			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


			CboInSituacao.AddItem("Todas", -1)
			CboInSituacao.AddItem("Com Saldo de Férias Interrompidas", -1)
			CboInSituacao.ListIndex = 0
			dadosSelecaoFuncionario.dtDe = glbDtRef
			' The default end date is one month after the reference date minus one day. When
			' glbDtRef is the 1st, this is the last day of that month, for example the 30th in a
			' 30-day month.
			dadosSelecaoFuncionario.dtAte = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, VB6Methods.Format6(glbDtRef, "dd/mm/yyyy")))

			mskDtDe.Text = glbDtRef
			MskDtAte.Text = dadosSelecaoFuncionario.dtAte

			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

			' The selection uses organograma-break mode while this form is open. Form_Unload turns
			' it off again.
			dadosSelecaoFuncionario.inOrganogramaQuebra = True

		Catch erro As Exception
			supTrataErro(Err)
		End Try

	End Sub

	Public Sub Form_Unload(ByRef Cancel As Int16)

        ' Some recordsets may never have been opened, so errors while closing them are ignored.
        On Error Resume Next


        SnpRelatorio.Close()
        snpControleQuebra.Close()
        snpPeriodo.Close()
        snpPeriodoConcessao.Close()

		dadosSelecaoFuncionario.inOrganogramaQuebra = False

	End Sub

	Private Sub ImprimeNomeCargo(parcdCargo As Int16, parDsCargo As String)

		' glbSQL is reused here only as a text buffer for the "code - description" cargo line.
		glbSQL = CStr(parcdCargo) & " - " & parDsCargo
		supImprimeLinha(glbSQL, "<N>")

		supImprimeLinha("")
		locQuebrouCargo = 0

	End Sub

	Private Sub ImprimeNomeLotacoes(parNivel As Int16)

		Dim i As Int16


		' Prints the open lotação names from level 1 to parNivel, each indented by its level
		' number in spaces. A blanked slot prints an empty line.
		For i = 1 To parNivel

			glbSQL = VB6Methods.String6(locTabNiveis(i).Nivel, " ") & locTabNiveis(i).nome
			supImprimeLinha(glbSQL, "<N>")
		Next

		supImprimeLinha("")

	End Sub

	Private Sub Imprimir_Totais_Por_Nivel(Nivel As Int16)

		' Levels deeper than the totalization level, or with no employee counted, print nothing.
		If Nivel > dadosSelecaoFuncionario.nrNivelTotalizacao OrElse locTabNiveis(Nivel).reglidos = 0 Then Exit Sub


		' Closing a level at or above the page-break depth requests a form feed, unless a page has
		' just started.
		If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina Then
			locSaltarDePagina = -1
		End If

		' After any total, the next employee reprints its lotação or cargo headings.
		locImprimeCabecalho = -1

		If locImprimeTotal Then
			supImprimeLinha("")
			locImprimeTotal = 0
		End If

		supImprimeLinha(locTabNiveis(Nivel).nome, "<CR>")

		supImprimeLinha(VB6Methods.String6(61, " ") & "Quantidade de Funcionarios: " & VB6Methods.Format6(locTabNiveis(Nivel).reglidos, "@@@@"))

	End Sub

	''' <summary>
	''' A nonzero ZeraNivel blanks the slot's identity. Otherwise the slot takes the current lotação
	''' row, named as the masked code, "-" and the lotação name. The counters are always zeroed.
	''' </summary>
	Private Sub Inicializar_Array_De_Niveis(Nivel As Int16, ZeraNivel As Int16)

		If ZeraNivel Then
			locTabNiveis(Nivel).Nivel = 0
			locTabNiveis(Nivel).cdLotacao = ""
			locTabNiveis(Nivel).nome = ""
		Else
			locTabNiveis(Nivel).Nivel = Nivel
			locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
			locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, locMascara) & "-" & snpControleQuebra("nmLotacao").Value
		End If

		locTabNiveis(Nivel).ValAtu = 0
		locTabNiveis(Nivel).reglidos = 0

	End Sub

	''' <summary>
	''' Builds a status text for a period from snpInstalacaoFerias and snpPeriodo, so both must be
	''' positioned on rows. Later tests overwrite earlier ones, so "Periodo Aberto" wins over "Falta
	''' Complemento", which wins over "Afastado", which wins over "Vencto Dobro".
	''' </summary>
	Private Sub MontaMensagem()

		locMensagem = " "
		LocDtvenc = VB6VariantMethods.DateAdd6("m", snpInstalacaoFerias("qtMesesConcessao").Value, snpPeriodo("dtFimPeriodo").Value)


		' Due and reference dates are compared as year*100+month numbers. A due month earlier than
		' the reference month means "Vencto Dobro".
		If CDbl(VB6Methods.Format6(Year(LocDtvenc), "0000") & VB6Methods.Format6(Month(LocDtvenc), "00")) < CDbl(VB6Methods.Format6(Year(glbDtRef), "0000") & VB6Methods.Format6(Month(glbDtRef), "00")) Then
			locMensagem = "Vencto Dobro"
		End If

		glbSQL = "select * from HistoricoAfastamento where CdMatricula = " & SnpRelatorio("cdMatricula").Value & " and SqContrato = " & SnpRelatorio("sqContrato").Value & " and DtFimAfastamento > #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy") & "#"

		Dim snpTMP As DAORecordset = Nothing

		If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpTMP)) = 0 Then

			' Any absence ending after the reference date marks the employee as "Afastado".
			If snpTMP.RecordCount > 0 Then
				locMensagem = "Afastado"
			End If


			' A saldo above zero but below the full entitlement means part of the vacation is
			' still to be granted.
			If snpPeriodo("NrDiasSaldoFeriasPeriodo").Value > 0 And snpPeriodo("NrDiasSaldoFeriasPeriodo").Value < snpPeriodo("NrDiasFeriasDireito").Value Then
				locMensagem = "Falta Complemento"
			End If

			If VB6Methods.CDate6(snpPeriodo("dtFimPeriodo").Value) > VB6Methods.CDate6(glbDtRef) Then
				locMensagem = "Periodo Aberto"
			End If

			snpTMP.Close()

		End If

	End Sub

	''' <summary>
	''' Hands the form to the SUControlador base, which the sup... helpers used above rely on.
	''' </summary>
	Public Sub New(ByVal parForm As SUControls.ISUForm)
		MyBase.New(parForm)
	End Sub

	Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
	Public WithEvents CboInSituacao As SUControls.ISUComboBox
	Public WithEvents mskDtDe As SUControls.ISUMask
	Public WithEvents MskDtAte As SUControls.ISUMask

End Class
