' Validates contract and agreement references against the movement database before a transaction,
' and computes the next payment-order number for a unit and ledger account. The two validators
' read the initial record, using correlated subqueries over the amendment terms. They then add
' warning flags into a Short result: 1 for a failed query, 8 for not found, 16 for signed after
' the movement date and 32 for expired with no extending amendment. Contracts can also get 64 for
' rescinded earlier and 128 for type 10 when glbUFPrefeitura is "RS". With messages on, the user
' confirms each warning and full confirmation returns 0; without messages the flags are returned.
' The query text is built in the shared glbSQL variable.
Imports SULibrary
Imports VBLibrary

Partial Public Module modFuncoesGerais

    ''' <summary>
    ''' Returns 0 when fugHabilitaContrato disables the check, when the number is empty or the year
    ''' is zero, or when every warning is accepted in interactive mode; otherwise it returns a sum
    ''' of flags. Example with parMensagem False: a movement before the signature and past dtTermino
    ''' with no extending amendment gives 16 + 32 = 48. When the date checks finish without a
    ''' refusal, parnrContrato is overwritten with the number as stored.
    ''' </summary>
    Public Function fugValidaContrato(ByVal parCdUG As Integer, ByVal pardtAnoContrato As Short, ByRef parnrContrato As String, ByVal pardtMovimento As String, Optional ByVal parMensagem As Boolean = True, Optional ByRef parMensagemErro As String = "") As Short

        Dim glbrsSQL As DAORecordset

        fugValidaContrato = 0

        If Not fugHabilitaContrato() Then
            fugValidaContrato = 0
            Exit Function
        End If

        If parnrContrato = "" Or pardtAnoContrato = 0 Then
            fugValidaContrato = 0
            Exit Function
        End If

        glbSQL = "SELECT * "
        ' dtTerminoTermo is the latest amendment end date, counting only amendments that end after
        ' the contract's own dtTermino; it is NULL when no amendment extends the contract, and the
        ' expiry check below relies on that.
        glbSQL = glbSQL & "  , (Select MAX(TermosAditivosContrato.dtTermino) from TermosAditivosContrato "
        glbSQL = glbSQL & "     Where ContratoInicial.cdUnidadeGestora = TermosAditivosContrato.cdUnidadeGestora "
        glbSQL = glbSQL & "     AND ContratoInicial.dtAnoContratoInicial = TermosAditivosContrato.dtAnoContratoInicial "
        glbSQL = glbSQL & "     AND ContratoInicial.nrContratoInicial = TermosAditivosContrato.nrContratoInicial "
        glbSQL = glbSQL & "    AND TermosAditivosContrato.dtTermino > ContratoINicial.dtTermino) AS dtTerminoTermo "
        glbSQL = glbSQL & " , (Select Count(TermosAditivosContrato.nrTermoAditivo) from TermosAditivosContrato  "
        glbSQL = glbSQL & "    Where ContratoInicial.cdUnidadeGestora = TermosAditivosContrato.cdUnidadeGestora "
        glbSQL = glbSQL & "    AND ContratoInicial.dtAnoContratoInicial = TermosAditivosContrato.dtAnoContratoInicial "
        glbSQL = glbSQL & "    AND ContratoInicial.nrContratoInicial = TermosAditivosContrato.nrContratoInicial) AS qtdTermos "
        glbSQL = glbSQL & " FROM ContratoINicial "
        ' The keys are concatenated into the SQL text; the number goes between double quotes after
        ' passing through supDuplicaAspas.
        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & parCdUG
        glbSQL = glbSQL & " AND dtAnoContratoInicial = " & pardtAnoContrato
        glbSQL = glbSQL & " AND nrContratoInicial = """ & supDuplicaAspas(parnrContrato) & """"

        ' A failed query returns 1 at once; no recordset was opened, so nothing is closed.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, glbrsSQL) Then
            fugValidaContrato = 1
            Exit Function
        Else
            ' Not found yields exactly 8 and skips every date check; in silent mode the reason is
            ' written to parMensagemErro.
            If glbrsSQL.EOF Then
                fugValidaContrato = 8
                If parMensagem Then
                    supSMsgBox("Contrato não cadastrado!", vbInformation)
                Else
                    parMensagemErro = "Contrato não cadastrado."
                End If

            ElseIf glbUFPrefeitura = "RS" AndAlso glbrsSQL("cdTipoContratacao").Value = 10 Then
                ' This rule is checked before the dates, so such a contract returns 128 alone and
                ' its number is not copied back.
                fugValidaContrato = fugValidaContrato + 128
                If parMensagem Then
                    supSMsgBox("O contrato informado é do tipo de contratação (10-Consórcios) e não poderá ser utilizado!", vbInformation)
                Else
                    parMensagemErro = "O contrato informado é do tipo de contratação (10-Consórcios) e não poderá ser utilizado."
                End If
            Else
                ' DateDiff6 counts days from signature to movement, so a negative value means the
                ' movement is dated before the signature; for example, signed on day 10 with the
                ' movement on day 5 of the same month gives -5 and adds 16.
                If DateDiff6("d", glbrsSQL("dtAssinatura").Value, pardtMovimento, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                    fugValidaContrato = fugValidaContrato + 16
                    If parMensagem Then
                        ' Answering No jumps to the close label, which skips the later checks and
                        ' the reset to 0, so the caller gets the nonzero flags added so far.
                        If supFMsgBox("Atenção. Essa movimentação está sendo realizada para um contrato com Data de Assinatura (" & Format6(glbrsSQL("dtAssinatura").Value, "DD/MM/YYYY", 0, 0) & ") superior a data de movimento." & vbNewLine & "Confirma a movimentação?", vbQuestion + vbYesNo, 0) = vbNo Then
                            GoTo FecharRecordset
                        End If
                    End If
                End If

                ' Expiry counts only when the movement is after dtTermino and no amendment extends
                ' the term; any amendment ending after dtTermino suppresses flag 32, whether or
                ' not it reaches the movement date. Both sides of And are always evaluated.
                If DateDiff6("d", glbrsSQL("dtTermino").Value, pardtMovimento, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 And IsNull(glbrsSQL("dtTerminoTermo").Value) Then
                    fugValidaContrato = fugValidaContrato + 32
                    If parMensagem Then
                        If supFMsgBox("Atenção. A data de vigência para esse contrato (" & glbrsSQL("dtTermino").Value & ") está vencida." & vbNewLine & "Confirma a movimentação?", vbQuestion + vbYesNo, 0) = vbNo Then
                            GoTo FecharRecordset
                        End If
                    End If
                End If

                ' Rescission is checked only when dtRescisao is filled; a negative count from
                ' movement to rescission means the contract was rescinded before the movement
                ' date, which adds 64.
                If Not IsNull(glbrsSQL("dtRescisao").Value) Then
                    If DateDiff6("d", pardtMovimento, glbrsSQL("dtRescisao").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                        fugValidaContrato = fugValidaContrato + 64
                        If parMensagem Then
                            If supFMsgBox("Atenção. O contrato foi rescindido em " & Format6(glbrsSQL("dtRescisao").Value, "DD/MM/YYYY", 0, 0) & "." & vbNewLine & "Confirma a movimentação?", vbQuestion + vbYesNo, 0) = vbNo Then
                                GoTo FecharRecordset
                            End If
                        End If
                    End If
                End If

                parnrContrato = glbrsSQL("nrContratoInicial").Value

                ' In interactive mode the warnings the user accepted are cleared so the caller
                ' sees 0; in silent mode the flags are returned, and parMensagemErro is left
                ' untouched for flags 16, 32 and 64.
                If parMensagem Then
                    fugValidaContrato = 0
                End If

            End If
' Every path that opened the recordset, including refusals, ends here and closes it.
FecharRecordset:
            glbrsSQL.Close()
        End If

    End Function


    ''' <summary>
    ''' Returns True without checking when FugDeveValidarCredorContrato reports no check is needed;
    ''' otherwise it loads the contract's creditor and compares it with parCredorEmpenho, warning
    ''' and returning False on a mismatch.
    ''' </summary>
    Public Function FugValidarCredorEmpenhoContrato(parCodigoUnidadeGestora As Short,
                                               parAnoContrato As Short,
                                               parNumeroContrato As String,
                                               parCredorEmpenho As Integer) _
                                                                           As Boolean

        If Not FugDeveValidarCredorContrato(parCodigoUnidadeGestora,
                                            parAnoContrato,
                                            parNumeroContrato) Then

            Return True
        Else
            Dim contrato As clsContrato
            Dim credorContrato As Integer

            ' The three key fields are set on Data before funRetornaCredorContrato is called, so
            ' the lookup uses this unit, year and number.
            contrato = New clsContrato()
            contrato.Data.
                     FieldByName("cdUnidadeGestora").
                     AsInteger = CInt(parCodigoUnidadeGestora)
            contrato.Data.
                     FieldByName("dtAnoContratoInicial").
                     AsInteger = CInt(parAnoContrato)
            contrato.Data.
                     FieldByName("nrContratoInicial").
                     AsString = parNumeroContrato

            credorContrato = contrato.funRetornaCredorContrato()

            If parCredorEmpenho <> credorContrato Then
                ' The message names the contract as number then year, separated by a slash.
                supSMsgBox(" O credor informado para o empenho é diferente do credor vinculado" &
                           String.Format(" ao contrato '{0}/{1}'.",
                                         parNumeroContrato,
                                         parAnoContrato),
                           vbExclamation)
                Return False
            Else
                Return True
            End If
        End If

    End Function


    ''' <summary>
    ''' Same flow and flags as fugValidaContrato but without the rescission and type-10 checks, so
    ''' the result is 0, 1, 8 or a sum of 16 and 32. parNrConvenio is ByVal, so the stored number is
    ''' not passed back.
    ''' </summary>
    Public Function fugValidaConvenio(ByVal parCdUG As Integer, ByVal parDtAnoConvenio As Short, ByVal parNrConvenio As String, ByVal pardtMovimento As String, Optional ByVal parMensagem As Boolean = True, Optional ByRef parMensagemErro As String = "") As Short

        Dim glbrsSQL As DAORecordset

        fugValidaConvenio = 0

        If Not fugHabilitaConvenio() Then
            fugValidaConvenio = 0
            Exit Function
        End If

        If parNrConvenio = "" Or parDtAnoConvenio = 0 Then
            fugValidaConvenio = 0
            Exit Function
        End If

        glbSQL = "SELECT * "
        ' As for contracts, dtTerminoTermo is NULL unless an amendment ends after the agreement's
        ' own dtTermino.
        glbSQL = glbSQL & "  , (Select MAX(TermosAditivosConvenio.dtTermino) "
        glbSQL = glbSQL & "       from TermosAditivosConvenio "
        glbSQL = glbSQL & "      Where ConvenioInicial.cdUnidadeGestora = TermosAditivosConvenio.cdUnidadeGestora "
        glbSQL = glbSQL & "        AND ConvenioInicial.dtAnoConvenioInicial = TermosAditivosConvenio.dtAnoConvenioInicial "
        glbSQL = glbSQL & "        AND ConvenioInicial.nrConvenioInicial = TermosAditivosConvenio.nrConvenioInicial "
        glbSQL = glbSQL & "        AND TermosAditivosConvenio.dtTermino > ConvenioINicial.dtTermino) AS dtTerminoTermo "
        glbSQL = glbSQL & "  , (Select Count(TermosAditivosConvenio.nrTermoAditivo) "
        glbSQL = glbSQL & "       from TermosAditivosConvenio  "
        glbSQL = glbSQL & "      Where ConvenioInicial.cdUnidadeGestora = TermosAditivosConvenio.cdUnidadeGestora "
        glbSQL = glbSQL & "        AND ConvenioInicial.dtAnoConvenioInicial = TermosAditivosConvenio.dtAnoConvenioInicial "
        glbSQL = glbSQL & "        AND ConvenioInicial.nrConvenioInicial = TermosAditivosConvenio.nrConvenioInicial) AS qtdTermos "
        glbSQL = glbSQL & "  FROM ConvenioINicial "
        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & parCdUG
        glbSQL = glbSQL & "   AND dtAnoConvenioInicial = " & parDtAnoConvenio
        glbSQL = glbSQL & "   AND nrConvenioInicial = """ & supDuplicaAspas(parNrConvenio) & """"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, glbrsSQL) Then
            fugValidaConvenio = 1
            Exit Function
        Else

            If glbrsSQL.EOF Then
                fugValidaConvenio = 8
                If parMensagem Then
                    supSMsgBox("Convenio não cadastrado!", vbInformation)
                Else
                    parMensagemErro = "Convenio não cadastrado."
                End If
            Else
                If DateDiff6("d", glbrsSQL("dtAssinatura").Value, pardtMovimento, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                    fugValidaConvenio = fugValidaConvenio + 16
                    If parMensagem Then
                        If supFMsgBox("Atenção. Essa movimentação está sendo realizada para um convenio com Data de Assinatura (" & Format6(glbrsSQL("dtAssinatura").Value, "DD/MM/YYYY", 0, 0) & ") superior a data de movimento." & vbNewLine & "Confirma a movimentação?", vbQuestion + vbYesNo, 0) = vbNo Then
                            GoTo FecharRecordset
                        End If
                    End If
                End If

                If DateDiff6("d", glbrsSQL("dtTermino").Value, pardtMovimento, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 And IsNull(glbrsSQL("dtTerminoTermo").Value) Then
                    fugValidaConvenio = fugValidaConvenio + 32
                    If parMensagem Then
                        If supFMsgBox("Atenção. A data de vigência para esse convenio (" & glbrsSQL("dtTermino").Value & ") está vencida." & vbNewLine & "Confirma a movimentação?", vbQuestion + vbYesNo, 0) = vbNo Then
                            GoTo FecharRecordset
                        End If
                    End If
                End If

                ' Accepted warnings become 0 only in interactive mode; a refusal jumps past this
                ' straight to the close.
                If parMensagem Then
                    fugValidaConvenio = 0
                End If
            End If
FecharRecordset:
            glbrsSQL.Close()
        End If

    End Function

    ''' <summary>
    ''' Returns the highest nrDocumentoPagto with idDocumentoPagto 2 for the unit and account, plus
    ''' 1. Before 2015 the previous exercise's database is also read and the higher of the two
    ''' maximums wins; for example, 350 there and 12 here gives 351. If the current query fails, the
    ''' function returns its default of 0.
    ''' </summary>
    Public Function fugRetornaNumeroOB(parCdUnidadeGestora As Short, parcdContaContabil As Integer) As Integer
        Dim mSQL As String = ""
        Dim glbrsSQL As DAORecordset
        Dim mUltOB As Integer = 0

        If glbExercicio < 2015 Then ' Pegar último cheque do exercício anterior, para em seguida comparar com os cheques emitidos no SUCP

            mSQL = "SELECT MAX(nrDocumentoPagto) nrDocumentoPagto "
            ' The prior database name is glbPrefixoSql without its last three characters, then the
            ' prior year's last two digits, then "_CPE" and the full prior year; for exercise 2014
            ' that ends in "13_CPE2013.dbo.ChequeBordero".
            mSQL = mSQL & "  FROM " & Mid(glbPrefixoSql, 1, Len6(glbPrefixoSql) - 3) & Mid(CStr(glbExercicio - 1), 3, 4) & "_CPE" & CStr(glbExercicio - 1) & ".dbo.ChequeBordero ChequeBordero"
            mSQL = mSQL & " WHERE idDocumentoPagto = 2"
            mSQL = mSQL & "   AND cdUnidadeGestora = " & parCdUnidadeGestora
            mSQL = mSQL & "   AND cdContaContabil  = " & parcdContaContabil

            ' A failed query or a null maximum leaves mUltOB at 0, so only the current table
            ' decides.
            If supCreateRecordset(mSQL, 128, Nothing, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, 2, glbrsSQL) = -1 Then
                If Not glbrsSQL.EOF Then
                    If Not IsNull(glbrsSQL("nrDocumentoPagto").Value) Then
                        mUltOB = glbrsSQL("nrDocumentoPagto").Value
                    End If
                End If
            End If
        End If

        mSQL = "SELECT MAX(nrDocumentoPagto) nrDocumentoPagto "
        mSQL = mSQL & "  FROM ChequeBordero"
        mSQL = mSQL & " WHERE idDocumentoPagto = 2"
        mSQL = mSQL & "   AND cdUnidadeGestora = " & parCdUnidadeGestora
        mSQL = mSQL & "   AND cdContaContabil  = " & parcdContaContabil

        ' Not applied to a True (-1) result gives 0, so this branch runs when the query succeeds.
        ' A MAX query returns one row even with no matches, so no EOF check is made, and a NULL
        ' there keeps mUltOB.
        If (Not supCreateRecordset(mSQL, 512, Nothing, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, 2, glbrsSQL)) = 0 Then
            If Not IsNull(glbrsSQL("nrDocumentoPagto").Value) Then
                mUltOB = If(glbrsSQL("nrDocumentoPagto").Value > mUltOB, glbrsSQL("nrDocumentoPagto").Value, mUltOB)
            End If
            ' With no payment orders in either table this yields 1.
            fugRetornaNumeroOB = mUltOB + 1
        End If

    End Function

End Module
