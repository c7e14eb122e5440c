' Builds SQL SELECT text for procurement snapshot totals and listings. Each function takes
' process, survey or ata keys and returns the statement as a string without running it. Most
' functions assemble the text in the shared glbSQL variable and return it, so after a call that
' variable holds the last statement built; the two ata functions declare a local glbSQL that hides
' the shared one. Two functions first call a check routine to decide whether totals come from the
' item tables or from the price-table tables. Every function catches any exception, shows the
' translated error through supSMsgBox and returns Nothing.
Imports SULibrary
Imports [AS].Comum

Partial Public Module modLCWORD

    ''' <summary>
    ''' Returns a query with one column, TotalItem, for a process identified by year, number and
    ''' type. When the process does not use discount over table, the total sums quantity times
    ''' quoted price over ItemObjeto rows. Otherwise it sums VL_ESTIMADO from TABELA_PRECO_PROCESSO.
    ''' Both branches use the same alias, so the caller reads the result the same way. When no rows
    ''' match, SUM yields NULL.
    ''' </summary>
    Public Function funSnapshot_TotalItemObjeto(ByVal pdtAnoProcesso As Int16, ByVal pNrProcesso As Integer, ByVal pcdTipoProcesso As Int16) As String
        Try
            If Not funVerificaProcessoUtilizaDescontoSobreTabela(pdtAnoProcesso, pNrProcesso, pcdTipoProcesso) Then
                ' clsSQL.CastAsDecMultiplyRound builds each row's product expression from the
                ' quantity and quoted-price columns, with 2 as its last argument, and SUM adds the
                ' per-row results.
                glbSQL = String.Format("SELECT SUM({0}) AS TotalItem ", clsSQL.CastAsDecMultiplyRound("qtItemObjeto", "vlCotacaoItem", 2))
                glbSQL += "  FROM ItemObjeto "
                glbSQL &= " WHERE dtAnoProcesso = " & pdtAnoProcesso
                glbSQL &= "   AND nrProcesso = " & pNrProcesso
                glbSQL &= "   AND cdTipoProcesso = " & pcdTipoProcesso
            Else
                ' The price-table total is cast to DECIMAL(20,4), so this branch returns four
                ' decimal places.
                glbSQL = "SELECT     CAST(SUM(VL_ESTIMADO) AS DECIMAL(20,4)) AS TotalItem "
                glbSQL += "  FROM TABELA_PRECO_PROCESSO "
                glbSQL &= " WHERE DT_ANO_PROCESSO = " & pdtAnoProcesso
                glbSQL &= "   AND NR_PROCESSO = " & pNrProcesso
                glbSQL &= "   AND CD_TIPO_PROCESSO = " & pcdTipoProcesso
            End If

            Return glbSQL

        Catch Exception As Exception
            ' On any exception the translated message is shown in a critical box and Exit Function
            ' returns Nothing, so callers receive Nothing instead of a query.
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Returns the total estimated value, vlTotalEstimado, from TABELA_PRECO_PESQUISA for one
    ''' survey, keyed by year and number only. The sum is neither cast nor rounded here.
    ''' </summary>
    Public Function funSnapshot_TotalPesquisaTabelaPrecoPesquisa(ByVal pardtAnoPesquisa As Int16, ByVal parNrPesquisa As Int32) As String
        Try
            glbSQL = "          SELECT"
            glbSQL &= "    SUM(VL_ESTIMADO) AS vlTotalEstimado"
            glbSQL &= " FROM TABELA_PRECO_PESQUISA"
            glbSQL &= " WHERE DT_ANO_PESQUISA = " & pardtAnoPesquisa
            glbSQL &= "    AND NR_PESQUISA = " & parNrPesquisa

            Return glbSQL

        Catch Exception As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Same shape as the survey version but reads TABELA_PRECO_PROCESSO, filtered by process year
    ''' and number only. Rows of every process type with that year and number are therefore summed
    ''' together.
    ''' </summary>
    Public Function funSnapshot_TotalPesquisaTabelaPrecoProcesso(ByVal pardtAnoProcesso As Int16, ByVal parNrProcesso As Int32) As String
        Try
            glbSQL = "          SELECT"
            glbSQL &= "    SUM(VL_ESTIMADO) AS vlTotalEstimado"
            glbSQL &= " FROM TABELA_PRECO_PROCESSO"
            glbSQL &= " WHERE DT_ANO_PROCESSO = " & pardtAnoProcesso
            glbSQL &= "    AND NR_PROCESSO = " & parNrProcesso

            Return glbSQL

        Catch Exception As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Returns the survey item total, rounding each line before summing. Example: quantity 3 at
    ''' 1.235 gives 3.705, rounded to 3.71, and two such lines total 7.42, whereas rounding the raw
    ''' sum 7.41 would give 7.41.
    ''' </summary>
    Public Function funSnapshot_TotalPesquisa(ByVal pdtAnoPesquisa As Int16, ByVal pnrPesquisa As Integer) As String
        Try
            glbSQL = "SELECT Sum(round(qtItemPesquisa * vlCotacaoItem,2)) AS TotalItem from "
            glbSQL &= " ItemPesquisa where dtAnoPesquisa = " & pdtAnoPesquisa
            glbSQL &= " and nrPesquisa = " & pnrPesquisa
            Return glbSQL
        Catch Exception As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Returns every column of ValorLicitacao for one official gazette date. The caller passes the
    ''' date as text, and fugAjustaCampoSQL turns it into a SQL date value before it is appended.
    ''' </summary>
    Public Function funSnapshot_ValorLicitacao(ByVal pdtDiarioOficial As String) As String
        Try
            glbSQL = "SELECT * from ValorLicitacao"
            glbSQL &= " WHERE dtDiarioOficial = " & fugAjustaCampoSQL(pdtDiarioOficial, enuContainerDataType.dtt_Data, True)
            Return glbSQL
        Catch Exception As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
            Exit Function
        End Try
    End Function


    ''' <summary>
    ''' Returns the sum of vlReservado, aliased valoresTotaisReservados, over the process's
    ''' Solicitacao rows that have nrEmpenho equal to 0 and belong to the exercise year held in
    ''' glbExercicio.
    ''' </summary>
    Public Function funSnapshot_ValorTotalReservado(ByVal pdtAnoProcesso As Int16, ByVal pNrProcesso As Integer, ByVal pcdTipoProcesso As Int16, ByVal parExercicio As Int16) As String
        Try
            glbSQL = "SELECT  SUM(vlReservado) as valoresTotaisReservados "
            glbSQL += " FROM Solicitacao WHERE "
            glbSQL &= " Solicitacao.dtAnoProcesso=" & pdtAnoProcesso
            glbSQL &= " AND Solicitacao.nrProcesso=" & pNrProcesso
            glbSQL &= " AND Solicitacao.cdTipoProcesso=" & pcdTipoProcesso
            glbSQL += " AND Solicitacao.nrEmpenho=0"
            glbSQL &= " AND Solicitacao.dtAnoExercicio = " & glbExercicio
            Return glbSQL
        Catch Exception As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Returns all ProcessoContaReceita columns for the given process and modality. The four
    ''' parameters are untyped, so each is converted with CLng before being appended, and a value
    ''' that cannot be converted throws, reaching the catch and returning Nothing. CLng rounds
    ''' halves to even, so 2.5 becomes 2 and 3.5 becomes 4.
    ''' </summary>
    Public Function funSnapshot_ContaReceita(ByVal pdtAnoProcesso, ByVal pNrProcesso, ByVal pcdTipoProcesso, ByVal pcdTipoModalidade) As String
        Try
            glbSQL = "SELECT * FROM ProcessoContaReceita "
            glbSQL &= " WHERE dtAnoProcesso = " & CLng(pdtAnoProcesso)
            glbSQL &= " AND nrProcesso = " & CLng(pNrProcesso)
            glbSQL &= " AND cdTipoProcesso = " & CLng(pcdTipoProcesso)
            glbSQL &= " AND cdTipoModalidade = " & CLng(pcdTipoModalidade)
            Return glbSQL
        Catch Exception As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Uses the same CLng key handling as funSnapshot_ContaReceita and selects all ItemConcessao
    ''' columns for the given process year, number, type and modality.
    ''' </summary>
    Public Function funSnapshot_ItemConcessao(ByVal pdtAnoProcesso, ByVal pNrProcesso, ByVal pcdTipoProcesso, ByVal pcdTipoModalidade) As String
        Try
            glbSQL = " SELECT * from ItemConcessao "
            glbSQL &= " WHERE dtAnoProcesso = " & CLng(pdtAnoProcesso)
            glbSQL &= " AND nrProcesso = " & CLng(pNrProcesso)
            glbSQL &= " AND cdTipoProcesso = " & CLng(pcdTipoProcesso)
            glbSQL &= " AND cdTipoModalidade = " & CLng(pcdTipoModalidade)
            Return glbSQL
        Catch Exception As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Uses the same CLng key handling as funSnapshot_ContaReceita and selects all
    ''' ProcessoConcessao columns for the given process year, number, type and modality.
    ''' </summary>
    Public Function funSnapshot_ProcessoConcessao(ByVal pdtAnoProcesso, ByVal pNrProcesso, ByVal pcdTipoProcesso, ByVal pcdTipoModalidade) As String
        Try
            glbSQL = " SELECT * from ProcessoConcessao "
            glbSQL &= " WHERE dtAnoProcesso = " & CLng(pdtAnoProcesso)
            glbSQL &= " AND nrProcesso = " & CLng(pNrProcesso)
            glbSQL &= " AND cdTipoProcesso = " & CLng(pcdTipoProcesso)
            glbSQL &= " AND cdTipoModalidade = " & CLng(pcdTipoModalidade)
            Return glbSQL
        Catch Exception As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Returns one row per lot for a survey, with the lot code, name and total value, ordered by
    ''' lot. The check routine picks the source. Without discount over table, the total sums
    ''' per-line rounded quantity times quoted price from ITEMPESQUISA. With it, the total sums
    ''' VL_ESTIMADO from TABELA_PRECO_PESQUISA.
    ''' </summary>
    Public Function funSnapshot_ValoresTotaisCotacaoLotePesq(ByVal pdtAnoPesquisa As Int16, ByVal pnrPesquisa As Integer) As String
        Try
            If Not funVerificaRequisicaoUtilizaDescontoSobreTabela(pdtAnoPesquisa, pnrPesquisa) Then

                glbSQL = "SELECT      Lote "
                glbSQL &= " , nmLote "
                glbSQL &= " , SUM(ROUND(qtItemPesquisa*vlCotacaoItem,2)) AS vlTotalLote "
                glbSQL &= " FROM ITEMPESQUISA "
                glbSQL &= " WHERE dtAnoPesquisa = " & pdtAnoPesquisa
                glbSQL &= "   AND nrPesquisa = " & pnrPesquisa
                glbSQL &= " GROUP BY Lote "
                glbSQL &= "        , nmLote "
                glbSQL &= " ORDER BY Lote"
            Else
                ' NR_LOTE and NM_LOTE are aliased to Lote and nmLote so that both branches expose
                ' the same column names, Lote, nmLote and vlTotalLote, to whoever reads the
                ' result.
                glbSQL = "SELECT      NR_LOTE AS Lote "
                glbSQL &= " , NM_LOTE AS nmLote "
                glbSQL &= " , SUM(VL_ESTIMADO) AS vlTotalLote "
                glbSQL &= "  FROM TABELA_PRECO_PESQUISA "
                glbSQL &= " WHERE DT_ANO_PESQUISA = " & pdtAnoPesquisa
                glbSQL &= "   AND NR_PESQUISA = " & pnrPesquisa
                glbSQL &= " GROUP BY NR_LOTE "
                glbSQL &= "        , NM_LOTE "
                glbSQL &= " ORDER BY NR_LOTE "
            End If


            Return glbSQL
        Catch Exception As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Returns the winning item lines of an ata: lot, item, material description, unit, proposed
    ''' quantity, quoted price, line total, supplier and brand. Rows come from CLASSIFICACAOPROPOSTA
    ''' joined to ATA, PROPOSTA, PRODUTO, FORNECEDOR and UNIDADEMEDIDA. They are kept only for
    ''' first-place classifications whose proposal has 'S' in INVENCEDOR and whose ata matches the
    ''' given number and year.
    ''' </summary>
    Public Function funSnapshot_AtaItensVencedores(ByVal pdtAnoProcesso As Int16, ByVal pNrProcesso As Integer, _
                                                   ByVal pNrAta As Integer, ByVal pDtAnoAta As Int16, _
                                                   Optional ByRef pDataAta As String = "") As String
        Try
            ' This local declaration hides the module-level glbSQL, so building this query leaves
            ' the shared variable unchanged.
            Dim glbSQL As String = ""
            ' Appending to Nothing with &= treats it as an empty string, so the first fragment
            ' starts the text.
            glbSQL = Nothing

            ' Each fragment begins with vbCr, which the database reads as whitespace between
            ' tokens. Removing it from a fragment could run two words together.
            glbSQL &= vbCr & "SELECT CLASSIFICACAOPROPOSTA.LOTE"
            glbSQL &= vbCr & "   ,CLASSIFICACAOPROPOSTA.NRITEM"

            glbSQL &= vbCr & "   ,PRODUTO.DSMATERIAL"

            glbSQL &= vbCr & "   ,UNIDADEMEDIDA.SGUNIDADEMEDIDA"

            glbSQL &= vbCr & "   ,PROPOSTA.QTITEMPROPOSTA"

            glbSQL &= vbCr & "   ,CLASSIFICACAOPROPOSTA.VLCOTACAOPROPOSTA"
            ' The line total uses the adjudicated quantity, while the QTITEMPROPOSTA column above
            ' is the proposed quantity. Example: 10 adjudicated at 2.345 gives 23.45.
            glbSQL &= vbCr & "   ,ROUND(PROPOSTA.QTITEMADJUDICADO * CLASSIFICACAOPROPOSTA.VLCOTACAOPROPOSTA,2) AS TOTALITEM"
            glbSQL &= vbCr & "   ,CLASSIFICACAOPROPOSTA.CDFORNECEDOR"
            glbSQL &= vbCr & "   ,FORNECEDOR.NMFORNECEDOR"
            glbSQL &= vbCr & "   ,PROPOSTA.MARCAITEMPROPOSTA"
            glbSQL &= vbCr & " FROM CLASSIFICACAOPROPOSTA"
            glbSQL &= vbCr & " INNER JOIN ATA ON ATA.CDTIPOPROCESSO = CLASSIFICACAOPROPOSTA.CDTIPOPROCESSO"
            glbSQL &= vbCr & "   AND ATA.DTANOPROCESSO = CLASSIFICACAOPROPOSTA.DTANOPROCESSO"
            glbSQL &= vbCr & "   AND ATA.NRPROCESSO = CLASSIFICACAOPROPOSTA.NRPROCESSO"
            glbSQL &= vbCr & "   AND ATA.LOTE = CLASSIFICACAOPROPOSTA.LOTE"
            glbSQL &= vbCr & "   AND ATA.NRITEM = CLASSIFICACAOPROPOSTA.NRITEM"

            glbSQL &= vbCr & " INNER JOIN PROPOSTA ON PROPOSTA.NRPROCESSO = CLASSIFICACAOPROPOSTA.NRPROCESSO"
            glbSQL &= vbCr & "   AND PROPOSTA.DTANOPROCESSO = CLASSIFICACAOPROPOSTA.DTANOPROCESSO"
            glbSQL &= vbCr & "   AND PROPOSTA.CDTIPOPROCESSO = CLASSIFICACAOPROPOSTA.CDTIPOPROCESSO"
            glbSQL &= vbCr & "   AND PROPOSTA.CDFORNECEDOR = CLASSIFICACAOPROPOSTA.CDFORNECEDOR"
            glbSQL &= vbCr & "   AND PROPOSTA.NRCLASSIFICACAO = CLASSIFICACAOPROPOSTA.NRCLASSIFICACAO"
            glbSQL &= vbCr & "   AND PROPOSTA.LOTE = CLASSIFICACAOPROPOSTA.LOTE"
            glbSQL &= vbCr & "   AND PROPOSTA.NRITEMPROPOSTA = CLASSIFICACAOPROPOSTA.NRITEM"

            glbSQL &= vbCr & " INNER JOIN PRODUTO ON PRODUTO.CDMATERIAL = CLASSIFICACAOPROPOSTA.CDMATERIAL"

            glbSQL &= vbCr & " INNER JOIN FORNECEDOR ON FORNECEDOR.CDFORNECEDOR = CLASSIFICACAOPROPOSTA.CDFORNECEDOR"

            glbSQL &= vbCr & " INNER JOIN UNIDADEMEDIDA ON UNIDADEMEDIDA.CDUNIDADEMEDIDA = PRODUTO.CDUNIDADEMEDIDA"

            glbSQL &= vbCr & " WHERE CLASSIFICACAOPROPOSTA.DTANOPROCESSO =" & pdtAnoProcesso
            glbSQL &= vbCr & "   AND CLASSIFICACAOPROPOSTA.NRPROCESSO =" & pNrProcesso
            glbSQL &= vbCr & "   AND CLASSIFICACAOPROPOSTA.NRCLASSIFICACAO = 1"
            glbSQL &= vbCr & "   AND PROPOSTA.INVENCEDOR = 'S'"
            glbSQL &= vbCr & "   AND ATA.NRATA =" & pNrAta
            glbSQL &= vbCr & "   AND ATA.DTANOATA =" & pDtAnoAta
            ' For the same process, type, lot and item, the correlated subquery picks the highest
            ' ORDEM among first-place classifications, so only the latest classification round of
            ' each item is listed.
            glbSQL &= vbCr & "   AND CLASSIFICACAOPROPOSTA.ORDEM = ("
            glbSQL &= vbCr & "                               SELECT MAX(ORDEM) FROM CLASSIFICACAOPROPOSTA C2 "
            glbSQL &= vbCr & "                               WHERE C2.DTANOPROCESSO = CLASSIFICACAOPROPOSTA.DTANOPROCESSO"
            glbSQL &= vbCr & "                                 AND C2.NRPROCESSO = CLASSIFICACAOPROPOSTA.NRPROCESSO"
            glbSQL &= vbCr & "                                 AND C2.CDTIPOPROCESSO = CLASSIFICACAOPROPOSTA.CDTIPOPROCESSO"
            glbSQL &= vbCr & "                                 AND C2.LOTE = CLASSIFICACAOPROPOSTA.LOTE"
            glbSQL &= vbCr & "                                 AND C2.NRITEM = CLASSIFICACAOPROPOSTA.NRITEM"
            ' When pDataAta is given, only classifications dated on or before that date count
            ' toward the MAX, so the list reflects the ranking as of the ata date. An empty string
            ' leaves the date unrestricted.
            If (pDataAta <> "") Then
                glbSQL &= vbCr & "                                 AND C2.DTCLASSIFICACAO <= " & fugAjustaCampoSQL(pDataAta, enuContainerDataType.dtt_Data, True)
            End If
            glbSQL &= vbCr & "                                 AND C2.NRCLASSIFICACAO = 1)"
            Return glbSQL
        Catch Exception As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Returns one row per winning supplier of an ata, with the sum of its rounded line totals
    ''' (adjudicated quantity times quoted price). It uses the same joins and the same first-place
    ''' and 'S' filters as funSnapshot_AtaItensVencedores, but matches the ata by number only, not
    ''' by its year.
    ''' </summary>
    Public Function funSnapshot_AtaFornecedorVencedor(ByVal pdtAnoProcesso As Int16, ByVal pNrProcesso As Integer, _
                                                      ByVal pNrAta As Integer) As String
        Try
            Dim glbSQL As String = Nothing
            glbSQL = vbCr & "SELECT "
            glbSQL &= vbCr & "    CLASSIFICACAOPROPOSTA.CDFORNECEDOR"
            glbSQL &= vbCr & "   ,FORNECEDOR.NMFORNECEDOR"
            glbSQL &= vbCr & "   ,SUM(ROUND(PROPOSTA.QTITEMADJUDICADO * CLASSIFICACAOPROPOSTA.VLCOTACAOPROPOSTA,2)) AS VLTOTALFORNECEDOR"
            glbSQL &= vbCr & " FROM CLASSIFICACAOPROPOSTA"
            glbSQL &= vbCr & " INNER JOIN ATA ON ATA.CDTIPOPROCESSO = CLASSIFICACAOPROPOSTA.CDTIPOPROCESSO"
            glbSQL &= vbCr & "   AND ATA.DTANOPROCESSO = CLASSIFICACAOPROPOSTA.DTANOPROCESSO"
            glbSQL &= vbCr & "   AND ATA.NRPROCESSO = CLASSIFICACAOPROPOSTA.NRPROCESSO"
            glbSQL &= vbCr & "   AND ATA.LOTE = CLASSIFICACAOPROPOSTA.LOTE"
            glbSQL &= vbCr & "   AND ATA.NRITEM = CLASSIFICACAOPROPOSTA.NRITEM"
            glbSQL &= vbCr & " INNER JOIN PROPOSTA ON PROPOSTA.NRPROCESSO = CLASSIFICACAOPROPOSTA.NRPROCESSO"
            glbSQL &= vbCr & "   AND PROPOSTA.DTANOPROCESSO = CLASSIFICACAOPROPOSTA.DTANOPROCESSO"
            glbSQL &= vbCr & "   AND PROPOSTA.CDTIPOPROCESSO = CLASSIFICACAOPROPOSTA.CDTIPOPROCESSO"
            glbSQL &= vbCr & "   AND PROPOSTA.CDFORNECEDOR = CLASSIFICACAOPROPOSTA.CDFORNECEDOR"
            glbSQL &= vbCr & "   AND PROPOSTA.NRCLASSIFICACAO = CLASSIFICACAOPROPOSTA.NRCLASSIFICACAO"
            glbSQL &= vbCr & "   AND PROPOSTA.LOTE = CLASSIFICACAOPROPOSTA.LOTE"
            glbSQL &= vbCr & "   AND PROPOSTA.NRITEMPROPOSTA = CLASSIFICACAOPROPOSTA.NRITEM"
            glbSQL &= vbCr & " INNER JOIN PRODUTO ON PRODUTO.CDMATERIAL = CLASSIFICACAOPROPOSTA.CDMATERIAL"
            glbSQL &= vbCr & " INNER JOIN FORNECEDOR ON FORNECEDOR.CDFORNECEDOR = CLASSIFICACAOPROPOSTA.CDFORNECEDOR"
            glbSQL &= vbCr & " JOIN UNIDADEMEDIDA ON UNIDADEMEDIDA.CDUNIDADEMEDIDA = PRODUTO.CDUNIDADEMEDIDA"
            glbSQL &= vbCr & " WHERE CLASSIFICACAOPROPOSTA.DTANOPROCESSO = " & CStr(pdtAnoProcesso)
            glbSQL &= vbCr & "   AND CLASSIFICACAOPROPOSTA.NRPROCESSO = " & CStr(pNrProcesso)
            glbSQL &= vbCr & "   AND CLASSIFICACAOPROPOSTA.NRCLASSIFICACAO = 1"
            glbSQL &= vbCr & "   AND PROPOSTA.INVENCEDOR = 'S'"
            glbSQL &= vbCr & "   AND ATA.NRATA =" & CStr(pNrAta)
            ' This subquery is not tied to each item. It takes one MAX(ordem) across every
            ' CLASSIFICACAOPROPOSTA row of the process year and number, whatever the
            ' classification, so only rows whose order equals that single highest value are
            ' summed.
            glbSQL &= vbCr & "   AND CLASSIFICACAOPROPOSTA.Ordem = (SELECT MAX(ordem) FROM CLASSIFICACAOPROPOSTA "
            glbSQL &= vbCr & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "                WHERE dtAnoProcesso = " & CStr(pdtAnoProcesso)
            glbSQL &= vbCr & "               " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  AND nrProcesso = " & CStr(pNrProcesso) & ")"
            ' Grouping by both code and name gives one row per supplier, provided each supplier
            ' code has a single name.
            glbSQL &= vbCr & " GROUP BY CLASSIFICACAOPROPOSTA.CDFORNECEDOR, FORNECEDOR.NMFORNECEDOR "
            Return (glbSQL)

        Catch Exception As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
            Exit Function
        End Try
    End Function
End Module
