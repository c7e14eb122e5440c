' Builds the health-funding revenue table in the shared container glfReceitaAdicionalSaude and
' fills in each row's forecast, updated forecast, realized amount and realized-over-updated
' percentage. Two builders produce two layouts: a nine-row table, and a seven-row "Quadro 7" table
' whose labels run from XXVIII to XXXI. Each builder recreates the container, inserts rows in a
' fixed order with nrLinha equal to a running counter, and copies values from SQL results by
' matching line numbers. It then writes the subtotal and grand total by summing filtered copies,
' and calls subRecalculaPercentuaisOutrasReceita last. When glfTipoGeracao asks for XML or IA
' output, the Quadro 7 builder also copies every row into glfQUADRO_1 at row nrLinha + 80.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Module modAnexo12Receitas

    ''' <summary>
    ''' Builds the nine-row layout: a title row (1), four detail rows from one query (2 to 5, group
    ''' 2), three title rows from a year-dependent query (6 to 8), and the grand total (9). Any
    ''' earlier content of glfReceitaAdicionalSaude is discarded, because the container is replaced
    ''' at the start.
    ''' </summary>
    Private Sub subAlimentaContainerOutrasReceitas()
        On Error GoTo TrataErro
        ' Holds the SQL text that is passed to the loaders; it is rebuilt for each query.
        Dim sIN As String = ""

        ' Running row counter. Each Insert takes the next value as nrLinha, so nrLinha also equals
        ' the row's position, and the lookups by nrLinha below depend on that.
        Dim fCont As Short

        ' Receives each query's result rows; the LocateWhere calls search these by their NrLinha
        ' column.
        Dim cOutrasFinanciamentoSaude As clsContainer

        ' Shared SELECT body and filter from FunObterSQLReceitasSaudePadrao; each UNION branch
        ' reuses it and adds only its own idnivel condition.
        Dim txtAuxWhere As String = ""

        'glfReceitaAdicionalSaude
        glfReceitaAdicionalSaude = New clsContainer

        'funções de configurações do container
        glfReceitaAdicionalSaude.AddField("Nrlinha", enuContainerDataType.cIntegerType)
        ' idGrupo marks the rows the totals add up: 2 for detail lines summed into the title row,
        ' 1 for rows summed into the grand total.
        glfReceitaAdicionalSaude.AddField("idGrupo", enuContainerDataType.cIntegerType)
        glfReceitaAdicionalSaude.AddField("idTitulo", enuContainerDataType.cBooleanType)
        glfReceitaAdicionalSaude.AddField("idTotalGeral", enuContainerDataType.cBooleanType)
        glfReceitaAdicionalSaude.AddField("dsLinha", enuContainerDataType.cStringType)
        glfReceitaAdicionalSaude.AddField("vlPrevisao", enuContainerDataType.cCurrencyType)
        glfReceitaAdicionalSaude.AddField("vlPrevisaoAtualizada", enuContainerDataType.cCurrencyType)
        glfReceitaAdicionalSaude.AddField("VlRealizadaAte", enuContainerDataType.cCurrencyType)
        glfReceitaAdicionalSaude.AddField("PercBA", enuContainerDataType.cCurrencyType)

        'apaga os dados do container
        glfReceitaAdicionalSaude.DeleteAll()
        ' Counting restarts at zero, so the first inserted row gets nrLinha 1.
        fCont = 0

        fCont = fCont + 1

        ' Title row 1. Its zero values are placeholders; they are overwritten later with the sum
        ' of the group-2 rows.
        glfReceitaAdicionalSaude.Insert()
        glfReceitaAdicionalSaude.FieldByName("nrLinha").AsInteger = fCont
        glfReceitaAdicionalSaude.FieldByName("idTitulo").AsInteger = True
        glfReceitaAdicionalSaude.FieldByName("idGrupo").AsInteger = 1
        glfReceitaAdicionalSaude.FieldByName("dsLinha").AsString = "TRANSFERÊNCIA DE RECURSOS DO SISTEMA ÚNICO DE SAÚDE-SUS"
        glfReceitaAdicionalSaude.FieldByName("vlPrevisao").AsCurrency = 0
        glfReceitaAdicionalSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = 0
        glfReceitaAdicionalSaude.FieldByName("VlRealizadaAte").AsCurrency = 0

        'Busca da União
        txtAuxWhere = FunObterSQLReceitasSaudePadrao("= 3")

        'passagem de parametro
        cOutrasFinanciamentoSaude = New clsContainer
        ' Four SELECTs joined with UNION ALL, tagged NrLinha 2, 3, 4 and 5 for idnivel 1, 2, 3 and
        ' 4. These tags are exactly the counter values the four detail rows receive next, so each
        ' row finds its own line.
        sIN = "SELECT "
        sIN = sIN & "2 as NrLinha, " & txtAuxWhere
        sIN = sIN & " AND idnivel = 1 "

        sIN = sIN & " UNION ALL "
        sIN = sIN & "SELECT "
        sIN = sIN & "3 as NrLinha, " & txtAuxWhere
        sIN = sIN & " AND idnivel = 2"

        sIN = sIN & " UNION ALL "
        sIN = sIN & "SELECT "
        sIN = sIN & "4 as NrLinha, " & txtAuxWhere
        sIN = sIN & " AND idnivel = 3"

        sIN = sIN & " UNION ALL "
        sIN = sIN & "SELECT "
        '#3492 -  'Seção 7 conta errada, falta "Outras receitas de transferências do SUS" 
        sIN = sIN & "5 as NrLinha, " & txtAuxWhere
        sIN = sIN & " AND idnivel = 4"

        ' Runs the combined query into cOutrasFinanciamentoSaude; all four detail lines are read
        ' from this one result.
        CarregaSQL_Mvto(sIN, cOutrasFinanciamentoSaude, False)
        '-- Provenientes da União

        fCont = fCont + 1
        ' Detail row 2 (counter now 2). It matches the branch tagged NrLinha 2.
        glfReceitaAdicionalSaude.Insert()
        glfReceitaAdicionalSaude.FieldByName("nrLinha").AsInteger = fCont
        glfReceitaAdicionalSaude.FieldByName("idGrupo").AsInteger = 2
        glfReceitaAdicionalSaude.FieldByName("dsLinha").AsString = "  Provenientes da União"

        ' If no result line carries this number, the three value fields are left as Insert created
        ' them.
        If cOutrasFinanciamentoSaude.LocateWhere("nrLinha=" & fCont, True) Then
            glfReceitaAdicionalSaude.FieldByName("vlPrevisao").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlPrevistaInicial").AsCurrency
            glfReceitaAdicionalSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlReceitaAtualizada").AsCurrency
            glfReceitaAdicionalSaude.FieldByName("VlRealizadaAte").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlrealizada").AsCurrency
        End If

        ''-- Provenientes dos Estados

        fCont = fCont + 1
        ' Detail row 3, matched to the idnivel = 2 branch.
        glfReceitaAdicionalSaude.Insert()
        glfReceitaAdicionalSaude.FieldByName("nrLinha").AsInteger = fCont
        glfReceitaAdicionalSaude.FieldByName("idGrupo").AsInteger = 2
        glfReceitaAdicionalSaude.FieldByName("dsLinha").AsString = "  Provenientes dos Estados"

        If cOutrasFinanciamentoSaude.LocateWhere("nrLinha=" & fCont, True) Then
            glfReceitaAdicionalSaude.FieldByName("vlPrevisao").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlPrevistaInicial").AsCurrency
            glfReceitaAdicionalSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlReceitaAtualizada").AsCurrency
            glfReceitaAdicionalSaude.FieldByName("VlRealizadaAte").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlrealizada").AsCurrency
        End If

        ''---------------------------------------------------------------------------------------------------

        ''-- Provenientes de Outros Municípios

        fCont = fCont + 1
        ' Detail row 4, matched to the idnivel = 3 branch.
        glfReceitaAdicionalSaude.Insert()
        glfReceitaAdicionalSaude.FieldByName("nrLinha").AsInteger = fCont
        glfReceitaAdicionalSaude.FieldByName("idGrupo").AsInteger = 2
        glfReceitaAdicionalSaude.FieldByName("dsLinha").AsString = "  Provenientes de Outros Municípios"

        If cOutrasFinanciamentoSaude.LocateWhere("nrLinha=" & fCont, True) Then
            glfReceitaAdicionalSaude.FieldByName("vlPrevisao").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlPrevistaInicial").AsCurrency
            glfReceitaAdicionalSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlReceitaAtualizada").AsCurrency
            glfReceitaAdicionalSaude.FieldByName("VlRealizadaAte").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlrealizada").AsCurrency
        End If

        ''---------------------------------------------------------------------------------------------------

        ''-- Outras Receitas do SUS
        fCont = fCont + 1
        ' Detail row 5, matched to the idnivel = 4 branch.
        glfReceitaAdicionalSaude.Insert()
        glfReceitaAdicionalSaude.FieldByName("nrLinha").AsInteger = fCont
        glfReceitaAdicionalSaude.FieldByName("idGrupo").AsInteger = 2
        glfReceitaAdicionalSaude.FieldByName("dsLinha").AsString = "  Outras Receitas do SUS"

        If cOutrasFinanciamentoSaude.LocateWhere("nrLinha=" & fCont, True) Then
            glfReceitaAdicionalSaude.FieldByName("vlPrevisao").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlPrevistaInicial").AsCurrency
            glfReceitaAdicionalSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlReceitaAtualizada").AsCurrency
            glfReceitaAdicionalSaude.FieldByName("VlRealizadaAte").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlrealizada").AsCurrency
        End If

        cOutrasFinanciamentoSaude = Nothing

        ' A new container is created, so the next lookups search only the second query's lines and
        ' never the NrLinha 2 to 5 lines of the first.
        cOutrasFinanciamentoSaude = New clsContainer
        'Fim do titulo
        '*************************************************************************************************

        If glbExercicio >= 2017 Then
            ' From 2017 on, the line set comes from FunSQLReceitasSaude2017; earlier years use the
            ' 2016 builder. Either result must tag its lines with the numbers 6, 7 and 8 used
            ' below.
            sIN = FunSQLReceitasSaude2017()
        Else
            sIN = FunSQLReceitasSaude2016()
        End If

        ' The second query is loaded with CarregaSQL against the Financeira database; the first
        ' query used CarregaSQL_Mvto.
        CarregaSQL(sIN, cOutrasFinanciamentoSaude, enuBancoFinanceira.Financeira, False, Nothing, TipoParametro.Nenhum)

        'TRANSFERÊNCIAS VOLUNTÁRIAS
        fCont = fCont + 1
        ' Row 6 is a group-1 title row with its own values. It is not summed into row 1, but it is
        ' part of the grand total.
        glfReceitaAdicionalSaude.Insert()
        glfReceitaAdicionalSaude.FieldByName("nrLinha").AsInteger = fCont
        glfReceitaAdicionalSaude.FieldByName("idGrupo").AsInteger = 1
        glfReceitaAdicionalSaude.FieldByName("idTitulo").AsInteger = True
        glfReceitaAdicionalSaude.FieldByName("dsLinha").AsString = "TRANSFERÊNCIAS VOLUNTÁRIAS"

        ' Here the counter (6, 7, 8) is again the lookup key, so these three rows depend on the
        ' query using that numbering.
        If cOutrasFinanciamentoSaude.LocateWhere("nrLinha=" & fCont, True) Then
            glfReceitaAdicionalSaude.FieldByName("vlPrevisao").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlPrevistaInicial").AsCurrency
            glfReceitaAdicionalSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlReceitaAtualizada").AsCurrency
            glfReceitaAdicionalSaude.FieldByName("VlRealizadaAte").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlrealizada").AsCurrency
        End If

        '---------------------------------------------------------------------------------------------------

        'RECEITAS DE OPERAÇÕES DE CRÉDITO VINCULADAS À SAÚDE
        fCont = fCont + 1
        ' Row 7, looked up as nrLinha=7 in the second result.
        glfReceitaAdicionalSaude.Insert()
        glfReceitaAdicionalSaude.FieldByName("nrLinha").AsInteger = fCont
        glfReceitaAdicionalSaude.FieldByName("idGrupo").AsInteger = 1
        glfReceitaAdicionalSaude.FieldByName("idTitulo").AsInteger = True
        glfReceitaAdicionalSaude.FieldByName("dsLinha").AsString = "RECEITAS DE OPERAÇÕES DE CRÉDITO VINCULADAS À SAÚDE"

        If cOutrasFinanciamentoSaude.LocateWhere("nrLinha=" & fCont, True) Then
            glfReceitaAdicionalSaude.FieldByName("vlPrevisao").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlPrevistaInicial").AsCurrency
            glfReceitaAdicionalSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlReceitaAtualizada").AsCurrency
            glfReceitaAdicionalSaude.FieldByName("VlRealizadaAte").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlrealizada").AsCurrency
        End If

        '---------------------------------------------------------------------------------------------------

        'OUTRAS RECEITAS PARA FINANCIAMENTO DA SAÚDE
        fCont = fCont + 1
        ' Row 8, looked up as nrLinha=8 in the second result.
        glfReceitaAdicionalSaude.Insert()
        glfReceitaAdicionalSaude.FieldByName("nrLinha").AsInteger = fCont
        glfReceitaAdicionalSaude.FieldByName("idGrupo").AsInteger = 1
        glfReceitaAdicionalSaude.FieldByName("idTitulo").AsInteger = True
        glfReceitaAdicionalSaude.FieldByName("dsLinha").AsString = "OUTRAS RECEITAS PARA FINANCIAMENTO DA SAÚDE"

        If cOutrasFinanciamentoSaude.LocateWhere("nrLinha=" & fCont, True) Then
            glfReceitaAdicionalSaude.FieldByName("vlPrevisao").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlPrevistaInicial").AsCurrency
            glfReceitaAdicionalSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlReceitaAtualizada").AsCurrency
            glfReceitaAdicionalSaude.FieldByName("VlRealizadaAte").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlrealizada").AsCurrency
        End If

        cOutrasFinanciamentoSaude = Nothing

        '---------------------------------------------------------------------------------------------------

        'TOTAL RECEITAS ADICIONAIS PARA FINANCIAMENTO DA SAÚDE 
        fCont = fCont + 1
        ' Grand total row 9. It also belongs to group 1, so its values are zeroed first; that way
        ' its own fields add nothing to the group-1 sum it receives below.
        glfReceitaAdicionalSaude.Insert()
        glfReceitaAdicionalSaude.FieldByName("nrLinha").AsInteger = fCont
        glfReceitaAdicionalSaude.FieldByName("idGrupo").AsInteger = 1
        glfReceitaAdicionalSaude.FieldByName("idTotalGeral").AsInteger = True
        glfReceitaAdicionalSaude.FieldByName("idTitulo").AsInteger = True
        glfReceitaAdicionalSaude.FieldByName("dsLinha").AsString = "TOTAL RECEITAS ADICIONAIS PARA FINANCIAMENTO DA SAÚDE"
        glfReceitaAdicionalSaude.FieldByName("vlPrevisao").AsCurrency = 0
        glfReceitaAdicionalSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = 0
        glfReceitaAdicionalSaude.FieldByName("VlRealizadaAte").AsCurrency = 0

        ' Moves the cursor to the first row before the contents are copied.
        glfReceitaAdicionalSaude.MoveFirst()

        Dim cTotalDespesa As clsContainer
        ' The totals are computed on a copy, so the filters below never hide rows or move the
        ' cursor in glfReceitaAdicionalSaude itself.
        cTotalDespesa = New clsContainer

        cTotalDespesa.DeleteAll()
        cTotalDespesa.DeleteFields()
        cTotalDespesa.LoadFromContainer(glfReceitaAdicionalSaude, "", False)

        ' Keeps only the detail rows 2 to 5 in the copy, so the Sum calls below add just those.
        cTotalDespesa.FilterApplyWhere("idGrupo=2")

        ' Positions on row 1, the title row, and stores the detail sums there. For example, detail
        ' values 100, 50, 0 and 20 give row 1 a value of 170.
        glfReceitaAdicionalSaude.Index = 1
        glfReceitaAdicionalSaude.FieldByName("vlPrevisao").AsCurrency = cTotalDespesa.FieldByName("vlPrevisao").Sum
        glfReceitaAdicionalSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = cTotalDespesa.FieldByName("vlPrevisaoAtualizada").Sum
        glfReceitaAdicionalSaude.FieldByName("VlRealizadaAte").AsCurrency = cTotalDespesa.FieldByName("VlRealizadaAte").Sum
        cTotalDespesa = Nothing

        glfReceitaAdicionalSaude.MoveFirst()

        ' A second fresh copy is made, now with row 1 already holding the detail sum.
        cTotalDespesa = New clsContainer

        cTotalDespesa.DeleteAll()
        cTotalDespesa.DeleteFields()
        cTotalDespesa.LoadFromContainer(glfReceitaAdicionalSaude, "", False)

        ' Group 1 is rows 1, 6, 7, 8 and the zeroed total row 9. The detail rows are counted only
        ' through row 1, not twice.
        cTotalDespesa.FilterApplyWhere("idGrupo=1")

        ' The total is the last row inserted. For example, row 1 = 170 and rows 6 to 8 = 30, 0 and
        ' 10 give 170 + 30 + 0 + 10 + 0 = 210.
        glfReceitaAdicionalSaude.MoveLast()
        glfReceitaAdicionalSaude.FieldByName("vlPrevisao").AsCurrency = cTotalDespesa.FieldByName("vlPrevisao").Sum
        glfReceitaAdicionalSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = cTotalDespesa.FieldByName("vlPrevisaoAtualizada").Sum
        glfReceitaAdicionalSaude.FieldByName("VlRealizadaAte").AsCurrency = cTotalDespesa.FieldByName("VlRealizadaAte").Sum
        cTotalDespesa = Nothing

        'RECALCULA OS PERCENTUAIS DO QUADRO
        subRecalculaPercentuaisOutrasReceita()

        ' Ends the normal path so it does not fall into the error handler.
        Exit Sub
TrataErro:

        ' Any runtime error in the steps above lands here. The message is shown and the Sub
        ' returns, leaving the container only partly filled.
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical Or vbOKOnly)
    End Sub

    ''' <summary>
    ''' Builds the seven-row Quadro 7 layout. Row 1 is the XXVIII title and rows 2 to 4 are details;
    ''' rows 5 and 6 (XXIX, XXX) come from a second query; row 7 is the XXXI total. When generating
    ''' XML or IA output, it finally copies the table into glfQUADRO_1.
    ''' </summary>
    Private Sub subAlimentaContainerReceitasAdicionaisFinanciamentoSaudeNaoComputadasMinimo_Quadro7()
        On Error GoTo TrataErro
        Dim sIN As String = ""

        Dim fCont As Short

        Dim cOutrasFinanciamentoSaude As clsContainer

        Dim txtAuxWhere As String = ""

        'glfReceitaAdicionalSaude
        glfReceitaAdicionalSaude = New clsContainer

        'funções de configurações do container
        glfReceitaAdicionalSaude.AddField("Nrlinha", enuContainerDataType.cIntegerType)
        glfReceitaAdicionalSaude.AddField("idGrupo", enuContainerDataType.cIntegerType)
        glfReceitaAdicionalSaude.AddField("idTitulo", enuContainerDataType.cBooleanType)
        glfReceitaAdicionalSaude.AddField("idTotalGeral", enuContainerDataType.cBooleanType)
        glfReceitaAdicionalSaude.AddField("dsLinha", enuContainerDataType.cStringType)
        glfReceitaAdicionalSaude.AddField("vlPrevisao", enuContainerDataType.cCurrencyType)
        glfReceitaAdicionalSaude.AddField("vlPrevisaoAtualizada", enuContainerDataType.cCurrencyType)
        glfReceitaAdicionalSaude.AddField("VlRealizadaAte", enuContainerDataType.cCurrencyType)
        glfReceitaAdicionalSaude.AddField("PercBA", enuContainerDataType.cCurrencyType)

        'apaga os dados do container
        glfReceitaAdicionalSaude.DeleteAll()
        ' Counting restarts at zero, so the first inserted row gets nrLinha 1.
        fCont = 0

        'Busca da União
        txtAuxWhere = FunObterSQLReceitasSaudePadrao("= 3")

        'passagem de parametro
        cOutrasFinanciamentoSaude = New clsContainer
        ' Three UNION ALL branches only, tagged NrLinha 2, 3 and 4 for idnivel 1, 2 and 3. These
        ' tags match the counter values of the three detail rows below.
        sIN = "SELECT "
        sIN = sIN & "2 as NrLinha, " & txtAuxWhere
        sIN = sIN & " AND idnivel = 1 "

        sIN = sIN & " UNION ALL "
        sIN = sIN & "SELECT "
        sIN = sIN & "3 as NrLinha, " & txtAuxWhere
        sIN = sIN & " AND idnivel = 2"

        sIN = sIN & " UNION ALL "
        sIN = sIN & "SELECT "
        sIN = sIN & "4 as NrLinha, " & txtAuxWhere
        sIN = sIN & " AND idnivel = 3"

        ' Runs the combined query; all three detail lines are read from this one result.
        CarregaSQL_Mvto(sIN, cOutrasFinanciamentoSaude, False)

        'RECEITAS DE TRANSFERÊNCIAS PARA A SAÚDE  (XXVIII)
        fCont = fCont + 1
        ' Title row 1 (XXVIII). Its zero values are later replaced by the sum of rows 2 to 4.
        glfReceitaAdicionalSaude.Insert()
        glfReceitaAdicionalSaude.FieldByName("nrLinha").AsInteger = fCont
        glfReceitaAdicionalSaude.FieldByName("idTitulo").AsInteger = True
        glfReceitaAdicionalSaude.FieldByName("idGrupo").AsInteger = 1
        glfReceitaAdicionalSaude.FieldByName("dsLinha").AsString = "RECEITAS DE TRANSFERÊNCIAS PARA A SAÚDE  (XXVIII)"
        glfReceitaAdicionalSaude.FieldByName("vlPrevisao").AsCurrency = 0
        glfReceitaAdicionalSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = 0
        glfReceitaAdicionalSaude.FieldByName("VlRealizadaAte").AsCurrency = 0

        ''-- Provenientes da União

        fCont = fCont + 1
        ' Detail row 2 (group 2), matched to the NrLinha 2 line.
        glfReceitaAdicionalSaude.Insert()
        glfReceitaAdicionalSaude.FieldByName("nrLinha").AsInteger = fCont
        glfReceitaAdicionalSaude.FieldByName("idGrupo").AsInteger = 2
        glfReceitaAdicionalSaude.FieldByName("dsLinha").AsString = "     Proveniente da União"

        If cOutrasFinanciamentoSaude.LocateWhere("nrLinha=" & fCont, True) Then
            glfReceitaAdicionalSaude.FieldByName("vlPrevisao").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlPrevistaInicial").AsCurrency
            glfReceitaAdicionalSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlReceitaAtualizada").AsCurrency
            glfReceitaAdicionalSaude.FieldByName("VlRealizadaAte").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlrealizada").AsCurrency
        End If

        ''-- Provenientes dos Estados

        fCont = fCont + 1
        ' Detail row 3, matched to the NrLinha 3 line.
        glfReceitaAdicionalSaude.Insert()
        glfReceitaAdicionalSaude.FieldByName("nrLinha").AsInteger = fCont
        glfReceitaAdicionalSaude.FieldByName("idGrupo").AsInteger = 2
        glfReceitaAdicionalSaude.FieldByName("dsLinha").AsString = "     Proveniente dos Estados "

        If cOutrasFinanciamentoSaude.LocateWhere("nrLinha=" & fCont, True) Then
            glfReceitaAdicionalSaude.FieldByName("vlPrevisao").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlPrevistaInicial").AsCurrency
            glfReceitaAdicionalSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlReceitaAtualizada").AsCurrency
            glfReceitaAdicionalSaude.FieldByName("VlRealizadaAte").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlrealizada").AsCurrency
        End If

        ''---------------------------------------------------------------------------------------------------

        ''-- Provenientes de Outros Municípios

        fCont = fCont + 1
        ' Detail row 4, matched to the NrLinha 4 line.
        glfReceitaAdicionalSaude.Insert()
        glfReceitaAdicionalSaude.FieldByName("nrLinha").AsInteger = fCont
        glfReceitaAdicionalSaude.FieldByName("idGrupo").AsInteger = 2
        glfReceitaAdicionalSaude.FieldByName("dsLinha").AsString = "     Proveniente de outros Municípios "

        If cOutrasFinanciamentoSaude.LocateWhere("nrLinha=" & fCont, True) Then
            glfReceitaAdicionalSaude.FieldByName("vlPrevisao").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlPrevistaInicial").AsCurrency
            glfReceitaAdicionalSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlReceitaAtualizada").AsCurrency
            glfReceitaAdicionalSaude.FieldByName("VlRealizadaAte").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlrealizada").AsCurrency
        End If

        cOutrasFinanciamentoSaude = Nothing

        ' Fresh container, so the second query's lines are searched apart from the first query's
        ' NrLinha 2 to 4.
        cOutrasFinanciamentoSaude = New clsContainer
        'Fim do titulo
        '*************************************************************************************************

        If glbExercicio >= 2022 Then
            ' From 2022 on, FunSQLReceitasSaude2022 supplies the lines; earlier years reuse the
            ' 2017 builder shared with the nine-row layout.
            sIN = FunSQLReceitasSaude2022()
        Else
            sIN = FunSQLReceitasSaude2017()
        End If

        ' The second query is loaded with CarregaSQL against the Financeira database.
        CarregaSQL(sIN, cOutrasFinanciamentoSaude, enuBancoFinanceira.Financeira, False, Nothing, TipoParametro.Nenhum)

        'RECEITA DE OPERAÇÕES DE CRÉDITO INTERNAS E EXTERNAS VINCULADAS A SAÚDE (XXIX)
        fCont = fCont + 1
        ' Row 5 (XXIX) is a group-1 title row that takes its values directly from the query.
        glfReceitaAdicionalSaude.Insert()
        glfReceitaAdicionalSaude.FieldByName("nrLinha").AsInteger = fCont
        glfReceitaAdicionalSaude.FieldByName("idGrupo").AsInteger = 1
        glfReceitaAdicionalSaude.FieldByName("idTitulo").AsInteger = True
        glfReceitaAdicionalSaude.FieldByName("dsLinha").AsString = "RECEITA DE OPERAÇÕES DE CRÉDITO INTERNAS E EXTERNAS VINCULADAS A SAÚDE (XXIX)"

        ' This layout's counter is 5 here, but the query numbers its lines for the nine-row
        ' layout. So the fixed number 7 is used instead of fCont; that query line feeds row 7 in
        ' the other builder.
        If cOutrasFinanciamentoSaude.LocateWhere("nrLinha=7", True) Then
            glfReceitaAdicionalSaude.FieldByName("vlPrevisao").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlPrevistaInicial").AsCurrency
            glfReceitaAdicionalSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlReceitaAtualizada").AsCurrency
            glfReceitaAdicionalSaude.FieldByName("VlRealizadaAte").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlrealizada").AsCurrency
        End If

        ''---------------------------------------------------------------------------------------------------

        'OUTRAS RECEITAS (XXX)
        fCont = fCont + 1
        ' Row 6 (XXX), taken from the query line numbered 8.
        glfReceitaAdicionalSaude.Insert()
        glfReceitaAdicionalSaude.FieldByName("nrLinha").AsInteger = fCont
        glfReceitaAdicionalSaude.FieldByName("idGrupo").AsInteger = 1
        glfReceitaAdicionalSaude.FieldByName("idTitulo").AsInteger = True
        glfReceitaAdicionalSaude.FieldByName("dsLinha").AsString = "OUTRAS RECEITAS (XXX)"

        ' Fixed key 8, for the same reason as the XXIX row above.
        If cOutrasFinanciamentoSaude.LocateWhere("nrLinha=8", True) Then
            glfReceitaAdicionalSaude.FieldByName("vlPrevisao").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlPrevistaInicial").AsCurrency
            glfReceitaAdicionalSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlReceitaAtualizada").AsCurrency
            glfReceitaAdicionalSaude.FieldByName("VlRealizadaAte").AsCurrency = cOutrasFinanciamentoSaude.FieldByName("vlrealizada").AsCurrency
        End If

        cOutrasFinanciamentoSaude = Nothing

        ' Positions of the two rows that receive sums: 1 for the XXVIII title and 7 for the XXXI
        ' total.
        Dim bIndices(1) As Byte
        bIndices = {1, 7}

        ' Moves the cursor to the first row before the contents are copied.
        glfReceitaAdicionalSaude.MoveFirst()

        Dim cTotalDespesa As clsContainer
        ' The sums are taken from a filtered copy, so glfReceitaAdicionalSaude itself is never
        ' filtered.
        cTotalDespesa = New clsContainer

        cTotalDespesa.DeleteAll()
        cTotalDespesa.DeleteFields()
        cTotalDespesa.LoadFromContainer(glfReceitaAdicionalSaude, "", False)

        ' Only the rows from the Union, the States and other municipalities (2 to 4) are summed.
        cTotalDespesa.FilterApplyWhere("idGrupo=2")

        ' Stores the detail sum on row 1. For example, details 100, 50 and 25 give XXVIII = 175.
        glfReceitaAdicionalSaude.Index = bIndices(0)
        glfReceitaAdicionalSaude.FieldByName("vlPrevisao").AsCurrency = cTotalDespesa.FieldByName("vlPrevisao").Sum
        glfReceitaAdicionalSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = cTotalDespesa.FieldByName("vlPrevisaoAtualizada").Sum
        glfReceitaAdicionalSaude.FieldByName("VlRealizadaAte").AsCurrency = cTotalDespesa.FieldByName("VlRealizadaAte").Sum
        cTotalDespesa = Nothing

        'TOTAL RECEITAS ADICIONAIS PARA FINANCIAMENTO DA SAÚDE 
        fCont = fCont + 1
        ' Total row 7 (XXXI). It is inserted only after the XXVIII sum is in place, so the sum
        ' made next already includes the finished row 1.
        glfReceitaAdicionalSaude.Insert()
        glfReceitaAdicionalSaude.FieldByName("nrLinha").AsInteger = fCont
        glfReceitaAdicionalSaude.FieldByName("idGrupo").AsInteger = 1
        glfReceitaAdicionalSaude.FieldByName("idTotalGeral").AsInteger = True
        glfReceitaAdicionalSaude.FieldByName("idTitulo").AsInteger = True
        glfReceitaAdicionalSaude.FieldByName("dsLinha").AsString = "TOTAL DE RECEITAS ADICIONAIS PARA FINANCIAMENTO DA SAÚDE (XXXI) = (XXVIII + XXIX + XXX)"

        '---------------------------------------------------------------------------------------------------

        glfReceitaAdicionalSaude.MoveFirst()

        ' The copy is rebuilt here, so it includes the new total row and row 1's updated values.
        cTotalDespesa = New clsContainer

        cTotalDespesa.DeleteAll()
        cTotalDespesa.DeleteFields()
        cTotalDespesa.LoadFromContainer(glfReceitaAdicionalSaude, "", False)

        ' Group 1 is rows 1, 5, 6 and the total row 7. For example, XXVIII = 175, XXIX = 40 and
        ' XXX = 5 give XXXI = 220, plus whatever row 7 holds at this point.
        cTotalDespesa.FilterApplyWhere("idGrupo=1")

        ' Positions on row 7, the XXXI total, through the second stored index.
        glfReceitaAdicionalSaude.Index = bIndices(1)
        glfReceitaAdicionalSaude.FieldByName("vlPrevisao").AsCurrency = cTotalDespesa.FieldByName("vlPrevisao").Sum
        glfReceitaAdicionalSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency = cTotalDespesa.FieldByName("vlPrevisaoAtualizada").Sum
        glfReceitaAdicionalSaude.FieldByName("VlRealizadaAte").AsCurrency = cTotalDespesa.FieldByName("VlRealizadaAte").Sum
        cTotalDespesa = Nothing

        'RECALCULA OS PERCENTUAIS DO QUADRO
        subRecalculaPercentuaisOutrasReceita()

        ' The grid copy runs only after the percentages are recalculated, because it also carries
        ' the PercBA column.
        If glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Or
           glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoIA Then

            subGerarContainer_Quadro7()
        End If

        ' Ends the normal path so it does not fall into the error handler.
        Exit Sub
TrataErro:

        ' Errors are shown as a translated critical message and the Sub returns. The grid copy may
        ' then be skipped.
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical Or vbOKOnly)
    End Sub

    ''' <summary>
    ''' Copies each row of glfReceitaAdicionalSaude into glfQUADRO_1: the description goes to column
    ''' 0, and the forecast, updated forecast, realized and percentage values go to columns 3 to 6.
    ''' </summary>
    Private Sub subGerarContainer_Quadro7()
        On Error GoTo TrataErro

        Dim fLinha As Integer

        ' Saves the cursor position, so the caller's position is restored after the full scan.
        glfReceitaAdicionalSaude.SaveIndex()

        glfReceitaAdicionalSaude.MoveFirst()
        While Not glfReceitaAdicionalSaude.EOF
            ' Target grid row is nrLinha plus 80. For example, the XXXI total with nrLinha 7 goes
            ' to row 87.
            fLinha = glfReceitaAdicionalSaude.FieldByName("nrLinha").AsInteger + 80

            ' The description is sent with True in the last argument and the amounts with False.
            subSetaValores(glfQUADRO_1, 0, fLinha, glfReceitaAdicionalSaude.FieldByName("dsLinha").AsString, True)
            subSetaValores(glfQUADRO_1, 3, fLinha, glfReceitaAdicionalSaude.FieldByName("vlPrevisao").AsCurrency, False)
            subSetaValores(glfQUADRO_1, 4, fLinha, glfReceitaAdicionalSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency, False)
            subSetaValores(glfQUADRO_1, 5, fLinha, glfReceitaAdicionalSaude.FieldByName("VlRealizadaAte").AsCurrency, False)
            subSetaValores(glfQUADRO_1, 6, fLinha, glfReceitaAdicionalSaude.FieldByName("PercBA").AsCurrency, False)

            glfReceitaAdicionalSaude.MoveNext()
        End While

        ' Restores the cursor position saved before the scan.
        glfReceitaAdicionalSaude.LoadIndex()

        Exit Sub
TrataErro:

        ' On error, the message is shown and the copy stops at whatever row it had reached.
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical Or vbOKOnly)
    End Sub

    ''' <summary>
    ''' Sets PercBA on every row of glfReceitaAdicionalSaude to realized over updated forecast, as a
    ''' percentage. Both builders call it after their totals are final, so title and total rows get
    ''' percentages from their summed values.
    ''' </summary>
    Private Sub subRecalculaPercentuaisOutrasReceita()
        On Error GoTo TrataErro

        ' Saves the cursor position, so the scan leaves the caller's current row unchanged.
        glfReceitaAdicionalSaude.SaveIndex()

        glfReceitaAdicionalSaude.MoveFirst()
        While Not glfReceitaAdicionalSaude.EOF
            ' Only a positive updated forecast is used as the divisor. Zero or negative values
            ' give 0 and never reach the division.
            If glfReceitaAdicionalSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency > 0 Then
                ' Rounded to two places by funArredondarPerc. For example, realized 250 over an
                ' updated forecast of 1000 gives 250 / 1000 * 100 = 25.00.
                glfReceitaAdicionalSaude.FieldByName("percBA").AsCurrency = funArredondarPerc(((glfReceitaAdicionalSaude.FieldByName("VlRealizadaAte").AsCurrency / glfReceitaAdicionalSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency) * 100), 2)
            Else
                ' Rows with no positive updated forecast show 0%, even when they have a realized
                ' amount.
                glfReceitaAdicionalSaude.FieldByName("percBA").AsCurrency = 0
            End If

            glfReceitaAdicionalSaude.MoveNext()
        End While

        ' Restores the cursor position saved before the scan.
        glfReceitaAdicionalSaude.LoadIndex()

        Exit Sub
TrataErro:

        ' On error, the message is shown and rows after the failing one keep their previous
        ' PercBA.
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical Or vbOKOnly)
    End Sub

End Module
