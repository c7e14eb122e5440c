' Writes a text export of each selected employee's history. The rows come either from one chosen
' person or from the organization-chart filter. Every output line starts with a two-digit record
' type ("01" to "11") and a shared 24-character employee prefix. The line is then written to the
' file number held in glfNumeroFile, which this code neither opens nor closes. For each employee a
' fixed sequence of queries runs: dependents, absences, frequency entries, cessions, job, salary,
' allocation, vacation, union, history text, service periods, employment links and accounting
' allocation. Several of these read work tables that a SubGeraHist* routine fills just before they
' are read. The code shares a lot of class and global state: dadosSelecaoFuncionario,
' glfTabelaWorkHis, glbItemSelect, glbDtRef and the progress instance. One recordset variable,
' rcDependentes, is reused for almost every per-employee query.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports SULibrary

Partial Public Class clrHistoricoMovimentacao
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Runs the whole export in one pass. Any failed recordset creation ends the method with an
    ''' Exit Sub and no message of its own. Once the main employee recordset is open, every exit
    ''' path runs the outer Finally. That block closes the recordset, destroys the progress display
    ''' and restores the cursor. Only a run that reaches the end shows the completion message.
    ''' </summary>
    Private Sub ExportacaoArquivo()

        ' Holds SQL text, but is also reused as scratch for the dependent's birth date in the "01"
        ' records.
        Dim vlSql As String = ""
        Dim vlLinha As String = ""
        ' Per-employee prefix: the branch's state registration padded to 17 characters, then the
        ' 7-digit registration number. It is built once per employee and repeated in every record
        ' type.
        Dim vlLinha1 As String = ""
        Dim vlDesc As String = ""
        Dim flAjustaTransf As Double
        Dim flAjustaTransf1 As Double
        Dim unSalario As Integer
        Dim unSalarioFaixa As Integer
        Dim lgNrLotacao As Short
        Dim TamLotacao As Short
        Dim rcDependentes As DAORecordset
        Dim rcAfastamentos As DAORecordset
        Dim rsEmpresa As DAORecordset
        Dim rsFilial As DAORecordset
        Dim glNumTransacao As Object = "Funcionario"
        ' Count of employees processed so far. It drives the "n de total" progress text and is
        ' also folded into some work-table names.
        Dim vlContador As Double

        ' When a start date is given, the end date becomes one month later minus one day. For
        ' example, 01/03 gives 31/03, while 15/03 gives 14/04.
        If dadosSelecaoFuncionario.dtDe <> "" Then
            dadosSelecaoFuncionario.dtAte = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe))
        End If

        'Traz o organograma Principal
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            ' An organization chart of 0 means none was chosen, so the main one is used for the
            ' mask lookup and the general filter.
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        'Traz máscara da lotação
        ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        'Pega organograma e verifica o tamanho da lotação
        lgNrLotacao = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

        ' Uses the deeper of the totalization and page-break levels. The lotation text is built
        ' only when that level is positive.
        If lgNrLotacao > 0 Then
            TamLotacao = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, lgNrLotacao))
        End If

        ' A work table is used when the end date's month/year differs from the system reference
        ' month, or when the cession or function option is set. Its name is "Work" plus the Timer6
        ' value formatted to six digits, for example "Work045120". The funSQLSelecao filter and
        ' the SQL substitution below then refer to that table.
        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            glNumTransacao = "Work" & Format6(Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(glNumTransacao, dadosSelecaoFuncionario, False, False, False)
        End If

        ' Base query shared by both options. DISTINCT matters in the general branch, where the
        ' join with Lotacao can repeat an employee. Each branch appends its own WHERE clause.
        vlContador = 0.0#
        vlSql = "SELECT DISTINCT " & vbCrLf & _
"                Pessoa.CdPessoa" & vbCrLf & _
"            " & vbTab & ",Pessoa.nmPessoa" & vbCrLf & _
"            " & vbTab & ",Pessoa.DtNascimento" & vbCrLf & _
"            " & vbTab & ",Funcionario.CdMatricula" & vbCrLf & _
"            " & vbTab & ",Funcionario.SqContrato" & vbCrLf & _
"            " & vbTab & ",Funcionario.NrFichaRegistro" & vbCrLf & _
"            " & vbTab & ",Funcionario.CdFilial" & vbCrLf & _
"            " & vbTab & ",Funcionario.CdEscalaTrabalho" & vbCrLf & _
"            FROM Pessoa, Funcionario "

        ' Neither export option is checked, so the method stops before any database work or
        ' progress display.
        If Not optEspecificoexp.Value AndAlso Not optGeralexp.Value Then
            Call supSMsgBox("Opção não foi selecionada.", vbExclamation)
            Exit Sub
        End If

        'VerificaÇÃO
        If optEspecificoexp.Value = True Then
            ' The specific option needs a person already chosen. This exit happens before the
            ' outer Try, so the progress display and cursor are reset here instead of in its
            ' Finally.
            If glfCdpessoa = 0 Then

                Call InstanciaProgressoDestroi()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                Call supSMsgBox("Faltou selecionar um funcionário.", vbExclamation)
                Exit Sub
            End If

            ' Restricts the query to the chosen person and joins Pessoa to Funcionario.
            vlSql = vlSql & _
"WHERE Pessoa.CdPessoa = " & glfCdpessoa & " " & vbCrLf & _
"                        AND pessoa.cdpessoa = funcionario.cdpessoa "

            ' Val gives 0 for empty or non-numeric text, so the registration filter is added only
            ' for a positive number. For example, "12a" yields 12 and a blank box adds nothing.
            If Val(txtNrFichaRegistro.Text) > 0 Then
                vlSql = vlSql & _
                        "  AND Funcionario.NrFichaRegistro = " & Val(txtNrFichaRegistro.Text)
            End If
        Else
            ' General export: joins Lotacao through the employee's local for the chosen
            ' organization chart. The WHERE clause is finished with the selection criteria from
            ' funSQLSelecao.
            vlSql = vlSql & _
                "  ,Lotacao" & vbCrLf & _
                "                WHERE Funcionario.cdPessoa = Pessoa.CdPessoa" & vbCrLf & _
                "                    AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & vbCrLf & _
                "                    AND Lotacao.cdLocal = Funcionario.cdLocal " & vbCrLf & _
                "                    " & funSQLSelecao(glNumTransacao, dadosSelecaoFuncionario)

            ' A work table was created above, so the finished SQL is rewritten to point at it.
            If glNumTransacao <> "Funcionario" Then
                vlSql = subTabWorkFuncionarioSubstituicao(glNumTransacao, vlSql)
            End If
        End If
        'Monta recordset
        If Not supCreateRecordset(vlSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma, rsEmpresa) Then Exit Sub

        ' From here on, the Finally below closes rsEmpresa and clears the progress display and
        ' cursor. This happens even on the many Exit Sub paths inside the loop.
        Try
            With rsEmpresa
                ' Empty result: a warning is shown and the method exits. The Finally still runs.
                If .EOF Then
                    Call supSMsgBox("Não foram selecionados registros.", vbExclamation)
                    Exit Sub
                End If
                Call InstanciaProgressoCria("Processando", 1, True, " ", " ", " ", " ", False)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                Do While Not .EOF
                    vlContador = vlContador + 1
                    ' Shows progress such as "3 de 12", using the snapshot's RecordCount as the
                    ' total.
                    Call InstanciaProgressoAtualiza(vlContador & " de " & rsEmpresa.RecordCount, "", "", "", 0)
                    ' Cancellation is checked once per employee. A cancel therefore takes effect
                    ' only between employees, after the current employee's lines have all been
                    ' written.
                    If glbInstanciaProgresso.Cancelado Then
                        Call InstanciaProgressoDestroi()
                        Exit Sub
                    End If

                    ' Looks up the state registration of the employee's branch. It forms the first
                    ' 17 characters of the prefix.
                    vlSql = "SELECT " & vbCrLf & _
"                            NrInscricaoEstadual " & vbCrLf & _
"                        FROM Filial " & vbCrLf & _
"                        WHERE cdFilial = " & rsEmpresa("cdFilial").Value
                    If Not supCreateRecordset(vlSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma, rsFilial) Then Exit Sub

                    Try
                        With rsFilial
                            ' Pads the registration with spaces to 17 characters. For example, a
                            ' 9-character value gets 8 trailing spaces.
                            vlLinha1 = rsFilial("NrInscricaoEstadual").Value & Space(17 - Len6(rsFilial("NrInscricaoEstadual").Value))
                        End With
                    Finally
                        ' Closes the branch recordset even if building the prefix throws.
                        rsFilial.Close()
                    End Try

                    ' Appends the 7-digit registration number. For example, 42 becomes "0000042",
                    ' so the prefix is 17 + 7 = 24 characters.
                    vlLinha1 = vlLinha1 & Format6(rsEmpresa("NrFichaRegistro").Value, "0000000", 0, 0)

                    'Dependentes
                    'Monta recordset de dependentes
                    vlSql = "SELECT * " & vbCrLf & _
"                    FROM Dependente " & vbCrLf & _
"                    WHERE CdPessoa = " & rsEmpresa("cdPessoa").Value
                    ' Record type 01: one line per dependent of the current person.
                    If Not supCreateRecordset(vlSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma, rcDependentes) Then Exit Sub

                    Try
                        With rcDependentes
                            If Not .EOF Then
                                Do While Not .EOF
                                    vlLinha = "01"
                                    vlLinha = vlLinha & vlLinha1
                                    ' Name, birth date and sex come from the dependent's own
                                    ' Pessoa row, via three separate BuscaDescricao lookups.
                                    glbItemSelect = Trim(BuscaDescricao("Pessoa", rcDependentes("CdPessoaDependente").Value, "cdPessoa", "nmPessoa", ""))
                                    vlSql = BuscaDescricao("Pessoa", rcDependentes("CdPessoaDependente").Value, "cdPessoa", "dtNascimento", "")
                                    ' Name field: cut to 30 characters, then padded with spaces
                                    ' back to exactly 30.
                                    vlLinha = vlLinha & Mid(glbItemSelect, 1, 30)
                                    vlLinha = vlLinha & Space(30 - Len6(Mid(glbItemSelect, 1, 30)))
                                    vlLinha = vlLinha & vlSql
                                    vlLinha = vlLinha & BuscaDescricao("Pessoa", rcDependentes("CdPessoaDependente").Value, "cdPessoa", "tpSexo", "")
                                    ' Relationship description, cut to 20 characters and padded to
                                    ' exactly 20.
                                    vlDesc = Mid(ProcuraGrauDependencia(rcDependentes("cdGrauDependencia").Value), 1, 20)
                                    vlLinha = vlLinha & vlDesc & Space(20 - Len6(vlDesc))
                                    ' Only the first character of the DependenteIR result is kept,
                                    ' as a one-character flag. The call receives the employee's
                                    ' matricula, contract, the dependent's code and rsEmpresa's
                                    ' birth date.
                                    vlLinha = vlLinha & Mid(DependenteIR(rsEmpresa("cdMatricula").Value, rsEmpresa("Sqcontrato").Value, rcDependentes("CdDependente").Value, rsEmpresa("DtNascimento").Value), 1, 1)
                                    ' Second one-character flag, taken the same way from
                                    ' DependenteSF.
                                    vlLinha = vlLinha & Mid(DependenteSF(rsEmpresa("cdMatricula").Value, rsEmpresa("Sqcontrato").Value, rcDependentes("CdDependente").Value, rsEmpresa("DtNascimento").Value), 1, 1)
                                    FilePrintLine6(glfNumeroFile, vlLinha)

                                    rcDependentes.MoveNext()
                                Loop
                            End If
                        End With
                    Finally
                        ' Closing in Finally lets rcDependentes be reopened safely for the next
                        ' query block.
                        rcDependentes.Close()
                    End Try

                    'Afastamentos
                    vlSql = "SELECT *" & vbCrLf & _
"                    FROM HistoricoAfastamento" & vbCrLf & _
"                    WHERE cdMatricula = " & rsEmpresa("cdMatricula").Value & vbCrLf & _
"                    " & vbTab & "AND sqContrato = " & rsEmpresa("Sqcontrato").Value & vbCrLf & _
"                    " & vbTab & "AND NOT EXISTS (" & vbCrLf & _
"                    " & vbTab & vbTab & "SELECT *" & vbCrLf & _
"                    " & vbTab & vbTab & "FROM HistoricoCedencia" & vbCrLf & _
"                    " & vbTab & vbTab & "WHERE HistoricoAfastamento.DtInicioAfastamento = HistoricoCedencia.dtInicio" & vbCrLf & _
"                    " & vbTab & vbTab & vbTab & "AND HistoricoAfastamento.SqContrato = HistoricoCedencia.sqContrato" & vbCrLf & _
"                    " & vbTab & vbTab & vbTab & "AND HistoricoAfastamento.CdMatricula = HistoricoCedencia.cdMatricula)" & vbCrLf & _
"                    ORDER BY DtInicioAfastamento DESC"
                    ' Record type 02 from absences. The NOT EXISTS clause drops absences that
                    ' match a cession on start date, matricula and contract. Those periods are
                    ' written once, from HistoricoCedencia, further down.
                    If Not supCreateRecordset(vlSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma, rcDependentes) Then Exit Sub

                    Try
                        With rcDependentes
                            If Not .EOF Then
                                Do While Not .EOF
                                    vlLinha = "02"
                                    vlLinha = vlLinha & vlLinha1
                                    ' Start and end dates are appended as raw text. An empty end
                                    ' date therefore leaves nothing in that position.
                                    vlLinha = vlLinha & rcDependentes("dtInicioAfastamento").Value
                                    vlLinha = vlLinha & rcDependentes("dtFimAfastamento").Value
                                    glbItemSelect = CStr(rcDependentes("dtFimAfastamento").Value)
                                    ' An open-ended absence is counted up to the day before the
                                    ' same day one month after glbDtRef, the month end when
                                    ' glbDtRef is the 1st. Only the day count uses this date, not
                                    ' the written end date.
                                    If Not IsDate6(rcDependentes("dtFimAfastamento").Value) Then
                                        glbItemSelect = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef))
                                    End If

                                    ' Inclusive day count, zero-padded to three digits. For
                                    ' example, 10/03 to 31/03 gives 21 + 1 = 22, written "022".
                                    vlLinha = vlLinha & Format6(VB6VariantMethods.DateDiff6("d", rcDependentes("dtInicioAfastamento").Value, glbItemSelect, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, "000", 0, 0)

                                    '26 - Código Afastamento
                                    vlLinha = vlLinha & LeMotivoAfastamento(rcDependentes("cdMotivoAfastamento").Value)
                                    FilePrintLine6(glfNumeroFile, vlLinha)


                                    rcDependentes.MoveNext()
                                Loop
                            End If
                        End With
                    Finally
                        rcDependentes.Close()
                    End Try

                    'Movimentos de Frequencia
                    vlSql = "SELECT * " & vbCrLf & _
"                    FROM MovimentoFrequencia " & vbCrLf & _
"                    WHERE CdMatricula = " & rsEmpresa("cdMatricula").Value & " " & vbCrLf & _
"                        AND SqContrato = " & rsEmpresa("Sqcontrato").Value & " " & vbCrLf & _
"                    ORDER BY DtInicio DESC"
                    ' Record type 02 from frequency entries, newest first. There is no open-end
                    ' substitution here, so both dates are expected to be filled.
                    If Not supCreateRecordset(vlSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma, rcDependentes) Then Exit Sub

                    Try
                        With rcDependentes
                            If Not .EOF Then
                                Do While Not .EOF
                                    vlLinha = "02"
                                    vlLinha = vlLinha & vlLinha1
                                    vlLinha = vlLinha & rcDependentes("dtInicio").Value
                                    vlLinha = vlLinha & rcDependentes("dtFim").Value
                                    'Numero de Dias de Afastamento
                                    vlLinha = vlLinha & Format6(VB6VariantMethods.DateDiff6("d", rcDependentes("dtInicio").Value, rcDependentes("dtFim").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, "000", 0, 0)

                                    ' The absence description is appended unpadded, so it ends the
                                    ' line.
                                    vlLinha = vlLinha & BuscaDescricao("Ausencia", rcDependentes("CdAusencia").Value, "cdAusencia", "dsAusencia", "")
                                    FilePrintLine6(glfNumeroFile, vlLinha)

                                    rcDependentes.MoveNext()
                                Loop
                            End If
                        End With
                    Finally
                        rcDependentes.Close()
                    End Try

                    'Cedência
                    vlSql = "SELECT * " & vbCrLf & _
"                    FROM HistoricoCedencia " & vbCrLf & _
"                    WHERE CdMatricula = " & rsEmpresa("cdMatricula").Value & " " & vbCrLf & _
"                        AND SqContrato = " & rsEmpresa("Sqcontrato").Value & " " & vbCrLf & _
"                    ORDER BY DtInicio DESC"
                    ' Cessions produce the same "02" line layout. Each one is also added as a row
                    ' to the glfHistoricoAfastamento dataset.
                    If Not supCreateRecordset(vlSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma, rcDependentes) Then Exit Sub

                    Try
                        With rcDependentes
                            If Not .EOF Then
                                Do While Not .EOF
                                    With glfHistoricoAfastamento.Dados

                                        ' A new row is inserted into the in-memory dataset before
                                        ' its four fields are filled. NumeroDias uses the same
                                        ' inclusive count as the text line.
                                        .Insert()
                                        .FieldByName("DataInicial").AsDate = rcDependentes("dtInicio").Value
                                        .FieldByName("DataFinal").AsDate = rcDependentes("dtFim").Value
                                        .FieldByName("NumeroDias").AsInteger = VB6VariantMethods.DateDiff6("d", rcDependentes("dtInicio").Value, rcDependentes("dtFim").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1

                                        .FieldByName("Motivo").AsString = BuscaDescricao("MotivoAfastamento", rcDependentes("cdAfastamento").Value, "cdAfastamento", "dsAfastamento", "")

                                        vlLinha = "02"
                                        vlLinha = vlLinha & vlLinha1
                                        vlLinha = vlLinha & rcDependentes("dtInicio").Value
                                        vlLinha = vlLinha & rcDependentes("dtFim").Value
                                        'Numero de Dias
                                        vlLinha = vlLinha & Format6(VB6VariantMethods.DateDiff6("d", rcDependentes("dtInicio").Value, rcDependentes("dtFim").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, "000", 0, 0)

                                        ' The reason is looked up a second time with the same
                                        ' arguments as the dataset's Motivo field, so the file and
                                        ' the dataset show the same text.
                                        vlLinha = vlLinha & BuscaDescricao("MotivoAfastamento", rcDependentes("cdAfastamento").Value, "cdAfastamento", "dsAfastamento", "")
                                        FilePrintLine6(glfNumeroFile, vlLinha)
                                    End With

                                    rcDependentes.MoveNext()
                                Loop
                            End If
                        End With
                    Finally
                        rcDependentes.Close()
                    End Try

                    'Cargo
                    glfTabelaWorkHis = "WorkHis1" + Format6(Timer6(), "000000" + 300 + vlContador, 0, 0)
                    ' The table is dropped first, so the generator does not start from leftover
                    ' data. The result is not checked, so a table that does not exist does not
                    ' stop the export.
                    vlSql = "DROP TABLE " & glfTabelaWorkHis
                    supCreateRecordset(vlSql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSQL, glbPlataforma)

                    ' Fills the work table with the job history for this contract. A failure ends
                    ' the whole export.
                    If Not SubGeraHistCargoSintetico(rsEmpresa("cdMatricula").Value, rsEmpresa("Sqcontrato").Value, glfTabelaWorkHis) Then Exit Sub

                    vlSql = "SELECT * " & vbCrLf & _
"                    FROM " & glfTabelaWorkHis & " " & vbCrLf & _
"                    ORDER BY dtEntrada DESC" & vbCrLf & _
"                        ,dtSaida DESC"
                    If Not supCreateRecordset(vlSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma, rcDependentes) Then Exit Sub

                    Try
                        With rcDependentes
                            If Not .EOF Then
                                Do While Not .EOF
                                    vlLinha = "03"
                                    vlLinha = vlLinha & vlLinha1
                                    ' Line layout: entry date, then 3-digit job code, job name
                                    ' padded to 30, 3-digit reason code, and reason text padded to
                                    ' 30.
                                    vlLinha = vlLinha & rcDependentes("dtEntrada").Value
                                    'Codigo Cargo
                                    vlLinha = vlLinha & Format6(rcDependentes("cdCargo").Value, "000", 0, 0)

                                    vlDesc = ProcuraCargo(rcDependentes("cdCargo").Value)
                                    vlLinha = vlLinha & vlDesc & Space(30 - Len6(vlDesc))

                                    vlLinha = vlLinha & Format6(rcDependentes("CdMotivo").Value, "000", 0, 0)
                                    vlDesc = ProcuraMotivo(rcDependentes("CdMotivo").Value, False)
                                    vlLinha = vlLinha & vlDesc & Space(30 - Len6(vlDesc))

                                    FilePrintLine6(glfNumeroFile, vlLinha)

                                    .MoveNext()
                                Loop
                            End If
                        End With
                    Finally
                        rcDependentes.Close()
                    End Try

                    'Salário
                    glfTabelaWorkHis = "WorkHis2" + Format6(Timer6(), "000000" + 200 + vlContador, 0, 0)
                    vlSql = "DROP TABLE " & glfTabelaWorkHis
                    supCreateRecordset(vlSql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSQL, glbPlataforma)

                    ' Fills the salary work table. The read below relies on its dtEntrada,
                    ' vlSalario and DtGravacao columns for ordering.
                    If Not SubGeraHistSalSintetico(rsEmpresa("cdMatricula").Value, rsEmpresa("Sqcontrato").Value, glfTabelaWorkHis) Then Exit Sub

                    vlSql = "SELECT * " & vbCrLf & _
"                    FROM " & glfTabelaWorkHis & vbCrLf & _
"                    ORDER BY dtEntrada DESC" & vbCrLf & _
"                        ,vlSalario DESC" & vbCrLf & _
"                        ,DtGravacao DESC"
                    If Not supCreateRecordset(vlSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma, rcDependentes) Then Exit Sub

                    Try
                        With rcDependentes
                            If Not .EOF Then
                                unSalarioFaixa = 0
                                unSalario = 0
                                Do While Not .EOF
                                    ' Currency conversion factors for this row: the stored
                                    ' quotation when an indicator code is set, otherwise 1. A
                                    ' salary without an indicator is therefore compared in its own
                                    ' units.
                                    If rcDependentes("cdIndicadorSalarioFixo").Value > 0 Then
                                        glfCotacaoFixo = rcDependentes("vlCotacaoIndicadorFixo").Value
                                    Else
                                        glfCotacaoFixo = 1
                                    End If
                                    If rcDependentes("cdIndicadorSalarioFaixa").Value > 0 Then
                                        glfCotacaoFaixa = rcDependentes("vlCotacaoIndicadorFaixa").Value
                                    Else
                                        glfCotacaoFaixa = 1
                                    End If
                                    ' Previous values are reset for each row, so the oldest row,
                                    ' which has no successor, always reports 0% change.
                                    unSalarioFaixa = 0
                                    unSalario = 0
                                    ' Looks ahead one row to read the older salary, then steps
                                    ' back. The current row's fields are read again after the
                                    ' move. The values are stored in Integer variables, so cents
                                    ' are rounded away; for example, 1500.40 becomes 1500.
                                    If Not .EOF Then
                                        .MoveNext()
                                        If Not .EOF Then
                                            If rcDependentes("VlSalarioFaixa").Value > 0 Then
                                                unSalarioFaixa = rcDependentes("VlSalarioFaixa").Value
                                            End If

                                            If rcDependentes("vlSalario").Value > 0 Then
                                                unSalario = rcDependentes("vlSalario").Value
                                            End If
                                        End If
                                        .MovePrevious()
                                    End If

                                    flAjustaTransf = 0
                                    flAjustaTransf1 = 0
                                    ' Band-salary change in percent: (current − previous) × factor
                                    ' × 100 ÷ previous. For example, 1100 against 1000 with factor
                                    ' 1 gives 10. It stays 0 when either value is not positive,
                                    ' which also avoids dividing by zero.
                                    If unSalarioFaixa > 0 And rcDependentes("VlSalarioFaixa").Value > 0 Then
                                        flAjustaTransf = (((rcDependentes("VlSalarioFaixa").Value - unSalarioFaixa) * glfCotacaoFaixa) * 100) / unSalarioFaixa
                                    End If

                                    ' The same percentage formula for the fixed salary, using the
                                    ' fixed-indicator factor.
                                    If unSalario > 0 And rcDependentes("vlSalario").Value > 0 Then
                                        flAjustaTransf1 = (((rcDependentes("vlSalario").Value - unSalario) * glfCotacaoFixo) * 100) / unSalario
                                    End If

                                    ' Fixed-width line: a blank 148-character buffer filled by Mid
                                    ' statements. A Mid statement never changes the string's
                                    ' length.
                                    vlLinha = Space(148)

                                    ' "04" plus the 24-character prefix is 26 characters. Mid
                                    ' writes only those 26, so columns 1–26 are set and column 27
                                    ' is left for the history date.
                                    Mid(vlLinha, 1, 27) = "04" & vlLinha1

                                    '02 DtHistorico
                                    Mid(vlLinha, 27, 10) = rcDependentes("DtHistorico").Value

                                    ' Salary-structure fields appear only when a structure is
                                    ' linked. Columns 37–46 hold the entry date, 47–56 the exit
                                    ' date and 63–65 the band sequence; 57–62 stay blank.
                                    If rcDependentes("cdEstruturaSalarial").Value > 0 Then

                                        If IsDate6(rcDependentes("dtEntrada").Value) Then
                                            Mid(vlLinha, 37, 10) = rcDependentes("dtEntrada").Value
                                        End If
                                        If IsDate6(rcDependentes("dtSaida").Value) Then
                                            Mid(vlLinha, 47, 10) = rcDependentes("dtSaida").Value
                                        End If
                                        Mid(vlLinha, 63, 3) = Format6(rcDependentes("nrSequenciaFaixa").Value, "000", 0, 0)

                                    End If

                                    ' Columns 66–68 hold the reason code and 69–88 the trimmed
                                    ' reason text. They are written only when a reason is set.
                                    If rcDependentes("CdMotivo").Value > 0 Then
                                        Mid(vlLinha, 66, 3) = Format6(rcDependentes("CdMotivo").Value, "000", 0, 0)
                                        glbItemSelect = ProcuraMotivo(rcDependentes("CdMotivo").Value, False)
                                        Mid(vlLinha, 69, 20) = Trim(glbItemSelect) & Space(20 - Len6(Trim(glbItemSelect)))

                                    End If

                                    If rcDependentes("cdEstruturaSalarial").Value > 0 Then
                                        ' Band salary cut to two decimals, right-aligned in
                                        ' columns 89–101.
                                        Mid(vlLinha, 89, 13) = Space(13 - Len6(CStr(TruncaDecimal(rcDependentes("VlSalarioFaixa").Value, 2)))) & CStr(TruncaDecimal(rcDependentes("VlSalarioFaixa").Value, 2))

                                        ' The percentage is right-aligned in 7 columns (102–108).
                                        ' When the text is longer than 7, no padding is added and
                                        ' Mid keeps only the first 7 characters. For example,
                                        ' "-12.5000" becomes "-12.500".
                                        Mid(vlLinha, 102, 7) = Space(7 - If((Len6(Format6(flAjustaTransf, "0.0000", 0, 0)) > 7), 7, Len6(Format6(flAjustaTransf, "0.0000", 0, 0)))) & Format6(flAjustaTransf, "0.0000", 0, 0)
                                    End If
                                    ' The fixed-salary block starts at column 109: dates at 109
                                    ' and 119, the amount right-aligned in 13 columns from 129,
                                    ' then its percentage.
                                    If rcDependentes("vlSalario").Value > 0 Then
                                        If IsDate6(rcDependentes("dtEntrada").Value) Then
                                            Mid(vlLinha, 109, 10) = rcDependentes("dtEntrada").Value
                                        End If

                                        If IsDate6(rcDependentes("dtSaida").Value) Then
                                            Mid(vlLinha, 119, 10) = rcDependentes("dtSaida").Value
                                        End If

                                        Mid(vlLinha, 129, 13) = Space(13 - Len6(Format6(rcDependentes("vlSalario").Value, "0.00", 0, 0))) & Format6(rcDependentes("vlSalario").Value, "0.00", 0, 0)

                                        Mid(vlLinha, 142, 8) = Space(8 - Len6(Format6(flAjustaTransf1, "0.0000", 0, 0))) & Format6(flAjustaTransf1, "0.0000", 0, 0)
                                    End If

                                    FilePrintLine6(glfNumeroFile, vlLinha)
                                    ' The cursor moves forward only here. The look-ahead above
                                    ' returned it to the current row, so no row is skipped.
                                    .MoveNext()
                                Loop
                            End If
                        End With
                    Finally
                        rcDependentes.Close()
                    End Try

                    'Lotações
                    'Monta tabela de historico em work para acertar a cedência
                    glfTabelaWorkHis = "WorkHis3" + Format6(Timer6(), "000000" + 300 + vlContador, 0, 0)
                    vlSql = "DROP TABLE " & glfTabelaWorkHis
                    supCreateRecordset(vlSql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSQL, glbPlataforma)

                    If Not SubGeraHistLotSintetico(rsEmpresa("cdMatricula").Value, rsEmpresa("Sqcontrato").Value, glfTabelaWorkHis) Then Exit Sub

                    vlSql = "SELECT * " & vbCrLf & _
"                    FROM " & glfTabelaWorkHis & " " & vbCrLf & _
"                    ORDER BY dtEntrada DESC" & vbCrLf & _
"                        ,cdClassificado DESC"
                    If Not supCreateRecordset(vlSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma, rcDependentes) Then Exit Sub

                    Try
                        With rcDependentes
                            If Not .EOF Then
                                Do While Not .EOF
                                    ' "E" rows are transfers to another company. The allocation
                                    ' text is read as of the exit date, or as of glbDtRef when the
                                    ' row is still open. It is padded to 60 characters and
                                    ' followed by the company code and name.
                                    If rcDependentes("tpTransferencia").Value = "E" Then
                                        vlLinha = "05"
                                        vlLinha = vlLinha & vlLinha1
                                        vlLinha = vlLinha & rcDependentes("dtEntrada").Value
                                        vlDesc = LeituraLotacao(rcDependentes("cdLocalTransf").Value, If(IsNull(rcDependentes("dtSaida").Value), glbDtRef, rcDependentes("dtSaida").Value))
                                        vlLinha = vlLinha & vlDesc & Space(60 - Len6(vlDesc))
                                        vlLinha = vlLinha & "Transf.Empresa  " & Format6(rcDependentes("CdEmpresaTransf").Value, "000", 0, 0) & "-" & LeituraEmpresa(rcDependentes("CdEmpresaTransf").Value)

                                        FilePrintLine6(glfNumeroFile, vlLinha)

                                        glbItemSelect = CStr(rcDependentes("DtTransferencia").Value)
                                    Else
                                        ' Tipo 1 rows are internal moves. An "F" transfer is
                                        ' labelled "Filial " with the branch code and name; any
                                        ' other type is labelled "Local  " with the local code and
                                        ' name.
                                        If rcDependentes("Tipo").Value = 1 Then

                                            vlLinha = "05"
                                            vlLinha = vlLinha & vlLinha1
                                            vlLinha = vlLinha & rcDependentes("dtEntrada").Value
                                            vlDesc = LeituraLotacao(rcDependentes("cdLocalTransf").Value, If(IsNull(rcDependentes("dtSaida").Value), glbDtRef, rcDependentes("dtSaida").Value))
                                            vlLinha = vlLinha & vlDesc & Space(60 - Len6(vlDesc)) & If(rcDependentes("tpTransferencia").Value = "F", "Filial ", "Local  ")
                                            If rcDependentes("tpTransferencia").Value = "F" Then
                                                vlLinha = vlLinha & Format6(rcDependentes("CdFilialTransf").Value, "000", 0, 0) & "-" & LeituraFilial(rcDependentes("CdFilialTransf").Value)
                                            Else
                                                vlLinha = vlLinha & Format6(rcDependentes("cdLocalTransf").Value, "000", 0, 0) & "-" & ProcuraLocal(rcDependentes("cdLocalTransf").Value)
                                            End If
                                            FilePrintLine6(glfNumeroFile, vlLinha)

                                            glbItemSelect = CStr(rcDependentes("DtTransferencia").Value)
                                        Else

                                            ' Remaining rows get only a label: "Cedido " when an
                                            ' exit date exists, otherwise "Local ".
                                            vlLinha = "05"
                                            vlLinha = vlLinha & vlLinha1
                                            vlLinha = vlLinha & rcDependentes("dtEntrada").Value
                                            vlDesc = LeituraLotacao(rcDependentes("cdLocalTransf").Value, If(IsNull(rcDependentes("dtSaida").Value), glbDtRef, rcDependentes("dtSaida").Value))
                                            vlLinha = vlLinha & vlDesc & Space(60 - Len6(vlDesc)) & If(IsDate6(rcDependentes("dtSaida").Value), "Cedido ", "Local ")
                                            FilePrintLine6(glfNumeroFile, vlLinha)
                                            glbItemSelect = CStr(rcDependentes("DtTransferencia").Value)
                                        End If
                                    End If

                                    .MoveNext()
                                Loop
                            End If
                        End With
                    Finally
                        rcDependentes.Close()
                    End Try

                    ' This allocation work table is dropped after use. Here a failed drop ends the
                    ' export.
                    vlSql = "DROP TABLE " & glfTabelaWorkHis
                    If Not supCreateRecordset(vlSql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSQL, glbPlataforma) Then Exit Sub

                    'Férias
                    vlSql = "SELECT " & vbCrLf & _
"                    " & vbTab & "PeriodoConcessao.DtInicioPeriodo" & vbCrLf & _
"                    " & vbTab & ",PeriodoAquisicao.DtFimPeriodo" & vbCrLf & _
"                    " & vbTab & ",PeriodoConcessao.NrDiasFeriasConcedidas" & vbCrLf & _
"                    " & vbTab & ",PeriodoConcessao.NrDiasAbonoConcedidas" & vbCrLf & _
"                    " & vbTab & ",PeriodoConcessao.dtInicioConcessao" & vbCrLf & _
"                    " & vbTab & ",PeriodoConcessao.dtFimConcessao" & vbCrLf & _
"                    " & vbTab & ",PeriodoAquisicao.nrDiasFeriasCalculadas" & vbCrLf & _
"                    FROM PeriodoConcessao, PeriodoAquisicao" & vbCrLf & _
"                    WHERE PeriodoConcessao.cdMatricula = " & rsEmpresa("cdMatricula").Value & vbCrLf & _
"                    " & vbTab & "AND PeriodoConcessao.sqContrato = " & rsEmpresa("Sqcontrato").Value & vbCrLf & _
"                    " & vbTab & "AND PeriodoConcessao.DtInicioPeriodo = PeriodoAquisicao.DtInicioPeriodo" & vbCrLf & _
"                    " & vbTab & "AND PeriodoConcessao.NrPeriodo = PeriodoAquisicao.NrPeriodo" & vbCrLf & _
"                    " & vbTab & "AND PeriodoConcessao.SqContrato = PeriodoAquisicao.SqContrato" & vbCrLf & _
"                    " & vbTab & "AND PeriodoConcessao.CdMatricula = PeriodoAquisicao.CdMatricula" & vbCrLf & _
"                    ORDER BY PeriodoConcessao.DtInicioPeriodo DESC" & vbCrLf & _
"                    " & vbTab & ",PeriodoAquisicao.DtFimPeriodo DESC" & vbCrLf & _
"                    " & vbTab & ",PeriodoConcessao.NrPeriodo DESC"


                    If Not supCreateRecordset(vlSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma, rcDependentes) Then Exit Sub

                    Try
                        With rcDependentes
                            If Not .EOF Then
                                Do While Not .EOF
                                    vlLinha = "06"
                                    vlLinha = vlLinha & vlLinha1
                                    vlLinha = vlLinha & rcDependentes("dtInicioPeriodo").Value
                                    vlLinha = vlLinha & rcDependentes("dtFimPeriodo").Value
                                    vlLinha = vlLinha & rcDependentes("dtInicioConcessao").Value
                                    vlLinha = vlLinha & rcDependentes("DtFimConcessao").Value
                                    ' Granted days and bonus days are zero-padded to three digits
                                    ' each.
                                    vlLinha = vlLinha & Format6(rcDependentes("NrDiasFeriasConcedidas").Value, "000", 0, 0)
                                    vlLinha = vlLinha & Format6(rcDependentes("NrDiasAbonoConcedidas").Value, "000", 0, 0)
                                    ' "Concedidas" when the acquisition period has calculated
                                    ' days, otherwise "Programadas".
                                    vlLinha = vlLinha & If(rcDependentes("NrDiasFeriasCalculadas").Value > 0, "Concedidas", "Programadas")
                                    FilePrintLine6(glfNumeroFile, vlLinha)
                                    .MoveNext()
                                Loop
                            End If
                        End With
                    Finally
                        rcDependentes.Close()
                    End Try

                    'Monta tabela de historico em work para acertar Sindicato
                    glfTabelaWorkHis = "WorkHisC1" + Format6(Timer6(), "000000" + 100 + vlContador, 0, 0)
                    If Not SubGeraHistSindicatoSintetico(rsEmpresa("cdMatricula").Value, rsEmpresa("Sqcontrato").Value, glfTabelaWorkHis) Then Exit Sub

                    vlSql = "SELECT * " & vbCrLf & _
"                    FROM " & glfTabelaWorkHis & " " & vbCrLf & _
"                    ORDER BY dtEntrada DESC, dtSaida DESC"
                    If Not supCreateRecordset(vlSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma, rcDependentes) Then Exit Sub

                    Try
                        With rcDependentes
                            If Not .EOF Then
                                Do While Not .EOF
                                    vlLinha = "07"
                                    vlLinha = vlLinha & vlLinha1
                                    ' Only the month/year of the entry date is written.
                                    vlLinha = vlLinha & Format6(rcDependentes("dtEntrada").Value, "mm/yyyy", 0, 0)
                                    'Sindicato
                                    vlDesc = Format6(rcDependentes("Valor").Value, "000000000000000", 0, 0)
                                    vlLinha = vlLinha & Space(15 - Len6(vlDesc)) & Format6(rcDependentes("Valor").Value, "000000000000000", 0, 0)

                                    vlLinha = vlLinha & Format6(rcDependentes("cdSindicato").Value, "000", 0, 0) & ProcuraSindicato(rcDependentes("cdSindicato").Value)
                                    ' The cursor moves before the write. This is harmless because
                                    ' the line is already complete in vlLinha.
                                    .MoveNext()
                                    FilePrintLine6(glfNumeroFile, vlLinha)
                                Loop
                            End If
                        End With
                    Finally
                        rcDependentes.Close()
                    End Try

                    vlSql = "DROP TABLE " & glfTabelaWorkHis
                    ' Removes the union work table. A failure ends the export.
                    If Not supCreateRecordset(vlSql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSQL, glbPlataforma) Then Exit Sub

                    'Historico Funcionário
                    vlSql = "SELECT * " & vbCrLf & _
"                    FROM HistoricoFuncionario " & vbCrLf & _
"                    WHERE CdMatricula = " & rsEmpresa("cdMatricula").Value & " " & vbCrLf & _
"                        AND SqContrato = " & rsEmpresa("Sqcontrato").Value
                    If Not supCreateRecordset(vlSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma, rcDependentes) Then Exit Sub

                    Try
                        With rcDependentes
                            If Not .EOF Then
                                Do While Not .EOF
                                    vlLinha = "08"
                                    vlLinha = vlLinha & vlLinha1
                                    vlLinha = vlLinha & rcDependentes("texto").Value
                                    .MoveNext()
                                    FilePrintLine6(glfNumeroFile, vlLinha)
                                Loop
                            End If
                        End With
                    Finally
                        rcDependentes.Close()
                    End Try

                    ' Período de contrato (Tabela: HistoricotempoServico).
                    vlSql = "SELECT HistoricoTempoServico.*" & vbCrLf & _
"                    FROM HistoricoTempoServico, HistoricoTempoServicoContr" & vbCrLf & _
"                    WHERE HistoricoTempoServicoContr.cdMatricula = " & rsEmpresa("cdMatricula").Value & vbCrLf & _
"                    " & vbTab & "AND HistoricoTempoServicoContr.sqContrato = " & rsEmpresa("Sqcontrato").Value & vbCrLf & _
"                    " & vbTab & "AND HistoricoTempoServico.cdPessoa = HistoricoTempoServicoContr.cdPessoa" & vbCrLf & _
"                    " & vbTab & "AND HistoricoTempoServico.dtDe = HistoricoTempoServicoContr.dtDe" & vbCrLf & _
"                    ORDER BY HistoricoTempoServico.dtDe"

                    If Not supCreateRecordset(vlSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma, rcDependentes) Then Exit Sub
                    Try
                        With rcDependentes
                            If Not .EOF Then

                                Do While Not .EOF
                                    vlLinha = "09"
                                    vlLinha = vlLinha & vlLinha1
                                    ' Both dates use dd/mm/yyyy, followed by the 3-digit
                                    ' employment-link code, "-" and its description.
                                    vlLinha = vlLinha & Format6(rcDependentes("dtDe").Value, "dd/mm/yyyy", 0, 0) & Format6(rcDependentes("dtAte").Value, "dd/mm/yyyy", 0, 0) & Format6(rcDependentes("cdVinculoEmpregaticio").Value, "000", 0, 0) & "-" & ProcuraVinculoEmpregaticio(rcDependentes("cdVinculoEmpregaticio").Value)
                                    .MoveNext()
                                    FilePrintLine6(glfNumeroFile, vlLinha)
                                Loop
                            End If
                        End With
                    Finally
                        rcDependentes.Close()
                    End Try
                    'Tabela de memoria para pegar Tipo de vínculo - Pode estar vindo com dados repetido, pq não tem estrutura para isso.
                    ' cod 10
                    glfTabelaWorkHis = "WorkHis4" + Format6(Timer6(), "000000" + 400, 0, 0)

                    If Not SubGeraHistVinculoSintetico(rsEmpresa("cdMatricula").Value, rsEmpresa("Sqcontrato").Value, glfTabelaWorkHis) Then Exit Sub

                    vlSql = "SELECT * " & vbCrLf & _
"                    FROM " & glfTabelaWorkHis & " " & vbCrLf & _
"                    ORDER BY dtEntrada DESC, dtSaida DESC"
                    If Not supCreateRecordset(vlSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma, rcDependentes) Then Exit Sub

                    Try
                        With rcDependentes
                            ' Loads the admission date into the shared glbItemSelect. The loop
                            ' below writes only the link rows.
                            glbItemSelect = BuscaInformacaoFuncionario(rsEmpresa("cdMatricula").Value, rsEmpresa("Sqcontrato").Value, "dtAdmissao")

                            If Not .EOF Then
                                Do While Not .EOF

                                    vlLinha = "10"
                                    vlLinha = vlLinha & vlLinha1
                                    ' Line layout: entry date, 3-digit link code, "-" and the link
                                    ' description.
                                    vlLinha = vlLinha & rcDependentes("dtEntrada").Value & Format6(rcDependentes("cdVinculoEmpregaticio").Value, "000", 0, 0) & "-" & ProcuraVinculoEmpregaticio(rcDependentes("cdVinculoEmpregaticio").Value)
                                    FilePrintLine6(glfNumeroFile, vlLinha)

                                    .MoveNext()
                                Loop
                            End If
                        End With
                    Finally
                        rcDependentes.Close()
                    End Try

                    vlSql = "DROP TABLE " & glfTabelaWorkHis
                    ' Removes the link work table. A failure ends the export.
                    If Not supCreateRecordset(vlSql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSQL, glbPlataforma) Then Exit Sub

                    'Histórico Lotação
                    'LÊ HISTÓRICOS PELA DATA DE PAGAMENTO
                    vlSql = "SELECT M.cdMatricula" & vbCrLf & _
"                    " & vbTab & ",M.sqContrato" & vbCrLf & _
"                    " & vbTab & ",M.dtLancamento" & vbCrLf & _
"                    " & vbTab & ",M.cdLocalContabil" & vbCrLf & _
"                    " & vbTab & ",(SELECT TOP 1 nmLotacao" & vbCrLf & _
"                    " & vbTab & "  FROM ICLotacaoOrganograma" & vbCrLf & _
"                    " & vbTab & "  WHERE nrNivel = 7" & vbCrLf & _
"                    " & vbTab & vbTab & "  AND cdLocalContabil = M.cdLocalContabil" & vbCrLf & _
"                    " & vbTab & vbTab & "  AND nrMesExercicio = m.nrMesExercicio" & vbCrLf & _
"                    " & vbTab & "      AND nrAnoExercicio = m.nrAnoExercicio) nmLotacao" & vbCrLf & _
"                    " & vbTab & ",(SELECT TOP 1 cdLotacao" & vbCrLf & _
"                    " & vbTab & "  FROM ICLotacaoOrganograma lot" & vbCrLf & _
"                    " & vbTab & "  WHERE lot.cdLocalContabil = m.cdLocalContabil" & vbCrLf & _
"                    " & vbTab & vbTab & "  AND lot.nrMesExercicio = m.nrMesExercicio" & vbCrLf & _
"                    " & vbTab & vbTab & "  AND lot.nrAnoExercicio = m.nrAnoExercicio) cdLotacao" & vbCrLf & _
"                    " & vbTab & ",(SELECT dsMascaraOrganograma" & vbCrLf & _
"                          FROM ICTipo" & vbCrLf & _
"                    " & vbTab & "  WHERE ictipo.nrMesExercicio = m.nrMesExercicio" & vbCrLf & _
"                    " & vbTab & "      AND ictipo.nrAnoExercicio = m.nrAnoExercicio) dsMascaraOrganograma" & vbCrLf & _
"                    FROM ICMovimento M" & vbCrLf & _
"                    WHERE cdMatricula = " & glbCdMatricula & vbCrLf & _
"                    " & vbTab & "AND sqContrato = " & glbSqContrato & vbCrLf & _
"                    ORDER BY dtLancamento"


                    ' Uses its own recordset variable, so the span logic below can read fields by
                    ' name while the shared cursor is left alone.
                    If Not supCreateRecordset(vlSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma, rcAfastamentos) Then Exit Sub
                    Try
                        With rcAfastamentos
                            If Not .EOF Then

                                ' The first posting opens the first span: its local, allocation
                                ' name, posting date, and allocation code formatted with the
                                ' exercise's mask.
                                glfLocalContabil = rcAfastamentos!cdLocalContabil.Value
                                glfNmLotacao = rcAfastamentos!nmLotacao.Value
                                glfDtLancamento = rcAfastamentos!dtlancamento.Value
                                glfCdLocalContabil = rcAfastamentos!cdLocalContabil.Value
                                glfDatefim = ""
                                glfLotacao = ""

                                glfLotacao = supEditaMascara(rcAfastamentos!cdLotacao.Value, rcAfastamentos!dsMascaraOrganograma.Value)
                                Call .MoveNext()

                                Do While .EOF = False

                                    ' Postings are grouped into runs of the same accounting local.
                                    ' A change of local closes the current span, with an end date
                                    ' one day before the new posting.
                                    If glfCdLocalContabil <> rcAfastamentos!cdLocalContabil.Value Then

                                        glfDatefim = VB6VariantMethods.DateAdd6("d", -1, CDate6(rcAfastamentos!dtlancamento.Value))

                                        ' Writes the closed span: start date, end date, masked
                                        ' allocation code and allocation name, with no padding
                                        ' between them.
                                        vlLinha = "11"
                                        vlLinha = vlLinha & vlLinha1
                                        vlLinha = vlLinha & glfDtLancamento
                                        vlLinha = vlLinha & glfDatefim
                                        vlLinha = vlLinha & glfLotacao
                                        vlLinha = vlLinha & glfNmLotacao

                                        FilePrintLine6(glfNumeroFile, vlLinha)
                                        ' The posting that changed the local opens the next span.
                                        ' The end date is cleared so it can be set again at the
                                        ' next change.
                                        glfLocalContabil = rcAfastamentos!cdLocalContabil.Value
                                        glfNmLotacao = rcAfastamentos!nmLotacao.Value
                                        glfDtLancamento = rcAfastamentos!dtlancamento.Value
                                        glfCdLocalContabil = rcAfastamentos!cdLocalContabil.Value

                                        glfLotacao = supEditaMascara(rcAfastamentos!cdLotacao.Value, rcAfastamentos!dsMascaraOrganograma.Value)
                                        glfDatefim = ""

                                    End If

                                    Call .MoveNext()
                                Loop

                                ' The last span is written after the loop. Its end date is always
                                ' blank here, because it is cleared after every write, so 10
                                ' spaces keep the field's width. For example, postings for local
                                ' 10 on 05/01 and 05/02 and local 20 on 05/03 give two lines. The
                                ' first runs 05/01–04/03 for local 10; the second starts 05/03 for
                                ' local 20 and has no end.
                                vlLinha = "11"
                                vlLinha = vlLinha & vlLinha1
                                vlLinha = vlLinha & glfDtLancamento
                                vlLinha = vlLinha & If(Trim(glfDatefim) = "", Space(10), glfDatefim)
                                vlLinha = vlLinha & glfLotacao
                                vlLinha = vlLinha & glfNmLotacao

                                FilePrintLine6(glfNumeroFile, vlLinha)

                            End If
                        End With
                    Finally
                        ' Closed in Finally so a failure while grouping postings still releases
                        ' the recordset.
                        rcAfastamentos.Close()
                    End Try

                    ' Moves to the next selected employee. All the blocks above run again for that
                    ' employee's matricula and contract.
                    rsEmpresa.MoveNext()
                Loop
            End With
        Finally
            ' Runs on normal completion, on cancellation and on every Exit Sub inside the Try.
            rsEmpresa.Close()

            Call InstanciaProgressoDestroi()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

        ' Reached only when the loop finishes. The Exit Sub paths inside the Try run the Finally
        ' and then skip this message.
        Call supSMsgBox("Exportação concluída.", vbInformation)
    End Sub

End Class
