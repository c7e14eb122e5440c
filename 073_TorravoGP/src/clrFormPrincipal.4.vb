' Regenerates the discount verbas 1021, 1022 and 1023 in FichaFinanceira for one or two payroll
' competences, using each employee's absence, leave and vacation day counts.
' GeraVerbasFormadorasFicha sets glcDataCalculo and calls GeraVerbasFichaFinanceira for the month
' two before glbDtRef and then for the month before it, and after that checks the criticism file.
' Each call runs in its own transaction. It deletes the competence's earlier rows, selects the
' employees active in that month, lets the calendar routines fill the shared day counters for each
' employee, writes history and inserts one row per non-zero counter. State passes between the
' steps through form-level globals such as glbSQL, sncFuncionario, glcDataCalculo and LocCancela.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrFormPrincipal
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Rebuilds the three generated discount verbas for the competence PData inside a single
    ''' transaction. It either commits every employee processed or, on an error or a history
    ''' failure, rolls back all of them.
    ''' </summary>
    Public Sub GeraVerbasFichaFinanceira(PData As String)

        ' Any runtime error from here on jumps to L4, which rolls back the competence's
        ' transaction and leaves without a message.
        On Error GoTo L4

        ' A new history object is created for each competence. Its matricula, contract and start
        ' date are overwritten for each employee before Servico is called.
        glfHistorico = New clsHistorico

        glfHistorico.NBCASPData_Leitura()

        Call Calendario_A0_GeraEscala(PData, 0, 0, CStr(0), False, True)

        Call CarregaArrayVerba()

        'Inicia a transação
        Call supBeginTrans()

        '------------------------------------------------------------------------------------------
        'Apaga as verbas da FichaFinanceira para a Competencia
        '------------------------------------------------------------------------------------------
        glbSQL = "Delete * from FichaFinanceira"
        ' Dates go into the SQL as #mm/dd/yyyy# literals. Together with the filters below, this
        ' limits the delete to rows this routine inserts, so running a competence again replaces
        ' its rows instead of duplicating them.
        glbSQL = glbSQL & " where dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"

        glbSQL = glbSQL & "   and tpCalculo = 9"
        glbSQL = glbSQL & "   and sqHabilitacao = 1"
        glbSQL = glbSQL & "   and cdVerba in(1021,1022,1023)"

        ' If the delete fails, the transaction is rolled back and the routine exits with nothing
        ' changed and no message.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.PermitirArit, glbPlataforma, sncFuncionario) Then

            Call supRollback() : Exit Sub

        End If

        '---------------------------------------------------------------------
        'Cria um recordset com os funcionários a processar.                   
        '---------------------------------------------------------------------
        glbSQL = "Select distinct Funcionario.cdPessoa,Funcionario.cdMatricula,Funcionario.sqContrato,cdEscalaTrabalho,cdEscalaRepouso,inPagaDiaDesligamento, "

        ' TemAlteracaoSlr is 1 when the employee's salary band plus fixed salary in this
        ' competence's header differs from that of a previous-month header with the same
        ' tpRegistro. Otherwise it is 0.
        glbSQL = glbSQL & " IIF( (Select TOP 1 vlSalarioFaixa+vlSalarioFixo from FichaFinanceiraHeader F1"
        glbSQL = glbSQL & " Where (F1.cdMatricula = Funcionario.cdMatricula"
        glbSQL = glbSQL & " and F1.sqContrato = Funcionario.sqContrato)"

        glbSQL = glbSQL & " and F1.dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"

        glbSQL = glbSQL & " and exists("
        glbSQL = glbSQL & " Select TOP 1 vlSalarioFaixa+vlSalarioFixo from FichaFinanceiraHeader as F2"
        glbSQL = glbSQL & " Where (F2.cdMatricula = Funcionario.cdMatricula"
        glbSQL = glbSQL & " and F2.sqContrato = Funcionario.sqContrato)"

        ' The previous month is PData minus one month, formatted the same way as the current
        ' competence.
        glbSQL = glbSQL & " and F2.dtCompetencia = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, PData), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and F2.tpRegistro = F1.tpRegistro "
        glbSQL = glbSQL & " and (F1.vlSalarioFaixa+F1.vlSalarioFixo) <> (F2.vlSalarioFaixa+F2.vlSalarioFixo))) > 0, 1,0) AS TemAlteracaoSlr, "

        ' Returns the first unpaid-leave afastamento that overlaps the work schedule's point
        ' period and has cdAfastamentoOrigemInterr above zero. Coalesce turns "none found" into 0.
        glbSQL = glbSQL & " (Coalesce((SELECT TOP 1 cdAfastamento FROM PeriodoConcessaosemRemun, TabelaEscala"
        glbSQL = glbSQL & " WHERE (PeriodoConcessaosemRemun.cdMatricula = Funcionario.cdMatricula"
        glbSQL = glbSQL & " And PeriodoConcessaosemRemun.sqContrato = Funcionario.sqContrato"

        glbSQL = glbSQL & " And (TabelaEscala.cdEscala = Funcionario.cdEscalaTrabalho"

        ' This reads glcDataCalculo as it stands when the query is built, because the loop assigns
        ' it only later. Callers set it to PData first, as GeraVerbasFormadorasFicha does.
        glbSQL = glbSQL & " And TabelaEscala.dtCalculo = #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"

        glbSQL = glbSQL & " And (Funcionario.dtAdmissao <= TabelaEscala.dtPontoAte"
        glbSQL = glbSQL & " And Funcionario.dtCalcRescisao Is Null"
        glbSQL = glbSQL & " Or Funcionario.dtCalcRescisao >= TabelaEscala.dtPontoDe)"

        ' The four tests accept a leave period that starts in the point period, ends in it, is
        ' open-ended and started by its end, or spans it.
        glbSQL = glbSQL & " And ((PeriodoConcessaosemRemun.DtInicio Between  dtPontoDe And  dtPontoAte)"
        glbSQL = glbSQL & " Or (PeriodoConcessaosemRemun.DtFim Between  dtPontoDe And  dtPontoAte)"
        glbSQL = glbSQL & " Or (PeriodoConcessaosemRemun.DtFim Is Null And PeriodoConcessaosemRemun.DtInicio <=  dtPontoAte)"
        glbSQL = glbSQL & " Or (PeriodoConcessaosemRemun.DtFim >=  dtPontoDe And PeriodoConcessaosemRemun.DtInicio <=  dtPontoAte))"

        glbSQL = glbSQL & " And cdAfastamentoOrigemInterr > 0))),0)) As cdAfastamentoSaldoFeriasInterrompidas"

        ' These columns are fixed zeros, so the recordset carries them without querying any data.
        glbSQL = glbSQL & ", cdFilial,tpPagamento, dtAdmissao, dtReintegracao, DtRescisao, dtAvisoPrevio,  0 as TemMovEscala, 0 as TemMediaLicencaPremio, 0 as TemMovtoCedenciaAberto"
        glbSQL = glbSQL & ", 0 as TemFeriasIntegralMesInicio"
        glbSQL = glbSQL & " from Funcionario"

        ' The upper bound is the competence's last day: PData plus one month minus one day. For
        ' example, day 1 of a 31-day month gives day 31 of that month.
        glbSQL = glbSQL & " where dtAdmissao <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PData)), "mm/dd/yyyy", 0, 0) & "#"
        ' Employees without a rescission, or whose rescission is on or after PData, stay in the
        ' set.
        glbSQL = glbSQL & "   And (dtRescisao Is null Or dtRescisao >= #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#)"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma, sncFuncionario) Then

            Call supRollback() : Exit Sub

        End If

        Do While Not sncFuncionario.EOF

            ' Progress is shown only on desktop. DoEvents lets the form handle pending events
            ' between employees.
            If supAmbienteDesktop() Then

                pnlExecucao.Caption = "Compet.:" & VB6Methods.Format6(PData, "mm/yyyy", 0, 0) & "  " & _
                                      "Matr.:" & sncFuncionario("cdMatricula").Value & _
                                      "/" & sncFuncionario("sqContrato").Value & _
                                      "  " & "Atualizando a Ficha Financeira"

                VB6Methods.DoEvents6()

            End If

            ' -1 is True. Confirming leaves the loop but still reaches the commit below, so rows
            ' already written for earlier employees are kept. Declining clears the flag and
            ' processing continues.
            If LocCancela = -1 Then

                If supFMsgBox("Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then Exit Do Else LocCancela = False

            End If

            ' The schedule's hours are loaded from the employee's work scale before the
            ' per-employee calendar call.
            Call Calendario_A0_HrsEscala(sncFuncionario("cdEscalaTrabalho").Value)

            glcDataCalculo = PData

            If IsNull(sncFuncionario("dtRescisao").Value) = False Then
                ' A rescission date is passed on only when it falls in the competence month,
                ' compared as mm/yyyy text. A null rescission clears it.
                If VB6Methods.Format6(sncFuncionario("dtRescisao").Value, "mm/yyyy", 0, 0) = VB6Methods.Format6(glcDataCalculo, "mm/yyyy", 0, 0) Then
                    glcDtRescisao = sncFuncionario("dtRescisao").Value
                End If
            Else
                glcDtRescisao = ""
            End If

            ' The day counters tested below are read right after this call, so it must run for
            ' each employee before the history and insert steps. PData is passed as both start and
            ' end.
            Call Calendario_B0_HrsFuncionario(sncFuncionario("cdMatricula").Value, sncFuncionario("sqContrato").Value, sncFuncionario("cdFilial").Value, sncFuncionario("cdEscalaTrabalho").Value, sncFuncionario("cdEscalaRepouso").Value, PData, PData, sncFuncionario("tpPagamento").Value, sncFuncionario("dtAdmissao").Value, sncFuncionario("dtReintegracao").Value, glcDtRescisao, sncFuncionario("dtAvisoPrevio").Value, False, sncFuncionario("inPagaDiaDesligamento").Value)
            '======================================================================================================
            If glcDiasUteisFeriasVTrans > 0 Or glcDiasUteisAfast > 0 Or glcDiasUteisFalta > 0 Then

                'Gera informações de histórico
                glfHistorico.matricula = sncFuncionario("cdMatricula").Value
                glfHistorico.Seq_Contrato = sncFuncionario("sqContrato").Value
                ' The history start date is formatted day-first, unlike the month-first SQL
                ' literals.
                glfHistorico.DataInicioHistorico = VB6Methods.Format6(glcDataCalculo, "dd/mm/yyyy", 0, 0)
                ' If the history service fails, execution goes to L4, which rolls back every
                ' employee of this competence, including those already inserted.
                If glfHistorico.Servico(23 & "|" & 4, Nothing) = False Then

                    supSMsgBox("Ocorreu um erro na geração da ficha financeira. Processo cancelado.", vbInformation) : GoTo L4

                End If

            End If

            'Verifica se os dias de Falta dever Gerar Verbas de Desconto
            If glcDiasUteisFalta > 0 Then

                ' The absence verba 1021 is inserted only when there are working days of absence.
                ' The competence date also fills dtPagamento.
                glbSQL = "INSERT INTO FichaFinanceira ("
                glbSQL = glbSQL & "CdMatricula, "
                glbSQL = glbSQL & "SqContrato, "
                glbSQL = glbSQL & "dtCompetencia, "
                glbSQL = glbSQL & "tpCalculo, "
                glbSQL = glbSQL & "sqHabilitacao, "
                glbSQL = glbSQL & "CdVerba, "
                glbSQL = glbSQL & "inRetificacao, "
                glbSQL = glbSQL & "inHabilitadoMovto, "
                glbSQL = glbSQL & "dtPagamento, "
                glbSQL = glbSQL & "vlComplemento, "
                glbSQL = glbSQL & "vlBaseCalculo, "
                glbSQL = glbSQL & "vlIntegral, "
                glbSQL = glbSQL & "vlMensal, "
                glbSQL = glbSQL & "vlAuxiliar, "
                glbSQL = glbSQL & "qtIntegral, "
                glbSQL = glbSQL & "qtMensal, "
                glbSQL = glbSQL & "InGerado, "
                glbSQL = glbSQL & "qtHorasIntegral, "
                glbSQL = glbSQL & "qtHorasMensal) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & sncFuncionario("cdMatricula").Value
                glbSQL = glbSQL & ", " & sncFuncionario("sqContrato").Value
                glbSQL = glbSQL & ", #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
                ' tpCalculo 9, sqHabilitacao 1 and the verba code match the delete filter at the
                ' top, so these rows are the ones removed on a rerun.
                glbSQL = glbSQL & ", " & 9
                glbSQL = glbSQL & ", " & 1
                glbSQL = glbSQL & ", " & 1021
                glbSQL = glbSQL & ", '" & "B" & "'"
                glbSQL = glbSQL & ", '" & "S" & "'"
                glbSQL = glbSQL & ", #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ", '" & " " & "'"
                glbSQL = glbSQL & ", " & 0
                ' Calendar days go to vlIntegral and qtIntegral, and working days to vlMensal and
                ' qtMensal. For example, 3 calendar and 2 working days of absence give 3, 2, 3 and
                ' 2.
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glcDiasCorridosFalta)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glcDiasUteisFalta)
                glbSQL = glbSQL & ", " & 0
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glcDiasCorridosFalta)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glcDiasUteisFalta)
                glbSQL = glbSQL & ", " & "'" & "S" & "'"
                glbSQL = glbSQL & ", " & 0
                glbSQL = glbSQL & ", " & 0 & ")"

                ' The result is not checked, so the loop moves on whatever this insert returns.
                ' Only a runtime error reaches L4.
                Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.PermitirArit, glbPlataforma)

            End If

            'Verifica se os dias de Afastamentos dever Gerar Verbas de Desconto
            If glcDiasUteisAfast > 0 Then

                ' The leave verba 1022 uses the same column layout, filled from the afastamento
                ' day counters.
                glbSQL = "INSERT INTO FichaFinanceira ("
                glbSQL = glbSQL & "CdMatricula, "
                glbSQL = glbSQL & "SqContrato, "
                glbSQL = glbSQL & "dtCompetencia, "
                glbSQL = glbSQL & "tpCalculo, "
                glbSQL = glbSQL & "sqHabilitacao, "
                glbSQL = glbSQL & "CdVerba, "
                glbSQL = glbSQL & "inRetificacao, "
                glbSQL = glbSQL & "inHabilitadoMovto, "
                glbSQL = glbSQL & "dtPagamento, "
                glbSQL = glbSQL & "vlComplemento, "
                glbSQL = glbSQL & "vlBaseCalculo, "
                glbSQL = glbSQL & "vlIntegral, "
                glbSQL = glbSQL & "vlMensal, "
                glbSQL = glbSQL & "vlAuxiliar, "
                glbSQL = glbSQL & "qtIntegral, "
                glbSQL = glbSQL & "qtMensal, "
                glbSQL = glbSQL & "InGerado, "
                glbSQL = glbSQL & "qtHorasIntegral, "
                glbSQL = glbSQL & "qtHorasMensal) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & sncFuncionario("cdMatricula").Value
                glbSQL = glbSQL & ", " & sncFuncionario("sqContrato").Value
                glbSQL = glbSQL & ", #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ", " & 9
                glbSQL = glbSQL & ", " & 1
                glbSQL = glbSQL & ", " & 1022
                glbSQL = glbSQL & ", '" & "B" & "'"
                glbSQL = glbSQL & ", '" & "S" & "'"
                glbSQL = glbSQL & ", #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ", '" & " " & "'"
                glbSQL = glbSQL & ", " & 0
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glcDiasCorridosAfast)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glcDiasUteisAfast)
                glbSQL = glbSQL & ", " & 0
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glcDiasCorridosAfast)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glcDiasUteisAfast)
                glbSQL = glbSQL & ", " & "'" & "S" & "'"
                glbSQL = glbSQL & ", " & 0
                glbSQL = glbSQL & ", " & 0 & ")"

                Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.PermitirArit, glbPlataforma)

            End If

            'Verifica se os dias de Ferias dever Gerar Verbas de Desconto
            If glcDiasUteisFeriasVTrans > 0 Then

                ' The vacation verba 1023 pairs glcDiasCorridosFerias with
                ' glcDiasUteisFeriasVTrans, which is also the counter that gates this insert.
                glbSQL = "INSERT INTO FichaFinanceira ("
                glbSQL = glbSQL & "CdMatricula, "
                glbSQL = glbSQL & "SqContrato, "
                glbSQL = glbSQL & "dtCompetencia, "
                glbSQL = glbSQL & "tpCalculo, "
                glbSQL = glbSQL & "sqHabilitacao, "
                glbSQL = glbSQL & "CdVerba, "
                glbSQL = glbSQL & "inRetificacao, "
                glbSQL = glbSQL & "inHabilitadoMovto, "
                glbSQL = glbSQL & "dtPagamento, "
                glbSQL = glbSQL & "vlComplemento, "
                glbSQL = glbSQL & "vlBaseCalculo, "
                glbSQL = glbSQL & "vlIntegral, "
                glbSQL = glbSQL & "vlMensal, "
                glbSQL = glbSQL & "vlAuxiliar, "
                glbSQL = glbSQL & "qtIntegral, "
                glbSQL = glbSQL & "qtMensal, "
                glbSQL = glbSQL & "InGerado, "
                glbSQL = glbSQL & "qtHorasIntegral, "
                glbSQL = glbSQL & "qtHorasMensal) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & sncFuncionario("cdMatricula").Value
                glbSQL = glbSQL & ", " & sncFuncionario("sqContrato").Value
                glbSQL = glbSQL & ", #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ", " & 9
                glbSQL = glbSQL & ", " & 1
                glbSQL = glbSQL & ", " & 1023
                glbSQL = glbSQL & ", '" & "B" & "'"
                glbSQL = glbSQL & ", '" & "S" & "'"
                glbSQL = glbSQL & ", #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ", '" & " " & "'"
                glbSQL = glbSQL & ", " & 0
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glcDiasCorridosFerias)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glcDiasUteisFeriasVTrans)
                glbSQL = glbSQL & ", " & 0
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glcDiasCorridosFerias)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glcDiasUteisFeriasVTrans)
                glbSQL = glbSQL & ", " & "'" & "S" & "'"
                glbSQL = glbSQL & ", " & 0
                glbSQL = glbSQL & ", " & 0 & ")"

                Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.PermitirArit, glbPlataforma)

            End If

            ' The verba array is cleared after each employee, so values do not carry over to the
            ' next one.
            Call LimpaArrayVerbaFicha()

            sncFuncionario.MoveNext()

        Loop

        ' The recordset is closed before the commit whether the loop reached EOF or was cancelled.
        sncFuncionario.Close()

        'Finaliza a transação
        Call supCommitTrans()

        ' This exit keeps the success path from falling through into the rollback at L4.
        Exit Sub

L4:     Call supRollback() : Exit Sub

    End Sub
    ''' <summary>
    ''' Runs the generation for two consecutive competences, the older one first, and then verifies
    ''' the criticisms unless the user cancelled.
    ''' </summary>
    Public Sub GeraVerbasFormadorasFicha()
        'Abre arquivo para gerar criticas
        VB6FileMethods.FileOpen6(1, RetornaDiretorioEmpresa() & "\Critica.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        ' The caption names both competences. For example, a glbDtRef in May shows March and
        ' April.
        Me.Form.Text = Me.Form.Text & " => Competências: " & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -2, glbDtRef), "mm/yyyy", 0, 0) & " e " & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, glbDtRef), "mm/yyyy", 0, 0)

        ' glcDataCalculo is set before each call because the employee query reads it when it
        ' builds its SQL.
        glcDataCalculo = VB6VariantMethods.DateAdd6("m", -2, glbDtRef)
        Call GeraVerbasFichaFinanceira(glcDataCalculo)

        ' After a cancellation the second month is skipped, but the first month's committed rows
        ' remain.
        If LocCancela <> -1 Then

            glcDataCalculo = VB6VariantMethods.DateAdd6("m", -1, glbDtRef)
            Call GeraVerbasFichaFinanceira(glcDataCalculo)

        End If

        ' The critique file is closed before VerificaCriticas runs, so its content is complete by
        ' then.
        VB6FileMethods.FileClose6(1)

        'Verifica Criticas
        If LocCancela <> -1 Then Call VerificaCriticas(9, 1, glbDtRef, "")

    End Sub
End Class
