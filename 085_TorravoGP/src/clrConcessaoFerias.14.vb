' Programs vacation concessions in batch for the employees of one organizational chart, grouped by
' lotação, and prints one report line per employee with either the programmed period or the reason
' it was skipped. Employees and lotações come from two recordsets sorted by lotação code and are
' walked in step. Pending lotação headings are printed just before the first employee of each
' lotação. For each employee the first acquisition period with balance is checked against the form
' inputs, its rights are recomputed and stored, and a PeriodoConcessao row is inserted inside a
' transaction, with optional 13th-salary and suspension steps. Queries share glbSQL, and calls
' that pass no recordset are read back through glbSnapShot. At the end every included employee is
' queued for the S-2230 event and any temporary work table is dropped.
Option Strict Off
Option Explicit On

Imports GP.Comum
Imports GP.Dominio
Imports GP
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary

Partial Public Class clrConcessaoFerias
	Inherits SUControlador


    ''' <summary>
    ''' Reads its inputs from the form: the days of vacation and abono, the concession start and end
    ''' dates, the payroll month (mm/yyyy, completed with "01/"), the payment date, and the optional
    ''' closing and leave dates. It also reads the selection held in dadosSelecaoFuncionario. It
    ''' needs snpInstalacao13Salario to be open already. Database changes are made per employee,
    ''' each in its own transaction, so a failure for one employee does not undo the employees
    ''' already committed.
    ''' </summary>
    Private Sub ProgramacaoLotacao()


        ' Lotações of the organogram ordered by cdLotacao; the outer loop walks it in step with
        ' snpFuncionario, which is sorted the same way.
        Dim snpLotacao As DAORecordset
        Dim snpInstalacaoFerias As DAORecordset
        Dim locMask As String
        ' Lotação names waiting to be printed as headings. Slot 0 is a placeholder, so names are
        ' used from index 1 upward.
        Dim locNrLotacao() As String
        ' Passed to supTiraMascara together with the organogram mask. The lotação's nrNivel is
        ' later compared with it to decide when pending headings are discarded.
        Dim locnivel As Short
        Dim locLinha As Short
        Dim snpPeriodoAquisicaoLand As DAORecordset
        Dim LocSP_Mensagem As String = ""
        Dim LocDataTermino As String
        ' Set to -1 at the start of each lotação and to 0 once its headings are printed, so the
        ' headings appear only once, just before that lotação's first employee.
        Dim locOrder As Short

        ' Zero means no double payment. Any other value is written unchanged into the
        ' InPagtoFeriasDobro column of the new concession.
        Dim locInPagtoFeriasDobro As Short

        Dim locData As String = ""

        ' Becomes True once an acquisition period with balance is found for the employee. While it
        ' stays False, the "Sem Saldo de Férias" line is printed instead.
        Dim locRegFuncionario As Boolean

        ' Count returned by VerificaProgramacaoMes for the start month. Above 2 the period is
        ' rejected, above 1 the salary and 13th flags are written as "N", and exactly 1 allows the
        ' 13th-salary parcel.
        Dim locProgramacaoMesInicio As Short

        ' Start from the typed values. Only the closing-date mode reassigns them per employee,
        ' capping them to the days actually acquired or to the rights left.
        Dim locDiasFerias As Double
        Dim locDiasAbono As Double
        Dim LocDtInicio As String
        Dim LocDtFim As String
        Dim LocDtMesPagamento As String


        ' Module-level totals and lists are reset on each run. locIncluidos gathers the employees
        ' that later receive the S-2230 event, and its index 0 stays unused.
        LocnrDiasFerias = 0
        ReDim locExcluidos(0)
        ReDim locIncluidos(0)

        ' The hourglass is restored at the end and on the 13th-percentage exit.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' Option Strict Off lets the masked text be converted to Double implicitly.
        locDiasFerias = mskDiasFeriasLot.Text
        locDiasAbono = mskDiasAbonoLot.Text
        ' "Funcionario" means the query reads the Funcionario table directly. Any other value is
        ' the name of a temporary work table built for this run.
        Dim locTipoOrder As Object = "Funcionario"
        'quando retroativo
        Dim viradacao As Boolean
        ' A work table is needed when the selection's end month differs from the reference month,
        ' or when the selection uses assignment or role history. For example, dtAte 31/05/2023
        ' against glbDtRef 01/06/2023 gives "05/2023" <> "06/2023", so viradacao is True.
        viradacao = (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0)) Or
                                                     dadosSelecaoFuncionario.inCedencia Or
                                                     dadosSelecaoFuncionario.inFuncao
        If viradacao Then
            ' The name is made unique per run from the seconds since midnight. At 12:34:56
            ' exactly, Timer6 gives 45296 and the table becomes "Work045296".
            locTipoOrder = "Work" & Format6(Timer6(), "000000", 0, 0)
            ' Fills the work table with the employee data for the selection, so that later queries
            ' can read it in place of Funcionario.
            Call modGPLIB.subTabWorkFuncionarioCriacao(locTipoOrder, dadosSelecaoFuncionario, False, False, False)
        End If

        ' Employees eligible for vacation who have no rescission date, joined to person, role,
        ' lotação and employment bond, restricted to the chosen organogram.
        glbSQL = "SELECT Funcionario.CdMatricula, Funcionario.SqContrato, Pessoa.NmFuncionario, Cargo.DsCargo, Pessoa.cdPessoa, TpInss, "
        glbSQL = glbSQL & " Funcionario.DtAdmissao, Funcionario.SqContrato, Funcionario.CdTipoFerias, Lotacao.CdLotacao, Funcionario.dtRescisao "
        glbSQL = glbSQL & " from Funcionario, Pessoa, Cargo, Lotacao, VinculoEmpregaticio "
        glbSQL = glbSQL & " where Funcionario.CdPessoa = Pessoa.CdPessoa "
        glbSQL = glbSQL & " and Funcionario.InFerias = 'S'"
        glbSQL = glbSQL & " and Funcionario.dtRescisao is null"
        glbSQL = glbSQL & " and Cargo.CdCargo = Funcionario.CdCargo "
        glbSQL = glbSQL & " and Lotacao.CdLocal = Funcionario.CdLocal "
        glbSQL = glbSQL & " and VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio"
        glbSQL = glbSQL & " and Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        ' funSQLSelecao appends the user's selection filters, written against locTipoOrder so that
        ' they also apply when a work table is used.
        glbSQL = glbSQL & funSQLSelecao(locTipoOrder, dadosSelecaoFuncionario)
        '- Verificar se a rotina tem que ate a data de afastamento.
        glbSQL = glbSQL & " and not Exists(Select cdMatricula from PeriodoConcessao"
        glbSQL = glbSQL & " where PeriodoConcessao.cdMatricula  = Funcionario.cdMatricula"
        glbSQL = glbSQL & " and PeriodoConcessao.sqContrato  = Funcionario.sqContrato"
        glbSQL = glbSQL & " and dtInicioConcessao = #" & Format6(mskDtInicioConcLot.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
        ' This ordering is what lets the nested loops below match each employee to its lotação
        ' without going back in either recordset.
        glbSQL = glbSQL & " ORDER BY Lotacao.cdLotacao, Funcionario.cdMatricula, Funcionario.SqContrato "

        If locTipoOrder <> "Funcionario" Then
            ' Rewrites the finished statement so that it reads from the work table.
            glbSQL = subTabWorkFuncionarioSubstituicao(locTipoOrder, glbSQL)
        End If


        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpFuncionario) Then
            Exit Sub
        End If


        ' An empty selection still goes through nxtfunc2, which drops the work table and closes
        ' snpFuncionario.
        If snpFuncionario.EOF Then
            supSMsgBox("Não foram selecionados funcionários com as opções selecionadas.", vbExclamation)
            GoTo nxtfunc2
        End If
        ' Same organogram and same cdLotacao ordering as the employee query.
        glbSQL = "Select cdLotacao, nmLotacao, nrNivel  from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        glbSQL = glbSQL & " order by Lotacao.CdLotacao"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpLotacao) Then
            snpFuncionario.Close()
            Exit Sub
        End If
        If snpLotacao.EOF Then
            snpLotacao.Close()
            supSMsgBox("Não existe lotação para o organograma selecionado.", vbExclamation)
            GoTo nxtfunc2
        End If
        ' Opens the report, passing the company name and reference month as header parameters.
        If Not supInicializaRelatorio(97, "<@" & glbNomeEmpresa & "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then
            GoTo nxtfunc2
        End If

        '------------------------------------------------------
        ReDim locNrLotacao(0)

        ' The organogram mask goes to supTiraMascara, which also receives locnivel.
        locMask = BuscaMascaraOrganograma(dadosSelecaoFuncionario.cdOrganograma)
        locMask = supTiraMascara(locMask, locnivel)

        '*****************************
        ' Se não informar % 13 salário
        ' imprime mensagem e sai

        If snpInstalacao13Salario("PcLimite").Value = 0 Then
            ' With no 13th-salary percentage configured the whole batch stops before any employee
            ' is processed, because that percentage is written into each concession.
            supSMsgBox("Não existe percentual de 13º salário.", vbExclamation)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Asks only once per run whether employees that already have a monthly payroll entry
        ' should be deleted. LocPerguntaExclGer keeps the answer (-1 for yes) for every later
        ' employee.
        LocPerguntaExcl = -1
        LocPerguntaExclGer = 0
        LocDtInicio = ""
        LocDtFim = ""

        ' Each lotação's name is appended to the pending headings even if the lotação has no
        ' employees. It is then printed before the next employee that does appear.
        While Not snpLotacao.EOF
            ReDim Preserve locNrLotacao(UBound6(locNrLotacao, 1) + 1)
            locNrLotacao(UBound6(locNrLotacao, 1)) = snpLotacao("nmLotacao").Value
            ' Once the employees run out, the remaining lotações are left unread.
            If snpFuncionario.EOF Then
                Exit While
            End If

            locOrder = -1
            ' Processes every employee whose lotação equals the current one. The inner loop exits
            ' on end of file, so the comparison never reads past the last employee.
            While snpFuncionario("cdLotacao").Value = snpLotacao("cdLotacao").Value
                '
                'testa primeiro pra não ter salto de linha a mais
                '
                If locOrder <> 0 Then
                    ' Prints a blank separator and then every pending heading, indented by its
                    ' position. With pending names "A" and "B", this prints " A" and then "  B".
                    LocSP_Mensagem = ""

                    Call supImprimeLinha(LocSP_Mensagem, "")
                    locOrder = 0
                    For locLinha = 1 To UBound6(locNrLotacao, 1)
                        LocSP_Mensagem = Space(locLinha) & locNrLotacao(locLinha)
                        Call supImprimeLinha(LocSP_Mensagem, "")
                    Next locLinha
                    '
                    ' foram impressas as lotações, agora zera o array de lotação
                    '
                    ReDim locNrLotacao(0)

                End If
                ' A cancelled report stops the current lotação's employees; the outer loop
                ' continues with the next lotação.
                If glbRelatorioCancelado Then
                    Exit While
                End If
                '
                ' Empregado, mas Já Rescindido
                '
                If snpFuncionario("dtRescisao").Value & "" <> "" Then
                    GoTo nxtfunc2
                End If
                ' Report columns use odd slots, and slot 15 holds the status text. The "@@@@@@-@"
                ' mask places a dash before the last character, so matricula 1234567 with contract
                ' 1 prints as "123456-7/1".
                glbColunas(1).dsTexto = Format6(snpFuncionario("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpFuncionario("sqContrato").Value
                glbColunas(3).dsTexto = snpFuncionario("nmFuncionario").Value
                glbColunas(5).dsTexto = snpFuncionario("DsCargo").Value
                glbColunas(7).dsTexto = snpFuncionario("dtAdmissao").Value


                '- Validar data de afastamento
                If IsDate6(mskdtAfastamento.FormattedText) Then

                    ' Finds any leave for this contract that is still open, ends after the typed
                    ' leave date, or starts after it. A leave from 10/05 to 20/06 against a date
                    ' of 01/07 matches none of these, so the employee goes on.
                    glbSQL = "Select top 1 cdMatricula from HistoricoAfastamento"
                    glbSQL = glbSQL & " where cdMatricula =" & snpFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & "   and sqContrato =" & snpFuncionario("sqContrato").Value
                    glbSQL = glbSQL & "   and (DtFimAfastamento is null"
                    glbSQL = glbSQL & "    or  DtFimAfastamento > #" & Format6(mskdtAfastamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & "    or  DtInicioAfastamento > #" & Format6(mskdtAfastamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                        snpFuncionario.Close()
                        snpInstalacaoFerias.Close()
                        snpLotacao.Close()
                        Exit Sub
                    End If

                    ' An employee still on leave gets a status line and moves on through nxtfunc,
                    ' and nothing is written for them.
                    If Not glbSnapShot.EOF Then
                        glbSnapShot.Close()
                        glbColunas(15).dsTexto = "Funcionário Afastado neste Período"

                        Call supMontaImprimeLinhaDetalhe()
                        GoTo nxtfunc
                    End If
                    glbSnapShot.Close()
                End If
                'faz a atualização apenas das flags dos perídos de férias
                Call AtualizarPeriodoFerias(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, True, True)

                ' Looks at the first acquisition period that still has a balance. Its end date
                ' picks the calculation date that is set before the second AtualizarPeriodoFerias
                ' call.
                glbSQL = "SELECT dtFimPeriodo from PeriodoAquisicao "
                glbSQL = glbSQL & " where CdMatricula = " & snpFuncionario("cdMatricula").Value
                glbSQL = glbSQL & " and SqContrato = " & snpFuncionario("sqContrato").Value
                glbSQL = glbSQL & " and NrDiasSaldoFeriasPeriodo > 0"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    GoTo getOut
                End If

                ' The months are compared as "yyyy/mm" strings, which sort correctly because they
                ' are zero-padded. With a period ending 15/03/2023 and a reference of 06/2023,
                ' "2023/03" < "2023/06", so glcDataCalculo becomes "01/03/2023".
                If Not glbSnapShot.EOF Then
                    '' garante a data de fechamento quando o pe é MENOR que o competencia folha
                    If Format6(glbSnapShot("dtFimPeriodo").Value, "yyyy/mm", 0, 0) < Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                        'atualiza o pe direto com o dtfim pe
                        glcDataCalculo = "01/" & Format6(glbSnapShot("dtFimPeriodo").Value, "mm/yyyy", 0, 0)
                    Else
                        'se a data de fechamento é manor que a data fim, tem suspensão
                        If IsDate6(mskdtFechamento.FormattedText) Then
                            ' When a closing date is typed, it is handed to the period update as a
                            ' rescission date.
                            glcDtRescisao = mskdtFechamento.FormattedText
                            glcRegistroResc = True
                        End If
                        glcDataCalculo = glbDtRef
                    End If
                    ' Second update, this time using the calculation date (and the rescission
                    ' date, if any) set just above.
                    Call AtualizarPeriodoFerias(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, False, False)

                Else
                    glbSnapShot.Close()

                End If

                '
                ' Pega somente do primeiro período que possui saldo de férias
                ' Caso tenha saldo de Férias somente e não tenha saldo de abono na mesma linha
                '
                glbSQL = "SELECT PA.*, Coalesce(PC.NrDiasFeriasConcedidas,0) as NrDiasFeriasConcedidas FROM PeriodoAquisicao PA"
                ' The LEFT JOIN adds the days already granted for the same period number, and
                ' Coalesce turns a missing concession into 0. That value later goes to
                ' VerificaPeriodoAnterior.
                glbSQL = glbSQL & "      LEFT JOIN PERIODOCONCESSAO PC ON PC.CdMatricula = PA.CdMatricula AND PC.SqContrato = PA.SqContrato AND PA.NrPeriodo = PC.NrPeriodo"
                glbSQL = glbSQL & " WHERE PA.cdMatricula = " & snpFuncionario("cdMatricula").Value
                glbSQL = glbSQL & "   AND PA.SqContrato = " & snpFuncionario("sqContrato").Value
                glbSQL = glbSQL & "   AND PA.NrDiasSaldoFeriasPeriodo > 0"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpPeriodoAquisicao) Then

                    snpInstalacaoFerias.Close()
                    Exit Sub
                End If

                locRegFuncionario = False
                ' Only the current row is used, because nothing below moves snpPeriodoAquisicao
                ' forward. In practice that is the first period returned with balance.
                If Not snpPeriodoAquisicao.EOF Then

                    If Not IsNull(snpPeriodoAquisicao("cdTipoFerias").Value) Then
                        ' LoccdTipoFerias caches the last vacation type seen, so
                        ' AbreInstalacaoFerias runs only when the type changes from one employee
                        ' to the next.
                        If LoccdTipoFerias <> snpPeriodoAquisicao("cdTipoFerias").Value Then
                            LoccdTipoFerias = snpPeriodoAquisicao("cdTipoFerias").Value

                            AbreInstalacaoFerias(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, LoccdTipoFerias)

                        End If
                    End If
                    ' A cached type of "0" falls back to the vacation type stored for the
                    ' employee.
                    If LoccdTipoFerias = "0" Then
                        LoccdTipoFerias = BuscaInformacaoFuncionario(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, "cdTipoFerias")

                    End If

                    '' -- verificar qual é o conteúdo da continha lá no banco, olhando o armazena a informação como S ou N
                    '' quando é S ele paga o férias dobrada. ou seja, recebe, e dá desconto no fim do mês
                    '' quando é N ele desconta junto como perca de férias. para não pagar férias dobrada.
                    '' pela descrição pode se entender que é S
                    '' Se a pessoa/funcionário estiver com ausência, falta injustificada ou períodos de tempo sem pagamento de salario, que não são consideradas no
                    '' o pagamento das férias dobradas será deslocado para o primeiro mês no qual o funcionário tenha
                    '' salário devido e não origine o pagamento de horas extras.

                    glbSQL = "select CdTipoferias, qtMesesConcessao, inPagtoFeriasDobro , VlPercTercoFerias, vlPercTercoAbono, vlPercTercoMedia, cdTipoMediaPerFechado, "
                    glbSQL = glbSQL & " inPgto13Salario, inPgtoSalarioMesFerias, inPgtoMediaFerias, inPgtoAbono, inPgtoFerias, cdTipoMediaPerAberto, cdTipoMediaPerFechado, inPgtoFerias "
                    ' Loads the configuration of this vacation type: the concession deadline in
                    ' months, the payment flags, the one-third percentages and the average types.
                    glbSQL = glbSQL & " from InstalacaoFerias where CdTipoFerias = " & LoccdTipoFerias
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpInstalacaoFerias) Then

                        GoTo getOut
                    End If


                    '
                    ' Se for rescisão, pega todos os dias de Direito
                    '
                    If IsDate6(mskdtFechamento.FormattedText) Then
                        ' In closing-date mode the vacation days are the smaller of the typed days
                        ' and the acquired days, rounded. With 12.5 acquired days, 12.6 formats as
                        ' "13"; against 30 typed days, "13" > 30 is False, so locDiasFerias
                        ' becomes 13.
                        If Format6(snpPeriodoAquisicao("NrDiasAdquiridos").Value + 0.1, "00", 0, 0) > Val(mskDiasFeriasLot.Text) Then
                            locDiasFerias = mskDiasFeriasLot.Text
                        Else
                            locDiasFerias = Format6(snpPeriodoAquisicao("NrDiasAdquiridos").Value + 0.1, "00", 0, 0)
                        End If
                        ' Abono is not granted in closing-date mode.
                        locDiasAbono = 0
                    End If
                    locRegFuncionario = True

                    ' A period whose combined vacation and abono balance is zero produces no line
                    ' and skips to the next employee.
                    If (snpPeriodoAquisicao("NrDiasSaldoFeriasPeriodo").Value + snpPeriodoAquisicao("NrDiasSaldoAbonoPeriodo").Value) = 0 Then
                        GoTo ProximoPeriodo
                    End If

                    glbColunas(9).dsTexto = snpPeriodoAquisicao("dtInicioPeriodo").Value
                    glbColunas(11).dsTexto = snpPeriodoAquisicao("dtFimPeriodo").Value
                    ' The concession deadline is the period end plus qtMesesConcessao months. A
                    ' period ending 31/03/2023 with 12 months gives 31/03/2024.
                    locData = DateAdd6("m", CShort(snpInstalacaoFerias("qtMesesConcessao").Value), snpPeriodoAquisicao("dtFimPeriodo").Value)

                    glbColunas(13).dsTexto = locData

                    ' A non-empty text from VerificaSaidas describes a conflict in the concession
                    ' interval. That text is printed as the status, and the employee is skipped.
                    glbItemSelect = VerificaSaidas(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, mskDtInicioConcLot.FormattedText, mskDtFimConcLot.FormattedText)
                    If glbItemSelect <> "" Then
                        glbColunas(15).dsTexto = glbItemSelect
                        Call supMontaImprimeLinhaDetalhe()
                        GoTo ProximoPeriodo
                    End If


                    ' Month used to look up the payroll entry: the typed payroll month if it is
                    ' valid, otherwise the month of the concession start.
                    If IsDate6("01/" & mskDtFolha.FormattedText) Then
                        glbParametro = "01/" & mskDtFolha.FormattedText
                    Else
                        glbParametro = "01/" & Format6(mskDtInicioConcLot.FormattedText, "mm/yyyy", 0, 0)
                    End If

                    '' verifica se possui ficha financeira na folha na primeira parcela
                    '' caso tenha não programa
                    If (modFOLHA.BuscaValorFicha("B", "VI", snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, glbParametro, 9, 1, 2100, " ")) > 0 Then
                        ' The yes/no question appears only for the first employee found with a
                        ' monthly payroll entry. After that, the stored answer decides for
                        ' everyone.
                        If LocPerguntaExcl Then
                            If supFMsgBox("Funcionário COM Ficha Financeira de Folha Mensal. Confirma exclusão geral?",
                                            MB_YESNO + MB_ICONQUESTION, 0) = vbYes Then
                                LocPerguntaExclGer = -1
                            End If
                            LocPerguntaExcl = False
                        End If

                        If LocPerguntaExclGer Then
                            ' The calculation is deleted only when the payroll month, the payment
                            ' month or the concession start falls in the reference month.
                            ' Otherwise the employee is programmed without deletion.
                            If (Format6("01/" & mskDtFolha.FormattedText, "yyyy/mm", 0, 0) = Format6(glbDtRef, "yyyy/mm", 0, 0)) Or
                               (Format6("01/" & mskDtPagamentoLot.FormattedText, "yyyy/mm", 0, 0) = Format6(glbDtRef, "yyyy/mm", 0, 0)) Or
                               (Format6(mskDtInicioConcLot.FormattedText, "yyyy/mm", 0, 0) = Format6(glbDtRef, "yyyy/mm", 0, 0)) Then
                                Call modGPLIB.DeletaCalculoMatricula(snpFuncionario("cdPessoa").Value, snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, glbDtRef, 9, 1, False, False, False, 0, True, 0)
                            End If
                        Else
                            ' Without the general deletion, an existing monthly payroll entry
                            ' blocks programming for this employee.
                            glbColunas(15).dsTexto = "Funcionário já Possui Folha Mensal"

                            Call supMontaImprimeLinhaDetalhe()
                            GoTo ProximoPeriodo
                        End If


                    End If

                    'subtitui uma rotina grande. a variável local recebe um número negativo indicando se pode ou não programar
                    'as 6 verbas para o mês de folha ou o mês de pagamento.
                    locInPagtoFeriasDobro = FuncionarioPossuiFeriasDobro(snpFuncionario("cdMatricula").Value, _
                                                                         snpFuncionario("sqContrato").Value, _
                                                                         snpPeriodoAquisicao("NrPeriodo").Value, _
                                                                         snpPeriodoAquisicao("dtInicioPeriodo").Value, _
                                                                         mskDtFimConcLot.FormattedText, 0)

                    ' A zero result for the concession end date is checked again. The second check
                    ' uses either the last day of the payroll month or the payment date, depending
                    ' on the payroll checkbox.
                    If locInPagtoFeriasDobro = False Then
                        'se puder programar elas primeiro vamos testar se tem a folha
                        If chkInPagtoFolha.Value = vbChecked Or _
                                    (Val(mskDiasAbonoLot.Text) > 0) Then

                            'caso seja programado pro mês fechado verifica no mês anterior ao fechado para pegar as 6
                            If chkInPagtoFolha.Value <> 0 Then
                                ' The last day of the payroll month is found by adding one month
                                ' to its first day and subtracting one day. For "07/2023":
                                ' 01/07/2023 becomes 01/08/2023, then 31/07/2023.
                                locInPagtoFeriasDobro = FuncionarioPossuiFeriasDobro(snpFuncionario("cdMatricula").Value, _
                                                                   snpFuncionario("sqContrato").Value, _
                                                                   snpPeriodoAquisicao("NrPeriodo").Value, _
                                                                   snpPeriodoAquisicao("dtInicioPeriodo").Value, _
                                                                   (DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskDtFolha.FormattedText))), 0)
                            Else
                                locInPagtoFeriasDobro = FuncionarioPossuiFeriasDobro(snpFuncionario("cdMatricula").Value, _
                                                                   snpFuncionario("sqContrato").Value, _
                                                                   snpPeriodoAquisicao("NrPeriodo").Value, _
                                                                   snpPeriodoAquisicao("dtInicioPeriodo").Value, _
                                                                   mskDtPagamentoLot.FormattedText, 0)

                            End If

                        End If

                    End If

                    ' A due double payment is always reported. An unchecked double-payment box
                    ' sets the flag to zero, and a disabled box stops programming for this
                    ' employee.
                    If snpInstalacaoFerias("qtMesesConcessao").Value > 0 AndAlso locInPagtoFeriasDobro <> 0 Then

                        If chkInPagtoFeriasDobro.Value = vbUnchecked Then
                            locInPagtoFeriasDobro = False
                        End If
                        glbColunas(15).dsTexto = "Vencto em dobro"
                        Call supMontaImprimeLinhaDetalhe()
                        If Not chkInPagtoFeriasDobro.Enabled Then

                            GoTo ProximoPeriodo
                        End If
                    End If

                    '' desliga se for inPagtoFeriasDobro é zero
                    If snpInstalacaoFerias("inPagtoFeriasDobro").Value = 0 Then
                        ' The vacation type's own setting overrides the flag. A type that does not
                        ' pay double vacation always writes zero.
                        locInPagtoFeriasDobro = 0
                    End If
                    '
                    'Verifica Saldo De Dias de Férias
                    '
                    If IsDate6(mskdtFechamento.FormattedText) Then
                        ' In closing-date mode, only an empty day count blocks the period, because
                        ' the days were already capped to those acquired.
                        If locDiasFerias <> 0 Then
                            GoTo OK
                        Else
                            glbColunas(15).dsTexto = "Saldo Dias de Férias é Menor"
                            Call supMontaImprimeLinhaDetalhe()
                            GoTo ProximoPeriodo
                        End If
                    Else
                        '
                        'Verifica se o Saldo de Férias para o Período é menor que o Programado
                        '
                        If snpPeriodoAquisicao("NrDiasSaldoFeriasPeriodo").Value < CShort(mskDiasFeriasLot.Text) Then
                            ' In normal mode the period balance must cover the typed vacation
                            ' days.
                            glbColunas(15).dsTexto = "Saldo Dias de Férias é Menor"
                            Call supMontaImprimeLinhaDetalhe()
                            GoTo ProximoPeriodo
                        End If
                    End If

' Target of the closing-date branch, which skips the typed-days balance test.
OK:
                    '
                    'Se o Saldo de Férias do periodo Aquisitivo Zerado, Imprime Msg. e Vai Para Próximo Pe
                    '
                    If Not ValidarSaldoFeriasPeriodoAquisitivo(CDec(snpPeriodoAquisicao("NrDiasSaldoFeriasPeriodo").Value), CDate(snpPeriodoAquisicao("dtFimPeriodo").Value), CDec(mskDiasFeriasLot.Text)) Then
                        ' ValidarSaldoFeriasPeriodoAquisitivo receives the balance, the period end
                        ' and the typed days. A False result marks the period number as having no
                        ' balance.
                        glbColunas(15).dsTexto = String.Format("Período {0} sem Saldo", snpPeriodoAquisicao("NrPeriodo").Value)
                        Call supMontaImprimeLinhaDetalhe()
                        GoTo ProximoPeriodo
                    End If
                    If Not IsDate6(mskdtFechamento.FormattedText) Then
                        '
                        'Verifica se o Saldo de Abono para o Período é menor que o Programado
                        '
                        If snpPeriodoAquisicao("NrDiasSaldoAbonoPeriodo").Value < CShort(mskDiasAbonoLot.Text) Then
                            ' The abono balance must cover the typed abono days, except in
                            ' closing-date mode, where abono was already set to zero.
                            glbColunas(15).dsTexto = "Saldo Dias de Abono é Menor"
                            Call supMontaImprimeLinhaDetalhe()
                            GoTo ProximoPeriodo
                        End If
                    End If

                    '------------------------------------------------
                    ' Ver direito no instalação
                    ' pois o período aquisitivo tem que variar com

                    ' 20 e 30 dias
                    ' Percentual do abono também

                    ' Atencao, não confundir uso de funções do VB
                    ' com as do SQL
                    ' Aqui no VB para subtrair um mês usei "m" em minusculo
                    ' para SQL M maiusculo
                    '------------------------------------------------
                    LocDataTermino = DateAdd6("m", -1, snpPeriodoAquisicao("dtFimPeriodo").Value)


                    '
                    ' Pega o direito de férias, para calcular o direito de abono
                    '
                    LocNrDiasFeriasDireito = VerificaDiasFeriasDireito(LoccdTipoFerias, 0, 0, 0)

                    '
                    ' primeiro calcula o direito de abono pelos dias reais
                    '
                    If IsDate6(mskdtFechamento.FormattedText) Then
                        ' In closing-date mode the nominal right is the rounded acquired days, and
                        ' not the full right of the vacation type.
                        LocNrDiasFeriasDireito = Format6(snpPeriodoAquisicao("NrDiasAdquiridos").Value + 0.1, "00", 0, 0)
                    End If
                    ' The abono share is the percentage of the right that glbQtDiasAbono
                    ' represents. With 10 abono days and a right of 30, this is 33.33...%.
                    locPercentDiasDireito = glbQtDiasAbono * 100 / LocNrDiasFeriasDireito
                    locNrDiasFeriasDireitoReal = LocNrDiasFeriasDireito
                    locPercentDiasDireitoReal = locPercentDiasDireito
                    If snpPeriodoAquisicao("NrDiasAusencia").Value > 0 Then
                        ' Absences reduce the real right through VerificaDiasFeriasDireito. The
                        ' share is recomputed on the reduced right, so that the same
                        ' glbQtDiasAbono is kept in proportion.
                        locNrDiasFeriasDireitoReal = VerificaDiasFeriasDireito(LoccdTipoFerias, snpPeriodoAquisicao("NrDiasAusencia").Value, 0, 0)
                        locPercentDiasDireitoReal = (glbQtDiasAbono * 100) / locNrDiasFeriasDireitoReal

                    End If
                    '
                    ' Desconto de Férias por perda de Direito
                    '
                    If snpPeriodoAquisicao("NrDiasPerdeAfastamento").Value > 0 Then
                        ' Days lost to leave are subtracted after the real share was computed, so
                        ' they lower the abono right as well.
                        locNrDiasFeriasDireitoReal -= snpPeriodoAquisicao("NrDiasPerdeAfastamento").Value
                    End If

                    ' The real balance adds back the absence and leave days that were excused.
                    locNrDiasSaldoDireitoReal = locNrDiasFeriasDireitoReal + snpPeriodoAquisicao("NrDiasAbonoAusencia").Value + snpPeriodoAquisicao("NrDiasAbonoAfastamento").Value

                    '
                    ' Calcula o Direito de Abono em função do Direito de Férias
                    '
                    If locNrDiasSaldoDireitoReal = LocNrDiasFeriasDireito Then
                        ' The 0.009 lifts results that fall just short of a whole day. With 30
                        ' days at 33.333...%, 9.9999... becomes 10.009.
                        locNrDiasAbonoDireito = (LocNrDiasFeriasDireito * locPercentDiasDireito / 100) + 0.009
                    Else
                        ' With a real right of 24 and a share of 1000/24 %, a balance of 24 gives
                        ' 10.009. If 6 days were lost to leave, the balance of 18 gives 7.5, which
                        ' becomes 7.509.
                        locNrDiasAbonoDireito = locNrDiasSaldoDireitoReal * locPercentDiasDireitoReal / 100 + 0.009
                    End If

                    '
                    ' Calcula o Saldo de Férias
                    '
                    locNrDiasSaldoFeriasPeriodo = locNrDiasSaldoDireitoReal - _
                                                   (snpPeriodoAquisicao("nrDiasFeriasProgramadas").Value + _
                                                   snpPeriodoAquisicao("nrDiasAbonoProgramadas").Value + _
                                                   snpPeriodoAquisicao("NrDiasFeriasCalculadas").Value + _
                                                   snpPeriodoAquisicao("NrDiasAbonoCalculadas").Value + locDiasFerias)

                    ' Negative balances are stored as 0. With a real balance of 30, nothing
                    ' programmed or calculated and 20 vacation days, the vacation balance is 10.
                    If locNrDiasSaldoFeriasPeriodo < 0 Then
                        locNrDiasSaldoFeriasPeriodo = 0
                    End If
                    '
                    ' Calcula o Saldo de Abono
                    '
                    locNrDiasSaldoAbonoPeriodo = locNrDiasAbonoDireito - (snpPeriodoAquisicao("nrDiasAbonoProgramadas").Value + _
                                                                        snpPeriodoAquisicao("NrDiasAbonoCalculadas").Value)

                    ' The abono balance counts only abono already programmed or calculated, not
                    ' the days being programmed now.
                    If locNrDiasSaldoAbonoPeriodo < 0 Then
                        locNrDiasSaldoAbonoPeriodo = 0
                    End If
                    ' The acquisition period is rewritten only when the nominal right or the abono
                    ' right changed. The stored abono right is truncated to 2 decimals before the
                    ' comparison.
                    If (LocNrDiasFeriasDireito <> snpPeriodoAquisicao("NrDiasFeriasDireito").Value) Or (locNrDiasAbonoDireito <> TruncaDecimal(snpPeriodoAquisicao("NrDiasAbonoDireito").Value, 2)) Then
                        supBeginTrans()
                        ' Atualiza os direitos de Férias e Abono no Periodo Aquisitivo
                        glbSQL = "UPDATE PeriodoAquisicao SET "
                        ' Numbers pass through supConverteNumeroFormatoAmericano before being
                        ' concatenated into the SQL text.
                        glbSQL = glbSQL & "  nrDiasFeriasDireito = " & supConverteNumeroFormatoAmericano(LocNrDiasFeriasDireito)
                        glbSQL = glbSQL & ", nrDiasAbonoDireito = " & supConverteNumeroFormatoAmericano(locNrDiasAbonoDireito)
                        glbSQL = glbSQL & ", nrDiasSaldoFeriasPeriodo = " & supConverteNumeroFormatoAmericano(locNrDiasSaldoFeriasPeriodo)
                        glbSQL = glbSQL & ", nrDiasSaldoAbonoPeriodo = " & supConverteNumeroFormatoAmericano(locNrDiasSaldoAbonoPeriodo)
                        glbSQL = glbSQL & ", NrDiasSaldoAquisicao = " & supConverteNumeroFormatoAmericano(locNrDiasSaldoFeriasPeriodo)

                        ' A collective closing date, when present, is written as both the start
                        ' and the end of the period's suspension.
                        If IsDate(glfdtFechamentoColetivo) Then
                            glbSQL = glbSQL & ", DtInicioSuspensao = #" & Format6(glfdtFechamentoColetivo, "mm/dd/yyyy", 0, 0) & _
                                                            "#"
                            glbSQL = glbSQL & ", DtFimSuspensao= #" & Format6(glfdtFechamentoColetivo, "mm/dd/yyyy", 0, 0) & _
                                                            "#"
                        End If
                        glbSQL = glbSQL & " WHERE "
                        ' The period is identified by contract, period number and start date
                        ' together.
                        glbSQL = glbSQL & " cdMatricula = " & snpPeriodoAquisicao("cdMatricula").Value
                        glbSQL = glbSQL & " and sqContrato = " & snpPeriodoAquisicao("sqContrato").Value
                        glbSQL = glbSQL & " and nrPeriodo = " & snpPeriodoAquisicao("NrPeriodo").Value
                        glbSQL = glbSQL & " and dtInicioPeriodo = #" & Format6(snpPeriodoAquisicao("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"
                        ' Action statements also go through supCreateRecordset. A failure rolls
                        ' back this update and leaves the procedure.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                            supRollback()
                            snpPeriodoAquisicao.Close()
                            sncFuncionario.Close()
                            Exit Sub
                        End If
                        supCommitTrans()
                    End If
                    '---------------------------------------------------------------------------
                    If IsDate6(mskdtFechamento.FormattedText) Then
                        ' In closing-date mode the days are capped to the real rights left instead
                        ' of being rejected.
                        If locNrDiasSaldoDireitoReal <= locDiasFerias Then
                            locDiasFerias = locNrDiasSaldoDireitoReal
                        End If
                        ' The abono cap applies only when abono days were typed.
                        If CShort(mskDiasAbonoLot.Text) > 0 Then
                            If locNrDiasAbonoDireito <= locDiasAbono Then
                                locDiasAbono = locNrDiasAbonoDireito
                            End If
                        End If

                    Else
                        '
                        'Para o Caso da Programação Andamento são consideradas as AusQud do Afastamento
                        '
                        If (CShort(mskDiasFeriasLot.Text) + CShort(mskDiasAbonoLot.Text)) > locNrDiasSaldoDireitoReal Then
                            ' In normal mode, vacation and abono together must fit within the real
                            ' balance. For example, 20 + 10 against a balance of 24 is rejected.
                            glbColunas(15).dsTexto = "Dias Direito é Menor"
                            Call supMontaImprimeLinhaDetalhe()
                            GoTo ProximoPeriodo
                        End If
                        ' Typed abono is compared with the right including the 0.009. For example,
                        ' 10 typed days against 10.009 passes.
                        If CShort(mskDiasAbonoLot.Text) > locNrDiasAbonoDireito Then
                            glbColunas(15).dsTexto = "Dias Abono é Menor"
                            Call supMontaImprimeLinhaDetalhe()
                            GoTo ProximoPeriodo
                        End If
                    End If


                    ' Se foi informado a Mensagem da Data Pagamento, Verifica e Informa
                    '
                    Call ValidaDataPagamentoFunc()
                    ' ValidaDataPagamentoFunc reports through LocDataOk. A payment day that is not
                    ' a working day blocks the period.
                    If Not LocDataOk Then
                        glbColunas(15).dsTexto = "Dia Pagto não é útil "
                        Call supMontaImprimeLinhaDetalhe()
                        GoTo ProximoPeriodo
                    End If
                    'Na Chamada Ja Foi Testado o Saldo de Férias
                    '
                    If VerificaPeriodoAnterior(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, CDate6(mskDtInicioConcLot.FormattedText), True, snpPeriodoAquisicao("NrPeriodo").Value, snpPeriodoAquisicao.AbsolutePosition + 1, snpPeriodoAquisicao("NrDiasFeriasConcedidas").Value) = True Then
                        ' When a previous concession exists, a start date inside the range
                        ' LocDtInicioAnterior to LocDtFimAnterior is rejected. The dates are
                        ' compared as "yyyy/mm/dd" strings, so for example 2023/07/10 falls inside
                        ' 2023/07/01 to 2023/07/30.
                        If IsDate6(LocDtFimAnterior) Then
                            If Format6(mskDtInicioConcLot.FormattedText, "yyyy/mm/dd", 0, 0) >= Format6(LocDtInicioAnterior, "yyyy/mm/dd", 0, 0) And Format6(mskDtInicioConcLot.FormattedText, "yyyy/mm/dd", 0, 0) <= Format6(LocDtFimAnterior, "yyyy/mm/dd", 0, 0) Then
                                glbColunas(15).dsTexto = "Data de Início (" & mskDtInicioConcLot.FormattedText & ") <= Termino Anterior (" & LocDtFimAnterior & ")"
                                Call supMontaImprimeLinhaDetalhe()
                                GoTo ProximoPeriodo
                            End If
                        End If
                    End If

                    '
                    ' Teste da outra programação no mesmo mês
                    '
                    If VerificaProgramacaoNoMesmoMes(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, CDate6(mskDtInicioConcLot.FormattedText), snpPeriodoAquisicao("NrPeriodo").Value, chkinTransitarIntegMesInicio.Value = 1) Then
                        ' The message is split over five detail lines, each short enough to fit
                        ' the width of column 15.
                        glbColunas(15).dsTexto = "Existe outra Programação com"
                        Call supMontaImprimeLinhaDetalhe()
                        glbColunas(15).dsTexto = "o Mês/Ano igual a Data de I-"
                        Call supMontaImprimeLinhaDetalhe()
                        glbColunas(15).dsTexto = "nício Informada com a opção:"
                        Call supMontaImprimeLinhaDetalhe()
                        glbColunas(15).dsTexto = "'Transitar Verbas de Férias "
                        Call supMontaImprimeLinhaDetalhe()
                        glbColunas(15).dsTexto = "no Mês de Início'"
                        Call supMontaImprimeLinhaDetalhe()
                        GoTo ProximoPeriodo
                    End If

                    ' ve se tem programação no mesmo mês
                    '
                    locProgramacaoMesInicio = VerificaProgramacaoMes(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, mskDtInicioConcLot.FormattedText, 0)
                    LocSP_Mensagem = ""

                    ' At most 2 programmings may start in the same month.
                    If locProgramacaoMesInicio > 2 Then
                        glbColunas(15).dsTexto = "Programação acima do Limite de 2 por Mês "
                        Call supMontaImprimeLinhaDetalhe()
                        GoTo ProximoPeriodo
                    End If

                    ' The first and last day of the start month limit the search for an existing
                    ' concession of this period. A start on 15/07/2023 searches 01/07 to 31/07.
                    LocDtInicio = "01/" & Format6(mskDtInicioConcLot.FormattedText, "mm/yyyy", 0, 0)
                    LocDtFim = Format6(DateAdd6("d", -1, DateAdd6("m", 1, LocDtInicio)), "mm/dd/yyyy", 0, 0)
                    glbSQL = "SELECT * from PeriodoConcessao "
                    glbSQL = glbSQL & " where CdMatricula = " & snpFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & " and SqContrato = " & snpFuncionario("sqContrato").Value
                    glbSQL = glbSQL & " and NrPeriodo = " & snpPeriodoAquisicao("NrPeriodo").Value
                    glbSQL = glbSQL & " and DtInicioConcessao Between "
                    glbSQL = glbSQL & " #" & Format6(LocDtInicio, "mm/dd/yyyy", 0, 0) & "# "
                    glbSQL = glbSQL & " AND "
                    glbSQL = glbSQL & " #" & Format6(LocDtFim, "mm/dd/yyyy", 0, 0) & "# "
                    glbSQL = glbSQL & " order by DtInicioConcessao"
                    ' Whatever happens with the insert, this recordset is closed after the commit
                    ' at the end of the employee.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpPeriodoConcessao) Then
                        snpInstalacaoFerias.Close()
                        Exit Sub
                    Else
                        ' Everything from here until the commit at the end of the employee
                        ' (insert, totals, balances, 13th parcel, suspension) belongs to a single
                        ' transaction.
                        supBeginTrans()
                        If snpPeriodoConcessao.EOF Then

                            ' Periodo Concessão Não Encontrado, Insere
                            glbSQL = "INSERT INTO PeriodoConcessao ("
                            ' The values below are appended in exactly this column order, so any
                            ' column that is added or removed must be changed in both lists.
                            glbSQL = glbSQL & "cdMatricula, "
                            glbSQL = glbSQL & "sqContrato, "
                            glbSQL = glbSQL & "NrPeriodo, "
                            glbSQL = glbSQL & "DtInicioPeriodo, "
                            glbSQL = glbSQL & "DtInicioConcessao, "
                            glbSQL = glbSQL & "dtFimConcessao, "
                            glbSQL = glbSQL & "NrDiasFeriasConcedidas, "
                            glbSQL = glbSQL & "NrDiasAbonoConcedidas, "
                            glbSQL = glbSQL & "InTipoConcessao, "
                            glbSQL = glbSQL & "SqHabilitacaoFicha, "
                            glbSQL = glbSQL & "inPgtoFerias, "
                            glbSQL = glbSQL & "inPgtoAbono, "
                            glbSQL = glbSQL & "inPgtoMediaFerias, "
                            glbSQL = glbSQL & "InPagtoFeriasDobro, "
                            glbSQL = glbSQL & "inPgtoSalarioMesFerias, "
                            glbSQL = glbSQL & "inPgto13Salario, "
                            glbSQL = glbSQL & "VlPerc13Salario, "
                            glbSQL = glbSQL & "VlPercTercoFerias, "
                            glbSQL = glbSQL & "VlPercTercoAbono, "
                            glbSQL = glbSQL & "vlPercTercoMedia, "
                            glbSQL = glbSQL & "CdTipoMedia, "
                            glbSQL = glbSQL & "InSituacaoConcessao, "
                            glbSQL = glbSQL & "inPagarComoAdto, "
                            glbSQL = glbSQL & "inPagaAdtoAnalitico, "
                            glbSQL = glbSQL & "InPagtoFolha, "
                            glbSQL = glbSQL & "DtPgtoFolha, "
                            glbSQL = glbSQL & "dtPagamento, "
                            glbSQL = glbSQL & "inTransicaoVerbas, "
                            glbSQL = glbSQL & "inVerbasProcesso20, "
                            glbSQL = glbSQL & "inVerbasProcesso38, "
                            glbSQL = glbSQL & "InColetivo, "
                            glbSQL = glbSQL & "vlBaseFerias, "
                            glbSQL = glbSQL & "VlBaseMedia, "
                            glbSQL = glbSQL & "inFeriasProporcional,"
                            glbSQL = glbSQL & "inMediaProporcional,"
                            glbSQL = glbSQL & "inPgtoMediaAbono, "
                            glbSQL = glbSQL & "inMediaAbonoSeparado, "
                            glbSQL = glbSQL & "inSituacaoAnalitico,"
                            glbSQL = glbSQL & "inTipoPeriodo,"
                            glbSQL = glbSQL & "IN_PAGAADIANTAMENTOLIQUIDO, "
                            glbSQL = glbSQL & "dsObservacoes, "
                            glbSQL = glbSQL & "FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA, "
                            glbSQL = glbSQL & "inTransitarIntegMesInicio)"

                            glbSQL = glbSQL & "VALUES ("
                            glbSQL = glbSQL & snpFuncionario("cdMatricula").Value
                            glbSQL = glbSQL & ", " & snpFuncionario("sqContrato").Value
                            glbSQL = glbSQL & ", " & snpPeriodoAquisicao("NrPeriodo").Value
                            glbSQL = glbSQL & ", #" & Format6(snpPeriodoAquisicao("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & ", #" & Format6(mskDtInicioConcLot.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                            ' The concession end date is the start plus the vacation days minus
                            ' one. A start of 01/07/2023 with 20 days ends on 20/07/2023.
                            glbSQL = glbSQL & ", #" & Format6(DateAdd6("d", locDiasFerias - 1, mskDtInicioConcLot.FormattedText), "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locDiasFerias)
                            glbSQL = glbSQL & ", " & locDiasAbono
                            ' InTipoConcessao is "I" when the payroll month or the start month is
                            ' the reference month, vacation is paid through payroll with no
                            ' advance, the type does not pay vacation, and the payroll month comes
                            ' before the start month. For example: reference 06/2023, payroll
                            ' 06/2023, start 07/2023.
                            If (Format6("01/" & mskDtFolha.FormattedText, "yyyy/mm", 0, 0) = Format6(glbDtRef, "yyyy/mm", 0, 0) Or Format6(mskDtInicioConcLot.FormattedText, "yyyy/mm", 0, 0) = Format6(glbDtRef, "yyyy/mm", 0, 0)) And
                                chkInPagtoFolha.Value = vbChecked And chkPgtoAdiantamento.Value = vbUnchecked And
                                chkinPagarComoAdto.Value = vbUnchecked And snpInstalacaoFerias("inPgtoFerias").Value = "N" And
                                Format6("01/" & mskDtFolha.FormattedText, "yyyy/mm", 0, 0) < Format6(mskDtInicioConcLot.FormattedText, "yyyy/mm", 0, 0) Then
                                glbSQL = glbSQL & ", " & """" & supDuplicaAspas("I") & """"
                            ElseIf Format6("01/" & mskDtFolha.FormattedText, "yyyy/mm", 0, 0) = Format6(glbDtRef, "yyyy/mm", 0, 0) Or Format6(mskDtInicioConcLot.FormattedText, "yyyy/mm", 0, 0) = Format6(glbDtRef, "yyyy/mm", 0, 0) Then

                                ' The same reference-month condition without the other
                                ' requirements gives "N".
                                glbSQL = glbSQL & ", " & """" & supDuplicaAspas("N") & """"
                            Else
                                ' Outside the reference month, "A" is written for a retroactive
                                ' start. When payment after the start is allowed, "F" is written
                                ' if the payroll or payment month is later than the reference
                                ' month.
                                If glfPermiteProgramacaoRetroativa Then
                                    '
                                    'Se Data Inicio For Menor Que Mês Corrente Não Permite Campo Pagtofolha
                                    '
                                    If Format6(mskDtInicioConcLot.FormattedText, "yyyy/mm", 0, 0) < Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                                        glbSQL = glbSQL & ", " & """" & supDuplicaAspas("A") & """"
                                    Else
                                        If locinPermitePagtoFeriasAposIni Then
                                            If chkInPagtoFolha.Value = vbChecked Then
                                                If Format6("01/" & mskDtFolha.FormattedText, "yyyy/mm", 0, 0) > Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                                                    glbSQL = glbSQL & ", " & """" & supDuplicaAspas("F") & """"
                                                Else
                                                    glbSQL = glbSQL & ", " & """" & supDuplicaAspas("N") & """"
                                                End If
                                            Else
                                                If Format6(mskDtPagamentoLot.FormattedText, "yyyy/mm", 0, 0) > Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                                                    glbSQL = glbSQL & ", " & """" & supDuplicaAspas("F") & """"
                                                Else
                                                    glbSQL = glbSQL & ", " & """" & supDuplicaAspas("N") & """"
                                                End If
                                            End If
                                        Else
                                            glbSQL = glbSQL & ", " & """" & supDuplicaAspas("N") & """"
                                        End If
                                    End If
                                Else
                                    glbSQL = glbSQL & ", " & """" & supDuplicaAspas("N") & """"
                                End If
                            End If

                            ' SqHabilitacaoFicha takes the period number.
                            glbSQL = glbSQL & ", " & snpPeriodoAquisicao("NrPeriodo").Value

                            ' With advance payment checked, vacation is not paid in the
                            ' concession; otherwise the vacation type's setting is copied.
                            If chkPgtoAdiantamento.Value = vbChecked Then
                                glbSQL = glbSQL & ",'N'"
                            Else
                                glbSQL = glbSQL & ", " & """" & supDuplicaAspas(snpInstalacaoFerias("inPgtoFerias").Value) & """"
                            End If

                            ' The abono flag follows the number of abono days granted.
                            If locDiasAbono = 0 Then
                                glbSQL = glbSQL & ", 'N'"
                            Else
                                glbSQL = glbSQL & ", 'S'"
                            End If

                            glbSQL = glbSQL & ", " & """" & supDuplicaAspas(snpInstalacaoFerias("inPgtoMediaFerias").Value) & """"
                            glbSQL = glbSQL & ", " & locInPagtoFeriasDobro

                            ' A second programming in the same month does not pay the salary of
                            ' the vacation month or the 13th again, and its 13th percentage is 0.
                            If locProgramacaoMesInicio > 1 Then

                                glbSQL = glbSQL & ", " & """" & supDuplicaAspas("N") & """"
                                glbSQL = glbSQL & ", " & """" & supDuplicaAspas("N") & """"
                                glbSQL = glbSQL & ", " & "0"
                            Else
                                glbSQL = glbSQL & ", " & """" & supDuplicaAspas(snpInstalacaoFerias("inPgtoSalarioMesFerias").Value) & """"
                                glbSQL = glbSQL & ", " & """" & supDuplicaAspas(snpInstalacaoFerias("inPgto13Salario").Value) & """"
                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpInstalacao13Salario("PcLimite").Value)
                            End If
                            ' The one-third percentages and the average type are taken from the
                            ' vacation type. The average type is the one used for closed periods.
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpInstalacaoFerias("VlPercTercoFerias").Value)
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpInstalacaoFerias("vlPercTercoAbono").Value)
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpInstalacaoFerias("vlPercTercoMedia").Value)
                            glbSQL = glbSQL & ", " & snpInstalacaoFerias("cdTipoMediaPerFechado").Value
                            ' New concessions always start in situation "P".
                            glbSQL = glbSQL & ", " & """" & supDuplicaAspas("P") & """"
                            ' Flags stored as numbers use -1 for checked and 0 for unchecked.
                            glbSQL = glbSQL & ", " & If(chkinPagarComoAdto.Value = vbChecked, -1, 0)
                            glbSQL = glbSQL & ", " & If(chkinPagaAdtoAnalitico.Value = vbChecked, -1, 0)

                            ' Payroll payment stores the first day of the payroll month and no
                            ' payment date. Otherwise the typed payment date is stored with no
                            ' payroll date.
                            If chkInPagtoFolha.Value = vbChecked Then
                                glbSQL = glbSQL & ", " & """" & supDuplicaAspas("S") & """"
                                glbSQL = glbSQL & ", #" & Format6("01/" & mskDtFolha.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                                LocDtMesPagamento = CDate6("01/" & mskDtFolha.FormattedText)
                                glbSQL = glbSQL & ", null"
                            Else
                                glbSQL = glbSQL & ", " & """" & supDuplicaAspas("N") & """"
                                glbSQL = glbSQL & ", null"
                                glbSQL = glbSQL & ", #" & Format6(mskDtPagamentoLot.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                                LocDtMesPagamento = CDate6(mskDtPagamentoLot.FormattedText)
                            End If
                            ' For INSS types "E" and "N" the transition comes from the option
                            ' buttons. For other types it is "P" only when the payroll month is
                            ' earlier than the start month and the payment is not made as an
                            ' advance.
                            If snpFuncionario("TpInss").Value = "E" Or snpFuncionario("TpInss").Value = "N" Then
                                If optTransitaVerbasInicio.Value = True Then
                                    glbSQL = glbSQL & ", " & """" & supDuplicaAspas("I") & """"
                                ElseIf optTransitaVerbasPgto.Value = True Then
                                    glbSQL = glbSQL & ", " & """" & supDuplicaAspas("P") & """"
                                End If
                            Else
                                If Format6(mskDtFolha.FormattedText, "yyyy/mm", 0, 0) < Format6(mskDtInicioConcLot.FormattedText, "yyyy/mm", 0, 0) Then
                                    If chkinPagarComoAdto.Value = vbUnchecked And (chkPgtoAdiantamento.Value = vbChecked Or snpInstalacaoFerias("inPgtoFerias").Value = "N") Then
                                        glbSQL = glbSQL & ", " & """" & supDuplicaAspas("P") & """"
                                    Else
                                        glbSQL = glbSQL & ", " & """" & supDuplicaAspas("I") & """"
                                    End If
                                Else
                                    glbSQL = glbSQL & ", " & """" & supDuplicaAspas("I") & """"
                                End If
                            End If

                            glbSQL = glbSQL & ", " & If(chkInVerbasProcesso20.Value = vbChecked, -1, 0)
                            ' inVerbasProcesso38, vlBaseFerias and VlBaseMedia always start at 0.
                            glbSQL = glbSQL & ", 0"
                            'Coletivo
                            glbSQL = glbSQL & ", " & LocInColetivo

                            ' base das ferias e da media
                            glbSQL = glbSQL & ", 0"
                            glbSQL = glbSQL & ", 0"
                            'adicionar a inFolhaProporcional com logica de inFeriasProporcional 1 mês na folha e o calculo de férias for o proporcional, marca , senao nao marca

                            If chkinFeriasProporcional.Value = vbChecked And snpInstalacaoFerias("inPgtoFerias").Value = "S" And chkInPagtoFolha.Value = vbChecked Then
                                ' Proportional vacation is marked only when the box is checked,
                                ' the type pays vacation and payment goes through payroll.
                                glbSQL = glbSQL & ", -1"
                            Else
                                glbSQL = glbSQL & ", 0"
                            End If
                            If chkinMediaProporcional.Value = vbChecked And snpInstalacaoFerias("inPgtoMediaFerias").Value = "S" And chkInPagtoFolha.Value = vbChecked Then
                                ' The same rule applies to averages, using the type's
                                ' average-payment flag.
                                glbSQL = glbSQL & ", -1"
                            Else
                                glbSQL = glbSQL & ", 0"
                            End If

                            ' Abono average is marked only when the box is checked and the type
                            ' pays both abono and averages.
                            If chkinPgtoMediaAbono.Value = vbChecked And snpInstalacaoFerias("inPgtoAbono").Value = "S" And snpInstalacaoFerias("inPgtoMediaFerias").Value = "S" Then
                                glbSQL = glbSQL & ", -1"
                            Else
                                glbSQL = glbSQL & ", 0"
                            End If
                            ' inMediaAbonoSeparado depends only on the vacation type paying both
                            ' abono and averages.
                            If snpInstalacaoFerias("inPgtoAbono").Value = "S" And snpInstalacaoFerias("inPgtoMediaFerias").Value = "S" Then
                                glbSQL = glbSQL & ", -1"
                            Else
                                glbSQL = glbSQL & ", 0"
                            End If
                            '
                            ' Identifica a Situação da Análitico para Passar os valores
                            '--------------------------------------------------------------------------------
                            If chkinPagaAdtoAnalitico.Value = vbChecked Then
                                ' For advance analytics, 3 marks a start earlier than the
                                ' acquisition period, 2 a concession with abono, and 1 any other
                                ' case. Without advance analytics the value is 0.
                                If Format6(mskDtInicioConcLot.FormattedText, "yyyy/mm/dd", 0, 0) < Format6(snpPeriodoAquisicao("dtInicioPeriodo").Value, "yyyy/mm/dd", 0, 0) Then
                                    glbSQL = glbSQL & ", 3"
                                Else
                                    If locDiasAbono > 0 Then
                                        glbSQL = glbSQL & ", 2"
                                    Else
                                        glbSQL = glbSQL & ", 1"
                                    End If
                                End If
                            Else
                                glbSQL = glbSQL & ", 0"
                            End If
                            '--------------------------------------------------------------------------------
                            glbSQL = glbSQL & ",'" & LocSP_Mensagem & "'"
                            ' A VB checkbox value is 1 when checked, so Val gives 1 or 0 here
                            ' rather than -1.
                            glbSQL = glbSQL & "," & Val(chkPgtoAdiantamento.Value)
                            ' dsObservacoes is stored as a single space.
                            glbSQL = glbSQL & ", " & """" & Space(1) & """"   'dsObservacoes
                            glbSQL = glbSQL & "," & If(chkinPgtoVerbasFerias.Value = vbChecked, -1, 0)
                            If chkinTransitarIntegMesInicio.Value = vbChecked Then
                                glbSQL = glbSQL & ", -1"
                            Else
                                glbSQL = glbSQL & ", 0"
                            End If
                            glbSQL = glbSQL & ")"

                            ' If the insert fails, the transaction is rolled back and the
                            ' procedure ends, leaving the employees already committed unchanged.
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                                supRollback()
                                snpPeriodoAquisicao.Close()
                                snpPeriodoConcessao.Close()
                                Exit Sub
                            End If
                            '
                            ' Armazena Matricula / Contrato Para Consistir Provento 13 Salario
                            '
                            ReDim Preserve locIncluidos(UBound6(locIncluidos, 1) + 1)
                            ' The employee and start date are kept for the S-2230 loop that runs
                            ' after the report ends.
                            locIncluidos(UBound6(locIncluidos, 1)).cdMatricula = snpFuncionario("cdMatricula").Value
                            locIncluidos(UBound6(locIncluidos, 1)).sqContrato = snpFuncionario("sqContrato").Value
                            locIncluidos(UBound6(locIncluidos, 1)).dtInicioAfast = mskDtInicioConcLot.FormattedText

                            ' Atualiza o total de dias no Periodo Concessão
                            glbSQL = "select dtInicioPeriodo,NrDiasAbonoConcedidas, NrDiasFeriasConcedidas from PeriodoConcessao"
                            ' All concessions of the same acquisition period, in start order, are
                            ' read back to refresh their running total.
                            glbSQL = glbSQL & " where cdMatricula = " & snpFuncionario("cdMatricula").Value
                            glbSQL = glbSQL & " and sqContrato = " & snpFuncionario("sqContrato").Value
                            glbSQL = glbSQL & " and dtInicioPeriodo = #" & Format6(snpPeriodoAquisicao("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & " order by DtInicioConcessao"

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpPeriodoAquisicaoLand) Then
                                supRollback()
                                snpPeriodoAquisicao.Close()
                                snpPeriodoConcessao.Close()
                                Exit Sub
                            End If
                            ' LocnrDiasFerias accumulates vacation and abono days across those
                            ' rows.
                            LocnrDiasFerias = 0

                            While Not snpPeriodoAquisicaoLand.EOF
                                LocDtInicioPeriodoAquisitivo = ""
                                '' não tem nenhum, logo prossegue...
                                If Not snpPeriodoConcessao.EOF Then
                                    LocDtInicioPeriodoAquisitivo = snpPeriodoAquisicaoLand("dtInicioPeriodo").Value
                                End If


                                glbSQL = "UPDATE PeriodoConcessao SET"
                                ' Each UPDATE matches every concession of the period, because all
                                ' of them share dtInicioPeriodo, so the last pass leaves the full
                                ' total on every row. With concessions of 20 and 10 days, the rows
                                ' end with 30.
                                LocnrDiasFerias += snpPeriodoAquisicaoLand("NrDiasFeriasConcedidas").Value + snpPeriodoAquisicaoLand("NrDiasAbonoConcedidas").Value
                                glbSQL = glbSQL & " NrDiasConcedidasPeriodo = " & supConverteNumeroFormatoAmericano(LocnrDiasFerias)
                                glbSQL = glbSQL & " where cdMatricula = " & snpFuncionario("cdMatricula").Value
                                glbSQL = glbSQL & " and sqContrato = " & snpFuncionario("sqContrato").Value
                                glbSQL = glbSQL & " and dtInicioPeriodo = #" & Format6(snpPeriodoAquisicaoLand("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"

                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                    supRollback()
                                    snpPeriodoAquisicao.Close()
                                    snpPeriodoConcessao.Close()
                                    Exit Sub
                                End If
                                snpPeriodoAquisicaoLand.MoveNext()
                            End While
                            ' The rows of the acquisition period are reloaded for each new
                            ' concession, and the full set is closed once the total has been
                            ' rewritten.
                            snpPeriodoAquisicaoLand.Close()

                            '
                            ' Atualiza os Saldos de Férias e Abono no Periodo Aquisitivo
                            locNrDiasSaldoFeriasPeriodo = locNrDiasSaldoDireitoReal - _
                                                                    (snpPeriodoAquisicao("nrDiasFeriasProgramadas").Value + _
                                                                      CShort(mskDiasFeriasLot.Text) + (snpPeriodoAquisicao("nrDiasAbonoProgramadas").Value + _
                                                                       CShort(mskDiasAbonoLot.Text)) + snpPeriodoAquisicao("NrDiasFeriasCalculadas").Value + _
                                                                       snpPeriodoAquisicao("NrDiasAbonoCalculadas").Value)

                            ' This time the balance uses the typed days, both vacation and abono.
                            ' With a balance of 30, nothing programmed, 20 vacation days and 10
                            ' abono days, it becomes 0.
                            If locNrDiasSaldoFeriasPeriodo < 0 Then
                                locNrDiasSaldoFeriasPeriodo = 0
                            End If
                            locNrDiasSaldoAbonoPeriodo = locNrDiasAbonoDireito - (snpPeriodoAquisicao("nrDiasAbonoProgramadas").Value + _
                                                                           CShort(mskDiasAbonoLot.Text) + _
                                                                        snpPeriodoAquisicao("NrDiasAbonoCalculadas").Value)
                            ' With an abono right of 10.009 and 10 abono days, the abono balance
                            ' is 0.009.
                            If locNrDiasSaldoAbonoPeriodo < 0 Then
                                locNrDiasSaldoAbonoPeriodo = 0
                            End If
                            glbSQL = "UPDATE PeriodoAquisicao SET "
                            ' The programmed counters grow by the typed days and are written from
                            ' the values read before this run.
                            glbSQL = glbSQL & "NrDiasFeriasProgramadas = " & (snpPeriodoAquisicao("nrDiasFeriasProgramadas").Value + CType(mskDiasFeriasLot.Text, Short))
                            glbSQL = glbSQL & ", NrDiasAbonoProgramadas = " & (snpPeriodoAquisicao("nrDiasAbonoProgramadas").Value + CType(mskDiasAbonoLot.Text, Short))
                            glbSQL = glbSQL & ", NrDiasSaldoFeriasPeriodo = " & supConverteNumeroFormatoAmericano(locNrDiasSaldoFeriasPeriodo)
                            glbSQL = glbSQL & ", NrDiasSaldoAbonoPeriodo = " & supConverteNumeroFormatoAmericano(locNrDiasSaldoAbonoPeriodo)
                            ' When the closing date is earlier than the period end, the period is
                            ' cut at that date, and the same date is stored as the suspension
                            ' start and end.
                            If IsDate6(mskdtFechamento.Text) Then
                                If snpPeriodoAquisicao("dtFimPeriodo").Value > mskdtFechamento.Text Then
                                    glbSQL = glbSQL & ", dtFimPeriodo = '" & Format6(mskdtFechamento.Text, "mm/dd/yyyy", 0, 0) & "'"
                                    glbSQL = glbSQL & ", DtInicioSuspensao = '" & Format6(mskdtFechamento.Text, "mm/dd/yyyy", 0, 0) & "'"
                                    glbSQL = glbSQL & ", DtFimSuspensao = '" & Format6(mskdtFechamento.Text, "mm/dd/yyyy", 0, 0) & "'"
                                End If
                            End If
                            glbSQL = glbSQL & " WHERE "
                            glbSQL = glbSQL & "CdMatricula = " & snpFuncionario("cdMatricula").Value
                            glbSQL = glbSQL & " AND SqContrato = " & snpFuncionario("sqContrato").Value
                            glbSQL = glbSQL & " AND NrPeriodo = " & snpPeriodoAquisicao("NrPeriodo").Value
                            glbSQL = glbSQL & " AND DtInicioPeriodo = #" & Format6(snpPeriodoAquisicao("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                supRollback()
                                snpPeriodoAquisicao.Close()
                                snpPeriodoConcessao.Close()
                                Exit Sub
                            End If

                            ' Updates the employee's record of the last acquisition period taken.
                            Call AtualizaDtUltPerFerGozFuncionario(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, LocDtInicioPeriodoAquisitivo)

                            ' The 13th-salary parcel is generated only when the vacation type pays
                            ' it and this is the only programming in the start month.
                            If snpInstalacaoFerias("inPgto13Salario").Value = "S" And locProgramacaoMesInicio = 1 Then

                                '
                                ' Essa verificação deve ser feita antes de qualquer gravação do lote.
                                ' Verificar a Partir de Data de Admissão
                                ' Se informado no registro do funcionário que o 13 foi pago com verbas
                                ' de férias não inclui verba de 13 para não duplicar, a partir da última
                                ' ferias
                                '
                                If VerificaUlt13Sal(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, mskDtInicioConcLot.FormattedText) <> 0 Then
                                    ' A nonzero result from VerificaUlt13Sal rolls back this
                                    ' employee's transaction, concession included.
                                    glbColunas(15).dsTexto = "Opção de Adto 13º Sal. não pode ocorrer, existe Prog. 13º Anual ou Final ou opção não Paga Adto Anterior!"
                                    Call supMontaImprimeLinhaDetalhe()
                                    supRollback()
                                    GoTo ProximoPeriodo
                                End If

                                ' The parcel is dated by the payment date, or by the first day of
                                ' the payroll month when no payment date was typed.
                                If mskDtPagamentoLot.FormattedText = "" Then
                                    locData = "01" & "/" & mskDtFolha.FormattedText
                                Else
                                    locData = mskDtPagamentoLot.FormattedText
                                End If


                                Call GeraParcela13Salario(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, mskDtInicioConcLot.FormattedText,
                                                          snpInstalacao13Salario("PcLimite").Value, locData, snpInstalacao13Salario("CdTipoMedia").Value, "N",
                                                          snpInstalacao13Salario("InPagaAdtoAnterior").Value, snpInstalacao13Salario("InPagaMedia13SAdto").Value, locRetorno)

                                ' GeraParcela13Salario reports problems through locRetorno. A
                                ' non-empty text is printed as the status and the employee is
                                ' rolled back.
                                If locRetorno <> "" Then
                                    glbColunas(15).dsTexto = locRetorno
                                    Call supMontaImprimeLinhaDetalhe()
                                    supRollback()
                                    GoTo ProximoPeriodo
                                End If
                            End If


                            ' Atualizar o período quando suspenso.
                            If Format6(snpPeriodoAquisicao("dtFimPeriodo").Value, "yyyy/mm/dd", 0, 0) > Format6(mskDtInicioConcLot.FormattedText, "yyyy/mm/dd", 0, 0) AndAlso _
                            IsDate6(mskdtFechamento.FormattedText) AndAlso locDiasFerias <= mskDiasFeriasLot.Text Then
                                ' In closing-date mode, a period ending after the concession start
                                ' is marked as suspended, provided the days were not raised above
                                ' the typed amount.
                                GravaDataSuspensaoPeriodo(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, _
                                snpPeriodoAquisicao("NrPeriodo").Value, snpPeriodoAquisicao("dtInicioPeriodo").Value)
                            End If



                        Else
                            ' Já Possui Concessão de Férias, Imprime Msg.

                            glbColunas(15).dsTexto = "Já Possui Conces.(Parcial)"
                        End If
                    End If

                    ' Atualiza o frente a frente caso seja para outro periodo
                    ' a falta de verba do próximo periodo acontece por estar inativa
                    If Not AtualizaFeriasDoisPeriodos(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, mskDtInicioConcLot.FormattedText) Then
                        ' A False result from AtualizaFeriasDoisPeriodos rolls back this
                        ' employee's pending changes.
                        supRollback()
                    End If

                    ' The detail line is printed with whatever status column 15 holds, and the
                    ' transaction is then committed.
                    Call supMontaImprimeLinhaDetalhe()
                    supCommitTrans()
                    snpPeriodoConcessao.Close()
                    snpInstalacaoFerias.Close()
                End If

                ' The acquisition recordset is closed for every employee, whether or not a period
                ' was found.
                snpPeriodoAquisicao.Close()
                If Not locRegFuncionario Then
                    ' Printed only when no acquisition period with balance was found.
                    glbColunas(15).dsTexto = "Sem Saldo de Férias"
                    Call supMontaImprimeLinhaDetalhe()
                End If

' Both labels lead to the same step: moving to the next employee.
ProximoPeriodo:
nxtfunc:
                If Not snpFuncionario.EOF Then
                    snpFuncionario.MoveNext()
                End If
                ' Leaves the inner loop at the end of the employees. The outer loop then stops at
                ' its own end-of-file check.
                If snpFuncionario.EOF Then
                    Exit While
                End If
            End While

            ' Pending headings are discarded when the lotação just finished is at the same level
            ' as the one compared with locnivel.
            If locNivel = snpLotacao("nrNivel").Value Then
                ReDim locNrLotacao(0)
            End If
            '
            ' Não quis utilizar AbsolutePosition para funcionar o SQLoracle
            '
            snpLotacao.MoveNext()

        End While

        snpLotacao.Close()

        ' The report is closed before the events are queued.
        Call supFinalizaRelatorio(Nothing)

        '- Gera o evento S-2230 para cada funcionário incluído na concessão

        Dim nrItem As Short

        ' Starts at 1 because slot 0 is the placeholder. With no concession included the loop does
        ' not run.
        For nrItem = 1 To UBound6(locIncluidos, 1)
            Call eSocial_EnviaFilaIncluiS2230(locIncluidos(nrItem).cdMatricula, locIncluidos(nrItem).sqContrato, locIncluidos(nrItem).dtInicioAfast)
        Next

' Shared cleanup, also reached when no employees or no lotações are found or the report fails to
' open.
nxtfunc2:
        ' Drops the work table created at the start, if one was made.
        If locTipoOrder <> "Funcionario" Then
            Call modGPLIB.subTabWorkFuncionarioDelecao(locTipoOrder)
        End If
        snpFuncionario.Close()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Stops normal flow from falling into getOut.
        Exit Sub
' Reached from a failed query or the vacation-type load inside the employee loop. The procedure
' ends here without the cleanup under nxtfunc2.
getOut:

    End Sub

End Class
