' Builds and runs two SQL queries that read financial products, their accounting accounts and
' their movements, and returns rows for a financial availability panel as
' PainelDisponibilidadeFinanceira objects. Both queries share one WHERE shape. Two parenthesised
' branches are joined by OR: the first keeps non-zero movements of selected types from the start
' of the fiscal year up to the filter's final date, and the second tests no Movimento column at
' all. The first method covers products whose type is not 1, joins bank and current-account data,
' and sums values per group; the second covers type 1 products without those joins or grouping.
' Filter lists arrive already formatted and are spliced into the SQL text, and no state is kept
' between calls.
Option Explicit On

Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Utils

''' <summary>
''' Holds no fields: each call builds its SQL from the filter DTO and the global ParametrosSistema,
''' then runs it on the database passed in.
''' </summary>
Public Class PainelDisponibilidadeFinanceiraDao
    Implements IPainelDisponibilidadeFinanceiraDao

#Region " IDisposable "

    ' Do not make this method Overridable.
    ' A derived class should not be able to override this method.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The Boolean overload below is empty, so disposing releases nothing here; the call exists
        ' for derived classes that override it.
        Dispose(True)
        ' Skips finalization, since cleanup has already run through Dispose(True).
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Derived classes that hold resources release them here when disposing is True.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    End Sub

#End Region


    ''' <summary>
    ''' Builds the query in two stages: the CTE RESULTADO yields one signed value per account and
    ''' movement row, and the outer SELECT sums those values over every other column.
    ''' </summary>
    Public Function ObterConsultaPainelDisponibilidade(parFiltroDisponibilidadeFinanceira As FiltroPainelDisponibilidadeFinanceiraDTO, parDataBaseMovto As DAODatabase) As ICollection(Of PainelDisponibilidadeFinanceira) Implements IPainelDisponibilidadeFinanceiraDao.ObterConsultaPainelDisponibilidade
        Dim vsdSQL As AutoStringBuilder
        ' Concatenates "Y/1/01" from the fiscal year Y and converts it implicitly to January 1st
        ' of Y; this is the lower bound of the movement window below.
        Dim dataInicioExercicio As Date = ParametrosSistema.Exercicio.ToString & "/" & 1 & "/" & "01"

        vsdSQL = "With RESULTADO As "
        vsdSQL += " ( "
        vsdSQL += "   Select BC.nmBanco As Banco ,  "
        vsdSQL += "   BC.cdBanco ,  "
        vsdSQL += "   BC.nm_completo as BancoCompleto ,  "
        vsdSQL += "   BC.ativo as BancoAtivo , "
        vsdSQL += "   COALESCE( Movimento.cdTipoMovimento , 0 ) AS cdTipoMovimento , "
        vsdSQL += String.Format("  CASE WHEN cdTipoMovimento = {0} ", CInt(TipoMovimento.OB_AUTO_GERADA))
        vsdSQL += String.Format("     OR cdTipoMovimento = {0} ", CInt(TipoMovimento.OB_AUTO_TARCISO_GERADA))
        vsdSQL += String.Format("  THEN '{0}'", EnumHelper.GetEnumDescription(StatusConciliacaoBancaria.MovimentacaoIncosistente))
        vsdSQL += String.Format("    ELSE '{0}' END Situacao ,", EnumHelper.GetEnumDescription(StatusConciliacaoBancaria.MovimentacaoConsistente))
        ' Joins the account number and its check digit: account 123 with digit 4 gives "123-4",
        ' and an empty or null digit gives just "123".
        vsdSQL += "   Case WHEN COALESCE(ContaCorrente.dgContaCorrente,'') = '' "
        vsdSQL += "     Then ContaCorrente.cdContaCorrente "
        vsdSQL += "   Else ContaCorrente.cdContaCorrente + '-' + ContaCorrente.dgContaCorrente END AS ContaBancaria , "
        vsdSQL += "   ContaCorrente.cdContaContabil , "
        vsdSQL += "   ContaCorrente.cdContaCorrente , "
        vsdSQL += "   ContaCorrente.dgContaCorrente , "
        ' Types 460, 463, 464, 501, 503 and 880 keep their stored sign, and all other types are
        ' negated; for example, 100 of type 461 becomes -100. A missing movement yields 0.
        vsdSQL += "   Case WHEN Movimento.cdTipoMovimento IN (460,463,464,501,503,880)"
        vsdSQL += "   Then Movimento.vlMovimento "
        vsdSQL += "       Else COALESCE( Movimento.vlMovimento*-1 , 0 ) "
        vsdSQL += "   End vlMovimento , "
        vsdSQL += "   PF.tipo, "
        vsdSQL += "   COALESCE(FS.dsFonteRecurso,'') as fonteRecurso ,"
        vsdSQL += "   COALESCE(FS.cdFonteRecurso,0) AS cdFonteRecurso , "
        vsdSQL += "   COALESCE(CA.nmAplicacao,'') as nmAplicacao , "
        vsdSQL += "   COALESCE(CA.cdAplicacao,0) as cdAplicacao , "
        vsdSQL += "   ContaCorrente.cdAgencia , "
        ' When the left join finds no movement, the row is dated at the filter's final date so it
        ' still falls into the panel period.
        vsdSQL += String.Format("  COALESCE( Movimento.dtMovimento , {0} ) as dtMovimento , ", parFiltroDisponibilidadeFinanceira.DataMovimentoFinal.ToSQLComData)
        vsdSQL += "   PF.Codigo as cdProdutoFinanceiro , "
        vsdSQL += "   PF.Descricao as descProdutoFinanceiro , "
        vsdSQL += "   CS.dsConta , "
        vsdSQL += "   PF.ID_CONTA_BANCARIA as idContaBancaria "
        ' PrefixoPPA is prepended to the database name, so the PPA tables are read from a database
        ' chosen by configuration.
        vsdSQL += String.Format("  From {0}PPA.dbo.PRODUTO_FINANCEIRO PF ", ParametrosSistema.PrefixoPPA)
        vsdSQL += "  INNER Join DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO CS on CS.ID_PRODUTO_FINANCEIRO = PF.ID "
        vsdSQL += "  INNER Join DATAVIEW_CONTA_CORRENTE_TUDO ContaCorrente ON (ContaCorrente.cdContaContabil = CS.cdContaContabil) "
        vsdSQL += String.Format(" INNER Join {0}PPA.dbo.PPABANCO BC ON BC.cdBanco = ContaCorrente.cdbanco ", ParametrosSistema.PrefixoPPA)
        vsdSQL += "  LEFT Join FONTERECURSO_TODA_SITUACAO FS on FS.cdFonteRecurso = CS.cdFonteRecurso "
        vsdSQL += "  LEFT Join CODIGOAPLICACAO CA On CA.idCodigoAplicacao = CS.cdAplicacao "
        ' LEFT join so that accounts without movements still produce a row, whose Movimento
        ' columns are null and are then defaulted by the COALESCE calls above.
        vsdSQL += "  LEFT Join Movimento on CS.cdContaContabil = Movimento.cdContaContabil "
        vsdSQL += "  WHERE "
        'FILTROS COM USO DE MOVIMENTOS
        vsdSQL += "  ( "

        ' Each optional filter appends "column in <list> And " only when its list is non-empty.
        ' The list must already be SQL list syntax such as "(1,2)". The trailing And depends on
        ' the fixed condition that follows, so that condition must stay last.
        If parFiltroDisponibilidadeFinanceira.ListaBanco <> "" Then
            vsdSQL += String.Format(" BC.cdBanco in {0} And ", parFiltroDisponibilidadeFinanceira.ListaBanco)
        End If

        If parFiltroDisponibilidadeFinanceira.ListaTipoProdutoFinanceiro <> "" Then
            vsdSQL += String.Format(" PF.tipo in {0} And ", parFiltroDisponibilidadeFinanceira.ListaTipoProdutoFinanceiro)
        End If

        If parFiltroDisponibilidadeFinanceira.ListaProdutoFinanceiro <> "" Then
            vsdSQL += String.Format(" PF.Codigo in {0} And ", parFiltroDisponibilidadeFinanceira.ListaProdutoFinanceiro)
        End If

        If parFiltroDisponibilidadeFinanceira.ListaContaBancaria <> "" Then
            vsdSQL += String.Format(" ContaCorrente.cdContaCorrente in {0} And ", parFiltroDisponibilidadeFinanceira.ListaContaBancaria)
        End If

        If parFiltroDisponibilidadeFinanceira.ListaAgencia <> "" Then
            vsdSQL += String.Format(" ContaCorrente.cdAgencia in {0} And ", parFiltroDisponibilidadeFinanceira.ListaAgencia)
        End If

        ' Branch one: only non-zero movements of these eight types. It does not test PF.tipo,
        ' unlike branch two.
        vsdSQL += "      Movimento.VlMovimento <> 0 "
        vsdSQL += "      And Movimento.cdTipoMovimento In (460, 461, 462, 463, 464, 465, 503, 504) "
        ' Keeps products that are still open at the final date: either never closed, or closed
        ' after it.
        vsdSQL += "      And ( PF.DT_ENCERRAMENTO Is NULL "
        vsdSQL += String.Format("           Or ( PF.DT_ENCERRAMENTO > {0} ) ", parFiltroDisponibilidadeFinanceira.DataMovimentoFinal.ToSQLComData)
        vsdSQL += "           ) "
        ' Keeps accounts with idSituacao 0, and those with idSituacao 1 only when dtAlteracao is
        ' later than the final date.
        vsdSQL += "	     And ( CS.idSituacao = 0 "
        vsdSQL += String.Format("           Or (CS.idSituacao = 1 And dtAlteracao > {0}) ", parFiltroDisponibilidadeFinanceira.DataMovimentoFinal.ToSqlComData)
        vsdSQL += "	         ) "
        ' Leaves out movements posted under the fiscal-year opening balance history code.
        vsdSQL += String.Format("     And Movimento.cdHistoricoSistema <> {0} ", CInt(Constantes.CodHistoricoSaldoInicialExercicio))
        ' The movement window runs from January 1st of the fiscal year to the final date,
        ' inclusive at both ends.
        vsdSQL += String.Format("     And Movimento.dtMovimento >= {0} ", dataInicioExercicio.ToSQLComData)
        vsdSQL += String.Format("     And Movimento.dtMovimento <= {0} ", parFiltroDisponibilidadeFinanceira.DataMovimentoFinal.ToSQLComData)

        ' 9999 turns the management unit filter off. Otherwise the list, not the single code, is
        ' spliced in, so ListaUnidadeGestora must be a ready SQL list.
        If parFiltroDisponibilidadeFinanceira.CodigoUnidadeGestora <> 9999 Then
            vsdSQL += String.Format(" And Movimento.cdUnidadeGestora In {0}", parFiltroDisponibilidadeFinanceira.ListaUnidadeGestora)
        End If
        vsdSQL += " )"
        vsdSQL += " OR "
        vsdSQL += " (  "

        ' The optional filters are repeated inside the second branch; otherwise the OR would let
        ' that branch return rows from outside the selected banks, products, accounts and
        ' agencies.
        If parFiltroDisponibilidadeFinanceira.ListaBanco <> "" Then
            vsdSQL += String.Format(" BC.cdBanco in {0} And ", parFiltroDisponibilidadeFinanceira.ListaBanco)
        End If

        If parFiltroDisponibilidadeFinanceira.ListaTipoProdutoFinanceiro <> "" Then
            vsdSQL += String.Format(" PF.tipo in {0} And ", parFiltroDisponibilidadeFinanceira.ListaTipoProdutoFinanceiro)
        End If

        If parFiltroDisponibilidadeFinanceira.ListaProdutoFinanceiro <> "" Then
            vsdSQL += String.Format(" PF.Codigo in {0} And ", parFiltroDisponibilidadeFinanceira.ListaProdutoFinanceiro)
        End If

        If parFiltroDisponibilidadeFinanceira.ListaContaBancaria <> "" Then
            vsdSQL += String.Format(" ContaCorrente.cdContaCorrente in {0} And ", parFiltroDisponibilidadeFinanceira.ListaContaBancaria)
        End If

        If parFiltroDisponibilidadeFinanceira.ListaAgencia <> "" Then
            vsdSQL += String.Format(" ContaCorrente.cdAgencia in {0} And ", parFiltroDisponibilidadeFinanceira.ListaAgencia)
        End If

        ' Branch two keeps only products whose type is not 1 and places no condition on movements.
        vsdSQL += "    PF.TIPO <> 1 "

        If parFiltroDisponibilidadeFinanceira.CodigoUnidadeGestora <> 9999 Then
            ' Here the management unit is checked against the account's linked unit, while branch
            ' one checks the movement's unit.
            vsdSQL += String.Format(" AND CS.cdUGVinculada IN {0}", parFiltroDisponibilidadeFinanceira.ListaUnidadeGestora)
        End If

        vsdSQL += "    And ( PF.DT_ENCERRAMENTO Is NULL "
        vsdSQL += String.Format("       OR ( PF.DT_ENCERRAMENTO > {0} ) ", parFiltroDisponibilidadeFinanceira.DataMovimentoFinal.ToSQLComData)
        vsdSQL += "       ) "
        vsdSQL += "	   And ( CS.idSituacao = 0 "
        vsdSQL += String.Format("        Or (CS.idSituacao = 1 And dtAlteracao > {0}) ", parFiltroDisponibilidadeFinanceira.DataMovimentoFinal.ToSqlComData)
        vsdSQL += "	      ) "
        vsdSQL += " )"
        vsdSQL += " ) "
        ' Every non-value column is grouped, including dtMovimento and cdTipoMovimento, so sums
        ' are per account, day and movement type. Two type 460 movements of 100 and 50 on the same
        ' day give one row of 150; one of 30 with type 461 on that day gives a separate row of
        ' -30.
        vsdSQL += " Select Banco , cdBanco , BancoCompleto , BancoAtivo, cdTipoMovimento , Situacao , ContaBancaria , cdContaContabil , "
        vsdSQL += " cdContaCorrente , dgContaCorrente, SUM(vlMovimento) As vlMovimento , tipo, FonteRecurso, cdFonteRecurso, nmAplicacao, cdAplicacao, dtMovimento, cdProdutoFinanceiro, descProdutoFinanceiro, dsConta, idContaBancaria "
        vsdSQL += " From RESULTADO "
        vsdSQL += " Group By Banco, cdBanco, BancoCompleto, BancoAtivo, cdTipoMovimento, Situacao, ContaBancaria, cdContaContabil, "
        vsdSQL += " cdContaCorrente, dgContaCorrente, tipo, FonteRecurso, cdFonteRecurso, nmAplicacao, cdAplicacao, dtMovimento, cdProdutoFinanceiro, descProdutoFinanceiro, dsConta, idContaBancaria "

        ' ToList materialises the enumeration before returning, so the caller receives a complete
        ' ICollection.
        Return supEnumeraSQL(Of PainelDisponibilidadeFinanceira)(vsdSQL.ToString, 512, parDataBaseMovto).ToList
    End Function

    ''' <summary>
    ''' Same filter logic restricted to type 1 products. There are no bank or current-account joins
    ''' and no grouping, so each account and movement row comes back on its own.
    ''' </summary>
    Public Function ObterConsultaCaixaPainelDisponibilidade(parFiltroDisponibilidadeFinanceira As FiltroPainelDisponibilidadeFinanceiraDTO, parDataBaseMovto As DAODatabase) As ICollection(Of PainelDisponibilidadeFinanceira) Implements IPainelDisponibilidadeFinanceiraDao.ObterConsultaCaixaPainelDisponibilidade
        Dim vsdSQL As AutoStringBuilder
        Dim dataInicioExercicio As Date = ParametrosSistema.Exercicio.ToString & "/" & 1 & "/" & "01"

        ' A flat SELECT with no CTE; the rows are not summed.
        vsdSQL = "   Select  "
        vsdSQL += "   COALESCE( Movimento.cdTipoMovimento , 0 ) AS cdTipoMovimento , "
        vsdSQL += String.Format("  Case When cdTipoMovimento = {0} ", CInt(TipoMovimento.OB_AUTO_GERADA))
        vsdSQL += String.Format("     Or cdTipoMovimento = {0} ", CInt(TipoMovimento.OB_AUTO_TARCISO_GERADA))
        vsdSQL += String.Format("  Then '{0}'", EnumHelper.GetEnumDescription(StatusConciliacaoBancaria.MovimentacaoIncosistente))
        vsdSQL += String.Format("    ELSE '{0}' END Situacao ,", EnumHelper.GetEnumDescription(StatusConciliacaoBancaria.MovimentacaoConsistente))
        vsdSQL += "   CS.cdContaContabil , "
        vsdSQL += "   Case WHEN Movimento.cdTipoMovimento IN (460,463,464,501,503,880)"
        vsdSQL += "   Then Movimento.vlMovimento "
        vsdSQL += "       Else COALESCE(Movimento.vlMovimento*-1, 0) "
        vsdSQL += "   End vlMovimento , "
        vsdSQL += "   PF.tipo, "
        vsdSQL += "   COALESCE(FS.dsFonteRecurso,'') as fonteRecurso ,"
        vsdSQL += "   COALESCE(FS.cdFonteRecurso,0) as cdFonteRecurso , "
        vsdSQL += "   COALESCE(CA.nmAplicacao,'') as nmAplicacao , "
        vsdSQL += "   COALESCE(CA.cdAplicacao,0) as cdAplicacao , "
        vsdSQL += String.Format("  COALESCE( Movimento.dtMovimento , {0} ) as dtMovimento , ", parFiltroDisponibilidadeFinanceira.DataMovimentoFinal.ToSQLComData)
        vsdSQL += "   PF.Codigo as cdProdutoFinanceiro , "
        vsdSQL += "   PF.Descricao as descProdutoFinanceiro , "
        vsdSQL += "   CS.dsConta "
        vsdSQL += String.Format("  From {0}PPA.dbo.PRODUTO_FINANCEIRO PF ", ParametrosSistema.PrefixoPPA)
        vsdSQL += "  INNER Join DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO CS on CS.ID_PRODUTO_FINANCEIRO = PF.ID "
        vsdSQL += "  LEFT Join FONTERECURSO_TODA_SITUACAO FS on FS.cdFonteRecurso = CS.cdFonteRecurso "
        vsdSQL += "  LEFT Join CODIGOAPLICACAO CA On CA.idCodigoAplicacao = CS.cdAplicacao "
        ' LEFT join so that type 1 accounts without movements still return one row with value 0,
        ' dated at the final date.
        vsdSQL += "  LEFT Join Movimento on (CS.cdContaContabil = Movimento.cdContaContabil)"
        vsdSQL += "  WHERE   "
        vsdSQL += "  ( "

        ' Only the product list filter applies in this query; the bank, product type, account and
        ' agency lists are ignored.
        If parFiltroDisponibilidadeFinanceira.ListaProdutoFinanceiro <> "" Then
            vsdSQL += String.Format(" PF.Codigo in {0} And ", parFiltroDisponibilidadeFinanceira.ListaProdutoFinanceiro)
        End If

        vsdSQL += "     Movimento.VlMovimento <> 0 "
        vsdSQL += "     And Movimento.cdTipoMovimento In (460, 461, 462, 463, 464, 465, 503, 504) "
        ' Branch one here is limited to type 1 products, the reverse of the second branch in the
        ' previous method.
        vsdSQL += "     And PF.TIPO = 1 "
        vsdSQL += "     And ( PF.DT_ENCERRAMENTO Is NULL "
        vsdSQL += String.Format("         OR ( PF.DT_ENCERRAMENTO > {0} ) ", parFiltroDisponibilidadeFinanceira.DataMovimentoFinal.ToSQLComData)
        vsdSQL += "       ) "
        vsdSQL += "	    And ( CS.idSituacao = 0 "
        vsdSQL += String.Format("        Or (CS.idSituacao = 1 And dtAlteracao > {0}) ", parFiltroDisponibilidadeFinanceira.DataMovimentoFinal.ToSqlComData)
        vsdSQL += "	      ) "
        vsdSQL += String.Format("    And Movimento.cdHistoricoSistema <> {0} ", CInt(Constantes.CodHistoricoSaldoInicialExercicio))
        vsdSQL += String.Format("    And Movimento.dtMovimento >= {0} ", dataInicioExercicio.ToSQLComData)
        vsdSQL += String.Format("    And Movimento.dtMovimento <= {0} ", parFiltroDisponibilidadeFinanceira.DataMovimentoFinal.ToSQLComData)

        If parFiltroDisponibilidadeFinanceira.CodigoUnidadeGestora <> 9999 Then
            vsdSQL += String.Format(" And Movimento.cdUnidadeGestora In {0}", parFiltroDisponibilidadeFinanceira.ListaUnidadeGestora)
        End If

        ' Closes branch one. Branch two repeats the product filter so the OR cannot bypass it.
        vsdSQL += "  )"

        vsdSQL += " OR "
        vsdSQL += " (  "

        If parFiltroDisponibilidadeFinanceira.ListaProdutoFinanceiro <> "" Then
            vsdSQL += String.Format(" PF.Codigo in {0} And ", parFiltroDisponibilidadeFinanceira.ListaProdutoFinanceiro)
        End If

        ' Branch two returns open type 1 products with valid accounts, whatever their movements.
        vsdSQL += "    PF.TIPO = 1 "

        If parFiltroDisponibilidadeFinanceira.CodigoUnidadeGestora <> 9999 Then
            ' As in the first method, branch two filters by the account's linked management unit,
            ' not by the movement's unit.
            vsdSQL += String.Format(" AND CS.cdUGVinculada IN {0}", parFiltroDisponibilidadeFinanceira.ListaUnidadeGestora)
        End If

        vsdSQL += "   And ( PF.DT_ENCERRAMENTO Is NULL "
        vsdSQL += String.Format("                OR ( PF.DT_ENCERRAMENTO > {0} ) ", parFiltroDisponibilidadeFinanceira.DataMovimentoFinal.ToSQLComData)
        vsdSQL += "         ) "
        vsdSQL += "	  And ( CS.idSituacao = 0 "
        vsdSQL += String.Format("                Or (CS.idSituacao = 1 And dtAlteracao > {0}) ", parFiltroDisponibilidadeFinanceira.DataMovimentoFinal.ToSqlComData)
        vsdSQL += "	       ) "
        vsdSQL += " ) "

        ' Each returned row maps one account and movement pair, so the caller must aggregate the
        ' values itself if it needs totals.
        Return supEnumeraSQL(Of PainelDisponibilidadeFinanceira)(vsdSQL.ToString, 512, parDataBaseMovto).ToList
    End Function

End Class
