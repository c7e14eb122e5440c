' Drops and recreates, in the movement database, one table-valued function and two views that
' expose movement amounts split into categories and their reversals (estorno). Each step writes
' SQL text into the shared glbSQL string and runs it through supCreateRecordset. Every routine
' follows the same order: a DROP whose failure is ignored, so a missing object does not stop it,
' then the CREATE, and it returns True whatever happens. The function and the payment view share
' one SELECT built by funMonta_SQL_Pagamento_Extra_AN13, called with False and True. The receipt
' view writes its own query over MOVIMENTO. Each step overwrites glbSQL, so no routine can rely on
' what an earlier one left there.
Imports System.Data.OleDb
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Aplicacao.gestor.servico.estrutura
Imports GARMETIX.Financeira.Aplicacao.gestor.servico.dicionario

Partial Public Module modQuery

#Region "Functions"
#Region "An13"
    ''' <summary>
    ''' Does its work only when both checked columns exist; otherwise it returns True at once and
    ''' leaves any existing FC_PAGAMENTO_EXTRA_AN13 untouched. It returns True on every path, so
    ''' callers learn neither of the skip nor of a failed CREATE.
    ''' </summary>
    Private Function fun_FC_PAGAMENTO_EXTRA_AN13() As Object

        ' Or is used rather than OrElse, so both existence checks are always evaluated, even when
        ' the first one has already returned False.
        If fugExisteCampoTabela("cdunidadegestora", "PPARetencao", enuBancoFinanceira.bancoPPA) = False Or
           fugExisteCampoTabela("idestorno", "Movimento", enuBancoFinanceira.bancoMovimento) = False Then
            Return True
        End If

        ' Dropping first lets the CREATE below succeed on a rerun; when the function does not
        ' exist yet the DROP fails and the empty If discards that result.
        glbSQL = "DROP FUNCTION FC_PAGAMENTO_EXTRA_AN13"
        If supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Padrao, glbPlataforma) <> 0 Then

        End If

        ' The INSERT INTO @Result below has no column list, so SQL Server fills these columns by
        ' position. The SELECT returned by funMonta_SQL_Pagamento_Extra_AN13(False) must yield the
        ' same number of columns in this exact order, and a column added here needs a matching
        ' column there.
        glbSQL = "CREATE FUNCTION FC_PAGAMENTO_EXTRA_AN13 () "
        glbSQL &= "RETURNS @Result TABLE ( "
        glbSQL &= "  vlPagoBruto MONEY, "
        glbSQL &= "  vlPagoLiquido MONEY, "
        glbSQL &= "  vlRepasseConcedido MONEY, "
        glbSQL &= "  vlEstornoRepasseConcedido MONEY, "
        glbSQL &= "  vlPagamentoDocumentoExtra MONEY, "
        glbSQL &= "  vlEstornoPagamentoDocumentoExtra MONEY, "
        glbSQL &= "  vlPagamentoRestos MONEY, "
        glbSQL &= "  vlEstornoPagamentoRestos MONEY, "
        glbSQL &= "  vlPagamentoSubempenhoRestos MONEY, "
        glbSQL &= "  vlEstornoPagamentoSubempenhoRestos MONEY, "
        glbSQL &= "  vlRetencaoDocExtra MONEY, "
        glbSQL &= "  vlEstornoRetencaoDocExtra MONEY, "
        glbSQL &= "  vlRetencao MONEY, "
        glbSQL &= "  vlEstornoRetencao MONEY, "
        glbSQL &= "  vlDeducaoReceitaDocExtra MONEY, "
        glbSQL &= "  vlEstornoDeducaoReceitaDocExtra MONEY, "
        glbSQL &= "  vlDeducaoReceita MONEY, "
        glbSQL &= "  vlEstornoDeducaoReceita MONEY, "
        glbSQL &= "  vlLancamentoContabil MONEY, "
        glbSQL &= "  vlEstornoLancamentoContabil MONEY, "
        glbSQL &= "  vlArrecadacaoDocExtra MONEY, "
        glbSQL &= "  vlEstornoArrecadacaoDocExtra MONEY, "
        glbSQL &= "  vlArrecadacao MONEY, "
        glbSQL &= "  vlEstornoArrecadacao MONEY, "
        glbSQL &= "  cdUnidadeGestora SMALLINT, "
        glbSQL &= "  cdTipoMovimento SMALLINT, "
        glbSQL &= "  cdHistoricoSistema INT, "
        glbSQL &= "  cdHistoricoPadrao SMALLINT, "
        glbSQL &= "  cdContrapartida INT, "
        glbSQL &= "  nrSequencia INT, "
        glbSQL &= "  nrSequenciaSistema INT, "
        glbSQL &= "  cdContaContabil INT, "
        glbSQL &= "  dtMovimento DATETIME, "
        glbSQL &= "  dtMesEmissaoEmpenho SMALLINT, "
        glbSQL &= "  dtAnoEmissao SMALLINT, "
        glbSQL &= "  nrEmpenho VARCHAR(6), "
        glbSQL &= "  idEmpenho SMALLINT, "
        glbSQL &= "  nrSequenciaSubempenho SMALLINT, "
        glbSQL &= "  idEstorno INT, "
        glbSQL &= "  idFatoContabil INT, "
        glbSQL &= "  nrControleFatoContabil VARCHAR(10), "
        glbSQL &= "  idConjuntoLancamento INT, "
        glbSQL &= "  idLancamento INT, "
        glbSQL &= "  cdRetencao INT, "
        glbSQL &= "  cdFornecedor INT, "
        glbSQL &= "  nrComplHistorico INT, "
        glbSQL &= "  nrArtigoCaixa INT, "
        glbSQL &= "  nrDocumentoPagto MONEY, "
        glbSQL &= "  dtDocumento DATETIME, "
        glbSQL &= "  cdReceita INT, "
        glbSQL &= "  cdDespesa INT, "
        glbSQL &= "  inMovimentoRestos INT, "
        glbSQL &= "  TipoGrupoExtra INT ) "
        glbSQL &= "AS "
        glbSQL &= "  BEGIN "
        ' The primary key on (cdGrupoAssunto, cdContaContabil) and the NOT NULL columns make the
        ' INSERT raise an error, failing the whole function call, if DATAVIEW_GRUPO_ASSUNTO
        ' returns the same pair twice or a NULL in either column.
        glbSQL &= "      DECLARE @GrupoAssunto TABLE ( "
        glbSQL &= "        cdGrupoAssunto INT NOT NULL, "
        glbSQL &= "        cdContaContabil INT NOT NULL, "
        glbSQL &= "        PRIMARY KEY ( cdGrupoAssunto, cdContaContabil ) "
        glbSQL &= "      ) "
        glbSQL &= " "
        glbSQL &= "      INSERT INTO @GrupoAssunto "
        glbSQL &= "      SELECT cdGrupoAssunto, "
        glbSQL &= "             cdContaContabil "
        glbSQL &= "        FROM DATAVIEW_GRUPO_ASSUNTO "
        glbSQL &= "      INSERT INTO @Result "
        ' The body's query comes from the same builder as DATAVIEW_PAGAMENTO_EXTRA_AN13, called
        ' with False instead of True, so any change in that builder alters both objects.
        glbSQL &= funMonta_SQL_Pagamento_Extra_AN13(False)
        glbSQL &= " "
        glbSQL &= "      RETURN "
        glbSQL &= "  END; "

        ' The CREATE result is not checked either; after a successful DROP, a failed CREATE leaves
        ' no function at all.
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Padrao, glbPlataforma) <> 0 Then

        End If

        Return True

    End Function
    ''' <summary>
    ''' Each admitted MOVIMENTO row becomes one view row, with each amount column holding
    ''' vlMovimento or 0 according to its CASE. The outer SELECT combines these columns into gross
    ''' and net received values.
    ''' </summary>
    Private Function fun_DATAVIEW_Recebimento_Extra_AN13() As Boolean

        ' These lists are spliced only into the WHERE branches. The CASE columns and the first
        ' WHERE branch use literal group codes, so editing a list changes which rows appear but
        ' not how their amounts are classified.
        Dim sAG_Outras_Deducoes_ContasEsperadas As String
        Dim sAG_Outras_Contrapartidas_CronEsperadas As String

        ''' LISTA DE GRUPOS DE ASSUNTOS
        'AG_OUTRAS_DEDUCOES_ESPERADAS: PPA_PPA.2
        sAG_Outras_Deducoes_ContasEsperadas = 2 & "," & 1 & "," & 17 & "," & 13 '(cdGrupoAssunto IN (2,1,17,13)) '@GRUPO_ASSUNTO@.10000
        'AG_OUTRAS_CONTRAPARTIDAS_ESPERADAS:  @GRUPO_ASSUNTO@.10002
        sAG_Outras_Contrapartidas_CronEsperadas = 4 & "," & 5 & "," & 42 & "," & 43 '(cdGrupoAssunto IN (4,5,42,43))

        ' As with the function, a failed DROP is ignored, so the CREATE runs both on a first
        ' install and on reruns.
        glbSQL = "DROP VIEW DATAVIEW_RECEBIMENTO_EXTRA_AN13"
        If supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Padrao, glbPlataforma) <> 0 Then

        End If

        ' Gross adds only the four non-reversal columns, while net also subtracts each matching
        ' reversal. Example: a 445 row with history 455, cdRetencao 7 and 100 gives vlRetencao
        ' 100, so gross 100 and net 100. A 446 row with history 456 for 40 gives vlEstornoRetencao
        ' 40, so gross 0 and net -40. Summed, the two rows yield 100 and 60.
        glbSQL = "CREATE VIEW DATAVIEW_RECEBIMENTO_EXTRA_AN13 AS "
        glbSQL &= "SELECT (vlRepasseRecebido "
        glbSQL &= "        + vlRetencao "
        glbSQL &= "        + vlLancamentoContabil"
        glbSQL &= "        + vlPagamentoEmpenhosSemBanco) AS vlRecebidoBruto, "
        glbSQL &= "       (vlRepasseRecebido - vlEstornoRepasseRecebido"
        glbSQL &= "        + vlRetencao - vlEstornoRetencao "
        glbSQL &= "        + vlPagamentoEmpenhosSemBanco - vlEstornoPagamentoEmpenhosSemBanco"
        glbSQL &= "        + vlLancamentoContabil - vlEstornoLancamentoContabil) AS vlRecebidoLiquido, "
        glbSQL &= "       T.* "
        glbSQL &= "FROM   (SELECT "
        ' Transfer received: type 464 or 465 on an account in group 5 or 42. idEstorno 0 fills the
        ' normal column and 1 the reversal column; any other idEstorno value fills neither.
        glbSQL &= "                CASE WHEN M.cdTipoMovimento in (464,465)"
        glbSQL &= "                          AND EXISTS (SELECT TOP 1 1"
        glbSQL &= "                                      FROM DATAVIEW_GRUPO_ASSUNTO GA"
        glbSQL &= "                                      WHERE GA.cdContaContabil = M.cdContaContabil AND GA.cdGrupoAssunto IN (5,42)) "
        glbSQL &= "                     AND M.idEstorno = 0 THEN COALESCE(M.vlMovimento,0)"
        glbSQL &= "                ELSE 0 END AS vlRepasseRecebido,"
        glbSQL &= "                CASE WHEN M.cdTipoMovimento in (464,465)"
        glbSQL &= "                          AND EXISTS (SELECT TOP 1 1"
        glbSQL &= "                                      FROM DATAVIEW_GRUPO_ASSUNTO GA"
        glbSQL &= "                                      WHERE GA.cdContaContabil = M.cdContaContabil AND GA.cdGrupoAssunto IN (5,42)) "
        glbSQL &= "                     AND M.idEstorno = 1 THEN COALESCE(M.vlMovimento,0)"
        glbSQL &= "                ELSE 0 END AS vlEstornoRepasseRecebido,"
        ' Accounting entry: type 464 counts as normal and 465 as reversal, but only when neither
        ' the account nor the counterpart belongs to groups 4, 5, 42 or 43. This keeps these
        ' amounts apart from the transfer columns above, which need the account in group 5 or 42.
        glbSQL &= "               CASE WHEN M.cdTipoMovimento = 464 "
        glbSQL &= "                    AND NOT EXISTS (SELECT TOP 1 cdGrupoAssunto"
        glbSQL &= "                                    FROM DATAVIEW_GRUPO_ASSUNTO GA"
        glbSQL &= "                                    WHERE GA.cdContaContabil = M.cdContaContabil AND GA.cdGrupoAssunto  IN (4,5,43,42))"
        glbSQL &= "                    AND NOT EXISTS (SELECT TOP 1 cdGrupoAssunto"
        glbSQL &= "                                    FROM DATAVIEW_GRUPO_ASSUNTO GA"
        glbSQL &= "                                    WHERE GA.cdContaContabil = M.cdContrapartida AND GA.cdGrupoAssunto  IN (4,5,43,42))"
        glbSQL &= "                    THEN COALESCE(M.vlMovimento, 0) "
        glbSQL &= "               ELSE 0 END AS vlLancamentoContabil, "
        glbSQL &= "               CASE WHEN M.cdTipoMovimento = 465 "
        glbSQL &= "                    AND NOT EXISTS (SELECT TOP 1 cdGrupoAssunto"
        glbSQL &= "                                    FROM DATAVIEW_GRUPO_ASSUNTO GA"
        glbSQL &= "                                    WHERE GA.cdContaContabil = M.cdContaContabil AND GA.cdGrupoAssunto  IN (4,5,43,42))"
        glbSQL &= "                    AND NOT EXISTS (SELECT TOP 1 cdGrupoAssunto"
        glbSQL &= "                                    FROM DATAVIEW_GRUPO_ASSUNTO GA"
        glbSQL &= "                                    WHERE GA.cdContaContabil = M.cdContrapartida AND GA.cdGrupoAssunto  IN (4,5,43,42))"
        glbSQL &= "                    THEN COALESCE(M.vlMovimento, 0) "
        glbSQL &= "               ELSE 0 END AS vlEstornoLancamentoContabil, "
        ' Retention amounts need history 455 (normal) or 456 (reversal) and a positive cdRetencao.
        ' Rows with cdRetencao exactly 0 go to the vlPagamentoEmpenhosSemBanco columns, whatever
        ' their history. Types 445 and 453 are the normal side; 446 and 454 are the reversal side.
        glbSQL &= "               CASE WHEN M.cdTipoMovimento IN (445, 453) AND M.cdHistoricoSistema = 455 AND M.cdretencao > 0 THEN COALESCE(M.vlMovimento, 0) "
        glbSQL &= "               ELSE 0 END AS vlRetencao, "
        glbSQL &= "               CASE WHEN M.cdTipoMovimento IN (446, 454) AND M.cdHistoricoSistema = 456 AND M.cdretencao > 0 THEN COALESCE(M.vlMovimento, 0) "
        glbSQL &= "               ELSE 0 END AS vlEstornoRetencao, "
        glbSQL &= "               CASE WHEN M.cdTipoMovimento IN (445, 453) AND M.cdretencao = 0 THEN COALESCE(M.vlMovimento, 0) "
        glbSQL &= "               ELSE 0 END AS vlPagamentoEmpenhosSemBanco, "
        glbSQL &= "               CASE WHEN M.cdTipoMovimento IN (446, 454) AND M.cdretencao = 0 THEN COALESCE(M.vlMovimento, 0) "
        glbSQL &= "               ELSE 0 END AS vlEstornoPagamentoEmpenhosSemBanco, "
        ' These restos cancellation columns are exposed through T.* but take no part in
        ' vlRecebidoBruto or vlRecebidoLiquido.
        glbSQL &= "               CASE WHEN M.cdTipoMovimento = 453 AND M.cdHistoricoSistema = 536 AND M.cdHistoricoPadrao = 576 THEN COALESCE(M.vlMovimento, 0) "
        glbSQL &= "               ELSE 0 END AS vlCancelamentoRestos, "
        glbSQL &= "               CASE WHEN M.cdTipoMovimento = 454 AND M.cdHistoricoSistema = 537 AND M.cdHistoricoPadrao = 577 THEN COALESCE(M.vlMovimento, 0) "
        glbSQL &= "               ELSE 0 END AS vlEstornoCancelamentoRestos, "
        glbSQL &= "               M.cdUnidadeGestora, "
        glbSQL &= "               M.cdTipoMovimento, "
        glbSQL &= "               M.cdHistoricoSistema, "
        glbSQL &= "               M.cdHistoricoPadrao, "
        glbSQL &= "               M.nrSequencia, "
        glbSQL &= "               M.nrSequenciaSistema, "
        ' The reported account depends on the row kind, tested in order. Retention rows (445, 446,
        ' 453 or 454 with history 455 or 456) take the joined retention's account. Other 464, 465,
        ' 453 or 454 rows take the counterpart, and the rest keep their own account. A 453 row
        ' with history 455 therefore takes R's account; when no retention matches, the LEFT JOIN
        ' gives NULL, which COALESCE turns into 0.
        glbSQL &= "               COALESCE(CASE WHEN M.cdTipoMovimento IN (445, 446, 453, 454) AND M.cdHistoricoSistema IN (455, 456) THEN R.cdContaContabil "
        glbSQL &= "                             WHEN M.cdTipoMovimento IN (464, 465, 453, 454) THEN M.cdContrapartida"
        glbSQL &= "                             ELSE M.cdContaContabil "
        glbSQL &= "                         END, 0) cdContaContabil, "
        glbSQL &= "               M.dtMovimento, "
        glbSQL &= "               M.dtMesEmissaoEmpenho, "
        glbSQL &= "               M.dtAnoEmissao, "
        glbSQL &= "               M.nrEmpenho, "
        glbSQL &= "               M.idEmpenho, "
        glbSQL &= "               M.nrSequenciaSubempenho, "
        glbSQL &= "               M.idEstorno, "
        glbSQL &= "               M.cdContrapartida, "
        glbSQL &= "               M.idFatoContabil, "
        glbSQL &= "               M.nrControleFatoContabil, "
        glbSQL &= "               M.idConjuntoLancamento, "
        glbSQL &= "               M.idLancamento, M.cdRetencao, "
        glbSQL &= "               M.cdFornecedor, M.nrComplHistorico, M.nrArtigoCaixa, M.nrDocumentoPagto, M.dtDocumento,"
        glbSQL &= "               M.cdReceita, M.cdDespesa,"
        ' Flags restos: 1 when the commitment year is positive and earlier than the movement's
        ' year, for example emission in year Y-1 and movement in year Y. A zero emission year
        ' always gives 0.
        glbSQL &= "               CASE WHEN M.DtAnoEmissao > 0 AND M.DtAnoEmissao < YEAR(M.DtMovimento) THEN 1 "
        glbSQL &= "               ELSE 0 END AS inMovimentoRestos, "
        ' Group type, where the first match wins. Any nonzero cdRetencao gives 1, even on a 464
        ' transfer row. A 464 or 465 row on a group 5 or 42 account gives 5, and everything else
        ' gives 2.
        glbSQL &= "               CASE WHEN M.cdRetencao <> 0 THEN 1 "
        glbSQL &= "                    WHEN M.cdTipoMovimento in (464,465)"
        glbSQL &= "                         AND EXISTS (SELECT TOP 1 1"
        glbSQL &= "                                     FROM DATAVIEW_GRUPO_ASSUNTO GA"
        glbSQL &= "                                     WHERE GA.cdContaContabil = M.cdContaContabil AND GA.cdGrupoAssunto IN (5,42)) THEN 5"
        glbSQL &= "               ELSE 2 END AS TipoGrupoExtra "
        glbSQL &= "        FROM   MOVIMENTO M "
        ' The LEFT JOIN keeps movements that have no retention; every R row sharing the cdRetencao
        ' joins, producing one view row per match.
        glbSQL &= "        LEFT JOIN DATAVIEW_PPARETENCAO_TODA_SITUACAO R "
        glbSQL &= "               ON R.cdRetencao = M.cdRetencao "
        ' Only when funLocalizaAtualizacao(452) returns True does the join also require R's unit
        ' to equal the one funRetornacdUGRetencao returns for the movement's unit and
        ' glbExercicio. The PPA database name is built from glbPrefixoPPA, and both values are
        ' pasted directly into the SQL text.
        If funLocalizaAtualizacao(452) Then
            glbSQL &= "            AND R.cdUnidadeGestora = " & glbPrefixoPPA & "PPA.dbo.funRetornacdUGRetencao(M.cdUnidadeGestora," & glbExercicio & ") "
        End If

        ' Only movements with idBcteFinanceiro N or M and a nonzero amount enter, and each must
        ' also match at least one of the five OR branches that follow.
        glbSQL &= "        WHERE  M.idBcteFinanceiro IN ('N', 'M') "
        glbSQL &= "               AND M.vlMovimento <> 0 "
        glbSQL &= "               AND ( "
        ' Branch one: a 464 or 465 transfer whose account is in group 5 or 42 and whose
        ' counterpart is in group 1, 2, 13 or 17.
        glbSQL &= "                  (M.cdTipoMovimento IN (464,465) "
        glbSQL &= "                   AND EXISTS (SELECT TOP 1 1"
        glbSQL &= "                                FROM DATAVIEW_GRUPO_ASSUNTO GA"
        glbSQL &= "                                WHERE ga.cdContaContabil = M.cdContaContabil"
        glbSQL &= "                                  AND GA.cdGrupoAssunto IN (5,42)) "
        glbSQL &= "                   AND EXISTS (SELECT 1"
        glbSQL &= "                               FROM dataview_grupo_assunto GA"
        glbSQL &= "                               WHERE ga.cdContaContabil = M.cdContrapartida"
        glbSQL &= "                                 AND ga.cdgrupoassunto IN (1,2,13,17 ) "
        glbSQL &= "                          ) )"
        ' Branch two: retention-history rows of the four payment types, admitted without any group
        ' test.
        glbSQL &= "                OR (M.cdTipoMovimento IN (445, 446, 453, 454) AND M.cdHistoricoSistema IN (455, 456))"
        ' Branch three: the same four types with any other history, excluding standard histories
        ' 836, 837, 576 and 577. It applies only when neither the account nor the counterpart is
        ' in the deduction groups list.
        glbSQL &= "                OR (M.cdTipoMovimento IN (453, 454,445,446) AND M.cdHistoricoSistema NOT IN (455,456)  "
        glbSQL &= "                    AND (M.cdHistoricoPadrao <> 836) AND (M.cdHistoricoPadrao <> 837) "
        glbSQL &= "                    AND (M.cdHistoricoPadrao <> 576) AND (M.cdHistoricoPadrao <> 577) "
        glbSQL &= "                         AND NOT EXISTS (SELECT TOP 1 1 "
        glbSQL &= "                                         FROM   DATAVIEW_GRUPO_ASSUNTO GA "
        glbSQL &= "                                         WHERE  GA.cdContaContabil = M.cdContaContabil "
        glbSQL &= "                                                AND GA.cdGrupoAssunto IN (" & sAG_Outras_Deducoes_ContasEsperadas & "))"
        glbSQL &= "                         AND NOT EXISTS (SELECT TOP 1 1 "
        glbSQL &= "                                         FROM   DATAVIEW_GRUPO_ASSUNTO GA "
        glbSQL &= "                                         WHERE  GA.cdContaContabil = M.CdContraPartida "
        glbSQL &= "                                                AND GA.cdGrupoAssunto IN (" & sAG_Outras_Deducoes_ContasEsperadas & ")) ) "
        'RECEBIMENTO - CONTRA PARTIDA - CONTA DE DEDUCAO / RECEITA
        glbSQL &= "                OR (M.cdTipoMovimento = " & 464
        ' Branch four, for type 464: the fact must be 86, 135 or 85, or 87 or 88 on a commitment
        ' from a year before glbExercicio with idEmpenho 1. The account must be in the deduction
        ' groups, and the counterpart must be in neither list.
        glbSQL &= "                    AND (M.idFatoContabil IN( " & 86 _
                & "," & 135 _
                & "," & 85 _
                & ") "
        glbSQL &= "                          OR (M.idFatoContabil IN (" & 87 _
                & "," & 88 _
                & ") AND M.dtAnoEmissao < " & glbExercicio & " AND M.idEmpenho = 1))"
        glbSQL &= "                    AND EXISTS (SELECT TOP 1 1 "
        glbSQL &= "                                FROM   DATAVIEW_GRUPO_ASSUNTO GA "
        glbSQL &= "                                WHERE  GA.cdContaContabil = M.cdContaContabil "
        glbSQL &= "                                  AND GA.cdGrupoAssunto IN (" & sAG_Outras_Deducoes_ContasEsperadas & ")) "
        glbSQL &= "                    AND NOT EXISTS (SELECT TOP 1 1 "
        glbSQL &= "                                    FROM   DATAVIEW_GRUPO_ASSUNTO GA "
        glbSQL &= "                                    WHERE  GA.cdContaContabil = M.cdContrapartida "
        glbSQL &= "                                           AND GA.cdGrupoAssunto IN (" & sAG_Outras_Deducoes_ContasEsperadas & "," & sAG_Outras_Contrapartidas_CronEsperadas & "))) "

        'ENCARGOS  - TED
        glbSQL &= "                OR (M.cdTipoMovimento = " & 465
        ' Branch five, for type 465: fact 95 or 136 and idEstorno 1, with the same account and
        ' counterpart group tests as branch four.
        glbSQL &= "                    AND M.idFatoContabil IN (" & 95 _
                & "," & 136 & ") AND M.idEstorno = 1"
        glbSQL &= "                    AND EXISTS (SELECT TOP 1 1 "
        glbSQL &= "                                FROM   DATAVIEW_GRUPO_ASSUNTO GA "
        glbSQL &= "                                WHERE  GA.cdContaContabil = M.cdContaContabil "
        glbSQL &= "                                  AND GA.cdGrupoAssunto IN (" & sAG_Outras_Deducoes_ContasEsperadas & ")) "
        glbSQL &= "                    AND NOT EXISTS (SELECT TOP 1 1 "
        glbSQL &= "                                    FROM   DATAVIEW_GRUPO_ASSUNTO GA "
        glbSQL &= "                                    WHERE  GA.cdContaContabil = M.cdContrapartida "
        ' The closing parentheses end the last NOT EXISTS, branch five, the OR group and the inner
        ' SELECT, which becomes derived table T. A new branch must keep this balance, or the
        ' CREATE VIEW fails.
        glbSQL &= "                                           AND GA.cdGrupoAssunto IN (" & sAG_Outras_Deducoes_ContasEsperadas & "," & sAG_Outras_Contrapartidas_CronEsperadas & "))))) T "

        ' The CREATE result is ignored and True is returned, so an error in the built text shows
        ' up only as a missing view.
        If supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Padrao, glbPlataforma) <> 0 Then

        End If

        Return True

    End Function

#End Region
    ''' <summary>
    ''' Removes DATAVIEW_PAGAMENTO_EXTRA and recreates nothing; a failed DROP is ignored and True is
    ''' returned either way.
    ''' </summary>
    Private Function fun_DATAVIEW_Pagamento_Extra() As Boolean

        glbSQL = "DROP VIEW DATAVIEW_PAGAMENTO_EXTRA"
        If supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Padrao, glbPlataforma) <> 0 Then

        End If

        Return True

    End Function
    ''' <summary>
    ''' Recreates DATAVIEW_PAGAMENTO_EXTRA_AN13 from the SELECT that
    ''' funMonta_SQL_Pagamento_Extra_AN13 builds when passed True, the counterpart of the False call
    ''' used for FC_PAGAMENTO_EXTRA_AN13. Unlike that function, it runs without any column-existence
    ''' check.
    ''' </summary>
    Private Function fun_DATAVIEW_Pagamento_Extra_An13() As Boolean
        Dim sAG_Outras_Deducoes_ContasEsperadas As String
        Dim sAG_Outras_Contrapartidas_CronEsperadas As String

        ''' LISTA DE GRUPOS DE ASSUNTOS
        'AG_OUTRAS_DEDUCOES_ESPERADAS: PPA_PPA.2
        sAG_Outras_Deducoes_ContasEsperadas = 2 & "," & 1 & "," & 17 & "," & 13 '(cdGrupoAssunto IN (2,1,17,13)) '@GRUPO_ASSUNTO@.10000
        'AG_OUTRAS_CONTRAPARTIDAS_ESPERADAS:  @GRUPO_ASSUNTO@.10002
        sAG_Outras_Contrapartidas_CronEsperadas = 4 & "," & 5 & "," & 42 & "," & 43 '(cdGrupoAssunto IN (4,5,42,43))

        ' The DROP lets a rerun replace the view, and its failure is ignored.
        glbSQL = "DROP VIEW DATAVIEW_PAGAMENTO_EXTRA_AN13"
        If supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Padrao, glbPlataforma) <> 0 Then

        End If

        glbSQL = "CREATE VIEW DATAVIEW_PAGAMENTO_EXTRA_AN13 AS "
        glbSQL &= funMonta_SQL_Pagamento_Extra_AN13(True)
        ' The CREATE result is discarded too, and True is returned regardless.
        If supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Padrao, glbPlataforma) <> 0 Then

        End If

        Return True

    End Function

#End Region

End Module
