' Builds the bid-item records for every process listed in an ArquivoTCE_Versao, but only when its
' version is 2017. Open dispatches to MontaLista2017, which chooses one of three queries for each
' process: price table, concession items or object items. All three return the same column
' aliases, so a single reading loop fills one ItemLicitacao2017 per row. Each row is checked by
' parametros.Critica before it is numbered and added in formatted form. For rows not priced by
' table, ProcuraProduto runs one extra query per row to fetch the product description.
Imports System.Text
Imports Torravo.AdmDados.Common
Imports Torravo.AdmDados.Common.DAO

Public Class ItemLicitacaoDAO
  Inherits AbstractDAO(Of ItemLicitacao2017)

  ''' <summary>
  ''' Runs one query per process and collects the accepted rows of all processes into a single list.
  ''' It returns Nothing if any exception occurs inside the Try.
  ''' </summary>
  Private Function MontaLista2017(parametros As ArquivoTCE_Versao) As List(Of ItemLicitacao2017)

    Try

      Dim retorno As New List(Of ItemLicitacao2017)
      Dim sql As New StringBuilder
      Dim qt_registros As Integer = 0
      ' linha starts at 0 and is never reset inside the loop, so accepted items are numbered 1, 2,
      ' 3… across all processes, not per process.
      Dim linha As Long
      Dim reader As SqlClient.SqlDataReader

      For Each processo In parametros.ListaProcessos

        qt_registros = 0
        ' The same StringBuilder is reused for every process, so it must be cleared before the
        ' next query is appended.
        sql.Clear()
        ' A process whose maiorDescontoTabela is -1 reads its items from the price-table link,
        ' checked before ehConcessao. A -1 process is therefore never treated as a concession.
        If processo.maiorDescontoTabela = -1 Then
          ' Tabela = 1  => Nova tabela de preços
          sql.Append(" Select cast(TPP.NR_LOTE As INT) As Lote  ")
          sql.Append("   ,TPP.NR_SEQUENCIA As nrItem  ")
          sql.Append("   ,0 As cdMaterial  ")
          sql.Append("   ,TA.DS_TABELA As dsMaterial  ")
          ' Each price-table entry is reported with cdMaterial 0, quantity 1 and unit 'UNIDADE'.
          ' Its description comes from TA.DS_TABELA.
          sql.Append("   ,1 As qtItemObjeto  ")
          sql.Append("   ,TPP.NR_SEQUENCIA_TCE")
          sql.Append(", coalesce(PL.inLC123_06, '0') AS inLC123_06  ")
          sql.Append("   ,PL.dtHomologacao  ")
          sql.Append("   ,'UNIDADE' AS dsUnidadeMedida  ")
          sql.Append("   ,TP.dsTpProcesso  ")
          sql.Append("   ,PL.inMaiorDescontoTabela  ")
          sql.Append("   ,PL.nrProcesso")
          sql.Append("   ,PL.dtAnoProcesso")
          sql.Append(" FROM TABELA_PRECO_PROCESSO TPP  ")
          sql.Append(" INNER JOIN ProcessoLicitatorio PL ON (  ")
          sql.Append("     PL.dtAnoProcesso = TPP.DT_ANO_PROCESSO  ")
          sql.Append("     AND PL.cdTipoProcesso = TPP.CD_TIPO_PROCESSO  ")
          sql.Append("     AND PL.nrProcesso = TPP.NR_PROCESSO  ")
          sql.Append("     )  ")
          sql.Append(" INNER JOIN TABELA_PRECO TA ON (TA.PKID = TPP.FK_TABELA_PRECO)  ")
          sql.Append(" INNER JOIN TipoProcesso TP ON (  ")
          sql.Append("     TP.cdTpProcesso = PL.cdTipoProcesso  ")
          sql.Append("     AND TP.cdTpModalidade = PL.cdTipoModalidade  ")
          sql.Append("     )  ")
          ' The three key columns select a single process. The same filter is repeated in every
          ' branch.
          sql.Append(String.Format(" WHERE PL.dtAnoProcesso = {0}", processo.AnoProcesso))
          sql.Append(String.Format("   AND PL.cdTipoProcesso = {0}", processo.CodigoTipoProcesso))
          sql.Append(String.Format("   AND PL.nrProcesso = {0}", processo.NumeroProcesso))
          ' Ordinal sort: first by the lote column, then by the item number column.
          sql.Append(" ORDER BY 1  ")
          sql.Append("   ,2  ")
        ElseIf processo.ehConcessao > 0 Then
          ' Concession items read quantity from qtdeItem under the alias qtItemObjeto, and read
          ' the LC 123 flag from the process, not from the item. dsMaterial is only a blank
          ' placeholder, because the description is looked up later.
          sql.Append("  SELECT cast(I.Lote AS INT) AS Lote  ")
          sql.Append("   ,I.nrItem  ")
          sql.Append("   ,I.cdMaterial  ")
          sql.Append("   ,' ' AS dsMaterial  ")
          sql.Append("   ,I.qtdeItem AS qtItemObjeto  ")
          sql.Append("   ,I.NR_SEQUENCIA_TCE")
          sql.Append("   ,coalesce(PL.inLC123_06, '0') AS inLC123_06  ")
          sql.Append("   ,PL.dtHomologacao  ")
          sql.Append("   ,UM.dsUnidadeMedida  ")
          sql.Append("   ,TP.dsTpProcesso  ")
          sql.Append("   ,PL.inMaiorDescontoTabela  ")
          sql.Append("   ,PL.nrProcesso")
          sql.Append("   ,PL.dtAnoProcesso")
          sql.Append(" FROM ItemConcessao I  ")
          sql.Append(" INNER JOIN ProcessoLicitatorio PL On (  ")
          sql.Append("     PL.dtAnoProcesso = I.dtAnoProcesso  ")
          sql.Append("     And PL.cdTipoProcesso = I.cdTipoProcesso  ")
          sql.Append("     And PL.nrProcesso = I.nrProcesso  ")
          sql.Append("     )  ")
          sql.Append(" INNER JOIN Produto P On (P.cdMaterial = I.cdMaterial)  ")
          sql.Append(" INNER JOIN UnidadeMedida UM On (UM.cdUnidadeMedida = P.cdUnidadeMedida)  ")
          sql.Append(" INNER JOIN TipoProcesso TP On (  ")
          sql.Append("     TP.cdTpProcesso = PL.cdTipoProcesso  ")
          sql.Append("     And TP.cdTpModalidade = PL.cdTipoModalidade  ")
          sql.Append("     )  ")
          sql.Append(String.Format(" WHERE PL.dtAnoProcesso = {0} ", processo.AnoProcesso))
          sql.Append(String.Format("   And PL.cdTipoProcesso = {0}  ", processo.CodigoTipoProcesso))
          sql.Append(String.Format("   And PL.nrProcesso = {0}  ", processo.NumeroProcesso))
          sql.Append(" ORDER BY 1  ")
          sql.Append("   ,2  ")
        Else
          ' Default branch for ordinary object items. Unlike the concession branch, the LC 123
          ' flag comes from each item row.
          sql.Append("  SELECT cast(I.Lote AS INT) AS Lote  ")
          sql.Append("   ,I.nrItem  ")
          sql.Append("   ,I.cdMaterial  ")
          sql.Append("   ,' ' AS dsMaterial  ")
          sql.Append("   ,I.qtItemObjeto  ")
          sql.Append("   ,I.NR_SEQUENCIA_TCE")
          sql.Append("   ,coalesce(I.inLC123_06, '0') AS inLC123_06  ")
          sql.Append("   ,PL.dtHomologacao  ")
          sql.Append("   ,UM.dsUnidadeMedida  ")
          sql.Append("   ,TP.dsTpProcesso  ")
          sql.Append("   ,PL.inMaiorDescontoTabela  ")
          sql.Append("   ,PL.nrProcesso")
          sql.Append("   ,PL.dtAnoProcesso")
          sql.Append(" FROM ItemObjeto I  ")
          sql.Append(" INNER JOIN ProcessoLicitatorio PL On (  ")
          sql.Append("     PL.dtAnoProcesso = I.dtAnoProcesso  ")
          sql.Append("     And PL.cdTipoProcesso = I.cdTipoProcesso  ")
          sql.Append("     And PL.nrProcesso = I.nrProcesso  ")
          sql.Append("     )  ")
          sql.Append(" INNER JOIN Produto P On (P.cdMaterial = I.cdMaterial)  ")
          sql.Append(" INNER JOIN UnidadeMedida UM On (UM.cdUnidadeMedida = P.cdUnidadeMedida)  ")
          sql.Append(" INNER JOIN TipoProcesso TP On (  ")
          sql.Append("     TP.cdTpProcesso = PL.cdTipoProcesso  ")
          sql.Append("     And TP.cdTpModalidade = PL.cdTipoModalidade  ")
          sql.Append("     )  ")
          sql.Append(String.Format(" WHERE PL.dtAnoProcesso = {0} ", processo.AnoProcesso))
          sql.Append(String.Format("   And PL.cdTipoProcesso = {0}  ", processo.CodigoTipoProcesso))
          sql.Append(String.Format("   And PL.nrProcesso = {0}  ", processo.NumeroProcesso))
          sql.Append(" ORDER BY 1  ")
          sql.Append("   ,2  ")
        End If

        reader = Find(sql.ToString)

        ' qt_registros counts every row read, including rows the checks reject.
        While (reader.Read)
          qt_registros += 1

          Dim obj As New ItemLicitacao2017

          With obj
            ' Edital number is nrProcesso, a slash and the process year. For example, 12 and 2017
            ' give "12/2017".
            .numeroEdital = reader.GetValue(Of Integer)("nrProcesso") & "/" & reader.GetValue(Of Int16)("dtAnoProcesso")
            .numeroSequencialItem = reader.GetValue(Of Integer)("NR_SEQUENCIA_TCE")
            ' The description source is chosen per row from PL.inMaiorDescontoTabela. For -1 it is
            ' the table name already in the row; otherwise ProcuraProduto queries Produto by
            ' cdMaterial.
            If reader.GetValue(Of Integer)("inMaiorDescontoTabela") = -1 Then
              .descricaoItemLicitacao = reader.GetValue(Of String)("dsMaterial")
            Else
              .descricaoItemLicitacao = ProcuraProduto(reader.GetValue(Of Integer)("cdMaterial"))
            End If
            .quantidadeItemLicitado = reader.GetValue(Of Double)("qtItemObjeto")
            .numeroLote = reader.GetValue(Of Integer)("Lote")
            .descricaoUnidadeMedida = reader.GetValue(Of String)("dsUnidadeMedida")
            ' Only 'S' or 'N' pass through unchanged. Any other value, including the '0' supplied
            ' by the coalesce when the flag is null, becomes 'N'.
            If reader.GetValue(Of Char)("inLC123_06") = "S" Or reader.GetValue(Of Char)("inLC123_06") = "N" Then
              .indicativoItemExclusivoMEEPP = reader.GetValue(Of Char)("inLC123_06")
            Else
              .indicativoItemExclusivoMEEPP = "N"
            End If
            .numeroItem = reader.GetValue(Of Integer)("nrItem")
            .tipoProcesso = reader.GetValue(Of String)("dsTpProcesso")
          End With

          ' Only rows for which CriticasGerais returns False receive a sequence number and are
          ' added. Rejected rows consume no number.
          If parametros.Critica.CriticasGerais(obj, processo) = False Then

            linha += 1

            obj.idRetorno = linha

            ' The list stores what RetornaFormatado returns, not the object just filled.
            retorno.Add(obj.RetornaFormatado)

          End If

        End While

        reader.Close()

      Next

      ' An empty result still returns an empty list, after the checks are told the file has no
      ' records.
      If retorno.Count = 0 Then
        parametros.Critica.CriticaArquivoSemRegristros()
      End If


      Return retorno

    Catch ex As Exception
      ' Any failure shows the message in a dialog and returns Nothing, discarding rows already
      ' built.
      MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
      Return Nothing
    End Try
  End Function

  ''' <summary>
  ''' parameters must be an ArquivoTCE_Versao. Only version 2017 builds a list; any other version
  ''' returns Nothing.
  ''' </summary>
  Public Overrides Function Open(Optional parameters As Object = Nothing) As System.Collections.Generic.List(Of ItemLicitacao2017)
    Dim parametros As ArquivoTCE_Versao = parameters

    Select Case parametros.Versao
      Case 2017
        Return MontaLista2017(parametros)
      Case Else
        Return Nothing
    End Select
  End Function

  ''' <summary>
  ''' Returns the dsMaterial of the product with the given code, or Nothing when no row matches.
  ''' </summary>
  Public Function ProcuraProduto(codigoProduto As Integer) As String
    Dim descricaoProduto As String = String.Empty
    Dim sql As New StringBuilder
    sql.Clear()
    sql.Append("SELECT dsMaterial FROM Produto ")
    sql.Append(String.Format("WHERE cdMaterial = {0}", codigoProduto))
    Dim reader As SqlClient.SqlDataReader = Find(sql.ToString)
    If reader.Read Then
      descricaoProduto = reader.GetValue(Of String)("dsMaterial")
    Else
      descricaoProduto = Nothing
    End If

    Return descricaoProduto


  End Function

End Class
