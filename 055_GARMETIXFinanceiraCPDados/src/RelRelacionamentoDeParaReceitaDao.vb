Imports VBLibrary
Imports SULibrary

''' <summary>
''' The revenue of a fiscal year by the relationship (de-para) of the entity's own revenue natures
''' with the natures of the system: for each own nature, the system nature related to it in that
''' year (DATAVIEW_Natureza_Receita_Relacionada, active occurrences) with the year's forecast and
''' collection (SaldoReceita). An own nature with no relationship comes with an empty code.
''' </summary>
Public Class RelRelacionamentoDeParaReceitaDao
    Implements IRelRelacionamentoDeParaReceitaDao

    Public Function ObterValoresReceita(ByVal parExercicio As Short, ByVal parDataBaseMovto As DAODatabase) As clsContainer Implements IRelRelacionamentoDeParaReceitaDao.ObterValoresReceita
        Dim sql As AutoStringBuilder = ""
        Dim rsValores As DAORecordset = Nothing
        Dim container As New clsContainer

        sql &= " SELECT REL.CODIGO_NATUREZA, REL.DESCRICAO_NATUREZA, Receita.idNaturezaReceita"
        sql &= "      , SUM(SaldoReceita.vlReceitaPrevista) AS PrevisaoInicial"
        sql &= "      , SUM(SaldoReceita.vlReceitaArrecadada) AS ValorArrecadado"
        sql &= "   FROM SaldoReceita"
        sql &= "   JOIN Receita ON Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora AND Receita.cdReceita = SaldoReceita.cdReceita"
        sql &= "   LEFT JOIN DATAVIEW_Natureza_Receita_Relacionada REL ON REL.ID_NATUREZA_RECEITA_TORRAVO = Receita.idNaturezaReceita"
        sql &= "        AND REL.ATIVADA = 1"
        sql &= "        AND YEAR(REL.DATA_INICIO_RELACIONAMENTO) <= ? AND YEAR(REL.DATA_FINAL_RELACIONAMENTO) >= ?"
        sql &= "  GROUP BY REL.CODIGO_NATUREZA, REL.DESCRICAO_NATUREZA, Receita.idNaturezaReceita"
        sql &= "  ORDER BY REL.CODIGO_NATUREZA, Receita.idNaturezaReceita"

        Try
            If Not supConsultaSQLParametros(sql, parDataBaseMovto, rsValores, parExercicio, parExercicio) Then Throw New DataException(glbMensagemErroODBC)
            container.LoadFromRecordset(rsValores)
            Return container
        Finally
            If rsValores IsNot Nothing Then rsValores.Close()
        End Try
    End Function

#Region "IDisposable Support"
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
