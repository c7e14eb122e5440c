' Integration routines between the bidding module and the accounting databases: they send a budget
' reservation to the variant that fits the movement year, check whether a fiscal year or month is
' locked in the movement database, project a budget line's available balance forward from a
' movement date, and total the reservations of a process that were not annulled. Each query is
' built as SQL text and run through supCreateRecordset against one of the shared global
' connections, so callers must open the right databases first. funVerificaExercicioFechado is the
' exception, since it can open and close the accounting database itself. Flags come back as Short
' (0 false, -1 true) or Boolean, totals as Decimal, and failures surface as message boxes rather
' than thrown exceptions.
Imports Torravo.LC.Resources

Imports VBLibrary
Imports SuLibrary
Imports SuLibrary.modQuerys
Imports [AS].GridPaginada
Imports VBLibrary.FuncoesGlobais


Partial Public Module modCPLIBINT
    ''
    'Objetos de Banco de Dados
    ''

    Public Function funIntLicitacaoReserva(pardtMovimento As Date, paridmovimento As Short, parAnoProcesso As Short, _
                                  parTipoProcesso As Short, parNrProcesso As Integer, parTipoModalidade As Short, _
                                  ByRef parcdDespesa As Integer, ByRef parVlMovimento As Decimal, _
                                  pardsHistorico As String, parfonterecurso As Integer, parPedidoEmpenho As Integer, parComplementar As Short, parcdAplicacao As Integer, Optional ByRef parnrReservaSaldoCP As Integer = 0, _
                                  Optional parDtAnoProcessoAdministrativo As Short = 0, Optional parNrProcessoAdministrativo As Integer = 0, Optional ByRef pIdMovimentoIntegracaoLCCP As Integer = 0) As Short
        ''
        'Reserva Dotação
        ''
        funIntLicitacaoReserva = False
        ' The result starts False, and reaching the line that sets it True is the only way to
        ' report success.
        Try

            ' The process type is resolved again before dispatch, so the value the caller passed
            ' may be replaced, and both variants receive the resolved type.
            parTipoProcesso = funTipoProcessoLicitatorioCP(parAnoProcesso, parNrProcesso, parTipoProcesso, parPedidoEmpenho, Year(pardtMovimento))

            ' Movement years at or above this threshold go to the PCASP variant, which alone also
            ' gets pIdMovimentoIntegracaoLCCP by reference; earlier years go to the older variant.
            If Year(pardtMovimento) >= 2013 Then

                ' A False from the variant exits with False and shows no message at this level;
                ' ByRef arguments such as parcdDespesa and parVlMovimento keep whatever the
                ' variant wrote into them.
                If Not funIntLicitacaoReserva_PCASP(pardtMovimento, paridmovimento, parAnoProcesso, parTipoProcesso, parNrProcesso, parTipoModalidade, parcdDespesa, parVlMovimento, pardsHistorico, parfonterecurso, parPedidoEmpenho, parComplementar, parcdAplicacao, parnrReservaSaldoCP, parDtAnoProcessoAdministrativo, parNrProcessoAdministrativo, pIdMovimentoIntegracaoLCCP) Then Exit Function

            Else

                If Not funIntLicitacaoReserva_Ate2012(pardtMovimento, paridmovimento, parAnoProcesso, parTipoProcesso, parNrProcesso, parTipoModalidade, parcdDespesa, parVlMovimento, pardsHistorico, parfonterecurso, parPedidoEmpenho, parComplementar, parcdAplicacao, parnrReservaSaldoCP, parDtAnoProcessoAdministrativo, parNrProcessoAdministrativo) Then Exit Function

            End If

            'Fim das reservas
            funIntLicitacaoReserva = True

        Catch ex As Exception
            ' Any exception is translated and shown, and the function returns False because the
            ' success flag was not yet set.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Returns True only when the integration mode for the year is 2 and the MovimentoBloqueado row
    ''' for month 13 has idMesBloqueado = 1; every other path returns False.
    ''' </summary>
    Public Function funVerificaExercicioFechado(parSistema As String, parAno As Short, Optional parCdUG As Short = -1, Optional parAbrirBanco As Boolean = True) As Boolean
        'Verifica se no exercicio Anterior já ocorreu o procedimento de fechamento
        If parAbrirBanco Then
            ' With parAbrirBanco set, the accounting database for parAno is opened here and closed
            ' at the end. Pass False when the caller already holds it open.
            If Not funAbreBancoDadosCP("LCcetil", parAno) Then
                supSMsgBox(String.Format("Não foi possível realizar a abertura do banco de dados do {0} no exercício de {1}.{2}{2}A gravação será cancelada.", "GARMETIX CP", parAno, vbNewLine), vbExclamation)
                Return False
            End If
        End If

        Dim intUnidadeGestora As Short = -1
        Dim rstBanco As DAORecordset
        Dim vDtMovimentoSqlSip As String
        Dim strSQL As String
        Dim bytIntegracao As Short
        Dim blnExercicioFechado As Boolean

        ' The table name comes from the first two letters of parSistema: "LCcetil" gives
        ' ParametrosIntegracaoLCCP.
        strSQL = "SELECT dsCaminho, idIntegracao, cdUnidadeGestora FROM ParametrosIntegracao" & Mid(parSistema, 1, 2) & "CP"
        strSQL = strSQL & " WHERE dtAnoExercicio = " & parAno

        If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snp_Snapshot, glbPlataforma, rstBanco) Then
            Exit Function
        End If

        ' With no parameter row for the year, bytIntegracao stays 0, so the next check returns
        ' False.
        If Not rstBanco.EOF Then
            vDtMovimentoSqlSip = IIf(IsNull(rstBanco!dsCaminho.Value), " ", rstBanco!dsCaminho.Value)
            bytIntegracao = rstBanco!idIntegracao.Value
            intUnidadeGestora = rstBanco!cdUnidadeGestora.Value
        End If

        ' Any integration mode other than 2 reports the year as not closed.
        If bytIntegracao <> 2 Then
            blnExercicioFechado = False
            Exit Function
        End If

        ' An explicit UG overrides the one read from the parameter row; when both are -1, no UG
        ' filter is added below.
        If parCdUG > -1 Then intUnidadeGestora = parCdUG

        rstBanco.Close()

        ' Month value 13 is the row this function reads as the year-closing lock.
        strSQL = "SELECT idMesBloqueado FROM MovimentoBloqueado WHERE dtMesMovimento = 13  "
        If intUnidadeGestora > -1 Then
            strSQL = strSQL & " AND cdUnidadeGestora = " & intUnidadeGestora
        End If
        If Not supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snp_Snapshot, locPlataformaCP, rstBanco) Then
            Exit Function
        End If

        ' Only the first returned row is tested.
        If Not rstBanco.EOF AndAlso rstBanco!idMesBloqueado.Value = 1 Then
            blnExercicioFechado = True
        End If

        rstBanco.Close()

        ' A failure to close returns False even when the year was found closed.
        If parAbrirBanco Then
            If Not funFechaBanco(True, True) Then
                supSMsgBox(String.Format("Não foi possível realizar o fechamento do banco de dados do {0}.", "GARMETIX CP"), vbExclamation)
                Return False
            End If
        End If

        Return blnExercicioFechado

    End Function

    ''' <summary>
    ''' Returns 0 for unsupported systems, missing parameters or an unlocked month row; returns -1
    ''' when integration is not in mode 2 and in the cases described below.
    ''' </summary>
    Public Function funIntVerMesFechado(parSistema As String, parMes As Short, parAno As Short, Optional parcdUG As Short = -1) As Short

        'Verifica se no mês Anterior já ocorreu o procedimento de fechamento
        Dim rstParametrosIntegracaoCP As DAORecordset

        Dim intUnidadeGestora As Short = 0
        Dim intUGSip As Short = 0
        Dim bytIntegracao As Short
        Const NR_VERSAO_34_2_06 As Integer = 5010401


        On Error GoTo TrataErro

        ' Any other system name exits with the default result 0.
        If UCase(parSistema) <> "ARCETIL" And _
            UCase(parSistema) <> "TPCETIL" And _
            UCase(parSistema) <> "LCCETIL" And _
            UCase(parSistema) <> "CMCETIL" And
            UCase(parSistema) <> "PPCETIL" And
            UCase(parSistema) <> "GPCETIL" Then Exit Function


        'Verifica como está o fechamento deste sistema
        glbSQL = "SELECT dsCaminho, idIntegracao FROM ParametrosIntegracao" & Mid(parSistema, 1, 2) & "CP"
        glbSQL = glbSQL & " WHERE dtAnoExercicio = " & parAno
        ' GPCETIL keeps its integration parameters in the company database, and the other systems
        ' keep them in glbDatabase.
        If UCase(parSistema) = "GPCETIL" Then
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.snp_Snapshot, glbPlataforma, rstParametrosIntegracaoCP) Then
                Exit Function
            End If
        Else
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snp_Snapshot, glbPlataforma, rstParametrosIntegracaoCP) Then
                Exit Function
            End If
        End If

        If Not rstParametrosIntegracaoCP.EOF Then
            ' locCaminho is module-level state and is set here as a side effect; a missing row for
            ' the year exits with 0.
            locCaminho = IIf(IsNull(rstParametrosIntegracaoCP!dsCaminho.Value), " ", rstParametrosIntegracaoCP!dsCaminho.Value)
            bytIntegracao = rstParametrosIntegracaoCP!idIntegracao.Value
        Else
            rstParametrosIntegracaoCP.Close()
            Exit Function
        End If

        rstParametrosIntegracaoCP.Close()

        'Integração bloqueada.
        If bytIntegracao <> 2 Then
            ' Integration not in mode 2 returns -1 before any lock is checked.
            funIntVerMesFechado = -1
            Exit Function
        End If

        'Verifica a primeira Unidade Gestora para pegar os parametros do banco do SIP CP
        If UCase(parSistema) = "LCCETIL" Or _
            UCase(parSistema) = "CMCETIL" Or
             UCase(parSistema) = "PPCETIL" Then
            ' For these systems this only checks that the parameter table opens (flag 128 fills
            ' glbSnapShot); on failure the user is told to set the UG in the accounting
            ' parameters.
            glbSQL = "SELECT cdUnidadeGestora FROM ParametrosIntegracao" & Left(Trim(parSistema), 2) & "CP"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.snp_Snapshot, glbPlataforma) Then
                supSMsgBox("Inicialização da Base de Dados com UG não realizada. Favor realizar esta operação nos Parâmetros da Contabilidade.", vbExclamation)
                Exit Function
            End If
            glbSnapShot.Close()
        End If

        ' The table is read again without the year filter, so the first row returned supplies the
        ' UG for LCCETIL and PPCETIL.
        glbSQL = "SELECT dsCaminho, idIntegracao, cdUnidadeGestora FROM ParametrosIntegracao" & Mid(parSistema, 1, 2) & "CP"
        If UCase(parSistema) = "GPCETIL" Then
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.snp_Snapshot, glbPlataforma, rstParametrosIntegracaoCP) Then
                Exit Function
            End If
        Else
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snp_Snapshot, glbPlataforma, rstParametrosIntegracaoCP) Then
                Exit Function
            End If
        End If

        If Not rstParametrosIntegracaoCP.EOF Then
            locCaminho = IIf(IsNull(rstParametrosIntegracaoCP!dsCaminho.Value), " ", rstParametrosIntegracaoCP!dsCaminho.Value)
            bytIntegracao = rstParametrosIntegracaoCP!idIntegracao.Value
            If UCase(parSistema) = "LCCETIL" Or
                UCase(parSistema) = "PPCETIL" Then
                intUnidadeGestora = rstParametrosIntegracaoCP!cdUnidadeGestora.Value
            End If
        Else
            rstParametrosIntegracaoCP.Close()
            Exit Function
        End If

        rstParametrosIntegracaoCP.Close()

        If UCase(parSistema) = "CMCETIL" Then
            ' CMCETIL always filters by UG 0.
            intUnidadeGestora = 0
        End If

        ' From here the default is -1, so each later early exit, including query failures, returns
        ' -1; only an unlocked month row changes it to 0.
        funIntVerMesFechado = -1
        On Error Resume Next
        ' Errors after this point go to TrataErro1, which shows the same translated message and
        ' keeps the -1 default.
        On Error GoTo TrataErro1

        glbSQL = "SELECT nrVersao FROM Parametros "
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snp_Snapshot, locPlataformaCP, rstParametrosIntegracaoCP) Then
            Exit Function
        End If

        If rstParametrosIntegracaoCP.EOF Then
            rstParametrosIntegracaoCP.Close()
            Exit Function
        Else
            ' An accounting database whose nrVersao is below the constant blocks integration, with
            ' a warning.
            If rstParametrosIntegracaoCP!nrVersao.Value < NR_VERSAO_34_2_06 Then
                rstParametrosIntegracaoCP.Close()
                supSMsgBox(String.Format("Integração com o {0} bloqueada para esta versão. Liberado somente para versão 5010401 ou superior do {0}.", "GARMETIX CP"), vbExclamation)
                Exit Function
            End If
        End If

        rstParametrosIntegracaoCP.Close()

        'Busca a Unidade Gestora GERAL
        If UCase(parSistema) = "ARCETIL" Or UCase(parSistema) = "GPCETIL" Then
            ' ARCETIL and GPCETIL use the lowest-coded UG of the movement database.
            glbSQL = "SELECT TOP 1 cdUnidadeGestora FROM UnidadeGestora ORDER BY cdUnidadeGestora "
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snp_Snapshot, locPlataformaCP, rstParametrosIntegracaoCP) Then
                Exit Function
            End If
            If Not rstParametrosIntegracaoCP.EOF Then
                intUGSip = rstParametrosIntegracaoCP!cdUnidadeGestora.Value
            End If
            rstParametrosIntegracaoCP.Close()
        End If

        ' UG priority: explicit parcdUG first, then the parameter UG for TP, LC, CM and PP systems
        ' (it stays 0 for TPCETIL, which never reads it), otherwise the lowest-coded UG.
        glbSQL = "SELECT idMesBloqueado FROM MovimentoBloqueado WHERE dtmesMovimento = " & parMes
        If parcdUG <> -1 Then
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & parcdUG
        ElseIf UCase(parSistema) = "TPCETIL" Or UCase(parSistema) = "LCCETIL" Or UCase(parSistema) = "CMCETIL" Or
                UCase(parSistema) = "PPCETIL" Then
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & intUnidadeGestora
        Else
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & intUGSip
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snp_Snapshot, locPlataformaCP, rstParametrosIntegracaoCP) Then
            Exit Function
        End If

        If rstParametrosIntegracaoCP.EOF Then
            rstParametrosIntegracaoCP.Close()
            Exit Function
        Else
            ' The result becomes 0 only when a row exists with idMesBloqueado = 0; a missing row
            ' or any other value leaves -1.
            If rstParametrosIntegracaoCP!idMesBloqueado.Value = 0 Then
                funIntVerMesFechado = 0
            End If
        End If
        rstParametrosIntegracaoCP.Close()

        Exit Function

TrataErro1:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Exit Function

    End Function

    ''' <summary>
    ''' Returns -1 when parVlMovimento fits the balance on pardtMovimento and leaves no later date
    ''' negative; otherwise returns 0 with the reason in parMensagemRetorno, shown only if
    ''' parMostrarMensagem. parVlReservado is added back into the balance in both checks.
    ''' </summary>
    Private Function funCalculaSaldoDespesaFuturo(parcdUG As Short, parCdDespesaPrincipal As Integer, parCdDespesaSecundaria As Integer, pardtMovimento As Date, parVlMovimento As Decimal, parVlReservado As Decimal, parMostrarMensagem As Boolean, Optional ByRef parMensagemRetorno As String = "", Optional parTipoMensagem As Integer = vbExclamation) As Short
        Dim rstSaldo As DAORecordset
        Dim vSQLUnion As String = ""
        Dim vVlSaldoAte As Decimal = 0
        Dim vFiltroDespesa As String = ""

        funCalculaSaldoDespesaFuturo = 0

        ' A positive principal code filters by cdDespesa; otherwise the secondary code is used.
        If parCdDespesaPrincipal > 0 Then
            vFiltroDespesa = " and cdDespesa = " & parCdDespesaPrincipal
        Else
            vFiltroDespesa = " and cdDespesaSecundaria = " & parCdDespesaSecundaria
        End If

        'Busca o Saldo Até a Data
        glbSQL = "Select Sum(vlSaldoDisponivel) as vlSaldoAte "
        glbSQL = glbSQL & " from QuerySaldoDespesa "
        glbSQL = glbSQL & " where cdUnidadeGestora = " & parcdUG
        glbSQL = glbSQL & vFiltroDespesa
        ' The date goes out as mm/dd/yyyy between # delimiters, whatever the regional format.
        glbSQL = glbSQL & "   and dtMovimento <= #" & VB6Methods.Format6(pardtMovimento, "mm/dd/yyyy", 0, 0) & "#"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snp_Snapshot, glbPlataforma, rstSaldo) Then
            Exit Function
        End If

        ' A Null sum, when there are no rows up to the date, counts as 0.
        vVlSaldoAte = IIf(IsNull(rstSaldo!vlSaldoAte.Value), 0, rstSaldo!vlSaldoAte.Value)
        rstSaldo.Close()

        ' Example: balance 1000, reserved 200, movement 1500; 1500 > 1200, so the message reports
        ' a negative of (1200 - 1500) * -1 = 300.
        If parVlMovimento > vVlSaldoAte + parVlReservado Then
            'Mensagem de Saldo Negativo - Caso de Estouro de saldo até a data
            If parCdDespesaSecundaria > 0 Then
                parMensagemRetorno = "Valor do movimento excederá o Saldo da Despesa (" & parCdDespesaSecundaria & ") no dia " & pardtMovimento & _
                                              ", deixando-a negativa em R$ " & VB6Methods.Format6((vVlSaldoAte + parVlReservado - parVlMovimento) * -1, "#####,###,##0.00", 0, 0) & _
                                              "."
            Else
                parMensagemRetorno = "Valor do movimento excederá o Saldo da Despesa (" & parCdDespesaPrincipal & ") no dia " & pardtMovimento & _
                                              ", deixando-a negativa em R$ " & VB6Methods.Format6((vVlSaldoAte + parVlReservado - parVlMovimento) * -1, "#####,###,##0.00", 0, 0) & _
                                              "."
            End If
            If parMostrarMensagem Then
                supSMsgBox(parMensagemRetorno, parTipoMensagem)
            End If
        Else
            ' vSQLUnion gives the running balance at each later date SF.dtMovimento: the sum of
            ' all earlier dates plus that date's total plus reserved minus the movement. It is
            ' used both as the selected value and in the HAVING filter.
            vSQLUnion = "coalesce((Select sum(SA.vlSaldoDisponivel) "
            vSQLUnion = vSQLUnion & "from QuerySaldoDespesa SA "
            vSQLUnion = vSQLUnion & "Where SA.cdUnidadeGestora = " & parcdUG
            vSQLUnion = vSQLUnion & vFiltroDespesa
            vSQLUnion = vSQLUnion & "  and SA.dtMovimento < SF.dtMovimento), 0)"

            ' Amounts are converted to dot-decimal text so the SQL parses them as numbers.
            vSQLUnion = vSQLUnion & " + cast(sum(SF.vlSaldoDisponivel)" & " + " & supConverteNumeroFormatoAmericano(parVlReservado) & " - " & supConverteNumeroFormatoAmericano(parVlMovimento) & " as money)"

            'Busca a próxima data com saldo menor que 0
            glbSQL = "Select SF.dtMovimento, " & vSQLUnion & " as vlSaldoFuturo"
            glbSQL = glbSQL & " from QuerySaldoDespesa SF "
            glbSQL = glbSQL & " where SF.cdUnidadeGestora = " & parcdUG
            glbSQL = glbSQL & vFiltroDespesa
            glbSQL = glbSQL & "   and SF.dtMovimento > #" & VB6Methods.Format6(pardtMovimento, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " group by SF.dtMovimento"
            glbSQL = glbSQL & " having " & vSQLUnion & " < 0"
            ' Rows come ordered by date, so the first row is the earliest date that would go
            ' negative. Example: 1000 up to D1, D1 total -800, reserved 0, movement 500 gives 1000
            ' - 800 - 500 = -300 on D1.
            glbSQL = glbSQL & " order by dtMovimento"

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snp_Snapshot, glbPlataforma, rstSaldo) Then
                Exit Function
            End If

            If Not rstSaldo.EOF Then
                If rstSaldo!vlSaldoFuturo.Value < 0 Then
                    'Mensagem de Saldo Negativo
                    If parCdDespesaSecundaria > 0 Then
                        parMensagemRetorno = "Valor do movimento excederá o Saldo da Despesa (" & parCdDespesaSecundaria & ") no dia " & rstSaldo!dtMovimento.Value & _
                                              ", deixando-a negativa em R$ " & VB6Methods.Format6(rstSaldo!vlSaldoFuturo.Value * -1, "#####,###,##0.00", 0, 0) & "!"
                    Else
                        parMensagemRetorno = "Valor do movimento excederá o Saldo da Despesa (" & parCdDespesaPrincipal & ") no dia " & rstSaldo!dtMovimento.Value & _
                                              ", deixando-a negativa em R$ " & VB6Methods.Format6(rstSaldo!vlSaldoFuturo.Value * -1, "#####,###,##0.00", 0, 0) & "!"
                    End If
                    If parMostrarMensagem Then
                        supSMsgBox(parMensagemRetorno, parTipoMensagem)
                    End If

                    rstSaldo.Close()
                    Exit Function
                End If
            End If
            rstSaldo.Close()

            ' Success is set only after both the same-day check and the forward check pass.
            funCalculaSaldoDespesaFuturo = -1
        End If
    End Function

    ''' <summary>
    ''' Totals the reservation entries (idTipoLancamento 1, process type 99) for one expense, whose
    ''' process numbers are the nrPesquisa values linked to parNrProcesso in PROCESSOPESQUISA.
    ''' </summary>
    Public Function funBuscaReservaRecursoRequisicao(pardtAnoProcesso As Long, parcdDespesa As Integer, parNrProcesso As Integer) As Decimal

        Dim rstReserva As DAORecordset

        funBuscaReservaRecursoRequisicao = 0

        ' A zero year or process number returns 0 without querying.
        If pardtAnoProcesso = 0 Or parNrProcesso = 0 Then Exit Function

        'Verifica se ocorreu anulação da Reserva de Recurso
        glbSQL = " SELECT COALESCE(SUM(m.vlMovimento), 0) AS vlMovimento FROM MOVIMENTOINTEGRACAOLCCP m"
        glbSQL = glbSQL & " WHERE m.dtAnoProcesso = " & pardtAnoProcesso
        glbSQL = glbSQL & " AND m.cdDespesa = " & parcdDespesa
        glbSQL = glbSQL & " AND m.cdTipoProcesso = " & 99
        glbSQL = glbSQL & " AND m.idTipoLancamento = 1 "
        glbSQL = glbSQL & " AND m.NrProcesso IN (SELECT nrPesquisa FROM PROCESSOPESQUISA WHERE nrProcesso = " & parNrProcesso
        glbSQL = glbSQL & " ) "
        ' A reservation drops out when a type-2 entry with the same nrReservaSaldoCP exists for
        ' the same year, expense and linked numbers, so only reservations that were not annulled
        ' count.
        glbSQL = glbSQL & " AND NOT EXISTS (SELECT * FROM MOVIMENTOINTEGRACAOLCCP WHERE dtAnoProcesso = " & pardtAnoProcesso
        glbSQL = glbSQL & " AND cdDespesa = " & parcdDespesa
        glbSQL = glbSQL & " AND cdTipoProcesso = " & 99
        glbSQL = glbSQL & " AND idTipoLancamento = 2 "
        glbSQL = glbSQL & " AND nrReservaSaldoCP = m.nrReservaSaldoCP "
        glbSQL = glbSQL & " AND NrProcesso IN (SELECT nrPesquisa FROM PROCESSOPESQUISA WHERE nrProcesso = " & parNrProcesso
        glbSQL = glbSQL & " ) )"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snp_Snapshot, glbPlataforma, rstReserva) Then
            Exit Function
        End If

        ' COALESCE makes the sum 0 when nothing matches, so the aggregate row always holds a
        ' number.
        funBuscaReservaRecursoRequisicao = rstReserva!vlMovimento.Value

        rstReserva.Close()

    End Function
End Module
