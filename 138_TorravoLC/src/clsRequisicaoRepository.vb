' Builds SQL for the median of positive vlCotacaoProposta quotes in PROPOSTAPESQUISA, correlated
' to an outer item-pesquisa alias given by the caller. Both methods write only the FROM/WHERE
' text. They pass it, with the column name and alias PP2, to clsSQL.MontaSQLMediana, whose result
' is returned.
Imports System.Text
Imports [AS].Comum
Imports SULibrary

Public Class clsRequisicaoRepository

  ''' <summary>
  ''' Median for the exact item: it matches the year, pesquisa number, lote and nrItem of the outer
  ''' row. Quotes of zero or below are excluded.
  ''' </summary>
  Public Shared Function MontaSQLMediana(aliasTabelaItemPesquisa As String) As String
    Dim sql As New StringBuilder

    sql.AppendLine("  FROM PROPOSTAPESQUISA PP2")
    sql.AppendLine(" WHERE PP2.dtAnoPesquisa = {0}.dtAnoPesquisa", aliasTabelaItemPesquisa)
    sql.AppendLine("   AND PP2.nrPesquisa = {0}.nrPesquisa", aliasTabelaItemPesquisa)
    sql.AppendLine("   AND PP2.Lote = {0}.Lote", aliasTabelaItemPesquisa)
    sql.AppendLine("   AND PP2.nrItemProposta = {0}.nrItem", aliasTabelaItemPesquisa)
    sql.AppendLine("   AND PP2.vlCotacaoProposta > 0")

    Return clsSQL.MontaSQLMediana("vlCotacaoProposta", "PP2", sql.ToString)
  End Function

    Public Shared Function MontaSQLMedianaRequisicoes(aliasTabelaItemPesquisa As String, requisicoes As clsContainer) As String
        Dim sql As New StringBuilder

        sql.AppendLine("  FROM PROPOSTAPESQUISA PP2")
        sql.AppendLine(" INNER JOIN ITEMPESQUISA IP2")
        sql.AppendLine("    ON IP2.dtAnoPesquisa = PP2.dtAnoPesquisa")
        sql.AppendLine("   AND IP2.nrPesquisa = PP2.nrPesquisa")
        sql.AppendLine("   AND IP2.Lote = PP2.Lote")
        sql.AppendLine("   AND IP2.nrItem = PP2.nrItemProposta")

        ' The container's position is saved before MoveFirst and restored by LoadIndex after the
        ' loop.
        requisicoes.SaveIndex
        requisicoes.MoveFirst

        While requisicoes.EOF = False
            ' The row with Index 1 opens WHERE with an extra parenthesis, and the last row (Index
            ' = Count) closes it. Two rows give WHERE ((ano = Y1 AND nr = N1) OR (ano = Y2 AND nr
            ' = N2)). WHERE is written only when at least one row exists.
            sql.AppendLine("{0}(PP2.dtAnoPesquisa = {1}", IIf(requisicoes.Index = 1, " WHERE (", " OR "), requisicoes.FieldByName("dtAnoExercicio").AsInteger)
            sql.AppendLine("  AND PP2.nrPesquisa = {0}){1}", requisicoes.FieldByName("nrRequisicao").AsInteger, IIf(requisicoes.Index = requisicoes.Count, ")", String.Empty))
            requisicoes.MoveNext
        End While

        requisicoes.LoadIndex

        ' Quotes are matched by lote and by cdMaterial from the ITEMPESQUISA join, not by item
        ' number, so they come from every listed pesquisa.
        sql.AppendLine("  AND PP2.Lote = {0}.Lote", aliasTabelaItemPesquisa)
        sql.AppendLine("  AND IP2.cdMaterial = {0}.cdMaterial", aliasTabelaItemPesquisa)
        sql.AppendLine("  AND PP2.vlCotacaoProposta > 0")

        Return clsSQL.MontaSQLMediana("vlCotacaoProposta", "PP2", sql.ToString)
    End Function

End Class
