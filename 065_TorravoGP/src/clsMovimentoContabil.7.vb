' Builds retention item balances per cdMatricula and sqContrato from the work table, then moves
' amounts between normal, "B", "C" and "D" rows so that no balance stays negative. An aggregate
' query is loaded into the locVerbaFichaRetencao array, with index 0 left empty. When any 9222
' retention event exists in the work table, each row is also fed to
' subCarregaSaldoporLotacaoContainer. A single pass over the array then moves balances between
' matched rows, logs offsets in the module's discard container and lowers per-location balances
' through subAtualizaSaldoporLotacaoContainer. Finally, rows whose origin location ended negative
' are zeroed and ClassificaArray is called; an interruption request leaves before that point with
' the array only partly loaded.
Imports GP.Extensoes
Imports GP.Global
Imports SULibrary
Imports VBLibrary
Imports GP.DAO

Partial Public Class clsMovimentoContabil
 ' Declaração de campos

    ' Declaração de métodos private
    Private Sub CarregarSaldoParaRetencao(ByVal dadosSelecaoFuncionario As Seleciona)
        ' caso exista verbas cujo valore foram divididos entre lotações diferentes, faz-se necessário saber qual era a lotação (9222)na filha 
        ' é em uma dada filha                
        'até agora estamos priorizando a lotação cuja soma é maior da atual
        Dim locADOTemp As DAORecordset, locCont As Integer

        ' locValor carries the amount being moved while one element is handled. It is zeroed at
        ' the top of every iteration of the redistribution loop, so nothing in it reaches the next
        ' element.
        Dim locValor As Double
        Dim locI As Integer
        ' The three Atual values hold the key (registration, contract, reference) of the previous
        ' element, which the partner search compares against.
        Dim locMatriculaAtual As Integer
        Dim locSqcontratoAtual As Short
        Dim locReferenciaAtual As Short
        ' locPosicaoMaior is the array index of the partner row chosen for the current element; 0
        ' means none, since index 0 holds no data. locPesquisaMaior is True only while that
        ' partner came from the search rather than defaulting to the element itself.
        Dim locPosicaoMaior As Integer
        Dim locPesquisaMaior As Boolean
        ' locAux and locC index the nested partner search. locC is also rewound to 0 inside the
        ' offset loop so that the scan restarts from index 1.
        Dim locAux As Integer
        Dim locC As Integer

        ' locTem9222 is a class field read again further down in this method, so it is reset first
        ' to keep a previous call's result from switching on the per-location bookkeeping.
        locTem9222 = False

        glbSQL = "Select distinct cdeventoretencao "
        glbSQL &= " from " & locTabelaWorkFicha
        glbSQL &= " Where cdeventoretencao = 9222 "
        ' This query only checks for presence: a single row with retention event 9222 turns on all
        ' per-location balance handling below.
        If (Not supCreateRecordset(glbSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, TipoRecordset.RecordSetEstatico, glbPlataforma, locADOTemp)) = 0 Then
            If Not locADOTemp.EOF Then
                locTem9222 = True
            End If

            ' Groups the work table rows per registration, contract, accounting location, origin
            ' location, item, event, expense type, economic category, reference and correction
            ' flag, summing vlMensal into Total. CDDESPESA is coalesced to 0 so the CInt
            ' conversion in the read loop gets a number.
            glbSQL = "Select cdMatricula,sqContrato," & locTabelaWorkFicha & ".cdLocalContabil,cdLocalContabil_Origem, " & locTabelaWorkFicha & ".cdVerba,ICEvento.cdEvento,ICEvento.cdTipoDespesa,"
            glbSQL &= " ICEvento.cdCategoriaEconomica,ICEvento.cdReferencia, " & locTabelaWorkFicha & ".inRetificacao, sum(vlMensal) as Total , Coalesce(CDDESPESA, 0) as CDDESPESA "
            glbSQL &= " from " & locTabelaWorkFicha
            ' The left join to level 8 of the accounting organogram for the exercise year and
            ' month matches on accounting location and on the last 12 characters of the lotação
            ' code against the economic category, so rows with no organogram match are still
            ' returned.
            glbSQL &= " LEFT JOIN ICLotacaoOrganograma ICLO ON "
            glbSQL &= "     ICLO.cdOrganograma = " & locContainerICTipo.FieldByName("cdOrganogramaContabil").Value
            glbSQL &= " AND ICLO.nrNivel = 8"
            glbSQL &= " AND ICLO.nrAnoExercicio = " & locAnoExercicio
            glbSQL &= " AND ICLO.nrMesExercicio = " & locMesExercicio
            glbSQL &= " AND ICLO.cdLocalContabil = " & locTabelaWorkFicha & ".cdlocalcontabil"
            glbSQL &= " AND RIGHT(ICLO.CDLOTACAO ,12) = " & locTabelaWorkFicha & ".CDCATEGORIAECONOMICA"
            ' ICEvento is joined through the WHERE clause: each item must exist as an event of the
            ' same exercise year and month, and events whose retention event is 9000 are left out.
            glbSQL &= ", ICEvento "
            ' Mid drops the last character of locRetencao9999_1_3 before the string is placed in
            ' the IN list.
            glbSQL &= " where " & locTabelaWorkFicha & ".cdVerba in (" & Mid(locRetencao9999_1_3, 1, Len6(locRetencao9999_1_3) - 1) & ")"
            glbSQL &= " and " & locTabelaWorkFicha & ".cdVerba = ICEvento.cdEvento"
            glbSQL &= " and ICEvento.nrAnoExercicio = " & locAnoExercicio
            glbSQL &= " and ICEvento.nrMesExercicio = " & locMesExercicio
            glbSQL &= " and icEvento.cdEventoRetencao <> 9000 "
            ' The event reference is tied to the employment link when inReferencia is "V" and to
            ' the indicator sequence when it is "I". Any other value adds no reference condition,
            ' so every reference of the event joins.
            If locContainerICTipo.FieldByName("inReferencia").Value = "V" Then
                glbSQL &= " and ICEvento.cdReferencia = " & locTabelaWorkFicha & ".cdVinculoEmpregaticio"
            ElseIf locContainerICTipo.FieldByName("inReferencia").Value = "I" Then
                glbSQL &= " and ICEvento.cdReferencia = " & locTabelaWorkFicha & ".nrSequenciaIndicador"
            End If
            glbSQL &= " group by cdMatricula,sqContrato, ICEvento.cdReferencia, " & locTabelaWorkFicha & ".cdLocalContabil, cdLocalContabil_Origem, " & locTabelaWorkFicha & ".cdVerba,ICEvento.cdEvento,ICEvento.cdTipoDespesa,ICEvento.cdCategoriaEconomica, " & locTabelaWorkFicha & ".inRetificacao , CDDESPESA "
            glbSQL &= " order by cdLocalContabil, cdMatricula,sqContrato, ICEvento.cdReferencia,  cdLocalContabil_Origem, " & locTabelaWorkFicha & ".inRetificacao desc , " & locTabelaWorkFicha & ".cdVerba,ICEvento.cdEvento,ICEvento.cdTipoDespesa,ICEvento.cdCategoriaEconomica "
            'para quando verba parametro nao estiver ativa para determinado funcionario

            If (Not supCreateRecordset(glbSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, TipoRecordset.RecordSetEstatico, glbPlataforma, locADOTemp)) = 0 Then
                ' Index 0 stays empty; rows are appended from index 1 on, and every later loop
                ' starts at 1.
                ReDim locVerbaFichaRetencao(0)

                ' Both containers are module fields recreated on each call, so entries from an
                ' earlier run are discarded before this run fills them.
                modINTCONTABIL.glfContainerSaldoporLotacao = New clsContainer()
                With modINTCONTABIL.glfContainerSaldoporLotacao
                    .AddField("cdLocalContabil_Origem", enuContainerDataType.Longo)
                    .AddField("cdverba", enuContainerDataType.Longo)
                    .AddField("cdReferencia", enuContainerDataType.Longo)
                    .AddField("vlSaldoLotacao", enuContainerDataType.Moeda)
                End With

                ' The discard container pairs the row that gave up an amount (registration,
                ' contract, item, reference, correction flag, value) with the row that absorbed it
                ' (adjusted registration, contract, item, location and value). In this method it
                ' is filled only by the offset loop for "D" rows.
                modINTCONTABIL.glfContainerDesprezarSintetico = New clsContainer()
                With modINTCONTABIL.glfContainerDesprezarSintetico
                    .AddField("cdMatricula", enuContainerDataType.Longo)
                    .AddField("sqContrato", enuContainerDataType.Longo)
                    .AddField("cdverba", enuContainerDataType.Longo)
                    .AddField("cdReferencia", enuContainerDataType.Longo)
                    .AddField("inRetificacao", enuContainerDataType.Caracter)
                    .AddField("vlVerba", enuContainerDataType.Moeda)
                    .AddField("cdMatriculaAjustada", enuContainerDataType.Longo)
                    .AddField("sqContratoAjustado", enuContainerDataType.Longo)
                    .AddField("cdVerbaAjustado", enuContainerDataType.Longo)
                    .AddField("cdLocalContabilAjustado", enuContainerDataType.Longo)
                    .AddField("vlVerbaAjustada", enuContainerDataType.Moeda)
                End With

                ' The filter string carries its own ORDER BY. Rows with accounting location 0 or
                ' below are dropped, and the rest are ordered by location and expense type, then
                ' by registration and contract when the selection option is "M", and last by Total
                ' descending.
                glbSQL = "cdLocalContabil > 0 order by cdLocalContabil,cdTipoDespesa "
                If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" Then
                    glbSQL &= ", cdMatricula,  sqContrato "
                End If
                glbSQL &= " , Total Desc "

                locADOTemp.Filter = glbSQL

                ' The filtered snapshot is opened from the first recordset, which is closed at
                ' once; the read loop works only on the snapshot.
                With locADOTemp.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
                    locADOTemp.Close()
                    While Not .EOF
                        locCont += 1

                        ' Progress text is shown only on desktop, while DoEvents6 runs on every
                        ' row so that an interruption request can be noticed.
                        If supAmbienteDesktop() Then
                            locPnlMensagem.Text = "Atualizando Saldo das Verbas de Retenção " & locCont & " de " & CStr(.RecordCount)
                            locPnlMensagem.Refresh()
                        End If
                        DoEvents6()

                        ' On interruption the method returns before redistribution and before
                        ' ClassificaArray, leaving the array and containers with only the rows
                        ' read so far.
                        If locInterrompe Then
                            .Close()
                            Exit Sub
                        End If

                        'carregando o array de verbas
                        ReDim Preserve locVerbaFichaRetencao(UBound6(locVerbaFichaRetencao) + 1)

                        ' Fields are narrowed with CInt and CShort, so a value outside the Short
                        ' range in location, item, event, expense type or reference raises an
                        ' overflow at conversion.
                        locVerbaFichaRetencao(UBound6(locVerbaFichaRetencao)).cdMatricula = CInt(.Fields("cdMatricula").Value)
                        locVerbaFichaRetencao(UBound6(locVerbaFichaRetencao)).Sqcontrato = CShort(.Fields("Sqcontrato").Value)
                        locVerbaFichaRetencao(UBound6(locVerbaFichaRetencao)).cdLocalContabil = CShort(.Fields("cdLocalContabil").Value)
                        locVerbaFichaRetencao(UBound6(locVerbaFichaRetencao)).cdverba = CShort(.Fields("cdverba").Value)
                        locVerbaFichaRetencao(UBound6(locVerbaFichaRetencao)).cdEvento = CShort(.Fields("cdEvento").Value)
                        locVerbaFichaRetencao(UBound6(locVerbaFichaRetencao)).cdCategoriaEconomica = CStr(.Fields("cdCategoriaEconomica").Value)
                        ' vlVerba keeps the original total, while vlSaldo starts equal to it and
                        ' is the only value the later passes change.
                        locVerbaFichaRetencao(UBound6(locVerbaFichaRetencao)).vlVerba = CDbl(.Fields("total").Value)
                        locVerbaFichaRetencao(UBound6(locVerbaFichaRetencao)).vlSaldo = CDbl(.Fields("total").Value)
                        locVerbaFichaRetencao(UBound6(locVerbaFichaRetencao)).cdTipoDespesa = CShort(.Fields("cdTipoDespesa").Value)
                        locVerbaFichaRetencao(UBound6(locVerbaFichaRetencao)).cdReferencia = CShort(.Fields("cdReferencia").Value)
                        locVerbaFichaRetencao(UBound6(locVerbaFichaRetencao)).inRetificacao = CStr(.Fields("inRetificacao").Value)

                        locVerbaFichaRetencao(UBound6(locVerbaFichaRetencao)).cdDespesa = CInt(.Fields("cdDespesa").Value)

                        ' Without a 9222 event the per-location container gets no records in this
                        ' method, so the negative-balance pass at the end finds nothing.
                        If locTem9222 Then
                            'esta rotina acresenta os saldos d emudanca de lotacao
                            'PS. apesar do nome container chama-se saldoporlotacao, os registros referemse a uma verba retencao e uma lotacao ******* e nao os somatorios
                            subCarregaSaldoporLotacaoContainer(.Fields("cdLocalContabil_Origem").Value, CShort(.Fields("cdverba").Value), .Fields("cdReferencia").Value, .Fields("inRetificacao").Value, CShort(.Fields("cdTipoDespesa").Value), .Fields("total").Value, glfContainerSaldoporLotacao, 0)
                        End If

                        .MoveNext()

                    End While

                    .Close()
                End With


                ' Starting at 0 makes the first element count as a new registration, contract and
                ' reference.
                locMatriculaAtual = 0
                locSqcontratoAtual = 0
                locReferenciaAtual = 0
                locPesquisaMaior = False
                locPosicaoMaior = 0

                For locI = 1 To UBound6(locVerbaFichaRetencao)
                    ' Resetting here means each element searches for its partner from scratch,
                    ' whatever the previous element found.
                    locPosicaoMaior = 0
                    locPesquisaMaior = False
                    locValor = 0

                    '-Pesquisar a lotação de maior saldo
                    If locMatriculaAtual <> locVerbaFichaRetencao(locI).cdMatricula Or locSqcontratoAtual <> locVerbaFichaRetencao(locI).Sqcontrato Or locReferenciaAtual <> locVerbaFichaRetencao(locI).cdReferencia Then
                        ' A row with reference 0 for the same registration and contract does not
                        ' count as a change of key.
                        If Not (locMatriculaAtual = locVerbaFichaRetencao(locI).cdMatricula And locSqcontratoAtual = locVerbaFichaRetencao(locI).Sqcontrato And locVerbaFichaRetencao(locI).cdReferencia = 0) Then
                            locPesquisaMaior = False
                            locValor = 0
                            locPosicaoMaior = 0
                        End If
                    End If

                    locMatriculaAtual = locVerbaFichaRetencao(locI).cdMatricula
                    locSqcontratoAtual = locVerbaFichaRetencao(locI).Sqcontrato
                    locReferenciaAtual = locVerbaFichaRetencao(locI).cdReferencia

                    ' Only expense type 1 rows go through the partner search and redistribution;
                    ' other types use the simpler branch further down.
                    If locVerbaFichaRetencao(locI).cdTipoDespesa = 1 Then
                        ' Scans forward from the current element for the first row of the same key
                        ' flagged "B" with expense type 1. Only that first "B" row is examined,
                        ' because the loop exits after its inner search.
                        For locAux = locI To UBound6(locVerbaFichaRetencao)
                            If locPesquisaMaior Then
                                Exit For
                            End If
                            If locMatriculaAtual = locVerbaFichaRetencao(locAux).cdMatricula And locSqcontratoAtual = locVerbaFichaRetencao(locAux).Sqcontrato And locReferenciaAtual = locVerbaFichaRetencao(locAux).cdReferencia Then
                                If locVerbaFichaRetencao(locAux).inRetificacao = "B" And locVerbaFichaRetencao(locAux).cdTipoDespesa = 1 Then
                                    ' From that "B" row onward, the partner is either another "B"
                                    ' type 1 row of the same item, registration and contract at a
                                    ' different index, or a later non-"B" type 1 row of the same
                                    ' item; the first match wins. Example: rows 3 "B" and 5 "D",
                                    ' both item 50, give element 3 the partner 5.
                                    For locC = locAux To UBound6(locVerbaFichaRetencao)
                                        If locPesquisaMaior Then
                                            Exit For
                                        End If
                                        If locVerbaFichaRetencao(locC).inRetificacao = "B" And locVerbaFichaRetencao(locC).cdTipoDespesa = 1 And locVerbaFichaRetencao(locC).cdverba = locVerbaFichaRetencao(locI).cdverba And locMatriculaAtual = locVerbaFichaRetencao(locC).cdMatricula And locSqcontratoAtual = locVerbaFichaRetencao(locC).Sqcontrato And locI <> locC Then
                                            locPesquisaMaior = True
                                            locPosicaoMaior = locC
                                            Exit For
                                        Else
                                            If locVerbaFichaRetencao(locC).inRetificacao <> "B" And locVerbaFichaRetencao(locAux).inRetificacao = "B" And locVerbaFichaRetencao(locC).cdTipoDespesa = 1 And locVerbaFichaRetencao(locC).cdverba = locVerbaFichaRetencao(locI).cdverba And locMatriculaAtual = locVerbaFichaRetencao(locC).cdMatricula And locSqcontratoAtual = locVerbaFichaRetencao(locC).Sqcontrato And locC > locAux Then
                                                locPesquisaMaior = True
                                                locPosicaoMaior = locC
                                                Exit For
                                            End If
                                        End If
                                    Next
                                    ' When a "B" row was found but no partner, the element itself
                                    ' becomes the target. When no "B" row exists for the key,
                                    ' locPosicaoMaior stays 0.
                                    If Not locPesquisaMaior And locPosicaoMaior = 0 Then
                                        locPosicaoMaior = locI
                                    End If
                                    Exit For
                                End If
                            End If
                        Next

                        If locVerbaFichaRetencao(locI).inRetificacao = "B" Or locVerbaFichaRetencao(locI).inRetificacao = "C" Then
                            ' The "C" row's own saldo moves into locValor and is then put back
                            ' together with the partner's saldo. Example: saldo 100 with a later
                            ' partner holding 40 ends at 140, and the partner drops to 0; without
                            ' a partner the row keeps its 100.
                            If locVerbaFichaRetencao(locI).inRetificacao = "C" Then 'Retificação verba estornada
                                'retificação positiva - adicionando o valor à retificação negativa/estornada - somando as verbas 9999
                                locValor = locValor + CDbl(locVerbaFichaRetencao(locI).vlSaldo)
                                locVerbaFichaRetencao(locI).vlSaldo = 0
                                If Not locPesquisaMaior Then
                                    locPosicaoMaior = locI
                                    locVerbaFichaRetencao(locPosicaoMaior).vlSaldo = locVerbaFichaRetencao(locPosicaoMaior).vlSaldo + locValor
                                Else
                                    If locPosicaoMaior > 0 Then
                                        ' A partner at a lower index has its saldo copied but not
                                        ' zeroed, since that row was already processed.
                                        locVerbaFichaRetencao(locI).vlSaldo = CDbl(locVerbaFichaRetencao(locPosicaoMaior).vlSaldo) + locValor
                                        If locPosicaoMaior > locI Then
                                            locVerbaFichaRetencao(locPosicaoMaior).vlSaldo = 0
                                        End If
                                        If locPosicaoMaior > 0 Then
                                            locValor = 0
                                            locPesquisaMaior = False
                                        End If
                                    End If
                                End If
                            Else
                                ' A "B" row pulls in the saldo of a later non-"B" partner of the
                                ' same item, registration and contract. Example: 50 plus a "D"
                                ' partner's 30 gives 80, and the partner drops to 0. A partner
                                ' index above the element can only come from the search, so the
                                ' Else path is the one taken here.
                                If locVerbaFichaRetencao(locI).inRetificacao = "B" And locVerbaFichaRetencao(locPosicaoMaior).inRetificacao <> "B" And locVerbaFichaRetencao(locI).cdverba = locVerbaFichaRetencao(locPosicaoMaior).cdverba And locVerbaFichaRetencao(locI).cdMatricula = locVerbaFichaRetencao(locPosicaoMaior).cdMatricula And locVerbaFichaRetencao(locI).Sqcontrato = locVerbaFichaRetencao(locPosicaoMaior).Sqcontrato And locPosicaoMaior > locI Then
                                    locValor = locValor + locVerbaFichaRetencao(locPosicaoMaior).vlSaldo
                                    locVerbaFichaRetencao(locPosicaoMaior).vlSaldo = 0
                                    If Not locPesquisaMaior Then
                                        locPosicaoMaior = locI
                                        locVerbaFichaRetencao(locPosicaoMaior).vlSaldo = locVerbaFichaRetencao(locPosicaoMaior).vlSaldo + locValor
                                    Else
                                        If locPosicaoMaior > 0 Then
                                            locVerbaFichaRetencao(locI).vlSaldo = locVerbaFichaRetencao(locI).vlSaldo + locValor
                                            If locPosicaoMaior > locI Then
                                                locVerbaFichaRetencao(locPosicaoMaior).vlSaldo = 0
                                            End If
                                            If locPosicaoMaior > 0 Then
                                                locValor = 0
                                                locPesquisaMaior = False
                                            End If
                                        End If
                                    End If

                                End If
                                'retificação positiva - acumulando os valores de outras verbas
                                locPosicaoMaior = locI
                                locVerbaFichaRetencao(locI).vlSaldo = locVerbaFichaRetencao(locI).vlSaldo + locValor
                            End If
                        Else
                            ' Any other flag on a type 1 row, such as "D", gives its whole saldo
                            ' away. It is subtracted from the partner when one was found, or
                            ' otherwise offset in the loop below.
                            locValor = 0
                            locValor += CDbl(locVerbaFichaRetencao(locI).vlSaldo)
                            If locPesquisaMaior Then
                                locVerbaFichaRetencao(locPosicaoMaior).vlSaldo = locVerbaFichaRetencao(locPosicaoMaior).vlSaldo - locValor
                            Else
                                'Inclusao de proporcao onde a normal seja despesa 1 e as retificaçoes 2
                                For locC = 1 To UBound6(locVerbaFichaRetencao)
                                    ' Offsets happen only against other rows of the same
                                    ' registration and contract flagged "B" or "C", while the
                                    ' current row is "D" and both balances are positive. A non-"D"
                                    ' row matches nothing here and is simply zeroed after the
                                    ' loop.
                                    If locC <> locI Then
                                        ' When the expense types differ, the "D" row is zeroed and
                                        ' jumps to the final check without touching the other row
                                        ' or either container.
                                        If locVerbaFichaRetencao(locC).cdMatricula = locVerbaFichaRetencao(locI).cdMatricula And locVerbaFichaRetencao(locC).Sqcontrato = locVerbaFichaRetencao(locI).Sqcontrato And locVerbaFichaRetencao(locI).inRetificacao = "D" And (locVerbaFichaRetencao(locC).inRetificacao = "B" Or locVerbaFichaRetencao(locC).inRetificacao = "C") And locVerbaFichaRetencao(locI).vlSaldo > 0 And locVerbaFichaRetencao(locC).vlSaldo > 0 And locVerbaFichaRetencao(locI).cdTipoDespesa <> locVerbaFichaRetencao(locC).cdTipoDespesa Then
                                            'Do locI(cdTipoDespesa=1)já aproprio para o locC(que neste momento já sabemos nao é despesa 1)
                                            If locVerbaFichaRetencao(locI).vlSaldo > 0 And locVerbaFichaRetencao(locI).cdTipoDespesa <> locVerbaFichaRetencao(locC).cdTipoDespesa Then
                                                locVerbaFichaRetencao(locI).vlSaldo = 0
                                            End If
                                            GoTo ProximaVerba

                                        ElseIf locVerbaFichaRetencao(locC).cdMatricula = locVerbaFichaRetencao(locI).cdMatricula And locVerbaFichaRetencao(locC).Sqcontrato = locVerbaFichaRetencao(locI).Sqcontrato And locVerbaFichaRetencao(locI).inRetificacao = "D" And (locVerbaFichaRetencao(locC).inRetificacao = "B" Or locVerbaFichaRetencao(locC).inRetificacao = "C") And locVerbaFichaRetencao(locI).vlSaldo > 0 And locVerbaFichaRetencao(locC).vlSaldo > 0 Then
                                            ' With the same expense type, the smaller balance is
                                            ' consumed. Example: "D" 100 against "B" 30 leaves 70
                                            ' and logs 30; with a 9222 event it also lowers that
                                            ' location by 30 and zeroes the "B" row.
                                            If locVerbaFichaRetencao(locI).vlSaldo > locVerbaFichaRetencao(locC).vlSaldo Then 'então diminua do locC e o locI será zerado
                                                locVerbaFichaRetencao(locI).vlSaldo = CDec(locVerbaFichaRetencao(locI).vlSaldo) - CDec(locVerbaFichaRetencao(locC).vlSaldo)

                                                subInsereMatriculaDesprezarSintetico(modINTCONTABIL.glfContainerDesprezarSintetico, locVerbaFichaRetencao(locI).cdMatricula, locVerbaFichaRetencao(locI).Sqcontrato, locVerbaFichaRetencao(locI).cdverba, locVerbaFichaRetencao(locI).cdReferencia, locVerbaFichaRetencao(locI).inRetificacao, locVerbaFichaRetencao(locC).vlSaldo, locVerbaFichaRetencao(locC).cdMatricula, locVerbaFichaRetencao(locC).Sqcontrato, locVerbaFichaRetencao(locC).cdverba, locVerbaFichaRetencao(locC).cdLocalContabil, locVerbaFichaRetencao(locC).vlSaldo)

                                                If locTem9222 Then
                                                    Call subAtualizaSaldoporLotacaoContainer(locVerbaFichaRetencao(locC).cdLocalContabil, locVerbaFichaRetencao(locC).cdverba, locVerbaFichaRetencao(locC).cdReferencia, locVerbaFichaRetencao(locC).vlSaldo * (-1), glfContainerSaldoporLotacao)
                                                    locVerbaFichaRetencao(locC).vlSaldo = 0
                                                End If

                                                ' Setting locC to 0 makes Next resume at 1, so the
                                                ' "D" row is offset against all rows again. Without
                                                ' a 9222 event the matched row keeps its balance and
                                                ' can be matched again.
                                                locC = 0
                                            Else
                                                ' Otherwise the other row absorbs the rest. Example:
                                                ' "B" 80 against the remaining "D" 70 keeps 10, logs
                                                ' the original vlVerba and 70, and the "D" row drops
                                                ' to 0, which stops further matches for it.
                                                locVerbaFichaRetencao(locC).vlSaldo = CDec(locVerbaFichaRetencao(locC).vlSaldo) - CDec(locVerbaFichaRetencao(locI).vlSaldo)
                                                subInsereMatriculaDesprezarSintetico(modINTCONTABIL.glfContainerDesprezarSintetico, locVerbaFichaRetencao(locI).cdMatricula, locVerbaFichaRetencao(locI).Sqcontrato, locVerbaFichaRetencao(locI).cdverba, locVerbaFichaRetencao(locI).cdReferencia, locVerbaFichaRetencao(locI).inRetificacao, locVerbaFichaRetencao(locI).vlVerba, locVerbaFichaRetencao(locC).cdMatricula, locVerbaFichaRetencao(locC).Sqcontrato, locVerbaFichaRetencao(locC).cdverba, locVerbaFichaRetencao(locC).cdLocalContabil, locVerbaFichaRetencao(locI).vlSaldo)

                                                If locTem9222 Then
                                                    Call subAtualizaSaldoporLotacaoContainer(locVerbaFichaRetencao(locC).cdLocalContabil, locVerbaFichaRetencao(locC).cdverba, locVerbaFichaRetencao(locC).cdReferencia, locVerbaFichaRetencao(locI).vlSaldo * (-1), glfContainerSaldoporLotacao)
                                                End If
                                                locVerbaFichaRetencao(locI).vlSaldo = 0
                                            End If
                                        End If
                                    End If
                                Next
                            End If

                            ' Every type 1 row that reaches this point without a "B" or "C" flag
                            ' ends with saldo 0.
                            locVerbaFichaRetencao(locI).vlSaldo = 0
                            locValor = 0
                        End If

                    Else
                        ' Type 1 cannot occur in this branch. Unless flagged "B", or "C" with
                        ' expense type 3, the row's saldo goes into locValor and the row is
                        ' zeroed. Flagged rows are reduced by locValor; if that drops below 0,
                        ' they keep 0 and the shortfall stays in locValor.
                        If Not ((locVerbaFichaRetencao(locI).inRetificacao = "B") Or ((locVerbaFichaRetencao(locI).cdTipoDespesa = 1 Or locVerbaFichaRetencao(locI).cdTipoDespesa = 3) And locVerbaFichaRetencao(locI).inRetificacao = "C")) Then
                            locValor += CDbl(locVerbaFichaRetencao(locI).vlSaldo)
                            locVerbaFichaRetencao(locI).vlSaldo = 0
                        Else
                            locVerbaFichaRetencao(locI).vlSaldo = CDec(locVerbaFichaRetencao(locI).vlSaldo) - locValor
                            If locVerbaFichaRetencao(locI).vlSaldo < 0 Then
                                locValor = Abs6(locVerbaFichaRetencao(locI).vlSaldo)
                                locVerbaFichaRetencao(locI).vlSaldo = 0
                            End If
                        End If
                    End If
' Target of the GoTo in the offset loop; every element passes through this check.
ProximaVerba:
                    '1-Saldo não pode ficar negativo, por padrão.
                    If locVerbaFichaRetencao(locI).vlSaldo < 0 Then
                        locValor = Abs6(locVerbaFichaRetencao(locI).vlSaldo)
                        locVerbaFichaRetencao(locI).vlSaldo = 0
                    End If
                Next

                ' MoveLast followed by MoveFirst positions the container at its first record
                ' before it is walked.
                glfContainerSaldoporLotacao.MoveLast()
                glfContainerSaldoporLotacao.MoveFirst()


                'agora acertar os saldos negativos da lotacao e verba origem
                While Not glfContainerSaldoporLotacao.EOF
                    ' locCont, the read loop's counter, is reused as the index here. Example: a
                    ' record for origin 12, item 50, reference 1 at -20 zeroes every array row
                    ' with location 12, item 50 and reference 1.
                    For locCont = 1 To UBound6(locVerbaFichaRetencao)
                        If glfContainerSaldoporLotacao.FieldByName("cdLocalContabil_Origem").AsInteger = locVerbaFichaRetencao(locCont).cdLocalContabil And glfContainerSaldoporLotacao.FieldByName("cdVerba").AsInteger = locVerbaFichaRetencao(locCont).cdverba And glfContainerSaldoporLotacao.FieldByName("cdReferencia").AsInteger = locVerbaFichaRetencao(locCont).cdReferencia And glfContainerSaldoporLotacao.FieldByName("vlSaldoLotacao").AsCurrency < 0 Then
                            locVerbaFichaRetencao(locCont).vlSaldo = 0
                        End If
                    Next

                    glfContainerSaldoporLotacao.MoveNext()
                End While

                ' Reached only when the read loop was not interrupted, with the array holding the
                ' final balances.
                ClassificaArray()

            End If
        End If
    End Sub


End Class
