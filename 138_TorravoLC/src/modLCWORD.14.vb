' Builds the SQL text for the document snapshots of a procurement process: qualified bidders,
' price-survey proposals, one appeal, a contracting regime, a revocation and the pending budget
' requests. Each function only assembles the statement in the shared global glbSQL and returns it,
' so the caller runs the query. Every function uses the same handler: if building the text throws,
' a translated error box is shown and the function returns Nothing. Values are spliced into the
' text as they are passed in.
Imports System.Net.Mail
Imports [AS].Comum
Imports LC.Resources
Imports System.Net.NetworkInformation
Imports SULibrary.modSULIB
Imports [AS].PainelProcesso
Imports LC.modLCLista
Imports SULibrary.UserControls
Imports [AS].GridPaginada
Imports SUControls
Imports SUControls.UserControls
Imports System.Xml.Serialization
Imports Newtonsoft.Json
Imports [AS].Fornecedor

Partial Public Module modLCWORD

    ''' <summary>
    ''' Returns the bidders of one process, identified by year, number and type, with supplier name
    ''' and company size. Both joins are inner joins, so a bidder with no matching Fornecedor or
    ''' PorteEmpresa row drops out of the snapshot.
    ''' </summary>
    Public Function funSnapshot_Proponente(pdtAnoProcesso, pNrProcesso, pcdTipoProcesso) As String

        Try

            glbSQL = "Select Proponente.dtAnoProcesso, Proponente.cdTipoProcesso, "
            glbSQL = glbSQL & " Proponente.nrProcesso , Proponente.cdFornecedor, "
            glbSQL = glbSQL & " Proponente.vlPropostaGlobal , Proponente.inVencedorGlobal, "
            glbSQL = glbSQL & " Proponente.inHabilitacao , Proponente.dtEntregaRecibo, "
            glbSQL = glbSQL & " PorteEmpresa.nmPorteEmpresa As PorteEmpresa, Fornecedor.nmFornecedor "
            glbSQL = glbSQL & " FROM Proponente INNER JOIN Fornecedor "
            glbSQL = glbSQL & " On Proponente.cdFornecedor = Fornecedor.cdFornecedor "
            glbSQL = glbSQL & " INNER JOIN PorteEmpresa On Proponente.cdPorteEmpresa = PorteEmpresa.cdPorteEmpresa "
            glbSQL = glbSQL & " WHERE Proponente.dtAnoProcesso= " & pdtAnoProcesso
            glbSQL = glbSQL & " And Proponente.nrProcesso= " & pNrProcesso
            glbSQL = glbSQL & " And Proponente.cdTipoProcesso= " & pcdTipoProcesso

            ' Restricts the rows to bidders whose qualification flag is 'S', so the snapshot lists
            ' only qualified bidders.
            glbSQL = glbSQL & " And Proponente.inHabilitacao= 'S'"

            funSnapshot_Proponente = glbSQL

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function

    ''' <summary>
    ''' Returns every proposal line of one price survey, with item, product and unit details, using
    ''' comma-separated tables joined in the WHERE clause.
    ''' </summary>
    Public Function funSnapshot_PropostaPesquisa(pdtAnoPesquisa, pnrPesquisa) As String

        Try

            ' The supplier name comes from a correlated subquery per proposal row rather than a
            ' join.
            glbSQL = "SELECT (SELECT Fornecedor.nmFornecedor FROM Fornecedor"
            glbSQL = glbSQL & " WHERE Fornecedor.cdFornecedor = PropostaPesquisa.cdFornecedor)"
            ' The line total is quantity times quoted price, rounded to two places; 3 units at
            ' 1.333 give 3.999, stored as 4.00.
            glbSQL = glbSQL & " AS nmFornecedor, ROUND(qtItemProposta*vlCotacaoProposta,2)"
            glbSQL = glbSQL & " AS vlCotacaoTotalItem, ItemPesquisa.dsItemPesquisa,"
            glbSQL = glbSQL & " PropostaPesquisa.*, ItemPesquisa.nmLote,"
            glbSQL = glbSQL & " Produto.dsMaterial, Produto.daMaterial,"
            glbSQL = glbSQL & " Produto.cdMaterial, Produto.dsCaracteristica, UnidadeMedida.sgUnidadeMedida"
            glbSQL = glbSQL & " FROM PropostaPesquisa, ItemPesquisa, Produto, UnidadeMedida"
            glbSQL = glbSQL & " WHERE PropostaPesquisa.nrPesquisa = ItemPesquisa.nrPesquisa"
            glbSQL = glbSQL & " AND PropostaPesquisa.dtAnoPesquisa = ItemPesquisa.dtAnoPesquisa"
            glbSQL = glbSQL & " AND PropostaPesquisa.nrItemProposta = ItemPesquisa.nrItem"
            ' Items are matched on survey year, survey number, item number and lot, so the same
            ' item number in two lots stays separate.
            glbSQL = glbSQL & " AND PropostaPesquisa.Lote = ItemPesquisa.Lote"
            glbSQL = glbSQL & " AND ItemPesquisa.cdMaterial = Produto.cdMaterial"
            glbSQL = glbSQL & " AND Produto.cdUnidadeMedida = UnidadeMedida.cdUnidadeMedida"
            glbSQL = glbSQL & " AND PropostaPesquisa.dtAnoPesquisa = " & pdtAnoPesquisa
            glbSQL = glbSQL & " AND PropostaPesquisa.nrPesquisa = " & pnrPesquisa
            ' Sorting by supplier and then item keeps each supplier's lines together in item
            ' order.
            glbSQL = glbSQL & " ORDER BY cdFornecedor, NrItemProposta "

            funSnapshot_PropostaPesquisa = glbSQL

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function


    ''' <summary>
    ''' Returns one appeal, chosen by process, supplier and appeal date, along with the supplier
    ''' name and the process's managing unit.
    ''' </summary>
    Public Function funSnapshot_Recurso(pdtAnoProcesso, pNrProcesso, pcdTipoProcesso, pcdFornecedor, pdtRecurso) As String

        Try

            glbSQL = "SELECT recurso.dtAnoProcesso,"
            glbSQL = glbSQL & " recurso.cdTipoProcesso,"
            glbSQL = glbSQL & " recurso.nrProcesso,"
            glbSQL = glbSQL & " recurso.cdFornecedor,"
            glbSQL = glbSQL & " recurso.dtRecurso,"
            glbSQL = glbSQL & " recurso.dsRecurso,"
            glbSQL = glbSQL & " recurso.dtJulgamento,"
            glbSQL = glbSQL & " recurso.dsJulgamento,"
            ' When cdintegrante is 0 the responsible person is the name typed on the appeal;
            ' otherwise the name comes from the Integrante table.
            glbSQL = glbSQL & "    CASE"
            glbSQL = glbSQL & "      WHEN Recurso.cdintegrante = 0 THEN Recurso.nmResponsavel"
            glbSQL = glbSQL & "      Else Inte.nmIntegrante"
            glbSQL = glbSQL & "    END                                                  AS nmResponsavel,"
            glbSQL = glbSQL & " recurso.inSuspendeProcesso,"
            glbSQL = glbSQL & " recurso.dtFimSuspensaoProcesso,"
            ' Pads the unit code to four digits: code 7 becomes '00007' and the rightmost four
            ' characters give '0007'.
            glbSQL = glbSQL & " RIGHT('0000' + CAST(UG.cdUnidadeGestora AS VARCHAR) ,4) AS cdUnidadeGestora, "
            glbSQL = glbSQL & " UG.dsUnidadeGestora, "
            glbSQL = glbSQL & " Fornecedor.NmFornecedor"
            glbSQL = glbSQL & " FROM Recurso "
            glbSQL = glbSQL & " Inner Join Fornecedor on"
            glbSQL = glbSQL & " Fornecedor.CdFornecedor = Recurso.CdFornecedor"
            glbSQL = glbSQL & " INNER JOIN PROCESSOLICITATORIO PL ON"
            glbSQL = glbSQL & " Recurso.dtAnoProcesso = PL.dtAnoProcesso"
            glbSQL = glbSQL & " AND Recurso.nrProcesso =  PL.nrProcesso"
            glbSQL = glbSQL & " INNER JOIN UNIDADEGESTORA UG ON UG.cdUnidadeGestora = PL.cdUnidadeGestora "
            ' Picks the managing unit row with the latest year not after the process year; with
            ' rows for 2019 and 2022 and a process from 2021, the 2019 row is used.
            glbSQL = glbSQL & "                       AND UG.dtAno = (SELECT MAX(UG2.DTANO) FROM UNIDADEGESTORA UG2 "
            glbSQL = glbSQL & "                                       WHERE UG2.cdUnidadeGestora =  UG.cdUnidadeGestora "
            glbSQL = glbSQL & "                                         AND UG2.dtAno <= " & pdtAnoProcesso
            glbSQL = glbSQL & "                                      ) "
            ' A left join, so an appeal whose cdintegrante has no Integrante row is still
            ' returned.
            glbSQL = glbSQL & " LEFT JOIN integrante Inte"
            glbSQL = glbSQL & "           ON Inte.cdintegrante = recurso.cdintegrante"
            glbSQL = glbSQL & " WHERE PL.dtAnoProcesso = " & pdtAnoProcesso
            glbSQL = glbSQL & " AND PL.nrProcesso = " & pNrProcesso
            glbSQL = glbSQL & " AND PL.cdTipoProcesso = " & pcdTipoProcesso
            glbSQL = glbSQL & " AND recurso.cdFornecedor = " & pcdFornecedor
            ' The date is wrapped in # delimiters, so pdtRecurso must turn into text the database
            ' reads as a date literal.
            glbSQL = glbSQL & " AND dtRecurso = #" & pdtRecurso & "#"

            funSnapshot_Recurso = glbSQL

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function


    ''' <summary>
    ''' Returns every column of the contracting regime whose cdRegime equals the given code.
    ''' </summary>
    Public Function funSnapshot_RegimeContratacao(pcdRegimeContratacao) As String

        Try

            glbSQL = "SELECT * FROM RegimeContratacao where "
            glbSQL = glbSQL & " cdRegime = " & pcdRegimeContratacao

            funSnapshot_RegimeContratacao = glbSQL

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function

    ''' <summary>
    ''' Returns the revocation rows of one process together with the padded code and description of
    ''' its managing unit.
    ''' </summary>
    Public Function funSnapshot_Revogacao(pdtAnoProcesso, pNrProcesso, pcdTipoProcesso) As String

        Try

            glbSQL = "SELECT REVOGACAO.*,"
            glbSQL = glbSQL & "     RIGHT('0000' + Cast(ug.cdUnidadeGestora AS VARCHAR), 4) AS cdUnidadeGestora,"
            glbSQL = glbSQL & "     UG.dsUnidadeGestora"
            glbSQL = glbSQL & " FROM REVOGACAO"
            glbSQL = glbSQL & "     INNER JOIN PROCESSOLICITATORIO"
            glbSQL = glbSQL & "             ON REVOGACAO.dtAnoProcesso = PROCESSOLICITATORIO.dtAnoProcesso"
            glbSQL = glbSQL & "                AND REVOGACAO.nrProcesso = PROCESSOLICITATORIO.nrProcesso"
            glbSQL = glbSQL & "     INNER JOIN UNIDADEGESTORA UG"
            glbSQL = glbSQL & "             ON UG.cdUnidadeGestora = PROCESSOLICITATORIO.cdUnidadeGestora"
            ' As in the appeal query, the managing unit is taken from its latest year up to the
            ' process year.
            glbSQL = glbSQL & "                       AND UG.dtAno = (SELECT MAX(UG2.DTANO) FROM UNIDADEGESTORA UG2 "
            glbSQL = glbSQL & "                                       WHERE UG2.cdUnidadeGestora =  UG.cdUnidadeGestora "
            glbSQL = glbSQL & "                                         AND UG2.dtAno <= " & pdtAnoProcesso
            glbSQL = glbSQL & "                                      ) "
            glbSQL = glbSQL & " WHERE REVOGACAO.dtAnoProcesso = " & pdtAnoProcesso
            glbSQL = glbSQL & "     AND REVOGACAO.nrProcesso = " & pNrProcesso
            glbSQL = glbSQL & "     AND REVOGACAO.cdTipoProcesso = " & pcdTipoProcesso

            funSnapshot_Revogacao = glbSQL

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function

    ''' <summary>
    ''' Returns the budget requests of one process for the exercise year held in glbParametro. The
    ''' query changes with whether the budget module is integrated, as reported by funCPintegrado
    ''' for glbExercicio.
    ''' </summary>
    Public Function funSnapshot_Solicitacao(pdtAnoProcesso, pNrProcesso, pcdTipoProcesso, parExercicio) As String

        Try

            ' Any value starting with "N" means the module is not integrated, and the requests are
            ' read from Solicitacao alone.
            If Left(funCPintegrado(glbExercicio), 1) = "N" Then
                ' A fixed 0 fills nrReservaSaldoCP, so this result keeps the reservation column
                ' that the integrated query also returns.
                glbSQL = "SELECT nrSolicitacao, cdDespesa, cdFonteRecurso, vlReservado as vlDespesa, dtSolicitacao, 0 as nrReservaSaldoCP, "
                ' A status of 1 is labelled 'Solicitação'; any other status is labelled
                ' 'Dispensa'.
                glbSQL = glbSQL & " iif(inStatus = 1, 'Solicitação', 'Dispensa') AS dsSolicitacao "
                glbSQL = glbSQL & " FROM Solicitacao WHERE "
                glbSQL = glbSQL & " Solicitacao.dtAnoProcesso=" & pdtAnoProcesso
                glbSQL = glbSQL & " AND Solicitacao.nrProcesso=" & pNrProcesso
                glbSQL = glbSQL & " AND Solicitacao.cdTipoProcesso=" & pcdTipoProcesso
                ' Only requests with nrEmpenho equal to 0 are listed in this branch.
                glbSQL = glbSQL & " AND Solicitacao.nrEmpenho=0"
                glbSQL = glbSQL & " AND Solicitacao.dtAnoExercicio = " & glbParametro
            Else
                ' In the integrated branch each request is paired with its integration movements
                ' on year, process number and expense code. A request with several movements
                ' appears once per movement.
                glbSQL = "SELECT Solicitacao.nrSolicitacao, Solicitacao.cdDespesa, Solicitacao.cdFonteRecurso, nrReservaSaldoCP, Solicitacao.vlReservado as vlDespesa, Solicitacao.dtSolicitacao, "
                glbSQL = glbSQL & " idTipoLancamento, "
                glbSQL = glbSQL & " iif(inStatus = 1, 'Solicitação', 'Dispensa') AS dsSolicitacao "
                glbSQL = glbSQL & " FROM Solicitacao, MovimentoIntegracaoLCCP "
                glbSQL = glbSQL & " WHERE Solicitacao.dtAnoProcesso = MovimentoIntegracaoLCCP.dtAnoProcesso "
                glbSQL = glbSQL & " AND Solicitacao.nrProcesso = MovimentoIntegracaoLCCP.nrProcesso "
                glbSQL = glbSQL & " AND Solicitacao.cdDespesa = MovimentoIntegracaoLCCP.cddespesa "
                glbSQL = glbSQL & " AND Solicitacao.dtAnoProcesso=" & pdtAnoProcesso
                glbSQL = glbSQL & " AND Solicitacao.nrProcesso=" & pNrProcesso
                glbSQL = glbSQL & " AND Solicitacao.cdTipoProcesso=" & pcdTipoProcesso
                glbSQL = glbSQL & " AND Solicitacao.dtAnoExercicio = " & glbParametro
                ' Movements are kept only when their date falls in the exercise year, not just
                ' when the request does.
                glbSQL = glbSQL & " AND year(MovimentoIntegracaoLCCP.dtMovimento) = " & glbParametro
                ' Drops every reservation number that has an idTipoLancamento 2 movement for the
                ' same process and year. A reservation with movements of types 1 and 2 disappears
                ' completely, including its type 1 row.
                glbSQL = glbSQL & " and nrReservaSaldoCP "
                glbSQL = glbSQL & " not in "
                glbSQL = glbSQL & " (select nrReservaSaldoCP "
                glbSQL = glbSQL & " FROM Solicitacao, MovimentoIntegracaoLCCP "
                glbSQL = glbSQL & " WHERE Solicitacao.dtAnoProcesso = MovimentoIntegracaoLCCP.dtAnoProcesso "
                glbSQL = glbSQL & " AND Solicitacao.nrProcesso = MovimentoIntegracaoLCCP.nrProcesso "
                glbSQL = glbSQL & " AND Solicitacao.cdDespesa = MovimentoIntegracaoLCCP.cddespesa "
                glbSQL = glbSQL & " AND Solicitacao.dtAnoProcesso=" & pdtAnoProcesso
                glbSQL = glbSQL & " AND Solicitacao.nrProcesso=" & pNrProcesso
                glbSQL = glbSQL & " AND Solicitacao.cdTipoProcesso=" & pcdTipoProcesso
                glbSQL = glbSQL & " AND Solicitacao.dtAnoExercicio = " & glbParametro
                glbSQL = glbSQL & " AND year(MovimentoIntegracaoLCCP.dtMovimento) = " & glbParametro
                glbSQL = glbSQL & " AND idTipoLancamento = 2 )"
                ' Sorting by request, expense, reservation and entry type keeps each reservation's
                ' movements next to each other.
                glbSQL = glbSQL & " order by nrSolicitacao, Solicitacao.cdDespesa, "
                glbSQL = glbSQL & " MovimentoIntegracaoLCCP.nrReservaSaldoCP, idTipoLancamento "
            End If

            funSnapshot_Solicitacao = glbSQL

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function

End Module
