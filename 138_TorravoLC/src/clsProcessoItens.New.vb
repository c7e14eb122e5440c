' Loads a bidding process's items and their related rows into shared containers and writes them
' back, keyed by the process held in glfIProcesso (year, number, type, and PKID for the price
' tables and ME/EPP split). Inicializa must run first: it fills glfLote, glfItemObjeto,
' glfItemDespesa, glfItemContaExtra, glfItemObjetoTipoObraServico, glfItemTabelaPrecoProcesso and
' the ME/EPP list, and keeps a copy of the items in glfItemObjetoBkp. GravaItemObjeto updates
' items that already have an ID and inserts the others. The link writers delete the process's rows
' and insert the container's. Every method shows the translated error in a message box and reports
' failure as False instead of rethrowing.
Imports System.Collections.Generic
Imports SULibrary

''' <summary>
''' Loading and writing of the process's items (ITEMOBJETO, by the columns of the USP_IO procedure
''' in Ixdetor.Comum.vb), their expense links (ITEMDESPESA, by USP_ID's), their off-budget account
''' links (ITEMCONTAEXTRA), their works kinds (ITEMOBJETO_TIPO_OBRA_SERVICO), the lots split for
''' ME/EPP and the prices of the process's price tables. Each Grava replaces what the process has
''' stored with the containers' rows; each Exclui removes the process's rows.
''' </summary>
Partial Public Class clsProcessoItens

    ''' <summary>
    ''' Reads the process's lots, items (with their product's names and unit, their execution code
    ''' and total), expense and account links, works kinds, price tables and ME/EPP split. The items
    ''' read are kept aside, so GravaItemObjeto can tell the items removed since.
    ''' </summary>
    Public Sub Inicializa() Implements IProcessoItens.Inicializa

        ' One recordset variable is reused by every query below; each successful query refills it
        ' before the matching container loads from it.
        Dim rs As VBLibrary.DAORecordset = Nothing

        Try
            ' Every query filters on dtAnoProcesso, nrProcesso and cdTipoProcesso, except the
            ' price-table query, which filters on the process's PKID.
            With glfIProcesso

                ' DISTINCT gives one row per lot only while all of a lot's items share the same
                ' name, limit, quota and exclusive flag; a lot whose items differ in any of these
                ' comes back once per distinct combination.
                If supConsultaSQLParametros("SELECT DISTINCT Lote, nmLote, vlLimiteLote, PERCENTUAL_COTA, LOTE_EXCLUSIVO_ME_EPP" &
                                            "  FROM ITEMOBJETO" &
                                            " WHERE dtAnoProcesso = ? AND nrProcesso = ? AND cdTipoProcesso = ?" &
                                            " ORDER BY Lote", Nothing, rs, .dtAnoProcesso, .nrProcesso, .cdTipoProcesso) Then
                    ' A container is loaded only when its query call reports success; otherwise it
                    ' keeps whatever it held before.
                    glfLote.LoadFromRecordset(rs)
                End If

                ' vlTotalItem is computed in SQL, e.g. quantity 10 at a quote of 2.50 gives 25.00,
                ' and is null if either operand is null. The LEFT JOINs keep items with no product
                ' or execution kind. daMaterial is read here so GravaItemObjeto can fall back to
                ' it when an item has no daItemObjeto.
                If supConsultaSQLParametros("SELECT IO.*, P.daMaterial, P.dsMaterial, UM.sgUnidadeMedida, UM.dsUnidadeMedida," &
                                            "       TE.CODIGO AS CODIGO_TIPO_EXECUCAO, IO.qtItemObjeto * IO.vlCotacaoItem AS vlTotalItem" &
                                            "  FROM ITEMOBJETO IO" &
                                            "  LEFT JOIN PRODUTO P ON P.cdMaterial = IO.cdMaterial" &
                                            "  LEFT JOIN UNIDADEMEDIDA UM ON UM.cdUnidadeMedida = P.cdUnidadeMedida" &
                                            "  LEFT JOIN TIPO_EXECUCAO TE ON TE.ID = IO.ID_TIPO_EXECUCAO" &
                                            " WHERE IO.dtAnoProcesso = ? AND IO.nrProcesso = ? AND IO.cdTipoProcesso = ?" &
                                            " ORDER BY IO.Lote, IO.nrItem", Nothing, rs, .dtAnoProcesso, .nrProcesso, .cdTipoProcesso) Then
                    glfItemObjeto.LoadFromRecordset(rs)
                    ' The backup is taken right after loading, so it matches what is stored;
                    ' GravaItemObjeto compares against it and refreshes it after a successful
                    ' save.
                    glfItemObjetoBkp.LoadFromContainer(glfItemObjeto)
                End If

                ' VALOR_ESTIMADO is aliased to VL_ESTIMADO, and GravaItemDespesa reads that alias
                ' back and writes it into VALOR_ESTIMADO. dsDespesa comes from the process's
                ' expense row with the same year, expense, source and application codes.
                If supConsultaSQLParametros("SELECT ID.Lote, ID.nrItem, ID.cdMaterial, ID.dtAnoExercicio, ID.cdDespesa, ID.cdFonteRecurso," &
                                            "       ID.cdAplicacao, ID.qtdeItem, ID.qtPedidoEmpenho, ID.idAjuste, ID.VALOR_ESTIMADO AS VL_ESTIMADO," &
                                            "       PD.dsDespesa" &
                                            "  FROM ITEMDESPESA ID" &
                                            "  LEFT JOIN PROCESSODESPESA PD ON PD.dtAnoProcesso = ID.dtAnoProcesso AND PD.nrProcesso = ID.nrProcesso" &
                                            "   AND PD.cdTipoProcesso = ID.cdTipoProcesso AND PD.dtAnoExercicio = ID.dtAnoExercicio" &
                                            "   AND PD.cdDespesa = ID.cdDespesa AND PD.cdFonteRecurso = ID.cdFonteRecurso AND PD.cdAplicacao = ID.cdAplicacao" &
                                            " WHERE ID.dtAnoProcesso = ? AND ID.nrProcesso = ? AND ID.cdTipoProcesso = ?" &
                                            " ORDER BY ID.Lote, ID.nrItem", Nothing, rs, .dtAnoProcesso, .nrProcesso, .cdTipoProcesso) Then
                    glfItemDespesa.LoadFromRecordset(rs)
                End If

                ' dsRecurso comes from the matching off-budget account row by UG and account. The
                ' modality code is not read, because GravaItemContaExtra takes it from the
                ' process.
                If supConsultaSQLParametros("SELECT ICE.Lote, ICE.nrItem, ICE.cdMaterial, ICE.cdUG, ICE.cdConta, PEO.dsRecurso, ICE.qtdeItem, ICE.VL_ESTIMADO" &
                                            "  FROM ITEMCONTAEXTRA ICE" &
                                            "  LEFT JOIN PROCESSOEXTRAORCAMENTARIO PEO ON PEO.dtAnoProcesso = ICE.dtAnoProcesso AND PEO.nrProcesso = ICE.nrProcesso" &
                                            "   AND PEO.cdTipoProcesso = ICE.cdTipoProcesso AND PEO.cdUG = ICE.cdUG AND PEO.cdConta = ICE.cdConta" &
                                            " WHERE ICE.dtAnoProcesso = ? AND ICE.nrProcesso = ? AND ICE.cdTipoProcesso = ?" &
                                            " ORDER BY ICE.Lote, ICE.nrItem", Nothing, rs, .dtAnoProcesso, .nrProcesso, .cdTipoProcesso) Then
                    glfItemContaExtra.LoadFromRecordset(rs)
                End If

                ' This table uses upper-case column names; GravaItemObjetoTipoObraServico reads
                ' LOTE, NR_ITEM, CD_MATERIAL and the two FKs under these same names.
                If supConsultaSQLParametros("SELECT * FROM ITEMOBJETO_TIPO_OBRA_SERVICO" &
                                            " WHERE DT_ANO_PROCESSO = ? AND NR_PROCESSO = ? AND CD_TIPO_PROCESSO = ?", Nothing, rs, .dtAnoProcesso, .nrProcesso, .cdTipoProcesso) Then
                    glfItemObjetoTipoObraServico.LoadFromRecordset(rs)
                End If

                ' Only PKID and VL_ESTIMADO are used when saving; GravaItemTabelaPrecoProcesso
                ' updates existing rows by PKID and never inserts or deletes them.
                If supConsultaSQLParametros("SELECT PKID, NR_LOTE, FK_TABELA_PRECO, VL_ESTIMADO FROM TABELA_PRECO_PROCESSO" &
                                            " WHERE FK_PROCESSO_LICITATORIO = ?", Nothing, rs, .PKID) Then
                    glfItemTabelaPrecoProcesso.LoadFromRecordset(rs)
                End If

                ' The ME/EPP split list is filled by its service from the process's PKID, not from
                ' a recordset.
                clsRateioLoteItemExclusivoProcessoService.Inicializa(glfListaRateioLoteExclusivoMeEpp, .PKID)

            End With

        Catch ex As Exception
            ' An exception stops the remaining loads; the containers loaded before it keep their
            ' new contents.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Removes the items dropped since they were read, then writes every item: an item with an ID
    ''' is updated, a new one inserted (and takes the ID it got). The rows written become the ones
    ''' read.
    ''' </summary>
    Public Function GravaItemObjeto() As Boolean Implements IProcessoItens.GravaItemObjeto

        Try
            ' Runs before any write; if it fails, nothing is updated or inserted and the backup is
            ' left unchanged.
            If Not funIdentificaInclusaoExclusaoItemObjeto() Then Return False

            ' A field the items lack (a column of a later version) is written as null.
            Dim V As Func(Of String, Object) = Function(nome) If(glfItemObjeto.FieldExists(nome) AndAlso Not IsDBNull(glfItemObjeto.FieldByName(nome).Value), glfItemObjeto.FieldByName(nome).Value, Nothing)

            With glfItemObjeto
                .MoveFirst()
                Do While Not .EOF

                    ' The thirty values follow the order of the UPDATE's SET list and of the
                    ' INSERT's columns after the six key columns, so any column added must go in
                    ' the same position in all three. If(V(x), default) uses the default only when
                    ' V gives Nothing (a missing field or a DBNull value): a null qtMinima is
                    ' written as 0, a null inFracassado as "N", a null description falls back to
                    ' the product's daMaterial, and a null term falls back to the process's
                    ' dsPrazoExecucao. The execution kind is passed through
                    ' funRetornaIDTipoExecucao using the CODIGO read by Inicializa's join, and the
                    ' result goes into ID_TIPO_EXECUCAO.
                    Dim valores As Object() = {V("nmLote"), V("dsItemObjeto"), If(V("daItemObjeto"), V("daMaterial")),
                                               V("qtItemObjeto"), If(V("qtMinima"), 0), V("vlCotacaoItem"),
                                               If(V("dsPrazoExecucaoItem"), glfIProcesso.dsPrazoExecucao), V("vlLimiteLances"),
                                               If(V("inFracassado"), "N"), V("vlLimiteLote"), V("cdTipoEntregaProduto"),
                                               V("TP_QUANTIDADE"), V("QT_MAXIMAITEM"), V("QT_MINIMAITEM"),
                                               V("DT_REFERENCIA_VALOR_ESTIMADO"), V("PC_BDI_ESTIMADO"), V("PC_ENCARGO_SOCIAL_ESTIMADO"),
                                               V("CD_FONTE_REFERENCIA"), V("FK_FONTE_REFERENCIA"), V("DS_LOCAL_OBRA_SERVICO"),
                                               V("DS_LONGITUDE"), V("DS_LATITUDE"), V("CD_REGIME_CONTRATACAO"),
                                               V("inLC123_06"), V("PERCENTUAL_COTA"),
                                               funRetornaIDTipoExecucao(.FieldByName("CODIGO_TIPO_EXECUCAO").AsInteger), glfIProcesso.PKID,
                                               V("NR_SEQUENCIA_PLANILHA_ORCAMENTARIA"), V("LOTE_EXCLUSIVO_ME_EPP"),
                                               V("NR_SEQUENCIA_TCE")}

                    ' An ID above zero marks a row already stored. A new row has no ID yet, which
                    ' AsInteger is taken to give as zero, so it takes the insert branch.
                    If .FieldByName("ID").AsInteger > 0 Then
                        ' The row's ID is appended last so it fills the WHERE placeholder after
                        ' the thirty SET values.
                        If Not supExecutaSQLParametros("UPDATE ITEMOBJETO SET nmLote = ?, dsItemObjeto = ?, daItemObjeto = ?, qtItemObjeto = ?, qtMinima = ?," &
                                                       " vlCotacaoItem = ?, dsPrazoExecucaoItem = ?, vlLimiteLances = ?, inFracassado = ?, vlLimiteLote = ?," &
                                                       " cdTipoEntregaProduto = ?, TP_QUANTIDADE = ?, QT_MAXIMAITEM = ?, QT_MINIMAITEM = ?," &
                                                       " DT_REFERENCIA_VALOR_ESTIMADO = ?, PC_BDI_ESTIMADO = ?, PC_ENCARGO_SOCIAL_ESTIMADO = ?, CD_FONTE_REFERENCIA = ?," &
                                                       " FK_FONTE_REFERENCIA = ?, DS_LOCAL_OBRA_SERVICO = ?, DS_LONGITUDE = ?, DS_LATITUDE = ?, CD_REGIME_CONTRATACAO = ?," &
                                                       " inLC123_06 = ?, PERCENTUAL_COTA = ?, ID_TIPO_EXECUCAO = ?, ID_PROCESSOLICITATORIO = ?," &
                                                       " NR_SEQUENCIA_PLANILHA_ORCAMENTARIA = ?, LOTE_EXCLUSIVO_ME_EPP = ?, NR_SEQUENCIA_TCE = ?" &
                                                       " WHERE ID = ?", Nothing, valores.Concat({.FieldByName("ID").AsInteger}).ToArray()) Then Return False
                    Else
                        ' The key's order (year, number, lot, item, material, type) matches both
                        ' the INSERT's first six columns and the lookup's WHERE clause, so the
                        ' same array serves both.
                        Dim chave As Object() = {glfIProcesso.dtAnoProcesso, glfIProcesso.nrProcesso, .FieldByName("Lote").AsInteger, .FieldByName("nrItem").AsInteger,
                                                 .FieldByName("cdMaterial").AsInteger, glfIProcesso.cdTipoProcesso}
                        ' The parameters are the six key values followed by the thirty values,
                        ' filling the 36 placeholders in column order.
                        If Not supExecutaSQLParametros("INSERT INTO ITEMOBJETO (dtAnoProcesso, nrProcesso, Lote, nrItem, cdMaterial, cdTipoProcesso," &
                                                       " nmLote, dsItemObjeto, daItemObjeto, qtItemObjeto, qtMinima, vlCotacaoItem, dsPrazoExecucaoItem," &
                                                       " vlLimiteLances, inFracassado, vlLimiteLote, cdTipoEntregaProduto, TP_QUANTIDADE, QT_MAXIMAITEM, QT_MINIMAITEM," &
                                                       " DT_REFERENCIA_VALOR_ESTIMADO, PC_BDI_ESTIMADO, PC_ENCARGO_SOCIAL_ESTIMADO, CD_FONTE_REFERENCIA," &
                                                       " FK_FONTE_REFERENCIA, DS_LOCAL_OBRA_SERVICO, DS_LONGITUDE, DS_LATITUDE, CD_REGIME_CONTRATACAO, inLC123_06," &
                                                       " PERCENTUAL_COTA, ID_TIPO_EXECUCAO, ID_PROCESSOLICITATORIO, NR_SEQUENCIA_PLANILHA_ORCAMENTARIA," &
                                                       " LOTE_EXCLUSIVO_ME_EPP, NR_SEQUENCIA_TCE)" &
                                                       " VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)",
                                                       Nothing, chave.Concat(valores).ToArray()) Then Return False
                        ' The generated ID is read back by the six-column key and stored in the
                        ' row, so a later save of the same container updates it instead of
                        ' inserting it again. This relies on the key matching a single row.
                        .FieldByName("ID").Value = supValorSQLParametros("SELECT ID FROM ITEMOBJETO WHERE dtAnoProcesso = ? AND nrProcesso = ? AND Lote = ? AND nrItem = ?" &
                                                                         " AND cdMaterial = ? AND cdTipoProcesso = ?", Nothing, chave)
                    End If

                    ' Each write method leaves its container positioned at EOF after the loop.
                    .MoveNext()
                Loop
            End With

            ' Only reached when every row was written; a failure mid-loop returns False with the
            ' earlier rows already saved and the old backup still in place.
            glfItemObjetoBkp.LoadFromContainer(glfItemObjeto)
            Return True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Replaces the process's item x expense links with the container's (one ITEMDESPESA row each).
    ''' </summary>
    Public Function GravaItemDespesa() As Boolean Implements IProcessoItens.GravaItemDespesa

        Try
            ' Passing True limits the delete to this process type, so links of another type with
            ' the same year and number are kept.
            If Not ExcluiItemDespesa(True) Then Return False

            With glfItemDespesa
                .MoveFirst()
                Do While Not .EOF
                    ' qtPedidoEmpenho, idAjuste and VL_ESTIMADO go through CampoOuPadrao, so a
                    ' container without those fields still saves with zeros. An empty container
                    ' leaves the process with no expense links.
                    If Not supExecutaSQLParametros("INSERT INTO ITEMDESPESA (dtAnoProcesso, nrProcesso, cdTipoProcesso, Lote, nrItem, cdMaterial, cdDespesa," &
                                                   " cdFonteRecurso, cdAplicacao, dtAnoExercicio, qtdeItem, qtPedidoEmpenho, idAjuste, VALOR_ESTIMADO)" &
                                                   " VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)", Nothing,
                                                   glfIProcesso.dtAnoProcesso, glfIProcesso.nrProcesso, glfIProcesso.cdTipoProcesso,
                                                   .FieldByName("Lote").AsInteger, .FieldByName("nrItem").AsInteger, .FieldByName("cdMaterial").AsInteger,
                                                   .FieldByName("cdDespesa").AsInteger, .FieldByName("cdFonteRecurso").AsInteger, .FieldByName("cdAplicacao").AsInteger,
                                                   .FieldByName("dtAnoExercicio").AsInteger, .FieldByName("qtdeItem").AsCurrency,
                                                   CampoOuPadrao(glfItemDespesa, "qtPedidoEmpenho", 0), CampoOuPadrao(glfItemDespesa, "idAjuste", 0),
                                                   CampoOuPadrao(glfItemDespesa, "VL_ESTIMADO", 0)) Then Return False
                    .MoveNext()
                Loop
            End With

            Return True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Replaces the process's item x off-budget account links with the container's.
    ''' </summary>
    Public Function GravaItemContaExtra() As Boolean Implements IProcessoItens.GravaItemContaExtra

        Try
            ' The off-budget rows are always deleted by year, number and type before the inserts.
            If Not ExcluiItemContaExtra() Then Return False

            With glfItemContaExtra
                .MoveFirst()
                Do While Not .EOF
                    ' cdTipoModalidade comes from the process, because the rows loaded by
                    ' Inicializa do not carry it.
                    If Not supExecutaSQLParametros("INSERT INTO ITEMCONTAEXTRA (dtAnoProcesso, nrProcesso, cdTipoProcesso, cdTipoModalidade, Lote, nrItem," &
                                                   " cdMaterial, cdUG, cdConta, qtdeItem, VL_ESTIMADO) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)", Nothing,
                                                   glfIProcesso.dtAnoProcesso, glfIProcesso.nrProcesso, glfIProcesso.cdTipoProcesso, glfIProcesso.cdTipoModalidade,
                                                   .FieldByName("Lote").AsInteger, .FieldByName("nrItem").AsInteger, .FieldByName("cdMaterial").AsInteger,
                                                   .FieldByName("cdUG").AsInteger, .FieldByName("cdConta").AsInteger, .FieldByName("qtdeItem").AsCurrency,
                                                   CampoOuPadrao(glfItemContaExtra, "VL_ESTIMADO", 0)) Then Return False
                    .MoveNext()
                Loop
            End With

            Return True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Replaces the process's items' works kinds and subkinds with the container's.
    ''' </summary>
    Public Function GravaItemObjetoTipoObraServico() As Boolean Implements IProcessoItens.GravaItemObjetoTipoObraServico

        Try
            If Not ExcluiItemObjetoTipoObraServico() Then Return False

            With glfItemObjetoTipoObraServico
                .MoveFirst()
                Do While Not .EOF
                    ' The two FK values are passed as read with .Value, so a null subkind is
                    ' stored as null; the key columns are converted with AsInteger.
                    If Not supExecutaSQLParametros("INSERT INTO ITEMOBJETO_TIPO_OBRA_SERVICO (DT_ANO_PROCESSO, NR_PROCESSO, CD_TIPO_PROCESSO, LOTE, NR_ITEM," &
                                                   " CD_MATERIAL, FK_TIPO_OBRA_SERVICO, FK_SUBTIPO_OBRA_SERVICO) VALUES (?, ?, ?, ?, ?, ?, ?, ?)", Nothing,
                                                   glfIProcesso.dtAnoProcesso, glfIProcesso.nrProcesso, glfIProcesso.cdTipoProcesso,
                                                   .FieldByName("LOTE").AsInteger, .FieldByName("NR_ITEM").AsInteger, .FieldByName("CD_MATERIAL").AsInteger,
                                                   .FieldByName("FK_TIPO_OBRA_SERVICO").Value, .FieldByName("FK_SUBTIPO_OBRA_SERVICO").Value) Then Return False
                    .MoveNext()
                Loop
            End With

            Return True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Saves the list as the process's whole ME/EPP lot split.
    ''' </summary>
    Public Function GravaRateioLoteExclusivoMeEpp() As Boolean Implements IProcessoItens.GravaRateioLoteExclusivoMeEpp

        Try
            ' Writes the list Inicializa filled, as edited since; the service receives the whole
            ' list and the process PKID.
            clsRateioLoteItemExclusivoProcessoService.Grava(glfListaRateioLoteExclusivoMeEpp, glfIProcesso.PKID)
            Return True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Removes all the process's items, with their links (expenses, accounts, works kinds, ME/EPP
    ''' split).
    ''' </summary>
    Public Function ExcluiItemObjeto() As Boolean Implements IProcessoItens.ExcluiItemObjeto

        Try
            ' The dependent rows are deleted before ITEMOBJETO: the ME/EPP split first, then
            ' expense, account and works-kind links. The first failure stops the sequence, and the
            ' deletes already run stay done.
            If Not ExcluiRateioLoteExclusivoMeEpp() Then Return False
            ' True scopes the expense delete to this process type, like the other deletes here.
            If Not ExcluiItemDespesa(True) Then Return False
            If Not ExcluiItemContaExtra() Then Return False
            If Not ExcluiItemObjetoTipoObraServico() Then Return False

            ' Returns the result of the final delete directly.
            Return supExecutaSQLParametros("DELETE FROM ITEMOBJETO WHERE dtAnoProcesso = ? AND nrProcesso = ? AND cdTipoProcesso = ?", Nothing,
                                           glfIProcesso.dtAnoProcesso, glfIProcesso.nrProcesso, glfIProcesso.cdTipoProcesso)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Removes one stored item (by lot and number; its ID for the ME/EPP split) with its links.
    ''' </summary>
    Private Function ExcluiItemObjeto(ByVal parLote As Integer, ByVal parNrItem As Integer, ByVal parID As Integer) As Boolean

        Try
            ' One five-value key serves all four deletes, since each WHERE clause lists year,
            ' number, type, lot and item in that order. cdMaterial is not part of it, so every row
            ' under that lot and item number is removed.
            Dim chave As Object() = {glfIProcesso.dtAnoProcesso, glfIProcesso.nrProcesso, glfIProcesso.cdTipoProcesso, parLote, parNrItem}

            ' The ME/EPP relation is only removed for an item that has a stored ID.
            If parID > 0 Then clsRateioLoteItemExclusivoProcessoService.ExcluiRelacionamentoItemObjeto(parID)

            ' AndAlso stops at the first delete that fails; the item row itself is deleted last,
            ' after its links.
            Return supExecutaSQLParametros("DELETE FROM ITEMDESPESA WHERE dtAnoProcesso = ? AND nrProcesso = ? AND cdTipoProcesso = ? AND Lote = ? AND nrItem = ?", Nothing, chave) _
                AndAlso supExecutaSQLParametros("DELETE FROM ITEMCONTAEXTRA WHERE dtAnoProcesso = ? AND nrProcesso = ? AND cdTipoProcesso = ? AND Lote = ? AND nrItem = ?", Nothing, chave) _
                AndAlso supExecutaSQLParametros("DELETE FROM ITEMOBJETO_TIPO_OBRA_SERVICO WHERE DT_ANO_PROCESSO = ? AND NR_PROCESSO = ? AND CD_TIPO_PROCESSO = ? AND LOTE = ? AND NR_ITEM = ?", Nothing, chave) _
                AndAlso supExecutaSQLParametros("DELETE FROM ITEMOBJETO WHERE dtAnoProcesso = ? AND nrProcesso = ? AND cdTipoProcesso = ? AND Lote = ? AND nrItem = ?", Nothing, chave)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Removes the process's item x expense links; with parUtilizaTipoProcesso only those of the
    ''' process's type (the year and number alone otherwise).
    ''' </summary>
    Public Function ExcluiItemDespesa(Optional parUtilizaTipoProcesso As Boolean = False) As Boolean Implements IProcessoItens.ExcluiItemDespesa

        Try
            ' Without the flag, the delete matches on year and number only, so the expense links
            ' of every process type sharing them are removed.
            If parUtilizaTipoProcesso Then
                Return supExecutaSQLParametros("DELETE FROM ITEMDESPESA WHERE dtAnoProcesso = ? AND nrProcesso = ? AND cdTipoProcesso = ?", Nothing,
                                               glfIProcesso.dtAnoProcesso, glfIProcesso.nrProcesso, glfIProcesso.cdTipoProcesso)
            Else
                Return supExecutaSQLParametros("DELETE FROM ITEMDESPESA WHERE dtAnoProcesso = ? AND nrProcesso = ?", Nothing,
                                               glfIProcesso.dtAnoProcesso, glfIProcesso.nrProcesso)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Deletes every off-budget account link of the process by year, number and type;
    ''' GravaItemContaExtra and ExcluiItemObjeto both call it before doing their own work.
    ''' </summary>
    Public Function ExcluiItemContaExtra() As Boolean Implements IProcessoItens.ExcluiItemContaExtra

        Try
            Return supExecutaSQLParametros("DELETE FROM ITEMCONTAEXTRA WHERE dtAnoProcesso = ? AND nrProcesso = ? AND cdTipoProcesso = ?", Nothing,
                                           glfIProcesso.dtAnoProcesso, glfIProcesso.nrProcesso, glfIProcesso.cdTipoProcesso)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Deletes all of the process's works-kind rows using the upper-case key columns of
    ''' ITEMOBJETO_TIPO_OBRA_SERVICO, before they are reinserted or before the items go.
    ''' </summary>
    Public Function ExcluiItemObjetoTipoObraServico() As Boolean Implements IProcessoItens.ExcluiItemObjetoTipoObraServico

        Try
            Return supExecutaSQLParametros("DELETE FROM ITEMOBJETO_TIPO_OBRA_SERVICO WHERE DT_ANO_PROCESSO = ? AND NR_PROCESSO = ? AND CD_TIPO_PROCESSO = ?", Nothing,
                                           glfIProcesso.dtAnoProcesso, glfIProcesso.nrProcesso, glfIProcesso.cdTipoProcesso)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Removes the process's whole ME/EPP lot split (saved as an empty split).
    ''' </summary>
    Public Function ExcluiRateioLoteExclusivoMeEpp() As Boolean Implements IProcessoItens.ExcluiRateioLoteExclusivoMeEpp

        Try
            ' An empty list passed to the same Grava that saves the split leaves the process with
            ' no split rows.
            clsRateioLoteItemExclusivoProcessoService.Grava(New List(Of clsRateioLoteItemExclusivoViewModel), glfIProcesso.PKID)
            Return True
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Grava o preço aos itens da tabela do processo: each price table row's estimated value.
    ''' </summary>
    Public Function GravaItemTabelaPrecoProcesso() As Boolean Implements IProcessoItens.GravaItemTabelaPrecoProcesso

        Try
            With glfItemTabelaPrecoProcesso
                .MoveFirst()
                Do While Not .EOF
                    ' Each row's estimated value is written by its own PKID. A row whose update
                    ' fails stops the loop, and the rows before it stay updated.
                    If Not supExecutaSQLParametros("UPDATE TABELA_PRECO_PROCESSO SET VL_ESTIMADO = ? WHERE PKID = ?", Nothing,
                                                   .FieldByName("VL_ESTIMADO").AsCurrency, .FieldByName("PKID").AsInteger) Then Return False
                    .MoveNext()
                Loop
            End With
            Return True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' True when some item has no quote or a zero one.
    ''' </summary>
    Private Function funPossuiValorCotacaoZerado() As Boolean

        ' Walks the shared item container, so it moves the current row: it returns either at the
        ' first item with a missing or zero quote, or at EOF.
        With glfItemObjeto
            .MoveFirst()
            Do While Not .EOF
                ' DBNull, Nothing and a zero amount all count as no quote; OrElse stops before
                ' AsCurrency is read when the value is null.
                If IsDBNull(.FieldByName("vlCotacaoItem").Value) OrElse .FieldByName("vlCotacaoItem").Value Is Nothing OrElse .FieldByName("vlCotacaoItem").AsCurrency = 0 Then Return True
                .MoveNext()
            Loop
        End With

        Return False

    End Function

    ''' <summary>
    ''' The field's value where the container has it, else the default given.
    ''' </summary>
    Private Shared Function CampoOuPadrao(ByVal parContainer As clsContainer, ByVal parCampo As String, ByVal parPadrao As Object) As Object
        ' Unlike GravaItemObjeto's V, a field that exists but holds DBNull is returned as DBNull;
        ' the default is used only when the container has no such field.
        If parContainer.FieldExists(parCampo) Then Return parContainer.FieldByName(parCampo).Value
        Return parPadrao
    End Function

End Class
