' Fills health-spending annex tables 3 and 4 by copying rows from shared record containers into
' the output grids glfQUADRO_3_2020 and glfQUADRO_4_2020 through subSetaValores, shifting each
' source nrLinha by a fixed offset per block. For table 4 it first queries the movement database
' for amounts by exercise year and rebuilds the global control container as four rows: the prior
' year, two years back, older years and a total. Only in XML or IA generation is that container
' then copied into the grid. It also builds a per-user temporary expense table by dropping it and
' recreating it with SELECT INTO. Errors in the container routines are shown as a message and not
' rethrown.
Imports GARMETIX.Financeira.Dominio
Imports System.Runtime.InteropServices
Imports Torravo.Financeira.Dominio.REINF
Imports Microsoft.Office.Interop
Imports JALVIVIK.Xbrl.Importador.Resources
Imports SULibrary
Imports VBLibrary

Partial Public Module modAnexo12Receitas

    'quadros 2019

    'quadros 2020

    '#Quadro 3 - Despesas com Saúde Não Computadas para fins de Apuração dos Percentuais Mínimos em Exercícios Anteriores
    '------------------------------------------------------------------------------------------------------------------
    Private Sub subGerarContainer_Quadro3()
        'vlDespesaEmpenhada_h
        'vlDespesaLiquidada_I
        'vlDespesaPaga


        Try

            ' Each of the three blocks below reads one source container and writes into the table
            ' 3 grid. Column 0 always receives dsLinha, and the block's offset added to nrLinha
            ' picks the grid row.
            Dim nrlinha As Integer
            'quadro 3 parte 3
            glfDespesaSaudeNaoComp.SaveIndex()
            ' SaveIndex before MoveFirst and LoadIndex after the loop put the container back where
            ' it was, so later readers of glfDespesaSaudeNaoComp are not left at EOF by this pass.
            glfDespesaSaudeNaoComp.MoveFirst()

            Do Until glfDespesaSaudeNaoComp.EOF
                nrlinha = glfDespesaSaudeNaoComp.FieldByName("nrLinha").AsInteger + 47
                Call subSetaValores(glfQUADRO_3_2020, 0, nrlinha, glfDespesaSaudeNaoComp.FieldByName("dsLinha").AsString, True)
                Call subSetaValores(glfQUADRO_3_2020, 3, nrlinha, glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_h").AsCurrency)
                Call subSetaValores(glfQUADRO_3_2020, 4, nrlinha, glfDespesaSaudeNaoComp.FieldByName("vlDespesaLiquidada_I").AsCurrency)
                Call subSetaValores(glfQUADRO_3_2020, 5, nrlinha, glfDespesaSaudeNaoComp.FieldByName("vlDespesaPaga").AsCurrency)

                glfDespesaSaudeNaoComp.MoveNext()
            Loop
            glfDespesaSaudeNaoComp.LoadIndex()

            'quadro 3 parte 4
            glfDespesaMinimaASPS.SaveIndex()
            glfDespesaMinimaASPS.MoveFirst()

            Do Until glfDespesaMinimaASPS.EOF
                nrlinha = glfDespesaMinimaASPS.FieldByName("nrLinha").AsInteger + 52
                Call subSetaValores(glfQUADRO_3_2020, 0, nrlinha, glfDespesaMinimaASPS.FieldByName("dsLinha").AsString, True)
                Call subSetaValores(glfQUADRO_3_2020, 6, nrlinha, glfDespesaMinimaASPS.FieldByName("vlDespesaEmpenhada_h").AsCurrency)

                glfDespesaMinimaASPS.MoveNext()
            Loop
            glfDespesaMinimaASPS.LoadIndex()

            'quadro 3 parte 5

            glfDespesaSaudeNaoComp2.SaveIndex()
            glfDespesaSaudeNaoComp2.MoveFirst()

            Do Until glfDespesaSaudeNaoComp2.EOF
                nrlinha = glfDespesaSaudeNaoComp2.FieldByName("nrLinha").AsInteger + 54
                Call subSetaValores(glfQUADRO_3_2020, 0, nrlinha, glfDespesaSaudeNaoComp2.FieldByName("dsLinha").AsString, True)
                ' Row 57 gets only vlDespesaLiquidada_I, written to column 7, and columns 3 to 5
                ' stay unwritten for it. Every other row of this block gets the same three columns
                ' as the first block.
                If nrlinha = 57 Then 'linha de acumulo de restos a pagar não pode armazenar o rp pago
                    Call subSetaValores(glfQUADRO_3_2020, 7, nrlinha, glfDespesaSaudeNaoComp2.FieldByName("vlDespesaLiquidada_I").AsCurrency)
                Else
                    Call subSetaValores(glfQUADRO_3_2020, 3, nrlinha, glfDespesaSaudeNaoComp2.FieldByName("vlDespesaEmpenhada_h").AsCurrency)
                    Call subSetaValores(glfQUADRO_3_2020, 4, nrlinha, glfDespesaSaudeNaoComp2.FieldByName("vlDespesaLiquidada_I").AsCurrency)
                    Call subSetaValores(glfQUADRO_3_2020, 5, nrlinha, glfDespesaSaudeNaoComp2.FieldByName("vlDespesaPaga").AsCurrency)
                End If

                glfDespesaSaudeNaoComp2.MoveNext()
            Loop
            glfDespesaSaudeNaoComp2.LoadIndex()
        Catch ex As Exception
            ' The error is reported through Err and the routine returns normally, so rows written
            ' before the failure stay in the grid.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub



    ''' <summary>
    ''' Rebuilds the per-user expense table and returns whether supExecutaSQL succeeded. The table
    ''' name goes back through the ByRef parameter so the caller can query the table it just
    ''' created.
    ''' </summary>
    Private Function funCriaTabelaTemporariaDespesa(ByRef parNomeTabelaDespesa As String) As Boolean
        'Método...........: função criaTabelaTemporariaDespesa
        'Data de criação..: 21/11/2002
        'Finalidade.......: criar uma tabela temporária com as despesas a serem usadas

        Dim sqlCriaTabelaTemporaria As String
        Dim inDespesa As String


        sqlCriaTabelaTemporaria = ""
        inDespesa = ""
        ' The global glfFiltro is replaced by a new clsFiltro here, so any other code reading
        ' glfFiltro afterwards sees this instance.
        glfFiltro = New clsFiltro

        ' Buscando a tabela temporária
        parNomeTabelaDespesa = "TMP_DESPESACONSULTA" & "_" & CInt(glbcdUsuarioAutentica)
        ' The authenticated user code is added to the table name, so each user gets their own
        ' table; user 15, for example, gets TMP_DESPESACONSULTA_15. When inDespesa comes back
        ' empty, no expense-code condition is added.
        inDespesa = glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.enuDespesa, True)

        ' Excluindo a tabela temporária
        subRemoveTabelaTemporaria(parNomeTabelaDespesa, glbDatabaseMvtoODBC)

        ' SELECT INTO creates the table from the query result, which is why the old copy is
        ' dropped first. WHERE 1 = 1 lets each optional AND condition be appended without tracking
        ' whether an earlier condition exists.
        sqlCriaTabelaTemporaria = "SELECT * INTO " & parNomeTabelaDespesa
        sqlCriaTabelaTemporaria = sqlCriaTabelaTemporaria & " FROM ("
        ' Rows from Despesa are marked as primary: cdDespesaSecundaria is 0, cdDespesaPrincipal is
        ' -1, and idNaturezaDespesaPrincipal repeats the row's own idNaturezaDespesa.
        sqlCriaTabelaTemporaria = sqlCriaTabelaTemporaria & "       SELECT cdUnidadeGestora, cdDespesa, 0 cdDespesaSecundaria, cdFonteRecurso, cdAplicacao, cdOrgao, cdUnidade,"
        sqlCriaTabelaTemporaria = sqlCriaTabelaTemporaria & "              cdDepartamento, cdFuncao, cdPrograma, cdSubPrograma, cdDestino, cdProjetoAtividade, cdSubprojetoSubatividade, "
        sqlCriaTabelaTemporaria = sqlCriaTabelaTemporaria & "              idNaturezaDespesa, idNaturezaDespesa idNaturezaDespesaPrincipal, -1 cdDespesaPrincipal, ID_COMPLEMENTO_FONTE "
        sqlCriaTabelaTemporaria = sqlCriaTabelaTemporaria & "         FROM Despesa"
        sqlCriaTabelaTemporaria = sqlCriaTabelaTemporaria & "        WHERE 1 = 1"
        ' The unit-group restriction applies only when the group is not consolidated and its list
        ' is non-blank. The list is appended right after IN, so it must already carry its
        ' parentheses.
        If Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
            sqlCriaTabelaTemporaria = sqlCriaTabelaTemporaria & " AND Despesa.cdUnidadeGestora IN " & glfGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If
        If inDespesa <> "" Then
            sqlCriaTabelaTemporaria = sqlCriaTabelaTemporaria & " AND Despesa.cdDespesa IN (" & inDespesa & ")"
        End If
        ' UNION, not UNION ALL, so any row that is identical in both branches is kept only once.
        sqlCriaTabelaTemporaria = sqlCriaTabelaTemporaria & " UNION "
        sqlCriaTabelaTemporaria = sqlCriaTabelaTemporaria & "       SELECT DespesaSecundaria.cdUnidadeGestora, DespesaSecundaria.cdDespesa, DespesaSecundaria.cdDespesaSecundaria, DespesaSecundaria.cdFonteRecurso, DespesaSecundaria.cdAplicacao, DespesaSecundaria.cdOrgao, DespesaSecundaria.cdUnidade, "
        sqlCriaTabelaTemporaria = sqlCriaTabelaTemporaria & "              DespesaSecundaria.cdDepartamento, DespesaSecundaria.cdFuncao, DespesaSecundaria.cdPrograma, DespesaSecundaria.cdSubPrograma, DespesaSecundaria.cdDestino, DespesaSecundaria.cdProjetoAtividade, DespesaSecundaria.cdSubprojetoSubatividade, "
        ' Secondary rows take idNaturezaDespesaPrincipal from the joined parent Despesa and set
        ' cdDespesaPrincipal to their own cdDespesa, which ties each one to its parent expense.
        sqlCriaTabelaTemporaria = sqlCriaTabelaTemporaria & "              DespesaSecundaria.idNaturezaDespesa, Despesa.idNaturezaDespesa idNaturezaDespesaPrincipal, DespesaSecundaria.cdDespesa cdDespesaPrincipal, DespesaSecundaria.ID_COMPLEMENTO_FONTE "
        sqlCriaTabelaTemporaria = sqlCriaTabelaTemporaria & "         FROM DespesaSecundaria"
        sqlCriaTabelaTemporaria = sqlCriaTabelaTemporaria & "        INNER JOIN Despesa ON DespesaSecundaria.cdUnidadeGestora = Despesa.cdUnidadeGestora AND DespesaSecundaria.cdDespesa = Despesa.cdDespesa"
        sqlCriaTabelaTemporaria = sqlCriaTabelaTemporaria & "        WHERE 1 = 1"
        If Not glfGrupoUnidadeGestora.Consolidado And Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
            sqlCriaTabelaTemporaria = sqlCriaTabelaTemporaria & " AND Despesa.cdUnidadeGestora IN " & glfGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If
        If inDespesa <> "" Then
            ' A secondary row is kept when either its parent code or its own secondary code is in
            ' the list, so choosing a parent code brings in all of that parent's secondaries.
            sqlCriaTabelaTemporaria = sqlCriaTabelaTemporaria & " AND ( DespesaSecundaria.cdDespesa IN (" & inDespesa & ") OR"
            sqlCriaTabelaTemporaria = sqlCriaTabelaTemporaria & "       DespesaSecundaria.cdDespesaSecundaria IN (" & inDespesa & "))"
        End If
        sqlCriaTabelaTemporaria = sqlCriaTabelaTemporaria & " ) A "

        funCriaTabelaTemporariaDespesa = supExecutaSQL(sqlCriaTabelaTemporaria, 512, glbDatabaseMvtoODBC)

    End Function

    ''' <summary>
    ''' Drops the named table by running DROP TABLE on the given database;
    ''' funCriaTabelaTemporariaDespesa calls it before every rebuild.
    ''' </summary>
    Private Sub subRemoveTabelaTemporaria(parNomeTabela As String, parDatabase As DAODatabase)
        'Método...........: subRemoveTabelaTemporaria
        'Data de criação..: 23/02/2010
        'Finalidade.......: Excluindo tabela

        supExecutaSQL("DROP TABLE " & parNomeTabela, 128, parDatabase)

    End Sub

    ''' <summary>
    ''' Builds the global table 4 control container from the movement database and, for XML or IA
    ''' generation, copies it into the grid. It reads glfTotalLimiteNaoCumprido_XIX, so that value
    ''' has to be computed before this routine runs.
    ''' </summary>
    Public Sub subAlimentaContainerControleValorMinimoNaoCumpridoExerciciosAnteriores_Quadro4(Optional parDatabaseMvtoODBC As DAODatabase = Nothing)

        Dim sql As String
        Dim tmpContainer As SULibrary.clsContainer
        Dim RecordSetContainer As SULibrary.clsContainer
        Dim Linha As Short

        Linha = 0
        Try
            ' A new container is created on every call, so rows from an earlier run are discarded
            ' before the four rows below are rebuilt.
            glfControleValorRefPercMinimoNaoCumpridoExercAnteriores = New SULibrary.clsContainer
            glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.AddField("Nrlinha", enuContainerDataType.ecDouble)
            glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.AddField("idGrupo", enuContainerDataType.ecDouble)
            glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.AddField("idTitulo", enuContainerDataType.ecByte)
            glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.AddField("idTotalGeral", enuContainerDataType.ecByte)
            glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.AddField("dsLinha", enuContainerDataType.ecString)
            glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.AddField("vlSaldoInicial", enuContainerDataType.ecCurrency)
            glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.AddField("vlSaldoFinal", enuContainerDataType.ecCurrency)
            glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.AddField("vlDespesaEmpenhada", enuContainerDataType.ecCurrency)
            glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.AddField("vlDespesaLiquidada", enuContainerDataType.ecCurrency)
            glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.AddField("vlDespesaPaga", enuContainerDataType.ecCurrency)

            glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.DeleteAll()

            ' The query returns one row per exercise year, aliased dsLinha, with summed opening
            ' balance, committed, liquidated, paid and final-balance amounts.
            sql = "  SELECT RC.dtAnoExercicio AS dsLinha "
            sql = sql & "       ,SUM(RC.vlSaldoInicial) AS vlSaldoInicial "
            sql = sql & "       ,SUM(RC.vlEmpenhadoLiquido) AS vlEmpenhado "
            sql = sql & "       ,SUM(RC.vlLiquidadoMenosEstorno) AS VlLiquidado "
            sql = sql & "       ,SUM(RC.vlPagoMenosEstorno) AS VlPago "
            ' glfnrMesFinal is written into the SQL as a literal, so IIF takes the same branch for
            ' every row. For month 6, an opening balance of 1000 with 300 liquidated gives 700.
            ' For month 12, vlEmpenhadoLiquido is subtracted instead.
            sql = sql & $"      ,SUM(RC.vlSaldoInicial - IIF({glfnrMesFinal} < 12 , RC.vlLiquidadoMenosEstorno, RC.vlEmpenhadoLiquido) ) AS VlSaldoFinal "
            ' This branch holds the movements up to glfnrMesFinal for the commitments listed in
            ' RelLRFEmpenhoLimNaoCumprido, with the opening balance forced to 0.
            sql = sql & " FROM  (SELECT C.dtAnoExercicio, 0 vlSaldoInicial, EC.vlEmpenhadoLiquido, EC.vlLiquidadoMenosEstorno, EC.vlPagoMenosEstorno "
            sql = sql & "          FROM RelLRFEmpenhoLimNaoCumprido C "
            sql = sql & "         INNER JOIN DATAVIEW_SALDO_DESPESA_Despesa_Secundaria EC ON EC.cdUnidadeGestora = C.cdUnidadeGestora "
            sql = sql & vbTab & "                                                               AND EC.dtAnoEmissao = C.dtAnoEmissao "
            sql = sql & "                                                                AND EC.nrEmpenho = C.nrEmpenho "
            sql = sql & "        WHERE MONTH(EC.dtmovimento) <= " & glfnrMesFinal
            If Not glfGrupoUnidadeGestora.Consolidado AndAlso Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
                sql = sql & "       AND EC.cdUnidadeGestora in "
                ' Parentheses are added only when the list lacks them, so "1,2" becomes "(1,2)"
                ' and "(1,2)" is used as it stands.
                If InStr(1, glfGrupoUnidadeGestora.inGrupoUnidadeGestora, "(") = 0 Then
                    sql = sql & "("
                End If
                sql = sql & glfGrupoUnidadeGestora.inGrupoUnidadeGestora
                If InStr(1, glfGrupoUnidadeGestora.inGrupoUnidadeGestora, ")") = 0 Then
                    sql = sql & ")"
                End If
            End If

            sql = sql & "        UNION ALL "
            ' Opening balances come in with zero movements. UNION ALL keeps both branches, so SUM
            ' combines balance and movement for each year.
            sql = sql & "       SELECT SIC.dtAnoExercicio, SIC.vlSaldoInicial, 0 vlEmpenhadoLiquido, 0 vlLiquidadoMenosEstorno, 0 vlPagoMenosEstorno "
            sql = sql & "        FROM RELLrfSaldoInicialDifLimNC SIC ) RC "
            sql = sql & $" WHERE RC.dtAnoExercicio BETWEEN {2013} AND {glbExercicio} "
            sql = sql & "  GROUP BY RC.dtAnoExercicio "
            sql = sql & "  ORDER BY RC.dtAnoExercicio Desc "

            RecordSetContainer = New SULibrary.clsContainer
            ' Rows are built only when the query succeeds. Otherwise the container keeps its
            ' fields with no rows, and the table 4 grid is not written.
            If funExecRecordSetContainer(sql, RecordSetContainer, parDatabaseMvtoODBC, enuBancoFinanceira.Movimento) Then
                'linha 1
                Linha += 1
                glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.Insert()
                glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("nrLinha").AsInteger = Linha
                glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("idGrupo").AsInteger = 1
                glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("idTotalGeral").AsInteger = -1
                glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("dsLinha").AsString = $"Diferença de limite não cumprido em {glbExercicio - 1}"
                glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("vlSaldoFinal").AsCurrency = glfTotalLimiteNaoCumprido_XIX

                'linha 2
                Linha += 1
                glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.Insert()
                glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("nrLinha").AsInteger = Linha
                glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("idGrupo").AsInteger = 1
                glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("idTotalGeral").AsInteger = -1
                glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("dsLinha").AsString = $"Diferença de limite não cumprido em {(glbExercicio - 2)}"

                If RecordSetContainer.LocateWhere($"dsLinha={glbExercicio - 2}", True) Then
                    glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("vlSaldoInicial").AsCurrency = RecordSetContainer.FieldByName("vlSaldoInicial").AsCurrency
                    glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("vlDespesaEmpenhada").AsCurrency = RecordSetContainer.FieldByName("vlEmpenhado").AsCurrency
                    glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("vlDespesaLiquidada").AsCurrency = RecordSetContainer.FieldByName("vlLiquidado").AsCurrency
                    glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("vlDespesaPaga").AsCurrency = RecordSetContainer.FieldByName("vlPago").AsCurrency
                    glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("vlSaldoFinal").AsCurrency = RecordSetContainer.FieldByName("vlSaldoFinal").AsCurrency
                End If

                'linha 3
                Linha += 1
                glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.Insert()
                glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("nrLinha").AsInteger = Linha
                glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("idGrupo").AsInteger = 1
                glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("idTotalGeral").AsInteger = -1
                glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("dsLinha").AsString = "Diferença de limite não cumprido em Exercícios Anteriores"
                ' Results are ordered by descending year, so once the cursor sits on the first
                ' year below glbExercicio - 2, every row up to EOF is older. For exercise 2021 the
                ' loop adds 2018 down to 2013 into this single row.
                If RecordSetContainer.LocateWhere($"dsLinha<{glbExercicio - 2}", True) Then
                    Do Until RecordSetContainer.EOF
                        glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("vlSaldoInicial").AsCurrency += RecordSetContainer.FieldByName("vlSaldoInicial").AsCurrency
                        glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("vlDespesaEmpenhada").AsCurrency += RecordSetContainer.FieldByName("vlEmpenhado").AsCurrency
                        glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("vlDespesaLiquidada").AsCurrency += RecordSetContainer.FieldByName("vlLiquidado").AsCurrency
                        glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("vlDespesaPaga").AsCurrency += RecordSetContainer.FieldByName("vlPago").AsCurrency
                        glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("vlSaldoFinal").AsCurrency += RecordSetContainer.FieldByName("VlSaldoFinal").AsCurrency
                        RecordSetContainer.MoveNext()
                    Loop
                End If

                'linha 4
                Linha += 1
                glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.Insert()
                glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("nrLinha").AsInteger = Linha
                glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("idGrupo").AsInteger = 1
                glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("idTotalGeral").AsInteger = -1
                glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("dsLinha").AsString = "TOTAL DA DIFERENÇA DE LIMITE NÃO CUMPRIDO EM EXERCÍCIOS ANTERIORES (XX)"

                glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.MoveFirst()

                tmpContainer = New SULibrary.clsContainer
                tmpContainer.DeleteAll()
                tmpContainer.DeleteFields()

                tmpContainer.LoadFromContainer(glfControleValorRefPercMinimoNaoCumpridoExercAnteriores, "", False)

                tmpContainer.FilterApplyWhere("idGrupo=1")

                ' total geral
                glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.MoveLast()
                glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("vlSaldoInicial").AsCurrency = glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("vlSaldoInicial").Sum
                glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("vlSaldoFinal").AsCurrency = glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("vlSaldoFinal").Sum
                glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("vlDespesaEmpenhada").AsCurrency = glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("vlDespesaEmpenhada").Sum
                glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("vlDespesaLiquidada").AsCurrency = glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("vlDespesaLiquidada").Sum
                glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("vlDespesaPaga").AsCurrency = glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("vlDespesaPaga").Sum

                ''If modo Diferente de circular Chama subRotina de Geração de arquivos
                If (glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML OrElse glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoIA) Then
                    ' Only XML and IA generation copy the container into the grid; in other modes
                    ' the filled container is the result.
                    subGerarContainer_Quadro4()
                End If
            End If

        Catch ex As Exception
            ' The message is shown and nothing is rethrown, so the container can be left partly
            ' built.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Copies every row of the table 4 control container into glfQUADRO_4_2020. Columns 3 to 7 take
    ''' opening balance, final balance, committed, liquidated and paid, with final balance placed
    ''' before the movement amounts.
    ''' </summary>
    Private Sub subGerarContainer_Quadro4()

        Try
            Dim nrlinha As Integer
            'quadro glfControleValorRefPercMinimoNaoCumpridoExercAnteriores
            glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.SaveIndex()
            ' SaveIndex and LoadIndex around the loop restore the container's position after the
            ' pass.
            glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.MoveFirst()

            Do Until glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.EOF
                nrlinha = glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("nrLinha").AsInteger + 59
                Call subSetaValores(glfQUADRO_4_2020, 0, nrlinha, glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("dsLinha").AsString, True)
                Call subSetaValores(glfQUADRO_4_2020, 3, nrlinha, glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("vlSaldoInicial").AsCurrency)
                Call subSetaValores(glfQUADRO_4_2020, 4, nrlinha, glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("vlSaldoFinal").AsCurrency)
                Call subSetaValores(glfQUADRO_4_2020, 5, nrlinha, glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("vlDespesaEmpenhada").AsCurrency)
                Call subSetaValores(glfQUADRO_4_2020, 6, nrlinha, glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("vlDespesaLiquidada").AsCurrency)
                Call subSetaValores(glfQUADRO_4_2020, 7, nrlinha, glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.FieldByName("vlDespesaPaga").AsCurrency)

                glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.MoveNext()
            Loop
            glfControleValorRefPercMinimoNaoCumpridoExercAnteriores.LoadIndex()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

End Module
