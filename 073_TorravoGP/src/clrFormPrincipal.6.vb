' Runs maintenance routines and reports for employee records from a form controller built on the
' SULibrary base controller. FaixaTempo lists the time-band movement rows with band code 5 and can
' delete them with their history rows. PeriodosFerias prints vacation acquisition periods, and
' ImportaFicha runs a stored procedure once per active employee. Each routine fills the shared
' globals glbSQL, snpWork and glbSnapShot, and reads the first record set before opening the next.
' The report routines must get a true result from supInicializaRelatorio before they print and
' must call supFinalizaRelatorio at the end.
Option Strict Off
Option Explicit On
Imports SULibrary
Imports VBLibrary
Partial Public Class clrFormPrincipal
	Inherits SULibrary.SUControlador

	''' <summary>
	''' Selection options filled here, shown to the user by frmSeleciona, then turned into extra
	''' WHERE text by funSQLSelecao, so the query reads whatever the selection form leaves in it.
	''' </summary>
	Private dadosSelecaoFuncionario As New Seleciona

	Public Sub New(ByVal parForm As SUControls.ISUForm)
		' Hands the form to the base controller, which exposes it through MyBase.Form.
		MyBase.New(parForm)
	End Sub

	Private Sub FaixaTempo()

		' Stays 0 when deletion is declined and becomes -1 (VB True) when confirmed, so the Short
		' can be tested directly with Not below.
		Dim Executa As Short

		'FUNCIONÁRIOS NORMAIS
		dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
		dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
		dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
		dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
		dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
		dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"

		GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

		' The report header is four "<@...@>" segments: company name, listing title, reference
		' month as mm/yyyy and report name; when this returns False nothing is read or deleted.
		If supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") & "@>" & "<@Listagem dos Funcionários @>" & "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & "<@Relatório de FaixaTempo@>", Nothing) Then 'Ativação do Form SIRHSU

			Executa = 0
			If supFMsgBox("Confirma Exclusão do Movimento de Faixa Tempo?", vbQuestion + vbYesNo, 0) = vbYes Then Executa = -1 'Se clicado Sim retorna -1

			' A declined deletion skips the backup question and only lists; a confirmed deletion
			' also needs a Yes to the backup question, and a No there ends the routine without
			' reading anything.
			If Executa = 0 OrElse supFMsgBox("Efetuou Backup da Base de Dados?", vbQuestion + vbYesNo, 0) = vbYes Then

				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

				glbSQL = "Select * from Funcionario"
				glbSQL = glbSQL & " where cdMatricula > 0"
				' Only employees that pass the selection filter and have at least one movement row
				' with band 5 come into snpWork.
				glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
				glbSQL = glbSQL & " and exists (Select * from MovimentoFaixaTempo"
				glbSQL = glbSQL & " where MovimentoFaixaTempo.cdMatricula =Funcionario.cdMatricula"
				glbSQL = glbSQL & "   and MovimentoFaixaTempo.sqContrato =Funcionario.sqContrato"
				glbSQL = glbSQL & "   and cdFaixa = 5)"
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenForwardOnly, glbPlataforma, snpWork) Then Exit Sub

				Do While Not snpWork.EOF

					glbSQL = "Select * from MovimentoFaixaTempo"
					glbSQL = glbSQL & " where cdMatricula =" & snpWork("cdMatricula").Value
					glbSQL = glbSQL & "   and sqContrato =" & snpWork("sqContrato").Value
					glbSQL = glbSQL & "   and cdFaixa = 5"
					' With no record set argument the result lands in glbSnapShot, which is why it
					' is read and closed next.
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenForwardOnly, glbPlataforma) Then Exit Sub

					' glbParametro records whether this employee had a band-5 row, and it gates
					' the deletion block below.
					glbParametro = False

					' Only the first matching movement row is printed per employee, even if there
					' are several.
					If Not glbSnapShot.EOF Then
						supImprimeLinha(glbSnapShot("cdMatricula").Value & "/" & glbSnapShot("sqContrato").Value & " Início Movto =" & glbSnapShot("dtInicioMovto").Value & " Admissão =" & snpWork("dtAdmissao").Value, "")
						glbParametro = True
					End If
					glbSnapShot.Close()

					' Not on the Short: with Executa = 0, Not gives -1 (true) and jumps past the
					' deletes; with Executa = -1, Not gives 0 and the deletes run.
					If Not Executa Then GoTo Proximo
					If glbParametro Then
						' The history tables and then MovimentoFaixaTempo are cleared inside one
						' transaction, so the commit applies all five band-5 deletes for this
						' matricula and contract together.
						supBeginTrans()
						glbSQL = "DELETE * FROM HistoricoFaixaTempoCicloWork"
						glbSQL = glbSQL & " where (cdMatricula = " & snpWork("cdMatricula").Value
						glbSQL = glbSQL & " and sqContrato = " & snpWork("sqContrato").Value & ")"
						glbSQL = glbSQL & " and CdFaixa = 5"
						supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)
						glbSQL = "DELETE FROM HistoricoFaixaTempoConcessao"
						glbSQL = glbSQL & " WHERE (cdMatricula = " & snpWork("cdMatricula").Value
						glbSQL = glbSQL & " AND sqContrato = " & snpWork("sqContrato").Value & ")"
						glbSQL = glbSQL & " AND CdFaixa = 5"
						supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)
						glbSQL = "DELETE FROM HistoricoFaixaTempoPagto"
						glbSQL = glbSQL & " WHERE (cdMatricula = " & snpWork("cdMatricula").Value
						glbSQL = glbSQL & " AND sqContrato = " & snpWork("sqContrato").Value & ")"
						glbSQL = glbSQL & " AND CdFaixa = 5"
						supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)
						glbSQL = "DELETE FROM HistoricoFaixaTempo"
						glbSQL = glbSQL & " WHERE (cdMatricula = " & snpWork("cdMatricula").Value
						glbSQL = glbSQL & " AND sqContrato = " & snpWork("sqContrato").Value & ")"
						glbSQL = glbSQL & " AND CdFaixa = 5"
						supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)
						glbSQL = "DELETE * FROM MovimentoFaixaTempo"
						glbSQL = glbSQL & " WHERE (CdMatricula = " & snpWork("cdMatricula").Value
						glbSQL = glbSQL & " AND SqContrato = " & snpWork("sqContrato").Value & ")"
						glbSQL = glbSQL & " AND CdFaixa = 5"
						supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)
						supCommitTrans()
					End If
Proximo:
					' Cancellation is checked after each employee, so the deletes already
					' committed for the current one stay in place.
					If glbRelatorioCancelado Then Exit Do
					snpWork.MoveNext()

				Loop

				snpWork.Close()

				supFinalizaRelatorio(Nothing)

			End If

		End If

		' Reached on every path that does not exit early, restoring the cursor set before the
		' query.
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		supFechaForm()
		VB6Methods.DoEvents6()

	End Sub

	Public Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
		Try
			' Escape only sets the cancel flag in the desktop environment while the execution
			' panel is showing.
			If KeyCode = System.Windows.Forms.Keys.Escape Then
				If supAmbienteDesktop() AndAlso Me.pnlExecucao.Visible Then
					LocCancela = True
				End If
			End If
		Catch
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub Form_Load()

		Try
			'Posiciona os forms no centro da tela
			ajustaPropriedadesPadrao(MyBase.Form)
			' LocPriVez is set during load, before the labels are made transparent.
			LocPriVez = True
			'Faz com que os labels fiquem transparentes
			supTornaLabelTransparente(MyBase.Form)
		Catch
			' Any error during load is handed to supTrataErro.
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Private Sub ImportaFicha()

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

		Dim ContaTotal As Integer
		Dim ContrInicial As String = ""
		Dim Cont As Integer
		' X(0) is never filled; keys start at index 1, which is why the loop below starts at 1.
		Dim X(0) As String

		' Only employees without a rescission date are processed.
		glbSQL = "Select cdmatricula,sqContrato from Funcionario where dtRescisao is null   "
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenForwardOnly, glbPlataforma, snpWork) Then Exit Sub

		ReDim LocFichaFinanceira(0)
		Do While Not snpWork.EOF

			ReDim Preserve X(VB6ArrayMethods.UBound6(X, 1) + 1)
			' Each key is the matricula padded to 7 digits followed by the contract padded to 2,
			' e.g. matricula 123 and contract 1 give "000012301".
			X(VB6ArrayMethods.UBound6(X, 1)) = VB6Methods.Format6(snpWork("cdMatricula").Value, "0000000", 0, 0)
			X(VB6ArrayMethods.UBound6(X, 1)) &= VB6Methods.Format6(snpWork("sqContrato").Value, "00", 0, 0)

			snpWork.MoveNext()

		Loop

		snpWork.Close()

		ContaTotal = 0
		' Keys are split back with Mid: positions 1–7 give "0000123" and 8–9 give "01"; Val turns
		' the first part into 123 for the procedure call.
		For Cont = 1 To VB6ArrayMethods.UBound6(X, 1)
			ContaTotal = ContaTotal + 1
			If supAmbienteDesktop() Then
				' Progress text shows the running count against the total number of keys, with
				' DoEvents letting the panel repaint.
				Me.pnlExecucao.Caption = "Aguarde.... Selecionando " & ContaTotal & " de " & VB6ArrayMethods.UBound6(X, 1)
				VB6Methods.DoEvents6()
			End If
			glbSQL = "Insert into tempdb.dbo.FichaFinanceira select * from Gp0001Mirovex.dbo.FichaFinanceira  "
			glbSQL = glbSQL & " where cdMatricula =" & Mid(X(Cont), 1, 7)
			glbSQL = glbSQL & " and  sqContrato =" & Mid(X(Cont), 8, 2)

			glbSQL = "Select * from tempdb.dbo.FichaFinanceira"
			glbSQL = glbSQL & " where cdMatricula =" & Mid(X(Cont), 1, 7)
			glbSQL = glbSQL & " and  sqContrato =" & Mid(X(Cont), 8, 2)

			glbSQL = "Select * from tempdb.dbo.Work001"
			glbSQL = glbSQL & " where nr=1"

			glbSQL = "exec SP_Leitura"

			glbSQL = "exec sp_LeituraFicha "
			glbSQL = glbSQL & "'N'"
			glbSQL = glbSQL & "," & Val(Mid(X(Cont), 1, 7))
			glbSQL = glbSQL & "," & Mid(X(Cont), 8, 2)
			glbSQL = glbSQL & ",'07/01/2005'"
			glbSQL = glbSQL & ",9"
			glbSQL = glbSQL & ",1"
			glbSQL = glbSQL & ",1013"
			glbSQL = glbSQL & ",'B' "

			' A failure of the procedure call ends the whole loop, and the remaining employees are
			' not processed.
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenForwardOnly, glbPlataforma) Then Exit For

			glbSnapShot.Close()

		Next

	End Sub

	Private Sub PeriodosFerias()

		If supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") & "@>" & "<@Listagem dos Funcionários @>" & "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & "<@Relatório de Períodos de Férias@>", Nothing) Then 'Ativação do Form SIRHSU

			' Picks acquisition periods with a vacation balance whose start day matches the
			' admission day, when another period with a balance starts in the same year and month
			' on a different day that is not the admission day, and no concession period starts on
			' the first period's start date.
			glbSQL = "select Funcionario.cdMatricula,Funcionario.sqContrato,dtAdmissao,x1.nrPeriodo,dtInicioPeriodo,dtFimPeriodo,dtrescisao from periodoaquisicao as x1,Funcionario"
			glbSQL = glbSQL & " where Funcionario.cdMatricula = x1.cdMatricula"
			glbSQL = glbSQL & "  and Funcionario.sqContrato = x1.sqContrato"
			glbSQL = glbSQL & " and nrDiasSaldoFeriasPeriodo > 0"
			glbSQL = glbSQL & " and day(x1.dtInicioPeriodo) = day(dtAdmissao)"
			glbSQL = glbSQL & " and exists(select cdMatricula from Periodoaquisicao"
			glbSQL = glbSQL & " where Periodoaquisicao.cdMatricula = x1.cdMatricula"
			glbSQL = glbSQL & " and PeriodoAquisicao.sqContrato = x1.sqContrato"
			glbSQL = glbSQL & " and nrDiasSaldoFeriasPeriodo > 0"
			glbSQL = glbSQL & " and year(PeriodoAquisicao.dtInicioPeriodo) = year(x1.dtInicioPeriodo)"
			glbSQL = glbSQL & " and month(PeriodoAquisicao.dtInicioPeriodo) = month(x1.dtInicioPeriodo)"
			glbSQL = glbSQL & " and day(PeriodoAquisicao.dtInicioPeriodo) <> day(x1.dtInicioPeriodo)"
			glbSQL = glbSQL & " and day(PeriodoAquisicao.dtInicioPeriodo) <> day(dtAdmissao))"
			glbSQL = glbSQL & " and not exists(Select * from PeriodoConcessao"
			glbSQL = glbSQL & " where PeriodoConcessao.cdMatricula = x1.cdMatricula"
			glbSQL = glbSQL & " and PeriodoConcessao.sqContrato = x1.sqContrato"
			glbSQL = glbSQL & " and PeriodoConcessao.dtInicioPeriodo =x1.dtInicioPeriodo)"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenForwardOnly, glbPlataforma, snpWork) Then Exit Sub

			' One 132-character buffer is reused for every line; supMontaLinha writes each value
			' at a fixed column and width.
			Dim Linha As String = Space(132)

			Do While Not snpWork.EOF

				glbSQL = "Select * from PeriodoAquisicao"
				glbSQL = glbSQL & " where cdMatricula =" & snpWork("cdMatricula").Value
				glbSQL = glbSQL & "   and sqContrato =" & snpWork("sqContrato").Value
				' For each selected row, all acquisition periods of that employee are read, not
				' just the selected one.
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.OpenForwardOnly, glbPlataforma) Then Exit Sub

				supMontaLinha(Linha, snpWork("cdMatricula").Value, 7, "D", 1)
				supMontaLinha(Linha, snpWork("sqContrato").Value, 2, "D", 9)
				' Employee columns: matricula at 1 (width 7), contract at 9 (width 2) and
				' admission date at 12 (width 10); period number, start and end follow at 24, 27
				' and 38.
				supMontaLinha(Linha, snpWork("dtAdmissao").Value, 10, "D", 12)

				Do While Not glbSnapShot.EOF

					supMontaLinha(Linha, glbSnapShot("NrPeriodo").Value, 2, "D", 24)
					supMontaLinha(Linha, glbSnapShot("dtInicioPeriodo").Value, 10, "D", 27)
					supMontaLinha(Linha, glbSnapShot("dtFimPeriodo").Value, 10, "D", 38)

					' Periods whose start day equals the admission day get the "<=" marker at
					' column 49.
					If Day(CDate(glbSnapShot("dtInicioPeriodo").Value)) = Day(CDate(snpWork("dtAdmissao").Value)) Then
						supMontaLinha(Linha, "<=", 2, "D", 49)
					End If

					supImprimeLinha(Linha, "")

					glbSnapShot.MoveNext()

				Loop

				glbSnapShot.Close()

				snpWork.MoveNext()

			Loop

			snpWork.Close()

			supFinalizaRelatorio(Nothing)

		End If

	End Sub

	''' <summary>
	''' One financial record row: dates and several amounts are kept as strings, while quantities,
	''' hours and the other values are Double.
	''' </summary>
	Friend Structure typFichaFinanceira_Private
		Public DtCompetencia As String
		Public tpCalculo As Short
		Public sqHabilitacao As Short
		Public cdVerba As Short
		Public inRetificacao As String
		Public DtPagamento As String
		Public vlComplemento As String
		Public vlBaseCalculo As Double
		Public VlIntegral As Double
		Public VlMensal As Double
		Public QtIntegral As Double
		Public QtMensal As Double
		Public InGerado As String
		Public vlAuxiliar As Double
		Public qtHorasIntegral As Double
		Public qtHorasMensal As Double
		Public inHabilitadoMovto As String
	End Structure

End Class
