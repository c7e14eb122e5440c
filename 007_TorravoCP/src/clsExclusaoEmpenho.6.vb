' Removes a set of selected accounting movements of one management unit and undoes their effects.
' For each sequence number in glbSequencia2 that heads an entry of glbSequencia1, the Movimento
' row is read, checked against blocked reconciliation periods, and stripped of its dependent rows
' in many tables. Its values are then passed to the Recupera* routines, whose failures are
' reported as balance-recovery errors. The DELETE statements for the Movimento row and several
' companion tables are not run at once: they are appended to the shared buffers
' glf_SQL_Exclusao_Mvto and glf_SQL_Exclusao_PPA, which are flushed whenever one passes 50,000
' characters and again at the end. Class-level fields (locCdCentroCusto, LocCdDespesa,
' locnrSubempenho) and the in-memory vntemOrgao table carry state from one movement to the next,
' so the order of glbSequencia2 matters. Every failure sets glbRetorno or shows a message, then
' jumps to Saida with a result of 0.
Imports GARMETIX.Financeira.Dominio.Exceptions
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao.Interfaces
Imports GARMETIX.Financeira.FM.Dominio.Entidades
Imports GARMETIX.Financeira.CP.Aplicacao
Imports SULibrary
Imports VBLibrary

Partial Public Class clsExclusaoEmpenho

    ''' <summary>
    ''' Returns a Short, so True becomes -1 and False becomes 0. Every early jump to Saida returns
    ''' 0, because the result is assigned True only at the very end. parExclusaoAjusteMovimentosAR
    ''' selects a reduced mode that skips most dependent-table cleanup and leaves the shared SQL
    ''' buffers to the caller. parExclusaoEmpenho is only read through a bitwise Not in the
    ''' cheque/borderô section.
    ''' </summary>
    Public Function funRecuperaSaldosExclusao(ByVal parUG As Short, ByVal parExclusaoEmpenho As Short, ByRef parMensagemErro As String, Optional ByVal parExclusaoAjusteMovimentosAR As Boolean = False) As Short

        ' rs and rs3 are reused for several unrelated lookups in turn. rs2 holds the Movimento row
        ' being removed and stays open for the whole iteration, until it is closed just before
        ' Exit For.
        Dim rs As DAORecordset
        Dim rs2 As DAORecordset
        Dim rs3 As DAORecordset
        Dim rs4 As DAORecordset
        ' rsParam is opened twice: once for ParametrosMovimento at the start, and again for
        ' ParametrosIntegracaoLC on the CP database inside the LC block.
        Dim rsParam As DAORecordset
        Dim rsOrdemPagto As DAORecordset
        ' These flags are read once from ParametrosMovimento. If that table has no row they stay
        ' 0. For idUtilizaCentroCusto, 0 still passes the "<> 1" test, so the cost-centre pass
        ' runs with the per-movement query. The MovimentoCentroCusto cleanup, which needs a value
        ' above 1, is skipped.
        Dim idUtilizaCentroCusto, idAntecipacaoRecurso, idUtilizaUF, idAtualizaUF As Short
        ' Key of the last empenho whose cost centres were loaded (type, unit, year, number,
        ' subempenho). When a movement has a different key, locCdCentroCusto is cleared so the
        ' centres are read again. vrl_UG_Anterior starts at parUG and also filters the Movimento
        ' lookup.
        Dim vrl_Empenho_Anterior, vrl_UG_Anterior, vrl_Ano_Anterior As Short
        Dim vrl_Numero_Anterior As String = ""
        Dim vrl_SubEmpenho_Anterior As Short
        ' Value of idIntegracao from ParametrosIntegracaoLC. Only 2 opens the separate LC
        ' database.
        Dim integrado As Short
        Dim vrlSQL As String
        ' Carries an inMovimentoRestos value taken from vntemOrgao, or 0, into
        ' RecuperaValoresEmpenho.
        Dim vrnrMovimento As Short
        ' Parallel arrays filled from one GROUP BY query and indexed from 1. Entry y holds the
        ' account, document type and document number of one cheque/borderô document that held
        ' items of the movement. They are captured before those items are deleted, so emptied
        ' headers can still be found afterwards.
        Dim Conta() As Integer
        Dim Documento() As Short
        Dim NrDocumento() As Integer
        Dim y As Short
        ' Used only for the travel-document cleanup of types 440, 441, 443 and 444, and released
        ' before returning.
        Dim vnmvtViagem As New clsDoctoDespesaViagem
        ' In-memory table mapping a removed movement's nrSequencia to its inMovimentoRestos value.
        ' Rows are added for type 836 and historico 512. Later movements look up their
        ' nrSequenciaSistema here, so a source movement must come earlier in glbSequencia2 than
        ' the movements pointing at it for the lookup to find it.
        Dim vntemOrgao As New SULibrary.clsContainer
        Dim idIntegraLC As Short
        Dim arrecadacaoReceita As clsArrecadacaoReceita
        ' Receives the error text from VerificaSaldoArrecadadoReceita; on failure it is copied to
        ' glbRetorno.
        Dim SQLErro As String = ""
        ' Sum of the type 473 movements linked to the type 472 movement being removed. It is reset
        ' to 0 before each sum.
        Dim vnAcumuladorEstorno As Decimal

        ' These service objects are created once and reused for every movement in the loop.
        Dim srvcContabilizacaoFila As New GARMETIX.Financeira.Aplicacao.ContabilizacaoFilaServico(False)
        Dim srvcParamARSRV As New ParametrosARSRV
        Dim srvcOrdemCronologicaJustificativa As New GARMETIX.Financeira.FM.Aplicacao.OrdemCronologicaJustificativaServico(False)

        Try
            ' Class-level field shared with the cost-centre routine. It is cleared so that a
            ' centre left by an earlier call cannot make the first movement skip the
            ' MovimentoCentroCusto query.
            locCdCentroCusto = 0
            vrl_Empenho_Anterior = 0
            vrl_UG_Anterior = parUG
            vrl_Ano_Anterior = 0
            vrl_Numero_Anterior = ""
            vrl_SubEmpenho_Anterior = 0
            ' Created once and used only for the type 472 collected-revenue check.
            arrecadacaoReceita = New clsArrecadacaoReceita
            vrlSQL = "SELECT * FROM ParametrosMovimento"
            ' Only the first row of ParametrosMovimento is read. A failed open returns 0 before
            ' any movement is touched.
            If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsParam) Then
                funRecuperaSaldosExclusao = False
                GoTo Saida
            End If
            If Not rsParam.EOF Then
                idAntecipacaoRecurso = rsParam("idAntecipacaoRecurso").Value
                idUtilizaUF = rsParam("idUtilizaUF").Value
                idAtualizaUF = rsParam("idAtualizaUF").Value
                idUtilizaCentroCusto = rsParam("idUtilizaCentroCusto").Value
            End If
            ' The recordset is closed here so that rsParam can be reopened later for the LC
            ' parameters.
            rsParam.Close()

            ' Both columns are typed as long. nrSequencia is the key used by Locate.
            vntemOrgao.AddField("nrSequencia", SULibrary.enuContainerDataType.cLong)
            vntemOrgao.AddField("inMovimentoRestos", SULibrary.enuContainerDataType.cLong)

            ' In normal mode the shared batch buffers start empty. In AR adjustment mode they keep
            ' whatever the caller already queued, and the final flush after the loop is also
            ' skipped, so running that SQL is left to the caller.
            If Not parExclusaoAjusteMovimentosAR Then
                glf_SQL_Exclusao_Mvto = ""
                glf_SQL_Exclusao_PPA = ""
            End If

            ' Outer loop over the selected sequence numbers. The inner loop looks for the
            ' glbSequencia1 entry whose text before the first hyphen equals the current sequence.
            For vrlPosicao1 As Integer = 1 To VB6ArrayMethods.UBound6(glbSequencia2, 1)
                For vrlPosicao2 As Integer = 1 To VB6ArrayMethods.UBound6(glbSequencia1, 1)
                    ' Each glbSequencia1 entry must contain a hyphen, because InStr locates it to
                    ' cut the prefix. Example: entry "1234-7" yields "1234", which matches
                    ' sequence "1234" in glbSequencia2.
                    If glbSequencia2(vrlPosicao1) = Mid(glbSequencia1(vrlPosicao2), 1, InStr(glbSequencia1(vrlPosicao2), "-") - 1) Then
                        ' The Movimento row is looked up by sequence number and vrl_UG_Anterior.
                        ' That variable is only ever reassigned from rows fetched with the same
                        ' unit, so every lookup in this call uses parUG.
                        vrlSQL = "SELECT * FROM Movimento WHERE nrSequencia = " & glbSequencia2(vrlPosicao1)
                        vrlSQL = vrlSQL & " AND cdUnidadeGestora = " & vrl_UG_Anterior
                        If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs2) Then
                            funRecuperaSaldosExclusao = False
                            GoTo Saida
                        End If

                        ' If a selected sequence is missing from Movimento, the whole removal
                        ' stops with a read error. Movements handled in earlier iterations keep
                        ' the changes already made to them.
                        If rs2.EOF Then
                            rs2.Close()
                            glbRetorno = "Erro de Leitura na tabela de movimento!"
                            funRecuperaSaldosExclusao = False
                            GoTo Saida
                        Else
                            ' The movement's account and its reconciliation day and month are
                            ' checked before anything is deleted. A movement in a blocked
                            ' reconciliation period therefore aborts the call without touching its
                            ' dependent rows.
                            If Not FunValidaPeriodoBloqueado(rs2("cdContaContabil").Value, rs2("dtDiaConciliacao").Value, rs2("dtMesConciliacao").Value) Then
                                glbRetorno = "Não é permitido remover movimentações que estejam compreendidos " &
                                            "em um período de conciliação bloqueada. Para realizar a remoção " &
                                            "se faz necessário desbloquear a data desejada."
                                funRecuperaSaldosExclusao = False
                                GoTo Saida
                            End If

                            ' Removes the bank-statement reconciliation link before the movement's
                            ' own rows are touched. The unit is converted with CInt for this call.
                            If Not FunRemoveLancamentoConciliadoPeloExtrato(rs2("nrSequencia").Value, CInt(rs2("cdUnidadeGestora").Value)) Then
                                funRecuperaSaldosExclusao = False
                                GoTo Saida
                            End If

                            ' The accounting queue entry is removed on the PA connection, keyed by
                            ' sequence number and unit. This step runs in both modes.
                            If Not srvcContabilizacaoFila.RemoverPorNrLancamento(rs2("nrSequencia").Value, rs2("cdUnidadeGestora").Value, glbDataBasePAODBC) Then
                                rs2.Close()
                                glbRetorno = "Não foi possível remover o registro da fila de contabilização."
                                funRecuperaSaldosExclusao = 0
                                GoTo Saida
                            End If

                            ' Dependent-table cleanup that runs only in normal mode. In AR
                            ' adjustment mode these tables are left as they are, and processing
                            ' resumes at the financial-programming delete.
                            If Not parExclusaoAjusteMovimentosAR Then

                                ' Note and person links of the movement are removed by unit and
                                ' sequence. A failed delete closes rs2 and aborts.
                                vrlSQL = "DELETE FROM MovimentoNota" &
                                            " WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value &
                                            " AND nrSequencia = " & rs2("nrSequencia").Value
                                If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                    rs2.Close()
                                    funRecuperaSaldosExclusao = False
                                    GoTo Saida
                                End If

                                vrlSQL = "DELETE FROM MovimentoPessoa" &
                                            " WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value &
                                            " AND nrSequencia = " & rs2("nrSequencia").Value
                                If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                    rs2.Close()
                                    funRecuperaSaldosExclusao = False
                                    GoTo Saida
                                End If

                                ' Order-justification rows of the payment are removed through the
                                ' service on the movement connection, keyed by unit and sequence.
                                If Not srvcOrdemCronologicaJustificativa.RemoverPorNumeroSequenciaPagamento(rs2("cdUnidadeGestora").Value, rs2("nrSequencia").Value, glbDatabaseMvtoODBC) Then
                                    rs2.Close()
                                    funRecuperaSaldosExclusao = False
                                    GoTo Saida
                                End If

                                ' Only retention control rows with idTipo 1 and 2 are removed.
                                ' Rows with other types for the same sequence stay.
                                vrlSQL = "DELETE FROM ControleRetencao"
                                vrlSQL = vrlSQL & " WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                vrlSQL = vrlSQL & " AND nrSequencia = " & rs2("nrSequencia").Value
                                vrlSQL = vrlSQL & " AND idTipo IN (1,2)"
                                If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                    rs2.Close()
                                    funRecuperaSaldosExclusao = False
                                    GoTo Saida
                                End If

                                ' Retention detail rows point at the movement through
                                ' nrSequenciaLiquidacao rather than nrSequencia.
                                vrlSQL = "DELETE FROM DetalhamentoRetencao"
                                vrlSQL = vrlSQL & " WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                vrlSQL = vrlSQL & " AND nrSequenciaLiquidacao = " & rs2("nrSequencia").Value
                                If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                    rs2.Close()
                                    funRecuperaSaldosExclusao = False
                                    GoTo Saida
                                End If

                                vrlSQL = "DELETE FROM MovimentoAuxiliarContribuicaoRPPS"
                                vrlSQL = vrlSQL & " WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                vrlSQL = vrlSQL & " AND nrSequencia = " & rs2("nrSequencia").Value
                                If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                    rs2.Close()
                                    funRecuperaSaldosExclusao = False
                                    GoTo Saida
                                End If

                                ' For type 836 the detail row is also matched on empenho year and
                                ' number. This delete uses supExecutaSQL on the PA connection, not
                                ' supCreateRecordset on the movement database.
                                If rs2("cdTipoMovimento").Value = 836 Then
                                    vrlSQL = "DELETE FROM DETALHAMENTO_PRESTACAO_CONTA_CONVENIO"
                                    vrlSQL &= " WHERE UnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                    vrlSQL &= " AND NumeroSequenciaPrestacaoConta = " & rs2("nrSequencia").Value
                                    vrlSQL &= " AND AnoEmpenho = " & rs2("dtAnoEmissao").Value
                                    vrlSQL &= " AND NumeroEmpenho = '" & rs2("nrEmpenho").Value & "'"
                                    If Not supExecutaSQL(vrlSQL, 512, glbDataBasePAODBC) Then
                                        rs2.Close()
                                        funRecuperaSaldosExclusao = False
                                        GoTo Saida
                                    End If
                                End If

                                'Previsões cadastradas para pagamento de empenho com transferência para convênio
                                '836 não entra nessa rotina, pois para efeito de exportação do arquivo E-Prev, o título é mantido como "Pagamento" e não deve ser deletado
                                If rs2("cdTipoMovimento").Value = 470 Then
                                    ' The service is created only inside this branch, and only for
                                    ' type 470.
                                    Dim srvcPrevisaoReceitaConvenio As New PrevisaoReceitaConvenioServico(False)
                                    If Not srvcPrevisaoReceitaConvenio.Remover(rs2("cdUnidadeGestora").Value, rs2("nrSequencia").Value, glbDatabaseMvtoODBC) Then
                                        glbRetorno = "Erro na deleção do movimento da Tabela de previsões de receita do convênio."
                                        rs2.Close()
                                        funRecuperaSaldosExclusao = False
                                        GoTo Saida
                                    End If
                                End If

                                ' ItensEmpenho rows are removed always for types 433, 434 and 441.
                                ' Types 446, 453 and 454 qualify only with historico 512, 536 and
                                ' 537 respectively. Example: type 453 with historico 536
                                ' qualifies; type 453 with historico 512 does not.
                                If rs2("cdTipoMovimento").Value = 433 Or rs2("cdTipoMovimento").Value = 434 Or rs2("cdTipoMovimento").Value = 441 Or (rs2("cdTipoMovimento").Value = 446 And rs2("cdhistoricosistema").Value = 512) Or (rs2("cdTipoMovimento").Value = 453 And rs2("cdhistoricosistema").Value = 536) Or (rs2("cdTipoMovimento").Value = 454 And rs2("cdhistoricosistema").Value = 537) Then
                                    vrlSQL = "DELETE FROM ItensEmpenho WHERE nrSequenciaMovimento = " & rs2("nrSequencia").Value
                                    vrlSQL = vrlSQL & " AND cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                    vrlSQL = vrlSQL & " AND idEmpenho = " & rs2("idEmpenho").Value
                                    vrlSQL = vrlSQL & " AND dtAnoEmissao = " & rs2("dtAnoEmissao").Value
                                    vrlSQL = vrlSQL & " AND nrEmpenho = '" & rs2("nrEmpenho").Value & "'"
                                    ' Only the 446/512 combination omits the subempenho filter.
                                    ' For it, every matching item row of the empenho linked to
                                    ' this movement is removed, whatever its subempenho.
                                    If Not (rs2("cdTipoMovimento").Value = 446 And rs2("cdhistoricosistema").Value = 512) Then
                                        vrlSQL = vrlSQL & " AND nrSequenciaSubempenho = " & rs2("nrSequenciaSubEmpenho").Value
                                    End If
                                    ' VB's And binds tighter than Or, so this reads (454 And 537)
                                    ' Or 434. Examples: type 434 with any historico deletes idItem
                                    ' 3; type 454 with historico 537 deletes idItem 3; type 433
                                    ' deletes idItem 2.
                                    If rs2("cdTipoMovimento").Value = 454 And rs2("cdhistoricosistema").Value = 537 Or rs2("cdTipoMovimento").Value = 434 Then
                                        vrlSQL = vrlSQL & " AND idItem = 3"
                                    Else
                                        vrlSQL = vrlSQL & " AND idItem = 2"
                                    End If
                                    vrlSQL = vrlSQL & " AND nrSequenciaMovimento = " & rs2("nrSequencia").Value
                                    If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                        glbRetorno = "Erro na deleção do movimento da Tabela de Itens de Empenho!"
                                        rs2.Close()
                                        funRecuperaSaldosExclusao = False
                                        GoTo Saida
                                    End If
                                End If

                                ' The integration status of the movement is removed using its
                                ' unit, sequence and type.
                                If Not funExcluiIntegracaoStatus(rs2("cdUnidadeGestora").Value, rs2("nrSequencia").Value, rs2("cdTipoMovimento").Value) Then
                                    rs2.Close()
                                    funRecuperaSaldosExclusao = False
                                    GoTo Saida
                                End If

                                'Remover o bloqueio de pagamento relacionado ao movimento que está sendo removido
                                If Not FunExcluirBloqueioPagamento(rs2("cdUnidadeGestora").Value, rs2("nrSequencia").Value, rs2("cdTipoMovimento").Value, rs2("dtAnoEmissao").Value, rs2("nrEmpenho").Value) Then
                                    rs2.Close()
                                    funRecuperaSaldosExclusao = False
                                    GoTo Saida
                                End If

                                '----------------------------------------------------------------------------------------------------------
                                idIntegraLC = 0
                                ' Only type 433 movements of the current movement year are
                                ' checked. The LC integration row must match unit, empenho year
                                ' and number, idAtualizacao 1, idTipoLancamento 2 and the exact
                                ' movement value. The empenho number is wrapped in double quotes
                                ' (Chr(34)), not the single quotes used elsewhere.
                                If rs2("dtAnoEmissao").Value = Year(VariaveisGlobais.glbDtMovimento) And rs2("cdTipoMovimento").Value = 433 Then
                                    vrlSQL = "Select dtAnoEmpenho From MovimentoIntegracaoPedidoLC"
                                    vrlSQL = vrlSQL & " WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                    vrlSQL = vrlSQL & " AND dtAnoEmpenho = " & rs2("dtAnoEmissao").Value & " AND nrEmpenho =  " & Chr(34) & rs2("nrEmpenho").Value & Chr(34)
                                    vrlSQL = vrlSQL & " AND idAtualizacao = 1 AND idTipoLancamento = 2"
                                    vrlSQL = vrlSQL & " AND vlMovimento = " & supConverteNumeroFormatoAmericano(rs2("vlMovimento").Value)
                                    ' The call passes no output recordset, so the result is read
                                    ' from the shared glbSnapShot. glbSnapShot is closed after the
                                    ' test, on both outcomes.
                                    If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                                        rs2.Close()
                                        funRecuperaSaldosExclusao = False
                                        GoTo Saida
                                    Else
                                        If Not glbSnapShot.EOF Then
                                            ' Set to -1 rather than 1 because the test below
                                            ' combines it with Boolean comparisons using And,
                                            ' which is bitwise on integers. True is -1, so -1 And
                                            ' True keeps every bit and reads as True, while 0
                                            ' makes the whole condition False.
                                            idIntegraLC = -1
                                        End If
                                    End If
                                    glbSnapShot.Close()
                                End If


                                '----------------------------------------------------------------------------------------------------------
                                If idIntegraLC And rs2("dtAnoEmissao").Value = Year(VariaveisGlobais.glbDtMovimento) And rs2("cdTipoMovimento").Value = 433 Then
                                    ' The LC parameters are read from the CP database. A missing
                                    ' row aborts the removal with a message in glbRetorno. A Null
                                    ' path is stored in glbDsCaminho as a single space.
                                    vrlSQL = "Select dsCaminho, idIntegracao from ParametrosIntegracaoLC"
                                    If Not supCreateRecordset(vrlSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsParam) Then
                                        rs2.Close()
                                        funRecuperaSaldosExclusao = False
                                        GoTo Saida
                                    End If
                                    If Not rsParam.EOF Then
                                        glbDsCaminho = If(IsNull(rsParam("dsCaminho").Value), " ", rsParam("dsCaminho").Value)
                                        integrado = rsParam("idIntegracao").Value
                                    Else
                                        rs2.Close()
                                        rsParam.Close()
                                        glbRetorno = "Não encontrado registro na tabela de Parâmetros para buscar caminho do Banco de Dados do GARMETIX LC."
                                        funRecuperaSaldosExclusao = False
                                        GoTo Saida
                                    End If
                                    rsParam.Close()

                                    ' With idIntegracao 2, the separate LC database is opened and
                                    ' its copy of the integration row is reset first. The local
                                    ' copy is reset afterwards in every case. If the database
                                    ' cannot be opened, the mouse pointer is restored, a message
                                    ' is shown and supFechaForm is called before aborting.
                                    If integrado = 2 Then
                                        If Not funAbreBancoLC() Then
                                            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                            rs2.Close()
                                            Call supSMsgBox("Não foi encontrado o Banco de Dados do GARMETIX LC no caminho especificado.", vbExclamation)
                                            Call supFechaForm()
                                            funRecuperaSaldosExclusao = False
                                            GoTo Saida
                                        End If

                                        ' Moves idAtualizacao from 1 back to 0 on the LC side,
                                        ' matching the same key and value used for the lookup.
                                        vrlSQL = "UPDATE MovimentoIntegracaoPedidoLCCP SET idAtualizacao = 0"
                                        vrlSQL = vrlSQL & " WHERE idAtualizacao = 1 AND idTipoLancamento = 2"
                                        vrlSQL = vrlSQL & " AND cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                        vrlSQL = vrlSQL & " AND dtAnoEmpenho = " & rs2("dtAnoEmissao").Value & " AND nrEmpenho =  " & Chr(34) & rs2("nrEmpenho").Value & Chr(34)
                                        vrlSQL = vrlSQL & " AND vlMovimento = " & supConverteNumeroFormatoAmericano(rs2("vlMovimento").Value)
                                        If Not supCreateRecordset(vrlSQL, 0, glbDataBaseIN, glbDataBaseINODBC, TipoRecordset.dbOpenSnapshot, glbPlataformaIN) Then
                                            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                            rs2.Close()
                                            ' The IN connection is closed here only when
                                            ' glbPlataformaIN is not 1, on both the failure path
                                            ' and the success path. On this failure path the
                                            ' result has not been assigned, so the function
                                            ' returns 0.
                                            If glbPlataformaIN <> 1 Then
                                                glbDataBaseINODBC.Close()
                                            End If
                                            supSMsgBox("M2554 - Erro na atualização do movimento de integração de anulação de empenho no GARMETIX LC.", vbExclamation)
                                            GoTo Saida
                                        End If

                                        If glbPlataformaIN <> 1 Then
                                            glbDataBaseINODBC.Close()
                                        End If
                                    End If

                                    ' Local counterpart of the LC reset, run on the movement
                                    ' database with the same filter.
                                    vrlSQL = "UPDATE MovimentoIntegracaoPedidoLC SET idAtualizacao = 0"
                                    vrlSQL = vrlSQL & " WHERE idAtualizacao = 1 AND idTipoLancamento = 2"
                                    vrlSQL = vrlSQL & " AND cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                    vrlSQL = vrlSQL & " AND dtAnoEmpenho = " & rs2("dtAnoEmissao").Value & " AND nrEmpenho =  " & Chr(34) & rs2("nrEmpenho").Value & Chr(34)
                                    vrlSQL = vrlSQL & " AND vlMovimento = " & supConverteNumeroFormatoAmericano(rs2("vlMovimento").Value)
                                    If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                        rs2.Close()
                                        supSMsgBox("M2554 - Erro na atualização do movimento de integração de anulação de empenho no GARMETIX CP.", vbExclamation)
                                        funRecuperaSaldosExclusao = False
                                        GoTo Saida
                                    End If

                                End If

                                ' PR_DocumentoDiarias rows are removed only when three conditions
                                ' hold: the exercise is before 2016,
                                ' fugUtilizaDoctoLiquidacaoTCEPR is on, and the type is one of the
                                ' nine listed. This delete runs on the TC database, not the
                                ' movement database.
                                If glbExercicio < 2016 Then
                                    If fugUtilizaDoctoLiquidacaoTCEPR() Then
                                        If rs2("cdTipoMovimento").Value = 430 Or rs2("cdTipoMovimento").Value = 431 Or rs2("cdTipoMovimento").Value = 432 Or rs2("cdTipoMovimento").Value = 433 Or rs2("cdTipoMovimento").Value = 440 Or rs2("cdTipoMovimento").Value = 441 Or rs2("cdTipoMovimento").Value = 443 Or rs2("cdTipoMovimento").Value = 444 Or rs2("cdTipoMovimento").Value = 825 Then
                                            vrlSQL = "DELETE FROM PR_DocumentoDiarias" &
                                                " WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value &
                                                " AND nrSequencia = " & rs2("nrSequencia").Value
                                            If Not supCreateRecordset(vrlSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                                rs2.Close()
                                                funRecuperaSaldosExclusao = False
                                                GoTo Saida
                                            End If
                                        End If
                                    End If
                                End If

                                ' Receives the open Movimento row. Its return value is not tested,
                                ' so it does not stop the removal.
                                funVerificaDoctosEmpenhosExclusao(rs2)

                                ' An exception from ExcluirDocumentoLiquidacao is reported here
                                ' and ends the method with 0, so it never reaches the outer Catch.
                                ' A plain False return also aborts.
                                Try
                                    If Not ExcluirDocumentoLiquidacao(rs2("cdUnidadeGestora").Value, rs2("nrSequencia").Value, rs2("dtAnoEmissao").Value, rs2("nrEmpenho").Value, 0, Date.MinValue) Then
                                        rs2.Close()
                                        funRecuperaSaldosExclusao = False
                                        GoTo Saida
                                    End If
                                Catch ex As Exception
                                    rs2.Close()
                                    Call TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
                                    funRecuperaSaldosExclusao = False
                                    GoTo Saida
                                End Try

                                'Excluir o registro da tabela de movimento de transferencia
                                vrlSQL = "DELETE FROM MovimentoTransferencia WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                vrlSQL = vrlSQL & " AND nrSequencia = " & rs2("nrSequencia").Value
                                If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                    rs2.Close()
                                    funRecuperaSaldosExclusao = False
                                    GoTo Saida
                                End If

                                'Excluir o registro da tabela de transferencia auxiliar
                                vrlSQL = "DELETE FROM TransferenciaAuxiliar WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                vrlSQL = vrlSQL & " AND nrSequencia = " & rs2("nrSequencia").Value
                                If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                    rs2.Close()
                                    funRecuperaSaldosExclusao = False
                                    GoTo Saida
                                End If

                            End If

                            ' From here on the steps run in both modes, starting with the
                            ' financial programming rows.
                            vrlSQL = "DELETE FROM MovimentoProgramacaoFinanceira Where cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                            vrlSQL = vrlSQL & " AND nrSequencia = " & rs2("nrSequencia").Value
                            If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                rs2.Close()
                                funRecuperaSaldosExclusao = False
                                GoTo Saida
                            End If

                            ' With the schedule option on, the revenue-identifier balance is
                            ' reworked first, using the upper-cased idBcteFinanceiro and the
                            ' empenho month. The MovimentoIdentificadorReceita rows are deleted
                            ' only afterwards, so the call runs while those rows still exist.
                            If glbUsaCronograma Then
                                If Not RecuperaSaldoIdentificadorReceita(rs2("cdUnidadeGestora").Value, rs2("nrSequencia").Value, UCase(rs2("idBcteFinanceiro").Value), rs2("dtMesEmissaoEmpenho").Value) Then
                                    rs2.Close()
                                    funRecuperaSaldosExclusao = False
                                    GoTo Saida
                                End If
                                vrlSQL = "DELETE FROM MovimentoIdentificadorReceita "
                                vrlSQL = vrlSQL & " WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                vrlSQL = vrlSQL & " AND nrSequencia = " & rs2("nrSequencia").Value
                                If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                    rs2.Close()
                                    funRecuperaSaldosExclusao = False
                                    GoTo Saida
                                End If
                            End If

                            ' The due-date tables are handled only in normal mode and only when
                            ' glbUsaVencimento is set. The order is: delete the due-date and
                            ' payment balances of this liquidation, call
                            ' RecuperaSaldoVencimentoEmpenho, then delete the movement's due-date
                            ' rows. The recovery call therefore still has the movement's due-date
                            ' rows available.
                            If Not parExclusaoAjusteMovimentosAR Then
                                If glbUsaVencimento Then
                                    vrlSQL = "DELETE FROM SaldoVencimentoEmpenho WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                    vrlSQL = vrlSQL & " AND nrSequenciaLiquidacao = " & rs2("nrSequencia").Value
                                    vrlSQL = vrlSQL & " AND dtAnoEmissao = " & rs2("dtAnoEmissao").Value
                                    vrlSQL = vrlSQL & " AND nrEmpenho = '" & rs2("nrEmpenho").Value & "'"
                                    vrlSQL = vrlSQL & " AND nrSequenciaSubempenho = " & rs2("nrSequenciaSubEmpenho").Value
                                    ' Rows with month 0 are kept; only rows with dtMesMovimento
                                    ' above 0 for this liquidation are removed.
                                    vrlSQL = vrlSQL & " AND dtMesMovimento > 0"
                                    If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                        rs2.Close()
                                        funRecuperaSaldosExclusao = False
                                        GoTo Saida
                                    Else

                                        ' Payment balances are keyed by nrSequenciaPagamento and
                                        ' the full empenho key, including subempenho.
                                        vrlSQL = "DELETE FROM SaldoPagamentoEmpenho WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                        vrlSQL = vrlSQL & " AND nrSequenciaPagamento = " & rs2("nrSequencia").Value
                                        vrlSQL = vrlSQL & " AND dtAnoEmissao = " & rs2("dtAnoEmissao").Value
                                        vrlSQL = vrlSQL & " AND nrEmpenho = '" & rs2("nrEmpenho").Value & "'"
                                        vrlSQL = vrlSQL & " AND nrSequenciaSubempenho = " & rs2("nrSequenciaSubEmpenho").Value
                                        If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                            rs2.Close()
                                            funRecuperaSaldosExclusao = False
                                            GoTo Saida
                                        End If

                                        If Not RecuperaSaldoVencimentoEmpenho(rs2("cdUnidadeGestora").Value, rs2("nrSequencia").Value) Then
                                            rs2.Close()
                                            funRecuperaSaldosExclusao = False
                                            GoTo Saida
                                        End If

                                        vrlSQL = "DELETE FROM MovimentoVencimentoEmpenho WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                        vrlSQL = vrlSQL & " AND nrSequencia = " & rs2("nrSequencia").Value
                                        vrlSQL = vrlSQL & " AND dtAnoEmissao = " & rs2("dtAnoEmissao").Value
                                        vrlSQL = vrlSQL & " AND nrEmpenho = '" & rs2("nrEmpenho").Value & "'"
                                        vrlSQL = vrlSQL & " AND nrSequenciaSubempenho = " & rs2("nrSequenciaSubEmpenho").Value
                                        ' Only MovimentoVencimentoEmpenho rows with inMovimento
                                        ' above 0 are removed.
                                        vrlSQL = vrlSQL & " AND inMovimento > 0"
                                        If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                            rs2.Close()
                                            funRecuperaSaldosExclusao = False
                                            GoTo Saida
                                        End If
                                    End If
                                End If

                                ' Schedule rows exist only for exercises after 2005. Val turns
                                ' glbExercicio into a number for this comparison.
                                If glbUsaCronograma And Val(glbExercicio) > 2005 Then
                                    vrlSQL = "DELETE FROM MovimentoCronograma WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                    vrlSQL = vrlSQL & " AND nrSequencia = " & rs2("nrSequencia").Value
                                    If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                        rs2.Close()
                                        funRecuperaSaldosExclusao = False
                                        GoTo Saida
                                    End If
                                End If

                                ' The empenho retentions of this liquidation are removed for types
                                ' 440 and 443, and for type 464 only with historico 534.
                                If rs2("cdTipoMovimento").Value = 440 Or rs2("cdTipoMovimento").Value = 443 Or (rs2("cdTipoMovimento").Value = 464 And rs2("cdhistoricosistema").Value = 534) Then
                                    vrlSQL = "DELETE FROM RetencaoEmpenho WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                    vrlSQL = vrlSQL & " AND idEmpenho = " & rs2("idEmpenho").Value
                                    vrlSQL = vrlSQL & " AND dtAnoEmissao = " & rs2("dtAnoEmissao").Value
                                    vrlSQL = vrlSQL & " AND nrEmpenho = '" & rs2("nrEmpenho").Value & "'"
                                    vrlSQL = vrlSQL & " AND nrSequenciaSubempenho = " & rs2("nrSequenciaSubEmpenho").Value
                                    vrlSQL = vrlSQL & " AND nrSequenciaLiquidacao = " & rs2("nrSequencia").Value
                                    If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                        rs2.Close()
                                        funRecuperaSaldosExclusao = False
                                        GoTo Saida
                                    End If
                                End If
                            End If

                            ' Runs in both modes. The payment order number of the item is read
                            ' before the item is deleted. After the delete, the code can then tell
                            ' whether the order still has items for the same empenho, and delete
                            ' the order header if it has none. Example: order 57 holding only this
                            ' item is deleted; if another item of the empenho remains, the order
                            ' is kept.
                            If rs2("cdTipoMovimento").Value = 440 Or rs2("cdTipoMovimento").Value = 443 Or (rs2("cdTipoMovimento").Value = 464 And rs2("cdhistoricosistema").Value = 534) Then
                                Dim idItemOrdemPagto As Integer = 0
                                vrlSQL = "Select * From ItensOrdemPagamento"
                                vrlSQL = vrlSQL & " WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                ' For type 443 with historico 534, items are matched with
                                ' inMovimentoRestos 0 instead of the movement's own flag. The same
                                ' override appears in the delete below and in the cheque/borderô
                                ' queries.
                                If rs2("cdTipoMovimento").Value = 443 And rs2("cdhistoricosistema").Value = 534 Then
                                    vrlSQL = vrlSQL & " AND inMovimentoRestos = 0"
                                Else
                                    vrlSQL = vrlSQL & " AND inMovimentoRestos = " & rs2("inMovimentoRestos").Value
                                End If
                                vrlSQL = vrlSQL & " AND idEmpenho = " & rs2("idEmpenho").Value
                                vrlSQL = vrlSQL & " AND dtAnoEmissao = " & rs2("dtAnoEmissao").Value
                                vrlSQL = vrlSQL & " AND nrEmpenho = '" & rs2("nrEmpenho").Value & "'"
                                vrlSQL = vrlSQL & " AND nrSequenciaSubempenho = " & rs2("nrSequenciaSubEmpenho").Value
                                vrlSQL = vrlSQL & " AND nrSequenciaSistema = " & rs2("nrSequencia").Value
                                If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsOrdemPagto) Then
                                    rs2.Close()
                                    funRecuperaSaldosExclusao = False
                                    GoTo Saida
                                End If
                                ' Only the first matching item's order number is kept. 0 means no
                                ' item was found.
                                If Not rsOrdemPagto.EOF Then
                                    idItemOrdemPagto = rsOrdemPagto("nrOrdemPagto").Value
                                End If
                                rsOrdemPagto.Close()

                                vrlSQL = "DELETE FROM ItensOrdemPagamento WHERE nrSequenciaSistema = " & rs2("nrSequencia").Value
                                vrlSQL = vrlSQL & " AND cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                If rs2("cdTipoMovimento").Value = 443 And rs2("cdhistoricosistema").Value = 534 Then
                                    vrlSQL = vrlSQL & " AND inMovimentoRestos = 0"
                                Else
                                    vrlSQL = vrlSQL & " AND inMovimentoRestos = " & rs2("inMovimentoRestos").Value
                                End If
                                vrlSQL = vrlSQL & " AND idEmpenho = " & rs2("idEmpenho").Value
                                vrlSQL = vrlSQL & " AND dtAnoEmissao = " & rs2("dtAnoEmissao").Value
                                vrlSQL = vrlSQL & " AND nrEmpenho = '" & rs2("nrEmpenho").Value & "'"
                                vrlSQL = vrlSQL & " AND nrSequenciaSubempenho = " & rs2("nrSequenciaSubEmpenho").Value
                                If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                    glbRetorno = "Erro na deleção do movimento da Tabela de Itens Ordem Pagamento!"
                                    rs2.Close()
                                    funRecuperaSaldosExclusao = False
                                    GoTo Saida
                                End If

                                ' Query for the items still left on the order. Without an order
                                ' number it is not narrowed by order, and the header delete below
                                ' also requires a number above 0.
                                vrlSQL = "Select * From ItensOrdemPagamento"
                                vrlSQL = vrlSQL & " WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                vrlSQL = vrlSQL & " AND inMovimentoRestos = " & rs2("inMovimentoRestos").Value
                                vrlSQL = vrlSQL & " AND idEmpenho = " & rs2("idEmpenho").Value
                                vrlSQL = vrlSQL & " AND dtAnoEmissao = " & rs2("dtAnoEmissao").Value
                                vrlSQL = vrlSQL & " AND nrEmpenho = '" & rs2("nrEmpenho").Value & "'"
                                vrlSQL = vrlSQL & " AND nrSequenciaSubempenho = " & rs2("nrSequenciaSubEmpenho").Value
                                If idItemOrdemPagto > 0 Then
                                    vrlSQL = vrlSQL & " AND nrOrdemPagto = " & idItemOrdemPagto
                                End If
                                If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsOrdemPagto) Then
                                    rs2.Close()
                                    funRecuperaSaldosExclusao = False
                                    GoTo Saida
                                End If

                                ' The order header goes only when no item of this empenho remains
                                ' and a real order number was found.
                                If rsOrdemPagto.EOF AndAlso idItemOrdemPagto > 0 Then
                                    vrlSQL = "DELETE FROM OrdemPagamento"
                                    vrlSQL = vrlSQL & " WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                    vrlSQL = vrlSQL & " AND nrOrdemPagto = " & idItemOrdemPagto
                                    If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                        glbRetorno = "Erro na deleção da Ordem Pagamento de seu cadastro!"
                                        rsOrdemPagto.Close()
                                        rs2.Close()
                                        funRecuperaSaldosExclusao = False
                                        GoTo Saida
                                    End If
                                End If
                                rsOrdemPagto.Close()
                            End If
                        End If

                        ' Runs in both modes. The count includes the movement being removed,
                        ' because its own Movimento DELETE is only queued in glf_SQL_Exclusao_Mvto
                        ' at this point. A count of 1 therefore means it is the only type 440 or
                        ' 443 movement of that empenho in Movimento, and the DespesaNova row is
                        ' removed.
                        If rs2("dtAnoEmissao").Value = Year(VariaveisGlobais.glbDtMovimento) And (rs2("cdTipoMovimento").Value = 440 Or rs2("cdTipoMovimento").Value = 443) Then

                            vrlSQL = "SELECT count(*) as NrLiquidacao FROM Movimento WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                            vrlSQL = vrlSQL & " AND dtAnoEmissao = " & rs2("dtAnoEmissao").Value
                            vrlSQL = vrlSQL & " AND nrEmpenho = '" & rs2("nrEmpenho").Value & "'"
                            vrlSQL = vrlSQL & " AND cdTipoMovimento IN (440,443)"
                            If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs) Then
                                funRecuperaSaldosExclusao = 0
                                GoTo Saida
                            End If
                            If Not rs.EOF Then
                                If rs("nrLiquidacao").Value = 1 Then
                                    vrlSQL = "DELETE FROM DespesaNova WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                    vrlSQL = vrlSQL & " AND dtAnoEmissao = " & rs2("dtAnoEmissao").Value
                                    vrlSQL = vrlSQL & " AND nrEmpenho = '" & rs2("nrEmpenho").Value & "'"
                                    If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                        rs.Close()
                                        rs2.Close()
                                        funRecuperaSaldosExclusao = False
                                        GoTo Saida
                                    End If
                                End If
                            End If
                            rs.Close()
                        End If

                        ' Balance recovery is skipped for zero-value movements unless the
                        ' historico is 512 or 513. Example: value 0 with historico 600 skips the
                        ' whole block; value 0 with historico 512, or any non-zero value, runs it.
                        If Not (rs2("vlMovimento").Value = 0 And rs2("cdhistoricosistema").Value <> 512 And rs2("cdhistoricosistema").Value <> 513) Then
                            ' The accounting balance is reworked only for types 460 to 465 that
                            ' have an account above 0.
                            If (rs2("cdContaContabil").Value > 0) And (rs2("cdTipoMovimento").Value >= 460 And rs2("cdTipoMovimento").Value <= 465) Then
                                If Not RecuperaSaldoContaContabil(rs2("cdTipoMovimento").Value, rs2("cdUnidadeGestora").Value, rs2("cdContaContabil").Value, UCase(rs2("idBcteFinanceiro").Value), rs2("dtMesEmissaoEmpenho").Value, rs2("dtMovimento").Value, rs2("vlMovimento").Value) Then
                                    rs2.Close()
                                    funRecuperaSaldosExclusao = 0
                                    GoTo Saida
                                End If
                            End If

                            ' Every movement with an account above 0 has its financial
                            ' availability reworked, and then its prior-exercise availability. The
                            ' second call also receives vlReservado and nrSequenciaSistema, the
                            ' latter converted with CInt.
                            If rs2("cdContaContabil").Value > 0 Then
                                If Not RecuperaSaldoDisponibilidadeFinanceira(rs2("cdTipoMovimento").Value, rs2("cdUnidadeGestora").Value, rs2("cdContaContabil").Value, _
                                                                rs2("cdReceita").Value, rs2("dtMovimento").Value, rs2("cdAplicacao").Value, rs2("cdFonteRecurso").Value, rs2("vlMovimento").Value) Then
                                    rs2.Close()
                                    funRecuperaSaldosExclusao = 0
                                    GoTo Saida
                                End If
                                If Not RecuperaSaldoDispFinExercAnterior(rs2("vlReservado").Value, rs2("cdContaContabil").Value, rs2("cdUnidadeGestora").Value, rs2("cdFonteRecurso").Value, _
                                    rs2("cdTipoMovimento").Value, rs2("dtMovimento").Value, rs2("cdAplicacao").Value, CInt(rs2("nrSequenciaSistema").Value)) Then
                                    rs2.Close()
                                    funRecuperaSaldosExclusao = 0
                                    GoTo Saida
                                End If
                            End If

                            ' Revenue balance is reworked for types 453, 454 and 470 to 477 that
                            ' have a revenue code above 0.
                            If rs2("cdReceita").Value > 0 And (rs2("cdTipoMovimento").Value = 453 Or rs2("cdTipoMovimento").Value = 454 Or (rs2("cdTipoMovimento").Value >= 470 And rs2("cdTipoMovimento").Value <= 477)) Then
                                If Not RecuperaSaldoReceita(rs2("cdUnidadeGestora").Value, rs2("cdhistoricosistema").Value, rs2("cdReceita").Value, rs2("dtMovimento").Value, rs2("vlMovimento").Value, rs2("cdTipoMovimento").Value) Then
                                    glbRetorno = "Erro na Recuperação de Saldos da Receita!"
                                    rs2.Close()
                                    funRecuperaSaldosExclusao = 0
                                    GoTo Saida
                                End If
                            End If

                            ' Supplier balance is reworked for types 430–434, 440–446 and 450–454.
                            ' Types 472 and 473 qualify only when they carry a real empenho
                            ' number, that is, not "000000".
                            If rs2("cdFornecedor").Value > 0 And ((rs2("cdTipoMovimento").Value >= 430 And rs2("cdTipoMovimento").Value <= 434) Or (rs2("cdTipoMovimento").Value >= 440 And rs2("cdTipoMovimento").Value <= 446) Or (rs2("cdTipoMovimento").Value >= 450 And rs2("cdTipoMovimento").Value <= 454) Or ((rs2("cdTipoMovimento").Value = 472 Or rs2("cdTipoMovimento").Value = 473) And rs2("nrEmpenho").Value <> "000000")) Then
                                If Not RecuperaSaldoFornecedor(rs2("cdUnidadeGestora").Value, rs2("dtAnoEmissao").Value, rs2("cdTipoMovimento").Value, rs2("cdhistoricosistema").Value, rs2("vlMovimento").Value, rs2("cdFornecedor").Value, rs2("dtMovimento").Value) Then
                                    glbRetorno = "Erro na Recuperação de Saldos do Fornecedor!"
                                    rs2.Close()
                                    funRecuperaSaldosExclusao = 0
                                    GoTo Saida
                                End If
                            End If

                            ' Expense balance is reworked for types 401–414, 430–448, 560–567, 480
                            ' and 481, and for 472 or 473 with an empenho number. The movement
                            ' also needs a primary or a secondary expense code above 0.
                            If (rs2("cdDespesa").Value > 0 Or rs2("cdDespesaSecundaria").Value > 0) And ((rs2("cdTipoMovimento").Value >= 401 And rs2("cdTipoMovimento").Value <= 414) Or (rs2("cdTipoMovimento").Value >= 430 And rs2("cdTipoMovimento").Value <= 448) Or (rs2("cdTipoMovimento").Value >= 560 And rs2("cdTipoMovimento").Value <= 567) Or (rs2("cdTipoMovimento").Value = 480 Or rs2("cdTipoMovimento").Value = 481) Or (rs2("nrEmpenho").Value <> "000000" And (rs2("cdTipoMovimento").Value = 472 Or rs2("cdTipoMovimento").Value = 473))) Then
                                ' RecuperaSaldoDespesa takes no expense code argument.
                                ' LocCdDespesa is set before each call, so the primary call and
                                ' the secondary call differ only in this field. When only the
                                ' secondary code is above 0, the first call runs with LocCdDespesa
                                ' set to 0.
                                LocCdDespesa = rs2("cdDespesa").Value
                                If Not RecuperaSaldoDespesa(rs2("cdUnidadeGestora").Value, rs2("nrEmpenho").Value, rs2("cdTipoMovimento").Value, _
                                    rs2("nrNotaReservaSaldo").Value, rs2("dtMovimento").Value, rs2("vlMovimento").Value, rs2("vlReservado").Value, rs2("cdhistoricosistema").Value) Then
                                    glbRetorno = "Erro na Recuperação de Saldos da Despesa!"
                                    rs2.Close()
                                    funRecuperaSaldosExclusao = 0
                                    GoTo Saida
                                End If

                                If rs2("cdDespesaSecundaria").Value > 0 Then
                                    LocCdDespesa = rs2("cdDespesaSecundaria").Value

                                    If Not RecuperaSaldoDespesa(rs2("cdUnidadeGestora").Value, rs2("nrEmpenho").Value, rs2("cdTipoMovimento").Value, _
                                        rs2("nrNotaReservaSaldo").Value, rs2("dtMovimento").Value, rs2("vlMovimento").Value, rs2("vlReservado").Value, rs2("cdhistoricosistema").Value) Then
                                        glbRetorno = "Erro na Recuperação de Saldos da Desp. Secundária!"
                                        rs2.Close()
                                        funRecuperaSaldosExclusao = 0
                                        GoTo Saida
                                    End If
                                End If
                            End If

                            ' Reset for each movement, so a restos flag from the previous movement
                            ' is not reused.
                            vrnrMovimento = 0

                            ' Type 836 and historico 512 movements register their own sequence in
                            ' vntemOrgao. A 512 movement takes the flag of the earlier movement
                            ' its nrSequenciaSistema points to, when that one was registered, so
                            ' the flag chains through linked movements. Example: 836 movement 100
                            ' with inMovimentoRestos 1 stores (100,1); a 512 movement 101 pointing
                            ' to 100 then stores (101,1).
                            If rs2("cdTipoMovimento").Value = 836 Or rs2("cdhistoricosistema").Value = 512 Then
                                vrnrMovimento = CShort(rs2("inMovimentoRestos").Value)

                                If rs2("cdhistoricosistema").Value = 512 Then
                                    If vntemOrgao.Locate("nrSequencia", rs2("nrSequenciaSistema").Value) Then
                                        vrnrMovimento = CShort(vntemOrgao.FieldByName("inMovimentoRestos").AsInteger)
                                    End If
                                End If
                                ' Insert appends a row, which the next two assignments fill.
                                vntemOrgao.Insert()
                                vntemOrgao.FieldByName("nrSequencia").AsInteger = rs2("nrSequencia").Value
                                vntemOrgao.FieldByName("inMovimentoRestos").AsInteger = CInt(vrnrMovimento)
                            End If

                            ' Ordinary empenhos (idEmpenho 1) with a year above 0, a real number
                            ' and one of the listed types have their empenho values reworked. The
                            ' restos flag comes from vntemOrgao when the source movement was
                            ' removed earlier in this call, and is 0 otherwise.
                            If rs2("idEmpenho").Value = 1 And rs2("dtAnoEmissao").Value > 0 And rs2("nrEmpenho").Value <> "000000" And (((rs2("cdTipoMovimento").Value >= 430 And rs2("cdTipoMovimento").Value <= 448) Or (rs2("cdTipoMovimento").Value >= 472 And rs2("cdTipoMovimento").Value <= 475)) Or (rs2("cdTipoMovimento").Value >= 453 And rs2("cdTipoMovimento").Value <= 454) Or (rs2("cdTipoMovimento").Value = 443 And rs2("cdhistoricosistema").Value = 534) Or (rs2("cdTipoMovimento").Value = 444 And rs2("cdhistoricosistema").Value = 535)) Then
                                ' locnrSubempenho is a class field. It is 0 for the empenho-level
                                ' call and set to the subempenho for the second call, which passes
                                ' identical arguments, so this field is what tells the two calls
                                ' apart.
                                locnrSubempenho = 0
                                vrnrMovimento = 0

                                If vntemOrgao.Locate("nrSequencia", rs2("nrSequenciaSistema").Value) Then
                                    vrnrMovimento = CShort(vntemOrgao.FieldByName("inMovimentoRestos").AsInteger)
                                End If
                                If Not RecuperaValoresEmpenho(rs2("dtAnoEmissao").Value, rs2("cdTipoMovimento").Value, rs2("cdhistoricosistema").Value, rs2("cdUnidadeGestora").Value, rs2("nrEmpenho").Value, rs2("vlMovimento").Value, rs2("vlReservado").Value, rs2("cdHistoricoPadrao").Value, rs2("nrSequenciaSubEmpenho").Value, vrnrMovimento, idAntecipacaoRecurso, rs2("nrSequencia").Value) Then
                                    rs2.Close()
                                    funRecuperaSaldosExclusao = 0
                                    GoTo Saida
                                End If
                                If rs2("nrSequenciaSubEmpenho").Value > 0 Then
                                    locnrSubempenho = rs2("nrSequenciaSubEmpenho").Value

                                    If Not RecuperaValoresEmpenho(rs2("dtAnoEmissao").Value, rs2("cdTipoMovimento").Value, rs2("cdhistoricosistema").Value, rs2("cdUnidadeGestora").Value, rs2("nrEmpenho").Value, rs2("vlMovimento").Value, rs2("vlReservado").Value, rs2("cdHistoricoPadrao").Value, rs2("nrSequenciaSubEmpenho").Value, vrnrMovimento, idAntecipacaoRecurso, rs2("nrSequencia").Value) Then
                                        glbRetorno = "Erro na Recuperação de Saldos dos Valores de Empenho!"
                                        rs2.Close()
                                        funRecuperaSaldosExclusao = 0
                                        GoTo Saida
                                    End If
                                End If
                            End If

                            ' Empenhos with idEmpenho 2 and types 450 to 454 go through
                            ' RecuperaValoresEmpenhoExtra instead.
                            If rs2("idEmpenho").Value = 2 And rs2("dtAnoEmissao").Value > 0 And rs2("nrEmpenho").Value <> "000000" And rs2("cdTipoMovimento").Value >= 450 And rs2("cdTipoMovimento").Value <= 454 Then
                                If Not RecuperaValoresEmpenhoExtra(rs2("cdUnidadeGestora").Value, rs2("dtAnoEmissao").Value, rs2("nrEmpenho").Value, rs2("cdTipoMovimento").Value, rs2("vlMovimento").Value) Then
                                    glbRetorno = "Erro na Recuperação de Saldos dos Valores de Empenho Extra!"
                                    rs2.Close()
                                    funRecuperaSaldosExclusao = 0
                                    GoTo Saida
                                End If
                            End If

                            ' Amount passed to RecuperaSaldoCentroCusto for each centre, declared
                            ' per movement.
                            Dim vrlvlMovimentoCC As Decimal = 0
                            If Not parExclusaoAjusteMovimentosAR Then
                                ' Cost-centre balances are reworked in normal mode when
                                ' idUtilizaCentroCusto is not 1, for types 430–446, 411–412 and
                                ' 472–473.
                                If ((idUtilizaCentroCusto <> 1) And (((rs2("cdTipoMovimento").Value >= 430 And rs2("cdTipoMovimento").Value <= 446) Or (rs2("cdTipoMovimento").Value >= 411 And rs2("cdTipoMovimento").Value <= 412)) Or (rs2("cdTipoMovimento").Value >= 472 And rs2("cdTipoMovimento").Value <= 473))) Then
                                    ' True on the first movement, or when the empenho key differs
                                    ' from the last one handled. locCdCentroCusto is then cleared
                                    ' and the new key is stored.
                                    If (vrl_Empenho_Anterior = 0 And vrl_Ano_Anterior = 0 And vrl_Numero_Anterior = "" And vrl_SubEmpenho_Anterior = 0) Or (vrl_Empenho_Anterior <> rs2("idEmpenho").Value Or vrl_UG_Anterior <> rs2("cdUnidadeGestora").Value Or vrl_Ano_Anterior <> rs2("dtAnoEmissao").Value Or vrl_Numero_Anterior <> rs2("nrEmpenho").Value Or vrl_SubEmpenho_Anterior <> rs2("nrSequenciaSubEmpenho").Value) Then
                                        locCdCentroCusto = 0
                                        vrl_Empenho_Anterior = rs2("idEmpenho").Value
                                        vrl_UG_Anterior = rs2("cdUnidadeGestora").Value
                                        vrl_Ano_Anterior = rs2("dtAnoEmissao").Value
                                        vrl_Numero_Anterior = rs2("nrEmpenho").Value
                                        vrl_SubEmpenho_Anterior = rs2("nrSequenciaSubEmpenho").Value
                                    End If

                                    ' Mode 2 reads the cost centres of the whole empenho once per
                                    ' key and applies the full movement value to each centre.
                                    ' Other modes read this movement's own MovimentoCentroCusto
                                    ' rows and apply each row's own value.
                                    If idUtilizaCentroCusto = 2 Then
                                        If locCdCentroCusto = 0 Then
                                            vrlSQL = "Select cdCentroCusto, vlMovimento From MovimentoCentroCusto"
                                            vrlSQL = vrlSQL & " Where idEmpenho = " & rs2("idEmpenho").Value
                                            vrlSQL = vrlSQL & " And cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                            vrlSQL = vrlSQL & " And dtAnoEmissao = " & rs2("dtAnoEmissao").Value
                                            vrlSQL = vrlSQL & " And nrEmpenho = '" & rs2("nrEmpenho").Value & "'"
                                            vrlSQL = vrlSQL & " And nrSequenciaSubempenho = " & rs2("nrSequenciaSubEmpenho").Value
                                        End If
                                    Else
                                        vrlSQL = "Select cdCentroCusto, vlMovimento From MovimentoCentroCusto" &
                                                    " Where cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value &
                                                    " AND nrSequencia = " & rs2("nrSequencia").Value
                                    End If

                                    ' Mode 2 with a centre already loaded for the same key skips
                                    ' the query, applies this movement's value to the stored
                                    ' centre only, and jumps to proximo. Example: the first of two
                                    ' movements of one empenho queries the table, applies its
                                    ' value to every centre and leaves locCdCentroCusto at the
                                    ' last centre read; the second applies its value only to that
                                    ' centre.
                                    If idUtilizaCentroCusto = 2 And locCdCentroCusto > 0 Then
                                        vrlvlMovimentoCC = rs2("vlMovimento").Value
                                        If Not RecuperaSaldoCentroCusto(Month(rs2("dtMovimento").Value), rs2("cdTipoMovimento").Value, vrlvlMovimentoCC, rs2("cdhistoricosistema").Value) Then
                                            glbRetorno = "Erro na Recuperação de Saldos do Centro de Custos!"
                                            rs3.Close()
                                            rs2.Close()
                                            funRecuperaSaldosExclusao = 0
                                            GoTo Saida
                                        Else
                                            GoTo proximo
                                        End If
                                    End If

                                    ' The query text is the one built above for the current mode.
                                    If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs3) Then
                                        funRecuperaSaldosExclusao = 0
                                        GoTo Saida
                                    End If
                                    ' The call takes no centre argument; locCdCentroCusto is set
                                    ' from each row before it. After the loop the field keeps the
                                    ' last row's centre, which mode 2 reuses for later movements
                                    ' of the same key.
                                    While Not rs3.EOF
                                        locCdCentroCusto = rs3("cdCentroCusto").Value
                                        If idUtilizaCentroCusto = 2 Then
                                            vrlvlMovimentoCC = rs2("vlMovimento").Value
                                        Else
                                            vrlvlMovimentoCC = rs3("vlMovimento").Value
                                        End If
                                        If Not RecuperaSaldoCentroCusto(Month(rs2("dtMovimento").Value), rs2("cdTipoMovimento").Value, vrlvlMovimentoCC, rs2("cdhistoricosistema").Value) Then
                                            glbRetorno = "Erro na Recuperação de Saldos do Centro de Custos!"
                                            rs3.Close()
                                            rs2.Close()
                                            funRecuperaSaldosExclusao = 0
                                            GoTo Saida
                                        End If
                                        rs3.MoveNext()
                                    End While
                                    rs3.Close()
                                End If
' Reached either normally or by the mode 2 jump above.
proximo:
                                ' Reserve balance is reworked for types 411 and 412 that have a
                                ' reserve note number above 0.
                                If rs2("nrNotaReservaSaldo").Value > 0 And (rs2("cdTipoMovimento").Value = 411 Or rs2("cdTipoMovimento").Value = 412) Then
                                    If Not RecuperaReservaSaldo(rs2("cdUnidadeGestora").Value, rs2("nrNotaReservaSaldo").Value, rs2("cdTipoMovimento").Value, rs2("nrEmpenho").Value, rs2("vlMovimento").Value) Then
                                        glbRetorno = "Erro na Recuperação de Saldos da Reserva de Saldo!"
                                        rs2.Close()
                                        funRecuperaSaldosExclusao = 0
                                        GoTo Saida
                                    End If
                                End If
                            End If
                        End If
                        ' Normal-mode cleanup of cost-centre, funded-debt and travel rows. It is
                        ' keyed on the selected sequence from glbSequencia2.
                        If Not parExclusaoAjusteMovimentosAR Then

                            ' With idUtilizaCentroCusto above 1, the movement's cost-centre rows
                            ' are deleted. Then the source row they point to (nrSequencia equal to
                            ' nrSequenciaSistema) has idEstorno reset to 0, using the key of the
                            ' first row, read from rs before rs is closed.
                            If (idUtilizaCentroCusto > 1) Then
                                vrlSQL = "SELECT * FROM MovimentoCentroCusto WHERE nrSequencia = " & glbSequencia2(vrlPosicao1)
                                vrlSQL = vrlSQL & " AND cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs) Then
                                    rs2.Close()
                                    funRecuperaSaldosExclusao = False
                                    GoTo Saida
                                End If
                                If Not rs.EOF Then

                                    vrlSQL = "DELETE FROM MovimentoCentroCusto WHERE nrSequencia = " & glbSequencia2(vrlPosicao1)
                                    vrlSQL = vrlSQL & " AND cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                    If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                        rs2.Close()
                                        rs.Close()
                                        glbRetorno = "Erro na deleção do movimento da Tabela de Movto Centro Custo!"
                                        funRecuperaSaldosExclusao = 0
                                        GoTo Saida
                                    Else
                                        vrlSQL = "UPDATE MovimentoCentroCusto SET idEstorno = 0"
                                        vrlSQL = vrlSQL & " WHERE nrSequencia = " & rs("nrSequenciaSistema").Value
                                        vrlSQL = vrlSQL & " AND nrSequenciaSistema = " & rs("nrSequenciaSistema").Value
                                        vrlSQL = vrlSQL & " AND idEmpenho = " & rs("idEmpenho").Value
                                        vrlSQL = vrlSQL & " AND dtAnoEmissao = " & rs("dtAnoEmissao").Value
                                        vrlSQL = vrlSQL & " AND nrEmpenho = '" & rs("nrEmpenho").Value & "'"
                                        vrlSQL = vrlSQL & " AND nrSequenciaSubempenho = " & rs("nrSequenciaSubEmpenho").Value
                                        vrlSQL = vrlSQL & " AND cdUnidadeGestora = " & rs("cdUnidadeGestora").Value
                                        If Not supCreateRecordset(vrlSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                            rs2.Close()
                                            rs.Close()
                                            glbRetorno = "Erro na atualização do movimento da Tabela de Movto Centro Custo!"
                                            funRecuperaSaldosExclusao = 0
                                            GoTo Saida
                                        End If
                                    End If
                                End If
                                rs.Close()
                            End If
                            ' Funded-debt rows are deleted only after a lookup finds them. A
                            ' failed delete aborts.
                            vrlSQL = "SELECT nrSequencia FROM MovimentoDividaFundada WHERE nrSequencia = " & glbSequencia2(vrlPosicao1)
                            vrlSQL = vrlSQL & " AND cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                            If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs) Then
                                rs2.Close()
                                funRecuperaSaldosExclusao = False
                                GoTo Saida
                            End If

                            If Not rs.EOF Then
                                vrlSQL = "DELETE FROM MovimentoDividaFundada WHERE nrSequencia = " & glbSequencia2(vrlPosicao1)
                                vrlSQL = vrlSQL & " AND cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                    rs2.Close()
                                    rs.Close()
                                    glbRetorno = "Erro na deleção do movimento da Tabela de Movto Div. Fundada!"
                                    funRecuperaSaldosExclusao = 0
                                    GoTo Saida
                                End If
                            End If
                            rs.Close()
                            ' InInt tests the type against the comma-separated list
                            ' 440,441,443,444.
                            If InInt(rs2("cdTipoMovimento").Value, "440,441,443,444") Then
                                If Not vnmvtViagem.ExcluiDocumentoViagem(rs2("cdUnidadeGestora").Value, rs2("dtAnoEmissao").Value, rs2("nrEmpenho").Value, rs2("nrSequencia").Value) Then
                                    rs2.Close()
                                    funRecuperaSaldosExclusao = False
                                    GoTo Saida
                                End If
                            End If
                        End If

                        ' SC and RJ units keep an extra per-movement table, which is cleared here.
                        ' For RJ from 2016, PPAControleConciliacaoBancaria rows of the current
                        ' exercise are also removed, but only if that table exists on the PA
                        ' database and the RJ delete succeeded.
                        If glbUFPrefeitura = "SC" Or glbUFPrefeitura = "RJ" Then
                            If glbUFPrefeitura = "SC" Then
                                vrlSQL = "DELETE FROM SC_Movimento"
                            Else
                                vrlSQL = "DELETE FROM RJ_Movimento"
                            End If
                            vrlSQL = vrlSQL & " WHERE nrSequencia = " & glbSequencia2(vrlPosicao1)
                            vrlSQL = vrlSQL & " AND cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                            If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                rs2.Close()
                                glbRetorno = "Erro na deleção do movimento do TCE!"
                                funRecuperaSaldosExclusao = 0
                                GoTo Saida
                            ElseIf glbUFPrefeitura = "RJ" And glbExercicio >= 2016 Then
                                If fugExisteTabela("PPAControleConciliacaoBancaria", glbDataBasePAODBC) Then
                                    vrlSQL = "DELETE FROM PPAControleConciliacaoBancaria"
                                    vrlSQL = vrlSQL & " WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                    vrlSQL = vrlSQL & "   AND nrSequencia = " & glbSequencia2(vrlPosicao1)
                                    vrlSQL = vrlSQL & "   AND dtExercicio = " & glbExercicio
                                    If Not supCreateRecordset(vrlSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                        rs2.Close()
                                        glbRetorno = "Erro na deleção do movimento do TCE!"
                                        funRecuperaSaldosExclusao = 0
                                        GoTo Saida
                                    End If
                                End If
                            End If
                        End If

                        ' Cheque/borderô handling applies to document types below 3, for these
                        ' cases: type 464 of ordinary empenhos from earlier years; 464 with
                        ' historico 534; 440; 443; 834; and 445 or 453 unless the historico is
                        ' 455.
                        If rs2("idDocumentoPagto").Value < 3 Then
                            If (rs2("idEmpenho").Value = 1 And rs2("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) And rs2("cdTipoMovimento").Value = 464) Or (rs2("cdTipoMovimento").Value = 464 And rs2("cdhistoricosistema").Value = 534) Or rs2("cdTipoMovimento").Value = 440 Or rs2("cdTipoMovimento").Value = 443 Or rs2("cdTipoMovimento").Value = 834 Or ((rs2("cdTipoMovimento").Value = 445 Or rs2("cdTipoMovimento").Value = 453) And rs2("cdhistoricosistema").Value <> 455) Then
                                ' contaDebito is the cheque/borderô account under which the
                                ' movement's items sit. idPagtoEmpenho is the header's payment
                                ' mode, 0 when not found.
                                Dim contaDebito As Integer = 0
                                Dim idPagtoEmpenho As Short = 0

                                ' Headers are matched on the debit account: the counterpart
                                ' account for type 453, the movement's own account otherwise. Fix
                                ' truncates the document number, so 123.0 is written as 123.
                                vrlSQL = "Select cdContaContabil, idPagtoEmpenho From ChequeBordero "
                                vrlSQL = vrlSQL & "WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                If rs2("cdTipoMovimento").Value = 453 Then
                                    vrlSQL = vrlSQL & " AND cdContaDebito = " & rs2("cdContrapartida").Value
                                Else
                                    vrlSQL = vrlSQL & " AND cdContaDebito = " & rs2("cdContaContabil").Value
                                End If
                                vrlSQL = vrlSQL & " AND idDocumentoPagto = " & rs2("idDocumentoPagto").Value
                                vrlSQL = vrlSQL & " AND nrDocumentoPagto = " & Fix(rs2("nrDocumentoPagto").Value)

                                If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs3) Then
                                    rs2.Close()
                                    rs.Close()
                                    funRecuperaSaldosExclusao = 0
                                    GoTo Saida
                                End If
                                ' Walks the matching headers and stops at the first whose account
                                ' holds an item for this empenho key. That header supplies
                                ' contaDebito and, unless skipped below, idPagtoEmpenho. When no
                                ' header matches at all, contaDebito falls back to the debit
                                ' account used in the query; when headers exist but none holds
                                ' such an item, it stays 0.
                                If Not rs3.EOF Then
                                    While Not rs3.EOF
                                        vrlSQL = "SELECT idDocumentoPagto FROM ItensChequeBordero WHERE cdContaContabil = " & rs3("cdContaContabil").Value
                                        vrlSQL = vrlSQL & " AND idDocumentoPagto = " & rs2("idDocumentoPagto").Value
                                        vrlSQL = vrlSQL & " AND nrDocumentoPagto = " & Fix(rs2("nrDocumentoPagto").Value)
                                        vrlSQL = vrlSQL & " AND cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                        vrlSQL = vrlSQL & " AND inMovimentoRestos = " & rs2("inMovimentoRestos").Value
                                        vrlSQL = vrlSQL & " AND idEmpenho = " & rs2("idEmpenho").Value
                                        vrlSQL = vrlSQL & " AND dtAnoEmissao = " & rs2("dtAnoEmissao").Value
                                        vrlSQL = vrlSQL & " AND nrEmpenho = '" & rs2("nrEmpenho").Value & "'"
                                        vrlSQL = vrlSQL & " AND nrSequenciaSubempenho = " & rs2("nrSequenciaSubEmpenho").Value
                                        If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                                            rs2.Close()
                                            rs3.Close()
                                            funRecuperaSaldosExclusao = 0
                                            GoTo Saida
                                        End If

                                        If Not glbSnapShot.EOF Then
                                            ' Not on a Short is bitwise. parExclusaoEmpenho 0
                                            ' gives -1 and the mode is read; -1 gives 0 and it is
                                            ' skipped; 1 gives -2 and it is read. So only -1
                                            ' (True) skips.
                                            If Not parExclusaoEmpenho Then
                                                idPagtoEmpenho = rs3("idPagtoEmpenho").Value
                                            End If
                                            contaDebito = rs3("cdContaContabil").Value
                                            glbSnapShot.Close()
                                            Exit While
                                        End If
                                        rs3.MoveNext()
                                    End While
                                Else
                                    If rs2("cdTipoMovimento").Value = 453 Then
                                        contaDebito = rs2("cdContrapartida").Value
                                    Else
                                        contaDebito = rs2("cdContaContabil").Value
                                    End If
                                End If
                                rs3.Close()

                                ' Items of this movement are found here. For 445 and 453 they are
                                ' matched on the source sequence (nrSequenciaSistema) under
                                ' contaDebito. With document type 1 or 2 they must also belong to
                                ' this payment, or be unassigned (nrSequenciaPagamento 0) while a
                                ' 446 or 454 movement points at this one. Other types match items
                                ' on the selected sequence itself.
                                If rs2("cdTipoMovimento").Value = 445 Or rs2("cdTipoMovimento").Value = 453 Then
                                    vrlSQL = "SELECT * FROM ItensChequeBordero WHERE nrSequenciaSistema = " & rs2("nrSequenciaSistema").Value
                                    vrlSQL = vrlSQL & " AND cdContaContabil = " & contaDebito
                                    vrlSQL = vrlSQL & " AND idDocumentoPagto = " & rs2("idDocumentoPagto").Value
                                    vrlSQL = vrlSQL & " AND nrDocumentoPagto = " & Fix(rs2("nrDocumentoPagto").Value)
                                    If rs2("idDocumentoPagto").Value = 1 Or rs2("idDocumentoPagto").Value = 2 Then
                                        vrlSQL = vrlSQL & " AND (nrSequenciaPagamento = " & rs2("nrSequencia").Value
                                        vrlSQL = vrlSQL & " OR (nrSequenciaPagamento = 0 "
                                        vrlSQL = vrlSQL & " AND EXISTS (SELECT 1 FROM Movimento "
                                        vrlSQL = vrlSQL & "              WHERE Movimento.cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                        vrlSQL = vrlSQL & "                AND Movimento.nrSequenciaSistema = " & rs2("nrSequencia").Value
                                        vrlSQL = vrlSQL & "                AND cdTipoMovimento IN (446,454))))"
                                    End If
                                Else
                                    vrlSQL = "SELECT * FROM ItensChequeBordero WHERE nrSequenciaSistema = " & glbSequencia2(vrlPosicao1)
                                End If
                                vrlSQL = vrlSQL & " AND cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                If rs2("cdTipoMovimento").Value = 443 And rs2("cdhistoricosistema").Value = 534 Then
                                    vrlSQL = vrlSQL & " AND inMovimentoRestos = 0"
                                Else
                                    vrlSQL = vrlSQL & " AND inMovimentoRestos = " & rs2("inMovimentoRestos").Value
                                End If
                                vrlSQL = vrlSQL & " AND idEmpenho = " & rs2("idEmpenho").Value
                                vrlSQL = vrlSQL & " AND dtAnoEmissao = " & rs2("dtAnoEmissao").Value
                                vrlSQL = vrlSQL & " AND nrEmpenho = '" & rs2("nrEmpenho").Value & "'"
                                vrlSQL = vrlSQL & " AND nrSequenciaSubempenho = " & rs2("nrSequenciaSubEmpenho").Value
                                If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs3) Then
                                    rs2.Close()
                                    funRecuperaSaldosExclusao = 0
                                    GoTo Saida
                                End If
                                ' When an item is found, the header is handled in one of three
                                ' ways: removed, cleared of its payment date, or reduced by the
                                ' item value and then removed if its total reaches 0.
                                If Not rs3.EOF Then
                                    vrlSQL = "Select * From ItensChequeBordero "
                                    vrlSQL = vrlSQL & "WHERE cdUnidadeGestora = " & rs3("cdUnidadeGestora").Value
                                    vrlSQL = vrlSQL & " AND cdContaContabil = " & rs3("cdContaContabil").Value
                                    vrlSQL = vrlSQL & " AND idDocumentoPagto = " & rs3("idDocumentoPagto").Value
                                    vrlSQL = vrlSQL & " AND nrDocumentoPagto = " & Fix(rs3("nrDocumentoPagto").Value)
                                    vrlSQL = vrlSQL & " AND idEmpenho = " & rs2("idEmpenho").Value
                                    vrlSQL = vrlSQL & " AND dtAnoEmissao = " & rs2("dtAnoEmissao").Value
                                    vrlSQL = vrlSQL & " AND nrEmpenho = '" & rs2("nrEmpenho").Value & "'"
                                    vrlSQL = vrlSQL & " AND nrSequenciaSubempenho = " & rs2("nrSequenciaSubEmpenho").Value
                                    ' Looks for items of this empenho on the same document, under
                                    ' the found item's account.
                                    If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs) Then
                                        rs2.Close()
                                        rs3.Close()
                                        funRecuperaSaldosExclusao = 0
                                        GoTo Saida
                                    End If

                                    ' No such item: the header row itself is deleted.
                                    If rs.EOF Then
                                        vrlSQL = "Delete From ChequeBordero "
                                        vrlSQL = vrlSQL & "WHERE cdUnidadeGestora = " & rs3("cdUnidadeGestora").Value
                                        vrlSQL = vrlSQL & " AND cdContaContabil = " & rs3("cdContaContabil").Value
                                        vrlSQL = vrlSQL & " AND idDocumentoPagto = " & rs3("idDocumentoPagto").Value
                                        vrlSQL = vrlSQL & " AND nrDocumentoPagto = " & Fix(rs3("nrDocumentoPagto").Value)

                                        If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                            rs2.Close()
                                            rs.Close()
                                            rs3.Close()
                                            funRecuperaSaldosExclusao = 0
                                            GoTo Saida
                                        End If
                                    Else
                                        ' Otherwise the header's payment mode is read again under
                                        ' contaDebito, subject to the same bitwise Not test.
                                        If Not parExclusaoEmpenho Then
                                            vrlSQL = "Select cdContaDebito, idPagtoEmpenho From ChequeBordero "
                                            vrlSQL = vrlSQL & "WHERE cdUnidadeGestora = " & rs3("cdUnidadeGestora").Value & " AND cdContaContabil = " & contaDebito
                                            vrlSQL = vrlSQL & " AND idDocumentoPagto = " & rs3("idDocumentoPagto").Value
                                            vrlSQL = vrlSQL & " AND nrDocumentoPagto = " & Fix(rs3("nrDocumentoPagto").Value)
                                            If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs4) Then
                                                rs2.Close()
                                                rs3.Close()
                                                funRecuperaSaldosExclusao = 0
                                                GoTo Saida
                                            End If
                                            If Not rs4.EOF Then
                                                idPagtoEmpenho = rs4("idPagtoEmpenho").Value
                                            End If
                                            rs4.Close()
                                        End If

                                        vrlSQL = "UPDATE ChequeBordero SET "
                                        ' Mode 1 on a type 1 document only clears dtPagamento.
                                        ' Anything else subtracts the item's vlEmpenho from
                                        ' vlDocumento. Example: vlDocumento 500 and vlEmpenho 200
                                        ' leave 300.
                                        If idPagtoEmpenho = 1 And rs2("idDocumentoPagto").Value = 1 Then
                                            vrlSQL = vrlSQL & " dtPagamento = NULL"
                                        Else
                                            vrlSQL = vrlSQL & " vlDocumento = vlDocumento - " & supConverteNumeroFormatoAmericano(rs3("vlEmpenho").Value)
                                        End If
                                        vrlSQL = vrlSQL & " WHERE cdUnidadeGestora = " & rs3("cdUnidadeGestora").Value
                                        vrlSQL = vrlSQL & " AND cdContaContabil = " & rs3("cdContaContabil").Value
                                        vrlSQL = vrlSQL & " AND idDocumentoPagto = " & rs3("idDocumentoPagto").Value
                                        vrlSQL = vrlSQL & " AND nrDocumentoPagto = " & Fix(rs3("nrDocumentoPagto").Value)

                                        If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                            rs2.Close()
                                            rs.Close()
                                            rs3.Close()
                                            funRecuperaSaldosExclusao = 0
                                            GoTo Saida
                                        End If
                                    End If

                                    rs.Close()
                                    ' Reads the header total again; a header whose vlDocumento
                                    ' reached 0 is deleted. Example: 500 minus an item of 500
                                    ' gives 0, which removes the header.
                                    vrlSQL = "Select vlDocumento From ChequeBordero "
                                    vrlSQL = vrlSQL & "WHERE cdUnidadeGestora = " & rs3("cdUnidadeGestora").Value
                                    vrlSQL = vrlSQL & " AND cdContaContabil = " & rs3("cdContaContabil").Value
                                    vrlSQL = vrlSQL & " AND idDocumentoPagto = " & rs3("idDocumentoPagto").Value
                                    vrlSQL = vrlSQL & " AND nrDocumentoPagto = " & Fix(rs3("nrDocumentoPagto").Value)
                                    If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs) Then
                                        rs2.Close()
                                        rs3.Close()
                                        funRecuperaSaldosExclusao = 0
                                        GoTo Saida
                                    End If

                                    If Not rs.EOF AndAlso rs("VlDocumento").Value = 0 Then
                                        vrlSQL = "Delete From ChequeBordero "
                                        vrlSQL = vrlSQL & "WHERE cdUnidadeGestora = " & rs3("cdUnidadeGestora").Value
                                        vrlSQL = vrlSQL & " AND cdContaContabil = " & rs3("cdContaContabil").Value
                                        vrlSQL = vrlSQL & " AND idDocumentoPagto = " & rs3("idDocumentoPagto").Value
                                        vrlSQL = vrlSQL & " AND nrDocumentoPagto = " & Fix(rs3("nrDocumentoPagto").Value)
                                        If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                            rs2.Close()
                                            rs.Close()
                                            rs3.Close()
                                            funRecuperaSaldosExclusao = 0
                                            GoTo Saida
                                        End If
                                    End If

                                    rs.Close()

                                    ' For 440, 443 and 464 with historico 534, the distinct
                                    ' documents holding this movement's items are captured before
                                    ' the helper calls below delete those items. Afterwards, each
                                    ' captured document whose items are all gone has its header
                                    ' deleted.
                                    If rs2("cdTipoMovimento").Value = 440 Or rs2("cdTipoMovimento").Value = 443 Or (rs2("cdTipoMovimento").Value = 464 And rs2("cdhistoricosistema").Value = 534) Then
                                        vrlSQL = "SELECT cdContaContabil, idDocumentoPagto, nrDocumentoPagto FROM ItensChequeBordero WHERE nrSequenciaSistema = " & glbSequencia2(vrlPosicao1)
                                        vrlSQL = vrlSQL & " AND cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                        If rs2("cdTipoMovimento").Value = 443 And rs2("cdhistoricosistema").Value = 534 Then
                                            vrlSQL = vrlSQL & " AND inMovimentoRestos = 0"
                                        Else
                                            vrlSQL = vrlSQL & " AND inMovimentoRestos = " & rs2("inMovimentoRestos").Value
                                        End If
                                        vrlSQL = vrlSQL & " AND idEmpenho = " & rs2("idEmpenho").Value
                                        vrlSQL = vrlSQL & " AND dtAnoEmissao = " & rs2("dtAnoEmissao").Value
                                        vrlSQL = vrlSQL & " AND nrEmpenho = '" & rs2("nrEmpenho").Value & "'"
                                        vrlSQL = vrlSQL & " AND nrSequenciaSubempenho = " & rs2("nrSequenciaSubEmpenho").Value
                                        vrlSQL = vrlSQL & " GROUP BY cdContaContabil, idDocumentoPagto, nrDocumentoPagto"
                                        If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs) Then
                                            rs2.Close()
                                            rs3.Close()
                                            funRecuperaSaldosExclusao = 0
                                            GoTo Saida
                                        End If
                                        If Not rs.EOF Then
                                            ' ReDim to RecordCount gives indices 0 to RecordCount.
                                            ' Slot 0 stays unused and filling starts at 1,
                                            ' matching the later loop from 1 to UBound6.
                                            ReDim Conta(rs.RecordCount)
                                            ReDim Documento(rs.RecordCount)
                                            ReDim NrDocumento(rs.RecordCount)
                                        End If

                                        y = 1
                                        While Not rs.EOF
                                            Conta(y) = rs("cdContaContabil").Value
                                            Documento(y) = rs("idDocumentoPagto").Value
                                            NrDocumento(y) = rs("nrDocumentoPagto").Value
                                            rs.MoveNext()
                                            y = y + 1
                                        End While
                                        rs.Close()
                                    End If

                                    ' The three helpers receive the open row, its position in
                                    ' glbSequencia2 and the payment mode found above; the last two
                                    ' also receive contaDebito. They run in this order: OBE rows,
                                    ' then barcodes, then items.
                                    If Not FunRemoveObeMovimento(rs2, vrlPosicao1, idPagtoEmpenho) Then
                                        glbRetorno = "Erro na deleção da Tabela OBE_MOVIMENTO"
                                        rs3.Close()
                                        rs2.Close()
                                        funRecuperaSaldosExclusao = 0
                                        GoTo Saida
                                    End If

                                    If Not FunRemoveCodigoBarrasChequeBordero(rs2, idPagtoEmpenho, contaDebito, vrlPosicao1) Then
                                        glbRetorno = "Erro na deleção do movimento da Tabela de CodigoBarrasChequeBordero!"
                                        rs3.Close()
                                        rs2.Close()
                                        funRecuperaSaldosExclusao = False
                                        GoTo Saida
                                    End If

                                    If Not FunRemoveItensChequeBordero(rs2, idPagtoEmpenho, contaDebito, vrlPosicao1) Then
                                        glbRetorno = "Erro na deleção do movimento da Tabela de Itens Cheque Borderô!"
                                        rs3.Close()
                                        rs2.Close()
                                        funRecuperaSaldosExclusao = False
                                        GoTo Saida
                                    End If

                                    If rs2("cdTipoMovimento").Value = 440 Or rs2("cdTipoMovimento").Value = 443 Or (rs2("cdTipoMovimento").Value = 464 And rs2("cdhistoricosistema").Value = 534) Then
                                        ' Each captured document is checked for any remaining item
                                        ' of any empenho. Its header is deleted only when none is
                                        ' left.
                                        For vrlPosicao3 As Short = 1 To VB6ArrayMethods.UBound6(Conta, 1)
                                            vrlSQL = "Select cdUnidadeGestora From ItensChequeBordero "
                                            vrlSQL = vrlSQL & "WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                            vrlSQL = vrlSQL & " AND cdContaContabil = " & Conta(vrlPosicao3)
                                            vrlSQL = vrlSQL & " AND idDocumentoPagto = " & Documento(vrlPosicao3)
                                            vrlSQL = vrlSQL & " AND nrDocumentoPagto = " & NrDocumento(vrlPosicao3)
                                            If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs) Then
                                                rs2.Close()
                                                rs3.Close()
                                                funRecuperaSaldosExclusao = 0
                                                GoTo Saida
                                            End If
                                            If rs.EOF Then
                                                vrlSQL = "Delete From ChequeBordero "
                                                vrlSQL = vrlSQL & "WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                                vrlSQL = vrlSQL & " AND cdContaContabil = " & Conta(vrlPosicao3)
                                                vrlSQL = vrlSQL & " AND idDocumentoPagto = " & Documento(vrlPosicao3)
                                                vrlSQL = vrlSQL & " AND nrDocumentoPagto = " & NrDocumento(vrlPosicao3)
                                                If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                                    rs2.Close()
                                                    rs.Close()
                                                    rs3.Close()
                                                    funRecuperaSaldosExclusao = 0
                                                    GoTo Saida
                                                End If
                                            End If
                                            rs.Close()
                                        Next
                                    End If

                                    ' For 445 and 453, the payment order referenced by the found
                                    ' item has its payment date cleared. rs3 is still open here
                                    ' and is closed right after.
                                    If rs2("cdTipoMovimento").Value = 445 Or rs2("cdTipoMovimento").Value = 453 Then
                                        If rs3("nrOrdemPagto").Value > 0 Then
                                            vrlSQL = "UPDATE OrdemPagamento SET dtPagamentoOP = NULL"
                                            vrlSQL = vrlSQL & " WHERE cdUnidadeGestora = " & rs3("cdUnidadeGestora").Value
                                            vrlSQL = vrlSQL & " AND nrOrdemPagto = " & rs3("nrOrdemPagto").Value
                                            If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                                rs3.Close()
                                                glbRetorno = "Erro na atualização do movimento da Tabela de Ordem de Pagamento!"
                                                rs2.Close()
                                                funRecuperaSaldosExclusao = 0
                                                GoTo Saida
                                            End If
                                        End If
                                    End If
                                End If
                                rs3.Close()
                            End If
                        End If

                        If Not parExclusaoAjusteMovimentosAR Then

                            ' Movements with idEmpenho 0, document type 1 and type 464 or 465 have
                            ' items with a zeroed empenho key under the counterpart account. When
                            ' such items exist and the header's mode is 3, the items, their
                            ' barcodes and the header are all deleted. Other modes leave them in
                            ' place.
                            If rs2("idEmpenho").Value = 0 And rs2("idDocumentoPagto").Value = 1 And (rs2("cdTipoMovimento").Value = 464 Or rs2("cdTipoMovimento").Value = 465) Then
                                vrlSQL = "Select * From ItensChequeBordero "
                                vrlSQL = vrlSQL & "WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                vrlSQL = vrlSQL & " AND cdContaContabil = " & rs2("cdContrapartida").Value
                                vrlSQL = vrlSQL & " AND idDocumentoPagto = " & rs2("idDocumentoPagto").Value
                                vrlSQL = vrlSQL & " AND nrDocumentoPagto = " & Fix(rs2("nrDocumentoPagto").Value)
                                vrlSQL = vrlSQL & " AND idEmpenho = 0"
                                vrlSQL = vrlSQL & " AND dtAnoEmissao = 0"
                                vrlSQL = vrlSQL & " AND nrEmpenho = '000000'"
                                vrlSQL = vrlSQL & " AND nrSequenciaSubempenho = 0"
                                vrlSQL = vrlSQL & " AND NrSequenciaSistema = " & Val(glbSequencia2(vrlPosicao1))
                                If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs) Then
                                    rs2.Close()
                                    funRecuperaSaldosExclusao = False
                                    GoTo Saida
                                Else
                                    If Not rs.EOF Then
                                        vrlSQL = "Select idPagtoEmpenho From ChequeBordero "
                                        vrlSQL = vrlSQL & "WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value & " AND cdContaContabil = " & rs2("cdContrapartida").Value
                                        vrlSQL = vrlSQL & " AND idDocumentoPagto = " & rs2("idDocumentoPagto").Value
                                        vrlSQL = vrlSQL & " AND nrDocumentoPagto = " & Fix(rs2("nrDocumentoPagto").Value)
                                        If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs4) Then
                                            rs2.Close()
                                            funRecuperaSaldosExclusao = False
                                            GoTo Saida
                                        End If

                                        If Not rs4.EOF Then
                                            If rs4("idPagtoEmpenho").Value = 3 Then
                                                'Excluir o registro da tabela de itens cheque bordero
                                                vrlSQL = "Delete From ItensChequeBordero "
                                                vrlSQL = vrlSQL & "WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                                vrlSQL = vrlSQL & " AND cdContaContabil = " & rs2("cdContrapartida").Value
                                                vrlSQL = vrlSQL & " AND idDocumentoPagto = " & rs2("idDocumentoPagto").Value
                                                vrlSQL = vrlSQL & " AND nrDocumentoPagto = " & Fix(rs2("nrDocumentoPagto").Value)
                                                vrlSQL = vrlSQL & " AND NrSequenciaSistema = " & Val(glbSequencia2(vrlPosicao1))
                                                vrlSQL = vrlSQL & " AND idEmpenho = 0"
                                                vrlSQL = vrlSQL & " AND dtAnoEmissao = 0"
                                                vrlSQL = vrlSQL & " AND nrEmpenho = '000000'"
                                                vrlSQL = vrlSQL & " AND nrSequenciaSubempenho = 0"
                                                If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                                    rs2.Close()
                                                    rs.Close()
                                                    rs4.Close()
                                                    funRecuperaSaldosExclusao = False
                                                    GoTo Saida
                                                End If

                                                vrlSQL = "Delete From CodigoBarrasChequeBordero "
                                                vrlSQL = vrlSQL & "WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                                vrlSQL = vrlSQL & " AND cdContaContabil = " & rs2("cdContrapartida").Value
                                                vrlSQL = vrlSQL & " AND idDocumentoPagto = " & rs2("idDocumentoPagto").Value
                                                vrlSQL = vrlSQL & " AND nrDocumentoPagto = " & Fix(rs2("nrDocumentoPagto").Value)
                                                vrlSQL = vrlSQL & " AND NrSequenciaSistema = " & Val(glbSequencia2(vrlPosicao1))
                                                vrlSQL = vrlSQL & " AND idEmpenho = 0"
                                                vrlSQL = vrlSQL & " AND dtAnoEmissao = 0"
                                                vrlSQL = vrlSQL & " AND nrEmpenho = '000000'"
                                                vrlSQL = vrlSQL & " AND nrSequenciaSubempenho = 0"
                                                If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                                    rs2.Close()
                                                    rs.Close()
                                                    rs4.Close()
                                                    funRecuperaSaldosExclusao = False
                                                    GoTo Saida
                                                End If

                                                vrlSQL = "Delete From ChequeBordero "
                                                vrlSQL = vrlSQL & "WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                                vrlSQL = vrlSQL & " AND cdContaContabil = " & rs2("cdContrapartida").Value
                                                vrlSQL = vrlSQL & " AND idDocumentoPagto = " & rs2("idDocumentoPagto").Value
                                                vrlSQL = vrlSQL & " AND nrDocumentoPagto = " & Fix(rs2("nrDocumentoPagto").Value)
                                                If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                                    rs2.Close()
                                                    rs.Close()
                                                    rs4.Close()
                                                    funRecuperaSaldosExclusao = False
                                                    GoTo Saida
                                                End If
                                            End If
                                        End If
                                        rs4.Close()
                                    End If

                                End If
                                rs.Close()
                            End If

                            ' For 445 and 453 unless the historico is 455. With document type 3,
                            ' the document number is used as a payment order number and that
                            ' order's date is cleared. Retentions tied to this payment go back to
                            ' nrSequenciaPagamento 0 and idLancamento 1.
                            If (rs2("cdTipoMovimento").Value = 445 And rs2("cdhistoricosistema").Value <> 455) Or (rs2("cdTipoMovimento").Value = 453 And rs2("cdhistoricosistema").Value <> 455) Then
                                If rs2("idDocumentoPagto").Value = 3 Then
                                    vrlSQL = "UPDATE OrdemPagamento SET dtPagamentoOP = NULL"
                                    vrlSQL = vrlSQL & " WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                    vrlSQL = vrlSQL & " AND nrOrdemPagto = " & Fix(rs2("nrDocumentoPagto").Value)
                                    If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                        glbRetorno = "Erro na atualização do movimento da Tabela de Ordem de Pagamento!"
                                        rs2.Close()
                                        funRecuperaSaldosExclusao = 0
                                        GoTo Saida
                                    End If
                                End If
                                vrlSQL = "UPDATE RetencaoEmpenho SET nrSequenciaPagamento = 0, idLancamento = 1"
                                vrlSQL = vrlSQL & " WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                vrlSQL = vrlSQL & " AND idEmpenho = " & rs2("idEmpenho").Value
                                vrlSQL = vrlSQL & " AND cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                vrlSQL = vrlSQL & " AND dtAnoEmissao = " & rs2("dtAnoEmissao").Value
                                vrlSQL = vrlSQL & " AND nrEmpenho = '" & rs2("nrEmpenho").Value & "'"
                                vrlSQL = vrlSQL & " AND nrSequenciaSubempenho = " & rs2("nrSequenciaSubEmpenho").Value
                                vrlSQL = vrlSQL & " AND nrSequenciaPagamento = " & rs2("nrSequencia").Value
                                If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                    rs2.Close()
                                    funRecuperaSaldosExclusao = 0
                                    GoTo Saida
                                End If

                                ' Only for ordinary empenhos. The source movement is in Movimento
                                ' when inMovimentoRestos is 0, otherwise in MovimentoRestos, where
                                ' it is also filtered on the empenho key.
                                If rs2("idEmpenho").Value = 1 Then
                                    If rs2("inMovimentoRestos").Value = 0 Then
                                        vrlSQL = "UPDATE Movimento SET idFundamentoLegal = 0"
                                        vrlSQL = vrlSQL & " WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                        vrlSQL = vrlSQL & " AND nrSequencia = " & rs2("nrSequenciaSistema").Value
                                    Else
                                        vrlSQL = "UPDATE MovimentoRestos SET idFundamentoLegal = 0"
                                        vrlSQL = vrlSQL & " WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                        vrlSQL = vrlSQL & " AND nrSequencia = " & rs2("nrSequenciaSistema").Value
                                        vrlSQL = vrlSQL & " AND idEmpenho = " & rs2("idEmpenho").Value
                                        vrlSQL = vrlSQL & " AND cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                        vrlSQL = vrlSQL & " AND dtAnoEmissao = " & rs2("dtAnoEmissao").Value
                                        vrlSQL = vrlSQL & " AND nrEmpenho = '" & rs2("nrEmpenho").Value & "'"
                                        vrlSQL = vrlSQL & " AND nrSequenciaSubempenho = " & rs2("nrSequenciaSubEmpenho").Value
                                    End If
                                    If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                        rs2.Close()
                                        funRecuperaSaldosExclusao = 0
                                        GoTo Saida
                                    End If
                                End If
                            End If
                            ' For 444, 465 with historico 535, and 446 or 454 unless the historico
                            ' is 456, the source movement's inCorrecao is reset to 0. The table is
                            ' chosen by the same restos rule.
                            If rs2("cdTipoMovimento").Value = 444 Or (rs2("cdTipoMovimento").Value = 465 And rs2("cdhistoricosistema").Value = 535) Or ((rs2("cdTipoMovimento").Value = 446 Or rs2("cdTipoMovimento").Value = 454) And rs2("cdhistoricosistema").Value <> 456) Then
                                If rs2("inMovimentoRestos").Value = 0 Then
                                    vrlSQL = "UPDATE Movimento SET inCorrecao = 0"
                                    vrlSQL = vrlSQL & " WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                    vrlSQL = vrlSQL & " AND nrSequencia = " & rs2("nrSequenciaSistema").Value
                                Else
                                    vrlSQL = "UPDATE MovimentoRestos SET inCorrecao = 0"
                                    vrlSQL = vrlSQL & " WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                    vrlSQL = vrlSQL & " AND nrSequencia = " & rs2("nrSequenciaSistema").Value
                                    vrlSQL = vrlSQL & " AND idEmpenho = " & rs2("idEmpenho").Value
                                    vrlSQL = vrlSQL & " AND cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                    vrlSQL = vrlSQL & " AND dtAnoEmissao = " & rs2("dtAnoEmissao").Value
                                    vrlSQL = vrlSQL & " AND nrEmpenho = '" & rs2("nrEmpenho").Value & "'"
                                    vrlSQL = vrlSQL & " AND nrSequenciaSubempenho = " & rs2("nrSequenciaSubEmpenho").Value
                                End If
                                If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                    rs2.Close()
                                    funRecuperaSaldosExclusao = False
                                    GoTo Saida
                                End If
                            End If
                        End If

                        ' Runs in both modes. The authentication row of the movement is deleted if
                        ' present.
                        vrl_UG_Anterior = rs2("cdUnidadeGestora").Value
                        vrlSQL = "SELECT idBaixaTributoAR FROM MovimentoAutenticacao WHERE nrSequenciaMovimento = " & glbSequencia2(vrlPosicao1) & " AND cdUnidadeGestora = " & vrl_UG_Anterior
                        If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs) Then
                            funRecuperaSaldosExclusao = False
                            GoTo Saida
                        End If
                        If Not rs.EOF Then
                            vrlSQL = "DELETE FROM MovimentoAutenticacao WHERE nrSequenciaMovimento = " & glbSequencia2(vrlPosicao1) & " AND cdUnidadeGestora = " & vrl_UG_Anterior
                            If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                rs.Close()
                                glbRetorno = "Erro na deleção do movimento de autenticação!"
                                funRecuperaSaldosExclusao = False
                                GoTo Saida
                            End If
                            ' The flag is read from rs, which still holds the row fetched before
                            ' the DELETE. When it is "S" and ParametrosARSRV reports the rules
                            ' editor in use, the AR treasury entry for this sequence in the
                            ' current movement year is also deleted and the IN connection is
                            ' closed.
                            If rs("idBaixaTributoAR").Value = "S" Then
                                If srvcParamARSRV.UtilizaEditorRegras() Then
                                    If Not funAbreBancoAR() Then
                                        glbRetorno = "Erro na atualização do registro na tabela LancamentoTesouraria do GARMETIX AR"
                                        funRecuperaSaldosExclusao = False
                                        GoTo Saida
                                    End If
                                    vrlSQL = "DELETE FROM LancamentoTesouraria WHERE nrSequenciaMovimento = " & glbSequencia2(vrlPosicao1)
                                    vrlSQL = vrlSQL & " AND year(dtMovimento) = " & Year(VariaveisGlobais.glbDtMovimento)
                                    If Not supCreateRecordset(vrlSQL, 0, glbDataBaseIN, glbDataBaseINODBC, TipoRecordset.dbOpenSnapshot, glbPlataformaIN) Then
                                        rs.Close()
                                        glbRetorno = "Erro na deleção do movimento de autenticação!"
                                        funRecuperaSaldosExclusao = False
                                        GoTo Saida
                                    End If
                                    glbDataBaseINODBC.Close()
                                End If
                            End If
                        End If
                        rs.Close()

                        ' Type 464 with historico 863. Each de/para maintenance row of the current
                        ' exercise still at 'N' is switched to 'S' when the account and the
                        ' counterpart fall under its cdContaDe and cdContaPara parents, in either
                        ' direction. Example: A under cdContaDe with B under cdContaPara
                        ' qualifies, and so does B under cdContaDe with A under cdContaPara.
                        If rs2("cdTipoMovimento").Value = 464 And rs2("cdhistoricosistema").Value = 863 Then

                            vrlSQL = ""
                            vrlSQL = vrlSQL & "UPDATE PPADeParaManutencaoTCE "
                            vrlSQL = vrlSQL & "   SET ehExecutarTransferencia = 'S' "
                            vrlSQL = vrlSQL & "  FROM PPADeParaManutencaoTCE DPM "
                            vrlSQL = vrlSQL & " WHERE ((EXISTS (SELECT TOP 1 1 "
                            vrlSQL = vrlSQL & "                   FROM PPAHierarquiaPlanoConta HPC "
                            vrlSQL = vrlSQL & "                  WHERE HPC.cdContaContabilPai = DPM.cdContaDe "
                            vrlSQL = vrlSQL & "                    AND HPC.cdContaContabil = " & rs2("cdContaContabil").Value & ") "
                            vrlSQL = vrlSQL & "         AND EXISTS (SELECT TOP 1 1 "
                            vrlSQL = vrlSQL & "                       FROM PPAHierarquiaPlanoConta HPC "
                            vrlSQL = vrlSQL & "                      WHERE HPC.cdContaContabilPai = DPM.cdContaPara "
                            vrlSQL = vrlSQL & "                        AND HPC.cdContaContabil = " & rs2("cdContrapartida").Value & ")) "
                            vrlSQL = vrlSQL & "         OR (EXISTS (SELECT TOP 1 1 "
                            vrlSQL = vrlSQL & "                       FROM PPAHierarquiaPlanoConta HPC "
                            vrlSQL = vrlSQL & "                      WHERE HPC.cdContaContabilPai = DPM.cdContaDe "
                            vrlSQL = vrlSQL & "                        AND HPC.cdContaContabil = " & rs2("cdContrapartida").Value & ") "
                            vrlSQL = vrlSQL & "             AND EXISTS (SELECT TOP 1 1 "
                            vrlSQL = vrlSQL & "                           FROM PPAHierarquiaPlanoConta HPC "
                            vrlSQL = vrlSQL & "                          WHERE HPC.cdContaContabilPai = DPM.cdContaPara "
                            vrlSQL = vrlSQL & "                            AND HPC.cdContaContabil = " & rs2("cdContaContabil").Value & "))) "
                            vrlSQL = vrlSQL & "   AND DPM.dtExercicio = " & glbExercicio
                            vrlSQL = vrlSQL & "   AND DPM.ehExecutarTransferencia = 'N' "
                            If Not supExecutaSQL(vrlSQL, 0, glbDataBasePAODBC) Then
                                funRecuperaSaldosExclusao = False
                                GoTo Saida
                            End If
                        Else
                            ' Type 472: the type 473 movements that point at it with the same
                            ' revenue code are summed, with COALESCE giving 0 when there are none.
                            ' Only a positive remainder is checked against the collected revenue.
                            ' Example: 1000 with reversals of 300 checks 700; with reversals of
                            ' 1000 the check is skipped.
                            If rs2("cdTipoMovimento").Value = 472 Then

                                vnAcumuladorEstorno = 0
                                Dim rsSQL As DAORecordset

                                vrlSQL = "SELECT COALESCE(SUM(vlMovimento),0) as SomaEstorno FROM Movimento"
                                vrlSQL = vrlSQL & " WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                                vrlSQL = vrlSQL & " AND nrSequenciaSistema = " & rs2("nrSequencia").Value
                                vrlSQL = vrlSQL & " AND cdTipoMovimento = 473"
                                vrlSQL = vrlSQL & " AND cdReceita = " & rs2("cdReceita").Value

                                If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsSQL) Then
                                    rs2.Close()
                                    funRecuperaSaldosExclusao = 0
                                    GoTo Saida
                                End If
                                If Not rsSQL.EOF Then
                                    vnAcumuladorEstorno = rsSQL("SomaEstorno").Value
                                End If

                                rsSQL.Close()

                                If rs2("vlMovimento").Value - vnAcumuladorEstorno > 0 Then
                                    If Not arrecadacaoReceita.VerificaSaldoArrecadadoReceita(enumTipoTelaArrecadacao.UG, rs2("cdUnidadeGestora").Value, CInt(rs2("cdReceita").Value), rs2("dtMovimento").Value, rs2("vlMovimento").Value - vnAcumuladorEstorno, 1, SQLErro) Then
                                        glbRetorno = SQLErro
                                        rs2.Close()
                                        funRecuperaSaldosExclusao = 0
                                        GoTo Saida
                                    End If
                                End If
                            End If
                        End If

                        ' Reversal movements 446 and 454 on document types 1 or 2 hand the open
                        ' row to funAjustaItensChequeBorderoEstornoPagamento.
                        If (rs2("idDocumentoPagto").Value = 1 Or rs2("idDocumentoPagto").Value = 2) And (rs2("cdTipoMovimento").Value = 446 Or rs2("cdTipoMovimento").Value = 454) Then
                            If Not funAjustaItensChequeBorderoEstornoPagamento(rs2) Then
                                funRecuperaSaldosExclusao = False
                                GoTo Saida
                            End If
                        End If

                        ' These deletes are queued, not executed. Movimento therefore still holds
                        ' this row for all the lookups above and for later movements of this call.
                        ' MovimentoEstorno is matched on the source sequence, this sequence, the
                        ' unit and the exact value.
                        glf_SQL_Exclusao_Mvto = glf_SQL_Exclusao_Mvto & "DELETE FROM MovimentoVPA WHERE nrSequencia = " & glbSequencia2(vrlPosicao1)
                        glf_SQL_Exclusao_Mvto = glf_SQL_Exclusao_Mvto & " AND cdUnidadeGestora = " & vrl_UG_Anterior & "; "
                        glf_SQL_Exclusao_Mvto = glf_SQL_Exclusao_Mvto & "DELETE FROM MovimentoCC_TCE WHERE nrSequencia = " & glbSequencia2(vrlPosicao1)
                        glf_SQL_Exclusao_Mvto = glf_SQL_Exclusao_Mvto & " AND cdUnidadeGestora = " & vrl_UG_Anterior & "; "
                        glf_SQL_Exclusao_Mvto = glf_SQL_Exclusao_Mvto & "DELETE FROM Movimento WHERE nrSequencia = " & glbSequencia2(vrlPosicao1)
                        glf_SQL_Exclusao_Mvto = glf_SQL_Exclusao_Mvto & " AND cdUnidadeGestora = " & vrl_UG_Anterior
                        glf_SQL_Exclusao_Mvto = glf_SQL_Exclusao_Mvto & "DELETE FROM MovimentoEstorno WHERE nrSequencia = " & rs2("nrSequenciaSistema").Value
                        glf_SQL_Exclusao_Mvto = glf_SQL_Exclusao_Mvto & " AND nrSequenciaEstorno = " & rs2("nrSequencia").Value
                        glf_SQL_Exclusao_Mvto = glf_SQL_Exclusao_Mvto & " AND cdUnidadeGestora = " & vrl_UG_Anterior
                        glf_SQL_Exclusao_Mvto = glf_SQL_Exclusao_Mvto & " AND vlMovimento = " & supConverteNumeroFormatoAmericano(rs2("vlMovimento").Value) & ";"
                        glf_SQL_Exclusao_Mvto = glf_SQL_Exclusao_Mvto & "DELETE FROM MovimentoAuxiliar WHERE nrSequencia = " & glbSequencia2(vrlPosicao1)
                        glf_SQL_Exclusao_Mvto = glf_SQL_Exclusao_Mvto & " AND cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value & ";"
                        glf_SQL_Exclusao_Mvto = glf_SQL_Exclusao_Mvto & "DELETE FROM ReceitaContribuinte WHERE nrSequencia = " & glbSequencia2(vrlPosicao1)
                        glf_SQL_Exclusao_Mvto = glf_SQL_Exclusao_Mvto & " AND cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value & ";"
                        glf_SQL_Exclusao_Mvto = glf_SQL_Exclusao_Mvto & "DELETE FROM MovimentoFonteRecurso WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                        glf_SQL_Exclusao_Mvto = glf_SQL_Exclusao_Mvto & " AND dtAnoEmissao = " & rs2("dtAnoEmissao").Value
                        glf_SQL_Exclusao_Mvto = glf_SQL_Exclusao_Mvto & " AND nrEmpenho = '" & rs2("nrEmpenho").Value & "'"
                        glf_SQL_Exclusao_Mvto = glf_SQL_Exclusao_Mvto & " AND nrSequenciaSubempenho = " & rs2("nrSequenciaSubEmpenho").Value
                        glf_SQL_Exclusao_Mvto = glf_SQL_Exclusao_Mvto & " AND nrSequencia = " & rs2("nrSequencia").Value & ";"
                        ' The history complement is queued for deletion only when the movement
                        ' references one.
                        If rs2("nrComplHistorico").Value > 0 Then
                            glf_SQL_Exclusao_Mvto = glf_SQL_Exclusao_Mvto & "DELETE FROM ComplementoHistorico WHERE cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value
                            glf_SQL_Exclusao_Mvto = glf_SQL_Exclusao_Mvto & " AND nrComplHistorico = " & rs2("nrComplHistorico").Value & ";"
                        End If
                        glf_SQL_Exclusao_Mvto = glf_SQL_Exclusao_Mvto & "DELETE FROM MovimentoAnteriorConciliacaoBancaria " &
                            "WHERE nrSequenciaExercicioAtual = " & glbSequencia2(vrlPosicao1) &
                            " AND cdUnidadeGestora = " & rs2("cdUnidadeGestora").Value & ";"

                        ' Once the buffer passes 50,000 characters it is run in one call and
                        ' cleared, which bounds the batch size; the rest runs after the loop.
                        ' Example: a buffer at 50,010 characters runs now, while one at 49,990
                        ' waits for the next movement or the end. This flush also happens in AR
                        ' adjustment mode.
                        If VB6Methods.Len6(glf_SQL_Exclusao_Mvto) > 50000 Then
                            If Not supCreateRecordset(glf_SQL_Exclusao_Mvto, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                funRecuperaSaldosExclusao = False
                                GoTo Saida
                            Else
                                glf_SQL_Exclusao_Mvto = ""
                            End If
                        End If

                        ' Same batching for the PA database: contract-control and obligation rows
                        ' of the movement.
                        glf_SQL_Exclusao_PPA = glf_SQL_Exclusao_PPA & "DELETE FROM PPAContasControleEmpenho WHERE nrSequencia = " & glbSequencia2(vrlPosicao1)
                        glf_SQL_Exclusao_PPA = glf_SQL_Exclusao_PPA & " AND cdUnidadeGestora = " & vrl_UG_Anterior & ";"
                        glf_SQL_Exclusao_PPA = glf_SQL_Exclusao_PPA & "DELETE FROM PPALancamentoObrigacao WHERE nrSequencia = " & glbSequencia2(vrlPosicao1)
                        glf_SQL_Exclusao_PPA = glf_SQL_Exclusao_PPA & " AND cdUnidadeGestora = " & vrl_UG_Anterior & "; "
                        If VB6Methods.Len6(glf_SQL_Exclusao_PPA) > 50000 Then

                            If Not supCreateRecordset(glf_SQL_Exclusao_PPA, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                funRecuperaSaldosExclusao = False
                                GoTo Saida
                            Else
                                glf_SQL_Exclusao_PPA = ""
                            End If
                        End If

                        ' Normal mode only. VPD rows and retention-by-document rows are removed
                        ' directly, not batched.
                        If Not parExclusaoAjusteMovimentosAR Then
                            vrlSQL = "DELETE FROM MovimentoVPD WHERE nrSequencia = " & glbSequencia2(vrlPosicao1)
                            vrlSQL = vrlSQL & " AND cdUnidadeGestora = " & vrl_UG_Anterior

                            If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                funRecuperaSaldosExclusao = False
                                GoTo Saida
                            End If

                            vrlSQL = "DELETE FROM RetencaoFonteDocExtra WHERE nrSequenciaSistema = " & glbSequencia2(vrlPosicao1)
                            vrlSQL = vrlSQL & " AND cdUnidadeGestora = " & vrl_UG_Anterior

                            If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                funRecuperaSaldosExclusao = False
                                GoTo Saida
                            End If

                            ' Also removes document-level retention rows (nrSequencia 0,
                            ' IDTIPOLANCAMENTO 3) for this account, empenho and payment document.
                            vrlSQL = "DELETE FROM RetencaoFonteDocExtra WHERE cdUnidadeGestora = " & vrl_UG_Anterior
                            vrlSQL = vrlSQL & " AND cdContaContabil = " & rs2("cdContaContabil").Value
                            vrlSQL = vrlSQL & " AND dtAnoEmissao = " & rs2("dtAnoEmissao").Value
                            vrlSQL = vrlSQL & " AND nrEmpenho = '" & rs2("nrEmpenho").Value & "'"
                            vrlSQL = vrlSQL & " AND nrSequencia = 0"
                            vrlSQL = vrlSQL & " AND idDoctoPagto = " & rs2("idDocumentoPagto").Value
                            vrlSQL = vrlSQL & " AND nrDoctoPagto = " & Fix(rs2("nrDocumentoPagto").Value)
                            vrlSQL = vrlSQL & " AND IDTIPOLANCAMENTO = 3"

                            If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                funRecuperaSaldosExclusao = False
                                GoTo Saida
                            End If
                        End If

                        ' Closing rs2 and leaving the inner loop means each selected sequence is
                        ' processed at most once, even when several glbSequencia1 entries share
                        ' its prefix.
                        rs2.Close()
                        Exit For
                    End If
                Next vrlPosicao2
            Next vrlPosicao1

            ' Final flush of whatever the batches still hold, in normal mode only.
            If Not parExclusaoAjusteMovimentosAR Then
                If VB6Methods.Len6(glf_SQL_Exclusao_Mvto) > 0 Then
                    If Not supCreateRecordset(glf_SQL_Exclusao_Mvto, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        funRecuperaSaldosExclusao = False
                        GoTo Saida
                    Else
                        glf_SQL_Exclusao_Mvto = ""
                    End If
                End If

                If VB6Methods.Len6(glf_SQL_Exclusao_PPA) > 0 Then
                    If Not supCreateRecordset(glf_SQL_Exclusao_PPA, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        funRecuperaSaldosExclusao = False
                        GoTo Saida
                    Else
                        glf_SQL_Exclusao_PPA = ""
                    End If
                End If
            End If

            ' After all recoveries, rows in the three transfer-balance tables with both debit and
            ' credit at 0 are removed. This delete has no unit filter and runs in both modes.
            If glbUsaAudesp Then
                vrlSQL = "DELETE FROM SaldoOrgaoRecebedor WHERE vlDebito = 0 AND vlCredito = 0; "
                vrlSQL = vrlSQL & "DELETE FROM SaldoOrgaoConcessor WHERE vlDebito = 0 AND vlCredito = 0; "
                vrlSQL = vrlSQL & "DELETE FROM SaldoTransferencia WHERE vlDebito = 0 AND vlCredito = 0; "
                If Not supCreateRecordset(vrlSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    funRecuperaSaldosExclusao = False
                    GoTo Saida
                End If
            End If

            vnmvtViagem = Nothing
            ' The only place the result becomes True; every earlier jump to Saida leaves it at 0.
            funRecuperaSaldosExclusao = True
        Catch exc As Exception
            ' Any unexpected error is reported through sugRepassaMensagemExcecao and returns 0.
            Call TratamentoExcecoes.sugRepassaMensagemExcecao(exc)
            funRecuperaSaldosExclusao = False
        End Try

' Common exit for every failure path. This method starts no transaction of its own, so whether
' statements already run are undone depends on the caller.
Saida:

    End Function

End Class
