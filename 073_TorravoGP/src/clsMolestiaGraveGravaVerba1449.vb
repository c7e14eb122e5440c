' Generates verba 1450 entries in FichaFinanceira for statutory employees who have a
' MOLESTIA_GRAVE period overlapping the selected date range. Formula 1450 is checked first, and
' the user must confirm if 1450 entries already exist. A temporary employee work table may be
' built, and then each employee's 1450 entries in the range are deleted and rebuilt from the
' summed verbas 3120, 3121 and 3122. Entries are written only for retired employees, and not in a
' month where the rescission code is a CAGED retirement type. The module-level glbSQL and snpWork
' are shared with the helper routines. Any failed SQL call ends the run silently, and employees
' already processed keep their changes.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Friend Class clsMolestiaGraveGravaVerba1449

    ''' <summary>
    ''' PControl is late-bound, so any control exposing Caption and Refresh works. The closing
    ''' message appears only when every step succeeds.
    ''' </summary>
    Public Sub GeraVerba1449(ByVal PControl As Object, ByVal dadosSelecaoFuncionario As Seleciona)
        Dim Tb As DAORecordset, TbTippoVerbas As DAORecordset

        Dim NomeTabelaWork As String
        Dim i As Integer
        ' Reset to False for each financial row. It becomes True only when that row's competence
        ' month equals the rescission month and funehTipoAposentadoriaCAGED accepts the
        ' termination code. A True value blocks the insert.
        Dim gracao As Boolean
        Dim dtAfastamento As String
        Dim dtRetorno As String

        NomeTabelaWork = ""

        glbSQL = "Select * from BaseFormula"
        glbSQL = glbSQL & " where cdFormula = 1450"

        ' Adds or subtracts each cdConteudo of formula 1450 according to TpOperacao. The variable
        ' i starts at 0 as a fresh Integer.
        If Not supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, snpWork) Then
            Exit Sub
        End If
        While Not snpWork.EOF
            If snpWork("TpOperacao").Value = "+" Then
                i = i + snpWork("cdConteudo").Value
            Else
                i = i - snpWork("cdConteudo").Value
            End If
            snpWork.MoveNext()
        End While
        snpWork.Close()

        ' The signed total must be 9363, which is the sum of the three codes named in the message.
        ' Those same codes are the verbas summed later. Any other total stops the run before
        ' anything is deleted.
        If i <> 9363 Then
            supSMsgBox("O Contéudo da Fórmula foi alterado, verificar a Fórmula 1450: " & Chr(13) & " (3120 + 3121 + 3122).", 48)
            Exit Sub
        End If

        glbSQL = "Select top 1 cdMatricula FROM FichaFinanceira"
        glbSQL = glbSQL & " WHERE dtCompetencia between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND FichaFinanceira.cdVerba = 1450"
        glbSQL = glbSQL & " and FichaFinanceira.tpCalculo in (1,6,9)"
        glbSQL = glbSQL & " and FichaFinanceira.inRetificacao = " & Chr(34) & "B" & Chr(34)
        ' Only existence matters here, and "top 1" returns at most one row. A failed query or any
        ' answer other than 6 from supFMsgBox aborts the run.
        If supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, snpWork) Then
            i = snpWork.RecordCount
            snpWork.Close()
            If i > 0 Then
                If supFMsgBox("Existe a verba gerada no período informado, confirma a atualização.", 292, 0) <> 6 Then
                    Exit Sub
                End If
            End If
        Else
            Exit Sub
        End If

        'cria um tabela contetando os conidicionais com datas para verificacao.
        subSetarContainerCAGEDAposentadoria()

        ' INICIO DA CRIACAO DO WORKFUNCIONARIO---------------------------------
        i = 0
        ' The default source is the live Funcionario table. A work table is built only when the
        ' range ends in a month other than glbDtRef's month, or a cedência or função filter is
        ' set, and the filter option is not "T". The counter i was reset just above because it
        ' still held the formula total, and it now counts processed employees.
        NomeTabelaWork = "Funcionario"
        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) _
        Or dadosSelecaoFuncionario.inCedencia _
        Or dadosSelecaoFuncionario.inFuncao _
        Then
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "T" Then
                NomeTabelaWork = "Work" & Format6(Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(NomeTabelaWork, dadosSelecaoFuncionario, False, False, False)
            End If
        End If
        ' FIM DA CRIACAO DO WORKFUNCIONARIO-------------------------------------
        glbSQL = "Select Funcionario.cdMatricula,Funcionario.sqContrato,nmFuncionario,cdFilial, dtNascimento, dtRescisao,DtCalcRescisao,tpRegimeContrato,dtAposentadoria,"
        ' An open-ended illness period gets a far-future end. The overlap test and the month
        ' clamping then treat it as still running.
        glbSQL = glbSQL & "inSituacaoFuncional,cdDesligamento, DATA_INICIO, COALESCE(DATA_FIM, '12/30/2099') DATA_FIM "
        glbSQL = glbSQL & " from Funcionario, Pessoa, VinculoEmpregaticio, MOLESTIA_GRAVE"
        glbSQL = glbSQL & " where Pessoa.cdPessoa = Funcionario.cdPessoa"
        glbSQL = glbSQL & " and VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio"
        glbSQL = glbSQL & " and VinculoEmpregaticio.tpRegimeContrato = '" & "E" & "'"
        glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
        glbSQL = glbSQL & " AND MOLESTIA_GRAVE.cdMatricula = Funcionario.cdMatricula"
        glbSQL = glbSQL & " AND MOLESTIA_GRAVE.sqContrato = Funcionario.sqContrato"
        ' These two conditions keep illness periods that intersect the range dtDe..dtAte,
        ' including those that start or end inside it.
        glbSQL = glbSQL & " AND #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# <= COALESCE(DATA_FIM, '12/30/2099')"
        glbSQL = glbSQL & " AND #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "# >= DATA_INICIO"
        glbSQL = glbSQL & " order by Funcionario.cdmatricula,Funcionario.sqcontrato"

        ' When a work table was created, the query is rewritten to read it in place of
        ' Funcionario.
        If NomeTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(NomeTabelaWork, glbSQL)
        End If

        If Not supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, Tb) Then
            Exit Sub
        End If
        While Not Tb.EOF
            i = i + 1
            ' Shows progress as the current position against Tb.RecordCount.
            PControl.Caption = "Aguarde Processando(" & CStr(i) & " de " & CStr(Tb.RecordCount) & ")"
            PControl.Refresh()
            DoEvents6()

            ' Clamps the search window to whole months inside both the range and the illness
            ' period. The "yyyy/mm" strings compare in chronological order. For example, a range
            ' covering months 3 to 8 with an illness starting in month 5 and no end searches from
            ' day 1 of month 5 to day 1 of month 8.
            If Format6(dadosSelecaoFuncionario.dtDe, "yyyy/mm", 0, 0) >= Format6(Tb("DATA_INICIO").Value, "yyyy/mm", 0, 0) Then
                dtAfastamento = "01/" & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
            Else
                dtAfastamento = "01/" & Format6(Tb("DATA_INICIO").Value, "mm/yyyy", 0, 0)
            End If
            If Format6(dadosSelecaoFuncionario.dtAte, "yyyy/mm", 0, 0) <= Format6(Tb("DATA_FIM").Value, "yyyy/mm", 0, 0) Then
                dtRetorno = "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
            Else
                dtRetorno = "01/" & Format6(Tb("DATA_FIM").Value, "mm/yyyy", 0, 0)
            End If

            ' Deletes over the full dtDe..dtAte range, not the clamped window. Re-running
            ' therefore replaces earlier 1450 entries instead of duplicating them.
            glbSQL = "DELETE FROM FichaFinanceira"
            glbSQL = glbSQL & " WHERE (FichaFinanceira.cdMatricula = " & Tb("cdMatricula").Value & " AND " & "FichaFinanceira.sqContrato = " & Tb("Sqcontrato").Value & ")"
            glbSQL = glbSQL & " AND FichaFinanceira.dtCompetencia between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND FichaFinanceira.cdVerba = 1450"
            glbSQL = glbSQL & " and FichaFinanceira.tpCalculo in (1,6,9)"
            glbSQL = glbSQL & " and FichaFinanceira.inRetificacao = " & Chr(34) & "B" & Chr(34)
            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                Exit Sub
            End If

            ' Produces one summed row per competence, calculation type and payment date. Each row
            ' becomes at most one 1450 entry carrying the same keys.
            glbSQL = "SELECT dtCompetencia,dtPagamento,tpCalculo,coalesce(sum(vlMensal),0) as Valor FROM FichaFinanceira"
            glbSQL = glbSQL & " WHERE (FichaFinanceira.cdMatricula = " & Tb("cdMatricula").Value & " AND " & "FichaFinanceira.sqContrato = " & Tb("Sqcontrato").Value & ")"
            glbSQL = glbSQL & " AND FichaFinanceira.dtCompetencia between #" & Format6(dtAfastamento, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and #" & Format6(dtRetorno, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND FichaFinanceira.cdVerba in(3120,3121,3122) "
            glbSQL = glbSQL & " and FichaFinanceira.tpCalculo in(1,6,9)"
            glbSQL = glbSQL & " and FichaFinanceira.inRetificacao = " & Chr(34) & "B" & Chr(34)
            glbSQL = glbSQL & " group by dtCompetencia,tpCalculo,dtPagamento"

            If Not supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, TbTippoVerbas) Then
                Exit Sub
            End If
            While Not TbTippoVerbas.EOF
                gracao = False

                ' When dtCalcRescisao holds a date it decides the rescission month. Otherwise
                ' dtRescisao does.
                If IsDate6(Tb("dtRescisao").Value) Then
                    If IsDate6(Tb("dtcalcrescisao").Value) Then
                        If Format6(Tb("dtcalcrescisao").Value, "mm/yyyy", 0, 0) = Format6(TbTippoVerbas("DtCompetencia").Value, "mm/yyyy", 0, 0) Then
                            gracao = funehTipoAposentadoriaCAGED(Tb("cdDesligamento").Value)
                        End If
                    Else
                        If Format6(Tb("dtRescisao").Value, "mm/yyyy", 0, 0) = Format6(TbTippoVerbas("DtCompetencia").Value, "mm/yyyy", 0, 0) Then
                            gracao = funehTipoAposentadoriaCAGED(Tb("cdDesligamento").Value)
                        End If
                    End If
                End If


                ' An entry is inserted only for employees with a retirement date or
                ' inSituacaoFuncional 3, and only when the rescission-month CAGED exclusion did
                ' not apply.
                If (IsDate6(Tb("dtAposentadoria").Value) Or Tb("inSituacaoFuncional").Value = 3) And gracao = False Then
                    glbSQL = "INSERT INTO FichaFinanceira "
                    glbSQL = glbSQL & "(cdMatricula, sqContrato, dtCompetencia, tpCalculo, sqHabilitacao, cdVerba, inRetificacao, dtPagamento, vlComplemento, vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, qtMensal, inGerado, vlAuxiliar, qtHorasIntegral, qtHorasMensal, InHabilitadoMovto) VALUES ("
                    glbSQL = glbSQL & Tb("cdMatricula").Value & ", "
                    glbSQL = glbSQL & Tb("Sqcontrato").Value & ", "
                    glbSQL = glbSQL & "#" & Format6(TbTippoVerbas("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#, "
                    glbSQL = glbSQL & TbTippoVerbas("tpCalculo").Value & ", "
                    ' The literals fill, in order, sqHabilitacao 1, cdVerba 1450, inRetificacao
                    ' "B", the payment date, a blank vlComplemento and a zero vlBaseCalculo.
                    glbSQL = glbSQL & 1 & ", "
                    glbSQL = glbSQL & 1450 & ", "
                    glbSQL = glbSQL & "'" & "B" & "', "
                    glbSQL = glbSQL & "#" & Format6(TbTippoVerbas("DtPagamento").Value, "mm/dd/yyyy", 0, 0) & "#, "
                    glbSQL = glbSQL & "' ', "
                    glbSQL = glbSQL & "0, "
                    ' The summed value goes to both vlIntegral and vlMensal. It is converted to
                    ' the American number format so the decimal separator in the SQL literal is a
                    ' dot.
                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(TbTippoVerbas("Valor").Value) & ","
                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(TbTippoVerbas("Valor").Value) & ","
                    glbSQL = glbSQL & 0 & ", "
                    glbSQL = glbSQL & 0 & ", "
                    ' inGerado is set to "E". The hour and auxiliary fields are zero, and
                    ' InHabilitadoMovto is "S".
                    glbSQL = glbSQL & "'" & "E" & "', "
                    glbSQL = glbSQL & 0 & ", "
                    glbSQL = glbSQL & 0 & ", "
                    glbSQL = glbSQL & 0 & ", "
                    glbSQL = glbSQL & "'" & "S" & "')"
                    ' A failed insert ends the whole run. Employees handled before it keep their
                    ' rebuilt entries, and no final message appears.
                    If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                        Exit Sub
                    End If
                End If

                TbTippoVerbas.MoveNext()
            End While
            TbTippoVerbas.Close()


            Tb.MoveNext()
        End While
        Tb.Close()

        supSMsgBox("Fim do processo de geração.", 48)

    End Sub

End Class
