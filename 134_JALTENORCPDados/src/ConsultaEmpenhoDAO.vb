' Builds and runs SQL queries over the per-exercise CPE database for empenho records: the event
' rows of a period, the details of one empenho, and a bidding-type description. RetornaListaEvento
' gets its SQL from RetornaSQLEmpenho, which stitches fragments from ConsultasComunsDAO between
' its own joins and filters. It runs that SQL on glbDataBaseIAODBC and turns each row into an
' Evento. RetornaInfoEmpenho follows the same path with RetornaInfoQueryEmpenho and maps the first
' row onto ESfingeInfoEmpenho through supEnumeraSQL. Database names come from the globals
' glbPrefixoSql and glbExercicio, so these must be set before any call.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports JALTENOR.CP.Dominio
Imports VBLibrary
Imports VBLibrary.utl
Imports Torravo.CP.clsFiltro
Imports Torravo.CP
Imports SULibrary
Public Class ConsultaEmpenhoDAO
    ''' <summary>
    ''' Retorna a lista de Eventos
    ''' </summary>
    Public Function RetornaListaEvento(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro) As List(Of Evento)

        Dim container As clsContainer
        Dim conHISTORICO As DAORecordset
        Dim listaEventos As New List(Of Evento)

        'Construindo SQL

        If Not supConsultaSQL(RetornaSQLEmpenho(filtros, filtroSecundarios),
                        512, glbDataBaseIAODBC, conHISTORICO) Then
            Return Nothing
        End If

        container = New clsContainer
        container.LoadFromRecordset(conHISTORICO, False)

        With container
            Do Until .EOF
                ' Each container row becomes one Evento. The last argument is True for any unit
                ' code other than 0, so the 9999 case also passes True.
                listaEventos.Add(ConsultasComunsDAO.RetornaEvento(container, ESfingeConstantes.enuAssuntoTCE.EMPENHO, filtros.UG <> 0))
                .MoveNext()
            Loop
        End With

        Return listaEventos
    End Function

    ''' <summary>
    ''' Retorna o Histórico de Empenho.
    ''' </summary>
    Private Function RetornaSQLEmpenho(filtros As FiltroEsfinge, filtroSecundarios As clsFiltro) As String

        ' The trailing comma means RetornaSQLComumEventos must continue the column list. The
        ' fragments below are appended in order, and the AND conditions further down rely on the
        ' common WHERE fragment having opened the clause.
        Dim sql As AutoStringBuilder = "SELECT DISTINCT Empenho.dtAnoEmissao, Empenho.nrEmpenho, dtEmissaoEmpenho as dtMovimento, Empenho.cdUnidadeGestora, MV.nrSequencia, "

        sql &= ConsultasComunsDAO.RetornaSQLComumEventos(True)

        ' The database name joins the prefix, "CPE" and the exercise, so with glbExercicio 2024
        ' the table is <prefix>CPE2024.dbo.EMPENHO and only that year's database is read.
        sql &= " INNER JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.EMPENHO "
        sql &= "   ON MV.cdUnidadeGestora = EMPENHO.cdUnidadeGestora "
        sql &= "   And MV.nrEmpenho = EMPENHO.nrEmpenho "
        sql &= "   And MV.dtAnoEmissao = EMPENHO.dtAnoEmissao "

        sql &= " INNER JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.UnidadeGestora "
        sql &= "   ON MV.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "

        sql &= ConsultasComunsDAO.RetornaSQLComumRegistroEsfingeUltimaOcorrencia(ESfingeConstantes.enuAssuntoTCE.EMPENHO)

        sql &= ConsultasComunsDAO.RetornaSQLClausulaWhereFiltrosComunEventos(filtros, ESfingeConstantes.enuAssuntoTCE.EMPENHO)

        sql &= String.Format(" AND Empenho.dtEmissaoEmpenho BETWEEN {0} AND {1} ", [AS].Comum.clsSQL.DataToSQL(filtros.DataInicial), [AS].Comum.clsSQL.DataToSQL(filtros.DataFinal))
        sql &= " AND Empenho.dtAnoEmissao = " & glbExercicio

        ' 9999 selects every unit flagged with idPrestacaoContas = 1 instead of a single unit
        ' code.
        If filtros.UG = 9999 Then
            sql &= " AND idPrestacaoContas = 1 "
        Else
            sql &= " AND Empenho.cdUnidadeGestora = " & filtros.UG
        End If

        sql &= " AND MV.cdTipoMovimento IN (430, 431, 432) "
        ' Secondary filters are rendered against the MV alias, after the fixed conditions.
        sql &= filtroSecundarios.fugRetornaSQLFiltro("MV", TipoConsultaFiltro.Padrao)
        ' Ordering by year and number keeps all movements of one empenho together.
        sql &= " ORDER BY Empenho.dtAnoEmissao, Empenho.nrEmpenho "

        Return sql.ToString

    End Function

    Public Function RetornaInfoEmpenho(ug As Integer, nrEmpenho As String, dtAnoEmissao As Integer, isCancelamento As Boolean) As ESfingeInfoEmpenho
        ' FirstOrDefault yields Nothing when no empenho matches the unit, number and year.
        Dim empenho As ESfingeInfoEmpenho = supEnumeraSQL(Of ESfingeInfoEmpenho)(RetornaInfoQueryEmpenho(ug, nrEmpenho, dtAnoEmissao), 512, glbDataBaseIAODBC).FirstOrDefault
        Return empenho
    End Function

    Private Overloads Function RetornaInfoQueryEmpenho(ug As Integer, nrEmpenho As String, dtAnoEmissao As Integer) As String

        Dim sql As AutoStringBuilder = "SELECT E.CODIGO_REGISTRO_INFO CodigoRegistroInfo,"

        sql &= "E.CODIGO_CONTROLE_RETORNO    CodigoControleRetorno,"
        sql &= "Empenho.cdUnidadeGestora     ug, "
        sql &= "Empenho.nrEmpenho            nrEmpenho, "
        sql &= "cdTipoEmpenho                cdTipoEmpenho, "
        sql &= "dtEmissaoEmpenho             dtEmissaoEmpenho, "
        sql &= "Empenho.dtAnoEmissao         AnoEmissaoEmpenho, "
        sql &= "cdTipoLicitacao              cdTipoLicitacao, "
        sql &= "Empenho.cdFornecedor         cdFornecedor, "
        sql &= "nmFornecedor                 nmFornecedor, "
        ' The subquery takes the value row with subempenho sequence 0. COALESCE turns a null
        ' amount into 0, but when no such row exists vlEmpenho is still NULL.
        sql &= "(SELECT COALESCE(vlEmpenhado,0) FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.ValoresEmpenho "
        sql &= "WHERE ValoresEmpenho.cdUnidadeGestora = Empenho.cdUnidadeGestora "
        sql &= "And ValoresEmpenho.dtAnoEmissao = Empenho.dtAnoEmissao "
        sql &= "And ValoresEmpenho.nrEmpenho = Empenho.nrEmpenho "
        sql &= "And ValoresEmpenho.nrSequenciaSubempenho = 0) AS vlEmpenho "
        sql &= " FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.EMPENHO "

        sql &= "INNER Join " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_DESPESA_DESPESASECUNDARIA "
        sql &= "On Empenho.cdUnidadeGestora = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdUnidadeGestora "
        sql &= "And DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa = "
        ' Joins the expense view on the secondary expense code when it is non-zero, otherwise on
        ' the main one; for example, cdDespesaSecundaria 0 with cdDespesa 15 joins on 15.
        sql &= "IIf(Empenho.cdDespesaSecundaria = 0, Empenho.cdDespesa, Empenho.cdDespesaSecundaria) "

        sql &= "INNER Join " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.QueryFornecedor "
        sql &= "On EMPENHO.cdFornecedor = QueryFornecedor.cdFornecedor "

        ' The LEFT JOIN keeps an empenho that has no registration record, leaving
        ' CodigoRegistroInfo and CodigoControleRetorno NULL. The subject condition sits in ON so
        ' it cannot drop such rows.
        sql &= "LEFT JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE E "
        ' nrEmpenho is text and is converted to INT for this comparison, so a value that does not
        ' convert raises an SQL conversion error.
        sql &= "    On E.NR_EMPENHO = CONVERT(INT, EMPENHO.nrEmpenho) "
        sql &= "    And E.ANO_EMISSAO = Empenho.dtAnoEmissao "
        sql &= "    And E.CODIGO_UNIDADE_GESTORA = Empenho.cdUnidadeGestora "
        sql &= String.Format("   AND E.CODIGO_ASSUNTO = {0}", CInt(ESfingeConstantes.enuAssuntoTCE.EMPENHO))

        ' Single quotes are doubled so the number stays inside the string literal; 12'3 becomes
        ' '12''3'.
        sql &= String.Format(" WHERE nrEmpenho = '{0}'", Replace(nrEmpenho, "'", "''"))
        sql &= String.Format(" AND Empenho.cdUnidadeGestora = {0}", ug)
        sql &= String.Format(" AND dtAnoEmissao = {0}", dtAnoEmissao)

        Return sql
    End Function

    ''' <summary>
    '''   Retorna o tipo de Licitacao
    ''' </summary>
    ''' <param name="cdTipoLicitacao">Tipo de Licitacao</param>
    ''' <returns>Tipo da Licitação</returns>
    Public Shared Function RetornaTipoLicitacao(cdTipoLicitacao As Integer) As String

        Dim sql As New AutoStringBuilder
        Dim dsTipoLicitacao As String
        Dim rsTipoLicitacao As DAORecordset

        sql = "Select dsTipoLicitacao from " & glbPrefixoSql & "CPC.dbo.TipoLicitacao where cdTipoLicitacao = " & cdTipoLicitacao
        If Not supConsultaSQL(sql, 512, glbDataBaseIAODBC, rsTipoLicitacao) Then Return Nothing

        If Not rsTipoLicitacao.EOF() Then
            dsTipoLicitacao = rsTipoLicitacao.Item("dsTipoLicitacao").Value
        End If

        Return dsTipoLicitacao
    End Function

End Class
