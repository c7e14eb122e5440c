' Supplies contract and additive-term data for works. It has SQL text builders for selection lists
' (the F2 builders), loaders that map one query row into clsContratoObra or clsTermoAditivoObra,
' and existence checks for contract detail rows. Each loader calls its private SQL builder, opens
' the query and returns Nothing on an empty result; otherwise it builds the object from aliased
' columns, so builder aliases and loader field names must stay in step. The contract loader also
' runs a second query to find the linked work.
Imports [AS].Comum
Public Class clsContratoObraRepository

    ''' <summary>
    ''' The contract value is the sum of QT_ITEM * VL_UNITARIO over the contract's items; items 3 ×
    ''' 10.00 and 2 × 5.50 give 41.00. The aggregate is inner-joined, so a contract with no
    ''' CONTRATO_ITEM rows is not listed. COALESCE only applies when every product in the group is
    ''' null.
    ''' </summary>
    Public Shared Function MontaSQLConsultaF2Contratos(parIdProcessoLicitatorio As Integer, parAnoContrato As Int16, parCdUG As Int16) As String
        Return "SELECT IC.nrInstrumentoContratual AS NUMERO_CONTRATO, " &
               "	   F.nmFornecedor AS NOME_FORNECEDOR, " &
               "	   CI.TOTAL_ITENS_CONTRATO AS VALOR_CONTRATO " &
               "  FROM INSTRUMENTOCONTRATUAL IC " &
               " INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = IC.ID_PROCESSOLICITATORIO " &
               " INNER JOIN CONTRATO C ON C.ID_INSTRUMENTOCONTRATUAL = IC.ID " &
               " INNER JOIN ( " &
               "			SELECT X.ID_CONTRATO, " &
               "			       COALESCE(SUM(QT_ITEM * VL_UNITARIO), 0) AS TOTAL_ITENS_CONTRATO " &
               "			  FROM CONTRATO_ITEM X " &
               "             GROUP BY ID_CONTRATO " &
               "	        ) CI ON CI.ID_CONTRATO = C.PKID " &
               " INNER JOIN FORNECEDOR F ON F.cdFornecedor = IC.cdFornecedor " &
               "WHERE PL.PKID = " & parIdProcessoLicitatorio &
               "  AND IC.dtAnoInstrumentoContratual = " & parAnoContrato &
               "  AND IC.cdUnidadeGestora = " & parCdUG &
               "ORDER BY IC.dtAnoInstrumentoContratual DESC, IC.nrInstrumentoContratual DESC "
    End Function

    Public Shared Function RecuperaContrato(parCodigoUG As Integer, parAnoContrato As Int16, parNumeroContrato As Integer,
                                            parIdProcessoLicitatorio As Integer) _
        As clsContratoObra
        Dim SQL As String = MontaSQLRecuperacaoContrato(parCodigoUG, parAnoContrato, parNumeroContrato,
                                                        parIdProcessoLicitatorio)

        Dim contrato As clsContratoObra = Nothing

        Using qryContrato = New clsQuery(SQL)
            qryContrato.Open()

            ' The method returns Nothing when no contract matches UG, year, number and process, or
            ' when the builder's inner joins exclude it.
            If qryContrato.Empty Then
                Return Nothing
            End If

            ' The UG code, year and number come from the parameters, not from the row. The linked
            ' work ID is fetched by a separate query while this one is still open.
            contrato = New clsContratoObra(parCodigoUG, qryContrato.Field("DESCRICAO_UNIDADE_GESTORA").AsString,
                                               parAnoContrato,
                                               parNumeroContrato, qryContrato.Field("VALOR_CONTRATO").AsDecimal,
                                               qryContrato.Field("ID_CONTRATO").AsInteger,
                                               qryContrato.Field("NOME_FORNECEDOR").AsString,
                                               RecuperaIdObraVinculadaContrato(parCodigoUG, parAnoContrato, parNumeroContrato))
        End Using

        Return contrato
    End Function

    Private Shared Function MontaSQLRecuperacaoContrato(parCodigoUG As Integer, parAnoContrato As Int16,
                                                        parNumeroContrato As Integer, parIdProcessoLicitatorio As Integer) _
        As String
        Dim sql As New Text.StringBuilder()

        sql.AppendLine("SELECT F.nmFornecedor AS NOME_FORNECEDOR")
        sql.AppendLine("	 , CI.TOTAL_ITENS_CONTRATO AS VALOR_CONTRATO")
        sql.AppendLine("	 , C.PKID AS ID_CONTRATO")
        sql.AppendLine("	 , UG.dsUnidadeGestora AS DESCRICAO_UNIDADE_GESTORA")
        sql.AppendLine("  FROM INSTRUMENTOCONTRATUAL IC")
        sql.AppendLine(" INNER JOIN CONTRATO C")
        sql.AppendLine("    ON C.ID_INSTRUMENTOCONTRATUAL = IC.ID")
        sql.AppendLine(" INNER JOIN (SELECT X.ID_CONTRATO")
        ' Unlike the F2 list, the item product here is built by clsSQL.CastAsDecMultiplyRound with
        ' 2 as its last argument. The two contract values therefore come from different
        ' expressions.
        sql.AppendLine(String.Format("                  , COALESCE(SUM({0}), 0) AS TOTAL_ITENS_CONTRATO",
                                     clsSQL.CastAsDecMultiplyRound("QT_ITEM", "VL_UNITARIO", 2)))
        sql.AppendLine("               FROM CONTRATO_ITEM X")
        sql.AppendLine("              GROUP BY ID_CONTRATO) CI")
        sql.AppendLine("    ON CI.ID_CONTRATO = C.PKID")
        sql.AppendLine(" INNER JOIN FORNECEDOR F")
        sql.AppendLine("    ON F.cdFornecedor = IC.cdFornecedor")
        sql.AppendLine(" INNER JOIN UNIDADEGESTORA UG")
        sql.AppendLine("    ON UG.cdUnidadeGestora = IC.cdUnidadeGestora")
        ' This picks the gestora row with the latest year not after the contract year, so a
        ' contract from a year with no gestora row of its own still gets the most recent earlier
        ' description. If no such row exists, the inner join drops the contract and
        ' RecuperaContrato returns Nothing.
        sql.AppendLine("   AND UG.dtAno = (SELECT MAX(UG2.DTANO)")
        sql.AppendLine("                     FROM UNIDADEGESTORA UG2")
        sql.AppendLine("                    WHERE UG2.cdUnidadeGestora = UG.cdUnidadeGestora")
        sql.AppendLine("                      AND UG2.dtAno <= IC.dtAnoInstrumentoContratual)")
        ' Each filter line supplies its value for the {0} placeholder, and all four keys,
        ' including the process, must match.
        sql.AppendLine(" WHERE IC.dtAnoInstrumentoContratual = {0}", parAnoContrato)
        sql.AppendLine("   AND IC.nrInstrumentoContratual = {0}", parNumeroContrato)
        sql.AppendLine("   AND IC.cdUnidadeGestora = {0}", parCodigoUG)
        sql.AppendLine("   AND IC.ID_PROCESSOLICITATORIO = {0}", parIdProcessoLicitatorio)

        Return sql.ToString()
    End Function

    ''' <summary>
    ''' Finds a work by item matching: a contract item and a work's linked edital item must agree on
    ''' lot, item number and material code. The work must also belong to the contract's bidding
    ''' process. Only instruments with tpInstrumentoContratual = 1 are searched. TOP 1 without ORDER
    ''' BY leaves the choice open when several works match.
    ''' </summary>
    Private Shared Function RecuperaIdObraVinculadaContrato(parCodigoUG As Integer, parAnoContrato As Int16,
                                                            parNumeroContrato As Integer) As Integer
        Return clsSQL.LerValorAsInteger("SELECT TOP 1 O.ID " &
               "  FROM INSTRUMENTOCONTRATUAL IC " &
                 " INNER JOIN CONTRATO C ON C.ID_INSTRUMENTOCONTRATUAL = IC.ID " &
                 " INNER JOIN CONTRATO_ITEM CI ON CI.ID_CONTRATO = C.PKID " &
                 " INNER JOIN OBRA O ON O.ID_PROCESSO_LICITATORIO = IC.ID_PROCESSOLICITATORIO " &
                 " INNER JOIN ITEM_VINCULADO_OBRA IV ON IV.ID_OBRA = O.ID " &
                 " INNER JOIN ITEMOBJETO IO ON IO.ID = IV.ID_ITEM_EDITAL " &
               "   AND IO.LOTE = CI.NR_LOTE AND IO.NRITEM = CI.NR_ITEM AND IO.CDMATERIAL = CI.CD_MATERIAL " &
               " WHERE IC.tpInstrumentoContratual = 1 " &
               "   AND IC.cdUnidadeGestora = " & parCodigoUG &
               "   AND IC.dtAnoInstrumentoContratual = " & parAnoContrato &
               "   AND IC.nrInstrumentoContratual = " & parNumeroContrato)

    End Function

    ''' <summary>
    ''' Lists a contract's additive terms with the newest date first and, within one date, the
    ''' highest number first.
    ''' </summary>
    Public Shared Function MontaSQLConsultaF2TermosAditivos(parIdContrato As Integer) As String
        Return "SELECT NRTERMOADITIVO AS NUMERO_TERMO_ADITIVO, " &
               "       DTTERMOADITIVO AS DATA_TERMO_ADITIVO, " &
               "       DSTERMOADITIVO AS DESCRICAO_TERMO_ADITIVO, " &
               "       VLTERMO AS VALOR_TERMO_ADITIVO " &
               "  FROM TERMOADITIVO " &
               " WHERE ID_CONTRATO = " & parIdContrato &
               " ORDER BY dtTermoAditivo DESC, nrTermoAditivo DESC"
    End Function

    Public Shared Function RecuperaTermoAditivo(parIdContrato As Integer, parNumeroTermo As Integer) _
        As clsTermoAditivoObra
        Dim SQL As String = MontaSQLRecuperacaoTermoAditivo(parIdContrato, parNumeroTermo)
        Dim termoAditivoObra As clsTermoAditivoObra = Nothing

        Using qryTermo As New clsQuery(SQL)
            qryTermo.Open()

            ' When the contract has no term with that number, the method returns Nothing.
            If qryTermo.Empty Then
                Return Nothing
            End If

            ' The field names are the aliases from MontaSQLRecuperacaoTermoAditivo: VALOR is
            ' VLTERMO, TIPO_TERMO_TCE is CDTERMOADITIVOTCE, TIPO_OPERACAO_TCE is
            ' IDTIPOALTERACAOVALORTCEMG and ID is PKID.
            termoAditivoObra = New clsTermoAditivoObra(parNumeroTermo, parIdContrato,
                                                       qryTermo.Field("DESCRICAO_TERMO_ADITIVO").AsString,
                                                       qryTermo.Field("DATA_TERMO_ADITIVO").AsDate,
                                                       qryTermo.Field("VALOR").AsDecimal,
                                                       qryTermo.Field("TIPO_TERMO_TCE").AsShort,
                                                       qryTermo.Field("TIPO_OPERACAO_TCE").AsShort,
                                                       qryTermo.Field("ID").AsInteger)
        End Using

        Return termoAditivoObra

    End Function

    Private Shared Function MontaSQLRecuperacaoTermoAditivo(parIdContrato As Integer, parNumeroTermo As Integer) As String
        Return "SELECT PKID AS ID, " &
               "       DSTERMOADITIVO AS DESCRICAO_TERMO_ADITIVO, " &
               "       DTTERMOADITIVO AS DATA_TERMO_ADITIVO, " &
               "       VLTERMO AS VALOR, " &
               "       IDTIPOALTERACAOVALORTCEMG AS TIPO_OPERACAO_TCE, " &
               "       CDTERMOADITIVOTCE AS TIPO_TERMO_TCE " &
               "  FROM TERMOADITIVO " &
               " WHERE ID_CONTRATO = " & parIdContrato &
               "   AND NRTERMOADITIVO = " & parNumeroTermo
    End Function

    ''' <summary>
    ''' Returns True only when a detail row exists for the contract itself. Rows tied to an additive
    ''' term, with a non-null ID_TERMO_ADITIVO, are not counted.
    ''' </summary>
    Public Shared Function ContratoTemDetalhamentoCadastrado(parIdContrato As Integer) As Boolean
        Return clsSQL.ConsultaTemRegistros("SELECT 1 FROM DETALHAMENTO_CONTRATO WHERE ID_CONTRATO = " & parIdContrato & " AND ID_TERMO_ADITIVO IS NULL")
    End Function

    ''' <summary>
    ''' The term type code is resolved within the UF held by glbPrefeitura, so the lookup depends on
    ''' that global as well as on the parameter.
    ''' </summary>
    Public Shared Function RecuperaTipoTermoAditivoTCE(parIdTipoTermoTCE As Int16) As String
        Return clsSQL.LerValorAsString("SELECT dsTermoAditivo FROM TERMOADITIVOTCE WHERE cdUf = " & glbPrefeitura.cdUF &
                                " AND cdTermoAditivoTCE = " & parIdTipoTermoTCE)
    End Function

    ''' <summary>
    ''' Unlike ContratoTemDetalhamentoCadastrado, this counts any detail row, with or without an
    ''' additive term, for any contract of the process.
    ''' </summary>
    Public Shared Function TemDetalhamentoContratoCadastradoParaProcesso(parIdProcesso As Integer) As Boolean
        Return clsSQL.ConsultaTemRegistros("SELECT 1 " &
                                    "  FROM INSTRUMENTOCONTRATUAL IC " &
                                    " INNER JOIN CONTRATO C ON C.ID_INSTRUMENTOCONTRATUAL = IC.ID " &
                                    " INNER JOIN DETALHAMENTO_CONTRATO D ON D.ID_CONTRATO = C.PKID " &
                                    " WHERE IC.ID_PROCESSOLICITATORIO = " & parIdProcesso)
    End Function

End Class
