' Writes one accounting entry from the current cDados record as movement rows. funGravaRegistros
' builds a clsMovimento from cDados and the loaded system movement, then inserts the main
' movement. It then walks cDadosContasContabeis and, for each account pair, inserts a debit and a
' credit movement, each followed by auxiliary, surplus, commitment-control and
' obligation-recognition writes. funRetornaFonteRecursoInformada and
' funRetornaCodigoAplicacaoInformado pick each side's source and application codes from the cursor
' row of cDadosContasContabeis, so they must run while that cursor is on the pair being written.
' FunMontarSequenciaGerada builds the semicolon list of generated sequences,
' subPreencheFatoContabil resolves a missing idFuncionalidade from the rule, and
' funCopiaRegistrosControlePai copies commitment-control rows to the new sequence. These methods
' all share state through cDados, cDadosContasContabeis and the glf variables, which they both
' read and modify.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dominio.Core


Partial Public Class clsLancamentoContabil


#Region " ESCRITA MOVIMENTO "


    ''' <summary>
    ''' Returns True only when every step succeeds; each Exit Function reached without setting the
    ''' result yields False, the Boolean default. parNrSequencia is cleared and then rebuilt with
    ''' the generated sequences, and parMensagemErro receives messages from the insert and
    ''' validation calls. cDados itself is modified along the way (commitment, source, application,
    ''' document and fact fields), so the caller sees those values afterwards.
    ''' </summary>
    Private Function funGravaRegistros(ByRef parNrSequencia As String, ByRef parMensagemErro As String) As Boolean
        ' Passed to funGravaComplementoHistorico; a value of zero or less after that call keeps
        ' the nrComplHistorico that came from the loaded movement.
        Dim lngIdComplHistorico As Integer
        Dim mvtColecao As Torravo.CP.clsMovimento
        ' Passed to funInsereMovimentoPrincipal and then to every
        ' funGravaLancamentoReconhecimentoObrigacoes call in the loop.
        Dim lngIdOrdemContabil As Integer
        ' Holds the debit side's idSuperavitFinanceiro so it can be compared with the credit
        ' side's value once both inserts of a pair are done.
        Dim strIdSuperavitFinanceiroAuxiliar As String

        mvtColecao = New clsMovimento

        strIdSuperavitFinanceiroAuxiliar = ""

        mvtColecao.InicializaContainer()

        ' Any non-zero idEstorno is logged as a reversal.
        If cDados.FieldByName("idEstorno").AsInteger = 0 Then
            mvtColecao.DescricaoLog = "Integração Financeiro"
        Else
            mvtColecao.DescricaoLog = "Integração Financeiro - Estorno"
        End If

        ' Only the three key fields set next are filled before CarregaContainerSistema; the
        ' movement it loads supplies the values copied back into cDados below.
        mvtColecao.Data.Servico = enumContainerDBServico.enuInsert

        mvtColecao.Data.FieldByName("cdUnidadeGestora").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger

        ' A blank original UG falls back to the current UG; otherwise the text is converted with
        ' CInt, so a non-numeric value raises an error here.
        If Trim(cDados.FieldByName("CD_UNIDADE_GESTORA_ORIGINAL").AsString) = "" Then
            mvtColecao.Data.FieldByName("CD_UNIDADE_GESTORA_ORIGINAL").AsInteger = cDados.FieldByName("cdUnidadeGestora").AsInteger
        Else
            mvtColecao.Data.FieldByName("CD_UNIDADE_GESTORA_ORIGINAL").AsInteger = CInt(cDados.FieldByName("CD_UNIDADE_GESTORA_ORIGINAL").AsString)
        End If

        mvtColecao.Data.FieldByName("nrSequenciaSistema").AsInteger = cDados.FieldByName("nrSequenciaSistema").AsInteger

        mvtColecao.CarregaContainerSistema()

        ' When the entry names no commitment but points to an existing system movement, the
        ' commitment number and year are always taken from that movement, while source and
        ' application are taken only if still zero. Example: nrEmpenho "", nrSequenciaSistema 500,
        ' cdAplicacao 7, cdFonteRecurso 0 keeps application 7 but takes the loaded source.
        If cDados.FieldByName("nrEmpenho").AsString = "" And cDados.FieldByName("nrSequenciaSistema").AsInteger > 0 Then
            If cDados.FieldByName("cdAplicacao").AsInteger = 0 Then
                cDados.FieldByName("cdAplicacao").AsInteger = mvtColecao.Data.FieldByName("cdAplicacao").AsInteger
            End If

            If cDados.FieldByName("cdFonteRecurso").AsInteger = 0 Then
                cDados.FieldByName("cdFonteRecurso").AsInteger = mvtColecao.Data.FieldByName("cdFonteRecurso").AsInteger
            End If

            cDados.FieldByName("nrEmpenho").AsString = mvtColecao.Data.FieldByName("nrEmpenho").AsString
            cDados.FieldByName("dtAnoEmissao").AsInteger = mvtColecao.Data.FieldByName("dtAnoEmissao").AsInteger
        End If

        ' An empty original revenue nature defaults to the current revenue nature; a non-blank
        ' value is left untouched.
        If Trim(cDados.FieldByName("cdNaturezaReceitaOriginal").AsString) = "" Then
            cDados.FieldByName("cdNaturezaReceitaOriginal").AsString = cDados.FieldByName("cdNaturezaReceita").AsString
        End If

        ' With a system sequence present, the payment document id and number always come from the
        ' loaded movement, overwriting whatever cDados held.
        If cDados.FieldByName("nrSequenciaSistema").AsInteger > 0 Then
            cDados.FieldByName("idDocumentoPagto").AsInteger = mvtColecao.Data.FieldByName("idDocumentoPagto").AsInteger
            cDados.FieldByName("nrDocumentoPagto").AsCurrency = mvtColecao.Data.FieldByName("nrDocumentoPagto").AsCurrency

            ' Only a date later than the zero-date literal is copied, so an empty date in the
            ' loaded movement does not replace the one in cDados.
            If mvtColecao.Data.FieldByName("dtDocumento").AsDate > #12/30/1899# Then
                cDados.FieldByName("dtDocumento").AsDate = mvtColecao.Data.FieldByName("dtDocumento").AsDate
            End If
        End If


        ' Copies the now-completed cDados into the movement record; the assignments that follow
        ' must come after this load or it would overwrite them.
        mvtColecao.Data.Data.LoadRecordFromContainer(cDados)

        ' cdMontagemPagar is forced to zero regardless of what cDados carried.
        mvtColecao.Data.FieldByName("cdMontagemPagar").AsInteger = 0

        ' Each step below is bracketed by a subGeraLOGContabilizacao2 call naming the step, with 3
        ' before it and 4 after it.
        subGeraLOGContabilizacao2(3, "funGravaComplementoHistorico", "")
        ' If the complement cannot be written, nothing else runs and the function returns False.
        If funGravaComplementoHistorico(lngIdComplHistorico) Then
            subGeraLOGContabilizacao2(4, "funGravaComplementoHistorico", "")

            ' A positive new complement id replaces the loaded one, and zero or less keeps it.
            ' idFatoContabil is copied from idFuncionalidade here and set again below if that was
            ' still zero.
            mvtColecao.Data.FieldByName("nrComplHistorico").AsInteger = If(lngIdComplHistorico > 0, lngIdComplHistorico, mvtColecao.Data.FieldByName("nrComplHistorico").AsInteger)
            mvtColecao.Data.FieldByName("nrControleFatoContabil").AsString = cDados.FieldByName("nrControleFatoContabil").AsString
            mvtColecao.Data.FieldByName("cdRegraMotor").AsString = cDados.FieldByName("cdRegra").AsString
            mvtColecao.Data.FieldByName("cdProtocoloIdentificacao").AsString = cDados.FieldByName("cdProtocoloIdentificacao").AsString
            mvtColecao.Data.FieldByName("idFatoContabil").AsInteger = cDados.FieldByName("idFuncionalidade").AsInteger
            mvtColecao.Data.FieldByName("idSistema").AsInteger = cDados.FieldByName("idSistema").AsInteger

            parNrSequencia = ""
            subGeraLOGContabilizacao2(3, "funInsereMovimentoPrincipal", "")

            ' Positions the account cursor on its first row before funInsereMovimentoPrincipal
            ' runs.
            cDadosContasContabeis.MoveFirst()

            If funInsereMovimentoPrincipal(parMensagemErro, mvtColecao, lngIdOrdemContabil) Then
                subGeraLOGContabilizacao2(4, "funInsereMovimentoPrincipal", "")

                ' When no fact was known at entry, it is resolved from the rule after the main
                ' insert and pushed into the movement record, so the debit and credit rows carry
                ' it.
                If cDados.FieldByName("idFuncionalidade").AsInteger = 0 Then
                    subGeraLOGContabilizacao2(3, "subPreencheFatoContabil", "")
                    subPreencheFatoContabil()
                    subGeraLOGContabilizacao2(4, "subPreencheFatoContabil", "")

                    mvtColecao.Data.FieldByName("idFatoContabil").AsInteger = cDados.FieldByName("idFuncionalidade").AsInteger
                End If


                ' Fact 133 sets the global surplus id only when this is not a manual balance
                ' implantation, and fact 158 sets it unconditionally; other facts leave
                ' glfIdSuperavitFinanceiro as it was.
                If cDados.FieldByName("idFuncionalidade").AsInteger = 133 And cDados.FieldByName("idImplantacaoSaldosManual").AsInteger = 0 Then
                    glfIdSuperavitFinanceiro = cDados.FieldByName("idSuperavitFinanceiro").AsString
                ElseIf cDados.FieldByName("idFuncionalidade").AsInteger = 158 Then 'transferencia SF
                    glfIdSuperavitFinanceiro = cDados.FieldByName("idSuperavitFinanceiro").AsString
                End If

                ' The complementary entry runs only for non-reversals; if it fails, the call
                ' returns False with parMensagemErro as that call left it.
                If cDados.FieldByName("idEstorno").AsInteger = 0 Then
                    subGeraLOGContabilizacao2(3, "DDR", "")
                    If Not funExecutaLancamentoComplementar(parMensagemErro) Then
                        Exit Function
                    End If
                    subGeraLOGContabilizacao2(4, "DDR", "")
                End If

                ' Both flags are reset once per call, before the loop, not once per account pair.
                glfGravouMontagem = False
                glfGravouObrigacaoReconhecidaCompetencia = False

                ' Rewinds again so the loop starts at the first account pair, wherever the calls
                ' in between left the cursor.
                cDadosContasContabeis.MoveFirst()

                ' Each account pair yields a debit and a credit movement written through the same
                ' mvtColecao, so fields set for the debit, such as the amount, remain for the
                ' credit unless they are reassigned. Any failing step ends the call with False.
                Do While Not cDadosContasContabeis.EOF
                    mvtColecao.Data.FieldByName("vlMovimento").AsCurrency = cDados.FieldByName("vlMovimento").AsCurrency
                    ' Source and application for the debit side are chosen from the current
                    ' account row; the credit side gets its own values after the debit insert.
                    mvtColecao.Data.FieldByName("cdFonteRecurso").AsInteger = funRetornaFonteRecursoInformada(enuTipoConta.enuTipoContaDebito)
                    mvtColecao.Data.FieldByName("cdAplicacao").AsInteger = funRetornaCodigoAplicacaoInformado(enuTipoConta.enuTipoContaDebito)

                    ' System log output is turned off only for idSistema 4.
                    mvtColecao.GerarLogSistema = (cDados.FieldByName("idSistema").AsInteger <> 4)

                    subGeraLOGContabilizacao2(3, "funInsereMovimento Debito", "")
                    If Not funInsereMovimento(mvtColecao, True, parMensagemErro) Then
                        funGravaRegistros = False
                        Exit Function
                    End If
                    subGeraLOGContabilizacao2(4, "funInsereMovimento Debito", "")

                    subGeraLOGContabilizacao2(3, "funInsereMovimentoAuxiliar", "")
                    ' The nrSequencia passed here is read from the record after the insert, so it
                    ' is the value the record holds for the movement just written.
                    If Not funInsereMovimentoAuxiliar(mvtColecao.Data.FieldByName("nrSequencia").AsInteger) Then
                        funGravaRegistros = False
                        Exit Function
                    End If
                    subGeraLOGContabilizacao2(4, "funInsereMovimentoAuxiliar", "")

                    ' Captured between the debit and credit inserts so the two sides' surplus ids
                    ' can be compared below.
                    strIdSuperavitFinanceiroAuxiliar = mvtColecao.Data.FieldByName("idSuperavitFinanceiro").AsString

                    ' Called after both the debit and the credit; when both give the same number,
                    ' the second call adds nothing.
                    parNrSequencia = FunMontarSequenciaGerada(parNrSequencia, mvtColecao)

                    subGeraLOGContabilizacao2(3, "funInsereMovimento Credito", "")
                    mvtColecao.Data.FieldByName("cdFonteRecurso").AsInteger = funRetornaFonteRecursoInformada(enuTipoConta.enuTipoContaCredito)
                    mvtColecao.Data.FieldByName("cdAplicacao").AsInteger = funRetornaCodigoAplicacaoInformado(enuTipoConta.enuTipoContaCredito)

                    If Not funInsereMovimento(mvtColecao, False, parMensagemErro) Then
                        funGravaRegistros = False
                        Exit Function
                    End If
                    subGeraLOGContabilizacao2(4, "funInsereMovimento Credito", "")

                    subGeraLOGContabilizacao2(3, "funInsereMovimentoAuxiliar", "")
                    If Not funInsereMovimentoAuxiliar(mvtColecao.Data.FieldByName("nrSequencia").AsInteger) Then
                        funGravaRegistros = False
                        Exit Function
                    End If
                    subGeraLOGContabilizacao2(4, "funInsereMovimentoAuxiliar", "")

                    parNrSequencia = FunMontarSequenciaGerada(parNrSequencia, mvtColecao)

                    ' Checks the debit-side surplus id against the credit-side one for this pair;
                    ' a failed check ends the call with False.
                    If Not funValidaSuperavitFinanceiro(strIdSuperavitFinanceiroAuxiliar, mvtColecao.Data.FieldByName("idSuperavitFinanceiro").AsString, _
                                                      mvtColecao.Data.FieldByName("idFatoContabil").AsInteger, parMensagemErro) Then
                        funGravaRegistros = False
                        Exit Function
                    End If

                    subGeraLOGContabilizacao2(3, "funGravaContasControleEmpenho", "")
                    If Not funGravaContasControleEmpenho() Then
                        funGravaRegistros = False
                        Exit Function
                    End If
                    subGeraLOGContabilizacao2(4, "funGravaContasControleEmpenho", "")

                    subGeraLOGContabilizacao2(3, "funGravaLancamentoReconhecimentoObrigacoes", "")
                    ' Uses the system sequence and sequence the record holds after the credit
                    ' insert of this pair.
                    If Not funGravaLancamentoReconhecimentoObrigacoes(mvtColecao.Data.FieldByName("nrSequenciaSistema").AsInteger, mvtColecao.Data.FieldByName("nrSequencia").AsInteger, lngIdOrdemContabil, lngIdComplHistorico, parMensagemErro) Then
                        funGravaRegistros = False
                        Exit Function
                    End If
                    subGeraLOGContabilizacao2(4, "funGravaLancamentoReconhecimentoObrigacoes", "")

                    cDadosContasContabeis.MoveNext()
                Loop

                ' Runs once after all pairs, using the commitment number and year in cDados, which
                ' may have been filled from the system movement at the start.
                If Not funCopiaRegistrosControlePai(mvtColecao.Data.FieldByName("nrSequenciaSistema").AsInteger,
                                                    cDados.FieldByName("cdUnidadeGestora").AsInteger,
                                                    cDados.FieldByName("dtAnoEmissao").AsInteger,
                                                    cDados.FieldByName("nrEmpenho").AsString) Then

                    funGravaRegistros = False
                Else

                    ' Applies only when the global Audesp flag is on and the fact is 7, 8, 9 or
                    ' 10; these And/Or operators evaluate every operand.
                    If Torravo.CP.modConstantesGerais.glbUsaAudesp And (cDados.FieldByName("idFuncionalidade").AsInteger = 7 Or cDados.FieldByName("idFuncionalidade").AsInteger = 8 Or
                       cDados.FieldByName("idFuncionalidade").AsInteger = 9 Or cDados.FieldByName("idFuncionalidade").AsInteger = 10) Then

                        subGeraLOGContabilizacao2(3, "UPDATE Movimento", "")
                        Dim CdFonteRecurso As Integer = 0

                        ' With loose typing any non-zero cdContaContabil2 counts as True, so the
                        ' lookup runs only when a second account is set. A failed query ends the
                        ' call with False even though every movement above was already inserted.
                        If cDados.FieldByName("cdContaContabil2").AsInteger Then
                            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT coalesce(cdFonteRecurso, 0) as cdFonteRecurso" & _
                                                     " FROM DATAVIEW_CONTA_CONTABIL" & _
                                                     " WHERE cdContaContabil = " & cDados.FieldByName("cdContaContabil2").AsInteger,
                                                     dbLanguageSybase,
                                                     Nothing,
                                                     Torravo.CP.modConstantesGerais.glbDatabaseMvtoODBC,
                                                     SULibrary.TipoRecordset.dbSnapShot,
                                                     dbReadOnly) Then

                                Exit Function
                            End If

                            If Not SULibrary.modSUSQL.glbSnapShot.EOF Then
                                ' The first row of the shared glbSnapShot gives the source; a null
                                ' value, or no row at all, leaves 0.
                                CdFonteRecurso = If(IsNull(SULibrary.modSUSQL.glbSnapShot("cdFonteRecurso").Value), 0, SULibrary.modSUSQL.glbSnapShot("cdFonteRecurso").Value)
                            End If
                        End If

                        ' A zero source skips the update. Otherwise it sets the looked-up source
                        ' only on rows still at zero that meet all of these: same UG, nrSequencia
                        ' equal to this entry's system sequence, movement type 445, 446, 453 or
                        ' 454, and history other than 455 or 456. Example: a source of 12 turns
                        ' those rows from 0 to 12.
                        If CdFonteRecurso Then
                            If Not SULibrary.modSUSQL.supCreateRecordset("UPDATE Movimento SET cdFonteRecurso = " & CdFonteRecurso &
                                                                    " WHERE cdUnidadeGestora = " & mvtColecao.Data.FieldByName("cdUnidadeGestora").AsInteger &
                                                                    "   AND nrSequencia = " & mvtColecao.Data.FieldByName("nrSequenciaSistema").AsInteger &
                                                                    "   AND cdFonteRecurso = 0 AND cdFonteRecurso <> " & CdFonteRecurso &
                                                                    "   AND cdTipoMovimento IN (445,446,453,454)" &
                                                                    "   AND NOT cdHistoricoSistema IN (455,456)",
                                                                    dbLanguageSybase, Nothing, Torravo.CP.modConstantesGerais.glbDatabaseMvtoODBC, SULibrary.TipoRecordset.dbExecute, dbErrContinue) Then
                                Exit Function
                            End If
                        End If

                        subGeraLOGContabilizacao2(4, "UPDATE Movimento", "")
                    End If

                    ' Reached only when the control-row copy and the optional update both succeed.
                    funGravaRegistros = True
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Appends the movement's sequence, zero-padded to 8 digits, to the semicolon list unless the
    ''' text already contains it. idSistema 1 uses nrSequencia, and any other system uses
    ''' nrSequenciaSistema, which the debit and credit of a pair may share. Example: "" plus 123
    ''' gives "00000123", then 456 gives "00000123;00000456". The check is a substring search with
    ''' InStr.
    ''' </summary>
    Private Function FunMontarSequenciaGerada(ByVal parnrSequencia As String, ByVal parMovimento As clsMovimento) As String

        If cDados.FieldByName("idSistema").AsInteger = 1 Then
            If InStr(1, parnrSequencia, VBLibrary.VB6Methods.Format6(parMovimento.Data.FieldByName("nrSequencia").AsInteger, "00000000", 0, 0)) = 0 Then
                If Trim(parnrSequencia) <> "" Then
                    parnrSequencia = parnrSequencia & ";"
                End If

                parnrSequencia = parnrSequencia & VBLibrary.VB6Methods.Format6(parMovimento.Data.FieldByName("nrSequencia").AsInteger, "00000000", 0, 0)
            End If
        Else
            If InStr(1, parnrSequencia, VBLibrary.VB6Methods.Format6(parMovimento.Data.FieldByName("nrSequenciaSistema").AsInteger, "00000000", 0, 0)) = 0 Then
                If Trim(parnrSequencia) <> "" Then
                    parnrSequencia = parnrSequencia & ";"
                End If

                parnrSequencia = parnrSequencia & VBLibrary.VB6Methods.Format6(parMovimento.Data.FieldByName("nrSequenciaSistema").AsInteger, "00000000", 0, 0)
            End If
        End If

        FunMontarSequenciaGerada = parnrSequencia

    End Function

    ''' <summary>
    ''' Picks the resource source for the debit or credit side, from cDados or the current account
    ''' row. The choice depends on screen history 883/884, fact 86 or 95, the reversal flag and
    ''' whether a second source was informed. EhContaCorrenteDDR is tested on that side's account in
    ''' the current cDadosContasContabeis row. Example, other facts outside 883/884, with source 10,
    ''' second source 20 and the informed flag on: a normal entry gives debit 10 and credit 20,
    ''' while a reversal (idEstorno 1) gives debit 20 and credit 10.
    ''' </summary>
    Private Function funRetornaFonteRecursoInformada(ByVal parinTipoConta As enuTipoConta) As Long
        ' For screen history 883 or 884 and fact 86, a DDR account on either side swaps which
        ' source that side receives. For every other fact, the debit gets the second source and
        ' the credit the first.
        If cDados.FieldByName("cdHistoricoSistemaTela").AsInteger = 883 OrElse cDados.FieldByName("cdHistoricoSistemaTela").AsInteger = 884 Then
            If cDados.FieldByName("idfuncionalidade").AsInteger = 86 Then
                If parinTipoConta = enuTipoConta.enuTipoContaDebito Then
                    If EhContaCorrenteDDR(cDadosContasContabeis.FieldByName("cdContaDebito").Value) Then
                        Return cDados.FieldByName("cdFonteRecurso2").AsInteger
                    Else
                        Return cDados.FieldByName("cdFonteRecurso").AsInteger
                    End If
                Else
                    If EhContaCorrenteDDR(cDadosContasContabeis.FieldByName("cdContaCredito").Value) Then
                        Return cDados.FieldByName("cdFonteRecurso").AsInteger
                    Else
                        Return cDados.FieldByName("cdFonteRecurso2").AsInteger
                    End If
                End If
            Else
                If parinTipoConta = enuTipoConta.enuTipoContaDebito Then
                    Return cDados.FieldByName("cdFonteRecurso2").AsInteger
                Else
                    Return cDados.FieldByName("cdFonteRecurso").AsInteger
                End If
            End If
        Else
            'Reconhecimento
            If cDados.FieldByName("idfuncionalidade").AsInteger = 95 Then
                ' For fact 95 a DDR account returns early, with the first source for the debit and
                ' the second for the credit. A non-DDR account falls through to the fact-95 branch
                ' below, which gives the opposite assignment.
                If parinTipoConta = enuTipoConta.enuTipoContaDebito Then
                    If EhContaCorrenteDDR(cDadosContasContabeis.FieldByName("cdContaDebito").Value) Then
                        Return cDados.FieldByName("cdFonteRecurso").AsInteger
                    End If
                Else
                    If EhContaCorrenteDDR(cDadosContasContabeis.FieldByName("cdContaCredito").Value) Then
                        Return cDados.FieldByName("cdFonteRecurso2").AsInteger
                    End If
                End If
            End If

            ' Fact 86 outside 883/884 takes both sources from the account row itself, not from
            ' cDados.
            If cDados.FieldByName("idfuncionalidade").AsInteger = 86 Then
                If parinTipoConta = enuTipoConta.enuTipoContaDebito Then
                    Return cDadosContasContabeis.FieldByName("cdFonteRecurso").AsInteger
                Else
                    Return cDadosContasContabeis.FieldByName("cdFonteRecurso2").AsInteger
                End If
            ElseIf cDados.FieldByName("idfuncionalidade").AsInteger = 95 Then
                If parinTipoConta = enuTipoConta.enuTipoContaDebito Then
                    Return cDados.FieldByName("cdFonteRecurso2").AsInteger
                Else
                    Return cDados.FieldByName("cdFonteRecurso").AsInteger
                End If
            Else
                ' Default case: the debit gets the second source only for a reversal with an
                ' informed second source. The credit gets the first source on a reversal, and the
                ' second source when one was informed otherwise. Every remaining case falls
                ' through to the first source.
                If parinTipoConta = enuTipoConta.enuTipoContaDebito Then
                    If cDados.FieldByName("idEstorno").AsInteger = 1 AndAlso cDados.FieldByName("cdFonteRecurso2Informada").AsBoolean Then
                        Return cDados.FieldByName("cdFonteRecurso2").AsInteger
                    End If
                Else
                    If cDados.FieldByName("idEstorno").AsInteger = 1 Then
                        Return cDados.FieldByName("cdFonteRecurso").AsInteger
                    Else
                        If cDados.FieldByName("cdFonteRecurso2Informada").AsBoolean Then
                            Return cDados.FieldByName("cdFonteRecurso2").AsInteger
                        End If
                    End If
                End If

                Return cDados.FieldByName("cdFonteRecurso").AsInteger
            End If
        End If



    End Function

    ''' <summary>
    ''' Mirrors funRetornaFonteRecursoInformada branch for branch but returns application codes.
    ''' Even the second application depends on cdFonteRecurso2Informada, so for a given side the
    ''' source and application always come from matching fields.
    ''' </summary>
    Private Function funRetornaCodigoAplicacaoInformado(ByVal parinTipoConta As enuTipoConta) As Long
        If cDados.FieldByName("cdHistoricoSistemaTela").AsInteger = 883 OrElse cDados.FieldByName("cdHistoricoSistemaTela").AsInteger = 884 Then
            If cDados.FieldByName("idfuncionalidade").AsInteger = 86 Then
                If parinTipoConta = enuTipoConta.enuTipoContaDebito Then
                    If EhContaCorrenteDDR(cDadosContasContabeis.FieldByName("cdContaDebito").Value) Then
                        Return cDados.FieldByName("cdAplicacao2").AsInteger
                    Else
                        Return cDados.FieldByName("cdAplicacao").AsInteger
                    End If
                Else
                    If EhContaCorrenteDDR(cDadosContasContabeis.FieldByName("cdContaCredito").Value) Then
                        Return cDados.FieldByName("cdAplicacao").AsInteger
                    Else
                        Return cDados.FieldByName("cdAplicacao2").AsInteger
                    End If
                End If
            Else
                If parinTipoConta = enuTipoConta.enuTipoContaDebito Then
                    Return cDados.FieldByName("cdAplicacao2").AsInteger
                Else
                    Return cDados.FieldByName("cdAplicacao").AsInteger
                End If
            End If
        Else
            If cDados.FieldByName("idfuncionalidade").AsInteger = 95 Then
                If parinTipoConta = enuTipoConta.enuTipoContaDebito Then
                    If EhContaCorrenteDDR(cDadosContasContabeis.FieldByName("cdContaDebito").Value) Then
                        Return cDados.FieldByName("cdAplicacao").AsInteger
                    End If
                Else
                    If EhContaCorrenteDDR(cDadosContasContabeis.FieldByName("cdContaCredito").Value) Then
                        Return cDados.FieldByName("cdAplicacao2").AsInteger
                    End If
                End If
            End If

            If cDados.FieldByName("idfuncionalidade").AsInteger = 86 Then
                If parinTipoConta = enuTipoConta.enuTipoContaDebito Then
                    Return cDadosContasContabeis.FieldByName("cdAplicacao").AsInteger
                Else
                    Return cDadosContasContabeis.FieldByName("cdAplicacao2").AsInteger
                End If
            ElseIf cDados.FieldByName("idfuncionalidade").AsInteger = 95 Then
                If parinTipoConta = enuTipoConta.enuTipoContaDebito Then
                    Return cDados.FieldByName("cdAplicacao2").AsInteger
                Else
                    Return cDados.FieldByName("cdAplicacao").AsInteger
                End If
            Else
                If parinTipoConta = enuTipoConta.enuTipoContaDebito Then
                    If cDados.FieldByName("idEstorno").AsInteger = 1 AndAlso cDados.FieldByName("cdFonteRecurso2Informada").AsBoolean Then
                        Return cDados.FieldByName("cdAplicacao2").AsInteger
                    End If
                Else
                    If cDados.FieldByName("idEstorno").AsInteger = 1 Then
                        Return cDados.FieldByName("cdAplicacao").AsInteger
                    Else
                        If cDados.FieldByName("cdFonteRecurso2Informada").AsBoolean Then
                            Return cDados.FieldByName("cdAplicacao2").AsInteger
                        End If
                    End If
                End If

                Return cDados.FieldByName("cdAplicacao").AsInteger
            End If
        End If
    End Function

    ''' <summary>
    ''' Sets idFuncionalidade to the PPAFatoContabil code whose name equals the rule's nmChamada. A
    ''' normal entry finds the rule by its cdRegra. A reversal takes the TOP 1 cdRegraMotor of the
    ''' movement with history 464 that shares its system sequence with the movement whose
    ''' nrSequencia is cDados' nrSequenciaSistema, in the same UG.
    ''' </summary>
    Private Sub subPreencheFatoContabil()
        Dim rstRecordset As VBLibrary.DAORecordset
        Dim strSQL As String

        strSQL = " SELECT cdFatoContabil FROM PPAFatoContabil "

        strSQL = strSQL & " WHERE nmFatoContabil = (SELECT nmChamada FROM Regra "

        strSQL = strSQL & "                         WHERE cdRegra = "

        If cDados.FieldByName("idestorno").AsInteger = 0 Then
            ' Single quotes in cdRegra are doubled so the value stays a single SQL string literal.
            strSQL = strSQL & "'" & Replace(cDados.FieldByName("cdRegra").AsString, "'", "''") & "'"
        Else
            ' The movement database name is glbPrefixoSql, then "CPE", then the year of
            ' glbDtMovimento.
            strSQL = strSQL & "(SELECT TOP 1 cdRegraMotor FROM " _
                                & modConstantesGerais.glbPrefixoSql & "CPE" & Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) _
                                & ".dbo.MOVIMENTO WHERE nrSequenciaSistema = "

            strSQL = strSQL & " (SELECT nrSequenciaSistema FROM " _
                               & modConstantesGerais.glbPrefixoSql & "CPE" & Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) _
                               & ".dbo.MOVIMENTO WHERE nrsequencia = "

            strSQL = strSQL & cDados.FieldByName("nrSequenciaSistema").AsInteger

            strSQL = strSQL & " AND cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger & ")"

            strSQL = strSQL & " AND cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger

            ' This parenthesis closes the TOP 1 subquery; the one appended next closes the Regra
            ' subquery on both paths.
            strSQL = strSQL & " AND cdHistoricoSistema = 464" & ") "

        End If

        strSQL = strSQL & ")"
        ' Not applied to a successful Boolean result gives False, which equals 0 under loose
        ' typing, so the branch runs on success. When the call fails, idFuncionalidade is left
        ' unchanged.
        If (Not SULibrary.modSUSQL.supCreateRecordset(strSQL, dbLanguageSybase, Nothing, Torravo.CP.modConstantesGerais.glbDataBasePAODBC, SULibrary.TipoRecordset.dbSnapShot, dbReadOnly, rstRecordset)) = 0 _
                Then
            cDados.FieldByName("idFuncionalidade").AsInteger = rstRecordset("cdFatoContabil").Value
            rstRecordset.Close()
        End If
    End Sub

#End Region

#Region "CONTROLE PRINCIPAL"
    ''' <summary>
    ''' Copies commitment-control account rows found for the related system sequence in the current
    ''' exercise, inserting them under parNrSequencia. A blank commitment, "000000" or year 0 leaves
    ''' nothing to copy and counts as success. The NOT EXISTS clause skips options already stored
    ''' under parNrSequencia, so a repeated run inserts only the missing options. Returns False, the
    ''' default, when an insert fails.
    ''' </summary>
    Private Function funCopiaRegistrosControlePai(ByVal parNrSequencia As Integer, ByVal parCdUG As Integer, ByVal parDtAnoEmissao As Short, _
                                                ByVal parnrEmpenho As String) As Boolean


        Dim strSQL As String
        Dim rsContrEmp As RecordSetFinanceira
        Dim conContasControleEmpenho As clsContainerDB


        strSQL = ""
        rsContrEmp = New RecordSetFinanceira
        conContasControleEmpenho = New clsContainerDB

        If Trim(parnrEmpenho) = "" Or Trim(parnrEmpenho) = "000000" Or parDtAnoEmissao = 0 Then
            funCopiaRegistrosControlePai = True
            Exit Function
        End If

        strSQL = "SELECT Contas.*"

        strSQL = strSQL & " FROM PPAContasControleEmpenho Contas "
        strSQL = strSQL & " WHERE Contas.cdUnidadeGestora = " & parCdUG

        ' Pego a sequencia financeira informada (Sequencia do CPE) e transformo na sequencia do sistema 
        ' que pode ser usada para pegar no exercicio anterior (CPE+X2009)
        strSQL = strSQL & "   AND Contas.nrSequencia = (SELECT mov.nrSequenciaSistema "
        strSQL = strSQL & "                               FROM " & modConstantesGerais.glbPrefixoSql & "CPE" & modConstantesGerais.glbExercicio & ".dbo.movimento mov "
        strSQL = strSQL & "                              WHERE Mov.nrSequencia = " & parNrSequencia
        strSQL = strSQL & "                                AND Mov.cdUnidadeGestora = Contas.cdUnidadeGestora)"

        strSQL = strSQL & "   AND Contas.dtExercicio = " & modConstantesGerais.glbExercicio
        strSQL = strSQL & "   AND Contas.dtAnoEmissao = " & parDtAnoEmissao
        strSQL = strSQL & "   AND Contas.nrEmpenho = " & funSQLAjustaString(parnrEmpenho)

        strSQL = strSQL & "   AND NOT EXISTS(SELECT PPC.cdUnidadeGestora "
        strSQL = strSQL & "                  FROM PPAContasControleEmpenho PPC "
        strSQL = strSQL & "                  WHERE PPC.nrSequencia = " & parNrSequencia
        strSQL = strSQL & "                    AND PPC.dtExercicio = Contas.dtExercicio"
        strSQL = strSQL & "                    AND PPC.cdUnidadeGestora = Contas.cdUnidadeGestora"
        strSQL = strSQL & "                    AND PPC.dtAnoEmissao = Contas.dtAnoEmissao"
        strSQL = strSQL & "                    AND PPC.nrEmpenho = Contas.nrEmpenho"
        strSQL = strSQL & "                    AND PPC.idOpcao = Contas.idOpcao) "


        rsContrEmp.ExecSQL(strSQL)

        ' With no rows the container is released and the loop body never runs, so the result is
        ' True.
        If rsContrEmp.EOF Then
            conContasControleEmpenho = Nothing
        End If

        Do While Not rsContrEmp.EOF

            ' Each row gets a fresh container: it is set to Nothing at the end of every iteration,
            ' and AutoNew6 is called before it is used again.
            VBLibrary.VB6SpecialMethods.AutoNew6(conContasControleEmpenho)

            conContasControleEmpenho.Inicializar("PPAContasControleEmpenho")
            conContasControleEmpenho.CamposChave = "idContasControleEmpenho"
            conContasControleEmpenho.Servico = enumContainerDBServico.enuInsert
            conContasControleEmpenho.GeraId = True

            ' UG, exercise and sequence come from the parameters; the other fields are copied from
            ' the source row, and dtAtual takes the value of fugRetornaDataCorrente.
            conContasControleEmpenho.Data.FieldByName("cdUnidadeGestora").AsInteger = parCdUG
            conContasControleEmpenho.Data.FieldByName("dtExercicio").AsInteger = modConstantesGerais.glbExercicio
            conContasControleEmpenho.Data.FieldByName("nrSequencia").AsInteger = parNrSequencia

            conContasControleEmpenho.Data.FieldByName("dtVigenciaLancamento").AsDate = rsContrEmp("dtVigenciaLancamento")
            conContasControleEmpenho.Data.FieldByName("idLancamento").AsInteger = rsContrEmp("idLancamento")
            conContasControleEmpenho.Data.FieldByName("idOpcao").AsInteger = rsContrEmp("idOpcao")

            conContasControleEmpenho.Data.FieldByName("cdContaContabil").AsInteger = rsContrEmp("cdContaContabil")
            conContasControleEmpenho.Data.FieldByName("dtAnoEmissao").AsInteger = rsContrEmp("dtAnoEmissao")

            conContasControleEmpenho.Data.FieldByName("nrEmpenho").AsString = rsContrEmp("nrEmpenho")
            conContasControleEmpenho.Data.FieldByName("dtAtual").AsDate = fugRetornaDataCorrente()

            ' A failed insert stops the copy and returns False.
            If Not conContasControleEmpenho.Executar() Then
                conContasControleEmpenho = Nothing
                Exit Function
            End If

            conContasControleEmpenho = Nothing
            rsContrEmp.MoveNext()
        Loop

        funCopiaRegistrosControlePai = True


    End Function
#End Region

#Region "STRING CONTAS CONTABEIS"

    ''' <summary>
    ''' Builds a text describing the current account pair, such as ";Débito : X Nível: N;Crédito: Y
    ''' Nível: M;", loading each account for the entry's UG and movement date. If either load fails,
    ''' the error text is discarded and the unassigned string, Nothing, is returned.
    ''' </summary>
    Private Function funRetornaStringContaContabil() As String
        Dim cContainer As New SULibrary.clsContainer
        Dim strRetorno As String
        Dim ContaContabilDebito As ContaContabilDTO
        Dim ContaContabilCredito As ContaContabilDTO
        Dim strErro As String = ""

        If funCarregaContaContabil(cDadosContasContabeis.FieldByName("cdContaDebito").AsInteger, cDados.FieldByName("cdUnidadeGestora").AsInteger, cDados.FieldByName("dtMovimento").AsDate, ContaContabilDebito, strErro) Then
            If funCarregaContaContabil(cDadosContasContabeis.FieldByName("cdContaCredito").AsInteger, cDados.FieldByName("cdUnidadeGestora").AsInteger, cDados.FieldByName("dtMovimento").AsDate, ContaContabilCredito, strErro) Then
                strRetorno = ";Débito : " & ContaContabilDebito.cdConta & " Nível: " & ContaContabilDebito.nrNivelConta
                strRetorno = strRetorno & ";Crédito: " & ContaContabilCredito.cdConta & " Nível: " & ContaContabilCredito.nrNivelConta & ";"
            End If
        End If

        Return strRetorno
    End Function
#End Region


End Class
