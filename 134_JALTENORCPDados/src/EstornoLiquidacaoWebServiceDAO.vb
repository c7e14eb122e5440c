' Reads the movement rows needed to reverse a liquidation, and the history texts that go with
' them. ObterDadosEstornoLiquidacao builds one SELECT from the caller's keys. The SELECT joins
' each movement of type 441, 444 or 825 to its commitment and expense rows, and the rows come back
' as EstornoLiquidacaoDTO objects. ObterDadosHistoricoPadrao and ObterDadosComplementoHistorico
' each take one code and return a single text column. The history code and complement number
' columns of the first query match the keys those two methods take, so a caller can chain them. No
' state is kept between calls, and each method runs on the DAODatabase it is given.
Imports VBLibrary
Imports VBLibrary.CrossCutting
Imports JALTENOR.CP.Dominio
Imports SULibrary.modSUSQL

Public Class EstornoLiquidacaoWebServiceDAO
    Implements IEstornoLiquidacaoWebServiceDAO

#Region "IDisposable Support"
    ' Visual Basic adicionou esse código para implementar de forma adequada o padrão descartável.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' There is nothing to release here, because the class keeps no fields. The call only tells
        ' the runtime to skip finalization, and the class defines no finalizer anyway.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ''' Obter informações para o estorno de liquidação (Despesa de Exercícios Encerrado - RPNP)
    Public Function ObterDadosEstornoLiquidacao(nrEmpenho As String,
                                      nrSequenciaSubempenho As Integer,
                                      dtAnoEmissao As Integer,
                                      cdunidadeGestora As Integer,
                                      dtMovimento As Date,
                                      parDataBaseMvto As DAODatabase) As List(Of EstornoLiquidacaoDTO) Implements IEstornoLiquidacaoWebServiceDAO.ObterDadosEstornoLiquidacao
        ''' Montar o SELECT 

        Dim sSQLliq As String =
            CType("  SELECT DE.cdOrgao AS CODIGO_ORGAO ", AutoStringBuilder) &
            "        ,DE.cdUnidade AS CODIGO_UNIDADE " &
            "        ,EM.nrEmpenho AS NUMERO_EMPENHO " &
            "        ,MV.NrSequenciaSubempenho AS NUMERO_SEQUENCIA_SUBEMPENHO " &
            "        ,MV.dtMovimento AS DATA_MOVIMENTO " &
            "        ,MV.vlMovimento AS VALOR " &
            "        ,CASE WHEN cdTipoMovimento = 825" &
            "            THEN (SELECT TOP 1 dtMovimento FROM Movimento AS Mov " &
            "                      WHERE Mov.nrSequencia = " &
            "                    (SELECT TOP 1 nrSequenciaSistema  FROM Movimento AS Mov1 " &
            "                       WHERE mov1.nrSequencia = " &
            "                              (SELECT TOP 1 nrSequenciaSistema  FROM Movimento AS Mov2 " &
            "                                    WHERE MV.cdUnidadeGestora = Mov2.cdUnidadeGestora " &
            "                                      AND MV.nrSequenciaSistema = Mov2.nrSequencia" &
            "                                      AND MV.dtAnoEmissao = Mov2.dtAnoEmissao " &
            "                                      AND MV.nrEmpenho = Mov2.nrEmpenho ) " &
            "                        AND MV.cdUnidadeGestora = Mov1.cdUnidadeGestora " &
            "                        AND MV.dtAnoEmissao = Mov1.dtAnoEmissao And MV.nrEmpenho = Mov1.nrEmpenho) " &
            "                        AND MV.cdUnidadeGestora = Mov.cdUnidadeGestora) " &
            "            ELSE (Select TOP 1 dtMovimento  FROM Movimento As Mov " &
            "                      WHERE MV.cdUnidadeGestora = Mov.cdUnidadeGestora " &
            "                        AND MV.nrSequenciaSistema = Mov.nrSequencia" &
            "                        AND MV.dtAnoEmissao = Mov.dtAnoEmissao " &
            "                        AND MV.nrEmpenho = Mov.nrEmpenho )" &
            "             END AS DATA_LIQUIDACAO" &
            "        ,MV.cdHistoricoPadrao AS CODIGO_HISTORICO_PADRAO " &
            "        ,MV.nrComplHistorico AS NUMERO_COMPLEMENTO_HISTORICO " &
            "    FROM Movimento MV " &
            "   INNER JOIN EMPENHO EM ON EM.cdUnidadeGestora = MV.cdUnidadeGestora " &
            "                        AND EM.nrEmpenho = MV.nrEmpenho " &
            "                        AND EM.dtAnoEmissao = MV.dtAnoEmissao " &
            "   INNER JOIN DESPESA DE ON DE.cdUnidadeGestora = EM.cdUnidadeGestora " &
            "                        AND DE.cdDespesa = EM.cdDespesa " &
            "   WHERE MV.idEmpenho = 1 " &
            String.Format("    AND MV.dtAnoEmissao = {0} ", dtAnoEmissao) &
            String.Format("    AND MV.nrEmpenho = '{0}' ", Replace(nrEmpenho, "'", "''")) &
            String.Format("    AND MV.nrSequenciaSubempenho = {0} ", nrSequenciaSubempenho) &
            String.Format("    AND MV.dtMovimento = {0} ", GARMETIX.Financeira.Utils.FormatacaoStrings.fugAjustaConsultaSQLComData(dtMovimento)) &
            String.Format("    AND MV.cdUnidadeGestora = {0} ", cdunidadeGestora) &
            "     AND MV.cdTipoMovimento IN (441,444,825) "

        ' DATA_LIQUIDACAO follows the nrSequenciaSistema links through Movimento. For a type 825
        ' row it takes three hops, and for types 441 and 444 it takes one. Example: an 825 row
        ' points to sequence 10, row 10 points to 7, row 7 points to 3, so the date is read from
        ' row 3. For a 441 row pointing to 10, the date is read from row 10. Only the first two
        ' hops must match the unit, year and commitment; the last hop checks just the unit. If any
        ' hop finds no row, the column is NULL.
        Return supEnumeraSQL(Of EstornoLiquidacaoDTO)(sSQLliq, 512, parDataBaseMvto).ToList
    End Function

    ''' Obter o texto do historico de complemento do movimento
    Public Function ObterDadosComplementoHistorico(nrComplHistorico As Integer, cdunidadeGestora As Integer, parDataBaseMvto As DAODatabase) As String Implements IEstornoLiquidacaoWebServiceDAO.ObterDadosComplementoHistorico
        ' Both keys are integers placed unquoted in the text. The complement number is paired with
        ' the management unit, so the same number under another unit can give a different text.
        Dim sSQL As String =
            CType("  SELECT dsComplHistorico FROM ComplementoHistorico ", AutoStringBuilder) &
            String.Format(" WHERE nrComplHistorico = {0} ", nrComplHistorico) &
            String.Format("   AND cdUnidadeGestora = {0} ", cdunidadeGestora)

        ' The value is read from column dsComplHistorico by name, so the SELECT above and this
        ' argument must name the same column.
        Dim sTxtComplHistorico = supValorSQL(sSQL, 512, parDataBaseMvto, "dsComplHistorico", "")

        Return sTxtComplHistorico
    End Function

    ''' Obter o texto do historico padrão
    Public Function ObterDadosHistoricoPadrao(cdHistoricoPadrao As Short, parDataBaseMvto As DAODatabase) As String Implements IEstornoLiquidacaoWebServiceDAO.ObterDadosHistoricoPadrao
        ' Unlike the complement lookup, this query has no management-unit filter. The standard
        ' history code alone picks the text, whatever unit the movement belongs to.
        Dim sSQL As String =
            CType("  SELECT dsHistoricoRelato FROM HistoricoPadrao ", AutoStringBuilder) &
            String.Format(" WHERE cdHistoricoPadrao = {0} ", cdHistoricoPadrao)

        ' The column name passed here must match dsHistoricoRelato in the SELECT above, or no text
        ' is read.
        Dim sTxtHistPadrao = supValorSQL(sSQL, 512, parDataBaseMvto, "dsHistoricoRelato", "")

        Return sTxtHistPadrao
    End Function
End Class
