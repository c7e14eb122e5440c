' Finds commitment due dates (empenhos) where the current-account 14 entries in MovimentoCC_TCE
' disagree with the balance in MovimentoVencimentoEmpenho, and posts entries to bring them into
' line. CarregaAjusteCCVencimentoEmpenho first runs subAjustaInconsistenciasCC_14. It then queries
' the differences and, if there are any, adds one row to glfContainer with the result set in its
' "Consulta" field. AjustaCCVencimentoEmpenho later reads that "Consulta" field. Inside a single
' transaction it writes, for each row, a header movement, a debit leg and a credit leg, plus a
' matching MovimentoCC_TCE record.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dominio.Core.Bancos
Imports GARMETIX.Financeira.Dominio.Core.Constantes
Imports SULibrary
Imports SULibrary.SUApp
Imports SULibrary.SUSQL
Imports SULibrary.Utils
Imports CP.Constant.Global.modConstantesGerais
Imports CP.Util.Funcoes.modFuncoesGerais
Imports CP.Util.UtilCalendario
Imports SULibrary.UtilitariosBanco.SUContainerDB

Partial Public Class clsAjusteMovtoCC
	
       ''' <summary>
       ''' Builds the adjustment list. Rows mismatched for current account 14 go into a temporary
       ''' container, and glfContainer gets a new row only when at least one mismatch exists.
       ''' </summary>
       Public Sub CarregaAjusteCCVencimentoEmpenho()
		Dim objTemp As SULibrary.clsContainer
		
		' Ajusta as inconsistências da CC 14
           subAjustaInconsistenciasCC_14()

           objTemp = New SULibrary.clsContainer
           ' The hourglass is restored at the end of the method. Between here and there, no error
           ' handler resets it.
           VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		glbSQL = ""
		glbSQL = glbSQL & "SELECT T.*, "
		' dtAlteracao and cdContaTransitoria are scalar subqueries, so every result row carries
		' the same value. Each takes the first row returned, with no ORDER BY.
		glbSQL = glbSQL & "       (SELECT TOP 1 CCR.dtAlteracao "
		glbSQL = glbSQL & "          FROM QueryContaContabilCCR CCR "
		glbSQL = glbSQL & "         WHERE CCR.cdContaCorrenteTCE = 14) AS dtAlteracao, "
		' The transitory account is any chart account whose first three levels are 7, 9 and 9.
		' AjustaCCVencimentoEmpenho uses it as the opposite side of every adjustment.
		glbSQL = glbSQL & "       (SELECT TOP 1 C.cdContaContabil "
		glbSQL = glbSQL & "          FROM DATAVIEW_CONTA_CONTABIL C "
		glbSQL = glbSQL & "         WHERE dbo.funRetornaNivel(C.cdNivelContabil, 1) = 7 "
		glbSQL = glbSQL & "           AND dbo.funRetornaNivel(C.cdNivelContabil, 2) = 9 "
		glbSQL = glbSQL & "           AND dbo.funRetornaNivel(C.cdNivelContabil, 3) = 9) AS cdContaTransitoria, "
		' vlDiferenca is the commitment-side balance minus the current-account balance. For
		' example, 700 minus 500 gives 200, and 700 minus 900 gives -200. Its sign later picks
		' debit or credit.
		glbSQL = glbSQL & "       T.vlSaldoVencimento - T.vlSaldoVencimentoCC AS vlDiferenca "
		glbSQL = glbSQL & "  FROM (SELECT C.* "
		glbSQL = glbSQL & "          FROM (SELECT MOVCC.cdUnidadeGestora, "
		glbSQL = glbSQL & "                       MOVCC.dtAnoEmissao, "
		glbSQL = glbSQL & "                       MOVCC.nrEmpenho, "
		glbSQL = glbSQL & "                       MOVCC.dtVencimento, "
		glbSQL = glbSQL & "                       MOVCC.cdContaContabil, "
		glbSQL = glbSQL & "                       MOVCC.cdOrgao, "
		glbSQL = glbSQL & "                       MOVCC.cdUnidadeOrcamentaria, "
		glbSQL = glbSQL & "                       MOVCC.cdUnidadeExecutora, "
		glbSQL = glbSQL & "                       MOVCC.cdContaCorrenteTCE, "
		' Current-account balance: entries with idTipoValor 'D' count negative and all others
		' positive. For example, C 900 and D 400 give 500.
		glbSQL = glbSQL & "                       COALESCE(SUM(CASE WHEN MOVCC.idTipoValor = 'D' THEN "
		glbSQL = glbSQL & "                                           MOVCC.vlVencimento * -1 "
		glbSQL = glbSQL & "                                    ELSE MOVCC.vlVencimento "
		glbSQL = glbSQL & "                                    END), "
		glbSQL = glbSQL & "                                0) AS vlSaldoVencimentoCC, "
		' Commitment balance: movement types 1 and 4 add, types 2 and 3 subtract, and any other
		' type adds nothing. For example, type 1 of 1000 and type 2 of 300 give 700.
		glbSQL = glbSQL & "                       (SELECT COALESCE(SUM(CASE WHEN MVE.idTipoMovimento IN (1, 4) THEN "
		glbSQL = glbSQL & "                                                   MVE.vlMovimento "
		glbSQL = glbSQL & "                                                 WHEN MVE.idTipoMovimento IN (2, 3) THEN "
		glbSQL = glbSQL & "                                                   MVE.vlMovimento * -1 "
		glbSQL = glbSQL & "                                            ELSE 0 "
		glbSQL = glbSQL & "                                            END), "
		glbSQL = glbSQL & "                                        0) AS vlSaldoVencimento "
		glbSQL = glbSQL & "                          FROM MovimentoVencimentoEmpenho MVE "
		glbSQL = glbSQL & "                         WHERE MVE.cdUnidadeGestora = MOVCC.cdUnidadeGestora "
		glbSQL = glbSQL & "                           AND MVE.dtAnoEmissao = MOVCC.dtAnoEmissao "
		glbSQL = glbSQL & "                           AND MVE.nrEmpenho = MOVCC.nrEmpenho "
		glbSQL = glbSQL & "                           AND MVE.dtVencimento = MOVCC.dtVencimento "
		' glbExercicio is concatenated straight into the SQL. Earlier-year commitments count only
		' inVencimento 2 or 3, and current-year ones count only inVencimento 1.
		glbSQL = glbSQL & "                           AND ((MVE.dtAnoEmissao < " & modConstantesGerais.glbExercicio
		glbSQL = glbSQL & "                                 AND MVE.inVencimento IN (2, 3)) "
		glbSQL = glbSQL & "                                 OR (MVE.dtAnoEmissao = " & modConstantesGerais.glbExercicio
		glbSQL = glbSQL & "                                     AND MVE.inVencimento = 1))) AS vlSaldoVencimento, "
		' Tipo 1 marks groups that already have account-14 entries. AjustaCCVencimentoEmpenho
		' branches on this column.
		glbSQL = glbSQL & "                       1 AS Tipo "
		glbSQL = glbSQL & "                  FROM MovimentoCC_TCE MOVCC "
		glbSQL = glbSQL & "                  JOIN DATAVIEW_CONTA_CONTABIL C "
		glbSQL = glbSQL & "                    ON C.cdContaContabil = MOVCC.cdContaContabil "
		glbSQL = glbSQL & "                 WHERE MOVCC.cdContaCorrenteTCE = 14 "
		' Only current-account rows posted to accounts whose first five levels are 8, 9, 1, 1, 1
		' are grouped.
		glbSQL = glbSQL & "                   AND dbo.funRetornaNivel(C.cdNivelContabil, 1) = 8 "
		glbSQL = glbSQL & "                   AND dbo.funRetornaNivel(C.cdNivelContabil, 2) = 9 "
		glbSQL = glbSQL & "                   AND dbo.funRetornaNivel(C.cdNivelContabil, 3) = 1 "
		glbSQL = glbSQL & "                   AND dbo.funRetornaNivel(C.cdNivelContabil, 4) = 1 "
		glbSQL = glbSQL & "                   AND dbo.funRetornaNivel(C.cdNivelContabil, 5) = 1 "
		glbSQL = glbSQL & "                 GROUP BY MOVCC.cdUnidadeGestora, "
		glbSQL = glbSQL & "                          MOVCC.dtAnoEmissao, "
		glbSQL = glbSQL & "                          MOVCC.nrEmpenho, "
		glbSQL = glbSQL & "                          MOVCC.cdContaContabil, "
		glbSQL = glbSQL & "                          MOVCC.cdOrgao, "
		glbSQL = glbSQL & "                          MOVCC.cdUnidadeOrcamentaria, "
		glbSQL = glbSQL & "                          MOVCC.cdUnidadeExecutora, "
		glbSQL = glbSQL & "                          MOVCC.dtVencimento, "
		glbSQL = glbSQL & "                          MOVCC.cdContaCorrenteTCE) C "
		' Groups whose two balances already agree are dropped, so no zero adjustment is produced.
		glbSQL = glbSQL & "         WHERE C.vlSaldoVencimentoCC <> C.vlSaldoVencimento "
		glbSQL = glbSQL & "        UNION ALL "
		' The second branch covers current-year due dates with a positive balance but no
		' account-14 entry at all.
		glbSQL = glbSQL & "        SELECT MVE.cdUnidadeGestora, "
		glbSQL = glbSQL & "               MVE.dtAnoEmissao, "
		glbSQL = glbSQL & "               MVE.nrEmpenho, "
		glbSQL = glbSQL & "               MVE.dtVencimento, "
		' With no existing entry to take an account from, the first account with levels 8, 9, 1,
		' 1, 1 is used.
		glbSQL = glbSQL & "               (SELECT TOP 1 C.cdContaContabil "
		glbSQL = glbSQL & "                  FROM DATAVIEW_CONTA_CONTABIL C "
		glbSQL = glbSQL & "                 WHERE dbo.funRetornaNivel(C.cdNivelContabil, 1) = 8 "
		glbSQL = glbSQL & "                   AND dbo.funRetornaNivel(C.cdNivelContabil, 2) = 9 "
		glbSQL = glbSQL & "                   AND dbo.funRetornaNivel(C.cdNivelContabil, 3) = 1 "
		glbSQL = glbSQL & "                   AND dbo.funRetornaNivel(C.cdNivelContabil, 4) = 1 "
		glbSQL = glbSQL & "                   AND dbo.funRetornaNivel(C.cdNivelContabil, 5) = 1) AS cdContaContabil, "
		' Organisational units come from the expense row instead of from a current-account entry.
		glbSQL = glbSQL & "               D.cdOrgao, "
		glbSQL = glbSQL & "               D.cdUnidade AS cdUnidadeOrcamentaria, "
		glbSQL = glbSQL & "               D.cdDepartamento AS cdUnidadeExecutora, "
		glbSQL = glbSQL & "               14 AS cdContaCorrenteTCE, "
		' The current-account side is zero here. Because of the HAVING filter, vlDiferenca equals
		' the full positive balance, so these rows always come out as credits.
		glbSQL = glbSQL & "               CAST(0 AS MONEY) AS vlSaldoVencimentoCC, "
		glbSQL = glbSQL & "               MVE.vlSaldoVencimento, "
		glbSQL = glbSQL & "               2 AS Tipo "
		glbSQL = glbSQL & "          FROM (SELECT MVE.cdUnidadeGestora, "
		glbSQL = glbSQL & "                       MVE.dtAnoEmissao, "
		glbSQL = glbSQL & "                       MVE.nrEmpenho, "
		glbSQL = glbSQL & "                       MVE.dtVencimento, "
		glbSQL = glbSQL & "                       COALESCE(SUM(CASE WHEN MVE.idTipoMovimento IN (1, 4) THEN "
		glbSQL = glbSQL & "                                           MVE.vlMovimento "
		glbSQL = glbSQL & "                                         WHEN MVE.idTipoMovimento IN (2, 3) THEN "
		glbSQL = glbSQL & "                                           MVE.vlMovimento * -1 "
		glbSQL = glbSQL & "                                    ELSE 0 "
		glbSQL = glbSQL & "                                    END), "
		glbSQL = glbSQL & "                                0) AS vlSaldoVencimento "
		glbSQL = glbSQL & "                  FROM MovimentoVencimentoEmpenho MVE "
		' Only current-year rows with inVencimento 1 are summed, matching the current-year rule in
		' the first branch.
		glbSQL = glbSQL & "                 WHERE (MVE.dtAnoEmissao = " & modConstantesGerais.glbExercicio
		glbSQL = glbSQL & "                    AND MVE.inVencimento = 1) "
		glbSQL = glbSQL & "                 GROUP BY MVE.cdUnidadeGestora, "
		glbSQL = glbSQL & "                          MVE.dtAnoEmissao, "
		glbSQL = glbSQL & "                          MVE.nrEmpenho, "
		glbSQL = glbSQL & "                          MVE.dtVencimento "
		' The HAVING repeats the sum expression, keeping only due dates whose balance is above
		' zero. Zero and negative balances get no new entry.
		glbSQL = glbSQL & "                HAVING COALESCE(SUM(CASE WHEN MVE.idTipoMovimento IN (1, 4) THEN "
		glbSQL = glbSQL & "                                           MVE.vlMovimento "
		glbSQL = glbSQL & "                                         WHEN MVE.idTipoMovimento IN (2, 3) THEN "
		glbSQL = glbSQL & "                                           MVE.vlMovimento * -1 "
		glbSQL = glbSQL & "                                    ELSE 0 "
		glbSQL = glbSQL & "                                    END), "
		glbSQL = glbSQL & "                                0) > 0) MVE "
		glbSQL = glbSQL & "          JOIN EMPENHO E "
		glbSQL = glbSQL & "            ON E.cdUnidadeGestora = MVE.cdUnidadeGestora "
		glbSQL = glbSQL & "           AND E.dtAnoEmissao = MVE.dtAnoEmissao "
		glbSQL = glbSQL & "           AND E.nrEmpenho = MVE.nrEmpenho "
		glbSQL = glbSQL & "          JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA D "
		' A secondary expense code greater than zero takes precedence over the main expense code
		' when picking the expense row.
		glbSQL = glbSQL & "            ON D.cdDespesa = CASE WHEN E.cdDespesaSecundaria > 0 THEN "
		glbSQL = glbSQL & "                                    E.cdDespesaSecundaria "
		glbSQL = glbSQL & "                             ELSE E.cdDespesa "
		glbSQL = glbSQL & "                             END "
		' This excludes due dates that already have any account-14 row; the first branch handles
		' those.
		glbSQL = glbSQL & "         WHERE NOT EXISTS (SELECT TOP 1 1 "
		glbSQL = glbSQL & "                             FROM MovimentoCC_TCE M "
		glbSQL = glbSQL & "                            WHERE M.cdUnidadeGestora = MVE.cdUnidadeGestora "
		glbSQL = glbSQL & "                              AND M.dtAnoEmissao = MVE.dtAnoEmissao "
		glbSQL = glbSQL & "                              AND M.nrEmpenho = MVE.nrEmpenho "
		glbSQL = glbSQL & "                              AND M.dtVencimento = MVE.dtVencimento "
		glbSQL = glbSQL & "                              AND M.cdContaCorrenteTCE = 14)) T "
		' glfInUG is appended as is, so it must already hold a valid SQL IN list of management
		' units.
		glbSQL = glbSQL & " WHERE T.cdUnidadeGestora IN " & Me.glfInUG
		' Ordering keeps each commitment's due dates together. AjustaCCVencimentoEmpenho posts in
		' this order.
		glbSQL = glbSQL & " ORDER BY T.cdUnidadeGestora, "
		glbSQL = glbSQL & "          T.dtAnoEmissao, "
		glbSQL = glbSQL & "          T.nrEmpenho, "
		glbSQL = glbSQL & "          T.dtVencimento "
		objTemp.LoadFromSQL(glbSQL, modConstantesGerais.glbDatabaseMvtoODBC, 0, False)
		' With an empty result, glfContainer is left unchanged and nothing is offered for
		' adjustment.
		If Not objTemp.EOF Then
               ' Carrega objeto principal do ajuste
               Call Me.glfContainer.Insert()
               ' Opcao, Titulo and Executar describe the entry. Executar names the method below,
               ' which consumes the "Consulta" rows.
               Me.glfContainer.FieldByName("Opcao").AsInteger = 2
               Me.glfContainer.FieldByName("Titulo").AsString = "Conta Corrente de Vencimento do Empenho"
               Me.glfContainer.FieldByName("Executar").AsString = "AjustaCCVencimentoEmpenho"
               Me.glfContainer.FieldByName("Consulta").AsObject = New SULibrary.clsContainer
               ' The rows are copied into a new container stored on the entry, so objTemp can be
               ' released afterwards.
               Call Me.glfContainer.FieldByName("Consulta").AsObject.LoadFromContainer(objTemp)
           End If
           objTemp = Nothing
           VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
       End Sub
	
	''' <summary>
	''' Runs clean-up statements on MovimentoCC_TCE and MovimentoVencimentoEmpenho before the
	''' difference query reads them.
	''' </summary>
	Private Sub subAjustaInconsistenciasCC_14()
		
		' The clean-up runs only when the exercise is 2014. In any other year this method does
		' nothing.
		If modConstantesGerais.glbExercicio = 2014 Then
			' Each statement runs only if the previous one succeeded, that is, if Not of its
			' result equals 0. This first one sets vlVencimento equal to vlMovimento for
			' account-14 entries of movement types 460 and 461 that differ.
			If (Not supCreateRecordset("UPDATE MovimentoCC_TCE SET vlVencimento = vlMovimento" & " WHERE cdContaCorrenteTCE = 14" & "   AND cdTipoMovimento in (460,461)" & "   AND vlVencimento <> vlMovimento", 0, modConstantesGerais.glbDatabaseMvto, modConstantesGerais.glbDatabaseMvtoODBC, SULibrary.TipoRecordset.rsQueryInsert, SULibrary.modSUSQL.glbPlataforma)) = 0 Then
				' Deletes current-account rows whose unit and sequence have no matching Movimento
				' row, across all years.
				If (Not supCreateRecordset(" DELETE FROM MovimentoCC_TCE WHERE NOT EXISTS (SELECT 1 FROM Movimento WHERE Movimento.cdUnidadeGestora = MovimentoCC_TCE.cdUnidadeGestora and Movimento.nrSequencia = MovimentoCC_TCE.nrSequencia)", 0, modConstantesGerais.glbDatabaseMvto, modConstantesGerais.glbDatabaseMvtoODBC, SULibrary.TipoRecordset.rsQueryInsert, SULibrary.modSUSQL.glbPlataforma)) = 0 Then
					' Deletes current-year due-date movements with no matching Movimento row, so
					' orphans do not inflate vlSaldoVencimento.
					If (Not supCreateRecordset("DELETE FROM MovimentoVencimentoEmpenho" & " WHERE dtAnoEmissao = " & modConstantesGerais.glbExercicio & "   AND NOT EXISTS (SELECT 1 FROM Movimento A where A.cdUnidadeGestora = MovimentoVencimentoEmpenho.cdUnidadeGestora and A.nrSequencia = MovimentoVencimentoEmpenho.nrSequencia)", 0, modConstantesGerais.glbDatabaseMvto, modConstantesGerais.glbDatabaseMvtoODBC, SULibrary.TipoRecordset.rsQueryInsert, SULibrary.modSUSQL.glbPlataforma)) <> 0 Then
					End If
				End If
			End If
		End If
		
	End Sub
	
       ''' <summary>
       ''' Posts the adjustments held in the "Consulta" field of glfContainer's current record, so
       ''' glfContainer must be positioned on the entry added by CarregaAjusteCCVencimentoEmpenho.
       ''' All rows are written inside one transaction, and any failure jumps to cleanup, which
       ''' rolls back if a transaction is still open.
       ''' </summary>
       Public Sub AjustaCCVencimentoEmpenho()
           Dim objTemp As clsContainer
           Dim objMovimento As clsMovimento
           Dim objAcaoDB As clsContainerDB
           Dim lngNrSequenciaSistema As Integer
           Dim lngNrSequenciaC As Integer
           Dim lngNrSequenciaD As Integer

           objTemp = New clsContainer
           objMovimento = New clsMovimento
           objAcaoDB = New clsContainerDB
           On Error GoTo L0
           ' objAcaoDB inserts into MovimentoCC_TCE. It takes nrSequenciaCC_TCE as its key and
           ' generates its value on insert.
           Call objAcaoDB.Inicializar("MovimentoCC_TCE", GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuSIAFI, TipoParametro.ConstanteTabela)
           objAcaoDB.CamposChave = "nrSequenciaCC_TCE"
           objAcaoDB.GeraId = True
           objAcaoDB.Servico = enumContainerDBServico.enuInsert
           ' The field layout is copied first, so the three working columns can be added before
           ' the rows are loaded.
           Call objTemp.LoadFieldsFromContainer(glfContainer.FieldByName("Consulta").AsObject)
           Call objTemp.AddField("DC", enuContainerDataType.enuCurrency)
           Call objTemp.AddField("cdContaDebito", enuContainerDataType.enuInteger)
           Call objTemp.AddField("cdContaCredito", enuContainerDataType.enuInteger)
           Call objTemp.LoadFromContainer(glfContainer.FieldByName("Consulta").AsObject, "", False)
           ' The transaction covers every row. A failure on any row rolls back the entries of
           ' earlier rows too.
           Call modFuncoesGerais.sugBeginTrans()
           Do While Not objTemp.EOF
               ' Define débito e crédito
               If objTemp.FieldByName("Tipo").AsInteger = 1 Then
                   ' Tipo 1 example: a vlDiferenca of 200 gives "C", debiting the transitory
                   ' account and crediting the row's account. A vlDiferenca of -200 gives "D" with
                   ' the accounts swapped. The amount is 200 in both cases.
                   If objTemp.FieldByName("vlDiferenca").AsCurrency > 0 Then
                       objTemp.FieldByName("DC").AsString = "C"
                       objTemp.FieldByName("cdContaDebito").AsInteger = objTemp.FieldByName("cdContaTransitoria").AsInteger
                       objTemp.FieldByName("cdContaCredito").AsInteger = objTemp.FieldByName("cdContaContabil").AsInteger
                   Else
                       objTemp.FieldByName("DC").AsString = "D"
                       objTemp.FieldByName("cdContaDebito").AsInteger = objTemp.FieldByName("cdContaContabil").AsInteger
                       objTemp.FieldByName("cdContaCredito").AsInteger = objTemp.FieldByName("cdContaTransitoria").AsInteger
                   End If
               Else
                   ' Tipo 2 rows always have a positive difference, so they always take the credit
                   ' layout.
                   objTemp.FieldByName("DC").AsString = "C"
                   objTemp.FieldByName("cdContaDebito").AsInteger = objTemp.FieldByName("cdContaTransitoria").AsInteger
                   objTemp.FieldByName("cdContaCredito").AsInteger = objTemp.FieldByName("cdContaContabil").AsInteger
               End If
               ' Cria container para movimento de débito/crédito
               objMovimento.DescricaoLog = DESCRICAO_ROTINA
               ' The container is reinitialised for each row, so no values carry over from the
               ' previous row's legs.
               objMovimento.InicializaContainer()
               objMovimento.Data("cdUnidadeGestora").AsInteger = objTemp.FieldByName("cdUnidadeGestora").AsInteger
               ' First Executar: a header movement of type 816 with nrSequenciaSistema 0. The
               ' sequence read from it afterwards links the two legs.
               objMovimento.Data("nrSequenciaSistema").AsInteger = 0
               ' Amounts are posted unsigned. The direction is carried by the choice of debit and
               ' credit accounts.
               objMovimento.Data("vlMovimento").AsCurrency = VBLibrary.VB6Methods.Abs6(objTemp.FieldByName("vlDiferenca").AsCurrency)
               objMovimento.Data("dtMovimento").AsDate = glfDtMovimento
               objMovimento.Data("idBcteFinanceiro").AsString = "M"
               objMovimento.Data("cdUsuario").AsInteger = glbCdUsuario
               objMovimento.Data("cdTipoMovimento").AsInteger = 816
               objMovimento.Data("cdHistoricoSistema").AsInteger = 816
               objMovimento.Data("cdHistoricoPadrao").AsInteger = 816
               objMovimento.Data("idFatoContabil").AsInteger = 137
               objMovimento.Data("nrComplHistorico").AsInteger = funRetornaComplementoHistorico(objTemp.FieldByName("cdUnidadeGestora").AsInteger)
               ' A False result jumps straight to cleanup and rolls back. Unlike the error path,
               ' it does not call subAddErroAjuste.
               If Not objMovimento.Executar() Then GoTo L1
               ' Guarda a sequencia sistema para gerar a partida dos movimentos
               lngNrSequenciaSistema = objMovimento.Data("nrSequencia").AsInteger
               ' Both legs reuse the header's sequence as nrSequenciaSistema, so the three
               ' movements belong together.
               objMovimento.Data("nrSequenciaSistema").AsInteger = lngNrSequenciaSistema
               ' nrSequencia is cleared before each leg and read back after its Executar as that
               ' leg's own sequence.
               objMovimento.Data("nrSequencia").AsInteger = 0
               objMovimento.Data("cdContaContabil").AsInteger = objTemp.FieldByName("cdContaDebito").AsInteger
               objMovimento.Data("cdContraPartida").AsInteger = objTemp.FieldByName("cdContaCredito").AsInteger
               objMovimento.Data("cdTipoMovimento").AsInteger = 464
               objMovimento.Data("cdHistoricoSistema").AsInteger = 464
               objMovimento.Data("cdHistoricoPadrao").AsInteger = 816
               If Not objMovimento.Executar() Then GoTo L1
               lngNrSequenciaD = objMovimento.Data("nrSequencia").AsInteger
               ' The debit leg updates the debit account's balance (flag True). A failed update
               ' aborts the whole batch.
               If Not funAtualizaSaldoContaContabil(True, objMovimento.Data("cdUnidadeGestora").AsInteger, objMovimento.Data("cdContaContabil").AsInteger, objMovimento.Data("vlMovimento").AsCurrency) Then
                   GoTo L1
               End If
               objMovimento.Data("nrSequenciaSistema").AsInteger = lngNrSequenciaSistema
               objMovimento.Data("nrSequencia").AsInteger = 0
               objMovimento.Data("cdContaContabil").AsInteger = objTemp.FieldByName("cdContaCredito").AsInteger
               objMovimento.Data("cdContraPartida").AsInteger = objTemp.FieldByName("cdContaDebito").AsInteger
               objMovimento.Data("cdTipoMovimento").AsInteger = 465
               objMovimento.Data("cdHistoricoSistema").AsInteger = 465
               objMovimento.Data("cdHistoricoPadrao").AsInteger = 816
               If Not objMovimento.Executar() Then GoTo L1
               lngNrSequenciaC = objMovimento.Data("nrSequencia").AsInteger
               ' The credit leg repeats the pattern with the accounts swapped, type 465 and flag
               ' False.
               If Not funAtualizaSaldoContaContabil(False, objMovimento.Data("cdUnidadeGestora").AsInteger, objMovimento.Data("cdContaContabil").AsInteger, objMovimento.Data("vlMovimento").AsCurrency) Then
                   GoTo L1
               End If
               ' The leg data is cleared once both legs are written, ahead of the next row's
               ' InicializaContainer.
               objMovimento.Data.Data.DeleteAll()
               ' Carrega registro de origem do Contail
               Call objAcaoDB.Data.LoadRecordFromContainer(objTemp)
               ' LoadRecordFromContainer fills matching columns from the current row. The lines
               ' below then override the amounts, dates and audit fields.
               objAcaoDB("dtVencimento").AsDate = objTemp.FieldByName("dtVencimento").AsDate
               objAcaoDB("dtMovimento").AsDate = glfDtMovimento
               objAcaoDB("vlMovimento").AsCurrency = VBLibrary.VB6Methods.Abs6(objTemp.FieldByName("vlDiferenca").AsCurrency)
               objAcaoDB("vlVencimento").AsCurrency = VBLibrary.VB6Methods.Abs6(objTemp.FieldByName("vlDiferenca").AsCurrency)
               ' The new current-account row points at the leg on its own side: the debit leg for
               ' "D" and the credit leg for "C". Its movement type matches that leg (464 or 465).
               objAcaoDB("nrSequencia").AsInteger = If(objTemp.FieldByName("DC").AsString = "D", lngNrSequenciaD, lngNrSequenciaC)
               objAcaoDB("idTipoValor").AsString = objTemp.FieldByName("DC").AsString
               objAcaoDB("cdTipoMovimento").AsInteger = If(objTemp.FieldByName("DC").AsString = "D", 464, 465)
               objAcaoDB("idStatus").AsInteger = 0
               objAcaoDB("dsStatus").AsString = ""
               objAcaoDB("cdUsuario").AsInteger = glbCdUsuario
               objAcaoDB("dtAtual").AsDate = modCalendario.fugRetornaDataCorrente()
               objAcaoDB("idBcteFinanceiro").AsString = "M"
               If Not objAcaoDB.Executar() Then GoTo L1
               ' Clear resets the insert buffer, so the next row's record starts empty apart from
               ' the loaded fields.
               objAcaoDB.Clear()

               objTemp.MoveNext()
           Loop
           ' The commit is reached only after every row has posted without a jump to cleanup.
           Call modFuncoesGerais.sugCommitTrans()
           ' After the commit, control goes through the same cleanup as a failure. Its rollback
           ' runs only if glbInTransacao is still set.
           GoTo L1
' Runtime errors arrive here through On Error GoTo L0. The open transaction is rolled back and the
' error text is recorded.
L0:
           If SULibrary.modSUSQL.glbInTransacao Then
               Call modFuncoesGerais.sugRollback()
           End If
           ' Only errors raised at runtime reach subAddErroAjuste. Failures reported by a False
           ' return skip it.
           Call subAddErroAjuste(Err.Description)
L1:
           ' Shared exit for success, for a False return and for the error path. It rolls back any
           ' transaction still open and releases the three helper objects.
           If SULibrary.modSUSQL.glbInTransacao Then
               Call modFuncoesGerais.sugRollback()
           End If
           objTemp = Nothing
           objMovimento = Nothing
           objAcaoDB = Nothing
       End Sub
	
End Class
