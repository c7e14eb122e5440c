' Lists physical-goal evaluations tied to a legal basis as events, and fetches the detail rows of
' each evaluated action for one legal basis. RetornaListaEvento builds its query in
' RetornaSQLMetaFisicaRealizada, runs it and maps each row through
' ConsultasComunsDAO.RetornaEvento under the PPA_Resultados subject.
' RetornaInfoMetaFisicaRealizada runs the query from RetornaInfoQueryMetaFisicaRealizada and
' materializes all its rows. Both queries reach evaluations by joining plan versions to their
' project/activity definitions and matching those definitions to AVALIACAO_META_FISICA on a
' ten-field classification key. The database names come from glbPrefixoPPA, glbPrefixoSql and
' glbExercicio, which must be set before any call.
Imports JALTENOR.CP.Dominio
Imports JALTENOR.CP.Dominio.ESfingeConstantes
Imports Torravo.CP
Imports SULibrary
Imports [AS].Comum
Imports VBLibrary

Public Class ConsultaMetaFisicaRealizadaDAO

    Public Function RetornaListaEvento(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro) As List(Of Evento)

        Dim dao As DAORecordset = Nothing
        Dim ctr As clsContainer
        Dim lista As New List(Of Evento)

        Dim sql As String = Me.RetornaSQLMetaFisicaRealizada(filtros, filtroSecundarios)
        ' The method returns Nothing on query failure and an empty list when nothing matches, so
        ' callers must handle both.
        If Not supConsultaSQL(sql, adVarChar, glbDataBaseIAODBC, dao) Then
            Return Nothing
        End If

        ctr = New clsContainer()
        ctr.LoadFromRecordset(dao, False)
        ' Each row becomes one Evento with the results subject and the requested unit code, kept
        ' in recordset order.
        While Not ctr.EOF

            lista.Add(ConsultasComunsDAO.RetornaEvento(ctr, enuAssuntoTCE.PPA_Resultados, filtros.UG))
            ctr.MoveNext()

        End While

        Return lista

    End Function

    Private Function RetornaSQLMetaFisicaRealizada(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro) As String

        Dim sql As New AutoStringBuilder

        ' DISTINCT collapses identical rows, so a basis with several evaluations or definitions
        ' yields one event rather than one per joined row, as long as the other selected columns
        ' agree.
        sql.AppendFormat("        SELECT DISTINCT FL.DT_PUBLICACAO ")
        sql.AppendFormat("                       ,FL.NR_FUNDAMENTO_LEGAL AS nrFundamentoLegal ")
        sql.AppendFormat("                       ,FL.ID AS ID_FUNDAMENTO_LEGAL ")
        ' The requested unit code is selected as a literal, so every row carries filtros.UG rather
        ' than FL.CD_UNIDADE_GESTORA.
        sql.AppendFormat("                      ,{0} cdUnidadeGestora ", filtros.UG)
        ' The separating comma is written here, so the common fragment must begin directly with a
        ' column.
        sql.AppendFormat("                       , ")
        sql.AppendFormat(ConsultasComunsDAO.RetornaSQLComumEventos(False))
        sql.AppendFormat("       FROM {0}PPA.dbo.PPAVERSAO PV ", glbPrefixoPPA)
        sql.AppendFormat(" INNER JOIN {0}PPA.dbo.FUNDAMENTO_LEGAL FL ", glbPrefixoPPA)
        ' The legal basis is reached through PV.ID_FUNDAMENTO_LEGAL here, whereas the
        ' plan-alteration query joins on PV.ID_FUNDAMENTO_LEI_PPA.
        sql.AppendFormat("         ON PV.ID_FUNDAMENTO_LEGAL = FL.ID ")
        sql.AppendFormat(" INNER JOIN {0}PPA.dbo.PPADefinicaoProjAtividade DEFPROJ ", glbPrefixoPPA)
        ' A definition belongs to a version through both its primary key and the version number;
        ' joining on the key alone would mix definitions from every version.
        sql.AppendFormat("         ON PV.cdChavePrimaria = DEFPROJ.cdChavePrimaria ")
        sql.AppendFormat("        AND PV.nrVersao = DEFPROJ.nrVersao ")
        sql.AppendFormat(" INNER JOIN {0}PPA.dbo.AVALIACAO_META_FISICA AMF ", glbPrefixoPPA)
        ' All ten classification fields must match for an evaluation to count; dropping any one
        ' would attach evaluations of other actions or units to this definition.
        sql.AppendFormat("         ON AMF.EXERCICIO = DEFPROJ.dtExercicio ")
        sql.AppendFormat("        AND AMF.PROGRAMA = DEFPROJ.cdPrograma ")
        sql.AppendFormat("        AND AMF.DESTINO = DEFPROJ.cdDestino ")
        sql.AppendFormat("        AND AMF.PROJETO_ATIVIDADE = DEFPROJ.cdProjetoAtividade ")
        sql.AppendFormat("        AND AMF.SUBPROJETO_SUBATIVIDADE = DEFPROJ.cdSubProjetoSubAtividade ")
        sql.AppendFormat("        AND AMF.ORGAO = DEFPROJ.cdOrgao ")
        sql.AppendFormat("        AND AMF.UNIDADE = DEFPROJ.cdUnidade ")
        sql.AppendFormat("        AND AMF.DEPARTAMENTO = DEFPROJ.cdDepartamento ")
        sql.AppendFormat("        AND AMF.FUNCAO = DEFPROJ.cdFuncao ")
        sql.AppendFormat("        AND AMF.SUBFUNCAO = DEFPROJ.cdSubFuncao ")
        sql.AppendFormat(" INNER JOIN {0}CPE{1}.dbo.UnidadeGestora UG", glbPrefixoSql, glbExercicio)
        sql.AppendFormat("          ON UG.cdUnidadeGestora = FL.CD_UNIDADE_GESTORA ")
        ' The LEFT JOIN keeps bases that have no recorded occurrence in the view.
        sql.AppendFormat("   LEFT JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE ULTOCORRENCIA ")
        sql.AppendFormat("          ON ULTOCORRENCIA.ID_FUNDAMENTO_LEGAL = FL.ID ")
        ' The conditions that follow begin with AND, so this fragment must supply the WHERE
        ' keyword.
        sql.AppendFormat(ConsultasComunsDAO.RetornaSQLClausulaWhereFiltrosComunEventos(filtros, enuAssuntoTCE.PPA_Resultados))
        ' The period is tested on the evaluation date, not on the basis's validity, and BETWEEN
        ' includes both end dates.
        sql.AppendFormat("        AND AMF.DATA_AVALIACAO BETWEEN {0} ", clsSQL.DataToSQL(filtros.DataInicial))
        sql.AppendFormat("        AND {0} ", clsSQL.DataToSQL(filtros.DataFinal))
        ' A filtros.UG of 9999 makes the second comparison true, so no unit restriction applies;
        ' any other value keeps only that unit.
        sql.AppendFormat("        AND (UG.cdUnidadeGestora = {0} OR 9999 = {1}) ", filtros.UG, filtros.UG)

        ' Secondary filters are appended last, after every fixed condition.
        sql.Append(ConsultasComunsDAO.RetornaSQLFiltrosSecundariosFundamentoLegal(filtroSecundarios))

        Return sql.ToString

    End Function

    Public Function RetornaInfoMetaFisicaRealizada(idFundamentolegal As Integer,
                                                   isCancelamento As Boolean) As List(Of ESfingeInfoMetaFisicaRealizada)

        ' All rows are returned, which can be an empty list, with one entry per distinct evaluated
        ' action row of the basis.
        Return supEnumeraSQL(Of ESfingeInfoMetaFisicaRealizada)(RetornaInfoQueryMetaFisicaRealizada(idFundamentolegal), adVarChar, glbDataBaseIAODBC).ToList

    End Function

    Private Function RetornaInfoQueryMetaFisicaRealizada(idFundamentolegal As Integer) As String

        Dim strSql As New AutoStringBuilder
        ' DISTINCT is needed because the item join below can match several item rows per
        ' definition, and each action would otherwise repeat.
        strSql.AppendFormat("            SELECT DISTINCT E.CODIGO_REGISTRO_INFO                                                    CodigoRegistroInfo ")
        strSql.AppendFormat("                  ,E.CODIGO_CONTROLE_RETORNO                                                         CodigoControleRetorno ")
        ' The action code comes from a function in the PPA database applied to destination,
        ' project/activity and sub-project/sub-activity.
        strSql.AppendFormat("                 ,{0}PPA.dbo.Fc_acaocompletaformatada(DEFPROJ.cdDestino ", glbPrefixoPPA)
        strSql.AppendFormat("                                                                  ,DEFPROJ.cdProjetoAtividade ")
        strSql.AppendFormat("                                                                  ,DEFPROJ.cdSubProjetoSubAtividade) CodigoAcao ")
        strSql.AppendFormat("                  ,PA.dsProjetoAtividade                                                             DescricaoAcao ")
        strSql.AppendFormat("                  ,PV.dtAnoVigencia                                                                  AnoInicio ")
        strSql.AppendFormat("                  ,YEAR(AMF.DATA_AVALIACAO)                                                          AnoRealizacao ")
        strSql.AppendFormat("                  ,Medida.dsDescricao                                                                DescricaoQuantidade ")
        strSql.AppendFormat("                  ,AMF.QUANTIDADE_REALIZADA                                                          QuantidadeRealizada ")

        strSql.AppendFormat("            FROM {0}PPA.dbo.PPAVERSAO PV ", glbPrefixoPPA)
        strSql.AppendFormat("      INNER JOIN {0}PPA.dbo.FUNDAMENTO_LEGAL FL  ", glbPrefixoPPA)
        strSql.AppendFormat("               ON PV.ID_FUNDAMENTO_LEGAL = FL.ID ")
        strSql.AppendFormat("      INNER JOIN {0}PPA.dbo.PPADefinicaoProjAtividade DEFPROJ ", glbPrefixoPPA)
        strSql.AppendFormat("               ON PV.cdChavePrimaria = DEFPROJ.cdChavePrimaria ")
        strSql.AppendFormat("              AND PV.nrVersao = DEFPROJ.nrVersao ")
        strSql.AppendFormat("      INNER JOIN {0}PPA.dbo.AVALIACAO_META_FISICA AMF ", glbPrefixoPPA)
        strSql.AppendFormat("               ON AMF.EXERCICIO = DEFPROJ.dtExercicio ")
        strSql.AppendFormat("              AND AMF.PROGRAMA = DEFPROJ.cdPrograma ")
        strSql.AppendFormat("              AND AMF.DESTINO = DEFPROJ.cdDestino ")
        strSql.AppendFormat("              AND AMF.PROJETO_ATIVIDADE = DEFPROJ.cdProjetoAtividade ")
        strSql.AppendFormat("              AND AMF.SUBPROJETO_SUBATIVIDADE = DEFPROJ.cdSubProjetoSubAtividade ")
        strSql.AppendFormat("              AND AMF.ORGAO = DEFPROJ.cdOrgao ")
        strSql.AppendFormat("              AND AMF.UNIDADE = DEFPROJ.cdUnidade ")
        strSql.AppendFormat("              AND AMF.DEPARTAMENTO = DEFPROJ.cdDepartamento ")
        strSql.AppendFormat("              AND AMF.FUNCAO = DEFPROJ.cdFuncao ")
        strSql.AppendFormat("              AND AMF.SUBFUNCAO = DEFPROJ.cdSubFuncao ")

        ' The item join repeats the definition's full key plus exercise and record type. No item
        ' column is selected, so this join only restricts results to definitions that have items
        ' and multiplies rows, which DISTINCT removes.
        strSql.AppendFormat("      INNER JOIN {0}PPA.dbo.PPADefinicaoProjAtividadeItens DEFPROJITEM ", glbPrefixoPPA)
        strSql.AppendFormat("               ON DEFPROJ.cdChavePrimaria = DEFPROJITEM.cdChavePrimaria ")
        strSql.AppendFormat("              AND DEFPROJ.nrVersao = DEFPROJITEM.nrVersao ")
        strSql.AppendFormat("              AND DEFPROJ.cdOrgao = DEFPROJITEM.cdOrgao ")
        strSql.AppendFormat("              AND DEFPROJ.cdUnidade = DEFPROJITEM.cdUnidade ")
        strSql.AppendFormat("              AND DEFPROJ.cdDepartamento = DEFPROJITEM.cdDepartamento ")
        strSql.AppendFormat("              AND DEFPROJ.cdPrograma = DEFPROJITEM.cdPrograma ")
        strSql.AppendFormat("              AND DEFPROJ.cdDestino = DEFPROJITEM.cdDestino ")
        strSql.AppendFormat("              AND DEFPROJ.cdProjetoAtividade = DEFPROJITEM.cdProjetoAtividade ")
        strSql.AppendFormat("              AND DEFPROJ.cdSubProjetoSubAtividade = DEFPROJITEM.cdSubprojetoSubatividade ")
        strSql.AppendFormat("              AND DEFPROJ.cdFuncao = DEFPROJITEM.cdFuncao ")
        strSql.AppendFormat("              AND DEFPROJ.cdSubFuncao = DEFPROJITEM.cdSubFuncao ")
        strSql.AppendFormat("              AND DEFPROJ.DTEXERCICIO = DEFPROJITEM.DtAnoExercicio ")
        strSql.AppendFormat("              AND DEFPROJ.idTipoRegistro = DEFPROJITEM.idTipoRegistro ")
        ' The description comes from the project/activity row whose sub-project/sub-activity is 0,
        ' matched on destination and on the item's project/activity code.
        strSql.AppendFormat("      INNER JOIN {0}PPA.dbo.PPAProjetoAtividade PA", glbPrefixoPPA)
        strSql.AppendFormat("               ON DEFPROJ.cdDestino = PA.cdDestino ")
        strSql.AppendFormat("              AND DEFPROJITEM.cdProjetoAtividade = PA.cdProjetoAtividade ")
        strSql.AppendFormat("              AND PA.cdSubprojetoSubatividade = 0 ")
        ' Both outer joins leave DescricaoQuantidade null when the definition has no product or
        ' the product's unit has no measure row, instead of dropping the action.
        strSql.AppendFormat(" LEFT OUTER JOIN {0}PPA.dbo.PPAProdutos PRODUTO ", glbPrefixoPPA)
        strSql.AppendFormat("               ON DEFPROJ.cdProduto = PRODUTO.cdProduto ")
        strSql.AppendFormat(" LEFT OUTER JOIN {0}PPA.dbo.PPAUnidadesMedida MEDIDA ", glbPrefixoPPA)
        strSql.AppendFormat("               ON PRODUTO.cdUnidade = MEDIDA.cdCodigo")
        strSql.AppendFormat("      INNER JOIN {0}CPE{1}.dbo.UnidadeGestora UG ", glbPrefixoSql, glbExercicio)
        strSql.AppendFormat("               ON UG.cdUnidadeGestora = FL.CD_UNIDADE_GESTORA ")
        ' No ementa column is selected, so this inner join only drops legal bases that have no
        ' matching ementa.
        strSql.AppendFormat("      INNER JOIN {0}PPA.dbo.EMENTA_FUNDAMENTO_LEGAL EM ", glbPrefixoPPA)
        strSql.AppendFormat("               ON FL.ID_EMENTA_FUNDAMENTO_LEGAL = EM.ID ")
        strSql.AppendFormat("       LEFT JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE E  ")
        strSql.AppendFormat("               ON E.ID_FUNDAMENTO_LEGAL = FL.ID ")
        ' Only FL.ID filters here; unlike the event list, no date or unit condition applies, so
        ' every evaluation of the basis is returned regardless of period.
        strSql.AppendFormat("           WHERE FL.ID = {0}", idFundamentolegal)
        Return strSql.ToString
    End Function

End Class
