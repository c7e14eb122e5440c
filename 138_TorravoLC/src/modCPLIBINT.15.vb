' Validates and posts one balance reservation (paridmovimento 1) or one reversal of a reservation
' (paridmovimento 2) for a single expense into the accounting movement database. It then mirrors
' the entry into the integration tables and, when enabled, into the disbursement schedule tables.
' The single function runs a fixed sequence: integration switches and schema probes, accounting
' version and settings, expense and funding-source checks, balance and quota checks, numbering,
' and then writes to ReservaSaldo, Movimento, SaldoContaContabil, SaldoDespesa,
' MovimentoIntegracaoLC, MovimentoIntegracaoLCCP and the schedule tables. Data moves through the
' global connections, the shared glbSQL/glbSnapShot pair and module-level loc* fields that this
' function resets and fills. There is no transaction handling here, so writes already executed
' stay in place when a later step returns early.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary

Partial Public Module modCPLIBINT

#Region "Funções Auxiliares"
    ''' <summary>
    ''' Returns -1 when the whole posting succeeded, and also when integration is switched off for
    ''' the year. Any other early exit returns 0. parcdDespesa and parVlMovimento are ByRef: a
    ''' secondary-expense code is replaced with its parent expense code, and the amount is handed
    ''' back rounded to two decimals. parnrReservaSaldoCP is only used for reversals, to pick the
    ''' reservation being reversed. The two administrative-process parameters are written only into
    ''' MovimentoIntegracaoLCCP.
    ''' </summary>
    Private Function funIntLicitacaoReserva_Ate2012(ByVal pardtMovimento As Object, ByVal paridmovimento As Short, ByVal parAnoProcesso As Short, ByVal parTipoProcesso As Short, _
                                     ByVal parNrProcesso As Integer, ByVal parTipoModalidade As Short, _
                                     ByRef parcdDespesa As Integer, ByRef parVlMovimento As Decimal, _
                                     ByVal pardsHistorico As String, ByVal parfonterecurso As Integer,
                                     ByVal parPedidoEmpenho As Integer, ByVal parComplementar As Short, ByVal parcdAplicacao As Integer, _
                                     Optional ByVal parnrReservaSaldoCP As Integer = 0,
                                     Optional ByVal parDtAnoProcessoAdministrativo As Short = 0,
                                     Optional ByVal parNrProcessoAdministrativo As Integer = 0) As Short

        ' The amount is rounded to two decimals before any check. Balance comparisons and the SQL
        ' literals therefore all use the same value, and the caller's variable receives the
        ' rounded figure too.
        parVlMovimento = Format6(parVlMovimento, "0.00")

        ' Until the LbTrataErro handler is installed further down, runtime errors show a
        ' translated message and return the failure value.
        On Error GoTo LbErrunFunction

        ' IntFuncao stays 0 (failure) on every early return, except the three integration-switch
        ' returns just below, which set it to -1 first.
        Dim IntFuncao As Short = 0
        Dim curSaldoDespesa As Decimal
        Dim curSaldoAno As Decimal
        Dim curSaldoReserva As Decimal
        Dim intAnoNotaReserva As Integer
        Dim intNotaReserva As Integer
        Dim CurSaldoUG As Decimal = 0
        Dim IntListaUG As Integer
        Dim intNotaDisponivel As Integer
        Dim intNotaReservaCP As Integer
        Dim intUG As Short = 0
        Dim dblSequencia As Decimal = 0
        Dim bytExisteHistorico As Short = 0
        Dim bytExisteUsuI As Short
        Dim bytUtilizaCotas As Short
        Dim bytBloqueiaSaldoCota As Short
        Dim curSaldoCotas As Decimal
        Dim curSaldoEmpenhado As Decimal
        Dim curSaldoDisponivel As Decimal
        Dim intMesColuna As Short

        Dim snpTemp1 As DAORecordset
        Dim snpTemp2 As DAORecordset
        Dim snpTemp3 As DAORecordset
        Dim snpTemp4 As DAORecordset
        Dim snpTemp5 As DAORecordset
        Dim snpTemp6 As DAORecordset
        Dim snpTemp7 As DAORecordset
        Dim snpTemp8 As DAORecordset
        Dim snpTemp12 As DAORecordset
        Dim snpTemp13 As DAORecordset

        Dim snpTemp As DAORecordset

        Dim nrReservaSaldoCP As Integer
        Dim intContaContabilGrupoCP As Integer
        Dim intNrSequenciaSistema As Integer

        Dim strIntBaseRPPS As Short

        Dim intComplementarAnoAnterior As Short
        Dim bytConsisteFontePadraoCP As Short = -1

        Dim bytUtilizaCronograma As Short = 0
        Dim bytBloqueiaCron As Short = 0
        Dim bytIdUsaItemOrcamentario2 As Short = 0
        Dim bytIdUsaItemOrcamentario As Short = 0

        Dim dblAplicacao As Decimal

        Dim CurSaldoCronograma As Decimal
        Dim CurSaldoEmpenhoCron As Decimal
        Dim curvldespesa As Decimal
        Dim curvctotrimestrais As Decimal
        Dim curvctorealizada As Decimal

        Dim bytidcotasTrimestrais As Short
        Dim bytidBloqueiaSaldocota As Short
        Dim bytIdSequenciaEmpenhoUG As Short
        Dim intNrReservaCP As Integer
        Dim bytMes As Short

        'Inicializa variáveis de cronograma
        locusacronograma = 0
        ' The loc* names are not locals. They are reset on each call so that values filled by this
        ' call (date, UG, reservation number, schedule accounts) never carry over from a previous
        ' call.
        locVERSAOATUAL = ""
        locCdGrupoDespesa = 0
        loccdFonteRecurso = 0
        loccdAplicacao = 0
        loccdAplicacaoDespesa = 0
        locvldisponivel = Nothing
        locdtMovimento = 0
        loccdug = 0
        locidmovimento = Nothing
        locNrnotaReserva = Nothing
        locnrComplHistorico = Nothing
        locnrsequenciaSistema = Nothing
        locnrSequencia = Nothing
        loccdCCdisponivel = Nothing
        loccdCCreserva = Nothing

        '-------------------------------------------------------------------------------
        'Valida ID de Importação Liberada e se está habilitada a Integração LC x CP
        '-------------------------------------------------------------------------------
        glbSQL = "SELECT idIntegracao, idLancaReserva FROM ParametrosIntegracaoLCCP"
        ' The integration parameters are looked up by the year of the movement date. The
        ' accounting-side checks further down use glbdtMovimento instead.
        glbSQL = glbSQL & " WHERE dtAnoExercicio = " & Year(pardtMovimento)
        If Not supCreateRecordset(glbSQL, , glbDatabase, glbDataBaseODBC, TpRsPadrao, glbPlataforma, snpTemp) Then
            Return IntFuncao
        End If

        ' A missing parameter row for the year counts as "integration not enabled". The function
        ' returns -1 without showing any message.
        If Not snpTemp.EOF Then
            bytUtilizaCotas = snpTemp("idIntegracao").Value
            bytExisteUsuI = snpTemp("idLancaReserva").Value
        Else
            IntFuncao = -1
            snpTemp.Close()
            Return IntFuncao
        End If

        snpTemp.Close()

        ' Both idIntegracao and idLancaReserva must equal 2 for reservations to be posted. Any
        ' other value returns -1 silently, the same code the caller gets on success.
        If bytUtilizaCotas <> 2 Then
            IntFuncao = -1
            Return IntFuncao
        End If

        If bytExisteUsuI <> 2 Then
            IntFuncao = -1
            Return IntFuncao
        End If

        '-------------------------------------------------------------------------------
        'Apurar Unidade Gestora inicializada
        '-------------------------------------------------------------------------------
        glbSQL = "SELECT cdUnidadeGestora FROM ParametrosIntegracaoLCCP"
        glbSQL = glbSQL & " WHERE dtAnoExercicio = " & Year(pardtMovimento)
        ' These SELECTs are schema probes. A query that fails is taken to mean that the
        ' integration tables have not been initialised with the required columns
        ' (cdUnidadeGestora, nrReservaSaldoCP), and the function stops with a message.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TpRsPadrao, glbPlataforma) Then
            supSMsgBox("Inicialização da Base de Dados com UG não realizada. Favor realizar esta operação nos Parâmetros da Contabilidade.", vbExclamation)
            Return IntFuncao
        End If
        glbSnapShot.Close()

        glbSQL = "SELECT cdUnidadeGestora FROM MovimentoIntegracaoPedidoLCCP"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TpRsPadrao, glbPlataforma) Then
            supSMsgBox("Inicialização da Base de Dados com UG não realizada. Favor realizar esta operação nos Parâmetros da Contabilidade.", vbExclamation)
            Return IntFuncao
        End If
        glbSnapShot.Close()

        '-------------------------------------------------------------------------------
        'Verificar se foi incluído o campo nrReservaSaldoCP nos índices da tabela MovimentoIntegracaoLCCP
        '-------------------------------------------------------------------------------
        glbSQL = "SELECT nrReservaSaldoCP FROM MovimentoIntegracaoPedidoLCCP"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TpRsPadrao, glbPlataforma) Then
            supSMsgBox("Inicialização da Base de Dados com UG não realizada. Favor realizar esta operação nos Parâmetros da Contabilidade.", vbExclamation)
            Return IntFuncao
        End If
        glbSnapShot.Close()

        Dim intCol As Short

        ' On platform 1 the DAO table definitions are inspected directly. Every index of
        ' MovimentoIntegracaoLCCP must list nrReservaSaldoCP among its fields, or the function
        ' stops.
        If glbPlataforma = 1 Then
            For intCol = 0 To glbDatabase.TableDefs("MovimentoIntegracaoLCCP").Indexes.Count - 1
                If InStr(glbDatabase.TableDefs("MovimentoIntegracaoLCCP").Indexes(intCol).Fields, "nrReservaSaldoCP") = 0 Then
                    supSMsgBox("Inicialização da Base de Dados p/ inclusão do 'nrReservaSaldoCP' na chave não realizada. Favor realizar esta operação nos Parâmetros da Contabilidade.", vbExclamation)
                    Return IntFuncao
                End If
            Next
        Else
            ' On the other platforms supTrataDependenciaTabela leaves its result in glbSnapShot.
            ' An empty result means nrReservaSaldoCP is not part of the key.
            supTrataDependenciaTabela(glbDatabase, glbDataBaseODBC, glbPlataforma, "MovimentoIntegracaoLCCP", "nrReservaSaldoCP", 1)
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                supSMsgBox("Inicialização da Base de Dados p/ inclusão do 'nrReservaSaldoCP' na chave não realizada. Favor realizar esta operação nos Parâmetros da Contabilidade.", vbExclamation)
                Return IntFuncao
            End If
            glbSnapShot.Close()
        End If

        glbSQL = "SELECT * FROM ParametrosIntegracaoLCCP"
        glbSQL = glbSQL & " WHERE dtAnoExercicio = " & Year(pardtMovimento)
        ' This row supplies the working path and the default UG. intUG is overwritten later by the
        ' UG of the expense record, so this default only matters until then.
        If Not supCreateRecordset(glbSQL, , glbDatabase, glbDataBaseODBC, TpRsPadrao, glbPlataforma, snpTemp) Then
            Return IntFuncao
        End If

        If Not snpTemp.EOF Then
            locCaminho = If(IsNull(snpTemp("dsCaminho").Value), " ", snpTemp("dsCaminho").Value)
            locCaminho = locCaminho & If(Left(locCaminho, 1) = "\", "", "\")
            intUG = snpTemp("cdUnidadeGestora").Value
        End If

        snpTemp.Close()

        '-------------------------------------------------------------------------------
        'Apura data de movimento CP
        '-------------------------------------------------------------------------------
        On Error Resume Next
        ' Resume Next stays active from here through the RPPS check. Errors while reading the
        ' movement date, version and settings are skipped instead of reaching LbErrunFunction.
        glbSQL = "Select dtMovimento From ParametrosMovimento"
        If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TpRsPadrao, locPlataformaCP) Then
            Return IntFuncao
        End If

        If Not glbSnapShot.EOF Then
            ' glbdtMovimento is the accounting system's current movement date. Its year drives the
            ' version, PR-rule and schedule-year checks, while pardtMovimento is the date that
            ' gets posted.
            glbdtMovimento = glbSnapShot("dtMovimento").Value
        End If

        glbSnapShot.Close()

        '-------------------------------------------------------------------------------
        'Verificar versão e tipo de instituição e UF do cadastro de parâmetros CP
        '-------------------------------------------------------------------------------
        glbSQL = "SELECT idTipoInstituicao, sgUFPrefeitura, nrVersao FROM Parametros"
        If Not supCreateRecordset(glbSQL, , glbDatabaseCP, glbDataBaseCPODBC, TpRsPadrao, locPlataformaCP, snpTemp12) Then
            Return IntFuncao
        End If
        ' An empty Parametros table ends the function without a message.
        If snpTemp12.EOF Then
            snpTemp12.Close()
            Return IntFuncao
        Else
            'Valida versão do CP
            If snpTemp12("nrVersao").Value < 5010501 Then
                ' Versions below 5010501 are always blocked. When the accounting year is 2004,
                ' versions below 5030500 are blocked as well.
                snpTemp12.Close()
                supSMsgBox(String.Format("Integração com o {0} bloqueada para esta versão. Liberado somente para versão 5010501 ou superior do {1}.", "GARMETIX CP", "GARMETIX CP"), vbExclamation)
                Return IntFuncao
            End If

            If Year(glbdtMovimento) = 2004 And snpTemp12("nrVersao").Value < 5030500 Then
                snpTemp12.Close()
                supSMsgBox(String.Format("Integração com o {0} bloqueada para esta versão. Liberado somente para versão 5030500 ou superior do {1}.", "GARMETIX CP", "GARMETIX CP"), vbExclamation)
                Return IntFuncao
            End If
            ' locVERSAOATUAL is compared against VERSAO_AUDESP and 5110900 later on. Those
            ' comparisons decide which optional columns (cdAplicacao, cdFonteRecurso,
            ' DtAnoProcessoCompra) appear in the INSERT and WHERE clauses.
            locVERSAOATUAL = snpTemp12("nrVersao").Value
            glbUFPrefeitura = snpTemp12("sgUFPrefeitura").Value
            glbTipoInstituicao = snpTemp12("idTipoInstituicao").Value
            snpTemp12.Close()
        End If

        locusacronograma = 0
        locBloqueiaCronograma = 0
        bytUtilizaCronograma = 0
        bytIdUsaItemOrcamentario = 0

        ' The flags use -1 as true. locusacronograma needs idPlanoContasAudesp = 2 and
        ' idCronograma > 1, while bytUtilizaCronograma needs only idPlanoContasAudesp = 2. So
        ' application and item checks can apply even when schedule posting is off.
        If locVERSAOATUAL >= VERSAO_AUDESP Then

            glbSQL = "Select idPlanoContasAudesp, idCronograma, IdBloqueiaCronograma, idUtilizaItemOrcamentario From ParametrosMovimento"
            If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TpRsPadrao, locPlataformaCP) Then
                Return IntFuncao
            End If

            If Not glbSnapShot.EOF Then
                If glbSnapShot("idPlanoContasAudesp").Value = 2 And glbSnapShot("idcronograma").Value > 1 Then
                    locusacronograma = -1
                End If

                If glbSnapShot("idPlanoContasAudesp").Value = 2 Then
                    bytUtilizaCronograma = -1
                End If

                If glbSnapShot("IdBloqueiaCronograma").Value = 2 Then
                    locBloqueiaCronograma = -1
                End If

                If glbSnapShot("idUtilizaItemOrcamentario").Value = 2 Then
                    bytIdUsaItemOrcamentario = -1
                End If
            End If

            glbSnapShot.Close()

        End If

        '-------------------------------------------------------------------------------
        'Verifica se é Base de RPPS
        '-------------------------------------------------------------------------------
        glbSQL = "SELECT TOP 1 * FROM UnidadeGestora ORDER BY idTipoInstituicao, cdUnidadeGestora"
        ' The first UG ordered by institution type and code is treated as the base UG. Its code in
        ' strIntBaseRPPS filters the ContaContabil lookups and, for per-UG sequencing, selects the
        ' numbering row.
        If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TpRsPadrao, locPlataformaCP, snpTemp12) Then
            Return IntFuncao
        End If

        glbBaseRPPS = 0
        If Not snpTemp12.EOF Then
            strIntBaseRPPS = snpTemp12("cdUnidadeGestora").Value
            On Error Resume Next

            ' glbBaseRPPS becomes -1 only when that UG has idRPPS = "S" and the UF is PR. Resume
            ' Next keeps a missing idRPPS column from aborting the call.
            If snpTemp12("idRPPS").Value = "S" And glbUFPrefeitura = "PR" Then
                glbBaseRPPS = -1
            End If

            ' From here the generic error handler applies again.
            On Error GoTo LbErrunFunction
        End If

        snpTemp12.Close()


        '-------------------------------------------------------------------------------
        'Valida fonte de recurso e movimento financeiro
        '-------------------------------------------------------------------------------

        If paridmovimento = 1 Then

            ' Only reservations require the funding source passed in to exist in FonteRecurso.
            ' Reversals skip this check.
            glbSQL = "SELECT * FROM FonteRecurso WHERE cdFonteRecurso = " & parfonterecurso

            If Not supCreateRecordset(glbSQL, , glbDatabaseCP, glbDataBaseCPODBC, TpRsPadrao, locPlataformaCP) Then
                Return IntFuncao
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                supSMsgBox("Fonte de Recurso número " & parfonterecurso & String.Format(" não cadastrada no {0}.", "GARMETIX CP"), vbExclamation)
                Return IntFuncao
            End If


        End If

        ' subCarregaUGCriacao fills glbcdUGCriacao, which is compared right below for non-type-1
        ' institutions.
        subCarregaUGCriacao()

        'Analisa se Despesa é de UG descentralizada
        glbSQL = "Select Despesa.cdUnidadeGestora FROM Despesa, UnidadeGestora "
        ' An expense whose UG is decentralised cannot be used. For institution type 1 this means
        ' any UG whose idFormaContabilizacao is not 1. For other types it means any UG other than
        ' the creation UG. The same test is run for primary and secondary expense records.
        glbSQL = glbSQL & "WHERE Despesa.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
        glbSQL = glbSQL & "  AND Despesa.cdDespesa = " & parcdDespesa
        If glbTipoInstituicao = 1 Then
            glbSQL = glbSQL & " AND UnidadeGestora.idFormaContabilizacao <> 1"
        Else
            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora <> " & Val(glbcdUGCriacao)
        End If
        If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TpRsPadrao, locPlataformaCP, snpTemp8) Then
            Return IntFuncao
        End If

        If Not snpTemp8.EOF Then
            supSMsgBox("Despesa não poderá ser utilizada pois é de UG ( " & Format6(snpTemp8("cdUnidadeGestora").Value, "0000") & ") descentralizada / autônoma.", vbExclamation)
            snpTemp8.Close()
            Return IntFuncao
        End If

        glbSQL = "Select DespesaSecundaria.cdUnidadeGestora FROM DespesaSecundaria, UnidadeGestora "
        glbSQL = glbSQL & "WHERE DespesaSecundaria.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
        glbSQL = glbSQL & "  AND DespesaSecundaria.cdDespesa = " & parcdDespesa
        If glbTipoInstituicao = 1 Then
            glbSQL = glbSQL & " AND UnidadeGestora.idFormaContabilizacao <> 1"
        Else
            glbSQL = glbSQL & " AND DespesaSecundaria.cdUnidadeGestora <> " & Val(glbcdUGCriacao)
        End If
        If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TpRsPadrao, locPlataformaCP, snpTemp8) Then
            Return IntFuncao
        End If

        If Not snpTemp8.EOF Then
            supSMsgBox("Despesa não poderá ser utilizada pois é de UG ( " & Format6(snpTemp8("cdUnidadeGestora").Value, "0000") & ") descentralizada / autônoma.", vbExclamation)
            snpTemp8.Close()
            Return IntFuncao
        End If

        ' The schedule unit codes and the secondary-expense code start at 0. They stay 0 unless
        ' the expense record and the schedule level fill them in.
        loccdOrgaoCronograma = 0
        loccdUnidadeCronograma = 0
        loccdDepartamentoCronograma = 0
        LocCdDespesaSecundaria = 0

        Dim intCdDespesaOrigem As Integer
        Dim strNatDespesa As String
        Dim intContaContabil As Integer

        ' intCdDespesaOrigem keeps the code exactly as received. All integration and schedule
        ' tables, and funProcessaEvento, are keyed by it, even when parcdDespesa is swapped for
        ' the parent expense below.
        intCdDespesaOrigem = parcdDespesa
        loccdFonteRecurso = parfonterecurso

        ' The code is looked up first as a primary expense. If that fails, it is looked up as a
        ' secondary expense code. Neither found means the expense is not registered.
        glbSQL = "SELECT * FROM Despesa WHERE cdDespesa = " & parcdDespesa
        If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TpRsPadrao, locPlataformaCP, snpTemp8) Then
            Return IntFuncao
        End If

        If snpTemp8.EOF Then
            snpTemp8.Close()
            glbSQL = "SELECT * FROM DespesaSecundaria WHERE cdDespesaSecundaria = " & parcdDespesa
            If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TpRsPadrao, locPlataformaCP, snpTemp8) Then
                Return IntFuncao
            End If
            If snpTemp8.EOF Then
                snpTemp8.Close()
                supSMsgBox(String.Format("Despesa não cadastrada no {0}.", "GARMETIX CP"), vbExclamation)
                Return IntFuncao
            End If
            ' For a secondary expense, the ByRef parcdDespesa becomes the parent code. Balances,
            ' ReservaSaldo and Movimento then use the parent, while LocCdDespesaSecundaria keeps
            ' the secondary code for the Movimento row.
            parcdDespesa = snpTemp8("cdDespesa").Value
            LocCdDespesaSecundaria = snpTemp8("cdDespesaSecundaria").Value
            intUG = snpTemp8("cdUnidadeGestora").Value
            loccdug = snpTemp8("cdUnidadeGestora").Value
            ' The expense nature is built by string concatenation: levels 1 and 2 as written,
            ' levels 3 to 7 padded to two digits. Example: 3, 3, 90, 39, 0, 0, 0 gives
            ' "3"&"3"&"90"&"39"&"00"&"00"&"00" = 339039000000.
            dblSequencia = snpTemp8("cdCategoriaNivel1").Value & snpTemp8("cdCategoriaNivel2").Value & _
                               Format6(snpTemp8("cdCategoriaNivel3").Value, "00") & _
                               Format6(snpTemp8("cdCategoriaNivel4").Value, "00") & _
                               Format6(snpTemp8("cdCategoriaNivel5").Value, "00") & _
                               Format6(snpTemp8("cdCategoriaNivel6").Value, "00") & _
                               Format6(snpTemp8("cdCategoriaNivel7").Value, "00")
            locCdGrupoDespesa = snpTemp8("cdCategoriaNivel2").Value


            ' When the chart-of-accounts option is on, the application code and the
            ' org/unit/department used by the schedule are captured. How many of the three are
            ' filled depends on glbidUtilizaCronograma.
            If bytUtilizaCronograma Then
                loccdAplicacao = snpTemp8("cdAplicacao").Value
                loccdAplicacaoDespesa = snpTemp8("cdAplicacao").Value
                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgao Then
                    loccdOrgaoCronograma = snpTemp8("cdOrgao").Value
                ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Then
                    loccdOrgaoCronograma = snpTemp8("cdOrgao").Value
                    loccdUnidadeCronograma = snpTemp8("cdunidade").Value
                ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                    loccdOrgaoCronograma = snpTemp8("cdOrgao").Value
                    loccdUnidadeCronograma = snpTemp8("cdunidade").Value
                    loccdDepartamentoCronograma = snpTemp8("cddepartamento").Value
                End If
            End If

            ' For PR after 2004, the expense's funding source must be nonzero (only enforced for
            ' movement years before 2013) and must match the one passed in.
            If glbUFPrefeitura = "PR" And Year(glbdtMovimento) > 2004 Then
                If snpTemp8("cdFonteRecurso").Value = 0 And Year(pardtMovimento) < 2013 Then 'ANTES DE 2013 (2012)
                    snpTemp8.Close()
                    supSMsgBox("Fonte de Recursos da despesa igual a 0(zero), deverá efetuar a manutenção no cadastro da despesa!", vbExclamation)
                    Return IntFuncao
                End If

                If snpTemp8("cdFonteRecurso").Value <> parfonterecurso Then
                    snpTemp8.Close()
                    supSMsgBox(String.Format("Fonte de Recursos diferente da que consta no cadastro da despesa no {0}.", "GARMETIX CP"), vbExclamation)
                    Return IntFuncao
                End If
            End If
        Else
            If glbUFPrefeitura = "PR" And Year(glbdtMovimento) > 2004 Then
                If snpTemp8("cdFonteRecurso").Value = 0 And Year(pardtMovimento) < 2013 Then 'ANTES DE 2013 (2012)
                    snpTemp8.Close()
                    supSMsgBox("Fonte de Recursos da despesa igual a 0(zero), deverá efetuar a manutenção no cadastro da despesa!", vbExclamation)
                    Return IntFuncao
                End If

                If snpTemp8("cdFonteRecurso").Value <> parfonterecurso Then
                    snpTemp8.Close()
                    supSMsgBox(String.Format("Fonte de Recursos diferente da que consta no cadastro da despesa no {0}.", "GARMETIX CP"), vbExclamation)
                    Return IntFuncao
                End If
            End If
            ' A primary expense that has secondary records is rejected. The message asks for the
            ' expenses to be re-imported, so postings never target a split expense directly.
            glbSQL = "SELECT * FROM DespesaSecundaria WHERE cdDespesa = " & parcdDespesa
            If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TpRsPadrao, locPlataformaCP, snpTemp13) Then
                snpTemp8.Close()
                Return IntFuncao
            End If
            If Not snpTemp13.EOF Then
                snpTemp8.Close()
                snpTemp13.Close()
                supSMsgBox("Despesa desdobrada na Contabilidade, deverão ser importadas a Despesas da Contabilidade novamente!", vbExclamation)
                Return IntFuncao
            End If
            snpTemp13.Close()

            ' In this branch the funding source is also taken from the expense record when the
            ' chart option is on. The secondary branch keeps the value passed in.
            intUG = snpTemp8("cdUnidadeGestora").Value
            loccdug = snpTemp8("cdUnidadeGestora").Value
            dblSequencia = snpTemp8("cdCategoriaNivel1").Value & snpTemp8("cdCategoriaNivel2").Value & _
                               Format6(snpTemp8("cdCategoriaNivel3").Value, "00") & _
                               Format6(snpTemp8("cdCategoriaNivel4").Value, "00") & _
                               Format6(snpTemp8("cdCategoriaNivel5").Value, "00") & _
                               Format6(snpTemp8("cdCategoriaNivel6").Value, "00") & _
                               Format6(snpTemp8("cdCategoriaNivel7").Value, "00")
            locCdGrupoDespesa = snpTemp8("cdCategoriaNivel2").Value


            If bytUtilizaCronograma Then
                loccdAplicacao = snpTemp8("cdAplicacao").Value
                loccdAplicacaoDespesa = snpTemp8("cdAplicacao").Value
                loccdFonteRecurso = snpTemp8("cdFonteRecurso").Value
                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgao Then
                    loccdOrgaoCronograma = snpTemp8("cdOrgao").Value
                ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Then
                    loccdOrgaoCronograma = snpTemp8("cdOrgao").Value
                    loccdUnidadeCronograma = snpTemp8("cdunidade").Value
                ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                    loccdOrgaoCronograma = snpTemp8("cdOrgao").Value
                    loccdUnidadeCronograma = snpTemp8("cdunidade").Value
                    loccdDepartamentoCronograma = snpTemp8("cddepartamento").Value
                End If
            End If
        End If

        ' Item-of-budget handling: a nature-matching accounting account with a budget item must
        ' exist, or the posting is refused.
        If bytUtilizaCronograma Then

            If bytIdUsaItemOrcamentario Then

                Dim intCont3 As Short 'Contador p/ PROCV de Itens Orçamentários

                Dim bytCdCategoriaNivel1 As Short 'Campos para armazenar NATUREZA DA DESPESA - macro
                Dim bytCdCategoriaNivel2 As Short
                Dim bytCdCategoriaNivel3 As Short
                Dim bytCdCategoriaNivel4 As Short
                Dim bytCdCategoriaNivel5 As Short
                Dim bytCdCategoriaNivel6 As Short
                Dim bytCdCategoriaNivel7 As Short
                Dim bytCdCategoriaNivel8 As Short

                Dim snpIDCC As DAORecordset
                Dim intCDContaContabil As Integer 'Para Armazenar a Conta Contábil de Item Orçamentário

                'Zera campos para armazenar NATUREZA DA DESPESA - macro
                'para cursor PROCV de Itens Orçamentários
                bytCdCategoriaNivel1 = 0
                bytCdCategoriaNivel2 = 0
                bytCdCategoriaNivel3 = 0
                bytCdCategoriaNivel4 = 0
                bytCdCategoriaNivel5 = 0
                bytCdCategoriaNivel6 = 0
                bytCdCategoriaNivel7 = 0
                bytCdCategoriaNivel8 = 0

                intCDContaContabil = 0

                'Armazena Natureza da Despesa Macro da fonte para o PROCV
                bytCdCategoriaNivel1 = CShort(Mid(Format6(dblSequencia, "0000000000"), 1, 1))
                bytCdCategoriaNivel2 = CShort(Mid(Format6(dblSequencia, "0000000000"), 2, 1))
                bytCdCategoriaNivel3 = CShort(Mid(Format6(dblSequencia, "0000000000"), 3, 2))
                bytCdCategoriaNivel4 = CShort(Mid(Format6(dblSequencia, "0000000000"), 5, 2))
                bytCdCategoriaNivel5 = CShort(Mid(Format6(dblSequencia, "0000000000"), 7, 2))
                bytCdCategoriaNivel6 = CShort(Mid(Format6(dblSequencia, "0000000000"), 9, 2))
                bytCdCategoriaNivel7 = Val(Mid(Format6(dblSequencia, "0000000000"), 11, 2))
                ' Level 8 is always 0 here. The search below therefore starts at the deepest
                ' nonzero level among 3 to 7, or at 2 if all are zero.
                bytCdCategoriaNivel8 = 0


                'Inicio - Busca Natureza da Despesa para buscar a CC do item orçamentario

                For intCont3 = If(bytCdCategoriaNivel8 <> 0, 8, If(bytCdCategoriaNivel7 <> 0, 7, If(bytCdCategoriaNivel6 <> 0, 6, If(bytCdCategoriaNivel5 <> 0, 5, If(bytCdCategoriaNivel4 <> 0, 4, If(bytCdCategoriaNivel3 <> 0, 3, 2)))))) To 2 Step -1

                    ' Each pass looks for an active account ('A') whose group code starts with
                    ' 1902 and whose eight nature levels equal the current values. Example with 90
                    ' and 39 at levels 3 and 4: first try level4=39, then level4=0, then level3=0,
                    ' stopping at the first hit.
                    glbSQL = "SELECT * FROM ContaContabil WHERE idContaContabil = 'A'"
                    glbSQL = glbSQL & " AND left(cast(cdGrupoContabil as varchar), 4) = '1902'"
                    glbSQL = glbSQL & " AND cdCategoriaNivel1 = " & bytCdCategoriaNivel1
                    glbSQL = glbSQL & " AND cdCategoriaNivel2 = " & bytCdCategoriaNivel2
                    glbSQL = glbSQL & " AND cdCategoriaNivel3 = " & bytCdCategoriaNivel3
                    glbSQL = glbSQL & " AND cdCategoriaNivel4 = " & bytCdCategoriaNivel4
                    glbSQL = glbSQL & " AND cdCategoriaNivel5 = " & bytCdCategoriaNivel5
                    glbSQL = glbSQL & " AND cdCategoriaNivel6 = " & bytCdCategoriaNivel6
                    glbSQL = glbSQL & " AND cdCategoriaNivel7 = " & bytCdCategoriaNivel7
                    glbSQL = glbSQL & " AND cdCategoriaNivel8 = " & bytCdCategoriaNivel8
                    If Not supCreateRecordset(glbSQL, 512, glbDatabaseCP, glbDataBaseCPODBC, TpRsPadrao, locPlataformaCP, snpIDCC) Then
                        snpTemp8.Close()
                        Return IntFuncao
                    End If

                    ' The first matching account ends the search. Its code is only used to confirm
                    ' that the account exists.
                    If Not snpIDCC.EOF Then
                        intCDContaContabil = snpIDCC("cdContaContabil").Value
                        snpIDCC.Close()
                        Exit For
                    Else
                        'A dimensão seguinte não existe
                        If intCont3 = 8 Then bytCdCategoriaNivel8 = 0
                        ' On a miss at level N, that level is zeroed, so the next pass searches
                        ' one level shallower. At level 2 nothing is zeroed and the loop ends.
                        If intCont3 = 7 Then bytCdCategoriaNivel7 = 0
                        If intCont3 = 6 Then bytCdCategoriaNivel6 = 0
                        If intCont3 = 5 Then bytCdCategoriaNivel5 = 0
                        If intCont3 = 4 Then bytCdCategoriaNivel4 = 0
                        If intCont3 = 3 Then bytCdCategoriaNivel3 = 0
                        snpIDCC.Close()
                    End If

                Next intCont3

                'Natureza da Despesa não tem ITEM ORÇAMENTÁRIO
                If intCDContaContabil = 0 Then
                    ' If no level matched, the nature has no budget-item account and the function
                    ' stops, showing the full 12-digit nature.
                    snpTemp8.Close()
                    supSMsgBox("Falta cadastramento de conta contábil com item orçamentário correspondente a Natureza da Despesa. Natureza da Despesa: " & dblSequencia, vbExclamation)
                    Return IntFuncao
                End If
                'Fim - Busca Natureza da Despesa para buscar a CC do item orçamentario
            End If

            ' With the chart option on, the caller must pass a nonzero application code.
            If parcdAplicacao = 0 Then
                supSMsgBox("Código da aplicação deve ser passado como parâmetro.", vbExclamation)
                Return IntFuncao
            End If

            If (loccdAplicacao = snpTemp8("cdAplicacao").Value) > 0 Then
                If parcdAplicacao <> loccdAplicacao = snpTemp8("cdAplicacao").Value Then
                    supSMsgBox("Código da aplicação da despesa deve ser igual ao passado via parâmetro.", vbExclamation)
                    Return IntFuncao
                End If
            End If

            ' The application code passed in wins over the one read from the expense. This value
            ' goes into ReservaSaldo, Movimento, the integration keys and the schedule filters.
            loccdAplicacao = parcdAplicacao


        End If

        ' The PR funding-source rules are checked again on the same open expense record before it
        ' is closed.
        If glbUFPrefeitura = "PR" And Year(glbdtMovimento) > 2004 Then
            If snpTemp8("cdFonteRecurso").Value = 0 And Year(pardtMovimento) < 2013 Then 'ANTES DE 2013 (2012)
                supSMsgBox("Fonte de Recursos da despesa igual a 0(zero), deverá efetuar a manutenção no cadastro da despesa.", vbExclamation)
                snpTemp8.Close()
                Return IntFuncao
            End If

            If snpTemp8("cdFonteRecurso").Value <> parfonterecurso Then
                supSMsgBox("Fonte de Recursos difere da fonte de recursos do cadastro da Despesa!", vbExclamation)
                snpTemp8.Close()
                Return IntFuncao
            End If
        End If

        snpTemp8.Close()

        ' For a primary expense, the first secondary code found (if any) is stored for the
        ' Movimento row. Otherwise it stays 0.
        If LocCdDespesaSecundaria = 0 Then
            glbSQL = "SELECT cdDespesaSecundaria FROM DespesaSecundaria WHERE cdDespesa = " & parcdDespesa
            If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TpRsPadrao, locPlataformaCP, snpTemp13) Then
                Return IntFuncao
            End If
            If Not snpTemp13.EOF Then LocCdDespesaSecundaria = snpTemp13("cdDespesaSecundaria").Value
            snpTemp13.Close()
        End If

        ' From here errors go to LbTrataErro, which can retry the failing statement.
        On Error GoTo LbTrataErro

        ' locTipoProcesso is the process type written into ReservaSaldo and every integration key.
        ' The value 99 turns off schedule posting at the end.
        locTipoProcesso = parTipoProcesso

        intContaContabilGrupoCP = 0

        '-------------------------------------------------------------------------------
        'Verifica UG vinculada a conta contábil conforme a modalidade de licitação
        '-------------------------------------------------------------------------------
        If Not bytUtilizaCronograma Then
            ' Without the chart option, the offset account is the active account in group
            ' 7205020000 linked to the expense UG or to 9999, within the base UG. When none is
            ' found it stays 0, and the SaldoContaContabil update later is skipped.
            glbSQL = "SELECT cdContaContabil FROM ContaContabil "
            glbSQL = glbSQL & "WHERE cdGrupoContabil = 7205020000"
            glbSQL = glbSQL & " AND idContaContabil = 'A'"
            glbSQL = glbSQL & " AND (cdUGVinculada = " & intUG
            glbSQL = glbSQL & " OR cdUGVinculada = 9999)"
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & strIntBaseRPPS
            If Not supCreateRecordset(glbSQL, , glbDatabaseCP, glbDataBaseCPODBC, TpRsPadrao, locPlataformaCP, snpTemp3) Then
                Return IntFuncao
            End If

            If Not snpTemp3.EOF Then
                intContaContabilGrupoCP = snpTemp3("cdContaContabil").Value
            End If
            snpTemp3.Close()
        End If

        If locusacronograma = -1 Then

            ' These fields describe the current posting for the schedule routines.
            ' locNrnotaReserva is assigned again at the schedule step, once the reservation number
            ' is known.
            locdtMovimento = pardtMovimento
            locvlMovimento = parVlMovimento
            locidmovimento = paridmovimento
            locNrnotaReserva = intNotaReservaCP
            locnrComplHistorico = intAnoNotaReserva

            ' Schedule accounts are picked by the first nine digits of the accounting level. The
            ' 193110102 prefix fills loccdCCdisponivel and 193110103 fills loccdCCreserva. Both
            ' must be found, or the function stops.
            glbSQL = " select cdnivelcontabil, cdcontacontabil from contacontabil "
            glbSQL = glbSQL + " WHERE ( Mid(cdNivelContabil, 1, 9) = 193110102"
            glbSQL = glbSQL + " OR Mid(cdNivelContabil, 1, 9) = 193110103 )"
            glbSQL = glbSQL + " AND idContaContabil = 'A'"
            glbSQL = glbSQL & " AND (cdUGVinculada = " & intUG
            glbSQL = glbSQL & " OR cdUGVinculada = 9999)"
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & strIntBaseRPPS
            glbSQL = glbSQL + " ORDER BY cdnivelcontabil"

            If Not supCreateRecordset(glbSQL, , glbDatabaseCP, glbDataBaseCPODBC, TpRsPadrao, locPlataformaCP, snpTemp3) Then
                Return IntFuncao
            End If

            ' When several rows share a prefix, the last one in cdnivelcontabil order is the one
            ' kept.
            While Not snpTemp3.EOF
                If CDbl(Mid(snpTemp3("cdNivelContabil").Value, 1, 9)) = 193110102 Then
                    loccdCCdisponivel = snpTemp3("cdContaContabil").Value
                ElseIf CDbl(Mid(snpTemp3("cdNivelContabil").Value, 1, 9)) = 193110103 Then
                    loccdCCreserva = snpTemp3("cdContaContabil").Value
                End If
                snpTemp3.MoveNext()
            End While

            snpTemp3.Close()


            If loccdCCdisponivel = 0 Then
                supSMsgBox("Nível contábil do disponível para cronograma Desembolso não cadastrado!", vbExclamation)
                Return IntFuncao
            End If

            If loccdCCreserva = 0 Then
                supSMsgBox("Nível contábil do reservado para cronograma Desembolso não cadastrado!", vbExclamation)
                Return IntFuncao
            End If

        End If

        '-------------------------------------------------------------------------------
        'Analisando se existe saldo suficiente
        '-------------------------------------------------------------------------------
        intContaContabil = 0
        ' vlSaldo sums the free balance only for months up to the movement month. vlSaldoAno sums
        ' all months of the year. vlReservado sums what is already reserved for this expense and
        ' UG.
        CurSaldoUG = 0

        'Recupera dados da tabela SaldoDespesa
        glbSQL = "SELECT SUM(iif(dtMesMovimento <= " & Month(pardtMovimento) & ",vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord + vlAnulado - vlReducao - vlEmpenhado - vlReserva - vlBloqueado,0)) AS vlSaldo, "
        glbSQL = glbSQL & "SUM(vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord + vlAnulado - vlReducao - vlEmpenhado - vlReserva - vlBloqueado) AS vlSaldoAno, "
        glbSQL = glbSQL & "SUM(vlReserva) AS vlReservado "
        glbSQL = glbSQL & "FROM SaldoDespesa WHERE cdDespesa = " & parcdDespesa
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & intUG
        If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TpRsPadrao, locPlataformaCP, snpTemp2) Then
            Return IntFuncao
        End If

        If Not snpTemp2.EOF Then
            If Not IsNull(snpTemp2("vlSaldo").Value) Then
                curSaldoDespesa = snpTemp2("vlSaldo").Value
                curSaldoAno = snpTemp2("vlSaldoAno").Value
                ' A reservation must fit both balances. Example: vlSaldo 500, vlSaldoAno 800,
                ' amount 600. The amount exceeds only the month-to-date figure, so the message
                ' reports 500. With an amount of 900 it would report the year figure of 800.
                If paridmovimento = 1 And (parVlMovimento > snpTemp2("vlSaldo").Value Or parVlMovimento > snpTemp2("vlSaldoAno").Value) Then
                    snpTemp2.Close()
                    If parVlMovimento > curSaldoAno Then
                        supSMsgBox("Despesa " & parcdDespesa & " da unidade gestora " & intUG & " sem saldo no exercício (R$ " & Format6(curSaldoAno, "###,###,###,##0.00") & ") para a Reserva de Saldo!", vbExclamation)

                    Else
                        supSMsgBox("Despesa " & parcdDespesa & " da unidade gestora " & intUG & " sem saldo (R$ " & Format6(curSaldoDespesa, "###,###,###,##0.00") & ") para a Reserva de Saldo!", vbExclamation)

                    End If

                    Return IntFuncao
                Else
                    ' CurSaldoUG is the month-to-date free balance before this posting. It is
                    ' written as vlSaldoAnteriorDespesa for reservations, and as vlReservado in
                    ' Movimento for reversals.
                    CurSaldoUG = curSaldoDespesa
                End If
            Else
                ' A NULL vlSaldo means there are no balance rows up to that month. Reservations
                ' fail, while reversals continue.
                If paridmovimento = 1 Then
                    snpTemp2.Close()
                    supSMsgBox("Despesa sem saldo (R$ " & Format6(0, "###,###,###,##0.00") & ") para a Reserva de Saldo!", vbExclamation)

                    Return IntFuncao
                End If
            End If
            If Not IsNull(snpTemp2("vlReservado").Value) Then
                ' A reversal cannot exceed the total reserved for the expense and UG across all
                ' months. A NULL total also blocks it.
                If paridmovimento = 2 And parVlMovimento > snpTemp2("vlReservado").Value Then
                    curSaldoReserva = snpTemp2("vlReservado").Value
                    snpTemp2.Close()
                    supSMsgBox("Despesa sem saldo (R$ " & Format6(curSaldoReserva, "###,###,###,##0.00") & ") para a Estorno de Reserva de Saldo!", vbExclamation)

                    Return IntFuncao
                End If
            Else
                If paridmovimento = 2 Then
                    snpTemp2.Close()
                    supSMsgBox("Despesa sem saldo (R$ " & Format6(0, "###,###,###,##0.00") & ") para a Estorno de Reserva de Saldo!", vbExclamation)
                    Return IntFuncao
                End If
            End If
        Else
            snpTemp2.Close()
            supSMsgBox("Despesa não encontrada na Tabela de Saldo de Despesa!", vbExclamation)
            Return IntFuncao
        End If
        snpTemp2.Close()

        'Recupera dados da tabela ParametrosMovimento e UnidadeGestora
        glbSQL = "SELECT idCotasTrimestrais, idBloqueiaSaldoCota FROM ParametrosMovimento"
        ' These two settings drive the quota check below.
        If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TpRsPadrao, locPlataformaCP, snpTemp12) Then
            Return IntFuncao
        End If
        If Not snpTemp12.EOF Then
            bytidcotasTrimestrais = snpTemp12("idCotasTrimestrais").Value
            bytidBloqueiaSaldocota = snpTemp12("idBloqueiaSaldoCota").Value
        End If
        ' Once both settings are read, idBloqueiaSaldoCota = 4 with quarterly quotas switches
        ' quotas off (idCotasTrimestrais set to 1), so that combination skips every quota check.
        snpTemp12.Close()

        'Grava o valor LIMITE conforme PROJETO LIMITE
        'ano passado o parametro tinha 4 opcoes e este ano no canhoto apenas 3, entao para passagem direta foi criada a 4 opcao
        'para as empresas nao ficarem sem informar a 4 opcao ao atualizar o banco
        If bytidcotasTrimestrais = 2 And bytidBloqueiaSaldocota = 4 Then bytidcotasTrimestrais = 1

        'Apurar saldo disponivel para reserva de saldo de cota individual
        If bytidcotasTrimestrais = 2 And paridmovimento = 1 Then

            ' The quota check runs only for reservations. Reversals never need quota room.
            curvldespesa = 0
            curvctotrimestrais = 0
            curvctorealizada = 0

            glbSQL = "Select Sum(vlLiberado) AS SaldoCotas "
            glbSQL = glbSQL & "From SaldoCota"
            ' chCota comes from FunProcuraChCota for this expense and is quoted with double quotes
            ' inside the SQL.
            glbSQL = glbSQL & " WHERE chCota = " & Chr(34) & FunProcuraChCota(0, parcdDespesa) & Chr(34)
            glbSQL = glbSQL & " AND dtmesMovimento = " & Month(pardtMovimento)
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & intUG

            If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TpRsPadrao, locPlataformaCP, snpTemp5) Then
                Return IntFuncao
            End If

            curvctotrimestrais = 0
            Do While Not snpTemp5.EOF
                curvctotrimestrais = curvctotrimestrais + If(IsNull(snpTemp5("SaldoCotas").Value), 0, snpTemp5("SaldoCotas").Value)
                snpTemp5.MoveNext()
            Loop
            snpTemp5.Close()

            ' The committed amount for the month is empenhado minus anulado plus reserved. It is
            ' subtracted from the released quota to get the room left in that month.
            glbSQL = "SELECT Sum(VlEmpenhado) - Sum(VlAnulado) + Sum(VlReserva) as SaldoEmpenhadoReserva "
            glbSQL = glbSQL & "From SaldoDespesa "
            glbSQL = glbSQL & "WHERE cdDespesa = " & parcdDespesa
            glbSQL = glbSQL & " AND dtMesMovimento = " & Month(pardtMovimento)
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & intUG

            If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TpRsPadrao, locPlataformaCP, snpTemp2) Then
                Return IntFuncao
            End If

            If snpTemp2.EOF Then
                curvctorealizada = 0
            Else
                curvctorealizada = If(IsNull(snpTemp2("SaldoEmpenhadoReserva").Value), 0, snpTemp2("SaldoEmpenhadoReserva").Value)
            End If
            snpTemp2.Close()

            ' Example: 1000 released in the month, 700 committed, so curvldespesa is 300. A
            ' reservation of 350 is refused in the non-blocking branch below.
            curvldespesa = curvctotrimestrais - curvctorealizada

            'Inicio - Percorrer meses para calcular o saldo de COTAS
            If bytidcotasTrimestrais = 2 Then

                If bytidBloqueiaSaldocota = 3 Or bytidBloqueiaSaldocota = 4 Then

                    ' With blocking option 3, every month from the movement month to December is
                    ' checked using cumulative figures from January. The reservation must fit each
                    ' month's room, and a month with no room fails even if the amount itself is
                    ' small.
                    For bytMes = Month(pardtMovimento) To 12

                        curvldespesa = 0
                        curvctotrimestrais = 0
                        curvctorealizada = 0

                        ' The cumulative quota is liberado minus limite plus recomposição for
                        ' months 1 through the loop month.
                        glbSQL = "Select Sum(vlLiberado - vlLimite + vlRecomposicao) AS SaldoCotas "
                        glbSQL = glbSQL & "From SaldoCota"
                        glbSQL = glbSQL & " WHERE chCota = " & Chr(34) & FunProcuraChCota(0, parcdDespesa) & Chr(34)
                        glbSQL = glbSQL & " AND dtmesMovimento between 1 and " & CInt(bytMes)
                        If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TpRsPadrao, glbPlataforma, snpTemp5) Then
                            Return IntFuncao
                        End If

                        curvctotrimestrais = 0
                        Do While Not snpTemp5.EOF
                            curvctotrimestrais = curvctotrimestrais + If(IsNull(snpTemp5("SaldoCotas").Value), 0, snpTemp5("SaldoCotas").Value)
                            snpTemp5.MoveNext()
                        Loop
                        snpTemp5.Close()

                        glbSQL = "SELECT Sum(VlEmpenhado) - Sum(VlAnulado) + Sum(VlReserva) as SaldoEmpenhadoReserva "
                        ' With GlbCotaPorDespesa, the committed amount is summed for this expense
                        ' only. Otherwise GlbSqlDespesa supplies the join and filter that decide
                        ' which expenses share the quota.
                        If GlbCotaPorDespesa Then

                            glbSQL = glbSQL & "From SaldoDespesa "
                            glbSQL = glbSQL & "Where cdDespesa = " & parcdDespesa
                            glbSQL = glbSQL & " And dtmesMovimento between 1 and " & CInt(bytMes)
                        Else
                            glbSQL = glbSQL & "From Despesa, SaldoDespesa "
                            glbSQL = glbSQL & "Where dtmesMovimento between 1 and " & CInt(bytMes) & " "
                            glbSQL = glbSQL & GlbSqlDespesa
                        End If

                        If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TpRsPadrao, glbPlataforma, snpTemp2) Then
                            Return IntFuncao
                        End If
                        If snpTemp2.EOF Then
                            curvctorealizada = 0
                        Else
                            curvctorealizada = If(IsNull(snpTemp2("SaldoEmpenhadoReserva").Value), 0, snpTemp2("SaldoEmpenhadoReserva").Value)
                        End If
                        snpTemp2.Close()

                        curvldespesa = curvctotrimestrais - curvctorealizada
                        ' Example for month 10: cumulative quota 1200, committed 1000, room 200.
                        ' An amount of 250 fails here. An amount of 150 passes this test, and then
                        ' the room of 200 is checked to be above 0.
                        If parVlMovimento > curvldespesa Then
                            supSMsgBox("Valor da Reserva maior que saldo disponível de Cotas!", vbExclamation)
                            Return IntFuncao
                        End If

                        If curvldespesa <= 0 Then
                            supSMsgBox("Não há saldo de cotas disponível!", vbExclamation)
                            Return IntFuncao
                        End If

                    Next

                Else
                    ' Without blocking, only the movement month's room computed above is compared
                    ' with the amount.
                    If parVlMovimento > curvldespesa Then
                        supSMsgBox("Valor da Reserva maior que saldo disponível de Cotas!", vbExclamation)
                        Return IntFuncao
                    End If
                End If
            End If
            'Fim - Percorrer meses para calcular o saldo de COTAS

        End If


        '-------------------------------------------------------------------------------
        'Verificando se já existe o Histórico passado (?)
        '-------------------------------------------------------------------------------
        intMesColuna = 1

        ' The name aside, intAnoNotaReserva holds the complementary-history number. It stays 0
        ' when no history text is passed, and is written to Movimento.nrComplHistorico.
        intAnoNotaReserva = 0
        If pardsHistorico <> "" Then
            glbSQL = "SELECT nrHistoricoDisponivel FROM ParametrosNumeracao"
            If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TpRsPadrao, locPlataformaCP, snpTemp5) Then
                Return IntFuncao
            End If

            If Not snpTemp5.EOF Then
                ' The next history number is taken and the counter advanced straight away, before
                ' any reservation is written. A later failure therefore still consumes the number.
                intAnoNotaReserva = snpTemp5("nrHistoricoDisponivel").Value

                glbSQL = "UPDATE ParametrosNumeracao SET nrHistoricoDisponivel = " & intAnoNotaReserva + 1
                If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.TpRsExecucao, locPlataformaCP) Then
                    snpTemp5.Close()
                    Return IntFuncao
                End If
            End If

            snpTemp5.Close()

            ' The history text is stored once per UG and number, with embedded quotes doubled. An
            ' existing row with that number is left unchanged.
            glbSQL = "SELECT * FROM ComplementoHistorico WHERE cdUnidadeGestora = " & intUG & " AND nrComplHistorico = " & intAnoNotaReserva
            If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TpRsPadrao, locPlataformaCP, snpTemp4) Then
                Return IntFuncao
            End If

            If snpTemp4.EOF Then
                glbSQL = "INSERT INTO ComplementoHistorico ("
                glbSQL = glbSQL & "cdUnidadeGestora, "
                glbSQL = glbSQL & "nrComplHistorico, "
                glbSQL = glbSQL & "dsComplHistorico) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & intUG
                glbSQL = glbSQL & ", " & intAnoNotaReserva
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(pardsHistorico) & Chr(34)
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.TpRsExecucao, locPlataformaCP) Then
                    snpTemp4.Close()
                    Return IntFuncao
                End If
            End If
            snpTemp4.Close()
        End If

        '-------------------------------------------------------------------------------
        'Validando se já está cadastrado o Movimento
        '-------------------------------------------------------------------------------
        'Pesquisa parâmetro do numero de sequencia do movimento
        glbSQL = "SELECT nrMovimentoDisponivel FROM ParametrosNumeracao"
        ' The movement sequence is read here but only advanced in the recording block, after the
        ' reservation row exists.
        If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TpRsPadrao, locPlataformaCP, snpTemp5) Then
            Return IntFuncao
        End If

        If snpTemp5.EOF Then
            snpTemp5.Close()
            Return IntFuncao
        End If
        Dim intSeqMovimento As Integer
        intSeqMovimento = snpTemp5("nrMovimentoDisponivel").Value
        locnrSequencia = intSeqMovimento

        snpTemp5.Close()

        ' The per-UG empenho sequencing flag is read only for institution type 1 after 2004.
        ' Otherwise it stays 0 and the expense UG's numbering row is used.
        If glbTipoInstituicao = 1 And Year(glbdtMovimento) > 2004 Then
            'Verifica se órgão utiliza forma de SEQ. EMISSAO EMPENHO POR UG
            bytIdSequenciaEmpenhoUG = 0

            glbSQL = "SELECT idSequenciaEmpenhoUG FROM UnidadeGestora WHERE cdUnidadeGestora = " & intUG
            If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TpRsPadrao, locPlataformaCP, snpTemp7) Then
                Return IntFuncao
            End If
            If Not snpTemp7.EOF Then
                bytIdSequenciaEmpenhoUG = snpTemp7("idSequenciaEmpenhoUG").Value
            End If
            snpTemp7.Close()
        End If

        If paridmovimento = 1 Then
            ' The next free reservation number is one past the highest used by this UG, or 0 when
            ' the UG has none yet.
            glbSQL = "Select nrNotaReservaSaldo FROM ReservaSaldo Where cdUnidadeGestora = " & intUG & " ORDER BY nrNotaReservaSaldo DESC"
            If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TpRsPadrao, locPlataformaCP, snpTemp6) Then
                Return IntFuncao
            End If
            If Not snpTemp6.EOF Then
                intNotaDisponivel = snpTemp6("nrNotaReservaSaldo").Value + 1
            End If
            snpTemp6.Close()

            ' With per-UG sequencing set to 1, numbers come from the base UG's
            ' ParametrosNumeracaoUG row, not from the expense UG's row. The same row is advanced
            ' later.
            If glbTipoInstituicao = 1 And Year(glbdtMovimento) > 2004 And bytIdSequenciaEmpenhoUG = 1 Then
                glbSQL = "SELECT * FROM ParametrosNumeracaoUG WHERE cdUnidadeGestora = " & strIntBaseRPPS
            Else
                glbSQL = "SELECT * FROM ParametrosNumeracaoUG WHERE cdUnidadeGestora = " & intUG
            End If

            If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TpRsPadrao, locPlataformaCP, snpTemp8) Then
                Return IntFuncao
            End If

            If Not snpTemp8.EOF Then
                ' A missing row or a stored 0 both start at 1.
                intNotaReservaCP = If(snpTemp8("nrReservaDisponivel").Value = 0, 1, snpTemp8("nrReservaDisponivel").Value)
            Else
                intNotaReservaCP = 1
            End If

            ' The larger of the two sources wins. Example: the table says 40 but 41 is already
            ' used, so the next free is 42 and 42 is taken. This keeps a lagging counter from
            ' reusing a number.
            If intNotaReservaCP < intNotaDisponivel Then intNotaReservaCP = intNotaDisponivel
            ' ecvReservaCP exposes the reservation number chosen for this call outside the
            ' function.
            ecvReservaCP = intNotaReservaCP
            snpTemp8.Close()
        End If

        '-------------------------------------------------------------------------------
        'Validando se já está cadastrado o Movimento da Reserva
        'Garante que será feito apenas uma inclusão / atualização do movimento
        '-------------------------------------------------------------------------------
        intNrReservaCP = 0
        If paridmovimento = 1 Then
            ' If a ReservaSaldo row already exists with the chosen number, the function returns 0
            ' without writing anything. This keeps one insert per reservation number.
            glbSQL = "SELECT * FROM ReservaSaldo WHERE nrNotaReservaSaldo = " & intNotaReservaCP
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & intUG
            If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TpRsPadrao, locPlataformaCP, snpTemp6) Then
                Return IntFuncao
            End If

            If snpTemp6.EOF Then

                ' The new reservation starts with zero reversed and zero written off, and records
                ' the expense's month-to-date balance before the posting. The cost centre is
                ' always 0.
                glbSQL = "INSERT INTO ReservaSaldo ("
                glbSQL = glbSQL & "cdUnidadeGestora, "
                glbSQL = glbSQL & "nrNotaReservaSaldo, "
                glbSQL = glbSQL & "nrProcessoCompra, "
                glbSQL = glbSQL & "cdDespesa, "
                glbSQL = glbSQL & "cdCentroCusto, "
                glbSQL = glbSQL & "dtReservaSaldo, "
                glbSQL = glbSQL & "vlReservaSaldo, "
                glbSQL = glbSQL & "vlEstornoReserva, "
                glbSQL = glbSQL & "vlBaixaReserva, "
                glbSQL = glbSQL & "cdtipoProcesso, "
                glbSQL = glbSQL & "cdFonteRecurso, "
                If locVERSAOATUAL >= VERSAO_AUDESP Then
                    glbSQL = glbSQL & "cdAplicacao, "
                End If
                glbSQL = glbSQL & "nrPedidoEmpenho, "
                glbSQL = glbSQL & "vlSaldoAnteriorDespesa"
                ' Columns are added only for accounting versions that have them: cdAplicacao from
                ' VERSAO_AUDESP, DtAnoProcessoCompra from 5110900. The VALUES list follows the
                ' same conditions, in the same order.
                If locVERSAOATUAL >= 5110900 Then
                    glbSQL = glbSQL & ", DtAnoProcessoCompra"
                End If
                glbSQL = glbSQL & ") "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & intUG
                glbSQL = glbSQL & ", " & intNotaReservaCP
                ' The process number is written as a quoted string, unlike the other numeric keys.
                glbSQL = glbSQL & ", " & "'" & parNrProcesso & "'"
                glbSQL = glbSQL & ", " & parcdDespesa
                glbSQL = glbSQL & ", " & 0
                glbSQL = glbSQL & ", " & "#" & Format6(pardtMovimento, "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(parVlMovimento)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
                glbSQL = glbSQL & ", " & locTipoProcesso
                glbSQL = glbSQL & ", " & loccdFonteRecurso
                If locVERSAOATUAL >= VERSAO_AUDESP Then
                    glbSQL = glbSQL & ", " & loccdAplicacao
                End If
                glbSQL = glbSQL & ", " & parPedidoEmpenho
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CurSaldoUG)
                If locVERSAOATUAL >= 5110900 Then
                    glbSQL = glbSQL & "," & parAnoProcesso
                End If
                glbSQL = glbSQL & ")"


                If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.TpRsExecucao, locPlataformaCP) Then
                    snpTemp6.Close()
                    Return IntFuncao
                End If

            Else
                snpTemp6.Close()
                Return IntFuncao
            End If

            snpTemp6.Close()

        Else

            'Recupera Nota de Reserva de Saldo
            glbSQL = "SELECT nrNotaReservaSaldo FROM ReservaSaldo"
            ' A reversal must name an existing reservation of this UG, given in
            ' parnrReservaSaldoCP. If it does not, the function stops with a message.
            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & intUG
            glbSQL = glbSQL & " AND nrNotaReservaSaldo = " & Val(parnrReservaSaldoCP)

            If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TpRsPadrao, locPlataformaCP, snpTemp6) Then
                snpTemp1.Close()
                Return IntFuncao
            End If

            If Not snpTemp6.EOF Then
                intNrReservaCP = snpTemp6("nrNotaReservaSaldo").Value
            End If

            snpTemp6.Close()

            If intNrReservaCP = 0 Then
                supSMsgBox("Nota de Reserva de Saldo não cadastrada!", vbExclamation)
                Return IntFuncao
            End If

            'Recupera dados do ReservaSaldo - somente p/ estorno de saldos
            glbSQL = "Select * From ReservaSaldo Where nrNotaReservaSaldo = " & intNrReservaCP
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & intUG
            If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TpRsPadrao, locPlataformaCP, snpTemp6) Then
                Return IntFuncao
            End If

            If Not snpTemp6.EOF Then

                ' The reversal date may not precede the reservation date. A positive day
                ' difference from the movement date to the reservation date means the reservation
                ' is later, so the reversal is refused.
                If VB6VariantMethods.DateDiff6("d", pardtMovimento, snpTemp6("dtReservaSaldo").Value) > 0 Then
                    snpTemp6.Close()
                    supSMsgBox("Data de movimento menor que data da reserva de saldo!", vbExclamation)
                    Return IntFuncao
                End If

                ' The reversed amount is added before the remaining balance is checked.
                glbSQL = "UPDATE ReservaSaldo SET "
                glbSQL = glbSQL & "vlEstornoReserva = vlEstornoReserva + " & supConverteNumeroFormatoAmericano(parVlMovimento)
                glbSQL = glbSQL & " WHERE nrNotaReservaSaldo = " & intNrReservaCP
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & intUG

                If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.TpRsExecucao, locPlataformaCP) Then
                    snpTemp6.Close()
                    Return IntFuncao
                End If

                'Recupera a soma do total liquido da reserva (valor estornado) - verifica se foi informado valor maior
                glbSQL = "SELECT SUM(vlReservaSaldo - vlEstornoReserva - vlBaixaReserva) AS Total FROM ReservaSaldo"
                ' The net left on the reservation is reserved minus reversed minus written off,
                ' read back after the update.
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & intUG
                glbSQL = glbSQL & " AND nrNotaReservaSaldo = " & intNrReservaCP
                If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TpRsPadrao, glbPlataforma) Then
                    snpTemp6.Close()
                    Return IntFuncao
                End If

                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    snpTemp6.Close()
                    Return IntFuncao
                End If

                If IsNull(glbSnapShot("total").Value) Then
                    glbSnapShot.Close()
                    snpTemp6.Close()
                    Return IntFuncao
                End If

                Dim decTotal As Decimal
                ' When the total is returned as text with a comma, it is rebuilt from the integer
                ' part and at most two decimals, using the absolute value. Example: "123,456"
                ' becomes "123,45", which converts to 123.45 under a comma-decimal locale. The
                ' sign is restored afterwards.
                If InStr(glbSnapShot("total").Value, ",") > 0 Then
                    If glbSnapShot("total").Value < 0 Then
                        decTotal = Val(Mid(glbSnapShot("total").Value * (-1), 1, InStr(glbSnapShot("total").Value * (-1), ",") - 1)) & "," & Mid(glbSnapShot("total").Value * (-1), InStr(glbSnapShot("total").Value * (-1), ",") + 1, 2)
                    Else
                        decTotal = Val(Mid(glbSnapShot("total").Value, 1, InStr(glbSnapShot("total").Value, ",") - 1)) & "," & Mid(glbSnapShot("total").Value, InStr(glbSnapShot("total").Value, ",") + 1, 2)
                    End If

                    If glbSnapShot("total").Value < 0 And decTotal <> 0 Then
                        decTotal = decTotal * (-1)
                    End If

                Else
                    decTotal = glbSnapShot("total").Value
                End If

                ' A negative net means more was reversed than remained. The increment written just
                ' above is not reverted here. The function sets ecvReservaCP to -1 and returns 0.
                If decTotal < 0 Then

                    On Error Resume Next
                    glbSnapShot.Close()
                    snpTemp6.Close()
                    Err.Number = 0
                    ecvReservaCP = -1
                    Return IntFuncao
                End If

                glbSnapShot.Close()
            End If


            snpTemp6.Close()
        End If

        '-------------------------------------------------------------------------------
        'Gravando no Movimento
        '-------------------------------------------------------------------------------
        If bytConsisteFontePadraoCP Then

            ' bytConsisteFontePadraoCP starts as -1 and is never changed, so this recording block
            ' runs on every call that gets this far. The movement counter is advanced first.
            glbSQL = "UPDATE ParametrosNumeracao SET nrMovimentoDisponivel = " & intSeqMovimento + 1
            If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.TpRsExecucao, locPlataformaCP) Then
                Return IntFuncao
            End If

            ' Only new reservations advance the reservation counter, to one past the number just
            ' used. The row is chosen by the same UG rule used to read it.
            If intNrReservaCP = 0 Then
                glbSQL = "UPDATE ParametrosNumeracaoUG SET nrReservaDisponivel = " & intNotaReservaCP + 1
                If glbTipoInstituicao = 1 And Year(glbdtMovimento) > 2004 And bytIdSequenciaEmpenhoUG = 1 Then
                    glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & strIntBaseRPPS
                Else
                    glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & intUG
                End If
                If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.TpRsExecucao, locPlataformaCP) Then
                    Return IntFuncao
                End If
            End If

            Dim dblSeqSistema As Integer
            dblSeqSistema = 0

            ' For a reversal, the original 411 movement of that reservation supplies
            ' nrSequenciaSistema, linking the two entries. From VERSAO_AUDESP on, its application
            ' and funding source override the values worked out earlier.
            If paridmovimento = 2 Then
                glbSQL = "SELECT nrSequencia"
                If locVERSAOATUAL >= VERSAO_AUDESP Then
                    glbSQL = glbSQL & ", cdAplicacao"
                    glbSQL = glbSQL & ", cdFonteRecurso"
                End If
                glbSQL = glbSQL & " FROM Movimento"
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & intUG & " And nrNotaReservaSaldo = " & intNrReservaCP
                glbSQL = glbSQL & " AND cdTipoMovimento = 411"
                If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TpRsPadrao, glbPlataforma, snpTemp1) Then
                    Return IntFuncao
                End If

                If Not snpTemp1.EOF Then
                    dblSeqSistema = snpTemp1("nrSequencia").Value
                    locnrsequenciaSistema = snpTemp1("nrSequencia").Value
                    If locVERSAOATUAL >= VERSAO_AUDESP Then
                        loccdAplicacao = snpTemp1("cdAplicacao").Value
                        loccdFonteRecurso = snpTemp1("cdFonteRecurso").Value
                    End If
                End If
                snpTemp1.Close()
            End If

            ' The Movimento row carries the movement type and historical code 411 for a
            ' reservation or 412 for a reversal. It also carries the reservation number, the
            ' history number and the current user. The column list and VALUES list must stay in
            ' the same order, including the version-dependent pair.
            glbSQL = "INSERT INTO Movimento (cdUnidadeGestora, DtMovimento, nrSequencia, cdContaContabil, "
            glbSQL = glbSQL & "cdDespesa, cdReceita, cdUnidadeFinanceira, cdDespesaSecundaria, "
            glbSQL = glbSQL & "dtAnoEmissao, nrEmpenho, nrSequenciaSubempenho, idEmpenho, "
            glbSQL = glbSQL & "cdFornecedor, cdContrapartida, cdObjetoDespesa, "
            glbSQL = glbSQL & "cdTipoMovimento, vlMovimento, cdHistoricoPadrao, "
            glbSQL = glbSQL & "nrComplHistorico, idBcteFinanceiro, dtMesEmissaoEmpenho, "
            glbSQL = glbSQL & "idDocumentoPagto, nrDocumentoPagto, IdMovConciliado, "
            glbSQL = glbSQL & "DtDiaConciliacao, DtMesConciliacao, nrArtigoCaixa, "
            glbSQL = glbSQL & "vlReservado, nrFundamentoLegal, idFundamentoLegal, "
            glbSQL = glbSQL & "cdEmenta, inCorrecao, cdBanco, cdAgencia,  "
            glbSQL = glbSQL & "cdContaCorrente, nrNotaReservaSaldo, dtDocumento,  "
            If locVERSAOATUAL >= VERSAO_AUDESP Then
                glbSQL = glbSQL & "cdAplicacao, "
                glbSQL = glbSQL & "cdFonteRecurso, "
            End If
            glbSQL = glbSQL & "cdGrupoEvento, idClasseEvento, cdEvento, cdUsuario, nrSequenciaSistema, cdHistoricoSistema, inMovimentoRestos) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & intUG
            glbSQL = glbSQL & ", " & "#" & Format6(pardtMovimento, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & ", " & intSeqMovimento
            ' The accounting account is the group account found earlier, or 0 under the chart
            ' option or when none matched.
            glbSQL = glbSQL & ", " & intContaContabilGrupoCP 'apurado conforme NL
            glbSQL = glbSQL & ", " & parcdDespesa
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & LocCdDespesaSecundaria
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("000000") & Chr(34)
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0
            ' intContaContabil stays 0 on every path, so cdContrapartida is written as 0.
            glbSQL = glbSQL & ", " & intContaContabil
            glbSQL = glbSQL & ", " & 0 'objeto da despesa
            glbSQL = glbSQL & ", " & If(paridmovimento = 1, 411, 412)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(parVlMovimento)
            glbSQL = glbSQL & ", " & If(paridmovimento = 1, 411, 412)
            glbSQL = glbSQL & ", " & intAnoNotaReserva
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("N") & Chr(34)
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("N") & Chr(34)
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0
            ' vlReservado is 0 for a reservation. For a reversal it holds the month-to-date free
            ' balance read earlier.
            If paridmovimento = 1 Then
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
            Else
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CurSaldoUG)
            End If
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
            ' The reservation number is the new one for reservations and the existing one for
            ' reversals, since intNrReservaCP is nonzero only on the reversal path.
            glbSQL = glbSQL & ", " & If(intNrReservaCP = 0, intNotaReservaCP, intNrReservaCP)
            glbSQL = glbSQL & ", " & "Null"
            If locVERSAOATUAL >= VERSAO_AUDESP Then
                glbSQL = glbSQL & ", " & loccdAplicacao
                glbSQL = glbSQL & ", " & loccdFonteRecurso

            End If
            ' Group 30 and class 1 are fixed. The event is 8 for a reservation and 9 for a
            ' reversal.
            glbSQL = glbSQL & ", " & "30"
            glbSQL = glbSQL & ", " & "1"
            If paridmovimento = 1 Then
                glbSQL = glbSQL & ", " & "8"
            Else
                glbSQL = glbSQL & ", " & "9"
            End If

            glbSQL = glbSQL & ", " & glbCdUsuario
            ' This is 0 for reservations. For reversals it is the sequence of the original 411
            ' movement found above.
            glbSQL = glbSQL & ", " & dblSeqSistema 'nrSequenciaSistema
            glbSQL = glbSQL & ", " & If(paridmovimento = 1, 411, 412) 'cdHistoricoSistema
            'inMovimentoRestos
            glbSQL = glbSQL & ", " & 0

            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.TpRsExecucao, locPlataformaCP) Then
                Return IntFuncao
            End If

            'Gravando na Tabela SaldoContaContabil
            If paridmovimento = 1 Then
                ' funProcessaEvento posts the 411 or 412 event, using the original expense code
                ' and the nature sequence. A 0 result stops the function, showing glbRetorno when
                ' it has text.
                If funProcessaEvento(intUG, 411, pardtMovimento, parVlMovimento, intContaContabilGrupoCP, dblSequencia, intSeqMovimento, intCdDespesaOrigem, loccdFonteRecurso) = 0 Then
                    If glbRetorno <> "" Then
                        supSMsgBox(glbRetorno, vbExclamation)
                    Else
                        supSMsgBox("Erro no processamento do evento!", vbExclamation)
                    End If
                    Return IntFuncao
                End If
            Else
                If funProcessaEvento(intUG, 412, pardtMovimento, parVlMovimento, intContaContabilGrupoCP, dblSequencia, intSeqMovimento, intCdDespesaOrigem, loccdFonteRecurso) = 0 Then
                    If glbRetorno <> "" Then
                        supSMsgBox(glbRetorno, vbExclamation)
                    Else
                        supSMsgBox("Erro no processamento do evento!", vbExclamation)
                    End If
                    Return IntFuncao
                End If
            End If

            ' The monthly account balance is touched only without the chart option and when a
            ' group account was found.
            If Not bytUtilizaCronograma And intContaContabilGrupoCP > 0 Then
                'Verifica Saldo da Tabela Saldo Conta Contábil
                glbSQL = "SELECT * FROM SaldoContaContabil WHERE cdContaContabil = " & intContaContabilGrupoCP & " And dtMesMovimento = " & Month(pardtMovimento)
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & intUG
                If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TpRsPadrao, locPlataformaCP, snpTemp1) Then
                    Return IntFuncao
                End If

                If snpTemp1.EOF Then
                    glbSQL = "INSERT INTO SaldoContaContabil ("
                    glbSQL = glbSQL & "cdUnidadeGestora, "
                    glbSQL = glbSQL & "cdContaContabil, "
                    glbSQL = glbSQL & "dtMesMovimento, "
                    glbSQL = glbSQL & "vlDebito, "
                    glbSQL = glbSQL & "vlCredito) "
                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & intUG
                    glbSQL = glbSQL & ", " & intContaContabilGrupoCP
                    glbSQL = glbSQL & ", " & Month(pardtMovimento)
                    ' A reservation credits the account and a reversal debits it. A new month row
                    ' starts with the other side at zero.
                    If paridmovimento = 1 Then
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(parVlMovimento)
                    Else
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(parVlMovimento)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
                    End If
                    glbSQL = glbSQL & ")"

                Else
                    glbSQL = "UPDATE SaldoContaContabil SET "
                    If paridmovimento = 1 Then
                        glbSQL = glbSQL & "vlCredito = vlCredito + " & supConverteNumeroFormatoAmericano(parVlMovimento)
                    Else
                        glbSQL = glbSQL & "vlDebito = vlDebito + " & supConverteNumeroFormatoAmericano(parVlMovimento)
                    End If
                    glbSQL = glbSQL & " WHERE cdContaContabil = " & intContaContabilGrupoCP & " And dtMesMovimento = " & Month(pardtMovimento)
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & intUG
                End If

                snpTemp1.Close()

                If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.TpRsExecucao, locPlataformaCP) Then
                    Return IntFuncao
                End If
            Else
                'Nenhuma conta contábil
            End If

            ' The sign is flipped for reversals so the SaldoDespesa update below subtracts from
            ' vlReserva. It is flipped back right after this block, so the integration tables
            ' receive the positive amount.
            If paridmovimento = 2 Then
                parVlMovimento = parVlMovimento * -1
            End If

            'Atualiza dados do SaldoDespesa
            glbSQL = "SELECT * FROM SaldoDespesa WHERE cdDespesa = " & parcdDespesa & " And dtMesMovimento = " & Month(pardtMovimento)
            ' The movement month's balance row is adjusted by the signed amount. Example: a
            ' reversal of 100 adds -100 to vlReserva. When no row exists for the month, one is
            ' inserted with that signed value and every other column zero.
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & intUG

            If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TpRsPadrao, locPlataformaCP, snpTemp2) Then
                Return IntFuncao
            End If

            If snpTemp2.EOF Then
                'Inserir
                glbSQL = "INSERT INTO SaldoDespesa (cdUnidadeGestora, cdDespesa, dtMesMovimento, "
                glbSQL = glbSQL & "VlLiquidado, vlOrcado, vlSuplementado, vlReducao, "
                glbSQL = glbSQL & "vlReserva, VlEmpenhado, VlAnulado, VlPago, "
                glbSQL = glbSQL & "vlCreditoEspecial, vlCreditoExtraord, vlBloqueado) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & intUG
                glbSQL = glbSQL & ", " & parcdDespesa
                glbSQL = glbSQL & ", " & Month(pardtMovimento)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(parVlMovimento) 'Inclui valor de acordo c/ ID da Importação
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
                glbSQL = glbSQL & ")"
            Else
                'Atualizar
                glbSQL = "UPDATE SaldoDespesa SET vlReserva = vlReserva + " & supConverteNumeroFormatoAmericano(Format6(parVlMovimento, "0.00"))
                ' Format6 re-applies two decimals before the value is converted to the dot-decimal
                ' literal.
                glbSQL = glbSQL & " WHERE cdDespesa = " & parcdDespesa & " And dtMesMovimento = " & Month(pardtMovimento)
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & intUG
            End If

            If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.TpRsExecucao, locPlataformaCP) Then
                snpTemp2.Close()
                Return IntFuncao
            End If

            snpTemp2.Close()
        End If

        ' This restores the positive amount for reversals. It runs outside the recording block,
        ' which pairs correctly only because that block always runs.
        If paridmovimento = 2 Then
            parVlMovimento = parVlMovimento * -1
        End If

        '-------------------------------------------------------------------------------
        'Atualiza tabela de MovimentoIntegracao
        '-------------------------------------------------------------------------------
        AtualizaVersaoIntegracao(RetornaDadosIntegracao(Year(pardtMovimento)))

        'Atualiza saldo global da reserva de Saldo
        glbSQL = "SELECT * FROM MovimentoIntegracaoLC WHERE idAtualizacao = " & intMesColuna
        ' MovimentoIntegracaoLC is first refreshed for the year's integration version. Its
        ' accumulated row is then keyed by idAtualizacao 1, date, original expense code, process
        ' year/type/number, movement type, UG, application (by version) and reservation number.
        glbSQL = glbSQL & " AND dtMovimento = #" & Format6(pardtMovimento, "MM/DD/YYYY") & "#"
        glbSQL = glbSQL & " AND cdDespesa = " & intCdDespesaOrigem
        glbSQL = glbSQL & " AND dtAnoProcesso = " & parAnoProcesso
        glbSQL = glbSQL & " AND cdTipoProcesso = " & locTipoProcesso
        glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso
        glbSQL = glbSQL & " AND idTipoLancamento = " & paridmovimento
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & intUG

        If locVERSAOATUAL >= VERSAO_AUDESP Then
            glbSQL = glbSQL & " AND cdAplicacao = " & loccdAplicacao
        End If

        ' A reservation matches on the new number and a reversal on the reversed reservation's
        ' number, so each reservation keeps separate totals.
        If paridmovimento = 1 Then
            glbSQL = glbSQL & " AND nrReservaSaldoCP = " & intNotaReservaCP
        Else
            glbSQL = glbSQL & " AND nrReservaSaldoCP = " & intNrReservaCP
        End If


        If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TpRsPadrao, locPlataformaCP, snpTemp3) Then
            Return IntFuncao
        End If

        ' The first posting for a key inserts the row. Later postings with the same key add to
        ' vlMovimento.
        If snpTemp3.EOF Then
            glbSQL = "INSERT INTO MovimentoIntegracaoLC (cdUnidadeGestora, idAtualizacao, dtAnoProcesso, "
            glbSQL = glbSQL & "cdTipoProcesso, nrProcesso, cdDespesa, IdTipoLancamento, "
            If locVERSAOATUAL >= VERSAO_AUDESP Then
                glbSQL = glbSQL & "cdAplicacao, "
                glbSQL = glbSQL & "cdFonteRecurso, "
            End If
            glbSQL = glbSQL & "DtMovimento, vlMovimento, nrReservaSaldoCP) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & intUG
            glbSQL = glbSQL & ", " & intMesColuna
            glbSQL = glbSQL & ", " & parAnoProcesso
            glbSQL = glbSQL & ", " & locTipoProcesso
            glbSQL = glbSQL & ", " & parNrProcesso
            glbSQL = glbSQL & ", " & intCdDespesaOrigem
            glbSQL = glbSQL & ", " & paridmovimento
            If locVERSAOATUAL >= VERSAO_AUDESP Then
                glbSQL = glbSQL & ", " & loccdAplicacao
                glbSQL = glbSQL & ", " & loccdFonteRecurso
            End If
            glbSQL = glbSQL & ", " & "#" & Format6(pardtMovimento, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(parVlMovimento)

            If paridmovimento = 1 Then
                glbSQL = glbSQL & ", " & intNotaReservaCP
            Else
                glbSQL = glbSQL & ", " & intNrReservaCP
            End If


            glbSQL = glbSQL & ")"

        Else
            glbSQL = "UPDATE MovimentoIntegracaoLC SET "
            If snpTemp3("idTipoLancamento").Value = paridmovimento Then
                glbSQL = glbSQL & "vlMovimento = vlMovimento + " & supConverteNumeroFormatoAmericano(parVlMovimento)

            Else
                If snpTemp3("vlMovimento").Value > parVlMovimento Then
                    glbSQL = glbSQL & "vlMovimento = vlMovimento - " & supConverteNumeroFormatoAmericano(parVlMovimento)
                Else
                    glbSQL = glbSQL & "vlMovimento = " & supConverteNumeroFormatoAmericano(parVlMovimento - snpTemp3("vlMovimento").Value)
                    glbSQL = glbSQL & ", idTipoLancamento = " & paridmovimento
                End If

            End If

            glbSQL = glbSQL & " WHERE idAtualizacao = " & intMesColuna
            glbSQL = glbSQL & " AND dtMovimento = #" & Format6(pardtMovimento, "MM/DD/YYYY") & "# "
            glbSQL = glbSQL & " AND cdDespesa = " & intCdDespesaOrigem
            glbSQL = glbSQL & " AND dtAnoProcesso = " & parAnoProcesso
            glbSQL = glbSQL & " AND cdTipoProcesso = " & locTipoProcesso
            glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso
            glbSQL = glbSQL & " AND idTipoLancamento = " & paridmovimento
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & intUG
            If paridmovimento = 1 Then
                glbSQL = glbSQL & " AND nrReservaSaldoCP = " & intNotaReservaCP
            Else
                glbSQL = glbSQL & " AND nrReservaSaldoCP = " & intNrReservaCP
            End If


        End If

        snpTemp3.Close()

        If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.TpRsExecucao, locPlataformaCP) Then
            Return IntFuncao
        End If

        '-------------------------------------------------------------------------------
        'Cria tabela de Movimento da Integração CRONOGRAMA
        '-------------------------------------------------------------------------------

        glbSQL = "SELECT * FROM MovimentoIntegracaoLCCP WHERE idAtualizacao = " & intMesColuna
        glbSQL = glbSQL & " AND dtMovimento = #" & Format6(pardtMovimento, "MM/DD/YYYY") & "#"
        glbSQL = glbSQL & " AND cdDespesa = " & intCdDespesaOrigem
        glbSQL = glbSQL & " AND dtAnoProcesso = " & parAnoProcesso
        glbSQL = glbSQL & " AND cdTipoProcesso = " & locTipoProcesso
        glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso
        glbSQL = glbSQL & " AND idTipoLancamento = " & paridmovimento
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & intUG

        If locVERSAOATUAL >= VERSAO_AUDESP Then
            glbSQL = glbSQL & " AND cdAplicacao = " & loccdAplicacao
        End If

        If paridmovimento = 1 Then
            glbSQL = glbSQL & " AND nrReservaSaldoCP = " & intNotaReservaCP
        Else
            glbSQL = glbSQL & " AND nrReservaSaldoCP = " & intNrReservaCP
        End If

        ' The LCCP copy lives in the procurement database (glbDatabase), while the LC copy above
        ' lives in the accounting movement database.
        If Not supCreateRecordset(glbSQL, , glbDatabase, glbDataBaseODBC, TpRsPadrao, glbPlataforma, snpTemp2) Then
            Return IntFuncao
        End If

        If snpTemp2.EOF Then
            glbSQL = "INSERT INTO MovimentoIntegracaoLCCP (cdUnidadeGestora, idAtualizacao, dtAnoProcesso, "
            glbSQL = glbSQL & "cdTipoProcesso, nrProcesso, cdDespesa, IdTipoLancamento, "
            If locVERSAOATUAL >= VERSAO_AUDESP Then
                glbSQL = glbSQL & "cdAplicacao, "
                glbSQL = glbSQL & "cdFonteRecurso, "
            End If
            glbSQL = glbSQL & "DtMovimento, vlMovimento, nrReservaSaldoCP, "
            ' Only this table carries the administrative-process year and number, and its update
            ' WHERE clause also matches on them.
            glbSQL = glbSQL & "dtAnoProcessoAdministrativo, nrProcessoAdministrativo)"
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & intUG
            glbSQL = glbSQL & ", " & intMesColuna
            glbSQL = glbSQL & ", " & parAnoProcesso
            glbSQL = glbSQL & ", " & locTipoProcesso
            glbSQL = glbSQL & ", " & parNrProcesso
            glbSQL = glbSQL & ", " & intCdDespesaOrigem
            glbSQL = glbSQL & ", " & paridmovimento
            If locVERSAOATUAL >= VERSAO_AUDESP Then
                glbSQL = glbSQL & ", " & loccdAplicacao
                glbSQL = glbSQL & ", " & loccdFonteRecurso
            End If
            glbSQL = glbSQL & ", " & "#" & Format6(pardtMovimento, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(parVlMovimento)

            If paridmovimento = 1 Then
                glbSQL = glbSQL & ", " & intNotaReservaCP
            Else
                glbSQL = glbSQL & ", " & intNrReservaCP
            End If

            glbSQL = glbSQL & ", " & parDtAnoProcessoAdministrativo
            glbSQL = glbSQL & ", " & parNrProcessoAdministrativo

            glbSQL = glbSQL & ")"

        Else
            glbSQL = "UPDATE MovimentoIntegracaoLCCP SET "
            If snpTemp2("idTipoLancamento").Value = paridmovimento Then
                glbSQL = glbSQL & "vlMovimento = vlMovimento + " & supConverteNumeroFormatoAmericano(parVlMovimento)

            Else
                If snpTemp2("vlMovimento").Value > parVlMovimento Then
                    glbSQL = glbSQL & "vlMovimento = vlMovimento - " & supConverteNumeroFormatoAmericano(parVlMovimento)
                Else
                    glbSQL = glbSQL & "vlMovimento = " & supConverteNumeroFormatoAmericano(parVlMovimento - snpTemp2("vlMovimento").Value)
                    glbSQL = glbSQL & ", idTipoLancamento = " & paridmovimento
                End If

            End If

            glbSQL = glbSQL & " WHERE idAtualizacao = " & intMesColuna
            glbSQL = glbSQL & " AND dtMovimento = #" & Format6(pardtMovimento, "MM/DD/YYYY") & "#"
            glbSQL = glbSQL & " AND cdDespesa = " & intCdDespesaOrigem
            glbSQL = glbSQL & " AND dtAnoProcesso = " & parAnoProcesso
            glbSQL = glbSQL & " AND cdTipoProcesso = " & locTipoProcesso
            glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso
            glbSQL = glbSQL & " AND idTipoLancamento = " & paridmovimento
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & intUG

            If locVERSAOATUAL >= VERSAO_AUDESP Then
                glbSQL = glbSQL & " AND cdAplicacao = " & loccdAplicacao
            End If

            If paridmovimento = 1 Then
                glbSQL = glbSQL & " AND nrReservaSaldoCP = " & intNotaReservaCP
            Else
                glbSQL = glbSQL & " AND nrReservaSaldoCP = " & intNrReservaCP
            End If

            glbSQL = glbSQL & " AND dtAnoProcessoAdministrativo = " & parDtAnoProcessoAdministrativo
            glbSQL = glbSQL & " AND nrProcessoAdministrativo = " & parNrProcessoAdministrativo

        End If

        snpTemp2.Close()

        ' The built INSERT or UPDATE is executed after the lookup recordset is closed.
        If Not supCreateRecordset(glbSQL, , glbDatabase, glbDataBaseODBC, TipoRecordset.TpRsExecucao, glbPlataforma) Then
            Return IntFuncao
        End If

        '-------------------------------------------------------------------------------
        'Atualizando Cronograma
        '-------------------------------------------------------------------------------

        If parVlMovimento Then
            ' Schedule posting requires a nonzero amount, the schedule flag, and a process type
            ' other than 99.
            If locusacronograma Then
                If locTipoProcesso = 99 Then
                    'não faz tratamento de cronograma
                Else
                    ' The schedule routines read the reservation number from locNrnotaReserva: the
                    ' new number for a reservation, the reversed one for a reversal.
                    locNrnotaReserva = If(intNrReservaCP = 0, intNotaReservaCP, intNrReservaCP)
                    If paridmovimento = 2 And locusacronograma Then
                        ' For reversals, BuscaSequenciaSistemaCronograma must succeed before the
                        ' schedule is touched.
                        If Not BuscaSequenciaSistemaCronograma(pardtMovimento) Then
                            Return IntFuncao
                        End If
                    End If
                    Dim dblSomaCronoDiferente As Decimal

                    'Verificar se soma os Movimentos do cronograma esta de acordo com o valor da reserva ou estorno
                    dblSomaCronoDiferente = 0

                    ' The schedule rows must add up exactly to the posted amount. Example: months
                    ' 3 and 4 estimated at 100 and 150 give 250. An amount of 250 passes and 240
                    ' cancels the operation, though the movement writes above are already done.
                    glbSQL = "SELECT SUM(vlrEstimadoMes) as SomaCronograma FROM CronogramaDesembolso"
                    glbSQL = glbSQL & " WHERE dtAnoProcesso = " & parAnoProcesso
                    glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso
                    glbSQL = glbSQL & " AND cdDespesa = " & intCdDespesaOrigem

                    glbSQL = glbSQL & " AND cdFonteRecurso = " & loccdFonteRecurso
                    glbSQL = glbSQL & " AND cdAplicacao = " & loccdAplicacao

                    glbSQL = glbSQL & " AND vlrEstimadoMes > 0"

                    ' Rows are limited to positive estimates of the accounting year, the same
                    ' funding source and application, and either the given empenho with lançamento
                    ' type 1 or empenho 0.
                    glbSQL = glbSQL & " AND dtAnoExercicio = " & Year(glbdtMovimento)

                    'Verificar se é reserva saldo de empenho e estorno de reserva
                    If parPedidoEmpenho > 0 Then
                        glbSQL = glbSQL & " AND nrEmpenho = " & parPedidoEmpenho
                        glbSQL = glbSQL & " AND idTipoLancamento = 1 "
                    Else
                        glbSQL = glbSQL & " AND nrEmpenho = 0"
                    End If

                    ' For process types above 9, a reversal matches rows tied to the given
                    ' reservation number and a reservation matches rows not yet tied to one.
                    If paridmovimento = 2 And parTipoProcesso > 9 Then
                        glbSQL = glbSQL & " AND NRRESERVASALDOCP = " & parnrReservaSaldoCP
                    End If

                    If paridmovimento = 1 And parTipoProcesso > 9 Then
                        glbSQL = glbSQL & " AND NRRESERVASALDOCP = 0"
                    End If

                    If Not supCreateRecordset(glbSQL, , glbDatabase, glbDataBaseODBC, TpRsPadrao, glbPlataforma, snpTabela) Then
                        Return IntFuncao
                    End If

                    If Not snpTabela.EOF Then
                        dblSomaCronoDiferente = If(IsNull(snpTabela("SomaCronograma").Value), 0, snpTabela("SomaCronograma").Value)
                    End If

                    snpTabela.Close()

                    If dblSomaCronoDiferente <> parVlMovimento Then
                        If paridmovimento = 1 Then
                            supSMsgBox("Divergência entre o valor da reserva de saldo e a soma dos valores do cronograma de desembolso, operação cancelada.", vbExclamation)
                            Return IntFuncao
                        Else
                            supSMsgBox("Divergência entre o valor do estorno da reserva de saldo e a soma dos valores do cronograma de desembolso, operação cancelada.", vbExclamation)
                            Return IntFuncao
                        End If
                    End If

                    'Buscar dados do cronograma
                    glbSQL = "SELECT vlrEstimadoMes, mes FROM CronogramaDesembolso"
                    ' The same filters as the sum query select the month rows posted one by one
                    ' below, which keeps the posted months consistent with the checked total.
                    glbSQL = glbSQL & " WHERE dtAnoProcesso = " & parAnoProcesso
                    glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso
                    glbSQL = glbSQL & " AND cdDespesa = " & intCdDespesaOrigem

                    glbSQL = glbSQL & " AND cdFonteRecurso = " & loccdFonteRecurso
                    glbSQL = glbSQL & " AND cdAplicacao = " & loccdAplicacao

                    glbSQL = glbSQL & " AND vlrEstimadoMes > 0"

                    glbSQL = glbSQL & " AND dtAnoExercicio = " & Year(glbdtMovimento)

                    'Verificar se é reserva saldo de empenho e estorno de reserva
                    If parPedidoEmpenho > 0 Then
                        glbSQL = glbSQL & " AND nrEmpenho = " & parPedidoEmpenho
                        glbSQL = glbSQL & " AND idTipoLancamento = 1 "
                    Else
                        glbSQL = glbSQL & " AND nrEmpenho = 0"
                    End If

                    If paridmovimento = 2 And parTipoProcesso > 9 Then
                        glbSQL = glbSQL & " AND NRRESERVASALDOCP = " & parnrReservaSaldoCP
                    End If

                    If paridmovimento = 1 And parTipoProcesso > 9 Then
                        glbSQL = glbSQL & " AND NRRESERVASALDOCP = 0"
                    End If

                    If Not supCreateRecordset(glbSQL, , glbDatabase, glbDataBaseODBC, TpRsPadrao, glbPlataforma, snpTabela) Then
                        Return IntFuncao
                    End If

                    ' For each month, the schedule movement is posted first, then the schedule
                    ' balance, then the per-month integration row. Any failure closes the cursor
                    ' and stops.
                    Do While Not snpTabela.EOF

                        'Atualizando Movimento do Cronograma Desembolso
                        If Not funAtualizaMovimentoCronograma(pardtMovimento, snpTabela("Mes").Value, snpTabela("vlrEstimadoMes").Value) Then
                            snpTabela.Close()
                            supSMsgBox("Erro na atualização de dados do Movimento cronograma desembolso - Consulte o Analista responsável.", vbExclamation)
                            Return IntFuncao
                        End If

                        'Atualizando SALDO do Cronograma Desembolso
                        If Not funAtualizaSaldoCronograma(pardtMovimento, snpTabela("Mes").Value, snpTabela("vlrEstimadoMes").Value) Then
                            snpTabela.Close()
                            supSMsgBox("Erro na atualização de dados do Saldo cronograma desembolso - Consulte o Analista responsável.", vbExclamation)
                            Return IntFuncao
                        End If

                        'Atualizar dtMesCronograma
                        glbSQL = "SELECT * FROM MovtoIntegracaoCronogramaLC WHERE idAtualizacao = " & intMesColuna
                        ' The per-month integration row uses the same key as the summary tables
                        ' plus dtMesCronograma, and it accumulates that month's estimated value.
                        glbSQL = glbSQL & " AND dtMovimento = #" & Format6(pardtMovimento, "MM/DD/YYYY") & "#"
                        glbSQL = glbSQL & " AND cdDespesa = " & intCdDespesaOrigem
                        glbSQL = glbSQL & " AND dtAnoProcesso = " & parAnoProcesso
                        glbSQL = glbSQL & " AND cdTipoProcesso = " & locTipoProcesso
                        glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso
                        glbSQL = glbSQL & " AND dtMesCronograma = " & snpTabela("Mes").Value
                        glbSQL = glbSQL & " AND idTipoLancamento = " & paridmovimento
                        glbSQL = glbSQL & " AND cdUnidadeGestora = " & intUG
                        If paridmovimento = 1 Then
                            glbSQL = glbSQL & " AND nrReservaSaldoCP = " & intNotaReservaCP
                        Else
                            glbSQL = glbSQL & " AND nrReservaSaldoCP = " & intNrReservaCP
                        End If
                        If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TpRsPadrao, locPlataformaCP, snpTemp2) Then
                            snpTabela.Close()
                            Return IntFuncao
                        End If

                        If snpTemp2.EOF Then
                            glbSQL = "INSERT INTO MovtoIntegracaoCronogramaLC (cdUnidadeGestora, idAtualizacao, dtAnoProcesso, "
                            glbSQL = glbSQL & "cdTipoProcesso, nrProcesso, cdDespesa, IdTipoLancamento, "
                            glbSQL = glbSQL & "DtMovimento, vlMovimento, dtMesCronograma, cdFonteRecurso, cdAplicacao, nrReservaSaldoCP) "
                            glbSQL = glbSQL & "VALUES ("
                            glbSQL = glbSQL & intUG
                            glbSQL = glbSQL & ", " & intMesColuna
                            glbSQL = glbSQL & ", " & parAnoProcesso
                            glbSQL = glbSQL & ", " & locTipoProcesso
                            glbSQL = glbSQL & ", " & parNrProcesso
                            glbSQL = glbSQL & ", " & intCdDespesaOrigem
                            glbSQL = glbSQL & ", " & paridmovimento
                            glbSQL = glbSQL & ", " & "#" & Format6(pardtMovimento, "mm/dd/yyyy") & "#"
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpTabela("vlrEstimadoMes").Value)
                            glbSQL = glbSQL & ", " & snpTabela("Mes").Value
                            glbSQL = glbSQL & ", " & loccdFonteRecurso
                            glbSQL = glbSQL & ", " & loccdAplicacao
                            If paridmovimento = 1 Then
                                glbSQL = glbSQL & ", " & intNotaReservaCP
                            Else
                                glbSQL = glbSQL & ", " & intNrReservaCP
                            End If
                            glbSQL = glbSQL & ")"
                        Else
                            glbSQL = "UPDATE MovtoIntegracaoCronogramaLC SET "
                            ' A matching row of the same movement type has the month's estimate
                            ' added to it.
                            If snpTemp2("idTipoLancamento").Value = paridmovimento Then
                                glbSQL = glbSQL & "vlMovimento = vlMovimento + " & supConverteNumeroFormatoAmericano(snpTabela("vlrEstimadoMes").Value)
                            Else
                                If snpTemp2("vlMovimento").Value > parVlMovimento Then
                                    glbSQL = glbSQL & "vlMovimento = vlMovimento - " & supConverteNumeroFormatoAmericano(snpTabela("vlrEstimadoMes").Value)
                                Else
                                    glbSQL = glbSQL & "vlMovimento = " & supConverteNumeroFormatoAmericano(snpTabela("vlrEstimadoMes").Value)
                                End If
                            End If
                            glbSQL = glbSQL & " WHERE idAtualizacao = " & intMesColuna
                            glbSQL = glbSQL & " AND dtMovimento = #" & Format6(pardtMovimento, "MM/DD/YYYY") & "#"
                            glbSQL = glbSQL & " AND cdDespesa = " & intCdDespesaOrigem
                            glbSQL = glbSQL & " AND dtAnoProcesso = " & parAnoProcesso
                            glbSQL = glbSQL & " AND dtMesCronograma = " & snpTabela("Mes").Value
                            glbSQL = glbSQL & " AND cdTipoProcesso = " & locTipoProcesso
                            glbSQL = glbSQL & " AND nrProcesso = " & parNrProcesso
                            glbSQL = glbSQL & " AND idTipoLancamento = " & paridmovimento
                            glbSQL = glbSQL & " AND cdUnidadeGestora = " & intUG
                            If paridmovimento = 1 Then
                                glbSQL = glbSQL & " AND nrReservaSaldoCP = " & intNotaReservaCP
                            Else
                                glbSQL = glbSQL & " AND nrReservaSaldoCP = " & intNrReservaCP
                            End If
                        End If

                        snpTemp2.Close()
                        ' The built statement is executed twice, once against the accounting
                        ' movement database and once against the procurement database.
                        If Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.TpRsExecucao, locPlataformaCP) Then
                            snpTabela.Close()
                            Return IntFuncao
                        End If

                        If Not supCreateRecordset(glbSQL, , glbDatabase, glbDataBaseODBC, TipoRecordset.TpRsExecucao, locPlataformaCP) Then
                            snpTabela.Close()
                            Return IntFuncao
                        End If

                        snpTabela.MoveNext()
                    Loop
                    snpTabela.Close()
                End If
            End If
        Else
            'Não Trata Cronograma de Desembolso
        End If

        ' Success is reported as -1, the same value returned when integration is disabled for the
        ' year.
        Return -1

' This handler covers the validation phase before LbTrataErro is installed. It shows the
' translated error and returns 0.
LbErrunFunction:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Return IntFuncao

' The mouse pointer is reset because the error may interrupt work begun with a busy cursor.
LbTrataErro:
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' If supVerificaErro returns 1, the failing statement is retried with Resume. Any other
        ' result falls through and returns 0.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
        End Select
        Return IntFuncao
    End Function


#End Region

End Module
