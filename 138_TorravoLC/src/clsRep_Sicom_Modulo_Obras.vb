' Builds and runs the SQL that lists homologated procurement processes for the works module
' report, turning each row into a clsObj_Sicom_Modulo_Obras. RetornaLista is the only method here
' that executes SQL: it asks _retornaSql for the statement, which always includes the
' contracted-work branch and, when ExibirProcessosSemContrato is set, unions two more branches for
' processes with works but no contract and processes with neither. All three branches must return
' the same twelve columns in the same order, which is why the later ones select literal zeros and
' an empty string for the contract, work and generation fields. RetornaSqlPadraoModuloObras stands
' apart and returns only a FROM/JOIN fragment for callers to complete.
Imports System.Text
Imports [AS].Comum
Imports VBLibrary

Public Class clsRep_Sicom_Modulo_Obras

    ''' <summary>
    ''' Joins the branches with UNION rather than UNION ALL, so a row that comes out identical from
    ''' two branches appears once, on top of each branch's own DISTINCT.
    ''' </summary>
    Private Shared Function _retornaSql(pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro) As String
        Dim vSQL As New StringBuilder(String.Empty)

        vSQL.AppendLine(_retornaSqlProcessosComCadastroObraComCadastroContrato(pOpcoesFiltro))

        ' Without this flag only processes reached through a contract are listed; with it the
        ' result widens to processes that have no contract of instrument type 1.
        If pOpcoesFiltro.ExibirProcessosSemContrato Then
            vSQL.AppendLine(" UNION ")
            vSQL.AppendLine(_retornaSqlProcessosComCadastroObraSemCadastroContrato(pOpcoesFiltro))
            vSQL.AppendLine(" UNION ")
            vSQL.AppendLine(_retornaSqlProcessosSemCadastroObraSemCadastroContrato(pOpcoesFiltro))
        End If

        Return vSQL.ToString
    End Function
    ''' <summary>
    ''' Reaches works from contracts of instrument type 1 through the contract items' lot and item
    ''' numbers. Works and their responsible, execution, stoppage and measurement rows are LEFT
    ''' joined, so a contract with no linked work still appears, with a NULL work code, when its own
    ''' signature date qualifies.
    ''' </summary>
    Private Shared Function _retornaSqlProcessosComCadastroObraComCadastroContrato(pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro) As String
        Dim vSQL As New StringBuilder(String.Empty)

        vSQL.AppendLine(" SELECT DISTINCT PL.dtAnoProcesso AS AnoProcesso, PL.nrProcesso AS NumeroProcesso, PL.nrModalidade AS NumeroModalidade, ")
        vSQL.AppendLine("        MT.DS_MODALIDADE_TCE AS DescricaoModalidadeTce, C.dtAnoInstrumentoContratual AS AnoContrato, C.nrInstrumentoContratual ")
        vSQL.AppendLine("        AS NumeroContrato, O.CODIGO AS CodigoObra, O.OBJETO_OBRA AS ObjetoObra, FP.DS_FINALIDADE_PROCESSO AS DescricaoFinalidade, ")
        ' COALESCE turns a missing CONTRATO_TCE_MG row into 0 for generation year, month and send
        ' type, so RetornaLista can read them with AsInteger.
        vSQL.AppendLine("        COALESCE(CC.ANO_GERACAO_OBRAS, 0) AS AnoGeracao, COALESCE(CC.MES_GERACAO_OBRAS, 0) AS MesGeracao, COALESCE(TCL_TCE.CODIGO, 0) AS CodigoTipoEnvioTce ")
        vSQL.AppendLine(" FROM PROCESSOLICITATORIO PL ")

        'Join Contrato
        vSQL.AppendLine(" INNER JOIN INSTRUMENTOCONTRATUAL IC ON(IC.ID_PROCESSOLICITATORIO = PL.PKID ")
        vSQL.AppendLine(String.Format("                                   AND IC.tpInstrumentoContratual = {0}) ", CType(1, Short)))

        vSQL.AppendLine(" INNER JOIN CONTRATO C ON (C.ID_INSTRUMENTOCONTRATUAL = IC.ID) ")
        ' One contract can yield many rows here, one per item and again per responsible, stoppage
        ' or measurement row below; the DISTINCT on the SELECT collapses them because only
        ' process, contract and work columns are selected.
        vSQL.AppendLine(" INNER JOIN CONTRATO_ITEM CI ON(CI.ID_CONTRATO = C.PKID)  ")

        'joins do item do objeto
        vSQL.AppendLine(" INNER JOIN ITEMOBJETO IO ON(IO.ID_PROCESSOLICITATORIO = PL.PKID ")
        vSQL.AppendLine("                         AND IO.cdTipoProcesso = PL.cdTipoProcesso ")
        vSQL.AppendLine("                        AND IO.Lote = CI.NR_LOTE ")
        vSQL.AppendLine("                        AND IO.nrItem = CI.NR_ITEM) ")

        vSQL.AppendLine(" LEFT JOIN ITEM_VINCULADO_OBRA IVO ON(IVO.ID_ITEM_EDITAL = IO.ID) ")
        vSQL.AppendLine(" LEFT JOIN OBRA O ON(O.ID = IVO.ID_OBRA) ")

        vSQL.AppendLine(" LEFT JOIN RESPONSAVEL_OBRA RO ON(RO.ID_OBRA = O.ID) ")
        vSQL.AppendLine(" LEFT JOIN SITUACAO_EXECUCAO_OBRA SEO ON(SEO.ID_OBRA = O.ID) ")
        vSQL.AppendLine(" LEFT JOIN PARALISACAO_OBRA PO ON(PO.ID_SITUACAO_EXECUCAO_OBRA = SEO.ID) ")
        vSQL.AppendLine(" LEFT JOIN MEDICAO_OBRA ME ON(ME.ID_OBRA = O.ID) ")

        'Join processo
        vSQL.AppendLine(" LEFT JOIN PROCESSOLICITATORIO_COMPLEMENTO PC ON(PC.FK_PROCESSOLICITATORIO = PL.PKID) ")
        vSQL.AppendLine(" LEFT JOIN PROCESSOLICITATORIO_TCE_MG PC_TCE ON(PC_TCE.ID_PROCESSOLICITATORIO = PL.PKID) ")
        vSQL.AppendLine(" INNER JOIN MODALIDADE MO ON MO.CD_TIPO_PROCESSO = PL.cdTipoProcesso ")
        vSQL.AppendLine("                         AND MO.CD_TIPO_MODALIDADE = PL.cdTipoModalidade ")
        vSQL.AppendLine("                         AND MO.FL_REGISTRO_PRECO = PL.inRegistroPreco ")
        vSQL.AppendLine("                         AND MO.FL_CREDENCIAMENTO = PL.inCredenciamento ")
        vSQL.AppendLine("                         AND MO.FL_PREGAO_ELETRONICO = PL.inPregaoEletronico ")
        vSQL.AppendLine("                         AND MO.FL_CONCESSAO = PL.idConcessao ")
        ' PC is LEFT joined, so a process with no complement row matches the modality whose
        ' electronic flag is 0.
        vSQL.AppendLine("                         AND MO.FL_ELETRONICA = COALESCE(PC.IN_ELETRONICA, 0) ")
        vSQL.AppendLine("                         AND MO.ID_LEI_LICITACAO = PL.ID_LEI_LICITACAO ")

        vSQL.AppendLine(" INNER JOIN MODALIDADE_TCE MT ON MT.PKID = MO.FK_MODALIDADE_TCE ")

        ' Country and state come from the filter, so the purpose lookup is per jurisdiction; a
        ' process whose tpCompra has no entry for them is dropped by this INNER JOIN.
        vSQL.AppendLine(String.Format(" INNER JOIN FINALIDADE_PROCESSO FP ON(FP.CD_PAIS = {0} ", pOpcoesFiltro.CodigoPais))
        vSQL.AppendLine(String.Format("                                  AND FP.CD_UF = {0} ", pOpcoesFiltro.CodigoUf))
        vSQL.AppendLine("                                   AND FP.CD_FINALIDADE_PROCESSO = PL.tpCompra) ")

        vSQL.AppendLine(" INNER JOIN FINALIDADE_PROCESSO_TCE FPT ON(FPT.PKID = FP.FK_FINALIDADE_PROCESSO_TCE) ")

        vSQL.AppendLine(" LEFT JOIN CONTRATO_TCE_MG CC ON(CC.ID_CONTRATO = C.PKID) ")
        vSQL.AppendLine(" LEFT JOIN TIPO_CADASTRO_LICITACAO_TCE TCL_TCE ON(TCL_TCE.ID = CC.ID_TIPO_CADASTRO_LICITACAO_TCE) ")

        ' A row qualifies when the contract belongs to the filter's management unit and one of
        ' these holds: the signature, a responsible's start, an execution status, a stoppage or a
        ' measurement falls in the reference month, or the contract was already generated in that
        ' month with send type 1. Each event test also demands the event month be at or after the
        ' stored generation month (0/0 when none). Example with reference Y/5: generation Y/3 and
        ' a signature in Y/5 passes since the years match and 5 >= 3; with generation Y/6 it
        ' fails.
        vSQL.AppendLine(" WHERE PL.dtHomologacao IS NOT NULL ")
        vSQL.AppendLine(String.Format("  AND (C.cdUnidadeGestora = {0} ", pOpcoesFiltro.CodigoUnidadeGestora))
        vSQL.AppendLine(String.Format("   AND ((YEAR(C.dtAssinaturaContratada) = {0} AND MONTH(C.dtAssinaturaContratada) = {1} AND (YEAR(C.dtAssinaturaContratada) > COALESCE(CC.ANO_GERACAO_OBRAS, 0) OR (YEAR(C.dtAssinaturaContratada) = COALESCE(CC.ANO_GERACAO_OBRAS, 0) AND MONTH(C.dtAssinaturaContratada) >= COALESCE(CC.MES_GERACAO_OBRAS, 0))) )", pOpcoesFiltro.AnoReferencia, pOpcoesFiltro.MesReferencia))
        ' Keeps contracts already generated for exactly the reference month with send type code 1
        ' whatever their event dates, so regenerating a month lists them again.
        vSQL.AppendLine(String.Format("     OR (CC.ANO_GERACAO_OBRAS  = {0} AND CC.MES_GERACAO_OBRAS = {1} AND TCL_TCE.CODIGO = {2} )", pOpcoesFiltro.AnoReferencia, pOpcoesFiltro.MesReferencia, CType(1, Short)))
        vSQL.AppendLine(String.Format("     OR (YEAR(RO.DATA_INICIO) = {0} AND MONTH(RO.DATA_INICIO) = {1} AND (YEAR(RO.DATA_INICIO) > COALESCE(CC.ANO_GERACAO_OBRAS, 0) OR (YEAR(RO.DATA_INICIO) = COALESCE(CC.ANO_GERACAO_OBRAS, 0) AND MONTH(RO.DATA_INICIO) >= COALESCE(CC.MES_GERACAO_OBRAS, 0))) )", pOpcoesFiltro.AnoReferencia, pOpcoesFiltro.MesReferencia))
        vSQL.AppendLine(String.Format("     OR (YEAR(SEO.DATA) = {0} AND MONTH(SEO.DATA) = {1} AND (YEAR(SEO.DATA) > COALESCE(CC.ANO_GERACAO_OBRAS, 0) OR (YEAR(SEO.DATA) = COALESCE(CC.ANO_GERACAO_OBRAS, 0) AND MONTH(SEO.DATA) >= COALESCE(CC.MES_GERACAO_OBRAS, 0))) )", pOpcoesFiltro.AnoReferencia, pOpcoesFiltro.MesReferencia))
        vSQL.AppendLine(String.Format("     OR (YEAR(PO.DATA_PARALISACAO) = {0} AND MONTH(PO.DATA_PARALISACAO) = {1} AND (YEAR(PO.DATA_PARALISACAO) > COALESCE(CC.ANO_GERACAO_OBRAS, 0) OR (YEAR(PO.DATA_PARALISACAO) = COALESCE(CC.ANO_GERACAO_OBRAS, 0) AND MONTH(PO.DATA_PARALISACAO) >= COALESCE(CC.MES_GERACAO_OBRAS, 0))) )", pOpcoesFiltro.AnoReferencia, pOpcoesFiltro.MesReferencia))
        ' The closing parentheses end this event test, the OR group of alternatives and the group
        ' opened with the management-unit test; changing any alternative must keep that balance or
        ' the unit filter stops applying to all of them.
        vSQL.AppendLine(String.Format("     OR (YEAR(ME.DATA) = {0} AND MONTH(ME.DATA) = {1} AND (YEAR(ME.DATA) > COALESCE(CC.ANO_GERACAO_OBRAS, 0) OR (YEAR(ME.DATA) = COALESCE(CC.ANO_GERACAO_OBRAS, 0) AND MONTH(ME.DATA) >= COALESCE(CC.MES_GERACAO_OBRAS, 0))) )))", pOpcoesFiltro.AnoReferencia, pOpcoesFiltro.MesReferencia))
        vSQL.AppendLine(String.Format("   AND FPT.CD_FINALIDADE_PROCESSO_TCE = '{0}' ", CType(1, Short)))
        vSQL.AppendLine(String.Format("   AND NOT (PL.cdTipoProcesso = {0} and inCredenciamento = {1})", CType(3, Short), CType(4, Short)))

        Return vSQL.ToString
    End Function
    ''' <summary>
    ''' Lists works tied directly to a process through OBRA.ID_PROCESSO_LICITATORIO that have no
    ''' linked item matching a contract item, emitting zeros for contract and generation columns so
    ''' the UNION lines up with the contracted branch.
    ''' </summary>
    Private Shared Function _retornaSqlProcessosComCadastroObraSemCadastroContrato(pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro) As String
        Dim vSQL As New StringBuilder(String.Empty)

        vSQL.AppendLine(" SELECT DISTINCT PL.dtAnoProcesso AS AnoProcesso, PL.nrProcesso AS NumeroProcesso, PL.nrModalidade AS NumeroModalidade, ")
        vSQL.AppendLine("        MT.DS_MODALIDADE_TCE AS DescricaoModalidadeTce, 0 AS AnoContrato, 0 ")
        vSQL.AppendLine("        AS NumeroContrato, O.CODIGO AS CodigoObra, O.OBJETO_OBRA AS ObjetoObra, FP.DS_FINALIDADE_PROCESSO AS DescricaoFinalidade, ")
        vSQL.AppendLine("        0 AS AnoGeracao, 0 AS MesGeracao, 0 AS CodigoTipoEnvioTce ")
        vSQL.AppendLine(" FROM PROCESSOLICITATORIO PL ")

        'Join OBJETO
        vSQL.AppendLine(" INNER JOIN OBRA O ON(O.ID_PROCESSO_LICITATORIO = PL.PKID ")
        ' The NOT EXISTS sits in the ON clause of an INNER JOIN, so it removes works exactly as a
        ' WHERE test would; a work with any contracted linked item is left to the contracted
        ' branch.
        vSQL.AppendLine("                 AND NOT EXISTS(SELECT IVO.ID ")
        vSQL.AppendLine("                                FROM ITEM_VINCULADO_OBRA IVO ")
        vSQL.AppendLine("                                INNER JOIN ITEMOBJETO IO ON(IO.ID = IVO.ID_ITEM_EDITAL) ")
        ' Contract items are matched by process year, type, number, lot and item rather than by
        ' contract id, so an item of any contract of the same process counts.
        vSQL.AppendLine("                                INNER JOIN CONTRATO_ITEM CI ON(CI.DT_ANO_PROCESSO = IO.dtAnoProcesso ")
        vSQL.AppendLine("                                                           AND CI.CD_TIPO_PROCESSO = IO.cdTipoProcesso ")
        vSQL.AppendLine("                                                           AND CI.NR_PROCESSO = IO.nrProcesso ")
        vSQL.AppendLine("                                                           AND CI.NR_LOTE = IO.Lote ")
        vSQL.AppendLine("                                                           AND CI.NR_ITEM = IO.nrItem) ")
        vSQL.AppendLine("                                WHERE IVO.ID_OBRA = O.ID)) ")

        'Join Processo

        vSQL.AppendLine(" LEFT JOIN PROCESSOLICITATORIO_COMPLEMENTO PC ON(PC.FK_PROCESSOLICITATORIO = PL.PKID) ")
        vSQL.AppendLine(" INNER JOIN MODALIDADE MO ON MO.CD_TIPO_PROCESSO = PL.cdTipoProcesso ")
        vSQL.AppendLine("                         AND MO.CD_TIPO_MODALIDADE = PL.cdTipoModalidade ")
        vSQL.AppendLine("                         AND MO.FL_REGISTRO_PRECO = PL.inRegistroPreco ")
        vSQL.AppendLine("                         AND MO.FL_CREDENCIAMENTO = PL.inCredenciamento ")
        vSQL.AppendLine("                         AND MO.FL_PREGAO_ELETRONICO = PL.inPregaoEletronico ")
        vSQL.AppendLine("                         AND MO.FL_CONCESSAO = PL.idConcessao ")
        vSQL.AppendLine("                         AND MO.FL_ELETRONICA = COALESCE(PC.IN_ELETRONICA, 0) ")
        vSQL.AppendLine("                         AND MO.ID_LEI_LICITACAO = PL.ID_LEI_LICITACAO ")

        vSQL.AppendLine(" INNER JOIN MODALIDADE_TCE MT ON MT.PKID = MO.FK_MODALIDADE_TCE ")

        vSQL.AppendLine(String.Format(" INNER JOIN FINALIDADE_PROCESSO FP ON(FP.CD_PAIS = {0} ", pOpcoesFiltro.CodigoPais))
        vSQL.AppendLine(String.Format("                                  AND FP.CD_UF = {0} ", pOpcoesFiltro.CodigoUf))
        vSQL.AppendLine("                                   AND FP.CD_FINALIDADE_PROCESSO = PL.tpCompra) ")

        vSQL.AppendLine(" INNER JOIN FINALIDADE_PROCESSO_TCE FPT ON(FPT.PKID = FP.FK_FINALIDADE_PROCESSO_TCE) ")

        ' Unlike the contracted branch there is no reference-month or management-unit test;
        ' selection rests on the filter's AnoProcesso lower bound and on excluding process type 1.
        vSQL.AppendLine(" WHERE PL.dtHomologacao IS NOT NULL ")
        vSQL.AppendLine(String.Format("  AND PL.dtAnoProcesso >= {0} ", pOpcoesFiltro.AnoProcesso))
        vSQL.AppendLine(String.Format("  AND PL.cdTipoProcesso <> {0} ", CType(1, Short)))
        vSQL.AppendLine(String.Format("  AND FPT.CD_FINALIDADE_PROCESSO_TCE = '{0}' ", CType(1, Short)))

        Return vSQL.ToString
    End Function
    ''' <summary>
    ''' Lists homologated processes that have no OBRA row pointing at them and no instrument of type
    ''' 1, emitting 0 for the work code and an empty ObjetoObra to keep the shared row shape.
    ''' </summary>
    Private Shared Function _retornaSqlProcessosSemCadastroObraSemCadastroContrato(pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro) As String
        Dim vSQL As New StringBuilder(String.Empty)

        vSQL.AppendLine(" SELECT DISTINCT PL.dtAnoProcesso AS AnoProcesso, PL.nrProcesso AS NumeroProcesso, PL.nrModalidade AS NumeroModalidade, ")
        vSQL.AppendLine("        MT.DS_MODALIDADE_TCE AS DescricaoModalidadeTce, 0 AS AnoContrato, 0 ")
        vSQL.AppendLine("        AS NumeroContrato, 0 AS CodigoObra, '' AS ObjetoObra, FP.DS_FINALIDADE_PROCESSO AS DescricaoFinalidade, ")
        vSQL.AppendLine("        0 AS AnoGeracao, 0 AS MesGeracao, 0 AS CodigoTipoEnvioTce ")
        vSQL.AppendLine(" FROM PROCESSOLICITATORIO PL ")

        vSQL.AppendLine(" LEFT JOIN PROCESSOLICITATORIO_COMPLEMENTO PC ON(PC.FK_PROCESSOLICITATORIO = PL.PKID) ")
        vSQL.AppendLine(" INNER JOIN MODALIDADE MO ON MO.CD_TIPO_PROCESSO = PL.cdTipoProcesso ")
        vSQL.AppendLine("                         AND MO.CD_TIPO_MODALIDADE = PL.cdTipoModalidade ")
        vSQL.AppendLine("                         AND MO.FL_REGISTRO_PRECO = PL.inRegistroPreco ")
        vSQL.AppendLine("                         AND MO.FL_CREDENCIAMENTO = PL.inCredenciamento ")
        vSQL.AppendLine("                         AND MO.FL_PREGAO_ELETRONICO = PL.inPregaoEletronico ")
        vSQL.AppendLine("                         AND MO.FL_CONCESSAO = PL.idConcessao ")
        vSQL.AppendLine("                         AND MO.FL_ELETRONICA = COALESCE(PC.IN_ELETRONICA, 0) ")
        vSQL.AppendLine("                         AND MO.ID_LEI_LICITACAO = PL.ID_LEI_LICITACAO ")

        vSQL.AppendLine(" INNER JOIN MODALIDADE_TCE MT ON MT.PKID = MO.FK_MODALIDADE_TCE ")

        vSQL.AppendLine(String.Format(" INNER JOIN FINALIDADE_PROCESSO FP ON(FP.CD_PAIS = {0} ", pOpcoesFiltro.CodigoPais))
        vSQL.AppendLine(String.Format("                                  AND FP.CD_UF = {0} ", pOpcoesFiltro.CodigoUf))
        vSQL.AppendLine("                                   AND FP.CD_FINALIDADE_PROCESSO = PL.tpCompra) ")

        vSQL.AppendLine(" INNER JOIN FINALIDADE_PROCESSO_TCE FPT ON(FPT.PKID = FP.FK_FINALIDADE_PROCESSO_TCE) ")

        vSQL.AppendLine(" WHERE PL.dtHomologacao IS NOT NULL ")
        vSQL.AppendLine("   AND NOT EXISTS(SELECT O.ID FROM OBRA O WHERE O.ID_PROCESSO_LICITATORIO = PL.PKID) ")
        vSQL.AppendLine(String.Format("  AND NOT EXISTS(SELECT IC.ID FROM INSTRUMENTOCONTRATUAL IC WHERE IC.ID_PROCESSOLICITATORIO = PL.PKID AND IC.tpInstrumentoContratual = {0}) ", CType(1, Short)))
        ' Same process-year lower bound, type exclusion and purpose code as the branch with works,
        ' so both optional branches cover the same range of processes.
        vSQL.AppendLine(String.Format("  AND PL.dtAnoProcesso >= {0} ", pOpcoesFiltro.AnoProcesso))
        vSQL.AppendLine(String.Format("  AND PL.cdTipoProcesso <> {0} ", CType(1, Short)))
        vSQL.AppendLine(String.Format("  AND FPT.CD_FINALIDADE_PROCESSO_TCE = '{0}' ", CType(1, Short)))


        Return vSQL.ToString
    End Function
    ''' <summary>
    ''' Runs the combined statement and maps each row, in query order, into a
    ''' clsObj_Sicom_Modulo_Obras; when the query returns nothing the new empty list is returned,
    ''' never Nothing. The management unit is taken from the filter, not the row, so rows from the
    ''' branches without a contract still carry it.
    ''' </summary>
    Public Shared Function RetornaLista(pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro) As List(Of clsObj_Sicom_Modulo_Obras)
        Dim vRetorno As New List(Of clsObj_Sicom_Modulo_Obras)
        Using vQuery As New clsQuery(_retornaSql(pOpcoesFiltro), Nothing)
            vQuery.Open("", -1)

            If Not vQuery.Empty Then

                vQuery.Iterate(
                  Sub()
                      ' True only when generation year and month both equal the reference and the
                      ' send type is CadastroInicial; rows from the two optional branches hold 0
                      ' in all three columns, so they match only if the reference and
                      ' CadastroInicial are all 0.
                      Dim vPossuiEnvioNoMesAtual As Boolean = vQuery.Field("AnoGeracao").AsInteger = pOpcoesFiltro.AnoReferencia And vQuery.Field("MesGeracao").AsInteger = pOpcoesFiltro.MesReferencia And vQuery.Field("CodigoTipoEnvioTce").AsInteger = CShort(clsTceMg.enuTipoCadastroLicitacao.CadastroInicial)
                      ' Field names here must match the column aliases of every branch; renaming
                      ' an alias in one branch breaks both the UNION and this mapping.
                      Dim vItem As New clsObj_Sicom_Modulo_Obras(vQuery.Field("AnoProcesso").AsShort,
                                                               vQuery.Field("NumeroProcesso").AsInteger,
                                                               vQuery.Field("NumeroModalidade").AsInteger,
                                                               vQuery.Field("DescricaoModalidadeTce").AsString,
                                                               pOpcoesFiltro.CodigoUnidadeGestora,
                                                               vQuery.Field("AnoContrato").AsShort,
                                                               vQuery.Field("NumeroContrato").AsInteger,
                                                               vQuery.Field("CodigoObra").AsInteger,
                                                               vQuery.Field("ObjetoObra").AsString,
                                                               vQuery.Field("DescricaoFinalidade").AsString,
                                                               vPossuiEnvioNoMesAtual)
                      vRetorno.Add(vItem)

                  End Sub)

            End If
        End Using

        Return vRetorno
    End Function
    ''' <summary>
    ''' Returns only the FROM and JOIN part, starting from CONTRATO, for callers that add their own
    ''' SELECT and WHERE. Works are INNER joined here, so only contracts with at least one item
    ''' linked to a work produce rows.
    ''' </summary>
    Public Shared Function RetornaSqlPadraoModuloObras() As String

        Dim vSQL As New StringBuilder(String.Empty)

        vSQL.AppendLine(" FROM CONTRATO C ")


        vSQL.AppendLine(" INNER JOIN INSTRUMENTOCONTRATUAL IC ON(IC.ID = C.ID_INSTRUMENTOCONTRATUAL) ")
        vSQL.AppendLine(" INNER JOIN PROCESSOLICITATORIO PL ON(PL.PKID = IC.ID_PROCESSOLICITATORIO) ")
        vSQL.AppendLine(" INNER JOIN CONTRATO_ITEM CI ON(CI.ID_CONTRATO = C.PKID)  ")
        'joins do item do objeto
        vSQL.AppendLine(" INNER JOIN ITEMOBJETO IO ON(IO.ID_PROCESSOLICITATORIO = PL.PKID ")
        ' The item's process type is bounded by 4 instead of being equated to the process's type
        ' as in the list query, so items of other process types in the same process with the same
        ' lot and item also match.
        vSQL.AppendLine(String.Format("                        AND IO.cdTipoProcesso <= {0} ", CType(4, Short)))
        vSQL.AppendLine("                        AND IO.Lote = CI.NR_LOTE ")
        vSQL.AppendLine("                        AND IO.nrItem = CI.NR_ITEM) ")

        vSQL.AppendLine(" INNER JOIN ITEM_VINCULADO_OBRA IVO ON(IVO.ID_ITEM_EDITAL = IO.ID) ")
        vSQL.AppendLine(" INNER JOIN OBRA O ON(O.ID = IVO.ID_OBRA) ")

        Return vSQL.ToString

    End Function

End Class
