' Builds the CADOBRAS detail records for one construction work (obra) and one reference month. The
' nested classes cover its responsible people, execution situations, stoppages tied to one
' situation, measurements, and a record kind that takes no data. Each data class pairs a private
' shared SQL builder with a public GerarDetalhamento. That method opens the query through
' clsQuery, maps each row into the matching clsObj_Arquivo_CADOBRAS type and returns the list.
' Every query shares the same filters: the unit code, the country/UF purpose join, TCE purpose
' code 1, the obra code, and a date window chosen by EnviarContratoPeriodoInformado.
' Detalhamento21 needs an ID that Detalhamento20 puts on each of its records.
Imports [AS].Comum

''' <summary>
''' Holds one nested class per record kind. None of them keeps state between calls, so each
''' GerarDetalhamento can be called on its own.
''' </summary>
Public Class clsRep_Arquivo_CADOBRAS

    ''' <summary>
    ''' Produces one record per responsible person of the obra, with professional council data and
    ''' ART/RRT number.
    ''' </summary>
    Public Class Detalhamento10

        ''' <summary>
        ''' Returns the full SQL text, called only from GerarDetalhamento in this class. Each column
        ''' alias here is the exact name GerarDetalhamento reads through Field, so renaming an alias
        ''' without changing the reader breaks the mapping.
        ''' </summary>
        Private Shared Function _retornaSql(ByVal pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro,
                                            ByVal pSicomModuloObras As clsObj_Sicom_Modulo_Obras) As String

            Dim stbSql As New System.Text.StringBuilder(String.Empty)

            ' DISTINCT collapses fully identical rows, so a person appears twice only if some
            ' selected column differs, such as a second responsibility type.
            stbSql.AppendLine(" SELECT DISTINCT O.CODIGO AS CodigoObra,")
            stbSql.AppendLine("                 RO.CODIGO_TIPO_RESPONSABILIDADE AS TipoResponsavel, ")
            stbSql.AppendLine("                 I.nrCPF AS NumeroDocumento, ")
            stbSql.AppendLine("                 CP.CD_CONSELHO_PROFISSIONAL AS TipoRegistroConselho, ")
            stbSql.AppendLine("                 CP.DS_CONSELHO_PROFISSIONAL AS DescricaoConselho, ")
            stbSql.AppendLine("                 ICP.NR_CONSELHO_PROFISSIONAL AS NumeroRegistroConselhoProfissional, ")
            stbSql.AppendLine("                 RO.NUMERO_ART_RRT AS NumeroArtRrt, ")
            stbSql.AppendLine("                 RO.DATA_INICIO AS DataInicioAtividadeEngenheiro, ")
            stbSql.AppendLine("                 I.CODIGO_VINCULO_PROFISSIONAL_TCE AS TipoVinculo ")

            ' The shared fragment is placed between the column list and the joins, so it must
            ' supply the FROM clause and the aliases O, C and PL that the joins and WHERE below
            ' refer to.
            stbSql.AppendLine(clsRep_Sicom_Modulo_Obras.RetornaSqlPadraoModuloObras())

            stbSql.AppendLine(" INNER JOIN RESPONSAVEL_OBRA RO ON(RO.ID_OBRA = O.ID) ")
            stbSql.AppendLine(" INNER JOIN INTEGRANTE I ON(I.PKID = RO.ID_RESPONSAVEL) ")
            ' LEFT JOINs keep responsible people who have no council registration; for them the
            ' council columns come back NULL instead of the row being dropped.
            stbSql.AppendLine("  LEFT JOIN INTEGRANTE_CONSELHO_PROFISSIONAL ICP ON(ICP.ID = RO.ID_INTEGRANTE_CONSELHO_PROF)  ")
            stbSql.AppendLine("  LEFT JOIN CONSELHO_PROFISSIONAL CP ON(CP.ID = ICP.ID_CONSELHO_PROFISSIONAL) ")

            ' The purpose row is matched on country, UF and the purchase type PL.tpCompra. With
            ' the FPT join and the later filter, this keeps only processes whose purpose maps to
            ' TCE purpose code 1.
            stbSql.AppendLine(String.Format(" INNER JOIN FINALIDADE_PROCESSO FP ON(FP.CD_PAIS = {0} ", pOpcoesFiltro.CodigoPais))
            stbSql.AppendLine(String.Format("                                  AND FP.CD_UF = {0} ", pOpcoesFiltro.CodigoUf))
            stbSql.AppendLine("                                   AND FP.CD_FINALIDADE_PROCESSO = PL.tpCompra) ")

            stbSql.AppendLine(" INNER JOIN FINALIDADE_PROCESSO_TCE FPT ON(FPT.PKID = FP.FK_FINALIDADE_PROCESSO_TCE) ")

            stbSql.AppendLine(String.Format(" WHERE C.cdUnidadeGestora = {0} ", pOpcoesFiltro.CodigoUnidadeGestora))

            ' Cumulative window, applied to the responsibility start date. With reference month 5
            ' of year Y, a row from month 3 of Y or from any month of Y-1 passes, while month 7 of
            ' Y fails.
            If (pSicomModuloObras.EnviarContratoPeriodoInformado = True) Then
                stbSql.AppendLine(String.Format("   AND ((YEAR(RO.DATA_INICIO) < {0}) OR (YEAR(RO.DATA_INICIO) = {1} AND MONTH(RO.DATA_INICIO) <= {2})) ",
                                                pOpcoesFiltro.AnoReferencia,
                                                pOpcoesFiltro.AnoReferencia,
                                                pOpcoesFiltro.MesReferencia))
            Else
                ' Exact window: only rows whose start date falls in the reference month of the
                ' reference year.
                stbSql.AppendLine(String.Format("   AND (YEAR(RO.DATA_INICIO) = {0} AND MONTH(RO.DATA_INICIO) = {1}) ",
                                                pOpcoesFiltro.AnoReferencia,
                                                pOpcoesFiltro.MesReferencia))
            End If

            ' The obra code is formatted straight into the text, so the query always concerns a
            ' single obra.
            stbSql.AppendLine(String.Format("   AND O.CODIGO = {0} ",
                                            pSicomModuloObras.CodigoObra))

            ' The TCE purpose code 1 goes through clsSQL.StringToSQL with False as its second
            ' argument before being placed in the text.
            stbSql.AppendLine(String.Format("   AND FPT.CD_FINALIDADE_PROCESSO_TCE = {0} ",
                                            clsSQL.StringToSQL(CShort(1).ToString(), False)))

            ' The list returned by GerarDetalhamento keeps this order: by obra, then start date,
            ' then CPF, then responsibility type.
            stbSql.AppendLine(" ORDER BY O.CODIGO, RO.DATA_INICIO, I.nrCPF, RO.CODIGO_TIPO_RESPONSABILIDADE ")

            Return stbSql.ToString()

        End Function


        ''' <summary>
        ''' Runs the query and turns every row into one Detalhamento10. When no row matches, it
        ''' returns an empty list, not Nothing.
        ''' </summary>
        Public Function GerarDetalhamento(pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro, pSicomModuloObras As clsObj_Sicom_Modulo_Obras) As List(Of clsObj_Arquivo_CADOBRAS.Detalhamento10)
            'Recebe o filtro
            Dim lstDetalhamento As New List(Of clsObj_Arquivo_CADOBRAS.Detalhamento10)()

            ' Using disposes the query object even if a field conversion throws while the rows are
            ' being mapped.
            Using oQuery As New clsQuery("", Nothing)
                oQuery.Open(_retornaSql(pOpcoesFiltro, pSicomModuloObras), -1)

                If oQuery.EOF = False Then
                    ' MoveNext at the end of the body is what advances the cursor; removing it
                    ' would make this loop never end.
                    While oQuery.EOF = False

                        Dim tipoRegistroConselho As Short
                        ' Reset on every row, so only the Case Else branch leaves a description
                        ' and other councils send an empty one.
                        Dim dscOutroConselho As String = String.Empty

                        ' Maps the council code text to the numeric type: "CREA" gives 1, "CAU"
                        ' gives 2, an empty code gives 0, and any other code gives 3.
                        Select Case oQuery.Field("TipoRegistroConselho").AsString

                            Case "CREA"
                                tipoRegistroConselho = 1

                            Case "CAU"
                                tipoRegistroConselho = 2

                            Case String.Empty
                                tipoRegistroConselho = 0

                            ' Other councils also carry a description formed as code, a space,
                            ' then the council description; code "ABC" with description "Desc"
                            ' yields "ABC Desc".
                            Case Else
                                tipoRegistroConselho = 3
                                dscOutroConselho = String.Format("{0} {1}", oQuery.Field("TipoRegistroConselho").AsString, oQuery.Field("DescricaoConselho").AsString)

                        End Select

                        ' Every record gets the same SicomModulo reference and the same codOrgao,
                        ' because RetornaCodigoOrgao is called with the same unit code on each
                        ' pass.
                        Dim oGerarDetalhamento = New clsObj_Arquivo_CADOBRAS.Detalhamento10() With
                        {
                            .SicomModulo = pSicomModuloObras,
                            .codOrgao = clsRep_Orgao_Unidade.RetornaCodigoOrgao(pOpcoesFiltro.UnidadeGestoraCP.CodigoUnidadeGestoraTce),
                            .codObra = oQuery.Field("CodigoObra").AsInteger,
                            .tipoResponsavel = oQuery.Field("TipoResponsavel").AsShort,
                            .nroDocumento = oQuery.Field("NumeroDocumento").AsString,
                            .tipoRegistroConselho = tipoRegistroConselho,
                            .dscOutroConselho = dscOutroConselho,
                            .nroRegistroConseProfissional = oQuery.Field("NumeroRegistroConselhoProfissional").AsString,
                            .numRT = oQuery.Field("NumeroArtRrt").AsLong,
                            .dataInicioAtividadeEngenheiro = oQuery.Field("DataInicioAtividadeEngenheiro").AsDate,
                            .tipoVinculo = oQuery.Field("TipoVinculo").AsShort
                        }

                        lstDetalhamento.Add(oGerarDetalhamento)

                        oQuery.MoveNext()
                    End While
                End If

            End Using

            Return lstDetalhamento

        End Function


    End Class

    ''' <summary>
    ''' Produces one record per execution situation of the obra, with publication vehicle and date.
    ''' </summary>
    Public Class Detalhamento20

        Private Shared Function _retornaSql(ByVal pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro,
                                            ByVal pSicomModuloObras As clsObj_Sicom_Modulo_Obras) As String

            Dim stbSql As New System.Text.StringBuilder(String.Empty)

            ' SEO.ID is selected both as the key for the later stoppage lookup and so that
            ' DISTINCT never merges two separate situation entries.
            stbSql.AppendLine(" SELECT DISTINCT O.CODIGO AS CodigoObra, SO.CODIGO AS SituacaoObra, SEO.DATA AS DataSituacaoObra, FO.nmFornecedor AS VeiculoPublicacao, ")
            stbSql.AppendLine("        SEO.DATA_PUBLICACAO AS DataPublicacaoVeiculo, SEO.DESCRICAO AS DescricaoSituacaoObra, ")
            stbSql.AppendLine("  SEO.ID as ID_Situacao_Execucao_Obra")

            stbSql.AppendLine(clsRep_Sicom_Modulo_Obras.RetornaSqlPadraoModuloObras())

            stbSql.AppendLine(" INNER JOIN SITUACAO_EXECUCAO_OBRA SEO ON(SEO.ID_OBRA = O.ID) ")
            stbSql.AppendLine(" INNER JOIN SITUACAO_OBRA SO ON(SO.ID = SEO.ID_SITUACAO_OBRA) ")
            ' The supplier is left-joined, so situations without a publication vehicle still
            ' return with VeiculoPublicacao NULL.
            stbSql.AppendLine("  LEFT JOIN FORNECEDOR FO ON(FO.cdFornecedor = SEO.CODIGO_FORNECEDOR_VEICULO_PUBL) ")

            stbSql.AppendLine(String.Format(" INNER JOIN FINALIDADE_PROCESSO FP ON(FP.CD_PAIS = {0} ", pOpcoesFiltro.CodigoPais))
            stbSql.AppendLine(String.Format("                                  AND FP.CD_UF = {0} ", pOpcoesFiltro.CodigoUf))
            stbSql.AppendLine("                                   AND FP.CD_FINALIDADE_PROCESSO = PL.tpCompra) ")

            stbSql.AppendLine(" INNER JOIN FINALIDADE_PROCESSO_TCE FPT ON(FPT.PKID = FP.FK_FINALIDADE_PROCESSO_TCE) ")

            stbSql.AppendLine(String.Format(" WHERE C.cdUnidadeGestora = {0} ", pOpcoesFiltro.CodigoUnidadeGestora))

            ' Same cumulative or exact-month window as the other queries, here applied to the
            ' situation date SEO.DATA.
            If (pSicomModuloObras.EnviarContratoPeriodoInformado = True) Then
                stbSql.AppendLine(String.Format("   AND ((YEAR(SEO.DATA) < {0}) OR (YEAR(SEO.DATA) = {1} AND MONTH(SEO.DATA) <= {2})) ",
                                                pOpcoesFiltro.AnoReferencia,
                                                pOpcoesFiltro.AnoReferencia,
                                                pOpcoesFiltro.MesReferencia))
            Else
                stbSql.AppendLine(String.Format("   AND (YEAR(SEO.DATA) = {0} AND MONTH(SEO.DATA) = {1}) ",
                                                pOpcoesFiltro.AnoReferencia,
                                                pOpcoesFiltro.MesReferencia))
            End If

            stbSql.AppendLine(String.Format("   AND O.CODIGO = {0} ",
                                            pSicomModuloObras.CodigoObra))

            stbSql.AppendLine(String.Format("   AND FPT.CD_FINALIDADE_PROCESSO_TCE = {0} ",
                                            clsSQL.StringToSQL(CShort(1).ToString(), False)))

            ' Records come back per obra in ascending situation date.
            stbSql.AppendLine(" ORDER BY O.CODIGO, SEO.DATA ")

            Return stbSql.ToString()

        End Function

        ''' <summary>
        ''' Same read loop as Detalhamento10, with no value translation; every field is copied as
        ''' read.
        ''' </summary>
        Public Function GerarDetalhamento(pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro, pSicomModuloObras As clsObj_Sicom_Modulo_Obras) As List(Of clsObj_Arquivo_CADOBRAS.Detalhamento20)
            'Recebe o filtro
            Dim lstDetalhamento As New List(Of clsObj_Arquivo_CADOBRAS.Detalhamento20)()

            Using oQuery As New clsQuery("", Nothing)
                oQuery.Open(_retornaSql(pOpcoesFiltro, pSicomModuloObras), -1)

                If oQuery.EOF = False Then
                    While oQuery.EOF = False

                        Dim oGerarDetalhamento = New clsObj_Arquivo_CADOBRAS.Detalhamento20() With
                        {
                            .SicomModulo = pSicomModuloObras,
                            .codOrgao = clsRep_Orgao_Unidade.RetornaCodigoOrgao(pOpcoesFiltro.UnidadeGestoraCP.CodigoUnidadeGestoraTce),
                            .codObra = oQuery.Field("CodigoObra").AsInteger,
                            .situacaoObra = oQuery.Field("SituacaoObra").AsShort,
                            .dataSituacaoObra = oQuery.Field("DataSituacaoObra").AsDate,
                            .veiculoPublicacao = oQuery.Field("VeiculoPublicacao").AsString,
                            .dataPublicVeiculo = oQuery.Field("DataPublicacaoVeiculo").AsDate,
                            .dscSituacaoObra = oQuery.Field("DescricaoSituacaoObra").AsString
                        }

                        ' Set outside the initializer. It holds the SEO.ID that
                        ' Detalhamento21.GerarDetalhamento takes to find the stoppages of this
                        ' particular situation.
                        oGerarDetalhamento.idSituacaoExecucaoObra = oQuery.Field("ID_Situacao_Execucao_Obra").AsInteger

                        lstDetalhamento.Add(oGerarDetalhamento)

                        oQuery.MoveNext()
                    End While
                End If

            End Using

            Return lstDetalhamento

        End Function


    End Class


    ''' <summary>
    ''' Produces stoppage records for one execution situation, each with the date work resumed, if
    ''' any.
    ''' </summary>
    Public Class Detalhamento21

        ''' <summary>
        ''' Takes the situation ID as a third argument and places it in the WHERE clause, so results
        ''' are limited to stoppages of that one situation.
        ''' </summary>
        Private Shared Function _retornaSql(ByVal pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro,
                                            ByVal pSicomModuloObras As clsObj_Sicom_Modulo_Obras,
                                            ByVal idSituacaoExecucaoObra As Integer) As String

            Dim stbSql As New System.Text.StringBuilder(String.Empty)

            stbSql.AppendLine(" SELECT DISTINCT O.CODIGO AS CodigoObra, PO.DATA_PARALISACAO AS DataParalisacao, MPO.CODIGO AS MotivoParalisacao, PO.DESCRICAO AS DescricaoParalisacao, ")
            ' The correlated subquery finds, for the same obra, the earliest situation with code 8
            ' dated after this situation's date. If situations with code 8 exist on days 10 and 20
            ' and this situation is on day 15, DataRetomada is day 20. With none later, it is
            ' NULL.
            stbSql.AppendLine(" (SELECT TOP 1 SEO2.DATA ")
            stbSql.AppendLine("  FROM SITUACAO_EXECUCAO_OBRA SEO2 ")
            stbSql.AppendLine("  INNER JOIN SITUACAO_OBRA SO ON(SO.ID = SEO2.ID_SITUACAO_OBRA) ")
            stbSql.AppendLine("  WHERE SEO2.ID_OBRA = SEO.ID_OBRA ")
            stbSql.AppendLine(String.Format("   AND SO.CODIGO = {0} ",
                                                CShort(8)))

            stbSql.AppendLine("    AND SEO2.DATA > SEO.DATA ")
            stbSql.AppendLine("  ORDER BY SEO2.DATA) AS DataRetomada ")

            stbSql.AppendLine(clsRep_Sicom_Modulo_Obras.RetornaSqlPadraoModuloObras())

            stbSql.AppendLine(" INNER JOIN SITUACAO_EXECUCAO_OBRA SEO ON(SEO.ID_OBRA = O.ID) ")
            ' Inner joins to the stoppage and reason tables mean a situation with no stoppage row
            ' yields no records at all.
            stbSql.AppendLine(" INNER JOIN PARALISACAO_OBRA PO ON(PO.ID_SITUACAO_EXECUCAO_OBRA = SEO.ID) ")
            stbSql.AppendLine(" INNER JOIN MOTIVO_PARALISACAO_OBRA MPO ON(MPO.ID = PO.ID_MOTIVO_PARALISACAO_OBRA) ")

            stbSql.AppendLine(String.Format(" INNER JOIN FINALIDADE_PROCESSO FP ON(FP.CD_PAIS = {0} ", pOpcoesFiltro.CodigoPais))
            stbSql.AppendLine(String.Format("                                  AND FP.CD_UF = {0} ", pOpcoesFiltro.CodigoUf))
            stbSql.AppendLine("                                   AND FP.CD_FINALIDADE_PROCESSO = PL.tpCompra) ")

            stbSql.AppendLine(" INNER JOIN FINALIDADE_PROCESSO_TCE FPT ON(FPT.PKID = FP.FK_FINALIDADE_PROCESSO_TCE) ")

            stbSql.AppendLine(String.Format(" WHERE C.cdUnidadeGestora = {0} ", pOpcoesFiltro.CodigoUnidadeGestora))

            ' The date window is applied to the stoppage date, not to the situation date.
            If (pSicomModuloObras.EnviarContratoPeriodoInformado = True) Then
                stbSql.AppendLine(String.Format("   AND ((YEAR(PO.DATA_PARALISACAO) < {0}) OR (YEAR(PO.DATA_PARALISACAO) = {1} AND MONTH(PO.DATA_PARALISACAO) <= {2})) ",
                                                pOpcoesFiltro.AnoReferencia,
                                                pOpcoesFiltro.AnoReferencia,
                                                pOpcoesFiltro.MesReferencia))
            Else
                stbSql.AppendLine(String.Format("   AND (YEAR(PO.DATA_PARALISACAO) = {0} AND MONTH(PO.DATA_PARALISACAO) = {1}) ",
                                                pOpcoesFiltro.AnoReferencia,
                                                pOpcoesFiltro.MesReferencia))
            End If

            stbSql.AppendLine(String.Format("   AND O.CODIGO = {0} ",
                                            pSicomModuloObras.CodigoObra))

            ' Matches the stoppage's situation link against the given ID; an ID with no stoppages
            ' returns an empty list.
            stbSql.AppendLine(String.Format("   and PO.ID_Situacao_Execucao_Obra = {0}",
                                            idSituacaoExecucaoObra))

            stbSql.AppendLine(String.Format("   AND FPT.CD_FINALIDADE_PROCESSO_TCE = {0} ",
                                            clsSQL.StringToSQL(CShort(1).ToString(), False)))

            stbSql.AppendLine(" ORDER BY O.CODIGO, PO.DATA_PARALISACAO ")

            Return stbSql.ToString()

        End Function

        ''' <summary>
        ''' Same read loop as the other classes, but it forwards idSituacaoExecucaoObra into the SQL
        ''' builder.
        ''' </summary>
        Public Function GerarDetalhamento(pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro,
                                          pSicomModuloObras As clsObj_Sicom_Modulo_Obras,
                                          idSituacaoExecucaoObra As Integer) As List(Of clsObj_Arquivo_CADOBRAS.Detalhamento21)
            'Recebe o filtro
            Dim lstDetalhamento As New List(Of clsObj_Arquivo_CADOBRAS.Detalhamento21)()

            Using oQuery As New clsQuery("", Nothing)
                oQuery.Open(_retornaSql(pOpcoesFiltro, pSicomModuloObras, idSituacaoExecucaoObra), -1)

                If oQuery.EOF = False Then
                    While oQuery.EOF = False

                        ' dataRetomada comes from the subquery column and can be NULL when work
                        ' has not resumed; the result depends on how AsDate reads it.
                        Dim oGerarDetalhamento = New clsObj_Arquivo_CADOBRAS.Detalhamento21() With
                        {
                            .SicomModulo = pSicomModuloObras,
                            .codOrgao = clsRep_Orgao_Unidade.RetornaCodigoOrgao(pOpcoesFiltro.UnidadeGestoraCP.CodigoUnidadeGestoraTce),
                            .codObra = oQuery.Field("CodigoObra").AsInteger,
                            .dataParalisacao = oQuery.Field("DataParalisacao").AsDate,
                            .motivoParalisacao = oQuery.Field("MotivoParalisacao").AsShort,
                            .dscOutrosParalisacao = oQuery.Field("DescricaoParalisacao").AsString,
                            .dataRetomada = oQuery.Field("DataRetomada").AsDate
                        }

                        lstDetalhamento.Add(oGerarDetalhamento)

                        oQuery.MoveNext()
                    End While
                End If

            End Using

            Return lstDetalhamento

        End Function


    End Class

    ''' <summary>
    ''' Produces one record per measurement of the obra, with its period, date and value.
    ''' </summary>
    Public Class Detalhamento30

        Private Shared Function _retornaSql(ByVal pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro,
                                            ByVal pSicomModuloObras As clsObj_Sicom_Modulo_Obras) As String

            Dim stbSql As New System.Text.StringBuilder(String.Empty)

            ' The measurement number is MO.CODIGO and is later read as a string. The type
            ' description is kept alongside the type code from TIPO_MEDICAO_OBRA.
            stbSql.AppendLine(" SELECT DISTINCT O.CODIGO AS CodigoObra, TMO.CODIGO AS TipoMedicao, MO.DESCRICAO_TIPO_MEDICAO AS DescricaoTipoMedicao, MO.CODIGO AS NumeroMedicao, ")
            stbSql.AppendLine("        MO.DESCRICAO AS DescricaoMedicao, MO.DATA_INICIO AS DataMedicaoDe, MO.DATA_FIM AS DataMedicaoAte, MO.DATA AS DataMedicao, MO.VALOR AS ValorMedicao ")

            stbSql.AppendLine(clsRep_Sicom_Modulo_Obras.RetornaSqlPadraoModuloObras())

            stbSql.AppendLine(" INNER JOIN MEDICAO_OBRA MO ON(MO.ID_OBRA = O.ID) ")
            stbSql.AppendLine(" INNER JOIN TIPO_MEDICAO_OBRA TMO ON(TMO.ID = MO.ID_TIPO_MEDICAO_OBRA) ")

            stbSql.AppendLine(String.Format(" INNER JOIN FINALIDADE_PROCESSO FP ON(FP.CD_PAIS = {0} ", pOpcoesFiltro.CodigoPais))
            stbSql.AppendLine(String.Format("                                  AND FP.CD_UF = {0} ", pOpcoesFiltro.CodigoUf))
            stbSql.AppendLine("                                   AND FP.CD_FINALIDADE_PROCESSO = PL.tpCompra) ")

            stbSql.AppendLine(" INNER JOIN FINALIDADE_PROCESSO_TCE FPT ON(FPT.PKID = FP.FK_FINALIDADE_PROCESSO_TCE) ")

            stbSql.AppendLine(String.Format(" WHERE C.cdUnidadeGestora = {0} ", pOpcoesFiltro.CodigoUnidadeGestora))

            ' The window uses the measurement date MO.DATA; the period start and end columns play
            ' no part in the filter.
            If (pSicomModuloObras.EnviarContratoPeriodoInformado = True) Then
                stbSql.AppendLine(String.Format("   AND ((YEAR(MO.DATA) < {0}) OR (YEAR(MO.DATA) = {1} AND MONTH(MO.DATA) <= {2})) ",
                                                pOpcoesFiltro.AnoReferencia,
                                                pOpcoesFiltro.AnoReferencia,
                                                pOpcoesFiltro.MesReferencia))
            Else
                stbSql.AppendLine(String.Format("   AND (YEAR(MO.DATA) = {0} AND MONTH(MO.DATA) = {1}) ",
                                                pOpcoesFiltro.AnoReferencia,
                                                pOpcoesFiltro.MesReferencia))
            End If

            stbSql.AppendLine(String.Format("   AND O.CODIGO = {0} ",
                                            pSicomModuloObras.CodigoObra))

            stbSql.AppendLine(String.Format("   AND FPT.CD_FINALIDADE_PROCESSO_TCE = {0} ",
                                            clsSQL.StringToSQL(CShort(1).ToString(), False)))

            ' Records come back per obra in ascending measurement date.
            stbSql.AppendLine(" ORDER BY O.CODIGO, MO.DATA ")

            Return stbSql.ToString()

        End Function


        Public Function GerarDetalhamento(pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro, pSicomModuloObras As clsObj_Sicom_Modulo_Obras) As List(Of clsObj_Arquivo_CADOBRAS.Detalhamento30)
            'Recebe o filtro
            Dim lstDetalhamento As New List(Of clsObj_Arquivo_CADOBRAS.Detalhamento30)()

            Using oQuery As New clsQuery("", Nothing)
                oQuery.Open(_retornaSql(pOpcoesFiltro, pSicomModuloObras), -1)

                If oQuery.EOF = False Then
                    While oQuery.EOF = False
                        ' Dates come through AsDate and the amount through AsDecimal. numMedicao
                        ' stays a string, while tipoMedicao is read as a short.
                        Dim oGerarDetalhamento = New clsObj_Arquivo_CADOBRAS.Detalhamento30() With
                        {
                            .SicomModulo = pSicomModuloObras,
                            .codOrgao = clsRep_Orgao_Unidade.RetornaCodigoOrgao(pOpcoesFiltro.UnidadeGestoraCP.CodigoUnidadeGestoraTce),
                            .codObra = oQuery.Field("CodigoObra").AsInteger,
                            .tipoMedicao = oQuery.Field("TipoMedicao").AsShort,
                            .dscTipoMedicaoOutros = oQuery.Field("DescricaoTipoMedicao").AsString,
                            .numMedicao = oQuery.Field("NumeroMedicao").AsString,
                            .dscMedicao = oQuery.Field("DescricaoMedicao").AsString,
                            .dataMedicaoDe = oQuery.Field("DataMedicaoDe").AsDate,
                            .dataMedicaoAte = oQuery.Field("DataMedicaoAte").AsDate,
                            .dataMedicao = oQuery.Field("DataMedicao").AsDate,
                            .vlMedicao = oQuery.Field("ValorMedicao").AsDecimal
                        }

                        lstDetalhamento.Add(oGerarDetalhamento)

                        oQuery.MoveNext()
                    End While
                End If

            End Using

            Return lstDetalhamento
        End Function


    End Class

    ''' <summary>
    ''' Unlike the other classes, it runs no query and needs no filter or obra.
    ''' </summary>
    Public Class Detalhamento99

        ''' <summary>
        ''' Returns a new, default-constructed record on every call, with nothing filled in here.
        ''' </summary>
        Public Function GerarDetalhamento() As clsObj_Arquivo_CADOBRAS.Detalhamento99

            Dim oGerarDetalhamento = New clsObj_Arquivo_CADOBRAS.Detalhamento99()

            Return oGerarDetalhamento
        End Function

    End Class

End Class
