' Appends complementary-value rows for the reporting period to the temporary table named by
' glfNmTabelaTMP, reading movement, classification, location and accounting-status tables. A
' single private function builds four INSERT ... SELECT statements in glbSQL and runs them through
' supCreateRecordset in a fixed chain: additions for Item, their reversals, then the same two for
' ItemComodato. Every statement reads the shared module state glfDtInicio, glfDtFim,
' glfNmTabelaTMP and the glb connection fields. Those must be set, and the temporary table must
' exist, before the call.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Module modDemonstrativoPatrimonial

    ''' <summary>
    ''' Runs four INSERT ... SELECT statements in order and returns True only when every one of them
    ''' passes its check; the first that does not pass skips all later ones, and the result stays
    ''' False. Each check is (Not result) = 0, which for a Boolean result means the call returned
    ''' True. The inserts name no target columns, so the 21 selected columns must match the
    ''' temporary table by position: CdItem, CdClasseReduzido, CdLocalReduzido, DtMovimento,
    ''' VlIngresso, nine value columns set to 0, chMovimentoClassificacao, TpOperacao, CdUG,
    ''' CdTpBaixa, CdTpIngresso and the two NaturezaBem columns.
    ''' </summary>
    Private Function FunInsereRegistrosVlComplementar() As Boolean
        ' The result starts as False, and only the innermost branch sets it to True. The first
        ' statement, built next, inserts one positive row per qualifying MovimentoVlComplementar
        ' of an Item, with VlIngresso set to VlComplementar, TpOperacao 7 and CdUG -1. Its inner
        ' MovtoComplementar query picks an effective date in this order: DtIngressoDefinitivo when
        ' a HistoricoItemProcessoAquisicao row exists for operation 7 and the same chMovimento;
        ' otherwise an InContabil = True date for the item that is later than the movement and
        ' inside glfDtInicio..glfDtFim; otherwise the movement's own DtMovimento.
        FunInsereRegistrosVlComplementar = False

        '-- o item estava em processo de aquisição, e a partir de XX/XX/XXXX deixou de estar
        '-- processo de aquisição. considerando que o item n permaneceu em processo de aquisição
        '-- Itens com mais de uma incorporação  - Incorporar - Desicorporar - Incorporar - Vinculador - Classificacao RCA
        glbSQL = "INSERT INTO " & glfNmTabelaTMP & " " & _
                        "SELECT MovtoComplementar.CdItem " & _
                        ",(SELECT TOP 1 MovimentoClassificacao.CdClasseReduzido FROM MovimentoClassificacao " & _
                        "         WHERE MovimentoClassificacao.cdItem = MovtoComplementar.cdItem " & _
                        "         AND MovimentoClassificacao.DTMOVIMENTO <= MovtoComplementar.DTMOVIMENTO " & _
                        "         AND MovimentoClassificacao.inEstorno = 0 " & _
                        "         AND (SELECT SequenciaOperacao.SqOperacao FROM SequenciaOperacao " & _
                        "              WHERE SequenciaOperacao.cdItem = MovimentoClassificacao.cdItem " & _
                        "              AND SequenciaOperacao.CdTpoperacao = " & 5 & _
                        "              AND SequenciaOperacao.chMovimento = MovimentoClassificacao.chMovimento) " & _
                        "           < (SELECT SequenciaOperacao.SqOperacao FROM SequenciaOperacao " & _
                        "              WHERE SequenciaOperacao.cdItem = MovtoComplementar.cdItem " & _
                        "              AND SequenciaOperacao.CdTpoperacao = " & 7 & _
                        "              AND SequenciaOperacao.chMovimento = MovtoComplementar.chMovimento) " & _
                        "         ORDER BY DtMovimento DESC, ChMovimento DESC) AS CdClasseReduzido " & _
                        ",(SELECT CdLocalAtual FROM Movimento WHERE " & _
                        "         Movimento.ChMovimento = (SELECT MAX(ChMovimento) FROM Movimento WHERE " & _
                        "                                         MOVIMENTO.CdItem = MovtoComplementar.CdItem AND " & _
                        "                                         Movimento.InTipoMovimento  IN ('I','T') AND " & _
                        "                                         Movimento.DtMovimento = (SELECT MAX(DtMovimento) FROM Movimento WHERE " & _
                        "                                                                         MOVIMENTO.cdItem = MovtoComplementar.CdItem AND " & _
                        "                                                                         Movimento.inTipoMovimento  IN ('I','T') AND " & _
                        "                                                                         MOVIMENTO.dtMovimento <= MovtoComplementar.DtMovimento)) " & _
                        " ) as CdLocalReduzido " & _
                        ",MovtoComplementar.DtMovimento " & _
                        ",MovtoComplementar.VlComplementar as VlIngresso " & _
                        ",0 as VLBaixa " & _
                        ",0 as VlResultadoAvaliacao " & _
                        ",0 as VlDepreciacao " & _
                        ",0 as VlItem " & _
                        ",0 as VlEntradaClassificacao " & _
                        ",0 as VlSaidaClassificacao " & _
                        ",0 as VlEntradaLocalizacao " & _
                        ",0 as VlSaidaLocalizacao " & _
                        ",0 as VlProcessoAquisicao " & _
                        ",(SELECT TOP 1 MovimentoClassificacao.CdClasseReduzido FROM MovimentoClassificacao " & _
                        "    WHERE MovimentoClassificacao.cdItem = MovtoComplementar.cdItem " & _
                        "    AND MovimentoClassificacao.DTMOVIMENTO <= MovtoComplementar.DTMOVIMENTO " & _
                        "    AND MovimentoClassificacao.inEstorno = 0 " & _
                        "    AND (SELECT SequenciaOperacao.SqOperacao FROM SequenciaOperacao " & _
                        "         WHERE SequenciaOperacao.cdItem = MovimentoClassificacao.cdItem " & _
                        "         AND SequenciaOperacao.CdTpoperacao = " & 5 & _
                        "         AND SequenciaOperacao.chMovimento = MovimentoClassificacao.chMovimento) " & _
                        "      < (SELECT SequenciaOperacao.SqOperacao FROM SequenciaOperacao " & _
                        "         WHERE SequenciaOperacao.cdItem = MovtoComplementar.cdItem " & _
                        "         AND SequenciaOperacao.CdTpoperacao = " & 7 & _
                        "         AND SequenciaOperacao.chMovimento = MovtoComplementar.chMovimento) " & _
                        "    ORDER BY DtMovimento DESC, ChMovimento DESC) as chMovimentoClassificacao " & _
                        "," & 7 & " as TpOperacao " & _
                        ",-1 as CdUG " & _
                        ",0 as CdTpBaixa " & _
                        ",0 as CdTpIngresso " & _
                        ",0 as VlEntradaNaturezaBem " & _
                        ",0 as VlSaidaNaturezaBem " & _
                        " FROM " & _
                        " (SELECT MovimentoVlComplementar.cditem," & _
                        "  CASE WHEN (SELECT COUNT(*) FROM HistoricoItemProcessoAquisicao WHERE " & _
                        "                           HistoricoItemProcessoAquisicao.CdItem = MovimentoVlComplementar.CdItem AND " & _
                        "                           HistoricoItemProcessoAquisicao.CdTpOperacao = " & 7 & " AND " & _
                        "                           HistoricoItemProcessoAquisicao.ChMovimento = MovimentoVlComplementar.ChMovimento) > 0 " & _
                        "         THEN " & _
                        "              (Select HistoricoItemProcessoAquisicao.DtIngressoDefinitivo from HistoricoItemProcessoAquisicao WHERE " & _
                        "                      HistoricoItemProcessoAquisicao.CdItem = MovimentoVlComplementar.CdItem AND " & _
                        "                      HistoricoItemProcessoAquisicao.CdTpOperacao = " & 7 & " AND " & _
                        "                      HistoricoItemProcessoAquisicao.ChMovimento = MovimentoVlComplementar.ChMovimento) " & _
                        "          ELSE CASE" & _
                        "                WHEN (SELECT Count (*) " & _
                        "                      From movimentoincontabil " & _
                        "                      Where movimentoincontabil.cdItem = MovimentoVlComplementar.cdItem " & _
                        "                      AND movimentoincontabil.incontabil = " & True & _
                        "                      AND MovimentoInContabil.DtMovimento > movimentovlcomplementar.DtMovimento " & _
                        "                      AND movimentoincontabil.dtmovimento BETWEEN " & supRetornaDataSQL(glfDtInicio) & " AND " & _
                        "                                                                  " & supRetornaDataSQL(glfDtFim) & ") > 0 " & _
                        "          THEN (SELECT movimentoincontabil.dtmovimento " & _
                        "            From movimentoincontabil " & _
                        "            Where movimentoincontabil.cdItem = MovimentoVlComplementar.cdItem " & _
                        "            AND movimentoincontabil.incontabil = " & True & _
                        "            AND movimentoincontabil.dtmovimento BETWEEN " & supRetornaDataSQL(glfDtInicio) & " AND " & _
                        "                                                        " & supRetornaDataSQL(glfDtFim) & ")" & _
                        "          Else MovimentoVlComplementar.DtMovimento " & _
                        "        End " & _
                        "  END as DtMovimento " & _
                        "         ,MovimentoVlComplementar.VlComplementar " & _
                        "         ,MovimentoVlComplementar.DtEstorno " & _
                        "         ,MovimentoVlComplementar.chMovimento " & _
                        "         FROM MovimentoVlComplementar WHERE " & _
                        "         (MovimentoVlComplementar.InEmProcessoAquisicaoConstrucao = 0 and " & _
                        "         (Select COUNT(*) from HistoricoItemProcessoAquisicao Where " & _
                        "                 HistoricoItemProcessoAquisicao.CdItem = MovimentoVlComplementar.CdItem and " & _
                        "                 HistoricoItemProcessoAquisicao.CdTpOperacao = " & 7 & " and " & _
                        "                 HistoricoItemProcessoAquisicao.ChMovimento = MovimentoVlComplementar.ChMovimento) = 0) " & _
                        "         OR " & _
                        "         (MovimentoVlComplementar.InEmProcessoAquisicaoConstrucao = 0 and " & _
                        "         (Select COUNT(*) from HistoricoItemProcessoAquisicao Where " & _
                        "                 HistoricoItemProcessoAquisicao.CdItem = MovimentoVlComplementar.CdItem and " & _
                        "                 HistoricoItemProcessoAquisicao.CdTpOperacao = " & 7 & " and " & _
                        "                 HistoricoItemProcessoAquisicao.ChMovimento = MovimentoVlComplementar.ChMovimento and " & _
                        "                 HistoricoItemProcessoAquisicao.dtIngressoDefinitivo <= " & supRetornaDataSQL(glfDtFim) & ") > 0) " & _
                        "             AND (movimentovlcomplementar.inEstorno = " & False & _
                        "                           OR(movimentovlcomplementar.inEstorno = " & True & _
                        "                              AND movimentovlcomplementar.dtEstorno >= (SELECT movimentoincontabil.dtmovimento " & _
                        "                                                                      From movimentoincontabil " & _
                        "                                                                      Where movimentoincontabil.cdItem = movimentovlcomplementar.cdItem " & _
                        "                                                                      AND movimentoincontabil.incontabil = " & True & ") " & _
                        "                              AND (SELECT SQOPERACAO " & _
                        "                                   FROM SEQUENCIAOPERACAO SO " & _
                        "                                   WHERE SO.CdTpOperacao = " & 13 & _
                        "                                   AND SO.CDITEM = movimentovlcomplementar.CDITEM " & _
                        "                                   AND SO.CHMOVIMENTO = (SELECT MI.CHMOVIMENTO FROM MOVIMENTOINCONTABIL MI " & _
                        "                                                         WHERE MI.cdItem = SO.cdItem " & _
                        "                                                         AND MI.INCONTABIL = " & True & ")) < " & _
                        "                                          (SELECT sqoperacao " & _
                        "                                           FROM sequenciaoperacao " & _
                        "                                           WHERE cdItem = movimentovlcomplementar.cdItem " & _
                        "                                           AND cdtpoperacao = " & 12 & _
                        "                                           AND chmovimento = movimentovlcomplementar.chmovimento))) " & _
                        " ) as MovtoComplementar Inner Join Item ON MovtoComplementar.CdItem = Item.CdItem " & _
                        " WHERE " & _
                        " MovtoComplementar.DtMovimento between " & supRetornaDataSQL(glfDtInicio) & " AND " & _
                        "                                       " & supRetornaDataSQL(glfDtFim) & " AND " & _
                        " (SELECT InContabil FROM MovimentoInContabil WHERE MovimentoInContabil.ChMovimento = " & _
                        "         (SELECT MAX(ChMovimento) FROM MovimentoInContabil WHERE " & _
                        "                 MovimentoInContabil.CdItem = MovtoComplementar.cdItem AND " & _
                        "                 MovimentoInContabil.DtMovimento = " & _
                        "                (SELECT MAX(DtMovimento) FROM MovimentoInContabil WHERE " & _
                        "                        MovimentoInContabil.CdItem = MovtoComplementar.cdItem AND " & _
                        "                        MovimentoInContabil.DtMovimento <= MovtoComplementar.DtMovimento))) = " & True

        ' Executes the first insert. Its inner WHERE keeps movements with
        ' InEmProcessoAquisicaoConstrucao = 0 that either have no operation-7 history row or have
        ' one whose DtIngressoDefinitivo is on or before glfDtFim. AND binds tighter than OR, so
        ' the reversal test joins only the second group. That test passes when the movement is not
        ' reversed, or when it was reversed on or after the item's InContabil date and the
        ' operation-13 sequence of that InContabil movement precedes this movement's operation-12
        ' sequence. The outer WHERE then requires the effective date to fall inside the period and
        ' the item's latest InContabil status at that date to be True.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
            ' The second statement inserts reversals of complementary values for Item rows, dated
            ' by DtEstorno instead of the movement date and typed as operation 12. VlIngresso is
            ' VlComplementar times -1. An addition of 250 inserted by the first statement as +250
            ' is therefore offset here by -250 when the reversal also falls inside the period, and
            ' the period sum nets to 0. A row qualifies when DtEstorno lies between glfDtInicio
            ' and glfDtFim and the item's latest InContabil status on or before DtEstorno is True.
            ' The location is also taken as of DtEstorno.
            glbSQL = "INSERT INTO " & glfNmTabelaTMP & " " & _
                        "SELECT MovimentoVlComplementar.CdItem " & _
                        ",(SELECT TOP 1 MovimentoClassificacao.CdClasseReduzido FROM MovimentoClassificacao " & _
                        "         WHERE MovimentoClassificacao.cdItem = MovimentoVlComplementar.cdItem " & _
                        "         AND MovimentoClassificacao.DTMOVIMENTO <= MovimentoVlComplementar.DTMOVIMENTO " & _
                        "         AND MovimentoClassificacao.inEstorno = 0 " & _
                        "         AND (SELECT SequenciaOperacao.SqOperacao FROM SequenciaOperacao " & _
                        "              WHERE SequenciaOperacao.cdItem = MovimentoClassificacao.cdItem " & _
                        "              AND SequenciaOperacao.CdTpoperacao = " & 5 & _
                        "              AND SequenciaOperacao.chMovimento = MovimentoClassificacao.chMovimento) " & _
                        "           < (SELECT SequenciaOperacao.SqOperacao FROM SequenciaOperacao " & _
                        "              WHERE SequenciaOperacao.cdItem = MovimentoVlComplementar.cdItem " & _
                        "              AND SequenciaOperacao.CdTpoperacao = " & 12 & _
                        "              AND SequenciaOperacao.chMovimento = MovimentoVlComplementar.chMovimento) " & _
                        "         ORDER BY DtMovimento DESC, ChMovimento DESC) AS CdClasseReduzido " & _
                        ",(SELECT CdLocalAtual FROM Movimento WHERE " & _
                        "         Movimento.ChMovimento = (SELECT MAX(ChMovimento) FROM Movimento WHERE " & _
                        "                                         MOVIMENTO.CdItem = MovimentoVlComplementar.CdItem AND " & _
                        "                                         Movimento.InTipoMovimento  IN ('I','T') AND " & _
                        "                                         Movimento.DtMovimento = (SELECT MAX(DtMovimento) FROM Movimento WHERE " & _
                        "                                                                         Movimento.CdItem = MovimentoVlComplementar.CdItem AND " & _
                        "                                                                         Movimento.InTipoMovimento  IN ('I','T') AND " & _
                        "                                                                         Movimento.DtMovimento <= MovimentoVlComplementar.DtEstorno)) " & _
                        " ) as CdLocalReduzido " & _
                        ",MovimentoVlComplementar.DtEstorno as DtMovimento " & _
                        ",(MovimentoVlComplementar.VlComplementar * -1) as VlIngresso " & _
                        ",0 as VLBaixa " & _
                        ",0 as VlResultadoAvaliacao " & _
                        ",0 as VlDepreciacao " & _
                        ",0 as VlItem " & _
                        ",0 as VlEntradaClassificacao " & _
                        ",0 as VlSaidaClassificacao " & _
                        ",0 as VlEntradaLocalizacao " & _
                        ",0 as VlSaidaLocalizacao " & _
                        ",0 as VlProcessoAquisicao " & _
                        ",(SELECT TOP 1 MovimentoClassificacao.CdClasseReduzido FROM MovimentoClassificacao " & _
                        "    WHERE MovimentoClassificacao.cdItem = MovimentoVlComplementar.cdItem " & _
                        "    AND MovimentoClassificacao.DTMOVIMENTO <= MovimentoVlComplementar.DTMOVIMENTO " & _
                        "    AND MovimentoClassificacao.inEstorno = 0 " & _
                        "    AND (SELECT SequenciaOperacao.SqOperacao FROM SequenciaOperacao " & _
                        "         WHERE SequenciaOperacao.cdItem = MovimentoClassificacao.cdItem " & _
                        "         AND SequenciaOperacao.CdTpoperacao = " & 5 & _
                        "         AND SequenciaOperacao.chMovimento = MovimentoClassificacao.chMovimento) " & _
                        "      < (SELECT SequenciaOperacao.SqOperacao FROM SequenciaOperacao " & _
                        "         WHERE SequenciaOperacao.cdItem = MovimentoVlComplementar.cdItem " & _
                        "         AND SequenciaOperacao.CdTpoperacao = " & 7 & _
                        "         AND SequenciaOperacao.chMovimento = MovimentoVlComplementar.chMovimento) " & _
                        "    ORDER BY DtMovimento DESC, ChMovimento DESC) as chMovimentoClassificacao " & _
                        "," & 12 & " as TpOperacao " & _
                        ",-1 as CdUG " & _
                        ",0 as CdTpBaixa " & _
                        ",0 as CdTpIngresso " & _
                        ",0 as VlEntradaNaturezaBem " & _
                        ",0 as VlSaidaNaturezaBem " & _
                        " FROM " & _
                        " MovimentoVlComplementar Inner Join Item ON MovimentoVlComplementar.CdItem = Item.CdItem " & _
                        " WHERE " & _
                        " MovimentoVlComplementar.DtEstorno between " & supRetornaDataSQL(glfDtInicio) & " AND" & _
                        "                                           " & supRetornaDataSQL(glfDtFim) & " AND " & _
                        " (SELECT InContabil FROM MovimentoInContabil WHERE MovimentoInContabil.ChMovimento = " & _
                        "         (SELECT MAX(ChMovimento) FROM MovimentoInContabil WHERE " & _
                        "                 MovimentoInContabil.CdItem = MovimentoVlComplementar.CdItem AND " & _
                        "                 MovimentoInContabil.DtMovimento = " & _
                        "                (SELECT MAX(DtMovimento) FROM MovimentoInContabil WHERE " & _
                        "                        MovimentoInContabil.CdItem = MovimentoVlComplementar.CdItem AND " & _
                        "                        MovimentoInContabil.DtMovimento <= MovimentoVlComplementar.DtEstorno))) = " & True

            ' Executes the reversal insert. Both Item statements resolve columns the same way. The
            ' class is the newest MovimentoClassificacao with inEstorno = 0, dated on or before
            ' the movement's DtMovimento, whose operation-5 sequence precedes the movement's
            ' sequence (operation 7 or 12 as written in each subquery), taken TOP 1 by date and
            ' then key, descending. The location comes from the 'I' or 'T' movement with the
            ' highest ChMovimento on the latest qualifying date. With keys 40 and 41 on day 3 and
            ' 50 on day 9, a date of day 5 resolves to key 41. When nothing matches, the column is
            ' NULL.
            If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
                ' The third statement repeats the first for ItemComodato. It uses the same
                ' effective-date choice, the same period and InContabil checks, the same positive
                ' value and operation 7. The differences are that the location is read from
                ' MovimentoComodato and chMovimentoClassificacao is fixed at 0 instead of looked
                ' up. The class column still comes from MovimentoClassificacao, using the same
                ' test that the operation-5 sequence precedes the operation-7 sequence.
                glbSQL = "INSERT INTO " & glfNmTabelaTMP & " " & _
                                    "SELECT MovtoComplementar.CdItem " & _
                                    ",(SELECT TOP 1 MovimentoClassificacao.CdClasseReduzido FROM MovimentoClassificacao " & _
                                    "         WHERE MovimentoClassificacao.cdItem = MovtoComplementar.cdItem " & _
                                    "         AND MovimentoClassificacao.DTMOVIMENTO <= MovtoComplementar.DTMOVIMENTO " & _
                                    "         AND MovimentoClassificacao.inEstorno = 0 " & _
                                    "         AND (SELECT SequenciaOperacao.SqOperacao FROM SequenciaOperacao " & _
                                    "              WHERE SequenciaOperacao.cdItem = MovimentoClassificacao.cdItem " & _
                                    "              AND SequenciaOperacao.CdTpoperacao = " & 5 & _
                                    "              AND SequenciaOperacao.chMovimento = MovimentoClassificacao.chMovimento) " & _
                                    "           < (SELECT SequenciaOperacao.SqOperacao FROM SequenciaOperacao " & _
                                    "              WHERE SequenciaOperacao.cdItem = MovtoComplementar.cdItem " & _
                                    "              AND SequenciaOperacao.CdTpoperacao = " & 7 & _
                                    "              AND SequenciaOperacao.chMovimento = MovtoComplementar.chMovimento) " & _
                                    "         ORDER BY DtMovimento DESC, ChMovimento DESC) AS CdClasseReduzido " & _
                                    ",(SELECT CdLocalAtual FROM MOVIMENTOCOMODATO WHERE " & _
                                    "         MOVIMENTOCOMODATO.ChMovimento = (SELECT MAX(ChMovimento) FROM MOVIMENTOCOMODATO WHERE " & _
                                    "                                         MOVIMENTOCOMODATO.CdItem = MovtoComplementar.CdItem AND " & _
                                    "                                         MOVIMENTOCOMODATO.InTipoMovimento  IN ('I','T') AND " & _
                                    "                                         MOVIMENTOCOMODATO.DtMovimento = (SELECT MAX(DtMovimento) FROM MOVIMENTOCOMODATO WHERE " & _
                                    "                                                                         MOVIMENTOCOMODATO.cdItem = MovtoComplementar.CdItem AND " & _
                                    "                                                                         MOVIMENTOCOMODATO.inTipoMovimento  IN ('I','T') AND " & _
                                    "                                                                         MOVIMENTOCOMODATO.dtMovimento <= MovtoComplementar.DtMovimento)) " & _
                                    " ) as CdLocalReduzido " & _
                                    ",MovtoComplementar.DtMovimento " & _
                                    ",MovtoComplementar.VlComplementar as VlIngresso " & _
                                    ",0 as VLBaixa " & _
                                    ",0 as VlResultadoAvaliacao " & _
                                    ",0 as VlDepreciacao " & _
                                    ",0 as VlItem " & _
                                    ",0 as VlEntradaClassificacao " & _
                                    ",0 as VlSaidaClassificacao " & _
                                    ",0 as VlEntradaLocalizacao " & _
                                    ",0 as VlSaidaLocalizacao " & _
                                    ",0 as VlProcessoAquisicao " & _
                                    ",0 as ChMovimentoClassificacao " & _
                                    "," & 7 & " as TpOperacao " & _
                                    ",-1 as CdUG " & _
                                    ",0 as CdTpBaixa " & _
                                    ",0 as CdTpIngresso " & _
                                    ",0 as VlEntradaNaturezaBem " & _
                                    ",0 as VlSaidaNaturezaBem " & _
                                    " FROM " & _
                                    " (SELECT MovimentoVlComplementar.CdItem, " & _
                                    "  CASE WHEN (SELECT COUNT(*) FROM HistoricoItemProcessoAquisicao WHERE " & _
                                    "                           HistoricoItemProcessoAquisicao.CdItem = MovimentoVlComplementar.CdItem AND " & _
                                    "                           HistoricoItemProcessoAquisicao.CdTpOperacao = " & 7 & " AND " & _
                                    "                           HistoricoItemProcessoAquisicao.ChMovimento = MovimentoVlComplementar.ChMovimento) > 0 " & _
                                    "         THEN " & _
                                    "              (Select HistoricoItemProcessoAquisicao.DtIngressoDefinitivo from HistoricoItemProcessoAquisicao WHERE " & _
                                    "                      HistoricoItemProcessoAquisicao.CdItem = MovimentoVlComplementar.CdItem AND " & _
                                    "                      HistoricoItemProcessoAquisicao.CdTpOperacao = " & 7 & " AND " & _
                                    "                      HistoricoItemProcessoAquisicao.ChMovimento = MovimentoVlComplementar.ChMovimento) " & _
                                    "          ELSE CASE" & _
                                    "                WHEN (SELECT Count (*) " & _
                                    "                      From movimentoincontabil " & _
                                    "                      Where movimentoincontabil.cdItem = MovimentoVlComplementar.cdItem " & _
                                    "                      AND movimentoincontabil.incontabil = " & True & _
                                    "                      AND MovimentoInContabil.DtMovimento > movimentovlcomplementar.DtMovimento " & _
                                    "                      AND movimentoincontabil.dtmovimento BETWEEN " & supRetornaDataSQL(glfDtInicio) & " AND " & _
                                    "                                                                  " & supRetornaDataSQL(glfDtFim) & ") > 0" & _
                                    "          THEN (SELECT movimentoincontabil.dtmovimento " & _
                                    "            From movimentoincontabil " & _
                                    "            Where movimentoincontabil.cdItem = MovimentoVlComplementar.cdItem " & _
                                    "            AND movimentoincontabil.incontabil = " & True & _
                                    "            AND movimentoincontabil.dtmovimento BETWEEN " & supRetornaDataSQL(glfDtInicio) & " AND " & _
                                    "                                                        " & supRetornaDataSQL(glfDtFim) & ")" & _
                                    "          Else MovimentoVlComplementar.DtMovimento " & _
                                    "        End " & _
                                    "  END as DtMovimento " & _
                                    "         ,MovimentoVlComplementar.VlComplementar " & _
                                    "         ,MovimentoVlComplementar.DtEstorno " & _
                                    "         ,MovimentoVlComplementar.chMovimento " & _
                                    "         FROM MovimentoVlComplementar WHERE " & _
                                    "         (MovimentoVlComplementar.InEmProcessoAquisicaoConstrucao = 0 and " & _
                                    "         (Select COUNT(*) from HistoricoItemProcessoAquisicao Where " & _
                                    "                 HistoricoItemProcessoAquisicao.CdItem = MovimentoVlComplementar.CdItem and " & _
                                    "                 HistoricoItemProcessoAquisicao.CdTpOperacao = " & 7 & " and " & _
                                    "                 HistoricoItemProcessoAquisicao.ChMovimento = MovimentoVlComplementar.ChMovimento) = 0) " & _
                                    "         OR" & _
                                    "         (MovimentoVlComplementar.InEmProcessoAquisicaoConstrucao = 0 and " & _
                                    "         (Select COUNT(*) from HistoricoItemProcessoAquisicao Where " & _
                                    "                 HistoricoItemProcessoAquisicao.CdItem = MovimentoVlComplementar.CdItem and " & _
                                    "                 HistoricoItemProcessoAquisicao.CdTpOperacao = " & 7 & " and " & _
                                    "                 HistoricoItemProcessoAquisicao.ChMovimento = MovimentoVlComplementar.ChMovimento and " & _
                                    "                 HistoricoItemProcessoAquisicao.dtIngressoDefinitivo <= " & supRetornaDataSQL(glfDtFim) & ") > 0) " & _
                                    "                 AND (SELECT SQOPERACAO " & _
                                    "                      FROM SEQUENCIAOPERACAO SO " & _
                                    "                      WHERE SO.CdTpOperacao = " & 13 & _
                                    "                      AND SO.CDITEM = movimentovlcomplementar.CDITEM " & _
                                    "                      AND SO.CHMOVIMENTO = (SELECT MI.CHMOVIMENTO FROM MOVIMENTOINCONTABIL MI " & _
                                    "                                            WHERE MI.cdItem = SO.cdItem " & _
                                    "                                            AND MI.INCONTABIL = " & True & ")) < " & _
                                    "                     (SELECT sqoperacao " & _
                                    "                      FROM sequenciaoperacao " & _
                                    "                      WHERE cdItem = movimentovlcomplementar.cdItem " & _
                                    "                      AND cdtpoperacao = " & 12 & _
                                    "                      AND chmovimento = movimentovlcomplementar.chmovimento) " & _
                                    " ) as MovtoComplementar Inner Join ItemComodato ON MovtoComplementar.CdItem = ItemComodato.CdItem " & _
                                    " WHERE " & _
                                    " MovtoComplementar.DtMovimento between " & supRetornaDataSQL(glfDtInicio) & " AND " & _
                                    "                                       " & supRetornaDataSQL(glfDtFim) & " AND " & _
                                    " (SELECT InContabil FROM MovimentoInContabil WHERE MovimentoInContabil.ChMovimento = " & _
                                    "         (SELECT MAX(ChMovimento) FROM MovimentoInContabil WHERE " & _
                                    "                 MovimentoInContabil.CdItem = MovtoComplementar.cdItem AND " & _
                                    "                 MovimentoInContabil.DtMovimento = " & _
                                    "                (SELECT MAX(DtMovimento) FROM MovimentoInContabil WHERE " & _
                                    "                        MovimentoInContabil.CdItem = MovtoComplementar.cdItem AND " & _
                                    "                        MovimentoInContabil.DtMovimento <= MovtoComplementar.DtMovimento))) = " & True

                ' Executes the ItemComodato addition insert. Its inner WHERE differs from the
                ' first statement's in two ways: there is no InEstorno test, and the extra
                ' condition requires the operation-13 sequence of the item's InContabil = True
                ' movement to precede this movement's operation-12 sequence. Because AND binds
                ' tighter than OR, that condition applies only to the group whose history row has
                ' DtIngressoDefinitivo on or before glfDtFim. Movements with no history row pass
                ' on InEmProcessoAquisicaoConstrucao = 0 alone. If the movement has no
                ' operation-12 sequence row, the comparison is NULL and that group drops it.
                If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
                    ' The fourth statement inserts reversals for ItemComodato and mirrors the
                    ' second: it negates VlComplementar, uses DtEstorno as the date, sets
                    ' operation 12 and reads the location from MovimentoComodato as of DtEstorno.
                    ' Its class lookup omits the inEstorno = 0 test, so reversed classification
                    ' movements can be chosen. Here chMovimentoClassificacao holds the ChMovimento
                    ' of the classification movement with the highest key on the latest date on or
                    ' before DtEstorno. That lookup is separate from the class column, which is
                    ' dated against DtMovimento and filtered by the operation-12 sequence.
                    glbSQL = "INSERT INTO " & glfNmTabelaTMP & " " & _
                                         "SELECT MovimentoVlComplementar.CdItem " & _
                                         ",(SELECT TOP 1 MovimentoClassificacao.CdClasseReduzido FROM MovimentoClassificacao " & _
                                         "         WHERE MovimentoClassificacao.cdItem = MovimentoVlComplementar.cdItem " & _
                                         "         AND MovimentoClassificacao.DTMOVIMENTO <= MovimentoVlComplementar.DTMOVIMENTO " & _
                                         "         AND (SELECT SequenciaOperacao.SqOperacao FROM SequenciaOperacao " & _
                                         "              WHERE SequenciaOperacao.cdItem = MovimentoClassificacao.cdItem " & _
                                         "              AND SequenciaOperacao.CdTpoperacao = " & 5 & _
                                         "              AND SequenciaOperacao.chMovimento = MovimentoClassificacao.chMovimento) " & _
                                         "           < (SELECT SequenciaOperacao.SqOperacao FROM SequenciaOperacao " & _
                                         "              WHERE SequenciaOperacao.cdItem = MovimentoVlComplementar.cdItem " & _
                                         "              AND SequenciaOperacao.CdTpoperacao = " & 12 & _
                                         "              AND SequenciaOperacao.chMovimento = MovimentoVlComplementar.chMovimento) " & _
                                         "         ORDER BY DtMovimento DESC, ChMovimento DESC) AS CdClasseReduzido " & _
                                         ",(SELECT CdLocalAtual FROM MovimentoComodato WHERE " & _
                                         "         MovimentoComodato.ChMovimento = (SELECT MAX(ChMovimento) FROM MovimentoComodato WHERE " & _
                                         "                                                 MovimentoComodato.CdItem = MovimentoVlComplementar.CdItem AND " & _
                                         "                                                 MovimentoComodato.InTipoMovimento  IN ('I','T') AND " & _
                                         "                                                 MovimentoComodato.DtMovimento = (SELECT MAX(DtMovimento) FROM MovimentoComodato WHERE " & _
                                         "                                                                                         MovimentoComodato.CdItem = MovimentoVlComplementar.CdItem AND " & _
                                         "                                                                                         MovimentoComodato.InTipoMovimento  IN ('I','T') AND " & _
                                         "                                                                                         MovimentoComodato.DtMovimento <= MovimentoVlComplementar.DtEstorno)) " & _
                                         " ) as CdLocalReduzido " & _
                                         ",MovimentoVlComplementar.DtEstorno as DtMovimento " & _
                                         ",(MovimentoVlComplementar.VlComplementar * -1) as VlIngresso " & _
                                         ",0 as VLBaixa " & _
                                         ",0 as VlResultadoAvaliacao " & _
                                         ",0 as VlDepreciacao " & _
                                         ",0 as VLItem " & _
                                         ",0 as VlEntradaClassificacao " & _
                                         ",0 as VlSaidaClassificacao " & _
                                         ",0 as VlEntradaLocalizacao " & _
                                         ",0 as VlSaidaLocalizacao " & _
                                         ",0 as VlProcessoAquisicao " & _
                                         ",(SELECT chMovimento FROM MovimentoClassificacao WHERE MovimentoClassificacao.ChMovimento = " & _
                                         "        (SELECT MAX(ChMovimento) FROM MovimentoClassificacao WHERE " & _
                                         "                MovimentoClassificacao.cdItem = MovimentoVlComplementar.CdItem AND " & _
                                         "                MovimentoClassificacao.DtMovimento = " & _
                                         "                (SELECT MAX(DtMovimento) FROM MovimentoClassificacao WHERE " & _
                                         "                        MovimentoClassificacao.CdItem = MovimentoVlComplementar.CdItem AND " & _
                                         "                        MovimentoClassificacao.DtMovimento <= MovimentoVlComplementar.DtEstorno)) " & _
                                         ") as chMovimentoClassificacao " & _
                                         "," & 12 & " as TpOperacao " & _
                                         ",-1 as CdUG " & _
                                         ",0 as CdTpBaixa " & _
                                         ",0 as CdTpIngresso " & _
                                         ",0 as VlEntradaNaturezaBem " & _
                                         ",0 as VlSaidaNaturezaBem " & _
                                         " FROM " & _
                                         " MovimentoVlComplementar Inner Join ItemComodato ON MovimentoVlComplementar.CdItem = ItemComodato.CdItem " & _
                                         " WHERE " & _
                                         " MovimentoVlComplementar.DtEstorno between " & supRetornaDataSQL(glfDtInicio) & " AND" & _
                                         "                                           " & supRetornaDataSQL(glfDtFim) & " AND " & _
                                         " (SELECT InContabil FROM MovimentoInContabil WHERE MovimentoInContabil.ChMovimento = " & _
                                         "         (SELECT MAX(ChMovimento) FROM MovimentoInContabil WHERE " & _
                                         "                 MovimentoInContabil.CdItem = MovimentoVlComplementar.CdItem AND " & _
                                         "                 MovimentoInContabil.DtMovimento = " & _
                                         "                (SELECT MAX(DtMovimento) FROM MovimentoInContabil WHERE " & _
                                         "                        MovimentoInContabil.CdItem = MovimentoVlComplementar.CdItem AND " & _
                                         "                        MovimentoInContabil.DtMovimento <= MovimentoVlComplementar.DtEstorno))) = " & True

                    ' Executes the last insert; only passing this check sets the result to True.
                    ' Each statement compares a scalar subquery on MovimentoInContabil with True,
                    ' and a subquery that finds no rows yields NULL. An item with no
                    ' MovimentoInContabil row on or before the relevant date therefore gets no row
                    ' from any of the four inserts.
                    If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
                        FunInsereRegistrosVlComplementar = True
                    End If
                End If
            End If
        End If

    End Function

End Module
