' Reads and writes rows of the MovimentoIntegracaoGP table. Each method builds one SQL statement
' from a MovimentoIntegracaoGP object or from filter values, then hands it with the caller's
' VBLibrary.DAODatabase to supEnumeraSQL, supExecutaSQL, supExisteSQL or supConsultaSQL. The class
' keeps no state, so any call order comes from the caller. The methods share columns:
' idAtualizacao is written by Adicionar from Situacao, can be required to be 1 by
' ExistemLancamentos and must be 0 for Excluir to delete a row. The unidade gestora filter in
' ExistemLancamentosDuplicados, ExistemLancamentos, Excluir and AtualizarIDVinculado is skipped
' when the passed code is 9999.
Imports System.Text
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Dominio.Dao
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Utils.FormatacaoStrings
Imports SULibrary

''' <summary>
''' Has no fields. Every method returns the SQL helper's result directly, so the caller's
''' DAODatabase decides where each statement runs.
''' </summary>
Public Class MovimentoIntegracaoGPDao
  Implements IMovimentoIntegracaoGPDao

#Region "Métodos públicos"
  ''' <summary>
  ''' Returns the rows of one empenho, under one despesa code and unidade gestora, whose idMovimento
  ''' is 1 or 2. The result is materialised with ToList before returning.
  ''' </summary>
  Public Function ObterListaMovimentosEmpenhos(parcdUnidadeGestora As Short,
                                               parNrEmpenho As String,
                                               parCdDespesa As Integer,
                                               parDataBaseMovto As VBLibrary.DAODatabase) As List(Of MovimentoIntegracaoGP) _
                                               Implements IMovimentoIntegracaoGPDao.ObterListaMovimentosEmpenhos

    ' Only the seven listed columns are selected, ID among them, so other properties of the
    ' returned objects get no value from this query. parNrEmpenho goes through
    ' fugAjustaConsultaSQLComString, while the numeric codes are concatenated as they are.
    Return supEnumeraSQL(Of MovimentoIntegracaoGP)("" _
                                           & "select dtMovimento, cdDespesa, nrEmpenho, cdFonteRecurso, vlMovimento, cdUnidadeGestora, ID " _
                                           & " from MovimentoIntegracaoGP " _
                                           & " where cdUnidadeGestora = " & parcdUnidadeGestora _
                                           & " and nrEmpenho = " & fugAjustaConsultaSQLComString(parNrEmpenho) _
                                           & " and cdDespesa = " & parCdDespesa _
                                           & " and idMovimento IN (1,2)",
                                            512, parDataBaseMovto).ToList
  End Function

  ''' <summary>
  ''' Moves empenho rows from one despesa code to another: parcdDespesa is the current code to match
  ''' and the object's CodigoDespesa is the new one. For example, with CodigoDespesa 20 and
  ''' parcdDespesa 10, rows with cdDespesa 10 for that unidade gestora, empenho and date become 20.
  ''' </summary>
  Public Function AtualizarDespesaEmpenhos(parMovimentoIntegracaoGP As MovimentoIntegracaoGP,
                                           parcdDespesa As Integer,
                                           parDataBaseMovto As VBLibrary.DAODatabase) As Boolean _
                                               Implements IMovimentoIntegracaoGPDao.AtualizarDespesaEmpenhos

    ' The idMovimento IN (1,2) filter is the same set ObterListaMovimentosEmpenhos reads, so the
    ' rows listed there for a date are the ones this statement can change. This call passes 0 as
    ' the second argument, where the other calls pass 512.
    Return supExecutaSQL("" _
                                & "Update MovimentoIntegracaoGP " _
                                & " set cdDespesa = " & parMovimentoIntegracaoGP.CodigoDespesa _
                                & " where cdUnidadeGestora = " & parMovimentoIntegracaoGP.CodigoUnidadeGestora _
                                & " and nrEmpenho = " & fugAjustaConsultaSQLComString(parMovimentoIntegracaoGP.NumeroEmpenho) _
                                & " and dtMovimento = " & fugAjustaConsultaSQLComData(parMovimentoIntegracaoGP.DataMovimento) _
                                & " and cdDespesa = " & parcdDespesa _
                                & " and idMovimento IN (1,2)",
                                0, parDataBaseMovto)

  End Function

  ''' <summary>
  ''' Atualiza numero do Lançamento
  ''' </summary>
  ''' <param name="parID">Codigo id do movimento</param>
  ''' <param name="parNumeroLancamento">Numero do lançamento</param>
  Public Function AtualizarNumeroLancamento(parID As Integer,
                                            parNumeroLancamento As Integer,
                                            parDataBaseMovto As VBLibrary.DAODatabase) As Boolean _
                                                Implements IMovimentoIntegracaoGPDao.AtualizarNumeroLancamento

    ' The row is picked only by ID, so parID must belong to a stored row. With no match the UPDATE
    ' changes nothing, and what comes back is whatever supExecutaSQL returns for that.
    Return supExecutaSQL(CStr(CType("UPDATE MovimentoIntegracaoGP", VBLibrary.AutoStringBuilder) _
                         & String.Format(" SET NR_LANCAMENTO = {0}", parNumeroLancamento) _
                         & String.Format(" WHERE ID = {0}", parID)),
                                     512, parDataBaseMovto)
  End Function

  ''' <summary>
  ''' Insere novo movimento de integração GP
  ''' </summary>
  ''' <param name="parMovimentoIntegracaoGP">Movimento de Integração GP</param>
  ''' <param name="parDataBaseMovto">VbLibrary para conexão com o banco de dados</param>
  Public Function Adicionar(parMovimentoIntegracaoGP As MovimentoIntegracaoGP,
                            parDataBaseMovto As VBLibrary.DAODatabase) As Boolean _
                                Implements IMovimentoIntegracaoGPDao.Adicionar

    ' The INSERT column list and the VALUES list must stay aligned one to one, so a new column
    ' goes at the same position in both. Situacao fills idAtualizacao, and TipoMovimento is stored
    ' through GetHashCode as the numeric idMovimento. Text passes through
    ' fugAjustaConsultaSQLComString, the date through fugAjustaConsultaSQLComData and the three
    ' decimals through fugAjustaConsultaSQLComNumericoDecimal; the remaining values are written
    ' with their default String.Format text.
    Return supExecutaSQL(CStr(CType("INSERT INTO MovimentoIntegracaoGP", VBLibrary.AutoStringBuilder) _
                         & " (" _
                         & "    idAtualizacao" _
                         & "  , dtMovimento" _
                         & "  , idMovimento" _
                         & "  , cdContaContabil" _
                         & "  , cdDespesa" _
                         & "  , nrEmpenho" _
                         & "  , cdFornecedor" _
                         & "  , cdUnidadeFinanceira" _
                         & "  , cdObjetoDespesa" _
                         & "  , idTipoLancamento" _
                         & "  , cdContaExercicioAPagar" _
                         & "  , cdBancoCaixa" _
                         & "  , vlMovimento" _
                         & "  , cdFonteRecurso" _
                         & "  , cdContraFonteRecurso" _
                         & "  , cdCentroCusto" _
                         & "  , cdUnidadeGestora" _
                         & "  , cdFornecedorRetencao" _
                         & "  , cdConvenio" _
                         & "  , nrContrato" _
                         & "  , idEducacao" _
                         & "  , cdAplicacao" _
                         & "  , cdTCE" _
                         & "  , cdTipoRegimePrevidenciario" _
                         & "  , cdTipoContribuicaoPrevidenciaria" _
                         & "  , vlPercentualContribuicao" _
                         & "  , vlBasedeCalculo" _
                         & "  , CD_INTEGRACAO_GP_APROPRIACAO" _
                         & "  , NR_LANCAMENTO" _
                         & "  , NR_ID_VINCULADO" _
                         & " )" _
                         & " VALUES " _
                         & " (" _
                         & String.Format("    {0}", parMovimentoIntegracaoGP.Situacao) _
                         & String.Format("  , {0}", fugAjustaConsultaSQLComData(parMovimentoIntegracaoGP.DataMovimento)) _
                         & String.Format("  , {0}", parMovimentoIntegracaoGP.TipoMovimento.GetHashCode) _
                         & String.Format("  , {0}", parMovimentoIntegracaoGP.CodigoContaContabil) _
                         & String.Format("  , {0}", parMovimentoIntegracaoGP.CodigoDespesa) _
                         & String.Format("  , {0}", fugAjustaConsultaSQLComString(parMovimentoIntegracaoGP.NumeroEmpenho)) _
                         & String.Format("  , {0}", parMovimentoIntegracaoGP.CodigoCredor) _
                         & String.Format("  , {0}", parMovimentoIntegracaoGP.CodigoUnidadeFinanceira) _
                         & String.Format("  , {0}", parMovimentoIntegracaoGP.CodigoObjetoDespesa) _
                         & String.Format("  , {0}", parMovimentoIntegracaoGP.TipoLancamento) _
                         & String.Format("  , {0}", parMovimentoIntegracaoGP.CodigoContaExercicioAPagar) _
                         & String.Format("  , {0}", parMovimentoIntegracaoGP.CodigoBancoCaixa) _
                         & String.Format("  , {0}", fugAjustaConsultaSQLComNumericoDecimal(parMovimentoIntegracaoGP.ValorMovimento)) _
                         & String.Format("  , {0}", parMovimentoIntegracaoGP.CodigoFonteRecurso) _
                         & String.Format("  , {0}", parMovimentoIntegracaoGP.CodigoContraPartidaFonteRecurso) _
                         & String.Format("  , {0}", parMovimentoIntegracaoGP.CodigoCentroCusto) _
                         & String.Format("  , {0}", parMovimentoIntegracaoGP.CodigoUnidadeGestora) _
                         & String.Format("  , {0}", parMovimentoIntegracaoGP.CodigoCredorRetencao) _
                         & String.Format("  , {0}", fugAjustaConsultaSQLComString(parMovimentoIntegracaoGP.NumeroConvenio)) _
                         & String.Format("  , {0}", fugAjustaConsultaSQLComString(parMovimentoIntegracaoGP.NumeroContrato)) _
                         & String.Format("  , {0}", parMovimentoIntegracaoGP.TipoEducacao) _
                         & String.Format("  , {0}", parMovimentoIntegracaoGP.CodigoAplicacao) _
                         & String.Format("  , {0}", parMovimentoIntegracaoGP.CodigoTCE) _
                         & String.Format("  , {0}", parMovimentoIntegracaoGP.TipoRegimePrevidenciario) _
                         & String.Format("  , {0}", parMovimentoIntegracaoGP.TipoContribuicaoPrevidenciaria) _
                         & String.Format("  , {0}", fugAjustaConsultaSQLComNumericoDecimal(parMovimentoIntegracaoGP.ValorPercentualContribuicao)) _
                         & String.Format("  , {0}", fugAjustaConsultaSQLComNumericoDecimal(parMovimentoIntegracaoGP.ValorBasedeCalculo)) _
                         & String.Format("  , {0}", parMovimentoIntegracaoGP.CodigoIntegracaoApropriacao) _
                         & String.Format("  , {0}", parMovimentoIntegracaoGP.NumeroLancamento) _
                         & String.Format("  , {0}", parMovimentoIntegracaoGP.Numero_IdVinculado) _
                         & " )"),
                         512, parDataBaseMovto)

  End Function

  ''' <summary>
  ''' Obtem movimento de integraçao GP
  ''' </summary>
  ''' <param name="parMovimentoIntegracaoGP">Movimento de integração para consultar</param>
  ''' <param name="parDataBaseMovto">VbLibrary para conexão com o banco de dados</param>
  Public Function Obter(parMovimentoIntegracaoGP As MovimentoIntegracaoGP,
                        parDataBaseMovto As VBLibrary.DAODatabase) As MovimentoIntegracaoGP _
                            Implements IMovimentoIntegracaoGPDao.Obter

    ' Matches the object on eighteen columns and returns the first matching row, or Nothing
    ' through FirstOrDefault when none matches. nrEmpenho, vlMovimento, vlBasedeCalculo and
    ' NR_LANCAMENTO are among the columns left out, so a row whose amount differs from the
    ' object's still matches.
    Return supEnumeraSQL(Of MovimentoIntegracaoGP)(CStr(CType("SELECT *", VBLibrary.AutoStringBuilder) _
        & " FROM MovimentoIntegracaoGP" _
        & String.Format(" WHERE idAtualizacao = {0}", parMovimentoIntegracaoGP.Situacao) _
        & String.Format("   AND dtMovimento = {0}", fugAjustaConsultaSQLComData(parMovimentoIntegracaoGP.DataMovimento)) _
        & String.Format("   AND idMovimento = {0}", parMovimentoIntegracaoGP.TipoMovimento.GetHashCode) _
        & String.Format("   AND cdContaContabil = {0}", parMovimentoIntegracaoGP.CodigoContaContabil) _
        & String.Format("   AND cdDespesa = {0}", parMovimentoIntegracaoGP.CodigoDespesa) _
        & String.Format("   AND cdFornecedor = {0}", parMovimentoIntegracaoGP.CodigoCredor) _
        & String.Format("   AND cdUnidadeFinanceira = {0}", parMovimentoIntegracaoGP.CodigoUnidadeFinanceira) _
        & String.Format("   AND cdObjetoDespesa = {0}", parMovimentoIntegracaoGP.CodigoObjetoDespesa) _
        & String.Format("   AND idTipoLancamento = {0}", parMovimentoIntegracaoGP.TipoLancamento) _
        & String.Format("   AND cdFonteRecurso = {0}", parMovimentoIntegracaoGP.CodigoFonteRecurso) _
        & String.Format("   AND cdCentroCusto = {0}", parMovimentoIntegracaoGP.CodigoCentroCusto) _
        & String.Format("   AND cdUnidadeGestora = {0}", parMovimentoIntegracaoGP.CodigoUnidadeGestora) _
        & String.Format("   AND cdFornecedorRetencao = {0}", parMovimentoIntegracaoGP.CodigoCredorRetencao) _
        & String.Format("   AND cdTCE = {0}", parMovimentoIntegracaoGP.CodigoTCE) _
        & String.Format("   AND CD_INTEGRACAO_GP_APROPRIACAO = {0}", parMovimentoIntegracaoGP.CodigoIntegracaoApropriacao) _
        & String.Format("   AND cdAplicacao = {0}", parMovimentoIntegracaoGP.CodigoAplicacao) _
        & String.Format("   AND cdTipoRegimePrevidenciario = {0}", parMovimentoIntegracaoGP.TipoRegimePrevidenciario) _
        & String.Format("   AND vlPercentualContribuicao = {0}", fugAjustaConsultaSQLComNumericoDecimal(parMovimentoIntegracaoGP.ValorPercentualContribuicao))),
                          512, parDataBaseMovto).FirstOrDefault

  End Function

  ''' <summary>
  ''' Overwrites only vlMovimento and vlBasedeCalculo of the row whose ID equals the object's Id.
  ''' The object must therefore carry the Id of a stored row, not just matching codes.
  ''' </summary>
  Public Function AtualizarValorLancamento(parMovimentoIntegracaoGP As MovimentoIntegracaoGP,
                                           parDataBaseMovto As VBLibrary.DAODatabase) As Boolean _
                                               Implements IMovimentoIntegracaoGPDao.AtualizarValorLancamento

    Return supExecutaSQL(CStr(CType(" UPDATE MovimentoIntegracaoGP", VBLibrary.AutoStringBuilder) _
                         & String.Format("  SET vlMovimento = {0}", fugAjustaConsultaSQLComNumericoDecimal(parMovimentoIntegracaoGP.ValorMovimento)) _
                         & String.Format("    , vlBasedeCalculo = {0}", fugAjustaConsultaSQLComNumericoDecimal(parMovimentoIntegracaoGP.ValorBasedeCalculo)) _
                         & String.Format(" WHERE ID = {0}", parMovimentoIntegracaoGP.Id)),
                                     512, parDataBaseMovto)

  End Function

  ''' <summary>
  ''' Obtem os lançamentos duplicados  
  ''' </summary>
  ''' <param name="parCodigoUnidadeGestora">Código da Unidade Gestora</param>
  ''' <param name="parDataLancamento">Data do lançamento</param>
  ''' <param name="parDataBaseMovto">DataBase para conexão com o banco de dados</param>
  ''' <returns>Retorna se existe lançamentos duplicados</returns>
  Public Function ExistemLancamentosDuplicados(parCodigoUnidadeGestora As Integer,
                                               parDataLancamento As Date,
                                               parDataBaseMovto As VBLibrary.DAODatabase) As Boolean _
                                                   Implements IMovimentoIntegracaoGPDao.ExistemLancamentosDuplicados

    ' Checks, for one date, whether two or more rows share every value in the GROUP BY list.
    ' HAVING COUNT(*) > 1 leaves rows only for such groups, and supExisteSQL's answer for that
    ' query is returned.
    Dim sqlSTR As VBLibrary.AutoStringBuilder

    ' Selecionando dados
    sqlSTR = CType("  SELECT dtMovimento", VBLibrary.AutoStringBuilder)

    ' FROM
    sqlSTR &= "   FROM MovimentoIntegracaoGP "

    ' WHERE 
    sqlSTR &= String.Format(" WHERE dtMovimento = {0}", fugAjustaConsultaSQLComData(parDataLancamento))
    ' With 9999 no cdUnidadeGestora condition is added, so the check spans every unidade gestora
    ' on the date.
    If parCodigoUnidadeGestora <> 9999 Then
      sqlSTR &= String.Format("  AND cdUnidadeGestora = {0}", parCodigoUnidadeGestora)
    End If

    ' GROUP BY
    sqlSTR &= " GROUP BY  dtMovimento, idMovimento, cdContaContabil, cdDespesa "
    ' Compared with Obter's match, this key adds nrEmpenho and cdContaExercicioAPagar and leaves
    ' out idAtualizacao. Two rows that differ only in idAtualizacao therefore count as duplicates
    ' here.
    sqlSTR &= "          , nrEmpenho, cdFornecedor, cdUnidadeFinanceira, cdObjetoDespesa "
    sqlSTR &= "          , idTipoLancamento, cdContaExercicioAPagar, cdFonteRecurso, cdCentroCusto "
    sqlSTR &= "          , cdUnidadeGestora, cdFornecedorRetencao, cdAplicacao, cdTCE, CD_INTEGRACAO_GP_APROPRIACAO "
    ' vlMovimento is not in the key, so rows alike in every grouped column but with different
    ' amounts still count as duplicates. vlPercentualContribuicao is the only value column
    ' grouped.
    sqlSTR &= "      , cdTipoRegimePrevidenciario, vlPercentualContribuicao"

    ' HAVING
    sqlSTR &= " HAVING COUNT(*) > 1 "

    Return supExisteSQL(CStr(sqlSTR), 512, parDataBaseMovto)

  End Function

  ''' <summary>
  ''' Obtem o Total do empenho, deducao, estorno de deducao e total líquido
  ''' </summary>
  ''' <param name="parDataLancamento">Data do lançamento</param>
  ''' <param name="parDataBaseMovto">DataBase</param>
  ''' <param name="parTotalEmpenho">Total Empenho</param>
  ''' <param name="parTotalDescontos">Total Descontos</param>
  ''' <param name="parTotalDescontosEstornos">Total de Descontos Estornados</param>
  ''' <param name="parTotalLiquido">Total Líquido</param>
  ''' <returns>Retorna se existe lançamentos</returns>
  Public Function ObterTotaisImportacao(parDataLancamento As Date,
                                        parDataBaseMovto As VBLibrary.DAODatabase,
                                        ByRef parTotalEmpenho As Decimal,
                                        ByRef parTotalDescontos As Decimal,
                                        ByRef parTotalDescontosEstornos As Decimal,
                                        ByRef parTotalLiquido As Decimal) _
                                                    As Boolean _
                                                   Implements IMovimentoIntegracaoGPDao.ObterTotaisImportacao

    ' Fills four ByRef totals for one date across all unidades gestoras, since no cdUnidadeGestora
    ' condition is added.
    Dim sqlSTR As VBLibrary.AutoStringBuilder
    ' The code relies on supConsultaSQL to set rs when it returns True; rs is not touched
    ' otherwise.
    Dim rs As VBLibrary.DAORecordset = Nothing
    ' Selecionando dados
    sqlSTR = CType(" SELECT SUM (CASE WHEN idMovimento IN (1,3) THEN vlMovimento ELSE 0 END) as TotalEmpenho,", VBLibrary.AutoStringBuilder)
    ' idMovimento 4 is split by idTipoLancamento: 1 counts as desconto and any other value as
    ' estorno. For rows (1, 100), (3, 50), (4 with tipo 1, 10), (4 with tipo 2, 5) and (6, 135),
    ' the totals are 150, 10, 5 and 135. Rows with idMovimento 2 or 5 fall in no total.
    sqlSTR &= "       SUM (CASE WHEN idMovimento IN (4) AND idTipoLancamento =  1 THEN vlMovimento ELSE 0 END) as TotalDescontos,"
    sqlSTR &= "       SUM (CASE WHEN idMovimento IN (4) AND idTipoLancamento <> 1 THEN vlMovimento ELSE 0 END) as TotalDescontosEstornos,"
    sqlSTR &= "       SUM (CASE WHEN idMovimento IN (6) THEN vlMovimento ELSE 0 END) as TotalLiquido"

    ' FROM
    sqlSTR &= "   FROM MovimentoIntegracaoGP"

    ' WHERE 
    sqlSTR &= String.Format(" WHERE dtMovimento = {0}", fugAjustaConsultaSQLComData(parDataLancamento))

    ' On False the method returns at once, and the ByRef totals keep the values the caller passed
    ' in.
    If supConsultaSQL(CStr(sqlSTR), 512, parDataBaseMovto, rs) = False Then
      Return False
    Else
      ' An aggregate query with no GROUP BY yields a single row, so this is a guard. If EOF is hit
      ' anyway, the totals stay unchanged but the method still returns True.
      If rs.EOF = False Then
        ' Each value is read by its alias from the SELECT, so renaming an alias there needs the
        ' same change here.
        parTotalEmpenho = CDec(rs("TotalEmpenho").Value)
        parTotalDescontos = CDec(rs("TotalDescontos").Value)
        parTotalDescontosEstornos = CDec(rs("TotalDescontosEstornos").Value)
        parTotalLiquido = CDec(rs("TotalLiquido").Value)
      End If
      ' Closed only on this path; the False path returns before rs is used.
      rs.Close()
      Return True
    End If
  End Function

  ''' <summary>
  ''' Existem lançamentos na base de movimentação de integração do GP?
  ''' </summary>
  ''' <param name="parCodigoUnidadeGestora">Código da Unidade Gestora</param>
  ''' <param name="parDataLancamento">Data do lançamento</param>
  ''' <param name="parConsideraSomenteAtualizados">Deve considerar somente os importados pelo sistema UTAAC</param>
  '''<param name="parDataBaseMovto">DataBase</param>
  ''' <returns>Retorna se existe lançamentos</returns>
  Public Function ExistemLancamentos(parCodigoUnidadeGestora As Integer,
                                     parDataLancamento As Date,
                                     parConsideraSomenteAtualizados As Boolean,
                                     parDataBaseMovto As VBLibrary.DAODatabase) As Boolean _
                                         Implements IMovimentoIntegracaoGPDao.ExistemLancamentos

    ' Returns whether at least one row exists for the date. TOP 1 1 lets the database stop at the
    ' first match, since only existence is asked.
    Dim sqlSTR As VBLibrary.AutoStringBuilder

    ' Selecionando dados
    sqlSTR = CType("  SELECT TOP 1 1", VBLibrary.AutoStringBuilder)

    ' FROM
    sqlSTR &= "   FROM MovimentoIntegracaoGP "

    ' WHERE 
    sqlSTR &= String.Format(" WHERE dtMovimento = {0}", fugAjustaConsultaSQLComData(parDataLancamento))

    If parConsideraSomenteAtualizados = True Then
      ' With the flag set, rows still at idAtualizacao 0, the only ones Excluir deletes, are
      ' ignored.
      sqlSTR &= "    AND idAtualizacao = 1 "
    End If

    ' With 9999 the check covers every unidade gestora on the date.
    If parCodigoUnidadeGestora <> 9999 Then
      sqlSTR &= String.Format("  AND cdUnidadeGestora = {0}", parCodigoUnidadeGestora)
    End If

    Return supExisteSQL(CStr(sqlSTR),
                        512, parDataBaseMovto)

  End Function

  ''' <summary>
  ''' Exclui os movimentos de integração do GP caso não tenham sido atualizados
  ''' </summary>
  ''' <param name="parCodigoUnidadeGestora">Código da Unidade Gestora</param>
  ''' <param name="parDataLancamento">Data do lançamento</param>
  '''<param name="parDataBaseMovto">DataBase</param>
  ''' <returns>Returna status da exclusão</returns>
  Public Function Excluir(parCodigoUnidadeGestora As Integer,
                          parDataLancamento As Date,
                          parDataBaseMovto As VBLibrary.DAODatabase) As Boolean _
                              Implements IMovimentoIntegracaoGPDao.Excluir

    ' Deletes only the date's rows whose idAtualizacao is 0; rows with any other idAtualizacao
    ' value are kept whatever their unidade gestora.
    Dim sqlSTR As VBLibrary.AutoStringBuilder

    ' Selecionando dados
    sqlSTR = CType("  DELETE", VBLibrary.AutoStringBuilder)

    ' FROM
    sqlSTR &= "   FROM MovimentoIntegracaoGP "

    ' WHERE 
    sqlSTR &= String.Format(" WHERE dtMovimento = {0}", fugAjustaConsultaSQLComData(parDataLancamento))

    sqlSTR &= "    AND idAtualizacao = 0 "

    If parCodigoUnidadeGestora <> 9999 Then
      ' The parentheses keep the OR inside the date and idAtualizacao conditions; since AND binds
      ' first, without them DeducaoRecebida rows of every date and state would match. With code 5
      ' the statement removes rows at idAtualizacao 0 of unidade gestora 5 plus DeducaoRecebida
      ' rows of any unidade gestora on that date. With 9999 it removes every row at idAtualizacao
      ' 0 on the date.
      sqlSTR &= String.Format("  AND (cdUnidadeGestora = {0} OR idMovimento = {1})",
                              parCodigoUnidadeGestora,
                              TipoMovimentoIntegracaoGP.DeducaoRecebida.GetHashCode)
    End If

    Return supExecutaSQL(CStr(sqlSTR),
                         512, parDataBaseMovto)

  End Function


  ''' <summary>
  ''' Atualiza o NR_ID_VINCULADO para dar rastreabilidade para anulação
  ''' </summary>
  ''' <param name="parFiltroUG">Unidade gestora</param>
  ''' <param name="parDataInicial">Data Inicial</param>
  ''' <param name="parDataFinal">Data Final</param>
  ''' <param name="parMovimentoIntegracaoGP">Movimento</param>
  '''<param name="parDataBaseMovto">DataBase</param>
  ''' <returns>Returna status da atualização</returns>
  Public Function AtualizarIDVinculado(parFiltroUG As Short,
                                       parDataInicial As Date,
                                       parDataFinal As Date,
                                       parMovimentoIntegracaoGP As MovimentoIntegracaoGP,
                                       parDataBaseMovto As VBLibrary.DAODatabase) As Boolean _
                                           Implements IMovimentoIntegracaoGPDao.AtualizarIDVinculado

    ' Writes the movement's Id into NR_ID_VINCULADO on every row in the date range that shares its
    ' despesa, credor, unidade financeira, objeto, lançamento type, fonte, centro de custo,
    ' unidade gestora, aplicação and TCE codes. AppendLine puts each clause on its own line, which
    ' SQL treats as whitespace.
    Dim sqlSTR As New Text.StringBuilder

    ' Atualizando Dados
    sqlSTR.AppendLine(" UPDATE MovimentoIntegracaoGP")
    sqlSTR.AppendLine(String.Format("  SET NR_ID_VINCULADO = {0}   ", parMovimentoIntegracaoGP.Id))
    ' BETWEEN includes both parDataInicial and parDataFinal.
    sqlSTR.AppendLine(String.Format("            WHERE dtMovimento BETWEEN {0}          ", fugAjustaConsultaSQLComData(parDataInicial)))
    sqlSTR.AppendLine(String.Format("              And {0}                                ", fugAjustaConsultaSQLComData(parDataFinal)))
    sqlSTR.AppendLine(String.Format("              And cdDespesa = {0}                       ", parMovimentoIntegracaoGP.CodigoDespesa))

    ' For an Empenho, CodigoCredor is compared with cdFornecedor; for any other type, the same
    ' value is compared with cdFornecedorRetencao.
    If parMovimentoIntegracaoGP.TipoMovimento = TipoMovimentoIntegracaoGP.Empenho Then
      sqlSTR.AppendLine(String.Format("          And cdFornecedor = {0}                     ", parMovimentoIntegracaoGP.CodigoCredor))
    Else
      sqlSTR.AppendLine(String.Format("          And cdFornecedorRetencao = {0}             ", parMovimentoIntegracaoGP.CodigoCredor))
    End If

    sqlSTR.AppendLine(String.Format("              And cdUnidadeFinanceira = {0}   ", parMovimentoIntegracaoGP.CodigoUnidadeFinanceira))
    sqlSTR.AppendLine(String.Format("              And cdObjetoDespesa = {0}           ", parMovimentoIntegracaoGP.CodigoObjetoDespesa))
    sqlSTR.AppendLine(String.Format("              And idTipoLancamento = {0}               ", parMovimentoIntegracaoGP.TipoLancamento))
    sqlSTR.AppendLine(String.Format("              And cdFonteRecurso = {0}             ", parMovimentoIntegracaoGP.CodigoFonteRecurso))
    sqlSTR.AppendLine(String.Format("              And cdCentroCusto = {0}              ", parMovimentoIntegracaoGP.CodigoCentroCusto))
    sqlSTR.AppendLine(String.Format("              And cdUnidadeGestora = {0}         ", parMovimentoIntegracaoGP.CodigoUnidadeGestora))
    sqlSTR.AppendLine(String.Format("              And cdAplicacao = {0}                   ", parMovimentoIntegracaoGP.CodigoAplicacao))
    ' The rows to link depend on the movement type: an Empenho links rows with idMovimento 4 or 5,
    ' and any other type links rows with idMovimento 3.
    If parMovimentoIntegracaoGP.TipoMovimento = TipoMovimentoIntegracaoGP.Empenho Then
      sqlSTR.AppendLine("          And idMovimento In(4, 5)                                                       ")

    Else
      sqlSTR.AppendLine("          And idMovimento = 3                                                            ")
    End If

    sqlSTR.AppendLine(String.Format("              And cdTCE = {0}                               ", parMovimentoIntegracaoGP.CodigoTCE))
    ' This adds a second cdUnidadeGestora condition beside the movement's own, and both must hold.
    ' A movement of unidade gestora 3 with parFiltroUG 7 updates no row, while 9999 leaves only
    ' the movement's condition.
    If parFiltroUG <> 9999 Then
      sqlSTR.AppendLine(String.Format("          And cdUnidadeGestora = {0}                                           ", parFiltroUG))
    End If

    ' Here the text comes from System.Text.StringBuilder and is passed with ToString, where the
    ' other methods convert an AutoStringBuilder with CStr.
    Return supExecutaSQL(sqlSTR.ToString, 512, parDataBaseMovto)

  End Function

  ''' <summary>
  ''' Limpa area de memória
  ''' </summary>
  ''' <param name="disposing">Disposing</param>
  Protected Overridable Sub Dispose(disposing As Boolean)
    ' opções a executar ao descartar a  classe

  End Sub

  ''' <summary>
  ''' Libera memória
  ''' </summary>
  Public Sub Dispose() Implements IDisposable.Dispose

    ' Não altere este código. Coloque as opções de limpeza em Dispose(ByVal disposing As Boolean).
    Dispose(True)
    ' Runs after Dispose(True) to tell the runtime not to run a finalizer for this instance.
    ' Dispose(Boolean) does no cleanup here and is Overridable, so a subclass can add cleanup
    ' there.
    GC.SuppressFinalize(Me)
  End Sub

#End Region

End Class
