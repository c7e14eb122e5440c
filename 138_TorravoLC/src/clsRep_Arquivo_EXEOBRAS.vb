' Builds the records of the EXEOBRAS file for one work: a shared SQL query selects that work's
' contracts for the reference month, and two nested classes turn its rows into record types 10 and
' 20. MontaSqlComum is the single query builder, and its two flags decide whether lot columns are
' computed and which process types are kept, so records 10 and 20 read disjoint sets of processes.
' Each GerarDetalhamento opens the query, maps every row, and picks contDecLicitacao from the
' row's consortium, credenciamento and unit-gestora columns. When nothing matches, a placeholder
' record is passed to clsPC_BaseArquivo.GerouOcorrencias and an empty list is returned.
' Detalhamento99 only returns a new record.
Imports System.Text
Imports Torravo.LC.clsRep_Sicom_Modulo_Obras

Public Class clsRep_Arquivo_EXEOBRAS

#Region "Métodos Comuns"

    ''' <summary>
    ''' Returns the SQL text shared by records 10 and 20, with every filter value written into the
    ''' text through String.Format rather than as a parameter. pGeraLote adds a per-process lot
    ''' count and the item's lot number; without it both are the constant 0.
    ''' pGeraProcessosLicitatorios picks the process-type conditions at the end, which apply only to
    ''' reference years 2021 and later, so earlier years get no process-type condition at all.
    ''' </summary>
    Public Shared Function MontaSqlComum(pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro, pSicomModuloObras As clsObj_Sicom_Modulo_Obras, _
                                         pGeraLote As Boolean, pGeraProcessosLicitatorios As Boolean) As String
        ' Name of the external database that holds MG_ParamLC_OrgaoUnidRespProc; it prefixes both
        ' references to that table below.
        Dim nomeBase As String = clsTceMg.RetornaNomeBaseUEMcetil_MG

        Dim strSqlComum As New StringBuilder(String.Empty)
        strSqlComum.AppendLine(" SELECT DISTINCT C.dtAnoInstrumentoContratual AS AnoContrato, ")
        strSqlComum.AppendLine("                 C.nrInstrumentoContratual AS NumeroContrato, ")
        strSqlComum.AppendLine("                 O.CODIGO AS CodigoObra, ")
        strSqlComum.AppendLine("                 O.OBJETO_OBRA AS ObjetoObra, ")
        strSqlComum.AppendLine("                 O.LINK_DOCUMENTOS AS LinkObra, ")
        strSqlComum.AppendLine("                 IAMG.cdOrgaoOrcamentario, ")
        strSqlComum.AppendLine("                 IAMG.cdUnidade, ")
        strSqlComum.AppendLine("                 IAMG.cdOrgaoOrcamentario, IAMG.cdUnidade, IAMG.cdDepartamento, ")
        strSqlComum.AppendLine("                 MT.CD_MODALIDADE_TCE AS CodigoModalidadeTce, ")
        strSqlComum.AppendLine("                 PL.cdTipoProcesso, ")
        strSqlComum.AppendLine("                 PL.IN_LICITACAO_CONSORCIO_PUBLICO, ")
        strSqlComum.AppendLine("                 PL.inCredenciamento, ")
        strSqlComum.AppendLine("                 PL.cdUnidadeGestora AS UG_PROCESSO, ")
        strSqlComum.AppendLine("                 C.cdUnidadeGestora AS UG_CONTRATO, ")
        strSqlComum.AppendLine("                 UF.sgUF, ")

        ' No comma follows NumeroLote in either branch, so the text appended next must begin with
        ' the FROM clause.
        If pGeraLote Then
            ' Counts distinct lots across all items of the process; Detalhamento10 sets nroLote
            ' only when this count exceeds 1.
            strSqlComum.AppendLine("            (SELECT COUNT(DISTINCT I.Lote) ")
            strSqlComum.AppendLine("               FROM ItemObjeto I ")
            strSqlComum.AppendLine("              WHERE I.ID_PROCESSOLICITATORIO = PL.PKID) AS QuantidadeLotes, ")
            strSqlComum.AppendLine("             IO.LOTE AS NumeroLote ")
        Else
            strSqlComum.AppendLine("             0 AS QuantidadeLotes, ")
            strSqlComum.AppendLine("             0 AS NumeroLote ")
        End If

        ' Shared FROM/JOIN text from RetornaSqlPadraoModuloObras; it has to define the aliases C,
        ' O and PL used throughout, and IO when pGeraLote is True.
        strSqlComum.AppendLine(RetornaSqlPadraoModuloObras)

        strSqlComum.AppendLine(" LEFT JOIN PROCESSOLICITATORIO_COMPLEMENTO PC ON(PC.FK_PROCESSOLICITATORIO = PL.PKID) ")
        strSqlComum.AppendLine(" LEFT JOIN PROCESSOLICITATORIO_TCE_MG PC_TCE ON(PC_TCE.ID_PROCESSOLICITATORIO = PL.PKID) ")

        ' Matches the MODALIDADE row whose flags all equal the process's own. A missing complement
        ' row counts as non-electronic through COALESCE to 0. Because this is an INNER JOIN, a
        ' process with no matching modality drops out of both records.
        strSqlComum.AppendLine(" INNER JOIN MODALIDADE MO ON MO.CD_TIPO_PROCESSO = PL.cdTipoProcesso ")
        strSqlComum.AppendLine("                         AND MO.CD_TIPO_MODALIDADE = PL.cdTipoModalidade ")
        strSqlComum.AppendLine("                         AND MO.FL_REGISTRO_PRECO = PL.inRegistroPreco ")
        strSqlComum.AppendLine("                         AND MO.FL_CREDENCIAMENTO = PL.inCredenciamento ")
        strSqlComum.AppendLine("                         AND MO.FL_PREGAO_ELETRONICO = PL.inPregaoEletronico ")
        strSqlComum.AppendLine("                         AND MO.FL_CONCESSAO = PL.idConcessao ")
        strSqlComum.AppendLine("                         AND MO.FL_ELETRONICA = COALESCE(PC.IN_ELETRONICA, 0) ")
        strSqlComum.AppendLine("                         AND MO.ID_LEI_LICITACAO = PL.ID_LEI_LICITACAO ")

        strSqlComum.AppendLine(" INNER JOIN MODALIDADE_TCE MT ON MT.PKID = MO.FK_MODALIDADE_TCE ")

        ' The process purpose is resolved for the filter's country and state. Only purposes whose
        ' TCE code is 1 survive the WHERE clause further down.
        strSqlComum.AppendLine(String.Format(" INNER JOIN FINALIDADE_PROCESSO FP ON(FP.CD_PAIS = {0} ", pOpcoesFiltro.CodigoPais))
        strSqlComum.AppendLine(String.Format("                                  AND FP.CD_UF = {0} ", pOpcoesFiltro.CodigoUf))
        strSqlComum.AppendLine("                                   AND FP.CD_FINALIDADE_PROCESSO = PL.tpCompra) ")
        strSqlComum.AppendLine(" INNER JOIN FINALIDADE_PROCESSO_TCE FPT ON(FPT.PKID = FP.FK_FINALIDADE_PROCESSO_TCE) ")

        ' Optional budget-unit parameters for the process's unit gestora, purpose and reference
        ' year. The subquery keeps only the lowest cdUnidade among matching rows, so rows for
        ' other units of the same combination do not multiply the result.
        strSqlComum.AppendLine(String.Format(" LEFT JOIN {0}..MG_ParamLC_OrgaoUnidRespProc IAMG ON(    IAMG.cdOrgao = PL.cdUnidadeGestora ", nomeBase))
        strSqlComum.AppendLine("                                                                           AND IAMG.cdFinalidade = PL.tpCompra ")
        strSqlComum.AppendLine(String.Format("                                                                          AND IAMG.exercicio = {0}) ", pOpcoesFiltro.AnoReferencia))
        strSqlComum.AppendLine("                                                                           AND IAMG.cdUnidade = ( SELECT TOP 1 IAMG2.cdUnidade ")
        strSqlComum.AppendLine(String.Format("                                                                                                 FROM {0}..MG_ParamLC_OrgaoUnidRespProc IAMG2 ", nomeBase))
        strSqlComum.AppendLine("                                                                                                  WHERE IAMG2.cdOrgao = IAMG.cdOrgao ")
        strSqlComum.AppendLine("                                                                                                    And IAMG2.cdFinalidade = IAMG.cdFinalidade ")
        strSqlComum.AppendLine("                                                                                                    And IAMG2.exercicio = IAMG.exercicio ")
        strSqlComum.AppendLine("                                                                                                  ORDER BY IAMG2.cdUnidade) ")
        strSqlComum.AppendLine(" LEFT JOIN CONTRATO_TCE_MG CC ON(CC.ID_CONTRATO = C.PKID) ")
        strSqlComum.AppendLine(" LEFT JOIN TIPO_CADASTRO_LICITACAO_TCE TCL_TCE ON(TCL_TCE.ID = CC.ID_TIPO_CADASTRO_LICITACAO_TCE) ")
        ' Chain from the managing body's CNPJ to its municipality and then its state, feeding
        ' sgUF, which Detalhamento10 compares with "MG" for carona processes. Every link is a LEFT
        ' JOIN, so rows without a managing body are kept.
        strSqlComum.AppendLine(" LEFT JOIN ORGAO_GERENCIADOR_CARONA ORGAOCARONA ON ORGAOCARONA.NR_CNPJ = PC.CNPJ_ORGAO_GERENCIADOR")
        strSqlComum.AppendLine(" LEFT JOIN MUNICIPIO MUNI ON MUNI.FK_MUNICIPIO_IBGE = ORGAOCARONA.CD_IBGE")
        strSqlComum.AppendLine(" LEFT JOIN UNIDADEFEDERACAO UF ON UF.cdPais = MUNI.cdPais")
        strSqlComum.AppendLine("                              AND UF.cdUF = MUNI.cdUF ")

        ' Restricts the result to contracts of the filter's unit gestora and to the single work
        ' being generated.
        strSqlComum.AppendLine(String.Format(" WHERE C.cdUnidadeGestora = {0} ", pOpcoesFiltro.CodigoUnidadeGestora))

        strSqlComum.AppendLine(String.Format("   AND O.CODIGO = {0} ", pSicomModuloObras.CodigoObra))

        ' Period filter. With EnviarContratoPeriodoInformado, the contract's stored generation
        ' year and month must match and TCL_TCE.CODIGO must be 1; otherwise the signature date
        ' decides. Example: AnoReferencia 2023 and MesReferencia 5 without the flag keep contracts
        ' whose dtAssinaturaContratada falls in May 2023.
        If pSicomModuloObras.EnviarContratoPeriodoInformado Then
            strSqlComum.AppendLine(String.Format("   AND (CC.ANO_GERACAO_OBRAS  = {0} AND CC.MES_GERACAO_OBRAS = {1} AND TCL_TCE.CODIGO = {2} )", _
                                                 pOpcoesFiltro.AnoReferencia, _
                                                 pOpcoesFiltro.MesReferencia, _
                                                 1))
        Else
            strSqlComum.AppendLine(String.Format("   AND (YEAR(C.dtAssinaturaContratada) = {0} AND MONTH(C.dtAssinaturaContratada) = {1} )", _
                                         pOpcoesFiltro.AnoReferencia, _
                                         pOpcoesFiltro.MesReferencia))
        End If

        ' The literal 1 goes through clsSQL.StringToSQL before being compared with the TCE purpose
        ' code.
        strSqlComum.AppendLine(String.Format("   AND FPT.CD_FINALIDADE_PROCESSO_TCE = {0} ", Global.[AS].Comum.clsSQL.StringToSQL((1).ToString, False)))


        ' Process-type split between the records for 2021. Record 10 takes cdTipoProcesso 4 and
        ' above, and record 20 takes types 1 and 2, plus type 3 when inCredenciamento is not 4. A
        ' type 3 process with credenciamento 4 falls in neither record.
        If pOpcoesFiltro.AnoReferencia = 2021 Then
            If pGeraProcessosLicitatorios Then
                strSqlComum.AppendLine(String.Format(" AND PL.cdTipoProcesso >= {0} ", 4))
            Else
                strSqlComum.AppendLine(String.Format(" AND ((PL.cdTipoProcesso = {0})", 1))
                strSqlComum.AppendLine(String.Format("   OR (PL.cdTipoProcesso = {0})", 2))
                strSqlComum.AppendLine(String.Format("   OR (PL.cdTipoProcesso = {0} AND PL.inCredenciamento <> {1}))", 3, 4))
            End If
        ElseIf pOpcoesFiltro.AnoReferencia >= 2022 Then
            If pGeraProcessosLicitatorios Then
                strSqlComum.AppendLine(String.Format(" AND (PL.cdTipoProcesso >= {0}", 4))
                strSqlComum.AppendLine("   OR PL.IN_LICITACAO_CONSORCIO_PUBLICO = 1)")
            Else
                strSqlComum.AppendLine(String.Format(" AND ((PL.cdTipoProcesso = {0})", 1))
                strSqlComum.AppendLine(String.Format("   OR (PL.cdTipoProcesso = {0})", 2))
                strSqlComum.AppendLine(String.Format("   OR (PL.cdTipoProcesso = {0} AND PL.inCredenciamento <> {1}))", 3, 4))
                strSqlComum.AppendLine(" AND PL.IN_LICITACAO_CONSORCIO_PUBLICO <> 1")
            End If
        End If


        Return strSqlComum.ToString
    End Function
#End Region

#Region "Detalhamento 10"
    Class Detalhamento10

        ''' <summary>
        ''' Builds record 10 rows using the record-10 process types, requesting lot data only for
        ''' reference years 2021 onward. codUnidadeSub and codUnidadeSubResp come from the same call
        ''' on the same three columns. Process year and number come from pSicomModuloObras, not from
        ''' the query.
        ''' </summary>
        Function GerarDetalhamento(pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro, _
                                   pSicomModuloObras As clsObj_Sicom_Modulo_Obras) As List(Of clsObj_Arquivo_EXEOBRAS.Detalhamento_10)

            Dim listaDetalhamento As New List(Of clsObj_Arquivo_EXEOBRAS.Detalhamento_10)

            Dim objExeobrasDetalhe10 As clsObj_Arquivo_EXEOBRAS.Detalhamento_10

            Using qry As New Global.[AS].Comum.clsQuery

                qry.Open(MontaSqlComum(pOpcoesFiltro,
                                       pSicomModuloObras,
                                       (pOpcoesFiltro.AnoReferencia >= 2021),
                                       True))

                ' With no rows the Else branch runs instead of the loop, so the returned list
                ' stays empty.
                If Not qry.EOF Then
                    Do While Not qry.EOF

                        objExeobrasDetalhe10 = New clsObj_Arquivo_EXEOBRAS.Detalhamento_10 With {
                            .SicomModulo = pSicomModuloObras,
                            .OpcoesFiltro = pOpcoesFiltro,
                            .codOrgao = clsRep_Orgao_Unidade.RetornaCodigoOrgao(pOpcoesFiltro.UnidadeGestoraCP.CodigoUnidadeGestoraTce),
                            .codUnidadeSub = clsRep_Orgao_Unidade.RetornaCodigoUnidade(pOpcoesFiltro.ParametrosCpUtilizaDepartamento,
                                                                                       qry.Field("cdOrgaoOrcamentario").AsInteger,
                                                                                       qry.Field("cdUnidade").AsInteger,
                                                                                       qry.Field("cdDepartamento").AsInteger),
                            .nroContrato = qry.Field("NumeroContrato").AsString,
                            .exercicioContrato = qry.Field("AnoContrato").AsShort,
                            .exercicioLicitacao = pSicomModuloObras.AnoProcesso,
                            .nroProcessoLicitatorio = pSicomModuloObras.NumeroProcesso.ToString,
                            .codUnidadeSubResp = clsRep_Orgao_Unidade.RetornaCodigoUnidade(pOpcoesFiltro.ParametrosCpUtilizaDepartamento,
                                                                                       qry.Field("cdOrgaoOrcamentario").AsInteger,
                                                                                       qry.Field("cdUnidade").AsInteger,
                                                                                       qry.Field("cdDepartamento").AsInteger),
                            .codObra = qry.Field("CodigoObra").AsInteger,
                            .Objeto = qry.Field("ObjetoObra").AsString,
                            .linkObra = qry.Field("LinkObra").AsString
                        }


                        ' A lot number is reported only when the process has more than one lot.
                        ' With lots 1 and 2, QuantidadeLotes is 2 and nroLote takes IO.LOTE; a
                        ' single lot leaves nroLote unset. Before 2021 the query returns 0, so
                        ' nroLote is never set.
                        If qry.Field("QuantidadeLotes").AsInteger > 1 Then
                            objExeobrasDetalhe10.nroLote = qry.Field("NumeroLote").AsShort
                        End If


                        Dim ugMesmaUGProcessoContrato As Boolean = (qry.Field("UG_PROCESSO").AsShort = qry.Field("UG_CONTRATO").AsShort)

                        ' Order matters: the consortium flag wins over credenciamento, and carona
                        ' wins over the unit-gestora comparison. A carona process whose managing
                        ' body's state is not "MG" gets 9, and one in "MG" gets 4. Otherwise the
                        ' code is 2 when process and contract share a unit gestora, else 5.
                        If qry.Field("IN_LICITACAO_CONSORCIO_PUBLICO").AsInteger = 1 Then
                            objExeobrasDetalhe10.contDecLicitacao = 8

                        ElseIf qry.Field("inCredenciamento").AsEnum(Of Global.[AS].Comum.modEnuProcessoLC.enuTipoCredenciamento) = Global.[AS].Comum.modEnuProcessoLC.enuTipoCredenciamento.CARONA Then

                            If qry.Field("sgUF").AsString <> "MG" Then
                                objExeobrasDetalhe10.contDecLicitacao = 9
                            Else
                                objExeobrasDetalhe10.contDecLicitacao = 4
                            End If
                        ElseIf ugMesmaUGProcessoContrato Then
                            objExeobrasDetalhe10.contDecLicitacao = 2
                        Else
                            objExeobrasDetalhe10.contDecLicitacao = 5
                        End If


                        listaDetalhamento.Add(objExeobrasDetalhe10)

                        qry.MoveNext()
                    Loop
                Else
                    ' Placeholder built from pSicomModuloObras with fixed codes "1". It is only
                    ' handed to GerouOcorrencias with the filter and is never added to the
                    ' returned list.
                    objExeobrasDetalhe10 = New clsObj_Arquivo_EXEOBRAS.Detalhamento_10 With {
                            .SicomModulo = Nothing,
                            .OpcoesFiltro = Nothing,
                            .codOrgao = "1",
                            .codUnidadeSub = "1",
                            .nroContrato = pSicomModuloObras.NumeroContrato.ToString,
                            .exercicioContrato = pSicomModuloObras.AnoContrato,
                            .codObra = pSicomModuloObras.CodigoObra,
                            .Objeto = pSicomModuloObras.ObjetoObra,
                            .linkObra = ""
                                                        }

                    clsPC_BaseArquivo.GerouOcorrencias(objExeobrasDetalhe10, pOpcoesFiltro)
                End If
            End Using

            Return listaDetalhamento

        End Function

    End Class


#End Region

#Region "Detalhamento 20"
    Class Detalhamento20

        ''' <summary>
        ''' Same flow as record 10 but with no lot columns and the record-20 process types; it also
        ''' fills tipoProcesso from the TCE modality code.
        ''' </summary>
        Function GerarDetalhamento(pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro, _
                                   pSicomModuloObras As clsObj_Sicom_Modulo_Obras) As List(Of clsObj_Arquivo_EXEOBRAS.Detalhamento_20)

            Dim listaDetalhamento As New List(Of clsObj_Arquivo_EXEOBRAS.Detalhamento_20)

            Dim objExeobrasDetalhe20 As clsObj_Arquivo_EXEOBRAS.Detalhamento_20

            Using qry As New Global.[AS].Comum.clsQuery

                qry.Open(MontaSqlComum(pOpcoesFiltro,
                                       pSicomModuloObras,
                                       False,
                                       False))

                If Not qry.EOF Then
                    Do While Not qry.EOF

                        objExeobrasDetalhe20 = New clsObj_Arquivo_EXEOBRAS.Detalhamento_20 With {
                            .SicomModulo = pSicomModuloObras,
                            .OpcoesFiltro = pOpcoesFiltro,
                            .codOrgao = clsRep_Orgao_Unidade.RetornaCodigoOrgao(pOpcoesFiltro.UnidadeGestoraCP.CodigoUnidadeGestoraTce),
                            .codUnidadeSub = clsRep_Orgao_Unidade.RetornaCodigoUnidade(pOpcoesFiltro.ParametrosCpUtilizaDepartamento,
                                                                                       qry.Field("cdOrgaoOrcamentario").AsInteger,
                                                                                       qry.Field("cdUnidade").AsInteger,
                                                                                       qry.Field("cdDepartamento").AsInteger),
                            .nroContrato = qry.Field("NumeroContrato").AsString,
                            .exercicioContrato = qry.Field("AnoContrato").AsShort,
                            .exercicioProcesso = pSicomModuloObras.AnoProcesso,
                            .nroProcesso = pSicomModuloObras.NumeroProcesso.ToString,
                            .codUnidadeSubResp = clsRep_Orgao_Unidade.RetornaCodigoUnidade(pOpcoesFiltro.ParametrosCpUtilizaDepartamento,
                                                                                       qry.Field("cdOrgaoOrcamentario").AsInteger,
                                                                                       qry.Field("cdUnidade").AsInteger,
                                                                                       qry.Field("cdDepartamento").AsInteger),
                            .tipoProcesso = qry.Field("CodigoModalidadeTce").AsShort,
                            .codObra = qry.Field("CodigoObra").AsInteger,
                            .Objeto = qry.Field("ObjetoObra").AsString,
                            .linkObra = qry.Field("LinkObra").AsString
                        }


                        ' Equals on the two Short values gives the same result as = in
                        ' Detalhamento10. A shared unit gestora yields 3, and different ones yield
                        ' 6.
                        Dim ugMesmaUGProcessoContrato As Boolean = (qry.Field("UG_PROCESSO").AsShort.Equals(qry.Field("UG_CONTRATO").AsShort))

                        If ugMesmaUGProcessoContrato Then
                            objExeobrasDetalhe20.contDecLicitacao = 3
                        Else
                            objExeobrasDetalhe20.contDecLicitacao = 6
                        End If

                        listaDetalhamento.Add(objExeobrasDetalhe20)

                        qry.MoveNext()
                    Loop
                Else
                    ' Same placeholder reporting as in record 10; the returned list stays empty.
                    objExeobrasDetalhe20 = New clsObj_Arquivo_EXEOBRAS.Detalhamento_20 With {
                            .SicomModulo = Nothing,
                            .OpcoesFiltro = Nothing,
                            .codOrgao = "1",
                            .codUnidadeSub = "1",
                            .nroContrato = pSicomModuloObras.NumeroContrato.ToString,
                            .exercicioContrato = pSicomModuloObras.AnoContrato,
                            .codObra = pSicomModuloObras.CodigoObra,
                            .Objeto = pSicomModuloObras.ObjetoObra,
                            .linkObra = ""
                                                        }

                    clsPC_BaseArquivo.GerouOcorrencias(objExeobrasDetalhe20, pOpcoesFiltro)
                End If
            End Using

            Return listaDetalhamento

        End Function

    End Class


#End Region

#Region "Detalhamento 99"
    Class Detalhamento99
        ''' <summary>
        ''' Returns a new record 99 without touching the database.
        ''' </summary>
        Public Function GerarDetalhamento() As clsObj_Arquivo_EXEOBRAS.Detalhamento_99

            Dim objDetalhamento99 = New clsObj_Arquivo_EXEOBRAS.Detalhamento_99

            Return objDetalhamento99
        End Function

    End Class
#End Region


End Class
