' Builds and runs SQL for bid-process items and their dated occurrences. MontaListaItensProcesso,
' RetornaDescricaoLote and the two single-value lookups run their queries through clsSQL and
' return typed results. The RetornaSql* functions only return SQL text for callers to embed in
' their own queries. The ConsultaF2_* subs return nothing; they fill shared SULibrary.modSULIB
' fields (title, headers, field list, return field and SQL), so a caller must read those fields
' after the call and before any other call overwrites them. Every numeric value taken from a
' String goes through NumeroSQL first.
Imports VBLibrary
Imports VBLibrary.Library
Imports [AS].Comum

Public Class clsINSCON_RepItem

    ''' <summary>
    ''' The inner joins to Produto, TIPO_EXECUCAO and UNIDADEMEDIDA drop any item whose material,
    ''' execution type or unit has no match. With no ORDER BY, the list order is whatever the
    ''' database returns.
    ''' </summary>
    Public Shared Function MontaListaItensProcesso(ByVal pIdProcesso As Integer) As List(Of clsINSCON_ObjItem)
        Dim aResultado As New List(Of clsINSCON_ObjItem)

        Dim rst As VBLibrary.DAORecordset

        clsSQL.Consulta(String.Empty & _
                        "select IO.Lote," & _
                        "	      IO.nmLote," & _
                        "	      IO.nrItem," & _
                        "	      IO.dsItemObjeto," & _
                        "	      IO.daItemObjeto," & _
                        "	      P.cdMaterial," & _
                        "	      P.dsMaterial," & _
                        "	      UM.sgUnidadeMedida," & _
                        "	      TE.CODIGO AS TP_EXECUCAO," & _
                        "	      TE.DESCRICAO AS DS_EXECUCAO," & _
                        "	      IO.qtItemObjeto," & _
                        "	      IO.vlCotacaoItem," & _
                        "	      IO.TP_QUANTIDADE," & _
                        "	      IO.QT_MINIMAITEM," & _
                        "	      IO.QT_MAXIMAITEM" & _
                        " from ProcessoLicitatorio PL" & _
                        " inner join ITEMOBJETO IO on IO.ID_ProcessoLicitatorio = PL.PKID and IO.cdTipoProcesso = PL.cdTipoProcesso" & _
                        " INNER JOIN Produto P ON P.cdMaterial = IO.cdMaterial" & _
                        " INNER JOIN TIPO_EXECUCAO TE ON TE.ID = IO.ID_TIPO_EXECUCAO" & _
                        " INNER JOIN UNIDADEMEDIDA UM ON UM.cdUnidadeMedida = P.cdUnidadeMedida" & _
                        " WHERE PL.PKID = " & pIdProcesso, rst)

        Try
            While Not rst.EOF
                ' The arguments follow the constructor's parameter order, not the SELECT order
                ' (dsItemObjeto and daItemObjeto come before nrItem). Any change must keep to the
                ' constructor's list.
                aResultado.Add(New clsINSCON_ObjItem(rst("Lote").Value,
                                                     rst("nmLote").Value,
                                                     rst("dsItemObjeto").Value,
                                                     rst("daItemObjeto").Value,
                                                     rst("nrItem").Value,
                                                     rst("cdMaterial").Value,
                                                     rst("dsMaterial").Value,
                                                     rst("sgUnidadeMedida").Value,
                                                     rst("TP_EXECUCAO").Value,
                                                     rst("DS_EXECUCAO").Value,
                                                     rst("qtItemObjeto").Value,
                                                     rst("vlCotacaoItem").Value,
                                                     rst("TP_QUANTIDADE").Value,
                                                     rst("QT_MINIMAITEM").Value,
                                                     rst("QT_MAXIMAITEM").Value))
                rst.MoveNext()
            End While
        Finally
            ' In the Finally block, the recordset is closed even when building an item throws
            ' partway through the loop.
            rst.Close()
        End Try

        Return aResultado
    End Function

    ''' <summary>
    ''' Returns a parenthesised derived table with one row per item that has an occurrence on or
    ''' before pDataReferencia: the latest DATA, with ties broken by the highest ID. For example, if
    ''' item 5 has IDs 10 and 12 on the same day and ID 11 a day earlier, row 12 wins. Items with no
    ''' occurrence by that date give no row, and the caller must add the alias.
    ''' </summary>
    Public Shared Function RetornaSqlUltimaOcorrenciaItem(ByVal pDataReferencia As Date) As String
        Dim aResultado As Text.StringBuilder = New Text.StringBuilder

        aResultado.AppendLine("(SELECT I1.ID,")
        aResultado.AppendLine("		  I1.ID_INSCON_ITEM, ")
        aResultado.AppendLine("		  I1.ID_INSCON_OCORRENCIA, ")
        aResultado.AppendLine("		  I1.DATA, ")
        aResultado.AppendLine("		  I1.QUANTIDADE, ")
        aResultado.AppendLine("		  I1.VALOR_UNITARIO ")
        aResultado.AppendLine("	 FROM INSCON_ITEM_OCORRENCIA I1")
        aResultado.AppendLine("  WHERE ID = (SELECT TOP 1 I2.ID ")
        aResultado.AppendLine("			 	  FROM INSCON_ITEM_OCORRENCIA I2")
        aResultado.AppendLine("			     WHERE I2.ID_INSCON_ITEM = I1.ID_INSCON_ITEM")
        aResultado.AppendLine(String.Format("                AND I2.DATA <= {0}", clsSQL.DataToSQL(pDataReferencia)))
        aResultado.AppendLine("			     ORDER BY I2.DATA DESC, I2.ID DESC))")

        Return aResultado.ToString
    End Function

    ''' <summary>
    ''' Returns an OUTER APPLY fragment correlated to pCampo_IdInsCon_Item. That is a column
    ''' expression such as an alias-qualified ID, inserted as raw text, so the caller's FROM must
    ''' expose it. It picks the same latest-on-or-before row as RetornaSqlUltimaOcorrenciaItem, but
    ''' outer rows with no match stay in the result with NULL columns. SQL Server requires the
    ''' caller to append an alias after the closing parenthesis.
    ''' </summary>
    Public Shared Function RetornaSqlUltimaOcorrenciaItem_OTIMIZADO(ByVal pCampo_IdInsCon_Item As String, ByVal pDataReferencia As Date) As String
        Dim aResultado As Text.StringBuilder = New Text.StringBuilder

        aResultado.AppendLine(" outer apply (select TOP 1 ID, ")
        aResultado.AppendLine("                           ID_INSCON_ITEM, ")
        aResultado.AppendLine("                           ID_INSCON_OCORRENCIA, ")
        aResultado.AppendLine("	                         DATA, ")
        aResultado.AppendLine("	                         QUANTIDADE, ")
        aResultado.AppendLine("	                         VALOR_UNITARIO ")
        aResultado.AppendLine(" FROM INSCON_ITEM_OCORRENCIA")
        aResultado.AppendLine(String.Format(" WHERE ID_InsCon_Item = {0}", pCampo_IdInsCon_Item))
        aResultado.AppendLine(String.Format("   AND DATA <= {0}", clsSQL.DataToSQL(pDataReferencia)))
        aResultado.AppendLine(" ORDER BY DATA DESC, ID DESC) ")

        Return aResultado.ToString
    End Function

    ''' <summary>
    ''' Works like RetornaSqlUltimaOcorrenciaItem_OTIMIZADO, but with no date limit and ascending
    ''' order. It yields the earliest occurrence, with ties going to the lowest ID.
    ''' </summary>
    Public Shared Function RetornaSqlPrimeiraOcorrenciaItem_OTIMIZADO(ByVal pCampo_IdInsCon_Item As String) As String
        Dim aResultado As Text.StringBuilder = New Text.StringBuilder

        aResultado.AppendLine(" outer apply (select TOP 1 ID, ")
        aResultado.AppendLine("                           ID_INSCON_ITEM, ")
        aResultado.AppendLine("                           ID_INSCON_OCORRENCIA, ")
        aResultado.AppendLine("	                         DATA, ")
        aResultado.AppendLine("	                         QUANTIDADE, ")
        aResultado.AppendLine("	                         VALOR_UNITARIO ")
        aResultado.AppendLine(" FROM INSCON_ITEM_OCORRENCIA")
        aResultado.AppendLine(String.Format(" WHERE ID_InsCon_Item = {0}", pCampo_IdInsCon_Item))
        aResultado.AppendLine(" ORDER BY DATA, ID) ")

        Return aResultado.ToString
    End Function

    ''' <summary>
    ''' Returns True and sets pDescricao only when a matching item row exists. Otherwise pDescricao
    ''' keeps whatever value the caller passed in. If several items share the lot, TOP 1 with no
    ''' ORDER BY returns the description from any one of them.
    ''' </summary>
    Public Shared Function RetornaDescricaoLote(ByVal pIdProcesso As Long, ByVal pNrLote As String, ByRef pDescricao As String) As Boolean
        Dim aResultado As Boolean = False

        Dim rst As DAORecordset = Nothing
        Dim aSQL As Text.StringBuilder = New Text.StringBuilder

        aSQL.AppendLine(" SELECT TOP 1 INSCON_ITEM.DESCRICAO_LOTE")
        aSQL.AppendLine("   FROM INSCON_ITEM")
        aSQL.AppendLine(String.Format(" WHERE ID_PROCESSOLICITATORIO = {0}", pIdProcesso))
        ' NumeroSQL runs before the query is sent, so a non-numeric pNrLote throws here and no
        ' recordset is opened.
        aSQL.AppendLine(String.Format("   AND NUMERO_LOTE = {0}", NumeroSQL(pNrLote)))

        Global.[AS].Comum.clsSQL.Consulta(aSQL.ToString, rst)
        Try
            If Not rst.EOF Then
                pDescricao = rst("DESCRICAO_LOTE").Value
                aResultado = True
            End If
        Finally
            rst.Close()
        End Try

        Return aResultado
    End Function

    ''' <summary>
    ''' Groups by lot and description, so a lot appears once however many classified items or
    ''' suppliers it has.
    ''' </summary>
    Public Shared Sub ConsultaF2_Lotes(ByVal pIdProcesso As Long, Optional ByVal pCdFornecedor As String = "")
        SULibrary.modSULIB.glbTituloConsulta = "Lotes da Proposta"
        ' The bracketed headers in glbNomeColunas line up by position with the space-separated
        ' names in glbCampo. Adding a column means changing both.
        SULibrary.modSULIB.glbNomeColunas = "[Lote] [Nome Lote]"
        SULibrary.modSULIB.glbNomeTabela = "INSCON_ITEM"
        SULibrary.modSULIB.glbCampo = "NUMERO_LOTE DESCRICAO_LOTE"
        SULibrary.modSULIB.glbRetorno = "NUMERO_LOTE"

        SULibrary.modSULIB.glbSQL = "SELECT I.NUMERO_LOTE, I.DESCRICAO_LOTE "
        SULibrary.modSULIB.glbSQL += " FROM INSCON_ITEM I "
        SULibrary.modSULIB.glbSQL += " INNER JOIN CLASSIFICACAOPROPOSTA C "
        SULibrary.modSULIB.glbSQL += "    ON I.ID_PROCESSOLICITATORIO = C.FK_PROCESSO_LICITATORIO"
        SULibrary.modSULIB.glbSQL += "   AND I.NUMERO_LOTE = C.Lote "
        SULibrary.modSULIB.glbSQL += "   AND I.NUMERO_ITEM = C.nrItem"
        SULibrary.modSULIB.glbSQL += " WHERE I.ID_PROCESSOLICITATORIO = " & modLCLIB.clsProcesso.PKID
        ' An empty pCdFornecedor means no supplier filter. Otherwise the code is normalised
        ' through NumeroSQL, so " 0045" becomes 45.
        If pCdFornecedor <> "" Then
            SULibrary.modSULIB.glbSQL += " AND C.cdFornecedor = " & NumeroSQL(pCdFornecedor)
        End If
        SULibrary.modSULIB.glbSQL += " GROUP BY I.NUMERO_LOTE, I.DESCRICAO_LOTE"
    End Sub

    ''' <summary>
    ''' Lists the items of one lot that appear in CLASSIFICACAOPROPOSTA. GROUP BY merges rows
    ''' repeated across suppliers, and the result is ordered by item number.
    ''' </summary>
    Public Shared Sub ConsultaF2_Itens(ByVal pIdProcesso As Long, ByVal pNrLote As String, Optional ByVal pCdFornecedor As String = "")

        SULibrary.modSULIB.glbTituloConsulta = "Itens da Proposta"
        SULibrary.modSULIB.glbNomeTabela = "INSCON_ITEM"
        SULibrary.modSULIB.glbNomeColunas = "[Lote] [Item] [Nome Produto]"
        SULibrary.modSULIB.glbCampo = "NUMERO_LOTE NUMERO_ITEM daMaterial"
        SULibrary.modSULIB.glbRetorno = "NUMERO_ITEM"

        SULibrary.modSULIB.glbSQL = " SELECT I.NUMERO_LOTE, I.NUMERO_ITEM, P.daMaterial"
        SULibrary.modSULIB.glbSQL += "  FROM INSCON_ITEM I "
        SULibrary.modSULIB.glbSQL += " INNER JOIN CLASSIFICACAOPROPOSTA C ON I.ID_PROCESSOLICITATORIO = C.FK_PROCESSO_LICITATORIO"
        SULibrary.modSULIB.glbSQL += " AND I.NUMERO_LOTE = C.Lote "
        SULibrary.modSULIB.glbSQL += " AND I.NUMERO_ITEM = C.nrItem "
        SULibrary.modSULIB.glbSQL += " INNER JOIN Produto P ON P.cdMaterial =  I.CODIGO_MATERIAL "
        SULibrary.modSULIB.glbSQL += " WHERE I.ID_PROCESSOLICITATORIO = " & pIdProcesso
        SULibrary.modSULIB.glbSQL += " AND I.NUMERO_LOTE = " & NumeroSQL(pNrLote)
        If pCdFornecedor <> "" Then
            SULibrary.modSULIB.glbSQL += " AND C.cdFornecedor = " & NumeroSQL(pCdFornecedor)
        End If
        SULibrary.modSULIB.glbSQL += " GROUP BY I.NUMERO_LOTE, I.NUMERO_ITEM, P.daMaterial "
        SULibrary.modSULIB.glbSQL += " ORDER BY I.NUMERO_ITEM"

    End Sub

    ''' <summary>
    ''' Reads the unit value from the view's row for the given process, lot and item. The Integer
    ''' parameters are concatenated directly, so they need no quoting.
    ''' </summary>
    Public Shared Function RetornaValorEstimadoItem(ByVal pIdProcessoLicitatorio As Integer,
                                                    ByVal pNumeroLote As Integer,
                                                    ByVal pNumeroItem As Integer) As Decimal
        Return Global.[AS].Comum.clsSQL.RetornaValorSqlDecimal("SELECT VALOR_UNITARIO FROM VW_INSCON_ITEM_ULTOCORRENCIA " & _
                                                      " WHERE ID_PROCESSOLICITATORIO = " & pIdProcessoLicitatorio & _
                                                      "   AND NUMERO_LOTE = " & pNumeroLote & _
                                                      "   AND NUMERO_ITEM = " & pNumeroItem, "VALOR_UNITARIO")
    End Function


    ''' <summary>
    ''' The parameter order here is item then lot, the reverse of RetornaValorEstimadoItem, so
    ''' positional calls must not be copied between the two.
    ''' </summary>
    Public Shared Function RetornaDataUltimaOcorrenciaItem(pIdProcessoLicitatorio As Integer, pNumeroItem As Integer, pNumeroLote As Integer) As Date?
        Dim aSQL As New Text.StringBuilder
        aSQL.AppendLine("SELECT DATA FROM VW_INSCON_ITEM_ULTOCORRENCIA I")
        aSQL.AppendLine("WHERE I.ID_PROCESSOLICITATORIO = " & pIdProcessoLicitatorio)
        aSQL.AppendLine("AND I.NUMERO_LOTE = " & pNumeroLote)
        aSQL.AppendLine("AND I.NUMERO_ITEM = " & pNumeroItem)

        Return Global.[AS].Comum.clsSQL.RetornaValorSqlDatePadraoNothing(aSQL.ToString, "DATA")
    End Function

    ''' <summary>
    ''' Trims the text and parses it as a Long in the invariant culture with NumberStyles.Integer,
    ''' which allows a leading sign and surrounding whitespace only. For example, " -07 " gives
    ''' "-7". Empty or non-numeric text throws FormatException, values outside the Long range throw
    ''' OverflowException, and Nothing throws on Trim.
    ''' </summary>
    Private Shared Function NumeroSQL(ByVal pValor As String) As String
        Return Long.Parse(pValor.Trim, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

End Class
