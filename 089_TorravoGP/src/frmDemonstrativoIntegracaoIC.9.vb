' Runs the pre-checks for the accounting integration statement and prints every problem it finds
' to a criticism report. VerificaCriticas reads the form's filters, the period in mskdtDe and the
' accounting organogram in LocCdOrganogramaContabil. It also prunes rows from Variavel1 and
' Lotacao along the way. Each section prints only after VerificaCriticas_InicializaRelatorio
' returns True, and sets LocIntOk to False when it prints something. The end of the method uses
' LocIntOk to decide whether to warn the user and finalize the report. Most queries share glbSQL
' and glbSnapShot, so each result is consumed or closed before the next query is built.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class frmDemonstrativoIntegracaoIC
    Inherits frmBase
    ''' <summary>
    ''' Runs in sequence: Variavel1 pruning, the monthly-payroll check, then the optional deep
    ''' checks behind a confirmation prompt. Any failed query exits at once, skipping the work-table
    ''' cleanup and the final report step.
    ''' </summary>
    Private Sub VerificaCriticas()

        ' Cursor reused for each section's main query. It is closed before the next section
        ' reopens it.
        Dim snpLocal As DAORecordset
        Dim nrNivelFilial As Short
        ' Passed by reference to every VerificaCriticas_InicializaRelatorio call, so the report
        ' setup can share this counter across all sections.
        Dim cntItem As Short
        ' Two-character buffer whose value is passed to each report initialization call.
        Dim llinha As New VB6FixedString(2)
        ' Edit mask of the accounting organogram, used to split a lotação code into its levels.
        Dim LocFilial As String = ""
        Dim LocLotacao As String = ""
        ' Comma-separated verba codes with a trailing comma, for example "10,20,"; the comma is
        ' stripped before use.
        Dim LocListaVerbas As String = ""
        ' Table that the deep checks join against: either Funcionario or a temporary work table
        ' built for the selection.
        Dim LocFuncWork As String = ""

        ' Starts True; every section that prints a criticism sets it False, and the end of the
        ' method tests it.
        LocIntOk = True

        ' DoEvents before and after the caption change lets the panel repaint before the long
        ' queries block the form.
        Call DoEvents6()
        pnlCriticas.Caption = "Aguarde... Verificando Críticas Iniciais"
        pnlCriticas.ForeColor = System.Drawing.Color.Blue
        pnlCriticas.Refresh()
        Call DoEvents6()


        ' The Variavel1 pruning and the branch check at the end run only for organogram codes
        ' below 100.
        If LocCdOrganogramaContabil < 100 Then
            'Verifica se existe local contábil no processo inexistente no Organograma

            glbSQL = "DELETE * from Variavel1"
            ' Removes Variavel1 rows whose local contábil has no lotação in the accounting
            ' organogram, so later checks see only reachable locals.
            glbSQL = glbSQL & " where cdLocalContabil > 0"
            ' -1 is the VB/Access True value, so when the integration type totals by branch, only
            ' rows with nrNivelTotalizacao = 0 are pruned.
            If BuscaDescricao("ICTipo", 1, "cdTipoIntegracao", "inTotalFilial", "") = "-1" Then
                glbSQL = glbSQL & " and nrNivelTotalizacao = 0"
            End If
            glbSQL = glbSQL & " and not exists(Select * from Lotacao"
            glbSQL = glbSQL & " where cdOrganograma = " & LocCdOrganogramaContabil
            glbSQL = glbSQL & " and Lotacao.cdLocalContabil = Variavel1.cdLocalContabil)"


            ' No recordset argument is passed here; the call just executes the DELETE.
            Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoConstante.taBloqueioOtimista, glbPlataforma)

        End If

        ' Verificar se possui ficha mensal na funcionário afastado e processado na folha
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" And locTpCalculo = 9 And optProvisao.Value = False Then
            glbSQL = "Select * From InstalacaoRescisao"
            ' The first row of InstalacaoRescisao supplies the company flag that lets a
            ' termination count as a payroll record.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoConstante.taBloqueioCompativel, glbPlataforma) Then
                Exit Sub
            End If
            Dim vlInFolhaResc As Short
            ' Defaults to 0 when the table is empty, which makes every terminated employee fail
            ' the check below.
            vlInFolhaResc = 0
            If glbSnapShot.EOF = False Then
                vlInFolhaResc = glbSnapShot!inNaoTransitaRescFolha.Value
            End If
            glbSnapShot.Close()

            ' Selects the filtered employees with no type-9, habilitação-1 ficha for verba 2100 in
            ' the period.
            glbSQL = "Select Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.dtAdmissao, Funcionario.dtRescisao,Funcionario.dtTransfDestino From Funcionario"
            glbSQL = glbSQL & " where not exists"
            glbSQL = glbSQL & " (Select cdMatricula From FichaFinanceira"
            glbSQL = glbSQL & " Where (FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
            glbSQL = glbSQL & " and FichaFinanceira.sqContrato = Funcionario.sqContrato)"

            If optDtCompetencia.Value = True Then
                ' The period runs from the entered date to one day before the same day of the next
                ' month. A start on day 1 gives the month's last day as the upper bound. Jet date
                ' literals are delimited by # and written mm/dd/yyyy.
                glbSQL = glbSQL & " and (dtCompetencia between #" & Format6(mskdtDe.FormattedText(), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, mskdtDe.FormattedText())), "mm/dd/yyyy", 0, 0) & "#)"
            Else
                glbSQL = glbSQL & " and (dtPagamento between #" & Format6(mskdtDe.FormattedText(), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, mskdtDe.FormattedText())), "mm/dd/yyyy", 0, 0) & "#)"
            End If
            glbSQL = glbSQL & " and tpcalculo = 9"
            glbSQL = glbSQL & " and sqHabilitacao = 1"
            glbSQL = glbSQL & " and cdVerba = 2100)"

            ' funSQLSelecao appends the user's employee selection to the WHERE clause.
            glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoConstante.taBloqueioCompativel, glbPlataforma, snpLocal) Then
                Exit Sub
            Else
                If snpLocal.EOF = False Then
                    ' The report is initialized only when at least one employee was returned.
                    If VerificaCriticas_InicializaRelatorio(cntItem, llinha.Value) = False Then
                        Exit Sub
                    End If
                End If
            End If
            glbErro = 0
            Do While snpLocal.EOF = False
                locErro = 0
                LocIntOk = 0

                ' The yyyy/mm strings compare in calendar order. Employees admitted after the
                ' period month are never flagged.
                If Format6(snpLocal!dtAdmissao.Value, "yyyy/mm", 0, 0) <= Format6(mskdtDe.FormattedText(), "yyyy/mm", 0, 0) Then
                    If IsDate6(snpLocal!dtRescisao.Value) = True Then
                        ' A termination dated the same as the transfer to destination is skipped
                        ' without a criticism.
                        If snpLocal!dtRescisao.Value = snpLocal!dtTransfDestino.Value Then
                            GoTo RotProximo
                        End If
                        ' A termination inside the period can pass only if vlInFolhaResc is set
                        ' and a type-1 ficha exists. A termination in another month, or no
                        ' termination date at all, is flagged.
                        If Format6(snpLocal!dtRescisao.Value, "yyyy/mm", 0, 0) = Format6(mskdtDe.FormattedText(), "yyyy/mm", 0, 0) Then
                            'Se o funcionário foi desligado e o paramêtro da empresa permitir
                            'vai considerar folha rescisória.
                            If vlInFolhaResc Then
                                'Vai verificar se existe ficha de folha neste processamento
                                glbSQL = "Select cdMatricula From FichaFinanceira"
                                glbSQL = glbSQL & " Where (FichaFinanceira.cdMatricula =" & snpLocal!cdMatricula.Value
                                glbSQL = glbSQL & " and FichaFinanceira.sqContrato =" & snpLocal!Sqcontrato.Value & ")"

                                If optDtCompetencia.Value = True Then
                                    glbSQL = glbSQL & " and (dtCompetencia between #" & Format6(mskdtDe.FormattedText(), "mm/dd/yyyy", 0, 0) & "#"
                                    glbSQL = glbSQL & " and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, mskdtDe.FormattedText())), "mm/dd/yyyy", 0, 0) & "#)"
                                Else
                                    glbSQL = glbSQL & " and (dtPagamento between #" & Format6(mskdtDe.FormattedText(), "mm/dd/yyyy", 0, 0) & "#"
                                    glbSQL = glbSQL & " and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, mskdtDe.FormattedText())), "mm/dd/yyyy", 0, 0) & "#)"
                                End If
                                glbSQL = glbSQL & " and tpcalculo = 1"
                                glbSQL = glbSQL & " and sqHabilitacao = 1"
                                glbSQL = glbSQL & " and cdVerba = 2100"

                                ' A failed lookup sets glbErro and leaves the whole method,
                                ' skipping the report finalization and the work-table cleanup.
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoConstante.taBloqueioCompativel, glbPlataforma) Then
                                    glbErro = True
                                    Exit Sub
                                Else
                                    ' No type-1 ficha for the period means the terminated employee
                                    ' is still reported as having no monthly payroll.
                                    If glbSnapShot.EOF Then
                                        locErro = True
                                    End If
                                End If
                            Else
                                locErro = True
                            End If
                        Else
                            locErro = True
                        End If
                    Else
                        locErro = True
                    End If
                End If
                If locErro Then
                    glbErro = True
                    ' Printed as matricula/contrato, for example "1234/1 SEM Ficha de Folha
                    ' Mensal".
                    Call supImprimeLinha(snpLocal!cdMatricula.Value & "/" & snpLocal!Sqcontrato.Value & " SEM Ficha de Folha Mensal", "")
                End If
RotProximo:
                snpLocal.MoveNext()
            Loop
            ' The report for this section is finalized here, and LocIntOk is then reset so the
            ' final check reflects only the later sections.
            If Not LocIntOk Then
                Call supFinalizaRelatorio(Nothing)
            End If
            snpLocal.Close()
            LocIntOk = True
        End If
        'Verificar o Local Contábil da Lotação no Organograma da Integração Contábil e Organograma de Filial Contábil
        If supFMsgBox("Ignorar Críticas Iniciais, Este Processo Pode Levar Alguns Minutos!", MsgBoxStyle.YesNo + MsgBoxStyle.Question, 0) <> MsgBoxResult.Yes Then
            LocFuncWork = "Funcionario"
            ' A work table is needed when the selection's end month differs from the reference
            ' month, or when cedência or função filtering is on.
            If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                ' The suffix is Timer6() formatted to six digits. For example, 45296.7 seconds
                ' past midnight gives "WorkTabela045297".
                LocFuncWork = "WorkTabela" & Format6(Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(LocFuncWork, dadosSelecaoFuncionario, False, False, False)
            End If
            ' Blank 132-character line buffer that supMontaLinha fills at given columns before
            ' each print.
            locLinha = String6(132, " ")

            ' Finds lotações of the accounting organogram whose local contábil is missing from
            ' LocalContabil but still referenced by Variavel1.
            glbSQL = "SELECT * FROM Lotacao WHERE cdlocalContabil > 0"
            glbSQL = glbSQL & " AND cdOrganograma = " & LocCdOrganogramaContabil
            glbSQL = glbSQL & " And cdLocalContabil Not In(SELECT cdlocalContabil FROM localContabil)"
            glbSQL = glbSQL & " And cdLocalContabil In (SELECT cdLocalContabil FROM variavel1"
            If LocInTotalFilial Then
                glbSQL = glbSQL & " where nrNivelTotalizacao = 0"
            End If
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoConstante.taBloqueioCompativel, glbPlataforma, snpLocal) Then
                Exit Sub
            Else
                Do While snpLocal.EOF = False
                    ' Each such lotação is deleted, together with its Variavel1 rows, so the later
                    ' checks do not report it again.
                    glbSQL = "Delete * from Lotacao"
                    glbSQL = glbSQL & " where cdOrganograma = " & snpLocal!cdOrganograma.Value
                    ' Single quotes are doubled so a lotação code containing a quote stays inside
                    ' the string literal.
                    glbSQL = glbSQL & "   and cdLotacao = '" & Replace(CStr(snpLocal!cdLotacao.Value), "'", "''") & "'"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoConstante.taBloqueioOtimista, glbPlataforma) Then
                        Exit Sub
                    End If

                    glbSQL = "Delete * from Variavel1"
                    glbSQL = glbSQL & " where cdLocalContabil = " & snpLocal!cdLocalContabil.Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoConstante.taBloqueioOtimista, glbPlataforma) Then
                        Exit Sub
                    End If
                    snpLocal.MoveNext()
                Loop
                snpLocal.Close()
            End If

            ' Candidates: verbas of category P, D or V that are not tied to process type 5.
            glbSQL = "Select * from Verba"
            glbSQL = glbSQL & " where (tpCategoria = 'P'"
            glbSQL = glbSQL & "    or tpCategoria = 'D'"
            glbSQL = glbSQL & "    or tpCategoria = 'V')"
            glbSQL = glbSQL & "   and cdVerba not in"
            glbSQL = glbSQL & " (Select cdVerba from VerbaTipoProcesso "
            glbSQL = glbSQL & "  where cdTipoProcesso = 5)"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoConstante.taBloqueioCompativel, glbPlataforma, snpLocal) Then
                Exit Sub
            End If
            LocListaVerbas = ""
            Do While snpLocal.EOF = False

                ' glbParametro is reused as a flag meaning the verba is referenced by some
                ' process-5 verba's formula.
                glbParametro = False

                ' A candidate counts as taking part indirectly when it is the content of a
                ' BaseFormula row belonging to a process-5 verba.
                glbSQL = "Select * from Verba, BaseFormula"
                glbSQL = glbSQL & " where cdVerba in"
                glbSQL = glbSQL & " (Select cdVerba from VerbaTipoProcesso "
                glbSQL = glbSQL & "  where cdTipoProcesso = 5)"
                glbSQL = glbSQL & "  and BaseFormula.cdFormula = Verba.cdFormula"
                glbSQL = glbSQL & "  and cdConteudo = " & snpLocal!cdverba.Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoConstante.taBloqueioCompativel, glbPlataforma, snpWork1) Then
                    Exit Sub
                Else
                    If snpWork1.EOF = False Then
                        glbParametro = True
                    End If
                    snpWork1.Close()
                End If
                If glbParametro = False Then
                    ' Only verbas not referenced by any process-5 formula are added to the list.
                    LocListaVerbas = LocListaVerbas & snpLocal!cdverba.Value & ","
                End If
                snpLocal.MoveNext()
            Loop
            snpLocal.Close()

            If LocListaVerbas <> "" Then
                If VerificaCriticas_InicializaRelatorio(cntItem, llinha.Value) = False Then
                    Exit Sub
                End If
                Call supMontaLinha(locLinha, "Verba(s) não Participa da Integração Contábil ", 80, "E", 1)
                Call supImprimeLinha(locLinha, "")
                ' Len6 - 1 drops the trailing comma; for example, "10,20," becomes "10,20" before
                ' it is word-wrapped to 80 columns.
                glbParametro = supWordWrapString(Mid(LocListaVerbas, 1, Len6(LocListaVerbas) - 1), 80, 1, True)
                Call supImprimeLinha(locLinha, "")
                LocIntOk = False

                ' A second prompt guards the costly read of the financial records for these
                ' verbas.
                If supFMsgBox("Ignorar Leitura da Ficha Financeira" & Chr(13) & "(Verbas que não Participam da Integração Contábil) Este Processo Pode Levar Alguns Minutos!", MsgBoxStyle.YesNo + MsgBoxStyle.Question, 0) <> MsgBoxResult.Yes Then
                    ' Lists each of the unlisted verbas that actually appears in the selected
                    ' employees' fichas for the period, calculation type and sequence, restricted
                    ' to inRetificacao = 'B'.
                    glbSQL = "Select cdVerba from " & LocFuncWork & ",FichaFinanceira"
                    glbSQL = glbSQL & " where " & LocFuncWork & ".cdMatricula > 0"
                    glbSQL = glbSQL & funSQLSelecao(LocFuncWork, dadosSelecaoFuncionario)
                    glbSQL = glbSQL & " and (FichaFinanceira.cdMatricula = " & LocFuncWork & ".cdMatricula"
                    glbSQL = glbSQL & "   and FichaFinanceira.sqContrato = " & LocFuncWork & ".sqContrato)"

                    If optDtCompetencia.Value = True Then
                        glbSQL = glbSQL & " and (dtCompetencia between #" & Format6(mskdtDe.FormattedText(), "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, mskdtDe.FormattedText())), "mm/dd/yyyy", 0, 0) & "#)"
                    Else
                        glbSQL = glbSQL & " and (dtPagamento between #" & Format6(mskdtDe.FormattedText(), "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, mskdtDe.FormattedText())), "mm/dd/yyyy", 0, 0) & "#)"
                    End If
                    glbSQL = glbSQL & "   and tpCalculo =" & locTpCalculo
                    ' Val returns 0 when the combo text is not numeric, which then filters for
                    ' sqHabilitacao = 0.
                    glbSQL = glbSQL & "   and sqHabilitacao =" & Val(cboSqCalculo.Text)

                    glbSQL = glbSQL & "   and cdVerba in (" & Mid(LocListaVerbas, 1, Len6(LocListaVerbas) - 1) & ")"
                    glbSQL = glbSQL & " AND FichaFinanceira.inRetificacao = 'B' group by cdVerba"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoConstante.taBloqueioCompativel, glbPlataforma) Then
                        Exit Sub
                    Else
                        ' glbSnapShot is closed only in the branch that found rows.
                        If (glbSnapShot.EOF = True) Then
                            Call supMontaLinha(locLinha, "**** Nenhuma destas Verbas estão na Ficha Financeira", 80, "E", 1)
                            Call supImprimeLinha(locLinha, "")
                        Else
                            Call supMontaLinha(locLinha, "**** Existem Verbas na Ficha Financeira", 80, "E", 1)
                            Call supImprimeLinha(locLinha, "")
                            Do While glbSnapShot.EOF = False
                                Call supMontaLinha(locLinha, glbSnapShot!cdverba.Value, 80, "E", 1)
                                Call supImprimeLinha(locLinha, "")
                                glbSnapShot.MoveNext()
                            Loop
                            glbSnapShot.Close()
                        End If
                    End If
                End If
            End If

            Call supImprimeLinha(locLinha, "")

            ' Reports locals used by lotações of the accounting organogram that have no account
            ' entry in Variavel1.
            glbSQL = "SELECT cdLocalContabil from Lotacao"
            glbSQL = glbSQL & " where cdOrganograma =" & LocCdOrganogramaContabil
            glbSQL = glbSQL & " and cdLocalContabil > 0"
            glbSQL = glbSQL & " and cdLocalContabil not in (select cdLocalContabil from Variavel1"
            glbSQL = glbSQL & " where Variavel1.cdLocalContabil = Lotacao.cdLocalContabil)"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoConstante.taBloqueioCompativel, glbPlataforma, snpLocal) Then
                Exit Sub
            Else
                If snpLocal.EOF = False Then
                    If VerificaCriticas_InicializaRelatorio(cntItem, llinha.Value) = False Then
                        Exit Sub
                    End If
                    Call supImprimeLinha(locLinha, "")
                    Call supMontaLinha(locLinha, "Locais Contábeis não Cadastrados nas Contas Contábeis por Verba", 70, "D", 1)
                    Call supImprimeLinha(locLinha, "")
                    LocIntOk = False
                    Do While snpLocal.EOF = False
                        Call supMontaLinha(locLinha, snpLocal!cdLocalContabil.Value, 50, "E", 1)
                        Call supImprimeLinha(locLinha, "")
                        snpLocal.MoveNext()
                    Loop
                End If
                snpLocal.Close()
            End If

            ' Reports process-5 verbas with no account entry in Variavel1, each with the
            ' description from Procuraverba.
            glbSQL = "Select cdVerba from VerbaTipoProcesso "
            glbSQL = glbSQL & " where cdTipoProcesso = 5"
            glbSQL = glbSQL & " and cdVerba not in "
            glbSQL = glbSQL & " (select cdVerba from Variavel1)"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoConstante.taBloqueioCompativel, glbPlataforma, snpLocal) Then
                Exit Sub
            Else
                If snpLocal.EOF = False Then
                    If VerificaCriticas_InicializaRelatorio(cntItem, llinha.Value) = False Then
                        Exit Sub
                    End If
                    Call supImprimeLinha(locLinha, "")
                    Call supMontaLinha(locLinha, "Verbas não Cadastradas nas Contas Contábeis", 60, "D", 1)
                    Call supImprimeLinha(locLinha, "")
                    LocIntOk = False
                    Do While snpLocal.EOF = False
                        Call supMontaLinha(locLinha, snpLocal!cdverba.Value & "-" & Procuraverba(snpLocal!cdverba.Value, "A"), 50, "E", 1)
                        Call supImprimeLinha(locLinha, "")
                        snpLocal.MoveNext()
                    Loop
                End If
                snpLocal.Close()
            End If

            ' Finds verbas set up in Variavel1 that are not tied to process type 5; they are
            ' listed as excluded.
            glbSQL = "select cdVerba from Variavel1"
            glbSQL = glbSQL & " where cdVerba > 0"
            glbSQL = glbSQL & " and cdVerba not in "
            glbSQL = glbSQL & "(Select cdVerba from VerbaTipoProcesso "
            glbSQL = glbSQL & " where cdTipoProcesso = 5)"
            glbSQL = glbSQL & " group by cdVerba"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoConstante.taBloqueioCompativel, glbPlataforma, snpLocal) Then
                Exit Sub
            Else
                If snpLocal.EOF = False Then
                    If VerificaCriticas_InicializaRelatorio(cntItem, llinha.Value) = False Then
                        Exit Sub
                    End If
                    Call supImprimeLinha(locLinha, "")
                    Call supMontaLinha(locLinha, "Verbas Cadastradas nas Contas Contábeis e não Participam da Integração Contábil", 80, "D", 1)
                    Call supImprimeLinha(locLinha, "")
                    Call supMontaLinha(locLinha, "Excluidas", 60, "D", 1)
                    Call supImprimeLinha(locLinha, "")
                    LocIntOk = False

                    ' The DELETE runs before the loop prints the rows read by the query above,
                    ' using the same filter.
                    glbSQL = "Delete from Variavel1"
                    glbSQL = glbSQL & " where cdVerba > 0"
                    glbSQL = glbSQL & " and cdVerba not in "
                    glbSQL = glbSQL & "(Select cdVerba from VerbaTipoProcesso "
                    glbSQL = glbSQL & " where cdTipoProcesso = 5)"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoConstante.taBloqueioOtimista, glbPlataforma) Then
                        Exit Sub
                    End If
                    Do While snpLocal.EOF = False
                        Call supMontaLinha(locLinha, snpLocal!cdverba.Value & "-" & Procuraverba(snpLocal!cdverba.Value, "A"), 50, "E", 1)
                        Call supImprimeLinha(locLinha, "")
                        snpLocal.MoveNext()
                    Loop
                End If
                snpLocal.Close()
            End If

            ' Reports account entries where both incredito and indebito are 0, so no nature is
            ' set.
            glbSQL = "SELECT cdVerba, cdLocalContabil, cdTipoClassificacao FROM Variavel1"
            glbSQL = glbSQL & " WHERE incredito = 0 AND indebito = 0"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoConstante.taBloqueioCompativel, glbPlataforma, snpLocal) Then
                Exit Sub
            Else
                If snpLocal.EOF = False Then
                    If VerificaCriticas_InicializaRelatorio(cntItem, llinha.Value) = False Then
                        Exit Sub
                    End If
                    Call supImprimeLinha(locLinha, "")
                    Call supMontaLinha(locLinha, "Verbas Contábeis/Lotação/Sequência da Conta com a Natureza não informada", 72, "D", 1)
                    Call supImprimeLinha(locLinha, "")
                    LocIntOk = False
                    Do While snpLocal.EOF = False
                        ' Printed as verba/local/classification with zero padding; verba 45, local
                        ' 7 and classification 3 give "0045/7/03".
                        Call supMontaLinha(locLinha, Format6(snpLocal!cdverba.Value, "0000", 0, 0) & "/" & snpLocal!cdLocalContabil.Value & "/" & Format6(snpLocal!cdTipoClassificacao.Value, "00", 0, 0), 50, "E", 1)
                        Call supImprimeLinha(locLinha, "")
                        snpLocal.MoveNext()
                    Loop
                End If
                snpLocal.Close()
            End If

            If LocCdOrganogramaContabil < 100 Then
                'procura se existe filiais junto com o local contabil

                glbSQL = "Select * from Organograma"
                ' The organogram's nrNivelFilial says which level of a lotação code holds the
                ' branch.
                glbSQL = glbSQL & " where cdOrganograma =" & LocCdOrganogramaContabil
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoConstante.taBloqueioCompativel, glbPlataforma) Then
                    Exit Sub
                End If

                If Not glbSnapShot.EOF Then
                    ' A null level becomes 0, which disables the branch check below.
                    nrNivelFilial = If(IsNull(glbSnapShot!nrNIvelFilial.Value), 0, glbSnapShot!nrNIvelFilial.Value)
                End If
                glbSnapShot.Close()

                If nrNivelFilial > 0 Then
                    LocFilial = BuscaDescricao("Organograma", LocCdOrganogramaContabil, "cdOrganograma", "dsMascara", "")
                    ' Walks GlbSnpFuncionario from its current position to EOF; the cursor is not
                    ' rewound here.
                    Do While GlbSnpFuncionario.EOF = False

                        glbSQL = "Select * from Lotacao "
                        glbSQL = glbSQL & " where cdOrganograma = " & LocCdOrganogramaContabil
                        glbSQL = glbSQL & "   and cdLocal = " & GlbSnpFuncionario!cdlocal.Value
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoConstante.taBloqueioCompativel, glbPlataforma) Then
                            Exit Sub
                        End If
                        If glbSnapShot.EOF = False Then
                            ' The masked code gets a trailing "." so every level, including the
                            ' last, ends in a dot and can be cut off in the loop.
                            glbParametro = supEditaMascara(CStr(glbSnapShot!cdLotacao.Value), LocFilial) & "."
                            glbItemSelect = 0
                            Do
                                glbItemSelect = glbItemSelect + 1
                                ' Takes the text before the next dot as the current level and
                                ' keeps the rest. For example, "01.003." at level 2 gives "003".
                                LocLotacao = Mid(glbParametro, 1, InStr(glbParametro, ".") - 1)
                                glbParametro = Mid(glbParametro, InStr(glbParametro, ".") + 1)
                                If nrNivelFilial = glbItemSelect Then
                                    ' At the branch level, the numeric value of the segment must
                                    ' equal the employee's nrNivelTotalizacao; "003" compares as
                                    ' 3. A code with fewer levels ends the loop without any
                                    ' comparison.
                                    If Val(LocLotacao) <> GlbSnpFuncionario!nrNivelTotalizacao.Value Then
                                        If VerificaCriticas_InicializaRelatorio(cntItem, llinha.Value) = False Then
                                            Exit Sub
                                        End If
                                        Call supMontaLinha(locLinha, "Filial do Funcionário <> do Local no Organograma Cont. => " & GlbSnpFuncionario!cdMatricula.Value & "-" & GlbSnpFuncionario!Sqcontrato.Value & " Nível " & nrNivelFilial & " Lotação = " & LocLotacao & " Filial = " & GlbSnpFuncionario!nrNivelTotalizacao.Value, 100, "E", 1)
                                        Call supImprimeLinha(locLinha, "")
                                        LocIntOk = False
                                    End If
                                    Exit Do
                                End If
                            Loop While glbParametro <> ""
                        End If
                        ' Closed for every employee, whether or not a lotação was found.
                        glbSnapShot.Close()
                        GlbSnpFuncionario.MoveNext()
                    Loop
                End If
            End If


        End If

        If InStr(LocFuncWork, "Work") > 0 Then
            subTabWorkFuncionarioDelecao(LocFuncWork)
        End If

        pnlCriticas.Caption = ""
        ' A single warning covers all the deep-check sections, and the report is finalized only
        ' when one of them printed something.
        If Not LocIntOk Then
            Call supSMsgBox("Verifique o relatório de críticas!", vbExclamation)
            Call supFinalizaRelatorio(Nothing)
        End If

    End Sub
End Class
