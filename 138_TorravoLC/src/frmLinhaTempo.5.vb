' Builds the SQL text for the rows shown on this timeline form, one builder per kind of event:
' publications, purchase/service or contracting instruments, and suspensions or cancellations.
' Each builder concatenates a SELECT that starts with a constant TPEVENTO code, then adds a padded
' management-unit label, a formatted supplier document-and-name label, a DATA column and an empty
' TERMO_ADITIVO_FENRETEC column. Every query is limited to the process held in glfProcesso, and to
' the supplier code typed in mskcdFornecedor when that code is positive. On any exception the
' error is shown in a message box and the function returns Nothing, because its result is only
' assigned after the string is complete.
Imports SULibrary
Imports SULibrary.modSULIB
Imports [AS].Comum.modXLIB
Imports [AS].GridPaginada
Imports Newtonsoft.Json
Imports [AS].Comum
Imports LC.Resources

Partial Public Class frmLinhaTempo
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Returns the query for one publication type; the type decides the event code, the number
    ''' columns, the VALOR source and the joins used to reach the supplier and the management unit.
    ''' </summary>
    Private Function MontaSQLPublicacao(
        ByVal parTipoPublicacao As enuTipoPublicacao) As String

        Dim sql As String = String.Empty

        Try

            ' TP.CODIGO is returned as TPDIVULGACAO, and the second column is the enuTipoEvento
            ' value that matches the publication type, written in as a number literal.
            sql &= "SELECT TP.CODIGO AS TPDIVULGACAO"
            sql &= "       , "
            Select Case parTipoPublicacao
                Case enuTipoPublicacao.Contrato
                    sql &= enuTipoEvento.Contrato
                Case enuTipoPublicacao.CartaContrato
                    sql &= enuTipoEvento.CartaContrato
                Case enuTipoPublicacao.TermoAditivo
                    sql &= enuTipoEvento.TermoAditivo
                Case enuTipoPublicacao.Ata
                    sql &= enuTipoEvento.Ata
                Case enuTipoPublicacao.TermoAditivoAta
                    sql &= enuTipoEvento.TermoAditivoAta
                Case enuTipoPublicacao.RESCISAO
                    sql &= enuTipoEvento.RESCISAO
            End Select
            sql &= " AS TPEVENTO"
            ' Minutes (Ata) and their addenda are identified by the minute number and year stored
            ' on the publication itself; every other type takes its number and year from the
            ' contractual instrument reached through IC.
            Select Case parTipoPublicacao
                Case enuTipoPublicacao.Ata, enuTipoPublicacao.TermoAditivoAta
                    sql &= "    , CAST(P.NUMERO_ATA AS VARCHAR) +'/'+ CAST(P.ANO_ATA AS VARCHAR) AS ATA"
                    sql &= "    , P.NUMERO_ATA AS NRATA"
                    sql &= "    , P.ANO_ATA AS DTANOATA"
                Case Else
                    sql &= "    , CAST(IC.nrInstrumentoContratual AS VARCHAR) + '/' + CAST(IC.dtAnoInstrumentoContratual AS VARCHAR) AS PUBLICACAOCONTRATO"
                    sql &= "    , IC.nrInstrumentoContratual"
                    sql &= "    , IC.dtAnoInstrumentoContratual"
                    ' Only rescission rows carry the rescission number, which comes from the
                    ' CONTRATO join that is added further down for this type alone.
                    If parTipoPublicacao = enuTipoPublicacao.RESCISAO Then
                        sql &= " , C.nrRescisao"
                    End If
            End Select
            ' TOO.PKID is returned as Seq, next to the outlet identifier used as the publication
            ' medium.
            sql &= "     , TOO.dsIdentificador AS MEIODIVULGACAO"
            sql &= "     , TOO.PKID AS Seq"
            sql &=
            "     , Right('0000' + CAST(UG.cdUnidadeGestora AS VARCHAR(4)), 4) + ' - ' + UG.dsUnidadeGestora AS " &
            "dsUnidadeGestora"
            ' Natural persons (1) get an 11-digit mask: the number is left-padded with zeros to 11
            ' digits and cut into 3.3.3-2 groups, so 1234567890 becomes 012.345.678-90.
            sql &= "     , CASE F.INPESSOAFISICAJURIDICA WHEN 1 THEN"
            sql &=
            "            SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + " &
            "CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 1, 3) + '.' + SUBSTRING(REPLICATE('0', 11 - " &
            "LEN(CAST(F.NRCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 4, 3) + '.' + " &
            "SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + " &
            "CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 7, 3) + '-' + " &
            "SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + " &
            "CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 10, 2)"
            ' Legal entities (2) get a 14-digit mask cut into 2.3.3/4-2 groups, so 12345678000195
            ' becomes 12.345.678/0001-95; any other value of the flag falls through to the foreign
            ' document number.
            sql &= "       WHEN 2 THEN"
            sql &=
            "            SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + " &
            "CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 1, 2) + '.' + SUBSTRING(REPLICATE('0', 14 - " &
            "LEN(CAST(F.NRCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 3, 3) + '.' + " &
            "SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + " &
            "CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 6, 3) + " &
            "'/' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + " &
            "CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 9, 4) + '-' +" &
            " SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + " &
            "CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 13, 2)"
            sql &= "       ELSE F.nrDocumentoEstrangeiro"
            ' A missing parameter row counts as 1 through COALESCE, so the legal supplier name is
            ' the default and the fantasy name is used only when the parameter holds another
            ' value.
            sql &= "       END + ' - ' + CASE WHEN COALESCE(PG.DSVALOR, 1) = 1 THEN"
            sql &= "                          F.nmFornecedor"
            sql &= "                     ELSE F.nmFantasia"
            sql &= "                     END AS dsFornecedor"
            ' Addenda take their value from their own tables; for every remaining type except
            ' CartaContrato and Ata, the value is the item total from the CI subquery, and those
            ' two types return no VALOR column at all.
            Select Case parTipoPublicacao
                Case enuTipoPublicacao.TermoAditivo
                    sql &= "    , COALESCE(T.vlTermo, 0) AS VALOR"
                    sql &= "    , T.nrTermoAditivo"
                Case enuTipoPublicacao.TermoAditivoAta
                    sql &= "    , COALESCE(TA.VL_TERMO_ADITIVO, 0) AS VALOR"
                    sql &= "    , TA.NR_TERMO_ADITIVO AS nrTermoAditivo"
                Case Else
                    If Not (parTipoPublicacao = enuTipoPublicacao.CartaContrato Or _
                       parTipoPublicacao = enuTipoPublicacao.Ata) Then
                        sql &= "    , COALESCE(CI.ValorContrato, 0) AS VALOR"
                    End If
            End Select
            ' PO.DATA_PUBLICACAO is cast to DATETIME so that it lines up with the date columns of
            ' the other builders.
            sql &= "     , CAST(PO.DATA_PUBLICACAO AS DATETIME) AS Data"
            ' The constant empty column is also produced by the other two builders.
            sql &= "     ,'' AS TERMO_ADITIVO_FENRETEC"
            sql &= "  FROM PUBLICACAO P"
            sql &= " INNER JOIN TIPO_PUBLICACAO TP"
            sql &= "    ON TP.ID = P.ID_TIPO_PUBLICACAO"
            sql &= " INNER JOIN PUBLICACAO_ORGAO PO"
            sql &= "    ON PO.ID_PUBLICACAO = P.ID"
            sql &= " INNER JOIN TipoOrgaoOficialPublicacao TOO"
            sql &= "    ON TOO.PKID = PO.ID_TIPOORGAOOFICIALPUBLICACAO"
            sql &= "  LEFT JOIN OrgaoOficialPublicacao O"
            sql &= "    ON O.ID = PO.ID_ORGAOOFICIALPUBLICACAO"
            sql &= "  LEFT JOIN INSTRUMENTOCONTRATUAL IC"
            sql &= "    ON IC.ID = P.ID_INSTRUMENTO_CONTRATUAL"
            ' The supplier is reached through the official publication outlet (O.cdFornecedor),
            ' not through the contractual instrument, and because this is a LEFT JOIN,
            ' publications without an outlet supplier are still returned.
            sql &= "  LEFT JOIN FORNECEDOR F"
            sql &= "    ON F.CDFORNECEDOR = O.cdFornecedor"
            ' Supplies PG.DSVALOR, which chooses between legal name and fantasy name in
            ' dsFornecedor.
            sql &= "  LEFT JOIN PARAMETROSGERAIS PG"
            sql &=
            "    ON PG.DSCHAVE = """ & modSULIB.supDuplicaAspas("inTipoConsultaFornecedor") &
            """"
            Select Case parTipoPublicacao
                Case enuTipoPublicacao.TermoAditivo
                    sql &= " INNER JOIN TERMOADITIVO T"
                    sql &= "    ON T.PKID = P.ID_TERMO_ADITIVO"
                ' The grouped ATA subquery keeps one row per minute, supplier and process, so that
                ' repeated rows in ATA do not multiply publications; it is also restricted to the
                ' current process through glfProcesso.
                Case enuTipoPublicacao.Ata, enuTipoPublicacao.TermoAditivoAta
                    sql &= " INNER JOIN (SELECT dtAnoAta"
                    sql &= "                  , nrAta"
                    sql &= "                  , cdFornecedor"
                    sql &= "                  , dtAnoProcesso"
                    sql &= "                  , cdTipoProcesso"
                    sql &= "                  , nrProcesso"
                    sql &= "               FROM ATA A"
                    sql &= "              GROUP BY dtAnoAta"
                    sql &= "                     , nrATA"
                    sql &= "                     , cdFornecedor"
                    sql &= "                     , dtAnoProcesso"
                    sql &= "                     , cdTipoProcesso"
                    sql &= "                     , nrProcesso) AS A"
                    sql &= "    ON A.dtAnoAta = P.ANO_ATA"
                    sql &= "   AND A.nrAta = P.NUMERO_ATA"
                    ' Process keys are concatenated straight into the text as numeric literals.
                    sql &= "   AND A.dtAnoProcesso = " & glfProcesso.DtAnoProcesso
                    sql &= "   AND A.cdTipoProcesso = " & glfProcesso.cdTipoProcesso
                    sql &= "   AND A.nrProcesso = " & glfProcesso.NrProcesso
                    ' Addenda of minutes additionally need their own record, for the value and
                    ' number columns selected above.
                    If parTipoPublicacao = enuTipoPublicacao.TermoAditivoAta Then
                        sql &= " INNER JOIN TERMO_ADITIVO_ATA TA"
                        sql &= "    ON TA.PKID = P.ID_TERMO_ADITIVO_ATA"
                    End If
                Case Else
                    ' CI adds up the items of each contract per year, number and unit through
                    ' clsSQL.CastAsDecMultiplyRound applied to quantity and unit price; being an
                    ' INNER JOIN, it drops publications whose contract has no items.
                    If Not parTipoPublicacao = enuTipoPublicacao.CartaContrato Then
                        sql &= " INNER JOIN (SELECT DT_ANO_INSTRUMENTO_CONTRATUAL"
                        sql &= "                  , NR_INSTRUMENTO_CONTRATUAL"
                        sql &= "                  , CD_UG"
                        sql &=
                        String.Format("                  , SUM({0}) AS ValorContrato",
                         clsSQL.CastAsDecMultiplyRound(
                            "QT_ITEM", _
                            "VL_UNITARIO", _
                            2))
                        sql &= "               FROM CONTRATO_ITEM"
                        sql &= "              GROUP BY DT_ANO_INSTRUMENTO_CONTRATUAL"
                        sql &= "                     , NR_INSTRUMENTO_CONTRATUAL"
                        sql &= "                     , CD_UG) AS CI"
                        sql &= "    ON CI.DT_ANO_INSTRUMENTO_CONTRATUAL = IC.dtAnoInstrumentoContratual"
                        sql &= "   AND CI.NR_INSTRUMENTO_CONTRATUAL = IC.nrInstrumentoContratual"
                        sql &= "   AND CI.CD_UG = IC.cdUnidadeGestora"
                    End If
                    ' Rescissions join CONTRATO on the same three instrument keys to expose
                    ' nrRescisao.
                    If parTipoPublicacao = enuTipoPublicacao.RESCISAO Then
                        sql &= " INNER JOIN CONTRATO C"
                        sql &= "    ON C.dtAnoInstrumentoContratual = IC.dtAnoInstrumentoContratual"
                        sql &= "   AND C.nrInstrumentoContratual = IC.nrInstrumentoContratual"
                        sql &= "   AND C.cdUnidadeGestora = IC.cdUnidadeGestora"
                    End If
            End Select

            ' For minutes the unit comes from the current process, since these rows have no
            ' instrument; the other types take it from IC.
            sql &= " INNER JOIN UNIDADEGESTORA UG"
            Select Case parTipoPublicacao
                Case enuTipoPublicacao.Ata, enuTipoPublicacao.TermoAditivoAta
                    sql &= "    ON UG.cdUnidadeGestora = " & glfProcesso.cdUnidadeGestora
                Case Else
                    sql &= "    ON UG.cdUnidadeGestora = IC.cdUnidadeGestora"
            End Select
            ' Picks the most recent unit record not later than the reference year: with unit rows
            ' for 2019 and 2021 and a year of 2020, the 2019 description is used.
            sql &= "   AND UG.dtAno = (SELECT MAX(UG2.dtano)"
            sql &= "                     FROM UNIDADEGESTORA UG2"
            sql &= "                    WHERE UG2.cdUnidadeGestora = UG.cdUnidadeGestora"
            Select Case parTipoPublicacao
                Case enuTipoPublicacao.Ata, enuTipoPublicacao.TermoAditivoAta
                    sql &= "                      AND UG2.dtAno <= A.dtAnoAta"
                Case Else
                    sql &= "                      AND UG2.dtAno <= IC.dtAnoInstrumentoContratual"
            End Select
            sql &= "                    )"
            ' enuTipoPublicacao is concatenated as its numeric value, which must match
            ' TIPO_PUBLICACAO.CODIGO; only active outlets ('S') are kept.
            sql &= "  WHERE P.ID_PROCESSO_LICITATORIO = " & glfProcesso.PKID
            sql &= "    AND TP.CODIGO = " & parTipoPublicacao
            sql &= "    AND TOO.ATIVO = 'S'"
            ' Val reads the leading number of the masked text, so an empty field gives 0 and adds
            ' no filter; minute types filter on the supplier of the minute because IC may be null
            ' for them.
            If Val(mskcdFornecedor.Text) > 0 Then
                Select Case parTipoPublicacao
                    Case enuTipoPublicacao.Ata, enuTipoPublicacao.TermoAditivoAta
                        sql &= " AND A.cdFornecedor = " & CLng(Val(mskcdFornecedor.Text))
                    Case Else
                        sql &= " AND IC.cdFornecedor = " & CLng(Val(mskcdFornecedor.Text))
                End Select
            End If
            ' Rows are sorted by publication date so the timeline comes out in chronological
            ' order.
            sql &= "  ORDER BY Data"

            MontaSQLPublicacao = sql

        Catch ex As Exception
            ' The error is only shown and not rethrown, so callers receive Nothing instead of a
            ' query.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function

    ''' <summary>
    ''' Builds the query for contractual instruments of type 3 (purchase/service, event
    ''' CompraServico) or 4 (contracting, event Contratacao); parTIPO is also the filter on
    ''' IC.tpInstrumentoContratual.
    ''' </summary>
    Private Function MontaSqlCompraServico(ByVal parTIPO As Short) As String

        Dim sql As String = String.Empty

        Try

            ' Only 3 and 4 set the opening SELECT, and every later line appends to it.
            Select Case parTIPO
                Case 3
                    sql = " SELECT " & enuTipoEvento.CompraServico & " TPEVENTO"
                Case 4
                    sql = " SELECT " & enuTipoEvento.Contratacao & " TPEVENTO"
            End Select

            sql &= "   ,IC.NRINSTRUMENTOCONTRATUAL"
            sql &= "   ,IC.DTANOINSTRUMENTOCONTRATUAL"
            ' The label joins the instrument number and year, for example 15 and 2023 give
            ' 15/2023.
            sql &= "   ,CAST(IC.NRINSTRUMENTOCONTRATUAL AS VARCHAR) + CAST('/' AS VARCHAR(1)) + " & _
                                      "CAST(IC.DTANOINSTRUMENTOCONTRATUAL AS VARCHAR) AS AUTORIZACAOCOMPRA"
            sql &= "   ,IC.CDUNIDADEGESTORA"
            ' Right('0000' + code, 4) zero-pads the unit code, so unit 7 is shown as "0007 - "
            ' followed by its description.
            sql &=
            "   ,RIGHT('0000' + CAST(IC.CDUNIDADEGESTORA AS VARCHAR(4)), 4) + ' - ' + UG.DSUNIDADEGESTORA AS " &
            "DSUNIDADEGESTORA"

            sql &= "   ,F.CDFORNECEDOR"
            sql &= "   ,CASE F.INPESSOAFISICAJURIDICA"
            sql &= "      WHEN 1"
            sql &=
            "         THEN SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.NRCGCCPF AS " &
            "BIGINT)) AS VARCHAR(14)), 1, 3) + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.NRCGCCPF AS BIGINT)))" &
            " + CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 4, 3) + '.' + SUBSTRING(REPLICATE('0', 11 - " &
            "LEN(CAST(F.NRCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 7, 3) + '-' + " &
            "SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS" &
            " VARCHAR(14)), 10, 2)"
            sql &= "      WHEN 2"
            sql &=
            "         THEN SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + " &
            "CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 1, 2) + '.' + SUBSTRING(REPLICATE('0', 14 - " &
            "LEN(CAST(F.NRCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 3, 3) + '.' + " &
            "SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + " &
            "CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 6, 3) + '/' + " &
            "SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + " &
            "CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 9, 4) + '-' + " &
            "SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + " &
            "CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 13, 2)"
            sql &= "      Else f.NRDOCUMENTOESTRANGEIRO"
            sql &= "      END + ' - ' + CASE"
            sql &= "      WHEN COALESCE(PG.DSVALOR, 1) = 1"
            sql &= "         THEN F.NMFORNECEDOR"
            sql &= "      Else f.nmFantasia"
            sql &= "      END As dsFornecedor"
            ' A missing delivery location gives an empty string, not null.
            sql &= "   ,COALESCE(LE.DSLOCALENTREGA, '') AS LOCALENTREGA"
            sql &= "   ,IC.DTINSTRUMENTOCONTRATUAL AS DATA"
            ' valor is the item total computed in the IIC subquery.
            sql &= "   ,IIC.valor"
            sql &= "   ,'' AS TERMO_ADITIVO_FENRETEC"
            sql &= " FROM INSTRUMENTOCONTRATUAL IC"
            sql &= " LEFT JOIN LOCALENTREGA LE ON LE.CDLOCALENTREGA = IC.CDLOCALENTREGA"
            sql &= " INNER JOIN UNIDADEGESTORA UG ON UG.CDUNIDADEGESTORA = IC.CDUNIDADEGESTORA"
            ' IIC sums quantity times unit price per instrument key, type included; the INNER JOIN
            ' means instruments without items are left out.
            sql &= " INNER JOIN ("
            sql &= "   SELECT DTANOINSTRUMENTOCONTRATUAL"
            sql &= "      ,NRINSTRUMENTOCONTRATUAL"
            sql &= "      ,TPINSTRUMENTOCONTRATUAL"
            sql &= "      ,CDUNIDADEGESTORA"
            sql &=
            String.Format("      ,SUM({0}) AS valor",
             clsSQL.CastAsDecMultiplyRound("IIC.QTITEM", "IIC.VALOR_UNITARIO", 2))
            sql &= "   FROM ITEMINSTRUMENTOCONTRATUAL IIC"
            sql &= "   GROUP BY DTANOINSTRUMENTOCONTRATUAL"
            sql &= "      ,NRINSTRUMENTOCONTRATUAL"
            sql &= "      ,TPINSTRUMENTOCONTRATUAL"
            sql &= "      ,CDUNIDADEGESTORA"
            sql &= "   ) AS IIC ON IIC.DTANOINSTRUMENTOCONTRATUAL = IC.DTANOINSTRUMENTOCONTRATUAL"
            sql &= "   AND IIC.NRINSTRUMENTOCONTRATUAL = IC.NRINSTRUMENTOCONTRATUAL"
            sql &= "   AND IIC.TPINSTRUMENTOCONTRATUAL = IC.TPINSTRUMENTOCONTRATUAL"
            sql &= "   AND IIC.CDUNIDADEGESTORA = IC.CDUNIDADEGESTORA"
            ' The latest-unit-year condition sits in this ON clause instead of on the UG join, but
            ' it filters UG in the same way, keeping only the unit record for the latest year not
            ' after the instrument year.
            sql &= "   AND UG.DTANO = ("
            sql &= "      SELECT MAX(UG2.DTANO)"
            sql &= "      FROM UNIDADEGESTORA UG2"
            sql &= "      Where UG2.cdUnidadeGestora = UG.cdUnidadeGestora"
            sql &= "         AND UG2.DTANO <= IC.DTANOINSTRUMENTOCONTRATUAL"
            sql &= "      )"
            sql &=
            " LEFT JOIN PARAMETROSGERAIS PG ON PG.DSCHAVE =  """ & _
            modSULIB.supDuplicaAspas("inTipoConsultaFornecedor") & """"
            ' In this builder the supplier is taken from the instrument itself, and an INNER JOIN
            ' drops instruments whose supplier record is missing.
            sql &= " INNER JOIN FORNECEDOR F ON F.CDFORNECEDOR = IC.CDFORNECEDOR"
            sql &= " WHERE IC.tpInstrumentoContratual = " & parTIPO
            sql &= "    AND IC.DTANOPROCESSO =" & glfProcesso.DtAnoProcesso
            sql &= "    AND IC.NRPROCESSO =" & glfProcesso.NrProcesso
            sql &= "    AND IC.CDTIPOPROCESSO =" & glfProcesso.cdTipoProcesso
            ' Same optional supplier filter as the other builders: it applies only when the typed
            ' code parses to a value greater than zero.
            If Val(mskcdFornecedor.Text) > 0 Then
                sql &= " AND IC.cdFornecedor = " & CLng(Val(mskcdFornecedor.Text))
            End If

            ' Each date bound is applied only when its masked field holds a valid date, so either
            ' end of the range may be left open; fugAjustaCampoSQL formats the date for SQL.
            If fugDataValida(mskdt.FormattedText) Then
                sql &=
                String.Format(" AND IC.DTINSTRUMENTOCONTRATUAL >= {0} ",
                              fugAjustaCampoSQL(mskdt.FormattedText, enuContainerDataType.Data, False))
            End If

            If fugDataValida(mskdtAte.FormattedText) Then
                sql &=
                String.Format(" AND IC.DTINSTRUMENTOCONTRATUAL <= {0} ",
                              fugAjustaCampoSQL(mskdtAte.FormattedText, enuContainerDataType.Data, False))
            End If

            ' Groups by every non-aggregated selected column, which collapses identical rows into
            ' one.
            sql &= " GROUP BY F.INPESSOAFISICAJURIDICA "
            sql &= "  , F.NRDOCUMENTOESTRANGEIRO "
            sql &= "  , UG.DSUNIDADEGESTORA "
            sql &= "  , F.NMFANTASIA "
            sql &= "  , F.NMFORNECEDOR "
            sql &= "  , IC.DTINSTRUMENTOCONTRATUAL "
            sql &= "  , IC.NRINSTRUMENTOCONTRATUAL "
            sql &= "  , IC.DTANOINSTRUMENTOCONTRATUAL "
            sql &= "  , IC.CDUNIDADEGESTORA "
            sql &= "  , F.NRCGCCPF "
            sql &= "  , PG.DSVALOR "
            sql &= "  , LE.DSLOCALENTREGA "
            sql &= "  , IIC.valor "
            sql &= "  , F.CDFORNECEDOR "

            MontaSqlCompraServico = sql

        Catch ex As Exception
            ' As in the other builders, a failure shows the message and returns Nothing.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function

    ''' <summary>
    ''' Builds the query for contract suspensions (parTIPO 1, event Suspensao) or cancellations
    ''' (parTIPO 2, event Cancelamento); parTIPO is also compared with CS.TP_REGISTRO.
    ''' </summary>
    Private Function MontaSqlSuspensaoCancelamento(ByVal parTIPO As Short) As String

        Dim sqlSuspensao As String = String.Empty

        Try

            ' Only 1 and 2 set the opening SELECT that the later lines append to.
            Select Case parTIPO
                Case 1
                    sqlSuspensao = " Select " & enuTipoEvento.Suspensao & " TPEVENTO"
                Case 2
                    sqlSuspensao = " Select " & enuTipoEvento.Cancelamento & " TPEVENTO"
            End Select

            ' The suspension key columns come before the label, which is built from the instrument
            ' number and year, like the label in the other builders.
            sqlSuspensao &= "    , CS.NR_SUSPENSAO"
            sqlSuspensao &= "    , CS.NR_INSTRUMENTO_CONTRATUAL"
            sqlSuspensao &= "    , CS.DT_ANO_INSTRUMENTO_CONTRATUAL"
            sqlSuspensao &= "    , CS.CD_UG"
            sqlSuspensao &=
            "    , CAST(CS.NR_INSTRUMENTO_CONTRATUAL As VARCHAR) + CAST('/' AS VARCHAR(1)) + " & _
            "CAST(CS.DT_ANO_INSTRUMENTO_CONTRATUAL AS VARCHAR) SUSPENSAO"
            sqlSuspensao &=
            "    ,RIGHT('0000' + CAST(IC.CDUNIDADEGESTORA AS VARCHAR(4)), 4)" &
            " + ' - ' + UG.DSUNIDADEGESTORA AS DSUNIDADEGESTORA"
            sqlSuspensao &= "    ,CASE F.INPESSOAFISICAJURIDICA"
            sqlSuspensao &= "       WHEN 1"
            sqlSuspensao &=
            "          THEN SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + " &
            "CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 1, 3) + '.' + " &
            "SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + " &
            "CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 4, 3) + '.' + " &
            "SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + " &
            "CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 7, 3) + '-' + " &
            "SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + " &
            "CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 10, 2)"
            sqlSuspensao &= "       WHEN 2"
            sqlSuspensao &=
            "          THEN SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + " &
            "CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 1, 2) + '.' + " &
            "SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + " &
            "CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 3, 3) + '.' + " &
            "SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + " &
            "CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 6, 3) + " &
            "'/' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + " &
            "CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 9, 4) + '-' + " &
            "SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.NRCGCCPF AS BIGINT))) + " &
            "CAST(ABS(CAST(F.NRCGCCPF AS BIGINT)) AS VARCHAR(14)), 13, 2)"
            sqlSuspensao &= "       Else f.NRDOCUMENTOESTRANGEIRO"
            sqlSuspensao &= "       END + ' - ' + CASE"
            sqlSuspensao &= "       WHEN COALESCE(PG.DSVALOR, 1) = 1"
            sqlSuspensao &= "          THEN F.NMFORNECEDOR"
            sqlSuspensao &= "       Else f.nmFantasia"
            sqlSuspensao &= "       END As dsFornecedor"
            ' The reason text is cast to VARCHAR(100), so any text beyond 100 characters does not
            ' appear on the timeline.
            sqlSuspensao &= "    ,CAST(CS.DS_MOTIVO AS VARCHAR(100)) DSMOTIVO"
            sqlSuspensao &= "    ,CS.DT_SUSPENSAO AS DATA"
            sqlSuspensao &= "    ,'' AS TERMO_ADITIVO_FENRETEC"
            sqlSuspensao &= " FROM CONTRATO_SUSPENSAO CS"
            ' Supplies the parameter that chooses between legal name and fantasy name, as in the
            ' other builders.
            sqlSuspensao &=
            " LEFT JOIN PARAMETROSGERAIS PG ON PG.DSCHAVE = """ & _
            modSULIB.supDuplicaAspas("inTipoConsultaFornecedor") & """"
            ' The unit record is the latest one not after the contract year, using the same rule
            ' as the other queries.
            sqlSuspensao &=
            " INNER JOIN UNIDADEGESTORA UG ON UG.cdUnidadeGestora = CS.CD_UG"
            sqlSuspensao &= " AND UG.dtAno = ("
            sqlSuspensao &= " SELECT MAX(UG2.dtano)"
            sqlSuspensao &= "       FROM UNIDADEGESTORA UG2"
            sqlSuspensao &= "       Where UG2.cdUnidadeGestora = UG.cdUnidadeGestora"
            sqlSuspensao &= "    AND UG2.dtAno <= CS.DT_ANO_INSTRUMENTO_CONTRATUAL"
            sqlSuspensao &= " )"
            ' The suspension is tied to its contractual instrument through number, year and unit,
            ' and only instruments of type 1 are matched.
            sqlSuspensao &=
            " INNER JOIN INSTRUMENTOCONTRATUAL IC ON IC.NRINSTRUMENTOCONTRATUAL = " & _
            "CS.NR_INSTRUMENTO_CONTRATUAL"
            sqlSuspensao &= " AND IC.DTANOINSTRUMENTOCONTRATUAL = CS.DT_ANO_INSTRUMENTO_CONTRATUAL"
            sqlSuspensao &= "    AND IC.CDUNIDADEGESTORA = CS.CD_UG"
            sqlSuspensao &= "    AND IC.TPINSTRUMENTOCONTRATUAL = 1"
            ' The supplier comes from the instrument, and the filters on the current process below
            ' also apply to the instrument.
            sqlSuspensao &= " INNER JOIN FORNECEDOR F ON F.CDFORNECEDOR = IC.CDFORNECEDOR"
            sqlSuspensao &= " WHERE CS.TP_REGISTRO = " & parTIPO
            sqlSuspensao &= " AND IC.dtAnoProcesso = " & glfProcesso.DtAnoProcesso
            sqlSuspensao &=
            " AND IC.NRPROCESSO =" & glfProcesso.NrProcesso
            sqlSuspensao &=
            " AND IC.CDTIPOPROCESSO =" & glfProcesso.cdTipoProcesso
            ' Optional supplier filter, skipped when the typed code is empty or zero.
            If Val(mskcdFornecedor.Text) > 0 Then
                sqlSuspensao &= " AND IC.cdFornecedor = " & CLng(Val(mskcdFornecedor.Text))
            End If

            ' The optional date range applies to the suspension date; each bound is used only when
            ' its field holds a valid date.
            If fugDataValida(mskdt.FormattedText) Then
                sqlSuspensao &=
                String.Format(" AND CS.DT_SUSPENSAO >= {0} ",
                              fugAjustaCampoSQL(mskdt.FormattedText, enuContainerDataType.Data, False))
            End If

            If fugDataValida(mskdtAte.FormattedText) Then
                sqlSuspensao &=
                String.Format(" AND CS.DT_SUSPENSAO <= {0} ",
                              fugAjustaCampoSQL(mskdtAte.FormattedText, enuContainerDataType.Data, False))
            End If

            ' Unlike the other two builders, this query has no ORDER BY and no outer GROUP BY.
            MontaSqlSuspensaoCancelamento = sqlSuspensao

        Catch ex As Exception
            ' The error is only shown, so callers receive Nothing instead of a query.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function

End Class
