' Builds the rows of a financial balance report in the caller's container. It runs a series of SQL
' statements through glbSQL and supCreateRecordset and folds each result into rows keyed by group
' and subgroup codes, using the subInsereLinhaBalancoFinan, subTotalizaGrupoSubGrupo and
' subAtualizaLinhaBalancoFinan helpers. Receipts go to group 1 (and group 3), expenses to group 5,
' account balances to groups 10 and 20, extra-budget flows to groups 30 and 65, and opening and
' closing cash to groups 95 and 125. In destination mode, receipt and expense rows are built in a
' private container and merged after the final sort. Any exception is caught and shown in a
' message box.
Option Strict Off
Option Explicit On
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports SULibrary
Imports VisualBasic6_Support

Partial Public Module modAnexo13

  ''' <summary>
  ''' Fills parContainerDados and returns nothing; after any early Exit Sub the container keeps
  ''' whatever rows were built up to that point. parAgrupaDespesa picks how expenses are grouped
  ''' (destination, function or category) and, for destination, also how receipts are built.
  ''' parTipoGeracao switches between screen and XML behaviour. parConsideraEstornoMovtoExtra picks
  ''' liquid or gross columns and the estorno filters. parImprimeContasSemSaldo keeps rows whose
  ''' values are zero. parModeloAnexo changes two details of the account and extra-budget sections.
  ''' </summary>
  Private Sub sugBuscaDadosBalancoFinanceiroEx(ByVal parBalanco As Boolean, ByVal pardtMesInicial As Date, ByVal pardtMesFinal As Date, ByVal parGrupoUnidadeGestora As String, ByVal parAgrupaDespesa As enuAgrupaDespesa, ByVal parImprimeContasSemSaldo As Boolean, ByVal parExecutaAnoAnterior As Boolean, ByVal parConsideraEstornoMovtoExtra As Boolean, ByVal parListarQuadro02Ded As Boolean, ByVal parContainerDados As SULibrary.clsContainer, ByVal parDatabaseMovto As DAODatabase, Optional ByVal parTipoGeracao As enuAnexosTipoGeracao = enuAnexosTipoGeracao.eGeracaoTela, Optional ByVal parModeloAnexo As enumModeloAnexo13 = enumModeloAnexo13.enuModeloPCASP)
    ' tmpRS is reused for most queries, so each block must finish reading it before the next
    ' supCreateRecordset call replaces it. tmpRs1 only holds the per-movement lookups in the
    ' prior-year payment loop, tmpRSConta holds the account queries and tmpRSDespesa the expense
    ' queries.
    Dim tmpRS, tmpRSConta, tmpRSDespesa, tmpRs1 As DAORecordset
    ' Subgroup codes of the destination rows with idGrupoDestinacao 3, 5 and 7 (and, on the
    ' expense side, 11), captured while those rows are inserted so that the amounts of related
    ' groups can later be rolled into them. tmpIdGrupoOutrasDestinacoes is reassigned by the
    ' expense loop, so once that loop has run it points at the id 11 row instead of the id 7 row.
    Dim tmpIdGrupoProjOutrDestination, tmpIdGrupoEmendaParlamentarDestinacao, tmpIdGrupoOutrasDestinacoes As Short
    ' Holds the RelGrupoDestinacao configuration in destination mode. Locate is called on it for
    ' every query row, which also moves its cursor to the matched row that the routing code then
    ' reads.
    Dim tmpContainerGrupoDestinacao As New SULibrary.clsContainer
    ' Receives the schema of parContainerDados right after the fields are declared, and collects
    ' every receipt and expense row built in destination mode. These rows reach the caller only
    ' through LoadFromContainer after the final sort.
    Dim tmpContainerDados As New SULibrary.clsContainer
    ' Holds the account balances read in XML mode, one row per account level code and grupo
    ' assunto, so funComparaNivel can classify each row by the parts of its level code.
    Dim tmpContainerMovimento As New SULibrary.clsContainer
    ' Scratch accumulators reused across unrelated sections. Besides receipts and deductions, they
    ' later hold the prior-year payment split, the group 65 totals and the converted cash
    ' balances, so each section resets or overwrites them before use.
    Dim tmpVlParcialReceita, tmpVlParcialDedReceita As Decimal
    Dim tmpVlParcialDespesa As Decimal
    ' tmpVlTotalReceita and tmpVlTotalDedReceita end up holding the group 30 current and previous
    ' totals, and in the last cash branch tmpVlTotalReceita also holds the closing balance at the
    ' closing rate. tmpVlTotalDespesa only receives the average-rate closing balance in that
    ' branch.
    Dim tmpVlTotalReceita, tmpVlTotalDedReceita, tmpVlTotalDespesa As Decimal
    ' Year used by the 2013 and 2017 thresholds, the parameter validity date and the issue-year
    ' test on facts 87 and 88. It is the exercise year, or the year before when
    ' parExecutaAnoAnterior is set.
    Dim tmpAnoAnterior As Short
    Dim tmpCdGrupoDestinacao As String = ""
    ' True for every grouping except destination. It decides whether receipt deductions get their
    ' own rows (210, 310, 510, 400 and the detail codes). In destination mode it triggers the
    ' removal of the rows for idGrupoDestinacao 5 to 8.
    Dim tmpExerc_Anterior As Boolean
    ' Cleared for an account balance that must not feed the base rows 93 and 123 in the XML cash
    ' classification.
    Dim tmpIncluirbase As Boolean
    Dim tmpTipoRelatorio As enumCdRelatoriosLei4320
    ' True when the period runs from 1 January to 31 December. In that case every BETWEEN filter
    ' on the movement date is omitted, and the queries read every row of the views regardless of
    ' date.
    Dim tmpTodosEmpenho As Boolean
    ' Only used to read whether a parameter functionality is detailed for the validity that starts
    ' on 1 January of tmpAnoAnterior; the object is released right after.
    Dim tmpParamPPA As New GARMETIX.Financeira.PL.Aplicacao.clsParametrosPL
    ' Chooses where the expense application code comes from in the destination expense query: from
    ' Despesa when set, otherwise from the Empenho linked to each balance row.
    Dim tmpAddNodeFUNDEB As Boolean
    ' Copy of cdTipoVinculacao from the first configuration row after sorting. Value 1 makes the
    ' destination queries map by fonte through RELGRUPODESTINACAO_FONTE; any other value maps by
    ' application code through RELGRUPODESTINACAO_APLICACAO.
    Dim idNode As Short

    Try
      ' The report code selects the RelGrupoDestinacao rows. XML generation uses code 0 with
      ' TipoGeracao 2, and screen generation uses the enum code with TipoGeracao 1, so the two
      ' outputs read separate configuration rows.
      If parTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Then
        tmpTipoRelatorio = 0
      Else
        tmpTipoRelatorio = enumCdRelatoriosLei4320.RREO_Anexo13_BalancoFinanceiro
      End If

      ' Both rows and field definitions are cleared before the 14 fields are declared, so a
      ' container reused from an earlier call keeps no stale rows or columns. ValorAtualTaxaMedia
      ' and ValorAnteriorTaxaMedia are only written in the currency conversion pass near the end.
      parContainerDados.DeleteAll()
      parContainerDados.DeleteFields()
      ' CdGrupo and CdSubGrupo key every row of the report. In this method TipoLinha 1 is used for
      ' header rows, 2 for detail rows and 3 for TOTAL and subtotal rows. idOrdenacao carries the
      ' configured order of destination rows.
      parContainerDados.AddField("CdGrupo", SULibrary.enuContainerDataType.ADT_Long)
      parContainerDados.AddField("CdSubGrupo", SULibrary.enuContainerDataType.ADT_Long)
      parContainerDados.AddField("TipoLinha", SULibrary.enuContainerDataType.ADT_Long)
      parContainerDados.AddField("idOrdenacao", SULibrary.enuContainerDataType.ADT_Long)
      parContainerDados.AddField("Texto", SULibrary.enuContainerDataType.ADT_String)
      parContainerDados.AddField("ValorAtual", SULibrary.enuContainerDataType.ADT_Money)
      parContainerDados.AddField("ValorAnterior", SULibrary.enuContainerDataType.ADT_Money)
      ' cdCategoriaFuncao holds the category pair, the function code or the account level code of
      ' a row, depending on the section that inserts it.
      parContainerDados.AddField("cdCategoriaFuncao", SULibrary.enuContainerDataType.ADT_String)
      ' idGrupoDestinacao and idOutrasDestinacao copy the configuration ids onto destination rows;
      ' the destination cleanup pass filters on idGrupoDestinacao.
      parContainerDados.AddField("idGrupoDestinacao", SULibrary.enuContainerDataType.ADT_Long)
      parContainerDados.AddField("idOutrasDestinacao", SULibrary.enuContainerDataType.ADT_Long)
      parContainerDados.AddField("VlQDDeducaoAtual", SULibrary.enuContainerDataType.ADT_Money)
      parContainerDados.AddField("VlQDDeducaoAnt", SULibrary.enuContainerDataType.ADT_Money)
      parContainerDados.AddField("ValorAtualTaxaMedia", SULibrary.enuContainerDataType.ADT_Money)
      parContainerDados.AddField("ValorAnteriorTaxaMedia", SULibrary.enuContainerDataType.ADT_Money)
      ' Must come after the AddField calls so that tmpContainerDados gets the same columns; the
      ' final LoadFromContainer relies on both containers sharing field names.
      tmpContainerDados.LoadFieldsFromContainer(parContainerDados)
      If parExecutaAnoAnterior = True Then
        ' Format6 with "####" turns the numeric year minus one back into plain digits before
        ' CShort, so an exercise year N gives N - 1. Without the option, the exercise year is used
        ' unchanged.
        tmpAnoAnterior = CShort(VB6Methods.Format6(Val(glbExercicio) - 1, "####", 0, 0))
      Else
        tmpAnoAnterior = glbExercicio
      End If

      ' Destination mode needs the configuration rows up front: they drive the row layout of both
      ' the receipt and expense sections, and they are what Locate matches the query results
      ' against.
      If parAgrupaDespesa = enuAgrupaDespesa.AgrupaDestinacao Then
        ' Each query rebuilds the shared glbSQL string from scratch, starting with an assignment
        ' and then appending one clause per statement; conditional clauses are appended only when
        ' their option applies.
        glbSQL = "SELECT cdGrupoDestinacao, dsGrupoDestinacao,"
        glbSQL = glbSQL & " idGrupoDestinacao, idOrdenacao, idOutrasDestinacao, cdTipoVinculacao "
        glbSQL = glbSQL & "  FROM RelGrupoDestinacao "
        glbSQL = glbSQL & " WHERE cdRelatorio = " & CStr(tmpTipoRelatorio)
        ' In every query against the destination tables, TipoGeracao is 1 for screen output and 2
        ' for XML.
        glbSQL = glbSQL & "   AND TipoGeracao = " & IIf(parTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML, "1", "2")
        glbSQL = glbSQL & " ORDER BY idGrupoDestinacao, idOrdenacao "

        ' Every supCreateRecordset failure in this method resets the mouse pointer and leaves.
        ' Here the container keeps only its field definitions.
        If Not supCreateRecordset(glbSQL, glbModoPesquisa, glbDatabaseMvto, parDatabaseMovto, supMenorRS, glbPlataforma, tmpRS) Then
          Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
          tmpRS.Close()
          Exit Sub
        End If
        ' Without configuration rows for this report and generation type, the method returns with
        ' an empty container and no other section runs.
        If tmpRS.EOF = True Then
          tmpRS.Close()
          Exit Sub
        End If

        ' The configuration is copied into a container so it can be sorted, walked once for
        ' receipts and once for expenses, and searched with Locate for each query row; the
        ' recordset itself is closed right after.
        tmpContainerGrupoDestinacao.LoadFromRecordset(tmpRS, False)

        tmpRS.Close()
      End If

      ' Example: a period from 1 January to 31 December gives True and drops the date filters,
      ' while a period from 1 March to 31 December gives False and adds them. Each end is tested
      ' against its own year, and the literals are given to CDate6 in day/month/year order.
      tmpTodosEmpenho = pardtMesInicial = VB6Methods.CDate6("01/01/" & Year(pardtMesInicial)) And pardtMesFinal = VB6Methods.CDate6("31/12/" & Year(pardtMesFinal))

      tmpExerc_Anterior = parAgrupaDespesa <> enuAgrupaDespesa.AgrupaDestinacao

      If parAgrupaDespesa = enuAgrupaDespesa.AgrupaDestinacao Then
        If parTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Then
          ' In XML mode the receipt rows of the destination layout come from
          ' subGeraGruposDestinacao writing into tmpContainerDados with True as first argument;
          ' the expense side calls it again with False. The screen layout below is skipped
          ' entirely.
          subGeraGruposDestinacao(True, tmpContainerDados, pardtMesInicial, pardtMesFinal, parGrupoUnidadeGestora, parDatabaseMovto)
        ElseIf parTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML Then
          ' Sorting by idGrupoDestinacao and idOrdenacao makes the first row deterministic, which
          ' matters because idNode is read from it before the loop. It also makes the rows get
          ' inserted in report order.
          tmpContainerGrupoDestinacao.OrderBy("idGrupoDestinacao,idOrdenacao")
          tmpContainerGrupoDestinacao.MoveFirst()
          idNode = CShort(tmpContainerGrupoDestinacao.FieldByName("cdTipoVinculacao").AsInteger)
          While tmpContainerGrupoDestinacao.EOF = False
            ' The leading spaces indent the label by group kind: ids 2, 3, 6 and 7 get two spaces,
            ' ids 4 and 8 four, and id 5 one. Any other id leaves the prefix empty, so that
            ' configuration row produces no receipt row; this skips ids 10 to 12, which the
            ' expense section uses. Example: id 4 with description "X" yields a Texto of four
            ' spaces followed by "X".
            tmpCdGrupoDestinacao = ""
            If tmpContainerGrupoDestinacao.FieldByName("idGrupoDestinacao").AsInteger = 2 Then
              tmpCdGrupoDestinacao = Space(2)
            ElseIf tmpContainerGrupoDestinacao.FieldByName("idGrupoDestinacao").AsInteger = 3 Then
              tmpCdGrupoDestinacao = Space(2)
            ElseIf tmpContainerGrupoDestinacao.FieldByName("idGrupoDestinacao").AsInteger = 4 Then
              tmpCdGrupoDestinacao = Space(4)
            ElseIf tmpContainerGrupoDestinacao.FieldByName("idGrupoDestinacao").AsInteger = 5 Then
              tmpCdGrupoDestinacao = Space(1)
            ElseIf tmpContainerGrupoDestinacao.FieldByName("idGrupoDestinacao").AsInteger = 6 Then
              tmpCdGrupoDestinacao = Space(2)
            ElseIf tmpContainerGrupoDestinacao.FieldByName("idGrupoDestinacao").AsInteger = 7 Then
              tmpCdGrupoDestinacao = Space(2)
            ElseIf tmpContainerGrupoDestinacao.FieldByName("idGrupoDestinacao").AsInteger = 8 Then
              tmpCdGrupoDestinacao = Space(4)
            End If
            If tmpCdGrupoDestinacao <> "" Then
              ' Rows for ids 3, 5 and 7 are TipoLinha 3, and their cdGrupoDestinacao is remembered
              ' so that the routing below can add into them. The id 3 row receives the id 4
              ' receipts, the id 5 row receives the id 6 and id 8 deductions, and the id 7 row
              ' receives the id 8 deductions. All other receipt rows are TipoLinha 2.
              tmpContainerDados.Insert()
              tmpContainerDados.FieldByName("cdGrupo").AsInteger = 1
              tmpContainerDados.FieldByName("cdSubGrupo").AsInteger = tmpContainerGrupoDestinacao.FieldByName("cdGrupoDestinacao").AsInteger
              tmpContainerDados.FieldByName("Texto").AsString = tmpCdGrupoDestinacao & tmpContainerGrupoDestinacao.FieldByName("dsGrupoDestinacao").AsString
              tmpContainerDados.FieldByName("idOrdenacao").AsInteger = tmpContainerGrupoDestinacao.FieldByName("idOrdenacao").AsInteger
              If tmpContainerGrupoDestinacao.FieldByName("idGrupoDestinacao").AsInteger = 3 Then
                tmpContainerDados.FieldByName("TipoLinha").AsInteger = 3
                tmpIdGrupoProjOutrDestination = CShort(tmpContainerGrupoDestinacao.FieldByName("cdGrupoDestinacao").AsInteger)
              ElseIf tmpContainerGrupoDestinacao.FieldByName("idGrupoDestinacao").AsInteger = 5 Then
                tmpContainerDados.FieldByName("TipoLinha").AsInteger = 3
                tmpIdGrupoEmendaParlamentarDestinacao = CShort(tmpContainerGrupoDestinacao.FieldByName("cdGrupoDestinacao").AsInteger)
              ElseIf tmpContainerGrupoDestinacao.FieldByName("idGrupoDestinacao").AsInteger = 7 Then
                tmpContainerDados.FieldByName("TipoLinha").AsInteger = 3
                tmpIdGrupoOutrasDestinacoes = CShort(tmpContainerGrupoDestinacao.FieldByName("cdGrupoDestinacao").AsInteger)
              Else
                tmpContainerDados.FieldByName("TipoLinha").AsInteger = 2
              End If
              tmpContainerDados.FieldByName("idGrupoDestinacao").AsInteger = tmpContainerGrupoDestinacao.FieldByName("idGrupoDestinacao").AsInteger
              tmpContainerDados.FieldByName("idOutrasDestinacao").AsInteger = tmpContainerGrupoDestinacao.FieldByName("idOutrasDestinacao").AsInteger
              ' With parListarQuadro02Ded, the same row is duplicated into group 3 with the same
              ' subgroup code, label and ordering; subTotalizaGrupoSubGrupoQDD feeds group 3
              ' later. Ids 10 to 12 are excluded.
              If parListarQuadro02Ded And tmpContainerGrupoDestinacao.FieldByName("idGrupoDestinacao").AsInteger <> 10 And tmpContainerGrupoDestinacao.FieldByName("idGrupoDestinacao").AsInteger <> 12 And tmpContainerGrupoDestinacao.FieldByName("idGrupoDestinacao").AsInteger <> 11 Then
                tmpContainerDados.Insert()
                tmpContainerDados.FieldByName("cdGrupo").AsInteger = 3
                tmpContainerDados.FieldByName("cdSubGrupo").AsInteger = tmpContainerGrupoDestinacao.FieldByName("cdGrupoDestinacao").AsInteger
                tmpContainerDados.FieldByName("Texto").AsString = tmpCdGrupoDestinacao & tmpContainerGrupoDestinacao.FieldByName("dsGrupoDestinacao").AsString
                tmpContainerDados.FieldByName("idOrdenacao").AsInteger = tmpContainerGrupoDestinacao.FieldByName("idOrdenacao").AsInteger
                If tmpContainerGrupoDestinacao.FieldByName("idGrupoDestinacao").AsInteger = 3 Then
                  tmpContainerDados.FieldByName("TipoLinha").AsInteger = 3
                  tmpIdGrupoProjOutrDestination = CShort(tmpContainerGrupoDestinacao.FieldByName("cdGrupoDestinacao").AsInteger)
                ElseIf tmpContainerGrupoDestinacao.FieldByName("idGrupoDestinacao").AsInteger = 5 Then
                  tmpContainerDados.FieldByName("TipoLinha").AsInteger = 3
                  tmpIdGrupoEmendaParlamentarDestinacao = CShort(tmpContainerGrupoDestinacao.FieldByName("cdGrupoDestinacao").AsInteger)
                ElseIf tmpContainerGrupoDestinacao.FieldByName("idGrupoDestinacao").AsInteger = 7 Then
                  tmpContainerDados.FieldByName("TipoLinha").AsInteger = 3
                  tmpIdGrupoOutrasDestinacoes = CShort(tmpContainerGrupoDestinacao.FieldByName("cdGrupoDestinacao").AsInteger)
                Else
                  tmpContainerDados.FieldByName("TipoLinha").AsInteger = 2
                End If
                tmpContainerDados.FieldByName("idGrupoDestinacao").AsInteger = tmpContainerGrupoDestinacao.FieldByName("idGrupoDestinacao").AsInteger
                tmpContainerDados.FieldByName("idOutrasDestinacao").AsInteger = tmpContainerGrupoDestinacao.FieldByName("idOutrasDestinacao").AsInteger
              End If
            End If
            tmpContainerGrupoDestinacao.MoveNext()
          End While

          ' Two shapes of the same receipt query. The inner SELECT sums receipt balances per fonte
          ' (idNode 1), or per fonte and application code. The outer SELECT re-sums them per
          ' cdGrupoDestinacao after joining the mapping table. Only mapping rows whose TipoGeracao
          ' matches the current output, and whose destination group carries one of the six
          ' idGrupoDestinacao enum values listed in the EXISTS clause, are joined.
          If idNode = 1 Then
            glbSQL = "SELECT cdGrupoDestinacao,"
            glbSQL = glbSQL & " SUM(vlDedRenuncia) AS vlDedRenuncia, SUM(vlDedRestituicao) AS vlDedRestituicao,"
            glbSQL = glbSQL & " SUM(vlDedDescontoConcedido) AS vlDedDescontoConcedido, SUM(vlDedCompensacao) AS vlDedCompensacao, "
            glbSQL = glbSQL & " SUM(vlDedOutrasDeducoes) as vlDedOutrasDeducoes, SUM(vlDedFUNDEB) AS vlDedFUNDEB,"
            glbSQL = glbSQL & " SUM(vlDedRetificacao) AS vlDedRetificacao, "
            glbSQL = glbSQL & " SUM(vlReceitaArrecadada) As vlReceitaArrecadada "


            glbSQL = glbSQL & " FROM (SELECT Receita.cdFonteRecurso, "
            glbSQL = glbSQL & "              SUM(vlDedRenuncia) AS vlDedRenuncia, SUM(vlDedRestituicao) AS vlDedRestituicao,"
            glbSQL = glbSQL & "              SUM(vlDedDescontoConcedido) AS vlDedDescontoConcedido, SUM(vlDedCompensacao) AS vlDedCompensacao, "
            glbSQL = glbSQL & "              SUM(vlDedOutrasDeducoes) as vlDedOutrasDeducoes, SUM(vlDedFUNDEB) AS vlDedFUNDEB,"
            glbSQL = glbSQL & "              SUM(vlDedRetificacao) AS vlDedRetificacao, "
            ' The inner column reads the liquid arrecadada amount but keeps the alias
            ' vlReceitaArrecadada, which the outer SUM and the loop below read.
            glbSQL = glbSQL & "              SUM(vlReceitaArrecadadaLiquida) As vlReceitaArrecadada "
            glbSQL = glbSQL & "        FROM Receita, DATAVIEW_SALDO_RECEITA AS SaldoReceita "
            glbSQL = glbSQL & "        WHERE Receita.cdReceita = SaldoReceita.cdReceita"
            glbSQL = glbSQL & "          AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"

            ' The date filter on the balance view is added only for partial periods; in a full
            ' year all balance rows are summed.
            If Not tmpTodosEmpenho Then
              glbSQL = glbSQL & "       AND dtMovimento Between " & funSQLAjustaData(pardtMesInicial) & " AND " & funSQLAjustaData(pardtMesFinal)
            End If


            ' parGrupoUnidadeGestora is pasted verbatim after IN, so it must already be a
            ' parenthesized list; when it is empty, every unit is included. The same rule holds
            ' for every query in this method.
            If parGrupoUnidadeGestora <> "" Then
              glbSQL = glbSQL & "       AND SaldoReceita.cdUnidadeGestora IN " & parGrupoUnidadeGestora
            End If

            ' When the global setting says receipt deductions are not used, receipts with
            ' idContaRedutora 2 are left out of every sum.
            If glbidDeducaoReceita = enuidDeducaoReceita.enuNaoUtilizaDeducaoReceita Then
              glbSQL = glbSQL & "       AND Receita.idContaRedutora <> 2 "
            End If

            ' Without the estorno option, only balance rows with IdEstorno 0 are summed.
            If parConsideraEstornoMovtoExtra = False Then
              glbSQL = glbSQL & "       AND IdEstorno = 0"
            End If

            glbSQL = glbSQL & "  GROUP BY Receita.cdFonteRecurso"
            glbSQL = glbSQL & " ) AS FONTE"
            glbSQL = glbSQL & " INNER JOIN RELGRUPODESTINACAO_FONTE "
            glbSQL = glbSQL & "       ON (RELGRUPODESTINACAO_FONTE.cdFonteRecurso = FONTE.cdFonteRecurso"
            glbSQL = glbSQL & "           AND EXISTS (SELECT cdGrupoDestinacao FROM RELGRUPODESTINACAO "
            glbSQL = glbSQL & "                   WHERE RELGRUPODESTINACAO.cdGrupoDestinacao = RELGRUPODESTINACAO_FONTE.cdGrupoDestinacao and"
            glbSQL = glbSQL & "                         RELGRUPODESTINACAO.TipoGeracao = " & IIf(parTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML, "1", "2") & " AND "
            glbSQL = glbSQL & "                         RELGRUPODESTINACAO_FONTE.TipoGeracao = " & IIf(parTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML, "1", "2") & " AND "
            glbSQL = glbSQL & "                   RELGRUPODESTINACAO.idGrupoDestinacao IN (" & enuidGrupoDestinacao.RREO_Anexo13_DeducaoReceitaFundeb & "," & enuidGrupoDestinacao.RREO_Anexo13_DeducaoReceitaRPPSCapitalizado & "," & enuidGrupoDestinacao.RREO_Anexo13_DeducaoReceitaRPPSEmFruicao & "," & enuidGrupoDestinacao.RREO_Anexo13_DeducaoReceitaRPPSPrevidenciario & "," & enuidGrupoDestinacao.RREO_Anexo13_DeducaoReceitaRPPSTaxaAdministracao & "," & enuidGrupoDestinacao.RREO_Anexo13_DeducaoReceitaRPPSTaxaAdministracaoCapitalizado & ")))"
            glbSQL = glbSQL & " GROUP BY cdGrupoDestinacao "
          Else
            glbSQL = "SELECT cdGrupoDestinacao,"
            glbSQL = glbSQL & " SUM(vlDedRenuncia) AS vlDedRenuncia, SUM(vlDedRestituicao) AS vlDedRestituicao,"
            glbSQL = glbSQL & " SUM(vlDedDescontoConcedido) AS vlDedDescontoConcedido, SUM(vlDedCompensacao) AS vlDedCompensacao, "
            glbSQL = glbSQL & " SUM(vlDedOutrasDeducoes) as vlDedOutrasDeducoes, SUM(vlDedFUNDEB) AS vlDedFUNDEB,"
            glbSQL = glbSQL & " SUM(vlDedRetificacao) AS vlDedRetificacao, "
            glbSQL = glbSQL & " SUM(vlReceitaArrecadada) As vlReceitaArrecadada "


            ' This shape also joins CodigoAplicacao through Receita.cdAplicacao and groups by
            ' fonte and application code, so the outer join can match RELGRUPODESTINACAO_APLICACAO
            ' on cdAplicacao.
            glbSQL = glbSQL & " FROM (SELECT Receita.cdFonteRecurso, CA.cdAplicacao, "
            glbSQL = glbSQL & "              SUM(vlDedRenuncia) AS vlDedRenuncia, SUM(vlDedRestituicao) AS vlDedRestituicao,"
            glbSQL = glbSQL & "              SUM(vlDedDescontoConcedido) AS vlDedDescontoConcedido, SUM(vlDedCompensacao) AS vlDedCompensacao, "
            glbSQL = glbSQL & "              SUM(vlDedOutrasDeducoes) as vlDedOutrasDeducoes, SUM(vlDedFUNDEB) AS vlDedFUNDEB,"
            glbSQL = glbSQL & "              SUM(vlDedRetificacao) AS vlDedRetificacao, "
            glbSQL = glbSQL & "              SUM(vlReceitaArrecadadaLiquida) As vlReceitaArrecadada "

            glbSQL = glbSQL & "        FROM Receita, DATAVIEW_SALDO_RECEITA AS SaldoReceita, CodigoAplicacao CA "
            glbSQL = glbSQL & "       WHERE Receita.cdReceita = SaldoReceita.cdReceita"
            glbSQL = glbSQL & "         AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
            glbSQL = glbSQL & "         AND CA.idCodigoAplicacao  = Receita.cdAplicacao"

            If Not tmpTodosEmpenho Then
              glbSQL = glbSQL & "      AND dtMovimento Between " & funSQLAjustaData(pardtMesInicial) & " AND " & funSQLAjustaData(pardtMesFinal)
            End If

            If parGrupoUnidadeGestora <> "" Then
              glbSQL = glbSQL & "      AND SaldoReceita.cdUnidadeGestora IN " & parGrupoUnidadeGestora
            End If

            If glbidDeducaoReceita = enuidDeducaoReceita.enuNaoUtilizaDeducaoReceita Then
              glbSQL = glbSQL & "      AND Receita.idContaRedutora <> 2 "
            End If

            If parConsideraEstornoMovtoExtra = False Then
              glbSQL = glbSQL & "      AND IdEstorno = 0"
            End If

            glbSQL = glbSQL & "  GROUP BY Receita.cdFonteRecurso, CA.cdAplicacao "

            glbSQL = glbSQL & " ) AS FONTE"
            glbSQL = glbSQL & " INNER JOIN RELGRUPODESTINACAO_APLICACAO "
            glbSQL = glbSQL & "       ON (RELGRUPODESTINACAO_APLICACAO.cdAplicacao= FONTE.cdAplicacao  "
            glbSQL = glbSQL & "           AND EXISTS (SELECT cdGrupoDestinacao FROM RELGRUPODESTINACAO "
            glbSQL = glbSQL & "                   WHERE RELGRUPODESTINACAO.cdGrupoDestinacao = RELGRUPODESTINACAO_APLICACAO.cdGrupoDestinacao and"
            glbSQL = glbSQL & "                         RELGRUPODESTINACAO.TipoGeracao = " & IIf(parTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML, "1", "2") & " AND "
            glbSQL = glbSQL & "                         RELGRUPODESTINACAO_APLICACAO.TipoGeracao = " & IIf(parTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML, "1", "2") & " AND "
            glbSQL = glbSQL & "                   RELGRUPODESTINACAO.idGrupoDestinacao IN (" & enuidGrupoDestinacao.RREO_Anexo13_DeducaoReceitaFundeb & "," & enuidGrupoDestinacao.RREO_Anexo13_DeducaoReceitaRPPSCapitalizado & "," & enuidGrupoDestinacao.RREO_Anexo13_DeducaoReceitaRPPSEmFruicao & "," & enuidGrupoDestinacao.RREO_Anexo13_DeducaoReceitaRPPSPrevidenciario & "," & enuidGrupoDestinacao.RREO_Anexo13_DeducaoReceitaRPPSTaxaAdministracao & "," & enuidGrupoDestinacao.RREO_Anexo13_DeducaoReceitaRPPSTaxaAdministracaoCapitalizado & ")))"
            glbSQL = glbSQL & " GROUP BY cdGrupoDestinacao "
          End If

          ' The recordset stays open while the rows below are built and is closed after the loop.
          If Not supCreateRecordset(glbSQL, glbModoPesquisa, glbDatabaseMvto, parDatabaseMovto, supMenorRS, glbPlataforma, tmpRS) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            tmpRS.Close()
            Exit Sub
          End If
          ' TOTAL row (1, 445) and, when the second table is listed, row (3, 447) are inserted
          ' before the loop that feeds them.
          subInsereLinhaBalancoFinan(1, 445, 0, 0, "TOTAL", 3, tmpContainerDados, 0)
          If parListarQuadro02Ded Then
            subInsereLinhaBalancoFinan(3, 447, 0, 0, "TOTAL", 3, tmpContainerDados, 0)
          End If
          While tmpRS.EOF = False
            ' Query rows whose cdGrupoDestinacao has no configuration row are skipped. On a match,
            ' Locate leaves the configuration container on that row, and the Select Case below
            ' reads its idGrupoDestinacao.
            If tmpContainerGrupoDestinacao.Locate("cdGrupoDestinacao", tmpRS("cdGrupoDestinacao").Value) Then
              ' Null columns count as 0. Example: vlDedRenuncia 10, vlDedRestituicao 5 and the
              ' rest null give a deduction of 15. Both the deduction and the receipt are then
              ' converted at the average exchange rate before being routed.
              tmpVlParcialDedReceita = CDec(If(IsNull(tmpRS("vlDedRenuncia").Value), 0, tmpRS("vlDedRenuncia").Value) + If(IsNull(tmpRS("vlDedDescontoConcedido").Value), 0, tmpRS("vlDedDescontoConcedido").Value) + If(IsNull(tmpRS("vlDedCompensacao").Value), 0, tmpRS("vlDedCompensacao").Value) + If(IsNull(tmpRS("vlDedOutrasDeducoes").Value), 0, tmpRS("vlDedOutrasDeducoes").Value) + If(IsNull(tmpRS("vlDedFUNDEB").Value), 0, tmpRS("vlDedFUNDEB").Value) + If(IsNull(tmpRS("vlDedRetificacao").Value), 0, tmpRS("vlDedRetificacao").Value) + If(IsNull(tmpRS("vlDedRestituicao").Value), 0, tmpRS("vlDedRestituicao").Value))
              tmpVlParcialReceita = CDec(If(IsNull(tmpRS("vlReceitaArrecadada").Value), 0, tmpRS("vlReceitaArrecadada").Value))
              tmpVlParcialDedReceita = funConverteCotacaoMoedaMedia(tmpVlParcialDedReceita)
              tmpVlParcialReceita = funConverteCotacaoMoedaMedia(tmpVlParcialReceita)

              ' Routing by idGrupoDestinacao. Ids 2 and 4 add the receipt to their own row and to
              ' TOTAL 445, and id 4 also to the id 3 row. Ids 6 and 8 add the deduction to their
              ' own row and to the id 5 row, and id 8 also to the id 7 row. Other ids add nothing.
              ' Example: an id 4 group with receipt 100 adds 100 to its row, to 445 and to the id
              ' 3 row.
              Select Case tmpContainerGrupoDestinacao.FieldByName("idGrupoDestinacao").AsInteger
                Case 2, 4
                  subTotalizaGrupoSubGrupo(1, tmpContainerGrupoDestinacao.FieldByName("cdGrupoDestinacao").AsInteger, tmpVlParcialReceita, 0, 2, tmpContainerDados, 0, 0)
                  subTotalizaGrupoSubGrupo(1, 445, tmpVlParcialReceita, 0, 3, tmpContainerDados, 0, 0)
                  If tmpContainerGrupoDestinacao.FieldByName("idGrupoDestinacao").AsInteger = 4 Then
                    subTotalizaGrupoSubGrupo(1, tmpIdGrupoProjOutrDestination, tmpVlParcialReceita, 0, 3, tmpContainerDados, 0, 0)
                  End If
                Case 6, 8
                  subTotalizaGrupoSubGrupo(1, tmpContainerGrupoDestinacao.FieldByName("cdGrupoDestinacao").AsInteger, tmpVlParcialDedReceita, 0, 2, tmpContainerDados, 0, 0)
                  If tmpContainerGrupoDestinacao.FieldByName("idGrupoDestinacao").AsInteger = 8 Then
                    subTotalizaGrupoSubGrupo(1, tmpIdGrupoOutrasDestinacoes, tmpVlParcialDedReceita, 0, 3, tmpContainerDados, 0, 0)
                  End If
                  subTotalizaGrupoSubGrupo(1, tmpIdGrupoEmendaParlamentarDestinacao, tmpVlParcialDedReceita, 0, 3, tmpContainerDados, 0, 0)
              End Select

              ' The group 3 rows get receipt plus deduction as the first amount and the deduction
              ' itself in a separate argument. Example: receipt 100 and deduction 15 pass 115 and
              ' 15 for an id 2 row and for TOTAL 447. Ids 6 and 8 pass 0 and the deduction only,
              ' into their own row, the id 5 row and, for id 8, the id 7 row.
              If parListarQuadro02Ded Then
                Select Case tmpContainerGrupoDestinacao.FieldByName("idGrupoDestinacao").AsInteger
                  Case 2, 4
                    subTotalizaGrupoSubGrupoQDD(3, tmpContainerGrupoDestinacao.FieldByName("cdGrupoDestinacao").AsInteger, tmpVlParcialReceita + tmpVlParcialDedReceita, 0, tmpVlParcialDedReceita, 0, 2, tmpContainerDados)
                    subTotalizaGrupoSubGrupoQDD(3, 447, tmpVlParcialReceita + tmpVlParcialDedReceita, 0, tmpVlParcialDedReceita, 0, 3, tmpContainerDados)
                    If tmpContainerGrupoDestinacao.FieldByName("idGrupoDestinacao").AsInteger = 4 Then
                      subTotalizaGrupoSubGrupoQDD(3, tmpIdGrupoProjOutrDestination, tmpVlParcialReceita + tmpVlParcialDedReceita, 0, tmpVlParcialDedReceita, 0, 3, tmpContainerDados)
                    End If
                  Case 6, 8
                    subTotalizaGrupoSubGrupoQDD(3, tmpContainerGrupoDestinacao.FieldByName("cdGrupoDestinacao").AsInteger, 0, 0, tmpVlParcialDedReceita, 0, 2, tmpContainerDados)
                    If tmpContainerGrupoDestinacao.FieldByName("idGrupoDestinacao").AsInteger = 8 Then
                      subTotalizaGrupoSubGrupoQDD(3, tmpIdGrupoOutrasDestinacoes, 0, 0, tmpVlParcialDedReceita, 0, 3, tmpContainerDados)
                    End If
                    subTotalizaGrupoSubGrupoQDD(3, tmpIdGrupoEmendaParlamentarDestinacao, 0, 0, tmpVlParcialDedReceita, 0, 3, tmpContainerDados)
                End Select
              End If
            End If
            tmpRS.MoveNext()
          End While
          tmpRS.Close()

          ' tmpExerc_Anterior is False whenever expenses are grouped by destination, so this pass
          ' removes the group 1 and group 3 rows of ids 5 to 8 after their amounts have been
          ' routed. MoveNext runs only when nothing was deleted; the loop relies on Delete leaving
          ' the cursor on the following row, otherwise rows would be skipped.
          If tmpExerc_Anterior = False Then
            tmpContainerDados.MoveFirst()
            While tmpContainerDados.EOF = False
              If (tmpContainerDados.FieldByName("cdGrupo").AsInteger = 1 Or tmpContainerDados.FieldByName("cdGrupo").AsInteger = 3) And (tmpContainerDados.FieldByName("idGrupoDestinacao").AsInteger = 5 Or tmpContainerDados.FieldByName("idGrupoDestinacao").AsInteger = 6 Or tmpContainerDados.FieldByName("idGrupoDestinacao").AsInteger = 7 Or tmpContainerDados.FieldByName("idGrupoDestinacao").AsInteger = 8) Then
                tmpContainerDados.Delete()
              Else
                If Not tmpContainerDados.EOF Then
                  tmpContainerDados.MoveNext()
                End If
              End If
            End While
          End If
        End If
        ' Group 3 rows only fall into configured order when sorted by idordenacao within each
        ' group. Without the second table, the insertion order is kept.
        If parListarQuadro02Ded = True Then
          tmpContainerDados.OrderBy("CdGrupo,idordenacao,TipoLinha")
        End If
      Else

        ' Category mode for receipts. The inner query sums the balances per first and second level
        ' of the receipt category. The outer join brings the description of each pair from
        ' DATAVIEW_NATUREZA_RECEITA. funRetornaNivel is called in the PPA database whose name
        ' starts with glbPrefixoPPA.
        glbSQL = "SELECT " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaReceita,1) cdCategoriaNivel1, "
        glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaReceita, 2) cdCategoriaNivel2, "
        glbSQL = glbSQL & " dsNaturezaReceita dsCatEconomica, "
        glbSQL = glbSQL & " SUM(vlDedRenuncia) AS vlDedRenuncia, SUM(vlDedRestituicao) AS vlDedRestituicao,"
        glbSQL = glbSQL & " SUM(vlDedDescontoConcedido) AS vlDedDescontoConcedido, SUM(vlDedCompensacao) AS vlDedCompensacao, "
        glbSQL = glbSQL & " SUM(vlDedOutrasDeducoes) as vlDedOutrasDeducoes, SUM(vlDedFUNDEB) AS vlDedFUNDEB,"
        glbSQL = glbSQL & " SUM(vlDedRetificacao) AS vlDedRetificacao, SUM(vlReceitaArrecadada) As vlReceitaArrecadada "
        glbSQL = glbSQL & "   FROM (SELECT Receita.cdCategoriaNivel1, Receita.cdCategoriaNivel2,"
        glbSQL = glbSQL & "                SUM(vlDedRenuncia) AS vlDedRenuncia, SUM(vlDedRestituicao) AS vlDedRestituicao,"
        glbSQL = glbSQL & "                SUM(vlDedDescontoConcedido) AS vlDedDescontoConcedido, SUM(vlDedCompensacao) AS vlDedCompensacao, "
        glbSQL = glbSQL & "                SUM(vlDedOutrasDeducoes) as vlDedOutrasDeducoes, SUM(vlDedFUNDEB) AS vlDedFUNDEB,"
        glbSQL = glbSQL & "                SUM(vlDedRetificacao) AS vlDedRetificacao, SUM(vlReceitaArrecadadaLiquida) As vlReceitaArrecadada "
        ' Receipts are joined to their balance view by receipt code and unit; the same two-key
        ' join is used in every receipt query of this method.
        glbSQL = glbSQL & "         FROM Receita, DATAVIEW_SALDO_RECEITA AS SaldoReceita"
        glbSQL = glbSQL & "        WHERE Receita.cdReceita = SaldoReceita.cdReceita"
        glbSQL = glbSQL & "          AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"

        If Not tmpTodosEmpenho Then
          glbSQL = glbSQL & "       AND dtMovimento Between " & funSQLAjustaData(pardtMesInicial) & " AND " & funSQLAjustaData(pardtMesFinal)
        End If

        If parGrupoUnidadeGestora <> "" Then
          glbSQL = glbSQL & "       AND SaldoReceita.cdUnidadeGestora IN " & parGrupoUnidadeGestora
        End If

        If glbidDeducaoReceita = enuidDeducaoReceita.enuNaoUtilizaDeducaoReceita Then
          glbSQL = glbSQL & "       AND Receita.idContaRedutora <> 2 "
        End If

        If parConsideraEstornoMovtoExtra = False Then
          glbSQL = glbSQL & "       AND IdEstorno = 0"
        End If

        glbSQL = glbSQL & "    GROUP BY Receita.cdCategoriaNivel1,Receita.cdCategoriaNivel2"
        glbSQL = glbSQL & "     ) AS FONTE"
        glbSQL = glbSQL & "     INNER JOIN DATAVIEW_NATUREZA_RECEITA QueryCatEconomica ON "
        glbSQL = glbSQL & "           (Fonte.cdCategoriaNivel1 = " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaReceita,1) and"
        glbSQL = glbSQL & "            Fonte.cdCategoriaNivel2 = " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaReceita,2) and"
        ' nrNivelReceita up to 2 restricts the joined natureza rows to the first two levels, so
        ' each category pair gets its description. The outer GROUP BY then sums per pair and
        ' description, ordered by the two levels.
        glbSQL = glbSQL & "            QueryCatEconomica.nrNivelReceita <= 2 )"
        glbSQL = glbSQL & " GROUP BY " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaReceita, 1), "
        glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaReceita, 2), dsNaturezaReceita "
        glbSQL = glbSQL & " ORDER BY " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaReceita, 1), "
        glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaReceita, 2), dsNaturezaReceita "

        If Not supCreateRecordset(glbSQL, glbModoPesquisa, glbDatabaseMvto, parDatabaseMovto, supMenorRS, glbPlataforma, tmpRS) Then
          Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
          tmpRS.Close()
          Exit Sub
        End If

        tmpVlParcialDedReceita = 0
        ' Header rows 200 and 300 are created up front with TipoLinha 1, and TOTAL with 3. Rows
        ' for category levels 7 and 8 (500, 395, 510, 400) are not created here; they are only
        ' labelled afterwards if Locate finds them.
        subInsereLinhaBalancoFinan(1, 200, 0, 0, "Receitas Correntes", 1, parContainerDados, 0)
        subInsereLinhaBalancoFinan(1, 300, 0, 0, "Receitas de Capital", 1, parContainerDados, 0)

        If tmpExerc_Anterior = True Then
          subInsereLinhaBalancoFinan(1, 210, 0, 0, "(-)Deduções da Receita", 1, parContainerDados, 0)
          subInsereLinhaBalancoFinan(1, 310, 0, 0, "(-)Deduções de Capital", 1, parContainerDados, 0)
        End If
        subInsereLinhaBalancoFinan(1, 445, 0, 0, "TOTAL", 3, parContainerDados, 0)

        While tmpRS.EOF = False
          ' The deduction is reset for each row and only computed when deductions are shown;
          ' otherwise it stays 0 and the row carries the arrecadada amount only.
          tmpVlParcialDedReceita = 0

          If tmpExerc_Anterior = True Then

            tmpVlParcialDedReceita = CDec(If(IsNull(tmpRS("vlDedRenuncia").Value), 0, tmpRS("vlDedRenuncia").Value) + If(IsNull(tmpRS("vlDedDescontoConcedido").Value), 0, tmpRS("vlDedDescontoConcedido").Value) + If(IsNull(tmpRS("vlDedCompensacao").Value), 0, tmpRS("vlDedCompensacao").Value) + If(IsNull(tmpRS("vlDedOutrasDeducoes").Value), 0, tmpRS("vlDedOutrasDeducoes").Value) + If(IsNull(tmpRS("vlDedFUNDEB").Value), 0, tmpRS("vlDedFUNDEB").Value) + If(IsNull(tmpRS("vlDedRetificacao").Value), 0, tmpRS("vlDedRetificacao").Value) + If(IsNull(tmpRS("vlDedRestituicao").Value), 0, tmpRS("vlDedRestituicao").Value))

          End If

          ' A row is kept when zero rows are requested, or when either the receipt or its
          ' deduction is not zero.
          If parImprimeContasSemSaldo Or tmpRS("vlReceitaArrecadada").Value <> 0 Or tmpVlParcialDedReceita <> 0 Then
            parContainerDados.Insert()
            parContainerDados.FieldByName("cdGrupo").AsInteger = 1
            ' First category level 1 maps to 200, 2 to 300, 7 to 500 and 8 to 395. Any other level
            ' leaves cdSubGrupo unset on the inserted row.
            If tmpRS("cdCategoriaNivel1").Value = 1 Then
              parContainerDados.FieldByName("cdSubGrupo").AsInteger = 200
            ElseIf tmpRS("cdCategoriaNivel1").Value = 2 Then
              parContainerDados.FieldByName("cdSubGrupo").AsInteger = 300
            ElseIf tmpRS("cdCategoriaNivel1").Value = 7 Then
              parContainerDados.FieldByName("cdSubGrupo").AsInteger = 500
            ElseIf tmpRS("cdCategoriaNivel1").Value = 8 Then
              parContainerDados.FieldByName("cdSubGrupo").AsInteger = 395
            End If
            ' Two spaces indent the description under its header. cdCategoriaFuncao joins the two
            ' levels as text; for example, levels 1 and 7 give "17".
            parContainerDados.FieldByName("Texto").AsString = "  " & tmpRS("dsCatEconomica").Value
            parContainerDados.FieldByName("cdCategoriaFuncao").AsString = tmpRS("cdCategoriaNivel1").Value & tmpRS("cdCategoriaNivel2").Value

            parContainerDados.FieldByName("TipoLinha").AsInteger = 2
            parContainerDados.FieldByName("ValorAnterior").AsCurrency = 0
            ' The row shows receipt plus deduction. TOTAL 445 gets ValorAtual minus the deduction,
            ' that is, the receipt itself. The category header gets the gross amount and the
            ' deduction header gets the negated deduction. Example: receipt 900 and deduction 100
            ' give a row of 1000, 445 +900, 200 +1000 and 210 -100. When deductions are hidden,
            ' the row and 445 both carry the receipt only.
            parContainerDados.FieldByName("ValorAtual").AsCurrency = CDec(tmpRS("vlReceitaArrecadada").Value + tmpVlParcialDedReceita)
            If tmpExerc_Anterior = False Then
              parContainerDados.FieldByName("ValorAtual").AsCurrency = tmpRS("vlReceitaArrecadada").Value
              subTotalizaGrupoSubGrupo(1, 445, parContainerDados.FieldByName("ValorAtual").AsCurrency, 0, 3, parContainerDados, 0, 0)
            Else
              subTotalizaGrupoSubGrupo(1, 445, parContainerDados.FieldByName("ValorAtual").AsCurrency - tmpVlParcialDedReceita, 0, 3, parContainerDados, 0, 0)
            End If

            If tmpRS("cdCategoriaNivel1").Value = 1 Then
              subTotalizaGrupoSubGrupo(1, 200, parContainerDados.FieldByName("ValorAtual").AsCurrency, 0, 1, parContainerDados, 0, 0)
              subTotalizaGrupoSubGrupo(1, 210, tmpVlParcialDedReceita * -1, 0, 1, parContainerDados, 0, 0)
            ElseIf tmpRS("cdCategoriaNivel1").Value = 2 Then
              subTotalizaGrupoSubGrupo(1, 300, parContainerDados.FieldByName("ValorAtual").AsCurrency, 0, 1, parContainerDados, 0, 0)
              subTotalizaGrupoSubGrupo(1, 310, tmpVlParcialDedReceita * -1, 0, 1, parContainerDados, 0, 0)
            ElseIf tmpRS("cdCategoriaNivel1").Value = 7 Then
              subTotalizaGrupoSubGrupo(1, 500, parContainerDados.FieldByName("ValorAtual").AsCurrency, 0, 1, parContainerDados, 0, 0)
              subTotalizaGrupoSubGrupo(1, 510, tmpVlParcialDedReceita * -1, 0, 1, parContainerDados, 0, 0)
            ElseIf tmpRS("cdCategoriaNivel1").Value = 8 Then
              subTotalizaGrupoSubGrupo(1, 395, parContainerDados.FieldByName("ValorAtual").AsCurrency, 0, 1, parContainerDados, 0, 0)
              subTotalizaGrupoSubGrupo(1, 400, tmpVlParcialDedReceita * -1, 0, 1, parContainerDados, 0, 0)
            End If

          End If
          ' Detail rows per deduction kind, negated so that they subtract. Level 1 uses 220 to
          ' 280, level 2 uses 320 to 380, level 7 uses 520 to 580 and level 8 uses 410 to 440,
          ' always in the order renúncia, restituição, desconto, compensação, outras, FUNDEB,
          ' retificação. Zero amounts are skipped. This block only runs when the global setting
          ' says deductions are used.
          If tmpExerc_Anterior And glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then

            If tmpRS("cdCategoriaNivel1").Value = 1 Then
              If tmpRS("vlDedRenuncia").Value <> 0 Then
                subTotalizaGrupoSubGrupo(1, 220, tmpRS("vlDedRenuncia").Value * -1, 0, 2, parContainerDados, 0, 0)
              End If
              If tmpRS("vlDedRestituicao").Value <> 0 Then
                subTotalizaGrupoSubGrupo(1, 230, tmpRS("vlDedRestituicao").Value * -1, 0, 2, parContainerDados, 0, 0)
              End If
              If tmpRS("vlDedDescontoConcedido").Value <> 0 Then
                subTotalizaGrupoSubGrupo(1, 240, tmpRS("vlDedDescontoConcedido").Value * -1, 0, 2, parContainerDados, 0, 0)
              End If
              If tmpRS("vlDedCompensacao").Value <> 0 Then
                subTotalizaGrupoSubGrupo(1, 250, tmpRS("vlDedCompensacao").Value * -1, 0, 2, parContainerDados, 0, 0)
              End If
              If tmpRS("vlDedOutrasDeducoes").Value <> 0 Then
                subTotalizaGrupoSubGrupo(1, 260, tmpRS("vlDedOutrasDeducoes").Value * -1, 0, 2, parContainerDados, 0, 0)
              End If
              If tmpRS("vlDedFUNDEB").Value <> 0 Then
                subTotalizaGrupoSubGrupo(1, 270, tmpRS("vlDedFUNDEB").Value * -1, 0, 2, parContainerDados, 0, 0)
              End If
              If tmpRS("vlDedRetificacao").Value <> 0 Then
                subTotalizaGrupoSubGrupo(1, 280, tmpRS("vlDedRetificacao").Value * -1, 0, 2, parContainerDados, 0, 0)
              End If
            ElseIf tmpRS("cdCategoriaNivel1").Value = 2 Then
              If tmpRS("vlDedRenuncia").Value <> 0 Then
                subTotalizaGrupoSubGrupo(1, 320, tmpRS("vlDedRenuncia").Value * -1, 0, 2, parContainerDados, 0, 0)
              End If
              If tmpRS("vlDedRestituicao").Value <> 0 Then
                subTotalizaGrupoSubGrupo(1, 330, tmpRS("vlDedRestituicao").Value * -1, 0, 2, parContainerDados, 0, 0)
              End If
              If tmpRS("vlDedDescontoConcedido").Value <> 0 Then
                subTotalizaGrupoSubGrupo(1, 340, tmpRS("vlDedDescontoConcedido").Value * -1, 0, 2, parContainerDados, 0, 0)
              End If
              If tmpRS("vlDedCompensacao").Value <> 0 Then
                subTotalizaGrupoSubGrupo(1, 350, tmpRS("vlDedCompensacao").Value * -1, 0, 2, parContainerDados, 0, 0)
              End If
              If tmpRS("vlDedOutrasDeducoes").Value <> 0 Then
                subTotalizaGrupoSubGrupo(1, 360, tmpRS("vlDedOutrasDeducoes").Value * -1, 0, 2, parContainerDados, 0, 0)
              End If
              If tmpRS("vlDedFUNDEB").Value <> 0 Then
                subTotalizaGrupoSubGrupo(1, 370, tmpRS("vlDedFUNDEB").Value * -1, 0, 2, parContainerDados, 0, 0)
              End If
              If tmpRS("vlDedRetificacao").Value <> 0 Then
                subTotalizaGrupoSubGrupo(1, 380, tmpRS("vlDedRetificacao").Value * -1, 0, 2, parContainerDados, 0, 0)
              End If
            ElseIf tmpRS("cdCategoriaNivel1").Value = 7 Then
              If tmpRS("vlDedRenuncia").Value <> 0 Then
                subTotalizaGrupoSubGrupo(1, 520, tmpRS("vlDedRenuncia").Value * -1, 0, 2, parContainerDados, 0, 0)
              End If
              If tmpRS("vlDedRestituicao").Value <> 0 Then
                subTotalizaGrupoSubGrupo(1, 530, tmpRS("vlDedRestituicao").Value * -1, 0, 2, parContainerDados, 0, 0)
              End If
              If tmpRS("vlDedDescontoConcedido").Value <> 0 Then
                subTotalizaGrupoSubGrupo(1, 540, tmpRS("vlDedDescontoConcedido").Value * -1, 0, 2, parContainerDados, 0, 0)
              End If
              If tmpRS("vlDedCompensacao").Value <> 0 Then
                subTotalizaGrupoSubGrupo(1, 550, tmpRS("vlDedCompensacao").Value * -1, 0, 2, parContainerDados, 0, 0)
              End If
              If tmpRS("vlDedOutrasDeducoes").Value <> 0 Then
                subTotalizaGrupoSubGrupo(1, 560, tmpRS("vlDedOutrasDeducoes").Value * -1, 0, 2, parContainerDados, 0, 0)
              End If
              If tmpRS("vlDedFUNDEB").Value <> 0 Then
                subTotalizaGrupoSubGrupo(1, 570, tmpRS("vlDedFUNDEB").Value * -1, 0, 2, parContainerDados, 0, 0)
              End If
              If tmpRS("vlDedRetificacao").Value <> 0 Then
                subTotalizaGrupoSubGrupo(1, 580, tmpRS("vlDedRetificacao").Value * -1, 0, 2, parContainerDados, 0, 0)
              End If
            ElseIf tmpRS("cdCategoriaNivel1").Value = 8 Then
              If tmpRS("vlDedRenuncia").Value <> 0 Then
                subTotalizaGrupoSubGrupo(1, 410, tmpRS("vlDedRenuncia").Value * -1, 0, 2, parContainerDados, 0, 0)
              End If
              If tmpRS("vlDedRestituicao").Value <> 0 Then
                subTotalizaGrupoSubGrupo(1, 415, tmpRS("vlDedRestituicao").Value * -1, 0, 2, parContainerDados, 0, 0)
              End If
              If tmpRS("vlDedDescontoConcedido").Value <> 0 Then
                subTotalizaGrupoSubGrupo(1, 420, tmpRS("vlDedDescontoConcedido").Value * -1, 0, 2, parContainerDados, 0, 0)
              End If
              If tmpRS("vlDedCompensacao").Value <> 0 Then
                subTotalizaGrupoSubGrupo(1, 425, tmpRS("vlDedCompensacao").Value * -1, 0, 2, parContainerDados, 0, 0)
              End If
              If tmpRS("vlDedOutrasDeducoes").Value <> 0 Then
                subTotalizaGrupoSubGrupo(1, 430, tmpRS("vlDedOutrasDeducoes").Value * -1, 0, 2, parContainerDados, 0, 0)
              End If
              If tmpRS("vlDedFUNDEB").Value <> 0 Then
                subTotalizaGrupoSubGrupo(1, 435, tmpRS("vlDedFUNDEB").Value * -1, 0, 2, parContainerDados, 0, 0)
              End If
              If tmpRS("vlDedRetificacao").Value <> 0 Then
                subTotalizaGrupoSubGrupo(1, 440, tmpRS("vlDedRetificacao").Value * -1, 0, 2, parContainerDados, 0, 0)
              End If
            End If
          End If
          tmpRS.MoveNext()
        End While

        ' Detail rows receive their labels only after all query rows are summed. Each call passes
        ' parImprimeContasSemSaldo, and the codes follow the same category-to-range mapping as the
        ' summing loop.
        If tmpExerc_Anterior = True Then
          subAtualizaLinhaBalancoFinan(1, 220, "  Renúncia de Receitas", 2, parImprimeContasSemSaldo, parContainerDados)
          subAtualizaLinhaBalancoFinan(1, 230, "  Restituição de Receita", 2, parImprimeContasSemSaldo, parContainerDados)
          subAtualizaLinhaBalancoFinan(1, 240, "  Descontos Concedidos", 2, parImprimeContasSemSaldo, parContainerDados)
          subAtualizaLinhaBalancoFinan(1, 250, "  Compensações", 2, parImprimeContasSemSaldo, parContainerDados)
          subAtualizaLinhaBalancoFinan(1, 260, "  Outras Deduções", 2, parImprimeContasSemSaldo, parContainerDados)
          subAtualizaLinhaBalancoFinan(1, 270, "  Dedução para o FUNDEB", 2, parImprimeContasSemSaldo, parContainerDados)
          subAtualizaLinhaBalancoFinan(1, 280, "  Retificação", 2, parImprimeContasSemSaldo, parContainerDados)


          subAtualizaLinhaBalancoFinan(1, 520, "  Renúncia de Receitas", 2, parImprimeContasSemSaldo, parContainerDados)
          subAtualizaLinhaBalancoFinan(1, 530, "  Restituição de Receita", 2, parImprimeContasSemSaldo, parContainerDados)
          subAtualizaLinhaBalancoFinan(1, 540, "  Descontos Concedidos", 2, parImprimeContasSemSaldo, parContainerDados)
          subAtualizaLinhaBalancoFinan(1, 550, "  Compensações", 2, parImprimeContasSemSaldo, parContainerDados)
          subAtualizaLinhaBalancoFinan(1, 560, "  Outras Deduções", 2, parImprimeContasSemSaldo, parContainerDados)
          subAtualizaLinhaBalancoFinan(1, 570, "  Dedução para o FUNDEB", 2, parImprimeContasSemSaldo, parContainerDados)
          subAtualizaLinhaBalancoFinan(1, 580, "  Retificação", 2, parImprimeContasSemSaldo, parContainerDados)

          subAtualizaLinhaBalancoFinan(1, 320, "  Renúncia de Receitas", 2, parImprimeContasSemSaldo, parContainerDados)
          subAtualizaLinhaBalancoFinan(1, 330, "  Restituição de Receita", 2, parImprimeContasSemSaldo, parContainerDados)
          subAtualizaLinhaBalancoFinan(1, 340, "  Descontos Concedidos", 2, parImprimeContasSemSaldo, parContainerDados)
          subAtualizaLinhaBalancoFinan(1, 350, "  Compensações", 2, parImprimeContasSemSaldo, parContainerDados)
          subAtualizaLinhaBalancoFinan(1, 360, "  Outras Deduções", 2, parImprimeContasSemSaldo, parContainerDados)
          subAtualizaLinhaBalancoFinan(1, 370, "  Dedução para o FUNDEB", 2, parImprimeContasSemSaldo, parContainerDados)
          subAtualizaLinhaBalancoFinan(1, 380, "  Retificação", 2, parImprimeContasSemSaldo, parContainerDados)

          subAtualizaLinhaBalancoFinan(1, 410, "  Renúncia de Receitas", 2, parImprimeContasSemSaldo, parContainerDados)
          subAtualizaLinhaBalancoFinan(1, 415, "  Restituição de Receita", 2, parImprimeContasSemSaldo, parContainerDados)
          subAtualizaLinhaBalancoFinan(1, 420, "  Descontos Concedidos", 2, parImprimeContasSemSaldo, parContainerDados)
          subAtualizaLinhaBalancoFinan(1, 425, "  Compensações", 2, parImprimeContasSemSaldo, parContainerDados)
          subAtualizaLinhaBalancoFinan(1, 430, "  Outras Deduções", 2, parImprimeContasSemSaldo, parContainerDados)
          subAtualizaLinhaBalancoFinan(1, 435, "  Dedução para o FUNDEB", 2, parImprimeContasSemSaldo, parContainerDados)
          subAtualizaLinhaBalancoFinan(1, 440, "  Retificação", 2, parImprimeContasSemSaldo, parContainerDados)

        Else
          ' When deductions are hidden, the four deduction header rows are removed instead of
          ' labelled.
          subDeletaLinhaBalancoFinan(1, 210, 1, parContainerDados)
          subDeletaLinhaBalancoFinan(1, 310, 1, parContainerDados)
          subDeletaLinhaBalancoFinan(1, 510, 1, parContainerDados)
          subDeletaLinhaBalancoFinan(1, 400, 1, parContainerDados)
        End If

        ' Rows 500, 395, 510 and 400 are only labelled when a category row has reached them; 510
        ' and 400 additionally require the deduction rows to be shown.
        If parContainerDados.Locate("cdSubGrupo", CShort(500)) Then
          subAtualizaLinhaBalancoFinan(1, 500, "Receitas Correntes - IntraOrçamentária", 1, False, parContainerDados)
        End If

        If parContainerDados.Locate("cdSubGrupo", CShort(510)) And tmpExerc_Anterior Then
          subAtualizaLinhaBalancoFinan(1, 510, "(-)Deduções da Receita", 1, False, parContainerDados)
        End If

        If parContainerDados.Locate("cdSubGrupo", CShort(395)) Then
          subAtualizaLinhaBalancoFinan(1, 395, "Receitas de Capital - IntraOrçamentária", 1, False, parContainerDados)
        End If

        If parContainerDados.Locate("cdSubGrupo", CShort(400)) And tmpExerc_Anterior Then
          subAtualizaLinhaBalancoFinan(1, 400, "(-)Deduções da Receita", 1, False, parContainerDados)
        End If
      End If

      ' Expense section. The destination layout reuses the configuration container and writes into
      ' tmpContainerDados; the function and category layouts write straight into
      ' parContainerDados.
      If parAgrupaDespesa = enuAgrupaDespesa.AgrupaDestinacao Then
        If parTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Then
          subGeraGruposDestinacao(False, tmpContainerDados, pardtMesInicial, pardtMesFinal, parGrupoUnidadeGestora, parDatabaseMovto)
        ElseIf parTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML Then
          tmpContainerGrupoDestinacao.OrderBy("idGrupoDestinacao,idOrdenacao")
          tmpContainerGrupoDestinacao.MoveFirst()
          idNode = CShort(tmpContainerGrupoDestinacao.FieldByName("cdTipoVinculacao").AsInteger)
          While tmpContainerGrupoDestinacao.EOF = False
            ' Only ids 10, 11 and 12 become expense rows, in group 5. Id 12 is indented four
            ' spaces. Id 11 becomes a TipoLinha 3 row whose code replaces
            ' tmpIdGrupoOutrasDestinacoes, so id 12 amounts roll into it below.
            If tmpContainerGrupoDestinacao.FieldByName("idGrupoDestinacao").AsInteger = 10 Or tmpContainerGrupoDestinacao.FieldByName("idGrupoDestinacao").AsInteger = 11 Or tmpContainerGrupoDestinacao.FieldByName("idGrupoDestinacao").AsInteger = 12 Then
              tmpContainerDados.Insert()
              tmpContainerDados.FieldByName("cdGrupo").AsInteger = 5
              tmpContainerDados.FieldByName("cdSubGrupo").AsInteger = tmpContainerGrupoDestinacao.FieldByName("cdGrupoDestinacao").AsInteger
              tmpCdGrupoDestinacao = ""
              If tmpContainerGrupoDestinacao.FieldByName("idGrupoDestinacao").AsInteger = 12 Then
                tmpCdGrupoDestinacao = Space(4)
              End If
              tmpContainerDados.FieldByName("Texto").AsString = tmpCdGrupoDestinacao & tmpContainerGrupoDestinacao.FieldByName("dsGrupoDestinacao").AsString
              tmpContainerDados.FieldByName("TipoLinha").AsInteger = 2
              tmpContainerDados.FieldByName("idOrdenacao").AsInteger = tmpContainerGrupoDestinacao.FieldByName("idOrdenacao").AsInteger
              If tmpContainerGrupoDestinacao.FieldByName("idGrupoDestinacao").AsInteger = 11 Then
                tmpContainerDados.FieldByName("TipoLinha").AsInteger = 3
                tmpIdGrupoOutrasDestinacoes = CShort(tmpContainerGrupoDestinacao.FieldByName("cdGrupoDestinacao").AsInteger)
              End If
              tmpContainerDados.FieldByName("idGrupoDestinacao").AsInteger = tmpContainerGrupoDestinacao.FieldByName("idGrupoDestinacao").AsInteger
              tmpContainerDados.FieldByName("idOutrasDestinacao").AsInteger = tmpContainerGrupoDestinacao.FieldByName("idOutrasDestinacao").AsInteger
            End If
            tmpContainerGrupoDestinacao.MoveNext()
          End While
          ' The date is built as a day/month/year string for 1 January of tmpAnoAnterior. Only the
          ' returned flag is kept, and it switches the source of the application code in the query
          ' below.
          tmpParamPPA.CarregaVigencia("01/01/" & CStr(tmpAnoAnterior))
          tmpAddNodeFUNDEB = tmpParamPPA.DetalhamentoObrigatoriaFuncionalidade(enuFuncionalidadeParametro.RREO_Anexo13_ImprimeFUNDEB)

          tmpParamPPA = Nothing

          ' The estorno option picks the liquid committed amount, otherwise the gross one. Both
          ' land in the alias vlEmpenhado that the loop reads.
          glbSQL = "SELECT cdGrupoDestinacao, "
          If parConsideraEstornoMovtoExtra = True Then
            glbSQL = glbSQL & "SUM(vlEmpenhadoLiquido) As vlEmpenhado "
          Else
            glbSQL = glbSQL & "SUM(vlEmpenhadoBruto) As vlEmpenhado "
          End If

          glbSQL = glbSQL & " FROM "

          glbSQL = glbSQL & " (DATAVIEW_Saldo_Despesa AS SaldoDespesa "
          glbSQL = glbSQL & " INNER JOIN Despesa on Despesa.cdDespesa = SaldoDespesa.cdDespesa"
          glbSQL = glbSQL & "        AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora)"
          ' idNode 1 maps expenses by fonte. Otherwise they are mapped by application code, taken
          ' from Despesa when tmpAddNodeFUNDEB is set, or from the Empenho of each balance row
          ' otherwise. Only mapping rows of the two expense destination groups listed in the
          ' EXISTS clause are joined.
          If idNode = 1 Then
            glbSQL = glbSQL & " INNER JOIN RELGRUPODESTINACAO_FONTE  "
            glbSQL = glbSQL & " ON (RELGRUPODESTINACAO_FONTE.cdFonteRecurso = DESPESA.cdFonteRecurso"
            glbSQL = glbSQL & "     AND EXISTS (SELECT cdGrupoDestinacao FROM RELGRUPODESTINACAO "
            glbSQL = glbSQL & "             WHERE RELGRUPODESTINACAO.cdGrupoDestinacao = RELGRUPODESTINACAO_FONTE.cdGrupoDestinacao and"
            glbSQL = glbSQL & "                   RELGRUPODESTINACAO.TipoGeracao = " & IIf(parTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML, "1", "2") & " AND "
            glbSQL = glbSQL & "                   RELGRUPODESTINACAO_FONTE.TipoGeracao = " & IIf(parTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML, "1", "2") & " AND "
            glbSQL = glbSQL & "                   RELGRUPODESTINACAO.idGrupoDestinacao IN (" & enuidGrupoDestinacao.RREO_Anexo13_DespesaSaude & "," & enuidGrupoDestinacao.RREO_Anexo13_DespesaRPPS & ")))"
          Else
            If tmpAddNodeFUNDEB Then
              glbSQL = glbSQL & " INNER JOIN CODIGOAPLICACAO CA ON CA.idCodigoAplicacao = DESPESA.CdAplicacao  "
            Else
              glbSQL = glbSQL & " INNER JOIN EMPENHO ON Empenho.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
              glbSQL = glbSQL & "   AND EMPENHO.dtAnoEmissao = SaldoDespesa.dtAnoEmissao AND EMPENHO.nrEmpenho = SaldoDespesa.nrEmpenho "
              glbSQL = glbSQL & " INNER JOIN CODIGOAPLICACAO CA ON CA.idCodigoAplicacao = EMPENHO.CdAplicacao  "
            End If
            glbSQL = glbSQL & " INNER JOIN RELGRUPODESTINACAO_APLICACAO "
            glbSQL = glbSQL & " ON (RELGRUPODESTINACAO_APLICACAO.cdAplicacao = CA.CdAplicacao "
            glbSQL = glbSQL & "     AND EXISTS (SELECT cdGrupoDestinacao FROM RELGRUPODESTINACAO "
            glbSQL = glbSQL & "             WHERE RELGRUPODESTINACAO.cdGrupoDestinacao = RELGRUPODESTINACAO_APLICACAO.cdGrupoDestinacao and "
            glbSQL = glbSQL & "                   RELGRUPODESTINACAO.TipoGeracao = " & IIf(parTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML, "1", "2") & " AND "
            glbSQL = glbSQL & "                   RELGRUPODESTINACAO_APLICACAO.TipoGeracao = " & IIf(parTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML, "1", "2") & " AND "
            glbSQL = glbSQL & "                   RELGRUPODESTINACAO.idGrupoDestinacao IN (" & enuidGrupoDestinacao.RREO_Anexo13_DespesaSaude & "," & enuidGrupoDestinacao.RREO_Anexo13_DespesaRPPS & ")))"
          End If

          ' First category level 9 is excluded from every expense query in this method.
          glbSQL = glbSQL & " WHERE Despesa.cdCategoriaNivel1 <> 9 "

          If Not tmpTodosEmpenho Then
            glbSQL = glbSQL & " And dtMovimento BETWEEN " & funSQLAjustaData(pardtMesInicial) & " AND " & funSQLAjustaData(pardtMesFinal) & " "
          End If
          If parGrupoUnidadeGestora <> "" Then
            glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora IN " & parGrupoUnidadeGestora
          End If
          glbSQL = glbSQL & " GROUP BY cdGrupoDestinacao "

          If Not supCreateRecordset(glbSQL, glbModoPesquisa, glbDatabaseMvto, parDatabaseMovto, supMenorRS, glbPlataforma, tmpRSDespesa) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
          End If

          ' TOTAL (5, 480) is inserted before the loop that adds every matched amount to it.
          subInsereLinhaBalancoFinan(5, 480, 0, 0, "TOTAL", 3, tmpContainerDados, 0)

          While tmpRSDespesa.EOF = False
            ' Each amount is converted at the average rate, then added to its own row, to TOTAL
            ' 480 and, for id 12, to the id 11 row. Amounts whose cdGrupoDestinacao has no
            ' configuration row are dropped. Example: an id 12 group with 50 adds 50 to its row,
            ' to the id 11 row and to 480.
            tmpVlParcialDespesa = funConverteCotacaoMoedaMedia(If(IsNull(tmpRSDespesa("vlEmpenhado").Value), 0, tmpRSDespesa("vlEmpenhado").Value))
            If tmpContainerGrupoDestinacao.Locate("cdGrupoDestinacao", tmpRSDespesa("cdGrupoDestinacao").Value) Then
              subTotalizaGrupoSubGrupo(5, tmpContainerGrupoDestinacao.FieldByName("cdGrupoDestinacao").AsInteger, tmpVlParcialDespesa, 0, 2, tmpContainerDados, 0, 0)
              If tmpContainerGrupoDestinacao.FieldByName("idGrupoDestinacao").AsInteger = 12 Then
                subTotalizaGrupoSubGrupo(5, tmpIdGrupoOutrasDestinacoes, tmpVlParcialDespesa, 0, 3, tmpContainerDados, 0, 0)
              End If
              subTotalizaGrupoSubGrupo(5, 480, tmpVlParcialDespesa, 0, 3, tmpContainerDados, 0, 0)
            End If
            tmpRSDespesa.MoveNext()
          End While

          tmpRSDespesa.Close()
        End If
      ElseIf parAgrupaDespesa = enuAgrupaDespesa.AgrupaFuncao Then
        ' Function layout. The inner query sums committed amounts per function, using QueryFuncao
        ' rows that match glbPortaria42. The outer query re-groups them, ordered by cdFuncao.
        ' VlAnuladoAnt comes out of the inner query as a float column, so the loop can read it by
        ' name.
        glbSQL = "SELECT cdFuncao,dsFuncao, SUM(vlEmpenhado) as VlEmpenhado, SUM(VlAnuladoAnt) as VlAnuladoAnt "
        glbSQL = glbSQL & " FROM "
        glbSQL = glbSQL & " (SELECT Despesa.cdFuncao, dsFuncao, "
        If parConsideraEstornoMovtoExtra = True Then
          glbSQL = glbSQL & "SUM(vlEmpenhadoLiquido) As vlEmpenhado, CAST(0 as FLOAT) as VlAnuladoAnt "
        Else
          glbSQL = glbSQL & "SUM(vlEmpenhadoBruto) As vlEmpenhado, CAST(0 as FLOAT) as VlAnuladoAnt "
        End If
        glbSQL = glbSQL & "  FROM Despesa, DATAVIEW_Saldo_Despesa as SaldoDespesa, QueryFuncao "
        glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa  "
        glbSQL = glbSQL & "   AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora "
        If Not tmpTodosEmpenho Then
          glbSQL = glbSQL & " And dtMovimento BETWEEN " & funSQLAjustaData(pardtMesInicial) & " AND " & funSQLAjustaData(pardtMesFinal) & " "
        End If
        glbSQL = glbSQL & " And Despesa.cdCategoriaNivel1 <> 9 "
        glbSQL = glbSQL & " And Despesa.cdFuncao = QueryFuncao.cdFuncao And QueryFuncao.idPortaria42 = " & glbPortaria42 & " "
        If parGrupoUnidadeGestora <> "" Then
          glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora IN " & parGrupoUnidadeGestora
        End If
        glbSQL = glbSQL & " GROUP BY Despesa.cdFuncao, dsFuncao "
        glbSQL = glbSQL & " ) AS FONTE "
        glbSQL = glbSQL & " GROUP BY cdFuncao, dsFuncao "
        glbSQL = glbSQL & " ORDER BY cdFuncao"

        If Not supCreateRecordset(glbSQL, glbModoPesquisa, glbDatabaseMvto, parDatabaseMovto, supMenorRS, glbPlataforma, tmpRSDespesa) Then
          Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
          Exit Sub
        End If

        ' Header 460 (TipoLinha 1) collects all function rows, and TOTAL 480 (TipoLinha 3)
        ' collects the same sum.
        subInsereLinhaBalancoFinan(5, 460, 0, 0, "Despesas Por Função", 1, parContainerDados, 0)
        subInsereLinhaBalancoFinan(5, 480, 0, 0, "TOTAL", 3, parContainerDados, 0)

        While tmpRSDespesa.EOF = False

          ' Null committed amounts count as 0, both for the keep test and for the row value.
          If parImprimeContasSemSaldo Or If(IsNull(tmpRSDespesa("vlEmpenhado").Value), 0, tmpRSDespesa("vlEmpenhado").Value) <> 0 Then
            parContainerDados.Insert()
            parContainerDados.FieldByName("cdGrupo").AsInteger = 5
            parContainerDados.FieldByName("cdSubGrupo").AsInteger = 460
            parContainerDados.FieldByName("TipoLinha").AsInteger = 2
            parContainerDados.FieldByName("Texto").AsString = tmpRSDespesa("dsFuncao").Value
            parContainerDados.FieldByName("cdCategoriaFuncao").AsString = tmpRSDespesa("cdFuncao").Value
            parContainerDados.FieldByName("ValorAtual").AsCurrency = CDec(If(IsNull(tmpRSDespesa("vlEmpenhado").Value), 0, tmpRSDespesa("vlEmpenhado").Value))
            parContainerDados.FieldByName("ValorAnterior").AsCurrency = 0
            ' When the period does not start on 1 January of glbExercicio, the row also adds
            ' vlAnuladoAnt as returned by the query, with null read as 0.
            If pardtMesInicial <> VB6Methods.CDate6("01/01/" & glbExercicio) Then
              parContainerDados.FieldByName("ValorAtual").AsCurrency = parContainerDados.FieldByName("ValorAtual").AsCurrency + If(IsNull(tmpRSDespesa("vlAnuladoAnt").Value), 0, tmpRSDespesa("vlAnuladoAnt").Value)
            End If
            subTotalizaGrupoSubGrupo(5, 460, parContainerDados.FieldByName("ValorAtual").AsCurrency, 0, 1, parContainerDados, 0, 0)
            subTotalizaGrupoSubGrupo(5, 480, parContainerDados.FieldByName("ValorAtual").AsCurrency, 0, 3, parContainerDados, 0, 0)
          End If
          tmpRSDespesa.MoveNext()
        End While

      ElseIf parAgrupaDespesa = enuAgrupaDespesa.AgrupaCategoria Then

        ' Category layout for expenses. The inner query sums per first and second level. The join
        ' keeps only the DATAVIEW_NATUREZA_DESPESA entries whose levels 3 to 8 are all 0, so each
        ' level pair matches the single entry that supplies its description.
        glbSQL = "SELECT " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa,1) cdCategoriaNivel1, "
        glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.funRetornaNivel   (cdNaturezaDespesa,2) cdCategoriaNivel2, "
        glbSQL = glbSQL & " dsNaturezaDespesa dsCatEconomica, SUM(vlEmpenhado) AS VlEmpenhado, SUM(vlAnuladoAnt) as VlAnuladoAnt "
        glbSQL = glbSQL & " FROM ("
        glbSQL = glbSQL & " SELECT Despesa.cdCategoriaNivel1, Despesa.cdCategoriaNivel2, "
        If parConsideraEstornoMovtoExtra = True Then
          glbSQL = glbSQL & " SUM(vlEmpenhadoLiquido) AS vlEmpenhado, CAST(0 as FLOAT) as VlAnuladoAnt "
        Else
          glbSQL = glbSQL & " SUM(vlEmpenhadoBruto) AS vlEmpenhado, CAST(0 as FLOAT) as VlAnuladoAnt "
        End If
        glbSQL = glbSQL & "  FROM Despesa, DATAVIEW_Saldo_Despesa as SaldoDespesa "
        glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa  "
        glbSQL = glbSQL & "   AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora "
        If Not tmpTodosEmpenho Then
          glbSQL = glbSQL & " And dtMovimento BETWEEN " & funSQLAjustaData(pardtMesInicial) & " AND " & funSQLAjustaData(pardtMesFinal) & " "
        End If
        glbSQL = glbSQL & " And Despesa.cdCategoriaNivel1 <> 9 "
        If parGrupoUnidadeGestora <> "" Then
          glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora IN " & parGrupoUnidadeGestora
        End If
        glbSQL = glbSQL & " GROUP BY Despesa.cdCategoriaNivel1, Despesa.cdCategoriaNivel2  "
        glbSQL = glbSQL & ") AS FONTE "
        glbSQL = glbSQL & " INNER JOIN DATAVIEW_NATUREZA_DESPESA QueryCatEconomica ON "
        glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa, 1) = FONTE.cdCategoriaNivel1 AND "
        glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa, 2) = FONTE.cdCategoriaNivel2 AND "
        glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa, 3)  = 0  AND "
        glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa, 4)  = 0 AND "
        glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa, 5)  = 0 AND "
        glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa, 6)  = 0 AND "
        glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa, 7)  = 0 AND "
        glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa, 8)  = 0 "
        glbSQL = glbSQL & " GROUP BY " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa,1),"
        glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa,2), dsNaturezaDespesa "
        glbSQL = glbSQL & " ORDER BY " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa,1),"
        glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa,2) "

        If Not supCreateRecordset(glbSQL, glbModoPesquisa, glbDatabaseMvto, parDatabaseMovto, supMenorRS, glbPlataforma, tmpRSDespesa) Then
          Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
          Exit Sub
        End If

        ' Header 460 takes first level 3, header 470 takes first level 4, and TOTAL 480 takes
        ' every kept row.
        subInsereLinhaBalancoFinan(5, 460, 0, 0, "Despesas Correntes", 1, parContainerDados, 0)
        subInsereLinhaBalancoFinan(5, 470, 0, 0, "Despesas de Capital", 1, parContainerDados, 0)
        subInsereLinhaBalancoFinan(5, 480, 0, 0, "TOTAL", 3, parContainerDados, 0)

        While tmpRSDespesa.EOF = False
          If parImprimeContasSemSaldo Or CDec(tmpRSDespesa("vlEmpenhado").Value) <> 0 Then
            parContainerDados.Insert()
            parContainerDados.FieldByName("cdGrupo").AsInteger = 5
            ' Other first levels leave cdSubGrupo unset, yet their amounts still reach TOTAL 480.
            If tmpRSDespesa("cdCategoriaNivel1").Value = 3 Then
              parContainerDados.FieldByName("cdSubGrupo").AsInteger = 460
            ElseIf tmpRSDespesa("cdCategoriaNivel1").Value = 4 Then
              parContainerDados.FieldByName("cdSubGrupo").AsInteger = 470
            End If
            parContainerDados.FieldByName("Texto").AsString = "  " & tmpRSDespesa("dsCatEconomica").Value
            parContainerDados.FieldByName("cdCategoriaFuncao").AsString = tmpRSDespesa("cdCategoriaNivel1").Value & tmpRSDespesa("cdCategoriaNivel2").Value
            parContainerDados.FieldByName("TipoLinha").AsInteger = 2
            parContainerDados.FieldByName("ValorAtual").AsCurrency = CDec(tmpRSDespesa("vlEmpenhado").Value)
            If pardtMesInicial <> VB6Methods.CDate6("01/01/" & glbExercicio) Then
              parContainerDados.FieldByName("ValorAtual").AsCurrency = parContainerDados.FieldByName("ValorAtual").AsCurrency + If(IsNull(tmpRSDespesa("vlAnuladoAnt").Value), 0, tmpRSDespesa("vlAnuladoAnt").Value)
            End If
            parContainerDados.FieldByName("ValorAnterior").AsCurrency = 0
            subTotalizaGrupoSubGrupo(5, 480, parContainerDados.FieldByName("ValorAtual").AsCurrency, 0, 3, parContainerDados, 0, 0)

            If tmpRSDespesa("cdCategoriaNivel1").Value = 3 Then
              subTotalizaGrupoSubGrupo(5, 460, parContainerDados.FieldByName("ValorAtual").AsCurrency, 0, 1, parContainerDados, 0, 0)
            ElseIf tmpRSDespesa("cdCategoriaNivel1").Value = 4 Then
              subTotalizaGrupoSubGrupo(5, 470, parContainerDados.FieldByName("ValorAtual").AsCurrency, 0, 1, parContainerDados, 0, 0)
            End If
          End If
          tmpRSDespesa.MoveNext()
        End While
      End If

      ' Account rows for groups 10 and 20. The first part starts with a zero row for every account
      ' of the two Exerc grupos, so such accounts appear even without movements. It then adds
      ' their movements whose counterpart account belongs to one of four grupos. vlSaldoAnterior
      ' sums debit minus credit of entries with dtMesMovimento 0, and vlSaldoAtual sums all
      ' entries. Both are rolled up to the parent accounts found through PPAHierarquiaPlanoConta.
      glbSQL = "SELECT cdGrupoAssunto, DVCC.cdNivelContabil, DVCC.cdContaContabil, "
      glbSQL = glbSQL & "dsConta, SUM(vlSaldoAnterior) AS vlSaldoAnterior, SUM(vlSaldoAtual) AS vlSaldoAtual "
      glbSQL = glbSQL & " FROM ( "
      glbSQL = glbSQL & "   SELECT cdGrupoAssunto "
      glbSQL = glbSQL & "     ,CC.cdContaContabil "
      glbSQL = glbSQL & "     ,0 as vlSaldoAnterior "
      glbSQL = glbSQL & "     ,0 as vlSaldoAtual "
      glbSQL = glbSQL & "   FROM DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO CC "
      glbSQL = glbSQL & "   INNER JOIN DATAVIEW_GRUPO_ASSUNTO GA ON GA.cdContaContabil = CC.cdContaContabil "
      glbSQL = glbSQL & "   AND GA.cdGrupoAssunto in (" & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Exerc_Ante & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Exerc_Seguinte & ")"
      glbSQL = glbSQL & " UNION ALL "
      glbSQL = glbSQL & "   SELECT GA.cdGrupoAssunto, "
      glbSQL = glbSQL & "          SCCN.cdContaContabil,"
      glbSQL = glbSQL & "          SUM(CASE WHEN dtMesMovimento = 0 THEN vlDebitoLiquido - vlCreditoLiquido ELSE 0 END) AS vlSaldoAnterior,"
      glbSQL = glbSQL & "          SUM(vlDebitoLiquido - vlCreditoLiquido) AS vlSaldoAtual "
      glbSQL = glbSQL & "   FROM DATAVIEW_SALDO_CONTA_CONTABIL_TODA_SITUACAO SCCN"
      glbSQL = glbSQL & "   INNER JOIN DATAVIEW_GRUPO_ASSUNTO GA ON GA.cdContaContabil = SCCN.cdContaContabil"
      glbSQL = glbSQL & " WHERE GA.cdGrupoAssunto IN (" & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Exerc_Ante & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Exerc_Seguinte & ")"
      If Not tmpTodosEmpenho Then
        glbSQL = glbSQL & " AND dtMovimento BETWEEN " & funSQLAjustaData(pardtMesInicial) & " AND " & funSQLAjustaData(pardtMesFinal) & " "
      End If
      If parGrupoUnidadeGestora <> "" Then
        glbSQL = glbSQL & " AND SCCN.cdUnidadeGestora IN " & parGrupoUnidadeGestora
      End If

      If parConsideraEstornoMovtoExtra = False Then
        glbSQL = glbSQL & " AND SCCN.idEstorno = 0"
      End If

      glbSQL = glbSQL & " AND ( "
      glbSQL = glbSQL & "      cdContraPartida IN (SELECT cdContaContabil FROM DATAVIEW_GRUPO_ASSUNTO "
      glbSQL = glbSQL & "                           WHERE DATAVIEW_GRUPO_ASSUNTO.cdGrupoAssunto IN ( " & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Resultado & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Exerc_Anteriores & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Reserva_RPPS & "," & enuCodigoGruposAssuntoPlano.LDO_PrevisaoDeArrecadacao & ")) "
      ' When the UF global is "PR" and glbExercicio is 2016 or later, a movement also counts if
      ' its counterpart is in grupo PCASPICMSEstadual and another launch of the same sequence and
      ' conjunto, with a different idLancamento, has its counterpart in the four grupos.
      If glbUFPrefeitura = "PR" And glbExercicio >= 2016 Then
        glbSQL = glbSQL & "    OR ("
        glbSQL = glbSQL & "           EXISTS ( "
        glbSQL = glbSQL & "                    SELECT TOP 1 1"
        glbSQL = glbSQL & "                    FROM DATAVIEW_CONTA_CONTABIL CC"
        glbSQL = glbSQL & "                    INNER JOIN DATAVIEW_GRUPO_ASSUNTO GA ON GA.cdContaContabil = CC.cdContaContabil"
        glbSQL = glbSQL & "                    WHERE CC.cdContaContabil = SCCN.cdContraPartida And GA.cdGrupoAssunto = " & enuCodigoGruposAssuntoPlano.PCASPICMSEstadual
        glbSQL = glbSQL & "                    )"
        ' Exigencia do TCE-PR
        glbSQL = glbSQL & "           AND EXISTS ("
        glbSQL = glbSQL & "                       SELECT top 1 1 FROM MOVIMENTO MOV"
        glbSQL = glbSQL & "                       WHERE MOV.nrSequenciaSistema = SCCN.nrSequenciaSistema"
        glbSQL = glbSQL & "                         AND MOV.cdContaContabil = SCCN.cdContraPartida"
        glbSQL = glbSQL & "                         AND MOV.idConjuntoLancamento = SCCN.idConjuntoLancamento"
        glbSQL = glbSQL & "                         AND MOV.idLancamento <> SCCN.idLancamento"
        glbSQL = glbSQL & "                         AND MOV.cdContraPartida IN ("
        glbSQL = glbSQL & "                                                      SELECT cdContaContabil"
        glbSQL = glbSQL & "                                                      FROM DATAVIEW_GRUPO_ASSUNTO"
        glbSQL = glbSQL & "                                                      WHERE DATAVIEW_GRUPO_ASSUNTO.cdGrupoAssunto IN ( " & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Resultado & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Exerc_Anteriores & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Reserva_RPPS & "," & enuCodigoGruposAssuntoPlano.LDO_PrevisaoDeArrecadacao & ")))"
        glbSQL = glbSQL & "       ) "
      End If
      glbSQL = glbSQL & "    ) "
      glbSQL = glbSQL & " GROUP BY cdGrupoAssunto, SCCN.cdContaContabil"
      glbSQL = glbSQL & " ) TA "
      glbSQL = glbSQL & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaPlanoConta HPC  "
      glbSQL = glbSQL & "        ON (TA.cdContaContabil = HPC.cdContaContabil) "
      glbSQL = glbSQL & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta CCP  "
      glbSQL = glbSQL & "        ON (HPC.cdContaContabilPai = CCP.cdContaContabil) "
      glbSQL = glbSQL & " INNER JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO DVCC ON DVCC.cdContaContabil = CCP.cdContaContabil "
      glbSQL = glbSQL & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaNivel PCN  "
      glbSQL = glbSQL & "        ON PCN.idPlanoContaNivel = DVCC.idPlanoContaNivel AND PCN.idPlanoContaVigencia = DVCC.idPlanoContaVigencia "
      ' The first level of the parent account must be 3 or 4 under PCASP, and 5 or 6 otherwise;
      ' only parents whose nrNivel is 4 are returned.
      If glbUsaPCASP = True Then
        glbSQL = glbSQL & " WHERE dbo.funRetornaNivel(DVCC.cdNivelContabil,1) in (3,4)"
      Else
        glbSQL = glbSQL & " WHERE dbo.funRetornaNivel(DVCC.cdNivelContabil,1) in (5,6)"
      End If
      glbSQL = glbSQL & "   AND nrNivel = 4"
      glbSQL = glbSQL & " GROUP BY cdGrupoAssunto "
      glbSQL = glbSQL & "  ,DVCC.cdContaContabil "
      glbSQL = glbSQL & "  ,DVCC.cdNivelContabil "
      glbSQL = glbSQL & "  ,dsConta "


      ' The second part covers grupos Retificacao and PCASP_Diferido, excluding accounts that
      ' already belong to the two Exerc grupos so they are not counted twice. UNION also removes
      ' rows that are identical across both parts.
      glbSQL = glbSQL & " UNION "

      glbSQL = glbSQL & " SELECT cdGrupoAssunto, DVCC.cdNivelContabil, DVCC.cdContaContabil, "
      glbSQL = glbSQL & " dsConta, SUM(vlSaldoAnterior) AS vlSaldoAnterior, SUM(vlSaldoAtual) AS vlSaldoAtual "
      glbSQL = glbSQL & " FROM ( "
      glbSQL = glbSQL & "   SELECT GA.cdGrupoAssunto, "
      glbSQL = glbSQL & "          SCCN.cdContaContabil,"
      glbSQL = glbSQL & "          SUM(CASE WHEN dtMesMovimento = 0 THEN vlDebitoLiquido - vlCreditoLiquido ELSE 0 END) AS vlSaldoAnterior,"
      glbSQL = glbSQL & "          SUM(vlDebitoLiquido - vlCreditoLiquido) AS vlSaldoAtual "
      glbSQL = glbSQL & "   FROM DATAVIEW_SALDO_CONTA_CONTABIL_TODA_SITUACAO SCCN"
      glbSQL = glbSQL & "   INNER JOIN DATAVIEW_GRUPO_ASSUNTO GA ON GA.cdContaContabil = SCCN.cdContaContabil"
      glbSQL = glbSQL & " WHERE GA.cdGrupoAssunto in (" & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Retificacao & "," & enuCodigoGruposAssuntoPlano.PCASP_Diferido & ")"
      If Not tmpTodosEmpenho Then
        glbSQL = glbSQL & " AND dtMovimento BETWEEN " & funSQLAjustaData(pardtMesInicial) & " AND " & funSQLAjustaData(pardtMesFinal) & " "
      End If
      If parGrupoUnidadeGestora <> "" Then
        glbSQL = glbSQL & " AND SCCN.cdUnidadeGestora IN " & parGrupoUnidadeGestora
      End If

      If parConsideraEstornoMovtoExtra = False Then
        glbSQL = glbSQL & " AND SCCN.idEstorno = 0"
      End If

      glbSQL = glbSQL & " AND cdContraPartida IN (SELECT cdContaContabil FROM DATAVIEW_GRUPO_ASSUNTO "
      glbSQL = glbSQL & "                         WHERE DATAVIEW_GRUPO_ASSUNTO.cdGrupoAssunto IN (" & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Resultado & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Exerc_Anteriores & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Reserva_RPPS & "," & enuCodigoGruposAssuntoPlano.LDO_PrevisaoDeArrecadacao & ")) "
      glbSQL = glbSQL & " AND NOT EXISTS (SELECT cdgrupoassunto FROM DATAVIEW_GRUPO_ASSUNTO GA1 "
      glbSQL = glbSQL & "                 WHERE GA1.cdContaContabil = SCCN.cdContaContabil AND "
      glbSQL = glbSQL & "                       GA1.cdGrupoAssunto IN (" & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Exerc_Ante & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Exerc_Seguinte & ")) "
      glbSQL = glbSQL & " GROUP BY cdGrupoAssunto, SCCN.cdContaContabil"
      glbSQL = glbSQL & " ) TA "
      glbSQL = glbSQL & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaPlanoConta HPC  "
      glbSQL = glbSQL & "        ON (TA.cdContaContabil = HPC.cdContaContabil) "
      glbSQL = glbSQL & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta CCP  "
      glbSQL = glbSQL & "        ON (HPC.cdContaContabilPai = CCP.cdContaContabil) "
      glbSQL = glbSQL & " INNER JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO DVCC ON DVCC.cdContaContabil = CCP.cdContaContabil "
      glbSQL = glbSQL & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaNivel PCN  "
      glbSQL = glbSQL & "        ON PCN.idPlanoContaNivel = DVCC.idPlanoContaNivel AND PCN.idPlanoContaVigencia = DVCC.idPlanoContaVigencia "
      If glbUsaPCASP = True Then
        glbSQL = glbSQL & " WHERE dbo.funRetornaNivel(DVCC.cdNivelContabil,1) in (3,4)"
      Else
        glbSQL = glbSQL & " WHERE dbo.funRetornaNivel(DVCC.cdNivelContabil,1) in (5,6)"
      End If
      glbSQL = glbSQL & " AND nrNivel = 4"
      glbSQL = glbSQL & " GROUP BY cdGrupoAssunto "
      glbSQL = glbSQL & "  ,DVCC.cdContaContabil "
      glbSQL = glbSQL & "  ,DVCC.cdNivelContabil "
      glbSQL = glbSQL & "  ,dsConta "


      If Not supCreateRecordset(glbSQL, glbModoPesquisa, glbDatabaseMvto, parDatabaseMovto, supMenorRS, glbPlataforma, tmpRSConta) Then
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
      End If

      While tmpRSConta.EOF = False

        ' The TCEES model omits accounts whose level code starts with any of the six listed
        ' prefixes. MoveNext must precede Continue While, or the loop would read the same row
        ' forever.
        If parModeloAnexo = enumModeloAnexo13.enuModeloTCEES Then
          If Mid(tmpRSConta("cdNivelContabil").Value, 1, 7) = "3.5.1.1" Or Mid(tmpRSConta("cdNivelContabil").Value, 1, 7) = "3.5.1.2" Or
              Mid(tmpRSConta("cdNivelContabil").Value, 1, 7) = "3.5.1.3" Or Mid(tmpRSConta("cdNivelContabil").Value, 1, 7) = "4.5.1.1" Or Mid(tmpRSConta("cdNivelContabil").Value, 1, 7) = "4.5.1.2" Or
              Mid(tmpRSConta("cdNivelContabil").Value, 1, 7) = "4.5.1.3" Then
            tmpRSConta.MoveNext()
            Continue While
          End If
        End If

        parContainerDados.Insert()
        parContainerDados.FieldByName("Texto").AsString = tmpRSConta("dsConta").Value
        parContainerDados.FieldByName("cdCategoriaFuncao").AsString = tmpRSConta("cdNivelContabil").Value
        parContainerDados.FieldByName("TipoLinha").AsInteger = 2
        ' Exerc_Seguinte and Retificacao balances are negated into group 10 and feed its total row
        ' 5. Exerc_Ante and PCASP_Diferido balances keep their sign in group 20, with total row
        ' 10. Example: a vlSaldoAtual of -500 shows as 500 in group 10. The query only returns
        ' these four grupos, so one branch always applies.
        If tmpRSConta("cdGrupoAssunto").Value = enuCodigoGruposAssuntoPlano.RREO_Anexo13_Exerc_Seguinte Or tmpRSConta("cdGrupoAssunto").Value = enuCodigoGruposAssuntoPlano.RREO_Anexo13_Retificacao Then
          parContainerDados.FieldByName("ValorAtual").AsCurrency = tmpRSConta("vlSaldoAtual").Value * -1
          parContainerDados.FieldByName("ValorAnterior").AsCurrency = tmpRSConta("vlSaldoAnterior").Value * -1
          parContainerDados.FieldByName("cdGrupo").AsInteger = 10
          parContainerDados.FieldByName("cdSubGrupo").AsInteger = 10
          subTotalizaGrupoSubGrupo(CType(parContainerDados.FieldByName("cdGrupo").AsInteger, Short), 5, parContainerDados.FieldByName("ValorAtual").AsCurrency, parContainerDados.FieldByName("ValorAnterior").AsCurrency, 3, parContainerDados, 0, 0)

        ElseIf tmpRSConta("cdGrupoAssunto").Value = enuCodigoGruposAssuntoPlano.RREO_Anexo13_Exerc_Ante Or tmpRSConta("cdGrupoAssunto").Value = enuCodigoGruposAssuntoPlano.PCASP_Diferido Then
          parContainerDados.FieldByName("ValorAtual").AsCurrency = tmpRSConta("vlSaldoAtual").Value
          parContainerDados.FieldByName("ValorAnterior").AsCurrency = tmpRSConta("vlSaldoAnterior").Value
          parContainerDados.FieldByName("cdGrupo").AsInteger = 20
          parContainerDados.FieldByName("cdSubGrupo").AsInteger = 20
          subTotalizaGrupoSubGrupo(CType(parContainerDados.FieldByName("cdGrupo").AsInteger, Short), 10, parContainerDados.FieldByName("ValorAtual").AsCurrency, parContainerDados.FieldByName("ValorAnterior").AsCurrency, 3, parContainerDados, 0, 0)
        End If

        tmpRSConta.MoveNext()
      End While

      ' For a full year the two group 30 rows are labelled as registrations of restos a pagar, and
      ' for a partial period as payables to pay and to liquidate. Rows 50 and 55 have fixed
      ' labels. All start at zero and are filled by the queries below.
      If tmpTodosEmpenho Then
        subInsereLinhaBalancoFinan(30, 45, 0, 0, "Inscrição de Restos a Pagar Processados", 2, parContainerDados, 0)
        subInsereLinhaBalancoFinan(30, 40, 0, 0, "Inscrição de Restos a Pagar Não Processados", 2, parContainerDados, 0)
      Else
        subInsereLinhaBalancoFinan(30, 45, 0, 0, "Despesa a Pagar", 2, parContainerDados, 0)
        subInsereLinhaBalancoFinan(30, 40, 0, 0, "Despesa a Liquidar", 2, parContainerDados, 0)
      End If
      subInsereLinhaBalancoFinan(30, 50, 0, 0, "Depósitos Restituíveis e Valores Vinculados", 2, parContainerDados, 0)
      subInsereLinhaBalancoFinan(30, 55, 0, 0, "Outros Recebimentos Extraorçamentários", 2, parContainerDados, 0)

      ' Only the PCASP model gets row (65, 66). Its label is empty when the period starts on 1
      ' January of glbExercicio, because the prior-payment query below only runs otherwise.
      If parModeloAnexo = enumModeloAnexo13.enuModeloPCASP Then
        If pardtMesInicial <> VB6Methods.CDate6("01/01/" & glbExercicio) Then
          subInsereLinhaBalancoFinan(65, 66, 0, 0, "Despesa Anterior Paga", 2, parContainerDados, 0)
        Else
          subInsereLinhaBalancoFinan(65, 66, 0, 0, "", 2, parContainerDados, 0)
        End If
      End If
      subInsereLinhaBalancoFinan(65, 75, 0, 0, "Pagamento de Restos a Pagar Processados", 2, parContainerDados, 0)
      subInsereLinhaBalancoFinan(65, 70, 0, 0, "Pagamento de Restos a Pagar Não Processados", 2, parContainerDados, 0)
      subInsereLinhaBalancoFinan(65, 80, 0, 0, "Depósitos Restituíveis e Valores Vinculados", 2, parContainerDados, 0)
      subInsereLinhaBalancoFinan(65, 85, 0, 0, "Outros Pagamentos Extraorçamentários", 2, parContainerDados, 0)


      ' Committed, liquidated and paid totals. (30, 40) receives committed minus liquidated, and
      ' (30, 45) receives liquidated minus paid. Example: 1000 committed, 700 liquidated and 600
      ' paid add 300 and 100. COALESCE returns 0 instead of null when nothing matches.
      glbSQL = "SELECT "
      If parConsideraEstornoMovtoExtra = True Then
        glbSQL = glbSQL & " COALESCE(SUM(vlEmpenhadoLiquido),0) As vlEmpenhado, "
        glbSQL = glbSQL & " COALESCE(SUM(vlLiquidadoMenosEstorno),0) As vlLiquidado, "
        glbSQL = glbSQL & " COALESCE(SUM(vlPagoMenosEstorno),0) As vlPago "
      Else
        glbSQL = glbSQL & " COALESCE(SUM(vlEmpenhadoBruto),0) As vlEmpenhado, "
        glbSQL = glbSQL & " COALESCE(SUM(vlLiquidado),0) As vlLiquidado, "
        glbSQL = glbSQL & " COALESCE(SUM(vlPago),0) As vlPago "
      End If
      glbSQL = glbSQL & " FROM DATAVIEW_Saldo_Despesa as SaldoDespesa"
      ' The Empenho join is added only for partial periods, where the commitment's issue date must
      ' also lie in the period. Commitments from before the start then reach only the annulment
      ' and prior-payment rows below.
      If Not tmpTodosEmpenho Then
        glbSQL = glbSQL & ", Empenho"
      End If
      glbSQL = glbSQL & " WHERE 1=1"

      If Not tmpTodosEmpenho Then
        glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora "
        glbSQL = glbSQL & " AND Empenho.dtAnoEmissao = SaldoDespesa.dtAnoEmissao "
        glbSQL = glbSQL & " AND Empenho.nrEmpenho = SaldoDespesa.nrEmpenho "
        glbSQL = glbSQL & " AND dtMovimento BETWEEN " & funSQLAjustaData(pardtMesInicial) & " AND " & funSQLAjustaData(pardtMesFinal) & " "
        glbSQL = glbSQL & " AND dtEmissaoEmpenho BETWEEN " & funSQLAjustaData(pardtMesInicial) & " AND " & funSQLAjustaData(pardtMesFinal) & " "
      End If

      If parGrupoUnidadeGestora <> "" Then
        glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora IN " & parGrupoUnidadeGestora
      End If

      If Not supCreateRecordset(glbSQL, glbModoPesquisa, glbDatabaseMvto, parDatabaseMovto, supMenorRS, glbPlataforma, tmpRS) Then
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
      End If
      While tmpRS.EOF = False
        subTotalizaGrupoSubGrupo(30, 40, tmpRS("vlEmpenhado").Value - tmpRS("vlLiquidado").Value, 0, 2, parContainerDados, 0, 0)


        subTotalizaGrupoSubGrupo(30, 45, tmpRS("vlLiquidado").Value - tmpRS("vlPago").Value, 0, 2, parContainerDados, 0, 0)
        tmpRS.MoveNext()
      End While

      ' Periods that do not start on 1 January subtract from (30, 40) the annulments recorded in
      ' the period on commitments issued before it. Example: 50 annulled gives -50. With the
      ' estorno option, annulment estornos are netted first.
      If pardtMesInicial <> VB6Methods.CDate6("01/01/" & glbExercicio) Then
        'anulado anterior
        If parConsideraEstornoMovtoExtra = True Then
          glbSQL = "SELECT COALESCE(SUM(vlAnulado - vlEstornoAnulado),0) AS vlAnuladoAnt "
        Else
          glbSQL = "SELECT COALESCE(SUM(vlAnulado),0) AS vlAnuladoAnt "
        End If
        glbSQL = glbSQL & " FROM DATAVIEW_Saldo_Despesa as SaldoDespesa, Empenho "
        glbSQL = glbSQL & " WHERE Empenho.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
        glbSQL = glbSQL & "   AND Empenho.dtAnoEmissao = SaldoDespesa.dtAnoEmissao"
        glbSQL = glbSQL & "   AND Empenho.nrEmpenho = SaldoDespesa.nrEmpenho"
        glbSQL = glbSQL & "   AND dtMovimento BETWEEN " & funSQLAjustaData(pardtMesInicial) & " AND " & funSQLAjustaData(pardtMesFinal)
        glbSQL = glbSQL & "   AND Empenho.dtEmissaoEmpenho < " & funSQLAjustaData(pardtMesInicial)

        If parGrupoUnidadeGestora <> "" Then
          glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora IN " & parGrupoUnidadeGestora
        End If

        If Not supCreateRecordset(glbSQL, glbModoPesquisa, glbDatabaseMvto, parDatabaseMovto, supMenorRS, glbPlataforma, tmpRS) Then
          Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
          Exit Sub
        End If
        While tmpRS.EOF = False
          subTotalizaGrupoSubGrupo(30, 40, CDec(tmpRS("vlAnuladoAnt").Value) * -1, 0, 2, parContainerDados, 0, 0)
          tmpRS.MoveNext()
        End While
      End If

      'Pagto anterior
      If pardtMesInicial <> VB6Methods.CDate6("01/01/" & glbExercicio) Then
        ' Payments made in the period on commitments issued before its start go to (65, 66). SUM
        ' without GROUP BY returns one row holding null when nothing matches, hence the null
        ' guard.
        glbSQL = "SELECT "
        If parConsideraEstornoMovtoExtra = True Then
          glbSQL = glbSQL & "SUM(vlPagoMenosEstorno) As vlPago "
        Else
          glbSQL = glbSQL & "SUM(vlPago) As vlPago "
        End If

        glbSQL = glbSQL & " FROM DATAVIEW_Saldo_Despesa as SaldoDespesa, Empenho "
        glbSQL = glbSQL & " WHERE Empenho.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora "
        glbSQL = glbSQL & "   AND Empenho.dtAnoEmissao = SaldoDespesa.dtAnoEmissao "
        glbSQL = glbSQL & "   AND Empenho.nrEmpenho = SaldoDespesa.nrEmpenho "
        glbSQL = glbSQL & "   AND dtMovimento BETWEEN " & funSQLAjustaData(pardtMesInicial) & " AND " & funSQLAjustaData(pardtMesFinal)
        glbSQL = glbSQL & "   AND dtEmissaoEmpenho < " & funSQLAjustaData(pardtMesInicial)
        If parGrupoUnidadeGestora <> "" Then
          glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora IN " & parGrupoUnidadeGestora
        End If

        If Not supCreateRecordset(glbSQL, glbModoPesquisa, glbDatabaseMvto, parDatabaseMovto, supMenorRS, glbPlataforma, tmpRS) Then
          Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
          Exit Sub
        End If
        While tmpRS.EOF = False
          subTotalizaGrupoSubGrupo(65, 66, If(IsNull(tmpRS("vlPago").Value), 0, tmpRS("vlPago").Value), 0, 2, parContainerDados, 0, 0)
          tmpRS.MoveNext()
        End While
      End If

      ' Retentions on idEmpenho 1 movements with cdretencao above 0. With the estorno option, the
      ' estorno sum is subtracted before the result is added to (30, 50). Only the single
      ' aggregate row is read.
      glbSQL = "SELECT "
      glbSQL = glbSQL & " SUM(IIf(cdTipoMovimento in (446,454,531,537,544), vlmovimento, 0)) as VlEstorno, "
      glbSQL = glbSQL & " SUM(IIf(cdTipoMovimento in (445,453,530,536,543), vlmovimento, 0)) AS vlRetencao "
      glbSQL = glbSQL & " FROM Movimento M"
      glbSQL = glbSQL & " WHERE M.idEmpenho = 1"
      glbSQL = glbSQL & "  AND cdTipoMovimento in (445,446,453,454) "
      glbSQL = glbSQL & "  AND cdretencao > 0"
      If parGrupoUnidadeGestora <> "" Then
        glbSQL = glbSQL & " AND M.cdUnidadeGestora IN " & parGrupoUnidadeGestora
      End If
      If Not tmpTodosEmpenho Then
        glbSQL = glbSQL & " AND M.dtMovimento BETWEEN " & funSQLAjustaData(pardtMesInicial) & " AND " & funSQLAjustaData(pardtMesFinal) & " "
      End If
      If Not supCreateRecordset(glbSQL, glbModoPesquisa, glbDatabaseMvto, parDatabaseMovto, supMenorRS, glbPlataforma, tmpRS) Then
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
      End If

      If tmpRS.EOF = False Then
        If parConsideraEstornoMovtoExtra = True Then
          subTotalizaGrupoSubGrupo(30, 50, If(IsNull(tmpRS("vlRetencao").Value), 0, tmpRS("vlRetencao").Value) - If(IsNull(tmpRS("vlEstorno").Value), 0, tmpRS("vlEstorno").Value), 0, 2, parContainerDados, 0, 0)
        Else
          subTotalizaGrupoSubGrupo(30, 50, If(IsNull(tmpRS("vlRetencao").Value), 0, tmpRS("vlRetencao").Value), 0, 2, parContainerDados, 0, 0)
        End If
      End If

      ' Same idea for idEmpenho 2, but the net retention is added to both (30, 50) and (65, 80).
      ' Without the estorno option the estorno is zeroed. Example: retention 200 and estorno 20
      ' add 180 to each row with the option, and 200 without it.
      glbSQL = "SELECT "
      glbSQL = glbSQL & " SUM(IIf(cdTipoMovimento = 454, vlmovimento, 0)) as VlEstorno, "
      glbSQL = glbSQL & " SUM(IIf(cdTipoMovimento = 453, vlmovimento,0)) AS vlRetencao "
      glbSQL = glbSQL & " FROM Movimento M"
      glbSQL = glbSQL & " WHERE M.idEmpenho = 2"
      glbSQL = glbSQL & "   AND cdTipoMovimento in (453,454) "
      glbSQL = glbSQL & "   AND cdretencao > 0"
      If parGrupoUnidadeGestora <> "" Then
        glbSQL = glbSQL & " AND M.cdUnidadeGestora IN " & parGrupoUnidadeGestora
      End If
      If Not tmpTodosEmpenho Then
        glbSQL = glbSQL & " AND M.dtMovimento BETWEEN " & funSQLAjustaData(pardtMesInicial) & " AND " & funSQLAjustaData(pardtMesFinal) & " "
      End If
      If Not supCreateRecordset(glbSQL, glbModoPesquisa, glbDatabaseMvto, parDatabaseMovto, supMenorRS, glbPlataforma, tmpRS) Then
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
      End If

      If tmpRS.EOF = False Then

        tmpVlParcialDespesa = CDec(If(IsNull(tmpRS("vlEstorno").Value), 0, tmpRS("vlEstorno").Value))

        If parConsideraEstornoMovtoExtra = False Then ' Quando eu executo o movto.estornos para o mesmo dado não é necessário executar o estorno separadamente
          tmpVlParcialDespesa = 0
        End If

        subTotalizaGrupoSubGrupo(30, 50, If(IsNull(tmpRS("vlRetencao").Value), 0, tmpRS("vlRetencao").Value) - tmpVlParcialDespesa, 0, 2, parContainerDados, 0, 0)
        subTotalizaGrupoSubGrupo(65, 80, If(IsNull(tmpRS("vlRetencao").Value), 0, tmpRS("vlRetencao").Value) - tmpVlParcialDespesa, 0, 2, parContainerDados, 0, 0)

      End If

      ' Debits of the listed accounting facts go to (30, 55), for accounts of the four grupos
      ' whose counterpart is outside all eight listed grupos. By SQL precedence, the idEmpenho 1
      ' condition binds only to facts 87 and 88, together with the dtAnoEmissao test against
      ' tmpAnoAnterior. The other listed facts are taken for any idEmpenho.
      If parConsideraEstornoMovtoExtra = True Then
        glbSQL = " SELECT SUM(vlDebitoLiquido) as VlDebito, CAST(0 as float) as VlCredito "
      Else
        glbSQL = " SELECT SUM(vlDebitoBruto) as VlDebito, CAST(0 as float) as VlCredito "
      End If
      glbSQL = glbSQL & " FROM DATAVIEW_SALDO_CONTA_CONTABIL_TODA_SITUACAO, DATAVIEW_GRUPO_ASSUNTO "
      glbSQL = glbSQL & " WHERE (idFatoContabil in (86,135,136,85,95,138,139,140,141,142,143,144,145,146,147,148,149,150,151,152,153) OR (idFatoContabil IN (87,88)"
      glbSQL = glbSQL & "                                    AND dataview_saldo_conta_contabil_toda_situacao.dtAnoEmissao < " & tmpAnoAnterior & ")"
      glbSQL = glbSQL & "                                    AND dataview_saldo_conta_contabil_toda_situacao.idEmpenho = 1)"
      glbSQL = glbSQL & "  AND DATAVIEW_SALDO_CONTA_CONTABIL_TODA_SITUACAO.cdContaContabil = DATAVIEW_GRUPO_ASSUNTO.cdContaContabil"
      glbSQL = glbSQL & "  AND DATAVIEW_GRUPO_ASSUNTO.cdGrupoAssunto IN (" & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Resultado & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Exerc_Anteriores & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Reserva_RPPS & "," & enuCodigoGruposAssuntoPlano.LDO_PrevisaoDeArrecadacao & ")"
      ' Solicitação TCE-PR.
      glbSQL = glbSQL & "  AND cdContraPartida NOT IN (SELECT cdContaContabil FROM DATAVIEW_GRUPO_ASSUNTO"
      glbSQL = glbSQL & "                               WHERE  DATAVIEW_GRUPO_ASSUNTO.cdGrupoAssunto in (" & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Resultado & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Exerc_Anteriores & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Reserva_RPPS & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Exerc_Ante & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Exerc_Seguinte & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Retificacao & "," & enuCodigoGruposAssuntoPlano.PCASP_Diferido & "," & enuCodigoGruposAssuntoPlano.LDO_PrevisaoDeArrecadacao & ")) "
      If parGrupoUnidadeGestora <> "" Then
        glbSQL = glbSQL & " AND DATAVIEW_SALDO_CONTA_CONTABIL_TODA_SITUACAO.cdUnidadeGestora IN " & parGrupoUnidadeGestora
      End If
      If Not tmpTodosEmpenho Then
        glbSQL = glbSQL & " AND dtMovimento BETWEEN " & funSQLAjustaData(pardtMesInicial) & " AND " & funSQLAjustaData(pardtMesFinal) & " "
      End If

      If Not supCreateRecordset(glbSQL, glbModoPesquisa, glbDatabaseMvto, parDatabaseMovto, supMenorRS, glbPlataforma, tmpRS) Then
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
      End If
      While tmpRS.EOF = False
        subTotalizaGrupoSubGrupo(30, 55, If(IsNull(tmpRS("vlDebito").Value), 0, tmpRS("vlDebito").Value), 0, 2, parContainerDados, 0, 0)

        tmpRS.MoveNext()
      End While

      ' Contabiliza retencoes quando o empenho foi executado em anos anteriores.
      ' OBS.: Pois, no CFE as retencoes devem ser contemplados pela mesma conta contabil da receita.

      If parConsideraEstornoMovtoExtra = False Then
        ' Extra payments from FC_PAGAMENTO_EXTRA_AN13 with TipoGrupoExtra 4, excluding facts 52 to
        ' 59, go to (65, 85), gross or liquid according to the estorno option. The unit, date and
        ' type filters sit in the ON clause of the inner join.
        glbSQL = "SELECT SUM(PEAN13.vlPagoBruto) SomaPagoMes"
      Else
        glbSQL = "SELECT SUM(PEAN13.vlPagoLiquido) SomaPagoMes"
      End If

      glbSQL = glbSQL & " FROM FC_PAGAMENTO_EXTRA_AN13() PEAN13"
      glbSQL = glbSQL & " INNER JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO CC"
      glbSQL = glbSQL & "         ON ( CC.cdContaContabil = PEAN13.cdContaContabil )"
      If parGrupoUnidadeGestora <> "" Then
        glbSQL = glbSQL & " AND PEAN13.cdUnidadeGestora IN " & parGrupoUnidadeGestora
      End If

      If Not tmpTodosEmpenho Then
        glbSQL = glbSQL & " AND PEAN13.dtMovimento BETWEEN " & funSQLAjustaData(pardtMesInicial) & " AND " & funSQLAjustaData(pardtMesFinal) & " "
      End If

      glbSQL = glbSQL & " AND TipoGrupoExtra = 4"
      glbSQL = glbSQL & " AND idFatoContabil NOT IN (52,53,54,55,56,57,58,59)"

      If Not supCreateRecordset(glbSQL, glbModoPesquisa, glbDatabaseMvto, parDatabaseMovto, supMenorRS, glbPlataforma, tmpRS) Then
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
      End If
      While tmpRS.EOF = False
        subTotalizaGrupoSubGrupo(65, 85, If(IsNull(tmpRS("SomaPagoMes").Value), 0, tmpRS("SomaPagoMes").Value), 0, 2, parContainerDados, 0, 0)

        tmpRS.MoveNext()
      End While

      ' Payments plus restos write-offs on idEmpenho 2 movements of the two listed types go to
      ' (30, 55), minus their estornos when the option is on. The counterpart must be non-zero and
      ' outside the four grupos.
      glbSQL = "SELECT SUM(vlPago+VlBaixaRestos) AS VlPagto "
      glbSQL = glbSQL & ",SUM(vlEstornoPago+vlEstornoBaixaRestos) as VlEstorno "
      glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO "
      glbSQL = glbSQL & " WHERE idempenho = 2 AND cdTipoMovimento IN (453,454) "
      If parGrupoUnidadeGestora <> "" Then
        glbSQL = glbSQL & " AND cdUnidadeGestora IN " & parGrupoUnidadeGestora
      End If
      If Not tmpTodosEmpenho Then
        glbSQL = glbSQL & " AND dtMovimento BETWEEN " & funSQLAjustaData(pardtMesInicial) & " AND " & funSQLAjustaData(pardtMesFinal) & " "
      End If
      glbSQL = glbSQL & " AND cdContraPartida <> 0"
      ' Solicitação TCE-PR.
      glbSQL = glbSQL & " AND cdContraPartida NOT IN (SELECT cdContaContabil FROM DATAVIEW_GRUPO_ASSUNTO"
      glbSQL = glbSQL & "                             WHERE  DATAVIEW_GRUPO_ASSUNTO.cdGrupoAssunto in (" & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Resultado & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Exerc_Anteriores & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Reserva_RPPS & "," & enuCodigoGruposAssuntoPlano.LDO_PrevisaoDeArrecadacao & ")) "

      If Not supCreateRecordset(glbSQL, glbModoPesquisa, glbDatabaseMvto, parDatabaseMovto, supMenorRS, glbPlataforma, tmpRS) Then
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
      End If

      If tmpRS.EOF = False Then

        tmpVlParcialDespesa = CDec(If(IsNull(tmpRS("vlEstorno").Value), 0, tmpRS("vlEstorno").Value))

        If parConsideraEstornoMovtoExtra = False Then ' Quando eu executo o movto.estornos para o mesmo dado não é necessário executar o estorno separadamente
          tmpVlParcialDespesa = 0
        End If

        subTotalizaGrupoSubGrupo(30, 55, If(IsNull(tmpRS("VlPagto").Value), 0, tmpRS("VlPagto").Value) - tmpVlParcialDespesa, 0, 2, parContainerDados, 0, 0)

      End If

      ' Payments per account and counterpart come from several sources: budget payments and their
      ' estornos, restos write-offs and their estornos, and estornos reached through movement type
      ' 836 linked to estorno type 824. Rows whose account or counterpart is in the four grupos
      ' are dropped. Each row adds paid minus estorno, or only paid without the option, to (30,
      ' 55).
      glbSQL = "SELECT cdContaContabil, cdContraPartida, SUM(vlPago) vlPago, SUM(vlEstorno) vlEstorno FROM ("
      glbSQL = glbSQL & "        SELECT DVO.cdContaContabil, DVO.cdContraPartida, COALESCE(SUM(vlPago),0) as VlPago, 0 as vlEstorno "
      glbSQL = glbSQL & "          FROM DATAVIEW_PAGAMENTO_ORCAMENTARIO DVO"
      glbSQL = glbSQL & "         WHERE DVO.VlPago <> 0 "

      If parGrupoUnidadeGestora <> "" Then
        glbSQL = glbSQL & "        AND DVO.cdUnidadeGestora IN " & parGrupoUnidadeGestora
      End If

      If Not tmpTodosEmpenho Then
        glbSQL = glbSQL & "        AND DVO.dtMovimento BETWEEN " & funSQLAjustaData(pardtMesInicial) & " AND " & funSQLAjustaData(pardtMesFinal) & " "
      End If

      glbSQL = glbSQL & "         GROUP BY DVO.cdContaContabil, DVO.cdContraPartida "
      glbSQL = glbSQL & "         UNION "
      glbSQL = glbSQL & "        SELECT DVO.cdContaContabil, DVO.cdContraPartida, 0 as VlPago, COALESCE(SUM(DVE.vlEstornoPago),0) as vlEstorno "
      glbSQL = glbSQL & "          FROM DATAVIEW_PAGAMENTO_ORCAMENTARIO DVO, DATAVIEW_PAGAMENTO_ORCAMENTARIO_ESTORNO DVE "
      ' Estornos are matched to their payment by unit and by the payment's nrSequencia stored in
      ' the estorno's nrSequenciaSistema; in partial periods the date filter applies to the
      ' estorno date.
      glbSQL = glbSQL & "         WHERE DVE.cdunidadeGestora = DVO.cdunidadeGestora AND DVE.nrSequenciaSistema = DVO.nrSequencia"
      If parGrupoUnidadeGestora <> "" Then
        glbSQL = glbSQL & "       AND DVE.cdUnidadeGestora IN " & parGrupoUnidadeGestora
      End If
      If Not tmpTodosEmpenho Then
        glbSQL = glbSQL & "       AND DVE.dtMovimento BETWEEN " & funSQLAjustaData(pardtMesInicial) & " AND " & funSQLAjustaData(pardtMesFinal) & " "
      End If
      glbSQL = glbSQL & "          AND DVO.VlPago <> 0 "
      If parGrupoUnidadeGestora <> "" Then
        glbSQL = glbSQL & "       AND DVO.cdUnidadeGestora IN " & parGrupoUnidadeGestora
      End If
      glbSQL = glbSQL & "        GROUP BY DVO.cdContaContabil, DVO.cdContraPartida "
      glbSQL = glbSQL & " ) AS FONTE "
      glbSQL = glbSQL & " WHERE cdContaContabil NOT IN (SELECT cdContaContabil FROM DATAVIEW_GRUPO_ASSUNTO "
      glbSQL = glbSQL & "                               WHERE DATAVIEW_GRUPO_ASSUNTO.cdGrupoAssunto IN (" & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Resultado & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Exerc_Anteriores & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Reserva_RPPS & "," & enuCodigoGruposAssuntoPlano.LDO_PrevisaoDeArrecadacao & ")) "
      glbSQL = glbSQL & "   AND cdContraPartida NOT IN (SELECT cdContaContabil FROM DATAVIEW_GRUPO_ASSUNTO "
      glbSQL = glbSQL & "                               WHERE DATAVIEW_GRUPO_ASSUNTO.cdGrupoAssunto IN (" & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Resultado & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Exerc_Anteriores & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Reserva_RPPS & "," & enuCodigoGruposAssuntoPlano.LDO_PrevisaoDeArrecadacao & ")) "
      glbSQL = glbSQL & " GROUP BY cdContaContabil, cdContraPartida"

      glbSQL = glbSQL & " UNION ALL "

      glbSQL = glbSQL & " SELECT cdContaContabil, cdContraPartida, SUM(vlPago) vlPago, SUM(vlEstorno) vlEstorno "
      glbSQL = glbSQL & "  FROM ( SELECT DVO.cdContaContabil, DVO.cdContraPartida, COALESCE(SUM(VlBaixaRestos),0) as VlPago, 0 as vlEstorno "
      glbSQL = glbSQL & "           FROM DATAVIEW_PAGAMENTO_RESTOS DVO"
      glbSQL = glbSQL & "          WHERE DVO.VlBaixaRestos <> 0 "
      ' Restos write-offs with movement type 453 and historico 513 are left out of this sum.
      glbSQL = glbSQL & "            AND NOT (DVO.cdTipoMovimento = 453 AND DVO.cdHistoricoSistema = 513)"
      If parGrupoUnidadeGestora <> "" Then
        glbSQL = glbSQL & "         AND DVO.cdUnidadeGestora IN " & parGrupoUnidadeGestora
      End If

      If Not tmpTodosEmpenho Then
        glbSQL = glbSQL & "         AND DVO.dtMovimento BETWEEN " & funSQLAjustaData(pardtMesInicial) & " AND " & funSQLAjustaData(pardtMesFinal) & " "
      End If

      glbSQL = glbSQL & "          GROUP BY DVO.cdContaContabil, DVO.cdContraPartida "
      glbSQL = glbSQL & "          UNION ALL "

      glbSQL = glbSQL & "         SELECT DVO.cdContaContabil, DVO.cdContraPartida, 0 as VlPago, COALESCE(SUM(DVE.vlEstornoBaixaRestos),0) as vlEstorno "
      glbSQL = glbSQL & "           FROM DATAVIEW_PAGAMENTO_RESTOS DVO, DATAVIEW_PAGAMENTO_RESTOS_ESTORNO DVE "
      glbSQL = glbSQL & "          WHERE DVE.cdunidadeGestora = DVO.cdunidadeGestora AND DVE.nrSequenciaSistema = DVO.nrSequencia"
      If parGrupoUnidadeGestora <> "" Then
        glbSQL = glbSQL & "         AND DVE.cdUnidadeGestora IN " & parGrupoUnidadeGestora
      End If
      If Not tmpTodosEmpenho Then
        glbSQL = glbSQL & "         AND DVE.dtMovimento BETWEEN " & funSQLAjustaData(pardtMesInicial) & " AND " & funSQLAjustaData(pardtMesFinal) & " "
      End If

      glbSQL = glbSQL & "            AND DVO.VlBaixaRestos <> 0 "
      If parGrupoUnidadeGestora <> "" Then
        glbSQL = glbSQL & "         AND DVO.cdUnidadeGestora IN " & parGrupoUnidadeGestora
      End If

      glbSQL = glbSQL & "          GROUP BY DVO.cdContaContabil, DVO.cdContraPartida "
      glbSQL = glbSQL & " UNION ALL "
      glbSQL = glbSQL & " SELECT DVO.cdContaContabil, DVO.cdContraPartida, 0 as VlPago, COALESCE(SUM(DVE.vlEstornoPago),0) as vlEstorno "
      glbSQL = glbSQL & " FROM DATAVIEW_PAGAMENTO_ORCAMENTARIO DVO"
      ' The last source links a payment to a type 836 movement through its sequence, and that
      ' movement to a type 824 estorno. In partial periods, both the payment date and the estorno
      ' date must fall in the period.
      glbSQL = glbSQL & " INNER JOIN DATAVIEW_MOVIMENTO DV_MOV ON DVO.cdunidadeGestora = DV_MOV.cdunidadeGestora AND DVO.nrSequencia = DV_MOV.nrsequenciaSistema"
      glbSQL = glbSQL & " INNER JOIN DATAVIEW_PAGAMENTO_ORCAMENTARIO_ESTORNO DVE ON DV_MOV.cdunidadeGestora = DVE.cdunidadeGestora AND DV_MOV.nrSequencia = DVE.nrsequenciaSistema"
      glbSQL = glbSQL & " WHERE "
      glbSQL = glbSQL & "     DV_MOV.cdTipoMovimento = 836"
      glbSQL = glbSQL & " AND DVE.cdTipoMovimento = 824"
      If parGrupoUnidadeGestora <> "" Then
        glbSQL = glbSQL & "         AND DVO.cdUnidadeGestora IN " & parGrupoUnidadeGestora
      End If
      If Not tmpTodosEmpenho Then
        glbSQL = glbSQL & "         AND DVO.dtMovimento BETWEEN " & funSQLAjustaData(pardtMesInicial) & " AND " & funSQLAjustaData(pardtMesFinal) & " "
      End If
      glbSQL = glbSQL & "            AND DVO.VlPago <> 0  "
      If Not tmpTodosEmpenho Then
        glbSQL = glbSQL & "         AND DVE.dtMovimento BETWEEN " & funSQLAjustaData(pardtMesInicial) & " AND " & funSQLAjustaData(pardtMesFinal) & " "
      End If
      glbSQL = glbSQL & "          GROUP BY DVO.cdContaContabil, DVO.cdContraPartida "
      glbSQL = glbSQL & " ) AS FONTE "
      glbSQL = glbSQL & " WHERE cdContaContabil NOT IN (SELECT cdContaContabil FROM DATAVIEW_GRUPO_ASSUNTO "
      glbSQL = glbSQL & "                               WHERE DATAVIEW_GRUPO_ASSUNTO.cdGrupoAssunto IN (" & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Resultado & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Exerc_Anteriores & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Reserva_RPPS & "," & enuCodigoGruposAssuntoPlano.LDO_PrevisaoDeArrecadacao & ")) "
      glbSQL = glbSQL & "   AND cdContraPartida NOT IN (SELECT cdContaContabil FROM DATAVIEW_GRUPO_ASSUNTO "
      glbSQL = glbSQL & "                               WHERE DATAVIEW_GRUPO_ASSUNTO.cdGrupoAssunto IN (" & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Resultado & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Exerc_Anteriores & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Reserva_RPPS & "," & enuCodigoGruposAssuntoPlano.LDO_PrevisaoDeArrecadacao & ")) "
      glbSQL = glbSQL & " GROUP BY cdContaContabil, cdContraPartida"

      If Not supCreateRecordset(glbSQL, glbModoPesquisa, glbDatabaseMvto, parDatabaseMovto, supMenorRS, glbPlataforma, tmpRS) Then
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
      End If
      While tmpRS.EOF = False
        If parConsideraEstornoMovtoExtra = True Then
          subTotalizaGrupoSubGrupo(30, 55, If(IsNull(tmpRS("vlPago").Value), 0, tmpRS("vlPago").Value) - If(IsNull(tmpRS("vlEstorno").Value), 0, tmpRS("vlEstorno").Value), 0, 2, parContainerDados, 0, 0)
        Else
          subTotalizaGrupoSubGrupo(30, 55, If(IsNull(tmpRS("vlPago").Value), 0, tmpRS("vlPago").Value), 0, 2, parContainerDados, 0, 0)
        End If
        tmpRS.MoveNext()
      End While

      '      Eliminando todas as retencoes uma vez que nao existem mais as contas PCASP de RETENCAO
      '      Ou seja, tudo o que e retencao ainda esta vinculado a conta contabil da Receita

      glbSQL = "SELECT"
      ' Movements on commitments issued in earlier years with idEmpenho 1, a positive value, the
      ' commitment's own supplier, the listed type codes, and none of the excluded historico
      ' codes. Each row is classified below into tmpVlParcialReceita, which later feeds (65, 75),
      ' or tmpVlParcialDespesa, which later feeds (65, 70).
      glbSQL = glbSQL & " nrSequenciaSubempenho"
      glbSQL = glbSQL & " ,Empenho.cdUnidadeGestora"
      glbSQL = glbSQL & " ,Movimento.dtMovimento"
      glbSQL = glbSQL & " ,cdTipoMovimento"
      glbSQL = glbSQL & " ,vlMovimento"
      glbSQL = glbSQL & " ,nrComplHistorico"
      glbSQL = glbSQL & " ,Movimento.inMovimentoRestos"
      glbSQL = glbSQL & " ,nrSequencia"
      glbSQL = glbSQL & " ,nrSequenciaSistema"
      glbSQL = glbSQL & " ,cdHistoricoSistema "
      glbSQL = glbSQL & " ,Movimento.inProcessado"
      glbSQL = glbSQL & " FROM Empenho, Movimento "
      ' dtAnoEmissao is compared with the year of the period start, so only commitments from
      ' earlier years count, whatever month the period starts in.
      glbSQL = glbSQL & " WHERE Empenho.dtAnoEmissao < " & Year(pardtMesInicial)
      If Not tmpTodosEmpenho Then
        glbSQL = glbSQL & " AND dtMovimento BETWEEN " & funSQLAjustaData(pardtMesInicial) & " AND " & funSQLAjustaData(pardtMesFinal) & " "
      End If
      glbSQL = glbSQL & "  AND Empenho.cdUnidadeGestora = Movimento.cdUnidadeGestora"
      glbSQL = glbSQL & "  AND Empenho.dtAnoEmissao = Movimento.dtAnoEmissao"
      glbSQL = glbSQL & "  AND Empenho.nrEmpenho = Movimento.nrEmpenho"
      glbSQL = glbSQL & "  AND Movimento.idEmpenho = 1"
      glbSQL = glbSQL & "  AND Movimento.nrSequenciaSubempenho >= 0"
      glbSQL = glbSQL & "  AND Movimento.cdFornecedor = Empenho.cdFornecedor"
      glbSQL = glbSQL & "  AND Movimento.vlMovimento > 0"
      glbSQL = glbSQL & "  AND ("

      If parConsideraEstornoMovtoExtra = True Then ' Quando eu executo o movto.estornos para o mesmo dado não é necessário executar o estorno separadamente
        glbSQL = glbSQL & "     Movimento.cdTipoMovimento BETWEEN 453 AND 454"
      Else
        glbSQL = glbSQL & "     Movimento.cdTipoMovimento = 453 "
      End If

      '      Eliminando todas as retencoes uma vez que nao existem mais as contas PCASP de RETENCAO

      glbSQL = glbSQL & "         AND cdHistoricoSistema <> 538"
      glbSQL = glbSQL & "         AND cdHistoricoSistema <> 539 )"

      'INCLUIR CONDIÇÃO NA CONSULTA PARA SOMAR CASO NÃO SOMAR AS CONTAS DE PREFEITURA E CÂMARA 
      'NÃO FAZER A CONDIÇÃO PARA UNIÃO FINANCEIRA
      glbSQL = glbSQL & "  AND (cdHistoricoPadrao <> 576 AND cdHistoricoPadrao <> 577)"
      'NÃO FAZER A CONDIÇÃO PARA DEPOSITO RESTITUÍVEL
      glbSQL = glbSQL & "  AND (cdHistoricoPadrao <> 582 AND cdHistoricoPadrao <> 583)"
      glbSQL = glbSQL & "  AND cdHistoricoSistema NOT IN (512,513,836,837)"
      If parGrupoUnidadeGestora <> "" Then
        glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora IN " & parGrupoUnidadeGestora
      End If

      If Not supCreateRecordset(glbSQL, glbModoPesquisa, glbDatabaseMvto, parDatabaseMovto, supMenorRS, glbPlataforma, tmpRS) Then
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
      End If

      ' Both accumulators are reset because they still hold values from earlier sections.
      tmpVlParcialReceita = 0
      tmpVlParcialDespesa = 0
      While tmpRS.EOF = False

        ' Movement types 454 and 473 subtract. The movement referenced by nrSequenciaSistema is
        ' looked up, and its flag decides the bucket: inMovimentoRestos when tmpAnoAnterior is
        ' 2013 or earlier, inProcessado after that. If the lookup finds nothing, the row's own
        ' flag is used. Example: a 454 row of 30 whose referenced movement has inProcessado True,
        ' with tmpAnoAnterior after 2013, subtracts 30 from tmpVlParcialReceita.
        If tmpRS("cdTipoMovimento").Value = 454 Or tmpRS("cdTipoMovimento").Value = 473 Then
          glbSQL = "SELECT "
          ' For historico 456, the flag columns come from correlated subqueries that follow
          ' nrSequenciaSistema one step further from the looked-up movement.
          If tmpRS("cdhistoricosistema").Value = 456 And tmpRS("cdhistoricosistema").Value <> 539 Then
            glbSQL = glbSQL & "  ( SELECT inMovimentoRestos "
            glbSQL = glbSQL & "      FROM Movimento AS MovimentoRestosEstorno "
            glbSQL = glbSQL & "     WHERE MovimentoRestosEstorno.nrSequencia = Movimento.nrSequenciaSistema "
            glbSQL = glbSQL & "       AND MovimentoRestosEstorno.cdUnidadeGestora = Movimento.cdUnidadeGestora"
            glbSQL = glbSQL & "  ) inMovimentoRestos "

            glbSQL = glbSQL & ", ( SELECT inMovimentoRestos "
            glbSQL = glbSQL & "      FROM Movimento AS MovimentoRestosEstorno "
            glbSQL = glbSQL & "     WHERE MovimentoRestosEstorno.nrSequencia = Movimento.nrSequenciaSistema "
            glbSQL = glbSQL & "       AND MovimentoRestosEstorno.cdUnidadeGestora = Movimento.cdUnidadeGestora"
            glbSQL = glbSQL & "  ) inProcessado "
          Else
            glbSQL = glbSQL & "   inMovimentoRestos "
            glbSQL = glbSQL & " , inProcessado "
          End If
          glbSQL = glbSQL & " FROM Movimento "
          glbSQL = glbSQL & " WHERE nrSequencia = " & tmpRS("nrSequenciaSistema").Value
          glbSQL = glbSQL & " AND cdUnidadeGestora = " & tmpRS("cdUnidadeGestora").Value

          If Not supCreateRecordset(glbSQL, glbModoPesquisa, glbDatabaseMvto, parDatabaseMovto, supMenorRS, glbPlataforma, tmpRs1) Then
            Exit Sub
          End If

          If tmpAnoAnterior <= 2013 Then
            If tmpRs1.EOF = False Then
              If tmpRs1("inMovimentoRestos").Value = True Then
                tmpVlParcialReceita = tmpVlParcialReceita - tmpRS("vlMovimento").Value
              Else
                tmpVlParcialDespesa = tmpVlParcialDespesa - tmpRS("vlMovimento").Value
              End If
            Else
              If tmpRS("inMovimentoRestos").Value = True Then
                tmpVlParcialReceita = tmpVlParcialReceita - tmpRS("vlMovimento").Value
              Else
                tmpVlParcialDespesa = tmpVlParcialDespesa - tmpRS("vlMovimento").Value
              End If
            End If
          Else
            If tmpRs1.EOF = False Then
              If tmpRs1("inProcessado").Value = True Then
                tmpVlParcialReceita = tmpVlParcialReceita - tmpRS("vlMovimento").Value
              Else
                tmpVlParcialDespesa = tmpVlParcialDespesa - tmpRS("vlMovimento").Value
              End If
            Else
              If tmpRS("inProcessado").Value = True Then
                tmpVlParcialReceita = tmpVlParcialReceita - tmpRS("vlMovimento").Value
              Else
                tmpVlParcialDespesa = tmpVlParcialDespesa - tmpRS("vlMovimento").Value
              End If
            End If
          End If
          tmpRs1.Close()
        ElseIf tmpRS("cdhistoricosistema").Value = 455 Then
          ' Historico 455 adds instead of subtracting, with the same lookup, the same fallback to
          ' the row's own flags and the same 2013 threshold.
          glbSQL = "SELECT inMovimentoRestos, inProcessado"
          glbSQL = glbSQL & " FROM Movimento"
          glbSQL = glbSQL & " WHERE nrSequencia = " & tmpRS("nrSequenciaSistema").Value
          glbSQL = glbSQL & " AND cdUnidadeGestora = " & tmpRS("cdUnidadeGestora").Value
          If Not supCreateRecordset(glbSQL, glbModoPesquisa, glbDatabaseMvto, parDatabaseMovto, supMenorRS, glbPlataforma, tmpRs1) Then
            Exit Sub
          End If

          If tmpAnoAnterior <= 2013 Then
            If tmpRs1.EOF = False Then
              If tmpRs1("inMovimentoRestos").Value = True Then
                tmpVlParcialReceita = tmpVlParcialReceita + tmpRS("vlMovimento").Value
              Else
                tmpVlParcialDespesa = tmpVlParcialDespesa + tmpRS("vlMovimento").Value
              End If
            Else
              If tmpRS("inMovimentoRestos").Value = True Then
                tmpVlParcialReceita = tmpVlParcialReceita + tmpRS("vlMovimento").Value
              Else
                tmpVlParcialDespesa = tmpVlParcialDespesa + tmpRS("vlMovimento").Value
              End If
            End If
          Else
            If tmpRs1.EOF = False Then
              If tmpRs1("inProcessado").Value = True Then
                tmpVlParcialReceita = tmpVlParcialReceita + tmpRS("vlMovimento").Value
              Else
                tmpVlParcialDespesa = tmpVlParcialDespesa + tmpRS("vlMovimento").Value
              End If
            Else
              If tmpRS("inProcessado").Value = True Then
                tmpVlParcialReceita = tmpVlParcialReceita + tmpRS("vlMovimento").Value
              Else
                tmpVlParcialDespesa = tmpVlParcialDespesa + tmpRS("vlMovimento").Value
              End If
            End If
          End If
          tmpRs1.Close()
        Else
          ' All remaining rows add their value to the bucket chosen by their own flag, with the
          ' same 2013 threshold and no lookup.
          If tmpAnoAnterior <= 2013 Then
            If tmpRS("inMovimentoRestos").Value = True Then
              tmpVlParcialReceita = tmpVlParcialReceita + tmpRS("vlMovimento").Value
            Else
              tmpVlParcialDespesa = tmpVlParcialDespesa + tmpRS("vlMovimento").Value
            End If
          Else
            If tmpRS("inProcessado").Value = True Then
              tmpVlParcialReceita = tmpVlParcialReceita + tmpRS("vlMovimento").Value
            Else
              tmpVlParcialDespesa = tmpVlParcialDespesa + tmpRS("vlMovimento").Value
            End If
          End If
        End If

        tmpRS.MoveNext()
      End While
      subTotalizaGrupoSubGrupo(65, 75, tmpVlParcialReceita, 0, 2, parContainerDados, 0, 0)
      subTotalizaGrupoSubGrupo(65, 70, tmpVlParcialDespesa, 0, 2, parContainerDados, 0, 0)

      ' Extra payments of idEmpenho 2 with types and historicos 453 or 454 go to (65, 80), minus
      ' estornos when the option is on. A row is kept when neither its account nor its counterpart
      ' is in the Exerc, Retificacao or Diferido grupos, or when both are null or 0.
      glbSQL = "SELECT SUM(vlBaixaRestos+vlPago) as VlPagtoExtra, SUM(vlEstornoBaixaRestos+vlEstornoPago) as VlEstorno "
      glbSQL = glbSQL & " FROM DATAVIEW_MOVIMENTO"
      glbSQL = glbSQL & " WHERE idempenho = 2"
      If parGrupoUnidadeGestora <> "" Then
        glbSQL = glbSQL & " AND cdUnidadeGestora IN " & parGrupoUnidadeGestora
      End If
      If Not tmpTodosEmpenho Then
        glbSQL = glbSQL & " AND dtMovimento BETWEEN " & funSQLAjustaData(pardtMesInicial) & " AND " & funSQLAjustaData(pardtMesFinal) & " "
      End If
      glbSQL = glbSQL & " AND cdtipoMovimento IN (453,454) AND cdhistoricosistema IN (453,454) "

      glbSQL = glbSQL & " AND ( ("
      ' Remove do saldo os pagamentos extras das contas que não batem com o Balanço Financeiro
      glbSQL = glbSQL & "   cdContaContabil NOT IN (SELECT cdContaContabil FROM DATAVIEW_GRUPO_ASSUNTO"
      glbSQL = glbSQL & "                              WHERE  DATAVIEW_GRUPO_ASSUNTO.cdGrupoAssunto in (" & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Exerc_Ante & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Exerc_Seguinte & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Retificacao & "," & enuCodigoGruposAssuntoPlano.PCASP_Diferido & "))"

      ' Solicitação TCE-PR.
      glbSQL = glbSQL & "  AND cdContraPartida NOT IN (SELECT cdContaContabil FROM DATAVIEW_GRUPO_ASSUNTO"
      glbSQL = glbSQL & "                              WHERE  DATAVIEW_GRUPO_ASSUNTO.cdGrupoAssunto in (" & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Exerc_Ante & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Exerc_Seguinte & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Retificacao & "," & enuCodigoGruposAssuntoPlano.PCASP_Diferido & ")) "

      glbSQL = glbSQL & ") OR (COALESCE(cdContaContabil,0) = 0 and COALESCE(cdContrapartida,0) = 0)) "
      ' The CASE then drops rows whose account and counterpart both belong to the four result
      ' grupos, because such a row yields 2 and fails the test against 1. Example: account in
      ' Resultado with counterpart in Reserva_RPPS gives 2 and the row is dropped; the same
      ' account with a counterpart elsewhere gives 1 and the row is kept.
      glbSQL = glbSQL & " AND 1 = CASE"
      glbSQL = glbSQL & "      WHEN cdcontacontabil IN (SELECT cdcontacontabil"
      glbSQL = glbSQL & "                                FROM dataview_grupo_assunto"
      glbSQL = glbSQL & "                               WHERE dataview_grupo_assunto.cdgrupoassunto IN ( " & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Resultado & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Exerc_Anteriores & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Reserva_RPPS & "," & enuCodigoGruposAssuntoPlano.LDO_PrevisaoDeArrecadacao & ")) THEN"
      glbSQL = glbSQL & "        CASE"
      glbSQL = glbSQL & "         WHEN cdcontrapartida NOT IN (SELECT cdcontacontabil"
      glbSQL = glbSQL & "                                        FROM dataview_grupo_assunto"
      glbSQL = glbSQL & "                                       WHERE dataview_grupo_assunto.cdgrupoassunto IN ( " & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Resultado & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Exerc_Anteriores & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Reserva_RPPS & "," & enuCodigoGruposAssuntoPlano.LDO_PrevisaoDeArrecadacao & ")) THEN 1"
      glbSQL = glbSQL & "         ELSE 2"
      glbSQL = glbSQL & "        END"
      glbSQL = glbSQL & "       ELSE 1"
      glbSQL = glbSQL & "      END"
      If Not supCreateRecordset(glbSQL, glbModoPesquisa, glbDatabaseMvto, parDatabaseMovto, supMenorRS, glbPlataforma, tmpRS) Then
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
      End If
      If tmpRS.EOF = False Then

        If parConsideraEstornoMovtoExtra = True Then ' Quando eu executo o movto.estornos para o mesmo dado não é necessário executar o estorno separadamente
          subTotalizaGrupoSubGrupo(65, 80, If(IsNull(tmpRS("VlPagtoExtra").Value), 0, tmpRS("VlPagtoExtra").Value) - If(IsNull(tmpRS("vlEstorno").Value), 0, tmpRS("vlEstorno").Value), 0, 2, parContainerDados, 0, 0)
        Else
          subTotalizaGrupoSubGrupo(65, 80, If(IsNull(tmpRS("VlPagtoExtra").Value), 0, tmpRS("VlPagtoExtra").Value), 0, 2, parContainerDados, 0, 0)
        End If

        ' Only the first aggregate row is used; nothing reads the recordset after this MoveNext.
        tmpRS.MoveNext()
      End If

      ' Currency conversion and totals pass over every row built so far. Rows (30, 50), (65, 80),
      ' (95, 96) and (125, 127) keep an average-rate copy in the TaxaMedia fields and get the
      ' closing rate in ValorAtual and ValorAnterior; all other rows get the average rate.
      ' Destination rows still in tmpContainerDados are not touched here.
      tmpVlTotalReceita = 0
      tmpVlTotalDedReceita = 0
      tmpVlParcialReceita = 0
      tmpVlParcialDedReceita = 0
      parContainerDados.MoveFirst()
      While parContainerDados.EOF = False
        If (parContainerDados.FieldByName("cdGrupo").AsInteger = 30 AndAlso parContainerDados.FieldByName("cdSubGrupo").AsInteger = 50) OrElse (parContainerDados.FieldByName("cdGrupo").AsInteger = 65 AndAlso parContainerDados.FieldByName("cdSubGrupo").AsInteger = 80) OrElse (parContainerDados.FieldByName("cdGrupo").AsInteger = 95 AndAlso parContainerDados.FieldByName("cdSubGrupo").AsInteger = 96) OrElse (parContainerDados.FieldByName("cdGrupo").AsInteger = 125 AndAlso parContainerDados.FieldByName("cdSubGrupo").AsInteger = 127) Then
          parContainerDados.FieldByName("ValorAtualTaxaMedia").AsCurrency = funConverteCotacaoMoedaMedia(parContainerDados.FieldByName("ValorAtual").AsCurrency)
          parContainerDados.FieldByName("ValorAnteriorTaxaMedia").AsCurrency = funConverteCotacaoMoedaMedia(parContainerDados.FieldByName("ValorAnterior").AsCurrency)
          parContainerDados.FieldByName("ValorAtual").AsCurrency = funConverteCotacaoMoedaFechamento(parContainerDados.FieldByName("ValorAtual").AsCurrency)
          parContainerDados.FieldByName("ValorAnterior").AsCurrency = funConverteCotacaoMoedaFechamento(parContainerDados.FieldByName("ValorAnterior").AsCurrency)
        Else
          parContainerDados.FieldByName("ValorAtual").AsCurrency = funConverteCotacaoMoedaMedia(parContainerDados.FieldByName("ValorAtual").AsCurrency)
          parContainerDados.FieldByName("ValorAnterior").AsCurrency = funConverteCotacaoMoedaMedia(parContainerDados.FieldByName("ValorAnterior").AsCurrency)
        End If

        ' The converted values of groups 30 and 65 are summed so that the totals below match the
        ' converted detail rows.
        If parContainerDados.FieldByName("CdGrupo").AsInteger = 30 Then
          tmpVlTotalReceita = tmpVlTotalReceita + parContainerDados.FieldByName("ValorAtual").AsCurrency
          tmpVlTotalDedReceita = tmpVlTotalDedReceita + parContainerDados.FieldByName("ValorAnterior").AsCurrency
        End If
        If parContainerDados.FieldByName("CdGrupo").AsInteger = 65 Then
          tmpVlParcialReceita = tmpVlParcialReceita + parContainerDados.FieldByName("ValorAtual").AsCurrency
          tmpVlParcialDedReceita = tmpVlParcialDedReceita + parContainerDados.FieldByName("ValorAnterior").AsCurrency
        End If

        parContainerDados.MoveNext()
      End While

      ' The totals (30, 30) and (65, 65) are added after the pass, with TipoLinha 3, so they are
      ' not part of the sums they carry.
      subTotalizaGrupoSubGrupo(30, 30, tmpVlTotalReceita, tmpVlTotalDedReceita, 3, parContainerDados, 0, 0)
      subTotalizaGrupoSubGrupo(65, 65, tmpVlParcialReceita, tmpVlParcialDedReceita, 3, parContainerDados, 0, 0)

      ' XML cash balances, by account instead of by grupo. The first part reads the accounts of
      ' the four grupos. The second part, tagged grupo '0', reads accounts outside those grupos
      ' that match fixed level patterns, or that sit under level 1.1.4 flagged 'F'.
      ' vlSaldoAntPeriodo sums opening entries and, for partial periods, entries dated before the
      ' start.
      If parTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Then

        ' BUSCA DEBITO E CREDITO DAS CONTAS CONTABEIS DE TODO O PERIODO DOS BALANCETES
        glbSQL = " SELECT SCCN.cdNivelContabil, GA.cdGrupoAssunto, "
        glbSQL = glbSQL & " dbo.funRetornaNivel(SCCN.cdNivelContabil, 1) AS cdNivel1, "
        glbSQL = glbSQL & " dbo.funRetornaNivel(SCCN.cdNivelContabil, 2) AS cdNivel2, "
        glbSQL = glbSQL & " dbo.funRetornaNivel(SCCN.cdNivelContabil, 3) AS cdNivel3, "
        glbSQL = glbSQL & " dbo.funRetornaNivel(SCCN.cdNivelContabil, 4) AS cdNivel4, "
        glbSQL = glbSQL & " dbo.funRetornaNivel(SCCN.cdNivelContabil, 5) AS cdNivel5, "
        glbSQL = glbSQL & " dbo.funRetornaNivel(SCCN.cdNivelContabil, 6) AS cdNivel6, "
        If parConsideraEstornoMovtoExtra = True Then
          If Not tmpTodosEmpenho Then
            glbSQL = glbSQL & " SUM(CASE WHEN dtMesMovimento = 0 OR dtMovimento < " & funSQLAjustaData(pardtMesInicial) & " THEN vlDebitoLiquido - vlCreditoLiquido ELSE 0 END) AS vlSaldoAntPeriodo,"
          Else
            glbSQL = glbSQL & " SUM(CASE WHEN dtMesMovimento = 0 THEN vlDebitoLiquido - vlCreditoLiquido ELSE 0 END) AS vlSaldoAntPeriodo, "
          End If
          glbSQL = glbSQL & " SUM(vlDebitoLiquido - vlCreditoLiquido) AS vlSaldoAtual "
        Else
          If Not tmpTodosEmpenho Then
            glbSQL = glbSQL & " SUM(CASE WHEN dtMesMovimento = 0 OR dtMovimento < " & funSQLAjustaData(pardtMesInicial) & " THEN vlDebitoBruto - vlCreditoBruto ELSE 0 END) AS vlSaldoAntPeriodo,"
          Else
            glbSQL = glbSQL & " SUM(CASE WHEN dtMesMovimento = 0 THEN vlDebitoBruto - vlCreditoBruto ELSE 0 END) AS vlSaldoAntPeriodo, "
          End If
          glbSQL = glbSQL & " SUM(vlDebitoBruto - vlCreditoBruto) AS vlSaldoAtual "
        End If
        glbSQL = glbSQL & " FROM DATAVIEW_SALDO_CONTA_CONTABIL_TODA_SITUACAO SCCN"
        glbSQL = glbSQL & " INNER JOIN DATAVIEW_GRUPO_ASSUNTO GA ON GA.cdContaContabil = SCCN.cdContaContabil"
        glbSQL = glbSQL & " WHERE GA.cdGrupoAssunto in (" & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Resultado & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Exerc_Anteriores & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Reserva_RPPS & "," & enuCodigoGruposAssuntoPlano.LDO_PrevisaoDeArrecadacao & ")"
        ' All movements up to the period end are included, so vlSaldoAtual is the balance at the
        ' end of the period, not only the period's movement.
        glbSQL = glbSQL & "  AND dtMovimento <= " & funSQLAjustaData(pardtMesFinal)
        If parGrupoUnidadeGestora <> "" Then
          glbSQL = glbSQL & " AND SCCN.cdUnidadeGestora IN " & parGrupoUnidadeGestora
        End If

        glbSQL = glbSQL & " GROUP BY SCCN.cdNivelContabil, GA.cdGrupoAssunto "
        glbSQL = glbSQL & " UNION ALL "
        glbSQL = glbSQL & " SELECT SCCN.cdNivelContabil, '0' as cdGrupoAssunto, "
        glbSQL = glbSQL & " dbo.funRetornaNivel(SCCN.cdNivelContabil, 1) AS cdNivel1, "
        glbSQL = glbSQL & " dbo.funRetornaNivel(SCCN.cdNivelContabil, 2) AS cdNivel2, "
        glbSQL = glbSQL & " dbo.funRetornaNivel(SCCN.cdNivelContabil, 3) AS cdNivel3, "
        glbSQL = glbSQL & " dbo.funRetornaNivel(SCCN.cdNivelContabil, 4) AS cdNivel4, "
        glbSQL = glbSQL & " dbo.funRetornaNivel(SCCN.cdNivelContabil, 5) AS cdNivel5, "
        glbSQL = glbSQL & " dbo.funRetornaNivel(SCCN.cdNivelContabil, 6) AS cdNivel6, "
        If parConsideraEstornoMovtoExtra = True Then
          If Not tmpTodosEmpenho Then
            glbSQL = glbSQL & "      SUM(CASE WHEN dtMovimento < " & funSQLAjustaData(pardtMesInicial) & " THEN vlDebitoLiquido - vlCreditoLiquido ELSE 0 END) AS vlSaldoAntPeriodo,"
          Else
            glbSQL = glbSQL & "      SUM(CASE WHEN dtMesMovimento = 0 THEN vlDebitoLiquido - vlCreditoLiquido ELSE 0 END) AS vlSaldoAntPeriodo, "
          End If
          glbSQL = glbSQL & "         SUM(vlDebitoLiquido - vlCreditoLiquido) AS vlSaldoAtual "
        Else
          If Not tmpTodosEmpenho Then
            glbSQL = glbSQL & "      SUM(CASE WHEN dtMovimento < " & funSQLAjustaData(pardtMesInicial) & " THEN vlDebitoBruto - vlCreditoBruto ELSE 0 END) AS vlSaldoAntPeriodo,"
          Else
            glbSQL = glbSQL & "      SUM(CASE WHEN dtMesMovimento = 0 THEN vlDebitoBruto - vlCreditoBruto ELSE 0 END) AS vlSaldoAntPeriodo, "
          End If
          glbSQL = glbSQL & "          SUM(vlDebitoBruto - vlCreditoBruto) AS vlSaldoAtual "
        End If
        glbSQL = glbSQL & "   FROM DATAVIEW_SALDO_CONTA_CONTABIL_TODA_SITUACAO SCCN"
        glbSQL = glbSQL & "   WHERE ("
        glbSQL = glbSQL & "    (       dbo.funRetornaNivel(SCCN.cdNivelContabil, 1) = 1 "
        glbSQL = glbSQL & "        AND dbo.funRetornaNivel(SCCN.cdNivelContabil, 2) = 1 "
        glbSQL = glbSQL & "        AND dbo.funRetornaNivel(SCCN.cdNivelContabil, 3) = 1 "
        glbSQL = glbSQL & "        AND dbo.funRetornaNivel(SCCN.cdNivelContabil, 4) = 1 "
        glbSQL = glbSQL & "        AND dbo.funRetornaNivel(SCCN.cdNivelContabil, 5) = 1 "
        glbSQL = glbSQL & "        AND dbo.funRetornaNivel(SCCN.cdNivelContabil, 6) IN (1,2,6,19,30,50) "
        glbSQL = glbSQL & "        ) "
        glbSQL = glbSQL & "    OR (   dbo.funRetornaNivel(SCCN.cdNivelContabil, 1) = 1 "
        glbSQL = glbSQL & "        AND dbo.funRetornaNivel(SCCN.cdNivelContabil, 2) = 1 "
        glbSQL = glbSQL & "        AND dbo.funRetornaNivel(SCCN.cdNivelContabil, 3) = 1 "
        glbSQL = glbSQL & "        AND dbo.funRetornaNivel(SCCN.cdNivelContabil, 4) = 2 "
        glbSQL = glbSQL & "        AND dbo.funRetornaNivel(SCCN.cdNivelContabil, 5) = 1 "
        glbSQL = glbSQL & "        AND dbo.funRetornaNivel(SCCN.cdNivelContabil, 6) IN (6,2,3) "
        glbSQL = glbSQL & "        ) "
        glbSQL = glbSQL & "     OR ( "
        glbSQL = glbSQL & "           dbo.funRetornaNivel(SCCN.cdNivelContabil, 1) = 2 "
        glbSQL = glbSQL & "        AND dbo.funRetornaNivel(SCCN.cdNivelContabil, 2) = 1 "
        glbSQL = glbSQL & "        AND dbo.funRetornaNivel(SCCN.cdNivelContabil, 3) = 8 "
        glbSQL = glbSQL & "        AND dbo.funRetornaNivel(SCCN.cdNivelContabil, 4) = 8 "
        glbSQL = glbSQL & "        ) "
        glbSQL = glbSQL & "     OR ( dbo.Funretornanivel(SCCN.cdNivelContabil, 1) = 1 "
        glbSQL = glbSQL & "          AND dbo.Funretornanivel(SCCN.cdNivelContabil, 2) = 1 "
        glbSQL = glbSQL & "          AND dbo.Funretornanivel(SCCN.cdNivelContabil, 3) = 4 "
        glbSQL = glbSQL & "          AND SCCN.idBcteFinanceiro = 'F' ) "
        glbSQL = glbSQL & "     ) "
        glbSQL = glbSQL & "    AND cdContaContabil NOT IN ("
        glbSQL = glbSQL & "                  SELECT cdContaContabil FROM DATAVIEW_GRUPO_ASSUNTO "
        glbSQL = glbSQL & "                  WHERE DATAVIEW_GRUPO_ASSUNTO.cdGrupoAssunto IN ( " & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Resultado & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Exerc_Anteriores & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Reserva_RPPS & "," & enuCodigoGruposAssuntoPlano.LDO_PrevisaoDeArrecadacao & "))"
        glbSQL = glbSQL & "  AND dtMovimento <= " & funSQLAjustaData(pardtMesFinal)
        If parGrupoUnidadeGestora <> "" Then
          glbSQL = glbSQL & " AND SCCN.cdUnidadeGestora IN " & parGrupoUnidadeGestora
        End If
        glbSQL = glbSQL & " GROUP BY SCCN.cdNivelContabil"

        ' LoadFromSQL fills the container straight from the query, so its field names are the
        ' SELECT aliases read below.
        tmpContainerMovimento.LoadFromSQL(glbSQL, parDatabaseMovto, 0, False)
        tmpContainerMovimento.MoveFirst()
        While tmpContainerMovimento.EOF = False
          ' Balances with both values zero are skipped unless zero rows are requested.
          If parImprimeContasSemSaldo Or tmpContainerMovimento.FieldByName("vlSaldoAntPeriodo").AsCurrency <> 0 Or tmpContainerMovimento.FieldByName("vlSaldoAtual").AsCurrency <> 0 Then
            tmpIncluirbase = True
            ' Declared inside the loop with initializers, so the flags and the target subgroups 96
            ' and 127 are reset on every iteration. Each branch below sends the balance to one
            ' detail pair of group 95 (previous) and group 125 (next). The flags then decide
            ' whether the balance also reaches the cash rows 96/127 and the base rows 93/123.
            Dim tmpIncluirCaixa As Boolean = True
            Dim tmpSubGrupoAnterior As Short = 96, tmpSubGrupoAtual As Short = 127
            ' Level 1.1.1.1.2.01 goes to rows 104 and 145, the Intra OFSS lines. It is kept out of
            ' the cash rows but still feeds the base rows.
            If funComparaNivel(tmpContainerMovimento, "1", "1", "1", "1", "2", "01") = True Then
              ' Estoque
              subTotalizaGrupoSubGrupo(95, 104, tmpContainerMovimento.FieldByName("vlSaldoAntPeriodo").AsCurrency, 0, 2, parContainerDados, 0, 0)
              subTotalizaGrupoSubGrupo(125, 145, tmpContainerMovimento.FieldByName("vlSaldoAtual").AsCurrency, 0, 2, parContainerDados, 0, 0)
              tmpIncluirCaixa = False
            ElseIf funComparaNivel(tmpContainerMovimento, "1", "1", "1", "1", "1", "01") = True Or funComparaNivel(tmpContainerMovimento, "1", "1", "1", "2", "1", "01") = True Then
              ' Caixa
              subTotalizaGrupoSubGrupo(95, 98, tmpContainerMovimento.FieldByName("vlSaldoAntPeriodo").AsCurrency, 0, 2, parContainerDados, 0, 0)
              subTotalizaGrupoSubGrupo(125, 130, tmpContainerMovimento.FieldByName("vlSaldoAtual").AsCurrency, 0, 2, parContainerDados, 0, 0)
            ElseIf funComparaNivel(tmpContainerMovimento, "1", "1", "1", "1", "1", "02") = True Then
              ' Conta unica
              subTotalizaGrupoSubGrupo(95, 99, tmpContainerMovimento.FieldByName("vlSaldoAntPeriodo").AsCurrency, 0, 2, parContainerDados, 0, 0)
              subTotalizaGrupoSubGrupo(125, 131, tmpContainerMovimento.FieldByName("vlSaldoAtual").AsCurrency, 0, 2, parContainerDados, 0, 0)
            ElseIf funComparaNivel(tmpContainerMovimento, "1", "1", "1", "1", "1", "06") = True Or funComparaNivel(tmpContainerMovimento, "1", "1", "4", "", "", "") = True Or funComparaNivel(tmpContainerMovimento, "1", "1", "1", "1", "2", "06") = True Then
              ' Conta unica rpps
              subTotalizaGrupoSubGrupo(95, 100, tmpContainerMovimento.FieldByName("vlSaldoAntPeriodo").AsCurrency, 0, 2, parContainerDados, 0, 0)
              subTotalizaGrupoSubGrupo(125, 132, tmpContainerMovimento.FieldByName("vlSaldoAtual").AsCurrency, 0, 2, parContainerDados, 0, 0)
            ElseIf funComparaNivel(tmpContainerMovimento, "1", "1", "1", "1", "1", "19") = True Or funComparaNivel(tmpContainerMovimento, "1", "1", "1", "2", "1", "02") = True Then
              ' Bancos conta movimento
              subTotalizaGrupoSubGrupo(95, 101, tmpContainerMovimento.FieldByName("vlSaldoAntPeriodo").AsCurrency, 0, 2, parContainerDados, 0, 0)
              subTotalizaGrupoSubGrupo(125, 135, tmpContainerMovimento.FieldByName("vlSaldoAtual").AsCurrency, 0, 2, parContainerDados, 0, 0)
            ElseIf funComparaNivel(tmpContainerMovimento, "1", "1", "1", "1", "1", "30") = True Then
              ' Rede bancária arrecadação
              subTotalizaGrupoSubGrupo(95, 102, tmpContainerMovimento.FieldByName("vlSaldoAntPeriodo").AsCurrency, 0, 2, parContainerDados, 0, 0)
              subTotalizaGrupoSubGrupo(125, 140, tmpContainerMovimento.FieldByName("vlSaldoAtual").AsCurrency, 0, 2, parContainerDados, 0, 0)
            ElseIf funComparaNivel(tmpContainerMovimento, "1", "1", "1", "1", "1", "50") = True Or funComparaNivel(tmpContainerMovimento, "1", "1", "1", "2", "1", "03") = True Then
              ' Bancos conta aplicação financeira
              subTotalizaGrupoSubGrupo(95, 105, tmpContainerMovimento.FieldByName("vlSaldoAntPeriodo").AsCurrency, 0, 2, parContainerDados, 0, 0)
              subTotalizaGrupoSubGrupo(125, 142, tmpContainerMovimento.FieldByName("vlSaldoAtual").AsCurrency, 0, 2, parContainerDados, 0, 0)
            ElseIf funComparaNivel(tmpContainerMovimento, "2", "1", "8", "8", "", "") = True Then

              ' Bancos - Controles especificos
              subTotalizaGrupoSubGrupo(95, 110, tmpContainerMovimento.FieldByName("vlSaldoAntPeriodo").AsCurrency, 0, 2, parContainerDados, 0, 0)
              subTotalizaGrupoSubGrupo(125, 143, tmpContainerMovimento.FieldByName("vlSaldoAtual").AsCurrency, 0, 2, parContainerDados, 0, 0)
              tmpIncluirbase = False
              tmpIncluirCaixa = False
            Else
              ' When tmpAnoAnterior is 2017 or later, levels 1.1.4.1.1.09 to 14 go to rows 111 and
              ' 146. GoTo skips the grupo fallback but leaves both flags True, so these balances
              ' also reach the cash and base rows.
              If tmpAnoAnterior >= 2017 Then
                If funComparaNivel(tmpContainerMovimento, "1", "1", "4", "1", "1", "09") OrElse
                  funComparaNivel(tmpContainerMovimento, "1", "1", "4", "1", "1", "10") OrElse
                  funComparaNivel(tmpContainerMovimento, "1", "1", "4", "1", "1", "11") OrElse
                  funComparaNivel(tmpContainerMovimento, "1", "1", "4", "1", "1", "12") OrElse
                  funComparaNivel(tmpContainerMovimento, "1", "1", "4", "1", "1", "13") OrElse
                  funComparaNivel(tmpContainerMovimento, "1", "1", "4", "1", "1", "14") Then

                  subTotalizaGrupoSubGrupo(95, 111, tmpContainerMovimento.FieldByName("vlSaldoAntPeriodo").AsCurrency, 0, 2, parContainerDados, 0, 0)
                  subTotalizaGrupoSubGrupo(125, 146, tmpContainerMovimento.FieldByName("vlSaldoAtual").AsCurrency, 0, 2, parContainerDados, 0, 0)
                  GoTo proximoRegistro
                End If
              End If

              'Buscando Grupo de Assuntos
              If tmpContainerMovimento.FieldByName("cdGrupoAssunto").AsInteger = enuCodigoGruposAssuntoPlano.RREO_Anexo13_Reserva_RPPS Then
                ' Caixa
                subTotalizaGrupoSubGrupo(95, 98, tmpContainerMovimento.FieldByName("vlSaldoAntPeriodo").AsCurrency, 0, 2, parContainerDados, 0, 0)
                subTotalizaGrupoSubGrupo(125, 130, tmpContainerMovimento.FieldByName("vlSaldoAtual").AsCurrency, 0, 2, parContainerDados, 0, 0)
              ElseIf tmpContainerMovimento.FieldByName("cdGrupoAssunto").AsInteger = enuCodigoGruposAssuntoPlano.RREO_Anexo13_Resultado Then
                ' Bancos conta movimento
                subTotalizaGrupoSubGrupo(95, 101, tmpContainerMovimento.FieldByName("vlSaldoAntPeriodo").AsCurrency, 0, 2, parContainerDados, 0, 0)
                subTotalizaGrupoSubGrupo(125, 135, tmpContainerMovimento.FieldByName("vlSaldoAtual").AsCurrency, 0, 2, parContainerDados, 0, 0)
              ElseIf tmpContainerMovimento.FieldByName("cdGrupoAssunto").AsInteger = enuCodigoGruposAssuntoPlano.RREO_Anexo13_Exerc_Anteriores Then
                ' Bancos conta aplicação financeira
                subTotalizaGrupoSubGrupo(95, 105, tmpContainerMovimento.FieldByName("vlSaldoAntPeriodo").AsCurrency, 0, 2, parContainerDados, 0, 0)
                subTotalizaGrupoSubGrupo(125, 142, tmpContainerMovimento.FieldByName("vlSaldoAtual").AsCurrency, 0, 2, parContainerDados, 0, 0)
              Else
                ' Last step of the grupo fallback, which places unmatched accounts by grupo:
                ' Reserva_RPPS with caixa 98/130, Resultado with 101/135, Exerc_Anteriores with
                ' 105/142. Any other grupo, including the '0' tag of the second query part, lands
                ' here and is kept out of every row, cash and base included.
                tmpVlParcialDespesa = tmpContainerMovimento.FieldByName("vlSaldoAntPeriodo").AsCurrency
                tmpIncluirbase = False
                tmpIncluirCaixa = False
              End If
            End If

proximoRegistro:

            If tmpIncluirCaixa Then
              ' tmpSubGrupoAnterior and tmpSubGrupoAtual always hold 96 and 127 here, the caixa e
              ' equivalentes rows.
              subTotalizaGrupoSubGrupo(95, tmpSubGrupoAnterior, tmpContainerMovimento.FieldByName("vlSaldoAntPeriodo").AsCurrency, 0, 2, parContainerDados, 0, 0)
              subTotalizaGrupoSubGrupo(125, tmpSubGrupoAtual, tmpContainerMovimento.FieldByName("vlSaldoAtual").AsCurrency, 0, 2, parContainerDados, 0, 0)
            End If
            If tmpIncluirbase Then
              ' Base rows 93 and 123 collect every balance that was not excluded above.
              subTotalizaGrupoSubGrupo(95, 93, tmpContainerMovimento.FieldByName("vlSaldoAntPeriodo").AsCurrency, 0, 2, parContainerDados, 0, 0)
              subTotalizaGrupoSubGrupo(125, 123, tmpContainerMovimento.FieldByName("vlSaldoAtual").AsCurrency, 0, 2, parContainerDados, 0, 0)
            End If
          End If
          tmpContainerMovimento.MoveNext()
        End While

        ' Labels are applied after the loop with True, so these rows are kept even when empty.
        ' Rows 111 and 146 are labelled only when tmpAnoAnterior is 2017 or later.
        subAtualizaLinhaBalancoFinan(95, 93, "SALDO DO EXERCÍCIO ANTERIOR", 2, True, parContainerDados)
        subAtualizaLinhaBalancoFinan(95, 96, "Caixa e Equivalentes de Caixa", 2, True, parContainerDados)
        subAtualizaLinhaBalancoFinan(95, 98, "Caixa", 2, True, parContainerDados)
        subAtualizaLinhaBalancoFinan(95, 99, "Conta Única", 2, True, parContainerDados)
        subAtualizaLinhaBalancoFinan(95, 100, "Conta Única RPPS", 2, True, parContainerDados)
        subAtualizaLinhaBalancoFinan(95, 101, "Bancos Conta Movimento - Demais Contas", 2, True, parContainerDados)
        subAtualizaLinhaBalancoFinan(95, 102, "Rede Bancária - Arrecadação", 2, True, parContainerDados)
        subAtualizaLinhaBalancoFinan(95, 105, "Aplicações Financeiras de Liquidez Imediata", 2, True, parContainerDados)
        subAtualizaLinhaBalancoFinan(95, 104, "Caixa e Equivalentes de Caixa - Intra OFSS", 2, True, parContainerDados)
        subAtualizaLinhaBalancoFinan(95, 110, "Depósitos Restituíveis e Valores Vinculados", 2, True, parContainerDados)

        If tmpAnoAnterior >= 2017 Then
          subAtualizaLinhaBalancoFinan(95, 111, "Investimantos e Aplicações Temporarias a Curto Prazo - RPPS", 2, True, parContainerDados)
        End If

        subAtualizaLinhaBalancoFinan(125, 123, "SALDO PARA EXERCÍCIO SEGUINTE", 2, True, parContainerDados)
        subAtualizaLinhaBalancoFinan(125, 127, "Caixa e Equivalentes de Caixa", 2, True, parContainerDados)
        subAtualizaLinhaBalancoFinan(125, 130, "Caixa", 2, True, parContainerDados)
        subAtualizaLinhaBalancoFinan(125, 131, "Conta Única", 2, True, parContainerDados)
        subAtualizaLinhaBalancoFinan(125, 132, "Conta Única RPPS", 2, True, parContainerDados)
        subAtualizaLinhaBalancoFinan(125, 135, "Bancos Conta Movimento - Demais Contas", 2, True, parContainerDados)
        subAtualizaLinhaBalancoFinan(125, 140, "Rede Bancária - Arrecadação", 2, True, parContainerDados)
        subAtualizaLinhaBalancoFinan(125, 142, "Aplicações Financeiras de Liquidez Imediata", 2, True, parContainerDados)
        subAtualizaLinhaBalancoFinan(125, 145, "Caixa e Equivalentes de Caixa - Intra OFSS", 2, True, parContainerDados)
        subAtualizaLinhaBalancoFinan(125, 143, "Depósitos Restituíveis e Valores Vinculados", 2, True, parContainerDados)

        If tmpAnoAnterior >= 2017 Then
          subAtualizaLinhaBalancoFinan(125, 146, "Investimantos e Aplicações Temporarias a Curto Prazo - RPPS", 2, True, parContainerDados)
        End If

      ElseIf glbExercicio < 2020 Then
        ' Before 2020 the screen layout sums by grupo over the four grupos. Reserva_RPPS goes to
        ' 97/127, Resultado to 100/130, Exerc_Anteriores to 105/135 and LDO_PrevisaoDeArrecadacao
        ' to 110/140.
        glbSQL = " SELECT GA.cdGrupoAssunto, GA.dsGrupoAssunto,"
        If parConsideraEstornoMovtoExtra = True Then
          If Not tmpTodosEmpenho Then
            glbSQL = glbSQL & " SUM(CASE WHEN dtMesMovimento = 0 OR dtMovimento < " & funSQLAjustaData(pardtMesInicial) & " THEN vlDebitoLiquido - vlCreditoLiquido ELSE 0 END) AS vlSaldoAntPeriodo,"
          Else
            glbSQL = glbSQL & " SUM(CASE WHEN dtMesMovimento = 0 THEN vlDebitoLiquido - vlCreditoLiquido ELSE 0 END) AS vlSaldoAntPeriodo, "
          End If
          glbSQL = glbSQL & " SUM(vlDebitoLiquido - vlCreditoLiquido) AS vlSaldoAtual "
        Else
          If Not tmpTodosEmpenho Then
            glbSQL = glbSQL & " SUM(CASE WHEN dtMesMovimento = 0 OR dtMovimento < " & funSQLAjustaData(pardtMesInicial) & " THEN vlDebitoBruto - vlCreditoBruto ELSE 0 END) AS vlSaldoAntPeriodo,"
          Else
            glbSQL = glbSQL & " SUM(CASE WHEN dtMesMovimento = 0 THEN vlDebitoBruto - vlCreditoBruto ELSE 0 END) AS vlSaldoAntPeriodo, "
          End If
          glbSQL = glbSQL & " SUM(vlDebitoBruto - vlCreditoBruto) AS vlSaldoAtual "
        End If
        glbSQL = glbSQL & " FROM DATAVIEW_SALDO_CONTA_CONTABIL_TODA_SITUACAO SCCN"
        glbSQL = glbSQL & " INNER JOIN DATAVIEW_GRUPO_ASSUNTO GA ON GA.cdContaContabil = SCCN.cdContaContabil"
        glbSQL = glbSQL & " WHERE GA.cdGrupoAssunto in (" & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Resultado & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Exerc_Anteriores & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Reserva_RPPS & "," & enuCodigoGruposAssuntoPlano.LDO_PrevisaoDeArrecadacao & ")"
        glbSQL = glbSQL & "   AND dtMovimento <= " & funSQLAjustaData(pardtMesFinal) & " "
        If parGrupoUnidadeGestora <> "" Then
          glbSQL = glbSQL & " AND SCCN.cdUnidadeGestora IN " & parGrupoUnidadeGestora
        End If
        If parConsideraEstornoMovtoExtra = False Then
          glbSQL = glbSQL & " AND SCCN.idEstorno = 0"
        End If

        glbSQL = glbSQL & " GROUP BY GA.cdGrupoAssunto,GA.dsGrupoAssunto"

        If Not supCreateRecordset(glbSQL, glbModoPesquisa, glbDatabaseMvto, parDatabaseMovto, supMenorRS, glbPlataforma, tmpRSConta) Then
          Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
          Exit Sub
        End If

        While tmpRSConta.EOF = False

          ' A grupo is kept when zero rows are requested or when either balance is not zero; nulls
          ' count as 0.
          If parImprimeContasSemSaldo Or If(IsNull(tmpRSConta("vlSaldoAntPeriodo").Value), 0, tmpRSConta("vlSaldoAntPeriodo").Value) <> "0" Or If(IsNull(tmpRSConta("vlSaldoAtual").Value), 0, tmpRSConta("vlSaldoAtual").Value) <> 0 Then

            ' Achar as contas do Balanço
            If tmpRSConta("cdGrupoAssunto").Value = enuCodigoGruposAssuntoPlano.RREO_Anexo13_Reserva_RPPS Then
              subTotalizaGrupoSubGrupo(95, 97, If(IsNull(tmpRSConta("vlSaldoAntPeriodo").Value), 0, tmpRSConta("vlSaldoAntPeriodo").Value), 0, 2, parContainerDados, 0, 0)
              subTotalizaGrupoSubGrupo(125, 127, If(IsNull(tmpRSConta("vlSaldoAtual").Value), 0, tmpRSConta("vlSaldoAtual").Value), 0, 2, parContainerDados, 0, 0)
            ElseIf tmpRSConta("cdGrupoAssunto").Value = enuCodigoGruposAssuntoPlano.RREO_Anexo13_Resultado Then
              subTotalizaGrupoSubGrupo(95, 100, If(IsNull(tmpRSConta("vlSaldoAntPeriodo").Value), 0, tmpRSConta("vlSaldoAntPeriodo").Value), 0, 2, parContainerDados, 0, 0)
              subTotalizaGrupoSubGrupo(125, 130, If(IsNull(tmpRSConta("vlSaldoAtual").Value), 0, tmpRSConta("vlSaldoAtual").Value), 0, 2, parContainerDados, 0, 0)

            ElseIf tmpRSConta("cdGrupoAssunto").Value = enuCodigoGruposAssuntoPlano.RREO_Anexo13_Exerc_Anteriores Then
              subTotalizaGrupoSubGrupo(95, 105, If(IsNull(tmpRSConta("vlSaldoAntPeriodo").Value), 0, tmpRSConta("vlSaldoAntPeriodo").Value), 0, 2, parContainerDados, 0, 0)
              subTotalizaGrupoSubGrupo(125, 135, If(IsNull(tmpRSConta("vlSaldoAtual").Value), 0, tmpRSConta("vlSaldoAtual").Value), 0, 2, parContainerDados, 0, 0)
            ElseIf tmpRSConta("cdGrupoAssunto").Value = enuCodigoGruposAssuntoPlano.LDO_PrevisaoDeArrecadacao Then
              subTotalizaGrupoSubGrupo(95, 110, If(IsNull(tmpRSConta("vlSaldoAntPeriodo").Value), 0, tmpRSConta("vlSaldoAntPeriodo").Value), 0, 2, parContainerDados, 0, 0)
              subTotalizaGrupoSubGrupo(125, 140, If(IsNull(tmpRSConta("vlSaldoAtual").Value), 0, tmpRSConta("vlSaldoAtual").Value), 0, 2, parContainerDados, 0, 0)
            End If

            ' Totals 95 and 125 are fed for every kept grupo, whichever branch above matched.
            subTotalizaGrupoSubGrupo(95, 95, If(IsNull(tmpRSConta("vlSaldoAntPeriodo").Value), 0, tmpRSConta("vlSaldoAntPeriodo").Value), 0, 3, parContainerDados, 0, 0)
            subTotalizaGrupoSubGrupo(125, 125, If(IsNull(tmpRSConta("vlSaldoAtual").Value), 0, tmpRSConta("vlSaldoAtual").Value), 0, 3, parContainerDados, 0, 0)
          End If

          tmpRSConta.MoveNext()
        End While
        ' Labels here follow parImprimeContasSemSaldo, unlike the rows of the XML branch.
        subAtualizaLinhaBalancoFinan(95, 97, "Caixa", 2, parImprimeContasSemSaldo, parContainerDados)
        subAtualizaLinhaBalancoFinan(95, 100, "Bancos Conta Movimento", 2, parImprimeContasSemSaldo, parContainerDados)
        subAtualizaLinhaBalancoFinan(95, 105, "Bancos Conta Aplicação Financeira", 2, parImprimeContasSemSaldo, parContainerDados)
        subAtualizaLinhaBalancoFinan(95, 110, "Bancos - Controles Específicos", 2, parImprimeContasSemSaldo, parContainerDados)

        subAtualizaLinhaBalancoFinan(125, 127, "Caixa", 2, parImprimeContasSemSaldo, parContainerDados)
        subAtualizaLinhaBalancoFinan(125, 130, "Bancos Conta Movimento", 2, parImprimeContasSemSaldo, parContainerDados)
        subAtualizaLinhaBalancoFinan(125, 135, "Bancos Conta Aplicação Financeira", 2, parImprimeContasSemSaldo, parContainerDados)
        subAtualizaLinhaBalancoFinan(125, 140, "Bancos - Controles Específicos", 2, parImprimeContasSemSaldo, parContainerDados)
      Else
        ' From 2020 the screen layout reads a single aggregate over three grupos, leaving out
        ' LDO_PrevisaoDeArrecadacao. An aggregate without GROUP BY returns one row, holding nulls
        ' when nothing matches, so the null guards turn an empty set into 0.
        glbSQL = " SELECT "
        If parConsideraEstornoMovtoExtra = True Then
          If Not tmpTodosEmpenho Then
            glbSQL = glbSQL & " SUM(CASE WHEN dtMesMovimento = 0 OR dtMovimento < " & funSQLAjustaData(pardtMesInicial) & " THEN vlDebitoLiquido - vlCreditoLiquido ELSE 0 END) AS vlSaldoAntPeriodo,"
          Else
            glbSQL = glbSQL & " SUM(CASE WHEN dtMesMovimento = 0 THEN vlDebitoLiquido - vlCreditoLiquido ELSE 0 END) AS vlSaldoAntPeriodo, "
          End If
          glbSQL = glbSQL & " SUM(vlDebitoLiquido - vlCreditoLiquido) AS vlSaldoAtual "
        Else
          If Not tmpTodosEmpenho Then
            glbSQL = glbSQL & " SUM(CASE WHEN dtMesMovimento = 0 OR dtMovimento < " & funSQLAjustaData(pardtMesInicial) & " THEN vlDebitoBruto - vlCreditoBruto ELSE 0 END) AS vlSaldoAntPeriodo,"
          Else
            glbSQL = glbSQL & " SUM(CASE WHEN dtMesMovimento = 0 THEN vlDebitoBruto - vlCreditoBruto ELSE 0 END) AS vlSaldoAntPeriodo, "
          End If
          glbSQL = glbSQL & " SUM(vlDebitoBruto - vlCreditoBruto) AS vlSaldoAtual "
        End If
        glbSQL = glbSQL & " FROM DATAVIEW_SALDO_CONTA_CONTABIL_TODA_SITUACAO SCCN"
        glbSQL = glbSQL & " INNER JOIN DATAVIEW_GRUPO_ASSUNTO GA ON GA.cdContaContabil = SCCN.cdContaContabil"
        glbSQL = glbSQL & " WHERE GA.cdGrupoAssunto in (" & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Resultado & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Exerc_Anteriores & "," & enuCodigoGruposAssuntoPlano.RREO_Anexo13_Reserva_RPPS & ")"
        glbSQL = glbSQL & "   AND dtMovimento <= " & funSQLAjustaData(pardtMesFinal) & " "
        If parGrupoUnidadeGestora <> "" Then
          glbSQL = glbSQL & " AND SCCN.cdUnidadeGestora IN " & parGrupoUnidadeGestora
        End If
        If parConsideraEstornoMovtoExtra = False Then
          glbSQL = glbSQL & " AND SCCN.idEstorno = 0"
        End If

        If Not supCreateRecordset(glbSQL, glbModoPesquisa, glbDatabaseMvto, parDatabaseMovto, supMenorRS, glbPlataforma, tmpRSConta) Then
          Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
          Exit Sub
        End If
        If parImprimeContasSemSaldo Or If(IsNull(tmpRSConta("vlSaldoAntPeriodo").Value), 0, tmpRSConta("vlSaldoAntPeriodo").Value) <> "0" Or If(IsNull(tmpRSConta("vlSaldoAtual").Value), 0, tmpRSConta("vlSaldoAtual").Value) <> 0 Then


          'Calculando Valores com Coeficiente
          tmpVlParcialReceita = funConverteCotacaoMoedaFechamento(If(IsNull(tmpRSConta("vlSaldoAntPeriodo").Value), 0, tmpRSConta("vlSaldoAntPeriodo").Value))
          tmpVlTotalReceita = funConverteCotacaoMoedaFechamento(If(IsNull(tmpRSConta("vlSaldoAtual").Value), 0, tmpRSConta("vlSaldoAtual").Value))
          tmpVlParcialDespesa = funConverteCotacaoMoedaMedia(If(IsNull(tmpRSConta("vlSaldoAntPeriodo").Value), 0, tmpRSConta("vlSaldoAntPeriodo").Value))
          tmpVlTotalDespesa = funConverteCotacaoMoedaMedia(If(IsNull(tmpRSConta("vlSaldoAtual").Value), 0, tmpRSConta("vlSaldoAtual").Value))

          ' Each balance is converted twice: at the closing rate into the value argument and at
          ' the average rate into the extra argument. Both feed rows 96/127 and totals 95/125.
          ' These rows are created after the conversion pass, so they are not converted again.
          subTotalizaGrupoSubGrupo(95, 96, tmpVlParcialReceita, 0, 2, parContainerDados, tmpVlParcialDespesa, 0)
          subTotalizaGrupoSubGrupo(125, 127, tmpVlTotalReceita, 0, 2, parContainerDados, tmpVlTotalDespesa, 0)

          subTotalizaGrupoSubGrupo(95, 95, tmpVlParcialReceita, 0, 3, parContainerDados, tmpVlParcialDespesa, 0)
          subTotalizaGrupoSubGrupo(125, 125, tmpVlTotalReceita, 0, 3, parContainerDados, tmpVlTotalDespesa, 0)

        End If
        subAtualizaLinhaBalancoFinan(95, 96, "Caixa e Equivalentes de Caixa", 2, True, parContainerDados)
        subAtualizaLinhaBalancoFinan(125, 127, "Caixa e Equivalentes de Caixa", 2, True, parContainerDados)
      End If

      ' Sorting by group, subgroup and TipoLinha orders headers, details and totals by their
      ' codes; within a group, a lower subgroup code comes first, whatever its TipoLinha.
      parContainerDados.OrderBy("CdGrupo,cdSubGrupo,TipoLinha")

      If parAgrupaDespesa = enuAgrupaDespesa.AgrupaDestinacao Then
        ' In destination mode, the receipt and expense rows kept in tmpContainerDados are loaded
        ' into parContainerDados only after the sort.
        parContainerDados.LoadFromContainer(tmpContainerDados, "", True)
      End If

      tmpContainerGrupoDestinacao = Nothing
    Catch ex As Exception
      ' Any exception ends the method with a critical message built by supRetornaErroTraduzido.
      ' Nothing is rethrown, so the caller receives whatever rows were built up to the failure.
      supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
    End Try
  End Sub

End Module
