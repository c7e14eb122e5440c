' Builds a report that lists the processes of the filtered year and their expense lines, and flags
' whether each one already has an annual-turnover record in viradaanualprocesso. MontarContainer
' runs two queries, from MontaSQLProcessos and MontaSqlDespesas, into separate containers linked
' by ID_PROCESSO. It then makes sure the process container holds a row for each IN_RELACIONADO
' value, -1 and 0. It passes two boolean report variables that tell whether real rows of each kind
' exist, and registers both containers on the report under fixed names. MontaSQL and
' NOME_CONTAINER return Nothing because all data loading happens inside MontarContainer.
Imports SULibrary
Imports [AS].Comum

''' <summary>
''' Classe relatório virada - Relação de despesas a gerar a virada
''' </summary>
Public Class clsRelViradaProcDespVirada
    Inherits clsRelViradaGrupoProc

#Region "Implementação da classe de relatório"

#Region "Propriedades"

    ''' <summary>
    ''' Template file name handed to the report through the ARQUIVO override.
    ''' </summary>
    Private _ARQUIVO As String = "LCRelatorioViradaAnualRelDespesa.mrt"
    Private _ID_RELATORIO As Short = 6
    Private _DS_RELATORIO As String = "Relacionamento das Despesas do Processo"

    Protected Overrides ReadOnly Property ARQUIVO As String
        Get
            Return _ARQUIVO
        End Get
    End Property

    Protected Overrides ReadOnly Property NOME_CONTAINER As String
        Get
            ' No default container name; MontarContainer names and adds both of its containers
            ' itself.
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property ID_RELATORIO As Short
        Get
            Return _ID_RELATORIO
        End Get
    End Property

    Public Overrides ReadOnly Property DS_RELATORIO As String
        Get
            Return _DS_RELATORIO
        End Get
    End Property

#End Region

#End Region

#Region "Métodos"

    Protected Overrides Function MontaSQL() As String
        ' There is no single query for this report; the data comes from the two private builders
        ' that MontarContainer calls.
        Return Nothing
    End Function

    ''' <summary>
    ''' Monta container
    ''' </summary>
    Public Overrides Sub MontarContainer(relatorio As clsRelatorioStimulsoftLC)
        'Processos do relatório
        Dim containerPROCESSOS As New clsContainer
        ' One row per process expense line, joined in the report to the process rows through
        ' ID_PROCESSO and IN_RELACIONADO.
        Dim containerDESPESAS As New clsContainer

        ''----------------------------------------
        'Carrega processos
        clsSQL.ContainerLoadFromSQL(containerPROCESSOS, MontaSQLProcessos, Nothing, False)
        'Carrega despesas do processo
        clsSQL.ContainerLoadFromSQL(containerDESPESAS, MontaSqlDespesas, Nothing, False)

        ''----------------------------------------
        'Verifica se possui relacionados
        Dim inPossuiRelacionado As Boolean
        ' When no process has a turnover record, a row holding only IN_RELACIONADO = -1 is
        ' inserted so the container still has a row for that value, while the flag stays False.
        ' For example, if the query returns only rows with 0, one -1 row is added and
        ' inPossuiRelacionado is False.
        If Not containerPROCESSOS.Locate("IN_RELACIONADO", -1) Then
            containerPROCESSOS.Insert()
            containerPROCESSOS.Fields("IN_RELACIONADO").AsInteger = -1
            inPossuiRelacionado = False
        Else
            inPossuiRelacionado = True
        End If
        'Verifica se possui para relacionar
        Dim inPossuiParaRelacionar As Boolean
        ' Same handling for pending processes: if no row has 0, a placeholder 0 row is added and
        ' inPossuiParaRelacionar stays False. Both checks run after loading, so a container that
        ' comes back empty ends with two placeholder rows.
        If Not containerPROCESSOS.Locate("IN_RELACIONADO", 0) Then
            containerPROCESSOS.Insert()
            containerPROCESSOS.Fields("IN_RELACIONADO").AsInteger = 0
            inPossuiParaRelacionar = False
        Else
            inPossuiParaRelacionar = True
        End If
        'Configura variavel
        relatorio.ConfiguraVariavel("inPossuiProcDespRelacionado", If(inPossuiRelacionado, "true", "false"))
        ' The flags reach the report as the literal strings "true" and "false", not as Boolean
        ' values.
        relatorio.ConfiguraVariavel("inPossuiProcDespRelacionar", If(inPossuiParaRelacionar, "true", "false"))

        ''----------------------------------------
        'Adiciona XML processos
        containerPROCESSOS.Name = "PROC_REL"
        ' The container's Name (PROC_REL) and the key it is registered under (XML_PROC_REL) are
        ' set separately and differ.
        relatorio.AdicionaContainer("XML_PROC_REL", containerPROCESSOS)

        ''----------------------------------------
        'Adiciona XML despesas do processo
        containerDESPESAS.Name = "DESPESA_PROC"
        relatorio.AdicionaContainer("XML_PROC_REL_DESP", containerDESPESAS)
    End Sub

#Region "SQL's"

    ''' <summary>
    ''' Returns one row per process and organ for Filtros.AnoProcesso, excluding price-registration
    ''' processes. IN_RELACIONADO is -1 when a viradaanualprocesso row matches on year, number, type
    ''' and modality, and 0 otherwise.
    ''' </summary>
    Private Function MontaSQLProcessos() As String
        Dim sql As String = Nothing

        sql &= " SELECT p.PKID as ID_PROCESSO"
        ' Process number and year are joined with a slash, e.g. process 15 of 2023 becomes
        ' "15/2023".
        sql &= "     ,CAST(P.nrProcesso as varchar(7)) + '/' + CAST(p.dtAnoProcesso as varchar(4)) AS NR_ANO_PROCESSO"
        ' Uses the expedition date when present and falls back to the homologation date when it is
        ' null.
        sql &= "    ,COALESCE(P.DTEXPEDICAO,P.DTHOMOLOGACAO) AS DT_EXPEDICAO"
        sql &= "    ,CAST(P.DAOBJETO AS VARCHAR(200)) AS DS_OBJETO"
        sql &= "    ,op.cdOrgaoReduzido AS CD_ORGAO_RED"
        sql &= "    ,TP.dsTpProcesso AS DS_MODALIDADE"
        sql &= "    ,CASE WHEN V.dtAnoProcesso IS NULL THEN 0 ELSE -1 END AS IN_RELACIONADO"
        sql &= "  FROM PROCESSOLICITATORIO P"
        sql &= " INNER JOIN TIPOPROCESSO TP"
        sql &= "    ON TP.cdTpProcesso = P.cdTipoProcesso"
        sql &= "   AND TP.cdTpModalidade = P.cdTipoModalidade"
        ' The derived table merges two organ sources per process. The join condition at the end
        ' keeps the 'IO' source when stProcesso is 1 or 7 and the 'OP' source otherwise, so each
        ' process reads organs from just one of them.
        sql &= " inner join ( "
        sql &= "  select 'OP' as Tipo, _PL.PKID as IDPL, _OPa.cdOrgaoReduzido "
        sql &= "  from OrgaoProcesso _OPa "
        sql &= "  inner join ProcessoLicitatorio _PL on _PL.nrProcesso = _OPa.nrProcesso "
        sql &= "                                    and _PL.dtAnoProcesso = _OPa.dtAnoProcesso "
        sql &= "                                    and _PL.cdTipoProcesso = _OPa.cdTipoProcesso "
        sql &= "  UNION ALL "
        sql &= "  select 'IO' as Tipo, _OPb.ID_ProcessoLicitatorio as IDPL, Org.cdOrgaoReduzido "
        sql &= "  from InsCon_Orgao _OPb "
        sql &= "  inner join Orgao Org on Org.ID = _OPb.ID_Orgao "
        sql &= " ) as OP on OP.IDPL = P.PKID and OP.Tipo = IIF(P.stProcesso in (1,7), 'IO', 'OP') "
        ' A LEFT JOIN keeps processes that have no turnover row; for those V.dtAnoProcesso is
        ' NULL, which yields IN_RELACIONADO = 0.
        sql &= "  LEFT JOIN viradaanualprocesso v"
        sql &= "    ON v.dtanoprocesso = p.dtanoprocesso"
        sql &= "   AND v.nrprocesso = p.nrprocesso"
        sql &= "   AND v.cdtipoprocesso = p.cdtipoprocesso"
        sql &= "   AND v.cdtipomodalidade = p.cdtipomodalidade"

        ' Filter values are appended as literal SQL text. The unit and organ conditions are added
        ' only when those filters are set.
        sql &= " WHERE P.dtAnoProcesso = " & Filtros.AnoProcesso
        If Filtros.CdUG IsNot Nothing Then sql &= " AND P.cdUnidadeGestora = " & Filtros.CdUG
        'Processos genéricos
        If Not Filtros.tipoProcesso.IsTodos Then
            sql &= " AND P.CDTIPOPROCESSO = " & Filtros.tipoProcesso.CodigoTipoProcesso
            sql &= " AND P.CDTIPOMODALIDADE = " & Filtros.tipoProcesso.CodigoTipoModalidade
        End If

        'Não pode ser registro de preço
        sql &= " AND P.INREGISTROPRECO = 0"

        'Tratamento de lote / grupo
        If Filtros.CdOrgaoReduzido IsNot Nothing Then sql &= " AND op.cdOrgaoReduzido = " & Filtros.CdOrgaoReduzido

        ' A process can match several viradaanualprocesso rows, one per converted expense.
        ' Grouping collapses those into one row per process and organ. Both date columns are
        ' grouped so the COALESCE in the select list stays valid.
        sql &= " GROUP BY p.PKID"
        sql &= "     ,P.nrProcesso , p.dtAnoProcesso"
        sql &= "    ,P.DTEXPEDICAO"
        sql &= "    ,CAST(P.DAOBJETO AS VARCHAR(200))"
        sql &= "    ,op.cdOrgaoReduzido"
        sql &= "    ,TP.dsTpProcesso"
        sql &= "    ,V.dtAnoProcesso,P.DTHOMOLOGACAO"

        ' Because -1 sorts before 0, processes that already have a turnover record come first,
        ' then pending ones, each ordered by year and number.
        sql &= " ORDER BY IN_RELACIONADO, P.DTANOPROCESSO, P.NRPROCESSO"

        Return sql
    End Function

    ''' <summary>
    ''' Returns each expense line (exercise, expense, source, application) of the filtered
    ''' processes, alongside its new values from viradaanualprocesso. When no turnover row matches,
    ''' the new columns are NULL and IN_RELACIONADO is 0.
    ''' </summary>
    Private Function MontaSqlDespesas() As String
        Dim sql As String = Nothing

        ' The organ code is not selected, so a process with several organs would repeat the same
        ' expense line; DISTINCT removes those repeats.
        sql &= " SELECT DISTINCT p.PKID as ID_PROCESSO"
        sql &= "    ,CASE WHEN V.dtAnoProcesso IS NULL THEN 0 ELSE -1 END AS IN_RELACIONADO"
        sql &= "    ,d.dtanoexercicio as ANO_EXERCICIO_ANT"
        sql &= "    ,V.dtanoexercicionovo as ANO_EXERCICIO_NOVO"
        sql &= "    ,D.CDDESPESA AS DESPESA_ANT"
        sql &= "    ,V.cdDespesaNova AS DESPESA_NOVO"
        sql &= "    ,D.cdFonteRecurso AS FONTE_ANT"
        sql &= "    ,V.cdFonteNova AS FONTE_NOVO"
        sql &= "    ,D.cdAplicacao AS APLICACAO_ANT"
        sql &= "    ,V.CDAPLICACAONOVA AS APLICACAO_NOVO"
        sql &= "  FROM PROCESSOLICITATORIO P"
        ' Same 'IO'/'OP' choice as the process query, but each branch also carries expense data.
        ' The 'OP' branch ties expenses to the organ row's exercise year; the 'IO' branch reads
        ' them from InsCon_Despesa and Despesa.
        sql &= " inner join ( "
        sql &= "  select 'OP' as Tipo, _PL.PKID as IDPL, _OPa.cdOrgaoReduzido, "
        sql &= "    _D.cdDespesa, _D.cdFonteRecurso, _D.cdAplicacao, _D.dtAnoExercicio "
        sql &= "  from OrgaoProcesso _OPa "
        sql &= "  inner join ProcessoLicitatorio _PL on _PL.nrProcesso = _OPa.nrProcesso "
        sql &= "                                    and _PL.dtAnoProcesso = _OPa.dtAnoProcesso "
        sql &= "                                    and _PL.cdTipoProcesso = _OPa.cdTipoProcesso "
        sql &= "  inner join ProcessoDespesa _D ON _D.nrProcesso = _PL.nrProcesso "
        sql &= "                               AND _D.dtAnoProcesso = _PL.dtAnoProcesso "
        sql &= "                               AND _D.cdTipoProcesso = _PL.cdTipoProcesso "
        sql &= "                               AND _D.dtAnoExercicio = _OPa.dtAnoExercicio "
        sql &= "  UNION ALL "
        sql &= "  select 'IO' as Tipo, _OPb.ID_ProcessoLicitatorio as IDPL, Org.cdOrgaoReduzido, "
        sql &= "    Desp.cdDespesa, Desp.cdFonteRecurso, Desp.cdAplicacao, Desp.dtAno as dtAnoExercicio "
        sql &= "  from InsCon_Orgao _OPb "
        sql &= "  inner join Orgao Org on Org.ID = _OPb.ID_Orgao "
        sql &= "  inner join InsCon_Despesa ICDesp on ICDesp.ID_ProcessoLicitatorio = _OPb.ID_ProcessoLicitatorio "
        sql &= "  inner join Despesa Desp on Desp.ID = ICDesp.ID_Despesa "
        sql &= " ) as D on D.IDPL = P.PKID and D.Tipo = IIF(P.stProcesso in (1,7), 'IO', 'OP') "
        ' DISTINCT removes repeated turnover rows. Matching on the old exercise, expense, source
        ' and application pairs each expense line with its own replacement values.
        sql &= "  LEFT JOIN (SELECT DISTINCT dtAnoProcesso,nrProcesso,cdTipoProcesso,dtAnoExercicioAnterior,cdDespesaAnterior,cdFonteAnterior,cdAplicacaoAnterior, "
        sql &= "                      DTANOEXERCICIONOVO , cdDespesaNova, cdFonteNova, cdAplicacaoNova"
        sql &= "              FROM viradaanualprocesso) v"
        sql &= "    ON v.dtanoprocesso = p.dtanoprocesso"
        sql &= "   AND v.nrprocesso = p.nrprocesso"
        sql &= "   AND v.cdtipoprocesso = p.cdtipoprocesso"
        sql &= "   AND V.dtanoexercicioanterior = d.dtAnoExercicio"
        sql &= "   and v.cdDespesaAnterior = d.cdDespesa"
        sql &= "   AND V.cdFonteAnterior = D.cdFonteRecurso"
        sql &= "   AND V.cdAplicacaoAnterior = D.cdAplicacao"

        sql &= " WHERE P.dtAnoProcesso = " & Filtros.AnoProcesso
        If Filtros.CdUG IsNot Nothing Then sql &= " AND P.cdUnidadeGestora = " & Filtros.CdUG
        'Processos genéricos
        If Not Filtros.tipoProcesso.IsTodos Then
            sql &= " AND P.CDTIPOPROCESSO = " & Filtros.tipoProcesso.CodigoTipoProcesso
            sql &= " AND P.CDTIPOMODALIDADE = " & Filtros.tipoProcesso.CodigoTipoModalidade
        End If

        'Não pode ser registro de preço
        sql &= " AND P.INREGISTROPRECO = 0"

        'Tratamento da virada
        sql &= " AND D.DTANOEXERCICIO = " & Filtros.AnoProcesso

        'Tratamento de lote / grupo
        If Filtros.CdOrgaoReduzido IsNot Nothing Then sql &= " AND D.cdOrgaoReduzido = " & Filtros.CdOrgaoReduzido

        Return sql
    End Function

#End Region

#End Region

End Class
