' Fills the per-contract working table named by LocNomeTabelaValida with indicator flags and
' derived dates for the payroll calculation. It does so through a long, fixed sequence of SQL
' UPDATE statements built in the shared glbSQL or glcSQLCalculo strings. Each statement matches
' rows on cdMatricula and sqContrato, and most test against the row's own period columns, so each
' contract is judged by its own window. Module-level state such as GlcTipoCalculo, GlcOpcaoCalculo
' and the calculation dates decides which statements run and how they are shaped. Later updates
' read flags written by earlier ones, a vacation work table is created and then reshaped, and
' Funcionario is also written.
Imports SULibrary
Imports VBLibrary

Partial Public Module modCALCULO

    ''' <summary>
    ''' Sets every indicator with one UPDATE per indicator through supCreateRecordset. It checks the
    ''' Boolean result after each call and leaves on the first False, so no later step runs over a
    ''' half-built table. PForm and ehCalculoRetroativo are only passed on to
    ''' AtualizarMensagemInformativa for progress text. A runtime error, such as CDate failing on
    ''' glcDataCalculo, jumps to TratarErro. Updates already executed are not undone by this
    ''' routine.
    ''' </summary>
    Public Sub TabelaValidaCarrega(PForm As VBLibrary.VB6Form, Optional ehCalculoRetroativo As Boolean = False)

        ' Despite its name, this later holds the first day of the calculation year as month-first
        ' text, the lower bound of the yearly absence checks.
        Dim vcSQLAuxiliar As String
        ' Despite its name, this later holds the last day of the calculation year as month-first
        ' text, the upper bound paired with vcSQLAuxiliar.
        Dim wMsg As String
        ' Text form of glcDataCalculo moved back one month. It is assigned inside the vacation
        ' work-table block and read again by that block's previous-month passes.
        Dim vcDataMesAnterior As String
        ' Starts empty so that, if the customization hook leaves it untouched, the default
        ' fixed-movement statement is kept.
        Dim vcSQLCustomizado As String = ""

        On Error GoTo TratarErro

        AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Diferença de Folha Complementar", True)

        ' Marks TemDifComplem = 1 when some DataPagamento row of type 10 with sqHabilitacao above
        ' zero has its payment date inside the row's window. The HabilitacaoCalculo record of type
        ' 10 for the same competence must also have inPagaCompJuntoFolha or inTransitaFolhaComp
        ' equal to -1. The subquery is not tied to the row by matricula, so all contracts sharing
        ' one window get the same answer.
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemDifComplem = 1 Where exists (Select DataPagamento.tpCalculo from DataPagamento WITH(NOLOCK), HabilitacaoCalculo WITH(NOLOCK) "
        glbSQL = glbSQL & " Where (DataPagamento.tpCalculo = 10 and DataPagamento.sqHabilitacao > 0)"
        ' dtPontoDe and dtPontoAte are written into the SQL as text, not as VB values. The
        ' database therefore resolves them to the working table's own columns for each row being
        ' updated. This pattern is used by almost every statement in the routine.
        glbSQL = glbSQL & " and (DataPagamento.dtPagamento Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & " and (HabilitacaoCalculo.dtCompetencia = DataPagamento.dtCompetencia)"
        glbSQL = glbSQL & " and HabilitacaoCalculo.tpCalculo = 10"
        glbSQL = glbSQL & " and (HabilitacaoCalculo.inPagaCompJuntoFolha = -1"
        glbSQL = glbSQL & " or   HabilitacaoCalculo.inTransitaFolhaComp = -1)"
        glbSQL = glbSQL & ")"

        ' Running each UPDATE through supCreateRecordset and exiting on False is the pattern every
        ' later step follows. If this first step fails, no other indicator in the table is set.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        ' Runs only for calculation type 1 and has to follow the previous update. It clears
        ' TemDifComplem again for contracts whose rescission history date is earlier than
        ' glcDataCalculo, overriding the value just written.
        If GlcTipoCalculo = 1 Then

            'Rescisão Retroava não transita no Cálculo da Competencia

            AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Diferença de Folha Complementar - Rescisão Retroativa", True)

            glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemDifComplem = 0 Where exists (Select HistoricoRescisao.cdMatricula from HistoricoRescisao WITH(NOLOCK) "
            glbSQL = glbSQL & " Where (HistoricoRescisao.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
            glbSQL = glbSQL & " and HistoricoRescisao.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
            ' The calculation date is rendered month first between # signs, the literal form used
            ' for every fixed date in this routine. glcDataCalculo therefore has to be readable by
            ' Format6 as a date.
            glbSQL = glbSQL & " and (HistoricoRescisao.dtRescisao <  #" & VB6Methods.Format6(glcDataCalculo, "MM/DD/YYYY", 0, 0) & "# )"
            glbSQL = glbSQL & ")"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub
        End If

        'Carrega Indicador de Usuáio de Vale Transporte.
        AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Usuário de Vale Transporte", True)

        ' TemUsuarioValeTransp marks contracts that have a transport line not suspended
        ' (inSuspenso 'N') whose validity touches the row's window.
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemUsuarioValeTransp = 1 Where exists (Select FuncionarioLinha.cdMatricula from FuncionarioLinha WITH(NOLOCK) "
        glbSQL = glbSQL & " Where (FuncionarioLinha.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and FuncionarioLinha.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
        glbSQL = glbSQL & " and (FuncionarioLinha.inSuspenso = 'N')"
        ' The four OR'd cases together accept any validity that overlaps the window: a start
        ' inside it, an end inside it, no end with a start by dtPontoAte, or an end after
        ' dtPontoAte with a start by then. A line valid from an earlier month with no end date
        ' matches through the third case.
        glbSQL = glbSQL & " and ((FuncionarioLinha.DtInicioValidade Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (FuncionarioLinha.DtFinalValidade Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (FuncionarioLinha.DtFinalValidade is null "
        glbSQL = glbSQL & "       and FuncionarioLinha.DtInicioValidade <= " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (FuncionarioLinha.DtFinalValidade > " & " dtPontoAte"
        glbSQL = glbSQL & "       and FuncionarioLinha.DtInicioValidade <= " & " dtPontoAte" & "))"
        glbSQL = glbSQL & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        'Carrega Indicador de Vale Transporte.
        AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Vale Transporte", True)

        ' TemValeTransp is stricter than the user flag above: it needs an actual transport
        ' movement whose discount reference date lies inside the window.
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemValeTransp = 1 Where exists (Select MovimentoTransporte.cdMatricula From MovimentoTransporte WITH(NOLOCK) "
        glbSQL = glbSQL & " Where (MovimentoTransporte.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and MovimentoTransporte.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
        glbSQL = glbSQL & " and (MovimentoTransporte.dtRefDesconto Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        'Carrega Indicador de Beneficiários
        AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Beneficiários", True)

        ' TemBeneficiario ignores dates entirely; any beneficiary row for the contract sets it.
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemBeneficiario = 1 Where exists (Select Beneficiario.cdBeneficiario From Beneficiario WITH(NOLOCK) "
        glbSQL = glbSQL & " Where (Beneficiario.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and Beneficiario.sqContrato = " & LocNomeTabelaValida & ".sqContrato))"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        'Carrega Indicador de Rescisão
        AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Rescisão", True)

        ' TemDemitidoNoMes compares the rescission history date with the dtRescisao already on the
        ' working row. Only rows whose dtRescisao was filled before this routine can match. Dates
        ' copied later from dtFimMovtoSupl do not feed this flag.
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemDemitidoNoMes = 1 Where exists (Select HistoricoRescisao.cdMatricula from HistoricoRescisao WITH(NOLOCK) "
        glbSQL = glbSQL & " Where (HistoricoRescisao.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and HistoricoRescisao.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
        glbSQL = glbSQL & " and (HistoricoRescisao.dtRescisao =  " & LocNomeTabelaValida & ".dtRescisao)"
        glbSQL = glbSQL & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        'Carrega Indicador de Décimo Terceiro
        AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Décimo Terceiro", True)

        ' TemDecimo marks contracts with a thirteenth-salary installment dated on the row's
        ' dtRescisao, or whose installment or payment date falls in the window. TemAfastMatDecimo
        ' later requires this flag, so this step has to stay before it.
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemDecimo = 1 Where exists (Select Periodo13SParcelas.cdMatricula from Periodo13SParcelas WITH(NOLOCK) "
        glbSQL = glbSQL & " Where (Periodo13SParcelas.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and Periodo13SParcelas.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
        glbSQL = glbSQL & " and ((Periodo13SParcelas.dtParcela = " & " dtRescisao" & ")"
        glbSQL = glbSQL & "   or (Periodo13SParcelas.dtParcela Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (Periodo13SParcelas.DtPagamento Between " & " dtPontoDe" & " and " & " dtPontoAte" & "))"
        glbSQL = glbSQL & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Movimento Variável", True)

        ' TemMovVar marks contracts with variable movements whose competence lies in the window.
        ' The statement is built in pieces because extra clauses depend on the calculation type
        ' and option.
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemMovVar = 1 Where exists (Select MovimentoVariavel.cdMatricula from MovimentoVariavel  WITH(NOLOCK) "
        glbSQL = glbSQL & " Where (MovimentoVariavel.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and MovimentoVariavel.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
        ' The parenthesis opened here holds an OR of competence conditions. It closes only after
        ' the optional type 3 clause, so that clause widens the match instead of narrowing it.
        glbSQL = glbSQL & " and ("
        glbSQL = glbSQL & "  (MovimentoVariavel.dtCompetencia Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        If GlcTipoCalculo = 3 Then

            'Transfere Ferias Concedidas a Pagar em Competencia antereior
            glbSQL = glbSQL & " or (("
            ' For type 3, a movement also counts when three things hold: its competence equals
            ' glbDtRef, its verb belongs to process type 41, and the contract has a concession
            ' starting in glcDataCalculo's month and year with inPagarComoAdto = -1.
            glbSQL = glbSQL & " dtCompetencia =#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and cdVerba in(Select cdVerba from VerbaTipoProcesso"
            glbSQL = glbSQL & "                     where cdTipoProcesso = 41)" 'Apenas não havera ferias pagas como adiantamento.
            glbSQL = glbSQL & ")"

            glbSQL = glbSQL & " and exists (Select PeriodoConcessao.cdMatricula from PeriodoConcessao WITH(NOLOCK) "
            glbSQL = glbSQL & " Where (PeriodoConcessao.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
            glbSQL = glbSQL & " and PeriodoConcessao.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
            ' Month and Year are computed in VB from glcDataCalculo and inserted as plain numbers.
            ' A calculation date in month 7 produces the text month(dtInicioConcessao) =7.
            glbSQL = glbSQL & " and month(dtInicioConcessao) =" & Month(CDate(glcDataCalculo))
            glbSQL = glbSQL & " and year(dtInicioConcessao) =" & Year(CDate(glcDataCalculo))
            glbSQL = glbSQL & " and inPagarComoAdto = -1))"

        End If

        glbSQL = glbSQL & " )"

        ' For type 10 the match is narrowed to movements of type 10, and with option 3 further to
        ' the enabling sequence in glcSqHabilitacao. These conditions are ANDed after the OR group
        ' has closed.
        If GlcTipoCalculo = 10 Then 'Complementar
            glbSQL = glbSQL & " and MovimentoVariavel.tpCalculo = 10"

            If GlcOpcaoCalculo = 3 Then
                glbSQL = glbSQL & " and sqHabilitacao = " & glcSqHabilitacao
            End If
        End If

        ' Closes the EXISTS subquery opened at the start of the statement. Every branch above must
        ' leave the parentheses balanced up to this point.
        glbSQL = glbSQL & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        ' TemMovVarJornada looks only at type 9 movements with sqHabilitacao 1 (plus any type 10
        ' movement when the type is 10). It also requires one of four working-hour verbs and a
        ' competence inside the window.
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemMovVarJornada = 1 Where exists (Select MovimentoVariavel.cdMatricula from MovimentoVariavel WITH(NOLOCK) "
        glbSQL = glbSQL & " Where (MovimentoVariavel.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and MovimentoVariavel.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
        glbSQL = glbSQL & " and ( (MovimentoVariavel.tpCalculo=9 and MovimentoVariavel.sqHabilitacao=1)"


        '@ 24-11-2022
        'Para quinzenal considera o fechamento como mensalista em ambas quinzena
        If GlcTipoCalculo = 10 Then
            glbSQL = glbSQL & " OR  (MovimentoVariavel.tpCalculo = 10)"
        End If

        ' The four verb codes are read from the first entry of MatrizInstalacaoCalendario at run
        ' time, so that entry has to be loaded before this routine is called.
        glbSQL = glbSQL & " ) and (MovimentoVariavel.cdVerba=" & MatrizInstalacaoCalendario(1).cdVerbaHorasDia
        glbSQL = glbSQL & "   or MovimentoVariavel.cdVerba=" & MatrizInstalacaoCalendario(1).cdVerbaHorasExced
        glbSQL = glbSQL & "   or MovimentoVariavel.cdVerba=" & MatrizInstalacaoCalendario(1).cdVerbaHorasNot
        glbSQL = glbSQL & "   or MovimentoVariavel.cdVerba=" & MatrizInstalacaoCalendario(1).cdVerbaHorasNotExced & ")"

        glbSQL = glbSQL & " and (MovimentoVariavel.dtCompetencia Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"

        ' Called while glbSQL still lacks its closing parenthesis. The statement is only complete
        ' after the next line appends it.
        If GlcTipoCalculo = 10 And GlcOpcaoCalculo = 2 Then
            subLeituraMovimentoVariavel2100naComplementar("TabelaValidaCarrega")
        End If

        glbSQL = glbSQL & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Movimento Fixo", True)

        ' TemMovFix marks contracts with a non-suspended fixed movement that overlaps the window.
        ' Unlike the other overlap tests, this one needs dtFinalValidade to be filled, because a
        ' NULL end does not satisfy >=.
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemMovFix = 1 Where exists (Select MovimentoFixo.cdMatricula from MovimentoFixo"
        glbSQL = glbSQL & " Where (MovimentoFixo.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and MovimentoFixo.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
        glbSQL = glbSQL & " and (MovimentoFixo.dtInicioValidade <= " & " dtPontoAte" & " "
        glbSQL = glbSQL & "  and MovimentoFixo.dtFinalValidade >= " & " dtPontoDe" & ")"
        glbSQL = glbSQL & " and (MovimentoFixo.InSuspenso <> 'S')"
        glbSQL = glbSQL & ")"

        'Notifica a chamada do ponto de customizacao Calculo_SelecaoMovimento

        If glbGPCustomizacao.Calculo_SelecaoMovimento("TabelaValidaCarrega: MovimentoFixo", 0, "", "", "", "", LocNomeTabelaValida, glbSQL, vcSQLCustomizado) = True Then
            If vcSQLCustomizado <> "" Then
                glbSQL = vcSQLCustomizado
            End If
        End If


        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        ' The next statement sets the same TemMovFix flag, not a separate one. It applies to every
        ' row whose person (codPessoa) has any contract with a multiple-link movement overlapping
        ' that row's window. So a row can get TemMovFix = 1 without fixed movements of its own. It
        ' uses UPDATE ... FROM with the alias TEMP, which is why the window columns are qualified
        ' there.
        AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Movimento Multiplo Vínculo", True)

        'Para buscar os CPFs para multiplo vinculo emprego
        glbSQL = $"UPDATE {LocNomeTabelaValida} SET TemMovFix = 1
                        FROM {LocNomeTabelaValida} AS TEMP 
                        INNER JOIN (SELECT cdMatricula, SqContrato,CdPessoa FROM FUNCIONARIO AS FUNC WITH(NOLOCK)) AS FUNC ON ( FUNC.CdPessoa = TEMP.codPessoa)
                        INNER JOIN MovimentoMultiploVinculo AS MML ON (MML.CD_MATRICULA = FUNC.cdMatricula AND MML.SQ_CONTRATO = FUNC.sqContrato)
                        WHERE  MML.DT_INICIO <= TEMP.dtPontoAte AND MML.DT_TERMINO >= TEMP.dtPontoDe"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub


        ' TemMovFixJornada combines the fixed-movement overlap test with type 9 and the same four
        ' working-hour verbs used for TemMovVarJornada.
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemMovFixJornada = 1 Where exists (Select MovimentoFixo.cdMatricula from MovimentoFixo"
        glbSQL = glbSQL & " Where (MovimentoFixo.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and MovimentoFixo.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
        glbSQL = glbSQL & " and (MovimentoFixo.tpCalculo=9)"
        glbSQL = glbSQL & " and (MovimentoFixo.cdVerba=" & MatrizInstalacaoCalendario(1).cdVerbaHorasDia
        glbSQL = glbSQL & "   or MovimentoFixo.cdVerba=" & MatrizInstalacaoCalendario(1).cdVerbaHorasExced
        glbSQL = glbSQL & "   or MovimentoFixo.cdVerba=" & MatrizInstalacaoCalendario(1).cdVerbaHorasNot
        glbSQL = glbSQL & "   or MovimentoFixo.cdVerba=" & MatrizInstalacaoCalendario(1).cdVerbaHorasNotExced & ")"

        glbSQL = glbSQL & " and (MovimentoFixo.dtInicioValidade <= " & " dtPontoAte" & " "
        glbSQL = glbSQL & "  and MovimentoFixo.dtFinalValidade >= " & " dtPontoDe" & ")"
        glbSQL = glbSQL & " and (MovimentoFixo.InSuspenso <> 'S')"
        glbSQL = glbSQL & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Cedência", True)

        ' TemCedencia marks contracts with a cedência record for an entity above zero, with
        ' inPagamento = 1, that overlaps the window under the same four cases used for transport
        ' lines.
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemCedencia = 1 Where exists (Select HistoricoCedencia.cdmatricula From HistoricoCedencia"
        glbSQL = glbSQL & " Where (HistoricoCedencia.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and HistoricoCedencia.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
        glbSQL = glbSQL & " and ((HistoricoCedencia.dtInicio Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (HistoricoCedencia.dtFim Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (HistoricoCedencia.dtFim is null and HistoricoCedencia.dtInicio <= " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (HistoricoCedencia.dtFim > " & " dtPontoAte" & " and HistoricoCedencia.dtInicio <= " & " dtPontoAte" & "))"
        glbSQL = glbSQL & " and (HistoricoCedencia.cdEntidade > 0 and HistoricoCedencia.inPagamento = 1)"
        glbSQL = glbSQL & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Movimento de Contrato", True)

        ' TemMovContrato marks contracts with a function movement overlapping the window. Here the
        ' fourth case, DtFim >= dtPontoDe with DtInicio <= dtPontoAte, is on its own the general
        ' overlap test.
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemMovContrato = 1 Where exists (Select MovimentoFuncao.cdMatricula from MovimentoFuncao"
        glbSQL = glbSQL & " WHERE (MovimentoFuncao.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and MovimentoFuncao.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
        glbSQL = glbSQL & " and ((MovimentoFuncao.DtInicio Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (MovimentoFuncao.DtFim Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (MovimentoFuncao.DtFim is null and MovimentoFuncao.DtInicio <= " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (MovimentoFuncao.DtFim >= " & " dtPontoDe" & " and MovimentoFuncao.DtInicio <= " & " dtPontoAte" & "))"
        glbSQL = glbSQL & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        ' TeminSomenteBaseTpoServ is the same overlap test restricted to function movements
        ' flagged inSomenteBaseTpoServ = 'S'.
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set TeminSomenteBaseTpoServ = 1 Where exists (Select MovimentoFuncao.cdMatricula from MovimentoFuncao"
        glbSQL = glbSQL & " WHERE (MovimentoFuncao.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and MovimentoFuncao.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
        glbSQL = glbSQL & " and MovimentoFuncao.inSomenteBaseTpoServ = 'S'"
        glbSQL = glbSQL & " and ((MovimentoFuncao.DtInicio Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (MovimentoFuncao.DtFim Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (MovimentoFuncao.DtFim is null and MovimentoFuncao.DtInicio <= " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (MovimentoFuncao.DtFim >= " & " dtPontoDe" & " and MovimentoFuncao.DtInicio <= " & " dtPontoAte" & "))"
        glbSQL = glbSQL & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Movimento de Escala", True)

        ' TemMovEscala applies the same overlap test to schedule movements.
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemMovEscala = 1 Where exists (Select MovimentoEscala.cdMatricula from MovimentoEscala"
        glbSQL = glbSQL & " WHERE (MovimentoEscala.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and MovimentoEscala.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
        glbSQL = glbSQL & " and ((MovimentoEscala.DtInicio Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (MovimentoEscala.DtFim Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (MovimentoEscala.DtFim is null and MovimentoEscala.DtInicio <= " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (MovimentoEscala.DtFim >= " & " dtPontoDe" & " and MovimentoEscala.DtInicio <= " & " dtPontoAte" & "))"
        glbSQL = glbSQL & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Férias", True)


        ' TemFerias marks contracts with a relevant concession. The non-'F' branch compares
        ' against the calculation window glcDtInicioCalculo..glcDtFimCalculo, written as fixed
        ' dates, rather than the row's own period. The 'F' branch still uses dtPontoDe and
        ' dtPontoAte.
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemFerias = 1 Where exists (Select PeriodoConcessao.cdMatricula from PeriodoConcessao"
        glbSQL = glbSQL & " Where (PeriodoConcessao.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and PeriodoConcessao.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
        ' A concession not in situation 'F' counts in several cases: it starts on the row's
        ' dtRescisao; its start, end, payment or sheet-payment date falls in the window; or it
        ' spans the window.
        glbSQL = glbSQL & " and (((PeriodoConcessao.InSituacaoConcessao <> 'F')"
        glbSQL = glbSQL & "   and ("

        ' For type 10 with option 5, the start-on-rescission case counts only when dtRescisao
        ' itself lies inside the calculation window, so older rescission dates no longer select
        ' concessions.
        If GlcTipoCalculo = 10 And GlcOpcaoCalculo = 5 Then
            glbSQL = glbSQL & "       (PeriodoConcessao.dtInicioConcessao = " & " dtRescisao"
            glbSQL = glbSQL & "         and dtRescisao Between #" & VB6Methods.Format6(glcDtInicioCalculo, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(glcDtFimCalculo, "mm/dd/yyyy", 0, 0) & "#)"
        Else
            glbSQL = glbSQL & "       (PeriodoConcessao.dtInicioConcessao = " & " dtRescisao" & ")"
        End If

        glbSQL = glbSQL & "     or (PeriodoConcessao.dtInicioConcessao Between  #" & VB6Methods.Format6(glcDtInicioCalculo, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(glcDtFimCalculo, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "     or (PeriodoConcessao.dtFimConcessao Between #" & VB6Methods.Format6(glcDtInicioCalculo, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(glcDtFimCalculo, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "     or (PeriodoConcessao.dtFimConcessao >=  #" & VB6Methods.Format6(glcDtInicioCalculo, "mm/dd/yyyy", 0, 0) & "# and PeriodoConcessao.dtInicioConcessao <= " & " #" & VB6Methods.Format6(glcDtFimCalculo, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "     or (PeriodoConcessao.dtPagamento Between  #" & VB6Methods.Format6(glcDtInicioCalculo, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(glcDtFimCalculo, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "     or (PeriodoConcessao.dtPgtoFolha Between  #" & VB6Methods.Format6(glcDtInicioCalculo, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(glcDtFimCalculo, "mm/dd/yyyy", 0, 0) & "#)))"
        ' When the installation allows retroactive vacations, an advance concession
        ' (inTipoConcessao 'A') paid or sheet-paid inside the window also counts, whatever its
        ' situation.
        If snpInstalacaoGeral("inPermiteFeriasRetroativa").Value Then
            glbSQL = glbSQL & " or ((PeriodoConcessao.DtPagamento Between #" & VB6Methods.Format6(glcDtInicioCalculo, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(glcDtFimCalculo, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " or PeriodoConcessao.DtPgtoFolha Between #" & VB6Methods.Format6(glcDtInicioCalculo, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(glcDtFimCalculo, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & " and inTipoConcessao = 'A')"
        End If

        ' A concession in situation 'F' counts only if it ended inside the row's window and
        ' started in an earlier month or year. One running from the month's 3rd to its 20th does
        ' not match. One running from month 12 into month 1 matches through the year test.
        glbSQL = glbSQL & "  or ((PeriodoConcessao.InSituacaoConcessao = 'F')"
        glbSQL = glbSQL & "  and (PeriodoConcessao.dtFimConcessao Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "  and (Month(PeriodoConcessao.dtInicioConcessao) < Month(PeriodoConcessao.dtFimConcessao) "
        glbSQL = glbSQL & "    or Year(PeriodoConcessao.dtInicioConcessao) < year(PeriodoConcessao.dtFimConcessao))))"

        glbSQL = glbSQL & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        '*------------------------------*
        ' TemFeriasOutras
        '*------------------------------*
        glcSQLCalculo = " Update " & LocNomeTabelaValida
        ' TemFeriasOutras is first set for rows with TemFerias = 1. Since F1 can be the row
        ' itself, every row whose own TemFerias is 1 meets the condition.
        glcSQLCalculo = glcSQLCalculo & " Set TemFeriasOutras  = 1"
        glcSQLCalculo = glcSQLCalculo & " where Exists(SELECT cdMatricula FROM " & LocNomeTabelaValida & " As F1"
        glcSQLCalculo = glcSQLCalculo & " WHERE F1.codPessoa = " & LocNomeTabelaValida & ".codPessoa"
        glcSQLCalculo = glcSQLCalculo & " And " & LocNomeTabelaValida & ".TemFerias = 1 ) "

        If supCreateRecordset(glcSQLCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub


        'Colocar com inTemFerias = 0  os que não foram Selecionadas na TemAquisicao apenas quando for o CPF possa ser selecionado em mais de um vinculo
        If GlcTipoCalculo <> 3 Then
            ' Outside type 3, TemFeriasOutras is cleared on any row whose person has another
            ' contract with a different TemFerias. With contracts A (TemFerias 1) and B (TemFerias
            ' 0), A loses the flag. The flag therefore stays 1 only when all of a person's
            ' contracts agree.
            glcSQLCalculo = " Update " & LocNomeTabelaValida
            glcSQLCalculo = glcSQLCalculo & " Set TemFeriasOutras  = 0"
            glcSQLCalculo = glcSQLCalculo & " where Exists(SELECT cdMatricula FROM " & LocNomeTabelaValida & " As F1"
            glcSQLCalculo = glcSQLCalculo & " WHERE F1.codPessoa = " & LocNomeTabelaValida & ".codPessoa"
            glcSQLCalculo = glcSQLCalculo & " and " & LocNomeTabelaValida & ".TemFerias <> F1.TemFerias"
            glcSQLCalculo = glcSQLCalculo & " And  (F1.cdmatricula <> " & LocNomeTabelaValida & ".cdMatricula"
            glcSQLCalculo = glcSQLCalculo & " Or  F1.sqContrato <> " & LocNomeTabelaValida & ".sqContrato)) "

            If supCreateRecordset(glcSQLCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        End If

        '*------------------------------*
        ' TemMultiFerias = 1
        '*------------------------------*
        glcSQLCalculo = " Update " & LocNomeTabelaValida
        ' Sets TemMultiFerias = 1 where another row of the same person has a larger cdMatricula or
        ' a larger sqContrato. That sibling must have TemFeriasOutras = 1; the unqualified column
        ' is read from the inner alias F1.
        glcSQLCalculo = glcSQLCalculo & " Set TemMultiFerias  = 1"
        glcSQLCalculo = glcSQLCalculo & " where Exists(SELECT cdMatricula FROM " & LocNomeTabelaValida & " As F1"
        glcSQLCalculo = glcSQLCalculo & " WHERE F1.codPessoa = " & LocNomeTabelaValida & ".codPessoa"
        glcSQLCalculo = glcSQLCalculo & " And  (F1.cdmatricula > " & LocNomeTabelaValida & ".cdMatricula"
        glcSQLCalculo = glcSQLCalculo & " Or  F1.sqContrato > " & LocNomeTabelaValida & ".sqContrato) and TemFeriasOutras = 1)"

        If supCreateRecordset(glcSQLCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        '*------------------------------*
        ' TemMultiFerias = 2
        '*------------------------------*
        glcSQLCalculo = " Update " & LocNomeTabelaValida
        ' Runs after the value-1 step and overwrites it: any row with a smaller-keyed sibling
        ' flagged TemFeriasOutras gets 2. For matriculas 10, 20 and 30 of one person with equal
        ' sqContrato, 10 keeps 1 while 20 and 30 end with 2.
        glcSQLCalculo = glcSQLCalculo & " Set TemMultiFerias  = 2"
        glcSQLCalculo = glcSQLCalculo & " where Exists(SELECT cdMatricula FROM " & LocNomeTabelaValida & " As F1"
        glcSQLCalculo = glcSQLCalculo & " WHERE F1.codPessoa = " & LocNomeTabelaValida & ".codPessoa"
        glcSQLCalculo = glcSQLCalculo & " And  (F1.cdmatricula < " & LocNomeTabelaValida & ".cdMatricula"
        glcSQLCalculo = glcSQLCalculo & " Or  F1.sqContrato < " & LocNomeTabelaValida & ".sqContrato) and TemFeriasOutras = 1)"

        If supCreateRecordset(glcSQLCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        '*------------------------------*
        ' Para a pessoa multiferias Primeiro, Verificar se ja não foi calculado o Pagamento de  Férias de Salario de Meses.
        '*------------------------------*
        glcSQLCalculo = " Update " & LocNomeTabelaValida
        ' Turns a 2 back into 1 under two conditions. This contract must have a concession in the
        ' calculation window with inPgtoSalarioMesFerias = 'S'. A sibling row with a smaller
        ' cdMatricula must already hold TemMultiFerias = 1. It has to run after both previous
        ' steps because it reads their results.
        glcSQLCalculo = glcSQLCalculo & " Set TemMultiFerias  = 1"
        glcSQLCalculo = glcSQLCalculo & " where Exists(SELECT F1.cdMatricula FROM " & LocNomeTabelaValida & " As F1, PeriodoConcessao"
        glcSQLCalculo = glcSQLCalculo & " Where (PeriodoConcessao.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glcSQLCalculo = glcSQLCalculo & " and PeriodoConcessao.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
        glcSQLCalculo = glcSQLCalculo & " and ((PeriodoConcessao.dtInicioConcessao Between  #" & VB6Methods.Format6(glcDtInicioCalculo, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(glcDtFimCalculo, "mm/dd/yyyy", 0, 0) & "#)"
        glcSQLCalculo = glcSQLCalculo & "  or (PeriodoConcessao.dtFimConcessao Between #" & VB6Methods.Format6(glcDtInicioCalculo, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(glcDtFimCalculo, "mm/dd/yyyy", 0, 0) & "#)"
        glcSQLCalculo = glcSQLCalculo & "  or (PeriodoConcessao.dtFimConcessao >=  #" & VB6Methods.Format6(glcDtInicioCalculo, "mm/dd/yyyy", 0, 0) & "# and PeriodoConcessao.dtInicioConcessao <= " & " #" & VB6Methods.Format6(glcDtFimCalculo, "mm/dd/yyyy", 0, 0) & "#)"
        glcSQLCalculo = glcSQLCalculo & "  or (PeriodoConcessao.dtPagamento Between  #" & VB6Methods.Format6(glcDtInicioCalculo, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(glcDtFimCalculo, "mm/dd/yyyy", 0, 0) & "#)"
        glcSQLCalculo = glcSQLCalculo & "  or (PeriodoConcessao.dtPgtoFolha Between  #" & VB6Methods.Format6(glcDtInicioCalculo, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(glcDtFimCalculo, "mm/dd/yyyy", 0, 0) & "#))"
        glcSQLCalculo = glcSQLCalculo & " and inPgtoSalarioMesFerias = 'S'"
        glcSQLCalculo = glcSQLCalculo & " and F1.codPessoa = " & LocNomeTabelaValida & ".codPessoa"
        glcSQLCalculo = glcSQLCalculo & " And  (F1.cdMatricula < " & LocNomeTabelaValida & ".cdMatricula)"
        glcSQLCalculo = glcSQLCalculo & " and TemMultiFerias = 1) "
        glcSQLCalculo = glcSQLCalculo & " and " & LocNomeTabelaValida & ".TemMultiFerias = 2"

        If supCreateRecordset(glcSQLCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        '*------------------------------*
        ' TemMultiFerias = 3
        ' Estes são Pessoas com VinculoCI e TemFerias não selecionado
        ' Cenário apenas quando a pessoa for selecionada no seu outro vinculo Principal
        '*------------------------------*
        glcSQLCalculo = " Update " & LocNomeTabelaValida
        ' TemMultiFerias = 3 goes to rows that have a sibling differing in both cdMatricula and
        ' sqContrato, and that have TemFerias = 0 and TemMultiFerias other than 2. The row also
        ' needs a ficha financeira entry for verb 3159 at the calculation competence and current
        ' calculation type. It can overwrite a 1 but never a 2.
        glcSQLCalculo = glcSQLCalculo & " Set TemMultiFerias = 3"
        glcSQLCalculo = glcSQLCalculo & " where Exists(SELECT cdMatricula FROM " & LocNomeTabelaValida & " As F1"
        glcSQLCalculo = glcSQLCalculo & " WHERE F1.codPessoa = " & LocNomeTabelaValida & ".codPessoa"
        glcSQLCalculo = glcSQLCalculo & " And  (F1.cdmatricula <> " & LocNomeTabelaValida & ".cdMatricula"
        glcSQLCalculo = glcSQLCalculo & " AND  F1.sqContrato <> " & LocNomeTabelaValida & ".sqContrato))"

        'Inclui a verba indice Como definidor da Selecao
        glcSQLCalculo = glcSQLCalculo & " AND exists (Select cdmatricula from fichafinanceira FF "
        glcSQLCalculo = glcSQLCalculo & " WHERE (FF.cdmatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glcSQLCalculo = glcSQLCalculo & " AND  FF.sqContrato = " & LocNomeTabelaValida & ".sqContrato ) "
        glcSQLCalculo = glcSQLCalculo & " AND FF.cdverba = 3159 and ff.dtcompetencia = #" & VB6Methods.Format6(glcDataCalculo, "MM/DD/YYYY", 0, 0) & "#"
        ' GlcTipoCalculo is inserted as a number, so the entry must belong to the same calculation
        ' type that is running now.
        glcSQLCalculo = glcSQLCalculo & " AND FF.tpcalculo = " & GlcTipoCalculo & " and " & LocNomeTabelaValida & ".TemFerias = 0 "
        glcSQLCalculo = glcSQLCalculo & " and " & LocNomeTabelaValida & ".TemMultiFerias <> 2 ) "

        If supCreateRecordset(glcSQLCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        '*------------------------------*
        ' Verificar data de pagamento de férias na FF
        '*------------------------------*
        glcSQLCalculo = " Update " & LocNomeTabelaValida
        ' For rows just marked 3 with TemFerias still 0, dtPagtoFeriasCI takes the payment date of
        ' the first ficha financeira entry found at that competence and type, any verb. The
        ' previous step already required at least one such entry.
        glcSQLCalculo = glcSQLCalculo & " Set dtPagtoFeriasCI = "
        glcSQLCalculo = glcSQLCalculo & " (SELECT TOP 1 dtPagamento from fichafinanceira FF "
        glcSQLCalculo = glcSQLCalculo & " WHERE (FF.cdmatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glcSQLCalculo = glcSQLCalculo & " AND  FF.sqContrato = " & LocNomeTabelaValida & ".sqContrato ) "
        glcSQLCalculo = glcSQLCalculo & " AND ff.dtcompetencia = #" & VB6Methods.Format6(glcDataCalculo, "MM/DD/YYYY", 0, 0) & "#"
        glcSQLCalculo = glcSQLCalculo & " AND FF.tpcalculo = " & GlcTipoCalculo & ")"
        glcSQLCalculo = glcSQLCalculo & " WHERE  " & LocNomeTabelaValida & ".TemFerias = 0 "
        glcSQLCalculo = glcSQLCalculo & " and " & LocNomeTabelaValida & ".TemMultiFerias = 3  "

        If supCreateRecordset(glcSQLCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Movimento de Faixa de Tempo", True)

        ' TemMovFaixaTpo treats a NULL dtFimMovto as still open. A time-band movement that started
        ' by dtPontoAte and was never closed therefore matches.
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemMovFaixaTpo = 1 Where exists (Select MovimentoFaixaTempo.cdMatricula from MovimentoFaixaTempo"
        glbSQL = glbSQL & " Where (MovimentoFaixaTempo.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and MovimentoFaixaTempo.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
        glbSQL = glbSQL & " and (MovimentoFaixaTempo.dtFimMovto is null or MovimentoFaixaTempo.dtFimMovto >= " & " dtPontoDe" & ")"
        glbSQL = glbSQL & " and (MovimentoFaixaTempo.dtInicioMovto <= " & " dtPontoAte" & ")"
        glbSQL = glbSQL & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Movimento de Afastamento", True)

        ' TemMovAfastAnt applies the overlap test to absences against the row's
        ' dtFaltaDe..dtFaltaAte window. TemMovAfast below uses the payroll window instead.
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemMovAfastAnt = 1 Where exists (Select HistoricoAfastamento.cdMatricula from HistoricoAfastamento"
        glbSQL = glbSQL & " Where (HistoricoAfastamento.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and HistoricoAfastamento.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
        glbSQL = glbSQL & " and ((HistoricoAfastamento.DtInicioAfastamento Between " & " dtFaltaDe" & " and " & " dtFaltaAte" & ")"
        glbSQL = glbSQL & "   or (HistoricoAfastamento.DtFimAfastamento Between " & " dtFaltaDe" & " and " & " dtFaltaAte" & ")"
        glbSQL = glbSQL & "   or (HistoricoAfastamento.DtFimAfastamento is null and HistoricoAfastamento.DtInicioAfastamento <= " & " dtFaltaAte" & ")"
        glbSQL = glbSQL & "   or (HistoricoAfastamento.DtFimAfastamento >= " & " dtFaltaDe" & " and HistoricoAfastamento.DtInicioAfastamento <= " & " dtFaltaAte" & "))"
        glbSQL = glbSQL & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemMovAfast = 1 Where exists (Select HistoricoAfastamento.cdMatricula from HistoricoAfastamento"
        glbSQL = glbSQL & " Where (HistoricoAfastamento.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and HistoricoAfastamento.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
        glbSQL = glbSQL & " and ((HistoricoAfastamento.DtInicioAfastamento Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (HistoricoAfastamento.DtFimAfastamento Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (HistoricoAfastamento.DtFimAfastamento is null and HistoricoAfastamento.DtInicioAfastamento <= " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (HistoricoAfastamento.DtFimAfastamento >= " & " dtPontoDe" & " and HistoricoAfastamento.DtInicioAfastamento <= " & " dtPontoAte" & "))"
        glbSQL = glbSQL & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        ' dtFimMovAfast takes the latest end date among absences overlapping the window. With
        ' ORDER BY DESC, SQL Server sorts NULL ends last, so an open absence yields NULL only when
        ' no closed one overlaps. Rows with no absence also get NULL.
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set dtFimMovAfast = (Select top 1 DtFimAfastamento from HistoricoAfastamento"
        glbSQL = glbSQL & " Where (HistoricoAfastamento.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and HistoricoAfastamento.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
        glbSQL = glbSQL & " and ((HistoricoAfastamento.DtInicioAfastamento Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (HistoricoAfastamento.DtFimAfastamento Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (HistoricoAfastamento.DtFimAfastamento is null and HistoricoAfastamento.DtInicioAfastamento <= " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (HistoricoAfastamento.DtFimAfastamento >= " & " dtPontoDe" & " and HistoricoAfastamento.DtInicioAfastamento <= " & " dtPontoAte" & ")) "
        glbSQL = glbSQL & "   ORDER BY DTFIMAFASTAMENTO DESC)"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Movimento de Falta", True)

        ' TemMovFaltaAnt uses a third window, dtFaltaAntDe..dtFaltaAntAte. TemMovFalta below uses
        ' dtFaltaDe..dtFaltaAte.
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemMovFaltaAnt = 1 Where exists (Select MovimentoFrequencia.cdMatricula from MovimentoFrequencia"
        glbSQL = glbSQL & " Where (MovimentoFrequencia.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and MovimentoFrequencia.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
        glbSQL = glbSQL & " and ((MovimentoFrequencia.DtInicio Between " & " dtFaltaAntDe" & " and " & " dtFaltaAntAte" & ")"
        glbSQL = glbSQL & "   or (MovimentoFrequencia.DtFim Between " & " dtFaltaAntDe" & " and " & " dtFaltaAntAte" & ")"
        glbSQL = glbSQL & "   or (MovimentoFrequencia.DtFim is null and MovimentoFrequencia.DtInicio <= " & " dtFaltaAntAte" & ")"
        glbSQL = glbSQL & "   or (MovimentoFrequencia.DtFim >= " & " dtFaltaAntDe" & " and MovimentoFrequencia.DtInicio <= " & " dtFaltaAntAte" & "))"
        glbSQL = glbSQL & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemMovFalta = 1 Where exists (Select MovimentoFrequencia.cdMatricula from MovimentoFrequencia"
        glbSQL = glbSQL & " Where (MovimentoFrequencia.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and MovimentoFrequencia.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
        glbSQL = glbSQL & " and ((MovimentoFrequencia.DtInicio Between " & " dtFaltaDe" & " and " & " dtFaltaAte" & ")"
        glbSQL = glbSQL & "   or (MovimentoFrequencia.DtFim Between " & " dtFaltaDe" & " and " & " dtFaltaAte" & ")"
        glbSQL = glbSQL & "   or (MovimentoFrequencia.DtFim is null and MovimentoFrequencia.DtInicio <= " & " dtFaltaAte" & ")"
        glbSQL = glbSQL & "   or (MovimentoFrequencia.DtFim >= " & " dtFaltaDe" & " and MovimentoFrequencia.DtInicio <= " & " dtFaltaAte" & "))"
        glbSQL = glbSQL & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        ' With retroactive tables, the motive settings come from MotivoAfastamento_Historico
        ' filtered to glcDataCalculo's month and year, so the setting in force for that month
        ' applies. Otherwise the current MotivoAfastamento row is joined.
        If locUtilizaTabelasRetroativas = True Then
            glbSQL = "UPDATE " & LocNomeTabelaValida & " set dtPagaSalFamInicio = (Select top 1 DtInicioAfastamento from HistoricoAfastamento,MotivoAfastamento_Historico"
        Else
            glbSQL = "UPDATE " & LocNomeTabelaValida & " set dtPagaSalFamInicio = (Select top 1 DtInicioAfastamento from HistoricoAfastamento,MotivoAfastamento"
        End If

        ' dtPagaSalFamInicio gets the start of an overlapping absence whose motive has
        ' inPagaSalFamInicio = 'S'. cdAfastamento = cdMotivoAfastamento is the join between the
        ' two tables listed in FROM.
        glbSQL = glbSQL & " Where HistoricoAfastamento.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and HistoricoAfastamento.sqContrato = " & LocNomeTabelaValida & ".sqContrato"
        glbSQL = glbSQL & " and ((HistoricoAfastamento.DtInicioAfastamento Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (HistoricoAfastamento.DtFimAfastamento Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (HistoricoAfastamento.DtFimAfastamento is null and HistoricoAfastamento.DtInicioAfastamento <= " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (HistoricoAfastamento.DtFimAfastamento >= " & " dtPontoDe" & " and HistoricoAfastamento.DtInicioAfastamento <= " & " dtPontoAte" & "))"
        glbSQL = glbSQL & " and cdAfastamento = cdMotivoAfastamento"

        If locUtilizaTabelasRetroativas = True Then
            glbSQL = glbSQL & "   and nrMes =" & Month(CDate(glcDataCalculo))
            glbSQL = glbSQL & "   and nrAno =" & Year(CDate(glcDataCalculo))
        End If

        glbSQL = glbSQL & " and inPagaSalFamInicio = 'S'"
        glbSQL = glbSQL & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        ' dtPagaSalFamFim uses the same selection and filter, including inPagaSalFamInicio, but
        ' takes the end date, which is NULL for an open absence.
        If locUtilizaTabelasRetroativas = True Then
            glbSQL = "UPDATE " & LocNomeTabelaValida & " set dtPagaSalFamFim = (Select top 1 DtFimAfastamento from HistoricoAfastamento,MotivoAfastamento_Historico"
        Else
            glbSQL = "UPDATE " & LocNomeTabelaValida & " set dtPagaSalFamFim = (Select top 1 DtFimAfastamento from HistoricoAfastamento,MotivoAfastamento"
        End If

        glbSQL = glbSQL & " Where HistoricoAfastamento.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and HistoricoAfastamento.sqContrato = " & LocNomeTabelaValida & ".sqContrato"
        glbSQL = glbSQL & " and ((HistoricoAfastamento.DtInicioAfastamento Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (HistoricoAfastamento.DtFimAfastamento Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (HistoricoAfastamento.DtFimAfastamento is null and HistoricoAfastamento.DtInicioAfastamento <= " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (HistoricoAfastamento.DtFimAfastamento >= " & " dtPontoDe" & " and HistoricoAfastamento.DtInicioAfastamento <= " & " dtPontoAte" & "))"
        glbSQL = glbSQL & " and cdAfastamento = cdMotivoAfastamento"
        If locUtilizaTabelasRetroativas = True Then
            glbSQL = glbSQL & "   and nrMes =" & Month(CDate(glcDataCalculo))
            glbSQL = glbSQL & "   and nrAno =" & Year(CDate(glcDataCalculo))
        End If

        glbSQL = glbSQL & " and inPagaSalFamInicio = 'S'"
        glbSQL = glbSQL & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        ' Any row still without dtPagaSalFamFim gets glcDataCalculo plus two months. This covers
        ' rows with no qualifying absence and rows whose absence is open. A calculation date in
        ' month 3 gives the same day in month 5.
        glbSQL = "Update " & LocNomeTabelaValida & " set dtPagaSalFamFim = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", 2, glcDataCalculo), "mm/dd/yyyy", 0, 0) & "# where dtPagaSalFamFim is null"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub


        ' TemMediaLicencaPremio runs only for type 9. It needs a time-band concession with
        ' inFormaConcessao 'F' and inPagtoMedia not 'N' that overlaps the window.
        If GlcTipoCalculo = 9 Then

            glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemMediaLicencaPremio = 1 Where exists (Select HistoricoFaixaTempoConcessao.cdMatricula from HistoricoFaixaTempoConcessao"
            glbSQL = glbSQL & " Where (HistoricoFaixaTempoConcessao.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
            glbSQL = glbSQL & " and HistoricoFaixaTempoConcessao.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
            glbSQL = glbSQL & "    and inFormaConcessao = 'F'"
            glbSQL = glbSQL & "    and inPagtoMedia <> 'N'"
            glbSQL = glbSQL & " and ((HistoricoFaixaTempoConcessao.dtInicioConcessao Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
            glbSQL = glbSQL & "   or (HistoricoFaixaTempoConcessao.dtFimConcessao Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
            glbSQL = glbSQL & "   or (HistoricoFaixaTempoConcessao.dtFimConcessao is null and HistoricoFaixaTempoConcessao.dtInicioConcessao <= " & " dtPontoAte" & ")"
            glbSQL = glbSQL & "   or (HistoricoFaixaTempoConcessao.dtFimConcessao >= " & " dtPontoDe" & " and HistoricoFaixaTempoConcessao.dtInicioConcessao <= " & " dtPontoAte" & "))"
            glbSQL = glbSQL & ")"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        End If

        ' When a row has no dtRescisao but its dtFimMovtoSupl lies inside its own window, that
        ' date becomes both dtRescisao and dtCalcRescisao. Later steps that test dtRescisao then
        ' treat the contract as ended.
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set dtRescisao = dtFimMovtoSupl, dtCalcRescisao = dtFimMovtoSupl"
        glbSQL = glbSQL & " where dtFimMovtoSupl Between " & " dtPontoDe" & " and " & " dtPontoAte"
        glbSQL = glbSQL & "   and dtRescisao is null"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        ' Writes to Funcionario, not to the working table. Matching contracts get dtRescisao and
        ' dtCalcRescisao from Funcionario's own dtFimMovtoSupl, plus cdDesligamento = 1. The match
        ' uses the working table's window, so this changes master data rather than calculation
        ' state.
        glbSQL = "UPDATE Funcionario set dtRescisao = dtFimMovtoSupl, dtCalcRescisao = dtFimMovtoSupl, cdDesligamento = 1"
        glbSQL = glbSQL & " where exists(Select cdMatricula from " & LocNomeTabelaValida
        glbSQL = glbSQL & " where " & LocNomeTabelaValida & ".cdMatricula = Funcionario.cdMatricula "
        glbSQL = glbSQL & " and  " & LocNomeTabelaValida & ".sqContrato = Funcionario.sqContrato "
        glbSQL = glbSQL & " and dtFimMovtoSupl Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Férias", True)

        ' TemAdtoFeriasAnalitico reuses the concession selection of TemFerias, but only for
        ' concessions with inPagaAdtoAnalitico = -1 and always against the row's own window.
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemAdtoFeriasAnalitico = 1 Where exists (Select PeriodoConcessao.cdMatricula from PeriodoConcessao"
        glbSQL = glbSQL & " Where (PeriodoConcessao.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and PeriodoConcessao.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
        glbSQL = glbSQL & " and PeriodoConcessao.inPagaAdtoAnalitico = -1    "
        glbSQL = glbSQL & " and (((PeriodoConcessao.InSituacaoConcessao <> 'F')"
        glbSQL = glbSQL & "   and ((PeriodoConcessao.dtInicioConcessao = " & " dtRescisao" & ")"
        glbSQL = glbSQL & "     or (PeriodoConcessao.dtInicioConcessao Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "     or (PeriodoConcessao.dtFimConcessao Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "     or (PeriodoConcessao.dtFimConcessao >= " & " dtPontoDe" & " and PeriodoConcessao.dtInicioConcessao <= " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "     or (PeriodoConcessao.dtPagamento Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "     or (PeriodoConcessao.dtPgtoFolha Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")))"
        glbSQL = glbSQL & "  or ((PeriodoConcessao.InSituacaoConcessao = 'F')"
        glbSQL = glbSQL & "  and (PeriodoConcessao.dtFimConcessao Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "  and (Month(PeriodoConcessao.dtInicioConcessao) < Month(PeriodoConcessao.dtFimConcessao) "
        glbSQL = glbSQL & "    or Year(PeriodoConcessao.dtInicioConcessao) < year(PeriodoConcessao.dtFimConcessao))))"
        glbSQL = glbSQL & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Férias", True)

        ' inSituacaoAnalitico copies the value from the first such concession. Rows with none get
        ' NULL from the subquery, and the next update turns that into 0.
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set inSituacaoAnalitico = (Select top 1 inSituacaoAnalitico from PeriodoConcessao"
        glbSQL = glbSQL & " Where (PeriodoConcessao.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and PeriodoConcessao.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
        glbSQL = glbSQL & " and PeriodoConcessao.inPagaAdtoAnalitico = -1    "
        glbSQL = glbSQL & " and (((PeriodoConcessao.InSituacaoConcessao <> 'F')"
        glbSQL = glbSQL & "   and ((PeriodoConcessao.dtInicioConcessao = " & " dtRescisao" & ")"
        glbSQL = glbSQL & "     or (PeriodoConcessao.dtInicioConcessao Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "     or (PeriodoConcessao.dtFimConcessao Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "     or (PeriodoConcessao.dtFimConcessao >= " & " dtPontoDe" & " and PeriodoConcessao.dtInicioConcessao <= " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "     or (PeriodoConcessao.dtPagamento Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "     or (PeriodoConcessao.dtPgtoFolha Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")))"
        glbSQL = glbSQL & "  or ((PeriodoConcessao.InSituacaoConcessao = 'F')"
        glbSQL = glbSQL & "  and (PeriodoConcessao.dtFimConcessao Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "  and (Month(PeriodoConcessao.dtInicioConcessao) < Month(PeriodoConcessao.dtFimConcessao) "
        glbSQL = glbSQL & "    or Year(PeriodoConcessao.dtInicioConcessao) < year(PeriodoConcessao.dtFimConcessao))))"
        glbSQL = glbSQL & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        glbSQL = "UPDATE " & LocNomeTabelaValida & " set inSituacaoAnalitico = 0 where inSituacaoAnalitico is null"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Vínculo da Empresa", True)

        ' cdVinculoEmpresa starts from the employment link of a function movement overlapping the
        ' window. Rows without one get NULL here.
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set cdVinculoEmpresa = (Select top 1 MovimentoFuncao.cdVinculoEmpregaticio from MovimentoFuncao"
        glbSQL = glbSQL & " WHERE (MovimentoFuncao.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and MovimentoFuncao.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
        glbSQL = glbSQL & " and ((MovimentoFuncao.DtInicio Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (MovimentoFuncao.DtFim Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (MovimentoFuncao.DtFim is null and MovimentoFuncao.DtInicio <= " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (MovimentoFuncao.DtFim >= " & " dtPontoDe" & " and MovimentoFuncao.DtInicio <= " & " dtPontoAte" & "))"
        glbSQL = glbSQL & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        ' Outside type 10, a missing or zero link is taken from the contract's current Funcionario
        ' record.
        If GlcTipoCalculo <> 10 Then
            glbSQL = "UPDATE " & LocNomeTabelaValida & " set cdVinculoEmpresa = (Select Funcionario.cdVinculoEmpregaticio from Funcionario"
            glbSQL = glbSQL & " WHERE (Funcionario.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
            glbSQL = glbSQL & " and Funcionario.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
            glbSQL = glbSQL & ")"
            glbSQL = glbSQL & " where (cdVinculoEmpresa = 0 or cdVinculoEmpresa is null)"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        Else

            'Calculo Complementar 
            'Carrega da tabela congelada

            glbSQL = "UPDATE " & LocNomeTabelaValida & " set cdVinculoEmpresa = (Select TOP 1 FFH.cdVinculoEmpregaticio from FICHAFINANCEIRAHEADER FFH "
            ' For type 10, the fallback reads the saved header whose competence equals the row's
            ' dtPontoDe and whose tpRegistro is 0. The link then reflects that competence rather
            ' than the contract's present state.
            glbSQL = glbSQL & " WHERE FFH.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
            glbSQL = glbSQL & " AND FFH.sqContrato = " & LocNomeTabelaValida & ".sqContrato"
            'Ajuste para buscar o cdVinculoEmpregaticio na competencia da data de pagamento
            glbSQL = glbSQL & " AND FFH.dtCompetencia = " & LocNomeTabelaValida & ".dtPontoDe  "

            glbSQL = glbSQL & " AND FFH.tpRegistro = 0 "
            glbSQL = glbSQL & ")"

            glbSQL = glbSQL & " WHERE (cdVinculoEmpresa = 0 or cdVinculoEmpresa is null)"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        End If

        AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Dependente Proporcional", True)

        ' TemDepProporcional marks contracts with a dependent-linked verb in either of two cases.
        ' In the first, the dependent's relation started in the month of dtPontoDe or dtPontoAte
        ' and the verb is marked inProporcionalInicio = 'S'. In the second, the dependent verb
        ' carries a suspension date.
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemDepProporcional = 1 Where exists (Select DependenteVerba.cdMatricula from DependenteVerba,Dependente"
        glbSQL = glbSQL & " Where (DependenteVerba.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and DependenteVerba.sqContrato = " & LocNomeTabelaValida & ".sqContrato"
        glbSQL = glbSQL & " and Dependente.cdPessoa = DependenteVerba.cdPessoa"
        glbSQL = glbSQL & " and Dependente.cdDependente = DependenteVerba.cdDependente)"
        ' The relation start is compared by month and year only, so a start on day 17 of the
        ' window's month matches just as one on day 1.
        glbSQL = glbSQL & " and (((not(Dependente.dtInicioRelacao is null) "
        glbSQL = glbSQL & " and (month(Dependente.dtInicioRelacao) = month(dtPontoDe) "
        glbSQL = glbSQL & " and year(Dependente.dtInicioRelacao) = year(dtPontoDe)) "
        glbSQL = glbSQL & " or  (month(Dependente.dtInicioRelacao) = month(dtPontoAte) "
        glbSQL = glbSQL & " and year(Dependente.dtInicioRelacao) = year(dtPontoAte)))  " 'Sem Suspensão
        glbSQL = glbSQL & " and inProporcionalInicio = 'S')"
        glbSQL = glbSQL & " or (not(DependenteVerba.dtSuspensao is null))))"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        '----------------------------
        ' Negativar TemOutroContrato
        '----------------------------

        glcSQLCalculo = " Update " & LocNomeTabelaValida
        ' Marks TemOutroContrato = 1 for every row whose person has at least one other row in the
        ' table with a different cdMatricula or sqContrato.
        glcSQLCalculo = glcSQLCalculo & " Set TemOutroContrato = 1 "
        glcSQLCalculo = glcSQLCalculo & " where exists(Select cdMatricula from " & LocNomeTabelaValida & " as F1"
        glcSQLCalculo = glcSQLCalculo & " where  F1.codPessoa = " & LocNomeTabelaValida & ".codPessoa"
        glcSQLCalculo = glcSQLCalculo & " and (F1.cdMatricula <> " & LocNomeTabelaValida & ".cdMatricula"
        glcSQLCalculo = glcSQLCalculo & " or F1.sqContrato <> " & LocNomeTabelaValida & ".sqContrato))"

        If supCreateRecordset(glcSQLCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub


        ' Lists the distinct competences of complementary payment dates falling inside any working
        ' row's window. DataPagamento is joined to the working table without other conditions only
        ' so that dtPontoDe and dtPontoAte are available.
        glcSQLCalculo = "Select distinct dtCompetencia from DataPagamento," & LocNomeTabelaValida
        glcSQLCalculo = glcSQLCalculo & " Where (DataPagamento.tpCalculo = 10 and DataPagamento.sqHabilitacao > 0)"
        glcSQLCalculo = glcSQLCalculo & " and (DataPagamento.dtPagamento Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"

        ' This query is opened with eModoAcessoDireto and read through glbSnapShot, unlike the
        ' UPDATEs, which use eModoAbertura. The loop below relies on glbSnapShot staying on this
        ' result while UPDATEs run inside it.
        If (supCreateRecordset(glcSQLCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAcessoDireto, glbPlataforma)) = False Then Exit Sub

        'Executar um UPDATE  por competencia que não possa  transitar.

        While Not (glbSnapShot.EOF)

            AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Diferença de Folha Complementar", True)

            'Le a Ficha Financeira para identificar se já existe algum registro para esta habilitação da competencia.
            glbSQL = "UPDATE " & LocNomeTabelaValida & " set dtFolhaCompl = (Select top 1 max(dtCompetencia) from FichaFinanceira"
            ' For each competence, dtFolhaCompl becomes that competence when the contract already
            ' has a type 10 entry with sqHabilitacao above zero for it, paid inside the row's
            ' window. Each pass rewrites dtFolhaCompl on all rows. The value left is the one from
            ' the last competence read, and a row with no match in that pass ends with NULL.
            glbSQL = glbSQL & " Where FichaFinanceira.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
            glbSQL = glbSQL & " and   FichaFinanceira.sqContrato = " & LocNomeTabelaValida & ".sqContrato"
            glbSQL = glbSQL & " and   FichaFinanceira.dtCompetencia =#" & VB6Methods.Format6(glbSnapShot!DtCompetencia.Value, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and FichaFinanceira.tpCalculo = 10 and FichaFinanceira.sqHabilitacao > 0"
            glbSQL = glbSQL & " and FichaFinanceira.dtPagamento Between " & " dtPontoDe" & " and " & " dtPontoAte"
            glbSQL = glbSQL & ")"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

            glbSnapShot.MoveNext()

        End While

        ' Closes the competence list once every competence has been processed.
        glbSnapShot.Close()

        ' Both dates are formatted as yyyy/mm/dd text, so comparing the strings follows calendar
        ' order. A calculation date in month 5 against a glbDtRef in month 4 of the same year
        ' compares as later, and the block runs.
        If GlcTipoCalculo = 3 And VB6Methods.Format6(glcDataCalculo, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(glbDtRef, "yyyy/mm/dd", 0, 0) Then

            'Carrega ferias dos periodos 2020, cuja competencia de pagamento pode ser  em qualquer mes de 2020
            If BuscaDescricao("InstalacaoFerias", -1, "inHorasMesCompetencia", "inHorasMesCompetencia", "") = "-1" Then
                'Preenche ferias concedidas
                glcSQLCalculo = "UPDATE " & LocNomeTabelaValida & " set dtCompetFerias2100 = (Select top 1 max(PeriodoConcessao.dtPgtoFolha)"
                ' dtCompetFerias2100 receives the latest sheet-payment date of concessions with
                ' TpPagamento 'H' that are paid via the sheet (inPagtoFolha 'S'). The concessions
                ' must be paid within glbDtRef's month and started within glcDataCalculo's month.
                ' They must also belong to vacation types whose installation row has
                ' inHorasMesCompetencia = -1.
                glcSQLCalculo = glcSQLCalculo & " from PeriodoConcessao,InstalacaoFerias,Funcionario," & LocNomeTabelaValida
                glcSQLCalculo = glcSQLCalculo & " Where PeriodoConcessao.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
                glcSQLCalculo = glcSQLCalculo & " and   PeriodoConcessao.sqContrato = " & LocNomeTabelaValida & ".sqContrato"
                glcSQLCalculo = glcSQLCalculo & " and   Funcionario.cdMatricula = PeriodoConcessao.cdMatricula"
                glcSQLCalculo = glcSQLCalculo & " and   Funcionario.sqContrato = PeriodoConcessao.sqContrato"
                glcSQLCalculo = glcSQLCalculo & " and   PeriodoConcessao.InSituacaoConcessao <> 'F'"
                glcSQLCalculo = glcSQLCalculo & " and   PeriodoConcessao.inPagtoFolha = 'S'"
                glcSQLCalculo = glcSQLCalculo & " and   TpPagamento = 'H'"
                ' Each month end is computed as one month ahead minus one day. When glbDtRef is
                ' the first of month 4, this gives day 30 of month 4; from the first of month 2 in
                ' a non-leap year, it gives day 28.
                glcSQLCalculo = glcSQLCalculo & " and   PeriodoConcessao.dtPgtoFolha Between  #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#"
                glcSQLCalculo = glcSQLCalculo & " and   InstalacaoFerias.cdTipoFerias = Funcionario.cdTipoFerias"
                glcSQLCalculo = glcSQLCalculo & " and   dtInicioConcessao between #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glcDataCalculo)), "mm/dd/yyyy", 0, 0) & "#"
                glcSQLCalculo = glcSQLCalculo & " and   inHorasMesCompetencia = -1"
                glcSQLCalculo = glcSQLCalculo & ")"

                If supCreateRecordset(glcSQLCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub
            End If
        End If

        'Carrega Indicador de Décimo Terceiro
        If GlcTipoCalculo = 1 Or GlcTipoCalculo = 9 Then 'Rescisão
            ' Types 1 and 9 also get TemMov14s, from fourteenth-salary installments dated on
            ' dtRescisao or inside the window.
            AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Décimo Terceiro", True)

            glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemMov14s = 1 Where exists (Select Periodo14SParcelas.cdMatricula from Periodo14SParcelas"
            glbSQL = glbSQL & " Where (Periodo14SParcelas.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
            glbSQL = glbSQL & " and Periodo14SParcelas.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
            glbSQL = glbSQL & " and ((Periodo14SParcelas.dtParcela = " & " dtRescisao" & ")"
            glbSQL = glbSQL & " or  (Periodo14SParcelas.dtParcela Between " & " dtPontoDe" & " and " & " dtPontoAte" & "))"
            glbSQL = glbSQL & ")"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub
        End If

        AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Arredondamento/Saldo Negativo", True)

        ' TemArSd marks contracts whose previous competence (glcDataCalculo minus one month) holds
        ' entries of type 8 or 9, with sqHabilitacao above zero, for either of the two listed verb
        ' codes.
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemArSd = 1 Where exists (Select FichaFinanceira.cdMatricula from FichaFinanceira"
        glbSQL = glbSQL & " Where (FichaFinanceira.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and FichaFinanceira.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
        glbSQL = glbSQL & " and ((dtCompetencia =#" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, glcDataCalculo), "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & " and tpCalculo in(8, 9) and sqHabilitacao > 0)"
        glbSQL = glbSQL & " and cdVerba in(1005, 1007)"
        glbSQL = glbSQL & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Adiantamento de Salário", True)

        ' TemAdtoSal looks at the current competence, type 8, for verb 1119 or the destination
        ' verb that arrayVerbaFicha holds for it. The destination is found through
        ' arrayVerbaApontador(1119).Apontador, so both arrays must be loaded before this routine
        ' runs.
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemAdtoSal = 1 Where exists (Select FichaFinanceira.cdMatricula from FichaFinanceira"
        glbSQL = glbSQL & " Where (FichaFinanceira.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and FichaFinanceira.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
        glbSQL = glbSQL & " and ((dtCompetencia =#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & " and tpCalculo = 8  and sqHabilitacao > 0)"
        glbSQL = glbSQL & " and cdVerba in(1119, " & arrayVerbaFicha(arrayVerbaApontador(1119).Apontador).cdverbaDestino & ")"
        glbSQL = glbSQL & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Férias Fechamento no Mês", True)

        ' The statement header is set here but completed and executed only in the branch below. In
        ' any other case TemFeriasFechMes is not set.
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemFeriasFechMes = 1 Where exists (Select PeriodoConcessao.cdMatricula from PeriodoConcessao, PeriodoAquisicao"

        ' Compares yyyy/mm text, so the branch runs only when the calculation month is later than
        ' glbDtRef's month. A later day within the same month is not enough.
        If GlcTipoCalculo = 3 And VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) > VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
            'Transfere Ferias Concedidas a Pagar em Competencia antereior
            glbSQL = glbSQL & " Where (PeriodoConcessao.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
            glbSQL = glbSQL & " and PeriodoConcessao.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"

            glbSQL = glbSQL & " and (PeriodoAquisicao.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
            glbSQL = glbSQL & " and PeriodoAquisicao.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
            glbSQL = glbSQL & " and PeriodoAquisicao.nrPeriodo = PeriodoConcessao.nrPeriodo"
            glbSQL = glbSQL & " and PeriodoAquisicao.dtInicioPeriodo = PeriodoConcessao.dtInicioPeriodo"
            ' The matching acquisition period must end within glbDtRef's month or after it.
            glbSQL = glbSQL & " and (PeriodoAquisicao.dtFimPeriodo Between  #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " or   PeriodoAquisicao.dtFimPeriodo > #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#)"

            ' The concession part repeats the selection used by TemAdtoFeriasAnalitico, against
            ' the row's own window.
            glbSQL = glbSQL & " and (((PeriodoConcessao.InSituacaoConcessao <> 'F')"
            glbSQL = glbSQL & "   and ((PeriodoConcessao.dtInicioConcessao = " & " dtRescisao" & ")"
            glbSQL = glbSQL & "     or (PeriodoConcessao.dtInicioConcessao Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
            glbSQL = glbSQL & "     or (PeriodoConcessao.dtFimConcessao Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
            glbSQL = glbSQL & "     or (PeriodoConcessao.dtFimConcessao >= " & " dtPontoDe" & " and PeriodoConcessao.dtInicioConcessao <= " & " dtPontoAte" & ")"
            glbSQL = glbSQL & "     or (PeriodoConcessao.dtPagamento Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
            glbSQL = glbSQL & "     or (PeriodoConcessao.dtPgtoFolha Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")))"
            glbSQL = glbSQL & "  or ((PeriodoConcessao.InSituacaoConcessao = 'F')"
            glbSQL = glbSQL & "  and (PeriodoConcessao.dtFimConcessao Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
            glbSQL = glbSQL & "  and (Month(PeriodoConcessao.dtInicioConcessao) < Month(PeriodoConcessao.dtFimConcessao) "
            glbSQL = glbSQL & "    or Year(PeriodoConcessao.dtInicioConcessao) < year(PeriodoConcessao.dtFimConcessao))))"
            glbSQL = glbSQL & ")"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub
        End If


        If GlcTipoCalculo = 1 Or GlcTipoCalculo = 9 Then


            'Carrega Indicador de Pagamento Entidade Externa
            AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Pagamento Entidade Externa", True)

            ' For types 1 and 9, TemPagtoEntExterna matches by person (codPessoa), not by
            ' contract. Every contract of a person with an external entity payment in the window
            ' is marked.
            glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemPagtoEntExterna = 1 Where exists (Select EntidadeExternaPagamento.cdPessoa from EntidadeExternaPagamento, EntidadeExterna"
            glbSQL = glbSQL & " Where (EntidadeExternaPagamento.cdPessoa = " & LocNomeTabelaValida & ".codPessoa"
            glbSQL = glbSQL & " and EntidadeExterna.cdPessoa = EntidadeExternaPagamento.cdPessoa"
            glbSQL = glbSQL & " And EntidadeExterna.cdEntidade = EntidadeExternaPagamento.cdEntidade"
            glbSQL = glbSQL & " and EntidadeExternaPagamento.dtPagamento  Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"

            glbSQL = glbSQL & ")"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub
        End If

        AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Tomador de Serviço", True)

        '*Carrega InstalacaoFPAS
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set cdInstalacaoFPAS = (Select top 1 HistoricoCedencia.cdEntidade from HistoricoCedencia"
        ' cdInstalacaoFPAS takes the entity of the first cedência with an entity above zero that
        ' overlaps the window. The statement that follows changes NULL to 0, so rows without a
        ' cedência hold 0.
        glbSQL = glbSQL & " WHERE (HistoricoCedencia.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and HistoricoCedencia.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
        glbSQL = glbSQL & " and cdEntidade > 0"
        glbSQL = glbSQL & " and ((HistoricoCedencia.DtInicio Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim is null and HistoricoCedencia.DtInicio <= " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim >= " & " dtPontoDe" & " and HistoricoCedencia.DtInicio <= " & " dtPontoAte" & "))"
        glbSQL = glbSQL & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        glbSQL = "Update " & LocNomeTabelaValida & " set cdInstalacaoFPAS = 0 where cdInstalacaoFPAS is null"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        ' For types 9, 1, 6 and 7, TemAfastMatDecimo marks contracts that already have TemDecimo =
        ' 1 and an absence overlapping the calendar year of glcDataCalculo. The absence must be
        ' under the motive codes held in locCdAfastamentoMaternidade or
        ' locCdAfastamentoMatFundoPrev.
        If GlcTipoCalculo = 9 Or GlcTipoCalculo = 1 Or GlcTipoCalculo = 6 Or GlcTipoCalculo = 7 Then
            '*Carrega TemAfastMatDecimo
            vcSQLAuxiliar = VB6Methods.Format6("01/01/" & Year(CDate(glcDataCalculo)), "mm/dd/yyyy", 0, 0)
            ' The year bounds are built as day-first text and reformatted month first. For a
            ' calculation year Y they become the first and last days of Y.
            wMsg = VB6Methods.Format6("31/12/" & Year(CDate(glcDataCalculo)), "mm/dd/yyyy", 0, 0)

            glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemAfastMatDecimo = 1 where exists (Select HistoricoAfastamento.cdMatricula From HistoricoAfastamento "
            glbSQL = glbSQL & " Where (HistoricoAfastamento.CdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
            glbSQL = glbSQL & "   and HistoricoAfastamento.SqContrato= " & LocNomeTabelaValida & ".sqContrato)"
            glbSQL = glbSQL & "   and TemDecimo = 1"
            glbSQL = glbSQL & "   and (cdMotivoAfastamento in(" & locCdAfastamentoMaternidade & "," & locCdAfastamentoMatFundoPrev & "))"
            glbSQL = glbSQL & "   and ((DtInicioAfastamento Between #" & vcSQLAuxiliar & "# and #" & wMsg & "#)"
            glbSQL = glbSQL & "    or (DtFimAfastamento Between #" & vcSQLAuxiliar & "# and #" & wMsg & "#)"
            glbSQL = glbSQL & "    or (DtFimAfastamento is null and DtInicioAfastamento <= #" & wMsg & "#)"
            glbSQL = glbSQL & "    or (DtFimAfastamento >= #" & vcSQLAuxiliar & "# and DtInicioAfastamento <= #" & wMsg & "#))"
            ' A thirteenth-salary installment of kind 'D' must also exist, dated on dtRescisao or
            ' with an installment or payment date in dtPontoAte's year. For type 9 it must further
            ' have InPagaFolhaMes 'S' or inNaoTransita13Folha = 0.
            glbSQL = glbSQL & " and exists(Select cdMatricula from Periodo13SParcelas, Instalacao13Salario "
            glbSQL = glbSQL & " where  (Periodo13SParcelas.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
            glbSQL = glbSQL & " and Periodo13SParcelas.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
            glbSQL = glbSQL & " and Periodo13SParcelas.Tp13Salario = 'D'"

            If GlcTipoCalculo = 9 Then
                glbSQL = glbSQL & " and (Periodo13SParcelas.InPagaFolhaMes = 'S' or inNaoTransita13Folha = 0) "
            End If

            glbSQL = glbSQL & " and ((Periodo13SParcelas.dtParcela = " & " dtRescisao" & ")"
            glbSQL = glbSQL & "   or (year(Periodo13SParcelas.dtParcela) = year(dtPontoAte))"
            glbSQL = glbSQL & "   or (year(Periodo13SParcelas.DtPagamento) = year(dtPontoAte))))"

            glbSQL = glbSQL & ")"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub
        End If

        ' The bounds are recomputed outside the previous branch because TemAfastAno runs for every
        ' calculation type.
        vcSQLAuxiliar = VB6Methods.Format6("01/01/" & Year(CDate(glcDataCalculo)), "mm/dd/yyyy", 0, 0)
        wMsg = VB6Methods.Format6("31/12/" & Year(CDate(glcDataCalculo)), "mm/dd/yyyy", 0, 0)

        '*Carrega TemAfastAno
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemAfastAno = 1 where exists (Select HistoricoAfastamento.cdMatricula From HistoricoAfastamento "
        glbSQL = glbSQL & " Where (HistoricoAfastamento.CdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & "   and HistoricoAfastamento.SqContrato= " & LocNomeTabelaValida & ".sqContrato)"
        ' TemAfastAno needs an absence overlapping the calendar year. Its motive must have
        ' cdVerbaAfastamentoAno above zero and an nrMesCalculo equal to glcDataCalculo's month or
        ' to 99.
        glbSQL = glbSQL & "   and (cdMotivoAfastamento in(Select cdAfastamento from MotivoAfastamento where cdVerbaAfastamentoAno > 0"
        glbSQL = glbSQL & "   and (nrMesCalculo = " & Month(CDate(glcDataCalculo)) & " or nrMesCalculo = 99)))"

        glbSQL = glbSQL & "   and ((DtInicioAfastamento Between #" & vcSQLAuxiliar & "# and #" & wMsg & "#)"
        glbSQL = glbSQL & "    or (DtFimAfastamento Between #" & vcSQLAuxiliar & "# and #" & wMsg & "#)"
        glbSQL = glbSQL & "    or (DtFimAfastamento is null and DtInicioAfastamento <= #" & wMsg & "#)"
        glbSQL = glbSQL & "    or (DtFimAfastamento >= #" & vcSQLAuxiliar & "# and DtInicioAfastamento <= #" & wMsg & "#))"
        glbSQL = glbSQL & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        ' Types 1, 2, 3, 9 and 10 build a vacation work table. The nested tests below separate
        ' type 3 from the others.
        If GlcTipoCalculo = 1 Or GlcTipoCalculo = 2 Or GlcTipoCalculo = 3 Or GlcTipoCalculo = 9 Or GlcTipoCalculo = 10 Then

            ' Names the work table from the timer value formatted to six digits, so a value of
            ' 3723 gives WorkFerias003723. The name is kept in locTabelaWorkFeriasInterrompidas.
            ' The table is created by SELECT ... INTO, which fails if a table with that name
            ' already exists.
            locTabelaWorkFeriasInterrompidas = "WorkFerias" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

            If GlcTipoCalculo = 1 Or GlcTipoCalculo = 2 Or GlcTipoCalculo = 9 Or GlcTipoCalculo = 10 Then
                AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Férias Interrompidas", True)

                ' TemFeriasInterr uses the usual concession selection plus an interruption date
                ' inside the window.
                glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemFeriasInterr = 1 Where exists (Select PeriodoConcessao.cdMatricula from PeriodoConcessao"
                glbSQL = glbSQL & " Where (PeriodoConcessao.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
                glbSQL = glbSQL & " and PeriodoConcessao.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
                glbSQL = glbSQL & " and (((PeriodoConcessao.InSituacaoConcessao <> 'F')"
                glbSQL = glbSQL & "   and ((PeriodoConcessao.dtInicioConcessao = " & " dtRescisao" & ")"
                glbSQL = glbSQL & "     or (PeriodoConcessao.dtInicioConcessao Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
                glbSQL = glbSQL & "     or (PeriodoConcessao.dtFimConcessao Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
                glbSQL = glbSQL & "     or (PeriodoConcessao.dtFimConcessao >= " & " dtPontoDe" & " and PeriodoConcessao.dtInicioConcessao <= " & " dtPontoAte" & ")"
                glbSQL = glbSQL & "     or (PeriodoConcessao.dtPagamento Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
                glbSQL = glbSQL & "     or (PeriodoConcessao.dtPgtoFolha Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")))"
                glbSQL = glbSQL & "  or ((PeriodoConcessao.InSituacaoConcessao = 'F')"
                glbSQL = glbSQL & "  and (PeriodoConcessao.dtFimConcessao Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
                glbSQL = glbSQL & "  and (Month(PeriodoConcessao.dtInicioConcessao) < Month(PeriodoConcessao.dtFimConcessao) "
                glbSQL = glbSQL & "    or Year(PeriodoConcessao.dtInicioConcessao) < year(PeriodoConcessao.dtFimConcessao))))"
                glbSQL = glbSQL & "  and  PeriodoConcessao.dtInterrupcao Between " & " dtPontoDe" & " and " & " dtPontoAte"
                glbSQL = glbSQL & ")"

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

                ' Starts, but does not yet run, a SELECT ... INTO that copies the concessions of
                ' contracts flagged TemFeriasInterr together with their acquisition balance. It
                ' therefore depends on the flag set just before. DtInicioAux and DtFimAux keep the
                ' original dates, because the start and end columns are rewritten later.
                glbSQL = "Select PeriodoConcessao.*,PeriodoAquisicao.nrDiasSaldoSemRemuner, PeriodoConcessao.dtInicioConcessao as DtInicioAux, PeriodoConcessao.dtFimConcessao as DtFimAux into " & locTabelaWorkFeriasInterrompidas & " from PeriodoConcessao,PeriodoAquisicao"
                glbSQL = glbSQL & " where PeriodoConcessao.cdMatricula = PeriodoAquisicao.cdMatricula"
                glbSQL = glbSQL & " and PeriodoConcessao.sqContrato = PeriodoAquisicao.sqContrato"
                glbSQL = glbSQL & " and PeriodoConcessao.nrPeriodo = PeriodoAquisicao.nrPeriodo"
                glbSQL = glbSQL & " and PeriodoConcessao.dtInicioPeriodo = PeriodoAquisicao.dtInicioPeriodo"
                glbSQL = glbSQL & " and exists (Select * from " & LocNomeTabelaValida
                glbSQL = glbSQL & " where " & LocNomeTabelaValida & ".cdMatricula = PeriodoAquisicao.cdMatricula"
                glbSQL = glbSQL & " and " & LocNomeTabelaValida & ".sqContrato = PeriodoAquisicao.sqContrato"
                glbSQL = glbSQL & " and TemFeriasInterr = 1)"
            End If

            If GlcTipoCalculo = 1 Or GlcTipoCalculo = 2 Or GlcTipoCalculo = 3 Or GlcTipoCalculo = 9 Or GlcTipoCalculo = 10 Then
                If GlcTipoCalculo = 3 Then

                    ' For type 3, the statement is started fresh as its own SELECT ... INTO, since
                    ' the interrupted-vacation part above was not built for that type.
                    glbSQL = "Select PeriodoConcessao.*,PeriodoAquisicao.nrDiasSaldoSemRemuner, PeriodoConcessao.dtInicioConcessao as DtInicioAux, PeriodoConcessao.dtFimConcessao as DtFimAux into " & locTabelaWorkFeriasInterrompidas & " from PeriodoConcessao," & LocNomeTabelaValida & ",PeriodoAquisicao"

                Else
                    ' For the other types, the current-month query is appended with UNION, which
                    ' also drops rows duplicated between the parts.
                    glbSQL = glbSQL & " Union Select PeriodoConcessao.*, PeriodoAquisicao.nrDiasSaldoSemRemuner, PeriodoConcessao.dtInicioConcessao as DtInicioAux, PeriodoConcessao.dtFimConcessao as DtFimAux  from PeriodoConcessao," & LocNomeTabelaValida & ",PeriodoAquisicao"
                End If

                glbSQL = glbSQL & " Where (PeriodoConcessao.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
                glbSQL = glbSQL & " and PeriodoConcessao.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
                glbSQL = glbSQL & " and PeriodoConcessao.cdMatricula = PeriodoAquisicao.cdMatricula"
                glbSQL = glbSQL & " and PeriodoConcessao.sqContrato = PeriodoAquisicao.sqContrato"
                glbSQL = glbSQL & " and PeriodoConcessao.nrPeriodo = PeriodoAquisicao.nrPeriodo"
                glbSQL = glbSQL & " and PeriodoConcessao.dtInicioPeriodo = PeriodoAquisicao.dtInicioPeriodo"
                ' Takes concessions starting in glcDataCalculo's month and year that are flagged
                ' inTransitarIntegMesInicio = -1 and have no interruption date.
                glbSQL = glbSQL & " and month(dtInicioConcessao) =" & Month(CDate(glcDataCalculo))
                glbSQL = glbSQL & " and year(dtInicioConcessao) =" & Year(CDate(glcDataCalculo))
                glbSQL = glbSQL & " and inTransitarIntegMesInicio = -1"
                glbSQL = glbSQL & " and  PeriodoConcessao.dtInterrupcao is null"

                ' Assigned for every type in this block, because the previous-month passes further
                ' down read it even for type 3.
                vcDataMesAnterior = CStr(VB6VariantMethods.DateAdd6("m", -1, glcDataCalculo))
                If GlcTipoCalculo = 1 Or GlcTipoCalculo = 2 Or GlcTipoCalculo = 9 Or GlcTipoCalculo = 10 Then
                    ' For types other than 3, a third UNION part adds concessions that started in
                    ' the previous month under the same conditions.
                    glbSQL = glbSQL & " Union Select PeriodoConcessao.*, PeriodoAquisicao.nrDiasSaldoSemRemuner,PeriodoConcessao.dtInicioConcessao  as DtInicioAux, PeriodoConcessao.dtFimConcessao as DtFimAux  from PeriodoConcessao," & LocNomeTabelaValida & ",PeriodoAquisicao"
                    glbSQL = glbSQL & " Where (PeriodoConcessao.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
                    glbSQL = glbSQL & " and PeriodoConcessao.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
                    glbSQL = glbSQL & " and PeriodoConcessao.cdMatricula = PeriodoAquisicao.cdMatricula"
                    glbSQL = glbSQL & " and PeriodoConcessao.sqContrato = PeriodoAquisicao.sqContrato"
                    glbSQL = glbSQL & " and PeriodoConcessao.nrPeriodo = PeriodoAquisicao.nrPeriodo"
                    glbSQL = glbSQL & " and PeriodoConcessao.dtInicioPeriodo = PeriodoAquisicao.dtInicioPeriodo"
                    glbSQL = glbSQL & " and month(dtInicioConcessao) =" & Month(CDate(vcDataMesAnterior))
                    glbSQL = glbSQL & " and year(dtInicioConcessao) =" & Year(CDate(vcDataMesAnterior))
                    glbSQL = glbSQL & " and inTransitarIntegMesInicio = -1"
                    glbSQL = glbSQL & " and  PeriodoConcessao.dtInterrupcao is null"

                    ' Runs while the statement is still unexecuted, just before it is sent to the
                    ' database.
                    subIncluiOutrasProgramacoesFerias()

                    ' Creates the work table for these types; the two updates that follow adjust
                    ' its day counts.
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

                    ' Two-period concessions get their unpaid balance set to zero, so the
                    ' subtraction that follows leaves their granted days unchanged.
                    glbSQL = "Update " & locTabelaWorkFeriasInterrompidas & " set nrDiasSaldoSemRemuner = 0"
                    glbSQL = glbSQL & " where inTemDoisPeriodos = -1"

                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

                    'Acertar o NrDiasFeriasConcedida das férias que iniciaram no mês anterior
                    glbSQL = "Update " & locTabelaWorkFeriasInterrompidas & " set NrDiasFeriasConcedidas = NrDiasFeriasConcedidas - nrDiasSaldoSemRemuner"
                    'Acertar o NrDiasFeriasConcedida das férias que iniciaram Afastamentos e não sem remuneração

                    glbSQL = glbSQL & " where not exists(Select cdMatricula from PeriodoConcessaoSemRemun"
                    ' This day-count statement is only built here; it runs at the shared call
                    ' after End If. It subtracts nrDiasSaldoSemRemuner from NrDiasFeriasConcedidas
                    ' unless PeriodoConcessaoSemRemun has a row with cdAfastamentoOrigemInterr
                    ' above zero for the same concession. For example, 30 granted days with 5
                    ' unpaid become 25.
                    glbSQL = glbSQL & " where PeriodoConcessaoSemRemun.cdMatricula = " & locTabelaWorkFeriasInterrompidas & ".cdMatricula"
                    glbSQL = glbSQL & " and PeriodoConcessaoSemRemun.sqContrato = " & locTabelaWorkFeriasInterrompidas & ".sqContrato"
                    glbSQL = glbSQL & " and PeriodoConcessaoSemRemun.dtInicioPeriodo = " & locTabelaWorkFeriasInterrompidas & ".dtInicioPeriodo"
                    glbSQL = glbSQL & " and PeriodoConcessaoSemRemun.nrPeriodo = " & locTabelaWorkFeriasInterrompidas & ".nrPeriodo"
                    glbSQL = glbSQL & " and PeriodoConcessaoSemRemun.dtInicioConcessao = " & locTabelaWorkFeriasInterrompidas & ".dtInicioConcessao"
                    glbSQL = glbSQL & " and cdAfastamentoOrigemInterr > 0)"

                End If

                ' Executes whatever glbSQL now holds. For type 3 that is the SELECT ... INTO
                ' creating the work table; for the other types it is the day-count subtraction.
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

            End If

            'Cria tabela de Ferias Integrais no mes de Inicio
            If GlcTipoCalculo = 1 Or GlcTipoCalculo = 2 Or GlcTipoCalculo = 3 Or GlcTipoCalculo = 9 Or GlcTipoCalculo = 10 Then

                AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Férias Integral no Mês de Início", True)

                ' TemFeriasIntegralMesInicio marks contracts whose work-table concessions started
                ' in the calculation month with inTransitarIntegMesInicio = -1. The work table is
                ' aliased PeriodoConcessao, so the column names read as usual.
                glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemFeriasIntegralMesInicio = 1 "
                glbSQL = glbSQL & " Where exists (Select PeriodoConcessao.cdMatricula from " & locTabelaWorkFeriasInterrompidas & " PeriodoConcessao "
                glbSQL = glbSQL & " Where (PeriodoConcessao.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
                glbSQL = glbSQL & " and PeriodoConcessao.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
                glbSQL = glbSQL & " and month(dtInicioConcessao) =" & Month(CDate(glcDataCalculo))
                glbSQL = glbSQL & " and year(dtInicioConcessao) =" & Year(CDate(glcDataCalculo))
                glbSQL = glbSQL & " and inTransitarIntegMesInicio = -1"

                'Obs.: Não Trata Insituacao em Ferias Abertas, porque depende de outros movimentos
                glbSQL = glbSQL & ")"

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub


                ' The second pass covers concessions that started in the previous month. For type
                ' 3 the work table only holds current-month starts, so this pass finds nothing for
                ' that type.
                glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemFeriasIntegralMesInicio = 1 "
                glbSQL = glbSQL & " Where exists (Select PeriodoConcessao.cdMatricula from " & locTabelaWorkFeriasInterrompidas & " PeriodoConcessao "
                glbSQL = glbSQL & " Where (PeriodoConcessao.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
                glbSQL = glbSQL & " and PeriodoConcessao.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
                glbSQL = glbSQL & " and month(dtInicioConcessao) =" & Month(CDate(vcDataMesAnterior))
                glbSQL = glbSQL & " and year(dtInicioConcessao) =" & Year(CDate(vcDataMesAnterior))
                glbSQL = glbSQL & " and inTransitarIntegMesInicio = -1"

                'Obs.: Não Trata Insituacao em Ferias Abertas, porque depende de outros movimentos
                glbSQL = glbSQL & " and month(dtInicioConcessao) <> month(dtFimConcessao)"
                glbSQL = glbSQL & ")"

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

                'Voltar o DtInicioFerias para inicio do Mes
                glbSQL = "Update " & locTabelaWorkFeriasInterrompidas
                ' Moves each current-month concession's start to the first of the calculation
                ' month. The date is built as day-first text from "01/" plus month/year, then
                ' reformatted month first.
                glbSQL = glbSQL & " set dtInicioConcessao = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(glcDataCalculo, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " where inTransitarIntegMesInicio = -1"
                glbSQL = glbSQL & "   and year(dtInicioConcessao) =" & Year(CDate(glcDataCalculo))
                glbSQL = glbSQL & "   and month(dtInicioConcessao) =" & Month(CDate(glcDataCalculo))

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

                glbSQL = "Update " & locTabelaWorkFeriasInterrompidas
                ' The end is recomputed from the new start and the granted days: 30 days starting
                ' on day 1 end on day 30.
                glbSQL = glbSQL & " set dtFimConcessao = dateadd(day,NrDiasFeriasConcedidas-1,dtInicioConcessao)"
                glbSQL = glbSQL & " where inTransitarIntegMesInicio = -1"
                glbSQL = glbSQL & "   and year(dtInicioConcessao) =" & Year(CDate(glcDataCalculo))
                glbSQL = glbSQL & "   and month(dtInicioConcessao) =" & Month(CDate(glcDataCalculo))

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

                glbSQL = "Update " & locTabelaWorkFeriasInterrompidas
                ' The end is then capped at the calculation month's last day. A start moved to day
                ' 1 of month 4 with 35 days would end on day 5 of month 5 and is cut to day 30 of
                ' month 4.
                glbSQL = glbSQL & " set dtFimConcessao = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(glcDataCalculo, "mm/yyyy", 0, 0))), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " where inTransitarIntegMesInicio = -1"
                glbSQL = glbSQL & "   and year(dtInicioConcessao) =" & Year(CDate(glcDataCalculo))
                glbSQL = glbSQL & "   and month(dtInicioConcessao) =" & Month(CDate(glcDataCalculo))
                glbSQL = glbSQL & "   and dtFimConcessao >#" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(glcDataCalculo, "mm/yyyy", 0, 0))), "mm/dd/yyyy", 0, 0) & "#"

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

                '....Parte 2

                'Voltar o DtInicioFerias para inicio do Mes
                glbSQL = "Update " & locTabelaWorkFeriasInterrompidas
                ' Repeats the three steps for concessions that started in the previous month,
                ' using vcDataMesAnterior. The current-month steps did not touch their starts
                ' because their month differs.
                glbSQL = glbSQL & " set dtInicioConcessao = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(vcDataMesAnterior, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " where inTransitarIntegMesInicio = -1"
                glbSQL = glbSQL & "   and year(dtInicioConcessao) =" & Year(CDate(vcDataMesAnterior))
                glbSQL = glbSQL & "   and month(dtInicioConcessao) =" & Month(CDate(vcDataMesAnterior))

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

                glbSQL = "Update " & locTabelaWorkFeriasInterrompidas
                glbSQL = glbSQL & " set dtFimConcessao = dateadd(day,NrDiasFeriasConcedidas-1,dtInicioConcessao)"
                glbSQL = glbSQL & " where inTransitarIntegMesInicio = -1"
                glbSQL = glbSQL & "   and year(dtInicioConcessao) =" & Year(CDate(vcDataMesAnterior))
                glbSQL = glbSQL & "   and month(dtInicioConcessao) =" & Month(CDate(vcDataMesAnterior))

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

                glbSQL = "Update " & locTabelaWorkFeriasInterrompidas
                glbSQL = glbSQL & " set dtFimConcessao = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(vcDataMesAnterior, "mm/yyyy", 0, 0))), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " where inTransitarIntegMesInicio = -1"
                glbSQL = glbSQL & "   and year(dtInicioConcessao) =" & Year(CDate(vcDataMesAnterior))
                glbSQL = glbSQL & "   and month(dtInicioConcessao) =" & Month(CDate(vcDataMesAnterior))
                glbSQL = glbSQL & "   and dtFimConcessao >#" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(vcDataMesAnterior, "mm/yyyy", 0, 0))), "mm/dd/yyyy", 0, 0) & "#"

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

            End If

        End If

        'Carrega Indicador de Decimo Terceiro Anual
        If GlcTipoCalculo = 1 Then 'Rescisão

            AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Decimo Terceiro Anual", True)

            ' For type 1, dtPagto13 takes the payment date of a type 6 entry for verb 1013 or 1245
            ' in the same year as dtPontoDe. Rows without such an entry get NULL.
            glbSQL = "UPDATE " & LocNomeTabelaValida & " set dtPagto13 = (Select top 1 dtPagamento from FichaFinanceira"
            glbSQL = glbSQL & " Where FichaFinanceira.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
            glbSQL = glbSQL & " and FichaFinanceira.sqContrato = " & LocNomeTabelaValida & ".sqContrato"

            'Rescisão (13 Salario)
            glbSQL = glbSQL & " and year(FichaFinanceira.dtCompetencia) =  year(dtPontoDe)"
            glbSQL = glbSQL & " and tpCalculo = 6"
            glbSQL = glbSQL & " and cdVerba in(1013,1245)"
            glbSQL = glbSQL & ")"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub
        End If

        If GlcTipoCalculo = 10 And GlcOpcaoCalculo = 5 Then
            ' For type 10 option 5, dtRescisaoTMP keeps a copy of rescission dates that lie within
            ' the calculation window. Other rows keep whatever dtRescisaoTMP already held.
            glbSQL = "Update " & LocNomeTabelaValida & " set dtRescisaoTMP = dtRescisao"
            glbSQL = glbSQL & " Where dtRescisao Between #" & VB6Methods.Format6(glcDtInicioCalculo, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(glcDtFimCalculo, "mm/dd/yyyy", 0, 0) & "#"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub
        End If

        ' For types 9 and 1, when the calculation window starts in year 2012 or later,
        ' TemPlanoSaude is set. It needs a plan dependent record overlapping the window and a
        ' convention verb of the same operator dated in the window. AndAlso skips the CDate call
        ' when the type does not match.
        If (GlcTipoCalculo = 9 Or GlcTipoCalculo = 1) AndAlso Year(CDate(glcDtInicioCalculo)) >= 2012 Then
            AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Plano de Saúde", True)

            glbSQL = "UPDATE " & LocNomeTabelaValida
            glbSQL = glbSQL & " set TemPlanoSaude = 1 "
            glbSQL = glbSQL & " where exists (Select PlanoBeneficiarioDep.cdMatricula from PlanoBeneficiarioDep, OperadoraConvenioVerba"
            glbSQL = glbSQL & " Where (PlanoBeneficiarioDep.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
            glbSQL = glbSQL & " and PlanoBeneficiarioDep.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
            glbSQL = glbSQL & " and OperadoraConvenioVerba.cdOperadora = PlanoBeneficiarioDep.cdOperadora"
            glbSQL = glbSQL & " and OperadoraConvenioVerba.dtMesAno Between dtPontoDe and dtPontoAte"


            glbSQL = glbSQL & " and ((PlanoBeneficiarioDep.dtInclusao Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
            glbSQL = glbSQL & "   or (PlanoBeneficiarioDep.dtFim Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
            glbSQL = glbSQL & "   or (PlanoBeneficiarioDep.DtFim is null and PlanoBeneficiarioDep.dtInclusao <= " & " dtPontoAte" & ")"
            glbSQL = glbSQL & "   or (PlanoBeneficiarioDep.DtFim >= " & " dtPontoAte" & " and PlanoBeneficiarioDep.dtInclusao <= " & " dtPontoAte" & "))"

            glbSQL = glbSQL & ")"


            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub
        End If

        ' Carrega Indicador de Cedencia Aberta
        If locUtilizaTabelasRetroativas = True Then
            ' TemMovtoCedenciaAberto marks contracts with a cedência to an entity above zero that
            ' overlaps the window and whose motive has inMovimentoCedencia = -1. With retroactive
            ' tables, the motive row comes from the history table for the calculation month.
            glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemMovtoCedenciaAberto = 1 Where exists (Select HistoricoCedencia.cdMatricula from HistoricoCedencia,MotivoAfastamento_Historico"
        Else
            glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemMovtoCedenciaAberto = 1 Where exists (Select HistoricoCedencia.cdMatricula from HistoricoCedencia,MotivoAfastamento"
        End If

        glbSQL = glbSQL & " Where (HistoricoCedencia.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and HistoricoCedencia.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
        glbSQL = glbSQL & " and ((HistoricoCedencia.dtInicio Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (HistoricoCedencia.dtFim Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (HistoricoCedencia.dtFim is null and HistoricoCedencia.dtInicio <= " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (HistoricoCedencia.dtFim > " & " dtPontoAte" & " and HistoricoCedencia.dtInicio <= " & " dtPontoAte" & "))"

        If locUtilizaTabelasRetroativas = True Then
            glbSQL = glbSQL & " and (HistoricoCedencia.cdEntidade > 0 and MotivoAfastamento_Historico.cdAfastamento = HistoricoCedencia.cdAfastamento"
            glbSQL = glbSQL & " and nrMes =" & Month(CDate(glcDataCalculo))
            glbSQL = glbSQL & " and nrAno =" & Year(CDate(glcDataCalculo))
            glbSQL = glbSQL & ")"
        Else
            glbSQL = glbSQL & " and (HistoricoCedencia.cdEntidade > 0 and MotivoAfastamento.cdAfastamento = HistoricoCedencia.cdAfastamento)"
        End If

        glbSQL = glbSQL & " and inMovimentoCedencia = -1"
        glbSQL = glbSQL & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub


        'Carrega Indicador de Décimo Terceiro Transita
        If GlcTipoCalculo = 10 And GlcOpcaoCalculo = 2 Then

            ' For type 10 option 2, TemDecimoNTransita marks contracts with a type 6 entry,
            ' sqHabilitacao 1, for verb 1172 in the window. That entry must have no twin of type 9
            ' with the same contract, competence, sequence and verb.
            glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemDecimoNTransita = 1 Where exists (Select FichaFinanceira.cdMatricula from FichaFinanceira"
            glbSQL = glbSQL & " Where (FichaFinanceira.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
            glbSQL = glbSQL & " and FichaFinanceira.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
            glbSQL = glbSQL & " and dtCompetencia Between dtPontoDe and dtPontoAte"
            glbSQL = glbSQL & " and tpCalculo = 6 and sqHabilitacao = 1 "
            glbSQL = glbSQL & " and cdVerba = 1172"
            glbSQL = glbSQL & " And Not Exists(SELECT W.cdMatricula FROM FichaFinanceira W"
            glbSQL = glbSQL & " Where W.cdMatricula = FichaFinanceira.cdMatricula"
            glbSQL = glbSQL & " And W.sqContrato = FichaFinanceira.sqContrato"
            glbSQL = glbSQL & " And W.dtCompetencia = FichaFinanceira.dtCompetencia"
            glbSQL = glbSQL & " And W.sqHabilitacao = FichaFinanceira.sqHabilitacao"
            glbSQL = glbSQL & " And W.tpCalculo = 9"
            glbSQL = glbSQL & " And W.cdVerba = FichaFinanceira.cdVerba)"

            glbSQL = glbSQL & ")"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub
        End If

        'Carrega Alteração de Salário Anterior Mês Anterior
        'Mudança de salário
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemAlteracaoSlr = 1 where exists (Select vlSalarioFaixa+vlSalarioFixo from FichaFinanceiraHeader F1"
        ' TemAlteracaoSlr compares vlSalarioFaixa plus vlSalarioFixo in the header at the
        ' calculation competence against the header one month earlier. For example, 1000 + 200 now
        ' against 1000 + 150 before marks the contract.
        glbSQL = glbSQL & " Where (F1.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and F1.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
        glbSQL = glbSQL & " and F1.dtCompetencia = #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and exists("
        glbSQL = glbSQL & " Select vlSalarioFaixa+vlSalarioFixo from FichaFinanceiraHeader as F2"


        glbSQL = glbSQL & " Where (F2.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and F2.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
        'Porque pode haver mais de um movimento de salario averiguar se foi Pego o movimento correto.

        glbSQL = glbSQL & " and F2.dtCompetencia = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, glcDataCalculo), "mm/dd/yyyy", 0, 0) & "#"
        ' Only headers of the same tpRegistro are compared, so a contract with several header
        ' kinds is not flagged merely because two different kinds differ.
        glbSQL = glbSQL & " and F2.tpRegistro = F1.tpRegistro "  'Inclusao do Tipo de Registro e já esta no UPDATE SQL
        glbSQL = glbSQL & " and (F1.vlSalarioFaixa+F1.vlSalarioFixo) <> (F2.vlSalarioFaixa+F2.vlSalarioFixo)))"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub


        'Carrega Restituicao Pagto Indevido
        If InLng(GlcTipoCalculo, 9 & "," & 1) Then

            ' The type list reaches InLng as the text "9,1", built from 9 & "," & 1. The SET
            ' expression itself is supplied by funSQLdsInfoRestituicaoPagtoIndevido.
            glbSQL = "UPDATE " & LocNomeTabelaValida & " SET dsInfoRestituicaoPagtoIndevido = "
            glbSQL = glbSQL & funSQLdsInfoRestituicaoPagtoIndevido(LocNomeTabelaValida, 0, 0, 0)

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        End If

        'Carrega Parcela de Licença Prêmio
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemParcelaLicencaPecunia = 1 where exists (Select CD_MATRICULA from HIST_TEMPO_SERVICO_PARCELA HP"
        ' TemParcelaLicencaPecunia takes the competence from dtCalculoPecuniaLicencaPremio in
        ' GlfParametrosCalculoPecuniaLicencaPremio when that field reads as a date, and from
        ' glcDataCalculo otherwise. Each branch also closes the EXISTS.
        glbSQL = glbSQL & " Where (HP.CD_MATRICULA = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and HP.SQ_CONTRATO = " & LocNomeTabelaValida & ".sqContrato)"

        If VB6Methods.IsDate6(GlfParametrosCalculoPecuniaLicencaPremio.Fields("dtCalculoPecuniaLicencaPremio").AsString) Then
            glbSQL = glbSQL & " and HP.DT_COMPETENCIA = #" & VB6Methods.Format6(GlfParametrosCalculoPecuniaLicencaPremio.Fields("dtCalculoPecuniaLicencaPremio").AsString, "mm/dd/yyyy", 0, 0) & "#)"
        Else
            glbSQL = glbSQL & " and HP.DT_COMPETENCIA = #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#)"
        End If

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        'Carrega Movimento Fixo com Horas do mês Ref
        glbSQL = "UPDATE " & LocNomeTabelaValida & " "

        ' TemMovtoHorasIntegrado marks contracts with a non-suspended fixed movement overlapping
        ' the calculation window whose nrOcorrido is still below nrOcorrencia. The movement's verb
        ' must be in the current GPEDUVERBAS list, and the contract's cargo must exist in
        ' GPEDUCARGOS.
        glbSQL = glbSQL & " SET TemMovtoHorasIntegrado = 1 "

        glbSQL = glbSQL & " WHERE EXISTS ("
        glbSQL = glbSQL & "   SELECT TOP 1"
        glbSQL = glbSQL & "    MOVIMENTOFIXO.CDVERBA"
        glbSQL = glbSQL & "   FROM"
        glbSQL = glbSQL & "    MOVIMENTOFIXO"
        glbSQL = glbSQL & "    INNER JOIN ( SELECT"
        glbSQL = glbSQL & "         CD_VERBA "
        glbSQL = glbSQL & "        FROM"
        glbSQL = glbSQL & "         GPEDUVERBAS AS GPEDUVERBAS_TEMP"
        ' Only rows with the single latest validity start not after glcDataCalculo are kept. With
        ' versions starting in months 1 and 6 and a calculation in month 4, the month 1 list is
        ' used.
        glbSQL = glbSQL & "        WHERE  GPEDUVERBAS_TEMP.DT_INICIO_VALIDADE = (SELECT"
        glbSQL = glbSQL & "                                                          MAX( GPEDUVERBAS_ULTIMACOMPETENCIA.DT_INICIO_VALIDADE )"
        glbSQL = glbSQL & "                                                      FROM"
        glbSQL = glbSQL & "                                                          GPEDUVERBAS AS GPEDUVERBAS_ULTIMACOMPETENCIA"
        glbSQL = glbSQL & "                                                       WHERE  GPEDUVERBAS_ULTIMACOMPETENCIA.DT_INICIO_VALIDADE <= " & funSQLAjustaData(glcDataCalculo)
        glbSQL = glbSQL & "                                                      ) "
        glbSQL = glbSQL & "              ) AS GPEDUVERBAS"
        glbSQL = glbSQL & "     ON GPEDUVERBAS.CD_VERBA = MOVIMENTOFIXO.CDVERBA"
        glbSQL = glbSQL & "    INNER JOIN FUNCIONARIO ON FUNCIONARIO.cdMatricula = MOVIMENTOFIXO.CDMATRICULA "
        glbSQL = glbSQL & "                          AND FUNCIONARIO.SqContrato = MOVIMENTOFIXO.SQCONTRATO"
        glbSQL = glbSQL & "    INNER JOIN GPEDUCARGOS ON GPEDUCARGOS.CD_CARGO = FUNCIONARIO.CDCARGO"
        glbSQL = glbSQL & "   WHERE  MOVIMENTOFIXO.CDMATRICULA = " & LocNomeTabelaValida & ".CDMATRICULA"
        glbSQL = glbSQL & "      AND MOVIMENTOFIXO.SQCONTRATO = " & LocNomeTabelaValida & ".SQCONTRATO"
        glbSQL = glbSQL & "      AND MOVIMENTOFIXO.DtInicioValidade <= " & funSQLAjustaData(glcDtFimCalculo)
        glbSQL = glbSQL & "      AND MOVIMENTOFIXO.DtFinalValidade >= " & funSQLAjustaData(glcDtInicioCalculo)
        glbSQL = glbSQL & "      AND MOVIMENTOFIXO.InSuspenso <> 'S' "
        glbSQL = glbSQL & "      AND MOVIMENTOFIXO.nrOcorrido < MOVIMENTOFIXO.nrOcorrencia    "
        glbSQL = glbSQL & "   )"


        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Movimento de Saldo de Férias Interrompidas", True)

        ' cdAfastamentoSaldoFeriasInterrompidas takes the cdAfastamento of an unpaid-period record
        ' overlapping the window with cdAfastamentoOrigemInterr above zero. Coalesce turns "none
        ' found" into 0.
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set cdAfastamentoSaldoFeriasInterrompidas = Coalesce((Select top 1 cdAfastamento from PeriodoConcessaosemRemun"
        glbSQL = glbSQL & " WHERE (PeriodoConcessaosemRemun.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and PeriodoConcessaosemRemun.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
        glbSQL = glbSQL & " and ((PeriodoConcessaosemRemun.DtInicio Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (PeriodoConcessaosemRemun.DtFim Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (PeriodoConcessaosemRemun.DtFim is null and PeriodoConcessaosemRemun.DtInicio <= " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "   or (PeriodoConcessaosemRemun.DtFim >= " & " dtPontoDe" & " and PeriodoConcessaosemRemun.DtInicio <= " & " dtPontoAte" & "))"
        glbSQL = glbSQL & " and cdAfastamentoOrigemInterr > 0 "
        glbSQL = glbSQL & "),0)"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        '*------------------------------------------------------*
        ' Carrega  M1  e DtIniPer1  e DtFimPer1
        '*------------------------------------------------------*
        'Update com zero no sqHabilitaçãoFerias 
        If GlcTipoCalculo = 3 Then 'Mensal

            AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Férias", True)

            'sqHabilitacaoFerias
            glbSQL = "UPDATE " & LocNomeTabelaValida & " set sqHabilitacaoFerias = Coalesce((Select top 1 PeriodoConcessao.sqHabilitacaoFicha from PeriodoConcessao"
            ' In the first pass, sqHabilitacaoFerias gets the sheet sequence of a two-period
            ' concession (inTemDoisPeriodos = -1) chosen by the usual concession rules, or 0.
            glbSQL = glbSQL & " Where (PeriodoConcessao.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
            glbSQL = glbSQL & " And PeriodoConcessao.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
            glbSQL = glbSQL & " And (((PeriodoConcessao.InSituacaoConcessao <> 'F')"
            glbSQL = glbSQL & "   and ("

            If GlcTipoCalculo = 10 And GlcOpcaoCalculo = 5 Then
                glbSQL = glbSQL & "       (PeriodoConcessao.dtInicioConcessao = " & " dtRescisao"
                glbSQL = glbSQL & "         and dtRescisao Between #" & VB6Methods.Format6(glcDtInicioCalculo, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(glcDtFimCalculo, "mm/dd/yyyy", 0, 0) & "#)"
            Else
                glbSQL = glbSQL & "       (PeriodoConcessao.dtInicioConcessao = " & " dtRescisao" & ")"
            End If

            glbSQL = glbSQL & "     or (PeriodoConcessao.dtInicioConcessao Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
            glbSQL = glbSQL & "     or (PeriodoConcessao.dtFimConcessao Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
            glbSQL = glbSQL & "     or (PeriodoConcessao.dtFimConcessao >= " & " dtPontoDe" & " and PeriodoConcessao.dtInicioConcessao <= " & " dtPontoAte" & ")"
            glbSQL = glbSQL & "     or (PeriodoConcessao.dtPagamento Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
            glbSQL = glbSQL & "     or (PeriodoConcessao.dtPgtoFolha Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")))"
            If snpInstalacaoGeral("inPermiteFeriasRetroativa").Value Then
                glbSQL = glbSQL & " or ((PeriodoConcessao.DtPagamento Between #" & VB6Methods.Format6(glcDtInicioCalculo, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(glcDtFimCalculo, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " or PeriodoConcessao.DtPgtoFolha Between #" & VB6Methods.Format6(glcDtInicioCalculo, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(glcDtFimCalculo, "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL = glbSQL & " and inTipoConcessao = 'A')"
            End If

            glbSQL = glbSQL & "  or ((PeriodoConcessao.InSituacaoConcessao = 'F')"
            glbSQL = glbSQL & "  and (PeriodoConcessao.dtFimConcessao Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
            glbSQL = glbSQL & "  and (Month(PeriodoConcessao.dtInicioConcessao) < Month(PeriodoConcessao.dtFimConcessao) "
            glbSQL = glbSQL & "    or Year(PeriodoConcessao.dtInicioConcessao) < year(PeriodoConcessao.dtFimConcessao))))"

            ' Only concessions marked as having two periods qualify, so contracts without one keep
            ' 0 after this pass.
            glbSQL = glbSQL & " and inTemDoisPeriodos = -1"
            glbSQL = glbSQL & "),0)"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub


            ' The second pass overwrites the first on every row. It picks the distinct sheet
            ' sequence of concessions that start in the window's first month, or end, are paid or
            ' are sheet-paid in its last month. Their inTemDoisPeriodos must equal the largest
            ' value among those same concessions. The scalar subquery can return only one value
            ' per row.
            glbSQL = "UPDATE " & LocNomeTabelaValida & " set sqHabilitacaoFerias = "
            glbSQL = glbSQL & " COALESCE((Select distinct sqHabilitacaoFicha from PERIODOCONCESSAO"
            glbSQL = glbSQL & " where cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
            glbSQL = glbSQL & " And sqContrato = " & LocNomeTabelaValida & ".sqContrato"
            ' SQL Server FORMAT gives yyyyMM text and the VB side gives yyyymm, so a window
            ' starting in month 3 compares the year followed by 03 on both sides.
            glbSQL = glbSQL & " And ( (Format(DtInicioConcessao,'yyyyMM') = '" & VB6Methods.Format6(glcDtInicioCalculo, "yyyymm", 0, 0) & "'"
            glbSQL = glbSQL & " Or Format(DtFimConcessao,'yyyyMM')  = '" & VB6Methods.Format6(glcDtFimCalculo, "yyyymm", 0, 0) & "') "
            glbSQL = glbSQL & " OR ( Format(PeriodoConcessao.dtPagamento,'yyyyMM')  = '" & VB6Methods.Format6(glcDtFimCalculo, "yyyymm", 0, 0) & "'"
            glbSQL = glbSQL & "        or Format(PeriodoConcessao.dtPgtoFolha,'yyyyMM')  = '" & VB6Methods.Format6(glcDtFimCalculo, "yyyymm", 0, 0) & "' ))"

            glbSQL = glbSQL & " AND inTemDoisPeriodos = ("
            glbSQL = glbSQL & " Select max(inTemDoisPeriodos) from PERIODOCONCESSAO"
            glbSQL = glbSQL & " where cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
            glbSQL = glbSQL & " And sqContrato = " & LocNomeTabelaValida & ".sqContrato"


            glbSQL = glbSQL & " And "
            glbSQL = glbSQL & "("
            glbSQL = glbSQL & "(Format(DtInicioConcessao,'yyyyMM') = '" & VB6Methods.Format6(glcDtInicioCalculo, "yyyymm", 0, 0) & "'"
            glbSQL = glbSQL & " Or Format(DtFimConcessao,'yyyyMM')  = '" & VB6Methods.Format6(glcDtFimCalculo, "yyyymm", 0, 0) & "')"
            glbSQL = glbSQL & " OR ( Format(PeriodoConcessao.dtPagamento,'yyyyMM')  = '" & VB6Methods.Format6(glcDtFimCalculo, "yyyymm", 0, 0) & "'"
            glbSQL = glbSQL & "        or Format(PeriodoConcessao.dtPgtoFolha,'yyyyMM')  = '" & VB6Methods.Format6(glcDtFimCalculo, "yyyymm", 0, 0) & "' )"
            glbSQL = glbSQL & " ))         ),0)"

            If supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

            AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Férias", True)

            'Tipo de Média de Ferias
            glbSQL = "UPDATE " & LocNomeTabelaValida
            ' cdTipoMediaFerias maps the two-period concession's inTipoPeriodo 'F' to 2, 'A' to 1
            ' and anything else to 0. Coalesce turns no match into 0, and the following update
            ' changes every 0 to 3, so both cases end as 3.
            glbSQL = glbSQL & " set cdTipoMediaFerias = Coalesce((Select "
            glbSQL = glbSQL & " top 1 "
            glbSQL = glbSQL & " Case When inTipoPeriodo = 'F' "
            glbSQL = glbSQL & "      Then 2 "
            glbSQL = glbSQL & "      Else "
            glbSQL = glbSQL & "         Case When inTipoPeriodo = 'A' "
            glbSQL = glbSQL & "              Then 1 "
            glbSQL = glbSQL & "         Else 0 "
            glbSQL = glbSQL & "      End "
            glbSQL = glbSQL & " End from PeriodoConcessao"
            glbSQL = glbSQL & " Where (PeriodoConcessao.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
            glbSQL = glbSQL & " and PeriodoConcessao.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
            glbSQL = glbSQL & " and (((PeriodoConcessao.InSituacaoConcessao <> 'F')"
            glbSQL = glbSQL & "   and ("

            If GlcTipoCalculo = 10 And GlcOpcaoCalculo = 5 Then
                glbSQL = glbSQL & "       (PeriodoConcessao.dtInicioConcessao = " & " dtRescisao"
                glbSQL = glbSQL & "         and dtRescisao Between #" & VB6Methods.Format6(glcDtInicioCalculo, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(glcDtFimCalculo, "mm/dd/yyyy", 0, 0) & "#)"
            Else
                glbSQL = glbSQL & "       (PeriodoConcessao.dtInicioConcessao = " & " dtRescisao" & ")"
            End If

            glbSQL = glbSQL & "     or (PeriodoConcessao.dtInicioConcessao Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
            glbSQL = glbSQL & "     or (PeriodoConcessao.dtFimConcessao Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
            glbSQL = glbSQL & "     or (PeriodoConcessao.dtFimConcessao >= " & " dtPontoDe" & " and PeriodoConcessao.dtInicioConcessao <= " & " dtPontoAte" & ")"
            glbSQL = glbSQL & "     or (PeriodoConcessao.dtPagamento Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
            glbSQL = glbSQL & "     or (PeriodoConcessao.dtPgtoFolha Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")))"
            If snpInstalacaoGeral("inPermiteFeriasRetroativa").Value Then
                glbSQL = glbSQL & " or ((PeriodoConcessao.DtPagamento Between #" & VB6Methods.Format6(glcDtInicioCalculo, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(glcDtFimCalculo, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " or PeriodoConcessao.DtPgtoFolha Between #" & VB6Methods.Format6(glcDtInicioCalculo, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(glcDtFimCalculo, "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL = glbSQL & " and inTipoConcessao = 'A')"
            End If

            glbSQL = glbSQL & "  or ((PeriodoConcessao.InSituacaoConcessao = 'F')"
            glbSQL = glbSQL & "  and (PeriodoConcessao.dtFimConcessao Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
            glbSQL = glbSQL & "  and (Month(PeriodoConcessao.dtInicioConcessao) < Month(PeriodoConcessao.dtFimConcessao) "
            glbSQL = glbSQL & "    or Year(PeriodoConcessao.dtInicioConcessao) < year(PeriodoConcessao.dtFimConcessao))))"

            glbSQL = glbSQL & " and inTemDoisPeriodos = -1"

            glbSQL = glbSQL & "),0)"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

            glbSQL = "Update " & LocNomeTabelaValida
            glbSQL = glbSQL & " set cdTipoMediaFerias = 3 where cdTipoMediaFerias = 0"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

            '*-------------------------------*
            ' Carrega TemFeriasOutras2Periodo
            '*-------------------------------*
            glcSQLCalculo = " Update " & LocNomeTabelaValida
            ' TemFeriasOutras2Per marks every row of a person who has some row with TemFerias = 1,
            ' TemFeriasOutras = 1 and a sheet sequence above zero. It therefore depends on three
            ' earlier results.
            glcSQLCalculo = glcSQLCalculo & " Set TemFeriasOutras2Per  = 1"
            glcSQLCalculo = glcSQLCalculo & " where Exists(SELECT cdMatricula FROM " & LocNomeTabelaValida & " As F1"
            glcSQLCalculo = glcSQLCalculo & " WHERE F1.codPessoa = " & LocNomeTabelaValida & ".codPessoa"
            glcSQLCalculo = glcSQLCalculo & " and F1.TemFerias = 1"
            glcSQLCalculo = glcSQLCalculo & " and F1.TemFeriasOutras = 1"
            glcSQLCalculo = glcSQLCalculo & " and F1.sqHabilitacaoFerias > 0 )"

            If supCreateRecordset(glcSQLCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

            glcSQLCalculo = " Update " & LocNomeTabelaValida
            ' pessoapossuiferiasfracionadas becomes 1 only on rows that are still 0, have
            ' TemFeriasOutras2Per = 1 and TemMultiFerias above 1, and have a sibling contract of
            ' the same person.
            glcSQLCalculo = glcSQLCalculo & " Set pessoapossuiferiasfracionadas  = 1 where"
            glcSQLCalculo = glcSQLCalculo & "  " & LocNomeTabelaValida & ".TemFeriasOutras2Per = 1"
            glcSQLCalculo = glcSQLCalculo & " and  " & LocNomeTabelaValida & ".pessoapossuiferiasfracionadas = 0"
            glcSQLCalculo = glcSQLCalculo & " and  " & LocNomeTabelaValida & ".TemMultiFerias > 1"
            glcSQLCalculo = glcSQLCalculo & " and Exists(SELECT cdMatricula FROM " & LocNomeTabelaValida & " As F1"
            glcSQLCalculo = glcSQLCalculo & " WHERE F1.codPessoa = " & LocNomeTabelaValida & ".codPessoa"
            glcSQLCalculo = glcSQLCalculo & " and ((F1.cdMatricula <> " & LocNomeTabelaValida & ".cdMatricula)"
            glcSQLCalculo = glcSQLCalculo & " or (F1.sqContrato <> " & LocNomeTabelaValida & ".sqContrato))"
            glcSQLCalculo = glcSQLCalculo & " )"

            If supCreateRecordset(glcSQLCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        End If

        If GlcTipoCalculo = 1 Or GlcTipoCalculo = 2 Then 'Rescisão

            ' When locVerbasparaMedia is filled, nrPeriodosVencidosResc is the largest sheet
            ' sequence among the contract's concessions of type 'R'. Otherwise it is copied from
            ' the rescission history through a scalar subquery that expects one record per
            ' contract.
            If locVerbasparaMedia <> "" Then
                glbSQL = "UPDATE " & LocNomeTabelaValida & " set nrPeriodosVencidosResc = (Select max(PeriodoConcessao.sqHabilitacaoFicha) from PeriodoConcessao"
                glbSQL = glbSQL & " Where (PeriodoConcessao.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
                glbSQL = glbSQL & " and PeriodoConcessao.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
                glbSQL = glbSQL & " and InTipoConcessao = 'R') "

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then


                End If

            Else 'Antes de 14/10/2009

                glbSQL = "UPDATE " & LocNomeTabelaValida & " set nrPeriodosVencidosResc = (Select HistoricoRescisao.nrPeriodosVencidos from HistoricoRescisao"
                glbSQL = glbSQL & " Where HistoricoRescisao.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
                glbSQL = glbSQL & " and HistoricoRescisao.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub
            End If

        End If


        ' TemVerbaVinculocomMediaFerias becomes 1 when any ficha financeira entry of the contract
        ' uses a verb marked inConsideraHorasMesFerias = -1. It becomes NULL otherwise, since no
        ' Coalesce is applied.
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemVerbaVinculocomMediaFerias = (Select top 1 1 from FichaFinanceira"
        glbSQL = glbSQL & " Where (FichaFinanceira.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and FichaFinanceira.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
        glbSQL = glbSQL & " and cdVerba in("
        glbSQL = glbSQL & " Select cdVerba from TipoMediaIncidencia"
        glbSQL = glbSQL & " where inConsideraHorasMesFerias = -1))"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        glbSQL = "UPDATE " & LocNomeTabelaValida & " set UltimaFeriasCalculada = "
        glbSQL = glbSQL & " ("
        ' UltimaFeriasCalculada concatenates matricula, contract and sheet sequence without
        ' separators; matricula 123, contract 1 and sequence 2 give 12312.
        glbSQL = glbSQL & " Select Top 1 CONCAT(PeriodoConcessao.CdMatricula, PeriodoConcessao.sqContrato, PeriodoConcessao.SqHabilitacaoFicha)"
        glbSQL = glbSQL & " From PERIODOCONCESSAO , FUNCIONARIO F "
        glbSQL = glbSQL & " Where PeriodoConcessao.CdMatricula = F.cdMatricula"
        glbSQL = glbSQL & " And PeriodoConcessao.SqContrato =  F.SqContrato "
        glbSQL = glbSQL & " And F.CdPessoa = " & LocNomeTabelaValida & ".codPessoa"
        glbSQL = glbSQL & " And F.CdMatricula = " & LocNomeTabelaValida & ".CdMatricula"
        glbSQL = glbSQL & " And F.SqContrato = " & LocNomeTabelaValida & ".SqContrato"
        glbSQL = glbSQL & " and (((PeriodoConcessao.InSituacaoConcessao <> 'F')"
        glbSQL = glbSQL & "   and ("

        If GlcTipoCalculo = 10 And GlcOpcaoCalculo = 5 Then
            glbSQL = glbSQL & "       (PeriodoConcessao.dtInicioConcessao = " & " dtRescisao"
            glbSQL = glbSQL & "         and dtRescisao Between #" & VB6Methods.Format6(glcDtInicioCalculo, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(glcDtFimCalculo, "mm/dd/yyyy", 0, 0) & "#)"
        Else
            glbSQL = glbSQL & "       (PeriodoConcessao.dtInicioConcessao = " & " dtRescisao" & ")"
        End If

        glbSQL = glbSQL & "     or (PeriodoConcessao.dtInicioConcessao Between  #" & VB6Methods.Format6(glcDtInicioCalculo, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(glcDtFimCalculo, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "     or (PeriodoConcessao.dtFimConcessao Between #" & VB6Methods.Format6(glcDtInicioCalculo, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(glcDtFimCalculo, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "     or (PeriodoConcessao.dtFimConcessao >=  #" & VB6Methods.Format6(glcDtInicioCalculo, "mm/dd/yyyy", 0, 0) & "# and PeriodoConcessao.dtInicioConcessao <= " & " #" & VB6Methods.Format6(glcDtFimCalculo, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "     or (PeriodoConcessao.dtPagamento Between  #" & VB6Methods.Format6(glcDtInicioCalculo, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(glcDtFimCalculo, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "     or (PeriodoConcessao.dtPgtoFolha Between  #" & VB6Methods.Format6(glcDtInicioCalculo, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(glcDtFimCalculo, "mm/dd/yyyy", 0, 0) & "#)))"
        If snpInstalacaoGeral("inPermiteFeriasRetroativa").Value Then
            glbSQL = glbSQL & " or ((PeriodoConcessao.DtPagamento Between #" & VB6Methods.Format6(glcDtInicioCalculo, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(glcDtFimCalculo, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " or PeriodoConcessao.DtPgtoFolha Between #" & VB6Methods.Format6(glcDtInicioCalculo, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(glcDtFimCalculo, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & " and inTipoConcessao = 'A')"
        End If

        glbSQL = glbSQL & "  or ((PeriodoConcessao.InSituacaoConcessao = 'F')"
        glbSQL = glbSQL & "  and (PeriodoConcessao.dtFimConcessao Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & "  and (Month(PeriodoConcessao.dtInicioConcessao) < Month(PeriodoConcessao.dtFimConcessao) "
        glbSQL = glbSQL & "    or Year(PeriodoConcessao.dtInicioConcessao) < year(PeriodoConcessao.dtFimConcessao))))"
        glbSQL = glbSQL & " order by inTemDoisPeriodos desc" 'Se Tem Trasio, pega o periodo novo e nao o antigo da Transição
        glbSQL = glbSQL & ")"

        ' This statement runs through supExecutaSQL, and its outcome is not tested, so the routine
        ' continues to the next step either way.
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Férias 1/3 MPV 927/20", True)

        ' inTemFerias1TercoMPV827 marks contracts that have a row in the parameter table whose
        ' payment date falls in the window.
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set inTemFerias1TercoMPV827 = 1 Where exists (Select PARAMRETRIZACAO_PAGAMENTO_UM_TERSO_FERIAS.cdMatricula From PARAMRETRIZACAO_PAGAMENTO_UM_TERSO_FERIAS WITH(NOLOCK) "
        glbSQL = glbSQL & " Where (PARAMRETRIZACAO_PAGAMENTO_UM_TERSO_FERIAS.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
        glbSQL = glbSQL & " and PARAMRETRIZACAO_PAGAMENTO_UM_TERSO_FERIAS.sqContrato = " & LocNomeTabelaValida & ".sqContrato)"
        glbSQL = glbSQL & " and (PARAMRETRIZACAO_PAGAMENTO_UM_TERSO_FERIAS.dtPagamento Between " & " dtPontoDe" & " and " & " dtPontoAte" & ")"
        glbSQL = glbSQL & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        '*-------------------------------*
        ' Carrega TemFeriasOutras
        '*-------------------------------*
        glcSQLCalculo = " Update " & LocNomeTabelaValida
        ' The companion flag is set only on rows that carry the flag themselves and have a sibling
        ' contract of the same person.
        glcSQLCalculo = glcSQLCalculo & " Set inTemFerias1TercoMPV827Outras  = 1"
        glcSQLCalculo = glcSQLCalculo & " where Exists(SELECT cdMatricula FROM " & LocNomeTabelaValida & " As F1"
        glcSQLCalculo = glcSQLCalculo & " WHERE F1.codPessoa = " & LocNomeTabelaValida & ".codPessoa"
        glcSQLCalculo = glcSQLCalculo & " And " & LocNomeTabelaValida & ".inTemFerias1TercoMPV827 = 1  "
        glcSQLCalculo = glcSQLCalculo & " And  (F1.cdmatricula <> " & LocNomeTabelaValida & ".cdMatricula"
        glcSQLCalculo = glcSQLCalculo & " Or  F1.sqContrato <> " & LocNomeTabelaValida & ".sqContrato)) "

        If supCreateRecordset(glcSQLCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then Exit Sub

        ' Runs after all the vacation flags above are in place. It receives the calculation
        ' window, the retroactive-vacation switch and the calculation type.
        TabelaValidadaAtualizaSeqCalculoFerias(LocNomeTabelaValida, glcDtInicioCalculo, glcDtFimCalculo, snpInstalacaoGeral("inPermiteFeriasRetroativa").Value, GlcTipoCalculo)


        ' TemMovMVin matches by person through Funcionario.cdPessoa. All contracts of a person
        ' with a multiple-link movement whose dt_Inicio..dt_Termino overlaps the row's window are
        ' marked.
        AtualizarMensagemInformativa(ehCalculoRetroativo, PForm, "Carregando Indicador de Movimento Múltiplo Vínculo", True)

        'Aplica o periodo e Pessoas que possuam movimento interrompido dentro dos periodo
        glbSQL = "UPDATE " & LocNomeTabelaValida & " set TemMovMVin = 1 Where exists (Select MOVIMENTOMULTIPLOVINCULO.cd_Matricula from MOVIMENTOMULTIPLOVINCULO"
        glbSQL = glbSQL & " inner join Funcionario on Funcionario.cdMatricula =  MOVIMENTOMULTIPLOVINCULO.cd_Matricula  "
        glbSQL = glbSQL & " and Funcionario.sqContrato =  MOVIMENTOMULTIPLOVINCULO.sq_Contrato  "
        glbSQL = glbSQL & " where (Funcionario.cdPessoa = " & LocNomeTabelaValida & ".codPessoa)"
        glbSQL = glbSQL & " and (MOVIMENTOMULTIPLOVINCULO.dt_Inicio <= " & " dtPontoAte" & " "
        glbSQL = glbSQL & "  and MOVIMENTOMULTIPLOVINCULO.dt_Termino >= " & " dtPontoDe" & ")"
        glbSQL = glbSQL & ")"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eModoAbertura, glbPlataforma) = False Then


        End If

        ' Leaves before the handler label, so a normal run never shows an error.
        Exit Sub

TratarErro:

        ' Shows the translated error as critical and ends the routine. Updates completed before
        ' the error remain applied.
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

End Module
