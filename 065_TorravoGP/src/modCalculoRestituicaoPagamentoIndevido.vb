Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods

''' <summary>
''' Keeps no state of its own apart from the fields declared before VerificaExisteFixado. The
''' current employee (sncFuncionario), the restitution rows, the verba arrays and the calculation
''' dates are all globals, so every routine here reads whatever those hold at call time.
''' </summary>
Public Module modCalculoRestituicaoPagamentoIndevido
	
	
	''' <summary>
	''' Returns a parenthesised SQL CASE expression that yields, in this order and joined by '@':
	''' PKID, FK_PGTO_IND_FUNCIONARIO, CD_VERBA_RESTITUICAO, FL_AJUSTE_SALDO_ANTERIOR,
	''' VL_AJUSTE_SALDO_ANTERIOR, VL_PAGAMENTO_INDEVIDO, NR_ANO_ORIGEM_PGTO, NR_MES_ORIGEM_PGTO,
	''' FL_INFORMADO, FL_FIXADO, VL_RESTITUICAO, VL_SALDO_ANTERIOR, VL_SALDO_ATUAL, NR_AFASTAMENTOS
	''' and FL_FALTAS. A positive parMatricula puts employee, contract and type into the text as
	''' literals. A parMatricula of 0 correlates the expression to the cdMatricula and sqContrato
	''' columns of the table named by parnmTabelaValida, so it can be one column of a select over
	''' many employees.
	''' </summary>
	Public Function funSQLdsInfoRestituicaoPagtoIndevido(ByVal parnmTabelaValida As String, Optional ByVal parMatricula As Integer = 0, Optional ByVal parContrato As Short = 0, Optional ByVal parTIPO_RESTITUICAO_PGTO_IND As Short = 0) As String
		
		Dim locSQLCampos As String
		
		Try
			locSQLCampos = ""
			
			' The outer EXISTS checks only employee and contract, not type. When no
			' PAGAMENTO_INDEVIDO_FUNCIONARIO row exists, the ELSE branch returns a default string
			' with the same fifteen fields, so the caller can split it the same way in both cases.
			locSQLCampos = locSQLCampos & "  CASE WHEN EXISTS (SELECT TOP 1 PKID,FK_TIPO_RESTITUICAO_PGTO_IND FROM PAGAMENTO_INDEVIDO_FUNCIONARIO "
			
			If parMatricula > 0 Then
				locSQLCampos = locSQLCampos & "                    WHERE CD_MATRICULA = " & parMatricula
				locSQLCampos = locSQLCampos & "                      AND SQ_CONTRATO = " & parContrato & ")"
			Else 
				locSQLCampos = locSQLCampos & "                    WHERE CD_MATRICULA = " & parnmTabelaValida & ".cdMatricula "
				locSQLCampos = locSQLCampos & "                      AND SQ_CONTRATO = " & parnmTabelaValida & ".sqContrato) "
			End If 
			
			locSQLCampos = locSQLCampos & "  THEN"
			locSQLCampos = locSQLCampos & "   (SELECT TOP 1"
			locSQLCampos = locSQLCampos & "     ("
			' Under SQL Server's default setting a NULL operand makes the whole '+' concatenation
			' NULL, which is why the inner select wraps the movement columns in COALESCE. The
			' VARCHAR sizes set the most characters each field can carry, e.g. 20 for money values
			' and 4 for the year.
			locSQLCampos = locSQLCampos & "     CAST(RESTITUICAO_PAGTO_TEMP.PKID                     AS VARCHAR(10)) + '@' +"
			locSQLCampos = locSQLCampos & "     CAST(RESTITUICAO_PAGTO_TEMP.FK_PGTO_IND_FUNCIONARIO  AS VARCHAR(10)) + '@' +"
			locSQLCampos = locSQLCampos & "     CAST(RESTITUICAO_PAGTO_TEMP.CD_VERBA_RESTITUICAO     AS VARCHAR(06)) + '@' +"
			locSQLCampos = locSQLCampos & "     CAST(RESTITUICAO_PAGTO_TEMP.FL_AJUSTE_SALDO_ANTERIOR AS VARCHAR(02)) + '@' +"
			locSQLCampos = locSQLCampos & "     CAST(RESTITUICAO_PAGTO_TEMP.VL_AJUSTE_SALDO_ANTERIOR AS VARCHAR(20)) + '@' +"
			locSQLCampos = locSQLCampos & "     CAST(RESTITUICAO_PAGTO_TEMP.VL_PAGAMENTO_INDEVIDO    AS VARCHAR(20)) + '@' +"
			locSQLCampos = locSQLCampos & "     CAST(RESTITUICAO_PAGTO_TEMP.NR_ANO_ORIGEM_PGTO       AS VARCHAR(04)) + '@' +"
			locSQLCampos = locSQLCampos & "     CAST(RESTITUICAO_PAGTO_TEMP.NR_MES_ORIGEM_PGTO       AS VARCHAR(02)) + '@' +"
			locSQLCampos = locSQLCampos & "     CAST(RESTITUICAO_PAGTO_TEMP.FL_INFORMADO             AS VARCHAR(02)) + '@' +"
			locSQLCampos = locSQLCampos & "     CAST(RESTITUICAO_PAGTO_TEMP.FL_FIXADO                AS VARCHAR(02)) + '@' +"
			locSQLCampos = locSQLCampos & "     CAST(RESTITUICAO_PAGTO_TEMP.VL_RESTITUICAO           AS VARCHAR(20)) + '@' +"
			locSQLCampos = locSQLCampos & "     CAST(RESTITUICAO_PAGTO_TEMP.VL_SALDO_ANTERIOR        AS VARCHAR(20)) + '@' +"
			locSQLCampos = locSQLCampos & "     CAST(RESTITUICAO_PAGTO_TEMP.VL_SALDO_ATUAL           AS VARCHAR(20)) + '@' +"
			locSQLCampos = locSQLCampos & "     CAST(RESTITUICAO_PAGTO_TEMP.NR_AFASTAMENTOS          AS VARCHAR(04)) + '@' +"
			locSQLCampos = locSQLCampos & "     CAST(RESTITUICAO_PAGTO_TEMP.FL_FALTAS                AS VARCHAR(02)) "
			locSQLCampos = locSQLCampos & "     )"
			locSQLCampos = locSQLCampos & "     AS DSINFO   "
			locSQLCampos = locSQLCampos & "   FROM ("
			locSQLCampos = locSQLCampos & "    SELECT TOP 1 "
			' PKID is the key of the competence month's movement only if that movement is
			' informed, has a balance adjustment or has an improper payment above zero. Otherwise,
			' and also when the LEFT JOIN finds no movement, PKID is 0; e.g. a movement with all
			' three at 0 still yields 0.
			locSQLCampos = locSQLCampos & "      COALESCE("
			locSQLCampos = locSQLCampos & "         CASE WHEN (COALESCE(PAGAMENTO_INDEVIDO_MOVIMENTO.FL_INFORMADO, 0) <> 0             OR "
			locSQLCampos = locSQLCampos & "                    COALESCE(PAGAMENTO_INDEVIDO_MOVIMENTO.FL_AJUSTE_SALDO_ANTERIOR, 0) <> 0 OR "
			locSQLCampos = locSQLCampos & "                    COALESCE(PAGAMENTO_INDEVIDO_MOVIMENTO.VL_PAGAMENTO_INDEVIDO, 0) > 0 "
			locSQLCampos = locSQLCampos & "                   ) "
			locSQLCampos = locSQLCampos & "         THEN "
			locSQLCampos = locSQLCampos & "           PAGAMENTO_INDEVIDO_MOVIMENTO.PKID "
			locSQLCampos = locSQLCampos & "         ELSE"
			locSQLCampos = locSQLCampos & "           0 "
			locSQLCampos = locSQLCampos & "         END"
			locSQLCampos = locSQLCampos & "      , 0)                                                               AS PKID,"
			locSQLCampos = locSQLCampos & "      PAGAMENTO_INDEVIDO_FUNCIONARIO.PKID                                AS FK_PGTO_IND_FUNCIONARIO,"
			
			locSQLCampos = locSQLCampos & "      TIPO_RESTITUICAO_PGTO_IND.CD_VERBA_RESTITUICAO                     AS CD_VERBA_RESTITUICAO,"
			locSQLCampos = locSQLCampos & "      COALESCE(PAGAMENTO_INDEVIDO_MOVIMENTO.FL_AJUSTE_SALDO_ANTERIOR, 0) AS FL_AJUSTE_SALDO_ANTERIOR,"
			locSQLCampos = locSQLCampos & "      COALESCE(PAGAMENTO_INDEVIDO_MOVIMENTO.VL_AJUSTE_SALDO_ANTERIOR, 0) AS VL_AJUSTE_SALDO_ANTERIOR,"
			locSQLCampos = locSQLCampos & "      COALESCE(PAGAMENTO_INDEVIDO_MOVIMENTO.VL_PAGAMENTO_INDEVIDO, 0)    AS VL_PAGAMENTO_INDEVIDO,"
			locSQLCampos = locSQLCampos & "      COALESCE(PAGAMENTO_INDEVIDO_MOVIMENTO.NR_ANO_ORIGEM_PGTO, 0)       AS NR_ANO_ORIGEM_PGTO,"
			locSQLCampos = locSQLCampos & "      COALESCE(PAGAMENTO_INDEVIDO_MOVIMENTO.NR_MES_ORIGEM_PGTO, 0)       AS NR_MES_ORIGEM_PGTO,"
			' With a literal employee, the flags and the restitution value come from the
			' competence month's movement, and both FL_INFORMADO and FL_FIXADO are read from that
			' movement's FL_INFORMADO column. In the correlated form the three values are taken
			' from the movement of the month before instead.
			If parMatricula > 0 Then
				
				locSQLCampos = locSQLCampos & "      COALESCE(PAGAMENTO_INDEVIDO_MOVIMENTO.FL_INFORMADO, 0)             AS FL_INFORMADO,"
				
				locSQLCampos = locSQLCampos & "      COALESCE(PAGAMENTO_INDEVIDO_MOVIMENTO.FL_INFORMADO, 0)             AS FL_FIXADO,"
				
				locSQLCampos = locSQLCampos & "      COALESCE(PAGAMENTO_INDEVIDO_MOVIMENTO.VL_RESTITUICAO, 0)           AS VL_RESTITUICAO,"
				' FC_SLD_RESTITUICAO_PGTO is called here with the month before the competence date
				' to give VL_SALDO_ANTERIOR, and again below with the competence month itself for
				' VL_SALDO_ATUAL. Its argument list is split over the branches and closes only
				' after the type argument is appended.
				locSQLCampos = locSQLCampos & "      DBO.FC_SLD_RESTITUICAO_PGTO(" & parMatricula & ","
				locSQLCampos = locSQLCampos & "                                  " & parContrato & ", "
			Else 
				
				
				' Each lookup returns the first movement for this PAGAMENTO_INDEVIDO_FUNCIONARIO
				' row in the month before the competence date, or 0 if there is none. DATEADD
				' handles the year boundary: for a January competence it compares against December
				' of the previous year.
				locSQLCampos = locSQLCampos & "      coalesce (( Select top 1 FL_INFORMADO from  PAGAMENTO_INDEVIDO_MOVIMENTO PIM"
				locSQLCampos = locSQLCampos & "                  Where PIM.FK_PGTO_IND_FUNCIONARIO = PAGAMENTO_INDEVIDO_FUNCIONARIO.PKID"
				locSQLCampos = locSQLCampos & "                  and  PIM.NR_ANO_COMPETENCIA = YEAR(DATEADD(MM, -1, " & funSQLAjustaData(GlcDataCalculoPagamentoIndevidoMovimento) & "))"
				locSQLCampos = locSQLCampos & "                  and PIM.NR_MES_COMPETENCIA = MONTH(DATEADD(MM, -1, " & funSQLAjustaData(GlcDataCalculoPagamentoIndevidoMovimento) & ") ) )    , 0 ) as FL_INFORMADO,"
				
				locSQLCampos = locSQLCampos & "      coalesce (( Select top 1 FL_FIXADO from  PAGAMENTO_INDEVIDO_MOVIMENTO PIM"
				locSQLCampos = locSQLCampos & "                  Where PIM.FK_PGTO_IND_FUNCIONARIO = PAGAMENTO_INDEVIDO_FUNCIONARIO.PKID"
				locSQLCampos = locSQLCampos & "                  and  PIM.NR_ANO_COMPETENCIA = YEAR(DATEADD(MM, -1, " & funSQLAjustaData(GlcDataCalculoPagamentoIndevidoMovimento) & "))"
				locSQLCampos = locSQLCampos & "                  and PIM.NR_MES_COMPETENCIA = MONTH(DATEADD(MM, -1, " & funSQLAjustaData(GlcDataCalculoPagamentoIndevidoMovimento) & ") ) )    , 0 ) as FL_FIXADO,"
				
				locSQLCampos = locSQLCampos & "      coalesce (( Select top 1 VL_RESTITUICAO from  PAGAMENTO_INDEVIDO_MOVIMENTO PIM"
				locSQLCampos = locSQLCampos & "                  Where PIM.FK_PGTO_IND_FUNCIONARIO = PAGAMENTO_INDEVIDO_FUNCIONARIO.PKID"
				locSQLCampos = locSQLCampos & "                  and  PIM.NR_ANO_COMPETENCIA = Year (Dateadd (MM, -1, " & funSQLAjustaData(GlcDataCalculoPagamentoIndevidoMovimento) & "))"
				locSQLCampos = locSQLCampos & "                  and PIM.NR_MES_COMPETENCIA = month(Dateadd (MM, -1, " & funSQLAjustaData(GlcDataCalculoPagamentoIndevidoMovimento) & ") ) )    , 0 ) as VL_RESTITUICAO,"
				
				locSQLCampos = locSQLCampos & "      DBO.FC_SLD_RESTITUICAO_PGTO(" & parnmTabelaValida & ".cdMatricula, "
				locSQLCampos = locSQLCampos & "                                  " & parnmTabelaValida & ".sqContrato, "
			End If 
			
			
			locSQLCampos = locSQLCampos & "                                  YEAR(DATEADD(MM, -1, " & funSQLAjustaData(GlcDataCalculoPagamentoIndevidoMovimento) & ")), "
			locSQLCampos = locSQLCampos & "                                  MONTH(DATEADD(MM, -1, " & funSQLAjustaData(GlcDataCalculoPagamentoIndevidoMovimento) & "))"
			locSQLCampos = locSQLCampos & "                                 ,"
			' This is the literal type for a single employee. In the correlated form it is the
			' type of the joined movement row, which is NULL when the competence month has no
			' movement for this restitution.
			If parMatricula > 0 Then
				locSQLCampos = locSQLCampos & parTIPO_RESTITUICAO_PGTO_IND & ")"
			Else 
				locSQLCampos = locSQLCampos & " PAGAMENTO_INDEVIDO_MOVIMENTO.FK_TIPO_RESTITUICAO_PGTO_IND)"
			End If 
			
			locSQLCampos = locSQLCampos & "                                                                         AS VL_SALDO_ANTERIOR,"
			If parMatricula > 0 Then
				locSQLCampos = locSQLCampos & "      DBO.FC_SLD_RESTITUICAO_PGTO(" & parMatricula & ","
				locSQLCampos = locSQLCampos & "                                  " & parContrato & ", "
			Else 
				locSQLCampos = locSQLCampos & "      DBO.FC_SLD_RESTITUICAO_PGTO(" & parnmTabelaValida & ".cdMatricula, "
				locSQLCampos = locSQLCampos & "                                  " & parnmTabelaValida & ".sqContrato, "
			End If 
			locSQLCampos = locSQLCampos & "                                  YEAR(" & funSQLAjustaData(GlcDataCalculoPagamentoIndevidoMovimento) & "), "
			locSQLCampos = locSQLCampos & "                                  MONTH(" & funSQLAjustaData(GlcDataCalculoPagamentoIndevidoMovimento) & ")"
			locSQLCampos = locSQLCampos & "                                  ,"
			If parMatricula > 0 Then
				locSQLCampos = locSQLCampos & parTIPO_RESTITUICAO_PGTO_IND & ")"
			Else 
				locSQLCampos = locSQLCampos & "PAGAMENTO_INDEVIDO_MOVIMENTO.FK_TIPO_RESTITUICAO_PGTO_IND) "
			End If 
			locSQLCampos = locSQLCampos & " AS VL_SALDO_ATUAL,"
			' Both sub-selects reference the parnmTabelaValida table by name even in the literal
			' form, so any query using this expression must select from that table. Here the leave
			' count is not restricted to one type.
			locSQLCampos = locSQLCampos & "    (" & funSQLAfastRestituicaoMes(parnmTabelaValida, True) & ")  AS NR_AFASTAMENTOS, "
			locSQLCampos = locSQLCampos & "    (" & funSQLFaltasRestituicaoMes(parnmTabelaValida) & ") AS FL_FALTAS "
			locSQLCampos = locSQLCampos & "    FROM PAGAMENTO_INDEVIDO_FUNCIONARIO "
			
			' The INNER JOIN drops restitutions whose type has no TIPO_RESTITUICAO_PGTO_IND row.
			' The LEFT JOIN keeps restitutions that have no movement in the competence month;
			' their movement columns then fall back to the COALESCE defaults.
			locSQLCampos = locSQLCampos & "    INNER JOIN TIPO_RESTITUICAO_PGTO_IND ON TIPO_RESTITUICAO_PGTO_IND.PKID = PAGAMENTO_INDEVIDO_FUNCIONARIO.FK_TIPO_RESTITUICAO_PGTO_IND  "
			
			
			locSQLCampos = locSQLCampos & "    LEFT JOIN PAGAMENTO_INDEVIDO_MOVIMENTO"
			locSQLCampos = locSQLCampos & "    ON PAGAMENTO_INDEVIDO_MOVIMENTO.FK_PGTO_IND_FUNCIONARIO = PAGAMENTO_INDEVIDO_FUNCIONARIO.PKID "
			locSQLCampos = locSQLCampos & "       AND PAGAMENTO_INDEVIDO_MOVIMENTO.NR_ANO_COMPETENCIA = YEAR(" & funSQLAjustaData(GlcDataCalculoPagamentoIndevidoMovimento) & ")"
			locSQLCampos = locSQLCampos & "       AND PAGAMENTO_INDEVIDO_MOVIMENTO.NR_MES_COMPETENCIA = MONTH(" & funSQLAjustaData(GlcDataCalculoPagamentoIndevidoMovimento) & ")"
			
			' Only the literal form adds the restitution type to the filter. In the correlated
			' form TOP 1 returns a single row per employee and contract.
			If parMatricula > 0 Then
				locSQLCampos = locSQLCampos & "    WHERE PAGAMENTO_INDEVIDO_FUNCIONARIO.CD_MATRICULA = " & parMatricula
				locSQLCampos = locSQLCampos & "      AND PAGAMENTO_INDEVIDO_FUNCIONARIO.SQ_CONTRATO = " & parContrato
				locSQLCampos = locSQLCampos & "      AND PAGAMENTO_INDEVIDO_FUNCIONARIO.FK_TIPO_RESTITUICAO_PGTO_IND =" & parTIPO_RESTITUICAO_PGTO_IND
				
			Else 
				locSQLCampos = locSQLCampos & "    WHERE PAGAMENTO_INDEVIDO_FUNCIONARIO.CD_MATRICULA = " & parnmTabelaValida & ".cdMatricula "
				locSQLCampos = locSQLCampos & "      AND PAGAMENTO_INDEVIDO_FUNCIONARIO.SQ_CONTRATO = " & parnmTabelaValida & ".sqContrato"
			End If 
			locSQLCampos = locSQLCampos & "    ) "
			locSQLCampos = locSQLCampos & "   AS RESTITUICAO_PAGTO_TEMP)"
			locSQLCampos = locSQLCampos & "      "
			' The default string is eleven zero fields, with '0.00' for VL_AJUSTE_SALDO_ANTERIOR,
			' VL_PAGAMENTO_INDEVIDO and VL_RESTITUICAO. They are followed by two balances from
			' FC_SLD_RESTITUICAO_PGTO and the leave and absence results, so Val on every part
			' yields a number.
			locSQLCampos = locSQLCampos & "  ELSE"
			locSQLCampos = locSQLCampos & "     ("
			locSQLCampos = locSQLCampos & "      '0@'     +   "
			locSQLCampos = locSQLCampos & "      '0@'     +   "
			locSQLCampos = locSQLCampos & "      '0@'     +   "
			locSQLCampos = locSQLCampos & "      '0@'     +   "
			locSQLCampos = locSQLCampos & "      '0.00@'  +   "
			locSQLCampos = locSQLCampos & "      '0.00@'  +   "
			locSQLCampos = locSQLCampos & "      '0@'     +   "
			locSQLCampos = locSQLCampos & "      '0@'     +   "
			locSQLCampos = locSQLCampos & "      '0@'     +   "
			locSQLCampos = locSQLCampos & "      '0@'     +   "
			locSQLCampos = locSQLCampos & "      '0.00@'  +   "
			' In the literal form the type argument is parTIPO_RESTITUICAO_PGTO_IND. In the
			' correlated form it comes from a sub-select over the employee's
			' PAGAMENTO_INDEVIDO_FUNCIONARIO rows, cast to BIGINT.
			If parMatricula > 0 Then
				locSQLCampos = locSQLCampos & "      CAST(DBO.FC_SLD_RESTITUICAO_PGTO(" & parMatricula & ", "
				locSQLCampos = locSQLCampos & "                                       " & parContrato & ", "
			Else 
				locSQLCampos = locSQLCampos & "      CAST(DBO.FC_SLD_RESTITUICAO_PGTO(" & parnmTabelaValida & ".cdMatricula, "
				locSQLCampos = locSQLCampos & "                                       " & parnmTabelaValida & ".sqContrato, "
			End If 
			locSQLCampos = locSQLCampos & "                                       YEAR(" & funSQLAjustaData(GlcDataCalculoPagamentoIndevidoMovimento) & "), "
			locSQLCampos = locSQLCampos & "                                       MONTH(" & funSQLAjustaData(GlcDataCalculoPagamentoIndevidoMovimento) & "),"
			If parMatricula > 0 Then
				locSQLCampos = locSQLCampos & parTIPO_RESTITUICAO_PGTO_IND
			Else 
				locSQLCampos = locSQLCampos & " cast((Select top 1 PAGAMENTO_INDEVIDO_FUNCIONARIO.FK_TIPO_RESTITUICAO_PGTO_IND from PAGAMENTO_INDEVIDO_FUNCIONARIO "
				locSQLCampos = locSQLCampos & "    INNER JOIN TIPO_RESTITUICAO_PGTO_IND ON TIPO_RESTITUICAO_PGTO_IND.PKID = PAGAMENTO_INDEVIDO_FUNCIONARIO.FK_TIPO_RESTITUICAO_PGTO_IND  "
				locSQLCampos = locSQLCampos & "    LEFT JOIN PAGAMENTO_INDEVIDO_MOVIMENTO"
				locSQLCampos = locSQLCampos & "    ON PAGAMENTO_INDEVIDO_MOVIMENTO.FK_PGTO_IND_FUNCIONARIO = PAGAMENTO_INDEVIDO_FUNCIONARIO.PKID "
				locSQLCampos = locSQLCampos & "       AND PAGAMENTO_INDEVIDO_MOVIMENTO.NR_ANO_COMPETENCIA = YEAR(" & funSQLAjustaData(GlcDataCalculoPagamentoIndevidoMovimento) & ")"
				locSQLCampos = locSQLCampos & "       AND PAGAMENTO_INDEVIDO_MOVIMENTO.NR_MES_COMPETENCIA = MONTH(" & funSQLAjustaData(GlcDataCalculoPagamentoIndevidoMovimento) & ")"
				locSQLCampos = locSQLCampos & "       AND PAGAMENTO_INDEVIDO_MOVIMENTO.FK_TIPO_RESTITUICAO_PGTO_IND = PAGAMENTO_INDEVIDO_FUNCIONARIO.FK_TIPO_RESTITUICAO_PGTO_IND"
				locSQLCampos = locSQLCampos & "    WHERE PAGAMENTO_INDEVIDO_FUNCIONARIO.CD_MATRICULA = " & parnmTabelaValida & ".cdMatricula "
				locSQLCampos = locSQLCampos & "      AND PAGAMENTO_INDEVIDO_FUNCIONARIO.SQ_CONTRATO = " & parnmTabelaValida & ".sqContrato) as BIGINT)"
			End If 
			' Closes the CAST of the first balance, which is taken for the competence month; the
			' second balance below is taken for the month before it.
			locSQLCampos = locSQLCampos & ") AS VARCHAR(20))           + '@' + "
			If parMatricula > 0 Then
				locSQLCampos = locSQLCampos & "      CAST(DBO.FC_SLD_RESTITUICAO_PGTO(" & parMatricula & ", "
				locSQLCampos = locSQLCampos & "                                       " & parContrato & ", "
			Else 
				locSQLCampos = locSQLCampos & "      CAST(DBO.FC_SLD_RESTITUICAO_PGTO(" & parnmTabelaValida & ".cdMatricula, "
				locSQLCampos = locSQLCampos & "                                       " & parnmTabelaValida & ".sqContrato, "
			End If 
			locSQLCampos = locSQLCampos & "                                      YEAR(DATEADD(MM, -1, " & funSQLAjustaData(GlcDataCalculoPagamentoIndevidoMovimento) & ")), "
			locSQLCampos = locSQLCampos & "                                      MONTH(DATEADD(MM, -1, " & funSQLAjustaData(GlcDataCalculoPagamentoIndevidoMovimento) & ")),"
			If parMatricula > 0 Then
				locSQLCampos = locSQLCampos & parTIPO_RESTITUICAO_PGTO_IND
			Else 
				locSQLCampos = locSQLCampos & " cast((Select top 1 PAGAMENTO_INDEVIDO_FUNCIONARIO.FK_TIPO_RESTITUICAO_PGTO_IND from PAGAMENTO_INDEVIDO_FUNCIONARIO "
				locSQLCampos = locSQLCampos & "    INNER JOIN TIPO_RESTITUICAO_PGTO_IND ON TIPO_RESTITUICAO_PGTO_IND.PKID = PAGAMENTO_INDEVIDO_FUNCIONARIO.FK_TIPO_RESTITUICAO_PGTO_IND  "
				locSQLCampos = locSQLCampos & "    LEFT JOIN PAGAMENTO_INDEVIDO_MOVIMENTO"
				locSQLCampos = locSQLCampos & "    ON PAGAMENTO_INDEVIDO_MOVIMENTO.FK_PGTO_IND_FUNCIONARIO = PAGAMENTO_INDEVIDO_FUNCIONARIO.PKID "
				locSQLCampos = locSQLCampos & "       AND PAGAMENTO_INDEVIDO_MOVIMENTO.NR_ANO_COMPETENCIA = YEAR(" & funSQLAjustaData(GlcDataCalculoPagamentoIndevidoMovimento) & ")"
				locSQLCampos = locSQLCampos & "       AND PAGAMENTO_INDEVIDO_MOVIMENTO.NR_MES_COMPETENCIA = MONTH(" & funSQLAjustaData(GlcDataCalculoPagamentoIndevidoMovimento) & ")"
				locSQLCampos = locSQLCampos & "       AND PAGAMENTO_INDEVIDO_MOVIMENTO.FK_TIPO_RESTITUICAO_PGTO_IND = PAGAMENTO_INDEVIDO_FUNCIONARIO.FK_TIPO_RESTITUICAO_PGTO_IND"
				locSQLCampos = locSQLCampos & "    WHERE PAGAMENTO_INDEVIDO_FUNCIONARIO.CD_MATRICULA = " & parnmTabelaValida & ".cdMatricula "
				locSQLCampos = locSQLCampos & "      AND PAGAMENTO_INDEVIDO_FUNCIONARIO.SQ_CONTRATO = " & parnmTabelaValida & ".sqContrato) as BIGINT)"
			End If 
			locSQLCampos = locSQLCampos & ") AS VARCHAR(20)) + '@' + "
			locSQLCampos = locSQLCampos & "     "
			locSQLCampos = locSQLCampos & "     "
			' Here both sub-selects pass the type, so a positive parTIPO_RESTITUICAO_PGTO_IND
			' restricts the leave and absence checks to that restitution type. The results are cut
			' to VARCHAR(04) and VARCHAR(02).
			locSQLCampos = locSQLCampos & "           CAST((" & funSQLAfastRestituicaoMes(parnmTabelaValida, False, parTIPO_RESTITUICAO_PGTO_IND) & ") AS VARCHAR(04)) + '@' + "
			locSQLCampos = locSQLCampos & "           CAST((" & funSQLFaltasRestituicaoMes(parnmTabelaValida, parTIPO_RESTITUICAO_PGTO_IND) & ") AS VARCHAR(02))"
			locSQLCampos = locSQLCampos & "     ) "
			locSQLCampos = locSQLCampos & "  END "
			
			' The parentheses let the CASE stand as one select-list item. The alias Param is added
			' only in the literal form, and it is the column name subRetornaInfoVerbasRestPagtos
			' reads back.
			funSQLdsInfoRestituicaoPagtoIndevido = "(" & locSQLCampos & ")" & If(parMatricula > 0, " as Param ", "")
			
			' Runs after the SQL text is complete, so this build and the two sub-selects above
			' used the earlier value of GlcDataCalculoPagamentoIndevidoMovimento; the new value
			' applies from the next call on. A date in glcDtCalcRescisao sets the competence to
			' day 01 of its month, e.g. any day of month 07 becomes "01/07/" followed by its year.
			' Otherwise glcDataCalculo is copied as it is.
			If IsDate6(glcDtCalcRescisao) Then
				GlcDataCalculoPagamentoIndevidoMovimento = "01/" & Format6(glcDtCalcRescisao, "mm/yyyy", 0, 0)
			Else 
				GlcDataCalculoPagamentoIndevidoMovimento = glcDataCalculo
			End If 
			
		Catch ex As Exception
			' Errors are only shown as a critical message box, and the function then returns
			' Nothing. Routines with this same Catch block leave their results at whatever was set
			' before the failure.
			supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
		End Try
	End Function
	
	
	
	''' <summary>
	''' Applies the type-9 rule to the current row of glfRestituicaoPagtoIndevido. If
	''' funidFuncAfastRestituicao reports disqualifying leave or absences, the informed flag and the
	''' restitution are both zeroed. Otherwise a row that is not informed (FL_INFORMADO 0) gets the
	''' lesser of the restitution verba's current amount and the remaining balance VL_SALDO_ATUAL,
	''' and an informed row keeps the value already loaded.
	''' </summary>
	Private Sub subCalcRestituicaoPagtoFolha()
		Dim locVlPrevMaxRest As Decimal
		
		Try
			If funidFuncAfastRestituicao() Then
				glfRestituicaoPagtoIndevido.Fields("FL_INFORMADO").AsInteger = 0
				glfRestituicaoPagtoIndevido.Fields("VL_RESTITUICAO").AsCurrency = 0
			Else 
				If glfRestituicaoPagtoIndevido.Fields("FL_INFORMADO").AsInteger = 0 Then
					
					' The ceiling is the verba's vlIntegral in arrayVerbaFicha, located through
					' arrayVerbaApontador and passed through TruncaDecimal with 2. E.g. a ceiling
					' of 150.56 against a balance of 100.00 gives 100.00, and against a balance of
					' 200.00 gives 150.56; equal values give the balance.
					locVlPrevMaxRest = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(glfRestituicaoPagtoIndevido.Fields("CD_VERBA_RESTITUICAO").AsInteger).Apontador).vlIntegral, 2)
					
					If locVlPrevMaxRest < glfRestituicaoPagtoIndevido.Fields("VL_SALDO_ATUAL").AsCurrency Then
						glfRestituicaoPagtoIndevido.Fields("VL_RESTITUICAO").AsCurrency = locVlPrevMaxRest
					Else 
						glfRestituicaoPagtoIndevido.Fields("VL_RESTITUICAO").AsCurrency = glfRestituicaoPagtoIndevido.Fields("VL_SALDO_ATUAL").AsCurrency
					End If 
				End If 
				
			End If 
			
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
		End Try
	End Sub
	
	
	
	''' <summary>
	''' Returns True when the current restitution row's leave or absence days fall inside a
	''' disqualifying day range of its type's group. NR_AFASTAMENTOS is tested alone first. Only if
	''' it misses every range and FL_FALTAS is set are the calendar days of each qualifying absence
	''' added to it and the sum tested again. The employee comes from sncFuncionario; the result
	''' stays False on an error or a failed load.
	''' </summary>
	Function funidFuncAfastRestituicao() As Boolean
		
		Dim locMatricula As Integer
		Dim locNrDiasPeriodo As Integer
		Dim locNrDiasTotal As Integer
		Dim locHrTrab As String
		Dim locQtDiasHr As String
		Dim locCdFilial As Short
		Dim locSQLTemp As String
		Dim locSQL As String
		Dim locContainer As clsContainer
		
		funidFuncAfastRestituicao = False
		
		Try
			'Verifica se já possui afastamentos acima do limite que desqualifica o funcionário
			' - buscando os afastamentos na tabela MOVIMENTOFREQUENCIA
			' - gravados no período da restituição
			' - com o relacionamento da tabela TIPO_RESTITUICAO_PGTO_IND
			' - ter faixa que qualifica o afastamento na GRUPOFALTAAFASTITEMDIA
			If funLimiteNrAfastFaltasRestituicao(glfRestituicaoPagtoIndevido.Fields("NR_AFASTAMENTOS").AsInteger, glfRestituicaoPagtoIndevido.Fields("FK_TIPO_RESTITUICAO_PGTO_IND").AsInteger) Then
				
				funidFuncAfastRestituicao = True
				
			Else 
				
				' Not on an Integer is bitwise: Not -1 is 0, so this branch runs only when
				' FL_FALTAS is exactly -1, the value funSQLFaltasRestituicaoMes gives when it
				' finds a qualifying absence. For 0, Not gives -1 and the branch is skipped.
				If (Not glfRestituicaoPagtoIndevido.Fields("FL_FALTAS").AsInteger) = 0 Then
					
					' BuscaInstalacaoFeriado's result is split at the first '@'. If the text after
					' it is "0", the day count uses branch 0; anything else uses the employee's
					' cdFilial. The text before it becomes locHrTrab for ContaDiasCalendario, e.g.
					' "X@0" gives locCdFilial 0 and locHrTrab "X".
					locHrTrab = BuscaInstalacaoFeriado(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, sncFuncionario("cdFilial").Value)
					
					If Mid(locHrTrab, InStr(locHrTrab, "@") + 1) = "0" Then
						locCdFilial = 0
					Else 
						locCdFilial = sncFuncionario("cdFilial").Value
					End If 
					
					' Shortening locHrTrab has to come after the test above, which still needs the
					' part after '@'.
					locHrTrab = Mid(locHrTrab, 1, InStr(locHrTrab, "@") - 1)
					
					' Selects the employee's absence records whose situation is not 'S' and whose
					' absence code is a TPITEM 1 item of the group tied to this row's restitution
					' type. A record qualifies only if that group has a day-range row with
					' NRDIASTABELA above 0 and the record overlaps the period
					' FC_GP_PERIODO_AP_FALTAS_ESCALA returns for arguments 1 (start) and 2 (end).
					' Results are ordered by start date.
					locSQLTemp = "SELECT"
					
					locSQLTemp = locSQLTemp & "  MOVIMENTOFREQUENCIA.*"
					locSQLTemp = locSQLTemp & " FROM"
					locSQLTemp = locSQLTemp & "  ( SELECT"
					locSQLTemp = locSQLTemp & "     *"
					locSQLTemp = locSQLTemp & "    FROM"
					locSQLTemp = locSQLTemp & "     PAGAMENTO_INDEVIDO_FUNCIONARIO"
					locSQLTemp = locSQLTemp & "    WHERE  CD_MATRICULA = " & sncFuncionario("cdMatricula").Value
					locSQLTemp = locSQLTemp & "       AND SQ_CONTRATO = " & sncFuncionario("Sqcontrato").Value & ") AS PAGAMENTO_INDEVIDO_FUNCIONARIO"
					locSQLTemp = locSQLTemp & "  INNER JOIN TIPO_RESTITUICAO_PGTO_IND"
					locSQLTemp = locSQLTemp & "   ON  TIPO_RESTITUICAO_PGTO_IND.PKID = PAGAMENTO_INDEVIDO_FUNCIONARIO.FK_TIPO_RESTITUICAO_PGTO_IND"
					locSQLTemp = locSQLTemp & "   AND TIPO_RESTITUICAO_PGTO_IND.PKID = " & glfRestituicaoPagtoIndevido.Fields("FK_TIPO_RESTITUICAO_PGTO_IND").AsInteger
					locSQLTemp = locSQLTemp & "  INNER JOIN ( SELECT"
					locSQLTemp = locSQLTemp & "                *"
					locSQLTemp = locSQLTemp & "               FROM"
					locSQLTemp = locSQLTemp & "                GRUPOFALTAAFASTITEM AS GRUPOFALTAAFASTITEM_TEMP"
					locSQLTemp = locSQLTemp & "               WHERE  GRUPOFALTAAFASTITEM_TEMP.TPITEM = 1 ) AS GRUPOFALTAAFASTITEM"
					locSQLTemp = locSQLTemp & "   ON GRUPOFALTAAFASTITEM.CDGRUPO = TIPO_RESTITUICAO_PGTO_IND.CD_GRUPO_FALTAS_AFASTAMENTOS"
					locSQLTemp = locSQLTemp & "  INNER JOIN ( SELECT"
					locSQLTemp = locSQLTemp & "                MOVIMENTOFREQUENCIA_TEMP.*,"
					locSQLTemp = locSQLTemp & "                DBO.FC_GP_PERIODO_AP_FALTAS_ESCALA ( MOVIMENTOFREQUENCIA_TEMP.CDMATRICULA, MOVIMENTOFREQUENCIA_TEMP.SQCONTRATO, 1 ) AS DTINICIOAPURACAO," 'periodo que Qualifica a Restituição
					locSQLTemp = locSQLTemp & "                DBO.FC_GP_PERIODO_AP_FALTAS_ESCALA ( MOVIMENTOFREQUENCIA_TEMP.CDMATRICULA, MOVIMENTOFREQUENCIA_TEMP.SQCONTRATO, 2 ) AS DTFIMAPURACAO"
					locSQLTemp = locSQLTemp & "               FROM"
					locSQLTemp = locSQLTemp & "                MOVIMENTOFREQUENCIA AS MOVIMENTOFREQUENCIA_TEMP "
					locSQLTemp = locSQLTemp & "               WHERE MOVIMENTOFREQUENCIA_TEMP.inSituacao <> 'S' "
					locSQLTemp = locSQLTemp & "             ) AS MOVIMENTOFREQUENCIA"
					locSQLTemp = locSQLTemp & "   ON MOVIMENTOFREQUENCIA.CDMATRICULA = PAGAMENTO_INDEVIDO_FUNCIONARIO.CD_MATRICULA"
					locSQLTemp = locSQLTemp & "      AND MOVIMENTOFREQUENCIA.SQCONTRATO = PAGAMENTO_INDEVIDO_FUNCIONARIO.SQ_CONTRATO"
					locSQLTemp = locSQLTemp & "      AND MOVIMENTOFREQUENCIA.CDAUSENCIA = GRUPOFALTAAFASTITEM.CDITEM"
					locSQLTemp = locSQLTemp & " WHERE  EXISTS ( SELECT TOP 1"
					locSQLTemp = locSQLTemp & "                  *"
					locSQLTemp = locSQLTemp & "                 FROM"
					locSQLTemp = locSQLTemp & "                  GRUPOFALTAAFASTITEMDIA AS GRUPOFALTAAFASTITEMDIA_TEMP"
					locSQLTemp = locSQLTemp & "                 WHERE  GRUPOFALTAAFASTITEMDIA_TEMP.CDGRUPO = GRUPOFALTAAFASTITEM.CDGRUPO"
					locSQLTemp = locSQLTemp & "                    AND GRUPOFALTAAFASTITEMDIA_TEMP.NRDIASTABELA > 0 )"
					' The four tests accept a record that starts inside the period, ends inside
					' it, has no end and starts by the period end, or spans it. With a period of
					' days 10 to 20, a record from day 5 to 25 fails the first two tests and
					' passes the last (25 > 10 and 5 <= 20).
					locSQLTemp = locSQLTemp & "    AND ( ( MOVIMENTOFREQUENCIA.DTINICIO BETWEEN MOVIMENTOFREQUENCIA.DTINICIOAPURACAO AND MOVIMENTOFREQUENCIA.DTFIMAPURACAO )"
					locSQLTemp = locSQLTemp & "           OR ( MOVIMENTOFREQUENCIA.DTFIM BETWEEN MOVIMENTOFREQUENCIA.DTINICIOAPURACAO AND MOVIMENTOFREQUENCIA.DTFIMAPURACAO )"
					locSQLTemp = locSQLTemp & "           OR ( MOVIMENTOFREQUENCIA.DTFIM IS NULL"
					locSQLTemp = locSQLTemp & "                AND MOVIMENTOFREQUENCIA.DTINICIO <= MOVIMENTOFREQUENCIA.DTFIMAPURACAO )"
					locSQLTemp = locSQLTemp & "           OR ( MOVIMENTOFREQUENCIA.DTFIM > MOVIMENTOFREQUENCIA.DTINICIOAPURACAO"
					locSQLTemp = locSQLTemp & "                AND MOVIMENTOFREQUENCIA.DTINICIO <= MOVIMENTOFREQUENCIA.DTFIMAPURACAO ) )"
					locSQLTemp = locSQLTemp & " ORDER  BY"
					locSQLTemp = locSQLTemp & "  DTINICIO "
					
					locSQL = locSQLTemp
					
					locContainer = New clsContainer
					' With no rows the total stays at NR_AFASTAMENTOS, so the result repeats the
					' first test, which already found it outside every range. A failed load leaves
					' the result False.
					If locContainer.LoadFromSQL(locSQL, glbDatabaseEmpresaODBC, 0, False) Then
						' Leave days and absence days are tested as one figure. E.g. 12 leave days
						' plus absences counted as 3 and 4 days gives 19, which
						' funLimiteNrAfastFaltasRestituicao then checks against the ranges.
						locNrDiasTotal = glfRestituicaoPagtoIndevido.Fields("NR_AFASTAMENTOS").AsInteger
						
						locContainer.MoveFirst()
						Do While Not locContainer.EOF
							' Each record adds the value ContaDiasCalendario returns for its
							' dtInicio to dtFim interval, given the branch, the work schedule, 7
							' and the locHrTrab chosen above.
							locNrDiasPeriodo = ContaDiasCalendario(locContainer.Fields("dtInicio").AsDate, locContainer.Fields("dtFim").AsDate, locCdFilial, sncFuncionario("cdEscalaTrabalho").Value, 7, locHrTrab)
							locNrDiasTotal = locNrDiasTotal + locNrDiasPeriodo
							locContainer.MoveNext()
						Loop 
						
						funidFuncAfastRestituicao = funLimiteNrAfastFaltasRestituicao(locNrDiasTotal, glfRestituicaoPagtoIndevido.Fields("FK_TIPO_RESTITUICAO_PGTO_IND").AsInteger)
					End If 
				End If 
			End If 
			locContainer = Nothing
			
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
		End Try
		
	End Function
	
	
	
	''' <summary>
	''' Returns True when parNrDias lies inclusively between NrDiasDe and NrDiasAte of any day-range
	''' row with NRDIASTABELA above 0, in a group linked to a restitution type the current
	''' sncFuncionario employee has. A positive parTIPO_RESTITUICAO_PGTO_IND limits the check to
	''' that type; 0 checks all the employee's types. E.g. with a range of 15 to 30, 15 and 30 match
	''' while 14 and 31 do not. A failed load returns False.
	''' </summary>
	Private Function funLimiteNrAfastFaltasRestituicao(ByVal parNrDias As Integer, Optional ByVal parTIPO_RESTITUICAO_PGTO_IND As Short = 0) As Boolean
		Dim locSQL As String
		Dim locContainer As clsContainer
		
		locSQL = ""
		locContainer = New clsContainer
		funLimiteNrAfastFaltasRestituicao = False
		
		Try
			locSQL = locSQL & " SELECT TOP 1 "
			locSQL = locSQL & "  GRUPOFALTAAFASTITEMDIA.CDGRUPO "
			locSQL = locSQL & " FROM"
			locSQL = locSQL & "  ( SELECT"
			locSQL = locSQL & "     *"
			locSQL = locSQL & "    FROM"
			locSQL = locSQL & "     GRUPOFALTAAFASTITEMDIA"
			locSQL = locSQL & "    WHERE  NRDIASTABELA > 0 ) AS GRUPOFALTAAFASTITEMDIA"
			locSQL = locSQL & "  INNER JOIN TIPO_RESTITUICAO_PGTO_IND"
			locSQL = locSQL & "   ON TIPO_RESTITUICAO_PGTO_IND.CD_GRUPO_FALTAS_AFASTAMENTOS = GRUPOFALTAAFASTITEMDIA.CDGRUPO"
			locSQL = locSQL & "  INNER JOIN ( SELECT"
			locSQL = locSQL & "                *"
			locSQL = locSQL & "               FROM"
			locSQL = locSQL & "                PAGAMENTO_INDEVIDO_FUNCIONARIO"
			locSQL = locSQL & "               WHERE  CD_MATRICULA = " & sncFuncionario("cdMatricula").Value
			locSQL = locSQL & "                  AND SQ_CONTRATO = " & sncFuncionario("Sqcontrato").Value & ") AS PAGAMENTO_INDEVIDO_FUNCIONARIO"
			locSQL = locSQL & "   ON PAGAMENTO_INDEVIDO_FUNCIONARIO.FK_TIPO_RESTITUICAO_PGTO_IND = TIPO_RESTITUICAO_PGTO_IND.PKID "
			If parTIPO_RESTITUICAO_PGTO_IND > 0 Then
				locSQL = locSQL & "                  AND TIPO_RESTITUICAO_PGTO_IND.PKID =" & parTIPO_RESTITUICAO_PGTO_IND
			End If 
			
			locSQL = locSQL & " WHERE " & parNrDias & " BETWEEN GRUPOFALTAAFASTITEMDIA.NrDiasDe AND GRUPOFALTAAFASTITEMDIA.NrDiasAte    "
			
			If locContainer.LoadFromSQL(locSQL, glbDatabaseEmpresaODBC, 0, False) Then
				funLimiteNrAfastFaltasRestituicao = locContainer.Count > 0
			End If 
			
			locContainer = Nothing
			
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
		End Try
	End Function
	
	
	
	''' <summary>
	''' Applies the type-1 rule to the current row of glfRestituicaoPagtoIndevido, chosen by its
	''' flags. With informed and fixed both -1, the row stays as loaded; with adjusted and informed
	''' both -1, it is also left unchanged. Any other combination recomputes the restitution.
	''' </summary>
	Private Sub subCalcRestituicaoPagtoRescisao()
		Dim locPerPgIndevido As Double
		
		Try
			'Informado 2 - Paga Restituição
			If glfRestituicaoPagtoIndevido.Fields("FL_INFORMADO").AsInteger = -1 And glfRestituicaoPagtoIndevido.Fields("FL_FIXADO").AsInteger = -1 Then
				'Não fica registrada na tabela PAGAMENTO_INDEVIDO_MOVIMENTO.
				'Fica apenas para a criação da verba dentro da ficha
				locPerPgIndevido = Val(glfRestituicaoPagtoIndevido.Fields("VL_RESTITUICAO").AsCurrency)
				
				'Ajusta Saldo Anterior 3
			Else 
				'caso no MES de paga referencia, ja foi informado e por ventura o funcionário foi demitido neste mes
				'com o pedido de ajuste, ter o calculo do vl do saldo anterior adicionando o mesmo em cima do saldo
				'anterior com o valor  do PAGAMENTO_INDEVIDO_MOVIMENTO.VL_AJUSTE_SALDO_ANTERIOR
				'
				If (glfRestituicaoPagtoIndevido.Fields("FL_AJUSTE_SALDO_ANTERIOR").AsInteger = -1 And glfRestituicaoPagtoIndevido.Fields("FL_INFORMADO").AsInteger = -1) Then
					
				Else 
					'Pagamento indevido - Normal à paga ou não paga no período
					glfRestituicaoPagtoIndevido.Fields("FL_INFORMADO").AsInteger = 0
					' The recomputed restitution is the previous balance plus this month's
					' improper payment, e.g. 300.00 + 50.00 = 350.00. The informed flag is
					' cleared, so funGravaMovtoRestituicaoPagtoIndev will update an existing
					' movement.
					glfRestituicaoPagtoIndevido.Fields("VL_RESTITUICAO").AsCurrency = glfRestituicaoPagtoIndevido.Fields("VL_SALDO_ANTERIOR").AsCurrency + glfRestituicaoPagtoIndevido.Fields("VL_PAGAMENTO_INDEVIDO").AsCurrency
				End If 
				
			End If 
			
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
		End Try
	End Sub
	
	
	
	''' <summary>
	''' Writes the current row of glfRestituicaoPagtoIndevido to PAGAMENTO_INDEVIDO_MOVIMENTO, keyed
	''' by FK_PGTO_IND_FUNCIONARIO, competence year and month, and restitution type. A missing
	''' record is inserted with every field; an existing one gets VL_RESTITUICAO and FL_INFORMADO
	''' updated unless the row is informed. Returns False when a statement cannot be created or an
	''' error occurs, and True otherwise, including when nothing needed changing.
	''' </summary>
	Public Function funGravaMovtoRestituicaoPagtoIndev() As Boolean
		
		Try
			funGravaMovtoRestituicaoPagtoIndev = False
			
			If Not supCreateRecordset("select PKID from PAGAMENTO_INDEVIDO_MOVIMENTO PIM" & " WHERE PIM.FK_PGTO_IND_FUNCIONARIO = " & glfRestituicaoPagtoIndevido.Fields("FK_PGTO_IND_FUNCIONARIO").AsInteger & " and PIM.NR_ANO_COMPETENCIA = " & glfRestituicaoPagtoIndevido.Fields("NR_ANO_COMPETENCIA").AsInteger & " and PIM.NR_MES_COMPETENCIA = " & glfRestituicaoPagtoIndevido.Fields("NR_MES_COMPETENCIA").AsInteger & " and PIM.FK_TIPO_RESTITUICAO_PGTO_IND = " & glfRestituicaoPagtoIndevido.Fields("FK_TIPO_RESTITUICAO_PGTO_IND").AsInteger, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then
				Exit Function
			End If 
			
			' The lookup's rows are read back through glbSnapShot, which also supplies the PKID
			' used by the update below.
			If glbSnapShot.EOF Then
				' Money values pass through TruncaDecimal with 2 and
				' supConverteNumeroFormatoAmericano before being placed in the text. Flags are
				' written as their stored integers, e.g. -1 or 0.
				If Not supCreateRecordset("INSERT INTO PAGAMENTO_INDEVIDO_MOVIMENTO (" & " FK_PGTO_IND_FUNCIONARIO" & ",NR_ANO_COMPETENCIA" & ",NR_MES_COMPETENCIA" & ",FL_AJUSTE_SALDO_ANTERIOR" & ",VL_AJUSTE_SALDO_ANTERIOR" & ",VL_PAGAMENTO_INDEVIDO" & ",NR_ANO_ORIGEM_PGTO" & ",NR_MES_ORIGEM_PGTO" & ",FL_INFORMADO" & ",FL_FIXADO" & ",VL_RESTITUICAO" & ",FK_TIPO_RESTITUICAO_PGTO_IND" & " )" & " VALUES (" & glfRestituicaoPagtoIndevido.Fields("FK_PGTO_IND_FUNCIONARIO").AsInteger & "," & glfRestituicaoPagtoIndevido.Fields("NR_ANO_COMPETENCIA").AsInteger & "," & glfRestituicaoPagtoIndevido.Fields("NR_MES_COMPETENCIA").AsInteger & "," & glfRestituicaoPagtoIndevido.Fields("FL_AJUSTE_SALDO_ANTERIOR").AsInteger & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(glfRestituicaoPagtoIndevido.Fields("VL_AJUSTE_SALDO_ANTERIOR").AsCurrency, 2)) & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(glfRestituicaoPagtoIndevido.Fields("VL_PAGAMENTO_INDEVIDO").AsCurrency, 2)) & "," & glfRestituicaoPagtoIndevido.Fields("NR_ANO_ORIGEM_PGTO").AsInteger & "," & glfRestituicaoPagtoIndevido.Fields("NR_MES_ORIGEM_PGTO").AsInteger & "," & glfRestituicaoPagtoIndevido.Fields("FL_INFORMADO").AsInteger & "," & glfRestituicaoPagtoIndevido.Fields("FL_FIXADO").AsInteger & "," & supConverteNumeroFormatoAmericano(TruncaDecimal(glfRestituicaoPagtoIndevido.Fields("VL_RESTITUICAO").AsCurrency, 2)) & "," & glfRestituicaoPagtoIndevido.Fields("FK_TIPO_RESTITUICAO_PGTO_IND").AsInteger & ")", 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
					Exit Function
				End If 
			Else 
				' Bitwise Not again: FL_INFORMADO -1 gives 0, so an existing movement for an
				' informed row is left as it is. A value of 0, or any other value, leads to the
				' update.
				If Not glfRestituicaoPagtoIndevido.Fields("FL_INFORMADO").AsInteger Then
					' The update targets the PKID the lookup returned and also checks the type.
					If Not supCreateRecordset("UPDATE PAGAMENTO_INDEVIDO_MOVIMENTO SET " & "VL_RESTITUICAO = " & supConverteNumeroFormatoAmericano(TruncaDecimal(glfRestituicaoPagtoIndevido.Fields("VL_RESTITUICAO").AsCurrency, 2)) & ", " & "FL_INFORMADO = " & glfRestituicaoPagtoIndevido.Fields("FL_INFORMADO").AsString & " WHERE PKID = " & glbSnapShot("PKID").Value & "   AND FK_TIPO_RESTITUICAO_PGTO_IND = " & glfRestituicaoPagtoIndevido.Fields("FK_TIPO_RESTITUICAO_PGTO_IND").AsInteger, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
						Exit Function
					End If 
				End If 
				
			End If 
			
			funGravaMovtoRestituicaoPagtoIndev = True
			
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
		End Try
	End Function
	
	
	
	''' <summary>
	''' Sets InHabilitadoMovto to "S" on the restitution verba of each row whose VL_SALDO_ATUAL,
	''' read as an integer, is above 0. Rows without a positive balance leave their verba's flag
	''' untouched rather than clearing it. The cursor ends on the first row.
	''' </summary>
	Private Sub subHabilitaVerbaRestituicaoPagto()
		Try
			glfRestituicaoPagtoIndevido.MoveFirst()
			
			Do While Not glfRestituicaoPagtoIndevido.EOF
				If glfRestituicaoPagtoIndevido.FieldByName("VL_SALDO_ATUAL").AsInteger > 0 Then
					arrayVerbaFicha(arrayVerbaApontador(glfRestituicaoPagtoIndevido.FieldByName("CD_VERBA_RESTITUICAO").AsInteger).Apontador).InHabilitadoMovto.Value = "S"
				End If 
				glfRestituicaoPagtoIndevido.MoveNext()
			Loop 
			
			glfRestituicaoPagtoIndevido.MoveFirst()
			
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
		End Try
	End Sub
	
	
	
	''' <summary>
	''' Entry point per employee: subCriaConVerbasDescontoRestituicao first builds or extends
	''' glfRestituicaoPagtoIndevido. Then, when parInfo is not blank, rows are refilled from the
	''' database only if the container was created in this call. In both cases the verbas with a
	''' positive balance are enabled.
	''' </summary>
	Public Sub subPreparaInfoRetificacoesPagto(ByVal parInfo As String)
		
		Try
			subCriaConVerbasDescontoRestituicao()
			
			If Len6(Trim(parInfo)) Then
				' Bitwise Not on FL_PRIMEIRA_VEZ: -1, set when the container is new, gives 0 and
				' takes the reload branch. A value of 0 gives -1 and only re-enables the verbas
				' from the values already held.
				If Not glfRestituicaoPagtoIndevido.Fields("FL_PRIMEIRA_VEZ").AsInteger Then
					'Rescisoes
					subHabilitaVerbaRestituicaoPagto()
				Else 
					subRetornaInfoVerbasRestPagtos(parInfo)
					subHabilitaVerbaRestituicaoPagto()
				End If 
			End If 
			
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
		End Try
	End Sub
	
	
	
	''' <summary>
	''' For each row of glfRestituicaoPagtoIndevido, runs funSQLdsInfoRestituicaoPagtoIndevido for
	''' the current employee and that row's type against LocNomeTabelaValida. It then copies the
	''' fifteen returned fields into the row. The cursor is left past the last row.
	''' </summary>
	Private Sub subRetornaInfoVerbasRestPagtos(ByVal parInfo As String)
		Dim locSQL As String
		Dim locSQLTemp As String
		Dim locRsTemp As clsContainer
		
		Try
			glbItemSelect = parInfo
			
			glfRestituicaoPagtoIndevido.MoveFirst()
			
			Do While Not glfRestituicaoPagtoIndevido.EOF
				glbSQL = "Select "
				' The builder call also reassigns GlcDataCalculoPagamentoIndevidoMovimento, so the
				' competence year and month set further down come from the date as it stands after
				' this call.
				glbSQL = glbSQL & funSQLdsInfoRestituicaoPagtoIndevido(LocNomeTabelaValida, sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, glfRestituicaoPagtoIndevido.Fields("FK_TIPO_RESTITUICAO_PGTO_IND").AsInteger)
				glbSQL = glbSQL & " from " & LocNomeTabelaValida
				glbSQL = glbSQL & " where cdMatricula =" & sncFuncionario("cdMatricula").Value
				glbSQL = glbSQL & " and sqContrato =" & sncFuncionario("Sqcontrato").Value
				'Seleciona para tabelaValida
				supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma)
				
				' Clearing first means a query that returns no row leaves this row's fields as
				' they were, instead of reading an older string.
				glbItemSelect = ""
				If Not glbSnapShot.EOF Then
					glbItemSelect = CStr(glbSnapShot("Param").Value)
				End If 
				
				If glbItemSelect <> "" Then
					
					' The fifteen supRetiraRetorno calls are paired in order with the fifteen
					' '@'-separated fields of funSQLdsInfoRestituicaoPagtoIndevido; adding,
					' removing or moving a field there requires the same change here. Val turns
					' each text into a number, e.g. "0.00" into 0 and "-1" into -1.
					glfRestituicaoPagtoIndevido.Fields("PKID").AsInteger = Val(supRetiraRetorno())
					glfRestituicaoPagtoIndevido.Fields("FK_PGTO_IND_FUNCIONARIO").AsInteger = Val(supRetiraRetorno())
					glfRestituicaoPagtoIndevido.Fields("CD_VERBA_RESTITUICAO").AsInteger = Val(supRetiraRetorno())
					glfRestituicaoPagtoIndevido.Fields("FL_AJUSTE_SALDO_ANTERIOR").AsInteger = Val(supRetiraRetorno())
					glfRestituicaoPagtoIndevido.Fields("VL_AJUSTE_SALDO_ANTERIOR").AsCurrency = Val(supRetiraRetorno())
					glfRestituicaoPagtoIndevido.Fields("VL_PAGAMENTO_INDEVIDO").AsCurrency = Val(supRetiraRetorno())
					
					glfRestituicaoPagtoIndevido.Fields("NR_ANO_ORIGEM_PGTO").AsInteger = Val(supRetiraRetorno())
					glfRestituicaoPagtoIndevido.Fields("NR_MES_ORIGEM_PGTO").AsInteger = Val(supRetiraRetorno())
					glfRestituicaoPagtoIndevido.Fields("FL_INFORMADO").AsInteger = Val(supRetiraRetorno())
					glfRestituicaoPagtoIndevido.Fields("FL_FIXADO").AsInteger = Val(supRetiraRetorno())
					glfRestituicaoPagtoIndevido.Fields("VL_RESTITUICAO").AsCurrency = Val(supRetiraRetorno())
					glfRestituicaoPagtoIndevido.Fields("VL_SALDO_ANTERIOR").AsCurrency = Val(supRetiraRetorno())
					glfRestituicaoPagtoIndevido.Fields("VL_SALDO_ATUAL").AsCurrency = Val(supRetiraRetorno())
					glfRestituicaoPagtoIndevido.Fields("NR_AFASTAMENTOS").AsInteger = Val(supRetiraRetorno())
					glfRestituicaoPagtoIndevido.Fields("FL_FALTAS").AsInteger = Val(supRetiraRetorno())
					
					'Rescisões
					If GlcTipoCalculo = 1 And Format6(glcDtRescisao, "yyyy/mm/dd", 0, 0) < Format6(GlcDataCalculoPagamentoIndevidoMovimento, "yyyy/mm/dd", 0, 0) Then
						
						' Both branches of the test above set the competence from
						' GlcDataCalculoPagamentoIndevidoMovimento. The test compares yyyy/mm/dd
						' texts, whose fixed-width, year-first layout makes text order match date
						' order.
						glfRestituicaoPagtoIndevido.Fields("NR_ANO_COMPETENCIA").AsInteger = Year(GlcDataCalculoPagamentoIndevidoMovimento)
						glfRestituicaoPagtoIndevido.Fields("NR_MES_COMPETENCIA").AsInteger = Month(GlcDataCalculoPagamentoIndevidoMovimento)
						
					Else 
						
						
						glfRestituicaoPagtoIndevido.Fields("NR_ANO_COMPETENCIA").AsInteger = Year(GlcDataCalculoPagamentoIndevidoMovimento)
						glfRestituicaoPagtoIndevido.Fields("NR_MES_COMPETENCIA").AsInteger = Month(GlcDataCalculoPagamentoIndevidoMovimento)
						
					End If 
				End If 
				
				glfRestituicaoPagtoIndevido.MoveNext()
				
			Loop 
			
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
		End Try
	End Sub
	
	
	
	''' <summary>
	''' Ensures glfRestituicaoPagtoIndevido exists and has a row per restitution movement of the
	''' current employee. On the first call it defines the fields, leaves one empty row and marks it
	''' FL_PRIMEIRA_VEZ -1; on later calls it marks the current row 0. The query joins each
	''' PAGAMENTO_INDEVIDO_FUNCIONARIO row to its movements of the same type, so it returns one row
	''' per movement record rather than one per type.
	''' </summary>
	Private Sub subCriaConVerbasDescontoRestituicao()
		Dim locContainer As clsContainer
		Dim locFuncionarioRestituicao As Boolean
		
		locContainer = New clsContainer
		
		Try
			If glfRestituicaoPagtoIndevido Is Nothing Then 
				glfRestituicaoPagtoIndevido = New clsContainer
				
				glfRestituicaoPagtoIndevido.AddField("NR_ANO_COMPETENCIA", enuContainerDataType.cdtInteger)
				glfRestituicaoPagtoIndevido.AddField("NR_MES_COMPETENCIA", enuContainerDataType.cdtInteger)
				glfRestituicaoPagtoIndevido.AddField("PKID", enuContainerDataType.cdtInteger)
				glfRestituicaoPagtoIndevido.AddField("FK_PGTO_IND_FUNCIONARIO", enuContainerDataType.cdtInteger)
				glfRestituicaoPagtoIndevido.AddField("CD_VERBA_RESTITUICAO", enuContainerDataType.cdtInteger)
				glfRestituicaoPagtoIndevido.AddField("FL_AJUSTE_SALDO_ANTERIOR", enuContainerDataType.cdtInteger)
				glfRestituicaoPagtoIndevido.AddField("VL_AJUSTE_SALDO_ANTERIOR", enuContainerDataType.cdtCurrency)
				glfRestituicaoPagtoIndevido.AddField("VL_PAGAMENTO_INDEVIDO", enuContainerDataType.cdtCurrency)
				glfRestituicaoPagtoIndevido.AddField("NR_ANO_ORIGEM_PGTO", enuContainerDataType.cdtInteger)
				glfRestituicaoPagtoIndevido.AddField("NR_MES_ORIGEM_PGTO", enuContainerDataType.cdtInteger)
				glfRestituicaoPagtoIndevido.AddField("FL_INFORMADO", enuContainerDataType.cdtInteger)
				glfRestituicaoPagtoIndevido.AddField("FL_FIXADO", enuContainerDataType.cdtInteger)
				glfRestituicaoPagtoIndevido.AddField("VL_RESTITUICAO", enuContainerDataType.cdtCurrency)
				glfRestituicaoPagtoIndevido.AddField("VL_SALDO_ANTERIOR", enuContainerDataType.cdtCurrency)
				glfRestituicaoPagtoIndevido.AddField("VL_SALDO_ATUAL", enuContainerDataType.cdtCurrency)
				glfRestituicaoPagtoIndevido.AddField("NR_AFASTAMENTOS", enuContainerDataType.cdtInteger)
				glfRestituicaoPagtoIndevido.AddField("FL_FALTAS", enuContainerDataType.cdtInteger)
				glfRestituicaoPagtoIndevido.AddField("FL_PROCESSOU_MATRICULA", enuContainerDataType.cdtBoolean)
				glfRestituicaoPagtoIndevido.AddField("FK_TIPO_RESTITUICAO_PGTO_IND", enuContainerDataType.cdtInteger)
				
				' Starting from exactly one row lets the first query result below fill that row
				' instead of appending a new one.
				glfRestituicaoPagtoIndevido.DeleteAll()
				glfRestituicaoPagtoIndevido.Insert()
				glfRestituicaoPagtoIndevido.Fields("FL_PRIMEIRA_VEZ").AsInteger = True
				locFuncionarioRestituicao = True
			Else 
				glfRestituicaoPagtoIndevido.Fields("FL_PRIMEIRA_VEZ").AsInteger = False
				locFuncionarioRestituicao = False
			End If 
			
			
			'   Tem uma condição restrita
			'       - Momento 55 Recalculável através da tabela de calculos
			'           já marcado pois para funcionar tem que ter o fixador
			'           ao menos em uma verba mensalista ou é provento de férias
			'       - e ao menos um registro de saldo em
			'
			'Entra na pasta Restituição  - apenas um pagto por vez
			locSQL = "SELECT PIF.CD_MATRICULA,dbo.FC_SLD_RESTITUICAO_PGTO"
			' Year and Month of GlcDataCalculoPagamentoIndevidoMovimento are evaluated in VB and
			' written into the text as numbers.
			locSQL = locSQL & " (PIF.CD_MATRICULA, PIF.SQ_CONTRATO, " & Year(GlcDataCalculoPagamentoIndevidoMovimento) & "," & Month(GlcDataCalculoPagamentoIndevidoMovimento) & ","
			locSQL = locSQL & " PIF.FK_TIPO_RESTITUICAO_PGTO_IND),PIF.FK_TIPO_RESTITUICAO_PGTO_IND"
			locSQL = locSQL & " FROM PAGAMENTO_INDEVIDO_FUNCIONARIO PIF INNER JOIN"
			locSQL = locSQL & " PAGAMENTO_INDEVIDO_MOVIMENTO PIM"
			locSQL = locSQL & " ON PIM.FK_PGTO_IND_FUNCIONARIO = PIF.PKID"
			locSQL = locSQL & " AND PIM.FK_TIPO_RESTITUICAO_PGTO_IND = PIF.FK_TIPO_RESTITUICAO_PGTO_IND"
			locSQL = locSQL & " WHERE PIF.CD_MATRICULA = " & sncFuncionario("cdMatricula").Value
			locSQL = locSQL & " AND PIF.SQ_CONTRATO = " & sncFuncionario("Sqcontrato").Value
			' The first result sets the type on the current row. Each further result appends a row
			' with its type, flagged first-time only when the container was created in this call.
			' With no results, the current row's type is not changed and nothing is appended.
			If locContainer.LoadFromSQL(locSQL, glbDatabaseEmpresaODBC, 0, False) Then
				locContainer.MoveFirst()
				If locContainer.Count > 0 Then
					glfRestituicaoPagtoIndevido.Fields("FK_TIPO_RESTITUICAO_PGTO_IND").AsInteger = locContainer.Fields("FK_TIPO_RESTITUICAO_PGTO_IND").AsInteger
					locContainer.MoveNext()
				End If 
				
				Do While Not locContainer.EOF
					
					glfRestituicaoPagtoIndevido.Insert()
					
					glfRestituicaoPagtoIndevido.Fields("FK_TIPO_RESTITUICAO_PGTO_IND").AsInteger = locContainer.Fields("FK_TIPO_RESTITUICAO_PGTO_IND").AsInteger
					
					If locFuncionarioRestituicao Then
						glfRestituicaoPagtoIndevido.Fields("FL_PRIMEIRA_VEZ").AsInteger = True
					End If 
					
					locContainer.MoveNext()
				Loop 
				
				locContainer = Nothing
			End If 
			
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
		End Try
	End Sub
	
	
	
	''' <summary>
	''' Lists employees of LocNomeTabelaValida who have an improper-payment restitution whose
	''' verba's formula lacks the required shape. It sets glcAbortaCalculo and writes one line per
	''' employee and verba to the inconsistency report through subGeraInconsistenciaCalculo.
	''' </summary>
	Public Sub subCriticaFormulaRestituicaoPagtoInd()
		Dim locCntr As clsContainer
		Dim locSQL As String
		
		locCntr = New clsContainer
		
		Try
			locSQL = "SELECT"
			locSQL = locSQL & "   TABELAVALIDAERROS.cdMatricula,"
			locSQL = locSQL & "   TABELAVALIDAERROS.sqContrato,"
			locSQL = locSQL & "   TIPO_RESTITUICAO_PGTO_IND.CD_VERBA_RESTITUICAO AS cdVerba"
			locSQL = locSQL & "  FROM"
			locSQL = locSQL & "   " & LocNomeTabelaValida & " AS TABELAVALIDAERROS" 'TABELAVALIDAERROS
			locSQL = locSQL & "   INNER JOIN PAGAMENTO_INDEVIDO_FUNCIONARIO WITH(NOLOCK) " 'PAGAMENTO_INDEVIDO_FUNCIONARIO com Pagamento indevido
			locSQL = locSQL & "    ON PAGAMENTO_INDEVIDO_FUNCIONARIO.CD_MATRICULA = TABELAVALIDAERROS.CDMATRICULA"
			locSQL = locSQL & "       AND PAGAMENTO_INDEVIDO_FUNCIONARIO.SQ_CONTRATO = TABELAVALIDAERROS.SQCONTRATO"
			locSQL = locSQL & "   INNER JOIN TIPO_RESTITUICAO_PGTO_IND WITH(NOLOCK) " 'TIPO_RESTITUICAO_PGTO_IND coluna de verba de credito de Restituição
			locSQL = locSQL & "    ON TIPO_RESTITUICAO_PGTO_IND.PKID = PAGAMENTO_INDEVIDO_FUNCIONARIO.FK_TIPO_RESTITUICAO_PGTO_IND"
			' The NOT EXISTS is correlated on employee and contract only, so one restitution with
			' a valid formula keeps every restitution of that employee out of the list. A verba
			' with no VERBA or FORMULA row fails the inner joins and is listed.
			locSQL = locSQL & "  WHERE  NOT EXISTS ( SELECT"
			locSQL = locSQL & "                       TABELAVALIDA.CDMATRICULA,"
			locSQL = locSQL & "                       TABELAVALIDA.SQCONTRATO"
			locSQL = locSQL & "                      FROM"
			locSQL = locSQL & "                       " & LocNomeTabelaValida & " AS TABELAVALIDA"
			locSQL = locSQL & "                       INNER JOIN PAGAMENTO_INDEVIDO_FUNCIONARIO WITH(NOLOCK) " 'PAGAMENTO_INDEVIDO_FUNCIONARIO com Pagamento indevido
			locSQL = locSQL & "                        ON PAGAMENTO_INDEVIDO_FUNCIONARIO.CD_MATRICULA = TABELAVALIDA.CDMATRICULA"
			locSQL = locSQL & "                           AND PAGAMENTO_INDEVIDO_FUNCIONARIO.SQ_CONTRATO = TABELAVALIDA.SQCONTRATO"
			locSQL = locSQL & "                       INNER JOIN TIPO_RESTITUICAO_PGTO_IND WITH(NOLOCK) " 'TIPO_RESTITUICAO_PGTO_IND coluna de verba de credito de Restituição
			locSQL = locSQL & "                        ON TIPO_RESTITUICAO_PGTO_IND.PKID = PAGAMENTO_INDEVIDO_FUNCIONARIO.FK_TIPO_RESTITUICAO_PGTO_IND"
			locSQL = locSQL & "                       INNER JOIN VERBA WITH(NOLOCK) " 'VERBA coluna de verba de credito de Restituição
			locSQL = locSQL & "                        ON VERBA.CDVERBA = TIPO_RESTITUICAO_PGTO_IND.CD_VERBA_RESTITUICAO"
			locSQL = locSQL & "                       INNER JOIN FORMULA WITH(NOLOCK) "
			locSQL = locSQL & "                        ON FORMULA.CDFORMULA = VERBA.CDFORMULA"
			locSQL = locSQL & "                      WHERE  TABELAVALIDA.CDMATRICULA = TABELAVALIDAERROS.CDMATRICULA"
			locSQL = locSQL & "                         AND TABELAVALIDA.SQCONTRATO = TABELAVALIDAERROS.SQCONTRATO"
			' A valid formula needs a step 1 entry of type VI or VM, a step 2 entry of type CT, VM
			' or VL, and a step 3 CT entry whose constant has VLCONSTANTE 100. Per the COUNT below
			' it must also have exactly three BASEFORMULA rows in all, so a fourth row of any kind
			' makes it invalid.
			locSQL = locSQL & "                         AND EXISTS ( SELECT TOP 1" 'Condição Base de Cáculo
			locSQL = locSQL & "                                       BASEFORMULA.CDETAPA"
			locSQL = locSQL & "                                      FROM"
			locSQL = locSQL & "                                       BASEFORMULA WITH(NOLOCK) "
			locSQL = locSQL & "                                      WHERE  BASEFORMULA.CDFORMULA = FORMULA.CDFORMULA"
			locSQL = locSQL & "                                         AND BASEFORMULA.CDETAPA = 1"
			locSQL = locSQL & "                                         AND BASEFORMULA.TPLANCAMENTO IN ( 'VI', 'VM' ) )"
			locSQL = locSQL & "                         AND EXISTS ( SELECT TOP 1" 'Condição valor de credito
			locSQL = locSQL & "                                       BASEFORMULA.CDETAPA"
			locSQL = locSQL & "                                      FROM"
			locSQL = locSQL & "                                       BASEFORMULA WITH(NOLOCK) "
			locSQL = locSQL & "                                      WHERE  BASEFORMULA.CDFORMULA = FORMULA.CDFORMULA"
			locSQL = locSQL & "                                         AND BASEFORMULA.CDETAPA = 2"
			locSQL = locSQL & "                                         AND BASEFORMULA.TPLANCAMENTO in('CT','VM','VL'))"
			locSQL = locSQL & "                         AND EXISTS ( SELECT TOP 1" 'Condição valor de desconto
			locSQL = locSQL & "                                       BASEFORMULA.CDETAPA"
			locSQL = locSQL & "                                      FROM"
			locSQL = locSQL & "                                       BASEFORMULA WITH(NOLOCK) "
			locSQL = locSQL & "                                       INNER JOIN CONSTANTECALCULO"
			locSQL = locSQL & "                                        ON CONSTANTECALCULO.CDCONSTANTE = BASEFORMULA.CDCONTEUDO"
			locSQL = locSQL & "                                      WHERE  BASEFORMULA.CDFORMULA = FORMULA.CDFORMULA"
			locSQL = locSQL & "                                         AND BASEFORMULA.CDETAPA = 3"
			locSQL = locSQL & "                                         AND BASEFORMULA.TPLANCAMENTO = 'CT'"
			locSQL = locSQL & "                                         AND CONSTANTECALCULO.VLCONSTANTE = 100 )"
			locSQL = locSQL & "                         AND ( SELECT"
			locSQL = locSQL & "                                COUNT( * )"
			locSQL = locSQL & "                               FROM"
			locSQL = locSQL & "                                BASEFORMULA WITH(NOLOCK) "
			locSQL = locSQL & "                               WHERE  BASEFORMULA.CDFORMULA = FORMULA.CDFORMULA ) = 3 ) "
			locSQL = locSQL & "     "
			locSQL = locSQL & " ORDER BY cdMatricula, sqcontrato"
			
			If locCntr.LoadFromSQL(locSQL, glbDatabaseEmpresaODBC, 0, False) Then
				If Not locCntr.EOF Then
					' The abort flag is set as soon as any inconsistent formula is found, before
					' the report lines are written.
					glcAbortaCalculo = True
					
					subGeraInconsistenciaCalculo("")
					subGeraInconsistenciaCalculo("Restituição de Pagamento Indevido (Verbas com Fórmulas inconsistentes)")
					subGeraInconsistenciaCalculo("Matrícula/Contrato    Verba")
					
					Do While Not locCntr.EOF
						' Builds a fixed-width line: the matricula formatted "######-#", then '/',
						' the contract, spaces up to 24 characters, and the verba. E.g. matricula
						' 1234567 and contract 1 give "123456-7/1" (10 characters) plus 14 spaces
						' before the verba code.
						locSQL = Format6(locCntr.Fields("cdMatricula").AsString, "######-#", 0, 0) & "/" & locCntr.Fields("sqContrato").AsString
						locSQL = locSQL & Space(24 - Len6(Format6(locCntr.Fields("cdMatricula").AsString, "######-#", 0, 0) & "/" & locCntr.Fields("sqContrato").AsString))
						locSQL = locSQL & locCntr.Fields("cdVerba").AsString
						
						subGeraInconsistenciaCalculo(locSQL)
						locCntr.MoveNext()
					Loop 
				End If 
			End If 
			locCntr = Nothing
			
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
		End Try
	End Sub
	
	
	
	''' <summary>
	''' Applies the restitution rule to the row of glfRestituicaoPagtoIndevido whose
	''' CD_VERBA_RESTITUICAO equals parcdVerba, for calculation types 1 and 9 only. It writes the
	''' movement when needed and copies the result into that verba's vlIntegral and inGravaFicha.
	''' Nothing happens when no row matches or the calculation type is another value.
	''' </summary>
	Public Sub subTrataVerbaRestituicaoPagtoInd(ByVal parcdVerba As Integer)
		Dim locVlRestAnterior As Double
		On Error GoTo Err_Trap
		
		'Posiciona na Ref da verba
		glfRestituicaoPagtoIndevido.MoveFirst()
		' Stops on the first matching row. Without a match the loop ends at EOF, which is why the
		' code below compares the verba again before using the row.
		Do While Not glfRestituicaoPagtoIndevido.EOF
			If glfRestituicaoPagtoIndevido.Fields("CD_VERBA_RESTITUICAO").AsInteger = parcdVerba Then
				Exit Do
			End If 
			glfRestituicaoPagtoIndevido.MoveNext()
		Loop 
		
		'Verifica se a verba corrente tem Referencia na ficha
		If glfRestituicaoPagtoIndevido.Fields("CD_VERBA_RESTITUICAO").AsInteger = parcdVerba Then
			
			' InLng with "9,1" lets only calculation types 9 and 1 through. The restitution is
			' saved before the rule runs so a change can be detected.
			If InLng(GlcTipoCalculo, 9 & "," & 1) Then
				locVlRestAnterior = glfRestituicaoPagtoIndevido.Fields("VL_RESTITUICAO").AsCurrency
				
				Select Case GlcTipoCalculo
					Case 1
						Call subCalcRestituicaoPagtoRescisao()
					Case 9
						Call subCalcRestituicaoPagtoFolha()
				End Select 
				
				' A movement is written on the row's first pass, or when the rule changed the
				' value, e.g. 120.00 becoming 80.00; a later pass that keeps 80.00 writes nothing.
				' A failed write is only logged as an inconsistency for the employee and verba.
				If glfRestituicaoPagtoIndevido.Fields("FL_PRIMEIRA_VEZ").AsInteger = True Or locVlRestAnterior <> glfRestituicaoPagtoIndevido.Fields("VL_RESTITUICAO").AsCurrency Then
					
					If funGravaMovtoRestituicaoPagtoIndev = False Then
						Call subGeraInconsistenciaCalculo(Str6(sncFuncionario("cdMatricula").Value) & "/" & Str6(sncFuncionario("Sqcontrato").Value) & " Verba " & parcdVerba & " Não foi possível gravar o movimento.")
					End If 
				End If 
				
				' Clearing FL_PRIMEIRA_VEZ afterwards means later passes for this row write only
				' on a change. inGravaFicha becomes "S" for a positive restitution and "N" for
				' zero or negative.
				arrayVerbaFicha(arrayVerbaApontador(parcdVerba).Apontador).vlIntegral = glfRestituicaoPagtoIndevido.Fields("VL_RESTITUICAO").AsCurrency
				
				glfRestituicaoPagtoIndevido.Fields("FL_PRIMEIRA_VEZ").AsInteger = 0
				If arrayVerbaFicha(arrayVerbaApontador(parcdVerba).Apontador).vlIntegral > 0 Then
					arrayVerbaFicha(arrayVerbaApontador(parcdVerba).Apontador).inGravaFicha.Value = "S"
				Else 
					arrayVerbaFicha(arrayVerbaApontador(parcdVerba).Apontador).inGravaFicha.Value = "N"
				End If 
			End If 
		End If 
		
		Exit Sub
		
' Resume re-executes the statement that raised the error once the message box is closed.
Err_Trap: 
		supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
		Resume
	End Sub
	
	
	
	''' <summary>
	''' Returns the text of a SQL CASE that gives -1 when all of the following hold, and 0
	''' otherwise. The employee, correlated through parnmTabelaValida's cdMatricula and sqContrato,
	''' has a restitution, limited to parTIPO_RESTITUICAO_PGTO_IND when that is positive. The
	''' restitution's group lists an absence record's code as a TPITEM 1 item and has a day-range
	''' row with NRDIASTABELA above 0. That record overlaps the period from
	''' FC_GP_PERIODO_AP_FALTAS_ESCALA.
	''' </summary>
	Public Function funSQLFaltasRestituicaoMes(ByVal parnmTabelaValida As String, Optional ByVal parTIPO_RESTITUICAO_PGTO_IND As Short = 0) As String
		Dim locSQL As String
		
		Try
			locSQL = ""
			
			locSQL = locSQL & " SELECT"
			locSQL = locSQL & " CASE"
			locSQL = locSQL & "  WHEN EXISTS ( SELECT"
			locSQL = locSQL & "                 PAGAMENTO_INDEVIDO_FUNCIONARIO.*"
			locSQL = locSQL & "                FROM"
			locSQL = locSQL & "                 ( SELECT"
			locSQL = locSQL & "                    *"
			locSQL = locSQL & "                   FROM"
			locSQL = locSQL & "                    PAGAMENTO_INDEVIDO_FUNCIONARIO"
			locSQL = locSQL & "                   WHERE  CD_MATRICULA = " & parnmTabelaValida & ".cdMatricula "
			locSQL = locSQL & "                      AND SQ_CONTRATO =  " & parnmTabelaValida & ".sqContrato ) AS PAGAMENTO_INDEVIDO_FUNCIONARIO"
			locSQL = locSQL & "                 INNER JOIN TIPO_RESTITUICAO_PGTO_IND"
			locSQL = locSQL & "                  ON TIPO_RESTITUICAO_PGTO_IND.PKID = PAGAMENTO_INDEVIDO_FUNCIONARIO.FK_TIPO_RESTITUICAO_PGTO_IND"
			
			If parTIPO_RESTITUICAO_PGTO_IND > 0 Then
				locSQL = locSQL & "                  AND TIPO_RESTITUICAO_PGTO_IND.PKID =" & parTIPO_RESTITUICAO_PGTO_IND
			End If 
			locSQL = locSQL & "                WHERE  EXISTS ( SELECT TOP 1"
			locSQL = locSQL & "                                 MOVIMENTOFREQUENCIA.*"
			locSQL = locSQL & "                                FROM"
			locSQL = locSQL & "                                 ( SELECT"
			locSQL = locSQL & "                                    MOVIMENTOFREQUENCIA_TEMP.*,"
			
			locSQL = locSQL & "                                    DBO.FC_GP_PERIODO_AP_FALTAS_ESCALA ( MOVIMENTOFREQUENCIA_TEMP.CDMATRICULA, MOVIMENTOFREQUENCIA_TEMP.SQCONTRATO, 1 ) AS DTINICIOAPURACAO," 'data de inicio do periodo de qualificação
			locSQL = locSQL & "                                    DBO.FC_GP_PERIODO_AP_FALTAS_ESCALA ( MOVIMENTOFREQUENCIA_TEMP.CDMATRICULA, MOVIMENTOFREQUENCIA_TEMP.SQCONTRATO, 2 ) AS DTFIMAPURACAO" 'data final do período de qualificação
			
			locSQL = locSQL & "                                   FROM"
			locSQL = locSQL & "                                    MOVIMENTOFREQUENCIA AS MOVIMENTOFREQUENCIA_TEMP"
			locSQL = locSQL & "                                   WHERE  MOVIMENTOFREQUENCIA_TEMP.CDMATRICULA = PAGAMENTO_INDEVIDO_FUNCIONARIO.CD_MATRICULA"
			locSQL = locSQL & "                                      AND MOVIMENTOFREQUENCIA_TEMP.SQCONTRATO = PAGAMENTO_INDEVIDO_FUNCIONARIO.SQ_CONTRATO) AS MOVIMENTOFREQUENCIA"
			locSQL = locSQL & "                                 INNER JOIN ( SELECT"
			locSQL = locSQL & "                                               *"
			locSQL = locSQL & "                                              FROM"
			locSQL = locSQL & "                                               GRUPOFALTAAFASTITEM AS GRUPOFALTAAFASTITEM_TEMP"
			locSQL = locSQL & "                                              WHERE  GRUPOFALTAAFASTITEM_TEMP.TPITEM = 1"
			locSQL = locSQL & "                                                 AND GRUPOFALTAAFASTITEM_TEMP.CDGRUPO = TIPO_RESTITUICAO_PGTO_IND.CD_GRUPO_FALTAS_AFASTAMENTOS ) AS GRUPOFALTAAFASTITEM" 'Tabela de grupo faltas/ Afastamentos Itens
			locSQL = locSQL & "                                  ON GRUPOFALTAAFASTITEM.CDITEM = MOVIMENTOFREQUENCIA.CDAUSENCIA"
			locSQL = locSQL & "                                 INNER JOIN ( SELECT"
			locSQL = locSQL & "                                               *"
			locSQL = locSQL & "                                              FROM"
			locSQL = locSQL & "                                               GRUPOFALTAAFASTITEMDIA AS GRUPOFALTAAFASTITEMDIA_TEMP"
			locSQL = locSQL & "                                              WHERE  GRUPOFALTAAFASTITEMDIA_TEMP.NRDIASTABELA > 0 ) AS GRUPOFALTAAFASTITEMDIA"
			locSQL = locSQL & "                                  ON GRUPOFALTAAFASTITEMDIA.CDGRUPO = GRUPOFALTAAFASTITEM.CDGRUPO"
			' The overlap tests are the same as in funidFuncAfastRestituicao, with the period
			' computed per absence record from its employee and contract.
			locSQL = locSQL & "                                WHERE  ( ( MOVIMENTOFREQUENCIA.DTINICIO BETWEEN MOVIMENTOFREQUENCIA.DTINICIOAPURACAO AND MOVIMENTOFREQUENCIA.DTFIMAPURACAO )"
			locSQL = locSQL & "                                      OR ( MOVIMENTOFREQUENCIA.DTFIM BETWEEN MOVIMENTOFREQUENCIA.DTINICIOAPURACAO AND MOVIMENTOFREQUENCIA.DTFIMAPURACAO )"
			locSQL = locSQL & "                                      OR ( MOVIMENTOFREQUENCIA.DTFIM IS NULL"
			locSQL = locSQL & "                                           AND MOVIMENTOFREQUENCIA.DTINICIO <= MOVIMENTOFREQUENCIA.DTFIMAPURACAO )"
			locSQL = locSQL & "                                      OR ( MOVIMENTOFREQUENCIA.DTFIM > MOVIMENTOFREQUENCIA.DTINICIOAPURACAO"
			locSQL = locSQL & "                                           AND MOVIMENTOFREQUENCIA.DTINICIO <= MOVIMENTOFREQUENCIA.DTFIMAPURACAO ) ) ) )"
			locSQL = locSQL & "   THEN -1"
			locSQL = locSQL & "  ELSE 0"
			locSQL = locSQL & " END "
			
			funSQLFaltasRestituicaoMes = locSQL
			
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
		End Try
	End Function
	
	
	''' <summary>
	''' Returns the text of a SQL sub-select that sums, for the employee correlated through
	''' parnmTabelaValida, the days of each qualifying leave clipped to the competence month. A
	''' leave qualifies when its motive is a TPITEM 2 item of the restitution type's group and the
	''' group has a day-range row with NRDIASTABELA above 0. A positive parTIPO_RESTITUICAO_PGTO_IND
	''' restricts the type, and COALESCE gives 0 when no leave qualifies.
	''' </summary>
	Public Function funSQLAfastRestituicaoMes(ByVal parnmTabelaValida As String, ByVal parIdTemMovimento As Boolean, Optional ByVal parTIPO_RESTITUICAO_PGTO_IND As Short = 0) As String
		
		Dim locSQL As String
		
		Try
			locSQL = ""
			
			locSQL = locSQL & " SELECT"
			locSQL = locSQL & "      COALESCE("
			' Each leave contributes DATEDIFF in days from the later of its start and the
			' competence date to the earlier of its end and the day before the same date next
			' month, plus 1. E.g. take a 30-day competence month starting day 1 and leave from day
			' 20 of the month before to day 10: it is clipped to days 1 to 10, so DATEDIFF 9 + 1 =
			' 10 days.
			locSQL = locSQL & "      SUM(DATEDIFF (DD , "
			locSQL = locSQL & "          CASE WHEN HistoricoAfastamento.DtInicioAfastamento < " & funSQLAjustaData(GlcDataCalculoPagamentoIndevidoMovimento)
			locSQL = locSQL & "            THEN " & funSQLAjustaData(GlcDataCalculoPagamentoIndevidoMovimento)
			locSQL = locSQL & "            ELSE HistoricoAfastamento.DtInicioAfastamento "
			locSQL = locSQL & "          END, "
			' A NULL end date makes the comparison unknown, so the ELSE branch applies and open
			' leave counts up to the period end.
			locSQL = locSQL & "          CASE WHEN HistoricoAfastamento.DtFimAfastamento < DATEADD(DD, -1, DATEADD(MM, 1, " & funSQLAjustaData(GlcDataCalculoPagamentoIndevidoMovimento) & ")) "
			locSQL = locSQL & "            THEN HistoricoAfastamento.DtFimAfastamento "
			locSQL = locSQL & "            ELSE DATEADD(DD, -1, DATEADD(MM, 1, " & funSQLAjustaData(GlcDataCalculoPagamentoIndevidoMovimento) & ")) "
			locSQL = locSQL & "          END"
			locSQL = locSQL & "          ) + 1), 0) AS NrDias "
			locSQL = locSQL & " FROM"
			locSQL = locSQL & "  ( SELECT"
			locSQL = locSQL & "     *"
			locSQL = locSQL & "    FROM"
			locSQL = locSQL & "     PAGAMENTO_INDEVIDO_FUNCIONARIO"
			locSQL = locSQL & "    WHERE  CD_MATRICULA = " & parnmTabelaValida & ".cdMatricula "
			locSQL = locSQL & "       AND SQ_CONTRATO =" & parnmTabelaValida & ".sqContrato) AS PAGAMENTO_INDEVIDO_FUNCIONARIO"
			locSQL = locSQL & "  INNER JOIN TIPO_RESTITUICAO_PGTO_IND"
			locSQL = locSQL & "   ON TIPO_RESTITUICAO_PGTO_IND.PKID = PAGAMENTO_INDEVIDO_FUNCIONARIO.FK_TIPO_RESTITUICAO_PGTO_IND"
			If parTIPO_RESTITUICAO_PGTO_IND > 0 Then
				locSQL = locSQL & "                  AND TIPO_RESTITUICAO_PGTO_IND.PKID =" & parTIPO_RESTITUICAO_PGTO_IND
			End If 
			locSQL = locSQL & "  INNER JOIN ( SELECT"
			locSQL = locSQL & "                *"
			locSQL = locSQL & "               FROM"
			locSQL = locSQL & "                GRUPOFALTAAFASTITEM AS GRUPOFALTAAFASTITEM_TEMP"
			locSQL = locSQL & "               WHERE  GRUPOFALTAAFASTITEM_TEMP.TPITEM = 2 ) AS GRUPOFALTAAFASTITEM"
			locSQL = locSQL & "   ON GRUPOFALTAAFASTITEM.CDGRUPO = TIPO_RESTITUICAO_PGTO_IND.CD_GRUPO_FALTAS_AFASTAMENTOS"
			locSQL = locSQL & "  INNER JOIN HISTORICOAFASTAMENTO"
			locSQL = locSQL & "   ON HISTORICOAFASTAMENTO.CDMATRICULA = PAGAMENTO_INDEVIDO_FUNCIONARIO.CD_MATRICULA"
			locSQL = locSQL & "      AND HISTORICOAFASTAMENTO.SQCONTRATO = PAGAMENTO_INDEVIDO_FUNCIONARIO.SQ_CONTRATO"
			locSQL = locSQL & "      AND HISTORICOAFASTAMENTO.CDMOTIVOAFASTAMENTO = GRUPOFALTAAFASTITEM.CDITEM"
			locSQL = locSQL & " WHERE  EXISTS ( SELECT TOP 1"
			locSQL = locSQL & "                  *"
			locSQL = locSQL & "                 FROM"
			locSQL = locSQL & "                  GRUPOFALTAAFASTITEMDIA AS GRUPOFALTAAFASTITEMDIA_TEMP"
			locSQL = locSQL & "                 WHERE  GRUPOFALTAAFASTITEMDIA_TEMP.CDGRUPO = GRUPOFALTAAFASTITEM.CDGRUPO"
			locSQL = locSQL & "                    AND GRUPOFALTAAFASTITEMDIA_TEMP.NRDIASTABELA > 0 ) "
			locSQL = locSQL & "  "
			' The window filter uses client-formatted mm/dd/yyyy literals between '#' characters.
			' It accepts leave that starts or ends inside the window, is open and started by the
			' window's end, or ends after its start and started by its end. From day 1 of a month
			' the window ends on that month's last day.
			locSQL = locSQL & "       AND ((HistoricoAfastamento.DtInicioAfastamento "
			locSQL = locSQL & "             Between #" & Format6(GlcDataCalculoPagamentoIndevidoMovimento, "mm/dd/yyyy", 0, 0) & "# "
			locSQL = locSQL & "             and #" & Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, GlcDataCalculoPagamentoIndevidoMovimento)), "mm/dd/yyyy", 0, 0) & "#) "
			locSQL = locSQL & "       OR (HistoricoAfastamento.DtFimAfastamento "
			locSQL = locSQL & "           Between #" & Format6(GlcDataCalculoPagamentoIndevidoMovimento, "mm/dd/yyyy", 0, 0) & "# "
			locSQL = locSQL & "           and #" & Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, GlcDataCalculoPagamentoIndevidoMovimento)), "mm/dd/yyyy", 0, 0) & "#) "
			locSQL = locSQL & "       OR (HistoricoAfastamento.DtFimAfastamento is null "
			locSQL = locSQL & "       AND HistoricoAfastamento.DtInicioAfastamento <= #" & Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, GlcDataCalculoPagamentoIndevidoMovimento)), "mm/dd/yyyy", 0, 0) & "#) "
			locSQL = locSQL & "       OR (HistoricoAfastamento.DtFimAfastamento >  #" & Format6(GlcDataCalculoPagamentoIndevidoMovimento, "mm/dd/yyyy", 0, 0) & "#"
			locSQL = locSQL & "       AND HistoricoAfastamento.DtInicioAfastamento <= #" & Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, GlcDataCalculoPagamentoIndevidoMovimento)), "mm/dd/yyyy", 0, 0) & "#))"
			
			funSQLAfastRestituicaoMes = locSQL
			
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
		End Try
	End Function
	
	
	''' <summary>
	''' vlRestTotal, locVlSaldoTotal and dtAjusteSaldo hold the results of funVerificaSaldoRest,
	''' funAtualizaSaldoRestPgtoIndevido and funVerificaExisteAjusteSaldo, and the callers read them
	''' after each call. Each is assigned only when its query gives a non-NULL value, so a lookup
	''' that finds nothing leaves the value from the previously processed restitution.
	''' </summary>
	Private vlRestTotal As Double
	Private locAbortaCopia As Integer
	Private locVlSaldoTotal As Double
	Private dtAjusteSaldo As String
	'
	Private locMatricula As Integer
	''' <summary>
	''' Together with locMatricula, these fields hold the identifiers of the movement row the loop
	''' in VerificaExisteFixado or VerificaRescisoes is handling.
	''' </summary>
	Private locSqContrato As Integer
	Private locFkRestFunPgtoInd As Integer
	Private locFkTipoRestPgtoInd As Integer
	'
	Private locSaldoTotal As Double
	''' <summary>
	''' locSaldoTotal and locRestTotal are copies of locVlSaldoTotal and vlRestTotal taken right
	''' after each lookup. locRestAnt is the VL_RESTITUICAO of the source row. All three are passed
	''' on to funCopiaFixados.
	''' </summary>
	Private locRestTotal As Double
	Private locRestAnt As Double
	
	'Procura os pagtos que neste retorno houve tratamento de ajuste/informação
	Public Sub VerificaExisteFixado()
		' For calculation types other than 1, finds every fixed (FL_FIXADO -1) movement of the
		' previous month whose employee has no HISTORICORESCISAO row. For each one it replaces the
		' current month's movement with a copy built by funCopiaFixados, unless the current month
		' already has a balance adjustment for that restitution or an informed, not fixed
		' movement. Type 1 goes to VerificaRescisoes instead.
		Dim locRsTemp As VBLibrary.DAORecordset
		
		Dim dtCalculo As String
		dtCalculo = Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0)
		
		Dim mesCalculo As String
		mesCalculo = Format6(glcDataCalculo, "mm", 0, 0)
		
		Dim AnoCalculo As String
		AnoCalculo = Format6(glcDataCalculo, "yyyy", 0, 0)
		
		Try
			'rotina para copiar valores caso já fixados, tem os seguintes passos:
			'   1) verifica quais registros que possuem FL_FIXADO = -1 na tabela do mês anterior
			'   2) Verifica se existe pelo menos um registro informado da mesma fixação
			'      em caso de ter, aborta tal fixação evitando cópia para o mes.
			'   3) verifica se o saldo OK, ou se ficou pendente a informação, caso pendente OK,
			'      adiciona tal fixação no mês atual, propagando a mesma verificando a ultima copia
			
			
			'verifica se é rescisão ou folha
			If GlcTipoCalculo = 1 Then
				VerificaRescisoes()
				Exit Sub
			End If 
			
			
			' The previous month is computed on the server from dtCalculo with DATEADD, so a
			' January calculation reads December of the year before.
			If Not supCreateRecordset(" Select CD_MATRICULA, SQ_CONTRATO, m.FK_PGTO_IND_FUNCIONARIO, m.FK_TIPO_RESTITUICAO_PGTO_IND, VL_RESTITUICAO" & " From PAGAMENTO_INDEVIDO_MOVIMENTO M  Join PAGAMENTO_INDEVIDO_FUNCIONARIO F  " & " On F.PKID = M.FK_PGTO_IND_FUNCIONARIO " & " WHERE FL_FIXADO = '-1'" & " And NR_ANO_COMPETENCIA = Year(DateAdd(MM, -1, '" & dtCalculo & "'))" & " And NR_MES_COMPETENCIA = MONTH(DATEADD(MM, -1, '" & dtCalculo & "'))" & " And not exists (select * from HISTORICORESCISAO r where r.CdMatricula = f.CD_MATRICULA " & " And r.SqContrato = f.SQ_CONTRATO )", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, locRsTemp) Then
				Exit Sub
			End If 
			
			Do While Not locRsTemp.EOF
				
				locMatricula = locRsTemp("CD_MATRICULA").Value
				locSqContrato = locRsTemp("SQ_CONTRATO").Value
				locFkRestFunPgtoInd = locRsTemp("FK_PGTO_IND_FUNCIONARIO").Value
				locFkTipoRestPgtoInd = locRsTemp("FK_TIPO_RESTITUICAO_PGTO_IND").Value
				locRestAnt = locRsTemp("VL_RESTITUICAO").Value
				
				' If either check returns True this row is skipped, and whatever the current month
				' already holds stays.
				If Not (funVerificaAbortaCopiaRestAjusteSaldo(locFkRestFunPgtoInd, locFkTipoRestPgtoInd)) Then
					If Not (funVerificaInformados(locMatricula, locSqContrato, locFkRestFunPgtoInd)) Then
						
						' The current-month movement is deleted before the totals are read, so the
						' restitution sum in funVerificaSaldoRest covers only other months. It
						' also means a rerun replaces the copy rather than adding a second one.
						Call funDeletaFixados(locMatricula, locSqContrato, locFkRestFunPgtoInd, locFkTipoRestPgtoInd)
						
						' The totals are read from the module fields after each call, because
						' these functions store their results there.
						Call funAtualizaSaldoRestPgtoIndevido(locFkRestFunPgtoInd, locFkTipoRestPgtoInd)
						locSaldoTotal = locVlSaldoTotal
						Call funVerificaSaldoRest(locFkRestFunPgtoInd, locFkTipoRestPgtoInd)
						locRestTotal = vlRestTotal
						
						Call funCopiaFixados(locMatricula, locSqContrato, locFkRestFunPgtoInd, locFkTipoRestPgtoInd, locRestAnt, locRestTotal, locSaldoTotal)
						
						
					End If 
					
				End If 
				
				locRsTemp.MoveNext()
			Loop 
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		' Not reached when one of the Exit Sub statements above is taken.
		locRsTemp.Close()
		
	End Sub
	
	
	
	''' <summary>
	''' Inserts current-month movements copied from the previous month's movements of
	''' parRestPgtoInd, with the adjustment, improper payment and origin fields zeroed. For types
	''' other than 1, nothing is copied when parVlRestAnt is negative or the restitutions already
	''' equal the balance, and the copied restitution is capped by the remaining balance. For type 1
	''' the copy always runs, is marked informed and carries the whole remaining balance.
	''' </summary>
	Public Function funCopiaFixados(ByVal parMatricula As Integer, ByVal parSQContrato As Integer, ByVal parRestPgtoInd As Integer, ByVal parFkTipoRestPgtoInd As Integer, ByVal parVlRestAnt As Double, ByVal parVlRestTotal As Double, ByVal parVlSaldoTotal As Double)
		Dim strSQL As String
		strSQL = ""
		
		Dim dtCalculo As String
		dtCalculo = Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0)
		
		Dim mesCalculo As String
		mesCalculo = Format6(glcDataCalculo, "mm", 0, 0)
		
		Dim AnoCalculo As String
		AnoCalculo = Format6(glcDataCalculo, "yyyy", 0, 0)
		
		Try
			If GlcTipoCalculo <> 1 Then
				If parVlRestAnt < 0 Then
					Exit Function
				End If 
				' E.g. a balance of 1000.00 with restitutions of 1000.00 is fully restituted, so
				' nothing is copied.
				If parVlSaldoTotal = parVlRestTotal Then
					Exit Function
				End If 
			End If 
			
			'rotina para copiar valores caso fixado.
			strSQL = "INSERT INTO PAGAMENTO_INDEVIDO_MOVIMENTO ( " 
			strSQL = strSQL & " FK_PGTO_IND_FUNCIONARIO "
			strSQL = strSQL & ",NR_ANO_COMPETENCIA "
			strSQL = strSQL & ",NR_MES_COMPETENCIA "
			strSQL = strSQL & ",FL_AJUSTE_SALDO_ANTERIOR "
			strSQL = strSQL & ",VL_AJUSTE_SALDO_ANTERIOR "
			strSQL = strSQL & ",VL_PAGAMENTO_INDEVIDO "
			strSQL = strSQL & ",NR_ANO_ORIGEM_PGTO "
			strSQL = strSQL & ",NR_MES_ORIGEM_PGTO "
			strSQL = strSQL & ",FL_INFORMADO "
			strSQL = strSQL & ",FL_FIXADO "
			strSQL = strSQL & ",VL_RESTITUICAO "
			strSQL = strSQL & ",FK_TIPO_RESTITUICAO_PGTO_IND "
			strSQL = strSQL & " ) "
			strSQL = strSQL & "Select FK_PGTO_IND_FUNCIONARIO "
			strSQL = strSQL & ",YEAR('" & dtCalculo & "') AS  NR_ANO_COMPETENCIA "
			strSQL = strSQL & ",MONTH('" & dtCalculo & "') AS NR_MES_COMPETENCIA "
			strSQL = strSQL & ",0 as FL_AJUSTE_SALDO_ANTERIOR "
			strSQL = strSQL & ",0 as VL_AJUSTE_SALDO_ANTERIOR "
			strSQL = strSQL & ",0 as VL_PAGAMENTO_INDEVIDO "
			strSQL = strSQL & ",0 as NR_ANO_ORIGEM_PGTO "
			strSQL = strSQL & ",0 as NR_MES_ORIGEM_PGTO "
			' Type 1 stores FL_INFORMADO as -1; other types keep the source row's flag.
			If GlcTipoCalculo = 1 Then
				'FL_INFORMADO -  Saldo ajustado Informado
				strSQL = strSQL & ",'-1' as FL_INFORMADO "
			Else 
				' não é rescisão
				strSQL = strSQL & ",FL_INFORMADO "
			End If 
			strSQL = strSQL & ",FL_FIXADO "
			If GlcTipoCalculo = 1 Then
				' For type 1 the restitution is the remaining balance, floored at 0. E.g. 1000.00
				' - 900.00 gives 100.00, and 1000.00 - 1100.00 gives 0.
				strSQL = strSQL & ",case when (" & supConverteNumeroFormatoAmericano(Val(parVlSaldoTotal)) & "-" & supConverteNumeroFormatoAmericano(Val(parVlRestTotal)) & ") > 0 then (" & supConverteNumeroFormatoAmericano(Val(parVlSaldoTotal)) & "-" & supConverteNumeroFormatoAmericano(Val(parVlRestTotal)) & ") else 0 end as VL_RESTITUICAO"
			Else 
				' For other types the restitution is the smaller of the remaining balance and the
				' source row's restitution. E.g. a remainder of 100.00 against 150.00 gives
				' 100.00, and a remainder of 200.00 gives 150.00.
				strSQL = strSQL & ",case when (" & supConverteNumeroFormatoAmericano(Val(parVlSaldoTotal)) & "-" & supConverteNumeroFormatoAmericano(Val(parVlRestTotal)) & ") < VL_RESTITUICAO then (" & supConverteNumeroFormatoAmericano(Val(parVlSaldoTotal)) & "-" & supConverteNumeroFormatoAmericano(Val(parVlRestTotal)) & ") else VL_RESTITUICAO end as VL_RESTITUICAO"
			End If 
			strSQL = strSQL & ",FK_TIPO_RESTITUICAO_PGTO_IND FROM  PAGAMENTO_INDEVIDO_MOVIMENTO "
			' Source rows are chosen by FK_PGTO_IND_FUNCIONARIO and the previous competence month.
			strSQL = strSQL & " where FK_PGTO_IND_FUNCIONARIO = '" & parRestPgtoInd & "'"
			strSQL = strSQL & " and NR_ANO_COMPETENCIA = YEAR(DATEADD(MM, -1, '" & dtCalculo & "'))"
			strSQL = strSQL & " and NR_MES_COMPETENCIA = MONTH(DATEADD(MM, -1, '" & dtCalculo & "'))"
			
			supCreateRecordset(strSQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Function
	
	
	
	''' <summary>
	''' Sums VL_RESTITUICAO of the restitution's movements for this type into vlRestTotal and
	''' returns it. If a balance adjustment is on record, only months from the latest adjustment
	''' month on are summed. Without one, or when that sum is NULL, all months are summed; if that
	''' is NULL too, vlRestTotal keeps its previous value and Nothing is returned.
	''' </summary>
	Private Function funVerificaSaldoRest(ByVal parFkFunRestPgtoInd As Integer, ByVal parFkTipoRestPgtoInd As Integer)
		Dim locRsTemp As VBLibrary.DAORecordset
		
		Dim dtCalculo As String
		dtCalculo = Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0)
		
		Dim mesCalculo As String
		mesCalculo = Format6(glcDataCalculo, "mm", 0, 0)
		
		Dim AnoCalculo As String
		AnoCalculo = Format6(glcDataCalculo, "yyyy", 0, 0)
		
		Try
			' funVerificaExisteAjusteSaldo writes dtAjusteSaldo only when it finds an adjustment,
			' so clearing it first stops a date from the previous restitution being used.
			dtAjusteSaldo = ""
			
			Call funVerificaExisteAjusteSaldo(parFkFunRestPgtoInd, parFkTipoRestPgtoInd)
			
			If Not String.IsNullOrEmpty(dtAjusteSaldo) Then
				
				dtAjusteSaldo = Format6(dtAjusteSaldo, "mm/dd/yyyy", 0, 0)
				
				' Each movement's month is turned into a date on day 01 and compared with the
				' adjustment date, itself day 01 of the latest adjusted month. E.g. with the
				' adjustment in month 5, months 5 onward are summed and month 4 is not.
				If Not supCreateRecordset("  select sum(vl_restituicao) as VlRestTotal  " & " from PAGAMENTO_INDEVIDO_MOVIMENTO  " & " WHERE FK_TIPO_RESTITUICAO_PGTO_IND = " & parFkTipoRestPgtoInd & " and FK_PGTO_IND_FUNCIONARIO = " & parFkFunRestPgtoInd & " and (CAST(CAST(NR_MES_COMPETENCIA AS varchar(2)) + '/01/' + CAST(NR_ANO_COMPETENCIA AS varchar(4)) AS datetime)) >= '" & dtAjusteSaldo & "'", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, locRsTemp) Then
					Exit Function
				End If 
				
				If Not IsNull(locRsTemp("VlRestTotal").Value) Then
					vlRestTotal = locRsTemp("VlRestTotal").Value
					funVerificaSaldoRest = vlRestTotal
					Exit Function
				End If 
			End If 
			
			If Not supCreateRecordset("  select sum(vl_restituicao) as VlRestTotal " & " from PAGAMENTO_INDEVIDO_MOVIMENTO  " & " WHERE FK_TIPO_RESTITUICAO_PGTO_IND = " & parFkTipoRestPgtoInd & " and FK_PGTO_IND_FUNCIONARIO = " & parFkFunRestPgtoInd, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, locRsTemp) Then
				Exit Function
			End If 
			
			If Not IsNull(locRsTemp("VlRestTotal").Value) Then
				vlRestTotal = locRsTemp("VlRestTotal").Value
				funVerificaSaldoRest = vlRestTotal
				Exit Function
			End If 
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		locRsTemp.Close()
		
	End Function
	
	
	
	''' <summary>
	''' Returns True when the current competence month already has a movement with
	''' FL_AJUSTE_SALDO_ANTERIOR -1 for this restitution and type, which makes the callers skip the
	''' copy. Returns False when there is none or the query cannot be created.
	''' </summary>
	Private Function funVerificaAbortaCopiaRestAjusteSaldo(ByVal parFkFunRestPgtoInd As Integer, ByVal parFkTipoRestPgtoInd As Integer) As Boolean
		Dim locRsTemp As VBLibrary.DAORecordset
		
		Dim dtCalculo As String
		dtCalculo = Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0)
		
		Dim mesCalculo As String
		mesCalculo = Format6(glcDataCalculo, "mm", 0, 0)
		
		Dim AnoCalculo As String
		AnoCalculo = Format6(glcDataCalculo, "yyyy", 0, 0)
		
		Try
			If Not supCreateRecordset("  select count(FL_AJUSTE_SALDO_ANTERIOR) as FL_AJUSTE_SALDO_ANTERIOR " & " from PAGAMENTO_INDEVIDO_MOVIMENTO " & " WHERE FK_TIPO_RESTITUICAO_PGTO_IND = " & parFkTipoRestPgtoInd & " AND FK_PGTO_IND_FUNCIONARIO = " & parFkFunRestPgtoInd & " AND NR_ANO_COMPETENCIA = '" & AnoCalculo & "'" & " AND NR_MES_COMPETENCIA = '" & mesCalculo & "'" & " AND FL_AJUSTE_SALDO_ANTERIOR = '-1'", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, locRsTemp) Then
				Exit Function
			End If 
			
			' COUNT always yields one row, with 0 when nothing matches.
			If locRsTemp("FL_AJUSTE_SALDO_ANTERIOR").Value = 0 Then
				funVerificaAbortaCopiaRestAjusteSaldo = False
			Else 
				funVerificaAbortaCopiaRestAjusteSaldo = True
				
			End If 
			
			Exit Function
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		locRsTemp.Close()
	End Function
	
	
	
	''' <summary>
	''' Sets locVlSaldoTotal to the balance the copy is measured against, and returns it. That is
	''' the largest VL_AJUSTE_SALDO_ANTERIOR of the restitution's movements of this type when it is
	''' non-zero, otherwise the largest VL_PAGAMENTO_INDEVIDO. E.g. adjustments of 0 with payments
	''' of 500.00 give 500.00, and an adjustment of 800.00 gives 800.00.
	''' </summary>
	Private Function funAtualizaSaldoRestPgtoIndevido(ByVal parFkFunRestPgtoInd As Integer, ByVal parFkTipoRestPgtoInd As Integer)
		Dim locRsTemp As VBLibrary.DAORecordset
		
		Dim dtCalculo As String
		dtCalculo = Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0)
		
		Dim mesCalculo As String
		mesCalculo = Format6(glcDataCalculo, "mm", 0, 0)
		
		Dim AnoCalculo As String
		AnoCalculo = Format6(glcDataCalculo, "yyyy", 0, 0)
		
		Try
			If Not supCreateRecordset(" select max(VL_AJUSTE_SALDO_ANTERIOR) as VL_AJUSTE_SALDO_ANTERIOR from PAGAMENTO_INDEVIDO_MOVIMENTO " & " where FK_TIPO_RESTITUICAO_PGTO_IND = " & parFkTipoRestPgtoInd & " and FK_PGTO_IND_FUNCIONARIO = " & parFkFunRestPgtoInd, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, locRsTemp) Then
				Exit Function
			End If 
			
			' A largest adjustment of 0 falls back to the improper payment.
			If locRsTemp("VL_AJUSTE_SALDO_ANTERIOR").Value = 0 Then
				
				' The outer DISTINCT select returns, as its single value, the maximum found by the
				' inner sub-select.
				If Not supCreateRecordset(" select distinct VL_PAGAMENTO_INDEVIDO " & " from PAGAMENTO_INDEVIDO_MOVIMENTO " & " where VL_PAGAMENTO_INDEVIDO = (select max(VL_PAGAMENTO_INDEVIDO) from PAGAMENTO_INDEVIDO_MOVIMENTO " & " where  FK_TIPO_RESTITUICAO_PGTO_IND = " & parFkTipoRestPgtoInd & " " & " and FK_PGTO_IND_FUNCIONARIO = " & parFkFunRestPgtoInd & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, locRsTemp) Then
					Exit Function
				End If 
				
				If Not IsNull(locRsTemp("VL_PAGAMENTO_INDEVIDO").Value) Then
					locVlSaldoTotal = locRsTemp("VL_PAGAMENTO_INDEVIDO").Value
					funAtualizaSaldoRestPgtoIndevido = locVlSaldoTotal
					Exit Function
				End If 
			Else 
				locVlSaldoTotal = locRsTemp("VL_AJUSTE_SALDO_ANTERIOR").Value
				funAtualizaSaldoRestPgtoIndevido = locVlSaldoTotal
				Exit Function
			End If 
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		locRsTemp.Close()
	End Function
	
	
	
	''' <summary>
	''' Deletes the restitution's movements for the competence month of glcDataCalculo. Both forms
	''' limit the delete to parRestFunPgtoInd and parRestTipoPgtoInd; a positive parMatricula also
	''' limits it to that employee and contract.
	''' </summary>
	Private Function funDeletaFixados(Optional ByVal parMatricula As Integer = 0, Optional ByVal parSQContrato As Integer = 0, Optional ByVal parRestFunPgtoInd As Integer = 0, Optional ByVal parRestTipoPgtoInd As Integer = 0)
		Dim strSQL As String
		strSQL = ""
		
		Dim dtCalculo As String
		dtCalculo = Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0)
		
		Dim mesCalculo As String
		mesCalculo = Format6(glcDataCalculo, "mm", 0, 0)
		
		Dim AnoCalculo As String
		AnoCalculo = Format6(glcDataCalculo, "yyyy", 0, 0)
		
		Try
			strSQL = " DELETE FROM PAGAMENTO_INDEVIDO_MOVIMENTO  "
			
			strSQL = strSQL & " FROM PAGAMENTO_INDEVIDO_MOVIMENTO PIM  "
			strSQL = strSQL & " JOIN PAGAMENTO_INDEVIDO_FUNCIONARIO PIF "
			strSQL = strSQL & " ON PIM.FK_PGTO_IND_FUNCIONARIO = PIF.PKID "
			
			strSQL = strSQL & " WHERE NR_ANO_COMPETENCIA = '" & AnoCalculo & "'"
			strSQL = strSQL & " AND NR_MES_COMPETENCIA = '" & mesCalculo & "'"
			
			If parMatricula > 0 Then
				strSQL = strSQL & " AND CD_MATRICULA = '" & parMatricula & "'"
				strSQL = strSQL & " And SQ_CONTRATO = '" & parSQContrato & "'"
				strSQL = strSQL & " And FK_PGTO_IND_FUNCIONARIO = '" & parRestFunPgtoInd & "'"
				strSQL = strSQL & " And PIM.FK_TIPO_RESTITUICAO_PGTO_IND = '" & parRestTipoPgtoInd & "'"
			Else 
				strSQL = strSQL & " And FK_PGTO_IND_FUNCIONARIO = '" & parRestFunPgtoInd & "'"
				strSQL = strSQL & " And PIM.FK_TIPO_RESTITUICAO_PGTO_IND = '" & parRestTipoPgtoInd & "'"
			End If 
			
			
			supCreateRecordset(strSQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Function
	
	
	
	''' <summary>
	''' Returns True when the employee's contract has, in the competence month of glcDataCalculo, a
	''' movement for this restitution that is informed (-1) and not fixed (0). The callers then keep
	''' that informed value instead of copying.
	''' </summary>
	Public Function funVerificaInformados(ByVal parMatricula As Integer, ByVal parSQContrato As Integer, ByVal parRestPgtoInd As Integer) As Boolean
		Dim locRsTemp As VBLibrary.DAORecordset
		
		Dim dtCalculo As String
		dtCalculo = Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0)
		
		Dim mesCalculo As String
		mesCalculo = Format6(glcDataCalculo, "mm", 0, 0)
		
		Dim AnoCalculo As String
		AnoCalculo = Format6(glcDataCalculo, "yyyy", 0, 0)
		
		Try
			If Not supCreateRecordset(" Select count(CD_MATRICULA) as Valor" & " From PAGAMENTO_INDEVIDO_MOVIMENTO M  Join PAGAMENTO_INDEVIDO_FUNCIONARIO F " & " On F.PKID = M.FK_PGTO_IND_FUNCIONARIO " & " WHERE FL_INFORMADO = '-1' AND FL_FIXADO = 0 " & " And NR_ANO_COMPETENCIA = '" & AnoCalculo & "'" & " And NR_MES_COMPETENCIA = '" & mesCalculo & "'" & " And CD_MATRICULA = " & parMatricula & " And SQ_CONTRATO = " & parSQContrato & " And FK_PGTO_IND_FUNCIONARIO = " & parRestPgtoInd, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, locRsTemp) Then
				Exit Function
			End If 
			
			If locRsTemp("Valor").Value = 0 Then
				funVerificaInformados = False
			Else 
				funVerificaInformados = True
			End If 
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Function
	
	
	
	''' <summary>
	''' Finds the latest month with FL_AJUSTE_SALDO_ANTERIOR -1 for the restitution and type, as day
	''' 01 of that month, and stores it in dtAjusteSaldo. When there is none the field is left as it
	''' was, which is why funVerificaSaldoRest clears it first.
	''' </summary>
	Private Function funVerificaExisteAjusteSaldo(ByVal parFkFunRestPgtoInd As Integer, ByVal parFkTipoRestPgtoInd As Integer)
		Dim locRsTemp As VBLibrary.DAORecordset
		
		Try
			If Not supCreateRecordset("  select MAX(CAST(CAST(NR_MES_COMPETENCIA AS varchar(2)) + '/01/' + CAST(NR_ANO_COMPETENCIA AS varchar(4)) AS datetime)) as DT_AJUSTE_SALDO " & " from PAGAMENTO_INDEVIDO_MOVIMENTO " & " WHERE FK_TIPO_RESTITUICAO_PGTO_IND = " & parFkTipoRestPgtoInd & " AND FK_PGTO_IND_FUNCIONARIO = " & parFkFunRestPgtoInd & " AND FL_AJUSTE_SALDO_ANTERIOR = '-1'", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, locRsTemp) Then
				Exit Function
			End If 
			
			If Not IsNull(locRsTemp("DT_AJUSTE_SALDO").Value) Then
				dtAjusteSaldo = locRsTemp("DT_AJUSTE_SALDO").Value
				funVerificaExisteAjusteSaldo = dtAjusteSaldo
			End If 
			
			Exit Function
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		locRsTemp.Close()
	End Function
	
	
	''' <summary>
	''' Runs the same chain as VerificaExisteFixado for employees with a HISTORICORESCISAO row in
	''' the month and year of glcDataCalculo. Here the source rows are all their movements, fixed or
	''' not, from any month, so the chain runs once per movement. Each run for the same restitution
	''' and type deletes the current-month rows before inserting again.
	''' </summary>
	Public Sub VerificaRescisoes()
		Dim locRsTemp As VBLibrary.DAORecordset
		
		Dim dtCalculo As String
		dtCalculo = Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0)
		
		Dim mesCalculo As String
		mesCalculo = Format6(glcDataCalculo, "mm", 0, 0)
		
		Dim AnoCalculo As String
		AnoCalculo = Format6(glcDataCalculo, "yyyy", 0, 0)
		
		Try
			' DtRescisao is compared with dtCalculo by year and month only.
			If Not supCreateRecordset(" Select CD_MATRICULA, SQ_CONTRATO, m.FK_PGTO_IND_FUNCIONARIO, m.FK_TIPO_RESTITUICAO_PGTO_IND, VL_RESTITUICAO" & " From PAGAMENTO_INDEVIDO_MOVIMENTO M  Join PAGAMENTO_INDEVIDO_FUNCIONARIO F" & " On F.PKID = M.FK_PGTO_IND_FUNCIONARIO  " & " where exists (select * from HISTORICORESCISAO r where r.CdMatricula = f.CD_MATRICULA " & " And r.SqContrato = f.SQ_CONTRATO" & " And year(DtRescisao) = year('" & dtCalculo & "')" & " And month(DtRescisao) = month('" & dtCalculo & "'))", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, locRsTemp) Then
				Exit Sub
			End If 
			
			Do While Not locRsTemp.EOF
				locMatricula = locRsTemp("CD_MATRICULA").Value
				locSqContrato = locRsTemp("SQ_CONTRATO").Value
				locFkRestFunPgtoInd = locRsTemp("FK_PGTO_IND_FUNCIONARIO").Value
				locFkTipoRestPgtoInd = locRsTemp("FK_TIPO_RESTITUICAO_PGTO_IND").Value
				locRestAnt = locRsTemp("VL_RESTITUICAO").Value
				
				If Not (funVerificaAbortaCopiaRestAjusteSaldo(locFkRestFunPgtoInd, locFkTipoRestPgtoInd)) Then
					If Not (funVerificaInformados(locMatricula, locSqContrato, locFkRestFunPgtoInd)) Then
						
						Call funDeletaFixados(locMatricula, locSqContrato, locFkRestFunPgtoInd, locFkTipoRestPgtoInd)
						
						Call funAtualizaSaldoRestPgtoIndevido(locFkRestFunPgtoInd, locFkTipoRestPgtoInd)
						
						locSaldoTotal = locVlSaldoTotal
						Call funVerificaSaldoRest(locFkRestFunPgtoInd, locFkTipoRestPgtoInd)
						locRestTotal = vlRestTotal
						
						' When GlcTipoCalculo is 1, funCopiaFixados skips its early exits, so the
						' remaining balance is copied even when it is 0 or less, in which case it
						' is floored at 0.
						Call funCopiaFixados(locMatricula, locSqContrato, locFkRestFunPgtoInd, locFkTipoRestPgtoInd, locRestAnt, locRestTotal, locSaldoTotal)
						
					End If 
					
				End If 
				locRsTemp.MoveNext()
			Loop 
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
End Module
