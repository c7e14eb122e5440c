' Prints a report of employees grouped by job type, organizational unit and job, with totals at
' each break. ImprimeLotacaoCargo first builds an employee query from the screen selections and
' passes it through ProcessaFuncionarios. It then reads the work table named by locNomeTabela in
' report order and prints one line per row. For each real employee row it calls
' funMatriculaPossuiVacancia, which sets the shared fields locMarca and locMatriculaComVacancia;
' these put an asterisk before the name and add the footer note. ImprimeNomeCargo prints a job
' heading and resets the break state kept in class fields.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary

Partial Public Class clrVagasCargo
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' When Value is 1, each detail line gets a 10-character admission date at column 70, and the
    ''' later columns move right (84, 90, 125 instead of 69, 72, 108).
    ''' </summary>
    Public WithEvents chkDtAdmissao As SUControls.ISUCheckBox

    ''' <summary>
    ''' Returns True when the registration/contract has an absence whose reason generates vacancy
    ''' and which overlaps the selected period. As side effects it sets locMarca,
    ''' locDtInicioAfastamento and locDtFimfastamento, and sets locMatriculaComVacancia to True. The
    ''' period comes from dadosSelecaoFuncionario.dtDe/dtAte, not from the date parameters.
    ''' </summary>
    Public Function funMatriculaPossuiVacancia(ByVal parcdMatricula As Integer, ByVal parsqContrato As Object, ByVal parCdCargo As Short, ByVal pardtInicio As String, ByVal PardtFim As String) As Boolean

        Dim snpHistoricoAfast As DAORecordset

        Try
            Dim locSQLMatric As String = ""

            ' Clears the shared output fields first, so a failed query or a row with no match
            ' leaves a blank two-space marker rather than the previous employee's values.
            funMatriculaPossuiVacancia = False
            locMarca = "  "
            locDtInicioAfastamento = ""
            locDtFimfastamento = ""

            '-- Busca afastamentos que geram vacância no período
            locSQLMatric = "SELECT inGeraVacancia , dtInicioAfastamento , dtFimAfastamento"
            locSQLMatric = locSQLMatric & " FROM HISTORICOAFASTAMENTO HA"
            locSQLMatric = locSQLMatric & " INNER JOIN MotivoAfastamentointervalo MA ON (HA.CdMotivoAfastamento = MA.cdAfastamento)"
            locSQLMatric = locSQLMatric & " Where HA.cdMatricula = " & parcdMatricula
            locSQLMatric = locSQLMatric & " AND HA.sqContrato = " & parsqContrato
            locSQLMatric = locSQLMatric & " AND MA.inGeraVacancia = 'S'"
            locSQLMatric = locSQLMatric & " AND"
            locSQLMatric = locSQLMatric & " ("
            ' Matches an absence that starts inside the period, or ends inside it. An open end
            ' (null) counts as 12/31/2999, so with a January period an absence from 15 January
            ' with no end matches on its start.
            locSQLMatric = locSQLMatric & " ((HA.dtInicioAfastamento BETWEEN #" & Format6(dadosSelecaoFuncionario.dtDe, "MM/DD/YYYY", 0, 0) & "# AND #" & Format6(dadosSelecaoFuncionario.dtAte, "MM/DD/YYYY", 0, 0) & "# OR (COALESCE (HA.dtFimAfastamento , '12/31/2999') BETWEEN #" & Format6(dadosSelecaoFuncionario.dtDe, "MM/DD/YYYY", 0, 0) & "# AND #" & Format6(dadosSelecaoFuncionario.dtAte, "MM/DD/YYYY", 0, 0) & "#)))"
            locSQLMatric = locSQLMatric & " OR"
            ' Also matches an absence that covers the whole period. Example: with a 01/01–01/31
            ' period, an absence from 12/15 with no end has its start before 01/01 and its end
            ' (2999) after 01/31.
            locSQLMatric = locSQLMatric & " (HA.dtInicioAfastamento < #" & Format6(dadosSelecaoFuncionario.dtDe, "MM/DD/YYYY", 0, 0) & "# AND COALESCE(HA.dtFimAfastamento , '12/31/2999') > #" & Format6(dadosSelecaoFuncionario.dtAte, "MM/DD/YYYY", 0, 0) & "#)"
            locSQLMatric = locSQLMatric & " )"
            ' If the recordset cannot be opened, the function exits returning False with the
            ' cleared fields; the Finally block still runs.
            If Not supCreateRecordset(locSQLMatric, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TP_SQLSERVER, glbPlataforma, snpHistoricoAfast) Then Exit Function

            If Not snpHistoricoAfast.EOF Then

                '-- Afastamento que gera vacância encontrado
                funMatriculaPossuiVacancia = True
                ' The marker is two characters wide, like the blank "  ", so the name column keeps
                ' the same alignment.
                locMarca = "* "
                locDtInicioAfastamento = snpHistoricoAfast("dtInicioAfastamento").Value
                ' An open-ended absence is stored for display as day-first 31/12/2999, unlike the
                ' month-first literal used in the SQL.
                locDtFimfastamento = If(IsNull(snpHistoricoAfast("dtFimAfastamento").Value), "31/12/2999", snpHistoricoAfast("dtFimAfastamento").Value)
                ' Only set to True here; ImprimeLotacaoCargo reads it after the loop to decide
                ' whether to print the asterisk footer.
                locMatriculaComVacancia = True

            Else

                '-- Sem afastamento que gere vacância
                funMatriculaPossuiVacancia = False
                locMarca = "  "

            End If

        Catch ex As Exception
            ' Any exception makes the result False; locMarca keeps whatever value it had when the
            ' error happened.
            funMatriculaPossuiVacancia = False
        Finally
            snpHistoricoAfast.Close()
        End Try

    End Function

    ''' <summary>
    ''' Builds the employee selection, runs ProcessaFuncionarios over it, then prints the work table
    ''' with breaks on job type, unit and job. Cancellation is checked through glbRelatorioCancelado
    ''' after processing and on each row.
    ''' </summary>
    Private Sub ImprimeLotacaoCargo()

        Dim l As Short
        Dim locSituacaoAnt As String
        Dim locSQL As String
        Dim locTipoCargoSelecionado As String
        Dim locSelForm As Object


        locSQL = ""
        locTipoCargoSelecionado = ""
        locSituacaoAnt = ""

        ' With no organogram chosen, the main organogram is used and the report is forced to
        ' analytic mode, which prints detail lines.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then

            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            dadosSelecaoFuncionario.inAnalitico = True

        End If

        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        ' The mask length is taken from the length of the unit code that Monta_Lotacao builds for
        ' the organogram.
        LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, LocTamanhoNivelQuadro))

        locSelForm = "Funcionario"
        ' For assignment or function selections, the employee rows are copied into a temporary
        ' work table. Its name comes from the timer, e.g. 3723.4 seconds gives "Work003723". Later
        ' SQL is rewritten to use it, and the table is dropped at the cleanup label.
        If (dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao) Then
            locSelForm = "Work" & Format6(Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(locSelForm, dadosSelecaoFuncionario, False, False, False)
        End If

        '-- Nova query para buscar os cargos e seus funcionários 
        locSQL = "SELECT Pessoa.CdPessoa, Pessoa.Nmfuncionario, Lotacao.cdLotacao, Funcionario.dtRescisao, Funcionario.dtAdmissao,"
        locSQL = locSQL & " Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.cdLocal, Funcionario.cdCargo, Funcionario.sqVaga, Funcionario.dtConcurso, Funcionario.cdFuncaoCargo, Cargo.ID as IdCargo, Lotacao.ID as IdLotacao, Cargo.dsCargo, Cargo.tpCargo, TipoCargo.dsTipoCargo, VinculoEmpregaticio.cdVinculoEmpregaticio, VinculoEmpregaticio.tpRegimeContrato "
        locSQL = locSQL & " FROM Funcionario, Pessoa, Lotacao, Cargo, TipoCargo, VinculoEmpregaticio"
        locSQL = locSQL & " Where Funcionario.CdPessoa = Pessoa.CdPessoa "
        locSQL = locSQL & " and Funcionario.cdLocal = Lotacao.cdLocal"
        locSQL = locSQL & " and Cargo.cdCargo = Funcionario.cdCargo"
        locSQL = locSQL & " and (Cargo.dtDesativacao IS NULL"
        ' Jobs deactivated on or after the selection end date are kept, so a job closed during the
        ' period still appears.
        locSQL = locSQL & " or Cargo.dtDesativacao >= #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#)"

        glbParametro = False
        ' First pass only checks whether any job type is selected; the second pass builds the
        ' filter.
        For l = 0 To lstTipoCargo.ListCount - 1 Step 1
            If lstTipoCargo.Selected(l) = True Then
                glbParametro = True
                Exit For
            End If
        Next

        locTipoCargoSelecionado = ""
        If glbParametro = True Then
            locSQL = locSQL & " and (Cargo.tpCargo = TipoCargo.cdTipoCargo"
            locSQL = locSQL & " and TipoCargo.cdTipoCargo in ("
            For l = 0 To lstTipoCargo.ListCount - 1 Step 1
                If lstTipoCargo.Selected(l) = True Then
                    ' The type code is the text after "-# " in the list item, e.g. "Efetivo -# 3"
                    ' gives 3. It goes into both the SQL IN list and the comma-separated
                    ' locTipoCargoSelecionado used later on the work table.
                    locSQL = locSQL & CStr(CShort(Mid(lstTipoCargo.List(l), InStr(lstTipoCargo.List(l), "-# ") + 3))) & ","
                    If locTipoCargoSelecionado <> "" Then
                        locTipoCargoSelecionado = locTipoCargoSelecionado & ", "
                    End If
                    locTipoCargoSelecionado = locTipoCargoSelecionado & CStr(CShort(Mid(lstTipoCargo.List(l), InStr(lstTipoCargo.List(l), "-# ") + 3)))
                End If
            Next
            ' Removes the trailing comma. "in (1,3," becomes "in (1,3", and "))" closes both the
            ' IN list and the parenthesis opened before the join condition.
            locSQL = Mid(locSQL, 1, Len6(locSQL) - 1)
            locSQL = locSQL & "))"
        Else
            locSQL = locSQL & " and Cargo.tpCargo = TipoCargo.cdTipoCargo"
        End If


        locSQL = locSQL & " and Funcionario.cdVinculoEmpregaticio = VinculoEmpregaticio.cdVinculoEmpregaticio"
        locSQL = locSQL & " and Lotacao.cdOrganograma = " & glbcdOrganogramaPrincipal
        ' Set after the work-table decision at the top, so that decision still uses the caller's
        ' value.
        dadosSelecaoFuncionario.inFuncao = 1
        locSQL = locSQL & funSQLSelecao(locSelForm, dadosSelecaoFuncionario)
        If locSelForm <> "Funcionario" Then
            locSQL = subTabWorkFuncionarioSubstituicao(locSelForm, locSQL)
        End If

        ' snpFuncionario is a class field left open while ProcessaFuncionarios runs and closed
        ' right after it.
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TP_SQLSERVER, glbPlataforma, snpFuncionario) Then Exit Sub

        glbRelatorioCancelado = False
        glbBotaoCancela = True

        Call InstanciaProgressoCria("Processando", 1, False, " ", " ", " ", " ", False)
        LocMantemFormAberto = True
        ' Lets the progress window paint before the long processing step starts.
        DoEvents6()
        ProcessaFuncionarios()
        Call InstanciaProgressoDestroi()
        LocMantemFormAberto = False
        snpFuncionario.Close()

        If glbRelatorioCancelado Then
            Exit Sub
        End If

        ' Processando os cargos sem funcionários
        locSQL = "Select * from " & locNomeTabela

        ' SelecaoCargo is read from index 1, so an upper bound of 0 means no job was chosen and no
        ' WHERE is added.
        If UBound6(dadosSelecaoFuncionario.SelecaoCargo, 1) > 0 Or locTipoCargoSelecionado <> "" Then
            locSQL = locSQL & " WHERE "
        End If
        If UBound6(dadosSelecaoFuncionario.SelecaoCargo, 1) > 0 Then
            locSQL = locSQL & " cdCargo In ("
            For K = 1 To UBound6(dadosSelecaoFuncionario.SelecaoCargo, 1)
                If K > 1 Then
                    locSQL = locSQL & ", "
                End If
                ' The job code is the first four characters, trimmed, e.g. "12  - Professor" gives
                ' 12.
                locSQL = locSQL & Trim(Mid(dadosSelecaoFuncionario.SelecaoCargo(K), 1, 4))
            Next K
            locSQL = locSQL & ")"
        End If

        If locTipoCargoSelecionado <> "" Then

            If UBound6(dadosSelecaoFuncionario.SelecaoCargo, 1) > 0 Then
                locSQL = locSQL & " AND "
            End If

            locSQL = locSQL & " cdTipoCargo in (" & locTipoCargoSelecionado & ")"

        End If


        ' Both orders start with job type and unit, which the break logic in the loop needs.
        ' Option "A" then orders by job code; the other option orders by job description.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then

            locSQL = locSQL & " order by cdTipoCargo, cdLotacaoClassifica, cdcargo, dsCargo, nmFuncionario, cdmatricula, sqContrato"

        Else

            locSQL = locSQL & " order by cdTipoCargo, cdLotacaoClassifica, dsCargo, cdmatricula, sqContrato, nmFuncionario"

        End If

        If Not supCreateRecordset(locSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TP_SQLSERVER, glbPlataforma, snpRelatorio) Then Exit Sub

        If snpRelatorio.EOF Then
            supSMsgBox("Não existem dados para impressão.", vbExclamation + vbOKOnly)
            GoTo ImprimeLotacaoCargo_Fim
        End If

        ' glbSQL is reused here as the subtitle text for the report header.
        Select Case dadosSelecaoFuncionario.inOpcaoFiltragem.Value
            Case "T"
                glbSQL = " "
            Case "M"
                glbSQL = "Obs: Seleção do relatório por matrícula "
            Case "O"
                glbSQL = " "
            Case "C"
                glbSQL = "Obs: Seleção do relatório por cargo "
            Case "G"
                glbSQL = "Obs: Seleção do relatório por Grupo de Cargo "
            Case "E"
                glbSQL = "Obs: Seleção do relatório por Entidade Externa "
            Case Else
                glbSQL = " "
        End Select

        ' Header fields are each wrapped in "<@" and "@>" for layout 92; if initialization fails,
        ' printing is skipped and cleanup still runs.
        If Not supInicializaRelatorio(92, "<@" & glbNomeEmpresa & "@>" & "<@" & glbSQL & "@>" & "<@" & "Data Ref. " & Format6(LocDataReferencia, "mm/yyyy", 0, 0) & "@>", Nothing) Then GoTo ImprimeLotacaoCargo_Fim
        ' The break trackers start from the first row so that row does not trigger a break.
        locTipoCargoAnt = snpRelatorio("cdtipocargo").Value
        locCargoAnt = snpRelatorio("cdCargo").Value
        locLotacaoAnt = snpRelatorio("cdLotacaoClassifica").Value
        locTotalCargo = 0
        glbParametro1 = "0"
        locListadoTipoCargo = 0
        locOrcadoTipoCargo = 0
        locExcedeTipoCargo = 0
        locListadoSecretaria = 0
        locOrcadoSecretaria = 0
        locExcedeSecretaria = 0

        locSituacaoAnt = snpRelatorio("dsTipoCargo").Value

        Do While Not snpRelatorio.EOF
            If glbRelatorioCancelado Then
                Exit Do
            End If
            '-- pula para Nova Pagina para cada Tipo de Cargo 
            If locTipoCargoAnt <> snpRelatorio("cdtipocargo").Value Then
                Call QuebraCargo(locCargoAnt, locLotacaoAnt)
                locTipoCargoAnt = snpRelatorio("cdtipocargo").Value
                locCargoAnt = snpRelatorio("cdCargo").Value
                If locLotacaoAnt <> snpRelatorio("cdLotacaoClassifica").Value Then
                    Call TotalLotacao(locLotacaoAnt)
                    Call VerificaImpressaoCabecalhoLotacao()
                    locLotacaoAnt = snpRelatorio("cdLotacaoClassifica").Value
                End If
                Call TotalTipoCargo(locSituacaoAnt)
                locSituacaoAnt = snpRelatorio("dsTipoCargo").Value
                '-- Form feed para nova página
                supImprimeLinha(Chr6(CShort(12)), "")
            End If
            '-- Verifica se quebrou o cargo para realizar o processamento da lotação
            If locCargoAnt <> snpRelatorio("cdCargo").Value Or locLotacaoAnt <> snpRelatorio("cdLotacaoClassifica").Value Then
                Call QuebraCargo(locCargoAnt, locLotacaoAnt)
                If locLotacaoAnt <> snpRelatorio("cdLotacaoClassifica").Value Then
                    Call TotalLotacao(locLotacaoAnt)
                    '-- Quebra de página
                    supImprimeLinha(Chr6(CShort(12)), "")
                    Call VerificaImpressaoCabecalhoLotacao()
                    locLotacaoAnt = snpRelatorio("cdLotacaoClassifica").Value
                End If
                locCargoAnt = snpRelatorio("cdCargo").Value
            End If

            locTotalCargo = locTotalCargo + 1

            If locLotacaoAnt <> snpRelatorio("cdLotacaoClassifica").Value Then
                Call TotalLotacao(locLotacaoAnt)
                '-- Trava para impressão da última linha da lotação em página branca.
                supImprimeLinha(Chr6(CShort(12)), "")
                Call VerificaImpressaoCabecalhoLotacao()
                locLotacaoAnt = snpRelatorio("cdLotacaoClassifica").Value
            End If
            Call VerificaImpressaoCabecalhoLotacao()
            ' Rows named "***" are printed as blank underscore lines with the job code and
            ' description. locTotalCargo is reset to 0 and glbParametro1 is set to "1" for them.
            If snpRelatorio("nmFuncionario").Value = "***" Then
                glbParametro1 = "1"
                locTotalCargo = 0
                supMontaLinha(locLinha, "____", 4, "D", 1)
                supMontaLinha(locLinha, "____________", 12, "D", 6)
                supMontaLinha(locLinha, "____", 4, "D", 19)
                supMontaLinha(locLinha, "________", 8, "D", 24)
                supMontaLinha(locLinha, "/__", 3, "E", 32)
                supMontaLinha(locLinha, String6(30, "_"), 30, "E", 37)
                If chkDtAdmissao.Value = 1 Then
                    supMontaLinha(locLinha, "________", 10, "E", 70)
                    supMontaLinha(locLinha, "__", 2, "D", 84)
                    supMontaLinha(locLinha, Format6(snpRelatorio("cdCargo").Value, "####", 0, 0) & " " & Mid(snpRelatorio("dsCargo").Value, 1, 30), 35, "E", 90)
                    supMontaLinha(locLinha, String6(6, "_"), 6, "E", 125)
                Else
                    supMontaLinha(locLinha, "__", 2, "D", 69)
                    supMontaLinha(locLinha, Format6(snpRelatorio("cdCargo").Value, "####", 0, 0) & " " & Mid(snpRelatorio("dsCargo").Value, 1, 30), 35, "E", 72)
                    supMontaLinha(locLinha, String6(24, "_"), 24, "E", 108)
                End If
            Else
                glbParametro1 = "0"
                supMontaLinha(locLinha, Format6(snpRelatorio("cdVinculo").Value, "####", 0, 0), 4, "D", 1)
                supMontaLinha(locLinha, snpRelatorio("cdLotacao").Value, 12, "D", 6)
                supMontaLinha(locLinha, snpRelatorio("cdlocal").Value, 4, "D", 19)
                supMontaLinha(locLinha, Format6(snpRelatorio("cdMatricula").Value, "@@@@@@-@", 0, 0), 8, "D", 24)
                supMontaLinha(locLinha, "/" & snpRelatorio("Sqcontrato").Value, 3, "E", 32)
                ' Called only for its side effect on locMarca; the name is cut to 26 characters so
                ' marker plus name fit the 30-character column.
                funMatriculaPossuiVacancia(snpRelatorio("cdMatricula").Value, snpRelatorio("Sqcontrato").Value, snpRelatorio("cdCargo").Value, dadosSelecaoFuncionario.dtDe, dadosSelecaoFuncionario.dtAte)
                supMontaLinha(locLinha, locMarca & Mid(snpRelatorio("nmFuncionario").Value, 1, 26), 30, "E", 37)
                If chkDtAdmissao.Value = 1 Then
                    supMontaLinha(locLinha, snpRelatorio("dtAdmissao").Value, 10, "E", 70)
                    supMontaLinha(locLinha, Format6(snpRelatorio("cdAfastamento").Value, "00", 0, 0), 2, "D", 84)
                    supMontaLinha(locLinha, Format6(snpRelatorio("cdCargo").Value, "####", 0, 0) & " " & Mid(snpRelatorio("dsCargo").Value, 1, 30), 35, "E", 90)
                    supMontaLinha(locLinha, snpRelatorio("cdCargoFuncao").Value, 6, "E", 125)
                Else
                    supMontaLinha(locLinha, Format6(snpRelatorio("cdAfastamento").Value, "00", 0, 0), 2, "D", 69)
                    supMontaLinha(locLinha, Format6(snpRelatorio("cdCargo").Value, "####", 0, 0) & " " & Mid(snpRelatorio("dsCargo").Value, 1, 30), 35, "E", 72)
                    supMontaLinha(locLinha, Mid(snpRelatorio("dsCargoFuncao").Value, 1, 24), 24, "E", 108)
                End If
            End If

            ' In synthetic mode the detail line is built but not printed; the buffer is reset to
            ' 132 spaces while counts still accumulate.
            If dadosSelecaoFuncionario.inAnalitico Then
                Call supImprimeLinha(locLinha, "")
            Else
                locLinha = Space(132)
            End If
            snpRelatorio.MoveNext()
        Loop
        ' Flushes the last job, unit and type, since the loop only closes a group when the next
        ' row differs.
        Call QuebraCargo(locCargoAnt, locLotacaoAnt)
        Call TotalLotacao(locLotacaoAnt)
        Call TotalTipoCargo(locSituacaoAnt)
        '-- Imprime o rodapé com o comentário dos afastamentos
        If locMatriculaComVacancia = True Then
            Call supImprimeLinha(locLinha, "")
            Call supImprimeLinha(locLinha, "")
            ' Explains the asterisk set by funMatriculaPossuiVacancia for any employee listed in
            ' this run.
            Call supMontaLinha(locLinha, "* Funcionário com Afastamento gerando Vacância", 50, "E", 50)
            Call supImprimeLinha(locLinha, "")
        End If
        Call supFinalizaRelatorio(Nothing)

ImprimeLotacaoCargo_Fim:
        ' Errors are ignored during cleanup, so a close failure does not stop the temporary table
        ' from being dropped.
        On Error Resume Next
        snpRelatorio.Close()
        If locSelForm <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(locSelForm)
        End If
        On Error GoTo 0
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Prints a job heading as "code - description" and checks the header before and after it, so a
    ''' page break around the line gets a header. It uses the level header when optCargoNivel is
    ''' set, then resets the class-level locQuebrouCargo and locSituacaoAnt to 0.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parCdCargo As Short, ByVal parDsCargo As String)

        If optCargoNivel.Value Then
            Call VerificaImpressaoCabecalhoNivel()
        Else
            Call VerificaImpressaoCabecalho()
        End If
        glbSQL = CStr(parCdCargo) & " - " & parDsCargo
        Call supImprimeLinha(glbSQL, "")
        If optCargoNivel.Value Then
            Call VerificaImpressaoCabecalhoNivel()
        Else
            Call VerificaImpressaoCabecalho()
        End If
        locQuebrouCargo = 0
        locSituacaoAnt = 0
    End Sub

End Class
