' Builds display rows describing the situation of contracts and amendments, read from a situation
' table whose name the caller supplies. MontaInfo queries that table, joins the contract, the
' amendment and the responsible person, and maps each row into the attributed clsInfo shape used
' for HTML table columns.
Imports [AS].Comum

Public Class clsEsfingeInfoSituacaoRepository


   ''' <summary>
   ''' The named table must have ID_CONTRATO, ID_TERMO_ADITIVO, ID_RESPONSAVEL, DESCRICAO_SITUACAO
   ''' and DATA_SITUACAO. The inner joins drop rows whose contract or responsible person is not
   ''' found, while a missing amendment is kept.
   ''' </summary>
   Friend Shared Function MontaInfo(nomeTabelaTemporariaSituacao As String) As clsListaInfo

      Dim lista As New clsListaInfo

      Using query As New clsQuery
      With query
         .Append("SELECT C.nrInstrumentoContratual AS NUMERO_CONTRATO,")
         .Append("	   C.dtAnoInstrumentoContratual AS ANO_CONTRATO,")
         .Append("	   TA.nrTermoAditivo AS NUMERO_ADITIVO,")
         .Append("	   S.DESCRICAO_SITUACAO,")
         .Append("	   S.DATA_SITUACAO,")
         .Append("	   I.nmIntegrante AS RESPONSAVEL")
         .Append($"FROM {nomeTabelaTemporariaSituacao} S")
         .Append("INNER JOIN CONTRATO C ON C.PKID = S.ID_CONTRATO")
         .Append(" LEFT JOIN TERMOADITIVO TA ON TA.PKID = S.ID_TERMO_ADITIVO")
         .Append("INNER JOIN INTEGRANTE I ON I.PKID = S.ID_RESPONSAVEL")

         ' A forward-only cursor is enough because Iterate reads the rows once, in order.
         .Open(clsQuery.eTipoCursor.ForwardOnly)

         .Iterate(
            Sub()
               ' Contrato joins number and year, so 15 and 2023 give "15/2023". Aditivo is empty
               ' text when the LEFT JOIN found no amendment, and DataSituacao is formatted by
               ' clsString.FmtData.
               lista.Add(
                     New clsInfo With {
                        .Contrato = $"{query.Field("NUMERO_CONTRATO").AsString}/{query.Field("ANO_CONTRATO").AsString}",
                        .Aditivo = If(IsNothing(query.Field("NUMERO_ADITIVO").AsIntegerNullable), String.Empty, query.Field("NUMERO_ADITIVO").AsString),
                        .Situacao = query.Field("DESCRICAO_SITUACAO").AsString,
                        .DataSituacao = clsString.FmtData(query.Field("DATA_SITUACAO").AsDate),
                        .Responsavel = query.Field("RESPONSAVEL").AsString}
               )
            End Sub)

      End With
      End Using

      Return lista

   End Function


   Public Class clsInfo
      <AttributeNomeColunaTabelaHtml("Contrato", 10, HorizontalAlignment.Right)>
      Public Property Contrato As String
      <AttributeNomeColunaTabelaHtml("Termo Aditivo", 10, HorizontalAlignment.Right)>
      Public Property Aditivo As String
      <AttributeNomeColunaTabelaHtml("Situação", 20, HorizontalAlignment.Left)>
      Public Property Situacao As String
      <AttributeNomeColunaTabelaHtml("Data da Situação", 20, HorizontalAlignment.Center)>
      Public Property DataSituacao As String
      <AttributeNomeColunaTabelaHtml("Responsável", 40, HorizontalAlignment.Left)>
      Public Property Responsavel As String

   End Class

   Public Class clsListaInfo
      Inherits List(Of clsInfo)
   End Class

End Class
