' Two routines rebuild per-employee history tables for the employees matched by the user's
' selection criteria. AtualizaHistoricoVinculo asks whether to delete all employment-link history,
' or only entries starting on the reference date, or otherwise to align each contract's earliest
' entry with its admission month; it then inserts a starting entry for every selected contract
' left without any history. AtualizaPeriodos13Slr can delete the reference year's 13th-salary
' rows, then clears dtAltFer13s and recomputes the periods of each active eligible employee
' through modCALCULO.AtualizaPeriodo13S. Both build their SQL in glbSQL and share glbDtRef, plus
' locTotal and LocSeq, which drive the progress bar on frmPrincipal. AtualizaPeriodos13Slr reads
' glbDtRef without loading it, so the reference date must already be set when it runs.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports GP


Partial Module modGPATU

	'=========================================================================================================================================
	'ROTINA: GERACAO DE TABELAS COM DADOS DOS FUNCIONARIOS
    '=========================================================================================================================================
	
	Public Sub AtualizaHistoricoVinculo(dadosSelecaoFuncionario As Seleciona)
		Dim snpVinculo As DAORecordset
		Dim snpHist As DAORecordset
		Dim snpFuncReajuste As DAORecordset
		
		On Error GoTo ErrorHandler

        ' The reference date is reloaded on each call; the second branch uses it to pick which
        ' history entries to delete.
        glbDtRef = LeDataReferencia
        glbcdOrganogramaPrincipal = CShort(BuscaOrganogramaPrincipal)

        ' A Yes here deletes every history entry of the selected contracts. Otherwise a Yes to the
        ' second prompt deletes only entries starting on the reference date, and No to both
        ' realigns the earliest entries. Whatever the answer, control then reaches the final step,
        ' which recreates a starting entry for each contract left with no history.
        If supFMsgBox("Exclusão dos Históricos de Vínculo?", vbYesNo + vbQuestion, 0) = vbYes Then

            ' The fixed condition cdMatricula > 0 gives the filter from funSQLSelecao an existing
            ' WHERE clause to be appended to.
            glbSQL = "Select cdMatricula,sqContrato from Funcionario Where cdMatricula > 0 "
			glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaSet, glbPlataforma, snpVinculo) Then Exit Sub

            If Not snpVinculo.EOF Then

				frmPrincipal.panStatus.Visible = True
				
				' Moving to the last row and back forces the DAO dynaset to be fully populated, so
				' RecordCount is the real total and not just the rows visited so far.
				snpVinculo.MoveLast(0)
				snpVinculo.MoveFirst()
                ' locTotal is the percentage each record adds; with 40 records it is 2.5, and
                ' LocSeq reaches 100 after the 40th. The EOF guard prevents a division by zero on
                ' an empty result, and in that case the loop does not run.
                locTotal = 100 / snpVinculo.RecordCount

			End If

            frmPrincipal.panStatus.FloodPercent = 0
            LocSeq = 0

            frmPrincipal.pnlAviso.Caption = "Excluindo Histórico de Vínculo"


            Do While Not snpVinculo.EOF

                LocSeq = LocSeq + locTotal
                ' CShort rounds the running total to a whole percentage; for example 7.5 becomes
                ' 8.
                frmPrincipal.panStatus.FloodPercent = CShort(LocSeq)

                glbSQL = "Delete from HistoricoVinculo"
                glbSQL = glbSQL & " WHERE HistoricoVinculo.cdMatricula =" & snpVinculo.Fields("cdMatricula").Value
				glbSQL = glbSQL & " AND HistoricoVinculo.sqContrato =" & snpVinculo.Fields("Sqcontrato").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then Exit Sub


                snpVinculo.MoveNext()

            Loop


            snpVinculo.Close()

        ElseIf supFMsgBox("Geração dos Históricos de Vínculo do Mês?", vbYesNo + vbQuestion, 0) = vbYes Then

            glbSQL = "Select cdMatricula,sqContrato from Funcionario Where cdMatricula > 0 "
			glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaSet, glbPlataforma, snpVinculo) Then Exit Sub

            If Not snpVinculo.EOF Then

				frmPrincipal.panStatus.Visible = True
				
				snpVinculo.MoveLast(0)
				snpVinculo.MoveFirst()
                locTotal = 100 / snpVinculo.RecordCount

			End If

            frmPrincipal.panStatus.FloodPercent = 0
            LocSeq = 0

            frmPrincipal.pnlAviso.Caption = "Excluindo Histórico de Vínculo"


            Do While Not snpVinculo.EOF


                LocSeq = LocSeq + locTotal
                frmPrincipal.panStatus.FloodPercent = CShort(LocSeq)

                glbSQL = "Delete from HistoricoVinculo"
                glbSQL = glbSQL & " WHERE HistoricoVinculo.cdMatricula =" & snpVinculo.Fields("cdMatricula").Value
				glbSQL = glbSQL & " AND HistoricoVinculo.sqContrato =" & snpVinculo.Fields("Sqcontrato").Value
                ' Only entries whose dtInicio equals the reference date exactly are removed. The
                ' date is written month/day/year between # signs, the form Access-style SQL date
                ' literals take.
                glbSQL = glbSQL & " AND dtInicio =#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then Exit Sub


                snpVinculo.MoveNext()

            Loop


            snpVinculo.Close()

        Else


            ' This branch also reads the admission date and link code, because it may insert or
            ' correct a history entry from them.
            glbSQL = "Select cdVinculoEmpregaticio, cdMatricula,sqContrato , DtAdmissao from Funcionario Where cdMatricula > 0 "
            glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaSet, glbPlataforma, snpFuncReajuste) Then Exit Sub

            frmPrincipal.pnlAviso.Caption = "Recriando Histórico de Vínculo Inicial"

            Do While Not snpFuncReajuste.EOF

                ' Ordering by dtInicio ascending with TOP 1 returns the contract's earliest
                ' history entry.
                glbSQL = "SELECT TOP 1 * from HistoricoVinculo"
                glbSQL = glbSQL & " WHERE HistoricoVinculo.cdMatricula =" & snpFuncReajuste.Fields("cdMatricula").Value
                glbSQL = glbSQL & " AND HistoricoVinculo.sqContrato =" & snpFuncReajuste.Fields("Sqcontrato").Value
                glbSQL = glbSQL & " order by HistoricoVinculo.cdMatricula , HistoricoVinculo.sqContrato , HistoricoVinculo.dtInicio ASC "

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaSet, glbPlataforma, snpHist) Then Exit Sub

                ' With no history at all, an entry is inserted that starts on the first day of the
                ' admission month and uses the employee's current link code.
                If snpHist.EOF Then 'não existe registro de vinculo

                    glbSQL = " INSERT INTO HistoricoVinculo (CdMatricula,SqContrato,dtInicio,cdVinculoEmpregaticio) values("
                    glbSQL = glbSQL & snpFuncReajuste.Fields("cdMatricula").Value & ","
                    glbSQL = glbSQL & snpFuncReajuste.Fields("Sqcontrato").Value & ",#"
                    ' The start date is built by keeping only the admission month and year and
                    ' prefixing day 01; the result is then rewritten as month/day/year for the #
                    ' literal.
                    glbSQL = glbSQL & Format6("01" & "/" & Format6(snpFuncReajuste.Fields("dtAdmissao").Value, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#,"
                    glbSQL = glbSQL & snpFuncReajuste.Fields("cdVinculoEmpregaticio").Value & ")"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then GoTo ErrorHandler

                ElseIf Year(snpHist.Fields("dtInicio").Value) > Year(snpFuncReajuste.Fields("dtAdmissao").Value) Or (Year(snpHist.Fields("dtInicio").Value) = Year(snpFuncReajuste.Fields("dtAdmissao").Value) And Month(snpHist.Fields("dtInicio").Value) > Month(snpFuncReajuste.Fields("dtAdmissao").Value)) Then

                    ' Reached when the earliest entry starts in a later month than the admission.
                    ' For example, an entry from June 2021 with admission in March 2021 is moved
                    ' back to 1 March 2021. Entries starting in the admission month or earlier are
                    ' left unchanged. The WHERE matches on the earliest entry's link code, so
                    ' every entry of that contract with the same code receives the new date.
                    glbSQL = " UPDATE HistoricoVinculo SET dtInicio = #"
                    glbSQL = glbSQL & Format6("01" & "/" & Format6(snpFuncReajuste.Fields("dtAdmissao").Value, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " WHERE HistoricoVinculo.cdMatricula =" & snpFuncReajuste.Fields("cdMatricula").Value
                    glbSQL = glbSQL & " AND HistoricoVinculo.sqContrato =" & snpFuncReajuste.Fields("Sqcontrato").Value
                    glbSQL = glbSQL & " AND HistoricoVinculo.cdVinculoEmpregaticio =" & snpHist.Fields("cdVinculoEmpregaticio").Value

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then GoTo ErrorHandler

                End If

                ' snpHist is reopened for each employee, so it is closed here before moving on.
                snpHist.Close()

                snpFuncReajuste.MoveNext()

            Loop

            snpFuncReajuste.Close()

        End If

        ' From here on the code runs after every branch above.
        frmPrincipal.pnlAviso.Caption = "Atualizando Histórico de Vínculo"
        DoEvents6()

        ' The correlated subquery matches both matrícula and contract, so this returns employees
        ' whose current contract has no HistoricoVinculo row, even if another contract with the
        ' same matrícula has one.
        glbSQL = "SELECT Funcionario.* from Funcionario  "
        glbSQL = glbSQL & " where cdMatricula not in (select cdMatricula from HistoricoVinculo "
        glbSQL = glbSQL & " where HistoricoVinculo.cdMatricula = Funcionario.cdMatricula "
        glbSQL = glbSQL & " and HistoricoVinculo.sqContrato = Funcionario.SqContrato) "
        glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaSet, glbPlataforma, snpFuncReajuste) Then Exit Sub
		
		If Not snpFuncReajuste.EOF Then
			
			frmPrincipal.panStatus.Visible = True
			
			snpFuncReajuste.MoveLast(0)
			snpFuncReajuste.MoveFirst()
			locTotal = 100 / snpFuncReajuste.RecordCount
			
		End If
		
		frmPrincipal.panStatus.FloodPercent = 0
		LocSeq = 0
		
		Do While Not snpFuncReajuste.EOF
			
            glbSQL = " insert into HistoricoVinculo (CdMatricula,SqContrato,dtInicio,cdVinculoEmpregaticio) values("
            glbSQL = glbSQL & snpFuncReajuste.Fields("cdMatricula").Value & ","
            glbSQL = glbSQL & snpFuncReajuste.Fields("Sqcontrato").Value & ",#"
            glbSQL = glbSQL & Format6("01" & "/" & Format6(snpFuncReajuste.Fields("dtAdmissao").Value, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#,"
            glbSQL = glbSQL & snpFuncReajuste.Fields("cdVinculoEmpregaticio").Value & ")"

            ' A failed insert closes the recordset and stops the loop; rows already inserted for
            ' earlier employees stay in place.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then
				snpFuncReajuste.Close()
                Exit Sub
            End If
			
			LocSeq = LocSeq + locTotal
			
			frmPrincipal.panStatus.FloodPercent = CShort(LocSeq)
			
			' Yielding lets the form repaint the progress bar during long runs.
			DoEvents6()
			
			snpFuncReajuste.MoveNext()
			
		Loop 
		
        snpFuncReajuste.Close()
		
		Exit Sub
		
ErrorHandler: 
		' supVerificaErro decides the outcome: 1 retries the failing statement, 2 leaves the
		' routine, and any other value calls supRollback before the routine ends.
		Select Case supVerificaErro(Err)
			Case 1
				Resume
            Case 2
                Exit Sub
            Case Else
                supRollback()
		End Select
	End Sub
	
	'------------------------------------------------------------------------------------------------------------------------------------------------
	'elimina registros indevidamente gerados de periodos de 13o. salario
	'dentro do periodo selecionado
	'------------------------------------------------------------------------------------------------------------------------------------------------
	Public Sub AtualizaPeriodos13Slr(dadosSelecaoFuncionario As Seleciona)
        ' Stays 0 unless the user confirms deleting installments. It is then set to -1, the value
        ' of True, so the If below treats it as a flag.
        Dim ApagaParcelas As Short
		
        If supFMsgBox("Exclusão dos Períodos de 13º Salário", vbYesNo + vbQuestion, 0) = vbYes Then

            'definir regra de exclusão
            If supFMsgBox("Exclusão das Parcelas Programadas (Salvo Ficha Financeira)", vbYesNo + vbQuestion, 0) = vbYes Then
                ApagaParcelas = -1
            End If

            glbSQL = "Select cdMatricula,sqContrato from Funcionario Where cdMatricula > 0 "
			glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
            ' snpWork is a shared recordset, not a local one; it is closed again after the
            ' deletion loop.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaSet, glbPlataforma, snpWork) Then GoTo ErrorHandler

            If Not snpWork.EOF Then
                frmPrincipal.panStatus.Visible = True
                snpWork.MoveLast(0)
                snpWork.MoveFirst()
                locTotal = 100 / snpWork.RecordCount
            End If

            frmPrincipal.panStatus.FloodPercent = 0
            LocSeq = 0


            frmPrincipal.pnlAviso.Caption = "Excluindo Periodos 13º Slr."


            Do While Not snpWork.EOF

                LocSeq = LocSeq + locTotal
                frmPrincipal.panStatus.FloodPercent = CShort(LocSeq)

                'apaga aquisição
                glbSQL = "Delete from Periodo13SAquisicao"
                glbSQL = glbSQL & " WHERE Periodo13SAquisicao.cdMatricula =" & snpWork.Fields("cdMatricula").Value
                glbSQL = glbSQL & " AND Periodo13SAquisicao.sqContrato =" & snpWork.Fields("Sqcontrato").Value
                ' Deletion is limited to the reference year, so periods of other years remain.
                glbSQL = glbSQL & " AND NrAnoPeriodo =" & Year(glbDtRef)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then GoTo ErrorHandler

                'apaga meses trabalhados
                glbSQL = "Delete from Periodo13SAquisicaoMesesTrab"
                glbSQL = glbSQL & " WHERE Periodo13SAquisicaoMesesTrab.cdMatricula =" & snpWork.Fields("cdMatricula").Value
                glbSQL = glbSQL & " AND Periodo13SAquisicaoMesesTrab.sqContrato =" & snpWork.Fields("Sqcontrato").Value
                glbSQL = glbSQL & " AND year(dtCompetencia) =" & Year(glbDtRef)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then GoTo ErrorHandler

                'apaga Parcelas (faixa)
                If ApagaParcelas Then
                    ' Installments are deleted only if the second prompt was answered Yes, and
                    ' then only those whose dtParcela falls in the reference year.
                    glbSQL = "Delete from Periodo13SParcelas"
                    glbSQL = glbSQL & " WHERE Periodo13SParcelas.cdMatricula =" & snpWork.Fields("cdMatricula").Value
                    glbSQL = glbSQL & " AND Periodo13SParcelas.sqContrato =" & snpWork.Fields("Sqcontrato").Value
                    glbSQL = glbSQL & " AND year(dtParcela) =" & Year(glbDtRef)
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then GoTo ErrorHandler
                End If

                snpWork.MoveNext()

            Loop

            snpWork.Close()

        End If

        ' dtAltFer13s is cleared for all selected employees, whether or not the deletion above was
        ' confirmed.
        glbSQL = "Update Funcionario set dtAltFer13s = null"
        glbSQL = glbSQL & " where cdMatricula > 0"
        glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then GoTo ErrorHandler

		
		glbSQL = "SELECT * from Funcionario  "
        ' Only employees flagged In13Sal = 'S' and without a termination date are recalculated, in
        ' matrícula and contract order.
        glbSQL = glbSQL & " where In13Sal = 'S' and dtRescisao is null "
		glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
		glbSQL = glbSQL & " order by cdMatricula, sqContrato"

        frmPrincipal.pnlAviso.Caption = "Atualizando Períodos de 13º Salário"
        DoEvents6()

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaSet, glbPlataforma, sncFuncionario) Then GoTo ErrorHandler


        glbSQL = "Select * from Instalacao13Salario"
        ' The installation settings stay open through the whole loop and are closed only after it;
        ' this routine does not read any field from them itself.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaSet, glbPlataforma, snpInstalacaoGeral) Then GoTo ErrorHandler

        If Not sncFuncionario.EOF Then

            frmPrincipal.panStatus.Visible = True

            sncFuncionario.MoveLast(0)
            sncFuncionario.MoveFirst()
            locTotal = 100 / sncFuncionario.RecordCount

        End If

        frmPrincipal.panStatus.FloodPercent = 0
        LocSeq = 0

        'Gera a Escala 1 ou 2 e o calendário de DSR
		Call Calendario_A0_GeraEscala(glbDtRef, 0, 0, 0, False, True)
        ' The scale and DSR calendar for the reference date, and this group global, are prepared
        ' once here before the per-employee recalculation.
        glbGrupo3370 = LeituraGrupo3370()

        Do While Not sncFuncionario.EOF

            ' The key fields are converted to Integer and Short to match the parameters of the
            ' recalculation routine.
            Call modCALCULO.AtualizaPeriodo13S(CInt(sncFuncionario.Fields("cdMatricula").Value), CShort(sncFuncionario.Fields("Sqcontrato").Value))

            LocSeq = LocSeq + locTotal

            frmPrincipal.panStatus.FloodPercent = CShort(LocSeq)

            DoEvents6()
            sncFuncionario.MoveNext()

        Loop

        sncFuncionario.Close()
        snpInstalacaoGeral.Close()

' There is no On Error statement in this routine, so this label is reached only by a GoTo after a
' failed call or by normal flow; a runtime error instead passes up to the caller.
ErrorHandler: 
    End Sub
	
End Module
