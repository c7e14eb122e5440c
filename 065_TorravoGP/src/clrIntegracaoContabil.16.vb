' Runs the pre-checks of an accounting integration run over payroll data. Each finding is printed
' to a report of criticisms, and integration rows that no longer match the process setup are
' deleted. VerificaCriticas issues a fixed sequence of queries through supCreateRecordset, which
' fills glbSnapShot or a recordset passed in. Every block reuses the shared globals glbSQL,
' glbSnapShot and glbParametro, so each result must be read and closed before the next query is
' built. The report is opened the first time a block has something to print, and clearing the
' class field LocIntOk at Process_Exit raises a warning and closes it.
Imports GP.Dominio
Imports GP.DAO
Imports VBLibrary
Imports SULibrary
Imports GP.Calculo.clsCalculoMensal
Imports GP.Toast

Partial Public Class clrIntegracaoContabil
    Inherits SUControlador

    ''' <summary>
    ''' Checks run in a fixed order. The work table chosen after the first block is used by the
    ''' later employee queries, and locInOkVerba makes every block share one report. Form controls
    ''' supply the period (mskdtDe, mskdtAte), the competence or payment basis, the calculation
    ''' sequence and the integration type number.
    ''' </summary>
    Private Sub VerificaCriticas()
        ' locInOkVerba keeps what InicializaRelatorio returned and guards every later call, so the
        ' report is initialised at most once per run. ok is a Short used as a flag, so assigning
        ' True stores -1 and any nonzero value counts as a hit.
        Dim ok As Short, cabecArquivo As New VB6FixedString(2)
        Dim locSnpWork2 As DAORecordset, locPrdAux1 As Double, locInOkVerba As Short
        Dim locDsCompl As String, lDsMascara As String, locCdLotacaoAux As String
        Dim locSnpAdmissao As DAORecordset, locInTransDes As Short
        Dim locTabelaTrabalho As String, locInNivelFilial As Short

        ' The status panel caption is touched only in the desktop environment, and it is cleared
        ' again at Process_Exit.
        If supAmbienteDesktop() Then
            pnlCriticas.Caption = "Aguarde... Verificando Críticas Iniciais"
        End If

        ' The first check runs only for filter option "T", calculation type 9 and no provision. It
        ' lists employees with no FichaFinanceira row of calculation type 9, habilitation 1 and
        ' verba 2100 in the period, then decides case by case below which of them to report.
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" And locTpCalculo = 9 And chkProvisao.Value = vbUnchecked Then
            glbSQL = "Select * From InstalacaoRescisao"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Exit Sub
            End If
            ' locInTransDes stays 0 when InstalacaoRescisao has no row. Its value decides whether
            ' a rescission in the start month needs the extra type-1 lookup inside the loop.
            locInTransDes = 0
            If Not glbSnapShot.EOF Then
                locInTransDes = glbSnapShot("inNaoTransitaRescFolha").Value
            End If
            glbSnapShot.Close()
            glbSQL = "Select Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.dtAdmissao, Funcionario.dtRescisao,Funcionario.dtTransfDestino From Funcionario"
            glbSQL = glbSQL & " where not exists"
            glbSQL = glbSQL & " (Select cdMatricula From FichaFinanceira"
            glbSQL = glbSQL & " Where (FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
            glbSQL = glbSQL & " and FichaFinanceira.sqContrato = Funcionario.sqContrato)"
            ' On the competence basis with both bounds in the same month, the filter is an
            ' equality against day 01 of that month. For example, the 15th to the 20th of one
            ' month gives dtCompetencia equal to the first of that month. Otherwise BETWEEN on the
            ' full dates is used, and the payment basis always uses BETWEEN on dtPagamento.
            If optDtCompetencia.Value = True Then
                If Format6(mskdtDe.FormattedText, "mm/yyyy", 0, 0) = Format6(mskdtAte.FormattedText, "mm/yyyy", 0, 0) Then
                    ' Prefixes day 01 to the month/year text and re-formats it into the mm/dd/yyyy
                    ' order used inside # date literals.
                    glbSQL = glbSQL & " and dtCompetencia =#" & Format6("01/" & Format6(mskdtDe.FormattedText, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                Else
                    glbSQL = glbSQL & " and (dtCompetencia between #" & Format6(mskdtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and #" & Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
                End If
            Else
                glbSQL = glbSQL & " and (dtPagamento between #" & Format6(mskdtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and #" & Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
            End If
            glbSQL = glbSQL & " and tpcalculo = 9"
            glbSQL = glbSQL & " and sqHabilitacao = 1"
            ' This parenthesis closes the NOT EXISTS subquery, so the selection clauses appended
            ' by funSQLSelecao apply to Funcionario rather than to FichaFinanceira.
            glbSQL = glbSQL & " and cdVerba = 2100)"

            glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locSnpAdmissao) Then
                Exit Sub
            End If
            ' The report is opened here only when at least one candidate employee exists.
            If Not locSnpAdmissao.EOF Then
                If Not locInOkVerba Then
                    locInOkVerba = InicializaRelatorio(cabecArquivo.Value)
                End If
            End If
            ' glbErro is set again for each reported employee and when the inner lookup fails.
            glbErro = False
            Do While Not locSnpAdmissao.EOF()
                ok = 0
                ' LocIntOk is cleared for every row read, so after the loop it is False whenever
                ' at least one row existed, even if none was printed.
                LocIntOk = False
                ' yyyy/mm strings compare in date order because the year comes first and both
                ' parts are zero-padded. Employees admitted after the start month keep ok = 0 and
                ' are never reported.
                If Format6(locSnpAdmissao("dtAdmissao").Value, "yyyy/mm", 0, 0) <= Format6(mskdtDe.FormattedText, "yyyy/mm", 0, 0) Then
                    If IsDate6(locSnpAdmissao("dtRescisao").Value) Then
                        ' Rows whose rescission date equals the transfer-destination date are
                        ' skipped unreported. MoveNext must come before Continue Do because the
                        ' loop's own MoveNext at the bottom is bypassed.
                        If locSnpAdmissao("dtRescisao").Value = locSnpAdmissao("dtTransfDestino").Value Then
                            locSnpAdmissao.MoveNext()
                            Continue Do
                        End If
                        ' A rescission in the start month is reported directly unless the
                        ' InstalacaoRescisao flag is set. With the flag set, it is reported only
                        ' when no calculation-type-1 row with verba 2100 exists for the contract
                        ' in the period. A rescission in another month, or no rescission at all,
                        ' is always reported.
                        If Format6(locSnpAdmissao("dtRescisao").Value, "yyyy/mm", 0, 0) = Format6(mskdtDe.FormattedText, "yyyy/mm", 0, 0) Then
                            If locInTransDes Then
                                glbSQL = "Select cdMatricula From FichaFinanceira"
                                glbSQL = glbSQL & " Where (FichaFinanceira.cdMatricula =" & locSnpAdmissao("cdMatricula").Value
                                glbSQL = glbSQL & " and FichaFinanceira.sqContrato =" & locSnpAdmissao("Sqcontrato").Value & ")"
                                If optDtCompetencia.Value = True Then
                                    If Format6(mskdtDe.FormattedText, "mm/yyyy", 0, 0) = Format6(mskdtAte.FormattedText, "mm/yyyy", 0, 0) Then
                                        glbSQL = glbSQL & " and dtCompetencia =#" & Format6("01/" & Format6(mskdtDe.FormattedText, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                                    Else
                                        glbSQL = glbSQL & " and (dtCompetencia between #" & Format6(mskdtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                                        glbSQL = glbSQL & " and #" & Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
                                    End If
                                Else
                                    glbSQL = glbSQL & " and (dtPagamento between #" & Format6(mskdtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                                    glbSQL = glbSQL & " and #" & Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
                                End If
                                glbSQL = glbSQL & " and tpcalculo = 1"
                                glbSQL = glbSQL & " and sqHabilitacao = 1"
                                glbSQL = glbSQL & " and cdVerba = 2100"
                                ' A failed lookup sets glbErro and returns at once, skipping every
                                ' later check and the Process_Exit steps.
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                                    glbErro = True
                                    Exit Sub
                                End If
                                If glbSnapShot.EOF Then
                                    ok = True
                                End If
                            Else
                                ok = True
                            End If
                        Else
                            ok = True
                        End If
                    Else
                        ok = True
                    End If
                End If
                If ok Then
                    glbErro = True
                    ' Printed as matrícula/contrato, one line per employee.
                    supImprimeLinha(locSnpAdmissao("cdMatricula").Value & "/" & locSnpAdmissao("Sqcontrato").Value & " SEM Ficha de Folha Mensal", "")
                End If
                locSnpAdmissao.MoveNext()
            Loop
            ' LocIntOk is False here whenever a row was read, so the report opened for this block
            ' is finalised before the remaining checks run.
            If Not LocIntOk Then
                supFinalizaRelatorio(Nothing)
            End If
            locSnpAdmissao.Close()
            ' Set to True so that only findings of the blocks below raise the final warning.
            LocIntOk = True
        End If
        locTabelaTrabalho = "Funcionario"
        ' A separate copy of the employee table is built when the selection end month differs from
        ' the month of glbDtRef, or when the cession or function options are on. Its name carries
        ' Timer6 formatted to six digits, and Process_Exit drops it by finding "Work" in the name.
        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            locTabelaTrabalho = "WorkTabela" & Format6(Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(locTabelaTrabalho, dadosSelecaoFuncionario, False, False, False)
        End If
        ' A 132-character buffer that supMontaLinha fills at a given width and alignment before
        ' each supImprimeLinha prints it.
        locLinha = String6(132, " ")
        '***** Looping de Locais Contábeis não Cadastrados nas Contas Contábeis
        glbSQL = "SELECT cdLocalContabil FROM Variavel" & Val(Me.mskcdtipointegracao.Text)
        glbSQL = glbSQL & " where cdLocalContabil > 0"
        glbSQL = glbSQL & "   and cdLocalContabil not In (SELECT cdLocalContabil FROM LocalContabil"
        ' With LocInTotalFilial set, only LocalContabil rows with cdFilial 0 count as registered,
        ' so codes registered only under a specific filial are also treated as missing.
        If LocInTotalFilial Then
            glbSQL = glbSQL & " where cdFilial = 0"
        End If
        glbSQL = glbSQL & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locSnpWork2) Then
            Exit Sub
        End If
        ' Each missing code is removed from the Variavel table with its own DELETE, and nothing is
        ' printed for these rows. A failed DELETE jumps to Rotina_Erro.
        Do While Not locSnpWork2.EOF
            glbSQL = "Delete * from Variavel" & Val(Me.mskcdtipointegracao.Text)
            glbSQL = glbSQL & " where cdLocalContabil = " & locSnpWork2("cdLocalContabil").Value
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                GoTo Rotina_Erro
            End If
            locSnpWork2.MoveNext()
        Loop
        locSnpWork2.Close()

        '***** Fim de Looping de Locais Contábeis não Cadastrados nas Contas Contábeis
        '**** Looping de Verbas não Cadastradas nas Contas Contábeis
        glbSQL = "Select * from Verba"
        ' Selects verbas of categories P, D and V that are not attached to process type 5.
        glbSQL = glbSQL & " where (tpCategoria = 'P'"
        glbSQL = glbSQL & "    or tpCategoria = 'D'"
        glbSQL = glbSQL & "    or tpCategoria = 'V')"
        glbSQL = glbSQL & "   and cdVerba not in"
        glbSQL = glbSQL & " (Select cdVerba from VerbaTipoProcesso "
        glbSQL = glbSQL & "  where cdTipoProcesso = 5)"
        locDsCompl = ""
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locSnpWork2) Then
            Exit Sub
        End If
        ' A verba outside the process still counts as taking part when some verba of process 5
        ' uses it in its formula, found through BaseFormula.cdConteudo. glbParametro serves only
        ' as a found flag here. Uncovered codes accumulate with a trailing comma, for example
        ' "12,45,".
        Do While Not locSnpWork2.EOF
            glbParametro = False
            glbSQL = "Select * from Verba, BaseFormula"
            glbSQL = glbSQL & " where cdVerba in"
            glbSQL = glbSQL & " (Select cdVerba from VerbaTipoProcesso "
            glbSQL = glbSQL & "  where cdTipoProcesso = 5)"
            glbSQL = glbSQL & "  and BaseFormula.cdFormula = Verba.cdFormula"
            glbSQL = glbSQL & "  and cdConteudo = " & locSnpWork2("cdVerba").Value
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork1) Then
                GoTo Rotina_Erro
            End If
            If Not snpWork1.EOF Then
                glbParametro = True
            End If
            snpWork1.Close()
            If Not glbParametro Then
                locDsCompl = locDsCompl & locSnpWork2("cdVerba").Value & ","
            End If
            locSnpWork2.MoveNext()
        Loop
        locSnpWork2.Close()
        If locDsCompl <> "" Then
            If Not locInOkVerba Then
                locInOkVerba = InicializaRelatorio(cabecArquivo.Value)
            End If
            ' Mid with length Len6 - 1 drops the trailing comma, turning "12,45," into "12,45".
            ' That text is both wrapped at 80 columns into the report and reused below as the IN
            ' list.
            supMontaLinha(locLinha, "Verba(s) não Participa da Integração Contábil ", 80, "E", 1)
            supImprimeLinha(locLinha, "")
            glbParametro = supWordWrapString(Mid(locDsCompl, 1, Len6(locDsCompl) - 1), 80, 1, True)
            supImprimeLinha(locLinha, "")
            ' Listing these verbas alone is enough to raise the final warning.
            LocIntOk = False
            ' Answering Yes skips the slower FichaFinanceira scan. Any other answer lists which of
            ' those verbas have rows for the selected employees, period, calculation type,
            ' habilitation sequence from cboSqCalculo and inRetificacao 'B'. GROUP BY gives one
            ' line per verba.
            If supFMsgBox("Ignorar a leitura da Ficha Financeira?" & Chr(13) & "(Verbas que não Participam da Integração Contábil). Este processo pode levar alguns minutos.", vbYesNo + vbQuestion, 0) <> vbYes Then
                glbSQL = "Select cdVerba from " & locTabelaTrabalho & ",FichaFinanceira"
                glbSQL = glbSQL & " where " & locTabelaTrabalho & ".cdMatricula > 0"
                glbSQL = glbSQL & funSQLSelecao(locTabelaTrabalho, dadosSelecaoFuncionario)
                glbSQL = glbSQL & " and (FichaFinanceira.cdMatricula = " & locTabelaTrabalho & ".cdMatricula"
                glbSQL = glbSQL & "   and FichaFinanceira.sqContrato = " & locTabelaTrabalho & ".sqContrato)"
                If optDtCompetencia.Value = True Then
                    If Format6(mskdtDe.FormattedText, "mm/yyyy", 0, 0) = Format6(mskdtAte.FormattedText, "mm/yyyy", 0, 0) Then
                        glbSQL = glbSQL & " and dtCompetencia =#" & Format6("01/" & Format6(mskdtDe.FormattedText, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                    Else
                        glbSQL = glbSQL & " and (dtCompetencia between #" & Format6(mskdtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " and #" & Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
                    End If
                Else
                    glbSQL = glbSQL & " and (dtPagamento between #" & Format6(mskdtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and #" & Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
                End If
                glbSQL = glbSQL & "   and tpCalculo =" & locTpCalculo
                glbSQL = glbSQL & "   and sqHabilitacao =" & Val(cboSqCalculo.Text)
                glbSQL = glbSQL & "   and cdVerba in (" & Mid(locDsCompl, 1, Len6(locDsCompl) - 1) & ")"
                glbSQL = glbSQL & " AND FichaFinanceira.inRetificacao = 'B' group by cdVerba"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    Exit Sub
                End If
                ' An empty result prints a single notice line; otherwise a header is followed by
                ' one line per verba code.
                If glbSnapShot.EOF Then
                    supMontaLinha(locLinha, "**** Nenhuma destas Verbas estão na Ficha Financeira", 80, "E", 1)
                    supImprimeLinha(locLinha, "")
                Else
                    supMontaLinha(locLinha, "**** Existem Verbas na Ficha Financeira", 80, "E", 1)
                    supImprimeLinha(locLinha, "")
                    Do While Not glbSnapShot.EOF()
                        supMontaLinha(locLinha, glbSnapShot("cdVerba").Value, 80, "E", 1)
                        supImprimeLinha(locLinha, "")
                        glbSnapShot.MoveNext()
                    Loop
                    glbSnapShot.Close()
                End If
            End If
        End If
        supImprimeLinha(locLinha, "")
        '********* Verificar se existe ControleProcesso de Lista de Crítica
        glbSQL = "select FichaFinanceira.cdMatricula, FichaFinanceira.sqContrato,"
        glbSQL = glbSQL & " TipoCalculo.dsTipoCalculo"
        glbSQL = glbSQL & " from FichaFinanceira, TipoCalculo"
        glbSQL = glbSQL & " where (dtCompetencia between #" & Format6(mskdtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and #" & Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " or dtPagamento between #" & Format6(mskdtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and #" & Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & " and tpCalculo < 9"
        glbSQL = glbSQL & " and TipoCalculo.cdTipoCalculo = FichaFinanceira.tpCalculo"
        glbSQL = glbSQL & " and not exists(select * from ControleProcesso"
        glbSQL = glbSQL & " where ControleProcesso.cdMatricula = FichaFinanceira.cdMatricula"
        glbSQL = glbSQL & " and ControleProcesso.sqContrato = FichaFinanceira.sqContrato"
        glbSQL = glbSQL & " and ControleProcesso.dtCompetencia = FichaFinanceira.dtCompetencia"
        glbSQL = glbSQL & " and ControleProcesso.sqHabilitacao = FichaFinanceira.sqHabilitacao"
        glbSQL = glbSQL & " and ControleProcesso.tpCalculo = FichaFinanceira.tpCalculo"
        glbSQL = glbSQL & " and ControleProcesso.cdTipoProcesso = 5)"
        glbSQL = glbSQL & " group by FichaFinanceira.cdMatricula, FichaFinanceira.sqContrato,"
        glbSQL = glbSQL & " TipoCalculo.dsTipoCalculo"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locSnpWork2) Then
            Exit Sub
        End If
        ' Any row here is a finding, so LocIntOk is cleared before the section header is printed.
        If Not locSnpWork2.EOF Then
            LocIntOk = False
            If Not locInOkVerba Then
                locInOkVerba = InicializaRelatorio(cabecArquivo.Value)
            End If
            supMontaLinha(locLinha, "Críticas da Integração Contábil", 60, "D", 1)
            supImprimeLinha(locLinha, "")
            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, "Cálculos sem Integração Contábil", 50, "E", 1)
            supImprimeLinha(locLinha, "")
            supImprimeLinha(locLinha, "")
            Do While Not locSnpWork2.EOF
                supMontaLinha(locLinha, locSnpWork2("cdMatricula").Value & "-" & locSnpWork2("Sqcontrato").Value & " -> " & locSnpWork2("dsTipoCalculo").Value, 50, "E", 1)
                supImprimeLinha(locLinha, "")
                locSnpWork2.MoveNext()
            Loop
        End If
        locSnpWork2.Close()
        '********* Verificar Locais Contábeis não cadastrados em Contas Contábeis
        glbSQL = "SELECT cdLocalContabil from Lotacao"
        glbSQL = glbSQL & " where cdOrganograma =" & LocCdOrganogramaContabil
        glbSQL = glbSQL & " and cdLocalContabil > 0"
        glbSQL = glbSQL & " and cdLocalContabil not in (select cdLocalContabil from Variavel" & Val(Me.mskcdtipointegracao.Text)
        glbSQL = glbSQL & " where Variavel" & Val(Me.mskcdtipointegracao.Text) & ".cdLocalContabil = Lotacao.cdLocalContabil)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locSnpWork2) Then
            Exit Sub
        End If
        If Not locSnpWork2.EOF Then
            If Not locInOkVerba Then
                locInOkVerba = InicializaRelatorio(cabecArquivo.Value)
            End If
            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, "Locais Contábeis não Cadastrados nas Contas Contábeis por Verba", 70, "D", 1)
            supImprimeLinha(locLinha, "")
            LocIntOk = False
            Do While Not locSnpWork2.EOF()
                supMontaLinha(locLinha, locSnpWork2("cdLocalContabil").Value, 50, "E", 1)
                supImprimeLinha(locLinha, "")
                locSnpWork2.MoveNext()
            Loop
        End If
        locSnpWork2.Close()

        '******** Verbas não Cadastradas nas Contas Contábeis
        glbSQL = "Select cdVerba from VerbaTipoProcesso "
        glbSQL = glbSQL & " where cdTipoProcesso = 5"
        glbSQL = glbSQL & " and cdVerba not in "
        glbSQL = glbSQL & " (select cdVerba from Variavel" & Val(Me.mskcdtipointegracao.Text) & ")"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locSnpWork2) Then
            Exit Sub
        End If
        If Not locSnpWork2.EOF Then
            If Not locInOkVerba Then
                locInOkVerba = InicializaRelatorio(cabecArquivo.Value)
            End If
            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, "Verbas não Cadastradas nas Contas Contábeis", 60, "D", 1)
            supImprimeLinha(locLinha, "")
            LocIntOk = False
            Do While Not locSnpWork2.EOF()
                supMontaLinha(locLinha, locSnpWork2("cdVerba").Value & "-" & Procuraverba(locSnpWork2("cdVerba").Value, "A"), 50, "E", 1)
                supImprimeLinha(locLinha, "")
                locSnpWork2.MoveNext()
            Loop
        End If
        locSnpWork2.Close()
        ' The reverse check finds verbas present in the Variavel table but no longer in process 5.
        ' The codes to print are selected first, and then a DELETE with the same conditions
        ' removes them.
        glbSQL = "select cdVerba from Variavel" & Val(Me.mskcdtipointegracao.Text)
        glbSQL = glbSQL & " where cdVerba > 0"
        glbSQL = glbSQL & " and cdVerba not in "
        glbSQL = glbSQL & "(Select cdVerba from VerbaTipoProcesso "
        glbSQL = glbSQL & " where cdTipoProcesso = 5)"
        glbSQL = glbSQL & " group by cdVerba"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locSnpWork2) Then
            Exit Sub
        End If
        If Not locSnpWork2.EOF Then
            If Not locInOkVerba Then
                locInOkVerba = InicializaRelatorio(cabecArquivo.Value)
            End If
            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, "Verbas Cadastradas nas Contas Contábeis e não Participam da Integração Contábil", 80, "D", 1)
            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, "Excluidas", 60, "D", 1)
            supImprimeLinha(locLinha, "")
            LocIntOk = False
            glbSQL = "Delete from Variavel" & Val(Me.mskcdtipointegracao.Text)
            glbSQL = glbSQL & " where cdVerba > 0"
            glbSQL = glbSQL & " and cdVerba not in "
            glbSQL = glbSQL & "(Select cdVerba from VerbaTipoProcesso "
            glbSQL = glbSQL & " where cdTipoProcesso = 5)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                Exit Sub
            End If
            Do While Not locSnpWork2.EOF
                supMontaLinha(locLinha, locSnpWork2("cdVerba").Value & "-" & Procuraverba(locSnpWork2("cdVerba").Value, "A"), 50, "E", 1)
                supImprimeLinha(locLinha, "")
                locSnpWork2.MoveNext()
            Loop
        End If
        locSnpWork2.Close()
        ' Provision checks run only when the provision option is ticked.
        If Me.chkProvisao.Value = vbChecked Then
            '*** Verificar a Instalação da Provisão
            glbSQL = "Select * from InstalacaoProvisao"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locSnpWork2) Then
                Exit Sub
            End If
            ' Without an InstalacaoProvisao row, the remaining checks are skipped by jumping to
            ' Process_Exit. This branch does not clear LocIntOk, so the final warning appears only
            ' if an earlier block cleared it.
            If locSnpWork2.EOF Then
                If Not locInOkVerba Then
                    locInOkVerba = InicializaRelatorio(cabecArquivo.Value)
                End If
                supImprimeLinha(locLinha, "")
                supMontaLinha(locLinha, "Falta Instalação da Provisão", 80, "E", 1)
                supImprimeLinha(locLinha, "")
                locSnpWork2.Close()
                GoTo Process_Exit
            Else
                ' Stored in the class field LocdtInicioProvisao; this method does not read it
                ' again.
                LocdtInicioProvisao = locSnpWork2("dtInicioProvisao").Value
                locSnpWork2.Close()
            End If

            ' Selects employees flagged In13Sal = 'S' with no 13th-salary provision period whose
            ' year lies between the years of the two bounds and whose dtProvisao lies in the
            ' period.
            glbSQL = "Select * from " & locTabelaTrabalho
            glbSQL = glbSQL & " where In13Sal = 'S'"
            glbSQL = glbSQL & funSQLSelecao(locTabelaTrabalho, dadosSelecaoFuncionario)
            glbSQL = glbSQL & "   and not exists ("
            glbSQL = glbSQL & " Select Periodo13sAquisicaoProvisao.cdMatricula from Periodo13sAquisicaoProvisao"
            glbSQL = glbSQL & " where Periodo13sAquisicaoProvisao.cdMatricula = " & locTabelaTrabalho & ".cdMatricula"
            glbSQL = glbSQL & "   and Periodo13sAquisicaoProvisao.sqContrato = " & locTabelaTrabalho & " .sqContrato"
            glbSQL = glbSQL & "   and Periodo13sAquisicaoProvisao.nrAnoPeriodo between " & Year(mskdtDe.FormattedText) & " and " & Year(mskdtAte.FormattedText)
            glbSQL = glbSQL & "   and Periodo13sAquisicaoProvisao.dtProvisao between #" & Format6(mskdtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locSnpWork2) Then
                Exit Sub
            End If
            If Not locSnpWork2.EOF Then
                If Not locInOkVerba Then
                    locInOkVerba = InicializaRelatorio(cabecArquivo.Value)
                End If
                supImprimeLinha(locLinha, "")
                supMontaLinha(locLinha, "Falta Cálculo de Provisão de 13º Slr. para Funcionários", 80, "E", 1)
                supImprimeLinha(locLinha, "")
                glbParametro = ""
                ' Contracts print twelve to a 132-column line. locPrdAux1 counts entries and
                ' glbParametro is flushed at 12, so 27 contracts print as 12 and 12, then the
                ' remaining 3 after the loop. The counter starts at 0 from its declaration.
                Do While Not locSnpWork2.EOF()
                    locPrdAux1 = locPrdAux1 + 1
                    glbParametro = glbParametro & " " & Format6(locSnpWork2("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & locSnpWork2("Sqcontrato").Value
                    If locPrdAux1 = 12 Then
                        locPrdAux1 = 0
                        supMontaLinha(locLinha, glbParametro, 132, "E", 1)
                        supImprimeLinha(locLinha, "")
                        glbParametro = ""
                    End If
                    locSnpWork2.MoveNext()
                Loop
                If glbParametro <> "" Then
                    supMontaLinha(locLinha, glbParametro, 132, "E", 1)
                    supImprimeLinha(locLinha, "")
                End If
                LocIntOk = False
            End If
            locSnpWork2.Close()

            ' The same check for vacation provision, using InFerias and PeriodoAquisicaoProvisao
            ' without the year condition. The counter is reset because the list above may have
            ' left it above zero.
            glbSQL = "Select * from " & locTabelaTrabalho
            glbSQL = glbSQL & " Where InFerias = 'S'"
            glbSQL = glbSQL & funSQLSelecao(locTabelaTrabalho, dadosSelecaoFuncionario)
            glbSQL = glbSQL & "  and not exists("
            glbSQL = glbSQL & " Select PeriodoAquisicaoProvisao.cdMatricula from PeriodoAquisicaoProvisao"
            glbSQL = glbSQL & " where PeriodoAquisicaoProvisao.cdMatricula = " & locTabelaTrabalho & ".cdMatricula"
            glbSQL = glbSQL & "   and PeriodoAquisicaoProvisao.sqContrato = " & locTabelaTrabalho & ".sqContrato"
            glbSQL = glbSQL & "   and PeriodoAquisicaoProvisao.dtProvisao between #" & Format6(mskdtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locSnpWork2) Then
                Exit Sub
            End If
            If Not locSnpWork2.EOF Then
                If Not locInOkVerba Then
                    locInOkVerba = InicializaRelatorio(cabecArquivo.Value)
                End If
                supImprimeLinha(locLinha, "")
                supMontaLinha(locLinha, "Falta Cálculo de Provisão de Férias para Funcionários", 80, "E", 1)
                supImprimeLinha(locLinha, "")
                glbParametro = ""
                locPrdAux1 = 0
                Do While Not locSnpWork2.EOF()
                    locPrdAux1 = locPrdAux1 + 1
                    glbParametro = glbParametro & " " & Format6(locSnpWork2("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & locSnpWork2("Sqcontrato").Value
                    If locPrdAux1 = 12 Then
                        locPrdAux1 = 0
                        supMontaLinha(locLinha, glbParametro, 132, "E", 1)
                        supImprimeLinha(locLinha, "")
                        glbParametro = ""
                    End If
                    locSnpWork2.MoveNext()
                Loop
                If glbParametro <> "" Then
                    supMontaLinha(locLinha, glbParametro, 132, "E", 1)
                    supImprimeLinha(locLinha, "")
                End If
                LocIntOk = False
            End If
            locSnpWork2.Close()
        End If

        ' Variavel rows with both incredito and indebito equal to 0 have no nature set. Each
        ' prints as verba/local/classification with zero padding: verba 45, local 7 and
        ' classification 3 give 0045/7/03.
        glbSQL = "SELECT cdVerba, cdLocalContabil, cdTipoClassificacao FROM Variavel" & Val(Me.mskcdtipointegracao.Text)
        glbSQL = glbSQL & " WHERE incredito = 0 AND indebito = 0"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locSnpWork2) Then
            GoTo Rotina_Erro
        End If
        If Not locSnpWork2.EOF Then
            If Not locInOkVerba Then
                locInOkVerba = InicializaRelatorio(cabecArquivo.Value)
            End If
            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, "Verbas Contábeis/Lotação/Sequência da Conta com a Natureza não informada", 72, "D", 1)
            supImprimeLinha(locLinha, "")
            LocIntOk = False
            Do While Not locSnpWork2.EOF()
                supMontaLinha(locLinha, Format6(locSnpWork2("cdVerba").Value, "0000", 0, 0) & "/" & locSnpWork2("cdLocalContabil").Value & "/" & Format6(locSnpWork2("CdTipoClassificacao").Value, "00", 0, 0), 50, "E", 1)
                supImprimeLinha(locLinha, "")
                locSnpWork2.MoveNext()
            Loop
        End If
        locSnpWork2.Close()


        ' The filial consistency check runs only for organogram codes below 100, and only when
        ' that organogram defines a filial level. A null nrNIvelFilial is read as 0, which
        ' disables the check.
        If LocCdOrganogramaContabil < 100 Then
            glbSQL = "Select * from Organograma"
            glbSQL = glbSQL & " where cdOrganograma =" & LocCdOrganogramaContabil
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                GoTo Rotina_Erro
            End If
            If Not glbSnapShot.EOF Then
                locInNivelFilial = If(IsNull(glbSnapShot("nrNIvelFilial").Value), 0, glbSnapShot("nrNIvelFilial").Value)
            End If
            glbSnapShot.Close()
            If locInNivelFilial > 0 Then
                lDsMascara = BuscaDescricao("Organograma", LocCdOrganogramaContabil, "cdOrganograma", "dsMascara", "")
                ' GlbSnpFuncionario is a shared recordset that this loop does not reposition. It
                ' is walked from its current row to EOF and left at EOF.
                Do While Not GlbSnpFuncionario.EOF
                    glbSQL = "Select * from Lotacao "
                    glbSQL = glbSQL & " where cdOrganograma = " & LocCdOrganogramaContabil
                    glbSQL = glbSQL & "   and cdLocal = " & GlbSnpFuncionario("cdlocal").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                        GoTo Rotina_Erro
                    End If
                    If Not glbSnapShot.EOF Then
                        ' The lotação code is formatted with the organogram mask, and a "." is
                        ' appended so every level ends with a separator. Each pass cuts one
                        ' segment off the front, and at the pass equal to the filial level Val of
                        ' that segment is compared with cdFilial. For example, "01.003.0002." at
                        ' level 2 gives "003", which is Val 3. If there are fewer levels than
                        ' that, the loop ends when the text empties without comparing anything.
                        glbParametro = supEditaMascara(glbSnapShot("cdLotacao").Value, lDsMascara) & "."
                        glbItemSelect = 0
                        Do
                            glbItemSelect = glbItemSelect + 1
                            locCdLotacaoAux = Mid(glbParametro, 1, InStr(glbParametro, ".") - 1)
                            glbParametro = Mid(glbParametro, InStr(glbParametro, ".") + 1)
                            If locInNivelFilial = glbItemSelect Then
                                If Val(locCdLotacaoAux) <> GlbSnpFuncionario("cdFilial").Value Then
                                    If Not locInOkVerba Then
                                        locInOkVerba = InicializaRelatorio(cabecArquivo.Value)
                                    End If

                                    supMontaLinha(locLinha, "Filial do Funcionário <> do Local no Organograma Cont. => " & GlbSnpFuncionario("cdMatricula").Value & "-" & GlbSnpFuncionario("Sqcontrato").Value & " Nível " & locInNivelFilial & " Lotação = " & locCdLotacaoAux & " Filial = " & GlbSnpFuncionario("cdFilial").Value, 100, "E", 1)
                                    supImprimeLinha(locLinha, "")
                                    LocIntOk = False
                                End If
                                Exit Do
                            End If
                        Loop While glbParametro <> ""
                    End If
                    glbSnapShot.Close()
                    GlbSnpFuncionario.MoveNext()
                Loop
            End If
        End If

' Reached by falling through after the last check and by the missing-provision branch.
Process_Exit:

        ' Only a generated work table has "Work" in its name, so the plain Funcionario table is
        ' never dropped.
        If InStr(locTabelaTrabalho, "Work") > 0 Then
            subTabWorkFuncionarioDelecao(locTabelaTrabalho)
        End If
        If supAmbienteDesktop() Then
            pnlCriticas.Caption = ""
        End If
        ' LocIntOk is False when a block wrote a finding, so the user is told to read the report,
        ' and the report is closed.
        If Not LocIntOk Then
            supSMsgBox("Verifique o Relatório de Críticas.", vbExclamation)
            supFinalizaRelatorio(Nothing)
        End If


        Exit Sub


' Rotina_Erro ends the method without dropping the work table or closing the report.
Rotina_Erro:
    End Sub

End Class
