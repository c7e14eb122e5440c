' Builds the SQL that lists a contract's items with their quantities and unit prices before and
' after a contract amendment, and deletes a price adjustment linked to an amendment once several
' later-dated records have been checked. Both methods read instance state of clsContrato, such as
' management unit, contract year and number, scenario, process, supplier and the cDados fields, so
' that state must be loaded before either is called. The SQL builder only returns text, and the
' caller runs it. ExcluiReajuste runs its queries in order and stops at the first blocking record,
' leaving a message in parRetorno. It deletes only after every check has passed.
Imports SULibrary
Imports VBLibrary
Imports [AS].Comum

Partial Public Class clsContrato
    Implements clsIConsulta

    ''' <summary>
    ''' Returns a SELECT over the contract's items. Each row carries the values saved for the
    ''' amendment identified by number, TCE type and operation (alias A), the latest item row from
    ''' any earlier amendment number (alias A_ANT), and the proposal price as the last fallback. The
    ''' columns and joins depend on the process kind and on TipoCenario, and suspension totals in
    ''' the quantity columns are counted up to parDtAditivo.
    ''' </summary>
    Public Function funMontaSQLItensAditivo(ByVal parnrTermoAditivo As Integer, ByVal parCdTipoAditivo As enuTipoAditivoTCEPR,
                                        ByVal parCdTipoOperacao As Short,
                                        ByVal parDtAditivo As DateTime) As String

        ' Marcado is always 0, so every row starts unselected.
        Dim vSQL As String = "SELECT 0 as Marcado"
        vSQL &= " , A.PKID "
        vSQL &= " , I.ID as ID_ITEMOBJETO"
        vSQL &= " , TE.CODIGO as CD_TIPO_EXECUCAO"
        vSQL &= " , C.PKID AS FK_CONTRATO_ITEM "
        vSQL &= " , C.CD_UG "
        vSQL &= " , DESPESA.cdUnidadeGestora AS CD_UG_DESPESA "
        vSQL &= " , C.DT_ANO_INSTRUMENTO_CONTRATUAL "
        vSQL &= " , C.NR_INSTRUMENTO_CONTRATUAL "
        vSQL &= " , C.TP_INSTRUMENTO_CONTRATUAL "
        vSQL &= " , C.CD_FORNECEDOR "
        vSQL &= " , C.DT_ANO_PROCESSO "
        vSQL &= " , C.NR_PROCESSO "
        vSQL &= " , C.CD_TIPO_PROCESSO "
        vSQL &= " , C.CD_TIPO_MODALIDADE "
        vSQL &= " , C.DT_ANO_EMPENHO_RP "
        vSQL &= " , C.NR_EMPENHO_RP "
        vSQL &= " , C.CD_DESPESA "
        vSQL &= " , C.CD_FONTE_RECURSO "
        ' Exercises up to 2012 keep a three-character resource source prefix and later ones keep
        ' four, so a source code "1000123" gives "100" in exercise 2012 and "1000" in 2013.
        If glbExercicio <= 2012 Then
        vSQL &= " , LEFT(C.CD_FONTE_RECURSO, 3) as cd_Fonte_RecursoXX"
        Else
            vSQL &= " , LEFT(C.CD_FONTE_RECURSO, 4) as cd_Fonte_RecursoXX"
        End If
        vSQL &= " , C.CD_APLICACAO "
        vSQL &= " , C.NR_LOTE "
        ' When the item belongs to a price table, the table code replaces the item number. The
        ' description switches to the table text only when the item also has NR_EMPENHO_RP = 0.
        vSQL &= " , CASE WHEN TP.PKID IS NOT NULL THEN TP.CD_TABELA ELSE C.NR_ITEM END AS NR_ITEM "
        vSQL &= " , C.CD_MATERIAL "
        vSQL &= " , U.sgUnidadeMedida AS sg_Unidade"
        vSQL &= " , CASE WHEN TPP.PKID IS NOT NULL THEN TPP.NM_LOTE ELSE I.DESCRICAO_LOTE END AS NM_LOTE "
        vSQL &= " , CASE WHEN (TP.PKID IS NOT NULL AND C.NR_EMPENHO_RP = 0) THEN "
        vSQL &= "        TP.DS_TABELA "
        vSQL &= "   ELSE P.dsMaterial "
        vSQL &= "   END AS DS_MATERIAL "
        vSQL &= " , 0 AS cdTipoRedimensionamentoContrato"
        vSQL &= " , C.QT_ITEM "
        ' Net contract quantity is the ordered quantity minus suspended and cancelled quantities
        ' recorded on or before the amendment date. COALESCE turns "no suspensions" into 0, so 100
        ' ordered with 10 suspended and 5 cancelled gives 85.
        vSQL &= "                  - (SELECT COALESCE(SUM(QT_ITEM_SUSPENSO) + SUM(QT_ITEM_CANCELADO), 0)"
        vSQL &= "                       FROM CONTRATO_SUSPENSAO_ITEM "
        vSQL &= "                      INNER JOIN CONTRATO_SUSPENSAO ON CONTRATO_SUSPENSAO_ITEM.FK_CONTRATO_SUSPENSAO = CONTRATO_SUSPENSAO.PKID "
        vSQL &= "                      WHERE CONTRATO_SUSPENSAO_ITEM.FK_CONTRATO_ITEM = C.PKID "
        vSQL &= "                        AND CONTRATO_SUSPENSAO.DT_SUSPENSAO <= " & modSUSQL.supRetornaDataSQL(parDtAditivo)
        vSQL &= "                    ) "
        vSQL &= "   QT_ITEM_CONTRATO "
        ' The previous quantity falls back in three steps: the value saved on this amendment's row
        ' if its quantity is positive, else the earlier amendment's quantity if positive, else the
        ' net contract quantity computed as above.
        vSQL &= " , CASE WHEN A.QT_ITEM > 0 THEN A.QT_ITEM_ANTERIOR "
        vSQL &= "        ELSE CASE WHEN A_ANT.QT_ITEM > 0 THEN A_ANT.QT_ITEM "
        vSQL &= "                  ELSE C.QT_ITEM "
        vSQL &= "                  - (SELECT COALESCE(SUM(QT_ITEM_SUSPENSO) + SUM(QT_ITEM_CANCELADO), 0)"     '-2020-02-06
        vSQL &= "                       FROM CONTRATO_SUSPENSAO_ITEM "
        vSQL &= "                      INNER JOIN CONTRATO_SUSPENSAO ON CONTRATO_SUSPENSAO_ITEM.FK_CONTRATO_SUSPENSAO = CONTRATO_SUSPENSAO.PKID "
        vSQL &= "                      WHERE CONTRATO_SUSPENSAO_ITEM.FK_CONTRATO_ITEM = C.PKID "
        vSQL &= "                        AND CONTRATO_SUSPENSAO.DT_SUSPENSAO <= " & modSUSQL.supRetornaDataSQL(parDtAditivo)
        vSQL &= "                    ) "
        vSQL &= "             END "
        vSQL &= "   END AS QT_ITEM_ANTERIOR "
        ' The new quantity uses the same fallback chain, so an item untouched by any amendment
        ' shows equal previous and new quantities.
        vSQL &= " , CASE WHEN A.QT_ITEM > 0 THEN A.QT_ITEM "
        vSQL &= "        ELSE CASE WHEN A_ANT.QT_ITEM > 0 THEN A_ANT.QT_ITEM "
        vSQL &= "                  ELSE C.QT_ITEM "
        vSQL &= "                  - (SELECT COALESCE(SUM(QT_ITEM_SUSPENSO) + SUM(QT_ITEM_CANCELADO), 0)"     '-2020-02-06
        vSQL &= "                       FROM CONTRATO_SUSPENSAO_ITEM "
        vSQL &= "                      INNER JOIN CONTRATO_SUSPENSAO ON CONTRATO_SUSPENSAO_ITEM.FK_CONTRATO_SUSPENSAO = CONTRATO_SUSPENSAO.PKID "
        vSQL &= "                      WHERE CONTRATO_SUSPENSAO_ITEM.FK_CONTRATO_ITEM = C.PKID "
        vSQL &= "                        AND CONTRATO_SUSPENSAO.DT_SUSPENSAO <= " & modSUSQL.supRetornaDataSQL(parDtAditivo)
        vSQL &= "                    ) "
        vSQL &= "             END "
        vSQL &= "   END AS QT_ITEM "

        ' Credenciamento processes take prices from the credentialed-proposal subquery joined
        ' later as Classificacao, which also supplies VL_REFERENCIA and possuiManutencao.
        If Processo.IsChamamentoPublicoCredenciamento Then
            ' The previous price prefers the earlier amendment's price over the previous value
            ' stored on this amendment's row, then falls back to the proposal quote.
            vSQL &= " , CASE    
                                WHEN COALESCE(A_ANT.PKID, 0) > 0
		                        	THEN A_ANT.VL_UNITARIO
		                        WHEN COALESCE(A.PKID, 0) > 0
		                        	THEN A.VL_UNITARIO_ANTERIOR
		                        ELSE CLASSIFICACAO.VLCOTACAOPROPOSTA
		                        END AS VL_UNITARIO_ANTERIOR "
            ' The new price prefers this amendment's saved price, then a maintained reference
            ' value dated on or before the amendment, then the earlier amendment's price, then the
            ' proposal quote.
            vSQL &= " , CASE
                                WHEN COALESCE(A.PKID, 0) > 0
		                        	THEN A.VL_UNITARIO
		                        WHEN Classificacao.possuiManutencao = 1
		                        	THEN Classificacao.VL_REFERENCIA
		                        WHEN COALESCE(A_ANT.PKID, 0) > 0
		                        	THEN A_ANT.VL_UNITARIO
		                        ELSE CLASSIFICACAO.vlCotacaoProposta
		                        END AS VL_UNITARIO "
            ' A positive stored index wins. Otherwise the index is the percentage change from the
            ' previous price to the new one, so a previous price of 10.00 and a new price of 11.50
            ' give (11.50 - 10.00) / 10.00 * 100 = 15.
            vSQL &= " , CASE 
		                       WHEN A.VL_INDICE > 0
		                       	THEN A.VL_INDICE
		                       ELSE ((CASE WHEN COALESCE(A.PKID, 0) > 0
		                       	THEN A.VL_UNITARIO
		                       WHEN Classificacao.possuiManutencao = 1
		                       	THEN Classificacao.VL_REFERENCIA
		                       WHEN COALESCE(A_ANT.PKID, 0) > 0
		                       	THEN A_ANT.VL_UNITARIO
		                       ELSE CLASSIFICACAO.vlCotacaoProposta
		                       END - CASE 
    	                       WHEN COALESCE(A_ANT.PKID, 0) > 0
		                       	THEN A_ANT.VL_UNITARIO
		                       WHEN COALESCE(A.PKID, 0) > 0
		                       	THEN A.VL_UNITARIO_ANTERIOR
		                       ELSE CLASSIFICACAO.VLCOTACAOPROPOSTA
		                       END) / CASE 
    	                       WHEN COALESCE(A_ANT.PKID, 0) > 0
		                       	THEN A_ANT.VL_UNITARIO
		                       WHEN COALESCE(A.PKID, 0) > 0
		                       	THEN A.VL_UNITARIO_ANTERIOR
		                       ELSE CLASSIFICACAO.VLCOTACAOPROPOSTA
		                       END) * 100
		                       END AS VL_INDICE "

            vSQL &= " , Classificacao.possuiManutencao "
        Else
            ' Outside credenciamento, this amendment's row wins, then the earlier amendment's
            ' price. Next comes the contract item's own price when the lot is priced by a process
            ' price table, and last the proposal quote. Previous and new prices follow the same
            ' chain, except that the first step reads VL_UNITARIO_ANTERIOR here.
            vSQL &= " , CASE WHEN COALESCE(A.PKID, 0) > 0 THEN A.VL_UNITARIO_ANTERIOR "
            vSQL &= "        ELSE CASE WHEN COALESCE(A_ANT.PKID, 0) > 0 THEN A_ANT.VL_UNITARIO "
            vSQL &= "                  WHEN TPP.PKID IS NOT NULL THEN C.VL_UNITARIO "
            vSQL &= "                  ELSE CLASSIFICACAO.vlCotacaoProposta "
            vSQL &= "                  END "
            vSQL &= "   END VL_UNITARIO_ANTERIOR "
            vSQL &= " , CASE WHEN COALESCE(A.PKID, 0) > 0 THEN A.VL_UNITARIO "
            vSQL &= "        ELSE CASE WHEN COALESCE(A_ANT.PKID, 0) > 0 THEN A_ANT.VL_UNITARIO "
            vSQL &= "                  WHEN TPP.PKID IS NOT NULL THEN C.VL_UNITARIO "
            vSQL &= "                  ELSE CLASSIFICACAO.vlCotacaoProposta "
            vSQL &= "                  END "
            vSQL &= "   END AS VL_UNITARIO "
            ' Only a positive index saved on this amendment's row is shown, and no index is
            ' derived here.
            vSQL &= " , CASE WHEN A.VL_INDICE > 0 THEN A.VL_INDICE "
            vSQL &= "        ELSE 0 "
            vSQL &= "   END AS VL_INDICE "
        End If

        ' Totals are quantity times unit price, rounded to 2 decimals through clsSQL and taken
        ' only from this amendment's saved row, so 3 units at 12.50 give 37.50. Items with no such
        ' row get -1.
        vSQL &= String.Format(" , CASE WHEN A.PKID > 0 THEN {0} ", clsSQL.CastAsDecMultiplyRound("A.QT_ITEM_ANTERIOR", "A.VL_UNITARIO_ANTERIOR", 2)) '-2020-02-06
        vSQL &= "        ELSE -1 "
        vSQL &= "   END AS VL_TOTAL_ITEM_ANTERIOR  "
        vSQL &= String.Format(" , CASE WHEN A.PKID > 0 THEN {0} ", clsSQL.CastAsDecMultiplyRound("A.QT_ITEM", "A.VL_UNITARIO", 2)) '-2020-02-06
        vSQL &= "        ELSE -1 "
        vSQL &= "   END AS VL_TOTAL_ITEM  "
        ' Price table validity and description come out null for items without a price table.
        vSQL &= " , TP.DT_INICIO_VIGENCIA "
        vSQL &= " , TP.DT_FINAL_VIGENCIA "
        vSQL &= " , TP.DS_TABELA "
        vSQL &= " , TE.CODIGO as tpExecucaoItem "

        vSQL &= "  FROM CONTRATO_ITEM C "

        ' The inner join to the procurement process drops items whose process keys have no match.
        ' Its PKID links the item-object rows that supply the execution type.
        vSQL &= "  INNER JOIN PROCESSOLICITATORIO PL ON C.DT_ANO_PROCESSO = PL.dtAnoProcesso"
        vSQL &= "  								  AND C.NR_PROCESSO = PL.nrProcesso"
        vSQL &= "  								  AND C.CD_TIPO_PROCESSO = PL.cdTipoProcesso"

        ' Product, unit, item object and execution type are left joins, so an item is kept even
        ' when any of them is missing.
        vSQL &= " LEFT JOIN PRODUTO P ON C.CD_MATERIAL = P.cdMaterial "
        vSQL &= " LEFT JOIN UNIDADEMEDIDA U ON P.cdUnidadeMedida = U.cdUnidadeMedida"
        vSQL &= " LEFT JOIN INSCON_ITEM I ON I.ID_PROCESSOLICITATORIO = PL.PKID"
        vSQL &= " 					   AND I.NUMERO_LOTE = C.NR_LOTE"
        vSQL &= " 					   AND I.NUMERO_ITEM = C.NR_ITEM"
        vSQL &= " LEFT JOIN TIPO_EXECUCAO TE ON TE.ID = I.ID_TIPO_EXECUCAO"
        ' TP is the item's own price table. TPP matches that same table at process and lot level
        ' and drives the lot name and the price fallback outside credenciamento.
        vSQL &= " LEFT JOIN TABELA_PRECO TP ON TP.PKID = C.FK_TABELA_PRECO"
        vSQL &= " LEFT JOIN TABELA_PRECO_PROCESSO TPP ON TPP.DT_ANO_PROCESSO = C.DT_ANO_PROCESSO"
        vSQL &= "                                    AND TPP.NR_PROCESSO = C.NR_PROCESSO"
        vSQL &= "                                    AND TPP.NR_LOTE = C.NR_LOTE"
        vSQL &= "                                    AND TPP.FK_TABELA_PRECO = C.FK_TABELA_PRECO"

        ' In scenario 2 the resource source and the expense must exist for the contract year, so
        ' items without them are excluded. Other scenarios keep those items with null columns.
        If Me.TipoCenario = 2 Then
            vSQL &= " INNER JOIN FONTERECURSO ON FONTERECURSO.dtAno = C.DT_ANO_INSTRUMENTO_CONTRATUAL "
            vSQL &= "                        AND FONTERECURSO.cdFonteRecurso = C.CD_FONTE_RECURSO "
            vSQL &= " INNER JOIN DESPESA ON DESPESA.cdDespesa = C.CD_DESPESA "
            vSQL &= "   AND DESPESA.dtAno = C.DT_ANO_INSTRUMENTO_CONTRATUAL "
        Else
            vSQL &= " LEFT JOIN FONTERECURSO ON FONTERECURSO.dtAno = C.DT_ANO_INSTRUMENTO_CONTRATUAL "
            vSQL &= "                        AND FONTERECURSO.cdFonteRecurso = C.CD_FONTE_RECURSO "
            vSQL &= " LEFT JOIN DESPESA ON DESPESA.cdDespesa = C.CD_DESPESA "
            vSQL &= "   AND DESPESA.dtAno = C.DT_ANO_INSTRUMENTO_CONTRATUAL "
        End If

        ' The enum is sent as its integer value. A holds this item's row for the exact amendment
        ' number, TCE type and operation being edited.
        vSQL &= "  LEFT JOIN TERMO_ADITIVO_ITEM A ON A.NR_TERMO_ADITIVO = " & parnrTermoAditivo
        vSQL &= "                                AND A.CD_TERMO_ADITIVO_TCE = " & CInt(parCdTipoAditivo)
        vSQL &= "                                AND A.ID_TIPO_OPERACAO_ADITIVO_CONTRATO = " & parCdTipoOperacao
        vSQL &= "                                AND A.FK_CONTRATO_ITEM = C.PKID "
        ' A_ANT is the item row with the largest PKID among amendments numbered below this one,
        ' whatever their type or operation. For amendment 4 with rows from amendments 1 and 3, the
        ' larger PKID wins, not necessarily amendment 3's row.
        vSQL &= "  LEFT JOIN TERMO_ADITIVO_ITEM A_ANT ON A_ANT.FK_CONTRATO_ITEM = C.PKID "
        vSQL &= "                                    AND A_ANT.PKID = (SELECT MAX(PKID) "
        vSQL &= "                                                        FROM TERMO_ADITIVO_ITEM "
        vSQL &= "                                                       WHERE FK_CONTRATO_ITEM = C.PKID "
        vSQL &= "                                                         AND NR_TERMO_ADITIVO < " & parnrTermoAditivo
        vSQL &= "                                                     ) "
        ' This inner join lists only items with a credentialed proposal for this process and
        ' supplier that also pass the credential-item condition for the amendment date. The
        ' reference value is the most recent maintenance dated on or before that date, and
        ' possuiManutencao is 1 only when that value is positive.
        If Processo.IsChamamentoPublicoCredenciamento Then
            vSQL &= String.Format("
                INNER join (
                select cham_P.Lote, 
                       cham_P.nrItem, 
                       cham_P.vlCotacaoItem AS vlCotacaoProposta,
                       manutencao.VL_REFERENCIA,
                       CASE WHEN coalesce(manutencao.VL_REFERENCIA, 0) > 0 THEN 1 ELSE 0 END AS possuiManutencao
                from VW_Credenciamento_Item_Prop cham_P
                outer apply (select top 1 mvr.vl_referencia
				               from MANUTENCAO_VALOR_REFERENCIA mvr
			                   where mvr.ID_PROCESSOLICITATORIO = cham_P.ID_ProcessoLicitatorio
			                     and mvr.NR_ITEM = cham_P.nrItem
				                 and mvr.NR_LOTE = cham_P.Lote
				                 and mvr.DT_REFERENCIA <=  {0}
				               order by mvr.DT_REFERENCIA desc) as manutencao
                where cham_P.ID_ProcessoLicitatorio = {1}
                  and cham_P.cdFornecedor = {2}
                  and {3}
                ) as Classificacao on 
                      Classificacao.Lote = C.NR_LOTE
                  and Classificacao.nrItem = C.NR_ITEM
                ", modSUSQL.supRetornaDataSQL(parDtAditivo),
                                             Processo.PKID,
                                             cdFornecedor,
                                             clsCredenciamentoUtils.MontaCondicaoSQLItemOcorrenciaCredenciado("cham_P.ID_Credenciamento_Item", parDtAditivo))
        Else
            ' The left join to the proposal classification is pinned to a single Ordem, so one
            ' item does not produce several rows.
            vSQL &= " LEFT JOIN CLASSIFICACAOPROPOSTA AS CLASSIFICACAO "
            vSQL &= "        ON CLASSIFICACAO.dtAnoProcesso = C.DT_ANO_PROCESSO "
            vSQL &= "       AND CLASSIFICACAO.nrProcesso = C.NR_PROCESSO "
            vSQL &= "       AND CLASSIFICACAO.cdFornecedor = C.CD_FORNECEDOR "
            vSQL &= "       AND CLASSIFICACAO.Lote = C.NR_LOTE "
            vSQL &= "       AND CLASSIFICACAO.nrItem = C.NR_ITEM "
            ' The chosen Ordem is the one with the latest classification date on or before the
            ' amendment date, with ties broken by the highest Ordem.
            vSQL &= "       AND CLASSIFICACAO.Ordem = (SELECT TOP 1 Ordem from CLASSIFICACAOPROPOSTA ClaOrdem "
            vSQL &= "                                    WHERE ClaOrdem.dtAnoProcesso = CLASSIFICACAO.dtAnoProcesso "
            vSQL &= "                                      AND ClaOrdem.nrProcesso = CLASSIFICACAO.nrProcesso "
            vSQL &= "                                      AND ClaOrdem.cdTipoProcesso = CLASSIFICACAO.cdTipoProcesso "
            vSQL &= "                                      AND ClaOrdem.cdFornecedor = CLASSIFICACAO.CdFornecedor "
            vSQL &= "                                      AND ClaOrdem.Lote = CLASSIFICACAO.Lote "
            vSQL &= "                                      AND ClaOrdem.nrItem = CLASSIFICACAO.nrItem"
            vSQL &= "                                      AND ClaOrdem.dtClassificacao <= " & modSUSQL.supRetornaDataSQL(parDtAditivo)
            vSQL &= "                                      ORDER BY ClaOrdem.dtClassificacao DESC, ClaOrdem.ORDEM DESC"
            vSQL &= "                                 ) "
        End If

        ' Restricts the rows to this contract's items by management unit, year and number.
        vSQL &= " WHERE C.CD_UG = " & UnidadeGestora
        vSQL &= "   AND C.DT_ANO_INSTRUMENTO_CONTRATUAL = " & Me.ano
        vSQL &= "   AND C.NR_INSTRUMENTO_CONTRATUAL = " & Me.Numero

        ' In every scenario except 5, items whose full quantity is suspended or cancelled are left
        ' out. This total counts suspensions of every date, unlike the quantity columns above.
        If TipoCenario <> 5 Then
            vSQL &= "   AND NOT C.QT_ITEM = (SELECT COALESCE(SUM(QT_ITEM_SUSPENSO) + SUM(QT_ITEM_CANCELADO),0) "
            vSQL &= "                          FROM CONTRATO_SUSPENSAO_ITEM "
            vSQL &= "                         WHERE CONTRATO_SUSPENSAO_ITEM.FK_CONTRATO_ITEM = C.PKID "
            vSQL &= "                       ) "
        End If
        Return vSQL

    End Function

    ''' <summary>
    ''' Deletes the price adjustment linked to an amendment, together with its classification rows.
    ''' It returns True on success, or when no adjustment is found. Blocked cases and errors return
    ''' False with the reason in parRetorno.
    ''' </summary>
    Public Function ExcluiReajuste(ByVal parnrTermoAditivo As Integer, ByVal parDtTermoAditivo As Date,
                                   ByRef parRetorno As String) As Boolean

        ' Every failed query also jumps to TrataErro through GoTo, so the handler covers both
        ' runtime errors and False results from supCreateRecordset.
        On Error GoTo TrataErro
        Dim rsrssql As DAORecordset

        Dim vPKIDReajuste As Integer = 0
        ' vPKIDReajuste starts at 0 and is passed here along with the contract key, the amendment
        ' number and the year of its date. Every later check and delete uses its value.
        Call modLCLIB.funVerificaReajuste(Me.ano, Me.nrInstrumentoContratual, Me.cdUnidadeGestora, vPKIDReajuste,
                                          parnrTermoAditivo, Year(parDtTermoAditivo), 2)

        ' On registry-price processes, deletion is refused when a classification from another
        ' adjustment, dated on or after the amendment, is newer than this adjustment's
        ' classification for the same supplier, lot and item.
        If EhRegistroPreco Then
            ' The inner TOP 1 takes the single newest classification from another adjustment with
            ' Ordem above 1. It blocks only if it matches one of this adjustment's items and is
            ' later by date, or has a higher Ordem on the same date (Ordem 3 against Ordem 2).
            If Not supCreateRecordset(" SELECT TOP 1 CP.Ordem, CP.dtClassificacao, CP.tpRegistro FROM ClassificacaoProposta CA" &
                                      " LEFT JOIN (SELECT TOP 1 dtAnoProcesso, nrProcesso, cdFornecedor, lote, nrItem, Ordem, dtClassificacao, tpRegistro FROM CLASSIFICACAOPROPOSTA " &
                                      "            WHERE FK_REAJUSTE <> " & vPKIDReajuste &
                                      "            AND dtAnoProcesso = " & cDados("dtAnoProcesso").AsInteger &
                                      "            AND nrProcesso = " & cDados("nrProcesso").AsInteger &
                                      "            AND dtClassificacao >= " & supRetornaDataSQL(parDtTermoAditivo) &
                                      "            AND Ordem > 1 " &
                                      "            ORDER BY dtClassificacao DESC, ORDEM DESC" &
                                      "           ) AS CP" &
                                      "   ON CA.dtAnoProcesso = CP.dtAnoProcesso" &
                                      "  AND CA.nrProcesso = CP.nrProcesso " &
                                      "  AND CA.cdFornecedor = CP.cdFornecedor" &
                                      "  AND CA.lote = CP.lote" &
                                      "  AND CA.nrItem = CP.nrItem" &
                                      " WHERE FK_REAJUSTE = " & vPKIDReajuste &
                                      "  AND ((CP.Ordem is not null) AND ((CP.dtClassificacao > CA.dtClassificacao) OR (CP.dtClassificacao = CA.dtClassificacao AND CP.Ordem > CA.Ordem)))",
                                      0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsrssql) Then GoTo TrataErro

            If Not rsrssql.EOF Then
                ' A tpRegistro of "M" gives the maintenance wording, and any other value gives the
                ' alteration wording.
                If rsrssql("tpRegistro").Value = "M" Then
                    parRetorno = "Existe(m) Manutenção(ões) de Registro de Preços posterior(es) a esta data." & Chr(13) &
                                 "A exclusão não é permitida."
                Else
                    parRetorno = "Existe(m) Alteração(ões) de Registro de Preços posterior(es) a esta data." & Chr(13) &
                                 "A exclusão não é permitida."
                End If
                rsrssql.Close()
                ' Leaving here returns False, the function's default value, with the message
                ' already in parRetorno.
                Exit Function
            Else
                rsrssql.Close()
            End If
        End If

        '! Autorizações de Compra
        If Not supCreateRecordset("SELECT * FROM InstrumentoContratual " &
                                  " WHERE dtInstrumentoContratual >= " & supRetornaDataSQL(parDtTermoAditivo) &
                                  "   AND tpInstrumentoContratual = " & 3 &
                                  "   AND dtAnoProcesso = " & cDados("dtAnoProcesso").AsInteger &
                                  "   AND nrProcesso = " & cDados("nrProcesso").AsInteger &
                                  "   AND cdTipoProcesso = " & cDados("cdTipoProcesso").AsInteger &
                                  "   AND cdFornecedor = " & cDados("cdFornecedor").AsInteger &
                                  "   AND cdUnidadeGestora = " & Me.UnidadeGestora,
                                  0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsrssql) Then GoTo TrataErro

        ' A purchase authorization (instrument type 3) for the same process, supplier and
        ' management unit, dated on or after the amendment, blocks deletion.
        If Not rsrssql.EOF Then
            rsrssql.Close()
            parRetorno = "Existe autorização de compra com data superior a este reajuste. Exclusão não permitida."
            Exit Function
        Else
            rsrssql.Close()
        End If

        '-2010-06-07 Verifica se existe empenho com data superior
        If Not supCreateRecordset(String.Empty & " SELECT PE.NUMERO " &
                                  " FROM PEDIDO_EMPENHO PE " &
                                  " INNER JOIN PROCESSOLICITATORIO PL ON(PL.PKID = PE.ID_PROCESSOLICITATORIO) " &
                                  " WHERE PE.DATA >= " & supRetornaDataSQL(parDtTermoAditivo) &
                                  "   AND PL.dtAnoProcesso = " & cDados("dtAnoProcesso").AsInteger &
                                  "   AND PL.cdTipoProcesso = " & cDados("cdTipoProcesso").AsInteger &
                                  "   AND PL.nrProcesso = " & cDados("nrProcesso").AsInteger &
                                  "   AND PE.CD_FORNECEDOR = " & cDados("cdFornecedor").AsInteger &
                                  "   AND PL.inRegistroPreco <> -1 ",
                                  0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsrssql) Then GoTo TrataErro

        ' A commitment request dated on or after the amendment for this process and supplier also
        ' blocks deletion. Processes whose inRegistroPreco is -1 are not checked here.
        If Not rsrssql.EOF Then
            rsrssql.Close()
            parRetorno = "Existe empenho com data superior a este reajuste. Exclusão não permitida."
            Exit Function
        Else
            rsrssql.Close()
        End If

        If Not supCreateRecordset("Select nrAutorizacao " &
                                  "FROM REAJUSTE " &
                                  " WHERE PKID = " & vPKIDReajuste,
                                  0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsrssql) Then GoTo TrataErro

        ' A missing adjustment is reported in parRetorno but counted as success, so a caller that
        ' checks only the Boolean carries on.
        If rsrssql.EOF Then
            rsrssql.Close()
            parRetorno = "Reajuste não encontrado para exclusão."
            ExcluiReajuste = True
            Exit Function
        End If

        '! Excluir ClassificacaoProposta -------------------------------------------------------------------
        If Not supCreateRecordset("DELETE FROM ClassificacaoProposta " &
                                  "WHERE FK_REAJUSTE = " & vPKIDReajuste,
                                  0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo TrataErro

        ' The classification rows that point to the adjustment through FK_REAJUSTE are deleted
        ' just before this, so none reference the removed key. The two deletes run as separate
        ' statements, so a failure after this point leaves them applied.
        If Not supCreateRecordset("DELETE FROM REAJUSTE " &
                                  "WHERE PKID = " & vPKIDReajuste,
                                  0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo TrataErro

        ' Runs after the deletes with the process year, number, supplier, the amendment date and
        ' the flag "R". A False return is handled like a query failure.
        If Not funRegravaClassificacoesPosterioresExclui(cDados("dtAnoProcesso").AsInteger, cDados("nrProcesso").AsInteger, cDados("cdFornecedor").AsInteger, parDtTermoAditivo, "R") Then GoTo TrataErro

        ExcluiReajuste = True
        Exit Function

TrataErro:
        ' supRetornaErroTraduzido turns the current Err into the message, and the function result
        ' stays False.
        parRetorno = supRetornaErroTraduzido(Err, True)

    End Function
End Class
