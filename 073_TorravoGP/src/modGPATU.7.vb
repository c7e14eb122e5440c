' Two maintenance routines for vacation acquisition periods and absence movement, both filtered by
' a Seleciona value that funSQLSelecao appends to the employee query.
' ExcluiPeriodosFeriasExcedentes makes two passes, and each pass writes a text report in the
' company directory. Unless the user chose print-only, each pass also deletes the rows it lists.
' The first pass handles periods in the reference window that have no concession, and the second
' handles periods that share a start date with another period of the same contract.
' GeraMovimentoFalta gathers the absence verbas from Ausencia and replays matching FichaFinanceira
' entries through AtualizaMovimentoFrequencia. Both routines share modSULIB.glbSQL as the SQL
' buffer, so each statement is built and run before the next one overwrites it.
Imports VB = Microsoft.VisualBasic
Imports GP.Comum
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods
Imports System.Windows.Forms
Imports SULibrary
Imports SUControls
Partial Friend Module modGPATU
	Public Sub ExcluiPeriodosFeriasExcedentes(dadosSelecaoFuncionario As Seleciona)
		Dim strChave As String
		Dim sPeriodos As Short
		Dim LocExcluiPeriodo As Short

		' -1 means delete mode and 0 means report only; the flag is tested both as = 0 and as a
		' Boolean, where -1 is True.
		LocExcluiPeriodo = -1
		strChave = ""
		sPeriodos = modSULIB.supFMsgBox("Somente Imprime Períodos Divergentes ", vbQuestion + vbYesNo, 0)
		If sPeriodos = vbYes Then
			LocExcluiPeriodo = 0
		End If

		' Print-only mode skips the backup question; in delete mode any answer other than No goes
		' ahead.
		If LocExcluiPeriodo = 0 OrElse modSULIB.supFMsgBox("Confirma Eliminação, realizou um Backup???", vbQuestion + vbYesNo, 0) <> vbNo Then
			modSULIB.glbSQL = "Select PeriodoAquisicao.* from Funcionario, PeriodoAquisicao "
			modSULIB.glbSQL = modSULIB.glbSQL + " where PeriodoAquisicao.cdMatricula = Funcionario.cdMatricula"
			modSULIB.glbSQL = modSULIB.glbSQL + "   and PeriodoAquisicao.sqContrato = Funcionario.sqContrato"
			' The lower bound is two months after glbDtRef, minus one day. If glbDtRef falls on
			' the 15th, periods starting on or after the 14th two months later are picked.
			modSULIB.glbSQL = modSULIB.glbSQL + "   and dtInicioPeriodo >=#" + Format6(DateAdd6("d", -1, DateAdd6("m", 2, glbDtRef)), "mm/dd/yyyy") + "#"
			' A period is kept only if no PeriodoConcessao row matches it on matricula, contract,
			' period number and start date.
			modSULIB.glbSQL = modSULIB.glbSQL + "   and not exists(Select cdMatricula from PeriodoConcessao"
			modSULIB.glbSQL = modSULIB.glbSQL + "              where PeriodoConcessao.cdMatricula = PeriodoAquisicao.cdMatricula"
			modSULIB.glbSQL = modSULIB.glbSQL + "              and PeriodoConcessao.sqContrato = PeriodoAquisicao.sqContrato"
			modSULIB.glbSQL = modSULIB.glbSQL + "              and PeriodoConcessao.nrPeriodo = PeriodoAquisicao.nrPeriodo"
			modSULIB.glbSQL = modSULIB.glbSQL + "              and PeriodoConcessao.dtInicioPeriodo = PeriodoAquisicao.dtInicioPeriodo)"
			modSULIB.glbSQL = modSULIB.glbSQL + funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
			If (Not supCreateRecordset(modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sngOpen, glbPlataforma, snpWork)) = 0 Then

				LocSeq = 0

				FileOpen6(1, RetornaDiretorioEmpresa() + "\ExcFer.txt", OpenMode.Output)
				FilePrintLine6(1, "Períodos Excluidos")
				If Not snpWork.EOF Then
					ConverteForms.frmPrincipal.panStatus.Visible = True
					' Each record adds 100/RecordCount to LocSeq, so 4 records move the bar
					' through 25, 50, 75 and 100. This line runs only when the recordset is not at
					' EOF.
					locTotal = 100 / snpWork.RecordCount
					ConverteForms.frmPrincipal.panStatus.FloodPercent = 0
					LocSeq = 0
					ConverteForms.frmPrincipal.pnlAviso.Caption = "Excluindo Períodos de Férias Excedentes"
					FilePrintLine6(1, " ")
					Do While Not snpWork.EOF
						LocSeq = LocSeq + locTotal
						ConverteForms.frmPrincipal.panStatus.FloodPercent = CShort(LocSeq)
						' Each line holds matricula/contract, period number, start date and end
						' date. It is written in both modes, before any delete.
						FilePrintLine6(1, snpWork("cdMatricula").Value & "/" & snpWork("Sqcontrato").Value & " " & snpWork("NrPeriodo").Value & " " & snpWork("dtInicioPeriodo").Value & " " & snpWork("dtFimPeriodo").Value)
						' Only delete mode (-1) deletes. The WHERE clause uses matricula,
						' contract, start date and period number, so only the row just reported is
						' targeted.
						If LocExcluiPeriodo Then
							modSULIB.glbSQL = "Delete * From PeriodoAquisicao"
							modSULIB.glbSQL = modSULIB.glbSQL & " Where (cdMatricula = " & snpWork("cdMatricula").Value
							modSULIB.glbSQL = modSULIB.glbSQL & "   and sqContrato = " & snpWork("Sqcontrato").Value & ")"
							modSULIB.glbSQL = modSULIB.glbSQL + "   and dtInicioPeriodo = #" + Format6(snpWork("dtInicioPeriodo").Value, "mm/dd/yyyy") + "#"
							modSULIB.glbSQL = modSULIB.glbSQL & "   and nrPeriodo = " & snpWork("NrPeriodo").Value
							If (Not supCreateRecordset(modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sngExecute, glbPlataforma)) = 0 Then
							Else
								' A failed delete jumps to fimfunc, which skips the remaining rows
								' and the whole duplicate pass.
								GoTo fimfunc
							End If
						End If
						snpWork.MoveNext()
					Loop
				End If
				snpWork.Close()
				FileClose6(1)
				Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Dim lArquivo As Long
				lArquivo = FileLen(RetornaDiretorioEmpresa() + "\ExcFer.txt")
				' File number 1 is reused for the second report only after the first report is
				' closed.
				FileOpen6(1, RetornaDiretorioEmpresa() + "\ExcFer1.txt", OpenMode.Output)
				FilePrintLine6(1, "Períodos Iguais")
				Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
				' The second pass selects rows with a positive vacation balance and no suspension.
				' Each selected row must also have another unsuspended row of the same contract
				' with the same start date and a different period number.
				modSULIB.glbSQL = "select cdMatricula, sqContrato,nrPeriodo,dtInicioperiodo,dtFimPeriodo"
				modSULIB.glbSQL = modSULIB.glbSQL + " from PeriodoAquisicao as Arq1 where exists"
				modSULIB.glbSQL = modSULIB.glbSQL + " (select PeriodoAquisicao.cdmatricula from PeriodoAquisicao"
				modSULIB.glbSQL = modSULIB.glbSQL + " where PeriodoAquisicao.cdMatricula = Arq1.cdMatricula"
				modSULIB.glbSQL = modSULIB.glbSQL + " and PeriodoAquisicao.sqContrato = Arq1.sqContrato"
				modSULIB.glbSQL = modSULIB.glbSQL + " and PeriodoAquisicao.dtInicioPeriodo = Arq1.dtInicioPeriodo"
				modSULIB.glbSQL = modSULIB.glbSQL + " and PeriodoAquisicao.nrPeriodo <> Arq1.nrPeriodo and dtiniciosuspensao is null)"
				modSULIB.glbSQL = modSULIB.glbSQL + " and nrDiasSaldoFeriasPeriodo > 0 "
				modSULIB.glbSQL = modSULIB.glbSQL + " and dtiniciosuspensao is null"
				modSULIB.glbSQL = modSULIB.glbSQL + " order by cdMatricula,sqContrato,nrPeriodo,dtInicioPeriodo"
				' No recordset is passed to this open, and its rows are read from glbSnapShot
				' below.
				If (Not supCreateRecordset(modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sngOpen, glbPlataforma)) = 0 Then
				Else
					Exit Sub
				End If
				Do While Not glbSnapShot.EOF
					' strChave joins matricula, contract and start date, and a row is deleted and
					' reported only when its key differs from the previous row's key. The query
					' sorts by period number, so if nr 1 and nr 2 share a start date and sit next
					' to each other, nr 1 is removed and nr 2 is kept. A matching row that is not
					' adjacent starts a new run and is handled again.
					If strChave <> glbSnapShot("cdMatricula").Value & glbSnapShot("Sqcontrato").Value & glbSnapShot("dtInicioPeriodo").Value Then
						If LocExcluiPeriodo Then
							modSULIB.glbSQL = "Delete * from PeriodoAquisicao"
							modSULIB.glbSQL = modSULIB.glbSQL & " where cdMatricula = " & glbSnapShot("cdMatricula").Value
							modSULIB.glbSQL = modSULIB.glbSQL & "   and sqContrato = " & glbSnapShot("Sqcontrato").Value
							modSULIB.glbSQL = modSULIB.glbSQL + "   and dtInicioPeriodo = #" + Format6(glbSnapShot("dtInicioPeriodo").Value, "mm/dd/yyyy") + "#"
							modSULIB.glbSQL = modSULIB.glbSQL & "   and nrPeriodo = " & glbSnapShot("NrPeriodo").Value
							If (Not supCreateRecordset(modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sngExecute, glbPlataforma)) = 0 Then
							Else
								GoTo fimfunc
							End If
						End If
						' The key is saved after the delete, so the next rows in the same run fail
						' the comparison and are left alone.
						strChave = glbSnapShot("cdMatricula").Value & glbSnapShot("Sqcontrato").Value & glbSnapShot("dtInicioPeriodo").Value
						FilePrintLine6(1, glbSnapShot("cdMatricula").Value & "/" & glbSnapShot("Sqcontrato").Value & " " & glbSnapShot("NrPeriodo").Value & " " & glbSnapShot("dtInicioPeriodo").Value & " " & glbSnapShot("dtFimPeriodo").Value)
					End If
					glbSnapShot.MoveNext()
				Loop
				glbSnapShot.Close()
				FileClose6(1)
				Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Dim lArq As Long
				lArq = FileLen(RetornaDiretorioEmpresa() + "\ExcFer1.txt")
			End If
fimfunc:
		End If
	End Sub

	''' <summary>
	''' Rebuilds absence frequency movement from payroll history. For each selected employee it
	''' reads FichaFinanceira rows with calculation type 9, an Ausencia hour verba and retification
	''' flag B or I, optionally limited to the competence range on frmPrincipal. It then passes each
	''' numeric total to AtualizaMovimentoFrequencia.
	''' </summary>
	Public Sub GeraMovimentoFalta(dadosSelecaoFuncionario As Seleciona)
		Dim snpFichaFinanceira As DAORecordset
		Dim strCdVerbaHorasDia As String = ""
		Dim iNrRegistro As Integer
		Dim sLocIncluir As Short

		' A Yes sets sLocIncluir to True (-1); any other answer leaves it at 0.
		If modSULIB.supFMsgBox("Excluir o Movimento de Faltas? ", vbQuestion + vbYesNo, 0) = vbYes Then
			sLocIncluir = True
		End If

		Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

		ConverteForms.frmPrincipal.pnlAviso.Caption = "Aguarde... Processando "
		ConverteForms.frmPrincipal.pnlAviso.Refresh()

		modSULIB.glbSQL = "Select * from Ausencia"

		If (Not supCreateRecordset(modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sngOpen, glbPlataforma)) = 0 Then
		Else
			Exit Sub
		End If

		Do While Not glbSnapShot.EOF
			' Builds the list for the IN clause; verbas 101 and 102 give "101,102," before
			' trimming.
			strCdVerbaHorasDia = strCdVerbaHorasDia & glbSnapShot("cdVerbaHorasDia").Value & ","
			glbSnapShot.MoveNext()
		Loop

		glbSnapShot.Close()
		' Removes the trailing comma. Ausencia must have at least one row here, because an empty
		' list would give Mid a length of -1.
		strCdVerbaHorasDia = Mid(strCdVerbaHorasDia, 1, Len6(strCdVerbaHorasDia) - 1)
		modSULIB.glbSQL = "Select cdMatricula,sqContrato from Funcionario"
		modSULIB.glbSQL = modSULIB.glbSQL + " where Funcionario.cdMatricula > 0 "
		modSULIB.glbSQL = modSULIB.glbSQL + funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
		If (Not supCreateRecordset(modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sngOpen, glbPlataforma, sncFuncionario)) = 0 Then
		Else
			Exit Sub
		End If
		Do While Not sncFuncionario.EOF
			iNrRegistro = iNrRegistro + 1
			ConverteForms.frmPrincipal.pnlAviso.Caption = "Processando... " + CStr(iNrRegistro) + " de " + CStr(sncFuncionario.RecordCount)
			ConverteForms.frmPrincipal.pnlAviso.Refresh()
			modSULIB.glbSQL = "Select dtCompetencia, tpCalculo, cdVerba, inRetificacao, vlComplemento as Total from FichaFinanceira"
			modSULIB.glbSQL = modSULIB.glbSQL & " where FichaFinanceira.cdMatricula = " & sncFuncionario("cdMatricula").Value
			modSULIB.glbSQL = modSULIB.glbSQL & "   and FichaFinanceira.sqContrato = " & sncFuncionario("Sqcontrato").Value
			' Both masked fields hold month/year text, and the "01/" prefix turns each into the
			' first day of its month. The range is added only when both values parse as dates;
			' otherwise every competence is read.
			If IsDate6("01/" + ConverteForms.frmPrincipal.mskDtDe.FormattedText) And IsDate6("01/" + ConverteForms.frmPrincipal.mskDtAte.FormattedText) Then
				modSULIB.glbSQL = modSULIB.glbSQL + " and dtCompetencia between "
				modSULIB.glbSQL = modSULIB.glbSQL + "#" + Format6("01/" + ConverteForms.frmPrincipal.mskDtDe.FormattedText, "mm/dd/yyyy") + "# "
				modSULIB.glbSQL = modSULIB.glbSQL + " and #" + Format6("01/" + ConverteForms.frmPrincipal.mskDtAte.FormattedText, "mm/dd/yyyy") + "# "
			End If
			modSULIB.glbSQL = modSULIB.glbSQL + "   and FichaFinanceira.tpCalculo = 9"
			modSULIB.glbSQL = modSULIB.glbSQL + "   and FichaFinanceira.cdVerba in (" + strCdVerbaHorasDia + ")"
			modSULIB.glbSQL = modSULIB.glbSQL + "   and (inRetificacao = 'B' or inRetificacao = 'I')"
			If (Not supCreateRecordset(modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.sngOpen, glbPlataforma, snpFichaFinanceira)) = 0 Then
			Else
				Exit Sub
			End If

			' Entries whose Total is not numeric are skipped.
			Do While Not snpFichaFinanceira.EOF
				If IsNumeric6(snpFichaFinanceira("Total").Value) Then
					' When exclusion was chosen, each entry is first sent with the seventh
					' argument set to True. The call below then always runs with False, so
					' exclusion mode makes two calls per entry and normal mode makes one.
					If sLocIncluir Then
						AtualizaMovimentoFrequencia(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, snpFichaFinanceira("cdVerba").Value, CStr(snpFichaFinanceira("DtCompetencia").Value), snpFichaFinanceira("inRetificacao").Value, snpFichaFinanceira("Total").Value, sLocIncluir, True, snpFichaFinanceira("tpCalculo").Value)
					End If
					AtualizaMovimentoFrequencia(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, snpFichaFinanceira("cdVerba").Value, CStr(snpFichaFinanceira("DtCompetencia").Value), snpFichaFinanceira("inRetificacao").Value, snpFichaFinanceira("Total").Value, False, True, snpFichaFinanceira("tpCalculo").Value)
				End If
				snpFichaFinanceira.MoveNext()
			Loop
			snpFichaFinanceira.Close()
			sncFuncionario.MoveNext()
		Loop
		sncFuncionario.Close()
		ConverteForms.frmPrincipal.pnlAviso.Refresh()
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		' Lets the form handle pending messages before control returns to the caller.
		DoEvents6()
	End Sub
End Module
