' Runs the pre-checks for the monthly payroll rollover and reports whether the rollover may
' proceed. When parPontoInterrupcao is 0, ViradaMensal_Criticas first stops if other modules are
' open and asks the user to confirm the backup. It then queries the company database section by
' section: the monthly calculation, the scheduled 13th salary and vacation calculations, due
' vacation periods, provisions, salary history, expired function movements and terminations. Each
' problem is written as a line to file number 1, which the method writes to but never opens or
' closes, and the blocking problems set the shared glbErro to -1. SQL text is built in the shared
' glbSQL and rows are read from shared recordset variables, so each recordset must be closed
' before the next query reuses it.
Imports SULibrary

Partial Public Class frmDataFolha
    Inherits Torravo.GP.frmBase

#Region "Validar Virada Mensal"

    ''' <summary>
    ''' Valida todas as criticas de virada Mensal
    ''' </summary>
    Private Function ViradaMensal_Criticas(ByVal parPontoInterrupcao) As Boolean

        ' intRescisao holds the first InstalacaoRescisao row's inNaoTransitaRescFolha flag.
        ' intTransfDestino is reset for each contract and, although it is a Short, it is set with
        ' True, so it becomes -1 and is tested as nonzero.
        Dim intRescisao As Short
        Dim varModulo As String
        Dim intTransfDestino As Short
        Dim varSql As String
        ' blnFerias2x records that the double-vacation question has already been asked, and
        ' lgnFeriasVencidas keeps the user's Yes. The prompt therefore appears at most once per
        ' run, however many periods qualify.
        Dim blnFerias2x As Boolean
        Dim lgnFeriasVencidas As Boolean

        ' The module name is the caption text after its second hyphen. For a caption "A - B - C",
        ' this line leaves " B - C", the next line leaves " C", and Trim gives "C". With no
        ' hyphen, InStr returns 0, so Mid starts at 1 and keeps the whole text.
        varModulo = Mid$(CStr(modGPLIB.mdiPrincipal.Caption), InStr(CStr(modGPLIB.mdiPrincipal.Caption), "-") + 1)

        varModulo = Mid$(varModulo, InStr(varModulo, "-") + 1)

        ' False is the default result, so every GoTo Erro exit returns False. This includes query
        ' failures that never touch glbErro.
        ViradaMensal_Criticas = False

        ' The open-module checks and the backup question run only when parPontoInterrupcao is 0;
        ' any other value goes straight to the data checks. The parameter has no type, so it
        ' arrives as Object and is compared late-bound.
        If parPontoInterrupcao = 0 Then
            'Verificar se todos os módulos foram fechados
            If Verifica_Modulo_Ativo(Trim(varModulo), -1) = -1 Then
                VBLibrary.VB6Methods.MsgBox6("Feche todos os módulos, antes de efetuar a Virada!", MsgBoxStyle.Critical, Nothing)
                ViradaMensal_Criticas = False
                GoTo Erro
            ElseIf Verifica_Modulo_Especifico(Trim(varModulo)) = -1 Then
                VBLibrary.VB6Methods.MsgBox6("Feche todos os módulos(Específicos), antes de efetuar a Virada!", MsgBoxStyle.Critical, Nothing)
                ViradaMensal_Criticas = False
                GoTo Erro
            ElseIf Verifica_Modulo_Ed(Trim(varModulo)) = -1 Then
                VBLibrary.VB6Methods.MsgBox6("Feche todos os módulos(Educação), antes de efetuar a Virada!", MsgBoxStyle.Critical, Nothing)
                ViradaMensal_Criticas = False
                GoTo Erro
            End If
            ' The backup question is asked only when glbPlataforma is not 1. In supFMsgBox, 36 is
            ' the Yes/No buttons plus the question icon and 6 is the Yes answer, so any answer
            ' other than Yes cancels the rollover.
            If SULibrary.modSUSQL.glbPlataforma <> 1 Then
                If modSULIB.supFMsgBox("O Salvamento da base de dados foi efetuado?", 36, 0) <> 6 Then
                    modSULIB.supSMsgBox("O processo de Virada Mensal será cancelado.", MsgBoxStyle.Exclamation)
                    ViradaMensal_Criticas = False
                    GoTo Erro
                End If
            End If
        End If

        ' glbErro accumulates the result of the data checks below. Any section that finds a
        ' blocking problem sets it to -1, and the final If turns it into the return value.
        glbErro = 0

        ' Each section updates the progress window and calls DoEvents6, so the screen repaints
        ' during long queries.
        Call modComum.InstanciaProgressoAtualiza("", "Verificando", "Ficha Financeira", " ", 0)
        VBLibrary.VB6Methods.DoEvents6()

        'Verifica se não foi calculado o salário por cargo(mensal) de algum funcionário
        glbSQL = "SELECT * FROM InstalacaoRescisao"
        ' When called without a recordset argument, supCreateRecordset leaves the rows in
        ' glbSnapShot. That recordset is read next and closed before the next query uses it.
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
            GoTo Erro
        End If

        intRescisao = 0
        ' Only the first row of InstalacaoRescisao is read. An empty table leaves intRescisao at
        ' 0, which makes any termination in the reference month a failure below.
        If Not glbSnapShot.EOF Then
            intRescisao = CType(glbSnapShot!inNaoTransitaRescFolha.Value, Short)
        End If
        glbSnapShot.Close()

        ' Candidates are contracts that were not terminated before glbDtRef, or never terminated,
        ' and that lack a FichaFinanceira row for the typed competence with tpcalculo 9,
        ' sqHabilitacao 1 and verba 2100. The loop below decides which of them really are missing
        ' the monthly calculation.
        glbSQL = "SELECT cdMatricula, sqContrato, dtAdmissao, dtRescisao,dtTransfDestino FROM Funcionario"
        glbSQL = glbSQL & " WHERE ((dtRescisao >= #" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#) OR (dtRescisao is Null))"
        glbSQL = glbSQL & " AND not exists"
        glbSQL = glbSQL & " (SELECT cdMatricula From FichaFinanceira"
        glbSQL = glbSQL & " WHERE (FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
        glbSQL = glbSQL & " AND FichaFinanceira.sqContrato = Funcionario.sqContrato)"
        ' The competence is day 01 joined to the mask text and reformatted as mm/dd/yyyy, the date
        ' form used inside # delimiters throughout this method.
        glbSQL = glbSQL & " AND dtCompetencia = #" & VBLibrary.VB6Methods.Format6("01/" & mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND tpcalculo = 9"
        glbSQL = glbSQL & " AND sqHabilitacao = 1"
        glbSQL = glbSQL & " AND cdVerba = 2100)"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, snpTrabalho) Then
            GoTo Erro
        End If

        glbErro = 0
        Do While Not snpTrabalho.EOF
            intTransfDestino = 0
            ' Months are compared as "yyyy/mm" strings, which sort like dates because both parts
            ' are zero padded: March sorts before April of the same year, and any month of an
            ' earlier year sorts first. Contracts admitted after the reference month are never
            ' flagged.
            If VBLibrary.VB6Methods.Format6(snpTrabalho("dtAdmissao").Value, "yyyy/mm", 0, 0) <= VBLibrary.VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                ' A contract without a termination date is flagged outright.
                If VBLibrary.VB6Methods.IsDate6(snpTrabalho("dtRescisao").Value) Then
                    ' Appending "" turns a null into an empty string, so the two dates can be
                    ' compared as text. When the termination date equals the transfer date, the
                    ' contract is skipped.
                    If snpTrabalho("dtRescisao").Value & "" = snpTrabalho("dtTransfDestino").Value & "" Then
                        GoTo ProximoRegistro
                    End If
                    ' A termination in the reference month is accepted only when intRescisao is
                    ' nonzero and a tpcalculo 1, verba 2100 row exists for the competence. A
                    ' termination in any other month is flagged.
                    If VBLibrary.VB6Methods.Format6(snpTrabalho("dtRescisao").Value, "yyyy/mm", 0, 0) = VBLibrary.VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                        If intRescisao <> 0 Then

                            glbSQL = "SELECT cdMatricula FROM FichaFinanceira"
                            glbSQL = glbSQL & " WHERE (FichaFinanceira.cdMatricula =" & snpTrabalho("cdMatricula").Value
                            glbSQL = glbSQL & " AND FichaFinanceira.sqContrato =" & snpTrabalho("Sqcontrato").Value & ")"

                            glbSQL = glbSQL & " AND dtCompetencia = #" & VBLibrary.VB6Methods.Format6("01/" & mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & " AND tpcalculo = 1"
                            glbSQL = glbSQL & " AND sqHabilitacao = 1"
                            glbSQL = glbSQL & " AND cdVerba = 2100"
                            If Not modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                                glbErro = -1
                                GoTo Erro
                            End If
                            ' No row here means the terminated contract has no regular calculation
                            ' for the competence, so it is flagged.
                            If glbSnapShot.EOF Then
                                intTransfDestino = True
                            End If
                            glbSnapShot.Close()
                        Else
                            intTransfDestino = True
                        End If
                    Else
                        intTransfDestino = True
                    End If
                Else
                    intTransfDestino = True
                End If
            End If
            ' Every flagged contract is written to file number 1 and marks the run as failed.
            If intTransfDestino Then
                glbErro = -1
                VBLibrary.VB6FileMethods.FilePrintLine6(1, "Funcionário " & snpTrabalho("cdMatricula").Value & "/" & snpTrabalho("Sqcontrato").Value & " sem Cálculo Mensal")
            End If
' The skipped contracts jump straight here, so the cursor still advances.
ProximoRegistro:
            snpTrabalho.MoveNext()
        Loop
        snpTrabalho.Close()

        Call modComum.InstanciaProgressoAtualiza("", "Verificando", "Programação do 13º salário", " ", 0)
        VBLibrary.VB6Methods.DoEvents6()

        ' verifica se existe alguma parcela de 13º salario programada para o perido,
        ' porém que o respec cálculo programado sobre o 13o nao foi gerado.
        ' situacao:
        ' -existe uma parcela de 13o ja programada fora do mês/ano da programação
        ' dos cálculos de vantagens financeiras recorrentes.

        glbSQL = "SELECT Periodo13Sparcelas.cdMatricula FROM Periodo13Sparcelas, Funcionario"
        glbSQL = glbSQL & " WHERE dtParcela =#" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND (InParcela = 'D' or inParcela = 'C') "
        glbSQL = glbSQL & " AND (Funcionario.cdMatricula = Periodo13sParcelas.cdMatricula"
        glbSQL = glbSQL & " AND  Funcionario.sqContrato = Periodo13sParcelas.sqContrato"
        glbSQL = glbSQL & " AND  Funcionario.dtRescisao is null)"    '29/06/2023
        glbSQL = glbSQL & " AND not exists"
        glbSQL = glbSQL & " (SELECT cdMatricula from FichaFinanceira"
        glbSQL = glbSQL & " WHERE dtCompetencia = #" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND (tpCalculo = 1 or (tpCalculo = 5 and Periodo13Sparcelas.tp13Salario = 'A') or (tpCalculo = 6 and Periodo13Sparcelas.tp13Salario = 'D') or (tpCalculo = 7 and Periodo13Sparcelas.tp13Salario = 'F') )"
        glbSQL = glbSQL & " AND (Periodo13Sparcelas.cdMatricula = FichaFinanceira.cdMatricula"
        glbSQL = glbSQL & " AND Periodo13Sparcelas.sqContrato = FichaFinanceira.sqContrato))"
        ' Every row returned by this query is blocking.
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, snpTrabalho) Then GoTo Erro
        Do While Not snpTrabalho.EOF
            glbErro = -1
            VBLibrary.VB6FileMethods.FilePrintLine6(1, "Funcionário " & snpTrabalho("cdMatricula").Value & " com Prog. 13º Salário sem Cálculo")
            snpTrabalho.MoveNext()
        Loop
        snpTrabalho.Close()

        Call modComum.InstanciaProgressoAtualiza("", "Verificando", "Programação de Férias", " ", 0)
        VBLibrary.VB6Methods.DoEvents6()

        ' verifica se existe alguma concessao de ferias programada para o perido,
        ' porém que o respectivo cálculo nao foi gerado.
        glbSQL = "SELECT PeriodoConcessao.cdMatricula FROM PeriodoConcessao, Funcionario"
        glbSQL = glbSQL & " WHERE dtInicioConcessao =#" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
        ' supDuplicaAspas doubles any quote inside the value, so the value stays inside the
        ' double-quoted literal.
        glbSQL = glbSQL & " AND InTipoConcessao = """ & modSULIB.supDuplicaAspas("N") & """"
        glbSQL = glbSQL & " AND InSituacaoConcessao <> """ & modSULIB.supDuplicaAspas("F") & """"
        glbSQL = glbSQL & " AND (Funcionario.cdMatricula = PeriodoConcessao.cdMatricula"
        glbSQL = glbSQL & " AND  Funcionario.sqContrato = PeriodoConcessao.sqContrato"
        glbSQL = glbSQL & " AND  Funcionario.dtRescisao is null)"      '29/06/2023
        glbSQL = glbSQL & " AND not exists"
        glbSQL = glbSQL & " (SELECT cdMatricula FROM FichaFinanceira"
        glbSQL = glbSQL & " WHERE dtCompetencia = #" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND (tpCalculo = 1 or tpCalculo = 3)"
        glbSQL = glbSQL & " AND (PeriodoConcessao.cdMatricula = FichaFinanceira.cdMatricula"
        glbSQL = glbSQL & " AND PeriodoConcessao.sqContrato = FichaFinanceira.sqContrato))"

        If Not modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, snpTrabalho) Then
            GoTo Erro
        End If
        ' Each returned grant is blocking, with one line per row.
        Do While Not snpTrabalho.EOF
            glbErro = -1
            VBLibrary.VB6FileMethods.FilePrintLine6(1, "Funcionário " & snpTrabalho("cdMatricula").Value & " com Prog. Férias sem Cálculo")
            snpTrabalho.MoveNext()
        Loop
        snpTrabalho.Close()

        Call modComum.InstanciaProgressoAtualiza("", "Verificando", "Períodos de Férias", " ", 0)
        VBLibrary.VB6Methods.DoEvents6()

        'Verifica se o Funcionário esta com AMR para vencer no próximo mês
        '(sem Férias Programadas e Calculadas)
        glbSQL = "SELECT PeriodoAquisicao.*, InstalacaoFerias.* "
        glbSQL = glbSQL & " FROM PeriodoAquisicao,"
        glbSQL = glbSQL & " Funcionario, InstalacaoFerias"
        glbSQL = glbSQL & " WHERE Funcionario.cdMatricula = PeriodoAquisicao.cdMatricula"
        glbSQL = glbSQL & " AND Funcionario.sqContrato = PeriodoAquisicao.sqContrato"
        glbSQL = glbSQL & " AND InstalacaoFerias.cdTipoFerias = PeriodoAquisicao.cdTipoFerias"
        glbSQL = glbSQL & " AND dtRescisao is null"
        glbSQL = glbSQL & " AND NrDiasSaldoFeriasPeriodo > 0"
        glbSQL = glbSQL & " ORDER BY Funcionario.cdMatricula"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, snpTrabalho) Then
            GoTo Erro
        End If

        Do While Not snpTrabalho.EOF
            ' AbsolutePosition is zero based, hence the +1 in the "n de m" counter.
            Call modComum.InstanciaProgressoAtualiza("", "Aguarde", "Verificando Períodos de Férias", "Matrícula=" & snpTrabalho("cdMatricula").Value & "/" & snpTrabalho("Sqcontrato").Value & " (" & snpTrabalho.AbsolutePosition + 1 & " de " & snpTrabalho.RecordCount & ")", 0)
            VBLibrary.VB6Methods.DoEvents6()

            ' Looks for the grant tied to this acquisition period by dtInicioPeriodo. snpTrabalho1
            ' is opened here and must be closed on every path before the next row reuses it.
            glbSQL = "SELECT * FROM PeriodoConcessao"
            glbSQL = glbSQL & " WHERE cdMatricula =" & snpTrabalho("cdMatricula").Value
            glbSQL = glbSQL & " AND sqContrato =" & snpTrabalho("Sqcontrato").Value
            glbSQL = glbSQL & " AND dtInicioPeriodo =#" & VBLibrary.VB6Methods.Format6(snpTrabalho("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"

            If Not modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, snpTrabalho1) Then
                ' The outer recordset is closed before the jump, so it does not stay open after
                ' the error exit.
                snpTrabalho.Close()
                GoTo Erro
            End If
            If Not snpTrabalho1.EOF Then

                ' verifica se houve pagamento de ferias sobre o perido, procurando verificar
                ' se houve em um intervalo de 90 dias antes da data de vencimento ou
                ' posteriormente (o que for igual ou menor do que 90, nao importa);
                ' ou seja , entre 90 dias antes de dtPagmento ou do inicio da concessao e o
                ' fim de concessao caso nao exista a data do pagamento, caso o período de
                ' férias ja foi concedido, punido ou indenizado, nao faço qualquer verificacao
                ' (subentende-se que se todos os dias foram punidos ou indenizados, nao existe
                ' mais o que se verifica; e se foi concedido, a dt de pagto ou inicio da
                ' concessao deve ter no maximo um mês de diferença em relacao ao vencimento.
                ' o pagamento deve ter sido feito em um orcamento.

                If snpTrabalho1("InSituacaoConcessao").Value <> "F" Then
                    ' The vacation calculation is searched with tpCalculo 3 in the competence
                    ' month chosen below. Grants in situation F are not checked at all.
                    glbSQL = "SELECT VlMensal FROM FichaFinanceira"
                    glbSQL = glbSQL & " WHERE cdMatricula =" & snpTrabalho1("cdMatricula").Value
                    glbSQL = glbSQL & " AND sqContrato =" & snpTrabalho1("Sqcontrato").Value
                    If Not modRotinas.IsNull(snpTrabalho1("InTransicaoVerbas").Value) Then
                        ' When InTransicaoVerbas is set, a payment month earlier than the grant
                        ' start month searches the grant start month; otherwise the payment month
                        ' is searched. For example, payment in April with a grant starting in
                        ' March searches the April competence. When InTransicaoVerbas is null, no
                        ' competence filter is added, so any tpCalculo 3 row of the contract
                        ' counts.
                        If VBLibrary.VB6Methods.Format6(snpTrabalho1("DtPagamento").Value, "yyyy/mm", 0, 0) < VBLibrary.VB6Methods.Format6(snpTrabalho1("dtInicioConcessao").Value, "yyyy/mm", 0, 0) Then
                            glbSQL = glbSQL & " AND DtCompetencia = #" & VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(snpTrabalho1("dtInicioConcessao").Value, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                        Else ' porque nesse caso demora mais 1 mes de calculo para transitar
                            glbSQL = glbSQL & " AND DtCompetencia = #" & VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(snpTrabalho1("DtPagamento").Value, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                        End If
                    ElseIf Not modRotinas.IsNull(snpTrabalho1("InTransicaoVerbas").Value) Then
                        glbSQL = glbSQL & " AND  DtCompetencia = #" & VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(snpTrabalho1("dtInicioConcessao").Value, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#)"
                    End If
                    glbSQL = glbSQL & " AND TpCalculo = 3"
                    ' Closed here because the same variable is reopened with the new query.
                    snpTrabalho1.Close()
                    If Not modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, snpTrabalho1) Then
                        snpTrabalho.Close()
                        GoTo Erro
                    End If
                    If snpTrabalho1.EOF Then
                        ' Runs only when no vacation calculation was found. DateDiff6 with "m"
                        ' counts the month boundaries between the end of the acquisition period
                        ' and glbDtRef; a period ending 15 January with a reference of 1 December
                        ' in the same year gives 11. Reaching qtMesesConcessao reports the period
                        ' as due in double; otherwise, reaching qtMesesCritica reports it as due.
                        ' A threshold of 0 disables its test.
                        If VBLibrary.VB6VariantMethods.DateDiff6("m", snpTrabalho("dtFimPeriodo").Value, glbDtRef, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) >= snpTrabalho("qtMesesConcessao").Value And snpTrabalho("qtMesesConcessao").Value > 0 Then
                            ' The leave check spans the whole reference month, from glbDtRef to
                            ' one day before the same day of the next month. For example, the 1st
                            ' of March gives the 1st of April, minus one day gives the 31st of
                            ' March.
                            If VerificaAfastamento(snpTrabalho("cdMatricula").Value, snpTrabalho("Sqcontrato").Value, glbDtRef, VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, glbDtRef))) Then
                                ' The question is asked once per run, at the first qualifying
                                ' period, and the answer then applies to all later periods. These
                                ' vacation lines never set glbErro, so they inform the user
                                ' without blocking the rollover.
                                If Not blnFerias2x Then
                                    blnFerias2x = True
                                    If modSULIB.supFMsgBox("Deseja Listar Todos os Funcionários com Férias Vencidas em Dobro, Confirma?", 36, 0) = 6 Then
                                        lgnFeriasVencidas = True
                                    End If
                                End If
                                If lgnFeriasVencidas Then
                                    VBLibrary.VB6FileMethods.FilePrintLine6(1, "Funcionário " & snpTrabalho("cdMatricula").Value & " " & snpTrabalho("dtInicioPeriodo").Value & " - " & snpTrabalho("dtFimPeriodo").Value & " com Férias Vencendo em Dobro")
                                End If
                            End If
                        ElseIf VBLibrary.VB6VariantMethods.DateDiff6("m", snpTrabalho("dtFimPeriodo").Value, glbDtRef, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) >= snpTrabalho("qtMesesCritica").Value And snpTrabalho("qtMesesCritica").Value > 0 Then
                            VBLibrary.VB6FileMethods.FilePrintLine6(1, "Funcionário " & snpTrabalho("cdMatricula").Value & " " & snpTrabalho("dtInicioPeriodo").Value & " - " & snpTrabalho("dtFimPeriodo").Value & " com Férias Vencendo")
                        End If
                    End If
                    snpTrabalho1.Close()
                End If
            Else

                ' verifica se o período ja gerou algum débito de férias ou se nao
                ' existem férias canceladas sobre o mesmo por determinados motivos
                ' de afastamento ou cisão, etc...

                If snpTrabalho1.EOF Then
                    ' In this branch no grant exists for the period. The same month thresholds
                    ' apply, but the double-vacation line is written when VerificaAfastamento
                    ' returns False.
                    If VBLibrary.VB6VariantMethods.DateDiff6("m", snpTrabalho("dtFimPeriodo").Value, glbDtRef, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) >= snpTrabalho("qtMesesConcessao").Value And snpTrabalho("qtMesesConcessao").Value > 0 Then
                        If Not VerificaAfastamento(snpTrabalho("cdMatricula").Value, snpTrabalho("Sqcontrato").Value, glbDtRef, VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, glbDtRef))) Then
                            If Not blnFerias2x Then
                                blnFerias2x = True
                                If modSULIB.supFMsgBox("Deseja Listar Todos os Funcionários com Férias Vencidas em Dobro, Confirma?", 36, 0) = 6 Then
                                    lgnFeriasVencidas = True
                                End If
                            End If
                            If lgnFeriasVencidas Then
                                VBLibrary.VB6FileMethods.FilePrintLine6(1, "Funcionário " & snpTrabalho("cdMatricula").Value & " " & snpTrabalho("dtInicioPeriodo").Value & " - " & snpTrabalho("dtFimPeriodo").Value & " com Férias Vencendo em Dobro")
                            End If
                        End If
                    ElseIf VBLibrary.VB6VariantMethods.DateDiff6("m", snpTrabalho("dtFimPeriodo").Value, glbDtRef, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) >= snpTrabalho("qtMesesCritica").Value And snpTrabalho("qtMesesCritica").Value > 0 Then
                        VBLibrary.VB6FileMethods.FilePrintLine6(1, "Funcionário " & snpTrabalho("cdMatricula").Value & " " & snpTrabalho("dtInicioPeriodo").Value & " - " & snpTrabalho("dtFimPeriodo").Value & " com Férias Vencendo")
                    End If
                End If
                snpTrabalho1.Close()
            End If
            snpTrabalho.MoveNext()
        Loop

        snpTrabalho.Close()

        ' The two provision checks run only when the company's inProvisao value is nonzero. The
        ' value is read through BuscaDescricao and converted with Val.
        glbParametro = Val(BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "inProvisao", ""))
        If glbParametro Then

            ' The 13th salary provision check covers contracts active or terminated within the
            ' reference month, admitted before the next month and marked In13Sal 'S'. It flags
            ' those that have a 13th acquisition period containing glbDtRef but no provision row
            ' for its year dated glbDtRef.
            glbSQL = "SELECT * FROM Funcionario"
            glbSQL = glbSQL & " WHERE (dtRescisao is null"
            glbSQL = glbSQL & "  OR (dtRescisao >= #" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "  AND dtRescisao <= #" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#))"
            glbSQL = glbSQL & "  AND dtAdmissao < #" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("m", 1, glbDtRef), "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "  AND In13Sal = 'S'"
            glbSQL = glbSQL & "  AND not exists(SELECT Periodo13sAquisicaoProvisao.cdMatricula FROM Periodo13sAquisicaoProvisao"
            glbSQL = glbSQL & "                 WHERE Periodo13sAquisicaoProvisao.cdMatricula = Funcionario.cdMatricula"
            glbSQL = glbSQL & "                   AND Periodo13sAquisicaoProvisao.sqContrato = Funcionario.sqContrato"
            ' The year comes from glbDtRef, so the provision must belong to the same calendar year
            ' as the reference month.
            glbSQL = glbSQL & "                   AND Periodo13sAquisicaoProvisao.nrAnoPeriodo = " & Year(CDate(glbDtRef))
            glbSQL = glbSQL & "                   AND Periodo13sAquisicaoProvisao.dtProvisao = #" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & "  AND exists(SELECT Periodo13sAquisicao.cdMatricula from Periodo13sAquisicao"
            glbSQL = glbSQL & "                 WHERE Periodo13sAquisicao.cdMatricula = Funcionario.cdMatricula"
            glbSQL = glbSQL & "                   AND Periodo13sAquisicao.sqContrato = Funcionario.sqContrato"
            glbSQL = glbSQL & "                   AND #" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# between dtInicioPeriodo and dtFimPeriodo)"

            ' Results go to snpTrabalho1, which is free here because the vacation loop above
            ' closed it on each row.
            If Not modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, snpTrabalho1) Then
                GoTo Erro
            End If

            Do While Not snpTrabalho1.EOF
                VBLibrary.VB6FileMethods.FilePrintLine6(1, snpTrabalho1("cdMatricula").Value & "/" & snpTrabalho1("Sqcontrato").Value & " Falta Cálculo de Provisão de 13º Slr. para Funcionário")
                glbErro = -1
                snpTrabalho1.MoveNext()
            Loop
            snpTrabalho1.Close()

            ' The vacation provision check uses the same contract window, with InFerias 'S' and no
            ' PeriodoAquisicaoProvisao row dated glbDtRef. Each candidate is checked again below
            ' before it is flagged.
            glbSQL = "SELECT * FROM Funcionario"
            glbSQL = glbSQL & " WHERE (dtRescisao is null"
            glbSQL = glbSQL & "  OR (dtRescisao >= #" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "  AND dtRescisao <= #" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#))"
            glbSQL = glbSQL & "  AND dtAdmissao < #" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("m", 1, glbDtRef), "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "  AND InFerias = 'S'"
            glbSQL = glbSQL & "  AND not exists(SELECT PeriodoAquisicaoProvisao.cdMatricula from PeriodoAquisicaoProvisao"
            glbSQL = glbSQL & "                 WHERE PeriodoAquisicaoProvisao.cdMatricula = Funcionario.cdMatricula"
            glbSQL = glbSQL & "                   AND PeriodoAquisicaoProvisao.sqContrato = Funcionario.sqContrato"
            glbSQL = glbSQL & "                   AND PeriodoAquisicaoProvisao.dtProvisao = #" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"

            If Not modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, snpTrabalho1) Then
                GoTo Erro
            End If

            Do While Not snpTrabalho1.EOF
                ' Pedido 11607 - Vamos desconsiderar apenas quando existir o cálculo zerado de férias, antes seria desconsiderado quando
                'tivesse o cálculo de 1/3 de férias e não foi gerado o cálculo e provisão de férias
                glbSQL = "SELECT TOP 1 PeriodoAquisicao.* FROM PeriodoAquisicao, PeriodoConcessao"
                ' A candidate is excused when some acquisition period, matched to a grant by
                ' dtInicioPeriodo and nrPeriodo, meets all of these: it still runs at glbDtRef,
                ' its grant ended before the reference or starts by the month's end, it has no
                ' balance left, and its days satisfy one of the three equations. For example,
                ' direito 30, calculadas 20, abono calculadas 10 and all other counts 0 satisfy
                ' the first equation, since 30 = 20 + 10.
                glbSQL = glbSQL & " WHERE PeriodoAquisicao.cdMatricula =" & snpTrabalho1("cdMatricula").Value
                glbSQL = glbSQL & "   AND PeriodoAquisicao.sqContrato=" & snpTrabalho1("Sqcontrato").Value
                glbSQL = glbSQL & "   AND PeriodoConcessao.cdMatricula =" & snpTrabalho1("cdMatricula").Value
                glbSQL = glbSQL & "   AND PeriodoConcessao.sqContrato=" & snpTrabalho1("Sqcontrato").Value
                glbSQL = glbSQL & "   AND PeriodoAquisicao.dtInicioPeriodo = PeriodoConcessao.dtInicioPeriodo"
                glbSQL = glbSQL & "   AND PeriodoAquisicao.nrPeriodo = PeriodoConcessao.nrPeriodo"
                glbSQL = glbSQL & "   AND (PeriodoConcessao.dtFimConcessao < #" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# or PeriodoConcessao.dtInicioConcessao <= #" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL = glbSQL & "   AND dtFimPeriodo >= #" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "   AND nrDiasSaldoFeriasPeriodo = 0 and ( ( NrDiasFeriasDireito = (NrDiasFeriasCalculadas + NrDiasPerdeAusencia  + NrDiasPerdeAfastamento + NrDiasAbonoCalculadas - NrDiasAbonoAusencia - NrDiasAbonoAfastamento )) "
                glbSQL = glbSQL & "   OR"
                glbSQL = glbSQL & "   (NrDiasFeriasDireito <= ( NrDiasSaldoAquisicao +NrDiasPerdeAusencia  + NrDiasPerdeAfastamento + NrDiasAbonoCalculadas - NrDiasAbonoAusencia - NrDiasAbonoAfastamento ) ) "
                glbSQL = glbSQL & "   OR (NrDiasFeriasDireito - NrDiasPerdeAusencia  - NrDiasPerdeAfastamento  <= (NrDiasFeriasCalculadas +  NrDiasSaldoAquisicao + NrDiasAbonoCalculadas - NrDiasAbonoAusencia - NrDiasAbonoAfastamento ) )) "
                If Not modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                    GoTo Erro
                End If

                ' Only candidates with no such period are reported, and they block the rollover.
                If glbSnapShot.EOF Then
                    VBLibrary.VB6FileMethods.FilePrintLine6(1, snpTrabalho1("cdMatricula").Value & "/" & snpTrabalho1("Sqcontrato").Value & " Falta Cálculo de Provisão de Férias para Funcionário")
                    glbErro = -1
                End If
                glbSnapShot.Close()
                snpTrabalho1.MoveNext()
            Loop
            snpTrabalho1.Close()

        End If

        ValidarCalculoRetroativo()

        Call modComum.InstanciaProgressoAtualiza("", "Verificando", "Histórico Salarial", " ", 0)
        ' Verifica se ha funcionario ativos sem históricos salariais
        glbSQL = "SELECT Funcionario.* FROM Funcionario"
        glbSQL = glbSQL & " WHERE Funcionario.dtRescisao Is Null"
        glbSQL = glbSQL & " AND inSuspendeFaixa = 0"
        glbSQL = glbSQL & " AND not exists (SELECT * FROM MovimentoFixo"
        glbSQL = glbSQL & " WHERE Funcionario.CdMatricula = MovimentoFixo.CdMatricula"
        glbSQL = glbSQL & " AND Funcionario.sqContrato = MovimentoFixo.sqContrato"
        glbSQL = glbSQL & " AND MovimentoFixo.cdVerba = 1003)"
        glbSQL = glbSQL & " ORDER BY Funcionario.cdMatricula, Funcionario.sqContrato"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, snpTrabalho) Then
            GoTo Erro
        End If

        Do While Not snpTrabalho.EOF

            Call modComum.InstanciaProgressoAtualiza("", "Aguarde", "Verificando Histórico Salarial", "Matrícula=" & snpTrabalho("cdMatricula").Value & "/" & snpTrabalho("Sqcontrato").Value & " (" & snpTrabalho.AbsolutePosition + 1 & " de " & snpTrabalho.RecordCount & ")", 0)
            VBLibrary.VB6Methods.DoEvents6()

            glbSQL = "SELECT * FROM HistoricoSalarial"
            ' Rows are ordered by dtValidade, so the salary range test below uses the earliest
            ' matching history.
            glbSQL = glbSQL & " WHERE (cdMatricula = " & snpTrabalho("cdMatricula").Value & " AND sqContrato = " & snpTrabalho("Sqcontrato").Value & " ) AND inMovtoFuncao = 0"
            glbSQL = glbSQL & "   AND cdCargo = " & snpTrabalho("cdCargo").Value
            glbSQL = glbSQL & "   AND cdFuncaoCargo = """ & modSULIB.supDuplicaAspas(snpTrabalho("cdFuncaoCargo").Value) & """"
            glbSQL = glbSQL & "   AND cdEstruturaSalarial = " & snpTrabalho("cdEstruturaSalarial").Value
            glbSQL = glbSQL & "   AND cdGrupoFaixaSalarial = " & snpTrabalho("cdGrupoFaixaSalarial").Value
            glbSQL = glbSQL & "   AND nrSequenciaFaixa = " & snpTrabalho("nrSequenciaFaixa").Value
            glbSQL = glbSQL & "   AND inSimulado = 0"
            glbSQL = glbSQL & " ORDER BY dtValidade "
            If Not modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, snpHistoricoSalarial) Then
                glbErro = -1
                snpTrabalho.Close()
                GoTo Erro
            End If
            If snpHistoricoSalarial.EOF Then
                ' When no history matches, one is generated with the first day of the admission
                ' month as both date arguments. The query is then repeated to confirm the history
                ' now exists.
                If Not GeraHistoricoSalarial( _
                        snpTrabalho("cdMatricula").Value, _
                        snpTrabalho("Sqcontrato").Value, _
                        "01/" & VBLibrary.VB6Methods.Format6(snpTrabalho("dtAdmissao").Value, "mm/yyyy", 0, 0), _
                        snpTrabalho("cdCargo").Value, _
                        snpTrabalho("nrNivelCargo").Value, _
                        snpTrabalho("cdFuncaoCargo").Value, _
                        locMotivoEvolucaoFaixa, _
                        0, _
                        snpTrabalho("nrSequenciaFaixa").Value, _
                        snpTrabalho("cdGrupoFaixaSalarial").Value, _
                        snpTrabalho("cdEstruturaSalarial").Value, _
                        "01/" & VBLibrary.VB6Methods.Format6(snpTrabalho("dtAdmissao").Value, "mm/yyyy", 0, 0), _
                        "", _
                        False, _
                        snpTrabalho("tpPagamento").Value, _
                        0, _
                        10, _
                        False, _
                        0, _
                        False _
                    ) Then
                    glbErro = -1
                    ' Closed before skipping to the next contract, because the same variable is
                    ' reopened on the next iteration.
                    snpHistoricoSalarial.Close()
                    VBLibrary.VB6FileMethods.FilePrintLine6(1, "Funcionário: " & snpTrabalho("cdMatricula").Value & "/" & snpTrabalho("Sqcontrato").Value & " erro ao gerar o histórico salarial")
                    GoTo ProximoFuncionario
                End If

                snpHistoricoSalarial.Close()

                glbSQL = "SELECT * FROM  HistoricoSalarial"
                glbSQL = glbSQL & " WHERE (cdMatricula = " & snpTrabalho("cdMatricula").Value & " AND sqContrato = " & snpTrabalho("Sqcontrato").Value & " ) AND inMovtoFuncao = 0"
                glbSQL = glbSQL & "   AND cdCargo = " & snpTrabalho("cdCargo").Value
                glbSQL = glbSQL & "   AND cdFuncaoCargo = """ & modSULIB.supDuplicaAspas(snpTrabalho("cdFuncaoCargo").Value) & """"
                glbSQL = glbSQL & "   AND cdEstruturaSalarial = " & snpTrabalho("cdEstruturaSalarial").Value
                glbSQL = glbSQL & "   AND cdGrupoFaixaSalarial = " & snpTrabalho("cdGrupoFaixaSalarial").Value
                glbSQL = glbSQL & "   AND nrSequenciaFaixa = " & snpTrabalho("nrSequenciaFaixa").Value
                glbSQL = glbSQL & "   AND inSimulado = 0"
                glbSQL = glbSQL & " ORDER BY dtValidade "
                If Not modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, snpHistoricoSalarial) Then
                    snpTrabalho.Close()
                    GoTo Erro
                End If
                ' If the history is still missing after generation, the contract is reported and
                ' the rollover is blocked.
                If snpHistoricoSalarial.EOF Then
                    snpHistoricoSalarial.Close()
                    VBLibrary.VB6FileMethods.FilePrintLine6(1, "Funcionário: " & snpTrabalho("cdMatricula").Value & "/" & snpTrabalho("Sqcontrato").Value & " sem histórico salarial")
                    glbErro = -1
                    GoTo ProximoFuncionario
                End If
            End If
            ' The range values are copied into the query text before the history recordset is
            ' closed on the next line.
            glbSQL = "SELECT * FROM SalarioFaixa "
            glbSQL = glbSQL & " WHERE cdEstruturaSalarial = " & snpHistoricoSalarial("cdEstruturaSalarial").Value
            glbSQL = glbSQL & " AND cdGrupoFaixaSalarial = " & snpHistoricoSalarial("cdGrupoFaixaSalarial").Value
            glbSQL = glbSQL & " AND nrSequenciaFaixa = " & snpHistoricoSalarial("nrSequenciaFaixa").Value
            snpHistoricoSalarial.Close()
            If Not modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, snpSalarioFaixa) Then
                glbErro = -1
                GoTo Erro
            End If
            ' A history pointing to a range absent from SalarioFaixa is reported as invalid and
            ' blocks the rollover, but the loop continues with the next contract.
            If snpSalarioFaixa.EOF Then
                VBLibrary.VB6FileMethods.FilePrintLine6(1, "Funcionário: " & snpTrabalho("cdMatricula").Value & "/" & snpTrabalho("Sqcontrato").Value & ") Cargo (" & locCargo & ") Estrutura (" & locCdGrupoFaixaSalarial & ") Grupo (" & locCdGrupoFaixaSalarial & ") Seq.Faixa(" & locNrSequenciaFaixa & ") Inválido")
                glbErro = -1
            End If
            snpSalarioFaixa.Close()
' Reached after each contract, including skipped ones, so the cursor always advances.
ProximoFuncionario:
            snpTrabalho.MoveNext()
        Loop

        snpTrabalho.Close()

        Call modComum.InstanciaProgressoAtualiza("", "Verificando", "Movimento Função", " ", 0)
        VBLibrary.VB6Methods.DoEvents6()

        ' Function movements ending exactly on glbDtRef with nrSequenciaFaixa 0 and inMovtoFuncao
        ' 0 are only listed; this section never sets glbErro.
        glbSQL = "SELECT *"
        glbSQL = glbSQL & " FROM MovimentoFuncao"
        glbSQL = glbSQL & " WHERE dtFim = #" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND nrSequenciaFaixa = 0"
        glbSQL = glbSQL & " AND inMovtoFuncao = 0"
        If Not modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
            GoTo Erro
        End If

        Do While Not glbSnapShot.EOF
            VBLibrary.VB6FileMethods.FilePrintLine6(1, "Funcionário " & glbSnapShot("cdMatricula").Value & " expirou movimento função")
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        Call modComum.InstanciaProgressoAtualiza("", "Verificando", "Rescisão", " ", 0)

        'Valida Rescisões / Suas Contrapartidas financeiras
        varSql = "Select F.cdMatricula, F.sqContrato, F.dtrescisao , HR.DtPagtoRescisao"
        varSql = varSql & " From FUNCIONARIO F"
        varSql = varSql & " INNER JOIN HISTORICORESCISAO HR ON (HR.CdMatricula = F.cdMatricula and HR.SqContrato = F.SqContrato"
        ' The month window runs from glbDtRef to one day before the same day of the next month,
        ' computed with DateAdd6 as in the checks above.
        varSql = varSql & "                       and ((HR.DtRescisao Between #" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# and #" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#)"
        varSql = varSql & "                       or (DtPagtoRescisao Between #" & VBLibrary.VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# and #" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#)))"
        varSql = varSql & " where not (F.dtRescisao = F.dtTransfDestino)"
        varSql = varSql & " and Not Exists"
        varSql = varSql & " ("
        varSql = varSql & " SELECT cdMatricula"
        varSql = varSql & " FROM FICHAFINANCEIRA FF"
        varSql = varSql & " Where FF.cdMatricula = F.cdMatricula"
        varSql = varSql & "   AND FF.sqContrato = F.SqContrato"
        varSql = varSql & "   AND FF.tpCalculo IN(1, 2)"
        varSql = varSql & "   AND (MONTH(FF.dtCompetencia) = MONTH(HR.DtRescisao) AND YEAR(FF.dtCompetencia) = YEAR(HR.DtRescisao))"
        varSql = varSql & "   AND FF.cdVerba = 1013"
        varSql = varSql & " Union"
        varSql = varSql & " SELECT cdMatricula"
        varSql = varSql & " FROM FICHAFINANCEIRA FF"
        varSql = varSql & " Where FF.cdMatricula = F.cdMatricula"
        varSql = varSql & "   AND FF.sqContrato = F.SqContrato"
        varSql = varSql & "   AND FF.tpCalculo IN(1, 2)"
        varSql = varSql & "   AND (MONTH(FF.dtCompetencia) = MONTH(HR.DtPagtoRescisao) AND YEAR(FF.dtCompetencia) = YEAR(HR.DtPagtoRescisao))"
        varSql = varSql & "   AND FF.cdVerba = 1013"
        varSql = varSql & " )"

        ' This query goes through supConsultaSQL using the ODBC connection only, and its rows land
        ' in snpTrabalho1.
        If supConsultaSQL(varSql, 0, glbDatabaseEmpresaODBC, snpTrabalho1) = False Then
            GoTo Erro
        End If

        Do While Not snpTrabalho1.EOF
            ' The "#-#" format puts a hyphen before the last digit of the registration, so 1234
            ' becomes "123-4".
            VBLibrary.VB6FileMethods.FilePrintLine6(1, "Funcionário " & VBLibrary.VB6Methods.Format6(snpTrabalho1("cdMatricula").Value, "#-#", 0, 0) & "/" & snpTrabalho1("Sqcontrato").Value & " Sem cálculo de Rescisão")
            glbErro = -1
            snpTrabalho1.MoveNext()
        Loop
        snpTrabalho1.Close()

        ' glbErro is -1 when any blocking section found a problem and 0 otherwise, so True means
        ' the rollover may go on.
        If glbErro Then
            ViradaMensal_Criticas = False
        Else
            ViradaMensal_Criticas = True
        End If

' Every early exit lands here with the result already False. The normal path arrives with the
' value set just above.
Erro:

    End Function

#End Region


End Class
