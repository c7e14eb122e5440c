' Builds the SQL text for four kinds of timeline event tied to the open process: contract
' rescissions, atas, contract addenda and instruments of type 2. Each query tags its rows with a
' literal TPEVENTO code (9, 11, 3 and 2), exposes the event date as "data" and carries a
' TERMO_ADITIVO_FENRETEC column. The process key is always read from glfProcesso. The supplier
' code in mskcdFornecedor and the bounds in mskdt and mskdtAte are optional filters read from the
' form at build time. The queries share one supplier label expression, and the three
' contract-based ones share one managing-unit year lookup.
Option Strict Off
Option Explicit On

Imports [AS].Comum
Imports [AS].Comum.clsSQL
Imports [AS].GridPaginada
Imports [AS].PainelProcesso
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class frmLinhaTempo
    Inherits SUControls.SUForm

#Region " SQL "
    ''' <summary>
    ''' Returns one row per contract with a non-null DTRESCISAO whose type 1 instrument belongs to
    ''' the current process. Rows carry event code 9 and use the rescission date as "data".
    ''' </summary>
    Private Function MontaSQLRescisaoContratos() As String

        Dim csSQL As String

        csSQL = " SELECT 9 TPEVENTO"
        csSQL = csSQL & "    ,CO.NRINSTRUMENTOCONTRATUAL"
        csSQL = csSQL & "    ,CO.dtAnoInstrumentoContratual"
        ' RESCISAO joins the instrument number and its year with a slash. For example, number 12
        ' gives "12/" followed by the year.
        csSQL = csSQL & "    ,CAST(CO.NRINSTRUMENTOCONTRATUAL AS VARCHAR) + CAST('/' AS VARCHAR(1)) + CAST(CO.dtAnoInstrumentoContratual AS VARCHAR) AS RESCISAO"
        ' Left-pads the unit code to four digits before the name. For code 37, '0000' + '37'
        ' becomes '000037', and RIGHT(..., 4) gives '0037 - ' plus the unit name.
        csSQL = csSQL & "    ,RIGHT('0000' + CAST(IC.CDUNIDADEGESTORA AS VARCHAR(4)), 4) + ' - ' + UG.DSUNIDADEGESTORA AS DSUNIDADEGESTORA"
        csSQL = csSQL & "    ,CASE F.INPESSOAFISICAJURIDICA"
        csSQL = csSQL & "       WHEN 1"
        ' Individual supplier (1): the number is padded with zeros to 11 digits and cut into
        ' 3.3.3-2. For example, 1234567890 becomes '01234567890', then '012.345.678-90'. REPLICATE
        ' returns NULL for a negative count, so a number longer than 11 digits makes the whole
        ' label NULL.
        csSQL = csSQL & "          THEN SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 1, 3) + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 4, 3) + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 7, 3) + '-' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 10, 2)"
        csSQL = csSQL & "       WHEN 2"
        ' Legal-entity supplier (2): the same padding to 14 digits, cut into 2.3.3/4-2. For
        ' example, 12345678000195 becomes '12.345.678/0001-95'.
        csSQL = csSQL & "          THEN SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 1, 2) + '.' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 3, 3) + '.' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 6, 3) + '/' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 9, 4) + '-' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 13, 2)"
        ' Any other value of the flag uses the foreign document number as the prefix of the label.
        csSQL = csSQL & "       Else f.NRDOCUMENTOESTRANGEIRO"
        csSQL = csSQL & "       END + ' - ' + CASE"
        ' The parameter row is left-joined, so a missing row counts like DSVALOR = 1 and shows the
        ' registered name. Any other value shows the trade name instead.
        csSQL = csSQL & "       WHEN COALESCE(PG.DSVALOR, 1) = 1"
        csSQL = csSQL & "          THEN F.NMFORNECEDOR"
        csSQL = csSQL & "       Else f.nmFantasia"
        csSQL = csSQL & "       END As dsFornecedor"
        csSQL = csSQL & "    ,CAST(CO.DSMOTIVO AS VARCHAR(100)) DSMOTIVO"
        csSQL = csSQL & "    ,CO.DTRESCISAO AS data"
        ' An empty literal fills TERMO_ADITIVO_FENRETEC here, since only the addenda query has a
        ' value for it.
        csSQL = csSQL & "    ,'' AS TERMO_ADITIVO_FENRETEC"
        csSQL = csSQL & " FROM CONTRATO CO"
        ' The parameter key is placed inside the SQL text itself. Because the join is LEFT, rows
        ' are kept whether or not the parameter exists.
        csSQL = csSQL & " LEFT JOIN PARAMETROSGERAIS PG ON PG.DSCHAVE = """ & supDuplicaAspas("inTipoConsultaFornecedor") & """"
        csSQL = csSQL & " INNER JOIN UNIDADEGESTORA UG ON UG.cdUnidadeGestora = CO.cdUnidadeGestora"
        ' Picks the unit's row for the latest year not after the contract year. With unit rows for
        ' years Y-2 and Y-1 and a contract from year Y, the Y-1 row is used. With no row at or
        ' before Y, the inner join drops the contract.
        csSQL = csSQL & "    AND UG.dtAno = ("
        csSQL = csSQL & "       SELECT MAX(UG2.dtano)"
        csSQL = csSQL & "       FROM UNIDADEGESTORA UG2"
        csSQL = csSQL & "       Where UG2.cdUnidadeGestora = UG.cdUnidadeGestora"
        csSQL = csSQL & "          AND UG2.dtAno <= CO.dtAnoInstrumentoContratual"
        csSQL = csSQL & "       )"
        csSQL = csSQL & " INNER JOIN INSTRUMENTOCONTRATUAL IC ON IC.nrInstrumentoContratual = CO.nrInstrumentoContratual"
        csSQL = csSQL & "    AND IC.dtAnoInstrumentoContratual = CO.dtAnoInstrumentoContratual"
        csSQL = csSQL & "    AND IC.CDUNIDADEGESTORA = CO.CDUNIDADEGESTORA"
        ' Only instruments of type 1 are read here. The query built by MontaSQLCartaContrato reads
        ' type 2.
        csSQL = csSQL & "    AND ic.tpInstrumentoContratual = 1"
        csSQL = csSQL & " INNER JOIN FORNECEDOR F ON F.CDFORNECEDOR = IC.cdFornecedor"
        csSQL = csSQL & " WHERE CO.DTRESCISAO Is Not Null"
        ' The process number, year and type are appended as bare numbers, so they must hold
        ' numeric values.
        csSQL = csSQL & " AND IC.DTANOPROCESSO =" & CStr(glfProcesso.DtAnoProcesso)
        csSQL = csSQL & " AND IC.NRPROCESSO =" & glfProcesso.NrProcesso
        csSQL = csSQL & " AND IC.CDTIPOPROCESSO =" & CStr(glfProcesso.cdTipoProcesso)
        ' Val returns 0 for empty or non-numeric text, and 0 or less turns the supplier filter
        ' off. Invariant culture keeps a decimal point from turning into a comma in the SQL.
        If Val(mskcdFornecedor.Text) > 0 Then
            csSQL = csSQL & " AND IC.cdFornecedor = " & Val(mskcdFornecedor.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If
        ' Each bound is added only when its mask holds a valid date, so either one can be used
        ' alone. Both comparisons are inclusive.
        If fugDataValida(mskdt.FormattedText) Then
            csSQL = csSQL & String.Format(" AND CO.DTRESCISAO >= {0} ", fugAjustaCampoSQL(mskdt.FormattedText, enuContainerDataType.ctDate, False))
        End If
        If fugDataValida(mskdtAte.FormattedText) Then
            csSQL = csSQL & String.Format(" AND CO.DTRESCISAO <= {0} ", fugAjustaCampoSQL(mskdtAte.FormattedText, enuContainerDataType.ctDate, False))
        End If

        MontaSQLRescisaoContratos = csSQL
    End Function
    ''' <summary>
    ''' Returns one row per ata of the current process with event code 11. Each row carries a summed
    ''' value, the validity period, a Sim/Não flag for addenda and the ata date as "data".
    ''' </summary>
    Private Function MontaSQLAta() As String

        Dim csSQL As String

        csSQL = " SELECT 11 AS TPEVENTO"
        csSQL = csSQL & " ,ATA.NRATA"
        csSQL = csSQL & " ,ATA.DtAnoAta"
        csSQL = csSQL & " ,CASE F.INPESSOAFISICAJURIDICA"
        csSQL = csSQL & "       WHEN 1"
        csSQL = csSQL & "              THEN SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 1, 3) + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 4, 3) + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 7, 3) + '-' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 10, 2)"
        csSQL = csSQL & "       WHEN 2"
        csSQL = csSQL & "              THEN SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 1, 2) + '.' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 3, 3) + '.' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 6, 3) + '/' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 9, 4) + '-' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 13, 2)"
        csSQL = csSQL & "       Else f.NRDOCUMENTOESTRANGEIRO"
        csSQL = csSQL & "       END + ' - ' + CASE"
        csSQL = csSQL & "       WHEN COALESCE(PG.DSVALOR, 1) = 1"
        csSQL = csSQL & "              THEN F.NMFORNECEDOR"
        csSQL = csSQL & "       Else f.nmFantasia"
        csSQL = csSQL & "       END As dsFornecedor"
        ' VALOR is summed over every proposal row that falls into the ata's group. When no
        ' proposal matched, the left joins leave only NULLs and the sum is NULL.
        csSQL = csSQL & String.Format(" ,SUM({0}) AS VALOR", CastAsDecMultiplyRound("P.QTITEMADJUDICADO", "CP.VLCOTACAOPROPOSTA", 2))
        ' Style 103 renders both validity dates as dd/mm/yyyy, joined by ' - '.
        csSQL = csSQL & " ,CONVERT(VARCHAR(10), ATA.DATA_INICIO_VIGENCIA, 103) + ' - ' + CONVERT(VARCHAR(10), ATA.DATA_FINAL_VIGENCIA, 103) AS VIGENCIA"
        csSQL = csSQL & " ,CASE"
        ' The addenda count comes from a left join and is NULL for an ata without addenda.
        ' COALESCE turns that into 0, so the ata shows 'Não'.
        csSQL = csSQL & "       WHEN COALESCE(TA.QTDETERMOS, 0) > 0"
        csSQL = csSQL & "              THEN 'Sim'"
        csSQL = csSQL & "       Else 'Não'"
        csSQL = csSQL & "       END As TermoAditivo"
        csSQL = csSQL & " ,ATA.DTATA AS DATA"
        csSQL = csSQL & " ,'' AS TERMO_ADITIVO_FENRETEC"
        csSQL = csSQL & " FROM Ata"
        ' The proposal is matched on process, lot, item and supplier. It is a LEFT join so an ata
        ' without a matching proposal still produces a row.
        csSQL = csSQL & "  LEFT JOIN PROPOSTA P ON P.dtAnoProcesso = ATA.dtAnoProcesso"
        csSQL = csSQL & "        AND P.cdTipoProcesso = ATA.cdTipoProcesso"
        csSQL = csSQL & "        AND P.nrProcesso = ATA.nrProcesso"
        csSQL = csSQL & "        AND P.Lote = ATA.Lote"
        csSQL = csSQL & "        AND P.nrItemProposta = ATA.nrItem"
        csSQL = csSQL & "        AND P.cdFornecedor = ATA.cdFornecedor"
        csSQL = csSQL & "  LEFT JOIN CLASSIFICACAOPROPOSTA CP ON CP.dtAnoProcesso = P.DTANOPROCESSO"
        csSQL = csSQL & "        AND CP.CDTIPOPROCESSO = P.CDTIPOPROCESSO"
        csSQL = csSQL & "        AND CP.NRPROCESSO = P.NRPROCESSO"
        csSQL = csSQL & "        AND CP.LOTE = P.LOTE"
        csSQL = csSQL & "        AND CP.NRITEM = P.NRITEMPROPOSTA"
        csSQL = csSQL & "        AND CP.cdFornecedor = P.cdFornecedor"
        ' Keeps only the classification with the highest order number that has NrClassificacao 1,
        ' is dated on or before the ata, and is not 9999. The subquery is tied to the process
        ' alone, not to lot or item.
        csSQL = csSQL & "        AND CP.ORDEM = ("
        csSQL = csSQL & "              SELECT MAX(Ordem) AS nrOrdem"
        csSQL = csSQL & "              From ClassificacaoProposta"
        csSQL = csSQL & "              Where dtAnoProcesso = CP.dtAnoProcesso"
        csSQL = csSQL & "                     AND cdTipoProcesso = CP.cdTipoProcesso"
        csSQL = csSQL & "                     AND nrProcesso = CP.nrProcesso"
        csSQL = csSQL & "                     AND NrClassificacao = 1"
        csSQL = csSQL & "                     AND ClassificacaoProposta.DtClassificacao <= ATA.dtAta"
        csSQL = csSQL & "                     AND Ordem <> 9999"
        csSQL = csSQL & "              )"
        ' The supplier comes through the proposal, not through the ata. If no proposal matched,
        ' the supplier columns and the label are NULL.
        csSQL = csSQL & " LEFT JOIN FORNECEDOR F ON F.CDFORNECEDOR = P.cdFornecedor"
        csSQL = csSQL & " LEFT JOIN PARAMETROSGERAIS PG ON PG.DSCHAVE = """ & supDuplicaAspas("inTipoConsultaFornecedor") & """"
        ' Counts addenda per ata number and year, so joining it adds at most one row per ata.
        csSQL = csSQL & " LEFT JOIN ("
        csSQL = csSQL & "        SELECT DT_ANO_ATA"
        csSQL = csSQL & "              ,NR_ATA"
        csSQL = csSQL & "              ,COUNT(DT_ANO_ATA) AS QTDETERMOS"
        csSQL = csSQL & "        From TERMO_ADITIVO_ATA"
        csSQL = csSQL & "        GROUP BY DT_ANO_ATA"
        csSQL = csSQL & "              ,NR_ATA"
        csSQL = csSQL & "        ) TA ON TA.DT_ANO_ATA = ATA.dtAnoAta"
        csSQL = csSQL & "        AND TA.NR_ATA = ATA.nrAta"
        csSQL = csSQL & " WHERE ATA.DTANOPROCESSO =" & CStr(glfProcesso.DtAnoProcesso)
        csSQL = csSQL & "        AND ATA.NRPROCESSO =" & glfProcesso.NrProcesso
        csSQL = csSQL & "        AND ATA.CDTIPOPROCESSO =" & CStr(glfProcesso.cdTipoProcesso)
        ' The supplier filter here tests the ata's own supplier code, not the proposal's.
        If Val(mskcdFornecedor.Text) > 0 Then
            csSQL = csSQL & " AND ATA.cdFornecedor = " & Val(mskcdFornecedor.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If
        If fugDataValida(mskdt.FormattedText) Then
            csSQL = csSQL & String.Format(" AND ATA.DTATA >= {0} ", fugAjustaCampoSQL(mskdt.FormattedText, enuContainerDataType.ctDate, False))
        End If
        If fugDataValida(mskdtAte.FormattedText) Then
            csSQL = csSQL & String.Format(" AND ATA.DTATA <= {0} ", fugAjustaCampoSQL(mskdtAte.FormattedText, enuContainerDataType.ctDate, False))
        End If
        ' Every column selected without aggregation must be listed here. A column added to the
        ' SELECT also has to be added to this GROUP BY, or SQL Server rejects the query.
        csSQL = csSQL & " GROUP BY ATA.NRATA, ATA.DtAnoAta, F.INPESSOAFISICAJURIDICA, F.NRCGCCPF, F.NRDOCUMENTOESTRANGEIRO, PG.DSVALOR"
        csSQL = csSQL & " ,F.NMFORNECEDOR, F.NMFANTASIA, ATA.DATA_INICIO_VIGENCIA, ATA.DATA_FINAL_VIGENCIA"
        csSQL = csSQL & " ,TA.QTDETERMOS, Ata.DTATA"

        MontaSQLAta = csSQL
    End Function
    ''' <summary>
    ''' Returns one row per addendum of a type 1 instrument in the current process, tagged with
    ''' event code 3.
    ''' </summary>
    Private Function MontaSQLTermoAditivo() As String

        Dim csSQL As String

        csSQL = " SELECT 3 AS TpEvento"
        csSQL = csSQL & "    ,TA.nrTermoAditivo"
        ' TermoAditivo shows the parent instrument's number and year, not the addendum's own
        ' number. The addendum number is returned separately as nrTermoAditivo.
        csSQL = csSQL & "    ,CAST(IC.nrInstrumentoContratual AS VARCHAR) + '/' + CAST(IC.dtAnoInstrumentoContratual AS VARCHAR) AS TermoAditivo"
        csSQL = csSQL & "    ,Right('0000' + CAST(TA.cdUnidadeGestora AS VARCHAR(4)), 4) + ' - ' + UG.dsUnidadeGestora AS dsUnidadeGestora"
        csSQL = csSQL & "    ,CASE F.inPessoaFisicaJuridica"
        csSQL = csSQL & "       WHEN 1 "
        csSQL = csSQL & "          THEN SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 1, 3) + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 4, 3) + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 7, 3) + '-' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 10, 2)"
        csSQL = csSQL & "       WHEN 2 "
        csSQL = csSQL & "          THEN SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 1, 2) + '.' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 3, 3) + '.' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 6, 3) + '/' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 9, 4) + '-' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 13, 2)"
        csSQL = csSQL & "       Else f.nrDocumentoEstrangeiro"
        csSQL = csSQL & "       END + ' - ' + CASE"
        csSQL = csSQL & "       WHEN COALESCE(PG.dsValor, 1) = 1"
        csSQL = csSQL & "          THEN F.nmFornecedor"
        csSQL = csSQL & "       Else f.nmFantasia"
        csSQL = csSQL & "       END As dsFornecedor"
        ' An addendum without vlTermo reports a value of 0 instead of NULL.
        csSQL = csSQL & "    ,COALESCE(TA.vlTermo, 0) AS VALOR"
        csSQL = csSQL & "    ,TA.dtExpiracao"
        csSQL = csSQL & "    ,TAT.dsTermoAditivo AS TipoAditivo"
        csSQL = csSQL & "    ,TA.cdUnidadeGestora"
        csSQL = csSQL & "    ,ic.nrInstrumentoContratual"
        csSQL = csSQL & "    ,ic.dtAnoInstrumentoContratual"
        ' The signature date is used as "data" only when the option is selected and the
        ' municipality's state is SP. Otherwise the addendum date is used. The date filters below
        ' always test dtTermoAditivo.
        If DirectCast(optDataAssinatura, VB6OptionButton).Value And (glbPrefeitura.sgUF = "SP") Then
            csSQL = csSQL & "    ,ta.DT_ASSINATURA AS data"
        Else
            csSQL = csSQL & "    ,ta.dtTermoAditivo AS data"
        End If
        ' This is the only query here whose TERMO_ADITIVO_FENRETEC comes from a helper, which is
        ' given the TA alias. The helper's output must read as a selectable column expression,
        ' since it follows a comma.
        csSQL = csSQL & "       ," & MontaSqlCampoTERMO_ADITIVO_FENRETEC("TA")
        csSQL = csSQL & " FROM TERMOADITIVO TA"
        csSQL = csSQL & " INNER JOIN INSTRUMENTOCONTRATUAL IC ON IC.dtAnoInstrumentoContratual = TA.dtAnoInstrumentoContratual"
        csSQL = csSQL & "    AND IC.nrInstrumentoContratual = TA.nrInstrumentoContratual"
        csSQL = csSQL & "    AND IC.tpInstrumentoContratual = 1 "
        csSQL = csSQL & "    AND IC.cdunidadegestora = TA.cdunidadegestora"
        csSQL = csSQL & " INNER JOIN FORNECEDOR F ON F.cdFornecedor = IC.cdFornecedor "
        csSQL = csSQL & " LEFT JOIN PARAMETROSGERAIS PG ON PG.dsChave = """ & supDuplicaAspas("inTipoConsultaFornecedor") & """"
        ' The addendum type description is matched on the municipality's country and state codes.
        ' Because the join is LEFT, TipoAditivo is NULL when no description matches.
        csSQL = csSQL & " LEFT JOIN TERMOADITIVOTCE TAT ON TAT.cdPais = " & glbPrefeitura.cdPais
        csSQL = csSQL & "    AND TAT.cdUF = " & glbPrefeitura.cdUF
        csSQL = csSQL & "    AND TAT.cdTermoAditivoTCE = TA.cdTermoAditivoTCE"
        ' Uses the same latest-year-not-after rule as the rescission query. Here the year bound is
        ' the parent instrument's year.
        csSQL = csSQL & " INNER JOIN UNIDADEGESTORA UG ON UG.cdUnidadeGestora = TA.cdUnidadeGestora"
        csSQL = csSQL & "    AND UG.dtAno = ("
        csSQL = csSQL & "       SELECT MAX(UG2.dtano)"
        csSQL = csSQL & "       FROM UNIDADEGESTORA UG2"
        csSQL = csSQL & "       Where UG2.cdUnidadeGestora = UG.cdUnidadeGestora"
        csSQL = csSQL & "          AND UG2.dtAno <= IC.dtAnoInstrumentoContratual"
        csSQL = csSQL & "       )"
        csSQL = csSQL & " Where IC.dtAnoProcesso = " & CStr(glfProcesso.DtAnoProcesso)
        csSQL = csSQL & "    AND IC.cdTipoProcesso = " & CStr(glfProcesso.cdTipoProcesso)
        csSQL = csSQL & "    AND IC.nrProcesso = " & CStr(glfProcesso.NrProcesso)
        csSQL = csSQL & "    AND IC.tpInstrumentoContratual = 1"
        If Val(mskcdFornecedor.Text) > 0 Then
            csSQL = csSQL & " AND IC.cdFornecedor = " & Val(mskcdFornecedor.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If
        ' The addendum-date bounds are inclusive and each is applied only when its mask holds a
        ' valid date.
        If fugDataValida(mskdt.FormattedText) Then
            csSQL = csSQL & String.Format(" AND ta.dtTermoAditivo >= {0} ", fugAjustaCampoSQL(mskdt.FormattedText, enuContainerDataType.ctDate, False))
        End If
        If fugDataValida(mskdtAte.FormattedText) Then
            csSQL = csSQL & String.Format(" AND ta.dtTermoAditivo <= {0} ", fugAjustaCampoSQL(mskdtAte.FormattedText, enuContainerDataType.ctDate, False))
        End If

        MontaSQLTermoAditivo = csSQL
    End Function
    ''' <summary>
    ''' Returns instruments of type 2 in the current process, tagged with event code 2. Each row
    ''' uses the instrument's own date as "data".
    ''' </summary>
    Private Function MontaSQLCartaContrato() As String

        Dim csSQL As String

        csSQL = " Select 2 As TpEvento"
        csSQL = csSQL & "    , IC.nrInstrumentoContratual"
        csSQL = csSQL & "    , IC.dtAnoInstrumentoContratual"
        csSQL = csSQL & "    , CAST(IC.nrInstrumentoContratual As VARCHAR) + '/' + CAST(IC.dtAnoInstrumentoContratual AS VARCHAR) AS CartaContrato"
        csSQL = csSQL & "    ,IC.cdUnidadeGestora"
        csSQL = csSQL & "    ,Right('0000' + CAST(IC.cdUnidadeGestora AS VARCHAR(4)), 4) + ' - ' + UG.dsUnidadeGestora AS dsUnidadeGestora"
        csSQL = csSQL & "    ,CASE F.inPessoaFisicaJuridica"
        csSQL = csSQL & "       WHEN 1"
        csSQL = csSQL & "          THEN SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 1, 3) + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 4, 3) + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 7, 3) + '-' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 10, 2)"
        csSQL = csSQL & "       WHEN 2"
        csSQL = csSQL & "          THEN SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 1, 2) + '.' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 3, 3) + '.' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 6, 3) + '/' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 9, 4) + '-' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 13, 2)"
        csSQL = csSQL & "       Else f.nrDocumentoEstrangeiro"
        csSQL = csSQL & "       END + ' - ' + CASE"
        csSQL = csSQL & "       WHEN COALESCE(PG.dsValor, 1) = 1"
        csSQL = csSQL & "          THEN F.nmFornecedor"
        csSQL = csSQL & "       Else f.nmFantasia"
        csSQL = csSQL & "       END As dsFornecedor"
        csSQL = csSQL & "    ,ic.dtInstrumentoContratual as data"
        csSQL = csSQL & "    ,'' AS TERMO_ADITIVO_FENRETEC"
        csSQL = csSQL & " FROM INSTRUMENTOCONTRATUAL IC"
        csSQL = csSQL & " INNER JOIN FORNECEDOR F ON F.cdFornecedor = IC.cdFornecedor"
        ' Unlike the addenda query, the supplier here is joined directly from the instrument. The
        ' unit is still resolved with the latest-year-not-after rule below.
        csSQL = csSQL & " LEFT JOIN PARAMETROSGERAIS PG ON PG.dsChave = """ & supDuplicaAspas("inTipoConsultaFornecedor") & """"
        csSQL = csSQL & " INNER JOIN UNIDADEGESTORA UG ON UG.cdUnidadeGestora = IC.cdUnidadeGestora"
        csSQL = csSQL & "    AND UG.dtAno = ("
        csSQL = csSQL & "       SELECT MAX(UG2.dtano)"
        csSQL = csSQL & "       FROM UNIDADEGESTORA UG2"
        csSQL = csSQL & "       Where UG2.cdUnidadeGestora = UG.cdUnidadeGestora"
        csSQL = csSQL & "       AND UG2.dtAno <= IC.dtAnoInstrumentoContratual"
        csSQL = csSQL & "       )"
        csSQL = csSQL & " Where IC.dtAnoProcesso = " & CStr(glfProcesso.DtAnoProcesso)
        csSQL = csSQL & "    AND IC.cdTipoProcesso = " & CStr(glfProcesso.cdTipoProcesso)
        csSQL = csSQL & "    AND IC.nrProcesso = " & CStr(glfProcesso.NrProcesso)
        ' Type 2 separates these rows from the type 1 instruments used by the rescission and
        ' addenda queries.
        csSQL = csSQL & "    AND IC.tpInstrumentoContratual = 2"
        If Val(mskcdFornecedor.Text) > 0 Then
            csSQL = csSQL & " AND IC.cdFornecedor = " & Val(mskcdFornecedor.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If
        ' The bounds apply to the instrument date, inclusive, and each is added only when its mask
        ' holds a valid date.
        If fugDataValida(mskdt.FormattedText) Then
            csSQL = csSQL & String.Format(" AND ic.dtInstrumentoContratual >= {0} ", fugAjustaCampoSQL(mskdt.FormattedText, enuContainerDataType.ctDate, False))
        End If
        If fugDataValida(mskdtAte.FormattedText) Then
            csSQL = csSQL & String.Format(" AND ic.dtInstrumentoContratual <= {0} ", fugAjustaCampoSQL(mskdtAte.FormattedText, enuContainerDataType.ctDate, False))
        End If

        MontaSQLCartaContrato = csSQL
    End Function
#End Region

End Class
