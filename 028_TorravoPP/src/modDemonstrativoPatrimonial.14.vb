' Loads write-off movements inside the report period into the temporary table named by
' glfNmTabelaTMP, as the baixa portion of the patrimonial statement. FunInsereRegistrosBaixa runs
' four INSERT…SELECT statements in a fixed order: regular write-offs ('B'), regular entry
' cancellations ('E'), then the same two for loan items in MovimentoComodato. Every statement is
' built in the shared glbSQL string and reads the shared period bounds glfDtInicio/glfDtFim and
' the glfConsideraDepreciacao switch. Cancellation rows carry negated amounts so they offset
' write-offs when the table is summed. Each step runs only if the previous one succeeded.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary

Partial Public Module modDemonstrativoPatrimonial

#Region "Baixas"

    ''' <summary>
    ''' Returns True only when all four inserts succeed. A failure stops the chain at that step, and
    ''' rows already inserted by earlier steps stay in the temporary table because nothing here
    ''' removes them.
    ''' </summary>
    Private Function FunInsereRegistrosBaixa() As Boolean

        ' Starts False and becomes True only on the last step, so any earlier failure leaves False
        ' as the result.
        Dim blnRetorno As Boolean = False

        ' No column list is given, so the SELECT below fills the temporary table by position. All
        ' four statements must keep the same column count and order. Adding a column means
        ' changing every one of them.
        glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "

        'Select dos registros pelo motivo de baixa que não a reavaliação
        glbSQL = glbSQL & "SELECT Movimento.CdItem "
        ' Classification code in effect at the write-off. Among the item's classification rows not
        ' reversed before the movement date and dated on the chosen date below, it takes the row
        ' with the highest ChMovimento.
        glbSQL = glbSQL & ",(SELECT CdClasseReduzido FROM MovimentoClassificacao WHERE "
        glbSQL = glbSQL & "          MovimentoClassificacao.ChMovimento = (SELECT MAX(ChMovimento) FROM MovimentoClassificacao WHERE "
        glbSQL = glbSQL & "          MovimentoClassificacao.CdItem = Movimento.CdItem AND "
        glbSQL = glbSQL & "         (MovimentoClassificacao.DtEstorno is Null or MovimentoClassificacao.DtEstorno > Movimento.DtMovimento) AND "
        glbSQL = glbSQL & "          MovimentoClassificacao.DtMovimento = "

        ' Chosen date: the latest classification date, on or before the movement, that has a
        ' GeracaoTermoResponsabilidade operation in SequenciaOperacao. Example: if classifications
        ' exist on day 5 and day 9 but only day 5 has that operation, day 5 is used even for a
        ' day‑10 write-off.
        glbSQL = glbSQL & "    (SELECT Max (dtmovimento) "
        glbSQL = glbSQL & "     FROM   movimentoclassificacao INNER JOIN SequenciaOperacao "
        glbSQL = glbSQL & "     ON MovimentoClassificacao.CdItem = SequenciaOperacao.CdItem "
        glbSQL = glbSQL & "     AND MovimentoClassificacao.ChMovimento = SequenciaOperacao.ChMovimento "
        glbSQL = glbSQL & "     Where movimentoclassificacao.cdItem = Movimento.cdItem "
        glbSQL = glbSQL & "     AND SequenciaOperacao.CdTpOperacao = " & enumTipoOperacao.GeracaoTermoResponsabilidade
        glbSQL = glbSQL & "     AND ( movimentoclassificacao.dtestorno IS NULL OR movimentoclassificacao.dtestorno > Movimento.dtmovimento ) "
        glbSQL = glbSQL & "     AND movimentoclassificacao.dtmovimento <= Movimento.dtmovimento))) AS cdclassereduzido "

        ' Location in effect at the write-off: CdLocalAtual of the latest 'I' or 'T' movement
        ' dated on or before this movement. Ties on that date go to the highest ChMovimento. Each
        ' alias M binds to its own nearest subquery, while Movimento refers to the outer row.
        glbSQL = glbSQL & ",(SELECT M.CdLocalAtual FROM Movimento M WHERE M.ChMovimento = (SELECT MAX(M.ChMovimento) FROM Movimento M WHERE "
        glbSQL = glbSQL & "          M.CdItem = Movimento.CdItem AND "
        glbSQL = glbSQL & "          M.InTipoMovimento  IN ('I','T') AND "
        glbSQL = glbSQL & "          M.DtMovimento = (SELECT MAX(M.DtMovimento) FROM Movimento M WHERE "
        glbSQL = glbSQL & "                                  M.CdItem = Movimento.CdItem AND "
        glbSQL = glbSQL & "                                  M.InTipoMovimento  IN ('I','T') AND "
        glbSQL = glbSQL & "                                  M.DtMovimento <= Movimento.DtMovimento)) "
        glbSQL = glbSQL & "  ) as CdLocalReduzido "

        glbSQL = glbSQL & ",Movimento.DtMovimento "
        ' Write-off rows carry no ingress value. The amount goes only into VlBaixa.
        glbSQL = glbSQL & ",0 as VlIngresso "

        ' glfConsideraDepreciacao decides whether accumulated depreciation is added back onto
        ' VlAReavaliar. With True the stored value is used as is. Otherwise the depreciation sum
        ' is added to it.
        If glfConsideraDepreciacao = True Then
            glbSQL = glbSQL & " ,VlAReavaliar AS VlBaixa "
        Else
            ' COALESCE turns "no matching depreciation rows" into 0, so VlBaixa never becomes NULL
            ' from this part. Example: VlAReavaliar 1000 and non-reversed depreciation totalling
            ' 200 give VlBaixa 1200. With no depreciation rows it gives 1000.
            glbSQL = glbSQL & " ,(VlAReavaliar + (SELECT COALESCE(SUM(VLDEPRECIACAO),0) FROM MovimentoDepreciacao "
            glbSQL = glbSQL & "                   WHERE cdItem = MOVIMENTO.cdItem "
            glbSQL = glbSQL & "                   AND INESTORNO = 0"
            ' Depreciation counts only when it references the item's most recent non-reversed 'I'
            ' or 'R' movement. That movement is picked by date descending, then key descending. It
            ' is not limited to movements before the write-off date.
            glbSQL = glbSQL & "                   AND ChMovimentoReferencia = (SELECT TOP 1 chMovimento FROM MOVIMENTO M "
            glbSQL = glbSQL & "                                                WHERE cdItem = MOVIMENTO.cdItem "
            glbSQL = glbSQL & "                                                AND INTIPOMOVIMENTO IN ('I','R') "
            glbSQL = glbSQL & "                                                AND INESTORNO = 0"
            glbSQL = glbSQL & "                                                ORDER BY dtMovimento DESC, chMovimento DESC))) AS VlBaixa "
        End If

        ' The remaining value columns are zero so this row adds only to the write-off totals.
        ' Other statement sections presumably fill these same positions for their own operation
        ' types.
        glbSQL = glbSQL & ",0 as VlResultadoAvaliacao "
        glbSQL = glbSQL & ",0 as VlDepreciacao "
        glbSQL = glbSQL & ",0 as VlItem "
        glbSQL = glbSQL & ",0 as VlEntradaClassificacao "
        glbSQL = glbSQL & ",0 as VlSaidaClassificacao "
        glbSQL = glbSQL & ",0 as VlEntradaLocalizacao "
        glbSQL = glbSQL & ",0 as VlSaidaLocalizacao "
        glbSQL = glbSQL & ",0 as VlProcessoAquisicao "
        glbSQL = glbSQL & ",0 as ChMovimentoClassificacao "
        ' Every row from all four statements is tagged with the Baixa operation type, including
        ' the cancellation rows. Their negative VlBaixa is what tells them apart in the sums.
        glbSQL = glbSQL & "," & enumTipoOperacao.Baixa & " as TpOperacao "
        ' CdUG is a fixed -1 for every write-off row, in all four statements.
        glbSQL = glbSQL & ",-1 as CdUG "
        glbSQL = glbSQL & ",CdTpBaixa as cdTpBaixa "
        glbSQL = glbSQL & ",0 as cdTpIngresso "
        glbSQL = glbSQL & ",0 as VlEntradaNaturezaBem "
        glbSQL = glbSQL & ",0 as VlSaidaNaturezaBem "
        ' Comma join with the Item table. The equality on CdItem below is what restricts it to
        ' matching pairs.
        glbSQL = glbSQL & " FROM Movimento,Item "
        glbSQL = glbSQL & " WHERE "
        glbSQL = glbSQL & " Movimento.CdItem = Item.CdItem AND "
        ' Only items whose InEmProcessoAquisicaoConstrucao flag is off are taken here. Items still
        ' in acquisition or construction are left out of this first query.
        glbSQL = glbSQL & " Item.InEmProcessoAquisicaoConstrucao = " & False & " AND "
        ' BETWEEN includes both ends, so movements dated exactly on glfDtInicio or glfDtFim are
        ' included. supRetornaDataSQL formats each bound for the SQL text.
        glbSQL = glbSQL & " Movimento.DtMovimento BETWEEN " & supRetornaDataSQL(glfDtInicio) & " AND "
        glbSQL = glbSQL & "                               " & supRetornaDataSQL(glfDtFim) & " AND "
        glbSQL = glbSQL & " Movimento.InTipoMovimento = 'B' AND "
        ' The item's accounting flag in effect at the movement must be set. It is read from the
        ' MovimentoInContabil row with the latest date on or before the movement, with ties going
        ' to the highest ChMovimento.
        glbSQL = glbSQL & " (SELECT InContabil FROM MovimentoInContabil WHERE "
        glbSQL = glbSQL & "         MovimentoInContabil.ChMovimento = (SELECT MAX(ChMovimento) FROM MovimentoInContabil WHERE "
        glbSQL = glbSQL & "                                                   MovimentoInContabil.CdItem = Movimento.CdItem AND "
        glbSQL = glbSQL & "                                                   Movimento.InTipoMovimento = 'B' AND "
        glbSQL = glbSQL & "                                                   MovimentoInContabil.DtMovimento = (SELECT MAX(DtMovimento) FROM MovimentoInContabil WHERE "
        glbSQL = glbSQL & "                                                                                             MovimentoInContabil.CdItem = Movimento.CdItem AND "
        glbSQL = glbSQL & "                                                                                             Movimento.InTipoMovimento = 'B' AND "
        glbSQL = glbSQL & "                                                                                             MovimentoInContabil.DtMovimento <= Movimento.DtMovimento)) "
        glbSQL = glbSQL & " ) = " & True
        ' The sequence number of the item's ReativacaoPatrimonial operation must be lower than
        ' that of this movement's Baixa operation. If the item has no such reactivation, the left
        ' side is NULL, the comparison is not true, and the movement is left out.
        glbSQL = glbSQL & "  AND (SELECT SQOPERACAO "
        glbSQL = glbSQL & "  FROM SEQUENCIAOPERACAO SO "
        glbSQL = glbSQL & "        Where SO.CdTpOperacao = " & enumTipoOperacao.ReativacaoPatrimonial
        glbSQL = glbSQL & "        AND SO.CDITEM = movimento.CDITEM "
        glbSQL = glbSQL & "        AND SO.CHMOVIMENTO = (SELECT MI.CHMOVIMENTO FROM MOVIMENTOINCONTABIL MI "
        glbSQL = glbSQL & "                              WHERE MI.cdItem = SO.cdItem "
        glbSQL = glbSQL & "                                AND MI.INCONTABIL = " & True & ")) < "
        glbSQL = glbSQL & "              (SELECT sqoperacao "
        glbSQL = glbSQL & "              From sequenciaoperacao "
        glbSQL = glbSQL & "              Where cdItem = movimento.cdItem "
        glbSQL = glbSQL & "              AND cdtpoperacao = " & enumTipoOperacao.Baixa
        glbSQL = glbSQL & "              AND chmovimento = movimento.chmovimento) "

        ' supCreateRecordset executes the INSERT. Its True result is the only thing that lets the
        ' cancellation step run.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) = True Then

            'Exclui toda a seleção das baixas por outro motivo que não a reavaliação

            glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
            ' Same column layout as the first statement, now over cancelled entries ('E'). The
            ' classification and location lookups are built exactly as above.
            glbSQL = glbSQL & "SELECT Movimento.CdItem"
            glbSQL = glbSQL & "  ,(SELECT CdClasseReduzido FROM MovimentoClassificacao WHERE  "
            glbSQL = glbSQL & "           MovimentoClassificacao.ChMovimento = (SELECT MAX(ChMovimento) FROM MovimentoClassificacao WHERE "
            glbSQL = glbSQL & "                                                        MovimentoClassificacao.CdItem = Movimento.CdItem AND "
            glbSQL = glbSQL & "                                                       (MovimentoClassificacao.DtEstorno is Null or MovimentoClassificacao.DtEstorno > Movimento.DtMovimento) AND "
            glbSQL = glbSQL & "                                                        MovimentoClassificacao.DtMovimento = "

            'Acrescentada a operação TermoResponsabilidade
            glbSQL = glbSQL & "    (SELECT Max (dtmovimento) "
            glbSQL = glbSQL & "     FROM   movimentoclassificacao INNER JOIN SequenciaOperacao "
            glbSQL = glbSQL & "     ON MovimentoClassificacao.CdItem = SequenciaOperacao.CdItem "
            glbSQL = glbSQL & "     AND MovimentoClassificacao.ChMovimento = SequenciaOperacao.ChMovimento "
            glbSQL = glbSQL & "     Where movimentoclassificacao.cdItem = Movimento.cdItem "
            glbSQL = glbSQL & "     AND SequenciaOperacao.CdTpOperacao = " & enumTipoOperacao.GeracaoTermoResponsabilidade
            glbSQL = glbSQL & "     AND ( movimentoclassificacao.dtestorno IS NULL OR movimentoclassificacao.dtestorno > Movimento.dtmovimento ) "
            glbSQL = glbSQL & "     AND movimentoclassificacao.dtmovimento <= Movimento.dtmovimento))) AS cdclassereduzido "

            glbSQL = glbSQL & "  ,(SELECT CdLocalAtual FROM Movimento M WHERE "
            glbSQL = glbSQL & "           M.ChMovimento = (SELECT MAX(M.ChMovimento) FROM Movimento M WHERE "
            glbSQL = glbSQL & "                                   M.CdItem = Movimento.CdItem AND "
            glbSQL = glbSQL & "                                   M.InTipoMovimento  IN ('I','T') AND "
            glbSQL = glbSQL & "                                   M.DtMovimento = (SELECT MAX(M.DtMovimento) FROM Movimento M WHERE "
            glbSQL = glbSQL & "                                                           M.CdItem = Movimento.CdItem AND "
            glbSQL = glbSQL & "                                                           M.InTipoMovimento  IN ('I','T') AND "
            glbSQL = glbSQL & "                                                           M.DtMovimento <= Movimento.DtMovimento)) "
            glbSQL = glbSQL & "   ) as CdLocalReduzido "

            glbSQL = glbSQL & "  ,Movimento.DtMovimento "
            glbSQL = glbSQL & "  ,0 as VlIngresso "

            If glfConsideraDepreciacao = True Then
                ' The amount is negated so cancellations offset write-offs when VlBaixa is summed.
                ' Example: VlAReavaliar 1000 gives -1000 here.
                glbSQL = glbSQL & " ,(VlAReavaliar * -1) as VlBaixa "
            Else
                ' Same depreciation add-back as the write-off step, then negated as a whole.
                ' Example: 1000 plus depreciation 200 gives -1200, which exactly cancels a
                ' matching +1200.
                glbSQL = glbSQL & " ,((VlAReavaliar + (SELECT COALESCE(SUM(VLDEPRECIACAO),0) FROM MovimentoDepreciacao "
                glbSQL = glbSQL & "                   WHERE cdItem = MOVIMENTO.cdItem "
                glbSQL = glbSQL & "                   AND INESTORNO = 0 "
                glbSQL = glbSQL & "                   AND ChMovimentoReferencia = (SELECT TOP 1 chMovimento FROM MOVIMENTO M "
                glbSQL = glbSQL & "                                                WHERE cdItem = MOVIMENTO.cdItem "
                glbSQL = glbSQL & "                                                AND INTIPOMOVIMENTO IN ('I','R') "
                glbSQL = glbSQL & "                                                AND INESTORNO = 0 "
                glbSQL = glbSQL & "                                                ORDER BY dtMovimento DESC, chMovimento DESC))) * -1) AS VlBaixa "
            End If
            glbSQL = glbSQL & "  ,0 as VlResultadoAvaliacao "
            glbSQL = glbSQL & "  ,0 as VlDepreciacao "
            glbSQL = glbSQL & "  ,0 as VlItem "
            glbSQL = glbSQL & "  ,0 as VlEntradaClassificacao "
            glbSQL = glbSQL & "  ,0 as VlSaidaClassificacao "
            glbSQL = glbSQL & "  ,0 as VlEntradaLocalizacao "
            glbSQL = glbSQL & "  ,0 as VlSaidaLocalizacao "
            glbSQL = glbSQL & "  ,0 as VlProcessoAquisicao "
            glbSQL = glbSQL & "  ,0 as ChMovimentoClassificacao "
            glbSQL = glbSQL & "," & enumTipoOperacao.Baixa & " as TpOperacao"
            glbSQL = glbSQL & "  ,-1 as cdUG "
            glbSQL = glbSQL & "  ,cdTpBaixa as cdTpBaixa "
            glbSQL = glbSQL & "  ,0 as cdTpIngresso "
            glbSQL = glbSQL & "  ,0 as VlEntradaNaturezaBem "
            glbSQL = glbSQL & "  ,0 as VlSaidaNaturezaBem "
            ' Unlike the first statement, the Item join here does not test the acquisition flag
            ' through a Boolean literal. The flag is checked by the grouped condition further
            ' down.
            glbSQL = glbSQL & "  FROM Movimento,Item "
            glbSQL = glbSQL & "  WHERE "
            glbSQL = glbSQL & "  Movimento.CdItem = Item.CdItem AND "
            glbSQL = glbSQL & "  Movimento.DtMovimento BETWEEN " & supRetornaDataSQL(glfDtInicio) & " AND "
            glbSQL = glbSQL & "                                " & supRetornaDataSQL(glfDtFim) & " AND "
            ' 'E' movements are the cancellations. Their accounting flag is resolved the same way
            ' as for 'B', using the latest MovimentoInContabil row on or before the movement.
            glbSQL = glbSQL & "  Movimento.InTipoMovimento = 'E' AND "
            glbSQL = glbSQL & "  (SELECT InContabil FROM MovimentoInContabil WHERE "
            glbSQL = glbSQL & "          MovimentoInContabil.ChMovimento = (SELECT MAX(ChMovimento) FROM MovimentoInContabil WHERE "
            glbSQL = glbSQL & "                                                    MovimentoInContabil.CdItem = Movimento.CdItem AND "
            glbSQL = glbSQL & "                                                    Movimento.InTipoMovimento = 'E' AND "
            glbSQL = glbSQL & "                                                    MovimentoInContabil.DtMovimento = (SELECT MAX(DtMovimento) FROM MovimentoInContabil WHERE "
            glbSQL = glbSQL & "                                                                                              MovimentoInContabil.CdItem = Movimento.CdItem AND "
            glbSQL = glbSQL & "                                                                                              Movimento.InTipoMovimento = 'E' AND "
            glbSQL = glbSQL & "                                                                                              MovimentoInContabil.DtMovimento <= Movimento.DtMovimento)) "
            glbSQL = glbSQL & "  ) = " & True & " AND "
            ' An item qualifies only when its acquisition flag is 0 and it has no
            ' IngressoDefinitivo history record dated on or after the period start. Example: a
            ' final ingress recorded inside the period excludes the cancellation, while one
            ' recorded before glfDtInicio does not.
            glbSQL = glbSQL & "(Item.InEmProcessoAquisicaoConstrucao = 0 AND "
            glbSQL = glbSQL & "(SELECT COUNT(*) FROM HistoricoItemProcessoAquisicao WHERE "
            glbSQL = glbSQL & "        HistoricoItemProcessoAquisicao.CdItem = Movimento.CdItem and "
            glbSQL = glbSQL & "        HistoricoItemProcessoAquisicao.CdTpOperacao = " & TipoOperacaoProcessoAquisicao.IngressoDefinitivo & " and "
            glbSQL = glbSQL & "        HistoricoItemProcessoAquisicao.DtIngressoDefinitivo >= " & supRetornaDataSQL(glfDtInicio) & ") = 0) "
            glbSQL = glbSQL & "  AND (SELECT SQOPERACAO "
            glbSQL = glbSQL & "  FROM SEQUENCIAOPERACAO SO "
            glbSQL = glbSQL & "        Where SO.CdTpOperacao = " & enumTipoOperacao.ReativacaoPatrimonial
            glbSQL = glbSQL & "        AND SO.CDITEM = movimento.CDITEM "
            glbSQL = glbSQL & "        AND SO.CHMOVIMENTO = (SELECT MI.CHMOVIMENTO FROM MOVIMENTOINCONTABIL MI "
            glbSQL = glbSQL & "                              WHERE MI.cdItem = SO.cdItem "
            glbSQL = glbSQL & "                                AND MI.INCONTABIL = " & True & ")) < "
            glbSQL = glbSQL & "              (SELECT sqoperacao "
            glbSQL = glbSQL & "              From sequenciaoperacao "
            glbSQL = glbSQL & "              Where cdItem = movimento.cdItem "
            ' For cancellations, the reactivation must precede this movement's
            ' CancelamentoDoIngresso operation rather than a Baixa operation.
            glbSQL = glbSQL & "              AND cdtpoperacao = " & enumTipoOperacao.CancelamentoDoIngresso
            glbSQL = glbSQL & "              AND chmovimento = movimento.chmovimento) "

            ' This step runs only after both regular inserts have succeeded.
            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) = True Then

                'Seleciona os dados de comodato com motivo de baixa que não a reavaliação
                glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "

                ' Loan items (MovimentoComodato) get the same write-off treatment. Classification
                ' still comes from MovimentoClassificacao, correlated to the loan movement's item
                ' and date.
                glbSQL = glbSQL & "SELECT MovimentoComodato.CdItem "
                glbSQL = glbSQL & " ,(SELECT CdClasseReduzido FROM MovimentoClassificacao WHERE "
                glbSQL = glbSQL & "     MovimentoClassificacao.ChMovimento = "
                glbSQL = glbSQL & "     (SELECT MAX(ChMovimento) FROM MovimentoClassificacao "
                glbSQL = glbSQL & "     WHERE MovimentoClassificacao.CdItem = MovimentoComodato.CdItem "
                glbSQL = glbSQL & "     AND (MovimentoClassificacao.DtEstorno is Null or MovimentoClassificacao.DtEstorno > MovimentoComodato.DtMovimento) "
                glbSQL = glbSQL & "     AND MovimentoClassificacao.DtMovimento = "

                glbSQL = glbSQL & "    (SELECT Max (dtmovimento) "
                glbSQL = glbSQL & "     FROM   movimentoclassificacao INNER JOIN SequenciaOperacao "
                glbSQL = glbSQL & "     ON MovimentoClassificacao.CdItem = SequenciaOperacao.CdItem "
                glbSQL = glbSQL & "     AND MovimentoClassificacao.ChMovimento = SequenciaOperacao.ChMovimento "
                glbSQL = glbSQL & "     Where movimentoclassificacao.cdItem = MovimentoComodato.cdItem "
                glbSQL = glbSQL & "     AND SequenciaOperacao.CdTpOperacao = " & enumTipoOperacao.GeracaoTermoResponsabilidade
                glbSQL = glbSQL & "     AND ( movimentoclassificacao.dtestorno IS NULL OR movimentoclassificacao.dtestorno > MovimentoComodato.dtmovimento ) "
                glbSQL = glbSQL & "     AND movimentoclassificacao.dtmovimento <= MovimentoComodato.dtmovimento))) AS cdclassereduzido "

                ' Location for loan items is looked up in MovimentoComodato itself: the latest 'I'
                ' or 'T' loan movement on or before this one, with ties going to the highest
                ' ChMovimento.
                glbSQL = glbSQL & " ,(SELECT MC.CdLocalAtual FROM MovimentoComodato MC WHERE MC.ChMovimento = "
                glbSQL = glbSQL & "  (SELECT MAX(MC.ChMovimento) FROM MovimentoComodato MC "
                glbSQL = glbSQL & "    WHERE MC.CdItem = MovimentoComodato.CdItem "
                glbSQL = glbSQL & "      AND MC.InTipoMovimento  IN ('I','T') "
                glbSQL = glbSQL & "      AND MC.DtMovimento = "
                glbSQL = glbSQL & "         (SELECT MAX(MC.DtMovimento) FROM MovimentoComodato MC WHERE MC.CdItem = MovimentoComodato.CdItem "
                glbSQL = glbSQL & "             AND MC.InTipoMovimento  IN ('I','T') "
                glbSQL = glbSQL & "             And MC.DtMovimento <= MovimentoComodato.DtMovimento )) "
                glbSQL = glbSQL & " ) as CdLocalReduzido "

                ' VlIngresso stays zero here as well, keeping the same positional layout as the
                ' regular write-off statement.
                glbSQL = glbSQL & " ,MovimentoComodato.DtMovimento, 0 as VlIngresso "

                If glfConsideraDepreciacao = True Then
                    glbSQL = glbSQL & ", VlAReavaliar AS VlBaixa "
                Else
                    glbSQL = glbSQL & " ,(VlAReavaliar + (SELECT COALESCE(SUM(VLDEPRECIACAO),0) FROM MovimentoDepreciacao "
                    glbSQL = glbSQL & "                   WHERE cdItem = MOVIMENTOCOMODATO.cdItem "
                    glbSQL = glbSQL & "                   AND INESTORNO = 0 "
                    ' The reference movement for depreciation is taken from MovimentoComodato,
                    ' while the depreciation amounts still come from MovimentoDepreciacao matched
                    ' by item.
                    glbSQL = glbSQL & "                   AND ChMovimentoReferencia = (SELECT TOP 1 chMovimento FROM MOVIMENTOCOMODATO M "
                    glbSQL = glbSQL & "                                                WHERE cdItem = MOVIMENTOCOMODATO.cdItem "
                    glbSQL = glbSQL & "                                                AND INTIPOMOVIMENTO IN ('I','R') "
                    glbSQL = glbSQL & "                                                AND INESTORNO = 0 "
                    glbSQL = glbSQL & "                                                ORDER BY dtMovimento DESC, chMovimento DESC))) AS VlBaixa "
                End If
                glbSQL = glbSQL & " ,0 as VlResultadoAvaliacao, 0 as VlDepreciacao, 0 AS VlItem "
                glbSQL = glbSQL & " ,0 as VlEntradaClassificacao,0 as VlSaidaClassificacao "
                glbSQL = glbSQL & " ,0 as VlEntradaLocalizacao, 0 as VlSaidaLocalizacao "
                glbSQL = glbSQL & " ,0 as VlProcessoAquisicao "
                glbSQL = glbSQL & " ,0 as ChMovimentoClassificacao "
                glbSQL = glbSQL & "," & enumTipoOperacao.Baixa & " as TpOperacao "
                glbSQL = glbSQL & " ,-1 as cdUG "
                glbSQL = glbSQL & " ,cdTpBaixa as cdTpBaixa "
                glbSQL = glbSQL & " ,0 as cdTpIngresso "
                glbSQL = glbSQL & " ,0 as VlEntradaNaturezaBem "
                glbSQL = glbSQL & " ,0 as VlSaidaNaturezaBem "
                ' There is no join with Item here, so loan write-offs are not filtered by the
                ' acquisition-in-progress flag.
                glbSQL = glbSQL & " FROM MovimentoComodato "
                glbSQL = glbSQL & " WHERE MovimentoComodato.DtMovimento BETWEEN " & supRetornaDataSQL(glfDtInicio) & " AND " & supRetornaDataSQL(glfDtFim)
                glbSQL = glbSQL & " AND MovimentoComodato.InTipoMovimento = 'B' "
                ' The accounting flag comes from MovimentoInContabil for the loan item, using the
                ' latest row dated on or before the loan movement.
                glbSQL = glbSQL & " AND ( SELECT InContabil FROM MovimentoInContabil "
                glbSQL = glbSQL & "     WHERE MovimentoInContabil.ChMovimento = "
                glbSQL = glbSQL & "      (SELECT MAX(ChMovimento) FROM MovimentoInContabil "
                glbSQL = glbSQL & "      WHERE MovimentoInContabil.CdItem = MovimentoComodato.CdItem "
                glbSQL = glbSQL & "     AND MovimentoComodato.InTipoMovimento = 'B' "
                glbSQL = glbSQL & "         AND MovimentoInContabil.DtMovimento = "
                glbSQL = glbSQL & "       (SELECT MAX(DtMovimento) FROM MovimentoInContabil "
                glbSQL = glbSQL & "       WHERE MovimentoInContabil.CdItem = MovimentoComodato.CdItem "
                glbSQL = glbSQL & "      AND MovimentoComodato.InTipoMovimento = 'B' "
                glbSQL = glbSQL & "             And MovimentoInContabil.DtMovimento <= MovimentoComodato.DtMovimento)) "
                glbSQL = glbSQL & "   ) = " & True
                ' The same reactivation ordering rule applies, comparing against the sequence of
                ' this loan movement's Baixa operation.
                glbSQL = glbSQL & "  AND (SELECT SQOPERACAO "
                glbSQL = glbSQL & "  FROM SEQUENCIAOPERACAO SO "
                glbSQL = glbSQL & "        Where SO.CdTpOperacao = " & enumTipoOperacao.ReativacaoPatrimonial
                glbSQL = glbSQL & "        AND SO.CDITEM = movimentocomodato.CDITEM "
                glbSQL = glbSQL & "        AND SO.CHMOVIMENTO = (SELECT MI.CHMOVIMENTO FROM MOVIMENTOINCONTABIL MI "
                glbSQL = glbSQL & "                              WHERE MI.cdItem = SO.cdItem "
                glbSQL = glbSQL & "                                AND MI.INCONTABIL = " & True & ")) < "
                glbSQL = glbSQL & "              (SELECT sqoperacao "
                glbSQL = glbSQL & "              From sequenciaoperacao "
                glbSQL = glbSQL & "              Where cdItem = movimentocomodato.cdItem "
                glbSQL = glbSQL & "              AND cdtpoperacao = " & enumTipoOperacao.Baixa
                glbSQL = glbSQL & "              AND chmovimento = movimentocomodato.chmovimento) "

                ' The loan cancellation step runs only when the loan write-off insert succeeded.
                If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) = True Then

                    'Exclui todos os dados de comodato com motivo de baixa que não a reavaliação
                    glbSQL = "INSERT INTO " & glfNmTabelaTMP & " "
                    ' Loan cancellations ('E'): same layout as the loan write-offs, with the
                    ' amount negated.
                    glbSQL = glbSQL & "SELECT MovimentoComodato.CdItem"
                    glbSQL = glbSQL & " , (SELECT CdClasseReduzido FROM MovimentoClassificacao WHERE  "
                    glbSQL = glbSQL & "     MovimentoClassificacao.ChMovimento = "
                    glbSQL = glbSQL & "     (SELECT MAX(ChMovimento) FROM MovimentoClassificacao"
                    glbSQL = glbSQL & "     WHERE MovimentoClassificacao.CdItem = MovimentoComodato.CdItem "
                    glbSQL = glbSQL & "     AND (MovimentoClassificacao.DtEstorno is Null or MovimentoClassificacao.DtEstorno > MovimentoComodato.DtMovimento)"
                    glbSQL = glbSQL & "     AND MovimentoClassificacao.DtMovimento = "
                    glbSQL = glbSQL & "    (SELECT Max (dtmovimento)"
                    glbSQL = glbSQL & "     FROM   movimentoclassificacao INNER JOIN SequenciaOperacao"
                    glbSQL = glbSQL & "     ON MovimentoClassificacao.CdItem = SequenciaOperacao.CdItem"
                    glbSQL = glbSQL & "     AND MovimentoClassificacao.ChMovimento = SequenciaOperacao.ChMovimento"
                    glbSQL = glbSQL & "     Where movimentoclassificacao.cdItem = MovimentoComodato.cdItem"
                    glbSQL = glbSQL & "     AND SequenciaOperacao.CdTpOperacao = " & enumTipoOperacao.GeracaoTermoResponsabilidade
                    glbSQL = glbSQL & "     AND ( movimentoclassificacao.dtestorno IS NULL OR movimentoclassificacao.dtestorno > MovimentoComodato.dtmovimento )"
                    glbSQL = glbSQL & "     AND movimentoclassificacao.dtmovimento <= MovimentoComodato.dtmovimento))) AS cdclassereduzido"

                    glbSQL = glbSQL & " ,(SELECT MC.CdLocalAtual FROM MovimentoComodato MC WHERE MC.ChMovimento ="
                    glbSQL = glbSQL & " (SELECT MAX(MC.ChMovimento) FROM MovimentoComodato MC"
                    glbSQL = glbSQL & "   WHERE MC.CdItem = MovimentoComodato.CdItem"
                    glbSQL = glbSQL & "     AND MC.InTipoMovimento  IN ('I','T')"
                    glbSQL = glbSQL & "     AND MC.DtMovimento ="
                    glbSQL = glbSQL & "        (SELECT MAX(MC.DtMovimento) FROM MovimentoComodato MC WHERE MC.CdItem = MovimentoComodato.CdItem"
                    glbSQL = glbSQL & "            AND MC.InTipoMovimento  IN ('I','T')"
                    glbSQL = glbSQL & "            And MC.DtMovimento <= MovimentoComodato.DtMovimento ))"
                    glbSQL = glbSQL & " ) as CdLocalReduzido"

                    glbSQL = glbSQL & ", MovimentoComodato.DtMovimento, 0 as VlIngresso"
                    If glfConsideraDepreciacao = True Then
                        ' Negated for the same reason as the regular cancellations. Example:
                        ' VlAReavaliar 500 gives -500.
                        glbSQL = glbSQL & ", (VlAReavaliar * -1) AS VlBaixa"
                    Else
                        ' Depreciation add-back on loan items, then the total is negated. Example:
                        ' 500 plus 50 gives -550.
                        glbSQL = glbSQL & ", ((VlAReavaliar + (SELECT COALESCE(SUM(VLDEPRECIACAO),0) FROM MovimentoDepreciacao"
                        glbSQL = glbSQL & "                   WHERE cdItem = MOVIMENTOCOMODATO.cdItem"
                        glbSQL = glbSQL & "                   AND INESTORNO = 0"
                        glbSQL = glbSQL & "                   AND ChMovimentoReferencia = (SELECT TOP 1 chMovimento FROM MOVIMENTOCOMODATO M"
                        glbSQL = glbSQL & "                                                WHERE cdItem = MOVIMENTOCOMODATO.cdItem"
                        glbSQL = glbSQL & "                                                AND INTIPOMOVIMENTO IN ('I','R')"
                        glbSQL = glbSQL & "                                                AND INESTORNO = 0"
                        glbSQL = glbSQL & "                                                ORDER BY dtMovimento DESC, chMovimento DESC))) * -1) AS VlBaixa"
                    End If

                    glbSQL = glbSQL & ", 0 as VlResultadoAvaliacao "
                    glbSQL = glbSQL & ", 0 as VlDepreciacao "
                    glbSQL = glbSQL & ", 0 AS VlItem"
                    glbSQL = glbSQL & ", 0 as VlEntradaClassificacao"
                    glbSQL = glbSQL & ", 0 as VlSaidaClassificacao"
                    glbSQL = glbSQL & ", 0 as VlEntradaLocalizacao"
                    glbSQL = glbSQL & ", 0 as VlSaidaLocalizacao "
                    glbSQL = glbSQL & ", 0 as VLProcessoAquisicao"
                    glbSQL = glbSQL & ", 0 as ChMovimentoClassificacao "
                    glbSQL = glbSQL & "," & enumTipoOperacao.Baixa & " as TpOperacao"
                    glbSQL = glbSQL & ",-1 as cdUG "
                    glbSQL = glbSQL & ", cdTpBaixa as cdTpBaixa "
                    glbSQL = glbSQL & ", 0 as cdTpIngresso "
                    glbSQL = glbSQL & ", 0 as VlEntradaNaturezaBem "
                    glbSQL = glbSQL & ", 0 as VlSaidaNaturezaBem "
                    glbSQL = glbSQL & " FROM MovimentoComodato "
                    glbSQL = glbSQL & " WHERE MovimentoComodato.DtMovimento BETWEEN " & supRetornaDataSQL(glfDtInicio) & " AND " & supRetornaDataSQL(glfDtFim)
                    ' Unlike the regular cancellations, loan cancellations have no acquisition
                    ' history check.
                    glbSQL = glbSQL & " AND MovimentoComodato.InTipoMovimento = 'E'"
                    glbSQL = glbSQL & " AND (SELECT InContabil FROM MovimentoInContabil"
                    glbSQL = glbSQL & "    WHERE MovimentoInContabil.ChMovimento = "
                    glbSQL = glbSQL & "     (SELECT MAX(ChMovimento) FROM MovimentoInContabil"
                    glbSQL = glbSQL & "     WHERE MovimentoInContabil.CdItem = MovimentoComodato.CdItem "
                    glbSQL = glbSQL & "    AND MovimentoComodato.InTipoMovimento = 'E'"
                    glbSQL = glbSQL & "        AND MovimentoInContabil.DtMovimento = "
                    glbSQL = glbSQL & "      (SELECT MAX(DtMovimento) FROM MovimentoInContabil"
                    glbSQL = glbSQL & "      WHERE MovimentoInContabil.CdItem = MovimentoComodato.CdItem "
                    glbSQL = glbSQL & "     AND MovimentoComodato.InTipoMovimento = 'E'"
                    glbSQL = glbSQL & "            And MovimentoInContabil.DtMovimento <= MovimentoComodato.DtMovimento))       "
                    glbSQL = glbSQL & "  ) = " & True
                    ' The reactivation must precede this loan movement's CancelamentoDoIngresso
                    ' operation in SequenciaOperacao.
                    glbSQL = glbSQL & "  AND (SELECT SQOPERACAO"
                    glbSQL = glbSQL & "  FROM SEQUENCIAOPERACAO SO"
                    glbSQL = glbSQL & "        Where SO.CdTpOperacao = " & enumTipoOperacao.ReativacaoPatrimonial
                    glbSQL = glbSQL & "        AND SO.CDITEM = movimentocomodato.CDITEM"
                    glbSQL = glbSQL & "        AND SO.CHMOVIMENTO = (SELECT MI.CHMOVIMENTO FROM MOVIMENTOINCONTABIL MI"
                    glbSQL = glbSQL & "                              WHERE MI.cdItem = SO.cdItem"
                    glbSQL = glbSQL & "                                AND MI.INCONTABIL = " & True & ")) <"
                    glbSQL = glbSQL & "              (SELECT sqoperacao"
                    glbSQL = glbSQL & "              From sequenciaoperacao"
                    glbSQL = glbSQL & "              Where cdItem = movimentocomodato.cdItem"
                    glbSQL = glbSQL & "              AND cdtpoperacao = " & enumTipoOperacao.CancelamentoDoIngresso
                    glbSQL = glbSQL & "              AND chmovimento = movimentocomodato.chmovimento)"

                    ' Only the success of this last insert sets the result to True. Reaching this
                    ' line already means the three earlier inserts succeeded.
                    If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) = True Then blnRetorno = True
                End If
            End If
        End If

        ' False means some insert failed, and rows from the steps that did succeed remain in the
        ' temporary table.
        Return blnRetorno
    End Function

#End Region

End Module
