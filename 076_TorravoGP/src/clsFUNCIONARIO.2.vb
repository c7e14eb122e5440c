' Changes an employee contract's admission date and carries the change into the records that
' depend on it; a second function checks tenure-benefit history against a date.
' zzzDataAdmissao_Altera reads the contract key, the old dtAdmissao and dtAdmissaoNova from
' glfParametros and the current record from glfFuncionario. It then runs a fixed sequence:
' optional payroll deletion, Funcionario updates, logs, vacation, 13th-salary periods, tenure
' benefit, histories, the SEFIP record and filters. Most checked steps end the function with False
' on failure and skip the rest, and progress text goes through zzzNotifica.
' zzzDataAdmissao_TempoServico returns False when the HistoricoFaixaTempoConcessao query fails or
' when either history table has a row starting before the given date, and True otherwise.
Imports SULibrary
Imports VBLibrary

Partial Class clsFuncionario

    Private Function zzzDataAdmissao_Altera() As Boolean

        ' Any runtime error, such as a failed CDate or CInt on a parameter, jumps to TrataErro
        ' with locOK still False, so the caller sees False.
        On Error GoTo TrataErro

        Dim locOK As Boolean
        Dim locCancela As Boolean

        locOK = False
        locCancela = False

        'checar se existe uma folha mensal fechada se for para 
        zzzNotifica("Verificando folha mensal")
        ' If the contract already has a monthly payroll, its financial record must be deleted
        ' before the date can change. Declining the prompt stops the whole change.
        If zzzFichaFinanceiraMes(glfParametros("cdMatricula"), glfParametros("sqContrato")) Then
            If supFMsgBox("Funcionário possui Folha Mensal. Confirma a exclusão da Ficha Financeira?", vbYesNo Or vbQuestion, 0) = vbYes Then
                DeletaCalculoMatricula(
                    Me.glfFuncionario.FieldByName("cdPessoa").Value,
                    glfParametros("cdMatricula"),
                    glfParametros("sqContrato"),
                    glbDtRef,
                    9,
                    1,
                    False,
                    False,
                    False,
                    0,
                    True,
                    0)
            Else
                zzzCritica("Processo cancelado pelo usuário.", False)
                locCancela = True
                ' Exit Function skips the assignment at TrataErro, so the Boolean result stays at
                ' its default of False.
                Exit Function
            End If
        End If

        zzzNotifica("Atualizando Funcionário")
        ' glbSQL is shared and rebuilt from scratch for each statement here.
        glbSQL = "UPDATE Funcionario "
        ' The admission date, FGTS option date and DtUltPerFerGoz all take the new date, written
        ' month first as a Jet-style #mm/dd/yyyy# literal.
        glbSQL = glbSQL & " SET dtAdmissao =#" & VB6Methods.Format6(CDate(glfParametros("dtAdmissaoNova")), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & ",DtOpcaoFgts =#" & VB6Methods.Format6(CDate(glfParametros("dtAdmissaoNova")), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & ",DtUltPerFerGoz =#" & VB6Methods.Format6(CDate(glfParametros("dtAdmissaoNova")), "mm/dd/yyyy", 0, 0) & "#"
        'Ao alterar a data de admissão deve-se limpar a data referente a atualização das férias,
        'presente na tabela Funcionário -> dtAltFer13s.
        glbSQL = glbSQL & ",dtAltFer13s = null"
        ' dtInicioPeriodo13s follows the new date when it holds no valid date, or when it equals
        ' the record's dtAdmissao. Any other value is left unchanged.
        If Not VB6Methods.IsDate6(Me.glfFuncionario.FieldByName("dtInicioPeriodo13s").Value) Then
            glbSQL = glbSQL & ",dtInicioPeriodo13s =#" & VB6Methods.Format6(CDate(glfParametros("dtAdmissaoNova")), "mm/dd/yyyy", 0, 0) & "#"
        Else
            If Me.glfFuncionario.FieldByName("dtInicioPeriodo13s").Value = Me.glfFuncionario.FieldByName("dtAdmissao").Value Then
                glbSQL = glbSQL & ",dtInicioPeriodo13s =#" & VB6Methods.Format6(CDate(glfParametros("dtAdmissaoNova")), "mm/dd/yyyy", 0, 0) & "#"
            End If
        End If

        ' With cdMatricula 1234 and sqContrato 1 the filter reads "WHERE cdMatricula =1234 AND
        ' sqContrato =1", limiting the update to that one contract.
        glbSQL = glbSQL & " WHERE cdMatricula =" & CInt(glfParametros("cdMatricula"))
        glbSQL = glbSQL & " AND sqContrato =" & CShort(glfParametros("sqContrato"))

        ' If the main update fails, the function returns False and none of the later steps run.
        If Not supCreateRecordset(glbSQL, enuTipoDadosSQL.extSQLExecute, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SqlPassThrough, glbPlataforma) Then
            Exit Function
        End If

        zzzCritica("Data de Opção do FGTS alterada para " & glfParametros("dtAdmissaoNova"), False)


        'Caso a Data de Admissão esteja no mesmo mês e ano da data de ínicio do
        'Cargo, tamnbém será alterado o mesmo com a nova data
        If VB6Methods.IsDate6(Me.glfFuncionario.FieldByName("dtInicioCargo").Value) Then
            ' The test uses the old admission date from glfParametros, not the new one. The cargo
            ' date moves only when it falls in the same year and month as the old admission.
            If VB6Methods.Format6(Me.glfFuncionario.FieldByName("dtInicioCargo").Value, "YYYYMM", 0, 0) = VB6Methods.Format6(glfParametros("dtAdmissao"), "YYYYMM", 0, 0) Then
                glbSQL = "UPDATE Funcionario "
                glbSQL = glbSQL & " SET dtInicioCargo =#" & VB6Methods.Format6(CDate(glfParametros("dtAdmissaoNova")), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " WHERE cdMatricula =" & CInt(glfParametros("cdMatricula"))
                glbSQL = glbSQL & " AND sqContrato =" & CShort(glfParametros("sqContrato"))
                If Not supCreateRecordset(glbSQL, enuTipoDadosSQL.extSQLExecute, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SqlPassThrough, glbPlataforma) Then
                    Exit Function
                End If
                zzzCritica("Início do Cargo alterado para " & glfParametros("dtAdmissaoNova"), False)
            End If
        End If


        'Caso a Data de Admissão esteja no mesmo mês e ano da data de ínicio do
        'Nível, tamnbém será alterado o mesmo com a nova data
        If VB6Methods.IsDate6(Me.glfFuncionario.FieldByName("dtInicioNivel").Value) Then
            ' Same year-and-month rule as for the cargo, applied to dtInicioNivel.
            If VB6Methods.Format6(Me.glfFuncionario.FieldByName("dtInicioNivel").Value, "YYYYMM", 0, 0) = VB6Methods.Format6(glfParametros("dtAdmissao"), "YYYYMM", 0, 0) Then
                glbSQL = "UPDATE Funcionario "
                glbSQL = glbSQL & " SET dtInicioNivel =#" & VB6Methods.Format6(CDate(glfParametros("dtAdmissaoNova")), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " WHERE cdMatricula =" & CInt(glfParametros("cdMatricula"))
                glbSQL = glbSQL & " AND sqContrato =" & CShort(glfParametros("sqContrato"))
                If Not supCreateRecordset(glbSQL, enuTipoDadosSQL.extSQLExecute, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SqlPassThrough, glbPlataforma) Then
                    Exit Function
                End If
                zzzCritica("Início do Nível alterado para " & glfParametros("dtAdmissaoNova"), False)
            End If
        End If


        'Caso a Data de Admissão esteja no mesmo mês e ano da data de ínicio da
        'Faixa, tamnbém será alterado o mesmo com a nova data
        If VB6Methods.IsDate6(Me.glfFuncionario.FieldByName("dtInicioFaixa").Value) Then
            ' Same year-and-month rule again, applied to dtInicioFaixa.
            If VB6Methods.Format6(Me.glfFuncionario.FieldByName("dtInicioFaixa").Value, "YYYYMM", 0, 0) = VB6Methods.Format6(glfParametros("dtAdmissao"), "YYYYMM", 0, 0) Then
                glbSQL = "UPDATE Funcionario "
                glbSQL = glbSQL & " SET dtInicioFaixa =#" & VB6Methods.Format6(CDate(glfParametros("dtAdmissaoNova")), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " WHERE cdMatricula =" & CInt(glfParametros("cdMatricula"))
                glbSQL = glbSQL & " AND sqContrato =" & CShort(glfParametros("sqContrato"))
                If Not supCreateRecordset(glbSQL, enuTipoDadosSQL.extSQLExecute, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SqlPassThrough, glbPlataforma) Then
                    Exit Function
                End If
                zzzCritica("Início da Faixa alterado para " & glfParametros("dtAdmissaoNova"), False)
            End If
        End If

        zzzNotifica("Registrando log de atualização")
        ' The record key is logged as matricula and contract separated by a space, for example
        ' "1234 1", together with the old and new values of dtAdmissao.
        GravaLogCadastroAtualizacao("3", "ALT", "1",
                                    glfParametros("cdMatricula") & " " & glfParametros("sqContrato"),
                                    "dtAdmissao",
                                    glfParametros("dtAdmissao"),
                                    glfParametros("dtAdmissaoNova"))

        zzzNotifica("Registrando log do sistema")
        ' glbSQL is reused here to hold plain log text, not SQL. It is passed to supLogAtualizacao
        ' below.
        glbSQL = "ALT "
        glbSQL = glbSQL & " FUNCIONARIO -" &
                          " Matrícula:" & glfParametros("cdMatricula") &
                          " ;Contrato:" & glfParametros("sqContrato") &
                          " ;Data Admissão:" & glfParametros("dtAdmissao") &
                          " ;Nova Data Admissão:" & glfParametros("dtAdmissaoNova")
        Call supLogAtualizacao("menuContratosHDA", glbSQL)

        zzzNotifica("Atualizando períodos de Férias")
        ' Vacation periods are recalculated only for contracts whose InFerias flag is "S". A
        ' failure there aborts the change.
        If Me.glfFuncionario.FieldByName("InFerias").Value = "S" Then
            If Not zzzFeriasAtualiza() Then
                locCancela = True
                Exit Function
            End If
        End If

        zzzNotifica("Registrando alteração para 13º salário")
        'verificar se a admissão for no mesmo ano da dtRef atual, deletar o registro
        'Periodo13SAquisicao e Periodo13SAquisicaoMesesTrab
        'Apenas se for férias para 13ºas 
        If VB6Methods.Format6(glfParametros("dtAdmissaoNova"), "YYYY", 0, 0) = VB6Methods.Format6(glbDtRef, "YYYY", 0, 0) Then

            locSQL = "Delete FROM Periodo13SAquisicaoMesesTrab"
            locSQL = locSQL & " WHERE cdMatricula =" & CInt(glfParametros("cdMatricula"))
            locSQL = locSQL & " AND sqContrato =" & CShort(glfParametros("sqContrato"))
            ' Rows are matched by the year of dtCompetencia, for example every competence month
            ' whose year equals Year(glbDtRef).
            locSQL = locSQL & " AND YEAR(dtCompetencia) = " & Year(glbDtRef)
            If Not supCreateRecordset(locSQL, enuTipoDadosSQL.extSQLExecute, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SqlPassThrough, glbPlataforma) Then
                locCancela = True
                Exit Function
            End If

            locSQL = "DELETE FROM Periodo13SAquisicao"
            locSQL = locSQL & " WHERE cdMatricula =" & CInt(glfParametros("cdMatricula"))
            locSQL = locSQL & " AND sqContrato =" & CShort(glfParametros("sqContrato"))
            locSQL = locSQL & " AND NrAnoPeriodo = " & Year(glbDtRef)
            If Not supCreateRecordset(locSQL, enuTipoDadosSQL.extSQLExecute, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SqlPassThrough, glbPlataforma) Then
                locCancela = True
                Exit Function
            End If
        End If

        zzzNotifica("Atualizando Benefício de Tempo de Serviço")
        ' A failed tenure-benefit update aborts the change.
        If Not zzzTempoServicoAtualiza() Then
            locCancela = True
            Exit Function
        End If

        zzzNotifica("Atualizando Históricos")
        ' A failed history update aborts the change.
        If Not zzzHistoricosAtualiza() Then
            Exit Function
        End If

        zzzNotifica("Atualizando informações do empregado na Ficha Financeira")
        Dim locProp As Object

        On Error GoTo TrataErro
        ' The dictionary uses vbTextCompare, so its keys are matched regardless of case.
        locProp = VB6Methods.CreateObject6("Scripting.Dictionary", "")
        locProp.CompareMode = vbTextCompare
        locProp.item("nrServico") = enuTipoHistorico.PeriodoAquisitivoNecessidadeRecriar
        locProp.item("Acao") = enuH_ServicoClasseHistorico.Inclusao_RECRIAR
        locProp.item("tpRegistro") = 0
        locProp.item("dtAdmissao") = glfParametros("dtAdmissao")
        locProp.item("dtAdmissaoNova") = glfParametros("dtAdmissaoNova")

        ' A new clsHistorico is bound to the contract and released right after the service call,
        ' whether the call succeeds or fails.
        glfClasseHistorico = New clsHistorico
        glfClasseHistorico.matricula = CInt(glfParametros("cdMatricula"))
        glfClasseHistorico.Seq_Contrato = CShort(glfParametros("sqContrato"))

        ' Only a False result matters here: it sets locCancela, which makes the check below exit
        ' before the SEFIP step.
        If glfClasseHistorico.Servico(32 & "|" & enuH_ServicoClasseHistorico.Inclusao_RECRIAR & "|propriedades", locProp) Then
        Else
            locCancela = True
        End If

        glfClasseHistorico = Nothing

        If locCancela = True Then
            Exit Function

        End If

        zzzNotifica("Registrando alteração cadastral para SEFIP")
        ' The SEFIP change record receives the old admission date, not the new one.
        If zzzGravaHistoricoAlteracaoCadastral(glfParametros("cdMatricula"), glfParametros("sqContrato"), "", glfParametros("dtAdmissao")) Then
        Else
            locCancela = True
            Exit Function
        End If

        zzzNotifica("Atualizando Filtros")
        ' FiltroResultadoDeleta's result is not checked, so the change still completes after it.
        FiltroResultadoDeleta(glfParametros("cdMatricula"), glfParametros("sqContrato"), 0)
        ' The warning names the month of the old admission date in mm/yyyy form.
        zzzCritica("Verifique os valores referênte aos dias da competência " & VB6Methods.Format6(glfParametros("dtAdmissao"), "mm/yyyy", 0, 0), False)

        locOK = True

' Reached both after a normal run, when locOK is True, and through On Error, when it is still
' False.
TrataErro:

        zzzDataAdmissao_Altera = locOK

    End Function


    ''' <summary>
    ''' Returns True only when the concession query finds no row with dtInicioConcessao before
    ''' parData and the payment query then either finds none or fails to run. parData must convert
    ''' with CDate.
    ''' </summary>
    Private Function zzzDataAdmissao_TempoServico(parMatricula As Integer, parContrato As Short, parData As String) As Boolean

        Dim locSQL As String
        Dim locExiste As Boolean
        Dim locRs As DAORecordset

        locSQL = "SELECT cdmatricula FROM HistoricoFaixaTempoConcessao"
        locExiste = False

        If Not supCreateRecordset(locSQL &
           " WHERE cdmatricula = " & parMatricula &
           " AND sqContrato = " & parContrato &
           " AND dtInicioConcessao < #" & VB6Methods.Format6(CDate(parData), "mm/dd/yyyy", 0, 0) & "#",
           enuTipoDadosSQL.extSQLExecute, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, locRs) Then
            ' If the first query fails, locExiste is still False.
            Return locExiste
        End If

        ' A concession period that starts before parData makes the result False.
        If Not locRs.EOF Then
            locExiste = False
            locRs.Close()
            Return locExiste
        End If

        locExiste = True

        locRs.Close()

        ' The second query repeats the test on HistoricoFaixaTempoPagto, reusing the same
        ' dtInicioConcessao column.
        If Not supCreateRecordset("SELECT cdmatricula FROM HistoricoFaixaTempoPagto" &
           " WHERE cdmatricula = " & parMatricula &
           " AND sqContrato = " & parContrato &
           " AND dtInicioConcessao < #" & VB6Methods.Format6(CDate(parData), "mm/dd/yyyy", 0, 0) & "#",
           enuTipoDadosSQL.extSQLExecute, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, locRs) Then
            ' At this point locExiste is already True, so a failure of this second query returns
            ' True.
            Return locExiste
        End If

        ' A payment row starting before parData also makes the result False.
        If Not locRs.EOF Then
            locExiste = False
            locRs.Close()
            Return locExiste
        End If

        locExiste = True

        locRs.Close()

        Return locExiste

    End Function


End Class
