' Reads publication data for contracts, amendments and bidding processes. The
' RetornaIdPublicacaoOrgao lookups turn a source record into one PUBLICACAO_ORGAO ID.
' RetornaInfoNormal then turns that ID into display rows, and RetornaInfoCancelamento does the
' same for one PUBLICACAO_ORGAO_EXC row. Both display paths build SQL in a private Monta method
' and pass it to MontaLista, so each of those queries must return the columns TIPO_ORGAO,
' NOME_ORGAO, DATA_REMESSA, DATA_PUBLICACAO and URL.
Imports System.Text
Imports [AS].Comum


Public Class clsESfingeInfoPublicacaoRepository


   ''' <summary>
   ''' Returns the rows for the PUBLICACAO_ORGAO record with this ID, which can come from the
   ''' lookups below. An ID with no matching row gives an empty list.
   ''' </summary>
   Public Shared Function RetornaInfoNormal(idPublicacaoOrgao As Integer) As clListaInfoPublicacao

      Return MontaLista(MontaSqlNormal(idPublicacaoOrgao))

   End Function

   ''' <summary>
   ''' Finds the type-code-4 publication of the amendment and, through OUTER APPLY, its earliest
   ''' PUBLICACAO_ORGAO entry. TOP 1 is ordered by DATA_PUBLICACAO then ID, so two entries on the
   ''' same date with IDs 7 and 9 yield 7. A publication with no PUBLICACAO_ORGAO entry still yields
   ''' a row, with a NULL ID.
   ''' </summary>
   Friend Shared Function RetornaIdPublicacaoOrgaoAditivo(idAditivo As Integer) As Integer

      Dim sql As New StringBuilder

      sql.AppendLine("SELECT PO.ID")
      sql.AppendLine("  FROM PUBLICACAO P ")
      sql.AppendLine(" INNER JOIN TERMOADITIVO TA ON TA.PKID= P.ID_TERMO_ADITIVO")
      sql.AppendLine(" INNER JOIN TIPO_PUBLICACAO TP ON TP.ID = P.ID_TIPO_PUBLICACAO")
      sql.AppendLine(" OUTER APPLY (SELECT TOP 1 ID ")
      sql.AppendLine("				FROM PUBLICACAO_ORGAO")
      sql.AppendLine("			    WHERE ID_PUBLICACAO = P.ID")
      sql.AppendLine("			    ORDER BY DATA_PUBLICACAO , ID) AS PO")
      sql.AppendLine(" WHERE TP.CODIGO = 4")
      sql.AppendLine($"   AND TA.PKID = {idAditivo}")

      Return clsSQL.LerValorAsInteger(sql.ToString)

   End Function

   ''' <summary>
   ''' Uses the same earliest-entry rule as the amendment lookup. It reaches the publication through
   ''' the contract's INSTRUMENTOCONTRATUAL, filters on type code 2 and matches the contract by
   ''' CONTRATO.PKID.
   ''' </summary>
   Public Shared Function RetornaIdPublicacaoOrgaoContrato(idContrato As Integer) As Integer

      Dim sql As New StringBuilder

      sql.AppendLine("SELECT PO.ID")
      sql.AppendLine("  FROM PUBLICACAO P ")
      sql.AppendLine(" INNER JOIN INSTRUMENTOCONTRATUAL IC ON IC.ID = P.ID_INSTRUMENTO_CONTRATUAL")
      sql.AppendLine(" INNER JOIN CONTRATO C ON C.ID_INSTRUMENTOCONTRATUAL = IC.ID")
      sql.AppendLine(" INNER JOIN TIPO_PUBLICACAO TP ON TP.ID = P.ID_TIPO_PUBLICACAO")
      sql.AppendLine(" OUTER APPLY (SELECT TOP 1 ID ")
      sql.AppendLine("				FROM PUBLICACAO_ORGAO")
      sql.AppendLine("			    WHERE ID_PUBLICACAO = P.ID")
      sql.AppendLine("			    ORDER BY DATA_PUBLICACAO , ID) AS PO")
      sql.AppendLine(" WHERE TP.CODIGO = 2")
      sql.AppendLine($"   AND C.PKID = {idContrato}")

      Return clsSQL.LerValorAsInteger(sql.ToString)

   End Function

   ''' <summary>
   ''' Matches the type-code-8 publications of the bidding process. Several may exist, so rows are
   ''' ordered by SEQUENCIA descending to put the highest sequence first, and each row carries its
   ''' earliest PUBLICACAO_ORGAO ID.
   ''' </summary>
   Public Shared Function RetornaIdPublicacaoOrgaoHomologacao(idProcesso As Integer) As Integer

      Dim sql As New StringBuilder

      sql.AppendLine("SELECT PO.ID")
      sql.AppendLine("  FROM PUBLICACAO P")
      sql.AppendLine(" INNER JOIN TIPO_PUBLICACAO TP ON TP.ID = P.ID_TIPO_PUBLICACAO")
      sql.AppendLine(" OUTER APPLY (SELECT TOP 1 ID")
      sql.AppendLine("				FROM PUBLICACAO_ORGAO")
      sql.AppendLine("			   WHERE ID_PUBLICACAO = P.ID")
      sql.AppendLine("			   ORDER BY DATA_PUBLICACAO , ID) AS PO")
      sql.AppendLine($"WHERE P.ID_PROCESSO_LICITATORIO = {idProcesso}")
      sql.AppendLine("  AND TP.CODIGO = 8")
      sql.AppendLine("ORDER BY P.SEQUENCIA DESC")

      Return clsSQL.LerValorAsInteger(sql.ToString)

   End Function

   ''' <summary>
   ''' Unlike the other lookups, this returns a PUBLICACAO_EXC ID rather than a PUBLICACAO_ORGAO
   ''' one. The homologation record and the publication are linked only by a shared
   ''' ID_PROCESSO_RESUMIDO_EXC. TOP 1 with SEQUENCIA descending keeps the type-8 publication with
   ''' the highest sequence.
   ''' </summary>
   Friend Shared Function RetornaIdPublicacaoHomologacaoExc(idRegistroExc As Integer?) As Integer

      Dim sql As New StringBuilder
      sql.AppendLine("SELECT TOP 1 P.ID ")
      sql.AppendLine("  FROM PUBLICACAO_EXC P")
      sql.AppendLine(" INNER JOIN HOMOLOGACAO_DELIBERACAO_EXC H ON H.ID_PROCESSO_RESUMIDO_EXC = P.ID_PROCESSO_RESUMIDO_EXC")
      sql.AppendLine(" INNER JOIN TIPO_PUBLICACAO TP ON TP.ID = P.ID_TIPO_PUBLICACAO")
      sql.AppendLine($"WHERE H.ID = {idRegistroExc}")
      sql.AppendLine("  AND  TP.CODIGO = 8")
      sql.AppendLine("ORDER BY SEQUENCIA DESC")

      Return clsSQL.LerValorAsInteger(sql.ToString)

   End Function

   ''' <summary>
   ''' Reads the PUBLICACAO_ORGAO_EXC row with this ID into the same list shape that
   ''' RetornaInfoNormal returns.
   ''' </summary>
   Public Shared Function RetornaInfoCancelamento(idRegistroExc As Integer) As clListaInfoPublicacao
      Return MontaLista(MontaSqlCancelamento(idRegistroExc))
   End Function


#Region "Clases de apoio"

   ''' <summary>
   ''' Named list type returned by both display paths.
   ''' </summary>
   Public Class clListaInfoPublicacao
      Inherits List(Of clsInfo)

   End Class

   ''' <summary>
   ''' Holds one display row in which every value, dates included, is already formatted text. The
   ''' attributes give each property a column caption, a number and an alignment for HTML table
   ''' output.
   ''' </summary>
   Public Class clsInfo


      Public Sub New(tipoOrgaoOficial As String, orgaoOficial As String, dataRemessa As String, dataPublicacao As String, uRL As String)
         Me.TipoOrgaoOficial = tipoOrgaoOficial
         Me.OrgaoOficial = orgaoOficial
         Me.DataRemessa = dataRemessa
         Me.DataPublicacao = dataPublicacao
         Me.URL = uRL
      End Sub

      <AttributeNomeColunaTabelaHtml("Tipo do Órgão Oficial", 30, HorizontalAlignment.Left)>
      Public Property TipoOrgaoOficial As String
      <AttributeNomeColunaTabelaHtml("Nome do Órgão Oficial", 30, HorizontalAlignment.Left)>
      Public Property OrgaoOficial As String
      <AttributeNomeColunaTabelaHtml("Data da Remessa", 10, HorizontalAlignment.Center)>
      Public Property DataRemessa As String
      <AttributeNomeColunaTabelaHtml("Data da Publicação", 10, HorizontalAlignment.Center)>
      Public Property DataPublicacao As String
      <AttributeNomeColunaTabelaHtml("URL", 20, HorizontalAlignment.Left)>
      Public Property URL As String

   End Class

#End Region

#Region "Private SQL"

   'NoSonar - Vari|veis temporárias
   Private Shared Function MontaLista(sql As String) As clListaInfoPublicacao

      ' Runs the given SQL and maps each row to a clsInfo. The column names read here are the ones
      ' every Monta query must provide. Dates go through clsString.FmtData, so callers get text
      ' rather than DateTime values.
      Dim lista As New clListaInfoPublicacao

      ' Using disposes the query when the method leaves, including when reading throws an
      ' exception.
      Using query As New clsQuery(sql)

         query.Open()

         query.Iterate(
            Sub()
               lista.Add(
                  New clsInfo(
                     tipoOrgaoOficial:=query.Field("TIPO_ORGAO").AsString,
                     orgaoOficial:=query.Field("NOME_ORGAO").AsString,
                     dataRemessa:=clsString.FmtData(query.Field("DATA_REMESSA").AsDate),
                     dataPublicacao:=clsString.FmtData(query.Field("DATA_PUBLICACAO").AsDate),
                     uRL:=query.Field("URL").AsString))
            End Sub)

      End Using

      Return lista

   End Function

   ''' <summary>
   ''' DESCRICAO_TIPO_ORGAO is aliased to TIPO_ORGAO so the exclusion table matches the column names
   ''' MontaLista reads. The leading empty line only adds a line break to the SQL text.
   ''' </summary>
   Private Shared Function MontaSqlCancelamento(idRegistroExc As Integer) As String

      Dim sql As New StringBuilder

      sql.AppendLine("")
      sql.AppendLine("SELECT DATA_PUBLICACAO, ")
      sql.AppendLine("	   DATA_REMESSA, ")
      sql.AppendLine("	   DESCRICAO_TIPO_ORGAO AS TIPO_ORGAO,")
      sql.AppendLine("	   NOME_ORGAO,")
      sql.AppendLine("	   URL")
      sql.AppendLine("  FROM PUBLICACAO_ORGAO_EXC")
      sql.AppendLine($" WHERE ID = {idRegistroExc}")

      Return sql.ToString

   End Function

   ''' <summary>
   ''' Starts from PUBLICACAO_ORGAO. The LEFT JOINs keep the row when no official organ or supplier
   ''' is linked, which leaves NOME_ORGAO NULL. The INNER JOIN on the organ type drops an entry
   ''' whose type matches no TipoOrgaoOficialPublicacao row.
   ''' </summary>
   Private Shared Function MontaSqlNormal(idPublicacaoOrgao As Integer) As String

      Dim sql As New StringBuilder

      sql.AppendLine("SELECT PO.DATA_PUBLICACAO, ")
      sql.AppendLine("	   PO.DATA_REMESSA, ")
      sql.AppendLine("	   TOO.dsIdentificador AS TIPO_ORGAO,")
      sql.AppendLine("	   F.nmFornecedor AS NOME_ORGAO,")
      sql.AppendLine("	   PO.URL")
      sql.AppendLine("  FROM PUBLICACAO_ORGAO PO")
      sql.AppendLine("  LEFT JOIN OrgaoOficialPublicacao OO ON OO.ID = PO.ID_ORGAOOFICIALPUBLICACAO")
      sql.AppendLine("  LEFT JOIN Fornecedor F ON F.cdFornecedor = OO.cdFornecedor")
      sql.AppendLine(" INNER JOIN TipoOrgaoOficialPublicacao TOO ON TOO.PKID = PO.ID_TIPOORGAOOFICIALPUBLICACAO")
      sql.AppendLine($" WHERE PO.ID = {idPublicacaoOrgao}")

      Return sql.ToString

   End Function

#End Region

End Class
