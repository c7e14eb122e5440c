' Rebuilds the per-movement current-account detail rows (MovimentoCC_TCE) that go with accounting
' movements, along two separate paths. funRetornaMultiplos107e109 matches an adjustment entry of
' fact 137 to a balance implantation of fact 133. It then fills the shared container
' glfMovimentoMultiplos107e109CC with the implantation's 107/109 detail lines, each paired with a
' mirrored counterpart line. refazMovimentoMSCPeloMovimentoTCE first deletes the idTipo 3 detail
' rows of a linked movement. It then reads the source movement's detail through obterMovimentosTCE
' and ObterSQLMovimentosCCBase, retargets those rows to the linked movement, copies the rows with
' idStatus 0 into glfRefazMovimentoMSCPeloMovimentoTCE, and turns critique rows into an error
' message. Each path clears its shared container before filling it, so the caller must read that
' container after the call and before the next one.
Option Strict Off
Option Explicit On

Imports System.Text
Imports GARMETIX.Financeira.Utils

Partial Public Class clsContaCorrenteTCE

    ''' <summary>
    ''' Returns True when at least one row ends up in glfMovimentoMultiplos107e109CC and the later
    ''' deletion call succeeds; returns False on a query failure, a deletion failure or any
    ''' exception.
    ''' </summary>
    Private Function funRetornaMultiplos107e109(parcdContaContabil As Integer, parDadosLancamentoContabil As SULibrary.clsContainer, parcdTipoMovimentoOrigem As Integer, parCdContaCorrenteTCE As Integer, parTipoLancamento As String, parNrSequencia As Integer) As Boolean

        Dim strSQL As String = ""

        ' One container is reused for both queries; the second LoadFromSQL replaces what the first
        ' one loaded.
        Dim fcnMovimento As New SULibrary.clsContainer

        Try

            ' The first query links the adjustment (fact 137, the given sequence and account) to
            ' the implantation (fact 133) whose account equals the adjustment's counterpart
            ' account and whose value is equal. It also links a second fact 137 movement posted on
            ' the implantation's account with the same value, which supplies
            ' nrSequenciaContrapartida.
            strSQL = "SELECT cc.*, 0 as ajusteContrapartida, movimentoContrapartidaAjuste.nrSequencia as nrSequenciaContrapartida"
            strSQL = strSQL & " FROM movimento movimentoAjuste"
            strSQL = strSQL & " INNER JOIN movimento implantacaoSaldo"
            strSQL = strSQL & "      ON (movimentoAjuste.cdUnidadeGestora = implantacaoSaldo.cdUnidadeGestora"
            strSQL = strSQL & "       AND movimentoAjuste.cdContrapartida = implantacaoSaldo.cdContaContabil"
            strSQL = strSQL & "       AND movimentoAjuste.vlMovimento = implantacaoSaldo.vlMovimento"
            strSQL = strSQL & "       )"
            strSQL = strSQL & " INNER JOIN movimentocc_tce cc"
            strSQL = strSQL & "      ON (cc.nrSequencia = implantacaoSaldo.nrSequencia"
            strSQL = strSQL & "       AND cc.cdUnidadeGestora = implantacaoSaldo.cdUnidadeGestora"
            strSQL = strSQL & "       )"
            strSQL = strSQL & " INNER JOIN movimento movimentoContrapartidaAjuste"
            strSQL = strSQL & "      ON (implantacaoSaldo.cdUnidadeGestora = movimentoContrapartidaAjuste.cdUnidadeGestora"
            strSQL = strSQL & "       AND implantacaoSaldo.cdContaContabil = movimentoContrapartidaAjuste.cdContaContabil"
            strSQL = strSQL & "       AND implantacaoSaldo.vlMovimento = movimentoContrapartidaAjuste.vlMovimento"
            strSQL = strSQL & "       )"
            ' Values are placed straight into the SQL text, so parNrSequencia and the account code
            ' must be plain integers, as their types ensure.
            strSQL = strSQL & " WHERE movimentoAjuste.cdUnidadeGestora = " & parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger
            strSQL = strSQL & "   AND movimentoAjuste.cdContaContabil = " & parcdContaContabil
            strSQL = strSQL & "   AND implantacaoSaldo.idFatoContabil = " & enuFatoContabil.FatoContábil133
            strSQL = strSQL & "   AND movimentoAjuste.idFatoContabil = " & enuFatoContabil.FatoContábil137
            strSQL = strSQL & "   AND movimentoAjuste.nrSequencia =  " & parNrSequencia
            strSQL = strSQL & "   AND movimentoContrapartidaAjuste.idFatoContabil = " & enuFatoContabil.FatoContábil137
            ' Only implantation detail lines whose current account is 107 or 109 are returned;
            ' ajusteContrapartida is selected as 0 so that the flag column exists and can be set
            ' later.
            strSQL = strSQL & "   and cc.cdcontacorrentetce IN (107,109)"

            ' On a load failure the function exits before the shared container is cleared, so the
            ' container keeps whatever the previous call left in it.
            If Not fcnMovimento.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, supGeClsDAO.ForwardOnly, False) Then
                funRetornaMultiplos107e109 = False
                Exit Function
            End If

            ' The shared container is emptied here, so rows from an earlier call never mix with
            ' this call's rows.
            glfMovimentoMultiplos107e109CC.DeleteAll()

            If Not fcnMovimento.EOF Then
                'Adiciona o primeiro CC para fazer a contrapartida
                glfMovimentoMultiplos107e109CC.LoadFieldsFromContainer(fcnMovimento)
                ' The field layout is copied from the query first, and then the rows are loaded.
                ' These rows become the primary lines of the pair.
                glfMovimentoMultiplos107e109CC.LoadFromContainer(fcnMovimento, "", False)

                glfMovimentoMultiplos107e109CC.MoveFirst()

                Do While Not glfMovimentoMultiplos107e109CC.EOF

                    glfMovimentoMultiplos107e109CC.FieldByName("nrSequencia").AsInteger = parNrSequencia
                    glfMovimentoMultiplos107e109CC.FieldByName("cdContaContabil").AsInteger = parcdContaContabil
                    ' idTipoValor is computed from the original cdTipoMovimento before the next
                    ' line overwrites it. For example, a type of 462 gives "C" and then LAO, while
                    ' a type of 470 gives "D" and then LAA.
                    glfMovimentoMultiplos107e109CC.FieldByName("idTipoValor").AsString = IIf(InLng(glfMovimentoMultiplos107e109CC.FieldByName("cdTipoMovimento").AsInteger, "461,462,465"), "C", "D")
                    glfMovimentoMultiplos107e109CC.FieldByName("cdTipoMovimento").AsInteger = IIf(InLng(glfMovimentoMultiplos107e109CC.FieldByName("cdTipoMovimento").AsInteger, "461,462,465"), enuTipoMovimento.tpMvtoLAO, enuTipoMovimento.tpMvtoLAA)

                    glfMovimentoMultiplos107e109CC.MoveNext()

                Loop

                ' The same query rows are turned into the mirrored counterpart lines: flagged with
                ' ajusteContrapartida 1 and given the opposite sign. A type of 462 gives "D" and
                ' LAA here. These rows keep the implantation's own nrSequencia and account.
                fcnMovimento.MoveFirst()

                Do While Not fcnMovimento.EOF

                    fcnMovimento.FieldByName("ajusteContrapartida").AsInteger = 1
                    fcnMovimento.FieldByName("idTipoValor").AsString = IIf(InLng(fcnMovimento.FieldByName("cdTipoMovimento").AsInteger, "461,462,465"), "D", "C")
                    fcnMovimento.FieldByName("cdTipoMovimento").AsInteger = IIf(InLng(fcnMovimento.FieldByName("cdTipoMovimento").AsInteger, "461,462,465"), enuTipoMovimento.tpMvtoLAA, enuTipoMovimento.tpMvtoLAO)

                    fcnMovimento.MoveNext()

                Loop

                ' The counterpart rows are appended after the primary rows, so the container holds
                ' each primary line and then its mirror.
                glfMovimentoMultiplos107e109CC.LoadFromContainer(fcnMovimento, , True)

            End If

            ' The second query covers the reverse linkage. Here the adjustment is posted on the
            ' implantation's own account, and the counterpart movement is found through its
            ' cdContrapartida. cdContaContabilAjuste carries that counterpart movement's account.
            strSQL = " SELECT cc.*, 0 as ajusteContrapartida, movimentoContrapartidaAjuste.nrSequencia as nrSequenciaContrapartida, movimentoContrapartidaAjuste.cdContaContabil as cdContaContabilAjuste"
            strSQL = strSQL & " FROM movimento movimentoAjuste"
            strSQL = strSQL & " INNER JOIN movimento implantacaoSaldo"
            strSQL = strSQL & "     ON (movimentoAjuste.cdUnidadeGestora = implantacaoSaldo.cdUnidadeGestora"
            strSQL = strSQL & "       AND movimentoAjuste.cdContaContabil = implantacaoSaldo.cdContaContabil"
            strSQL = strSQL & "       AND movimentoAjuste.vlMovimento = implantacaoSaldo.vlMovimento"
            strSQL = strSQL & "       )"
            strSQL = strSQL & " INNER JOIN movimentocc_tce cc"
            strSQL = strSQL & "     ON (cc.nrSequencia = implantacaoSaldo.nrSequencia"
            strSQL = strSQL & "       AND cc.cdUnidadeGestora = implantacaoSaldo.cdUnidadeGestora"
            strSQL = strSQL & "       )"
            strSQL = strSQL & " INNER JOIN movimento movimentoContrapartidaAjuste"
            strSQL = strSQL & "     ON (implantacaoSaldo.cdUnidadeGestora = movimentoContrapartidaAjuste.cdUnidadeGestora"
            strSQL = strSQL & "       AND implantacaoSaldo.cdContaContabil = movimentoContrapartidaAjuste.cdContrapartida"
            strSQL = strSQL & "       AND implantacaoSaldo.vlMovimento = movimentoContrapartidaAjuste.vlMovimento"
            strSQL = strSQL & "       )"
            strSQL = strSQL & " WHERE movimentoAjuste.cdUnidadeGestora = " & parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger
            strSQL = strSQL & "   AND movimentoAjuste.cdContaContabil = " & parcdContaContabil
            strSQL = strSQL & "   AND implantacaoSaldo.idFatoContabil = " & enuFatoContabil.FatoContábil133
            strSQL = strSQL & "   AND movimentoAjuste.idFatoContabil = " & enuFatoContabil.FatoContábil137
            strSQL = strSQL & "   AND movimentoAjuste.nrSequencia =  " & parNrSequencia
            strSQL = strSQL & "   AND movimentoContrapartidaAjuste.idFatoContabil = " & enuFatoContabil.FatoContábil137
            strSQL = strSQL & "   and cc.cdcontacorrentetce IN (107,109)"

            If Not fcnMovimento.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, supGeClsDAO.ForwardOnly, False) Then
                funRetornaMultiplos107e109 = False
                Exit Function
            End If

            ' The rows of the second query are appended to the rows already loaded by the first
            ' block rather than replacing them.
            If Not fcnMovimento.EOF Then
                'Adiciona o primeiro CC para fazer a contrapartida
                glfMovimentoMultiplos107e109CC.LoadFieldsFromContainer(fcnMovimento)
                glfMovimentoMultiplos107e109CC.LoadFromContainer(fcnMovimento, , True)

                glfMovimentoMultiplos107e109CC.MoveFirst()

                Do While Not glfMovimentoMultiplos107e109CC.EOF

                    glfMovimentoMultiplos107e109CC.FieldByName("nrSequencia").AsInteger = parNrSequencia
                    glfMovimentoMultiplos107e109CC.FieldByName("cdContaContabil").AsInteger = parcdContaContabil
                    ' The sign convention is inverted compared with the first block: a type in
                    ' 461, 462 or 465 gives "D" and LAA for the primary line.
                    glfMovimentoMultiplos107e109CC.FieldByName("idTipoValor").AsString = IIf(InLng(glfMovimentoMultiplos107e109CC.FieldByName("cdTipoMovimento").AsInteger, "461,462,465"), "D", "C")
                    glfMovimentoMultiplos107e109CC.FieldByName("cdTipoMovimento").AsInteger = IIf(InLng(glfMovimentoMultiplos107e109CC.FieldByName("cdTipoMovimento").AsInteger, "461,462,465"), enuTipoMovimento.tpMvtoLAA, enuTipoMovimento.tpMvtoLAO)

                    glfMovimentoMultiplos107e109CC.MoveNext()

                Loop

                fcnMovimento.MoveFirst()

                Do While Not fcnMovimento.EOF

                    fcnMovimento.FieldByName("ajusteContrapartida").AsInteger = 1
                    ' Counterpart lines of the second query are moved onto the counterpart
                    ' movement's account, and they get "C" and LAO when the original type is 461,
                    ' 462 or 465.
                    fcnMovimento.FieldByName("cdContaContabil").AsInteger = fcnMovimento.FieldByName("cdContaContabilAjuste").AsInteger
                    fcnMovimento.FieldByName("idTipoValor").AsString = IIf(InLng(fcnMovimento.FieldByName("cdTipoMovimento").AsInteger, "461,462,465"), "C", "D")
                    fcnMovimento.FieldByName("cdTipoMovimento").AsInteger = IIf(InLng(fcnMovimento.FieldByName("cdTipoMovimento").AsInteger, "461,462,465"), enuTipoMovimento.tpMvtoLAO, enuTipoMovimento.tpMvtoLAA)

                    fcnMovimento.MoveNext()

                Loop

                glfMovimentoMultiplos107e109CC.LoadFromContainer(fcnMovimento, , True)

            End If

            ' Existing adjustment counterpart entries for this unit, account and sequence are
            ' removed after the container is built. A failure here makes the whole call return
            ' False even if rows were found.
            If Not funExcluirLancamentosExistesAjusteContrapartida107e109(
                    parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger,
                    parcdContaContabil,
                    parNrSequencia) Then
                Return False
            End If

            Return glfMovimentoMultiplos107e109CC.Count > 0


        Catch Ex As Exception

            ' The exception is reported to the user with a translated message and is not rethrown;
            ' the caller only sees False.
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)

            funRetornaMultiplos107e109 = False

        End Try

    End Function

    ''' <summary>
    ''' Returns the detail rows of one movement, already shaped by ObterSQLMovimentosCCBase in
    ''' year-end mode, in a new container. The container stays empty when the movement has no rows.
    ''' </summary>
    Private Function obterMovimentosTCE(parcdUnidadeGestora As Short, parNrSequencia As Integer) As SULibrary.clsContainer

        Dim AuxData = New SULibrary.clsContainer

        Dim ret As VBLibrary.DAORecordset

        ' The sequence and unit filter is appended after the base SQL, which ends with its join
        ' conditions. The text therefore has to be a WHERE clause that follows the last ON
        ' condition.
        If Not SULibrary.modSUSQL.supConsultaSQL(ObterSQLMovimentosCCBase(True) &
                                       " WHERE M.nrSequencia = " & parNrSequencia &
                                       "   AND M.cdUnidadeGestora = " & parcdUnidadeGestora,
                                             SULibrary.enuGeSQLOptions.supSQLNoLogs,
                                             glbDatabaseMvtoODBC,
                                             ret) Then
            ' A failed query is handed to sugRepassaMensagemExcecao with a fixed message.
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível consultar os lançamentos da CC.")
        End If

        ' Rows are loaded only when the recordset is not empty; otherwise the returned container
        ' has no rows.
        If Not ret.EOF Then
            AuxData.LoadFromRecordset(ret, False)
        End If

        ' The recordset is closed after its rows have been copied into the container.
        ret.Close()

        Return AuxData

    End Function

    ''' <summary>
    ''' Builds the SELECT that lists each movement together with its optional TCE detail. Coalesce
    ''' fills defaults when no detail row matches, so every movement outside the excluded group
    ''' yields one row per matching detail row, or a single row with defaults.
    ''' </summary>
    Private Function ObterSQLMovimentosCCBase(parEncerramentoExercicio As Boolean) As String

        'Não contabilizar conta contabil pertencente ao grupo da Justiça

        Dim sbSQL As New StringBuilder

        sbSQL.AppendLine("                                                                                                                      ")
        sbSQL.AppendLine("             Select '' nrSequenciaCC_TCE                                                                              ")
        sbSQL.AppendLine("                   , M.cdcontacontabil                                                                                ")
        sbSQL.AppendLine("                   , M.cdUnidadeGestora                                                                               ")
        sbSQL.AppendLine("                   , M.dtAnoEmissao                                                                                   ")
        sbSQL.AppendLine("                   , M.nrEmpenho                                                                                      ")
        sbSQL.AppendLine("                   , M.cdTipoMovimento                                                                                ")
        sbSQL.AppendLine("                   , M.nrSequencia                                                                                    ")
        sbSQL.AppendLine("                   , M.dtMovimento                                                                                    ")
        sbSQL.AppendLine("                   , M.idSuperavitFinanceiro                                                                          ")
        ' dtAlteracao is always set to the first of January of the current exercise
        ' (glbExercicio), not taken from stored data.
        sbSQL.AppendLine(String.Format("                   , '01/01/{0}' dtAlteracao                                                      ", glbExercicio))
        sbSQL.AppendLine("                   , Coalesce(MT.dtAnoEmissao,0) dtAnoEmissaoCCTCE                                                    ")
        sbSQL.AppendLine("                   , Coalesce(MT.nrEmpenho, ' ') nrEmpenhoCCTCE                                                       ")
        sbSQL.AppendLine("                   , COALESCE(MT.cdFuncao, 0) cdFuncao ")
        sbSQL.AppendLine("                   , COALESCE(MT.cdSubFuncao, 0) cdSubFuncao")
        sbSQL.AppendLine("                   , Coalesce(MT.cdFonteRecurso,0) cdFonteRecurso                                                     ")
        sbSQL.AppendLine("                   , Coalesce(MT.cdAplicacao,0) cdAplicacao                                                           ")
        sbSQL.AppendLine("                   , Coalesce(MT.idNaturezaDespesaRestosAnterior,0) idNaturezaDespesaRestosAnterior                   ")
        sbSQL.AppendLine("                   , Coalesce(MT.idNaturezaDespesa,0) idNaturezaDespesa                                               ")
        sbSQL.AppendLine("                   , Coalesce(MT.idNaturezaReceita,0) idNaturezaReceita                                               ")
        sbSQL.AppendLine("                   , Coalesce(MT.idNaturezaReceitaOriginal,0) idNaturezaReceitaOriginal                                               ")
        sbSQL.AppendLine("                   , Coalesce(MT.idTipoValor, ' ') idTipoValor                                                        ")
        sbSQL.AppendLine("                   , Coalesce(MT.vlVencimento,0) vlVencimento                                                         ")
        sbSQL.AppendLine("                   , MT.dtInscricao                                                                                   ")
        sbSQL.AppendLine("                   , Coalesce(MT.CD_DESPESA_MDE_ASPS,0) CD_DESPESA_MDE_ASPS                                           ")
        sbSQL.AppendLine("                   , 0 cdContaCorrenteTCE                                                                             ")
        ' When no detail row matches, the value falls back to the movement's own vlMovimento, so
        ' the row still carries an amount.
        sbSQL.AppendLine("                   , Coalesce(MT.vlMovimento, M.vlMovimento)  vlMovimento                                             ")
        sbSQL.AppendLine("                   , Coalesce(MT.ID_NATUREZA_RECEITA,0) ID_NATUREZA_RECEITA                                           ")
        sbSQL.AppendLine("                   , Coalesce(MT.ID_NATUREZA_DESPESA,0) ID_NATUREZA_DESPESA                                           ")
        sbSQL.AppendLine("                   , Coalesce(MT.ID_FONTEDESTINACAO,0) ID_FONTEDESTINACAO                                             ")
        sbSQL.AppendLine("                   , Coalesce(MT.PODER_ORGAO,0) PODER_ORGAO                                                           ")
        sbSQL.AppendLine("                   , 'N' DIVIDA_CONSOLIDADA                                                                           ")
        ' Every row starts with idStatus -5 and this fixed status text. Only rows later set to 0
        ' are copied for saving by subMontaContainerGravacaoCC_MSC.
        sbSQL.AppendLine("                   , -5 idStatus                                                                                      ")
        sbSQL.AppendLine("                   , 0 ID_COMPLEMENTO_FONTE                                                                           ")
        sbSQL.AppendLine("                   , 'Não foi possivel determinar o elemento comum' dsStatus                                          ")
        sbSQL.AppendLine("                   , m.idBcteFinanceiro                                                                               ")
        sbSQL.AppendLine("                                                                                                                      ")
        sbSQL.AppendLine("                                                                                                                      ")
        sbSQL.AppendLine("        FROM                                                                                                          ")
        sbSQL.AppendLine("                   (                                                                                                  ")
        sbSQL.AppendLine("                        SELECT mi.*                                                                                   ")
        ' Table names are qualified with a database name made of glbPrefixoSql, "cpe" and
        ' glbExercicio, so the query reads the database of the current exercise.
        sbSQL.AppendLine(String.Format("                          FROM {0}cpe{1}.dbo.Movimento mi                             ", glbPrefixoSql, glbExercicio))
        sbSQL.AppendLine("                     LEFT JOIN                                                                                        ")
        sbSQL.AppendLine("                               (                                                                                      ")
        sbSQL.AppendLine("                                 SELECT cdcontacontabil                                                               ")
        sbSQL.AppendLine(String.Format("                                   FROM {0}cpe{1}.dbo.DATAVIEW_GRUPO_ASSUNTO          ", glbPrefixoSql, glbExercicio))
        sbSQL.AppendLine("                                  WHERE cdGrupoAssunto = 86                                                           ")
        ' The left join plus the IS NULL test keeps only movements whose account is not in grupo
        ' assunto 86.
        sbSQL.AppendLine("                               ) desconsiderar ON mi.cdContaContabil = desconsiderar.cdContaContabil                  ")
        sbSQL.AppendLine("                         WHERE desconsiderar.cdContaContabil IS NULL                                                  ")
        sbSQL.AppendLine("                   ) m                                                                                                ")
        ' The detail rows must match on unit, sequence and movement date; a detail row whose date
        ' differs from the movement's date is not attached.
        sbSQL.AppendLine(String.Format("       LEFT JOIN {0}cpe{1}.dbo.MovimentoCC_TCE mt                                     ", glbPrefixoSql, glbExercicio))
        sbSQL.AppendLine("                ON m.cdUnidadeGestora = mt.cdUnidadeGestora                                                           ")
        sbSQL.AppendLine("               AND m.nrSequencia = mt.nrSequencia                                                                     ")
        sbSQL.AppendLine("               AND m.dtMovimento = mt.dtMovimento                                                                     ")

        ' In year-end mode the extra condition sits in the ON clause of the left join. Detail rows
        ' of other current accounts are dropped, but the movement itself still appears with
        ' default values instead of being filtered out.
        If (parEncerramentoExercicio) Then
            sbSQL.AppendLine("  AND mt.cdContaCorrenteTCE in (SELECT cdContaCorrenteTCE FROM DATAVIEW_PPACC_TCE ")
            sbSQL.AppendLine(String.Format("                                 WHERE idTipo={0}", 1))
            sbSQL.AppendLine(String.Format("                                    OR idTipo={0})", 0))
        End If

        Return sbSQL.ToString

    End Function

    ''' <summary>
    ''' Deletes the detail rows of one movement whose current account has idTipo 3 in
    ''' DATAVIEW_PPACC_TCE. The result of supExecutaSQL is returned unchanged.
    ''' </summary>
    Private Function funExcluiLancamentosMSC(parcdUnidadeGestora As Short, parNrSequencia As Integer) As Boolean

        Dim strSQL As String

        strSQL = " DELETE FROM MovimentoCC_TCE "
        strSQL = strSQL & " WHERE nrSequencia = " & parNrSequencia
        strSQL = strSQL & "   AND cdUnidadeGestora = " & parcdUnidadeGestora
        ' Rows of current accounts of other types are left untouched by this delete.
        strSQL = strSQL & "   AND cdContaCorrenteTCE IN "
        strSQL = strSQL & "        ( "
        strSQL = strSQL & "          SELECT cdContaCorrenteTCE FROM DATAVIEW_PPACC_TCE"
        strSQL = strSQL & "           WHERE idTipo = " & 3
        strSQL = strSQL & "        ) "

        Return SULibrary.modSUSQL.supExecutaSQL(strSQL, SULibrary.enuGeSQLOptions.supSQLNoLogs, glbDatabaseMvtoODBC)

    End Function

    ''' <summary>
    ''' Rebuilds the detail of movement parnrSequenciaVinculo from the TCE detail of movement
    ''' parNrSequencia. It returns True when no error text was produced, which also covers the case
    ''' where the source has no rows.
    ''' </summary>
    Private Function refazMovimentoMSCPeloMovimentoTCE(parcdUnidadeGestora As Short, parNrSequencia As Integer,
                                                       parnrSequenciaVinculo As Integer,
                                                       Optional ByRef parMensagemErro As String = "") As Boolean

        Dim fcnCritica As New SULibrary.clsContainer
        Dim fcnMovimentosTCE As SULibrary.clsContainer
        Dim lngNumeroRegistros As Integer

        parMensagemErro = ""

        Try

            ' The shared output container is cleared first, so after an early return it holds no
            ' rows from an earlier call.
            glfRefazMovimentoMSCPeloMovimentoTCE.DeleteAll()

            'Necessário excluir para ajustar casos em que esteja na natureza diferente.
            If Not funExcluiLancamentosMSC(parcdUnidadeGestora, parnrSequenciaVinculo) Then
                Return False
            End If

            ' Rows are read from the source sequence, while the deletion above targets the linked
            ' sequence; the two are the same only when both parameters are equal.
            fcnMovimentosTCE = obterMovimentosTCE(parcdUnidadeGestora, parNrSequencia)

            If fcnMovimentosTCE.Count > 0 Then

                ' The order matters: the rows are retargeted to the linked movement first, then
                ' detailed, which fills fcnCritica and sets statuses. Only after that are the rows
                ' with idStatus 0 copied for saving.
                subAjustaValoresContainerCC_MSC(parcdUnidadeGestora, parNrSequencia, parnrSequenciaVinculo, fcnMovimentosTCE)

                subDetalhaImplantacaoCC_MSC_PeloMovimentoTCE(lngNumeroRegistros, fcnCritica, fcnMovimentosTCE)

                subMontaContainerGravacaoCC_MSC(glfRefazMovimentoMSCPeloMovimentoTCE, fcnMovimentosTCE)

                ' Any row left with an idStatus other than 0 makes the counts differ, and that
                ' difference is what triggers the error text.
                Dim existeDiferencaRegistros As Boolean = (glfRefazMovimentoMSCPeloMovimentoTCE.Count <> fcnMovimentosTCE.Count)

                subMontaTextoErroGravacaoCC_MSC(existeDiferencaRegistros, fcnCritica, parMensagemErro)
            End If

            ' The error text is the only success test, so a call where the counts match succeeds
            ' even if fcnCritica holds rows.
            Return (parMensagemErro.Length = 0)

        Catch ex As Exception

            ' The exception is passed on through sugRepassaMensagemExcecao, and the function
            ' returns False.
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)

            refazMovimentoMSCPeloMovimentoTCE = False

        End Try

    End Function

    ''' <summary>
    ''' When the linked sequence differs from the source, every row is moved onto the linked
    ''' movement's sequence and account, and its debit or credit type is swapped. The container is
    ''' then left positioned on its first row.
    ''' </summary>
    Private Sub subAjustaValoresContainerCC_MSC(parcdUnidadeGestora As Short, parNrSequencia As Integer,
                                         parnrSequenciaVinculo As Integer,
                                         parMovimentoCC As SULibrary.clsContainer)

        ' When the source and the linked sequence are the same, the rows are left exactly as read.
        If parNrSequencia = parnrSequenciaVinculo Then
            Return
        End If

        If parNrSequencia <> parnrSequenciaVinculo Then

            ' This reads the account of the linked movement. If no movement matches, the default 0
            ' is used, and every row then gets account 0.
            Dim codigoContaContabilVinculada As Integer = SULibrary.modSUSQL.supValorSQL("SELECT cdContaContabil FROM Movimento WHERE cdUnidadeGestora = " & parcdUnidadeGestora & " AND nrSequencia = " & parnrSequenciaVinculo,
                                                      SULibrary.enuGeSQLOptions.supSQLNoLogs,
                                                      modConstantesGerais.glbDatabaseMvtoODBC,
                                                      "cdContaContabil",
                                                      0)
            'Os lancamentos 517 OBN e 519 ODN, e 516 dta 517 tem as informacoes de CC de forma trocada.
            'Precisa trocar o movimento de debito e credito
            parMovimentoCC.MoveFirst()

            Do While Not parMovimentoCC.EOF

                parMovimentoCC.FieldByName("cdContaContabil").AsInteger = codigoContaContabilVinculada
                parMovimentoCC.FieldByName("nrSequencia").AsInteger = parnrSequenciaVinculo

                ' LAO becomes LAA; every other type, LAA included, becomes LAO, so a row with any
                ' other type also ends up as LAO.
                If parMovimentoCC.FieldByName("cdTipoMovimento").AsInteger = enuTipoMovimento.tpMvtoLAO Then
                    parMovimentoCC.FieldByName("cdTipoMovimento").AsInteger = enuTipoMovimento.tpMvtoLAA
                Else
                    parMovimentoCC.FieldByName("cdTipoMovimento").AsInteger = enuTipoMovimento.tpMvtoLAO
                End If

                parMovimentoCC.MoveNext()

            Loop

            ' The cursor is rewound so that the next routine starts reading from the first row.
            parMovimentoCC.MoveFirst()
        End If

    End Sub

    ''' <summary>
    ''' Copies into the save container only the rows whose idStatus is 0; rows still at the initial
    ''' -5 are left out.
    ''' </summary>
    Private Sub subMontaContainerGravacaoCC_MSC(
        parContainerRefazMovimento As SULibrary.clsContainer,
        parMovimentoCC As SULibrary.clsContainer
    )
        parContainerRefazMovimento.LoadFromContainer(parMovimentoCC, "idStatus = 0", False)
    End Sub

    ''' <summary>
    ''' Builds the error text from the critique rows, but only when the saved and source row counts
    ''' differ; otherwise the message is cleared to empty.
    ''' </summary>
    Private Sub subMontaTextoErroGravacaoCC_MSC(parExisteDiferencaRegistros As Boolean, parCritica As SULibrary.clsContainer, ByRef parMensagemErro As String)

        parMensagemErro = ""

        If (parExisteDiferencaRegistros) Then

            parCritica.MoveFirst()

            Do While Not parCritica.EOF

                ' Each critique message is followed by a line break, so two rows give two lines,
                ' each ending in a newline.
                parMensagemErro = parMensagemErro & parCritica.FieldByName("msg").AsString & vbNewLine

                parCritica.MoveNext()

            Loop

            ' When the counts differ but no critique text was produced, a fixed message is used,
            ' so a count mismatch never leaves the message empty.
            If parMensagemErro.Length = 0 Then
                parMensagemErro = "Não foi possível obter as informações do detalhamento do TCE."
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prepares a critique container with its eight fields: type, message, funding source,
    ''' application, unit, issue year, commitment number and account.
    ''' </summary>
    Public Sub subCriaCamposContainerCritica(parCritica As SULibrary.clsContainer)

        ' Fields are added only to a container that has none yet, so calling this again on a
        ' prepared container does not add duplicate fields.
        If parCritica.FieldCount = 0 Then

            'Monta o container com os nomes dos campos usados.
            parCritica.AddField("Tipo", SULibrary.enuContainerDataType.supLong)
            parCritica.AddField("Msg", SULibrary.enuContainerDataType.supText)
            parCritica.AddField("cdFonteRecurso", SULibrary.enuContainerDataType.supLong)
            parCritica.AddField("cdAplicacao", SULibrary.enuContainerDataType.supLong)
            parCritica.AddField("cdUnidadeGestora", SULibrary.enuContainerDataType.supLong)
            parCritica.AddField("dtAnoEmissao", SULibrary.enuContainerDataType.supLong)
            parCritica.AddField("nrEmpenho", SULibrary.enuContainerDataType.supText)
            parCritica.AddField("cdContaContabil", SULibrary.enuContainerDataType.supLong)

        End If

    End Sub

End Class
