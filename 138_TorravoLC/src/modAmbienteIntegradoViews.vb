' Builds a set of SQL Server views and helper tables that describe the bidding process held in
' clsProcesso for one user session, and drops them again afterwards. Each public entry point makes
' a unique suffix, appends it to every object name and creates the objects in dependency order,
' because later views select from earlier ones: QueryPPMatriz from the item and supplier views,
' and the classification views from QueryPPMatriz, the proposal views and QueryPPDesclassificados.
' Two flags on clsProcesso choose the SQL shape. inLancePorLote switches between one row per lote
' and one row per item, and inMaiordescontoTabela switches to price-table columns. The caller
' keeps the returned suffix and must pass it to the matching subExclui routine, which drops the
' views, the Tmp_ table and the rateio table.
Option Explicit On

Imports [AS].Comum.clsSQL
Imports System.Windows.Forms
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports [AS].Comum.clsUtil
Imports VBLibrary

Imports [AS].Comum

Partial Public Module modAmbienteIntegradoViews

    ''' <summary>
    ''' Excel number format with four decimals, in four sections: positive; negative with a leading
    ''' minus; zero shown as a dash; text. For example, 1234.5 renders as 1,234.5000 with padding
    ''' spaces.
    ''' </summary>
    Public Const XL_PADRAO4 As String = "_( #,##0.0000_);_( -#,##0.0000_);_( - ??_);_(@_)"
    ''' <summary>
    ''' Same four-section layout, but with two decimals and no thousands separator, so 1234.5
    ''' renders as 1234.50.
    ''' </summary>
    Public Const XL_PADRAO5 As String = "_( #0.00_);_( -#0.00_);_( - ??_);_(@_)"

    '/*********************************************************************
    '/* funCriaViewsProcessoPregao
    '/*   Cria todas as views para o processo, utilizando o modo
    '/*   de tratamento de pregões
    '/*********************************************************************

    Public Function funCriaViewsProcessoPregao(Optional parLote As String = Nothing, Optional parItem As String = Nothing) As String

        ' The suffix is the user code padded to three digits, then the current date and time as
        ' digits, then the absolute tick count; user 7 gives "007" followed by the timestamp and
        ' tick digits. Because the user and the moment are both in the name, different sessions
        ' get different view names. The same string is returned so the caller can later drop
        ' exactly these objects.
        funCriaViewsProcessoPregao = VB6Methods.Format6(glbCdUsuario, "000", 0, 0) & VB6Methods.Format6(Now, "ddmmyyyyHHMMSS", 0, 0) & Trim(VB6Methods.Abs6(modRotinas.GetTickCount()))

        ' Pregão sequence. QueryPPFornecedores and both item views come first because
        ' QueryPPMatriz, a cross product of item and supplier views, is built from them.
        ' QueryPPDesempate comes before QueryPPPropostas, which joins it. If these calls are
        ' reordered, a CREATE VIEW refers to an object that does not exist yet.
        subCriaViewsPPFornecedores(funCriaViewsProcessoPregao)
        subCriaViewsPPLoteItensTodos(funCriaViewsProcessoPregao)
        ' parLote and parItem only narrow QueryPPLoteItens, and so QueryPPMatriz and everything
        ' built on it. QueryPPLoteItensTodos always holds every lote or item of the process.
        subCriaViewsPPLoteItens(funCriaViewsProcessoPregao, parLote, parItem)
        subCriaViewsPPDesclassificados(funCriaViewsProcessoPregao)
        subCriaViewsPPDesempate(funCriaViewsProcessoPregao)
        subCriaViewsPPMatriz(funCriaViewsProcessoPregao)
        subCriaViewsPPPropostas(funCriaViewsProcessoPregao)
        ' QueryPPClassificacaoPropostas reads QueryPPMatriz, QueryPPPropostas and
        ' QueryPPDesclassificados, so it must stay after all three.
        subCriaViewsPPClassificacaoPropostas(funCriaViewsProcessoPregao)
        subCriaViewsPPLances(funCriaViewsProcessoPregao)
        subCriaViewsPPNegociacao(funCriaViewsProcessoPregao)
        subCriaViewsPPInabilitados(funCriaViewsProcessoPregao)
        subCriaViewsPPHabilitacao(funCriaViewsProcessoPregao)

        ' The rateio objects are created before QueryPPClaFornecedores. In per-lote mode that
        ' routine calls XRefRateio with this same suffix, and XRefRateio reads
        ' QueryXRefRateioLotes<suffix>.
        CriaViewsRateio(funCriaViewsProcessoPregao)

        ' Last step. In per-lote mode it also creates and fills the Tmp_<suffix> table, which
        ' subExcluiViewsProcessoPregao drops.
        subCriaViewsPPClaFornecedores(funCriaViewsProcessoPregao)

    End Function

    '/*********************************************************************
    '/* funCriaViewsProcesso
    '/*   Cria todas as views para o processo licitatório
    '/*********************************************************************

    Public Function funCriaViewsProcesso(Optional parLote As String = Nothing, Optional parItem As String = Nothing) As String

        ' Same suffix rule as the pregão variant. The caller must pass the returned value to
        ' subExcluiViewsProcesso.
        funCriaViewsProcesso = VB6Methods.Format6(glbCdUsuario, "000", 0, 0) & VB6Methods.Format6(Now, "ddmmyyyyHHMMSS", 0, 0) & Trim(VB6Methods.Abs6(modRotinas.GetTickCount()))


        ' Licitação sequence. The commission, presence and documentation views stand alone.
        ' QueryPPMatriz needs QueryPPLoteItens and QueryPPFornecedores. QueryPPPropostasLicitacao
        ' needs QueryPPMatriz, QueryPPDesempate and QueryPPDesclassificados. The classification,
        ' adjudication and homologation views come after it.
        subCriaViewsPPFornecedores(funCriaViewsProcesso)
        subCriaViewsPPComissao(funCriaViewsProcesso)
        subCriaViewsPPPresenca(funCriaViewsProcesso)
        subCriaViewsPPDocumentacao(funCriaViewsProcesso)
        subCriaViewsPPInabilitados(funCriaViewsProcesso)
        subCriaViewsPPLoteItens(funCriaViewsProcesso, parLote, parItem)
        subCriaViewsPPDesclassificados(funCriaViewsProcesso)
        subCriaViewsPPDesempate(funCriaViewsProcesso)
        subCriaViewsPPMatriz(funCriaViewsProcesso)
        subCriaViewsPPPropostasLicitacao(funCriaViewsProcesso)
        subCriaViewsPPLoteItensTodos(funCriaViewsProcesso)
        subCriaViewsPPClaFornecedores(funCriaViewsProcesso)
        ' Needs QueryPPMatriz and QueryPPPropostasLicitacao, so it follows them.
        subCriaViewsPPClassificacaoPropostasLicitacao(funCriaViewsProcesso)
        ' QueryPPAdjudicacao inner-joins QueryPPMatriz, so only matrix pairs (item × supplier)
        ' with a matching classification and proposal appear.
        subCriaViewsPPAdjudicacao(funCriaViewsProcesso)
        subCriaViewsPPHomologacao(funCriaViewsProcesso)

    End Function

    '/*********************************************************************
    '/* funCriaViewsRateio()
    '/* codigo: cria todas as rotinas para o rateio
    '/*********************************************************************
    Public Function funCriaViewsRateio() As String


        ' Creates only the three rateio objects under a fresh suffix. XRefRateio uses this when it
        ' gets no suffix, and later drops the objects itself.
        funCriaViewsRateio = VB6Methods.Format6(glbCdUsuario, "000", 0, 0) & VB6Methods.Format6(Now, "ddmmyyyyHHMMSS", 0, 0) & Trim(VB6Methods.Abs6(modRotinas.GetTickCount()))

        CriaViewsRateio(funCriaViewsRateio)

    End Function

    '/*********************************************************************
    '/* CriaViewsRateio(nomeView)
    '/* codigo: cria todas as rotinas para o rateio
    '/*********************************************************************
    Private Sub CriaViewsRateio(ByVal nomeView As String)

        ' subCriaViewsXRefRateioLotes selects from QueryPPRateioLotes<name>, so that view must
        ' exist before the table is built.
        subCriaViewsPPValorLotes(nomeView)
        subCriaViewsPPRateioLotes(nomeView)
        subCriaViewsXRefRateioLotes(nomeView)

    End Sub

    ''' <summary>
    ''' Drops the rateio objects of one suffix. The cross-reference object is a real table made by
    ''' SELECT INTO, so it goes through DropTable; the other two are views.
    ''' </summary>
    Private Sub ExcluiViewsRateio(ByVal nomeView As String)

        subExcluiView("QueryPPValorLotes" & nomeView)
        subExcluiView("QueryPPRateioLotes" & nomeView)
        DropTable("QueryXRefRateioLotes" & nomeView, True, Nothing)
    End Sub

    ''' <summary>
    ''' The parameter has no type, so it is an Object that is concatenated into the object names.
    ''' The routine drops and rebuilds the rateio objects so they reflect current data under the
    ''' same suffix. The drop must come first, or CREATE VIEW and SELECT INTO fail on the names that
    ''' already exist.
    ''' </summary>
    Public Sub RecriaViewsRateio(nomeView)

        ExcluiViewsRateio(nomeView)
        CriaViewsRateio(nomeView)

    End Sub


    '/*********************************************************************
    '/* subCriaViewsPPLoteItensTodos
    '/* codigo: Cria a view com a Lote Itens Todos
    '/*         a View
    '/*********************************************************************
    Private Sub subCriaViewsPPLoteItensTodos(ByVal parNmView As String)

        ' Calls the item SQL builder with no filter, so this view always covers every lote or item
        ' of the process. QueryPPClaFornecedores joins it to get lote names and item descriptions.
        supCreateRecordset("CREATE VIEW QueryPPLoteItensTodos" & parNmView & " AS " & funMontaSQLPPLoteItens(), 0, _
                           glbDatabase, glbDataBaseODBC, _
                           TipoRecordset.tpSnapshot, glbPlataforma)

    End Sub

    '/*********************************************************************
    '/* subCriaViewsPPLoteItens
    '/* codigo: Cria a view com os itens de um lote
    '/*         a View
    '/*********************************************************************
    Private Sub subCriaViewsPPLoteItens(ByVal parNmView As String, Optional ByVal parLote As String = Nothing, Optional ByVal parItem As String = Nothing)

        ' Same SQL as QueryPPLoteItensTodos, but narrowed by parLote and parItem. QueryPPMatriz is
        ' built on this filtered view.
        supCreateRecordset("CREATE VIEW QueryPPLoteItens" & parNmView & " AS " & funMontaSQLPPLoteItens(parLote, parItem), 0, _
                           glbDatabase, glbDataBaseODBC, _
                           TipoRecordset.tpSnapshot, glbPlataforma)

    End Sub


    ''' <summary>
    ''' Returns only a SELECT for the current process, without CREATE VIEW, so both item views can
    ''' share it. The two flags give four shapes: per lote or per item, and price table or item
    ''' object. When parLote or parItem is Nothing there is no filter, because Trim of Nothing
    ''' yields an empty string. parItem is ignored in per-lote mode.
    ''' </summary>
    Private Function funMontaSQLPPLoteItens(Optional ByVal parLote As String = Nothing, Optional ByVal parItem As String = Nothing) As String
        Dim vsSQL As String

        ' Concatenating onto Nothing yields just the appended text, so each branch effectively
        ' starts from an empty query.
        vsSQL = Nothing

        If clsProcesso.inLancePorLote Then

            If clsProcesso.inMaiordescontoTabela Then

                ' Per lote with a price table: one row per lote, summing the estimated values and,
                ' as vlReferencia, the percentages of its table rows.
                vsSQL = vsSQL & "SELECT T.NR_LOTE AS Lote," & _
                                "       T.NM_LOTE AS nmLote," & _
                                "       SUM(T.VL_ESTIMADO) AS VL_ESTIMADO," & _
                                "       SUM(T.VL_PERCENTUAL) AS vlReferencia" & _
                                "  FROM TABELA_PRECO_PROCESSO T" & _
                                " WHERE T.DT_ANO_PROCESSO = " & clsProcesso.DtAnoProcesso & _
                                "   AND T.NR_PROCESSO = " & clsProcesso.NrProcesso & _
                                "   AND T.CD_TIPO_PROCESSO = " & clsProcesso.cdTipoProcesso

                ' parLote is pasted straight into the SQL text, so it must be numeric text. Empty
                ' or blank means all lotes.
                If Trim(parLote) <> vbNullString Then
                    vsSQL = vsSQL & " AND T.NR_LOTE = " & parLote
                End If

                vsSQL = vsSQL & " GROUP BY T.NR_LOTE, T.NM_LOTE"

            Else

                ' Per lote with item objects: vlReferencia is the sum of each item's quantity
                ' times quoted price, rounded to cents per item before summing. For example,
                ' quantities 3 and 2 at prices 1.255 and 10 give ROUND(3.765,2)=3.77 plus 20.00,
                ' so 23.77. VL_ESTIMADO is fixed at 0 to keep the same column names as the
                ' price-table branch.
                vsSQL = vsSQL & " SELECT lote," & _
                                "        nmLote," & _
                                "        0 AS VL_ESTIMADO," & _
                                "        SUM(ROUND(qtitemObjeto * vlcotacaoitem,2)) AS vlReferencia" & _
                                "   FROM itemobjeto io" & _
                                "  WHERE io.dtanoprocesso = " & clsProcesso.DtAnoProcesso & _
                                "    AND io.nrprocesso = " & clsProcesso.NrProcesso & _
                                "    AND io.cdtipoprocesso = " & clsProcesso.cdTipoProcesso

                If Trim(parLote) <> vbNullString Then
                    vsSQL = vsSQL & " AND io.lote = " & parLote
                End If

                vsSQL = vsSQL & "  GROUP BY lote, nmlote"

            End If

        Else

            If clsProcesso.inMaiordescontoTabela Then

                ' Per item with a price table: each price-table row of the process becomes an item
                ' whose nrItem is the row PKID, and material, unit and quantity are zero
                ' placeholders. The item-object branch below returns the same column names with
                ' its own placeholders, so views built on either shape can select the same
                ' columns.
                vsSQL = vsSQL & "SELECT T.NR_LOTE AS Lote," & _
                                "       T.NM_LOTE AS nmLote," & _
                                "       T.PKID AS nrItem," & _
                                "       0 AS cdMaterial," & _
                                "       0 AS cdUnidadeMedida," & _
                                "       0 AS qtitemObjeto," & _
                                "       TP.CD_TABELA," & _
                                "       TP.DS_TABELA AS dsItem," & _
                                "       TP.DT_INICIO_VIGENCIA," & _
                                "       TP.DT_FINAL_VIGENCIA," & _
                                "       TP.DS_ORGAO," & _
                                "       TP.DT_ATUALIZACAO," & _
                                "       T.VL_ESTIMADO," & _
                                "       T.VL_PERCENTUAL AS vlReferencia" & _
                                "  FROM TABELA_PRECO_PROCESSO T" & _
                                " INNER JOIN TABELA_PRECO TP" & _
                                "    ON T.FK_TABELA_PRECO = TP.PKID" & _
                                " WHERE T.DT_ANO_PROCESSO = " & clsProcesso.DtAnoProcesso & _
                                "   AND T.NR_PROCESSO = " & clsProcesso.NrProcesso & _
                                "   AND T.CD_TIPO_PROCESSO = " & clsProcesso.cdTipoProcesso

                If Trim(parLote) <> vbNullString Then
                    vsSQL = vsSQL & " AND T.NR_LOTE = " & parLote
                End If

                ' In this branch parItem is compared with TP.CD_TABELA.
                If Trim(parItem) <> vbNullString Then
                    vsSQL = vsSQL & " AND TP.CD_TABELA = " & parItem
                End If

            Else

                ' Per item with item objects: the LEFT JOIN keeps items whose material is not in
                ' produto, leaving their description and unit NULL. The price-table columns are
                ' filled with 0, NULL or empty text.
                vsSQL = vsSQL & "SELECT lote," & _
                                "       nmLote," & _
                                "       nritem," & _
                                "       io.cdmaterial," & _
                                "       p.daMaterial AS dsitem," & _
                                "       p.cdUnidadeMedida," & _
                                "       qtitemObjeto," & _
                                "       0 AS CD_TABELA," & _
                                "       NULL AS DT_INICIO_VIGENCIA," & _
                                "       NULL AS DT_FINAL_VIGENCIA," & _
                                "       '' AS DS_ORGAO," & _
                                "       NULL AS DT_ATUALIZACAO," & _
                                "       0 AS VL_ESTIMADO," & _
                                "       vlcotacaoitem AS vlReferencia " & _
                                "  FROM itemobjeto io" & _
                                "  LEFT JOIN produto p" & _
                                "    ON p.cdMaterial = io.cdMaterial " & _
                                " WHERE io.dtanoprocesso = " & clsProcesso.DtAnoProcesso & _
                                "   AND io.nrprocesso = " & clsProcesso.NrProcesso & _
                                "   AND io.cdtipoprocesso = " & clsProcesso.cdTipoProcesso

                If Trim(parLote) <> vbNullString Then
                    vsSQL = vsSQL & " AND io.lote = " & parLote
                End If

                If Trim(parItem) <> vbNullString Then
                    vsSQL = vsSQL & " AND io.nritem = " & parItem
                End If

            End If

        End If

        funMontaSQLPPLoteItens = vsSQL

    End Function

    '/*********************************************************************
    '/* subCriaViewsPPDesclassificados
    '/* codigo: Cria a view com os Desclassificados e seus motivos
    '/*********************************************************************
    Private Sub subCriaViewsPPDesclassificados(ByVal parNmView As String)

        Dim vsSQL As String

        ' Lists each disqualification once per lote and supplier in per-lote mode, or once per
        ' lote, item and supplier otherwise. A supplier with several distinct motives yields one
        ' row per motive, so joins on this view can repeat matrix rows.
        vsSQL = "CREATE VIEW QueryPPDesclassificados" & parNmView & " AS "

        If clsProcesso.inLancePorLote Then

            vsSQL = vsSQL & "SELECT DISTINCT lote," & _
                            "       cdFornecedor," & _
                            "       CONVERT(varchar(3000), dsmotivo) AS dsmotivo" & _
                            "  FROM itemdesclassificacao id" & _
                            " WHERE id.dtanoprocesso = " & clsProcesso.DtAnoProcesso & _
                            "   AND id.nrprocesso = " & clsProcesso.NrProcesso & _
                            "   AND id.cdtipoprocesso = " & clsProcesso.cdTipoProcesso
        Else

            vsSQL = vsSQL & "SELECT DISTINCT lote," & _
                            "       nrItem," & _
                            "       cdFornecedor," & _
                            "       CONVERT(varchar(3000), dsmotivo) AS dsmotivo" & _
                            "  FROM itemdesclassificacao id" & _
                            " WHERE id.dtanoprocesso = " & clsProcesso.DtAnoProcesso & _
                            "   AND id.nrprocesso = " & clsProcesso.NrProcesso & _
                            "   AND id.cdtipoprocesso = " & clsProcesso.cdTipoProcesso

        End If

        supCreateRecordset(vsSQL, 0, _
                           glbDatabase, glbDataBaseODBC, _
                           TipoRecordset.tpSnapshot, glbPlataforma)

    End Sub

    '/*********************************************************************
    '/* subCriaViewsPPDesempate
    '/* codigo: Cria a view com os desempates
    '/*********************************************************************
    Private Sub subCriaViewsPPDesempate(ByVal parNmView As String)
        Dim vsSQL As String
        ' QueryPPDesempate holds the tie-break flag inVencedor per supplier, at lote or item level
        ' to match the flag. QueryPPPropostas and QueryPPPropostasLicitacao left-join it, so it
        ' must be created first.
        vsSQL = "CREATE VIEW QueryPPDesempate" & parNmView & " AS "

        If clsProcesso.inLancePorLote Then
            vsSQL = vsSQL & "SELECT DISTINCT lote," & _
                            "       cdFornecedor," & _
                            "       inVencedor" & _
                            "  FROM desempate id" & _
                            " WHERE id.dtanoprocesso = " & clsProcesso.DtAnoProcesso & _
                            "   AND id.nrprocesso = " & clsProcesso.NrProcesso & _
                            "   AND id.cdtipoprocesso = " & clsProcesso.cdTipoProcesso
        Else
            vsSQL = vsSQL & "SELECT DISTINCT lote," & _
                            "       nritem," & _
                            "       cdFornecedor," & _
                            "       inVencedor" & _
                            "  FROM desempate id" & _
                            " WHERE id.dtanoprocesso = " & clsProcesso.DtAnoProcesso & _
                            "   AND id.nrprocesso = " & clsProcesso.NrProcesso & _
                            "   AND id.cdtipoprocesso = " & clsProcesso.cdTipoProcesso
        End If

        supCreateRecordset(vsSQL, 0, _
                           glbDatabase, glbDataBaseODBC, _
                           TipoRecordset.tpSnapshot, glbPlataforma)

    End Sub

    '/*********************************************************************
    '/* subCriaViewsPPMatriz
    '/* codigo: Cria a uíão da View QueryPPLote com a view de fornecedores
    '/*********************************************************************
    Private Sub subCriaViewsPPMatriz(ByVal parNmView As String)
        Dim vsSQL As String

        ' QueryPPMatriz is a cross product with no join condition: every row of QueryPPLoteItens
        ' is paired with every row of QueryPPFornecedores. For example, 4 items and 3 suppliers
        ' give 12 rows. Because of SELECT *, the two source views must not share a column name, or
        ' SQL Server rejects the view.
        vsSQL = "CREATE VIEW QueryPPMatriz" & parNmView & " AS "

        vsSQL = vsSQL & "SELECT * " & _
                        "  FROM QueryPPLoteItens" & parNmView & ", QueryPPFornecedores" & parNmView

        supCreateRecordset(vsSQL, 0, _
                           glbDatabase, glbDataBaseODBC, _
                           TipoRecordset.tpSnapshot, glbPlataforma)

    End Sub

    '/*********************************************************************
    '/* subCriaViewsPPPresenca
    '/* codigo: Cria a view com a apresentação dos fornecedores
    '/*********************************************************************
    Private Sub subCriaViewsPPPresenca(ByVal parNmView As String)

        ' One row per supplier in the presence list of the process. A stored -1 shows as 'SIM',
        ' and any other value, NULL included, shows as 'NÃO'. Suppliers missing from fornecedor
        ' are dropped by the inner join.
        supCreateRecordset("CREATE VIEW QueryPPPresenca" & parNmView & " AS " & _
                           "SELECT l.dtlista, " & vbCrLf & _
                           "       l.cdfornecedor, " & vbCrLf & _
                           "       f.nmfornecedor, " & vbCrLf & _
                           "       inpresenca = CASE l.inpresenca " & vbCrLf & _
                           "                      WHEN -1 THEN 'SIM' " & vbCrLf & _
                           "                      ELSE 'NÃO' " & vbCrLf & _
                           "                    END " & vbCrLf & _
                           "  FROM listapresenca l " & vbCrLf & _
                           " INNER JOIN fornecedor f " & vbCrLf & _
                           "    ON f.cdfornecedor = l.cdfornecedor " & vbCrLf & _
                           " WHERE l.dtanoprocesso =  " & clsProcesso.DtAnoProcesso & _
                           "   AND l.nrprocesso =  " & clsProcesso.NrProcesso & _
                           "   AND l.cdTipoProcesso =  " & clsProcesso.cdTipoProcesso, 0, _
                           glbDatabase, glbDataBaseODBC, _
                           TipoRecordset.tpSnapshot, glbPlataforma)

    End Sub

    '/*********************************************************************
    '/* subCriaViewsPPPropostas
    '/* codigo: Cria a view com as propostas, lote e fornecedor
    '/*********************************************************************
    Private Sub subCriaViewsPPPropostas(ByVal parNmView As String)
        Dim vsSQL As String
        ' The price field depends on the mode, but it is always exposed as vlCotacaoProposta so
        ' the classification views read a single name.
        Dim vsCampoCotacao As String = Nothing

        If clsProcesso.inMaiordescontoTabela Then
            vsCampoCotacao = "VL_PERCENTUAL_PROPOSTA"
        Else
            vsCampoCotacao = "vlCotacaoProposta"
        End If

        vsSQL = "CREATE VIEW QueryPPPropostas" & parNmView & " AS "

        If clsProcesso.inLancePorLote Then

            ' Per lote: qtItemProposta is a constant 1, and the tie-break flag is joined by
            ' supplier and lote only. The cp.ordem test in WHERE keeps only the classification row
            ' with the highest ORDEM for each supplier and lote. Because that test is in WHERE, it
            ' also removes proposals that have no classification row at all, even though the join
            ' is a LEFT JOIN.
            vsSQL = vsSQL & "SELECT DISTINCT pp.lote," & _
                            "       pp.cdfornecedor," & _
                            "       1 as qtItemProposta," & _
                            "       pp." & vsCampoCotacao & " AS vlCotacaoProposta," & _
                            "       cp.nrclassificacao," & _
                            "       ds.invencedor " & _
                            "  FROM propostapregao pp" & _
                            "  LEFT JOIN QueryPPDEsempate" & parNmView & " ds" & _
                            "    ON ds.cdFornecedor = pp.cdFornecedor " & _
                            "   AND ds.lote = pp.lote" & _
                            "  LEFT JOIN ClassificacaoProposta cp" & _
                            "    ON pp.lote = cp.lote" & _
                            "   AND pp.cdfornecedor = cp.cdfornecedor" & _
                            "   AND PP.DTANOPROCESSO = CP.DTANOPROCESSO" & _
                            "   AND PP.NRPROCESSO = CP.NRPROCESSO" & _
                            " WHERE pp.dtanoprocesso = " & clsProcesso.DtAnoProcesso & _
                            "   AND pp.nrprocesso = " & clsProcesso.NrProcesso & _
                            "   AND pp.cdtipoprocesso = " & clsProcesso.cdTipoProcesso & _
                            "   AND cp.ordem =  (SELECT MAX(ORDEM)" & _
                            "                    FROM CLASSIFICACAOPROPOSTA" & _
                            "                    WHERE dtAnoProcesso = PP.dtAnoProcesso" & _
                            "                    AND NrProcesso = PP.NrProcesso" & _
                            "                    AND CdTipoProcesso = PP.CdTipoProcesso" & _
                            "                    AND CdFornecedor = PP.CdFornecedor" & _
                            "                    AND Lote = PP.lote) "
        Else

            ' Per item: with a price table the item key is FK_TABELA_PRECO_PROCESSO, renamed
            ' nritemproposta so the classification view joins on the same name in both modes.
            vsSQL = vsSQL & "SELECT DISTINCT pp.lote,"

            If clsProcesso.inMaiordescontoTabela Then
                vsSQL = vsSQL & "       PP.FK_TABELA_PRECO_PROCESSO AS nritemproposta,"
            Else
                vsSQL = vsSQL & "       pp.nritemproposta,"
            End If

            vsSQL = vsSQL & "       pp.cdfornecedor," & _
                            "       qtItemProposta," & _
                            "       pp." & vsCampoCotacao & " AS vlCotacaoProposta," & _
                            "       cp.nrclassificacao," & _
                            "       ds.invencedor " & _
                            "  FROM propostapregao pp" & _
                            "  LEFT JOIN QueryPPDEsempate" & parNmView & " ds" & _
                            "    ON ds.cdFornecedor = pp.cdFornecedor " & _
                            "   AND ds.lote = pp.lote" & _
                            "   AND ds.nritem = pp.nritemproposta" & _
                            "  LEFT JOIN ClassificacaoProposta cp" & _
                            "    ON pp.lote = cp.lote"

            ' The join to ClassificacaoProposta uses the same item key chosen above, so it must
            ' stay in step with the column picked for nritemproposta.
            If clsProcesso.inMaiordescontoTabela Then
                vsSQL = vsSQL & "   AND PP.FK_TABELA_PRECO_PROCESSO = CP.FK_TABELA_PRECO_PROCESSO"
            Else
                vsSQL = vsSQL & "   AND pp.nritemproposta = cp.nritem"
            End If

            ' As in the per-lote branch, only the latest ORDEM per supplier, lote and item
            ' survives. The subquery is left open here, and its closing parenthesis comes from the
            ' branch below.
            vsSQL = vsSQL & "   AND pp.cdfornecedor = cp.cdfornecedor" & _
                            "   AND PP.DTANOPROCESSO = CP.DTANOPROCESSO" & _
                            "   AND PP.NRPROCESSO = CP.NRPROCESSO" & _
                            " WHERE pp.dtanoprocesso = " & clsProcesso.DtAnoProcesso & _
                            "   AND pp.nrprocesso = " & clsProcesso.NrProcesso & _
                            "   AND pp.cdtipoprocesso = " & clsProcesso.cdTipoProcesso & _
                            "   AND cp.ordem =  (SELECT MAX(ORDEM)" & _
                            "                    FROM CLASSIFICACAOPROPOSTA" & _
                            "                    WHERE dtAnoProcesso = PP.dtAnoProcesso" & _
                            "                    AND NrProcesso = PP.NrProcesso" & _
                            "                    AND CdTipoProcesso = PP.CdTipoProcesso" & _
                            "                    AND CdFornecedor = PP.CdFornecedor" & _
                            "                    AND Lote = PP.lote"

            ' Closes the MAX(ORDEM) subquery. Both branches end with ')', so an edit that drops it
            ' breaks the statement.
            If clsProcesso.inMaiordescontoTabela Then
                vsSQL = vsSQL & "                    AND PP.FK_TABELA_PRECO_PROCESSO = CP.FK_TABELA_PRECO_PROCESSO)"
            Else
                vsSQL = vsSQL & "                    AND NrItem = PP.NrItemProposta) "
            End If

        End If

        supCreateRecordset(vsSQL, 0, _
                            glbDatabase, glbDataBaseODBC, _
                            TipoRecordset.tpSnapshot, glbPlataforma)

    End Sub

    '/*********************************************************************
    '/* subCriaViewsPPPropostasLicitacao
    '/* codigo: Cria a view com as propostas, lote e fornecedor
    '/*********************************************************************
    Private Sub subCriaViewsPPPropostasLicitacao(ByVal parNmView As String)
        Dim vsSQL As String
        ' Uses the licitação column names (VALOR_...) of DATAVIEW_PROPOSTA_ORIGINAL, renamed to
        ' vlCotacaoProposta for the classification view.
        Dim vsCampoCotacao As String = Nothing

        If clsProcesso.inMaiordescontoTabela Then
            vsCampoCotacao = "VALOR_PERCENTUAL_PROPOSTA"
        Else
            vsCampoCotacao = "VALOR_PROPOSTA"
        End If

        vsSQL = "CREATE VIEW QueryPPPropostasLicitacao" & parNmView & " AS "

        If clsProcesso.inLancePorLote Then

            ' Per lote: proposals come from DATAVIEW_PROPOSTA_ORIGINAL and are kept only when an
            ' inner join finds the same lote, item and supplier in QueryPPMatriz, so QueryPPMatriz
            ' must already exist. The process is chosen by FK_PROCESSO_LICITATORIO =
            ' clsProcesso.PKId rather than by year, number and type.
            vsSQL = vsSQL & "SELECT DISTINCT pp.lote," & _
                            "       PP.CODIGO_FORNECEDOR AS cdfornecedor," & _
                            "       m.dsItem,"

            If clsProcesso.inMaiordescontoTabela Then
                vsSQL = vsSQL & _
                        "    0 AS cdmaterial,"
            Else
                vsSQL = vsSQL & _
                        "    m.cdmaterial,"
            End If

            ' inDesclassificado is 1 when no disqualification motive joins and 2 when one does;
            ' Iif is the SQL Server inline conditional. nrClassificacao comes straight from the
            ' proposal view, not from ClassificacaoProposta.
            vsSQL = vsSQL & "       1 as qtItemProposta," & _
                            "       pp." & vsCampoCotacao & " AS vlCotacaoProposta," & _
                            "       ds.invencedor," & _
                            "       p.MarcaItemProposta," & _
                            "       Iif(ld.dsmotivo is NULL, 1, 2) AS inDesclassificado," & _
                            "       PP.NUMERO_CLASSIFICACAO as nrClassificacao" & _
                            "  FROM DATAVIEW_PROPOSTA_ORIGINAL PP" & _
                            " INNER JOIN PROPOSTA P ON P.ID = PP.ID_PROPOSTA" & _
                            " INNER JOIN QueryPPMatriz" & parNmView & " m" & _
                            "    ON pp.lote = m.lote " & _
                            "   AND pp.ITEM = m.nritem" & _
                            "   AND PP.CODIGO_FORNECEDOR = m.cdfornecedor" & _
                            "  LEFT JOIN QueryPPDEsempate" & parNmView & " ds" & _
                            "    ON ds.cdFornecedor = PP.CODIGO_FORNECEDOR " & _
                            "   AND ds.lote = pp.lote" & _
                            "  LEFT JOIN QueryPPDesclassificados" & parNmView & " ld" & _
                            "    ON ld.lote = m.Lote and ld.cdfornecedor = m.cdfornecedor" & _
                            " WHERE FK_PROCESSO_LICITATORIO = " & clsProcesso.PKId

        Else

            ' Per item, the column list is built in pieces so both flag values produce the same
            ' column names. With a price table the table code, validity dates and estimated value
            ' come from the matrix and cdMaterial is 0. Otherwise those columns are 0 or NULL
            ' placeholders and cdmaterial comes from the matrix.
            vsSQL = vsSQL & "SELECT DISTINCT pp.lote," & _
                            "       pp.ITEM AS nritemproposta," & _
                            "       m.dsItem,"

            If clsProcesso.inMaiordescontoTabela Then
                vsSQL = vsSQL & _
                        "    m.CD_TABELA,"
                vsSQL = vsSQL & _
                        "    m.DT_INICIO_VIGENCIA,"
                vsSQL = vsSQL & _
                        "    m.DT_FINAL_VIGENCIA,"
                vsSQL = vsSQL & _
                        "    m.VL_ESTIMADO,"
                vsSQL = vsSQL & _
                        "    0 AS cdMaterial,"
            Else
                vsSQL = vsSQL & _
                        "    0 CD_TABELA,"
                vsSQL = vsSQL & _
                        "    NULL DT_INICIO_VIGENCIA,"
                vsSQL = vsSQL & _
                        "    NULL DT_FINAL_VIGENCIA,"
                vsSQL = vsSQL & _
                        "    0 VL_ESTIMADO,"
                vsSQL = vsSQL & _
                        "    m.cdmaterial,"
            End If

            vsSQL = vsSQL & _
                            "       pp.CODIGO_FORNECEDOR AS cdfornecedor," & _
                            "       PP.QUANTIDADE_ITEM_PROPOSTA AS qtItemProposta," & _
                            "       pp." & vsCampoCotacao & " AS vlCotacaoProposta," & _
                            "       ds.invencedor," & _
                            "       p.MarcaItemProposta,"

            ' The unit of measure is a 0 placeholder for price tables, matching the 0 that the
            ' price-table item rows already carry in that column.
            If clsProcesso.inMaiordescontoTabela Then
                vsSQL = vsSQL & _
                        "    0 AS cdUnidadeMedida,"
            Else
                vsSQL = vsSQL & _
                        "    m.cdUnidadeMedida,"
            End If

            ' Disqualification is matched at item level here, so a motive for one item does not
            ' mark the supplier's other items.
            vsSQL = vsSQL & _
                        "       Iif(ld.dsmotivo is NULL, 1, 2) AS inDesclassificado," & _
                        "       PP.NUMERO_CLASSIFICACAO as nrClassificacao" & _
                        "  FROM DATAVIEW_PROPOSTA_ORIGINAL PP" & _
                        " INNER JOIN PROPOSTA P ON P.ID = PP.ID_PROPOSTA" & _
                        " INNER JOIN QueryPPMatriz" & parNmView & " m " & _
                        "    ON pp.lote = m.lote" & _
                        "   AND pp.ITEM = m.nritem" & _
                        "   AND pp.CODIGO_FORNECEDOR = m.cdfornecedor" & _
                        "  LEFT JOIN QueryPPDEsempate" & parNmView & " ds" & _
                        "    ON ds.cdFornecedor = pp.CODIGO_FORNECEDOR" & _
                        "   AND ds.lote = pp.lote" & _
                        "   AND ds.nritem = pp.ITEM" & _
                        "  LEFT JOIN QueryPPDesclassificados" & parNmView & " ld" & _
                        "    ON ld.lote = m.Lote" & _
                        "   AND ld.nritem = m.nritem" & _
                        "   AND ld.cdfornecedor = m.cdfornecedor" & _
                        " WHERE pp.FK_PROCESSO_LICITATORIO = " & clsProcesso.PKId

        End If

        supCreateRecordset(vsSQL, 0, _
                            glbDatabase, glbDataBaseODBC, _
                            TipoRecordset.tpSnapshot, glbPlataforma)

    End Sub

    '/*********************************************************************
    '/* subCriaViewsPPDocumentacao
    '/* codigo: Cria a view com a documentação de cada fornecedor
    '/*********************************************************************
    Private Sub subCriaViewsPPDocumentacao(ByVal parNmView As String)

        ' Certificates supplied by each supplier for the process, with the type and description of
        ' the requirement. The join uses both the code and the type of habilitacao, so a
        ' certificate only matches its own type.
        supCreateRecordset("CREATE VIEW QueryPPDocumentacao" & parNmView & " AS " & _
                           "SELECT h.tphabilitacao, " & vbCrLf & _
                           "       h.dshabilitacao, " & vbCrLf & _
                           "       d.nrcertidao, " & vbCrLf & _
                           "       d.dtemissao, " & vbCrLf & _
                           "       d.dtvalidade, " & vbCrLf & _
                           "       d.cdFornecedor " & vbCrLf & _
                           "  FROM documentosfornecidos d " & vbCrLf & _
                           " INNER JOIN habilitacao h " & vbCrLf & _
                           "    ON h.cdhabilitacao = d.cdhabilitacao " & vbCrLf & _
                           "   AND h.tphabilitacao = d.tphabilitacao " & vbCrLf & _
                           " WHERE d.dtanoprocesso = " & clsProcesso.DtAnoProcesso & _
                           "   AND d.nrprocesso = " & clsProcesso.NrProcesso & _
                           "   AND d.cdtipoprocesso = " & clsProcesso.cdTipoProcesso, 0, _
                           glbDatabase, glbDataBaseODBC, _
                           TipoRecordset.tpSnapshot, glbPlataforma)

    End Sub

    '/*********************************************************************
    '/* subCriaViewsPPAdjudicacao
    '/* CODIGO: Cria a view com os dados da adjudicação
    '/*********************************************************************
    Private Sub subCriaViewsPPAdjudicacao(ByVal parNmView As String)
        Dim vsSQL As String
        ' The quotation column is picked per mode, read from ClassificacaoProposta and exposed as
        ' vlcotacaoproposta.
        Dim vsCampoCotacao As String = Nothing

        If clsProcesso.inMaiordescontoTabela Then
            vsCampoCotacao = "VL_PERCENTUAL_PROPOSTA"
        Else
            vsCampoCotacao = "vlCotacaoProposta"
        End If

        vsSQL = "CREATE VIEW QueryPPAdjudicacao" & parNmView & " AS "

        ' dtfaseprocesso is a correlated subquery over the phase rows of the process with code 45
        ' or 14. TOP 1 with ORDER BY cdFaseProcesso DESC takes the higher code, so 45 wins when
        ' both exist, and the column is NULL when neither exists.
        vsSQL = vsSQL & "SELECT (SELECT TOP 1 dtFaseProcesso" & vbCrLf & _
                        "          FROM FASEPROCESSO f" & vbCrLf & _
                        "         WHERE (f.cdfaseprocesso = " & 45 & " OR f.cdfaseprocesso = " & 14 & ")" & vbCrLf & _
                        "           AND f.nrProcesso = c.nrProcesso" & vbCrLf & _
                        "           AND f.dtAnoProcesso = c.dtAnoProcesso" & vbCrLf & _
                        "           AND f.cdTipoProcesso = c.cdTipoProcesso" & vbCrLf & _
                        "         ORDER BY cdFaseProcesso DESC) AS dtfaseprocesso," & vbCrLf & _
                        "       c.cdfornecedor, " & vbCrLf & _
                        "       c.lote," & vbCrLf & _
                        "       c.nritem," & vbCrLf & _
                        "       c.cdmaterial," & vbCrLf & _
                        "       m.dsItem," & vbCrLf & _
                        "       pr.qtitemproposta," & vbCrLf & _
                        "       c." & vsCampoCotacao & " AS vlcotacaoproposta," & vbCrLf & _
                        "       c.nrclassificacao," & vbCrLf & _
                        "       pr.marcaitemproposta," & vbCrLf

        ' In table mode the price-table columns come from the matrix; otherwise placeholders keep
        ' the same column names.
        If clsProcesso.inMaiordescontoTabela Then

            vsSQL = vsSQL & "    m.CD_TABELA," & vbCrLf & _
                            "    m.DT_INICIO_VIGENCIA," & vbCrLf & _
                            "    m.DT_FINAL_VIGENCIA," & vbCrLf & _
                            "    m.VL_ESTIMADO," & vbCrLf & _
                            "    0 AS cdUnidadeMedida," & vbCrLf

        Else

            vsSQL = vsSQL & "    0 AS CD_TABELA," & vbCrLf & _
                            "    NULL AS DT_INICIO_VIGENCIA," & vbCrLf & _
                            "    NULL AS DT_FINAL_VIGENCIA," & vbCrLf & _
                            "    0 AS VL_ESTIMADO," & vbCrLf & _
                            "    m.cdunidademedida," & vbCrLf

        End If

        ' A row needs a classification, a proposal for the same item and supplier, and a matrix
        ' pair; if any of these is missing, the row is removed. Only classification records with
        ' tpRegistro 'C' or no tpRegistro are kept. No ORDEM filter is applied, so every such
        ' classification record of the item appears.
        vsSQL = vsSQL & _
                            "       m.nmfornecedor" & vbCrLf & _
                        "  FROM classificacaoproposta c " & vbCrLf & _
                        " INNER JOIN proposta pr " & vbCrLf & _
                        "    ON c.lote = pr.lote " & vbCrLf & _
                        "   AND pr.nritemproposta = c.nritem " & vbCrLf & _
                        "   AND pr.dtanoprocesso = c.dtanoprocesso " & vbCrLf & _
                        "   AND pr.nrprocesso = c.nrprocesso " & vbCrLf & _
                        "   AND pr.cdtipoprocesso = c.cdtipoprocesso " & vbCrLf & _
                        "   AND pr.cdfornecedor = c.cdfornecedor " & vbCrLf & _
                        " INNER JOIN QueryPPMatriz" & parNmView & " m" & vbCrLf & _
                        "    ON c.lote = m.lote" & vbCrLf & _
                        "   AND c.nritem = m.nritem" & vbCrLf & _
                        "   AND c.cdfornecedor = m.cdfornecedor" & vbCrLf & _
                        " WHERE c.dtanoprocesso = " & clsProcesso.DtAnoProcesso & vbCrLf & _
                        "   AND c.nrprocesso = " & clsProcesso.NrProcesso & vbCrLf & _
                        "   AND c.cdtipoprocesso = " & clsProcesso.cdTipoProcesso & vbCrLf & _
                        "   AND (c.tpRegistro = 'C' OR c.tpRegistro IS NULL)"

        supCreateRecordset(vsSQL, 0, _
                            glbDatabase, glbDataBaseODBC, _
                            TipoRecordset.tpSnapshot, glbPlataforma)

    End Sub

    '/*********************************************************************
    '/* subCriaViewsPPHomologacao
    '/* codigo: Cria a view com os dados da Homologacao
    '/*********************************************************************
    Private Sub subCriaViewsPPHomologacao(ByVal parNmView As String)

        ' Homologation data is read from the process row itself. Rows whose nmordenadordespesa is
        ' empty or NULL are left out, because NULL <> '' is not true, so the view stays empty
        ' until an ordering officer name is saved.
        supCreateRecordset("CREATE VIEW QueryPPHomologacao" & parNmView & " AS " & _
                           "SELECT dsdecretohomologacao," & vbCrLf & _
                           "       dthomologacao," & vbCrLf & _
                           "       nmordenadordespesa," & vbCrLf & _
                           "       dsfuncaoordenador" & vbCrLf & _
                           "  FROM processolicitatorio" & vbCrLf & _
                           " WHERE dtanoprocesso = " & clsProcesso.DtAnoProcesso & _
                           "   AND nrprocesso = " & clsProcesso.NrProcesso & _
                           "   AND cdtipoprocesso = " & clsProcesso.cdTipoProcesso & _
                           "   AND nmordenadordespesa <> ''", 0, _
                           glbDatabase, glbDataBaseODBC, _
                           TipoRecordset.tpSnapshot, glbPlataforma)

    End Sub

    '/*********************************************************************
    '/* subExcluiViewsProcesso()
    '/* codigo: Exclui todas as Views e Tabelas Auxiliares do processo
    '/*********************************************************************
    Public Sub subExcluiViewsProcesso(ByVal parNmView)

        ' parNmView has no type, so it is an Object, and it must be the suffix returned by
        ' funCriaViewsProcesso. Each drop goes through subExcluiView separately, so one failed
        ' drop does not stop the next.
        subExcluiView("QueryPPFornecedores" & parNmView)
        subExcluiView("QueryPPComissao" & parNmView)
        subExcluiView("QueryPPPresenca" & parNmView)
        subExcluiView("QueryPPDocumentacao" & parNmView)
        subExcluiView("QueryPPLoteItens" & parNmView)
        subExcluiView("QueryPPDesclassificados" & parNmView)
        subExcluiView("QueryPPDesempate" & parNmView)
        subExcluiView("QueryPPMatriz" & parNmView)
        subExcluiView("QueryPPPropostasLicitacao" & parNmView)
        subExcluiView("QueryPPLoteItensTodos" & parNmView)
        subExcluiView("QueryPPClaFornecedores" & parNmView)
        subExcluiView("QueryPPClassificacaoPropostasLicitacao" & parNmView)
        subExcluiView("QueryPPNegociacao" & parNmView)
        subExcluiView("QueryPPInabilitados" & parNmView)
        subExcluiView("QueryPPHabilitacao" & parNmView)
        subExcluiView("QueryPPAdjudicacao" & parNmView)
        subExcluiView("QueryPPHomologacao" & parNmView)

        'Tabela da Classificação de Propostas
        glbSQL = "SELECT Name FROM SysObjects WHERE Name = 'Tmp_" & parNmView & "'"
        ' Looks up the Tmp_ table by name in SysObjects before dropping it. supCreateRecordset
        ' returns a Boolean, so (Not result) = 0 is true when the lookup succeeded. The lookup
        ' rows are then read through the shared glbSnapShot.
        If (Not supCreateRecordset(glbSQL, 0, _
                              glbDatabase, glbDataBaseODBC, _
                              TipoRecordset.tpDynaset, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                ' The table is created only when QueryPPClaFornecedores was built in per-lote
                ' mode. If the DROP fails, the routine ends here.
                glbSQL = "DROP TABLE Tmp_" & parNmView
                If Not supCreateRecordset(glbSQL, 0, _
                                      glbDatabase, glbDataBaseODBC, _
                                      TipoRecordset.tpSnapshot, glbPlataforma) Then
                    Exit Sub
                End If
            End If
            glbSnapShot.Close()
        End If

    End Sub


    '/*********************************************************************'
    '/* subCriaViewsPPClassificacaoPropostas
    '/* codigo: Cria a view com todos os laces de todos os itens, de
    '/*         todos os fornecedores, em todas as rodadas, incluindo
    '/*         lances de outras rodadas e de itens desclassificados
    '/*********************************************************************
    Private Sub subCriaViewsPPClassificacaoPropostas(ByVal parNmView As String)
        Dim vsSQL As String

        ' One row per matrix pair (item × supplier), so suppliers without a proposal still appear,
        ' with quantity and value 0. The inner query derives two one-character codes, and idOrdem
        ' concatenates them for sorting.
        vsSQL = "CREATE VIEW QueryPPClassificacaoPropostas" & parNmView & " AS "

        If clsProcesso.inLancePorLote Then
            ' idProposta is '5' when the supplier has no price, '1' when it is priced and not
            ' disqualified, and '9' when it is disqualified. inVencedor is '0' when
            ' QueryPPPropostas carries a non-null tie-break flag and '9' otherwise. Both are text,
            ' so + concatenates: a valid priced row with a flag gets '10', without one '19', a
            ' missing price '59', and a disqualified row '90' or '99'. dsMotivo is '5' for a
            ' missing price, a blank for a valid row, and the motive otherwise. Per lote, the
            ' joins use lote and supplier only.
            vsSQL = vsSQL & "SELECT dados.lote," & _
                            "       dados.nmlote," & _
                            "       dados.cdfornecedor," & _
                            "       dados.nmfornecedor," & _
                            "       dados.cdporteempresa," & _
                            "       dados.nrcgccpf," & _
                            "       dados.cdreplegal," & _
                            "       dados.nmrepresentante," & _
                            "       dados.nrcnpjcpf," & _
                            "       dados.vlReferencia," & _
                            "       dados.inHabilitacao," & _
                            "       dados.qtitemproposta," & _
                            "       dados.vlcotacaoproposta AS vlcotacaoproposta," & _
                            "       dados.nrclassificacao," & _
                            "       idProposta," & _
                            "       CAST(idProposta + inVencedor as varchar) as idOrdem," & _
                            "       dsMotivo" & _
                            "  FROM (SELECT m.lote, " & _
                            "               m.nmlote," & _
                            "               m.cdfornecedor," & _
                            "               m.nmfornecedor," & _
                            "               m.cdporteempresa," & _
                            "               m.nrcgccpf," & _
                            "               m.cdreplegal," & _
                            "               m.nmRepresentante," & _
                            "               m.nrcnpjcpf," & _
                            "               m.vlReferencia," & _
                            "               m.inHabilitacao," & _
                            "               p.nrclassificacao," & _
                            "               COALESCE(p.qtitemproposta, 0) AS qtitemproposta," & _
                            "               COALESCE(p.vlCotacaoProposta,0) AS vlcotacaoproposta," & _
                            "               ld.lote as desclassificado," & _
                            "               CASE WHEN p.vlCotacaoProposta IS NULL THEN '5' ELSE CASE WHEN ld.lote IS NULL THEN '1' ELSE '9' END END AS idProposta," & _
                            "               CASE WHEN p.inVencedor IS NULL THEN '9' ELSE '0' END AS inVencedor," & _
                            "               CASE WHEN p.vlCotacaoProposta IS NULL THEN '5' ELSE CASE WHEN ld.lote IS NULL THEN ' ' ELSE ld.dsMotivo END END AS dsMotivo" & _
                            "          FROM QueryPPMatriz" & parNmView & " m" & _
                            "          LEFT JOIN QueryPPPropostas" & parNmView & " p" & _
                            "            ON p.lote = m.lote " & _
                            "           AND p.cdfornecedor = m.cdfornecedor" & _
                            "          LEFT JOIN QueryPPDesclassificados" & parNmView & " ld" & _
                            "            ON ld.lote = m.Lote" & _
                            "           AND ld.cdfornecedor = m.cdfornecedor" & _
                            "       ) dados"
        Else
            vsSQL = vsSQL & "SELECT dados.lote," & _
                              "       dados.nmlote," & _
                              "       dados.nritem,"

            ' cdmaterial is left out of both the outer and the inner column lists for price
            ' tables. The two checks must agree, or the outer SELECT names a column the derived
            ' table lacks.
            If Not clsProcesso.inMaiordescontoTabela Then
                vsSQL = vsSQL & "    dados.cdmaterial,"
            End If

            vsSQL = vsSQL & "       dados.dsitem," & _
                            "       dados.cdfornecedor," & _
                            "       dados.nmfornecedor," & _
                            "       dados.cdporteempresa," & _
                            "       dados.nrcgccpf," & _
                            "       dados.cdreplegal," & _
                            "       dados.nmrepresentante," & _
                            "       dados.nrcnpjcpf," & _
                            "       dados.vlReferencia," & _
                            "       dados.inHabilitacao," & _
                            "       dados.qtitemproposta," & _
                            "       dados.vlcotacaoproposta AS vlcotacaoproposta," & _
                            "       dados.nrclassificacao," & _
                            "       idProposta, " & _
                            "       CAST(idProposta + inVencedor as varchar) AS idOrdem," & _
                            "       dsMotivo" & _
                            "  FROM (SELECT m.lote, " & _
                            "               m.nmlote," & _
                            "               m.nritem,"

            If Not clsProcesso.inMaiordescontoTabela Then
                vsSQL = vsSQL & "            m.cdmaterial,"
            End If


            ' Per item, the joins add the item key, so each matrix pair finds only the proposal
            ' and motives of its own item.
            vsSQL = vsSQL & "               m.dsItem," & _
                            "               m.cdfornecedor," & _
                            "               m.nmfornecedor," & _
                            "               m.cdporteempresa," & _
                            "               m.nrcgccpf," & _
                            "               m.cdreplegal," & _
                            "               m.nmRepresentante," & _
                            "               m.nrcnpjcpf," & _
                            "               m.vlReferencia," & _
                            "               m.inHabilitacao," & _
                            "               p.nrclassificacao," & _
                            "               COALESCE(p.qtitemproposta, 0) AS qtitemproposta," & _
                            "               COALESCE(p.vlCotacaoProposta, 0) AS vlcotacaoproposta," & _
                            "               ld.lote AS desclassificado," & _
                            "               CASE WHEN p.vlCotacaoProposta IS NULL THEN '5' ELSE CASE WHEN ld.lote IS NULL THEN '1' ELSE '9' END END AS idProposta," & _
                            "               CASE WHEN p.inVencedor IS NULL THEN '9' ELSE '0' END AS inVencedor," & _
                            "               CASE WHEN p.vlCotacaoProposta IS NULL THEN '5' ELSE CASE WHEN ld.lote IS NULL THEN ' ' ELSE ld.dsMotivo END END AS dsMotivo" & _
                            "          FROM QueryPPMatriz" & parNmView & " m" & _
                            "          LEFT JOIN QueryPPPropostas" & parNmView & " p" & _
                            "            ON p.lote = m.lote" & _
                            "           AND p.nritemproposta = m.nritem" & _
                            "           AND p.cdfornecedor = m.cdfornecedor" & _
                            "          LEFT JOIN QueryPPDesclassificados" & parNmView & " ld" & _
                            "            ON ld.lote = m.Lote" & _
                            "           AND ld.nritem = m.nritem" & _
                            "           AND ld.cdfornecedor = m.cdfornecedor" & _
                            "       ) dados"

        End If

        supCreateRecordset(vsSQL, 0, _
                           glbDatabase, glbDataBaseODBC, _
                           TipoRecordset.tpSnapshot, glbPlataforma)

    End Sub

    '/*********************************************************************'
    '/* subCriaViewsPPClassificacaoPropostasLicitacao
    '/* codigo: Cria a view com todos os laces de todos os itens, de
    '/*         todos os fornecedores, em todas as rodadas
    '/*********************************************************************
    Private Sub subCriaViewsPPClassificacaoPropostasLicitacao(ByVal parNmView As String)
        Dim vsSQL As String

        ' Same layout as QueryPPClassificacaoPropostas, but built on QueryPPPropostasLicitacao,
        ' wrapped in DISTINCT, and with extra columns. These are MarcaItemProposta; an
        ' inInabilitado code, '1' when the supplier is absent from the disabled list and '9' when
        ' present; and nrClassificacao from ClassificacaoProposta with Ordem = 1.
        vsSQL = "CREATE VIEW QueryPPClassificacaoPropostasLicitacao" & parNmView & " AS "

        If clsProcesso.inLancePorLote Then

            vsSQL = vsSQL & "SELECT DISTINCT dados.lote," & _
                            "       dados.nmlote," & _
                            "       dados.cdfornecedor," & _
                            "       dados.nmfornecedor," & _
                            "       dados.cdporteempresa," & _
                            "       dados.nrcgccpf," & _
                            "       dados.cdreplegal," & _
                            "       dados.nmrepresentante," & _
                            "       dados.nrcnpjcpf," & _
                            "       dados.vlReferencia," & _
                            "       dados.inHabilitacao," & _
                            "       dados.qtitemproposta," & _
                            "       dados.vlcotacaoproposta," & _
                            "       dados.MarcaItemProposta," & _
                            "       idProposta," & _
                            "       CAST(idProposta + inVencedor as varchar) AS idOrdem," & _
                            "       dsMotivo," & _
                            "       inInabilitado," & _
                            "       dados.nrClassificacao " & _
                            "  FROM (SELECT m.lote," & _
                            "               m.nmlote," & _
                            "               m.cdfornecedor," & _
                            "               m.nmfornecedor," & _
                            "               m.cdporteempresa," & _
                            "               m.nrcgccpf," & _
                            "               m.cdreplegal," & _
                            "               m.nmRepresentante," & _
                            "               m.nrcnpjcpf," & _
                            "               m.vlReferencia," & _
                            "               m.inHabilitacao," & _
                            "               p.MarcaItemProposta," & _
                            "               COALESCE(p.qtitemproposta, 0) AS qtitemproposta," & _
                            "               COALESCE(p.vlCotacaoProposta, 0) AS vlcotacaoproposta," & _
                            "               ld.lote as desclassificado," & _
                            "               CASE WHEN p.vlCotacaoProposta IS NULL THEN '5' ELSE CASE WHEN ld.lote IS NULL THEN '1' ELSE '9' END END AS idProposta," & _
                            "               CASE WHEN p.inVencedor IS NULL THEN '9' ELSE '0' END AS inVencedor," & _
                            "               CASE WHEN p.vlCotacaoProposta IS NULL THEN '5' ELSE CASE WHEN ld.lote IS NULL THEN ' ' ELSE ld.dsMotivo END END AS dsMotivo," & _
                            "               CASE WHEN ina.cdfornecedor IS NULL THEN '1' ELSE '9' END AS inInabilitado," & _
                            "               C.nrClassificacao"

            ' QueryPPMatriz and QueryPPPropostasLicitacao must exist under the same suffix before
            ' this view is created.
            vsSQL = vsSQL & "          FROM QueryPPMatriz" & parNmView & " m"
            vsSQL = vsSQL & "          LEFT JOIN QueryPPPropostasLicitacao" & parNmView & " p"
            vsSQL = vsSQL & "            ON p.lote = m.lote"
            vsSQL = vsSQL & "           AND p.cdfornecedor = m.cdfornecedor"

            vsSQL = vsSQL & "          LEFT JOIN QueryPPDesclassificados" & parNmView & " ld"
            vsSQL = vsSQL & "            ON ld.lote = m.Lote"
            vsSQL = vsSQL & "           AND ld.cdfornecedor = m.cdfornecedor"

            ' The disabled-suppliers query is generated inline by clsViewsPregao for this process,
            ' so this view does not depend on a QueryPPInabilitados view. Only its cdfornecedor
            ' column is used.
            vsSQL = vsSQL & "          LEFT JOIN " & clsViewsPregao.SqlViewQueryPPInabilitados(clsProcesso.DtAnoProcesso, clsProcesso.NrProcesso, clsProcesso.cdTipoProcesso) & " ina "
            vsSQL = vsSQL & "            ON ina.cdfornecedor = m.cdfornecedor"

            ' Classification is joined using literal process values and Ordem = 1, which takes the
            ' record with ORDEM 1. QueryPPPropostas, by contrast, takes the highest ORDEM.
            vsSQL = vsSQL & "          LEFT JOIN CLASSIFICACAOPROPOSTA C"
            vsSQL = vsSQL & "            ON C.nrProcesso = " & clsProcesso.NrProcesso
            vsSQL = vsSQL & "           AND C.dtAnoProcesso = " & clsProcesso.DtAnoProcesso
            vsSQL = vsSQL & "           AND C.cdTipoProcesso = " & clsProcesso.cdTipoProcesso
            vsSQL = vsSQL & "           AND C.lote = m.Lote"
            vsSQL = vsSQL & "           AND C.cdfornecedor = m.cdfornecedor"
            vsSQL = vsSQL & "           AND C.Ordem = 1"
            vsSQL = vsSQL & "       ) dados"

        Else

            vsSQL = vsSQL & "SELECT DISTINCT dados.lote," & _
                            "       dados.nmlote," & _
                            "       dados.nritem,"

            If Not clsProcesso.inMaiordescontoTabela Then
                vsSQL = vsSQL & "    dados.cdmaterial,"
            End If

            vsSQL = vsSQL & "       dados.dsitem," & _
                            "       dados.cdfornecedor," & _
                            "       dados.nmfornecedor," & _
                            "       dados.cdporteempresa," & _
                            "       dados.nrcgccpf," & _
                            "       dados.cdreplegal," & _
                            "       dados.nmrepresentante," & _
                            "       dados.nrcnpjcpf," & _
                            "       dados.vlReferencia," & _
                            "       dados.inHabilitacao," & _
                            "       dados.qtitemproposta," & _
                            "       dados.vlcotacaoproposta," & _
                            "       dados.MarcaItemProposta," & _
                            "       idProposta," & _
                            "       CAST(idProposta + inVencedor as varchar) AS idOrdem," & _
                            "       dsMotivo," & _
                            "       inInabilitado," & _
                            "       dados.nrClassificacao" & _
                            "  FROM (SELECT m.lote," & _
                            "               m.nmlote," & _
                            "               m.nritem,"

            If Not clsProcesso.inMaiordescontoTabela Then
                vsSQL = vsSQL & "            m.cdmaterial,"
            End If

            vsSQL = vsSQL & "               m.dsItem," & _
                            "               m.cdfornecedor," & _
                            "               m.nmfornecedor," & _
                            "               m.cdporteempresa," & _
                            "               m.nrcgccpf," & _
                            "               m.cdreplegal," & _
                            "               m.nmRepresentante," & _
                            "               m.nrcnpjcpf," & _
                            "               m.vlReferencia," & _
                            "               m.inHabilitacao," & _
                            "               p.MarcaItemProposta," & _
                            "               COALESCE(p.qtitemproposta, 0) AS qtitemproposta," & _
                            "               COALESCE(p.vlCotacaoProposta,0) AS vlcotacaoproposta," & _
                            "               ld.lote AS desclassificado," & _
                            "               CASE WHEN p.vlCotacaoProposta IS NULL THEN '5' ELSE CASE WHEN ld.lote IS NULL THEN '1' ELSE '9' END END AS idProposta," & _
                            "               CASE WHEN p.inVencedor IS NULL THEN '9' ELSE '0' END AS inVencedor," & _
                            "               CASE WHEN p.vlCotacaoProposta IS NULL THEN '5' ELSE CASE WHEN ld.lote IS NULL THEN ' ' ELSE ld.dsMotivo END END AS dsMotivo," & _
                            "               CASE WHEN ina.cdfornecedor IS NULL THEN '1' ELSE '9' END AS inInabilitado," & _
                            "               C.nrClassificacao"


            vsSQL = vsSQL & "          FROM QueryPPMatriz" & parNmView & " m"
            vsSQL = vsSQL & "          LEFT JOIN QueryPPPropostasLicitacao" & parNmView & " p"
            vsSQL = vsSQL & "            ON p.lote = m.lote"
            vsSQL = vsSQL & "           AND p.nritemproposta = m.nritem"
            vsSQL = vsSQL & "           AND p.cdfornecedor = m.cdfornecedor"

            vsSQL = vsSQL & "          LEFT JOIN QueryPPDesclassificados" & parNmView & " ld"
            vsSQL = vsSQL & "            ON ld.lote = m.Lote"
            vsSQL = vsSQL & "           AND ld.nritem = m.nritem"
            vsSQL = vsSQL & "           AND ld.cdfornecedor = m.cdfornecedor"

            ' Here the generated query is wrapped in parentheses so it serves as a derived table
            ' named ina.
            vsSQL = vsSQL & "          LEFT JOIN (" & clsViewsPregao.SqlViewQueryPPInabilitados(clsProcesso.DtAnoProcesso, clsProcesso.NrProcesso, clsProcesso.cdTipoProcesso) & ") ina"
            vsSQL = vsSQL & "            ON ina.cdfornecedor = m.cdfornecedor"

            vsSQL = vsSQL & "          LEFT JOIN CLASSIFICACAOPROPOSTA C"
            vsSQL = vsSQL & "            ON C.nrProcesso =" & clsProcesso.NrProcesso
            vsSQL = vsSQL & "           AND C.dtAnoProcesso = " & clsProcesso.DtAnoProcesso
            vsSQL = vsSQL & "           AND C.cdTipoProcesso = " & clsProcesso.cdTipoProcesso
            vsSQL = vsSQL & "           AND C.lote = m.Lote"
            vsSQL = vsSQL & "           AND C.nritem = m.nritem"
            vsSQL = vsSQL & "           AND C.cdfornecedor = m.cdfornecedor"
            vsSQL = vsSQL & "           AND C.Ordem = 1"
            vsSQL = vsSQL & "       ) dados"

        End If


        supCreateRecordset(vsSQL, 0, _
                             glbDatabase, glbDataBaseODBC, _
                             TipoRecordset.tpSnapshot, glbPlataforma)

    End Sub


    '/*********************************************************************'
    '/* subCriaViewsPPLances
    '/* codigo: Cria a view com todos os laces de todos os itens,
    '/*         de todos os fornecedores, na rodada atual
    '/*********************************************************************
    Private Sub subCriaViewsPPLances(ByVal parNmView As String)
        Dim vsSQL As String
        Dim vsCampoCotacao As String = Nothing

        ' The bid value column is the percentage for price tables and vlLance otherwise, and it is
        ' always aliased vlLance.
        If clsProcesso.inMaiordescontoTabela Then
            vsCampoCotacao = "VL_PERCENTUAL_LANCE"
        Else
            vsCampoCotacao = "vlLance"
        End If

        ' Bids of the current round from pregaolancestemp, kept only when idNegociacao = 0, so
        ' negotiation rows stay out. Suppliers are left-joined, so a bid whose supplier is missing
        ' from QueryPPFornecedores still appears with a NULL name. vlReferencia and vlRelacao are
        ' 0 placeholders.
        vsSQL = "CREATE VIEW QueryPPLances" & parNmView & " AS "

        If clsProcesso.inLancePorLote Then

            vsSQL = vsSQL & "SELECT plt.lote," & _
                            "       plt.nrLance," & _
                            "       plt." & vsCampoCotacao & " AS vlLance," & _
                            "       plt.cdFornecedor," & _
                            "       f.nmFornecedor," & _
                            "       0 AS vlReferencia," & _
                            "       0 AS vlRelacao" & _
                            "  FROM pregaolancestemp plt" & _
                            "  LEFT JOIN QueryPPFornecedores" & parNmView & " f" & _
                            "    ON f.cdFornecedor = plt.cdFornecedor " & _
                            " WHERE plt.dtanoprocesso = " & clsProcesso.DtAnoProcesso & _
                            "   AND plt.nrprocesso = " & clsProcesso.NrProcesso & _
                            "   AND plt.cdtipoprocesso = " & clsProcesso.cdTipoProcesso & _
                            "   AND plt.idNegociacao = 0"
        Else
            vsSQL = vsSQL & "SELECT plt.lote,"
            vsSQL = vsSQL & IIf(clsProcesso.inMaiordescontoTabela, "plt.fk_tabela_preco_processo as nrItem,", "plt.nritem,")
            vsSQL = vsSQL & "       plt.nrLance," & _
                            "       plt." & vsCampoCotacao & " AS vlLance," & _
                            "       plt.cdFornecedor," & _
                            "       f.nmFornecedor," & _
                            "       0 AS vlReferencia," & _
                            "       0 AS vlRelacao " & _
                            "  FROM pregaolancestemp plt" & _
                            "  LEFT JOIN QueryPPFornecedores" & parNmView & " f" & _
                            "    ON f.cdFornecedor = plt.cdFornecedor " & _
                            " WHERE plt.dtanoprocesso = " & clsProcesso.DtAnoProcesso & _
                            "   AND plt.nrprocesso = " & clsProcesso.NrProcesso & _
                            "   AND plt.cdtipoprocesso = " & clsProcesso.cdTipoProcesso & _
                            "   AND plt.idNegociacao = 0"
        End If

        supCreateRecordset(vsSQL, 0, _
                           glbDatabase, glbDataBaseODBC, _
                           TipoRecordset.tpSnapshot, glbPlataforma)

    End Sub

    '/*********************************************************************'
    '/* subCriaViewsPPNegociacao
    '/* codigo: Cria a view com todos os laces de todos os itens,
    '/*         de todos os fornecedores, na rodada atual
    '/*********************************************************************
    Private Sub subCriaViewsPPNegociacao(ByVal parNmView As String)
        Dim vsSQL As String
        Dim vsCampoCotacao As String = Nothing

        If clsProcesso.inMaiordescontoTabela Then
            vsCampoCotacao = "VL_PERCENTUAL_NEGOCIACAO"
        Else
            vsCampoCotacao = "vlNovoLance"
        End If

        ' Negotiation rows from fasenegociacao for the process, with every idnegociacao included,
        ' the negotiated value aliased vllance, and the negotiation type code.
        vsSQL = "CREATE VIEW QueryPPNegociacao" & parNmView & " AS "

        If clsProcesso.inLancePorLote Then

            vsSQL = vsSQL & "SELECT plt.lote," & _
                            "       plt.cdfornecedor," & _
                            "       plt." & vsCampoCotacao & " AS vllance," & _
                            "       plt.idnegociacao," & _
                            "       f.nmFornecedor," & _
                            "       plt.CdTipoNegociacao" & _
                            "  FROM fasenegociacao plt" & _
                            "  LEFT join QueryPPFornecedores" & parNmView & " f on f.cdFornecedor = plt.cdFornecedor " & _
                            " WHERE plt.dtanoprocesso = " & clsProcesso.DtAnoProcesso & _
                            "   AND plt.nrprocesso = " & clsProcesso.NrProcesso & _
                            "   AND plt.cdtipoprocesso = " & clsProcesso.cdTipoProcesso
        Else
            vsSQL = vsSQL & "SELECT plt.lote,"
            vsSQL = vsSQL & IIf(clsProcesso.inMaiordescontoTabela, "plt.fk_tabela_preco_processo as nrItem,", "plt.nritem,")
            vsSQL = vsSQL & "       plt.cdfornecedor," & _
                            "       plt." & vsCampoCotacao & " AS vllance," & _
                            "       plt.idnegociacao," & _
                            "       f.nmFornecedor," & _
                            "       plt.CdTipoNegociacao" & _
                            "  FROM fasenegociacao plt" & _
                            "  LEFT JOIN QueryPPFornecedores" & parNmView & " f" & _
                            "    ON f.cdFornecedor = plt.cdFornecedor " & _
                            " WHERE plt.dtanoprocesso = " & clsProcesso.DtAnoProcesso & _
                            "   AND plt.nrprocesso = " & clsProcesso.NrProcesso & _
                            "   AND plt.cdtipoprocesso = " & clsProcesso.cdTipoProcesso
        End If

        supCreateRecordset(vsSQL, 0, _
                           glbDatabase, glbDataBaseODBC, _
                           TipoRecordset.tpSnapshot, glbPlataforma)


    End Sub

    '/*********************************************************************
    '/* subCriaViewsPPComissao
    '/* codigo: Cria a view com a composição da comissão
    '/*********************************************************************
    Private Sub subCriaViewsPPComissao(ByVal parNmView As String)

        ' Commission members recorded for the process. The four type letters map to fixed role
        ' labels, and any other type falls back to the member's function description. idpresente
        ' is 'SIM' only when inintegranteausente is 0. The filter uses only the year and process
        ' number, so rows with the same number and year are not told apart by process type. All
        ' joins are LEFT, so a row of processocomissaoausente stays even without matching member
        ' data.
        supCreateRecordset("CREATE VIEW QueryPPComissao" & parNmView & " AS " & _
                           "SELECT p.nrportariacomissao, " & vbCrLf & _
                           "       c.dtdesignacao, " & vbCrLf & _
                           "       i.nmintegrante, " & vbCrLf & _
                           "       dsfuncaointegrante = CASE c.intipocomissao " & vbCrLf & _
                           "                              WHEN 'A' THEN 'Leiloeiro Administrativo' " & vbCrLf & _
                           "                              WHEN 'O' THEN 'Leiloeiro Oficial' " & vbCrLf & _
                           "                              WHEN 'S' THEN 'Servidor Designado' " & vbCrLf & _
                           "                              WHEN 'G' THEN 'Pregoeiro Oficial' " & vbCrLf & _
                           "                              ELSE f.dsfuncaointegrante " & vbCrLf & _
                           "                            END, " & vbCrLf & _
                           "       idpresente = CASE p.inintegranteausente " & vbCrLf & _
                           "                      WHEN 0 THEN 'SIM' " & vbCrLf & _
                           "                      ELSE 'NÃO' " & vbCrLf & _
                           "                    END " & vbCrLf & _
                           "  FROM processocomissaoausente p " & vbCrLf & _
                           "  LEFT JOIN membrocomissao m " & vbCrLf & _
                           "    ON m.nrportariacomissao = p.nrportariacomissao " & vbCrLf & _
                           "   AND m.cdIntegrante = p.cdIntegrante " & vbCrLf & _
                           "   AND m.cdFuncaoIntegrante = p.cdFuncaoIntegrante " & vbCrLf & _
                           "  LEFT JOIN integrante i " & vbCrLf & _
                           "    ON i.cdintegrante = m.cdintegrante " & vbCrLf & _
                           "  LEFT JOIN funcaointegrante f " & vbCrLf & _
                           "    ON f.cdfuncaointegrante = m.cdfuncaointegrante " & vbCrLf & _
                           "  LEFT JOIN comissao c " & vbCrLf & _
                           "    ON c.nrportariacomissao = p.nrportariacomissao " & vbCrLf & _
                           " WHERE p.dtanoprocesso = " & clsProcesso.DtAnoProcesso & _
                           "   AND p.nrprocesso =  " & clsProcesso.NrProcesso, 0, _
                           glbDatabase, glbDataBaseODBC, _
                           TipoRecordset.tpSnapshot, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Returns the ORDEM of the most recent classification of one supplier in one lote of the
    ''' process. Rows are sorted by DTCLASSIFICACAO descending and, on equal dates, by ORDEM
    ''' descending, and the first is taken. parLote is a Short, so callers that convert with CShort
    ''' raise an overflow for lote numbers above 32767.
    ''' </summary>
    Private Function funBuscaUltimaOrdemClassificacao(ByVal parPKProcesso As Long, ByVal parCdFornecedor As Long, ByVal parLote As Short) As Long
        funBuscaUltimaOrdemClassificacao = supValorSQL(("   SELECT TOP 1 Ordem" & _
                                                       "                       FROM ClassificacaoProposta ClaPOrdem" & _
                                                       "                      WHERE ClaPOrdem.FK_PROCESSO_LICITATORIO = " & parPKProcesso & _
                                                       "                        AND ClaPOrdem.CdFornecedor = " & parCdFornecedor & _
                                                       "                        AND ClaPOrdem.Lote = " & parLote & _
                                                       "                        ORDER BY DTCLASSIFICACAO DESC, ORDEM DESC").ToString(), 512, glbDataBaseODBC, "Ordem", 0)
    End Function
    '/*********************************************************************
    '/* subCriaViewsPPClaFornecedores
    '/* CODIGO: Cria a view com as classificações dos fornecedores
    '/*********************************************************************
    Private Sub subCriaViewsPPClaFornecedores(ByVal parNmView As String)
        Dim vsSQL As String
        Dim vsCampoCotacao As String = Nothing
        Dim rsClassificacao As DAORecordset = Nothing
        Dim rsLotes As DAORecordset = Nothing


        If clsProcesso.inMaiordescontoTabela Then
            vsCampoCotacao = "VL_PERCENTUAL_PROPOSTA"
        Else
            vsCampoCotacao = "vlCotacaoProposta"
        End If

        ' QueryPPClaFornecedores lists the winning supplier of each lote or item with its value,
        ' in the column shape of QueryPPLances (nrLance, vlReferencia and vlRelacao as 0). Per
        ' lote, the winners are first worked out row by row into the Tmp_<suffix> table, which the
        ' view then reads. That table must therefore stay until the views are dropped.
        vsSQL = "CREATE VIEW QueryPPClaFornecedores" & parNmView & " AS "

        ' Loop paara pegar o Primeiro fornecedor de cada lote

        Dim vsSQLWhile As String = ""

        If clsProcesso.inLancePorLote Then

            ' Working table named with the same suffix. If it cannot be created, for example
            ' because it already exists, the routine ends and the view is not created.
            vsSQLWhile = "CREATE TABLE Tmp_" & parNmView & " (Lote Int,VlCotacaoProposta Money,CdFornecedor Int,NrClassificacao SmallInt)"

            If Not supCreateRecordset(vsSQLWhile, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                Exit Sub
            End If

            vsSQLWhile = Nothing
            ' Seeds one row per supplier and lote that holds classification 1, at its latest
            ' ORDEM, for some item. Each row starts with NrClassificacao 9999 and value 0, and
            ' only rows later updated to classification 1 reach the view. The HAVING clause drops
            ' any supplier and lote that has a type-2 entry in DESCLASSIFICACAO joined with
            ' ITEMDESCLASSIFICACAO.
            vsSQLWhile = vsSQLWhile & vbCr & "INSERT INTO TMP_" & parNmView & " (CDFORNECEDOR, LOTE, NRCLASSIFICACAO, VLCOTACAOPROPOSTA) "
            vsSQLWhile = vsSQLWhile & vbCr & "(SELECT CLAP.CDFORNECEDOR,"
            vsSQLWhile = vsSQLWhile & vbCr & "          CLAP.LOTE,"
            vsSQLWhile = vsSQLWhile & vbCr & "          9999 NRCLASSIFICACAO,"
            vsSQLWhile = vsSQLWhile & vbCr & "          0 VLCOTACAOPROPOSTA"
            vsSQLWhile = vsSQLWhile & vbCr & "      FROM CLASSIFICACAOPROPOSTA CLAP"
            vsSQLWhile = vsSQLWhile & vbCr & "      WHERE CLAP.CDTIPOPROCESSO = " & clsProcesso.cdTipoProcesso
            vsSQLWhile = vsSQLWhile & vbCr & "          AND CLAP.NRPROCESSO = " & clsProcesso.NrProcesso
            vsSQLWhile = vsSQLWhile & vbCr & "          AND CLAP.DTANOPROCESSO = " & clsProcesso.DtAnoProcesso
            vsSQLWhile = vsSQLWhile & vbCr & "          AND CLAP.NRCLASSIFICACAO = 1"

            'SE FOR PROCESSO DE REPLICACAO A ORIGINAL, PEGA O ULTIMO REGISTRO
            'PARA O LOTE E ITEM DE CLASSIFICAÇÃO 1
            vsSQLWhile = vsSQLWhile & vbCr & "          AND CLAP.ORDEM =( SELECT MAX(ORDEM)"
            vsSQLWhile = vsSQLWhile & vbCr & "                    FROM CLASSIFICACAOPROPOSTA CLAPORDEM"
            vsSQLWhile = vsSQLWhile & vbCr & "                    WHERE CLAPORDEM.DTANOPROCESSO = CLAP.DTANOPROCESSO"
            vsSQLWhile = vsSQLWhile & vbCr & "                        AND CLAPORDEM.NRPROCESSO = CLAP.NRPROCESSO"
            vsSQLWhile = vsSQLWhile & vbCr & "                        AND CLAPORDEM.CDTIPOPROCESSO = CLAP.CDTIPOPROCESSO"
            vsSQLWhile = vsSQLWhile & vbCr & "                        AND CLAPORDEM.CDFORNECEDOR = CLAP.CDFORNECEDOR"
            vsSQLWhile = vsSQLWhile & vbCr & "                        AND CLAPORDEM.LOTE = CLAP.LOTE"
            vsSQLWhile = vsSQLWhile & vbCr & "                        AND CLAPORDEM.NRITEM = CLAP.NRITEM)"

            vsSQLWhile = vsSQLWhile & vbCr & "      GROUP BY CLAP.CDFORNECEDOR,"
            vsSQLWhile = vsSQLWhile & vbCr & "            CLAP.LOTE,"
            vsSQLWhile = vsSQLWhile & vbCr & "            CLAP.CDTIPOPROCESSO,"
            vsSQLWhile = vsSQLWhile & vbCr & "            CLAP.DTANOPROCESSO,"
            vsSQLWhile = vsSQLWhile & vbCr & "            CLAP.NRPROCESSO"
            ' The HAVING subquery is correlated only on grouped columns (supplier, lote and the
            ' process keys), which is why all of them appear in GROUP BY.
            vsSQLWhile = vsSQLWhile & vbCr & "      HAVING ("
            vsSQLWhile = vsSQLWhile & vbCr & "        SELECT COUNT(DESCL.NRPROCESSO) AS QTREGISTROS"
            vsSQLWhile = vsSQLWhile & vbCr & "        FROM DESCLASSIFICACAO DESCL"
            vsSQLWhile = vsSQLWhile & vbCr & "            INNER JOIN ITEMDESCLASSIFICACAO ID ON DESCL.NRPROCESSO = ID.NRPROCESSO"
            vsSQLWhile = vsSQLWhile & vbCr & "                                  AND DESCL.DTANOPROCESSO = ID.DTANOPROCESSO"
            vsSQLWhile = vsSQLWhile & vbCr & "                                  AND DESCL.CDTIPOPROCESSO = ID.CDTIPOPROCESSO"
            vsSQLWhile = vsSQLWhile & vbCr & "        WHERE DESCL.CDTIPODESCLASSIFICACAO = 2"
            vsSQLWhile = vsSQLWhile & vbCr & "            AND DESCL.CDTIPOPROCESSO = CLAP.CDTIPOPROCESSO"
            vsSQLWhile = vsSQLWhile & vbCr & "            AND DESCL.DTANOPROCESSO = CLAP.DTANOPROCESSO"
            vsSQLWhile = vsSQLWhile & vbCr & "            AND DESCL.NRPROCESSO = CLAP.NRPROCESSO"
            vsSQLWhile = vsSQLWhile & vbCr & "            AND ID.CDFORNECEDOR = CLAP.CDFORNECEDOR"
            vsSQLWhile = vsSQLWhile & vbCr & "            AND ID.LOTE = CLAP.LOTE"
            vsSQLWhile = vsSQLWhile & vbCr & "             ) = 0 "
            vsSQLWhile = vsSQLWhile & vbCr & ") "

            ' A failure here ends the routine with Tmp_ created but unfilled, and the view not
            ' created.
            If Not supCreateRecordset(vsSQLWhile, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                Exit Sub
            End If

            ' Rows are read ordered by lote so the loop sees all suppliers of one lote together;
            ' the change-of-lote test depends on this order.
            vsSQLWhile = "SELECT * FROM Tmp_" & parNmView & " ORDER BY LOTE "
            If Not supCreateRecordset(vsSQLWhile, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpDynaset, glbPlataforma, rsLotes) Then
                Exit Sub
            End If

            'ATUALIZA FORNECEDOR E CLASSIFICAÇÂO VENCEDOR DA LICITAÇÂO NO CASO DE PROCESSOS VIA REPLICAÇÃO
            'Loop paara pegar o Primeiro fornecedor de cada lote
            If Not rsLotes.EOF Then

                ' vlCont holds the previous row's lote and starts at -1, before any row. vlAchou
                ' marks that the lote's winner row has been written. The par* variables cache the
                ' winner found for the current lote.
                Dim vlCont As Integer = -1
                Dim vlAchou As Boolean = False
                Dim parlancou As Boolean = False
                Dim parVLCotacaoProposta As Decimal
                Dim parcdfornecedor As Integer
                Dim parnrclassificacao As Integer

                ' The Using block disposes the progress form even when the loop leaves through
                ' Exit Sub.
                Using objProg As New frmASGenericProgress("Carregando lotes...", True, False)
                    ' The progress total is the row count of Tmp_, and progress advances once per
                    ' row.
                    objProg.SetTotalProgress(rsLotes.RecordCount)

                    Do While Not rsLotes.EOF

                        objProg.Status(String.Format("Lote {0}", rsLotes("Lote").Value))

                        ' Nao existe o loote
                        If vlCont <> rsLotes("Lote").Value Then
                            ' On the first row of each lote, XRefRateio checks the rateio table of
                            ' this suffix for that lote. Its Short result (-1 or 0) becomes the
                            ' Boolean parlancou, and the cached winner is cleared.
                            parlancou = XRefRateio(rsLotes("Lote").Value, parNmView)
                            ' Não existem rateio para o lote
                            vlAchou = False
                            parcdfornecedor = 0
                            parVLCotacaoProposta = Decimal.Zero
                            parnrclassificacao = 0
                        End If

                        If vlAchou = False Then

                            ' The winner query runs only on the first row of a lote. Later rows of
                            ' the same lote just compare their supplier with the cached winner.
                            If vlCont <> rsLotes("Lote").Value Then

                                ' When the rateio check passed, the value is summed from the
                                ' current row supplier's classification rows, joined with its
                                ' proposal rows, at that supplier's latest ORDEM.
                                If parlancou Then
                                    ' Lote vencedor por maior lance
                                    If clsProcesso.inMaiordescontoTabela Then
                                        ' Price-table mode sums the percentages directly, with no
                                        ' quantity.
                                        vsSQLWhile = "         SELECT Sum(ClaP.VL_PERCENTUAL_PROPOSTA) AS VlCotacaoProposta,"
                                    Else
                                        ' For classification 1, the value is the sum over items of
                                        ' price times quantity, rounded to cents. It uses the
                                        ' adjudicated quantity when that is above 0, and the
                                        ' proposal quantity otherwise. For example, price 2.50
                                        ' with 4 adjudicated gives 10.00; with 0 adjudicated and 6
                                        ' proposed it gives 15.00. For any other classification,
                                        ' the value is a single VlCotacaoProposta from a row not
                                        ' classified 1, at the latest ORDEM.
                                        vsSQLWhile = Nothing
                                        vsSQLWhile = vsSQLWhile & " SELECT "
                                        vsSQLWhile = vsSQLWhile & " CASE WHEN clap.nrClassificacao = 1 "
                                        vsSQLWhile = vsSQLWhile & "      THEN Sum(round(ClaP.VlCotacaoProposta * CASE WHEN Prop.qtItemAdjudicado > 0"
                                        vsSQLWhile = vsSQLWhile & "                                             THEN Prop.QtItemAdjudicado"
                                        vsSQLWhile = vsSQLWhile & "                                             ELSE Prop.qtItemProposta "
                                        vsSQLWhile = vsSQLWhile & "                                             END,2))"
                                        vsSQLWhile = vsSQLWhile & "      ELSE (SELECT TOP 1 VlCotacaoProposta"
                                        vsSQLWhile = vsSQLWhile & "            FROM CLASSIFICACAOPROPOSTA C"
                                        vsSQLWhile = vsSQLWhile & "            Where dtAnoProcesso = " & clsProcesso.DtAnoProcesso
                                        vsSQLWhile = vsSQLWhile & "                  AND CdTipoProcesso = " & clsProcesso.cdTipoProcesso
                                        vsSQLWhile = vsSQLWhile & "                  AND NrProcesso = " & clsProcesso.NrProcesso
                                        vsSQLWhile = vsSQLWhile & "                  AND CdFornecedor = " & rsLotes("cdFornecedor").Value
                                        vsSQLWhile = vsSQLWhile & "                  AND Lote = " & rsLotes("Lote").Value
                                        vsSQLWhile = vsSQLWhile & "                  AND nrClassificacao <> 1"
                                        vsSQLWhile = vsSQLWhile & "                  AND Ordem = " & funBuscaUltimaOrdemClassificacao(clsProcesso.PKId, CLng(rsLotes("cdFornecedor").Value), CShort(rsLotes("Lote").Value))
                                        vsSQLWhile = vsSQLWhile & "      )"
                                        vsSQLWhile = vsSQLWhile & "      END AS VlCotacaoProposta,"
                                    End If

                                    vsSQLWhile = vsSQLWhile & "       CLAP.nrClassificacao,"
                                    vsSQLWhile = vsSQLWhile & "       ClaP.cdFornecedor "
                                    vsSQLWhile = vsSQLWhile & "  FROM ClassificacaoProposta ClaP"

                                    vsSQLWhile = vsSQLWhile & " INNER JOIN Proposta Prop"
                                    vsSQLWhile = vsSQLWhile & "    ON Prop.CdTipoProcesso = ClaP.CdTipoProcesso"
                                    vsSQLWhile = vsSQLWhile & "   AND Prop.DtAnoProcesso = ClaP.DtAnoProcesso"
                                    vsSQLWhile = vsSQLWhile & "   AND Prop.NrProcesso = ClaP.NrProcesso"
                                    vsSQLWhile = vsSQLWhile & "   AND Prop.CdFornecedor = ClaP.CdFornecedor"
                                    vsSQLWhile = vsSQLWhile & "   AND Prop.Lote = ClaP.Lote"
                                    vsSQLWhile = vsSQLWhile & "   AND Prop.NrItemProposta = ClaP.NrItem"

                                    vsSQLWhile = vsSQLWhile & " WHERE ClaP.CdTipoProcesso = " & clsProcesso.cdTipoProcesso
                                    vsSQLWhile = vsSQLWhile & "   AND ClaP.DtAnoProcesso = " & clsProcesso.DtAnoProcesso
                                    vsSQLWhile = vsSQLWhile & "   AND ClaP.NrProcesso = " & clsProcesso.NrProcesso
                                    vsSQLWhile = vsSQLWhile & "   AND ClaP.CdFornecedor = " & rsLotes("cdFornecedor").Value
                                    vsSQLWhile = vsSQLWhile & "   AND ClaP.Lote = " & rsLotes("Lote").Value

                                    vsSQLWhile = vsSQLWhile & "   AND ClaP.Ordem = " & funBuscaUltimaOrdemClassificacao(clsProcesso.PKId, CLng(rsLotes("cdFornecedor").Value), CShort(rsLotes("Lote").Value))

                                    ' Grouping by supplier and classification returns one row per
                                    ' classification the supplier holds at that ORDEM; only the
                                    ' first row read is used.
                                    vsSQLWhile = vsSQLWhile & " GROUP BY  ClaP.cdFornecedor,CLAP.NRCLASSIFICACAO"
                                Else

                                    ' Without a rateio match, the winner is the row with the
                                    ' lowest NrClassificacao in this lote among all suppliers
                                    ' present in Tmp_. It is restricted to the ORDEM that
                                    ' funBuscaUltimaOrdemClassificacao gives for the current row's
                                    ' supplier.
                                    vsSQLWhile = "            SELECT Top 1 ClaP.CdFornecedor,"
                                    vsSQLWhile = vsSQLWhile & "       ClaP.NrClassificacao, " & vsCampoCotacao & " AS VlCotacaoProposta"
                                    vsSQLWhile = vsSQLWhile & "  FROM ClassificacaoProposta ClaP"
                                    vsSQLWhile = vsSQLWhile & " WHERE ClaP.CdTipoProcesso = " & clsProcesso.cdTipoProcesso
                                    vsSQLWhile = vsSQLWhile & "   AND ClaP.NrProcesso = " & clsProcesso.NrProcesso
                                    vsSQLWhile = vsSQLWhile & "   AND ClaP.DtAnoProcesso = " & clsProcesso.DtAnoProcesso

                                    vsSQLWhile = vsSQLWhile & "   AND ClaP.CdFornecedor IN (SELECT CdFornecedor "
                                    vsSQLWhile = vsSQLWhile & "                               FROM Tmp_" & parNmView
                                    vsSQLWhile = vsSQLWhile & "                              GROUP BY CdFornecedor)"


                                    vsSQLWhile = vsSQLWhile & "   AND ClaP.Lote = " & rsLotes("Lote").Value

                                    vsSQLWhile = vsSQLWhile & "   AND ClaP.Ordem = " & funBuscaUltimaOrdemClassificacao(clsProcesso.PKId, CLng(rsLotes("cdFornecedor").Value), CShort(rsLotes("Lote").Value))
                                    vsSQLWhile = vsSQLWhile & " ORDER BY ClaP.NrClassificacao"
                                End If

                                ' A failure of the winner query ends the routine inside the loop,
                                ' so the view is not created.
                                If Not supCreateRecordset(vsSQLWhile, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.tpDynaset, glbPlataforma, rsClassificacao) Then
                                    Exit Sub
                                End If

                                ' When nothing is found, the cached supplier, value and
                                ' classification stay 0.
                                If Not rsClassificacao.EOF Then
                                    parcdfornecedor = rsClassificacao("cdFornecedor").Value
                                    parVLCotacaoProposta = rsClassificacao("vlCotacaoProposta").Value
                                    parnrclassificacao = rsClassificacao("nrClassificacao").Value
                                End If

                                rsClassificacao.Close()

                            End If

                            ' Only the row of the cached winner is updated, and at most once per
                            ' lote, because vlAchou then skips the rest. For example, lote 3 has
                            ' rows for suppliers 10 and 20 and the query returns 20. The row of 10
                            ' is left alone; the next row, 20, skips the query, matches and is
                            ' updated.
                            If rsLotes("cdFornecedor").Value = parcdfornecedor Then


                                vsSQLWhile = "            UPDATE Tmp_" & parNmView
                                ' The Decimal goes through supConverteNumeroFormatoAmericano
                                ' before being written into the UPDATE text. NrClassificacao gets
                                ' the classification that was found, so the view picks this row
                                ' only if that value is 1.
                                vsSQLWhile = vsSQLWhile & "   SET VlCotacaoProposta = " & supConverteNumeroFormatoAmericano(parVLCotacaoProposta)
                                vsSQLWhile = vsSQLWhile & "      ,NrClassificacao = " & parnrclassificacao
                                vsSQLWhile = vsSQLWhile & " WHERE CdFornecedor = " & rsLotes("cdFornecedor").Value
                                vsSQLWhile = vsSQLWhile & "   AND Lote = " & rsLotes("Lote").Value
                                If Not supCreateRecordset(vsSQLWhile, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                                    Exit Sub
                                End If

                                vlAchou = True

                            End If

                        End If
                        ' Set after the row is processed, so the next row can tell whether its
                        ' lote changed.
                        vlCont = rsLotes("Lote").Value
                        rsLotes.MoveNext()

                        objProg.IncProgressByOne()

                    Loop

                End Using
            End If
            ' Reaching this line means Tmp_ holds its final content for every lote.
            rsLotes.Close()

            'Fornecedores vencedores
            vsSQL = vsSQL & "SELECT plt.lote,"
            ' The per-lote view reads the Tmp_<suffix> rows with NrClassificacao = 1 and takes
            ' lote names from QueryPPLoteItensTodos, so both must exist while the view is used.
            vsSQL = vsSQL & "       i.nmlote,"
            vsSQL = vsSQL & "       0 as nrLance,"
            vsSQL = vsSQL & "       plt.vlCotacaoProposta as vlLance,"
            vsSQL = vsSQL & "       plt.cdFornecedor,"
            vsSQL = vsSQL & "       f.nmFornecedor, "
            vsSQL = vsSQL & "       0 as vlReferencia,"
            vsSQL = vsSQL & "       0 as vlRelacao"
            vsSQL = vsSQL & "  FROM (SELECT ClaP.CdFornecedor,"
            vsSQL = vsSQL & "               ClaP.Lote,"
            vsSQL = vsSQL & "               ClaP.VlCotacaoProposta"
            vsSQL = vsSQL & "          FROM Tmp_" & parNmView & " ClaP "
            vsSQL = vsSQL & "         WHERE ClaP.NrClassificacao = 1) plt"
            vsSQL = vsSQL & "  LEFT JOIN QueryPPFornecedores" & parNmView & " f"
            vsSQL = vsSQL & "    ON f.cdFornecedor = plt.cdFornecedor "
            vsSQL = vsSQL & "  LEFT JOIN QueryPPLoteItensTodos" & parNmView & " i "
            vsSQL = vsSQL & "    ON i.lote = plt.lote "

        Else

            ' Per item, winners come straight from ClassificacaoProposta. A row must have
            ' classification 1 at the supplier's highest ORDEM for that item, no DESCLASSIFICACAO
            ' of type 1 for the supplier, and no ITEMDESCLASSIFICACAO for the supplier on that
            ' item.
            vsSQL = vsSQL & "SELECT plt.lote, "

            ' For price tables the item column is the table code from QueryPPLoteItensTodos. The
            ' join below matches that view's nrItem, the price-table row id, against
            ' fk_tabela_preco_processo.
            If Not clsProcesso.inMaiordescontoTabela Then
                vsSQL = vsSQL & "       plt.nritem,"
            Else
                vsSQL = vsSQL & "    i.CD_TABELA as nritem,"
            End If

            vsSQL = vsSQL & "       i.dsitem,"

            If clsProcesso.inMaiordescontoTabela Then
                vsSQL = vsSQL & _
                            "    i.CD_TABELA,"
                vsSQL = vsSQL & _
                            "    i.DT_INICIO_VIGENCIA,"
                vsSQL = vsSQL & _
                            "    i.DT_FINAL_VIGENCIA,"
            Else
                vsSQL = vsSQL & _
                            "    i.cdmaterial,"
            End If

            vsSQL = vsSQL & _
                            "       0 as nrLance," & _
                            "       plt." & vsCampoCotacao & " as vlLance," & _
                            "       plt.cdFornecedor, " & _
                            "       f.nmFornecedor," & _
                            "       0 as vlReferencia," & _
                            "       0 as vlRelacao " & _
                            "  FROM ClassificacaoProposta plt"

            vsSQL = vsSQL & "  LEFT JOIN QueryPPFornecedores" & parNmView & " f"
            vsSQL = vsSQL & "    ON f.cdFornecedor = plt.cdFornecedor "

            vsSQL = vsSQL & "  LEFT JOIN QueryPPLoteItensTodos" & parNmView & " i"
            vsSQL = vsSQL & "    ON i.lote = plt.lote"

            If Not clsProcesso.inMaiordescontoTabela Then
                vsSQL = vsSQL & _
                            "   AND i.nritem = plt.nritem "
            Else
                vsSQL = vsSQL & _
                            "   AND i.nritem = plt.fk_tabela_preco_processo "
            End If

            vsSQL = vsSQL & " WHERE plt.dtanoprocesso = " & clsProcesso.DtAnoProcesso
            vsSQL = vsSQL & "   AND plt.nrprocesso = " & clsProcesso.NrProcesso
            vsSQL = vsSQL & "   AND plt.cdtipoprocesso = " & clsProcesso.cdTipoProcesso

            'Fornecedores vencedores
            vsSQL = vsSQL & "   AND plt.nrclassificacao = 1"

            vsSQL = vsSQL & "   AND plt.Ordem = (SELECT MAX(Ordem)"
            vsSQL = vsSQL & "                       FROM ClassificacaoProposta ClaPOrdem"
            vsSQL = vsSQL & "                      WHERE ClaPOrdem.DtAnoProcesso = plt.DtAnoProcesso"
            vsSQL = vsSQL & "                        AND ClaPOrdem.NrProcesso = plt.NrProcesso"
            vsSQL = vsSQL & "                        AND ClaPOrdem.CdTipoProcesso = plt.CdTipoProcesso"
            vsSQL = vsSQL & "                        AND ClaPOrdem.CdFornecedor = plt.CdFornecedor"
            vsSQL = vsSQL & "                        AND ClaPOrdem.Lote = plt.lote"
            vsSQL = vsSQL & "                        AND ClaPOrdem.NrItem = plt.NrItem)"

            ' Each COUNT(*) = 0 works as a not-exists test: any matching disqualification row
            ' removes the candidate.
            vsSQL = vsSQL & "   AND (SELECT COUNT(*)"
            vsSQL = vsSQL & "          FROM DESCLASSIFICACAO"
            vsSQL = vsSQL & "         WHERE dtAnoProcesso = plt.dtAnoProcesso"
            vsSQL = vsSQL & "           AND nrProcesso = plt.nrprocesso"
            vsSQL = vsSQL & "           AND cdTipoProcesso = plt.cdtipoprocesso"
            vsSQL = vsSQL & "           AND cdFornecedor = plt.cdfornecedor"
            vsSQL = vsSQL & "           AND cdTipoDesclassificacao = 1) = 0"

            vsSQL = vsSQL & "   AND (SELECT COUNT(*)"
            vsSQL = vsSQL & "          FROM ITEMDESCLASSIFICACAO"
            vsSQL = vsSQL & "         WHERE dtAnoProcesso = plt.dtAnoProcesso"
            vsSQL = vsSQL & "           AND nrProcesso = plt.nrprocesso"
            vsSQL = vsSQL & "           AND cdTipoProcesso = plt.cdtipoprocesso"
            vsSQL = vsSQL & "           AND nrItem = plt.nritem"
            vsSQL = vsSQL & "           AND Lote = plt.lote"
            vsSQL = vsSQL & "           AND cdFornecedor = plt.cdfornecedor) = 0"

        End If

        ' If an earlier step failed, the routine exited before this line, so
        ' QueryPPClaFornecedores is absent and later queries that name it fail.
        supCreateRecordset(vsSQL, 0, _
                           glbDatabase, glbDataBaseODBC, _
                           TipoRecordset.tpSnapshot, glbPlataforma)

    End Sub

    '/*********************************************************************
    '/* subCriaViewsXRefRateioLotes
    '/* CODIGO: Cria a tabela para buscar referencia de rateio por lote e item
    '/*********************************************************************
    Private Sub subCriaViewsXRefRateioLotes(ByVal parNmView As String)
        Dim vsSQL As String

        ' Despite the Query prefix, this is a real table created by SELECT INTO, which is why
        ' ExcluiViewsRateio drops it with DropTable.
        Dim nmViewFinal As String = String.Format("QueryXRefRateioLotes{0}", parNmView)
        vsSQL = String.Empty

        vsSQL &= " SELECT lote,"
        vsSQL &= "                       nritem,"
        ' vlItem caps the rateio value. If vlRateio differs from any non-zero final bid, bid or
        ' proposal value, it is replaced by the first of those, in that order, that is non-zero
        ' and lower than it; otherwise vlRateio is kept. For example, vlRateio 120 with final bid
        ' 100, bid 110 and proposal 130 gives 100, while vlRateio 90 with the same values stays
        ' 90. When all three are 0, vlRateio is kept.
        vsSQL &= "                       CASE WHEN (vlRateio <> vllancefinal and vllancefinal <> 0)"
        vsSQL &= "                                OR (vlRateio <> vllance and vllance <> 0)"
        vsSQL &= "                                OR (vlRateio <> vlcotacaoproposta and vlcotacaoproposta <> 0) THEN"
        vsSQL &= "                            CASE WHEN vlRateio > vllancefinal AND vllancefinal <> 0 THEN vllancefinal"
        vsSQL &= "                                 ELSE CASE WHEN vlRateio > vllance AND vllance <> 0 THEN vllance"
        vsSQL &= "                                           ELSE CASE WHEN vlRateio > vlcotacaoproposta AND vlcotacaoproposta <> 0 THEN vlcotacaoproposta "
        vsSQL &= "                                                ELSE vlRateio END"
        vsSQL &= "                                      END"
        vsSQL &= "                            END"
        vsSQL &= "                       ELSE vlRateio END as vlItem,"
        vsSQL &= "                       vlLote"
        vsSQL &= String.Format(" into {0} FROM QueryPPRateioLotes{1}", nmViewFinal, parNmView)

        Using objProg As New frmASGenericProgress("Preparando dados de rateio de lotes...", True, False)
            ' The progress form is shown only while the two statements run. The index on (Lote,
            ' nrItem) serves XRefRateio, which filters this table by lote and counts rows per
            ' lote.
            Executa(vsSQL, 0)
            Executa(String.Format("create index ix_lote_item on {0} (Lote, nrItem)", nmViewFinal), 0)
        End Using

    End Sub


    '/*********************************************************************
    '/* subExcluiView(parView)
    '/* codigo: Exclui uma única view
    '/*********************************************************************
    Private Sub subExcluiView(ByVal parView As String)
        ' Drops one view. A drop that supCreateRecordset reports as failed ends silently, while an
        ' exception is shown to the user as a translated critical message. Either way the caller
        ' goes on with its next step.
        Try
            If Not supCreateRecordset("DROP VIEW " & parView, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                Exit Sub
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub

    '/*********************************************************************
    '/* subExcluiViewsProcessoPregao()
    '/* codigo: Exclui todas as Views e Tabelas Auxiliares do pregão
    '/*********************************************************************
    Public Sub subExcluiViewsProcessoPregao(ByVal parNmView)

        Try

            ' Drops the pregão objects of one suffix. Each view drop handles its own errors. An
            ' exception in the SysObjects lookup, the DROP TABLE or the rateio cleanup goes to
            ' supTrataErro and skips the remaining steps.
            subExcluiView("QueryPPFornecedores" & parNmView)
            subExcluiView("QueryPPLoteItensTodos" & parNmView)
            subExcluiView("QueryPPLoteItens" & parNmView)
            subExcluiView("QueryPPDesclassificados" & parNmView)
            subExcluiView("QueryPPDesempate" & parNmView)
            subExcluiView("QueryPPMatriz" & parNmView)
            subExcluiView("QueryPPPropostas" & parNmView)
            subExcluiView("QueryPPClassificacaoPropostas" & parNmView)
            subExcluiView("QueryPPLances" & parNmView)
            subExcluiView("QueryPPNegociacao" & parNmView)
            subExcluiView("QueryPPInabilitados" & parNmView)
            subExcluiView("QueryPPHabilitacao" & parNmView)
            subExcluiView("QueryPPClaFornecedores" & parNmView)

            'Tabela da Classificação de Propostas
            If Not supCreateRecordset("SELECT Name FROM SysObjects WHERE Name = 'Tmp_" & parNmView & "'", 0, _
                                  glbDatabase, glbDataBaseODBC, _
                                  TipoRecordset.tpDynaset, glbPlataforma) Then
                ' If the lookup fails, the routine ends before the rateio objects are dropped.
                Exit Sub
            End If
            ' glbSnapShot holds the lookup rows; at least one row means Tmp_<suffix> exists.
            If Not glbSnapShot.EOF Then
                If Not supCreateRecordset("DROP TABLE Tmp_" & parNmView, 0, _
                                      glbDatabase, glbDataBaseODBC, _
                                      TipoRecordset.tpSnapshot, glbPlataforma) Then
                    Exit Sub
                End If
            End If
            glbSnapShot.Close()

            'Rotina de rateio
            ExcluiViewsRateio(parNmView)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    '/*********************************************************************
    '/* XRefRateio(Optional ByVal parLote = Null)
    '/* codigo: Verifica se o rateio dos itens confere com o total dos lotes
    '/*********************************************************************
    Public Function XRefRateio(Optional ByVal parLote As Object = "(Null Value)" & vbVerticalTab & vbFormFeed, Optional ByVal parNmView As String = "", Optional ByVal parItem As Object = "(Null Value)" & vbVerticalTab & vbFormFeed) As Short

        ' rsODBC walks the rateio rows, and rsDAO holds the count query run for each lote.
        Dim rsODBC As DAORecordset = Nothing
        Dim rsDAO As DAORecordset = Nothing
        Dim vlQtdeLoteView As Integer
        Dim vlQtdeLote As Integer

        ' The optional defaults are marker strings. FixOptionalParameter6 normalises them before
        ' the IsNull tests below decide whether a lote or item filter is added.
        VB6VariantMethods.FixOptionalParameter6(parLote, parItem)

        Dim vsNmView As String = ""

        Try

            'SE PARAMETRO NOME DA VIEW VEIO EM BRANCO, CRIA UMA NOVA VIEW PARA CONTABILIZAR OS ITENS
            If parNmView = "" Then
                ' Without a suffix, the function builds its own rateio objects and drops them at
                ' the end. With a suffix, it reads the caller's objects and leaves them in place.
                vsNmView = funCriaViewsRateio()
            Else
                vsNmView = parNmView
            End If

            ' The result starts at 0 (False), and an early exit on a failed query returns it
            ' unchanged.
            XRefRateio = 0

            ' A QueryTimeout of 0 means no time limit in DAO. The setting stays on the shared
            ' glbDataBaseODBC connection after this call.
            glbDataBaseODBC.QueryTimeout = 0

            Dim vlCont As Integer = -1
            Dim vsSQL As String

            ' WHERE is added only when a lote or item is given, and the item clause adds AND only
            ' when a lote clause comes before it. Values are pasted into the text as they are.
            vsSQL = "SELECT * FROM QueryXRefRateioLotes" & vsNmView

            If Not IsNull(parLote) Or Not IsNull(parItem) Then
                vsSQL = vsSQL & "  WHERE "
            End If

            If Not IsNull(parLote) Then
                vsSQL = vsSQL & "  LOTE = " & parLote
            End If

            If Not IsNull(parItem) Then
                ' The item column name depends on the price-table flag.
                vsSQL = vsSQL & IIf(IsNull(parLote), "", " AND ") & IIf(clsProcesso.inMaiordescontoTabela, "CD_TABELA", "nritem") & " = " & parItem
            End If

            If Not supCreateRecordset(vsSQL, 0, _
                                  glbDatabase, glbDataBaseODBC, _
                                  TipoRecordset.tpDynaset, glbPlataforma, rsODBC) Then
                Exit Function
            End If
            ' vlQtdeLoteView is the total number of rows read. The loop counts rows that fit the
            ' rateio rule, and the two numbers must match.
            vlQtdeLoteView = rsODBC.RecordCount

            vlQtdeLote = 0

            'VERIFICA SE O VALOR POR ITEM BATEU COM O TOTAL DO LOTE
            Do While Not rsODBC.EOF

                'H¡ ITEM COM VALOR DIFERENTE DO TOTAL DO LOTE
                If rsODBC("vlItem").Value <> rsODBC("vlLote").Value Then
                    ' Every row whose item value differs from the lote total counts once.
                    vlQtdeLote = vlQtdeLote + 1
                End If

                ' When the lote differs from the previous row's, the lote adds one more to the
                ' count if exactly one of its rows has vlItem = vlLote. HAVING count(*) = 1
                ' without GROUP BY returns a row only in that case. For example, a lote with rows
                ' 40, 60 and 100 against total 100 counts 2 + 1 = 3 of 3 rows and passes; a lote
                ' whose two rows both equal the total counts 0 of 2.
                If vlCont <> rsODBC("Lote").Value Then

                    vsSQL = "          SELECT COUNT(*)"
                    vsSQL = vsSQL & "   FROM QueryXRefRateioLotes" & vsNmView
                    vsSQL = vsSQL & "  WHERE lote = " & rsODBC("Lote").Value
                    vsSQL = vsSQL & "    AND vlItem = vlLote"
                    vsSQL = vsSQL & " HAVING count(*) = 1"

                    If Not supCreateRecordset(vsSQL, 0, _
                                          glbDatabase, glbDataBaseODBC, _
                                          TipoRecordset.tpDynaset, glbPlataforma, rsDAO) Then
                        Exit Function
                    End If

                    If rsDAO.RecordCount > 0 Then
                        vlQtdeLote = vlQtdeLote + 1
                    End If
                    rsDAO.Close()

                End If

                vlCont = rsODBC("Lote").Value

                rsODBC.MoveNext()
            Loop
            rsODBC.Close()

            'SE A QTD GERAL DE ITENS BATEU COM O TOTAL DE ITENS COM TOTAL DE ITENS COM VALOR DIFERENTE
            If (vlQtdeLoteView = vlQtdeLote) And ((vlQtdeLoteView <> 0) Or (vlQtdeLote <> 0)) Then
                ' When all rows matched and at least one row existed, the Short result becomes -1
                ' (True). An empty table or any mismatch gives 0.
                XRefRateio = True
            Else

                XRefRateio = False
            End If

            If parNmView = "" Then

                ' Drops the objects this call created, using the full pregão cleanup routine,
                ' whose final step removes the rateio objects.
                subExcluiViewsProcessoPregao(vsNmView)

            End If

            ' The global glbRateioPregaoRealizado is updated only when parLote's text is empty.
            ' Per-lote calls from QueryPPClaFornecedores pass a lote value and leave the global as
            ' it was.
            If parLote.ToString = "" Then

                glbRateioPregaoRealizado = XRefRateio

            End If

        Catch ex As Exception
            ' Any exception is shown as a critical message, and the function returns the value
            ' assigned so far, which is 0 unless the final assignment already ran.
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Function

End Module
