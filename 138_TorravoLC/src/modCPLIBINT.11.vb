' Validates one pedido movement and records it as a pending row in two integration tables:
' MovimentoIntegracaoPedidoLC on the movement database and MovimentoIntegracaoPedidoLCCP on the
' main database. Control runs top to bottom through a fixed sequence: integration mode and schema
' probes, CP parameter and version gates, expense and fonte checks, choice of the aplicação code,
' balance checks for reversals (parIdLancamento 2), reservation-overrun and duplicate checks, and
' finally an insert-or-accumulate write on each table. Much of the state lives in module-level
' globals such as glbSQL, glbSnapShot, glbdtMovimento, glbUFPrefeitura, locCaminho, locVERSAOATUAL
' and loccdAplicacao, so values read early feed later steps. Any failed validation shows a message
' box and returns 0.
Imports SULibrary
Imports VBLibrary
Imports [AS].Comum

Partial Public Module modCPLIBINT
    ''' <summary>
    ''' Returns True only after both writes run. It returns 0 after a failed check, a recordset
    ''' failure or a handled error. It returns -1 when ParametrosIntegracaoLCCP has no row for the
    ''' movement year, and True with nothing written when that year's idIntegracao is not 2.
    ''' parVlMovimento and parVlReserva are ByRef and come back rounded to two decimals.
    ''' parNrReservaCP is also ByRef: on a reversal passed with 0, it comes back filled from the
    ''' stored pedido.
    ''' </summary>
    Private Function funIntLicitacaoPedido_PCASP(pardtMovimento As Object, parIdLancamento As Short, parnrPedido As Integer, _
                                           parAnoProcesso As Short, parTipoProcesso As Short, parNrProcesso As Integer, _
                                           parTipoModalidade As Short, parNrModalidade As Integer, parcdDespesa As Integer, _
                                           parCdFornecedor As Integer, ByRef parVlMovimento As Decimal, parnmFornecedor As String, _
                                           parnrCgcCpf As Decimal, ByRef parVlReserva As Decimal, parDtHomologacao As Object, _
                                           parDsMotivoDispensa As String, parcdFonteRecurso As Integer, parSEQUENCIA As Short, _
                                           parDtVencimento As Object, parComplementar As Object, ByRef parNrReservaCP As Integer, _
                                           parDtAnoEmpenho As Short, parnrDocumentoEstrangeiro As String, _
                                           Optional parDtAnoProcessoAdministrativo As Short = 0, Optional parNrProcessoAdministrativo As Integer = 0) As Short
        Dim mdatEmpenho As DAORecordset, mdatCP As DAORecordset, mdatTemp As DAORecordset, snpDespesa As DAORecordset
        Dim snpDespesaSecundaria As DAORecordset
        Dim snpCodigoAplicacao As DAORecordset, datPedido As DAORecordset
        ' Stays 0 when ParametrosMovimento returns no row, and 0 selects the general balance
        ' formula on reversals.
        Dim locidLiquidacao As Short
        Dim intIdAtualizacao As Short
        Dim locnrEmpenho As String = ""

        ' Errors before the "CONTROLE DE ERROS" block jump to erroGeral, which shows the
        ' translated error and leaves the result at 0.
        On Error GoTo erroGeral

        ' Default result; every early Exit Function below keeps it unless that path sets another
        ' value first.
        funIntLicitacaoPedido_PCASP = 0

        Dim locdtAnoEmpenho As Short

        Dim locSaldoAnulacao As Decimal

        Dim locTipoEmpenho As Short

        Dim locCdUnidadeGestora As Short = 0

        ' Both amounts are reduced to two decimals before any comparison or SQL, so the balance
        ' checks and stored sums use the same precision the caller sees afterwards through the
        ' ByRef parameters.
        parVlMovimento = Format6(parVlMovimento, "0.00")
        parVlReserva = Format6(parVlReserva, "0.00")

        ' The integration mode is read per exercise year, taken from the movement date, so a
        ' movement dated in a year without a parameter row stops here with -1.
        glbSQL = "SELECT idIntegracao FROM ParametrosIntegracaoLCCP"
        glbSQL = glbSQL & " WHERE dtAnoExercicio = " & Year(pardtMovimento)

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, fgTypeReadOptimistic, glbPlataforma, mdatCP) Then
            Exit Function
        End If

        If Not mdatCP.EOF Then
            intIdAtualizacao = mdatCP("idIntegracao").Value
        Else
            funIntLicitacaoPedido_PCASP = -1
            Call mdatCP.Close()
            Exit Function
        End If
        Call mdatCP.Close()

        ' Only mode 2 continues; any other mode returns True at once, so the caller treats the
        ' movement as done although no integration row is written.
        If intIdAtualizacao <> 2 Then
            funIntLicitacaoPedido_PCASP = True
            Exit Function
        End If

        '----------------------------------------------------------------------------------------------------
        'controle para saber se a conexã de Pedido está na base correta ou não

        glbSQL = "SELECT cdUnidadeGestora FROM ParametrosIntegracaoLCCP"
        glbSQL = glbSQL & " WHERE dtAnoExercicio = " & Year(pardtMovimento)

        ' These three probes only test that the columns exist on the main database. A True from
        ' supCreateRecordset means the select failed, so the unit-gestora setup was never run and
        ' the routine stops with the setup message. Each probe fills the shared glbSnapShot, which
        ' is closed right after.
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, fgTypeReadOptimistic, glbPlataforma) Then
            Call supSMsgBox("Inicialização da Base de Dados com UG não realizada. Favor realizar esta operação nos Parâmetros da Contabilidade.", vbExclamation)
            Exit Function
        End If
        Call glbSnapShot.Close()


        glbSQL = "SELECT cdUnidadeGestora FROM MovimentoIntegracaoPedidoLCCP"
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, fgTypeReadOptimistic, glbPlataforma) Then
            Call supSMsgBox("Inicialização da Base de Dados com UG não realizada. Favor realizar esta operação nos Parâmetros da Contabilidade.", vbExclamation)
            Exit Function
        End If
        Call glbSnapShot.Close()

        glbSQL = "SELECT nrReservaSaldoCP FROM MovimentoIntegracaoPedidoLCCP"
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, fgTypeReadOptimistic, glbPlataforma) Then
            Call supSMsgBox("Inicialização da Base de Dados com UG não realizada. Favor realizar esta operação nos Parâmetros da Contabilidade.", vbExclamation)
            Exit Function
        End If
        Call glbSnapShot.Close()

        ' The full parameter row supplies locCaminho (a single space when the column is null) and
        ' a first unit gestora. Without a row both keep their earlier values, and
        ' locCdUnidadeGestora stays 0 until the expense lookup replaces it.
        glbSQL = "SELECT * FROM ParametrosIntegracaoLCCP"
        glbSQL = glbSQL & " WHERE dtAnoExercicio = " & Year(pardtMovimento)

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, fgTypeReadOptimistic, glbPlataforma, mdatCP) Then
            Exit Function
        End If
        If Not mdatCP.EOF Then
            locCaminho = If(IsNull(mdatCP("dsCaminho").Value), " ", mdatCP("dsCaminho").Value)
            locCdUnidadeGestora = mdatCP("cdUnidadeGestora").Value
        End If
        Call mdatCP.Close()

        '-------------------------------------------------------------------------------------
        'CONTROLE DE ERROS DE SERVIDORES   !!!!!!!!!

        On Error Resume Next

        ' From here to the "On Error GoTo trataerro" line, errors are ignored and execution moves
        ' on to the next statement. A failed read in this block therefore leaves variables such as
        ' locidLiquidacao or intUtilizaItemOrcamentario at their earlier values instead of
        ' aborting.
        glbSQL = "SELECT dtMovimento, idLiquidacao FROM ParametrosMovimento"
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, fgTypeReadOptimistic, locPlataformaCP) Then
            Exit Function
        End If
        If Not glbSnapShot.EOF Then
            ' glbdtMovimento is overwritten with the CP movement date. The later PR and 2004
            ' checks use its year, not the year of pardtMovimento.
            glbdtMovimento = glbSnapShot("dtMovimento").Value
            locidLiquidacao = glbSnapShot("idLiquidacao").Value
        End If
        Call glbSnapShot.Close()

        glbSQL = "SELECT sgUFPrefeitura, nrVersao, nrVersaoRelease FROM Parametros"
        If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, fgTypeReadOptimistic, locPlataformaCP, mdatCP) Then
            Exit Function
        End If
        If mdatCP.EOF Then
            Call mdatCP.Close()
            Exit Function
        Else
            ' The CP database must reach a fixed minimum nrVersao before anything is written;
            ' below it the routine warns and returns 0.
            If mdatCP("nrVersao").Value < 5010501 Then
                Call mdatCP.Close()
                Call supSMsgBox("Integração com o GARMETIX CP bloqueada para esta versão. Liberado somente para versão 5010501 ou superior do GARMETIX CP.", vbExclamation)
                Exit Function
            End If
            'Verificação se a versão da CP é compatível com a da LC, senão gerar aviso
            If mdatCP("nrVersaoRelease").Value < CDec(CStr(5200100) & Format6(CShort(310), "000")) Then
                If parIdLancamento = 2 Then
                    Call supSMsgBox("Atenção. Gravação não permitida." & vbCr & _
                                            "A versão do GARMETIX LC " & clsVersaoSistema.SistemaFormatada & _
                                                   " não está compatível com a versão do GARMETIX CP " & supEditaMascara(CStr(5200100), "###.##.##") & "." & vbCr & _
                                            "Atualize a versão do GARMETIX CP para que seja possível realizar o Estorno do Pedido de Empenho.", vbExclamation)
                Else
                    Call supSMsgBox("Atenção. Gravação não permitida." & vbCr & _
                                            "A versão do GARMETIX LC " & clsVersaoSistema.SistemaFormatada & _
                                                   " não está compatível com a versão do GARMETIX CP " & supEditaMascara(CStr(5200100), "###.##.##") & "." & vbCr & _
                                            "Atualize a versão do GARMETIX CP para que seja possível realizar a emissão do Pedido de Empenho.", vbExclamation)
                End If

                Call mdatCP.Close()
                Exit Function
            End If

            ' A further, higher minimum applies only when the CP movement year is 2004.
            If Year(glbdtMovimento) = 2004 And mdatCP("nrVersao").Value < 5030500 Then
                Call mdatCP.Close()
                Call supSMsgBox("Integração com o GARMETIX CP bloqueada para esta versão. Liberado somente para versão 5030500 ou superior do GARMETIX CP.", vbExclamation)
                Exit Function
            End If
            ' Kept globally; the value "PR" turns on the fonte-de-recursos checks below.
            glbUFPrefeitura = mdatCP("sgUFPrefeitura").Value
            locVERSAOATUAL = mdatCP("nrVersao").Value
        End If
        Call mdatCP.Close()
        '----------------------------------------------------------------------------------------------------------------
        'Versão AUDESP
        '----------------------------------------------------------------------------------------------------------------
        locusacronograma = 0
        ' Both flags use -1 as True. locusacronograma needs idPlanoContasAudesp = 2 and
        ' idcronograma above 1. intUtilizaItemOrcamentario needs only idPlanoContasAudesp = 2, and
        ' later makes the aplicação come from the reservation. Below VERSAO_AUDESP neither flag is
        ' read, so both stay 0.
        Dim intUtilizaItemOrcamentario As Short = 0
        If locVERSAOATUAL >= VERSAO_AUDESP Then
            glbSQL = "Select idPlanoContasAudesp, idCronograma, IdBloqueiaCronograma, idUtilizaItemOrcamentario From ParametrosMovimento"
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, fgTypeReadOptimistic, locPlataformaCP) Then
                Exit Function
            End If
            If Not glbSnapShot.EOF Then
                If glbSnapShot("idPlanoContasAudesp").Value = 2 And glbSnapShot("idcronograma").Value > 1 Then
                    locusacronograma = -1
                End If
                If glbSnapShot("idPlanoContasAudesp").Value = 2 Then
                    intUtilizaItemOrcamentario = -1
                End If
            End If
            Call glbSnapShot.Close()
        End If
        '----------------------------------------------------------------------------------------------------------------
        '----------------------------------------------------------------------------------------------------------------

        On Error GoTo trataerro
        '----------------------------------------------------------------------------------------------------------------

        loccdAplicacao = 0
        ' Both aplicação globals start at 0 and stay 0 when no later source supplies a value, for
        ' example when CodigoAplicacao returns no row.
        loccdAplicacaoDespesa = 0

        'Select para verificaçao de tipo de empenho
        'CP 5.0
        glbSQL = "SELECT * FROM dataview_Despesa WHERE cdDespesa = " & parcdDespesa
        ' The expense is looked up first in dataview_Despesa; when that is empty, the TOP 1 row of
        ' DATAVIEW_DESPESA_DESPESASECUNDARIA is used instead. An expense absent from both is
        ' refused. Either way, snpDespesa stays open until the end and supplies cdUnidadeGestora,
        ' cdFonteRecurso and cdAplicacaoTC.
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, fgTypeReadOptimistic, locPlataformaCP, snpDespesa) Then
            Exit Function
        End If
        If snpDespesa.EOF Then
            Call snpDespesa.Close()
            glbSQL = "SELECT TOP 1 cdDespesa as cdDespesaSecundaria, * FROM DATAVIEW_DESPESA_DESPESASECUNDARIA WHERE cdDespesa = " & parcdDespesa
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, fgTypeReadOptimistic, locPlataformaCP, snpDespesa) Then
                Call snpDespesa.Close()
                Exit Function
            Else
                If snpDespesa.EOF Then
                    Call snpDespesa.Close()
                    Call supSMsgBox("Despesa não cadastrada no GARMETIX CP.", vbExclamation)
                    Exit Function
                End If
            End If
            ' The expense's unit gestora replaces the parameter value and keys every later query
            ' and both writes.
            locCdUnidadeGestora = snpDespesa("cdUnidadeGestora").Value

            ' For PR, when the CP movement year is after 2004, a fonte of 0 is refused only for
            ' movements dated before 2013, and the expense fonte must also equal
            ' parcdFonteRecurso. Example: pardtMovimento in 2012 with fonte 0 is refused; in 2014
            ' with fonte 0 it passes the first test, then fails unless parcdFonteRecurso is also
            ' 0.
            If glbUFPrefeitura = "PR" And Year(glbdtMovimento) > 2004 Then
                If (snpDespesa("cdFonteRecurso").Value = 0 And Year(pardtMovimento) < 2013) Then
                    Call snpDespesa.Close()
                    Call supSMsgBox("Fonte de Recursos da despesa igual a 0(zero), deverá efetuar a manutenção no cadastro da despesa!", vbExclamation)
                    Exit Function
                End If
                If snpDespesa("cdFonteRecurso").Value <> parcdFonteRecurso Then
                    Call snpDespesa.Close()
                    Call supSMsgBox("Fonte de Recursos diferente da que consta no cadastro da despesa no GARMETIX CP.", vbExclamation)
                    Exit Function
                End If
            End If
        Else
            If glbUFPrefeitura = "PR" And Year(glbdtMovimento) > 2004 Then
                If (snpDespesa("cdFonteRecurso").Value = 0 And Year(pardtMovimento) < 2013) Then
                    Call snpDespesa.Close()
                    Call supSMsgBox("Fonte de Recursos da despesa igual a 0(zero), deverá efetuar a manutenção no cadastro da despesa!", vbExclamation)
                    Exit Function
                End If

                If snpDespesa("cdFonteRecurso").Value <> parcdFonteRecurso Then
                    Call snpDespesa.Close()
                    Call supSMsgBox("Fonte de Recursos diferente da que consta no cadastro da despesa no GARMETIX CP.", vbExclamation)
                    Exit Function
                End If
            End If


            ' An expense found in the main view that also has rows in DespesaSecundaria has been
            ' split in the accounting data. The movement is refused until expenses are imported
            ' again.
            glbSQL = "SELECT * FROM DespesaSecundaria WHERE cdDespesa = " & parcdDespesa
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, fgTypeReadOptimistic, locPlataformaCP, snpDespesaSecundaria) Then
                Call snpDespesa.Close()
                Exit Function
            End If
            If Not snpDespesaSecundaria.EOF Then

                Call snpDespesa.Close()
                Call snpDespesaSecundaria.Close()
                Call supSMsgBox("Despesa desdobrada na Contabilidade, deverão ser importadas a Despesas da Contabilidade novamente!", vbExclamation)
                Exit Function
            End If
            Call snpDespesaSecundaria.Close()

            locCdUnidadeGestora = snpDespesa("cdUnidadeGestora").Value
        End If

        ' For processes of 2013 or earlier, the aplicação comes from the original reservation
        ' (idTipoLancamento 1) in MovimentoIntegracaoLC, matched by process, expense, unit and
        ' reservation number. Type 99 is matched exactly, while any other type matches every
        ' non-99 row. The stored id is converted through CodigoAplicacao. A null id, a null code
        ' or no reservation row falls back to cdAplicacaoTC, but a missing CodigoAplicacao row
        ' leaves 0.
        If parAnoProcesso <= 2013 Then
            locTipoProcesso = parTipoProcesso
            glbSQL = "select cdAplicacao from MovimentoIntegracaoLC"
            glbSQL = glbSQL & " where dtAnoProcesso = " & parAnoProcesso
            If locTipoProcesso = 99 Then
                glbSQL = glbSQL & "   and cdTipoProcesso = " & locTipoProcesso
            Else
                glbSQL = glbSQL & "   and cdTipoProcesso <> 99 "
            End If
            glbSQL = glbSQL & "   and nrProcesso = " & parNrProcesso
            glbSQL = glbSQL & "   and cdDespesa = " & parcdDespesa
            glbSQL = glbSQL & "   and idTipoLancamento = 1"
            glbSQL = glbSQL & "   and cdUnidadeGestora = " & locCdUnidadeGestora
            glbSQL = glbSQL & "   and nrReservaSaldoCP = " & parNrReservaCP

            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, fgTypeReadOptimistic, locPlataformaCP) Then
                Exit Function
            End If
            If Not glbSnapShot.EOF Then
                If Not IsNull(glbSnapShot("cdAplicacao").Value) Then
                    glbSQL = "select top 1 cdAplicacao from CodigoAplicacao where idCodigoAplicacao = " & glbSnapShot("cdAplicacao").Value
                    If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, fgTypeReadOptimistic, locPlataformaCP, snpCodigoAplicacao) Then
                        Exit Function
                    End If
                    If Not snpCodigoAplicacao.EOF Then
                        If Not IsNull(snpCodigoAplicacao("cdAplicacao").Value) Then
                            loccdAplicacao = snpCodigoAplicacao("cdAplicacao").Value
                            loccdAplicacaoDespesa = snpCodigoAplicacao("cdAplicacao").Value
                        Else
                            loccdAplicacao = snpDespesa("cdAplicacaoTC").Value
                            loccdAplicacaoDespesa = snpDespesa("cdAplicacaoTC").Value
                        End If
                    End If
                    Call snpCodigoAplicacao.Close()
                Else
                    loccdAplicacao = snpDespesa("cdAplicacaoTC").Value
                    loccdAplicacaoDespesa = snpDespesa("cdAplicacaoTC").Value

                End If
            Else
                loccdAplicacao = snpDespesa("cdAplicacaoTC").Value
                loccdAplicacaoDespesa = snpDespesa("cdAplicacaoTC").Value
            End If
            Call glbSnapShot.Close()

        Else
            ' processo vigente: a CP tem a aplicação
            loccdAplicacao = snpDespesa("cdAplicacaoTC").Value
            loccdAplicacaoDespesa = snpDespesa("cdAplicacaoTC").Value
        End If

        ' This fonte check runs again after either lookup path, against whichever row snpDespesa
        ' now holds; Val is applied to the parameter before comparing.
        If glbUFPrefeitura = "PR" And Year(glbdtMovimento) > 2004 Then
            If (snpDespesa("cdFonteRecurso").Value = 0 And Year(pardtMovimento) < 2013) Then
                Call snpDespesa.Close()
                Call supSMsgBox("Fonte de Recursos da despesa igual a 0(zero), deverá efetuar a manutenção no cadastro da despesa!", vbExclamation)
                Exit Function
            End If

            If snpDespesa("cdFonteRecurso").Value <> Val(parcdFonteRecurso) Then
                Call snpDespesa.Close()
                Call supSMsgBox("Fonte de Recursos difere da fonte de recursos do cadastro da Despesa!", vbExclamation)
                Exit Function
            End If
        End If

        ' Issues store a single-space empenho number and year 0; only reversals replace them with
        ' the empenho tied to the stored pedido.
        locnrEmpenho = " "
        locdtAnoEmpenho = 0

        ' On an issue the caller's process type is written; a reversal overwrites it with the type
        ' recorded on the original pedido.
        locTipoProcesso = parTipoProcesso
        '------------verifica se o pedido esta no ano certo de acordo com a Dtmovimento informada na tela do pedido
        If parIdLancamento = 2 Then

            ' The original pedido is searched on the main database among rows already processed
            ' (idAtualizacao = 1) whose movement year equals parDtAnoEmpenho; without such a row
            ' the reversal is refused.
            glbSQL = "SELECT * FROM MovimentoIntegracaoPedidoLCCP"
            glbSQL = glbSQL & " WHERE nrPedidoEmpenho = " & parnrPedido
            glbSQL = glbSQL & " AND dtAnoProcesso = " & parAnoProcesso
            glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso
            glbSQL = glbSQL & " AND cdDespesa = " & parcdDespesa
            glbSQL = glbSQL & " AND cdFornecedor = " & parCdFornecedor
            glbSQL = glbSQL & " AND idAtualizacao = 1"
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & locCdUnidadeGestora
            glbSQL = glbSQL & " AND YEAR(dtmovimento)= " & parDtAnoEmpenho

            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, fgTypeReadOptimistic, glbPlataforma, datPedido) Then
                Exit Function
            End If
            If datPedido.EOF Then
                Call snpDespesa.Close()
                Call datPedido.Close()
                Call supSMsgBox("Empenho não cadastrado, ou não foi atualizado no GARMETIX CP.", vbExclamation)
                Exit Function

            End If

            locnrEmpenho = datPedido("nrEmpenho").Value
            locdtAnoEmpenho = datPedido("dtAnoEmpenho").Value
            locTipoProcesso = datPedido("cdTipoProcesso").Value
            ' A reservation number of 0 is filled from the stored pedido and, being ByRef,
            ' returned to the caller; a non-zero value is kept as passed.
            If parNrReservaCP = 0 Then
                parNrReservaCP = datPedido("nrReservaSaldoCP").Value
            End If

            Call datPedido.Close()
            ''''''----------------------------------------------------------------------------------
            'busca o empenho vinculado ao pedido de empenho para validar 

            locTipoEmpenho = 0
            ' The empenho type is read from the movement database with the number and year taken
            ' from the pedido; the text number is embedded in single quotes.
            glbSQL = "SELECT cdTipoEmpenho FROM Empenho"
            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & locCdUnidadeGestora
            glbSQL = glbSQL & " AND dtAnoEmissao = " & locdtAnoEmpenho
            glbSQL = glbSQL & " AND nrEmpenho = '" & locnrEmpenho & "'"
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, fgTypeReadOptimistic, glbPlataforma, mdatEmpenho) Then
                Exit Function
            End If
            If mdatEmpenho.EOF Then
                Call snpDespesa.Close()
                Call mdatEmpenho.Close()
                Call supSMsgBox("Empenho não cadastrado no GARMETIX CP.", vbExclamation)
                Exit Function
            Else
                locTipoEmpenho = mdatEmpenho("cdTipoEmpenho").Value
                Call mdatEmpenho.Close()
            End If

            locSaldoAnulacao = 0
            ' The reversible balance of the main empenho (nrSequenciaSubempenho = 0) is empenhado
            ' minus anulado when the empenho type is 1 and idLiquidacao is 3; otherwise liquidado
            ' is also subtracted. Example: empenhado 500, anulado 100 and liquidado 150 give 400
            ' in the first case and 250 in the second, so a reversal of 300 passes only the first.
            If locTipoEmpenho = 1 And locidLiquidacao = 3 Then
                glbSQL = "SELECT SUM(vlEmpenhado - vlAnulado) as SaldoAnulacao FROM ValoresEmpenho "
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & locCdUnidadeGestora
                glbSQL = glbSQL & "   AND dtAnoEmissao = " & locdtAnoEmpenho
                glbSQL = glbSQL & "   AND nrEmpenho = '" & locnrEmpenho & "'"
                glbSQL = glbSQL & "   AND nrSequenciaSubempenho = 0"
            Else
                glbSQL = "SELECT SUM(vlEmpenhado - vlAnulado - vlLiquidado) as SaldoAnulacao FROM ValoresEmpenho "
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & locCdUnidadeGestora
                glbSQL = glbSQL & "   AND dtAnoEmissao = " & locdtAnoEmpenho
                glbSQL = glbSQL & "   AND nrEmpenho = '" & locnrEmpenho & "'"
                glbSQL = glbSQL & "   AND nrSequenciaSubempenho = 0"

            End If

            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, fgTypeReadOptimistic, glbPlataforma, mdatEmpenho) Then
                Exit Function
            End If
            If mdatEmpenho.EOF Then
                Call snpDespesa.Close()
                Call mdatEmpenho.Close()
                Call supSMsgBox("Empenho não cadastrado no GARMETIX CP.", vbExclamation)
                Exit Function
            Else
                ' A SUM over no matching rows yields null, which becomes 0 here, so any positive
                ' reversal amount is then refused.
                locSaldoAnulacao = If(IsNull(mdatEmpenho("SaldoAnulacao").Value), 0, mdatEmpenho("SaldoAnulacao").Value)
                If parVlMovimento > locSaldoAnulacao Then
                    Call snpDespesa.Close()
                    Call mdatEmpenho.Close()
                    Call supSMsgBox("Empenho sem saldo para anular este valor!", vbExclamation)
                    Exit Function
                End If
                Call mdatEmpenho.Close()
            End If

        End If

        '-----------------------------------------------------------------------------------------------------------
        If intUtilizaItemOrcamentario Then
            glbSQL = "Select TOP 1 cdAplicacao From ReservaSaldo WHERE cdUnidadeGestora = " & locCdUnidadeGestora
            glbSQL = glbSQL & " AND nrNotaReservaSaldo = " & parNrReservaCP
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, fgTypeReadOptimistic, locPlataformaCP) Then
                Exit Function
            End If
            If Not glbSnapShot.EOF Then
                loccdAplicacao = funRetornaCdAplicacaoID(glbSnapShot("cdAplicacao").Value)
            End If
            Call glbSnapShot.Close()
        End If


        '----------------------------------------------------------------------------------------------------------
        'verificar se o valor a estornar não vai fazer com que o saldo da naf fique negativa


        glbSQL = "SELECT * FROM MovimentoIntegracaoPedidoLC "
        ' Refuses a movement identical to one already processed: same day, type, expense,
        ' supplier, process, pedido and unit, plus the same sequence on reversals.
        glbSQL = glbSQL & " WHERE idAtualizacao = 1"
        glbSQL = glbSQL & "   AND dtMovimento = #" & Format6(pardtMovimento, "MM/DD/YYYY") & "#"
        glbSQL = glbSQL & "   AND idTipoLancamento = " & parIdLancamento
        glbSQL = glbSQL & "   AND cdDespesa = " & parcdDespesa
        glbSQL = glbSQL & "   AND cdFornecedor = " & parCdFornecedor
        glbSQL = glbSQL & "   AND dtAnoProcesso = " & parAnoProcesso
        glbSQL = glbSQL & "   AND nrProcesso = " & parNrProcesso
        glbSQL = glbSQL & "   AND nrPedidoEmpenho = " & parnrPedido
        glbSQL = glbSQL & "   AND cdUnidadeGestora = " & locCdUnidadeGestora
        If parIdLancamento = 2 Then

            glbSQL = glbSQL & " AND nrSequencia = " & parSEQUENCIA
        End If

        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, fgTypeReadOptimistic, locPlataformaCP, mdatTemp) Then
            Exit Function
        End If
        If Not mdatTemp.EOF Then
            Call mdatTemp.Close()
            Call snpDespesa.Close()
            Call supSMsgBox("Pedido de Empenho já atualizado na Contabilidade!", vbExclamation)
            Exit Function
        Else
            mdatTemp.Close()

            If parIdLancamento = 1 Then
                ' On issues, the amounts already reserved by earlier pedidos against this
                ' reservation, on any day and in any update state, plus the current parVlReserva,
                ' must not exceed the reservation total. Example: a reservation of 1000 with 700
                ' already used and 400 now gives 1100, so the movement is refused and the message
                ' reports -100.
                glbSQL = "SELECT SUM(VlReservado) AS ValorEstorno FROM MovimentoIntegracaoPedidoLC"
                glbSQL = glbSQL & " WHERE idTipoLancamento = " & parIdLancamento
                glbSQL = glbSQL & " AND cdDespesa = " & parcdDespesa
                glbSQL = glbSQL & " AND dtAnoProcesso = " & parAnoProcesso
                glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & locCdUnidadeGestora
                glbSQL = glbSQL & " AND nrReservaSaldoCP = " & parNrReservaCP

                If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, fgTypeReadOptimistic, locPlataformaCP, mdatTemp) Then
                    Exit Function
                End If
                If Not mdatTemp.EOF Then

                    ' The total counts only type-1 rows of non-99 processes with the same
                    ' converted aplicação. When any processed type-2 row exists for the same keys,
                    ' no rows qualify, the sum is null, and the movement is refused with the
                    ' read-error message.
                    glbSQL = "SELECT sum(vlMovimento) as ValorReserva FROM MovimentoIntegracaoLC"
                    glbSQL = glbSQL & " WHERE cdDespesa = " & parcdDespesa
                    glbSQL = glbSQL & " AND dtAnoProcesso = " & parAnoProcesso
                    glbSQL = glbSQL & " AND cdTipoProcesso <> 99 "
                    glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso
                    glbSQL = glbSQL & " AND idTipoLancamento = 1"
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & locCdUnidadeGestora
                    glbSQL = glbSQL & " AND nrReservaSaldoCP = " & parNrReservaCP
                    glbSQL = glbSQL & " AND cdAplicacao = " & funRetornaidCdAplicacao(loccdAplicacao)

                    'NÃO PODE EXISTIR NA PLANILHA DE Contabilidade UMA VEZ CADASTRADA UMA RESERVA
                    'APARECER UMA RESERVA PELA LIC.
                    glbSQL = glbSQL & " AND NOT EXISTS (SELECT * FROM MovimentoIntegracaoLC WHERE idAtualizacao = 1"
                    glbSQL = glbSQL & " AND cdDespesa = " & parcdDespesa
                    glbSQL = glbSQL & " AND dtAnoProcesso = " & parAnoProcesso
                    glbSQL = glbSQL & " AND cdTipoProcesso <> 99 "
                    glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso
                    glbSQL = glbSQL & " AND idTipoLancamento = 2"
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & locCdUnidadeGestora
                    glbSQL = glbSQL & " AND nrReservaSaldoCP = " & parNrReservaCP
                    glbSQL = glbSQL & " AND cdAplicacao = " & funRetornaidCdAplicacao(loccdAplicacao)
                    glbSQL = glbSQL & ")"


                    If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, fgTypeReadOptimistic, locPlataformaCP) Then
                        Exit Function
                    End If
                    If glbSnapShot.EOF Then
                        Call supSMsgBox("Erro na leitura da Reserva de saldo da integração." & vbCr & vbCr & _
                                        "Unidade Gestora: " & locCdUnidadeGestora & vbCr & _
                                        "Reserva de Saldo No. " & parNrReservaCP, vbExclamation)
                        Call mdatTemp.Close()
                        Call glbSnapShot.Close()
                        Exit Function
                    Else
                        If IsNull(glbSnapShot("ValorReserva").Value) Then
                            Call supSMsgBox("Erro na leitura da Reserva de saldo da integração." & vbCr & vbCr & _
                                            "Unidade Gestora: " & locCdUnidadeGestora & vbCr & _
                                            "Reserva de Saldo No. " & parNrReservaCP, vbExclamation)
                            Call mdatTemp.Close()
                            Call glbSnapShot.Close()
                            Exit Function
                        Else
                            If (If(IsNull(mdatTemp("ValorEstorno").Value), 0, mdatTemp("ValorEstorno").Value) + parVlReserva) > glbSnapShot("ValorReserva").Value Then
                                Call supSMsgBox("GARMETIX CP - Valor que está sendo estornado no pedido de empenho supera o valor reservado!" & vbCr & vbCr & _
                                        "Unidade Gestora: " & locCdUnidadeGestora & vbCr & _
                                        "Reserva de Saldo No. " & parNrReservaCP & vbCr & vbCr & _
                                        "Valor do Estorno (Já gravados): " & Format6(If(IsNull(mdatTemp("ValorEstorno").Value), 0, mdatTemp("ValorEstorno").Value), "#,##0.00") & vbCr & _
                                        "Valor do Estorno Atual...........: " & Format6(parVlReserva, "#,##0.00") & vbCr & _
                                        "Valor da Reserva.................: " & Format6(glbSnapShot("ValorReserva").Value, "#,##0.00") & vbCr & vbCr & _
                                        "Valor da Reserva iria ficar negativo em " & Format6(glbSnapShot("ValorReserva").Value - (If(IsNull(mdatTemp("ValorEstorno").Value), 0, mdatTemp("ValorEstorno").Value) + parVlReserva), "#,##0.00"), vbExclamation)
                                Call mdatTemp.Close()
                                Call glbSnapShot.Close()
                                Exit Function
                            End If
                        End If
                    End If
                    Call mdatTemp.Close()
                    Call glbSnapShot.Close()
                End If
            End If
        End If

        ' From here on, rows are written as pending (idAtualizacao = 0). AtualizaVersaoIntegracao
        ' is called with the year's integration data before either write.
        intIdAtualizacao = 0
        Call AtualizaVersaoIntegracao(RetornaDadosIntegracao(Year(pardtMovimento)))

        ' A pending row with the same key is accumulated into rather than duplicated, so repeated
        ' calls on one day merge before processing. Example: a pending vlMovimento of 200 plus a
        ' new 50 becomes 250, and vlReservado grows the same way.
        glbSQL = "SELECT nrProcesso FROM MovimentoIntegracaoPedidoLC WHERE idAtualizacao = " & intIdAtualizacao
        glbSQL = glbSQL & " AND dtMovimento = #" & Format6(pardtMovimento, "MM/DD/YYYY") & "#"
        glbSQL = glbSQL & " AND idTipoLancamento = " & parIdLancamento
        glbSQL = glbSQL & " AND cdDespesa = " & parcdDespesa
        glbSQL = glbSQL & " AND cdFornecedor = " & parCdFornecedor
        glbSQL = glbSQL & " AND dtAnoProcesso = " & parAnoProcesso
        glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso
        glbSQL = glbSQL & " AND nrPedidoEmpenho = " & parnrPedido
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & locCdUnidadeGestora
        If parIdLancamento = 2 Then
            glbSQL = glbSQL & " AND nrSequencia = " & parSEQUENCIA
        End If

        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, fgTypeReadOptimistic, locPlataformaCP, mdatTemp) Then
            Exit Function
        End If
        If mdatTemp.EOF Then
            ' Texts are wrapped in double quotes after supDuplicaAspas. The supplier name is cut
            ' to 50 characters and the dispensa reason to 500, and a blank value becomes a single
            ' space. Dates go in as #mm/dd/yyyy# literals and amounts in the American number
            ' format.
            glbSQL = "INSERT INTO MovimentoIntegracaoPedidoLC (cdUnidadeGestora, idAtualizacao, idTipoLancamento, "
            glbSQL = glbSQL & "dtAnoProcesso, cdTipoProcesso, nrProcesso, nrModalidade, cdDespesa, "
            glbSQL = glbSQL & "cdFornecedor, dtMovimento, nrPedidoEmpenho, vlMovimento, nmFornecedor, "
            glbSQL = glbSQL & "nrCgcCpf, vlReservado, dtHomologacao, dsMotivoDispensa, dtAnoEmpenho, nrEmpenho, cdFonteRecurso "
            glbSQL = glbSQL & ", cdAplicacao"
            glbSQL = glbSQL & ", nrSequencia, dtVencimento, nrPedidoEmpenhoCompl, nrReservaSaldoCP, nrDocumentoEstrangeiro "
            glbSQL = glbSQL & ", dtAnoProcessoAdministrativo, nrProcessoAdministrativo "
            glbSQL = glbSQL & ") "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & locCdUnidadeGestora
            glbSQL = glbSQL & ", " & intIdAtualizacao
            glbSQL = glbSQL & ", " & parIdLancamento
            glbSQL = glbSQL & ", " & parAnoProcesso
            glbSQL = glbSQL & ", " & locTipoProcesso
            glbSQL = glbSQL & ", " & parNrProcesso
            glbSQL = glbSQL & ", " & parNrModalidade
            glbSQL = glbSQL & ", " & parcdDespesa
            glbSQL = glbSQL & ", " & parCdFornecedor
            glbSQL = glbSQL & ", #" & Format6(pardtMovimento, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & ", " & parnrPedido
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(parVlMovimento)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Mid(If(Trim(parnmFornecedor) = "", " ", parnmFornecedor), 1, 50)) & Chr(34)
            glbSQL = glbSQL & ", " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parnrCgcCpf), fgCTypeValue, False)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(parVlReserva)
            glbSQL = glbSQL & ", #" & Format6(parDtHomologacao, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Mid(If(Trim(parDsMotivoDispensa & "") = "", " ", parDsMotivoDispensa), 1, 500)) & Chr(34)
            glbSQL = glbSQL & ", " & locdtAnoEmpenho
            glbSQL = glbSQL & ", '" & locnrEmpenho & "'"
            glbSQL = glbSQL & ", " & parcdFonteRecurso
            ' This table stores the aplicação converted by funRetornaidCdAplicacao, while the LCCP
            ' insert below stores loccdAplicacao unconverted.
            glbSQL = glbSQL & ", " & funRetornaidCdAplicacao(loccdAplicacao)
            glbSQL = glbSQL & ", " & parSEQUENCIA
            glbSQL = glbSQL & ", #" & Format6(parDtVencimento, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & ", " & parComplementar
            glbSQL = glbSQL & ", " & parNrReservaCP
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(parnrDocumentoEstrangeiro) & Chr(34)
            glbSQL = glbSQL & ", " & parDtAnoProcessoAdministrativo
            glbSQL = glbSQL & ", " & parNrProcessoAdministrativo
            glbSQL = glbSQL & ")"
        Else

            ' The update adds the new amounts and overwrites the processo-administrativo fields;
            ' every other column keeps the value from the first insert.
            glbSQL = "UPDATE MovimentoIntegracaoPedidoLC SET "
            glbSQL = glbSQL & "vlMovimento = vlMovimento + " & supConverteNumeroFormatoAmericano(parVlMovimento)
            glbSQL = glbSQL & ", vlReservado = vlReservado + " & supConverteNumeroFormatoAmericano(parVlReserva)
            glbSQL = glbSQL & ", dtAnoProcessoAdministrativo = " & parDtAnoProcessoAdministrativo
            glbSQL = glbSQL & ", nrProcessoAdministrativo = " & parNrProcessoAdministrativo
            glbSQL = glbSQL & " WHERE idAtualizacao = " & intIdAtualizacao
            glbSQL = glbSQL & " AND dtMovimento = #" & Format6(pardtMovimento, "MM/DD/YYYY") & "#"
            glbSQL = glbSQL & " AND idTipoLancamento = " & parIdLancamento
            glbSQL = glbSQL & " AND cdDespesa = " & parcdDespesa
            glbSQL = glbSQL & " AND cdFornecedor = " & parCdFornecedor
            glbSQL = glbSQL & " AND dtAnoProcesso = " & parAnoProcesso
            glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso
            glbSQL = glbSQL & " AND nrPedidoEmpenho = " & parnrPedido
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & locCdUnidadeGestora
            If parIdLancamento = 2 Then
                glbSQL = glbSQL & " AND nrSequencia = " & parSEQUENCIA
            End If
        End If
        ' Closed before the write; the statement text is still held in glbSQL.
        Call mdatTemp.Close()

        ' fgTypeUpdate executes the statement instead of opening a recordset; a failure stops here
        ' with 0 before the main-database table is touched.
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, fgTypeUpdate, locPlataformaCP) Then
            Exit Function
        End If

        ' The same pending-row check on the main database. This key omits idTipoLancamento, and
        ' the update below also filters on the processo-administrativo fields without changing
        ' them.
        glbSQL = "SELECT nrProcesso FROM MovimentoIntegracaoPedidoLCCP WHERE idAtualizacao = " & intIdAtualizacao
        glbSQL = glbSQL & " AND dtMovimento = #" & Format6(pardtMovimento, "MM/DD/YYYY") & "#"
        glbSQL = glbSQL & " AND cdDespesa = " & parcdDespesa
        glbSQL = glbSQL & " AND cdFornecedor = " & parCdFornecedor
        glbSQL = glbSQL & " AND dtAnoProcesso = " & parAnoProcesso
        glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso
        glbSQL = glbSQL & " AND nrPedidoEmpenho = " & parnrPedido
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & locCdUnidadeGestora
        If parIdLancamento = 2 Then
            glbSQL = glbSQL & " AND nrSequencia = " & parSEQUENCIA
        End If
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, fgTypeReadOptimistic, glbPlataforma, datPedido) Then
            Exit Function
        End If
        ' Inserts a new pending row, or adds the movement and reserved amounts into the existing
        ' one, with the same value formatting as the movement-database write.
        If datPedido.EOF Then
            glbSQL = "INSERT INTO MovimentoIntegracaoPedidoLCCP ("
            glbSQL = glbSQL & "cdUnidadeGestora, idAtualizacao, idTipoLancamento, dtAnoProcesso, cdTipoProcesso, "
            glbSQL = glbSQL & "nrProcesso, nrModalidade, cdDespesa, cdFornecedor, dtMovimento, "
            glbSQL = glbSQL & "nrPedidoEmpenho, vlMovimento, nmFornecedor, nrCgcCpf, vlReservado, "
            glbSQL = glbSQL & "dtHomologacao, dsMotivoDispensa, dtAnoEmpenho, nrEmpenho, cdFonteRecurso "
            glbSQL = glbSQL & ", cdAplicacao"
            glbSQL = glbSQL & ", nrSequencia, dtVencimento, nrPedidoEmpenhoCompl, nrReservaSaldoCP, nrDocumentoEstrangeiro "
            glbSQL = glbSQL & ", dtAnoProcessoAdministrativo, nrProcessoAdministrativo"

            glbSQL = glbSQL & ") "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & locCdUnidadeGestora
            glbSQL = glbSQL & ", " & intIdAtualizacao
            glbSQL = glbSQL & ", " & parIdLancamento
            glbSQL = glbSQL & ", " & parAnoProcesso
            glbSQL = glbSQL & ", " & locTipoProcesso
            glbSQL = glbSQL & ", " & parNrProcesso
            glbSQL = glbSQL & ", " & parNrModalidade
            glbSQL = glbSQL & ", " & parcdDespesa
            glbSQL = glbSQL & ", " & parCdFornecedor
            glbSQL = glbSQL & ", #" & Format6(pardtMovimento, "MM/DD/YYYY") & "#"
            glbSQL = glbSQL & ", " & parnrPedido
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(parVlMovimento)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Mid(If(Trim(parnmFornecedor) = "", " ", parnmFornecedor), 1, 50)) & Chr(34)
            glbSQL = glbSQL & ", " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parnrCgcCpf), fgCTypeValue, False)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(parVlReserva)
            glbSQL = glbSQL & ", #" & Format6(parDtHomologacao, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Mid(If(Trim(parDsMotivoDispensa) = "", " ", parDsMotivoDispensa), 1, 500)) & Chr(34)
            glbSQL = glbSQL & ", " & locdtAnoEmpenho
            glbSQL = glbSQL & ", '" & locnrEmpenho & "'"
            glbSQL = glbSQL & ", " & parcdFonteRecurso
            glbSQL = glbSQL & ", " & loccdAplicacao
            glbSQL = glbSQL & ", " & parSEQUENCIA
            glbSQL = glbSQL & ", #" & Format6(parDtVencimento, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & ", " & parComplementar
            glbSQL = glbSQL & ", " & parNrReservaCP
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(parnrDocumentoEstrangeiro) & Chr(34)
            glbSQL = glbSQL & ", " & parDtAnoProcessoAdministrativo
            glbSQL = glbSQL & ", " & parNrProcessoAdministrativo
            glbSQL = glbSQL & ")"
        Else
            glbSQL = "UPDATE MovimentoIntegracaoPedidoLCCP SET "
            glbSQL = glbSQL & "vlMovimento = vlMovimento + " & supConverteNumeroFormatoAmericano(parVlMovimento)
            glbSQL = glbSQL & ", vlReservado = vlReservado + " & supConverteNumeroFormatoAmericano(parVlReserva)
            glbSQL = glbSQL & " WHERE idAtualizacao = " & intIdAtualizacao
            glbSQL = glbSQL & " AND dtMovimento = #" & Format6(pardtMovimento, "MM/DD/YYYY") & "#"
            glbSQL = glbSQL & " AND cdDespesa = " & parcdDespesa
            glbSQL = glbSQL & " AND cdFornecedor = " & parCdFornecedor
            glbSQL = glbSQL & " AND dtAnoProcesso = " & parAnoProcesso
            glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso
            glbSQL = glbSQL & " AND nrPedidoEmpenho = " & parnrPedido
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & locCdUnidadeGestora
            glbSQL = glbSQL & " AND dtAnoProcessoAdministrativo = " & parDtAnoProcessoAdministrativo
            glbSQL = glbSQL & " AND nrProcessoAdministrativo = " & parNrProcessoAdministrativo
            If parIdLancamento = 2 Then
                glbSQL = glbSQL & " AND nrSequencia = " & parSEQUENCIA
            End If
        End If

        ' The final statement text is also left in the global glbComandoSQLEmpenho.
        glbComandoSQLEmpenho = glbSQL

        Call datPedido.Close()

        ' A failure here returns 0 even though the MovimentoIntegracaoPedidoLC write has already
        ' run.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, fgTypeUpdate, glbPlataforma) Then
            Exit Function
        End If
        Call snpDespesa.Close()

        ' The only point that reports success after writing.
        funIntLicitacaoPedido_PCASP = True

        Exit Function
trataerro:
        ' Restores the default pointer. A supVerificaErro result of 1 retries the failing
        ' statement with Resume; any other result leaves with the result still 0.
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : Exit Function
            Case Else : Exit Function
        End Select
erroGeral:
        ' Reached only from errors raised before the "On Error Resume Next" line; shows the
        ' translated error as critical and returns 0.
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function


End Module
