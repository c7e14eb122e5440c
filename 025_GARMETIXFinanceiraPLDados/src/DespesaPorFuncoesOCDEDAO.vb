' Builds one aggregate SQL query over expense balances and returns its rows as
' DespesaPorFuncoesOCDE objects. Obter passes the dates, the optional management-unit list and the
' database prefix to ObterConsulta. It then hands the resulting text and the caller's database to
' supEnumeraSQL and materializes the enumeration as a list. The inner query sums the balance
' columns per mapped function code, and the outer query derives the updated appropriation and the
' net commitment from those sums. Dispose does nothing beyond suppressing finalization.
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Utils
Imports SuLibrary

Public Class DespesaPorFuncoesOCDEDAO
    Implements IDespesaPorFuncoesOCDEDAO

    ''' <summary>
    ''' No resources are held, so there is nothing to release on either the disposing or the
    ''' finalizing path; a subclass can override this to add cleanup.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDespesaPorFuncoesOCDEDAO.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Function Obter(parDtInicial As Date,
                   parDtFinal As Date,
                   parGrupoUG As String,
                   parDatabaseCPE As VBLibrary.DAODatabase,
                   parPrefixoPPA As String) As ICollection(Of DespesaPorFuncoesOCDE) Implements IDespesaPorFuncoesOCDEDAO.Obter
        ' ToList reads every row before the method returns, so the caller gets a finished
        ' collection rather than a live enumeration over the database.
        Return modSUSQL.supEnumeraSQL(Of DespesaPorFuncoesOCDE)(ObterConsulta(parDtInicial, parDtFinal, parGrupoUG, parPrefixoPPA), 512, parDatabaseCPE).ToList
    End Function

    ''' <summary>
    ''' Fragments are concatenated with no separator, so each one must keep a leading or trailing
    ''' space; removing one would fuse adjacent words such as DESP and INNER into a single token.
    ''' </summary>
    Private Shared Function ObterConsulta(parDtInicial As Date, parDtFinal As Date, parGrupoUG As String, parPrefixoPPA As String) As VBLibrary.AutoStringBuilder
        Dim sql As VBLibrary.AutoStringBuilder

        sql = " SELECT CD_FUNCAO_OCDE Codigo,                                                                                                                   "
        sql &= "       DS_FUNCAO_OCDE Descricao,                                                                                                                "
        sql &= "       DotacaoInicial,                                                                                                                          "
        ' CorrecaoOrcamento is subtracted per row inside DotacaoInicial and added back here, so it
        ' cancels out. With 1000 budgeted, 10 correction, 200 supplementary and 50 reduction,
        ' DotacaoInicial is 990 and DotacaoAtualizada is 990 + 200 - 50 + 10 = 1150.
        sql &= "       (DotacaoInicial + CreditoSuplementar + CreditoEspecial + CreditoExtraOrdinario - ReducaoCreditos + CorrecaoOrcamento) DotacaoAtualizada, "
        ' The net commitment is the gross sum minus EmpenhadoEstorno, which the inner query
        ' computes as the sum of vlAnulado - vlEstornoAnulado.
        sql &= "       (EmpenhadoBruto - EmpenhadoEstorno) Empenhado,                                                                                           "
        sql &= "       LiquidadoLiquido Liquidado,                                                                                                              "
        sql &= "       TotalPago Pago                                                                                                                           "
        sql &= " FROM                                                                                                                                           "
        sql &= "              (SELECT PPA_DE_PARA_FUNCAO_OCDE.CD_FUNCAO_OCDE,                                                                                 "
        sql &= "         			  FUNCAO_OCDE.DS_FUNCAO_OCDE,                                                                                             "
        ' COALESCE turns the NULL that SUM yields for a group with no non-null values into 0, so
        ' the outer arithmetic never produces NULL.
        sql &= "                      COALESCE(SUM(DESP.vlOrcadoMenosEstorno - DESP.vlCorrecaoOrcamento), 0) As DotacaoInicial,                              "
        sql &= "                      COALESCE(SUM(DESP.vlCreditoSuplementarMenosEstorno), 0) As CreditoSuplementar,                                         "
        sql &= "         			  COALESCE(SUM(DESP.vlCreditoEspecialMenosEstorno), 0) As CreditoEspecial,                                                "
        sql &= "         			  COALESCE(SUM(DESP.vlCreditoExtraordinarioMenosEstorno), 0) As CreditoExtraordinario,                                    "
        sql &= "         			  COALESCE(SUM(DESP.vlReducaoOrcamentariaMenosEstorno), 0) ReducaoCreditos,                                               "
        sql &= "         			  COALESCE(SUM(DESP.vlCorrecaoOrcamento), 0) CorrecaoOrcamento,                                                           "
        sql &= "         			  COALESCE(SUM(DESP.vlEmpenhadoBruto), 0) As EmpenhadoBruto,                                                              "
        sql &= "         			  COALESCE(SUM(DESP.vlAnulado - DESP.vlEstornoAnulado), 0) EmpenhadoEstorno,                                              "
        sql &= "         			  COALESCE(SUM(DESP.vlLiquidadoMenosEstorno), 0) As LiquidadoLiquido,                                                     "
        sql &= "         			  COALESCE(SUM(DESP.vlPagoMenosEstorno), 0) As TotalPago                                                                  "
        sql &= "               From DATAVIEW_SALDO_DESPESA DESP"
        ' The PPA database name is formed by prefixing parPrefixoPPA, so a prefix of Teste
        ' resolves to TestePPA.dbo, and an empty prefix leaves plain PPA.dbo.
        sql &= String.Format("               INNER Join {0}PPA.dbo.PPA_DE_PARA_FUNCAO_OCDE on DESP.cdFuncao = PPA_DE_PARA_FUNCAO_OCDE.CD_FUNCAO_DESP  ", parPrefixoPPA)
        ' Mapping rows are accepted from the configured exercise and from every earlier one, not
        ' only from the current one.
        sql &= String.Format("                                                 AND PPA_DE_PARA_FUNCAO_OCDE.Exercicio <= {0}", ParametrosSistema.Exercicio)
        sql &= String.Format("               INNER Join {0}PPA.dbo.FUNCAO_OCDE on PPA_DE_PARA_FUNCAO_OCDE.CD_FUNCAO_OCDE = FUNCAO_OCDE.CD_FUNCAO_OCDE             ", parPrefixoPPA)
        sql &= String.Format("                                                 AND FUNCAO_OCDE.Exercicio <= {0}", ParametrosSistema.Exercicio)
        ' BETWEEN includes both end dates, and fugAjustaConsultaSQLComData turns each date into a
        ' SQL literal.
        sql &= String.Format("       WHERE DESP.dtMovimento between {0} and {1}           ", FormatacaoStrings.fugAjustaConsultaSQLComData(parDtInicial), FormatacaoStrings.fugAjustaConsultaSQLComData(parDtFinal))
        ' parGrupoUG is inserted verbatim after IN, so it must already be a parenthesized list
        ' such as (1, 2). A null or empty value skips the unit filter, and all units are summed.
        If Not String.IsNullOrEmpty(parGrupoUG) Then
            sql &= String.Format("         AND DESP.cdUnidadeGestora IN {0}                                     ", parGrupoUG)
        End If
        ' The result has one row per mapped code and description. Because the joins are inner, a
        ' code with no matching movement in the range produces no row.
        sql &= "            GROUP BY PPA_DE_PARA_FUNCAO_OCDE.CD_FUNCAO_OCDE, FUNCAO_OCDE.DS_FUNCAO_OCDE                                                         "
        sql &= "                                                                                         ) A                                                    "
        ' The outer query only reshapes the aggregates, so this sort sets the order of the list
        ' that Obter returns.
        sql &= " ORDER BY Codigo, Descricao                                                                                                                     "

        Return sql
    End Function

End Class
