' Builds and runs a SQL query that totals revenue forecast and net collection by managing unit,
' year, month and source complement, for revenue natures whose first three levels are 1, 7 and 1.
' It also adds an entry point for the annex 3 report. The query uses UNION ALL to combine rows
' from the revenue balance views with rows from RelLRFBalancoOrcamentario, so both sources come
' back as ValoresEmendasRCLDTO items. The report entry point first initializes revenue settings
' for the fiscal year in glbExercicio, then passes every argument unchanged to
' GerarRelatorio_2018. RegistroConsultaAnexo4 is a plain row of auto-properties with no logic.
Option Strict On
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao

Partial Public Class clsSICONFI_RREO_ANEXO03


    ''' <summary>
    ''' The result is whatever supEnumeraSQL yields for the SQL built below, copied into a List.
    ''' Each row carries the unit, year, month, complement id, complement code, complement
    ''' description and the two summed values.
    ''' </summary>
    Private Function ObterValoresEmendasComplementoFonte(
        ByVal parUnidadeGestora As String,
        ByVal parDataInicial As Date,
        ByVal parDataFinal As Date,
        ByVal parPrefixoPPA As String,
        ByVal parDataBase As DAODatabase
        ) As List(Of ValoresEmendasRCLDTO)
        ' Stays Nothing when the unit is 9999. String.Format writes Nothing as an empty string, so
        ' placeholders 4 and 7 drop out and neither branch filters by unit.
        Dim strFiltroUG As String
        Dim strDataInicial As String = funSQLAjustaData_SQLSemConversao(parDataInicial)
        Dim strDataFinal As String = funSQLAjustaData_SQLSemConversao(parDataFinal)

        ' Any other unit code filters both branches. Single quotes are doubled so the code stays
        ' inside its SQL literal.
        If parUnidadeGestora <> "9999" Then
            strFiltroUG = String.Format(" AND UGReceita.cdUnidadeGestora = '{0}'", Replace(parUnidadeGestora, "'", "''"))
        End If

        Dim strSQL As AutoStringBuilder
        ' In the first branch the forecast sums every movement up to the final date, while
        ' collection counts only movements between the two dates. The second branch selects by
        ' month: from 2023-03-15 to 2024-02-10 it keeps dtAno 2023 with dtMes 3 or later and dtAno
        ' 2024 with dtMes 2 or earlier. The first branch takes its PPA database prefix from
        ' parPrefixoPPA, the second from glbPrefixoPPA.
        strSQL = String.Format(" 
                SELECT UGReceita.cdUnidadeGestora
                        ,YEAR(SaldoReceita.dtMovimento) AS dtAno
                        ,MONTH(SaldoReceita.dtMovimento) AS dtMes
					    ,SaldoReceita.ID_COMPLEMENTO_FONTE
					    ,COALESCE(COMPLEMENTO_FONTE.CD_COMPLEMENTO, 0) CD_COMPLEMENTO
					    ,COALESCE(COMPLEMENTO_FONTE.DESCRICAO, 'Não se aplica') DS_COMPLEMENTO

					    ,COALESCE(SUM(vlOI_ReceitaTotalLiquido + vlRR_ReceitaTotalLiquido), 0) AS vlPrevisaoAtualizadaReceita

					    ,COALESCE(SUM(CASE WHEN dtMovimento BETWEEN {0} And {1}
									    THEN vlReceitaArrecadadaLiquida
									    Else 0
									  END), 0) As vlArrecadacaoReceitaLiquida

				    FROM DATAVIEW_SALDO_RECEITA SaldoReceita
                    INNER Join DATAVIEW_RECEITA UGReceita ON UGReceita.cdreceita = SaldoReceita.cdreceita
					  AND UGReceita.cdunidadegestora = SaldoReceita.cdunidadegestora                         
				     JOIN {2}PPA..COMPLEMENTO_FONTE COMPLEMENTO_FONTE ON COMPLEMENTO_FONTE.ID = SaldoReceita.ID_COMPLEMENTO_FONTE
                    WHERE SaldoReceita.dtmovimento <= {3}
                          {4}
                          AND dbo.funRetornaNivel(SaldoReceita.cdNaturezaReceita,1) = 1
                          AND dbo.funRetornaNivel(SaldoReceita.cdNaturezaReceita,2) = 7
                          AND dbo.funRetornaNivel(SaldoReceita.cdNaturezaReceita,3) = 1
				    GROUP BY SaldoReceita.ID_COMPLEMENTO_FONTE
					    ,COMPLEMENTO_FONTE.DESCRICAO
					    ,COMPLEMENTO_FONTE.CD_COMPLEMENTO
					    ,UGReceita.cdunidadegestora
                        ,MONTH(SaldoReceita.dtMovimento)
                        ,YEAR(SaldoReceita.dtMovimento)  

                UNION ALL 

                SELECT UGReceita.cdUnidadeGestora, 
                       dtAno, dtMes,
                       ID_COMPLEMENTO_FONTE,
                       COALESCE(COMPLEMENTO_FONTE.CD_COMPLEMENTO, 0) CD_COMPLEMENTO,
                       COALESCE(COMPLEMENTO_FONTE.DESCRICAO, 'Não se aplica') DS_COMPLEMENTO,
                       SUM(vlAtualizado) AS vlPrevisaoAtualizadaReceita, 
                       SUM(vlRealizado - vlReducao) AS vlArrecadacaoReceitaLiquida 
                    FROM {5}PPA.dbo.PPANaturezaReceita Natureza 
                    INNER JOIN RelLRFBalancoOrcamentario 
                           ON Natureza.idNaturezaReceita = RelLRFBalancoOrcamentario.idNaturezaReceita 
                    INNER JOIN {6}PPA.DBO.COMPLEMENTO_FONTE COMPLEMENTO_FONTE 
                           ON COMPLEMENTO_FONTE.ID = RelLRFBalancoOrcamentario.ID_COMPLEMENTO_FONTE
                    INNER JOIN QueryEntidadeLRF UGReceita
                           ON RelLRFBalancoOrcamentario.cdEntidade = UGReceita.cdEntidade 
                    WHERE dbo.funRetornaNivel(Natureza.cdNaturezaReceita, 1) = 1 
                      AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2) = 7 
                      AND dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3) = 1 
                      {7} 
                      AND ((dtAno =  {8} AND dtMes >= {9} ) 
                       OR (dtAno = {10} AND dtMes <= {11}  ))
                      AND cdCategoriaEconomica > 0 AND dtMes > 0
                      AND RelLRFBalancoOrcamentario.cdEntidade < 100 
                      GROUP BY UGReceita.cdUnidadeGestora, 
                               dtAno, dtMes,
                               ID_COMPLEMENTO_FONTE,
                               COMPLEMENTO_FONTE.CD_COMPLEMENTO,
                               COMPLEMENTO_FONTE.DESCRICAO,
                               Natureza.idNaturezaReceita",
                strDataInicial, strDataFinal, parPrefixoPPA, strDataFinal, strFiltroUG,
                glbPrefixoPPA, glbPrefixoPPA, strFiltroUG, Year(parDataInicial), Month(parDataInicial),
                Year(parDataFinal), Month(parDataFinal))

        Return supEnumeraSQL(Of ValoresEmendasRCLDTO)(strSQL, 512, parDataBase).ToList()
    End Function

    Public Sub GerarRelatorioAnexo3MG(ByVal parCdRelatorio As Short,
                                ByVal parCdUG As Short,
                                ByVal parDsUG As String,
                                ByVal pardtMes As Short,
                                ByVal parChkMilharesValues As Short,
                                ByVal parDsMeCaption As String,
                                ByVal parUGRPPS As String,
                                ByVal parNrSerie As String,
                                ByVal parInstituicao As Short,
                                ByVal parGeracaoRelatorio As Boolean,
                                ByVal parclsReceitas As clsContainer,
                                ByVal parClsDeducoes As clsContainer,
                                ByVal parDivergenciaRCL As clsContainer)
        ' Runs before the call to GerarRelatorio_2018. CShort fails if glbExercicio does not fit a
        ' Short.
        modAnexo03_RREO.InicializaConfiguracoesReceita(CShort(glbExercicio))

        GerarRelatorio_2018(parCdRelatorio, parCdUG, parDsUG, pardtMes, parChkMilharesValues, parDsMeCaption, parUGRPPS, parNrSerie, parInstituicao, parGeracaoRelatorio, parclsReceitas, parClsDeducoes, parDivergenciaRCL)

    End Sub


End Class

''' <summary>
''' Row holder with only settable auto-properties. SALDO is a Double, EXERCICIO_ANTERIOR is a flag,
''' and no checks run when values are assigned.
''' </summary>
Friend Class RegistroConsultaAnexo4

    Property CODIGO_PLANO_CONTA_MSC As String
    Property FONTE_RECURSO As String
    Property NATUREZA As String
    Property COMPLEMENTO_FONTE As Integer
    Property FUNCAO As Integer
    Property SUB_FUNCAO As Integer
    Property EXERCICIO_ANTERIOR As Boolean
    Property SALDO As Double

End Class
