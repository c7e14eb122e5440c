' Loads, edits, saves, deletes and prints how each lot/item quantity of one procurement process is
' split among órgãos for one exercise year. Each órgão's share is stored as RATEIO_IO_MOVIMENTO
' rows, each carrying a running SALDO, under a RATEIO_IO header. The constructor loads the process
' and calls Inicializa to find the header id. That id (glfIdRateio) then scopes the saldo lookups,
' Grava and Exclui, so it must be resolved before they run. Itens yields a container of items,
' each holding a nested ORGAOS container; callers edit ST_ITEM and QT_RATEIO there and Grava
' writes the result back. The SQL that reads items branches on IsProcessoHomologado, using
' INSCON_ITEM when it is true and ITEMOBJETO otherwise.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6SpecialMethods
Imports SULibrary
Imports [AS].Comum

Public Class clsRateioItemOrgao
    ''' <summary>
    ''' Process whose PKID, number, year and homologation flag are embedded in every query built
    ''' here.
    ''' </summary>
    Private glfProcesso As clsProcessoLicitatorio
    ''' <summary>
    ''' Exercise year that filters RATEIO_IO headers and órgãos, and is compared against the
    ''' adjudication year and later-year headers.
    ''' </summary>
    Private glfAnoExercicio As Int16
    ''' <summary>
    ''' Container last produced by Itens or by either saldo-by-órgão property; Grava iterates this
    ''' field, so it writes whichever of these was read last.
    ''' </summary>
    Private glfItens As clsContainer
    ''' <summary>
    ''' Id of the RATEIO_IO header; 0 means none is known. Inicializa and Grava set it, and a
    ''' successful Exclui resets it to 0.
    ''' </summary>
    Private glfIdRateio As Int32
    ''' <summary>
    ''' Untyped menu option forwarded as the first argument of supLogAtualizacao when Grava and
    ''' Exclui log.
    ''' </summary>
    Private glfOpcaoMenu

    ''' <summary>
    ''' Leaves process, year and header id unset; callers must assign Processo and anoExercicio and
    ''' then call Inicializa before any query, since every query reads glfProcesso.PKID.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' The year is stored before Inicializa runs because Inicializa's query filters on it.
    ''' </summary>
    Public Sub New(ByVal pAnoExercicio As Int16, ByVal pIDProcesso As Int32)
        glfAnoExercicio = pAnoExercicio
        glfProcesso = New clsProcessoLicitatorio
        glfProcesso.InicializaPorID(pIDProcesso)
        ' Needs both glfProcesso and glfAnoExercicio already set, which the two lines above
        ' guarantee.
        Inicializa()
    End Sub

    Public WriteOnly Property OpcaoMenu
        Set(value)
            glfOpcaoMenu = value
        End Set
    End Property

    Public Property Processo() As clsProcessoLicitatorio
        Get
            Processo = glfProcesso
        End Get
        Set(value As clsProcessoLicitatorio)
            glfProcesso = value
        End Set
    End Property

    Public WriteOnly Property anoExercicio As Int16
        Set(value As Int16)
            Me.glfAnoExercicio = value
        End Set
    End Property

    ''' <summary>
    ''' Each Get reruns the queries and replaces glfItens, so edits held in a previously returned
    ''' container are not kept here unless it is assigned back through the setter. Saldos are taken
    ''' as of today's date with the time of day dropped.
    ''' </summary>
    Public Property Itens() As clsContainer
        Get
            glfItens = New clsContainer
            If glfItens.LoadFromSQL(MontaSQLItens(CDate(Format6(Now, "dd/mm/yyyy"))), , enuSQLOrderByFields.OrderByIDASC) Then
                ' Adds an object column so each item row can own its own container of órgão rows.
                glfItens.AddField("ORGAOS", enuContainerDataType.Object)

                glfItens.MoveFirst()
                Do While Not glfItens.EOF
                    ' Overwrites the placeholder ITEM_Id with the row index; the same index is
                    ' passed to MontaSqlItensOrgaos so every órgão row carries its parent's index.
                    glfItens.Fields("ITEM_Id").AsInteger = glfItens.Index
                    glfItens.Fields("ORGAOS").AsObject = New clsContainer()
                    Dim parConParams As New clsContainerDinamico
                    With CContainer(glfItens.Fields("ORGAOS").AsObject)
                        ' When an órgão load fails the loop stops; the current and later items
                        ' keep an empty or missing ORGAOS container, yet glfItens is still
                        ' returned below.
                        If Not .LoadFromSQL(MontaSqlItensOrgaos(CDate(Format6(Now, "dd/mm/yyyy")), glfItens.Fields("NR_LOTE").AsInteger, glfItens.Fields("NR_ITEM").AsInteger, glfItens.Index)) Then
                            Exit Do
                        End If
                    End With
                    glfItens.MoveNext()
                Loop
                ' Returned only when the item query loaded; otherwise the Get ends without a
                ' Return and yields Nothing.
                Return glfItens
            End If
        End Get
        Set(value As clsContainer)
            ' Lets a caller hand back an edited container so Grava saves it.
            glfItens = value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the header id narrowed to Short.
    ''' </summary>
    Public ReadOnly Property IdRateio() As Short
        Get
            IdRateio = glfIdRateio
        End Get
    End Property

    ''' <summary>
    ''' True when a header is known and every item of the process has at least one allocation
    ''' movement for the year. The query counts items that match no allocation, so a count of 0
    ''' means all are covered. Example: three items, two with movements, gives a count of 1 and
    ''' returns False. Without a header it returns False without querying.
    ''' </summary>
    Public Function PossuiRateioTodosItens() As Boolean
        If Not ExisteRateio() Then
            Return False
        End If

        Dim sql As New Text.StringBuilder(String.Empty)

        ' In the homologated branch the item source is INSCON_ITEM, and items with an addition
        ' occurrence are excluded below so the count matches the rows MontaSQLItens lists.
        If glfProcesso.IsProcessoHomologado Then
            sql.AppendLine(" SELECT COUNT(IC_I.ID) AS REG ")
            sql.AppendLine(" FROM INSCON_ITEM IC_I ")
            sql.AppendLine(" LEFT JOIN VW_INSCON_ITEM_ULTOCORRENCIA IO ON IO.ID = IC_I.ID ")
            sql.AppendLine(" LEFT JOIN INSCON_ADICAO_ITEM_OCORRENCIA AIO ON AIO.ID_INSCON_ITEM_OCORRENCIA = IO.Id ")
        Else
            sql.AppendLine(" SELECT COUNT(IO.ID) AS REG ")
            sql.AppendLine(" FROM ITEMOBJETO IO ")
        End If

        ' Distinct lote/item pairs that have movements of any type under this process's headers
        ' for the year; GROUP BY collapses the several órgão rows of one item into a single row.
        sql.AppendLine(" LEFT JOIN(SELECT R.ID, RM.LOTE, RM.ITEM ")
        sql.AppendLine("			FROM RATEIO_IO R ")
        sql.AppendLine("			LEFT JOIN RATEIO_IO_MOVIMENTO RM ")
        sql.AppendLine("			  ON RM.ID_RATEIO_IO = R.ID")
        sql.AppendLine($"		WHERE R.ID_PROCESSO_LICITATORIO = {glfProcesso.PKID}")
        sql.AppendLine($"		  AND R.ANO_EXERCICIO = {Me.glfAnoExercicio}")
        sql.AppendLine("		   GROUP BY R.ID,RM.LOTE, RM.ITEM ) AS RI")

        If glfProcesso.IsProcessoHomologado Then
            sql.AppendLine("  ON  RI.LOTE = IC_I.NUMERO_LOTE ")
            sql.AppendLine("  AND RI.ITEM = IC_I.NUMERO_ITEM ")

            sql.AppendLine($" WHERE IC_I.ID_PROCESSOLICITATORIO = {glfProcesso.PKID}")
        Else
            sql.AppendLine("  ON  RI.LOTE = IO.Lote")
            sql.AppendLine("  AND RI.ITEM = IO.nrItem")

            sql.AppendLine($" WHERE IO.ID_PROCESSOLICITATORIO = {glfProcesso.PKID}")
        End If

        ' Keeps only the items the LEFT JOIN could not match, turning the join into an anti-join.
        sql.AppendLine("    AND RI.ID IS NULL")
        If glfProcesso.IsProcessoHomologado Then
            sql.AppendLine(" AND AIO.ID IS NULL")
        End If

        ' The last argument supplies 0 when the query returns no value, so a missing count reads
        ' as "all items allocated".
        Return supValorSQL(sql.ToString, , , "REG", 0) = 0
    End Function

    ''' <summary>
    ''' Default indexer: rows for one órgão under the current header whose latest saldo is above
    ''' zero, across every lote and item, since 0 is passed for both filters. Returns Nothing when
    ''' the load fails, and it also replaces glfItens.
    ''' </summary>
    Default Public ReadOnly Property RetornaItensSaldoDisponivelPorOrgao(ByVal parCODIGO_ORGAO_REDUZIDO As Integer, ByVal parData As Date) As clsContainer
        Get
            glfItens = New clsContainer
            RetornaItensSaldoDisponivelPorOrgao = Nothing
            If glfItens.LoadFromSQL(MontaSQLRetornaItensSaldoDisponivelPorOrgao(parCODIGO_ORGAO_REDUZIDO, 0, 0, parData)) Then
                RetornaItensSaldoDisponivelPorOrgao = glfItens
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same as the default indexer but narrowed to one lote and item; passing 0 for either drops
    ''' that filter.
    ''' </summary>
    Public ReadOnly Property RetornaItensSaldoDisponivelPorOrgaoItem(ByVal parCODIGO_ORGAO_REDUZIDO As Integer, ByVal parLote As Integer, ByVal parItem As Integer, ByVal parData As Date) As clsContainer
        Get
            glfItens = New clsContainer
            RetornaItensSaldoDisponivelPorOrgaoItem = Nothing
            If glfItens.LoadFromSQL(MontaSQLRetornaItensSaldoDisponivelPorOrgao(parCODIGO_ORGAO_REDUZIDO, parLote, parItem, parData)) Then
                RetornaItensSaldoDisponivelPorOrgaoItem = glfItens
            End If
        End Get
    End Property

    ''' <summary>
    ''' Resolves glfIdRateio to a header for this process and year that has at least one movement of
    ''' the pending-gravação type. The INNER JOIN excludes headers without such movements. Grouping
    ''' by id and date can return several rows, and only the first row is read. When nothing
    ''' matches, the field keeps its current value, which is 0 on a fresh instance.
    ''' </summary>
    Public Sub Inicializa()
        Dim r As Object

        If supConsultaSQL("" & _
        " SELECT COALESCE(R.ID,0) AS ID" & _
        "   FROM RATEIO_IO R" & _
        "  INNER JOIN RATEIO_IO_MOVIMENTO M" & _
        "    ON M.ID_RATEIO_IO = R.ID" & _
        "  WHERE ID_PROCESSO_LICITATORIO = " & glfProcesso.PKID & _
        "    And ANO_EXERCICIO = " & glfAnoExercicio & _
        "    And M.TIPO = " & CInt(enuSituacaoItemRateioIO.RateioPendenteGravacao) & _
        "    GROUP BY R.ID,M.DATA", , , r) Then
            ' r is late-bound; the row is read through r("ID").Value and closed only when the
            ' query itself succeeded.
            If Not r.EOF Then
                glfIdRateio = r("ID").Value
            End If
            r.Close()
        End If
    End Sub
    ''' <summary>
    ''' Saldo of one órgão/lote/item at a reference date under the current header. It picks the
    ''' movement with the latest DATA on or before that date, breaking ties by the highest ID, and
    ''' returns its SALDO, or 0 when none exists. Example: movements (day 10, id 5, saldo 40), (day
    ''' 10, id 7, saldo 35) and (day 20, id 9, saldo 20), with reference day 15, select id 7 and
    ''' return 35.
    ''' </summary>
    Public Function RetornaSaldoOrgaoLoteItem(ByVal pCdOrgaoRed As Int32, ByVal pLote As Int32, ByVal pItem As Int32, ByVal pDtReferencia As Date) As Decimal
        RetornaSaldoOrgaoLoteItem = supValorSQL(Nothing & _
        " Select SALDO.SALDO As QT_SALDO" & _
        "  FROM (Select LOTE" & _
        "       ,ITEM" & _
        "       ,CODIGO_ORGAO_REDUZIDO" & _
        "       ,SALDO" & _
        "    FROM RATEIO_IO_MOVIMENTO RM" & _
        "    INNER JOIN  RATEIO_IO R" & _
        "       On R.ID = RM.ID_RATEIO_IO" & _
        "    WHERE RM.ID = (" & _
        "          Select TOP 1 ID" & _
        "          From RATEIO_IO_MOVIMENTO" & _
        "          WHERE ID_RATEIO_IO = R.ID " & _
        "             And CODIGO_ORGAO_REDUZIDO = RM.CODIGO_ORGAO_REDUZIDO" & _
        "             And LOTE = RM.LOTE" & _
        "             And ITEM = RM.ITEM" & _
        "             And DATA <= " & supRetornaDataSQL(pDtReferencia) & _
        "          ORDER BY DATA DESC" & _
        "             ,ID DESC)" & _
        "     And R.ID_PROCESSO_LICITATORIO = " & glfProcesso.PKID & _
        "     And ANO_EXERCICIO = " & glfAnoExercicio & _
        "     And R.ID = " & glfIdRateio & _
        "    ) As SALDO" & _
        "    Where SALDO.CODIGO_ORGAO_REDUZIDO = " & pCdOrgaoRed & _
        "    And SALDO.LOTE = " & pLote & _
        "    And SALDO.ITEM = " & pItem _
        , , , "QT_SALDO", 0)
    End Function

    ''' <summary>
    ''' Reloads the items as of today into a local container, leaving glfItens untouched, and
    ''' reports whether any row is in the state where the adjudicated quantity differs from the
    ''' allocated sum.
    ''' </summary>
    Public Function PossuiDivergenciaQtdAdjudicada() As Boolean
        Dim parContainer As New clsContainer
        parContainer.LoadFromSQL(MontaSQLItens(CDate(Format6(Now, "dd/mm/yyyy"))))
        Return parContainer.Locate("ST_ITEM", enuSituacaoItemRateioIO.RateioDivergenteAdjudicacao)
    End Function

    ''' <summary>
    ''' Builds one row per lote/item of the process, ordered by lote and item, with description,
    ''' unit, available quantity (QT_ITEM), summed órgão saldo and a computed state (ST_ITEM).
    ''' Itens, PossuiDivergenciaQtdAdjudicada and Imprime all read this shape. The numbered blocks
    ''' below are LEFT JOINs, so an item with no matching rows still appears, and its derived
    ''' columns fall back through COALESCE or the CASE defaults.
    ''' </summary>
    Private Function MontaSQLItens(ByVal pDtRefSaldo As Date) As String
        MontaSQLItens = Nothing

        ' Column aliases NR_LOTE and NR_ITEM are what callers read; the IC_I or IO alias chosen
        ' here must match the joins added under the same flag further down.
        MontaSQLItens &= " Select " & If(glfProcesso.IsProcessoHomologado, _
                                            "IC_I.NUMERO_LOTE  AS NR_LOTE" & vbTab & ",IC_I.NUMERO_ITEM  AS NR_ITEM", _
                                            " IO.Lote As NR_LOTE, IO.nrItem As NR_ITEM ")
        MontaSQLItens &= "       ,CAST(P.cdMaterial As varchar) + ' - ' + CAST(P.dsMaterial AS VARCHAR) AS DS_MATERIAL"
        MontaSQLItens &= "       ,UM.sgUnidadeMedida AS SG_UNIDADE"
        ' With no adjudication phase the item's own quantity is used; when adjudicated in this
        ' exercise, the adjudicated quantity; otherwise the adjudicated quantity minus what
        ' earlier years committed. Example: 100 adjudicated in an earlier year with 30 already
        ' committed gives 70.
        MontaSQLItens &= "       ,CASE WHEN FP.nrProcesso IS NULL THEN "
        MontaSQLItens &= If(glfProcesso.IsProcessoHomologado, _
                " IC_IO.QUANTIDADE ", _
                " IO.qtItemObjeto ")
        MontaSQLItens &= "              ELSE CASE WHEN FP.AnoAdjudicacao = " & glfAnoExercicio & " THEN COALESCE(ADJUD.QT_ADJUDICADO, 0)"
        MontaSQLItens &= "              ELSE COALESCE(ADJUD.QT_ADJUDICADO, 0) - COALESCE(M.QT_MOVIMENTADA,0) "
        MontaSQLItens &= "        END END AS QT_ITEM"
        ' Comes from the SALDO block, which joins on T1, so items without a pending movement show
        ' 0.
        MontaSQLItens &= "       ,COALESCE(SALDO,0) AS QT_SALDO"

        ' Nested CASE where the first true test wins. In order: a header exists for a later year;
        ' no pending movement and no unlinked commitment means pending; an unlinked commitment
        ' this year means emitted earlier; an adjudicated quantity that differs from the allocated
        ' sum in the adjudication year means divergent; a transfer, break or commitment movement
        ' means already moved; otherwise emitted. Reordering the tests changes which state an item
        ' gets.
        MontaSQLItens &= "       ,CASE WHEN COALESCE(RATEIO_EXERC_POSTERIOR.ANO_EXERCICIO,0) > " & glfAnoExercicio & " THEN " & CInt(enuSituacaoItemRateioIO.MovimentacaoSaldoNegativoExercicioPosterior)
        MontaSQLItens &= "               ELSE CASE WHEN T1.ID Is NULL And EI_ANT.ITEM Is NULL  THEN " & CInt(enuSituacaoItemRateioIO.RateioPendenteGravacao)
        MontaSQLItens &= "               ELSE CASE WHEN EI_ANT.ITEM Is Not NULL THEN " & CInt(enuSituacaoItemRateioIO.RateioEmitidoAnteriormente)
        MontaSQLItens &= "               ELSE CASE WHEN COALESCE(ADJUD.QT_ADJUDICADO,0) <> COALESCE(ADJUD.QT_RATEIO,0) And FP.AnoAdjudicacao = " & glfAnoExercicio & " THEN " & CInt(enuSituacaoItemRateioIO.RateioDivergenteAdjudicacao)
        MontaSQLItens &= "               ELSE CASE WHEN T2.ID Is Not NULL THEN " & CInt(enuSituacaoItemRateioIO.ItemJaMovimentado)
        MontaSQLItens &= "               ELSE " & CInt(enuSituacaoItemRateioIO.RateioEmitido) & " END END END END END AS ST_ITEM"
        ' Placeholder that callers overwrite with the row index.
        MontaSQLItens &= "       ,0 AS ITEM_Id"
        ' Both columns hold the pending movement's date; Grava copies DATA into the movements it
        ' inserts.
        MontaSQLItens &= "       ,T1.DATA"
        MontaSQLItens &= "       ,T1.DATA AS DT_RATEIO"
        MontaSQLItens &= "   FROM PROCESSOLICITATORIO PL"

        ' Homologated items come from INSCON_ITEM and its occurrences; those with an addition
        ' occurrence are removed by the IAIO.ID IS NULL test in the final WHERE.
        If glfProcesso.IsProcessoHomologado Then
            MontaSQLItens &= " INNER JOIN INSCON_ITEM IC_I ON IC_I.ID_PROCESSOLICITATORIO = PL.PKID "
            MontaSQLItens &= " INNER JOIN INSCON_ITEM_OCORRENCIA IC_IO ON IC_IO.ID_INSCON_ITEM = IC_I.ID "
            MontaSQLItens &= " LEFT JOIN INSCON_ADICAO_ITEM_OCORRENCIA IAIO ON IAIO.ID_INSCON_ITEM_OCORRENCIA = IC_IO.ID "
            MontaSQLItens &= " INNER JOIN PRODUTO P ON P.CDMATERIAL = IC_I.CODIGO_MATERIAL "
        Else
            MontaSQLItens &= "  INNER JOIN ITEMOBJETO IO"
            MontaSQLItens &= "     ON PL.dtAnoProcesso = IO.dtAnoProcesso"
            MontaSQLItens &= "    And PL.nrProcesso = IO.nrProcesso"
            MontaSQLItens &= "    And PL.cdTipoProcesso = IO.cdTipoProcesso"
            MontaSQLItens &= "  INNER JOIN Produto P"
            MontaSQLItens &= "     ON P.cdMaterial = IO.cdMaterial"
        End If

        MontaSQLItens &= "  INNER JOIN UnidadeMedida UM"
        MontaSQLItens &= "     ON UM.cdUnidadeMedida = P.cdUnidadeMedida"

        '1 - Rateio
        MontaSQLItens &= "    LEFT JOIN (SELECT R.ID, ID_PROCESSO_LICITATORIO, ANO_EXERCICIO, RM.LOTE, RM.ITEM,RM.DATA"
        ' T1 holds headers with a pending-type movement per lote/item and date; its absence is one
        ' of the conditions for the pending state.
        MontaSQLItens &= "            FROM RATEIO_IO R"
        MontaSQLItens &= "           INNER JOIN RATEIO_IO_MOVIMENTO RM"
        MontaSQLItens &= "              ON RM.ID_RATEIO_IO = R.ID"
        MontaSQLItens &= "           Where RM.tipo = " & enuSituacaoItemRateioIO.RateioPendenteGravacao

        MontaSQLItens &= "           GROUP BY R.ID, ID_PROCESSO_LICITATORIO, ANO_EXERCICIO, RM.LOTE, RM.ITEM,RM.DATA"
        MontaSQLItens &= "           ) AS T1"
        MontaSQLItens &= "    ON T1.ID_PROCESSO_LICITATORIO = PL.PKID"
        ' Year and item conditions sit in the ON clause so unmatched items stay in the result
        ' instead of being filtered out.
        MontaSQLItens &= "   And T1.ANO_EXERCICIO = " & glfAnoExercicio
        If glfProcesso.IsProcessoHomologado Then
            MontaSQLItens &= "   And T1.LOTE = IC_I.NUMERO_LOTE "
            MontaSQLItens &= "   And T1.ITEM = IC_I.NUMERO_ITEM  "
        Else
            MontaSQLItens &= "   And T1.LOTE = IO.Lote"
            MontaSQLItens &= "   And T1.ITEM = IO.nrItem"
        End If

        '2 - Rateio, Transferencia e Quebra
        MontaSQLItens &= "  LEFT JOIN (SELECT R.ID, ID_PROCESSO_LICITATORIO, ANO_EXERCICIO, RM.LOTE, RM.ITEM"
        ' T2 marks items that already have transfer, break or commitment movements, which drives
        ' the already-moved state.
        MontaSQLItens &= "            FROM RATEIO_IO R"
        MontaSQLItens &= "           INNER JOIN RATEIO_IO_MOVIMENTO RM"
        MontaSQLItens &= "              ON RM.ID_RATEIO_IO = R.ID"
        MontaSQLItens &= "           WHERE RM.TIPO IN (" & enuTipoMovimentoRateioIO.TransferenciaIO & "," & enuTipoMovimentoRateioIO.QuebraIO & "," & enuTipoMovimentoRateioIO.Empenho & ")"
        MontaSQLItens &= "           GROUP BY R.ID, ID_PROCESSO_LICITATORIO, ANO_EXERCICIO, RM.LOTE, RM.ITEM"
        MontaSQLItens &= "           ) AS T2"
        MontaSQLItens &= "    ON T2.ID_PROCESSO_LICITATORIO = PL.PKID"
        MontaSQLItens &= "   And T2.ANO_EXERCICIO = " & glfAnoExercicio
        If glfProcesso.IsProcessoHomologado Then
            MontaSQLItens &= "   And T2.LOTE = IC_I.NUMERO_LOTE "
            MontaSQLItens &= "   And T2.ITEM = IC_I.NUMERO_ITEM  "
        Else
            MontaSQLItens &= "   And T2.LOTE = IO.Lote"
            MontaSQLItens &= "   And T2.ITEM = IO.nrItem"
        End If

        '3 - Cruzamento dos itens adjudicados x itens do rateio do Exercício atual
        MontaSQLItens &= "  LEFT JOIN (SELECT P.Lote, P.nrItemProposta, P.qtItemAdjudicado AS QT_ADJUDICADO, SUM(RM.QUANTIDADE) AS QT_RATEIO"
        ' ADJUD pairs each winning proposal's adjudicated quantity with the summed allocation
        ' movements of this year; QT_RATEIO is NULL when none exist and is coalesced to 0 where it
        ' is used.
        MontaSQLItens &= "               FROM PROPOSTA P"
        MontaSQLItens &= "               LEFT JOIN RATEIO_IO R"
        MontaSQLItens &= "                 ON R.ID_PROCESSO_LICITATORIO = P.FK_PROCESSO_LICITATORIO"
        MontaSQLItens &= "                And R.ANO_EXERCICIO = " & glfAnoExercicio
        MontaSQLItens &= "               LEFT JOIN RATEIO_IO_MOVIMENTO RM"
        MontaSQLItens &= "                 ON RM.ID_RATEIO_IO = R.ID"
        MontaSQLItens &= "                And RM.LOTE = P.Lote"
        MontaSQLItens &= "                And RM.ITEM = P.nrItemProposta"
        MontaSQLItens &= "                And RM.TIPO = " & enuTipoMovimentoRateioIO.RateioIO
        MontaSQLItens &= "              WHERE P.inVencedor = 'S'"
        MontaSQLItens &= "                AND P.FK_PROCESSO_LICITATORIO = " & glfProcesso.PKID
        MontaSQLItens &= "              GROUP BY P.Lote, P.nrItemProposta, P.qtItemAdjudicado) AS ADJUD"
        If glfProcesso.IsProcessoHomologado Then
            MontaSQLItens &= "     ON ADJUD.Lote = IC_I.NUMERO_LOTE"
            MontaSQLItens &= "    AND ADJUD.nrItemProposta = IC_I.NUMERO_ITEM"
        Else
            MontaSQLItens &= "     ON ADJUD.Lote = IO.Lote"
            MontaSQLItens &= "    AND ADJUD.nrItemProposta = IO.nrItem"
        End If
        '4 - Cruzamento para identificar quando não deve ser feito o rateio devido a adjudicação posterior
        MontaSQLItens &= "  LEFT JOIN (SELECT dtAnoProcesso, nrProcesso, cdTipoProcesso, cdFaseProcesso, YEAR(dtFaseProcesso) as AnoAdjudicacao"
        ' FP supplies the adjudication year used by QT_ITEM and by the divergence test.
        MontaSQLItens &= "               FROM FASEPROCESSO "
        MontaSQLItens &= "              WHERE cdFaseProcesso = " & enuFaseProcesso.Adjudicacao & ") AS FP"
        MontaSQLItens &= "    ON FP.dtAnoProcesso = PL.dtAnoProcesso "
        MontaSQLItens &= "   AND FP.nrProcesso = PL.nrProcesso "
        MontaSQLItens &= "   AND FP.cdTipoProcesso = PL.cdTipoProcesso "

        '5 - CRUZAMENTO DE SALDO DO ÓRGÃO

        MontaSQLItens &= "  LEFT JOIN (SELECT LOTE,ITEM, SUM(SALDO) AS SALDO "
        ' For every órgão of the current header, takes the latest movement on or before the
        ' reference date (by DATA, then ID), then sums the saldos per lote/item. Example: órgão A
        ' at 20 and órgão B at 15 give 35.
        MontaSQLItens &= "               FROM (SELECT LOTE, ITEM, CODIGO_ORGAO_REDUZIDO, SALDO"
        MontaSQLItens &= "                       FROM RATEIO_IO_MOVIMENTO R"
        MontaSQLItens &= "                      WHERE ID = (SELECT TOP 1 ID"
        MontaSQLItens &= "                                  FROM RATEIO_IO_MOVIMENTO"
        MontaSQLItens &= "                                  WHERE CODIGO_ORGAO_REDUZIDO = R.CODIGO_ORGAO_REDUZIDO"
        MontaSQLItens &= "                                    AND LOTE = R.LOTE"
        MontaSQLItens &= "                                    AND ITEM = R.ITEM"
        MontaSQLItens &= "                                    AND DATA <= " & supRetornaDataSQL(pDtRefSaldo)
        MontaSQLItens &= "                                    AND ID_RATEIO_IO = " & glfIdRateio
        MontaSQLItens &= "                                  ORDER BY DATA DESC, ID DESC)) AS SALDO_ORGAO"
        MontaSQLItens &= "             WHERE Lote = SALDO_ORGAO.Lote"
        MontaSQLItens &= "               AND ITEM = SALDO_ORGAO.ITEM"
        MontaSQLItens &= "             GROUP BY LOTE,ITEM) AS SALDO"
        ' Joined to T1 rather than to the item, so only items with a pending movement receive a
        ' summed saldo.
        MontaSQLItens &= "    ON SALDO.LOTE = T1.LOTE"
        MontaSQLItens &= "   AND SALDO.ITEM = T1.ITEM"

        '6 - CRUZAMENTO DOS ITENS PELO ÚLTIMO EMPENHO DO ITEM ANTERIOR SEM MOVIMENTAÇÃO
        MontaSQLItens &= "  LEFT JOIN (SELECT "
        MontaSQLItens &= If(glfProcesso.IsProcessoHomologado, _
            "     IC_I.NUMERO_LOTE AS Lote" & vbTab & ",IC_I.NUMERO_ITEM   AS ITEM", _
            "     IO.Lote, IO.nrItem AS ITEM ")
        ' EI_ANT: lote/items that have commitment orders for this process in the current year
        ' whose order item has no link row in RATEIO_IO_MOVIMENTO_EMPRPITEM; a match sets the
        ' emitted-earlier state.
        MontaSQLItens &= "             FROM PEDIDO_EMPENHO PE "
        MontaSQLItens &= "             INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON(PED.ID_PEDIDO_EMPENHO = PE.ID) "
        MontaSQLItens &= "             INNER JOIN PEDIDO_EMPENHO_ITEM PEI ON(PEI.ID_PEDIDO_EMPENHO_DESPESA = PED.ID) "
        MontaSQLItens &= "             INNER JOIN PEDIDO_EMPENHO_TIPO PETI ON(PETI.ID = PE.ID_PEDIDO_EMPENHO_TIPO) "
        MontaSQLItens &= "             INNER JOIN PROCESSOLICITATORIO PL ON(PL.PKID = PE.ID_PROCESSOLICITATORIO) "

        If glfProcesso.IsProcessoHomologado Then
            MontaSQLItens &= "        INNER JOIN INSCON_ITEM IC_I ON IC_I.ID = PEI.ID_INSCON_ITEM "
        Else
            MontaSQLItens &= "        INNER JOIN ITEMOBJETO IO ON(IO.ID = PEI.ID_ITEM_OBJETO) "
        End If

        MontaSQLItens &= "             LEFT JOIN RATEIO_IO_MOVIMENTO_EMPRPITEM EM ON(EM.ID_PEDIDO_EMPENHO_ITEM = PEI.ID) "
        MontaSQLItens &= "             WHERE PETI.CODIGO = " & enuTipoPedidoEmpenhoNovo.Empenho
        MontaSQLItens &= "               AND PL.PKID = " & glfProcesso.PKID
        MontaSQLItens &= "               AND PE.ANO = " & glfAnoExercicio
        MontaSQLItens &= "               AND EM.ID IS NULL"
        MontaSQLItens &= "              GROUP BY "
        MontaSQLItens &= If(glfProcesso.IsProcessoHomologado, _
            "     IC_I.NUMERO_LOTE ,IC_I.NUMERO_ITEM ) AS EI_ANT", _
            "     IO.Lote, IO.nrItem ) AS EI_ANT")


        If glfProcesso.IsProcessoHomologado Then
            MontaSQLItens &= "   ON EI_ANT.Lote = IC_I.NUMERO_LOTE"
            MontaSQLItens &= "  AND EI_ANT.ITEM = IC_I.NUMERO_ITEM"
        Else
            MontaSQLItens &= "   ON EI_ANT.Lote = IO.Lote"
            MontaSQLItens &= "  AND EI_ANT.ITEM = IO.nrItem"
        End If

        '7 - CRUZAMENTO PARA SOMAR AS QUANTIDADES EMPENHADAS NOS EXERCÍCIOS ANTERIORES
        MontaSQLItens &= "  LEFT JOIN (SELECT "
        MontaSQLItens &= If(glfProcesso.IsProcessoHomologado, _
            "     IC_I.NUMERO_LOTE AS Lote" & vbTab & ",IC_I.NUMERO_ITEM   AS ITEM", _
            "     IO.Lote, IO.nrItem AS ITEM ")
        MontaSQLItens &= "   ,SUM(PEI.QUANTIDADE) AS QT_MOVIMENTADA "
        ' M sums the quantities committed for this process in years before the exercise; QT_ITEM
        ' subtracts it when adjudication happened in another year.
        MontaSQLItens &= "             FROM PEDIDO_EMPENHO PE "
        MontaSQLItens &= "             INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON(PED.ID_PEDIDO_EMPENHO = PE.ID) "
        MontaSQLItens &= "             INNER JOIN PEDIDO_EMPENHO_ITEM PEI ON(PEI.ID_PEDIDO_EMPENHO_DESPESA = PED.ID) "
        MontaSQLItens &= "             INNER JOIN PEDIDO_EMPENHO_TIPO PETI ON(PETI.ID = PE.ID_PEDIDO_EMPENHO_TIPO) "
        MontaSQLItens &= "             INNER JOIN PROCESSOLICITATORIO PL ON(PL.PKID = PE.ID_PROCESSOLICITATORIO) "

        If glfProcesso.IsProcessoHomologado Then
            MontaSQLItens &= "        INNER JOIN INSCON_ITEM IC_I ON IC_I.ID = PEI.ID_INSCON_ITEM "
        Else
            MontaSQLItens &= "        INNER JOIN ITEMOBJETO IO ON(IO.ID = PEI.ID_ITEM_OBJETO) "
        End If

        MontaSQLItens &= "             WHERE PETI.CODIGO = " & enuTipoPedidoEmpenhoNovo.Empenho
        MontaSQLItens &= "               And PL.PKID = " & glfProcesso.PKID
        MontaSQLItens &= "               And PE.ANO < " & glfAnoExercicio
        MontaSQLItens &= "             GROUP BY "
        MontaSQLItens &= If(glfProcesso.IsProcessoHomologado, _
            "     IC_I.NUMERO_LOTE ,IC_I.NUMERO_ITEM ) AS M", _
            "     IO.Lote, IO.nrItem ) AS M")

        If glfProcesso.IsProcessoHomologado Then
            MontaSQLItens &= "   ON M.Lote = IC_I.NUMERO_LOTE "
            MontaSQLItens &= "  And M.Item = IC_I.NUMERO_ITEM "
        Else
            MontaSQLItens &= "   ON M.Lote = IO.Lote"
            MontaSQLItens &= "  And M.Item = IO.nrItem"
        End If

        ' Latest exercise year with a header for this process; when it exceeds the current year,
        ' ST_ITEM takes the later-year state, the same test PossuiRateioExercicioPosterior makes.
        MontaSQLItens &= "  LEFT JOIN (SELECT TOP 1 ANO_EXERCICIO, ID_PROCESSO_LICITATORIO"
        MontaSQLItens &= "               FROM RATEIO_IO"
        MontaSQLItens &= "              WHERE ID_PROCESSO_LICITATORIO = " & glfProcesso.PKID
        MontaSQLItens &= "              ORDER BY ANO_EXERCICIO DESC) AS RATEIO_EXERC_POSTERIOR "
        MontaSQLItens &= "   ON RATEIO_EXERC_POSTERIOR.ID_PROCESSO_LICITATORIO = PL.PKID"

        MontaSQLItens &= "  WHERE PL.PKID = " & glfProcesso.PKID
        If glfProcesso.IsProcessoHomologado Then
            MontaSQLItens &= "  AND IAIO.ID IS NULL"
        End If
        MontaSQLItens &= "  ORDER BY NR_LOTE, NR_ITEM"
    End Function
    ''' <summary>
    ''' One row per órgão taking part in the process for the year, for a single lote/item. QT_RATEIO
    ''' is the pending movement's quantity, or 0 when there is none, and QT_RATEIO_BKP starts equal
    ''' to it. QT_SALDO is the latest saldo on or before pDtRefSaldo, left NULL when no movement
    ''' matches. pIndice is stamped into ITEM_Id to link the rows to their item. Órgãos with the
    ''' largest allocation come first.
    ''' </summary>
    Private Function MontaSqlItensOrgaos(ByVal pDtRefSaldo As Date, ByVal pLote As Integer, ByVal pItem As Integer, Optional pIndice As Integer = 0) As String
        MontaSqlItensOrgaos = Nothing

        MontaSqlItensOrgaos &= " SELECT O.cdOrgaoReduzido AS CD_ORGAO_RED"
        MontaSqlItensOrgaos &= "       ,O.cdOrgao AS CD_ORGAO"
        MontaSqlItensOrgaos &= "       ,O.NmOrgao AS NM_ORGAO"
        MontaSqlItensOrgaos &= "       ,COALESCE(RM.QUANTIDADE,0) AS QT_RATEIO"
        MontaSqlItensOrgaos &= "       ,COALESCE(RM.QUANTIDADE,0) AS QT_RATEIO_BKP"
        MontaSqlItensOrgaos &= "       ,SALDO.SALDO AS QT_SALDO"
        MontaSqlItensOrgaos &= "       ," & pIndice & " AS ITEM_Id"
        MontaSqlItensOrgaos &= "   FROM PROCESSOLICITATORIO PL"
        ' Homologated processes list órgãos from InsCon_Orgao restricted to that year's Orgao
        ' rows; otherwise they come from ORGAOPROCESSO, where GROUP BY removes duplicate
        ' process/órgão rows.
        If glfProcesso.IsProcessoHomologado Then
            MontaSqlItensOrgaos &= " INNER JOIN INSCON_ITEM IC_I ON IC_I.ID_PROCESSOLICITATORIO = PL.PKID "
            MontaSqlItensOrgaos &= " inner join InsCon_Orgao IC_O on IC_O.ID_ProcessoLicitatorio = PL.PKID "
            MontaSqlItensOrgaos &= $" inner join Orgao O on O.ID = IC_O.ID_Orgao and O.dtAno = {glfAnoExercicio}"
        Else
            MontaSqlItensOrgaos &= " INNER JOIN ITEMOBJETO IO on IO.ID_ProcessoLicitatorio = PL.PKID "
            MontaSqlItensOrgaos &= "  INNER JOIN (SELECT dtAnoProcesso, nrProcesso, cdTipoProcesso, dtAnoExercicio, cdOrgaoReduzido"
            MontaSqlItensOrgaos &= "                FROM ORGAOPROCESSO"
            MontaSqlItensOrgaos &= "               GROUP BY dtAnoProcesso, nrProcesso, cdTipoProcesso, dtAnoExercicio, cdOrgaoReduzido) OP"
            MontaSqlItensOrgaos &= "     ON OP.dtAnoProcesso = PL.dtAnoProcesso"
            MontaSqlItensOrgaos &= "    And OP.nrProcesso = PL.nrProcesso"
            MontaSqlItensOrgaos &= "    And OP.dtAnoExercicio = " & glfAnoExercicio
            MontaSqlItensOrgaos &= "  INNER JOIN ORGAO O"
            MontaSqlItensOrgaos &= "     ON O.cdOrgaoReduzido = OP.cdOrgaoReduzido"
            MontaSqlItensOrgaos &= "    And O.dtAno = OP.dtAnoExercicio"
        End If
        ' The header is matched by process and year, not by glfIdRateio, so QT_RATEIO reflects any
        ' header of that year.
        MontaSqlItensOrgaos &= "   LEFT JOIN RATEIO_IO R"
        MontaSqlItensOrgaos &= "     ON R.ID_PROCESSO_LICITATORIO = PL.PKID"
        MontaSqlItensOrgaos &= "    And R.ANO_EXERCICIO = " & glfAnoExercicio

        MontaSqlItensOrgaos &= "   LEFT JOIN RATEIO_IO_MOVIMENTO RM"
        MontaSqlItensOrgaos &= "     ON RM.ID_RATEIO_IO =R.ID"
        MontaSqlItensOrgaos &= "    And RM.CODIGO_ORGAO_REDUZIDO = O.cdOrgaoReduzido"
        If glfProcesso.IsProcessoHomologado Then
            MontaSqlItensOrgaos &= "    And RM.LOTE = IC_I.NUMERO_LOTE"
            MontaSqlItensOrgaos &= "    And RM.ITEM = IC_I.NUMERO_ITEM"
        Else
            MontaSqlItensOrgaos &= "    And RM.LOTE = IO.Lote"
            MontaSqlItensOrgaos &= "    And RM.ITEM = IO.nrItem"
        End If

        MontaSqlItensOrgaos &= "    And RM.TIPO = " & enuSituacaoItemRateioIO.RateioPendenteGravacao

        ' The saldo lookup is limited to the current header and joined through RM, so órgãos
        ' without a pending movement get NULL here.
        MontaSqlItensOrgaos &= "   LEFT JOIN (SELECT LOTE, ITEM, CODIGO_ORGAO_REDUZIDO, SALDO"
        MontaSqlItensOrgaos &= "                FROM RATEIO_IO_MOVIMENTO R"
        MontaSqlItensOrgaos &= "               WHERE ID = (SELECT TOP 1 ID"
        MontaSqlItensOrgaos &= "                             FROM RATEIO_IO_MOVIMENTO"
        MontaSqlItensOrgaos &= "                            WHERE CODIGO_ORGAO_REDUZIDO = R.CODIGO_ORGAO_REDUZIDO"
        MontaSqlItensOrgaos &= "                              And LOTE = R.LOTE"
        MontaSqlItensOrgaos &= "                              And ITEM = R.ITEM"
        MontaSqlItensOrgaos &= "                              And DATA <= " & supRetornaDataSQL(pDtRefSaldo)
        MontaSqlItensOrgaos &= "                              And ID_RATEIO_IO = " & glfIdRateio
        MontaSqlItensOrgaos &= "                            ORDER BY DATA DESC, ID DESC)) AS SALDO"
        MontaSqlItensOrgaos &= "    ON SALDO.CODIGO_ORGAO_REDUZIDO = RM.CODIGO_ORGAO_REDUZIDO"
        MontaSqlItensOrgaos &= "    And SALDO.LOTE = RM.LOTE"
        MontaSqlItensOrgaos &= "    And SALDO.ITEM = RM.ITEM"

        ' The lote/item filter applies to the item table after all joins, narrowing every órgão
        ' row to the requested item.
        MontaSqlItensOrgaos &= "  WHERE PL.PKID = " & glfProcesso.PKID
        If glfProcesso.IsProcessoHomologado Then
            MontaSqlItensOrgaos &= "    And IC_I.NUMERO_LOTE = " & pLote
            MontaSqlItensOrgaos &= "    And IC_I.NUMERO_ITEM = " & pItem
        Else
            MontaSqlItensOrgaos &= "    And IO.LOTE = " & pLote
            MontaSqlItensOrgaos &= "    And IO.NRITEM = " & pItem
        End If
        MontaSqlItensOrgaos &= " ORDER BY QT_RATEIO DESC, CD_ORGAO"
    End Function

    ''' <summary>
    ''' For one órgão under the current header, returns one row per lote/item, keeping a row only
    ''' when the very latest movement (no date limit) has a saldo above 0. The SALDO column instead
    ''' uses the latest movement on or before parData, so the two can differ. Example: saldo 10 on
    ''' day 1 and 4 on day 5 with parData day 3 keeps the row, since 4 &gt; 0, and shows 10.
    ''' QUANTIDADE is a 0 column for callers to fill.
    ''' </summary>
    Private Function MontaSQLRetornaItensSaldoDisponivelPorOrgao(ByVal parCODIGO_ORGAO_REDUZIDO As Integer, ByVal parLote As Integer, ByVal parItem As Integer, ByVal parData As Date) As String
        MontaSQLRetornaItensSaldoDisponivelPorOrgao = Nothing

        MontaSQLRetornaItensSaldoDisponivelPorOrgao &= " SELECT M.LOTE,"
        MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "        M.ITEM,"
        MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "        CAST(P.cdMaterial AS VARCHAR) + ' - ' + CAST(P.dsMaterial AS VARCHAR) AS DS_MATERIAL,"
        MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "        UM.sgUnidadeMedida AS sgUnidadeMedida,"
        MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "        (SELECT TOP 1 M2.SALDO"
        MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "         FROM RATEIO_IO_MOVIMENTO M2"
        MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "         WHERE M2.ID_RATEIO_IO = M.ID_RATEIO_IO"
        MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "           AND M2.LOTE = M.LOTE"
        MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "           AND M2.ITEM = M.ITEM"
        MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "           AND M2.CODIGO_ORGAO_REDUZIDO = M.CODIGO_ORGAO_REDUZIDO"
        MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "           AND M2.DATA <= " & supRetornaDataSQL(parData)
        MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "         ORDER BY M2.DATA DESC, M2.ID DESC) AS SALDO,"
        MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "        0 AS QUANTIDADE "
        MontaSQLRetornaItensSaldoDisponivelPorOrgao &= " FROM RATEIO_IO R"
        MontaSQLRetornaItensSaldoDisponivelPorOrgao &= " INNER JOIN RATEIO_IO_MOVIMENTO M ON(M.ID_RATEIO_IO = R.ID)"
        MontaSQLRetornaItensSaldoDisponivelPorOrgao &= " INNER JOIN PROCESSOLICITATORIO PL ON(PL.PKID = R.ID_PROCESSO_LICITATORIO)"

        If glfProcesso.IsProcessoHomologado Then
            MontaSQLRetornaItensSaldoDisponivelPorOrgao &= " INNER JOIN INSCON_ITEM IC_I ON (IC_I.ID_PROCESSOLICITATORIO = PL.PKID "
            MontaSQLRetornaItensSaldoDisponivelPorOrgao &= " 		AND IC_I.NUMERO_LOTE  = M.LOTE "
            MontaSQLRetornaItensSaldoDisponivelPorOrgao &= " 		AND IC_I.NUMERO_ITEM  = M.ITEM) "
            MontaSQLRetornaItensSaldoDisponivelPorOrgao &= " INNER JOIN Produto P ON (P.cdMaterial = IC_I.CODIGO_MATERIAL ) "
        Else
            MontaSQLRetornaItensSaldoDisponivelPorOrgao &= " INNER JOIN ITEMOBJETO IO ON (IO.dtAnoProcesso = PL.dtAnoProcesso"
            MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "                          AND IO.cdTipoProcesso = PL.cdTipoProcesso"
            MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "                          AND IO.nrProcesso = PL.nrProcesso"
            MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "                          AND IO.Lote = M.LOTE"
            MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "                          AND IO.nrItem = M.ITEM)"
            MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "  INNER JOIN Produto P ON (P.cdMaterial = IO.cdMaterial)"
        End If

        MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "  INNER JOIN UnidadeMedida UM ON (UM.cdUnidadeMedida = P.cdUnidadeMedida)"
        MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "  WHERE R.ID = " & glfIdRateio
        MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "    AND M.CODIGO_ORGAO_REDUZIDO = " & parCODIGO_ORGAO_REDUZIDO

        ' Zero or negative lote and item values add no filter, which is how the default indexer
        ' lists every item.
        If parLote > 0 Then
            MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "    AND M.LOTE = " & parLote
        End If

        If parItem > 0 Then
            MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "    AND M.ITEM = " & parItem
        End If

        ' This positivity test ignores parData and looks at the newest movement overall.
        MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "    AND (SELECT TOP 1 M2.SALDO"
        MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "         FROM RATEIO_IO_MOVIMENTO M2"
        MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "         WHERE M2.ID_RATEIO_IO = M.ID_RATEIO_IO"
        MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "           AND M2.LOTE = M.LOTE"
        MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "           AND M2.ITEM = M.ITEM"
        MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "           AND M2.CODIGO_ORGAO_REDUZIDO = M.CODIGO_ORGAO_REDUZIDO"
        MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "         ORDER BY M2.DATA DESC, M2.ID DESC) > 0"
        ' Pins M to the newest movement of each órgão/lote/item so each pair yields a single row.
        MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "    AND M.ID = (SELECT TOP 1 M2.ID"
        MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "                FROM RATEIO_IO_MOVIMENTO M2"
        MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "                WHERE M2.ID_RATEIO_IO = M.ID_RATEIO_IO"
        MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "                  AND M2.CODIGO_ORGAO_REDUZIDO = M.CODIGO_ORGAO_REDUZIDO"
        MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "                  AND M2.LOTE = M.LOTE"
        MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "                  AND M2.ITEM = M.ITEM"
        MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "                ORDER BY M2.DATA DESC, M2.ID DESC)"
        MontaSQLRetornaItensSaldoDisponivelPorOrgao &= "  ORDER BY M.LOTE, M.ITEM"
    End Function

    ''' <summary>
    ''' Writes glfItens back, so it must be loaded through Itens, with ORGAOS filled, before the
    ''' call. Without a header, one is created only when some item is pending; otherwise it returns
    ''' False and writes nothing. Altered and pending items lose all their movements, and pending
    ''' items then get one new movement per órgão row. Every item is logged. It returns False at the
    ''' first failed statement, leaving statements already run in place.
    ''' </summary>
    Public Function Grava() As Boolean
        Try
            Grava = False

            If glfIdRateio = 0 Then
                ' Only a pending item justifies creating a header; the MoveFirst below restarts
                ' the scan from the first row.
                If glfItens.Locate("ST_ITEM", enuSituacaoItemRateioIO.RateioPendenteGravacao) Then

                    If Not supExecutaSQL(Nothing & _
                    " INSERT INTO RATEIO_IO " & _
                    "     (ID_PROCESSO_LICITATORIO " & _
                    "     ,ANO_EXERCICIO)" & _
                    " VALUES " & _
                    "     (" & glfProcesso.PKID & _
                    "     ," & glfAnoExercicio & ")") Then
                        Exit Function
                    End If
                    ' Reads the identity value generated by the insert so the movements below can
                    ' point to the new header.
                    glfIdRateio = supValorSQL("SELECT @@IDENTITY ID ")
                Else
                    Exit Function
                End If
            End If

            glfItens.MoveFirst()
            Do While Not glfItens.EOF
                ' Altered items only have their movements deleted here; new rows are inserted for
                ' pending items alone.
                If glfItens.Fields("ST_ITEM").AsInteger = enuSituacaoItemRateioIO.RateioAlterado Or _
                   glfItens.Fields("ST_ITEM").AsInteger = enuSituacaoItemRateioIO.RateioPendenteGravacao Then
                    ' Removes every movement of this lote/item under the header, of any type, so a
                    ' re-saved item does not end up with duplicate rows.
                    If Not supExecutaSQL(Nothing & _
                    " DELETE FROM RATEIO_IO_MOVIMENTO " & _
                    "  WHERE ID_RATEIO_IO = " & glfIdRateio & _
                    "    AND LOTE = " & glfItens.Fields("NR_LOTE").AsInteger & _
                    "    AND ITEM = " & glfItens.Fields("NR_ITEM").AsInteger) Then
                        Exit Function
                    End If
                    If glfItens.Fields("ST_ITEM").AsInteger = enuSituacaoItemRateioIO.RateioPendenteGravacao Then
                        CContainer(glfItens.Fields("ORGAOS").AsObject).MoveFirst()
                        Do While Not CContainer(glfItens.Fields("ORGAOS").AsObject).EOF
                            ' Inserts each órgão row, zero quantities included, with QUANTIDADE
                            ' and SALDO both set to QT_RATEIO, so the starting balance equals the
                            ' share. Example: a share of 25 stores 25 and 25.
                            If Not supExecutaSQL(Nothing & _
                            " INSERT INTO RATEIO_IO_MOVIMENTO " & _
                            "  (ID_RATEIO_IO" & _
                            "  ,LOTE" & _
                            "  ,ITEM" & _
                            "  ,TIPO" & _
                            "  ,CODIGO_ORGAO_REDUZIDO" & _
                            "  ,DATA" & _
                            "  ,QUANTIDADE" & _
                            "  ,SALDO)" & _
                            " VALUES " & _
                            "  (" & glfIdRateio & _
                            "  ," & glfItens.Fields("NR_LOTE").AsInteger & _
                            "  ," & glfItens.Fields("NR_ITEM").AsInteger & _
                            "  ," & 1 & _
                            "  ," & CContainer(glfItens.Fields("ORGAOS").AsObject).Fields("CD_ORGAO_RED").AsInteger & _
                            "  ," & fugAjustaCampoSQL(ByVal6(glfItens.Fields("DATA").AsDate), enuContainerDataType.Date, False) & _
                            "  ," & fugAjustaCampoSQL(ByVal6(CContainer(glfItens.Fields("ORGAOS").AsObject).Fields("QT_RATEIO").AsCurrency), enuContainerDataType.Currency, False) & _
                            "  ," & fugAjustaCampoSQL(ByVal6(CContainer(glfItens.Fields("ORGAOS").AsObject).Fields("QT_RATEIO").AsCurrency), enuContainerDataType.Currency, False) & ")") Then
                                Exit Function
                            End If
                            CContainer(glfItens.Fields("ORGAOS").AsObject).MoveNext()
                        Loop
                    End If

                End If
                ' Logs every item, saved or not, with its lote, item and state; a logging failure
                ' also stops the save and returns False.
                If Not supLogAtualizacao(glfOpcaoMenu, "INC - Rateio de Itens entre Órgãos - ID_PROCESSO = " & glfProcesso.PKID & "; " & _
                                                       "dtAnoProcesso = " & glfProcesso.DtAnoProcesso & "; " & _
                                                       "nrProcesso = " & glfProcesso.NrProcesso & "; " & _
                                                       "Lote = " & glfItens.Fields("NR_LOTE").AsInteger() & "; " & _
                                                       "Item = " & glfItens.Fields("NR_ITEM").AsInteger() & "; " & _
                                                       "Situacao = " & glfItens.Fields("ST_ITEM").AsInteger()) Then
                    Exit Function
                End If
                glfItens.MoveNext()
            Loop

            ' Reached only after every item has been written and logged.
            Grava = True
        Catch ex As Exception
            ' Exceptions go to the shared error handler, and the method returns the False set at
            ' entry.
            Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Deletes the header's movements before the header itself so no movement is left pointing at a
    ''' removed header, then logs the deletion. glfIdRateio is reset to 0 only after all three steps
    ''' succeed, which makes ExisteRateio return False afterwards.
    ''' </summary>
    Public Function Exclui() As Boolean
        Try
            Exclui = False
            If Not supExecutaSQL(Nothing & _
            "DELETE FROM RATEIO_IO_MOVIMENTO WHERE ID_RATEIO_IO = " & glfIdRateio) Then
                Exit Function
            End If
            If Not supExecutaSQL(Nothing & _
            "DELETE FROM RATEIO_IO WHERE ID = " & glfIdRateio) Then
                Exit Function
            End If
            If Not supLogAtualizacao(glfOpcaoMenu, "EXC - Rateio de Itens entre Órgãos - ID_PROCESSO = " & glfProcesso.PKID & "; " & _
                                                   "dtAnoProcesso = " & glfProcesso.DtAnoProcesso & "; " & _
                                                   "nrProcesso = " & glfProcesso.NrProcesso) Then
                Exit Function
            End If

            Exclui = True
            glfIdRateio = 0
        Catch ex As Exception
            Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Builds and shows the report as of pDtReferencia: item rows from MontaSQLItens and, for each
    ''' item, its órgão rows with CD_ORGAO formatted by the year's órgão mask. Both containers go to
    ''' the report under fixed names; the órgão rows carry their parent's ITEM_Id, which links them
    ''' to items.
    ''' </summary>
    Public Sub Imprime(ByVal pDtReferencia As Date)
        Dim rel As New clsRelatorioStimulsoftLC("LCRateioItemOrgao.mrt")
        Dim nrMascaraOrgao As String = ""
        Dim parConItens As New clsContainer
        Dim parConOrgaos As New clsContainer
        Try
            nrMascaraOrgao = ProcuraMascaraOrgao(glfAnoExercicio)
            rel.MontaCabecalho("Rateio de Itens entre Órgãos")
            rel.MontaXmlProcessoPorSql(glfProcesso.NrProcesso, glfProcesso.DtAnoProcesso, , glfProcesso.EhRegistroPreco)

            ' The reference date is passed as year-month-day with a midnight time.
            rel.ConfiguraVariavel("dtGeracao", Format6(pDtReferencia, "YYYY-MM-DD") & " 00:00")
            rel.ConfiguraVariavel("inHomologado", If(glfProcesso.ProcessoHomologado, "true", "false"))
            rel.ConfiguraVariavel("nrCasasDecimaisQtde", glbMascaraQtdeMaterial.NrCasasDecimais)

            parConItens.LoadFromSQL(MontaSQLItens(pDtReferencia))

            parConItens.MoveFirst()
            Do While Not parConItens.EOF
                ' Same index linkage as in Itens: the item's position becomes ITEM_Id and is
                ' passed on to its órgão rows.
                parConItens.Fields("ITEM_Id").AsInteger = parConItens.Index
                parConOrgaos.LoadFromSQL(MontaSqlItensOrgaos(pDtReferencia, parConItens.Fields("NR_LOTE").AsInteger, parConItens.Fields("NR_ITEM").AsInteger, parConItens.Fields("ITEM_Id").AsInteger), , , True)
                parConOrgaos.MoveFirst()
                Do While Not parConOrgaos.EOF
                    parConOrgaos.Fields("CD_ORGAO").AsString = supEditaMascara(parConOrgaos.Fields("CD_ORGAO").AsString, nrMascaraOrgao)
                    parConOrgaos.MoveNext()
                Loop
                parConItens.MoveNext()
            Loop
            parConItens.Name = "ITENS"
            parConOrgaos.Name = "ORGAOS"
            rel.AdicionaContainer("XML_ITENS", parConItens)
            rel.AdicionaContainer("XML_ORGAOS", parConOrgaos)
            rel.MostraRelatorio()
        Catch ex As Exception
            Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks whether subtracting pQtValidar from the SALDO of later movements of this
    ''' órgão/lote/item would leave any of them negative after rounding to the configured decimals.
    ''' It reports the earliest such movement and returns False; otherwise it returns True. Example:
    ''' later saldos of 12 and 5 with 8 to validate give 5 − 8 = −3, so the message shows −3. If the
    ''' query fails, no Return runs and the result is False.
    ''' </summary>
    Public Function ValidaMovimentosFuturos(ByVal pCdOrgaoRed As Integer, ByVal pLote As Int32, ByVal pItem As Int32, ByVal pDtReferencia As Date, ByVal pQtValidar As Decimal, ByVal pIdRateioIOMovimento As Integer) As Boolean
        Dim sql As String = Nothing
        sql &= " SELECT TOP 1 DATA,TIPO,ROUND(SALDO - " & fugAjustaCampoSQL(pQtValidar, enuContainerDataType.Currency, False) & "," & glbMascaraQtdeMaterial.NrCasasDecimais & ") as SALDO"
        sql &= "   FROM RATEIO_IO_MOVIMENTO"
        sql &= "  WHERE ID_RATEIO_IO = " & glfIdRateio
        ' Id 0 means the movement is not saved yet, so only later dates count; with an id,
        ' same-day movements with a higher ID also count as later.
        If pIdRateioIOMovimento = 0 Then
            sql &= " AND DATA > " & fugAjustaCampoSQL(pDtReferencia, enuContainerDataType.Date, False)
        Else
            sql &= " AND (DATA > " & fugAjustaCampoSQL(pDtReferencia, enuContainerDataType.Date, False)
            sql &= "      OR (DATA = " & fugAjustaCampoSQL(pDtReferencia, enuContainerDataType.Date, False) & " AND ID > " & pIdRateioIOMovimento & " )"
            sql &= "     ) "
        End If

        sql &= " AND LOTE = " & pLote
        sql &= " AND ITEM = " & pItem
        sql &= " AND CODIGO_ORGAO_REDUZIDO = " & pCdOrgaoRed
        ' The same rounded expression appears in SELECT and WHERE, so the reported value is
        ' exactly the one that failed the test.
        sql &= " AND (ROUND(SALDO - " & fugAjustaCampoSQL(pQtValidar, enuContainerDataType.Currency, False) & " ," & glbMascaraQtdeMaterial.NrCasasDecimais & ")) < 0"
        sql &= " ORDER BY DATA,ID"

        Dim r As Object
        If supConsultaSQL(sql, , , r) Then
            If Not r.EOF Then
                supSMsgBox("O saldo do Lote " & pLote & ", Item " & pItem & ", Órgão " & funProcuradsOrgao(glfAnoExercicio, pCdOrgaoRed) & " ficará negativo (" & r("SALDO").Value & ") no dia " & CDate(r("DATA").Value) & ", devido a movimentação ocorrida nesta data.", enuMsgBoxStyle.Exclamation)
                r.Close()
                Return False
            Else
                r.Close()
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' Shifts the SALDO of every later movement of this órgão/lote/item by pQuantidade, adding or
    ''' subtracting as pSoma says, rounded to the configured decimals. It uses the same later-than
    ''' rule as ValidaMovimentosFuturos, which is the check to run before a subtraction. It has no
    ''' declared return type, so it returns Object holding True only when the update executed.
    ''' </summary>
    Public Function AtualizaSaldoMovimentosFuturos(ByVal pCdOrgaoRed As Integer, ByVal pLote As Int32, ByVal pItem As Int32, ByVal pDtReferencia As Date, ByVal pQuantidade As Decimal, ByVal pSoma As Boolean, pId As Integer)
        Dim sql As String = Nothing

        AtualizaSaldoMovimentosFuturos = False

        sql &= " UPDATE M"
        sql &= "    SET SALDO = ROUND(SALDO " & If(pSoma, "+ ", "- ") & fugAjustaCampoSQL(pQuantidade, enuContainerDataType.Currency, False) & "," & glbMascaraQtdeMaterial.NrCasasDecimais & ")"
        sql &= "   FROM RATEIO_IO_MOVIMENTO M"
        sql &= "  WHERE ID_RATEIO_IO = " & glfIdRateio
        sql &= "    AND M.Lote = " & pLote
        sql &= "    AND M.ITEM = " & pItem
        sql &= "    AND M.CODIGO_ORGAO_REDUZIDO = " & pCdOrgaoRed
        If pId = 0 Then
            sql &= "    AND M.DATA > " & fugAjustaCampoSQL(pDtReferencia, enuContainerDataType.Date, False)
        Else
            sql &= "    AND (M.DATA > " & fugAjustaCampoSQL(pDtReferencia, enuContainerDataType.Date, False)
            sql &= "      OR (DATA = " & fugAjustaCampoSQL(pDtReferencia, enuContainerDataType.Date, False) & " AND ID > " & pId & "  ))"
        End If

        'Não adicionar validação há partir de saldos negativos

        If supExecutaSQL(sql) Then
            AtualizaSaldoMovimentosFuturos = True
        End If
    End Function

    ''' <summary>
    ''' Checks the in-memory header id only, with no query, so it reflects the last Inicializa,
    ''' Grava or Exclui.
    ''' </summary>
    Public Function ExisteRateio() As Boolean
        Return (glfIdRateio > 0)
    End Function
    ''' <summary>
    ''' Queries the database, independent of glfIdRateio, for an allocation-type movement of the
    ''' lote under any header of this process and year; pItem 0 accepts any item of the lot. Errors
    ''' are handled and leave False.
    ''' </summary>
    Public Function ExisteRateioPorItem(ByVal pLote As Int32, ByVal pItem As Int32) As Boolean
        Dim sql As String = ""
        ExisteRateioPorItem = False
        Try
            sql = Nothing
            sql &= " SELECT R.ID FROM RATEIO_IO R "
            sql &= "  INNER JOIN RATEIO_IO_MOVIMENTO RM"
            sql &= "     ON RM.ID_RATEIO_IO = R.ID"
            sql &= "  WHERE R.ID_PROCESSO_LICITATORIO = " & glfProcesso.PKID
            sql &= "    AND R.ANO_EXERCICIO = " & glfAnoExercicio
            sql &= "    AND RM.LOTE = " & pLote
            If pItem <> 0 Then
                sql &= " AND RM.ITEM = " & pItem
            End If
            sql &= "    AND RM.TIPO = " & enuTipoMovimentoRateioIO.RateioIO

            ' Only the first returned ID is compared with 0.
            ExisteRateioPorItem = supValorSQL(sql, , , "ID") > 0

        Catch ex As Exception
            Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Date of the allocation-type movement of a lote/item for this process and year. The sentinel
    ''' date assigned first is returned when nothing is found or the query fails. When DISTINCT
    ''' yields several dates, the first row read is returned, and the query sets no order.
    ''' </summary>
    Public Function DataRateioItem(ByVal pLote As Int32, ByVal pItem As Int32) As Date
        Dim r As Object

        Try
            DataRateioItem = #12/30/1899#
            If Not supConsultaSQL(Nothing & _
            " SELECT DISTINCT RM.DATA " & _
            "   FROM RATEIO_IO R " & _
            "  INNER JOIN RATEIO_IO_MOVIMENTO RM" & _
            "     ON RM.ID_RATEIO_IO = R.ID" & _
            "  WHERE R.ID_PROCESSO_LICITATORIO = " & glfProcesso.PKID & _
            "    AND R.ANO_EXERCICIO = " & glfAnoExercicio & _
            "    AND RM.LOTE = " & pLote & _
            "    AND RM.ITEM = " & pItem & _
            "    AND RM.TIPO = " & enuTipoMovimentoRateioIO.RateioIO _
            , , , r) Then
                Exit Function
            End If
            If Not r.eof Then
                DataRateioItem = CDate(r("DATA").Value)
                r.Close()
                Exit Function
            End If
            r.Close()
        Catch ex As Exception
            Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Function

    ''' <summary>
    ''' True when the highest exercise year among this process's headers exceeds pAnoExercicio.
    ''' Example: headers for years N and N+1 checked with N give True, and checked with N+1 give
    ''' False.
    ''' </summary>
    Public Function PossuiRateioExercicioPosterior(ByVal pAnoExercicio As Int16) As Boolean
        Return supValorSQL(Nothing & _
        " SELECT TOP 1 ANO_EXERCICIO " & _
        "   FROM RATEIO_IO" & _
        "  WHERE ID_PROCESSO_LICITATORIO = " & glfProcesso.PKID & _
        "  ORDER BY ANO_EXERCICIO DESC" _
        , , , "ANO_EXERCICIO") > pAnoExercicio
    End Function
End Class
