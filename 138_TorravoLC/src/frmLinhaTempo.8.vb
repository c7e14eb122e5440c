' Builds the SQL text for the timeline of the current process and drives the timeline tree and
' filter panel. MontaSQLContrato returns contract rows tagged TpEvento 1, and
' subMontaSQLTermoAditivoAtaRegistroPreco returns additive terms of price registration minutes
' tagged TpEvento 20. Both take the process key from glfProcesso and read the supplier code and
' date range fields on the form. Both also output dsFornecedor, dsUnidadeGestora, data and
' TERMO_ADITIVO_FENRETEC. subExpadirRecolher opens or closes tree nodes by key prefix, the check
' box handlers pass each option's state to subMarcaDesmarcaOpcoesFiltro, and the apply and cancel
' buttons close the filter frame.
Imports [AS].Comum
Imports SULibrary
Imports SULibrary.modSULIB
Imports SUControls
Imports VBLibrary
Imports LC.Resources

Partial Public Class frmLinhaTempo
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Returns a query over the contract instruments (tpInstrumentoContratual = 1) of the current
    ''' process, with a formatted supplier, the unit description, the item total, the validity
    ''' period and whether any additive term exists.
    ''' </summary>
    Private Function MontaSQLContrato() As String

        Dim lssSQL As String

        ' The literal 1 in TpEvento marks every row of this query as a contract event.
        lssSQL = " Select " & 1 & " As TpEvento"
        lssSQL += "    ,IC.nrInstrumentoContratual"
        lssSQL += "    ,IC.dtAnoInstrumentoContratual"
        lssSQL += "    ,CAST(IC.nrInstrumentoContratual As VARCHAR) + '/' + CAST(IC.dtAnoInstrumentoContratual AS VARCHAR) AS Contrato"
        lssSQL += "    ,IC.cdUnidadeGestora"
        lssSQL += "    ,Right('0000' + CAST(IC.cdUnidadeGestora AS VARCHAR(4)), 4) + ' - ' + UG.dsUnidadeGestora AS dsUnidadeGestora"

        lssSQL += "    ,CASE F.inPessoaFisicaJuridica"
        lssSQL += "       WHEN 1"
        ' The cast to BIGINT drops leading zeros, so REPLICATE pads the CPF back to 11 digits
        ' before it is cut into 3.3.3-2 groups. Example: 1234567890 has 10 digits, so it is padded
        ' to 01234567890 and shown as 012.345.678-90.
        lssSQL += "          THEN SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 1, 3) + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 4, 3) + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 7, 3) + '-' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 10, 2)"
        lssSQL += "       WHEN 2"
        ' Same padding for a CNPJ, to 14 digits, cut into 2.3.3/4-2 groups. Example:
        ' 12345678000190 is shown as 12.345.678/0001-90.
        lssSQL += "          THEN SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 1, 2) + '.' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 3, 3) + '.' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 6, 3) + '/' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 9, 4) + '-' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 13, 2)"
        ' Any other person type shows the foreign document number as it is stored.
        lssSQL += "       Else f.nrDocumentoEstrangeiro"
        lssSQL += "       END + ' - ' + CASE"
        ' COALESCE makes a missing inTipoConsultaFornecedor parameter behave like value 1. Value 1
        ' selects the supplier's legal name, and any other value selects the trade name.
        lssSQL += "       WHEN COALESCE(PG.dsValor, 1) = 1"
        lssSQL += "          THEN F.nmFornecedor"
        lssSQL += "       Else f.nmFantasia"
        lssSQL += "       END As dsFornecedor"

        ' Contracts with no matching item rows get 0 instead of NULL.
        lssSQL += "    ,COALESCE(CI.ValorContrato, 0) AS Valor"
        ' Style 103 renders both dates as dd/mm/yyyy, giving a text such as start - expiration.
        lssSQL += "    ,CONVERT(VARCHAR(10), C.dtInicioContrato, 103) + ' - ' + CONVERT(VARCHAR(10), C.dtExpiracao, 103) AS Vigencia"
        lssSQL += "    ,CASE"
        ' 'Sim' when the pre-counted TermoAditivo subquery has at least one row for the same year,
        ' number and unit. Otherwise, including when there is no match at all, it shows 'Não'.
        lssSQL += "       WHEN COALESCE(TA.QtdeTermos, 0) > 0"
        lssSQL += "          THEN 'Sim'"
        lssSQL += "       Else 'Não'"
        lssSQL += "       END As TermoAditivo"
        ' The option decides whether the start date or the signature date becomes the data column.
        ' The GROUP BY below must list the same column, because it is in the select list.
        If optDataVigencia.Value Then
            lssSQL += "     ,C.dtInicioContrato as data"
        Else
            lssSQL += "     ,C.dtAssinaturaContratada as data"
        End If

        ' Empty column, also produced by the minutes query, so both result sets expose it.
        lssSQL += "        ,'' AS TERMO_ADITIVO_FENRETEC"


        lssSQL += " FROM INSTRUMENTOCONTRATUAL IC"
        lssSQL += " INNER JOIN CONTRATO C ON C.dtAnoInstrumentoContratual = IC.dtAnoInstrumentoContratual"
        lssSQL += "    AND C.nrInstrumentoContratual = IC.nrInstrumentoContratual"
        lssSQL += "    AND C.CDUNIDADEGESTORA = IC.CDUNIDADEGESTORA "
        ' Items are summed per contract key in a subquery, so joining them cannot multiply
        ' contract rows. Each item adds the expression clsSQL.CastAsDecMultiplyRound builds from
        ' QT_ITEM, VL_UNITARIO and 2.
        lssSQL += " LEFT JOIN ("
        lssSQL += "    SELECT DT_ANO_INSTRUMENTO_CONTRATUAL"
        lssSQL += "       ,NR_INSTRUMENTO_CONTRATUAL"
        lssSQL += "       ,CD_UG"
        lssSQL += String.Format("       ,SUM({0}) AS ValorContrato", clsSQL.CastAsDecMultiplyRound("QT_ITEM", "VL_UNITARIO", 2))
        lssSQL += "    From CONTRATO_ITEM"
        lssSQL += "    GROUP BY DT_ANO_INSTRUMENTO_CONTRATUAL"
        lssSQL += "       ,NR_INSTRUMENTO_CONTRATUAL"
        lssSQL += "       ,CD_UG"
        lssSQL += "    ) AS CI ON CI.DT_ANO_INSTRUMENTO_CONTRATUAL = C.dtAnoInstrumentoContratual"
        lssSQL += "    AND CI.NR_INSTRUMENTO_CONTRATUAL = C.nrInstrumentoContratual"
        lssSQL += "    AND CI.CD_UG = C.cdUnidadeGestora"
        lssSQL += " INNER JOIN FORNECEDOR F ON F.cdFornecedor = IC.cdFornecedor"
        ' SupDuplicaAspas doubles any quote inside the key before it is wrapped in quotes. The
        ' join only filters on the key, so every contract row pairs with the parameter row, or
        ' with NULL if there is none.
        lssSQL += " LEFT JOIN PARAMETROSGERAIS PG ON PG.dsChave = """ & SupDuplicaAspas("inTipoConsultaFornecedor") & """"
        ' The correlated MAX picks the unit's row for the latest year not after the contract year.
        ' Example: with rows for years 2019 and 2022 and a contract of 2021, the 2019 row is used.
        lssSQL += " INNER JOIN UNIDADEGESTORA UG ON UG.cdUnidadeGestora = C.cdUnidadeGestora"
        lssSQL += "    AND UG.dtAno = ("
        lssSQL += "       SELECT MAX(UG2.dtano)"
        lssSQL += "       FROM UNIDADEGESTORA UG2"
        lssSQL += "       Where UG2.cdUnidadeGestora = UG.cdUnidadeGestora"
        lssSQL += "          AND UG2.dtAno <= C.dtAnoInstrumentoContratual"
        lssSQL += "       )"
        ' Additive terms are counted per contract key before the join, for the same reason as the
        ' item subquery.
        lssSQL += " LEFT JOIN ("
        lssSQL += "    SELECT dtAnoInstrumentoContratual"
        lssSQL += "       ,nrInstrumentoContratual"
        lssSQL += "       ,cdUnidadeGestora"
        lssSQL += "       ,COUNT(dtAnoInstrumentoContratual) AS QtdeTermos"
        lssSQL += "    From TermoAditivo"
        lssSQL += "    GROUP BY dtAnoInstrumentoContratual"
        lssSQL += "       ,nrInstrumentoContratual"
        lssSQL += "       ,cdUnidadeGestora"
        lssSQL += "    ) TA ON TA.dtAnoInstrumentoContratual = C.dtAnoInstrumentoContratual"
        lssSQL += "    AND TA.nrInstrumentoContratual = C.nrInstrumentoContratual"
        lssSQL += "    AND TA.cdUnidadeGestora = C.cdUnidadeGestora"

        ' The process key values are concatenated directly from glfProcesso.
        lssSQL += " Where IC.dtAnoProcesso = " & glfProcesso.DtAnoProcesso
        lssSQL += "    AND IC.cdTipoProcesso = " & glfProcesso.cdTipoProcesso
        lssSQL += "    AND IC.nrProcesso = " & glfProcesso.NrProcesso
        lssSQL += "    AND   IC.tpInstrumentoContratual = 1"

        ' Val returns 0 for empty or non-numeric text, so the supplier filter is then left out.
        ' For example, "00123" filters on supplier 123.
        If Val(mskcdFornecedor.Text) > 0 Then
            lssSQL += " AND IC.cdFornecedor = " & CLng(Val(mskcdFornecedor.Text))
        End If

        ' Each bound is added only when fugDataValida accepts its masked text, so either end of
        ' the range can stay open. Both bounds always test dtInicioContrato, whatever date
        ' optDataVigencia puts in the data column.
        If fugDataValida(mskdt.FormattedText) Then
            lssSQL += String.Format(" AND C.dtInicioContrato >= {0} ", modXLIB.fugAjustaCampoSQL(mskdt.FormattedText, enuContainerDataType.cdtDate, False))
        End If

        If fugDataValida(mskdtAte.FormattedText) Then
            lssSQL += String.Format(" And C.dtInicioContrato <= {0} ", modXLIB.fugAjustaCampoSQL(mskdtAte.FormattedText, enuContainerDataType.cdtDate, False))
        End If

        ' Every non-aggregated column in the select list appears here, which collapses rows
        ' duplicated by the joins. A new select column must also be added to this list.
        lssSQL += " GROUP BY IC.dtAnoInstrumentoContratual"
        lssSQL += "    , IC.nrInstrumentoContratual"
        lssSQL += "    , IC.cdUnidadeGestora"
        lssSQL += "    , UG.dsUnidadeGestora"
        lssSQL += "    , CI.ValorContrato"
        lssSQL += "    , F.inPessoaFisicaJuridica"
        lssSQL += "    , F.nrCGCCPF"
        lssSQL += "    , F.nrDocumentoEstrangeiro"
        lssSQL += "    , F.nmFornecedor"
        lssSQL += "    , F.nmFantasia"
        lssSQL += "    , PG.dsValor"

        If optDataVigencia.Value Then
            lssSQL += "    , C.dtInicioContrato"
        Else
            lssSQL += "    , C.dtAssinaturaContratada"
        End If

        lssSQL += "    , C.dtExpiracao"

        lssSQL += "    , TA.QtdeTermos"
        lssSQL += "    , C.dtInicioContrato"

        ' Assigning to the function name sets the return value.
        MontaSQLContrato = lssSQL
    End Function

    ''' <summary>
    ''' Responsável em montar a cláusula SQL que recupera todos os Termos
    ''' Aditivos vinculados a uma Ata de Registro de Preço.
    ''' </summary>
    ''' <returns>
    ''' Retorna a string que contém a cláusula SQL montada.
    ''' </returns>
    Private Function subMontaSQLTermoAditivoAtaRegistroPreco() As String

        ' stlRetorno is set only at the end of the Try block. If building the text throws, the
        ' error message is shown and the function returns Nothing.
        Dim stlRetorno As String
        Dim stlSQL As String = String.Empty

        Try

            ' The literal 20 in TpEvento marks every row as an additive term of a price
            ' registration minute.
            stlSQL &= "SELECT " & 20 & " AS TpEvento"
            stlSQL &= "      , TA.NR_TERMO_ADITIVO AS nrTermoAditivo"
            ' Here TermoAditivo holds the minute's number and year joined as nrAta/dtAnoAta, not a
            ' yes/no flag as in the contract query.
            stlSQL &= "      , CAST(A.nrAta AS VARCHAR) + '/' + CAST(A.dtAnoAta AS VARCHAR) AS TermoAditivo"
            stlSQL &= "      , Right('0000' + CAST(UG.cdUnidadeGestora AS VARCHAR(4)), 4) + ' - ' + UG.dsUnidadeGestora AS dsUnidadeGestora"
            stlSQL &= "      , CASE F.inPessoaFisicaJuridica WHEN 1 THEN"
            ' Same CPF and CNPJ padding and grouping as in MontaSQLContrato.
            stlSQL &= "             SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 1, 3) + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 4, 3) + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 7, 3) + '-' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 10, 2)"
            stlSQL &= "       WHEN 2 THEN"
            stlSQL &= "             SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 1, 2) + '.' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 3, 3) + '.' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 6, 3) + '/' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 9, 4) + '-' + SUBSTRING(REPLICATE('0', 14 - LEN(CAST(F.nrCGCCPF AS BIGINT))) + CAST(ABS(CAST(F.nrCGCCPF AS BIGINT)) AS VARCHAR(14)), 13, 2)"
            stlSQL &= "       ELSE f.nrDocumentoEstrangeiro"
            stlSQL &= "       END + ' - ' + CASE WHEN COALESCE(PG.dsValor, 1) = 1 THEN"
            stlSQL &= "                          F.nmFornecedor"
            stlSQL &= "                     ELSE f.nmFantasia"
            stlSQL &= "                     END As dsFornecedor"
            ' A term with no value is reported as 0.
            stlSQL &= "     , COALESCE(TA.VL_TERMO_ADITIVO, 0) AS VALOR"
            stlSQL &= "     , TA.DT_EXPIRACAO AS dtExpiracao"
            stlSQL &= "     , UG.cdUnidadeGestora"
            stlSQL &= "     , A.nrAta"
            stlSQL &= "     , A.dtAnoAta"
            stlSQL &= "     , TA.DT_TERMO_ADITIVO AS data"
            stlSQL &= "     , TAT.cdTermoAditivoTCE"
            stlSQL &= "     , TAT.dsTermoAditivo"

            stlSQL &= "     ,'' AS TERMO_ADITIVO_FENRETEC"

            stlSQL &= "  FROM TERMO_ADITIVO_ATA TA"
            ' A term joins once for each linked type row, so a term with two types gives two rows,
            ' each with its own description.
            stlSQL &= " INNER JOIN TERMOADITIVOxTIPOADITIVO_ATA TATA"
            stlSQL &= "    ON TATA.FK_TERMO_ADITIVO_ATA = TA.PKID"
            ' The type descriptions are limited to the country and state of modXLIB.glbPrefeitura.
            ' TP_ADITIVO is matched to cdTermoAditivoTCE.
            stlSQL &= " INNER JOIN TERMOADITIVOTCE TAT ON TAT.cdPais = " & modXLIB.glbPrefeitura.cdPais
            stlSQL &= "   AND TAT.cdUF = " & modXLIB.glbPrefeitura.cdUF
            stlSQL &= "   AND TAT.cdTermoAditivoTCE = TATA.TP_ADITIVO"
            ' ATA is grouped on the six listed columns, so repeated rows with the same values
            ' count once and do not multiply the terms.
            stlSQL &= " INNER JOIN (SELECT dtAnoProcesso"
            stlSQL &= "                  , cdTipoProcesso"
            stlSQL &= "                  , nrProcesso"
            stlSQL &= "                  , dtAnoAta"
            stlSQL &= "                  , nrAta"
            stlSQL &= "                  , cdFornecedor"
            stlSQL &= "               FROM ATA"
            stlSQL &= "              GROUP BY dtAnoProcesso"
            stlSQL &= "                     , cdTipoProcesso"
            stlSQL &= "                     , nrProcesso"
            stlSQL &= "                     , dtAnoAta"
            stlSQL &= "                     , nrAta"
            stlSQL &= "                     , cdFornecedor) A"
            stlSQL &= "    ON A.dtAnoProcesso = TA.DT_ANO_PROCESSO"
            stlSQL &= "   AND A.nrProcesso = TA.NR_PROCESSO"
            stlSQL &= "   AND A.dtAnoAta = TA.DT_ANO_ATA"
            stlSQL &= "   AND A.nrAta = TA.NR_ATA"
            ' LEFT JOIN keeps the term even when the minute's supplier has no FORNECEDOR row.
            stlSQL &= "  LEFT JOIN FORNECEDOR F "
            stlSQL &= "    ON F.cdFornecedor = A.cdFornecedor"
            stlSQL &= "  LEFT JOIN PARAMETROSGERAIS PG"
            stlSQL &= "    ON PG.dsChave = """ & modSULIB.supDuplicaAspas("inTipoConsultaFornecedor") & """"
            ' The unit comes from glfProcesso.cdUnidadeGestora, not from the minute. Its
            ' description row is the latest year not after the minute's year.
            stlSQL &= " INNER JOIN UNIDADEGESTORA UG ON UG.cdUnidadeGestora = " & glfProcesso.cdUnidadeGestora
            stlSQL &= "   AND UG.dtAno = (SELECT MAX(UG2.dtano)"
            stlSQL &= "                     FROM UNIDADEGESTORA UG2"
            stlSQL &= "                    WHERE UG2.cdUnidadeGestora = UG.cdUnidadeGestora"
            stlSQL &= "                      AND UG2.dtAno <= A.dtAnoAta)"
            ' The process type is filtered here, because the ATA join above matches only on years
            ' and numbers.
            stlSQL &= " WHERE A.dtAnoProcesso = " & glfProcesso.DtAnoProcesso
            stlSQL &= "   AND A.cdTipoProcesso = " & glfProcesso.cdTipoProcesso
            stlSQL &= "   AND A.nrProcesso = " & glfProcesso.NrProcesso

            ' Same supplier filter as in the contract query, applied to the minute's supplier.
            If Val(mskcdFornecedor.Text) > 0 Then
                stlSQL &= " AND A.cdFornecedor = " & CLng(Val(mskcdFornecedor.Text))
            End If

            ' Here the date range bounds the additive term's own date.
            If fugDataValida(mskdt.FormattedText) Then
                stlSQL &= String.Format(" AND TA.DT_TERMO_ADITIVO >= {0} ", modXLIB.fugAjustaCampoSQL(mskdt.FormattedText, enuContainerDataType.cdtDate, False))
            End If

            If fugDataValida(mskdtAte.FormattedText) Then
                stlSQL &= String.Format(" And ta.DT_TERMO_ADITIVO <= {0} ", modXLIB.fugAjustaCampoSQL(mskdtAte.FormattedText, enuContainerDataType.cdtDate, False))
            End If

            stlRetorno = stlSQL

        Catch loException As Exception

            ' The Err object supplies the error that supRetornaErroTraduzido turns into the
            ' message shown.
            supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

        Return stlRetorno

    End Function

    ''' <summary>
    ''' Sets Expanded to parAcao on tvwInstrumentoContratual nodes chosen by the first two
    ''' characters of their key ("A#", "B#", "C#"). Any other parTIPO applies it to every node.
    ''' </summary>
    Private Sub subExpadirRecolher(ByVal parAcao As Boolean, parTIPO As String)

        Try

            ' The hourglass is reset to the default pointer in Finally, even when the loop fails.
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            Dim lngContador As Int16
            lngContador = tvwInstrumentoContratual.Nodes.Count

            ' necessário fazer isto... nao muda nada... está apenas escondendo algo que esta atrapalhando
            ' o expand dos outros 

            tvwInstrumentoContratual.Visible = False 'habilitará assim que colocar todos niveis 

            ' Nodes are visited from the last index down to 1, the first index of the collection.
            For nR As Integer = lngContador To 1 Step -1

                Select Case parTIPO
                    ' "A#" changes only the nodes with that prefix, and leaves their parents
                    ' alone.
                    Case "A#"

                        If Mid(tvwInstrumentoContratual.Nodes(nR).Key, 1, 2).Equals(parTIPO) Then
                            tvwInstrumentoContratual.Nodes(nR).Expanded = parAcao
                        End If

                    ' For "B#" or "C#", a matching node is set to parAcao. When expanding, its
                    ' parent is opened first, so the node becomes visible.
                    Case "B#", "C#"


                        If Mid(tvwInstrumentoContratual.Nodes(nR).Key, 1, 2).Equals(parTIPO) Then

                            If parAcao Then
                                tvwInstrumentoContratual.Nodes(nR).Parent.Expanded = parAcao
                            End If

                            tvwInstrumentoContratual.Nodes(nR).Expanded = parAcao

                        End If

                        ' When expanding "C#", each "B#" node also gets its Child node and its
                        ' parent opened.
                        If Mid(tvwInstrumentoContratual.Nodes(nR).Key, 1, 2).Equals("B#") And parTIPO.Equals("C#") And parAcao = True Then
                            tvwInstrumentoContratual.Nodes(nR).Child.Expanded = parAcao
                            tvwInstrumentoContratual.Nodes(nR).Parent.Expanded = parAcao
                        End If

                    ' Any other prefix opens or closes every node in the tree.
                    Case Else

                        tvwInstrumentoContratual.Nodes(nR).Expanded = parAcao

                End Select
            Next

        Catch loException As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        Finally

            tvwInstrumentoContratual.Visible = True
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        End Try
    End Sub


    ''' <summary>
    ''' Each check box handler passes its option constant and current value to
    ''' subMarcaDesmarcaOpcoesFiltro. Most use Validate, but the two price registration minute boxes
    ''' below react to Click.
    ''' </summary>
    Private Sub chkAta_Validate(ByRef Cancel As Boolean) Handles chkAta.Validate
        subMarcaDesmarcaOpcoesFiltro(CNT_ATA, chkAta.Value)
    End Sub

    Private Sub chkAutorizacaoCompra_Validate(ByRef Cancel As Boolean) Handles chkAutorizacaoCompra.Validate
        subMarcaDesmarcaOpcoesFiltro(CNT_AUTORIZACAOCOMPRAS, chkAutorizacaoCompra.Value)
    End Sub

    Private Sub chkCancelamentoContrato_Validate(ByRef Cancel As Boolean) Handles chkCancelamentoContrato.Validate
        subMarcaDesmarcaOpcoesFiltro(CNT_CANCELAMENTOCONTRATO, chkCancelamentoContrato.Value)
    End Sub

    Private Sub chkCartaContrato_Validate(ByRef Cancel As Boolean) Handles chkCartaContrato.Validate
        subMarcaDesmarcaOpcoesFiltro(CNT_CARTACONTRATO, chkCartaContrato.Value)
    End Sub

    Private Sub chkContrato_Validate(ByRef Cancel As Boolean) Handles chkContrato.Validate
        subMarcaDesmarcaOpcoesFiltro(CNT_CONTRATO, chkContrato.Value)
    End Sub

    Private Sub chkOrdemExecServicos_Validate(ByRef Cancel As Boolean) Handles chkOrdemExecServicos.Validate
        subMarcaDesmarcaOpcoesFiltro(CNT_ORDEMEXECUCAOSERVICOS, chkOrdemExecServicos.Value)
    End Sub

    Private Sub chkPedEmp_Validate(ByRef Cancel As Boolean) Handles chkPedEmp.Validate
        subMarcaDesmarcaOpcoesFiltro(CNT_PEDEMPENHO, chkPedEmp.Value)
    End Sub

    Private Sub chkPedEmpComplementar_Validate(ByRef Cancel As Boolean) Handles chkPedEmpComplementar.Validate
        subMarcaDesmarcaOpcoesFiltro(CNT_PEDEMPENHOCOMPLEMENTAR, chkPedEmpComplementar.Value)
    End Sub

    Private Sub chkPubAtaRegisPreco_Click() Handles chkPubAtaRegisPreco.Click
        subMarcaDesmarcaOpcoesFiltro(CNT_PUBATAREGISTROPRECO, chkPubAtaRegisPreco.Value)
    End Sub

    Private Sub chkPubCartaContrato_Validate(ByRef Cancel As Boolean) Handles chkPubCartaContrato.Validate
        subMarcaDesmarcaOpcoesFiltro(CNT_PUBCARTACONTRATO, chkPubCartaContrato.Value)
    End Sub

    Private Sub chkPubContratos_Validate(ByRef Cancel As Boolean) Handles chkPubContratos.Validate
        subMarcaDesmarcaOpcoesFiltro(CNT_PUBCONTRATOS, chkPubContratos.Value)
    End Sub

    Private Sub chkPubRescisaoContratual_Validate(ByRef Cancel As Boolean) Handles chkPubRescisaoContratual.Validate
        subMarcaDesmarcaOpcoesFiltro(CNT_PUBRESCISAOCONTRATUAL, chkPubRescisaoContratual.Value)
    End Sub

    Private Sub chkPubTermAditAtaRegisPreco_Validate(ByRef Cancel As Boolean) Handles chkPubTermAditAtaRegisPreco.Validate
        subMarcaDesmarcaOpcoesFiltro(CNT_PUBTERMOADITIVOATAREGISTROPRECO, chkPubTermAditAtaRegisPreco.Value)
    End Sub

    Private Sub chkPubTermoAditivo_Validate(ByRef Cancel As Boolean) Handles chkPubTermoAditivo.Validate
        subMarcaDesmarcaOpcoesFiltro(CNT_PUBTERMOADITIVO, chkPubTermoAditivo.Value)
    End Sub

    Private Sub chkReajusteContratos_Validate(ByRef Cancel As Boolean) Handles chkReajusteContratos.Validate
        subMarcaDesmarcaOpcoesFiltro(CNT_REAJUSTECONTRATOS, chkReajusteContratos.Value)
    End Sub

    Private Sub chkRescisaoContrato_Validate(ByRef Cancel As Boolean) Handles chkRescisaoContrato.Validate
        subMarcaDesmarcaOpcoesFiltro(CNT_RESCISAOCONTRATOS, chkRescisaoContrato.Value)
    End Sub

    Private Sub chkSuspensaoContrato_Validate(ByRef Cancel As Boolean) Handles chkSuspensaoContrato.Validate
        subMarcaDesmarcaOpcoesFiltro(CNT_SUSPENSAOCONTRATO, chkSuspensaoContrato.Value)
    End Sub

    Private Sub chkTermoAditivo_Validate(ByRef Cancel As Boolean) Handles chkTermoAditivo.Validate
        subMarcaDesmarcaOpcoesFiltro(CNT_TERMOADITIVO, chkTermoAditivo.Value)
    End Sub

    Private Sub chkTermoAditivoAtaRegistroPreco_Click() Handles chkTermoAditivoAtaRegistroPreco.Click
        subMarcaDesmarcaOpcoesFiltro(CNT_TERMOADITIVOATAREGISTROPRECO, chkTermoAditivoAtaRegistroPreco.Value)
    End Sub

    ''' <summary>
    ''' Order: the check box action runs with enuAplicar, the filter frame closes, and subCarrega
    ''' reloads.
    ''' </summary>
    Private Sub cmdAplicarFiltro_Click() Handles cmdAplicarFiltro.Click
        subControlaCheckBox(enuTipoAcao.enuAplicar)
        FraConfiguracao.Visible = False
        subCarrega()
    End Sub

    ''' <summary>
    ''' Clears the supplier and both date fields. With empty text, Val returns 0, so the builders
    ''' leave out the supplier filter, and the check boxes get the enuCancelar action before the
    ''' frame closes.
    ''' </summary>
    Private Sub cmdCancelar_Click() Handles cmdCancelar.Click
        mskcdFornecedor.Text = String.Empty
        mskdt.Text = String.Empty
        mskdtAte.Text = String.Empty
        subControlaCheckBox(enuTipoAcao.enuCancelar)
        FraConfiguracao.Visible = False
    End Sub

End Class
