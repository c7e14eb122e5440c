' Builds and runs SQL for amendment records, keyed either by contract year, contract number and
' managing unit, or by process year, type and number. One method only returns query text for a
' caller to run, while the others run their query through clsSQL or clsQuery and return a flag, an
' id, a view model or a list. No state is shared: each method formats its arguments straight into
' its own SQL string. RetornaIdTermoAditivo yields the PKID that RetornaDados takes, and
' RetornaDados calls LancaMsgInterrupcao when that id has no row.
Imports [AS].Comum

Public Class clsTermoAditivoRepository

#Region "CONSULTAS SQL"

    ''' <summary>
    ''' Returns the SQL text without running it; it lists every amendment of one contract ordered by
    ''' amendment number, with no filter on TP_ALTERACAO_CONTRATUAL, unlike the two queries below.
    ''' </summary>
    Public Shared Function RetornaSqlConsultaF2(anoContrato As Short, codigoUG As Short, numeroContrato As Integer) As String
        Dim strSQL As New System.Text.StringBuilder()

        strSQL.AppendLine(" SELECT nrTermoAditivo, dsTermoAditivo, dtTermoAditivo ")
        strSQL.AppendLine("   FROM TermoAditivo ")
        strSQL.AppendLine("  WHERE dtAnoInstrumentoContratual = " & anoContrato)
        strSQL.AppendLine("    AND nrInstrumentoContratual = " & numeroContrato)
        strSQL.AppendLine("    AND cdUnidadeGestora = " & codigoUG)
        strSQL.AppendLine("  ORDER BY nrTermoAditivo")

        Return strSQL.ToString
    End Function

    ''' <summary>
    ''' True when the given amendment number exists with type 'T' for the contract; the ORDER BY
    ''' does not change the answer, since only the presence of rows is checked.
    ''' </summary>
    Public Shared Function ExisteTermoAditivo(anoContrato As Short, codigoUG As Short, numeroContrato As Integer, numeroAditivo As Integer) As Boolean
        Dim strSQL As New System.Text.StringBuilder()

        strSQL.AppendLine(" SELECT nrTermoAditivo, dsTermoAditivo, dtTermoAditivo ")
        strSQL.AppendLine("   FROM TermoAditivo ")
        strSQL.AppendLine("  WHERE dtAnoInstrumentoContratual = " & anoContrato)
        strSQL.AppendLine("    AND nrInstrumentoContratual = " & numeroContrato)
        strSQL.AppendLine("    AND cdUnidadeGestora = " & codigoUG)
        strSQL.AppendLine(" AND TP_ALTERACAO_CONTRATUAL = 'T' ")
        strSQL.AppendLine(" AND nrTermoAditivo = " & numeroAditivo)
        strSQL.AppendLine("  ORDER BY nrTermoAditivo")

        Return clsSQL.ConsultaTemRegistros(strSQL.ToString)
    End Function

    ''' <summary>
    ''' Uses the same filter as ExisteTermoAditivo but returns the PKID; note that the parameter
    ''' order differs, with the contract number before the managing unit code, so callers switching
    ''' between the two must reorder their arguments.
    ''' </summary>
    Public Shared Function RetornaIdTermoAditivo(anoContrato As Short, numeroContrato As Integer, codigoUG As Short, numeroAditivo As Integer) As Integer
        Dim strSQL As New System.Text.StringBuilder()

        strSQL.AppendLine(" SELECT PKID")
        strSQL.AppendLine("   FROM TermoAditivo ")
        strSQL.AppendLine("  WHERE dtAnoInstrumentoContratual = " & anoContrato)
        strSQL.AppendLine("    AND nrInstrumentoContratual = " & numeroContrato)
        strSQL.AppendLine("    AND cdUnidadeGestora = " & codigoUG)
        strSQL.AppendLine("    AND TP_ALTERACAO_CONTRATUAL = 'T' ")
        strSQL.AppendLine("    AND nrTermoAditivo = " & numeroAditivo)

        ' There is no ORDER BY here, so if more than one row matched these keys, the query does
        ' not fix which PKID is read.
        Return clsSQL.LerValorAsInteger(strSQL.ToString)
    End Function

    ''' <summary>
    ''' M00133616 - Exportação de Contrato (CP e TCE).
    ''' Carrega uma instância de clsTermoAditivoViewModel preenchendo os campos do tipo
    ''' 'T'ermo Aditivo buscando os dados pelo parâmetro.
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function RetornaDados(idTermoAditivo As Integer) As clsTermoAditivoViewModel

        ' The Using block disposes the query whenever the method leaves it, whether it returns or
        ' leaves through the message call.
        Using sql = New clsQuery()
            sql.Append(" SELECT TA.PKID AS ID, TA.dtAnoInstrumentoContratual AS ANO_CONTRATO, TA.cdUnidadeGestora AS CODIGO_UNIDADE_GESTORA, TA.nrInstrumentoContratual AS NUMERO_CONTRATO, ")
            sql.Append("        TA.nrTermoAditivo AS NUMERO_TERMO_ADITIVO, TA.DT_ASSINATURA AS DATA_ASSINATURA, TA.dtExpiracao AS DATA_EXPIRACAO, TA.vlTermo AS VALOR, ")
            sql.Append("        TA.dtTermoAditivo AS DATA_INICIO_VIGENCIA, TA.dsTermoAditivo AS DESCRICAO, SICP.CODIGO AS CODIGO_STATUS_INTEGRACAO_CP ")
            sql.Append("FROM TERMOADITIVO TA ")
            ' The LEFT JOINs keep the amendment row when it has no complement or no integration
            ' status; in that case CODIGO_STATUS_INTEGRACAO_CP comes back null and is still read
            ' through AsShort.
            sql.Append("LEFT JOIN TERMO_ADITIVO_COMPLEMENTO TAC ON TAC.ID_TERMOADITIVO = TA.PKID ")
            sql.Append("LEFT JOIN STATUS_INTEGRACAO_CP SICP ON SICP.ID = TAC.ID_STATUS_INTEGRACAO_CP ")
            sql.Append(String.Format("WHERE TA.PKID = {0}", idTermoAditivo))

            sql.Open()

            ' An id with no matching row reaches LancaMsgInterrupcao before any field is read.
            If Not sql.HasRecords Then LancaMsgInterrupcao("Termo Aditivo não cadastrado.")

            ' The column aliases map one to one onto the view model constructor, so its argument
            ' order must follow the constructor's parameter order.
            Return New clsTermoAditivoViewModel(sql.Field("ID").AsInteger, sql.Field("ANO_CONTRATO").AsShort, sql.Field("CODIGO_UNIDADE_GESTORA").AsShort,
                                                sql.Field("NUMERO_CONTRATO").AsInteger, sql.Field("NUMERO_TERMO_ADITIVO").AsInteger, sql.Field("DATA_ASSINATURA").AsDate,
                                                sql.Field("DATA_EXPIRACAO").AsDate, sql.Field("VALOR").AsDecimal, sql.Field("DATA_INICIO_VIGENCIA").AsDate,
                                                sql.Field("DESCRICAO").AsString, sql.Field("CODIGO_STATUS_INTEGRACAO_CP").AsShort)
        End Using

    End Function

    ''' <summary>
    ''' True when any amendment exists on a contract whose contractual instrument belongs to the
    ''' given process and supplier; the joins go from amendment to contract through ID_CONTRATO,
    ''' then to the instrument through ID_INSTRUMENTOCONTRATUAL.
    ''' </summary>
    Public Shared Function FornecedorPossuiTermoAditivo(anoProcesso As Short, codigoTipoProcesso As Short, numeroProcesso As Integer, codigoFornecedor As Integer) As Boolean
        Dim sql As String = String.Format("SELECT TA.PKID 
                                             FROM TERMOADITIVO TA
                                             INNER JOIN CONTRATO C ON C.PKID = TA.ID_CONTRATO
                                             INNER JOIN INSTRUMENTOCONTRATUAL IC ON IC.ID = C.ID_INSTRUMENTOCONTRATUAL   
                                             WHERE IC.dtAnoProcesso = {0} 
                                               AND IC.cdTipoProcesso = {1} 
                                               AND IC.nrProcesso = {2} 
                                               AND IC.cdFornecedor = {3} ",
                                          anoProcesso, codigoTipoProcesso, numeroProcesso, codigoFornecedor)

        Return clsSQL.ConsultaTemRegistros(sql)
    End Function

    ''' <summary>
    ''' Overload keyed by process, lot and item: true when any amendment item references a contract
    ''' item with those keys, whatever the amendment type or supplier.
    ''' </summary>
    Public Shared Function ExisteTermoAditivo(anoProcesso As Short, codigoTipoProcesso As Short, numeroProcesso As Integer, numeroLote As Integer, numeroItem As Integer) As Boolean
        Dim sql As String = String.Format("SELECT TAI.PKID 
                                             FROM TERMO_ADITIVO_ITEM TAI
                                             INNER JOIN CONTRATO_ITEM CI ON CI.PKID = TAI.FK_CONTRATO_ITEM 
                                             WHERE CI.DT_ANO_PROCESSO = {0} 
                                               AND CI.CD_TIPO_PROCESSO = {1} 
                                               AND CI.NR_PROCESSO = {2} 
                                               AND CI.NR_LOTE = {3} 
                                               AND CI.NR_ITEM = {4} ",
                                          anoProcesso, codigoTipoProcesso, numeroProcesso, numeroLote, numeroItem)

        Return clsSQL.ConsultaTemRegistros(sql)
    End Function

    ''' <summary>
    ''' Lists the representative codes whose CNPJ/CPF matches the one stored on amendments of the
    ''' process and supplier; with no DISTINCT, two matching amendments that share a CNPJ/CPF put
    ''' the same code in the list twice.
    ''' </summary>
    Public Shared Function RetornaListaRepresentantes(anoProcesso As Short, codigoTipoProcesso As Short, numeroProcesso As Integer, codigoFornecedor As Integer) As List(Of Integer)

        Using sql As clsQuery = clsQuery.NewRaw()
            sql.Append(String.Format(" SELECT R.cdRepresentante
                            FROM TERMOADITIVO TA
                            INNER JOIN CONTRATO C ON C.PKID = TA.ID_CONTRATO
                            INNER JOIN INSTRUMENTOCONTRATUAL IC ON IC.ID = C.ID_INSTRUMENTOCONTRATUAL   
                            INNER JOIN Representante R ON R.nrCNPJCPF = TA.nrCNPJCPF
                            WHERE IC.dtAnoProcesso = {0}    
                              AND IC.cdTipoProcesso = {1}    
                              AND IC.nrProcesso = {2}    
                              AND IC.cdFornecedor = {3}    
                            ORDER BY R.cdRepresentante ", anoProcesso, codigoTipoProcesso, numeroProcesso, codigoFornecedor))

            sql.Open()

            ' The codes are taken from each row in the order set by the ORDER BY on
            ' cdRepresentante.
            Return sql.ColumnToList(Of Integer)("cdRepresentante")
        End Using

    End Function


#End Region

End Class
