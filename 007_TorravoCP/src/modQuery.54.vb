' Rebuilds the database view QuerySldMovtoTransferenciaFinanceira, which totals transfer movement
' amounts for each financial transfer record by movement type code. funCriaViewSldTransfFinanceira
' first drops any existing view. It then runs three TOP 1 probes, one against the movement
' connection and two against the glbDataBasePAODBC connection, and returns early unless every
' probe succeeds. Only then does it assemble the CREATE VIEW statement and execute it. All steps
' share the globals glbSQL and glbSnapShot. Each successful probe must close glbSnapShot before
' the next probe reuses glbSQL.
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports SULibrary

Imports writeBD = GARMETIX.Financeira.Dados
Imports CP = GARMETIX.Financeira.CP.Dominio
Imports PP = GARMETIX.Financeira.Dominio

Partial Public Module modQuery


#Region "Demonstrativo Financeiro 20129"
#Region "Criação da Query Saldo Movimentação de Transferências Financeiras Destinadas"

    ''' <summary>
    ''' Returns True both when the view is created and when a probe fails and the function exits
    ''' early, so the result does not tell which of the two happened. Because the DROP runs before
    ''' the probes, an early exit leaves the database with no view of this name.
    ''' </summary>
    Public Function funCriaViewSldTransfFinanceira() As Boolean

        ' Only the starting value; every exit path below overwrites it with True.
        funCriaViewSldTransfFinanceira = False

        ' Eliminar a VIEW caso já exista
        If Not supCreateRecordset("DROP VIEW QuerySldMovtoTransferenciaFinanceira", 128, _
                                  glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.TP_EXECUTE, glbPlataforma) Then
        End If


        ' Testar se existe a tabela MovimentoTransferencia com o campo idTransferenciaFinanceiraFR
        glbSQL = "SELECT TOP 1 idTransferenciaFinanceiraFR FROM MovimentoTransferencia"

        ' The probe succeeds only if MovimentoTransferencia and its idTransferenciaFinanceiraFR
        ' column both exist, because the view joins on that column. If the SELECT fails, no view
        ' is created.
        If Not supCreateRecordset(glbSQL, 128, _
                                  Nothing, glbDatabaseMvtoODBC, TipoRecordset.TP_SNAPSHOT, glbPlataforma) Then
            funCriaViewSldTransfFinanceira = True
            Exit Function
        End If

        ' A successful snapshot probe leaves glbSnapShot open, so it is closed here before glbSQL
        ' and the snapshot are used by the next probe.
        glbSnapShot.Close()

        ' Testar se existe a tabela PPATransferenciaFinanceiraFR
        glbSQL = "SELECT TOP 1 1 FROM PPATransferenciaFinanceiraFR"

        ' Existence check only, against the glbDataBasePAODBC connection rather than the movement
        ' connection used by the first probe.
        If Not supCreateRecordset(glbSQL, 128, _
                                  Nothing, glbDataBasePAODBC, TipoRecordset.TP_SNAPSHOT, glbPlataforma) Then
            funCriaViewSldTransfFinanceira = True
            Exit Function
        End If

        glbSnapShot.Close()

        ' Testar se existe a tabela PPATransferenciaFinanceiraFR com o campo dtAnoExercicio
        glbSQL = "SELECT TOP 1 dtAnoExercicio FROM PPATransferenciaFinanceiraFR"

        ' The view itself never selects dtAnoExercicio. The column only gates whether the view is
        ' created.
        If Not supCreateRecordset(glbSQL, 128, _
                                  Nothing, glbDataBasePAODBC, TipoRecordset.TP_SNAPSHOT, glbPlataforma) Then
            funCriaViewSldTransfFinanceira = True
            Exit Function
        End If

        ' Closes the last probe's snapshot so that no recordset is left open while the CREATE
        ' statement runs.
        glbSnapShot.Close()

        '------------------------------------------------------------------------------------------
        ' Construção da instrução SQL de seleção (VIEW)
        '------------------------------------------------------------------------------------------
        ' Construir a instrução SQL de criação da VIEW "QuerySldMovtoTransferenciaFinanceira"
        glbSQL = "CREATE VIEW QuerySldMovtoTransferenciaFinanceira "

        ' Every appended fragment starts with spaces, so tokens from consecutive fragments never
        ' run together in the final statement.
        glbSQL = glbSQL & " AS"

        glbSQL = glbSQL & "   SELECT"
        ' These COALESCE defaults apply when the LEFT JOIN below finds no movement. A transfer
        ' record with no movement of a listed type still yields one row, with CdUnidadeGestora -1,
        ' zero sequence numbers and dtMovimento at 1900-01-01.
        glbSQL = glbSQL & "     COALESCE(MovimentoTransferencia.cdunidadegestora, -1)                        AS CdUnidadeGestora,"
        glbSQL = glbSQL & "     COALESCE(MovimentoTransferencia.NrSequencia, 0)                              AS NrSequencia,"
        glbSQL = glbSQL & "     COALESCE(MovimentoTransferencia.dtMovimento, CAST('01/01/1900' AS DATETIME)) AS dtMovimento,"
        glbSQL = glbSQL & "     COALESCE(MovimentoTransferencia.nrSequenciaTransferencia, 0)                 AS nrSequenciaTransferencia,"
        glbSQL = glbSQL & "     COALESCE(MovimentoTransferencia.NrSequenciaSistema, 0)                       AS NrSequenciaSistema,"
        ' Codes 660–669 map to 1 and everything else to 2. A transfer with no movement also gets
        ' 2, because its NULL code fails the IN test and falls to ELSE. The 66x codes are the ones
        ' summed into the "Concedida" columns and the 65x codes into the "Recebida" columns.
        glbSQL = glbSQL & "     CASE WHEN cdTipoMovimentoTransferencia IN (660,661,662,663,664,665,666,667,668,669) THEN 1 ELSE 2 END AS inTipoTransferencia, "
        glbSQL = glbSQL & "     QueryTransferenciaFinanceiraFR.idTransferenciaFinanceiraFR,"
        glbSQL = glbSQL & "     QueryTransferenciaFinanceira.cdTransferenciaFinanceira,"
        glbSQL = glbSQL & "     QueryTransferenciaFinanceira.idTransferenciaFinanceira,"
        glbSQL = glbSQL & "     QueryTransferenciaFinanceira.cdOrgaoUGOrigem,"
        glbSQL = glbSQL & "     QueryTransferenciaFinanceira.cdOrgaoUGDestino,"
        ' The registered transfer amount is exposed unchanged; it is also listed in GROUP BY so
        ' that it can appear here without aggregation.
        glbSQL = glbSQL & "     QueryTransferenciaFinanceira.vlTransferido                                   AS VlTransferenciaCadastro,"
        ' A missing movement month becomes 0, and the same expression is repeated in GROUP BY.
        glbSQL = glbSQL & "     COALESCE(MovimentoTransferencia.dtmestransferencia, 0)                       AS dtMesTransferencia,"

        glbSQL = glbSQL & "     "
        ' Adds codes 660 and 650 and subtracts 664 and 655. Because GROUP BY includes the type
        ' code, each output row carries only one type. For example, a 660 movement of 100 and a
        ' 664 movement of 30 appear as two rows, with 100 and -30; a consumer must sum across rows
        ' to get 70.
        glbSQL = glbSQL & "     SUM(CASE MovimentoTransferencia.cdTipoMovimentoTransferencia"
        glbSQL = glbSQL & "           WHEN 660 THEN vlMovimentoTransferencia"
        glbSQL = glbSQL & "           WHEN 650 THEN vlMovimentoTransferencia"
        glbSQL = glbSQL & "           WHEN 664 THEN vlMovimentoTransferencia * (-1)"
        glbSQL = glbSQL & "           WHEN 655 THEN vlMovimentoTransferencia * (-1)"
        glbSQL = glbSQL & "           ELSE 0"
        glbSQL = glbSQL & "         END)                                                                     AS VlProgramacaoInicial,"

        ' This is the 66x half of the column above, so its value plus VlProgramacaoInicialRecebida
        ' equals VlProgramacaoInicial on every row.
        glbSQL = glbSQL & "     SUM (CASE MovimentoTransferencia.cdTipoMovimentoTransferencia"
        glbSQL = glbSQL & "         WHEN 660 THEN vlMovimentoTransferencia"
        glbSQL = glbSQL & "         WHEN 664 THEN vlMovimentoTransferencia * (-1)"
        glbSQL = glbSQL & "         ELSE 0"
        glbSQL = glbSQL & "       END)                                                                      AS VlProgramacaoInicialConcedida,"

        ' This is the 65x half: 650 adds and 655 subtracts.
        glbSQL = glbSQL & "     SUM (CASE MovimentoTransferencia.cdTipoMovimentoTransferencia"
        glbSQL = glbSQL & "         WHEN 650 THEN vlMovimentoTransferencia"
        glbSQL = glbSQL & "         WHEN 655 THEN vlMovimentoTransferencia * (-1)"
        glbSQL = glbSQL & "         ELSE 0"
        glbSQL = glbSQL & "       END)                                                                      AS VlProgramacaoInicialRecebida,"

        glbSQL = glbSQL & "     "
        ' Additions follow the same pattern as the initial amounts: 661 and 651 add, while 665 and
        ' 656 subtract.
        glbSQL = glbSQL & "     SUM(CASE MovimentoTransferencia.cdTipoMovimentoTransferencia"
        glbSQL = glbSQL & "           WHEN 661 THEN vlMovimentoTransferencia"
        glbSQL = glbSQL & "           WHEN 651 THEN vlMovimentoTransferencia"
        glbSQL = glbSQL & "           WHEN 665 THEN vlMovimentoTransferencia * (-1)"
        glbSQL = glbSQL & "           WHEN 656 THEN vlMovimentoTransferencia * (-1)"
        glbSQL = glbSQL & "           ELSE 0"
        glbSQL = glbSQL & "         END)                                                                     AS VlProgramacaoAdicoes,"

        glbSQL = glbSQL & "     "
        ' The 66x part of the additions.
        glbSQL = glbSQL & "     SUM (CASE MovimentoTransferencia.cdTipoMovimentoTransferencia"
        glbSQL = glbSQL & "          WHEN 661 THEN vlMovimentoTransferencia"
        glbSQL = glbSQL & "          WHEN 665 THEN vlMovimentoTransferencia * (-1)"
        glbSQL = glbSQL & "          ELSE 0"
        glbSQL = glbSQL & "        END)                                                                      AS VlProgramacaoAdicoesConcedida,"

        ' The 65x part of the additions.
        glbSQL = glbSQL & "     SUM (CASE MovimentoTransferencia.cdTipoMovimentoTransferencia"
        glbSQL = glbSQL & "          WHEN 651 THEN vlMovimentoTransferencia"
        glbSQL = glbSQL & "          WHEN 656 THEN vlMovimentoTransferencia * (-1)"
        glbSQL = glbSQL & "          ELSE 0"
        glbSQL = glbSQL & "        END)                                                                      AS VlProgramacaoAdicoesRecebida,"

        ' Reductions are stored as positive sums: 662 and 652 add, while 666 and 657 subtract.
        glbSQL = glbSQL & "     SUM(CASE MovimentoTransferencia.cdTipoMovimentoTransferencia"
        glbSQL = glbSQL & "           WHEN 662 THEN vlMovimentoTransferencia"
        glbSQL = glbSQL & "           WHEN 652 THEN vlMovimentoTransferencia"
        glbSQL = glbSQL & "           WHEN 666 THEN vlMovimentoTransferencia * (-1)"
        glbSQL = glbSQL & "           WHEN 657 THEN vlMovimentoTransferencia * (-1)"
        glbSQL = glbSQL & "           ELSE 0"
        glbSQL = glbSQL & "         END)                                                                     AS VlProgramacaoReducoes,"

        ' The 66x part of the reductions.
        glbSQL = glbSQL & "     SUM (CASE MovimentoTransferencia.cdTipoMovimentoTransferencia"
        glbSQL = glbSQL & "          WHEN 662 THEN vlMovimentoTransferencia"
        glbSQL = glbSQL & "          WHEN 666 THEN vlMovimentoTransferencia * (-1)"
        glbSQL = glbSQL & "          ELSE 0"
        glbSQL = glbSQL & "        END)                                                                      AS VlProgramacaoReducoesConcedida,"

        ' The 65x part of the reductions.
        glbSQL = glbSQL & "     SUM (CASE MovimentoTransferencia.cdTipoMovimentoTransferencia"
        glbSQL = glbSQL & "          WHEN 652 THEN vlMovimentoTransferencia"
        glbSQL = glbSQL & "          WHEN 657 THEN vlMovimentoTransferencia * (-1)"
        glbSQL = glbSQL & "          ELSE 0"
        glbSQL = glbSQL & "        END)                                                                      AS VlProgramacaoReducoesRecebida,"

        ' Computes initial plus additions minus reductions, so the reduction signs are inverted
        ' here: 662 and 652 are negative, 666 and 657 positive. For example, a 660 row of 100
        ' gives 100 and a 662 row of 20 gives -20, for a net of 80 once the rows are summed.
        glbSQL = glbSQL & "     SUM(CASE MovimentoTransferencia.cdTipoMovimentoTransferencia"
        glbSQL = glbSQL & "           WHEN 660 THEN vlMovimentoTransferencia"
        glbSQL = glbSQL & "           WHEN 650 THEN vlMovimentoTransferencia"
        glbSQL = glbSQL & "           WHEN 661 THEN vlMovimentoTransferencia"
        glbSQL = glbSQL & "           WHEN 651 THEN vlMovimentoTransferencia"
        glbSQL = glbSQL & "           WHEN 662 THEN vlMovimentoTransferencia * (-1)"
        glbSQL = glbSQL & "           WHEN 652 THEN vlMovimentoTransferencia * (-1)"
        glbSQL = glbSQL & "           WHEN 664 THEN vlMovimentoTransferencia * (-1)"
        glbSQL = glbSQL & "           WHEN 655 THEN vlMovimentoTransferencia * (-1)"
        glbSQL = glbSQL & "           WHEN 665 THEN vlMovimentoTransferencia * (-1)"
        glbSQL = glbSQL & "           WHEN 656 THEN vlMovimentoTransferencia * (-1)"
        glbSQL = glbSQL & "           WHEN 666 THEN vlMovimentoTransferencia"
        glbSQL = glbSQL & "           WHEN 657 THEN vlMovimentoTransferencia"
        glbSQL = glbSQL & "           ELSE 0"
        glbSQL = glbSQL & "         END)                                                                     AS VlProgramacaoLiquido,"

        glbSQL = glbSQL & "     "
        ' The same net as VlProgramacaoLiquido restricted to the 65x codes;
        ' VlProgramacaoLiquidoConcedido below covers the 66x codes, and the two always add up to
        ' it.
        glbSQL = glbSQL & "     SUM(CASE MovimentoTransferencia.cdTipoMovimentoTransferencia"
        glbSQL = glbSQL & "           WHEN 650 THEN vlMovimentoTransferencia"
        glbSQL = glbSQL & "           WHEN 651 THEN vlMovimentoTransferencia"
        glbSQL = glbSQL & "           WHEN 652 THEN vlMovimentoTransferencia * (-1)"
        glbSQL = glbSQL & "           WHEN 655 THEN vlMovimentoTransferencia * (-1)"
        glbSQL = glbSQL & "           WHEN 656 THEN vlMovimentoTransferencia * (-1)"
        glbSQL = glbSQL & "           WHEN 657 THEN vlMovimentoTransferencia"
        glbSQL = glbSQL & "           ELSE 0"
        glbSQL = glbSQL & "         END)                                                                     AS VlProgramacaoLiquidoRecebido,"

        glbSQL = glbSQL & "     "
        ' The net for the 66x codes only.
        glbSQL = glbSQL & "     SUM(CASE MovimentoTransferencia.cdTipoMovimentoTransferencia"
        glbSQL = glbSQL & "           WHEN 660 THEN vlMovimentoTransferencia"
        glbSQL = glbSQL & "           WHEN 661 THEN vlMovimentoTransferencia"
        glbSQL = glbSQL & "           WHEN 662 THEN vlMovimentoTransferencia * (-1)"
        glbSQL = glbSQL & "           WHEN 664 THEN vlMovimentoTransferencia * (-1)"
        glbSQL = glbSQL & "           WHEN 665 THEN vlMovimentoTransferencia * (-1)"
        glbSQL = glbSQL & "           WHEN 666 THEN vlMovimentoTransferencia"
        glbSQL = glbSQL & "           ELSE 0"
        glbSQL = glbSQL & "         END)                                                                     AS VlProgramacaoLiquidoConcedido,"

        glbSQL = glbSQL & "     "
        ' For a transfer with no movement, the CASE falls to ELSE 0, so the sum is already 0. The
        ' COALESCE matters only when a matched row has a NULL amount, which the unwrapped
        ' Programacao sums above would return as NULL.
        glbSQL = glbSQL & "     COALESCE(SUM(CASE cdTipoMovimentoTransferencia"
        glbSQL = glbSQL & "                    WHEN 663 THEN vlMovimentoTransferencia"
        glbSQL = glbSQL & "                    WHEN 667 THEN vlMovimentoTransferencia * (-1)"
        glbSQL = glbSQL & "                  ELSE 0"
        glbSQL = glbSQL & "                  END), 0)                                                        AS VlLiquidoTransferenciaConcedida,"

        glbSQL = glbSQL & "     "
        ' Mirrors the column above for the 65x codes: 653 adds and its reversal 658 subtracts.
        glbSQL = glbSQL & "     COALESCE(SUM(CASE cdTipoMovimentoTransferencia"
        glbSQL = glbSQL & "                    WHEN 653 THEN vlMovimentoTransferencia"
        glbSQL = glbSQL & "                    WHEN 658 THEN vlMovimentoTransferencia * (-1)"
        glbSQL = glbSQL & "                  ELSE 0"
        glbSQL = glbSQL & "                  END), 0)                                                        AS VlLiquidoTransferenciaRecebida,"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & "     COALESCE(SUM(CASE cdTipoMovimentoTransferencia"
        ' Code 667 is counted positive here, while the net column above subtracts it, so this
        ' column reports the size of the reversals on their own.
        glbSQL = glbSQL & "                    WHEN 667 THEN vlMovimentoTransferencia"
        glbSQL = glbSQL & "                    ELSE 0"
        glbSQL = glbSQL & "                  END), 0)                                                        AS VlEstornosConcessao,"
        glbSQL = glbSQL & " "
        ' Code 658 counted positive, matching 667 above on the 65x side.
        glbSQL = glbSQL & "     COALESCE(SUM(CASE cdTipoMovimentoTransferencia"
        glbSQL = glbSQL & "                    WHEN 658 THEN vlMovimentoTransferencia"
        glbSQL = glbSQL & "                    ELSE 0"
        glbSQL = glbSQL & "                  END), 0)                                                        AS VlEstornosRecebimento,"
        glbSQL = glbSQL & " "
        ' 668 adds and 669 subtracts, which is the same add-then-reverse pairing as 663 and 667.
        glbSQL = glbSQL & "     COALESCE(SUM(CASE cdTipoMovimentoTransferencia"
        glbSQL = glbSQL & "                    WHEN 668 THEN vlMovimentoTransferencia"
        glbSQL = glbSQL & "                    WHEN 669 THEN vlMovimentoTransferencia * (-1)"
        glbSQL = glbSQL & "                    ELSE 0"
        glbSQL = glbSQL & "                  END), 0)                                                        AS VlLiquidoDevolucaoConcessao,"
        glbSQL = glbSQL & " "
        ' The 65x counterpart: 654 adds and 659 subtracts.
        glbSQL = glbSQL & "     COALESCE(SUM(CASE cdTipoMovimentoTransferencia"
        glbSQL = glbSQL & "                    WHEN 654 THEN vlMovimentoTransferencia"
        glbSQL = glbSQL & "                    WHEN 659 THEN vlMovimentoTransferencia * (-1)"
        glbSQL = glbSQL & "                    ELSE 0"
        glbSQL = glbSQL & "                  END), 0)                                                        AS VlLiquidoDevolucaoRecebimento,                 "

        glbSQL = glbSQL & "                                   "
        ' Reports 669 on its own as a positive amount, in the same way that VlEstornosConcessao
        ' reports 667.
        glbSQL = glbSQL & "     COALESCE(SUM(CASE cdTipoMovimentoTransferencia"
        glbSQL = glbSQL & "                    WHEN 669 THEN vlMovimentoTransferencia"
        glbSQL = glbSQL & "                    ELSE 0"
        glbSQL = glbSQL & "                  END), 0)                                                        AS VlEstornosDevolucaoConcessao,"
        glbSQL = glbSQL & "                  "
        ' Reports 659 on its own as a positive amount.
        glbSQL = glbSQL & "     COALESCE(SUM(CASE cdTipoMovimentoTransferencia"
        glbSQL = glbSQL & "                    WHEN 659 THEN vlMovimentoTransferencia"
        glbSQL = glbSQL & "                    ELSE 0"
        glbSQL = glbSQL & "                  END), 0)                                                        AS VlEstornosDevolucaoRecebimento,"
        glbSQL = glbSQL & "                  "
        ' Transfers (663, 653) count positive; their reversals (667, 658) and returns (668, 654)
        ' count negative; return reversals (669, 659) count positive. For example, 663 of 500, 667
        ' of 50, 668 of 100 and 669 of 20, summed across their rows, give 370. This is the last
        ' select item, so it has no trailing comma.
        glbSQL = glbSQL & "     COALESCE(SUM(CASE cdTipoMovimentoTransferencia"
        glbSQL = glbSQL & "                     WHEN 663 THEN vlMovimentoTransferencia"
        glbSQL = glbSQL & "                     WHEN 653 THEN vlMovimentoTransferencia"
        glbSQL = glbSQL & "                     WHEN 668 THEN vlMovimentoTransferencia * ( -1 )"
        glbSQL = glbSQL & "                     WHEN 667 THEN vlMovimentoTransferencia * ( -1 )"
        glbSQL = glbSQL & "                     WHEN 658 THEN vlMovimentoTransferencia * ( -1 )"
        glbSQL = glbSQL & "                     WHEN 654 THEN vlMovimentoTransferencia * ( -1 )"
        glbSQL = glbSQL & "                     WHEN 659 THEN vlMovimentoTransferencia "
        glbSQL = glbSQL & "                     WHEN 669 THEN vlMovimentoTransferencia "
        glbSQL = glbSQL & "                    ELSE 0"
        glbSQL = glbSQL & "                  END), 0)                                                        AS VlLiquidoTransferencia"

        ' The inner join drops transfer records that have no matching entry in
        ' QueryTransferenciaFinanceira. Both Query objects must resolve in the database where the
        ' view is created.
        glbSQL = glbSQL & "   FROM"
        glbSQL = glbSQL & "     QueryTransferenciaFinanceiraFR "
        glbSQL = glbSQL & "     INNER JOIN QueryTransferenciaFinanceira"
        glbSQL = glbSQL & "       ON QueryTransferenciaFinanceira.idTransferenciaFinanceira = QueryTransferenciaFinanceiraFR.idTransferenciaFinanceira"
        ' Filtering to the twenty codes 650–669 inside the derived table keeps the outer join
        ' intact. A WHERE on the outer query would discard transfers that have no movements.
        ' Movements with any other code never produce rows. The alias reuses the table name, so
        ' every MovimentoTransferencia reference above points at this filtered set.
        glbSQL = glbSQL & "     LEFT JOIN (SELECT "
        glbSQL = glbSQL & "                  * "
        glbSQL = glbSQL & "                FROM "
        glbSQL = glbSQL & "                  MovimentoTransferencia "
        glbSQL = glbSQL & "                WHERE  cdTipoMovimentoTransferencia IN (663, 668, 667, 669,"
        glbSQL = glbSQL & "                                                        653, 654, 658, 659,"
        glbSQL = glbSQL & "                                                        660, 661, 662, 664,"
        glbSQL = glbSQL & "                                                        665, 666, 650, 651,"
        glbSQL = glbSQL & "                                                        652, 655, 656, 657)) AS MovimentoTransferencia "
        glbSQL = glbSQL & "       ON MovimentoTransferencia.idTransferenciaFinanceiraFR = QueryTransferenciaFinanceiraFR.idTransferenciaFinanceiraFR "
        ' Each grouped expression repeats its select-list form exactly, including the COALESCE
        ' defaults. Any change to a select expression must be copied here, or the statement will
        ' not compile as a view.
        glbSQL = glbSQL & "   GROUP  BY "
        glbSQL = glbSQL & "     COALESCE(MovimentoTransferencia.cdunidadegestora, -1), "
        glbSQL = glbSQL & "     COALESCE(MovimentoTransferencia.NrSequencia, 0),"
        glbSQL = glbSQL & "     COALESCE(MovimentoTransferencia.dtMovimento, CAST('01/01/1900' AS DATETIME)),"
        glbSQL = glbSQL & "     COALESCE(MovimentoTransferencia.nrSequenciaTransferencia, 0),"
        glbSQL = glbSQL & "     COALESCE(MovimentoTransferencia.NrSequenciaSistema, 0),"
        ' The type code is grouped but not selected. This splits every transfer into one row per
        ' movement type, and it lets inTipoTransferencia use the code without aggregating it.
        glbSQL = glbSQL & "     MovimentoTransferencia.cdTipoMovimentoTransferencia,   "
        glbSQL = glbSQL & "     QueryTransferenciaFinanceira.cdOrgaoUGOrigem,"
        glbSQL = glbSQL & "     QueryTransferenciaFinanceira.cdOrgaoUGDestino,"
        glbSQL = glbSQL & "     QueryTransferenciaFinanceiraFR.idTransferenciafinanceirafr,"
        glbSQL = glbSQL & "     QueryTransferenciaFinanceira.cdTransferenciaFinanceira,"
        glbSQL = glbSQL & "     QueryTransferenciaFinanceira.idTransferenciaFinanceira,"
        glbSQL = glbSQL & "     QueryTransferenciaFinanceira.vlTransferido,"
        glbSQL = glbSQL & "     COALESCE(MovimentoTransferencia.dtmestransferencia, 0) "

        ' Criar a VIEW
        supCreateRecordset(glbSQL, 128, _
                           glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.TP_EXECUTE, glbPlataforma)
        ' Set after the CREATE call without reading what that call returned.
        funCriaViewSldTransfFinanceira = True

    End Function

#End Region
#End Region

#Region "BO 15688 Troca do nome do campo vlSaldoTransfDestPagtoExerAnT por vlSaldoTransfDestPagtoExerAntT"


#Region "BO-29743 - Quitação de Passivo - Módulo SOF PL X CP"
#End Region
#End Region

End Module
