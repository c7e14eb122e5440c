' Builds the SQL text that lists the proposals of the current procurement process, choosing among
' six query shapes. The first split is on modality: anything other than pregao_menor_preco reads
' the PROPOSTA table, a TipoLance of "L" reads PropostaPregao at lot level, and the remaining
' pregão case reads the bid numbered zero in PROPOSTAPREGAO joined to PROPOSTA. Each of these then
' splits on UtilizaDescontoSobreTabela into a price-table percentage shape or an item shape, and
' item shapes switch between ItemObjeto and ItemConcessao on EhConcessao. Every shape attaches the
' supplier's latest disqualification, filters by the process keys held on the instance, and can
' narrow to one supplier or to winners; the caller runs the returned text.
Option Strict Off
Option Explicit On

Imports [AS].Comum.modEnuProcessoLC
Imports System.Xml.Serialization
Imports [AS].Comum
Imports [AS].Comum.Integracao
Imports Newtonsoft.Json


Partial Public Class clsProcessoLicitatorio
    Implements IProcesso

    ''' <param name="parCdProponente">case 0, pesquisará todos proponentes, caso contrario, pesquisará apenas dentro do fornecedor ID digitado</param>
    Public Function MontaConsultaPropostas(ByVal parCdProponente As Integer, ByVal parBuscarApenasVencedores As Boolean) As String
        ' The query is built by appending fragments to this string. Each of the six leaf branches
        ' starts over with a fresh "SELECT" assignment, so whichever path runs, the returned text
        ' is a complete statement and never the initial empty value.
        Dim strCodigoSelect As String = ""

        ' Modalities other than pregão by lowest price have no bidding rounds, so these two shapes
        ' read the sealed proposal rows in PROPOSTA directly and never touch PROPOSTAPREGAO.
        If Not Me.cdTipoModalidade = enuTipoModalidade.pregao_menor_preco Then

            ' Price-table mode: the supplier quotes a percentage over a price table rather than a
            ' value per item, so the result has one row per supplier per TABELA_PRECO_PROCESSO
            ' entry, with lot number and name taken from that entry.
            If Me.UtilizaDescontoSobreTabela Then
                strCodigoSelect = "          SELECT "
                strCodigoSelect = strCodigoSelect & "   TPP.NR_LOTE AS lote,"
                strCodigoSelect = strCodigoSelect & "   TPP.NM_LOTE AS nmLote,"
                ' The table entry key is returned as PKID_TABELA_PRECO_PROCESSO; the item
                ' disqualification join below matches on the same key.
                strCodigoSelect = strCodigoSelect & "   TPP.PKID AS PKID_TABELA_PRECO_PROCESSO,"
                strCodigoSelect = strCodigoSelect & "   TPP.NR_SEQUENCIA,"
                strCodigoSelect = strCodigoSelect & "   TPP.VL_ESTIMADO, "
                strCodigoSelect = strCodigoSelect & "   TP.CD_TABELA,"
                strCodigoSelect = strCodigoSelect & "   TP.DS_TABELA,"
                strCodigoSelect = strCodigoSelect & "   P.VL_PERCENTUAL_PROPOSTA,"
                strCodigoSelect = strCodigoSelect & "   P.cdFornecedor, "
                strCodigoSelect = strCodigoSelect & "   P.dsPrazoExecucaoProposta,"
                strCodigoSelect = strCodigoSelect & "   P.nrPrazoExecucao,"
                strCodigoSelect = strCodigoSelect & "   P.nrPrazoEntrega,"
                strCodigoSelect = strCodigoSelect & "   P.dsPrazoEntrega,"
                strCodigoSelect = strCodigoSelect & "   P.dsUnidadePrazo,"
                ' The motive text is returned as VARCHAR(1000) under the alias
                ' dsMotivoDesclassificacao; every shape uses the same cast and alias, so readers
                ' of any variant find the motive in one column name.
                strCodigoSelect = strCodigoSelect & "   CAST (I.dsMotivo AS VARCHAR (1000)) dsMotivoDesclassificacao,"
                strCodigoSelect = strCodigoSelect & "   I.nrItem as nrItemDesclassificacao,"
                strCodigoSelect = strCodigoSelect & "   D.cdTipoDesclassificacao,"
                ' These constant columns give the table-based rows the item columns with neutral
                ' values (zeros and an empty brand), so the result carries the same names as the
                ' item shapes even though no item exists here.
                strCodigoSelect = strCodigoSelect & "   0 vlCotacaoProposta,"
                strCodigoSelect = strCodigoSelect & "   0 nrItemProposta,"
                strCodigoSelect = strCodigoSelect & "   0 qtItemProposta,"
                strCodigoSelect = strCodigoSelect & "   '' MarcaItemProposta, "
                strCodigoSelect = strCodigoSelect & "   P.PC_BDI,"
                strCodigoSelect = strCodigoSelect & "   P.PC_ENCARGO_SOCIAL,"
                strCodigoSelect = strCodigoSelect & "   P.FK_TIPO_ORCAMENTO,"
                strCodigoSelect = strCodigoSelect & "   P.VL_NOTA_TECNICA,"
                ' Price-table rows have no item and therefore no execution type, so the constant 1
                ' fills TP_EXECUCAO_ITEM, the same value the concession shapes use.
                strCodigoSelect = strCodigoSelect & "   1 AS TP_EXECUCAO_ITEM"

                strCodigoSelect = strCodigoSelect & " FROM PROPOSTA P"

                ' Both joins are INNER, so a proposal whose FK_TABELA_PRECO_PROCESSO has no
                ' matching table entry, or whose entry has no TABELA_PRECO, drops out of the
                ' result.
                strCodigoSelect = strCodigoSelect & " INNER JOIN TABELA_PRECO_PROCESSO TPP"
                strCodigoSelect = strCodigoSelect & "   ON TPP.PKID = P.FK_TABELA_PRECO_PROCESSO"

                strCodigoSelect = strCodigoSelect & " INNER JOIN TABELA_PRECO TP"
                strCodigoSelect = strCodigoSelect & "   ON TP.PKID = TPP.FK_TABELA_PRECO"

                ' Joins at most the disqualification with the highest cdtipodesclassificacao for
                ' this supplier in this process. Example: if the supplier has rows of type 1 and
                ' type 3, only the type-3 row matches. Being a LEFT JOIN, a supplier with no
                ' disqualification still appears, with NULL in cdTipoDesclassificacao.
                strCodigoSelect = strCodigoSelect & " LEFT JOIN DESCLASSIFICACAO D "
                strCodigoSelect = strCodigoSelect & "   ON D.dtAnoProcesso = p.dtAnoProcesso "
                strCodigoSelect = strCodigoSelect & "   AND D.nrProcesso = p.nrProcesso "
                strCodigoSelect = strCodigoSelect & "   AND D.cdTipoProcesso = p.cdTipoProcesso "
                strCodigoSelect = strCodigoSelect & "   AND D.cdFornecedor = p.cdFornecedor "
                strCodigoSelect = strCodigoSelect & "   AND D.cdtipodesclassificacao = ("
                strCodigoSelect = strCodigoSelect & "      SELECT MAX(cdtipodesclassificacao) "
                strCodigoSelect = strCodigoSelect & "      FROM desclassificacao "
                strCodigoSelect = strCodigoSelect & "      WHERE dtanoprocesso = p.dtanoprocesso "
                strCodigoSelect = strCodigoSelect & "         AND nrprocesso = p.nrprocesso "
                strCodigoSelect = strCodigoSelect & "         AND cdtipoprocesso = p.cdtipoprocesso "
                strCodigoSelect = strCodigoSelect & "         AND cdfornecedor = p.cdfornecedor) "

                ' In price-table mode the item motive is matched by table entry and supplier
                ' alone, independently of whether the D join found a row.
                strCodigoSelect = strCodigoSelect & " LEFT JOIN ITEMDESCLASSIFICACAO I "
                strCodigoSelect = strCodigoSelect & "   ON I.FK_TABELA_PRECO_PROCESSO = P.FK_TABELA_PRECO_PROCESSO"
                strCodigoSelect = strCodigoSelect & "  AND I.cdFornecedor = P.cdFornecedor"

                ' The year, number and type of the process come from this instance and are
                ' appended as bare values with no quotes, so they must hold numeric values for the
                ' SQL to parse.
                strCodigoSelect = strCodigoSelect & " WHERE P.dtAnoProcesso = " & DtAnoProcesso
                strCodigoSelect = strCodigoSelect & "   AND P.nrProcesso = " & NrProcesso
                strCodigoSelect = strCodigoSelect & "   AND P.cdTipoProcesso= " & Me.cdTipoProcesso

                ' A positive code narrows the result to that supplier, e.g. 57 appends " AND
                ' P.cdFornecedor = 57"; zero or a negative value adds nothing and keeps every
                ' supplier.
                If parCdProponente > 0 Then
                    strCodigoSelect = strCodigoSelect & " AND P.cdFornecedor = " & parCdProponente

                End If
                ' With the flag set, only rows whose proposal is marked 'S' in inVencedor are
                ' kept; otherwise winners and losers are both listed.
                If parBuscarApenasVencedores = True Then
                    strCodigoSelect = strCodigoSelect & " AND P.inVencedor = 'S' "
                End If

                ' Sorting by supplier first keeps each supplier's rows together, then by lot and
                ' table code, so a reader can walk one supplier at a time.
                strCodigoSelect = strCodigoSelect & " ORDER BY P.cdFornecedor, TPP.NR_LOTE, TP.CD_TABELA"
            Else

                ' Item mode: one row per proposal item, with the item's material, its description
                ' and its unit of measure taken from the joined catalogue tables.
                strCodigoSelect = "          SELECT "
                strCodigoSelect = strCodigoSelect & "   P.cdFornecedor, "
                strCodigoSelect = strCodigoSelect & "   P.lote,"
                strCodigoSelect = strCodigoSelect & "   o.nmLote,"
                strCodigoSelect = strCodigoSelect & "   I.nrItem as nrItemDesclassificacao,"
                strCodigoSelect = strCodigoSelect & "   P.vlCotacaoProposta,"
                strCodigoSelect = strCodigoSelect & "   P.nrItemProposta,"
                strCodigoSelect = strCodigoSelect & "   P.qtItemProposta,"
                strCodigoSelect = strCodigoSelect & "   P.dsPrazoExecucaoProposta,"
                strCodigoSelect = strCodigoSelect & "   P.nrPrazoExecucao,"
                strCodigoSelect = strCodigoSelect & "   P.nrPrazoEntrega,"
                strCodigoSelect = strCodigoSelect & "   P.dsPrazoEntrega,"
                strCodigoSelect = strCodigoSelect & "   P.MarcaItemProposta,"
                strCodigoSelect = strCodigoSelect & "   P.dsUnidadePrazo,"
                strCodigoSelect = strCodigoSelect & "   CAST (I.dsMotivo AS VARCHAR (1000)) dsMotivoDesclassificacao,"
                strCodigoSelect = strCodigoSelect & "   O.cdMaterial,"
                strCodigoSelect = strCodigoSelect & "   D.cdTipoDesclassificacao, "
                strCodigoSelect = strCodigoSelect & "   Produto.daMaterial, "
                strCodigoSelect = strCodigoSelect & "   UnidadeMedida.dsUnidadeMedida, "
                ' EhConcessao = 0 means the item comes from ItemObjeto, which carries
                ' TP_QUANTIDADE; concession items come from ItemConcessao, and for them the
                ' constant 0 fills the column.
                If EhConcessao = 0 Then
                    strCodigoSelect = strCodigoSelect & "   O.TP_QUANTIDADE,"
                Else
                    strCodigoSelect = strCodigoSelect & "   0 AS TP_QUANTIDADE,"
                End If
                ' qtItemAdjudicado has no table prefix, so the database resolves it to whichever
                ' joined table has a column of that name.
                strCodigoSelect = strCodigoSelect & "   qtItemAdjudicado, "
                strCodigoSelect = strCodigoSelect & "   P.PC_BDI,"
                strCodigoSelect = strCodigoSelect & "   P.PC_ENCARGO_SOCIAL,"
                strCodigoSelect = strCodigoSelect & "   P.FK_TIPO_ORCAMENTO,"
                strCodigoSelect = strCodigoSelect & "   P.VL_NOTA_TECNICA,"

                ' Ordinary items take their execution code from TIPO_EXECUCAO through the item;
                ' concession items get the constant 1, as in price-table mode.
                If EhConcessao = 0 Then
                    strCodigoSelect = strCodigoSelect & " TE.CODIGO AS TP_EXECUCAO_ITEM"
                Else
                    strCodigoSelect = strCodigoSelect & " 1 AS TP_EXECUCAO_ITEM"
                End If

                strCodigoSelect = strCodigoSelect & " FROM PROPOSTA P"

                ' The item table is chosen to match the columns above: O is ItemObjeto or
                ' ItemConcessao, joined on the full process key plus lot and item number. The join
                ' is INNER, so a proposal line without a matching item is not listed; for
                ' ItemObjeto an item whose ID_TIPO_EXECUCAO has no TIPO_EXECUCAO row is also
                ' dropped.
                If EhConcessao = 0 Then
                    strCodigoSelect = strCodigoSelect & " INNER JOIN ItemObjeto O "
                    strCodigoSelect = strCodigoSelect & "    ON P.dtAnoProcesso = O.dtAnoProcesso "
                    strCodigoSelect = strCodigoSelect & "    AND P.cdTipoProcesso = O.cdTipoProcesso "
                    strCodigoSelect = strCodigoSelect & "    AND P.nrProcesso = O.nrProcesso "
                    strCodigoSelect = strCodigoSelect & "    AND P.Lote = O.Lote "
                    strCodigoSelect = strCodigoSelect & "    AND P.nrItemProposta = O.nrItem "
                    strCodigoSelect = strCodigoSelect & "  INNER JOIN TIPO_EXECUCAO TE"
                    strCodigoSelect = strCodigoSelect & "    ON TE.ID = O.ID_TIPO_EXECUCAO"
                Else
                    strCodigoSelect = strCodigoSelect & " INNER JOIN ItemConcessao O "
                    strCodigoSelect = strCodigoSelect & "    ON P.dtAnoProcesso = O.dtAnoProcesso "
                    strCodigoSelect = strCodigoSelect & "    AND P.cdTipoProcesso = O.cdTipoProcesso "
                    strCodigoSelect = strCodigoSelect & "    AND P.nrProcesso = O.nrProcesso "
                    strCodigoSelect = strCodigoSelect & "    AND P.Lote = O.Lote "
                    strCodigoSelect = strCodigoSelect & "    AND P.nrItemProposta = O.nrItem "
                End If

                ' Product and unit of measure are INNER joins as well, so an item whose material
                ' or unit is missing from the catalogue removes the proposal line from the result.
                strCodigoSelect = strCodigoSelect & " INNER JOIN Produto "
                strCodigoSelect = strCodigoSelect & "   ON Produto.cdMaterial = O.cdMaterial"

                strCodigoSelect = strCodigoSelect & " INNER JOIN UnidadeMedida"
                strCodigoSelect = strCodigoSelect & "    ON UnidadeMedida.cdUnidadeMedida = Produto.cdUnidadeMedida"

                ' Same latest-disqualification rule as in price-table mode: only the highest
                ' cdtipodesclassificacao per supplier and process can match, and suppliers without
                ' one keep NULLs.
                strCodigoSelect = strCodigoSelect & " LEFT JOIN DESCLASSIFICACAO d "
                strCodigoSelect = strCodigoSelect & "   ON D.dtAnoProcesso = p.dtAnoProcesso "
                strCodigoSelect = strCodigoSelect & "   AND D.nrProcesso = p.nrProcesso "
                strCodigoSelect = strCodigoSelect & "   AND D.cdTipoProcesso = p.cdTipoProcesso "
                strCodigoSelect = strCodigoSelect & "   AND D.cdFornecedor = p.cdFornecedor "
                strCodigoSelect = strCodigoSelect & "   AND D.cdtipodesclassificacao = ("
                strCodigoSelect = strCodigoSelect & "      SELECT MAX(cdtipodesclassificacao)  "
                strCodigoSelect = strCodigoSelect & "      FROM desclassificacao "
                strCodigoSelect = strCodigoSelect & "      WHERE dtanoprocesso = p.dtanoprocesso "
                strCodigoSelect = strCodigoSelect & "         AND nrprocesso = p.nrprocesso "
                strCodigoSelect = strCodigoSelect & "         AND cdtipoprocesso = p.cdtipoprocesso "
                strCodigoSelect = strCodigoSelect & "         AND cdfornecedor = p.cdfornecedor) "

                strCodigoSelect = strCodigoSelect & " LEFT JOIN ITEMDESCLASSIFICACAO I "
                strCodigoSelect = strCodigoSelect & "   ON D.dtanoprocesso = I.dtanoprocesso "
                strCodigoSelect = strCodigoSelect & "   AND D.nrprocesso = I.nrprocesso "
                strCodigoSelect = strCodigoSelect & "   AND D.cdtipoprocesso = I.cdtipoprocesso "
                strCodigoSelect = strCodigoSelect & "   AND D.cdfornecedor = I.cdfornecedor "
                strCodigoSelect = strCodigoSelect & "   AND P.Lote = I.Lote "
                strCodigoSelect = strCodigoSelect & "   AND P.nrItemProposta = I.nrItem "

                strCodigoSelect = strCodigoSelect & " WHERE P.dtAnoProcesso = " & DtAnoProcesso
                strCodigoSelect = strCodigoSelect & "   AND P.nrProcesso = " & NrProcesso
                strCodigoSelect = strCodigoSelect & "   AND P.cdTipoProcesso = " & Me.cdTipoProcesso

                If parCdProponente > 0 Then
                    strCodigoSelect = strCodigoSelect & " AND P.cdFornecedor = " & parCdProponente

                End If

                If parBuscarApenasVencedores = True Then
                    strCodigoSelect = strCodigoSelect & " AND P.inVencedor = 'S' "
                End If

                ' Ordered by supplier, lot and item number so each supplier's lines come out in
                ' item order.
                strCodigoSelect = strCodigoSelect & " ORDER BY P.cdFornecedor, P.lote, P.nrItemProposta"
            End If

        ElseIf Me.TipoLance = "L" Then

            ' TipoLance "L" reads PropostaPregao at lot level: item columns are left out and
            ' DISTINCT folds rows with identical values into one.
            If Me.UtilizaDescontoSobreTabela Then

                ' DISTINCT removes duplicate rows that the joins can produce, such as several item
                ' motives matching the same supplier and table entry with the same text.
                strCodigoSelect = "          SELECT DISTINCT"
                strCodigoSelect = strCodigoSelect & "    P.cdFornecedor, "
                strCodigoSelect = strCodigoSelect & "    TPP.NR_LOTE AS lote,"
                strCodigoSelect = strCodigoSelect & "    TPP.NM_LOTE AS nmLote,"
                ' The percentage is returned under the name vlCotacaoProposta, so a reader of this
                ' shape finds the offer in the same column as in the item shapes.
                strCodigoSelect = strCodigoSelect & "    P.VL_PERCENTUAL_PROPOSTA AS vlCotacaoProposta, "
                strCodigoSelect = strCodigoSelect & "    D.cdTipoDesclassificacao, "
                strCodigoSelect = strCodigoSelect & "    P.dsPrazoExecucaoProposta, "
                strCodigoSelect = strCodigoSelect & "    CAST(I.dsMotivo AS VARCHAR(1000)) dsMotivoDesclassificacao, "
                strCodigoSelect = strCodigoSelect & "   P.PC_BDI,"
                strCodigoSelect = strCodigoSelect & "   P.PC_ENCARGO_SOCIAL,"
                strCodigoSelect = strCodigoSelect & "   P.FK_TIPO_ORCAMENTO,"
                strCodigoSelect = strCodigoSelect & "   P.VL_NOTA_TECNICA"
                ' This shape has no nrLance condition, so every bid row of PropostaPregao for the
                ' process is a candidate; rows that differ in value survive DISTINCT as separate
                ' rows.
                strCodigoSelect = strCodigoSelect & " FROM PropostaPregao P"

                strCodigoSelect = strCodigoSelect & " INNER JOIN TABELA_PRECO_PROCESSO TPP"
                strCodigoSelect = strCodigoSelect & "   ON TPP.PKID = P.FK_TABELA_PRECO_PROCESSO"

                strCodigoSelect = strCodigoSelect & " INNER JOIN TABELA_PRECO TP"
                strCodigoSelect = strCodigoSelect & "   ON TP.PKID = TPP.FK_TABELA_PRECO"

                strCodigoSelect = strCodigoSelect & " LEFT JOIN DESCLASSIFICACAO D "
                strCodigoSelect = strCodigoSelect & "   ON D.dtAnoProcesso = p.dtAnoProcesso "
                strCodigoSelect = strCodigoSelect & "   AND D.nrProcesso = p.nrProcesso "
                strCodigoSelect = strCodigoSelect & "   AND D.cdTipoProcesso = p.cdTipoProcesso "
                strCodigoSelect = strCodigoSelect & "   AND D.cdFornecedor = p.cdFornecedor "
                strCodigoSelect = strCodigoSelect & "   AND D.cdtipodesclassificacao = ("
                strCodigoSelect = strCodigoSelect & "      SELECT MAX(cdtipodesclassificacao) "
                strCodigoSelect = strCodigoSelect & "      FROM desclassificacao "
                strCodigoSelect = strCodigoSelect & "      WHERE dtanoprocesso = p.dtanoprocesso "
                strCodigoSelect = strCodigoSelect & "         AND nrprocesso = p.nrprocesso "
                strCodigoSelect = strCodigoSelect & "         AND cdtipoprocesso = p.cdtipoprocesso "
                strCodigoSelect = strCodigoSelect & "         AND cdfornecedor = p.cdfornecedor) "

                strCodigoSelect = strCodigoSelect & " LEFT JOIN ITEMDESCLASSIFICACAO I "
                strCodigoSelect = strCodigoSelect & "   ON I.FK_TABELA_PRECO_PROCESSO = P.FK_TABELA_PRECO_PROCESSO"
                strCodigoSelect = strCodigoSelect & "  AND I.cdFornecedor = P.cdFornecedor"

                ' The process filters appear in a different order than in the PROPOSTA shapes,
                ' which does not change the result.
                strCodigoSelect = strCodigoSelect & " WHERE P.dtAnoProcesso = " & Me.DtAnoProcesso
                strCodigoSelect = strCodigoSelect & "    AND P.cdTipoProcesso = " & Me.cdTipoProcesso
                strCodigoSelect = strCodigoSelect & "    AND P.nrProcesso = " & Me.NrProcesso

                If parCdProponente > 0 Then
                    strCodigoSelect = strCodigoSelect & " AND P.cdFornecedor = " & parCdProponente

                End If
                If parBuscarApenasVencedores = True Then
                    strCodigoSelect = strCodigoSelect & " AND P.inVencedor = 'S' "
                End If

                ' Ordered by supplier and lot; no table code is selected here, so lot is the
                ' finest order.
                strCodigoSelect = strCodigoSelect & " ORDER BY P.cdFornecedor, TPP.NR_LOTE"

            Else
                ' Lot-level item shape: only lot columns are selected, so items of one lot with
                ' equal values collapse into a single row through DISTINCT, while differing values
                ' produce separate rows.
                strCodigoSelect = "          SELECT DISTINCT"
                strCodigoSelect = strCodigoSelect & "    P.cdFornecedor, "
                strCodigoSelect = strCodigoSelect & "    P.Lote, "
                strCodigoSelect = strCodigoSelect & "    O.nmLote, "
                strCodigoSelect = strCodigoSelect & "    vlCotacaoProposta, "
                strCodigoSelect = strCodigoSelect & "    D.cdTipoDesclassificacao, "
                strCodigoSelect = strCodigoSelect & "    P.dsPrazoExecucaoProposta, "
                strCodigoSelect = strCodigoSelect & "    CAST(I.dsmotivo AS varchar(1000)) dsMotivoDesclassificacao, "
                strCodigoSelect = strCodigoSelect & "    P.qtItemAdjudicado, "
                strCodigoSelect = strCodigoSelect & "   P.PC_BDI,"
                strCodigoSelect = strCodigoSelect & "   P.PC_ENCARGO_SOCIAL,"
                strCodigoSelect = strCodigoSelect & "   P.FK_TIPO_ORCAMENTO,"
                strCodigoSelect = strCodigoSelect & "   P.VL_NOTA_TECNICA"
                ' The previous column has no trailing comma, so the separator is written before
                ' TP_EXECUCAO_ITEM instead.
                If EhConcessao = 0 Then
                    strCodigoSelect = strCodigoSelect & " ,TE.CODIGO AS TP_EXECUCAO_ITEM"
                Else
                    strCodigoSelect = strCodigoSelect & " ,1 AS TP_EXECUCAO_ITEM"
                End If

                strCodigoSelect = strCodigoSelect & " FROM PropostaPregao P"

                ' The item join is still needed for nmLote and, for ordinary items, the execution
                ' code, even though no item columns are returned.
                If EhConcessao = 0 Then
                    strCodigoSelect = strCodigoSelect & " INNER JOIN ItemObjeto O "
                    strCodigoSelect = strCodigoSelect & "    ON P.dtAnoProcesso = O.dtAnoProcesso "
                    strCodigoSelect = strCodigoSelect & "    AND P.cdTipoProcesso = O.cdTipoProcesso "
                    strCodigoSelect = strCodigoSelect & "    AND P.nrProcesso = O.nrProcesso "
                    strCodigoSelect = strCodigoSelect & "    AND P.Lote = O.Lote "
                    strCodigoSelect = strCodigoSelect & "    AND P.nrItemProposta = O.nrItem "
                    strCodigoSelect = strCodigoSelect & "  INNER JOIN TIPO_EXECUCAO TE"
                    strCodigoSelect = strCodigoSelect & "    ON TE.ID = O.ID_TIPO_EXECUCAO"
                Else
                    strCodigoSelect = strCodigoSelect & " INNER JOIN ItemConcessao O "
                    strCodigoSelect = strCodigoSelect & "    ON P.dtAnoProcesso = O.dtAnoProcesso "
                    strCodigoSelect = strCodigoSelect & "    AND P.cdTipoProcesso = O.cdTipoProcesso "
                    strCodigoSelect = strCodigoSelect & "    AND P.nrProcesso = O.nrProcesso "
                    strCodigoSelect = strCodigoSelect & "    AND P.Lote = O.Lote "
                    strCodigoSelect = strCodigoSelect & "    AND P.nrItemProposta = O.nrItem "
                End If

                ' Same latest-disqualification rule: only the highest cdtipodesclassificacao per
                ' supplier and process joins.
                strCodigoSelect = strCodigoSelect & " LEFT JOIN DESCLASSIFICACAO D "
                strCodigoSelect = strCodigoSelect & "    ON D.dtAnoProcesso = p.dtAnoProcesso "
                strCodigoSelect = strCodigoSelect & "    and D.nrProcesso = p.nrProcesso "
                strCodigoSelect = strCodigoSelect & "    and D.cdTipoProcesso = p.cdTipoProcesso "
                strCodigoSelect = strCodigoSelect & "    and D.cdFornecedor = p.cdFornecedor "
                strCodigoSelect = strCodigoSelect & "    And D.cdtipodesclassificacao = ("
                strCodigoSelect = strCodigoSelect & "       SELECT MAX(cdtipodesclassificacao) "
                strCodigoSelect = strCodigoSelect & "       FROM desclassificacao "
                strCodigoSelect = strCodigoSelect & "       WHERE dtanoprocesso = p.dtanoprocesso "
                strCodigoSelect = strCodigoSelect & "          AND nrprocesso = p.nrprocesso "
                strCodigoSelect = strCodigoSelect & "          AND cdtipoprocesso = p.cdtipoprocesso "
                strCodigoSelect = strCodigoSelect & "          AND cdfornecedor = p.cdfornecedor) "

                ' The item motive is matched per lot, with no item number condition, matching the
                ' lot granularity of this shape.
                strCodigoSelect = strCodigoSelect & " LEFT JOIN ITEMDESCLASSIFICACAO I "
                strCodigoSelect = strCodigoSelect & "    ON D.dtanoprocesso = I.dtanoprocesso "
                strCodigoSelect = strCodigoSelect & "    AND D.nrprocesso = i.nrprocesso "
                strCodigoSelect = strCodigoSelect & "    AND D.cdtipoprocesso = i.cdtipoprocesso "
                strCodigoSelect = strCodigoSelect & "    AND D.cdfornecedor = i.cdfornecedor "
                strCodigoSelect = strCodigoSelect & "    AND p.lote = i.lote"

                strCodigoSelect = strCodigoSelect & " WHERE P.dtAnoProcesso = " & Me.DtAnoProcesso
                strCodigoSelect = strCodigoSelect & "    AND P.cdTipoProcesso = " & Me.cdTipoProcesso
                strCodigoSelect = strCodigoSelect & "    AND P.nrProcesso = " & Me.NrProcesso

                If parCdProponente > 0 Then
                    strCodigoSelect = strCodigoSelect & " AND P.cdFornecedor = " & parCdProponente

                End If
                If parBuscarApenasVencedores = True Then
                    strCodigoSelect = strCodigoSelect & " AND P.inVencedor = 'S' "
                End If

                ' Ordered by supplier, then lot.
                strCodigoSelect = strCodigoSelect & " ORDER BY P.cdFornecedor, P.lote"
            End If 'UtilizaDescontoSobreTabela
        Else
            ' Remaining pregão case: reads the bid with nrLance 0 from PROPOSTAPREGAO and joins
            ' PROPOSTA for the deadline and unit fields that the bid row is not read from.
            If Me.UtilizaDescontoSobreTabela Then
                strCodigoSelect = "          SELECT"
                strCodigoSelect = strCodigoSelect & "   TPP.NR_LOTE AS lote,"
                strCodigoSelect = strCodigoSelect & "   TPP.NM_LOTE AS nmLote,"
                strCodigoSelect = strCodigoSelect & "   TPP.VL_ESTIMADO, "
                strCodigoSelect = strCodigoSelect & "   TPP.FK_TABELA_PRECO,"
                strCodigoSelect = strCodigoSelect & "   TPP.PKID AS PKID_TABELA_PRECO_PROCESSO,"
                strCodigoSelect = strCodigoSelect & "   TPP.NR_SEQUENCIA,"
                strCodigoSelect = strCodigoSelect & "   TP.CD_TABELA,"
                strCodigoSelect = strCodigoSelect & "   TP.DS_TABELA,"
                strCodigoSelect = strCodigoSelect & "   P.cdFornecedor, "
                ' The percentage, execution text and budget columns come from the bid row, while
                ' the numeric deadlines and units come from the joined PROPOSTA row.
                strCodigoSelect = strCodigoSelect & "   PROPOSTAPREGAO.VL_PERCENTUAL_PROPOSTA,"
                strCodigoSelect = strCodigoSelect & "   P.nrPrazoExecucao, "
                strCodigoSelect = strCodigoSelect & "   P.dsUnidadePrazo, "
                strCodigoSelect = strCodigoSelect & "   P.nrPrazoEntrega, "
                strCodigoSelect = strCodigoSelect & "   P.dsPrazoEntrega, "
                strCodigoSelect = strCodigoSelect & "   PROPOSTAPREGAO.dsPrazoExecucaoProposta, "
                strCodigoSelect = strCodigoSelect & "   cdTipoDesclassificacao, "
                strCodigoSelect = strCodigoSelect & "   CAST(i.dsMotivo AS varchar(1000)) dsMotivoDesclassificacao, "
                strCodigoSelect = strCodigoSelect & "   0 vlCotacaoProposta, "
                strCodigoSelect = strCodigoSelect & "   0 nrItemProposta, "
                strCodigoSelect = strCodigoSelect & "   0 qtItemProposta, "
                strCodigoSelect = strCodigoSelect & "   '' MarcaItemProposta, "
                strCodigoSelect = strCodigoSelect & "   PROPOSTAPREGAO.PC_BDI,"
                strCodigoSelect = strCodigoSelect & "   PROPOSTAPREGAO.PC_ENCARGO_SOCIAL,"
                strCodigoSelect = strCodigoSelect & "   PROPOSTAPREGAO.FK_TIPO_ORCAMENTO,"
                strCodigoSelect = strCodigoSelect & "   PROPOSTAPREGAO.VL_NOTA_TECNICA,"
                ' Constant execution type, as in the other price-table shapes.
                strCodigoSelect = strCodigoSelect & " 1 AS TP_EXECUCAO_ITEM"

                strCodigoSelect = strCodigoSelect & " FROM PROPOSTAPREGAO "
                ' Proposal and bid are matched on process number, year, supplier and price-table
                ' entry, giving one PROPOSTA row per bid row and table entry.
                strCodigoSelect = strCodigoSelect & " INNER JOIN PROPOSTA p"
                strCodigoSelect = strCodigoSelect & "    ON P.nrProcesso = PropostaPregao.nrProcesso"
                strCodigoSelect = strCodigoSelect & "    AND P.dtAnoProcesso = PropostaPregao.dtAnoProcesso"
                strCodigoSelect = strCodigoSelect & "    AND P.cdFornecedor = PropostaPregao.cdFornecedor"
                strCodigoSelect = strCodigoSelect & "    AND P.FK_TABELA_PRECO_PROCESSO = PropostaPregao.FK_TABELA_PRECO_PROCESSO"

                strCodigoSelect = strCodigoSelect & " INNER JOIN TABELA_PRECO_PROCESSO TPP "
                strCodigoSelect = strCodigoSelect & "    ON TPP.PKID = P.FK_TABELA_PRECO_PROCESSO "

                strCodigoSelect = strCodigoSelect & " INNER JOIN TABELA_PRECO TP "
                strCodigoSelect = strCodigoSelect & "    ON TP.PKID = TPP.FK_TABELA_PRECO "

                strCodigoSelect = strCodigoSelect & " LEFT JOIN DESCLASSIFICACAO D "
                strCodigoSelect = strCodigoSelect & "    ON D.dtAnoProcesso = p.dtAnoProcesso "
                strCodigoSelect = strCodigoSelect & "    AND D.nrProcesso = p.nrProcesso "
                strCodigoSelect = strCodigoSelect & "    AND D.cdTipoProcesso = p.cdTipoProcesso "
                strCodigoSelect = strCodigoSelect & "    AND D.cdFornecedor = p.cdFornecedor "
                strCodigoSelect = strCodigoSelect & "    AND D.cdtipodesclassificacao = ("
                strCodigoSelect = strCodigoSelect & "       SELECT MAX(cdtipodesclassificacao) "
                strCodigoSelect = strCodigoSelect & "       FROM desclassificacao "
                strCodigoSelect = strCodigoSelect & "       WHERE dtanoprocesso = p.dtanoprocesso "
                strCodigoSelect = strCodigoSelect & "          AND nrprocesso = p.nrprocesso "
                strCodigoSelect = strCodigoSelect & "          AND cdtipoprocesso = p.cdtipoprocesso "
                strCodigoSelect = strCodigoSelect & "          AND cdfornecedor = p.cdfornecedor) "

                ' The item motive here is matched through the bid's table entry and supplier
                ' rather than through D.
                strCodigoSelect = strCodigoSelect & " LEFT JOIN ITEMDESCLASSIFICACAO I "
                strCodigoSelect = strCodigoSelect & "    ON I.FK_TABELA_PRECO_PROCESSO = PROPOSTAPREGAO.FK_TABELA_PRECO_PROCESSO"
                strCodigoSelect = strCodigoSelect & "   AND I.cdFornecedor = PROPOSTAPREGAO.cdFornecedor"

                strCodigoSelect = strCodigoSelect & " WHERE PROPOSTAPREGAO.DTANOPROCESSO = " & DtAnoProcesso
                strCodigoSelect = strCodigoSelect & "    AND PROPOSTAPREGAO.NRPROCESSO = " & NrProcesso
                strCodigoSelect = strCodigoSelect & "    AND PROPOSTAPREGAO.CDTIPOPROCESSO = " & Me.cdTipoProcesso
                ' Only the bid numbered 0 is taken, giving one offer per supplier and table entry
                ' instead of every round.
                strCodigoSelect = strCodigoSelect & "    AND PROPOSTAPREGAO.nrLance = 0"

                ' The supplier filter uses the bid's column; the join makes it equal to
                ' P.cdFornecedor.
                If parCdProponente > 0 Then
                    strCodigoSelect = strCodigoSelect & " AND PROPOSTAPREGAO.cdFornecedor = " & parCdProponente
                End If
                ' The winner flag is read from PROPOSTA, not from the bid row.
                If parBuscarApenasVencedores = True Then
                    strCodigoSelect = strCodigoSelect & " AND P.inVencedor = 'S' "
                End If

                ' Same order as the PROPOSTA price-table shape: supplier, lot, table code.
                strCodigoSelect = strCodigoSelect & " ORDER BY P.cdFornecedor, TPP.NR_LOTE, TP.CD_TABELA"
            Else
                ' Item shape for the same bid: quantity, value, brand and execution text come from
                ' the bid row; deadlines and budget fields come from PROPOSTA.
                strCodigoSelect = "          SELECT    "
                strCodigoSelect = strCodigoSelect & "    P.cdFornecedor, "
                strCodigoSelect = strCodigoSelect & "    P.nrPrazoExecucao, "
                strCodigoSelect = strCodigoSelect & "    P.dsUnidadePrazo,"
                strCodigoSelect = strCodigoSelect & "    P.nrPrazoEntrega, "
                strCodigoSelect = strCodigoSelect & "    P.dsPrazoEntrega,"
                strCodigoSelect = strCodigoSelect & "    PROPOSTAPREGAO.LOTE, "
                strCodigoSelect = strCodigoSelect & "    PROPOSTAPREGAO.nrItemProposta,"
                strCodigoSelect = strCodigoSelect & "    O.cdMaterial,"
                strCodigoSelect = strCodigoSelect & "    O.nmLote,"
                strCodigoSelect = strCodigoSelect & "    PROPOSTAPREGAO.qtItemProposta, "
                strCodigoSelect = strCodigoSelect & "    PROPOSTAPREGAO.vlCotacaoProposta,"
                strCodigoSelect = strCodigoSelect & "    PROPOSTAPREGAO.dsPrazoExecucaoProposta, "
                strCodigoSelect = strCodigoSelect & "    PROPOSTAPREGAO.MarcaItemProposta, "
                strCodigoSelect = strCodigoSelect & "    cdTipoDesclassificacao, "
                strCodigoSelect = strCodigoSelect & "    CAST(i.dsMotivo AS varchar(1000)) dsMotivoDesclassificacao, "
                strCodigoSelect = strCodigoSelect & "    Produto.daMaterial, "
                strCodigoSelect = strCodigoSelect & "    UnidadeMedida.dsUnidadeMedida, "
                ' The test is written as <> 0 here but selects the same way: concession gets
                ' constant 0, ordinary items get O.TP_QUANTIDADE.
                If EhConcessao <> 0 Then
                    strCodigoSelect = strCodigoSelect & "   0 AS TP_QUANTIDADE,"
                Else
                    strCodigoSelect = strCodigoSelect & "   O.TP_QUANTIDADE,"
                End If
                ' The adjudicated quantity is read from the bid row in this shape.
                strCodigoSelect = strCodigoSelect & "      PROPOSTAPREGAO.qtItemAdjudicado,"
                strCodigoSelect = strCodigoSelect & "   P.PC_BDI,"
                strCodigoSelect = strCodigoSelect & "   P.PC_ENCARGO_SOCIAL,"
                strCodigoSelect = strCodigoSelect & "   P.FK_TIPO_ORCAMENTO,"
                strCodigoSelect = strCodigoSelect & "   P.VL_NOTA_TECNICA"

                ' Execution code from TIPO_EXECUCAO for ordinary items, constant 1 for concession
                ' items.
                If EhConcessao = 0 Then
                    strCodigoSelect = strCodigoSelect & " ,TE.CODIGO AS TP_EXECUCAO_ITEM"
                Else
                    strCodigoSelect = strCodigoSelect & " ,1 AS TP_EXECUCAO_ITEM"
                End If

                strCodigoSelect = strCodigoSelect & " FROM PROPOSTAPREGAO"
                ' Bid and proposal are matched per lot and item, so each bid line pairs with its
                ' own proposal line.
                strCodigoSelect = strCodigoSelect & " INNER JOIN PROPOSTA P"
                strCodigoSelect = strCodigoSelect & "    ON PROPOSTAPREGAO.DTANOPROCESSO = P.DTANOPROCESSO"
                strCodigoSelect = strCodigoSelect & "    AND PROPOSTAPREGAO.NRPROCESSO = P.NRPROCESSO"
                strCodigoSelect = strCodigoSelect & "    AND PROPOSTAPREGAO.CDTIPOPROCESSO = P.CDTIPOPROCESSO"
                strCodigoSelect = strCodigoSelect & "    AND PROPOSTAPREGAO.CDFORNECEDOR = P.CDFORNECEDOR"
                strCodigoSelect = strCodigoSelect & "    AND PROPOSTAPREGAO.Lote = P.Lote"
                strCodigoSelect = strCodigoSelect & "    AND PROPOSTAPREGAO.nrItemProposta = P.nrItemProposta"

                ' Items are joined from P's keys, which the join above makes equal to the bid's
                ' lot and item.
                If EhConcessao = 0 Then
                    strCodigoSelect = strCodigoSelect & " INNER JOIN ItemObjeto O "
                    strCodigoSelect = strCodigoSelect & "    ON P.dtAnoProcesso = O.dtAnoProcesso "
                    strCodigoSelect = strCodigoSelect & "    AND P.cdTipoProcesso = O.cdTipoProcesso "
                    strCodigoSelect = strCodigoSelect & "    AND P.nrProcesso = O.nrProcesso "
                    strCodigoSelect = strCodigoSelect & "    AND P.Lote = O.Lote "
                    strCodigoSelect = strCodigoSelect & "    AND P.nrItemProposta = O.nrItem "
                    strCodigoSelect = strCodigoSelect & "  INNER JOIN TIPO_EXECUCAO TE"
                    strCodigoSelect = strCodigoSelect & "    ON TE.ID = O.ID_TIPO_EXECUCAO"
                Else
                    strCodigoSelect = strCodigoSelect & " INNER JOIN ItemConcessao O "
                    strCodigoSelect = strCodigoSelect & "    ON P.dtAnoProcesso = O.dtAnoProcesso "
                    strCodigoSelect = strCodigoSelect & "    AND P.cdTipoProcesso = O.cdTipoProcesso "
                    strCodigoSelect = strCodigoSelect & "    AND P.nrProcesso = O.nrProcesso "
                    strCodigoSelect = strCodigoSelect & "    AND P.Lote = O.Lote "
                    strCodigoSelect = strCodigoSelect & "    AND P.nrItemProposta = O.nrItem "
                End If

                ' Catalogue joins are INNER, so lines whose material or unit is missing are
                ' dropped.
                strCodigoSelect = strCodigoSelect & " INNER JOIN Produto "
                strCodigoSelect = strCodigoSelect & "    ON Produto.cdMaterial = O.cdMaterial"

                strCodigoSelect = strCodigoSelect & " INNER JOIN UnidadeMedida"
                strCodigoSelect = strCodigoSelect & "    ON UnidadeMedida.cdUnidadeMedida = Produto.cdUnidadeMedida"

                ' Latest disqualification per supplier and process, as in the other shapes.
                strCodigoSelect = strCodigoSelect & " LEFT JOIN DESCLASSIFICACAO d "
                strCodigoSelect = strCodigoSelect & "    ON D.dtAnoProcesso = p.dtAnoProcesso "
                strCodigoSelect = strCodigoSelect & "    AND D.nrProcesso = p.nrProcesso "
                strCodigoSelect = strCodigoSelect & "    AND D.cdTipoProcesso = p.cdTipoProcesso "
                strCodigoSelect = strCodigoSelect & "    AND D.cdFornecedor = p.cdFornecedor "
                strCodigoSelect = strCodigoSelect & "    AND D.cdtipodesclassificacao = ("
                strCodigoSelect = strCodigoSelect & "       SELECT MAX(cdtipodesclassificacao) "
                strCodigoSelect = strCodigoSelect & "       FROM desclassificacao "
                strCodigoSelect = strCodigoSelect & "       WHERE dtanoprocesso = p.dtanoprocesso "
                strCodigoSelect = strCodigoSelect & "          AND nrprocesso = p.nrprocesso "
                strCodigoSelect = strCodigoSelect & "          AND cdtipoprocesso = p.cdtipoprocesso "
                strCodigoSelect = strCodigoSelect & "          AND cdfornecedor = p.cdfornecedor) "

                ' Item motive through D plus lot and item; NULL when no disqualification was
                ' joined.
                strCodigoSelect = strCodigoSelect & " LEFT JOIN ITEMDESCLASSIFICACAO I "
                strCodigoSelect = strCodigoSelect & "    ON D.dtanoprocesso = I.dtanoprocesso "
                strCodigoSelect = strCodigoSelect & "    AND D.nrprocesso = I.nrprocesso "
                strCodigoSelect = strCodigoSelect & "    AND D.cdtipoprocesso = I.cdtipoprocesso "
                strCodigoSelect = strCodigoSelect & "    AND D.cdfornecedor = I.cdfornecedor "
                strCodigoSelect = strCodigoSelect & "    AND P.Lote = I.Lote "
                strCodigoSelect = strCodigoSelect & "    AND P.nrItemProposta = I.nrItem "

                ' The process filters apply to the bid table; the join carries them to P.
                strCodigoSelect = strCodigoSelect & " WHERE PROPOSTAPREGAO.DTANOPROCESSO = " & DtAnoProcesso
                strCodigoSelect = strCodigoSelect & "    AND PROPOSTAPREGAO.NRPROCESSO= " & NrProcesso
                strCodigoSelect = strCodigoSelect & "    AND PROPOSTAPREGAO.CDTIPOPROCESSO = " & Me.cdTipoProcesso
                ' As in the price-table shape, only the bid with nrLance 0 per line is listed.
                strCodigoSelect = strCodigoSelect & "    AND PROPOSTAPREGAO.nrLance = 0"

                ' Supplier filter on P, equal to the bid's supplier through the join.
                If parCdProponente > 0 Then
                    strCodigoSelect = strCodigoSelect & " AND P.cdFornecedor = " & parCdProponente

                End If
                If parBuscarApenasVencedores = True Then
                    strCodigoSelect = strCodigoSelect & " AND P.inVencedor = 'S' "
                End If

                ' Ordered by supplier, lot and item number of the bid.
                strCodigoSelect = strCodigoSelect & " ORDER BY P.cdFornecedor, PROPOSTAPREGAO.LOTE, PROPOSTAPREGAO.nrItemProposta"
            End If 'UtilizaDescontoSobreTabela
        End If 'lance = L

        ' Returns the assembled text; running it and reading the rows is up to the caller.
        Return strCodigoSelect
    End Function

End Class
