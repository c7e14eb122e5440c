' Loads the revenue and expense tables of an annual budget report, rounds their percentage columns
' and writes the deficit or surplus figures into spreadsheet cells. GerarRelatorio2018 copies its
' filters into shared glf fields, clears the caller's containers and binds them to those fields.
' It fills them from the AnexoRREO01 service or from SQL builders, depending on glbExercicio, then
' runs the totalling, deficit/surplus, grand-total and comment steps in a fixed order. Each cell
' write in subImpremeValoresDeficit is preceded by subDefineLinhaContainer with the same row and
' table type, which sets glfQuadroXLS before the value is printed.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.RF.Dominio

Partial Public Class clsSICONFI_RREO_ANEXO01
#Region "Declarações Filtros de Relatorio"


#End Region

#Region "Declarações Locais para Exportação Excel - Métodos XLSImprime"
#End Region

    ''' <summary>
    ''' Compares revenue and expense per column and writes each result on either the deficit row
    ''' (revenue table, type 1) or the surplus row (expense table, type 2), with "-" on the other
    ''' row. The revenue or expense total row is raised by the printed amount so that both sides
    ''' balance. Columns A and B and the extra columns 8, 10 and 11 are printed only for
    ''' glbExercicio up to 2016. Column C is printed for every year.
    ''' </summary>
    Private Sub subImpremeValoresDeficit(ByVal parReceitaCol1 As Decimal, ByVal parReceitaCol2 As Decimal, ByVal parReceitaCol3 As Decimal, ByVal parDespesaCol1 As Decimal, ByVal parDespesaCol2 As Decimal, ByVal parDespesaCol3 As Decimal, ByVal parDespesaCol4 As Decimal, ByVal parDespesaCol5 As Decimal)
        Dim RecDespA, RecDespB, RecDespC, DespRecA, DespRecB, DespRecC, DespRecDeficit, DespRecDeficitB, DespRecDeficitC As Decimal

        Dim difReceitaDespesa As Decimal = parReceitaCol1 - parDespesaCol1
        Dim difReceitaDespesa2 As Decimal = parReceitaCol2 - parDespesaCol2
        ' In an annual period, column C compares revenue column 3 with expense column 3. Otherwise
        ' it uses expense column 4, the same pair as difReceitaDespesa4.
        Dim difReceitaDespesa3 As Decimal = parReceitaCol3 - If(glfPeriodoAnual, parDespesaCol3, parDespesaCol4)
        Dim difReceitaDespesa4 As Decimal = parReceitaCol3 - parDespesaCol4

        'Zerar quando for anual
        If glfPeriodoAnual Then
            ' With the annual difference already in difReceitaDespesa3, zeroing this keeps
            ' DespRecB and DespRecC from counting a column 4 surplus in an annual report.
            difReceitaDespesa4 = 0
        End If

        ' These column fields are reset on every call, so the change to locColunaSuperavitC at the
        ' end of the method lasts only until the next call.
        locColunaDeficitA = 4
        locColunaDeficitB = 5
        locColunaDeficitC = 8

        locColunaSuperavitA = 4
        locColunaSuperavitB = 5
        locColunaSuperavitC = 10

        'EXERCÍCIO 2016
        RecDespA = parReceitaCol2 - parReceitaCol3
        ' Only negative differences count, taken as positive amounts. Example: R2=80, D2=100 gives
        ' dif2=-20, and dif3=-5 gives RecDespB = 20 - 5 = 15. RecDespC adds these deficits to
        ' revenue columns 2 and 3 before subtracting.
        RecDespB = (If(difReceitaDespesa2 < 0, difReceitaDespesa2 * -1, 0)) - (If(difReceitaDespesa3 < 0, difReceitaDespesa3 * -1, 0))
        RecDespC = (parReceitaCol2 + If(difReceitaDespesa2 < 0, difReceitaDespesa2 * -1, 0)) - (parReceitaCol3 + If(difReceitaDespesa3 < 0, difReceitaDespesa3 * -1, 0))

        DespRecA = parDespesaCol2 - parDespesaCol4
        ' Mirror of RecDespB on the expense side: only positive differences (surpluses) count,
        ' here between column 2 and column 4.
        DespRecB = (If(difReceitaDespesa2 > 0, difReceitaDespesa2, 0)) - (If(difReceitaDespesa4 > 0, difReceitaDespesa4, 0))
        DespRecC = (parDespesaCol2 + If(difReceitaDespesa2 > 0, difReceitaDespesa2, 0)) - (parDespesaCol4 + If(difReceitaDespesa4 > 0, difReceitaDespesa4, 0))

        DespRecDeficit = parDespesaCol2 - parDespesaCol3

        ' Annual reports measure the column-C surplus against expense column 3. In other periods
        ' the B value is only the column 2 surplus, and C is the plain expense difference.
        If glfPeriodoAnual Then
            DespRecDeficitB = (If(difReceitaDespesa2 > 0, difReceitaDespesa2, 0)) - (If(difReceitaDespesa3 > 0, difReceitaDespesa3, 0))
            DespRecDeficitC = (parDespesaCol2 + If(difReceitaDespesa2 > 0, difReceitaDespesa2, 0)) - (parDespesaCol3 + If(difReceitaDespesa3 > 0, difReceitaDespesa3, 0))
        Else
            DespRecDeficitB = If(difReceitaDespesa2 > 0, difReceitaDespesa2, 0)
            DespRecDeficitC = DespRecDeficit
        End If

        ' Column A (index 4) uses the column 1 pair and column B (index 5) uses the column 2 pair.
        ' Each branch writes the amount on one row, "-" on the opposite row, and updates both
        ' total rows.
        If glbExercicio <= 2016 Then
            ' Quando a Receita for Maior que a Despesa 
            If difReceitaDespesa > 0 Then
                'Superávit
                Call subDefineLinhaContainer(locLinhaSuperavit, 2)
                Call subXLSImprimeCelula(difReceitaDespesa, locLinhaSuperavit, locColunaSuperavitA, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                Call subDefineLinhaContainer(locLinhaGeralDespesa, 2)
                ' Total expense plus the surplus equals revenue column 1, so the expense side
                ' balances the revenue side.
                Call subXLSImprimeCelula(parDespesaCol1 + difReceitaDespesa, locLinhaGeralDespesa, locColunaSuperavitA, "D", glfFonteXLS, , , , , , glfMascaraXLS)

                'Déficit
                Call subDefineLinhaContainer(locLinhaDeficit, 1)
                Call subXLSImprimeCelula("-", locLinhaDeficit, locColunaDeficitA, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                Call subDefineLinhaContainer(locLinhaGeralReceita, 1)
                Call subXLSImprimeCelula(parReceitaCol1, locLinhaGeralReceita, locColunaDeficitA, "D", glfFonteXLS, , , , , , glfMascaraXLS)

            Else
                'Déficit
                Call subDefineLinhaContainer(locLinhaDeficit, 1)
                Call subXLSImprimeCelula(difReceitaDespesa * -1, locLinhaDeficit, locColunaDeficitA, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                Call subDefineLinhaContainer(locLinhaGeralReceita, 1)
                ' Subtracting a negative difference adds the deficit. Example: R1=90, D1=100
                ' prints 10 as deficit and 100 as the revenue total.
                Call subXLSImprimeCelula((parReceitaCol1 + (difReceitaDespesa * -1)), locLinhaGeralReceita, locColunaDeficitA, "D", glfFonteXLS, , , , , , glfMascaraXLS)

                'Superávit
                Call subDefineLinhaContainer(locLinhaSuperavit, 2)
                Call subXLSImprimeCelula("-", locLinhaSuperavit, locColunaSuperavitA, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                Call subDefineLinhaContainer(locLinhaGeralDespesa, 2)
                Call subXLSImprimeCelula(parDespesaCol1, locLinhaGeralDespesa, locColunaSuperavitA, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            End If

            ' Quando a Receita for Maior que a Despesa 
            If difReceitaDespesa2 > 0 Then
                'Superávit
                Call subDefineLinhaContainer(locLinhaSuperavit, 2)
                Call subXLSImprimeCelula(difReceitaDespesa2, locLinhaSuperavit, locColunaSuperavitB, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                Call subDefineLinhaContainer(locLinhaGeralDespesa, 2)
                Call subXLSImprimeCelula(parDespesaCol2 + difReceitaDespesa2, locLinhaGeralDespesa, locColunaSuperavitB, "D", glfFonteXLS, , , , , , glfMascaraXLS)

                'Déficit
                Call subDefineLinhaContainer(locLinhaDeficit, 1)
                Call subXLSImprimeCelula("-", locLinhaDeficit, locColunaDeficitB, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                Call subDefineLinhaContainer(locLinhaGeralReceita, 1)
                Call subXLSImprimeCelula(parReceitaCol2, locLinhaGeralReceita, locColunaDeficitB, "D", glfFonteXLS, , , , , , glfMascaraXLS)

            Else
                'Déficit
                Call subDefineLinhaContainer(locLinhaDeficit, 1)
                Call subXLSImprimeCelula(difReceitaDespesa2 * -1, locLinhaDeficit, locColunaDeficitB, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                Call subDefineLinhaContainer(locLinhaGeralReceita, 1)
                Call subXLSImprimeCelula((parReceitaCol2 + (difReceitaDespesa2 * -1)), locLinhaGeralReceita, locColunaDeficitB, "D", glfFonteXLS, , , , , , glfMascaraXLS)

                'Superávit 
                Call subDefineLinhaContainer(locLinhaSuperavit, 2)
                Call subXLSImprimeCelula("-", locLinhaSuperavit, locColunaSuperavitB, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                Call subDefineLinhaContainer(locLinhaGeralDespesa, 2)
                Call subXLSImprimeCelula(parDespesaCol2, locLinhaGeralDespesa, locColunaSuperavitB, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            End If
        End If

        ' Example, not annual: R3=100, D4=120 gives dif3=-20. The deficit row, column 8, gets 20,
        ' and the revenue total gets 120. The surplus row, column 10, gets "-", and the expense
        ' total gets 120.
        If difReceitaDespesa3 > 0 Then
            'Superávit
            Call subDefineLinhaContainer(locLinhaSuperavit, 2)
            Call subXLSImprimeCelula(difReceitaDespesa3, locLinhaSuperavit, locColunaSuperavitC, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            ' glfDeficitSuperavit keeps the signed difference in both branches: positive for a
            ' surplus, negative for a deficit. glfTotalArrecadadoAno is set to revenue column 3 in
            ' both branches.
            glfDeficitSuperavit = difReceitaDespesa3
            Call subDefineLinhaContainer(locLinhaGeralDespesa, 2)
            Call subXLSImprimeCelula(parDespesaCol4 + difReceitaDespesa3, locLinhaGeralDespesa, locColunaSuperavitC, "D", glfFonteXLS, , , , , , glfMascaraXLS)  'Soma com Receita

            'Déficit
            Call subDefineLinhaContainer(locLinhaDeficit, 1)
            Call subXLSImprimeCelula("-", locLinhaDeficit, locColunaDeficitC, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            Call subDefineLinhaContainer(locLinhaGeralReceita, 1)
            Call subXLSImprimeCelula(parReceitaCol3, locLinhaGeralReceita, locColunaDeficitC, "D", glfFonteXLS, , , , , , glfMascaraXLS)

            glfTotalArrecadadoAno = parReceitaCol3
        Else
            'Déficit
            Call subDefineLinhaContainer(locLinhaDeficit, 1)
            Call subXLSImprimeCelula(difReceitaDespesa3 * -1, locLinhaDeficit, locColunaDeficitC, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            glfDeficitSuperavit = difReceitaDespesa3
            Call subDefineLinhaContainer(locLinhaGeralReceita, 1)
            Call subXLSImprimeCelula(parReceitaCol3 + (difReceitaDespesa3 * -1), locLinhaGeralReceita, locColunaDeficitC, "D", glfFonteXLS, , , , , , glfMascaraXLS) 'Soma com Despesa 

            Call subDefineLinhaContainer(locLinhaSuperavit, 2)
            Call subXLSImprimeCelula("-", locLinhaSuperavit, locColunaSuperavitC, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            Call subDefineLinhaContainer(locLinhaGeralDespesa, 2)
            Call subXLSImprimeCelula(parDespesaCol4, locLinhaGeralDespesa, locColunaSuperavitC, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            glfTotalArrecadadoAno = parReceitaCol3
        End If

        ' From 2017, an annual surplus is also written in fixed columns 7 and 12. Column 7 uses
        ' expense column 3, and column 12 uses expense column 5. The total row in each column
        ' receives the difference plus that expense.
        If glbExercicio >= 2017 AndAlso ((difReceitaDespesa3 > 0) And (glfPeriodoAnual)) Then
            Call subDefineLinhaContainer(locLinhaSuperavit, 2)
            Call subXLSImprimeCelula(parReceitaCol3 - parDespesaCol3, locLinhaSuperavit, 7, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            Call subDefineLinhaContainer(locLinhaGeralDespesa, 2)
            Call subXLSImprimeCelula((parReceitaCol3 - parDespesaCol3) + parDespesaCol3, locLinhaGeralDespesa, 7, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            Call subDefineLinhaContainer(locLinhaSuperavit, 2)
            Call subXLSImprimeCelula(parReceitaCol3 - parDespesaCol5, locLinhaSuperavit, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            Call subDefineLinhaContainer(locLinhaGeralDespesa, 2)
            Call subXLSImprimeCelula((parReceitaCol3 - parDespesaCol5) + parDespesaCol5, locLinhaGeralDespesa, 12, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        End If

        ' Up to 2016, extra columns 10, 11 and 8 get three values each. The first value goes on
        ' the row just above the deficit or surplus row, the second on that row, and the third on
        ' the matching total row.
        If glbExercicio <= 2016 Then
            'EXERCÍCIO 2016
            Call subDefineLinhaContainer(locLinhaDeficit - 1, 1)
            Call subXLSImprimeCelula(RecDespA, locLinhaDeficit - 1, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            Call subDefineLinhaContainer(locLinhaDeficit, 1)
            Call subXLSImprimeCelula(RecDespB, locLinhaDeficit, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            Call subDefineLinhaContainer(locLinhaGeralReceita, 1)
            Call subXLSImprimeCelula(RecDespC, locLinhaGeralReceita, 10, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            Call subDefineLinhaContainer(locLinhaSuperavit - 1, 2)
            Call subXLSImprimeCelula(DespRecA, locLinhaSuperavit - 1, 11, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            Call subDefineLinhaContainer(locLinhaSuperavit, 2)
            Call subXLSImprimeCelula(DespRecB, locLinhaSuperavit, 11, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            Call subDefineLinhaContainer(locLinhaGeralDespesa, 2)
            Call subXLSImprimeCelula(DespRecC, locLinhaGeralDespesa, 11, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            Call subDefineLinhaContainer(locLinhaSuperavit - 1, 2)
            Call subXLSImprimeCelula(DespRecDeficit, locLinhaSuperavit - 1, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            Call subDefineLinhaContainer(locLinhaSuperavit, 2)
            Call subXLSImprimeCelula(DespRecDeficitB, locLinhaSuperavit, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
            Call subDefineLinhaContainer(locLinhaGeralDespesa, 2)
            Call subXLSImprimeCelula(DespRecDeficitC, locLinhaGeralDespesa, 8, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        End If

        If glbExercicio <= 2016 Then
            'EXERCÍCIO 2016
            locColunaSuperavitC = If(glfPeriodoAnual, 10, 7)
            Call subDefineLinhaContainer(locLinhaGeralDespesa, 2)
            Call subXLSImprimeCelula(If(glfPeriodoAnual, parDespesaCol4, parDespesaCol3), locLinhaGeralDespesa, locColunaSuperavitC, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        End If
    End Sub

    ''' <summary>
    ''' Selects the receitas table (parTipo 1) or the despesas table (parTipo 2) for the following
    ''' cell write. It looks for the row whose nrLinha equals parLinha and records the table type in
    ''' glfQuadroXLS only when such a row is found.
    ''' </summary>
    Public Sub subDefineLinhaContainer(ByVal parLinha As Short, ByVal parTipo As Short)
        Dim locTipoQuadro As Short
        Dim locFiltroQuadro As String

        ' While glfGeracaoRelatorio is set, the method returns at once and glfQuadroXLS is left
        ' unchanged.
        If glfGeracaoRelatorio Then
            Exit Sub
        End If

        If parTipo = 1 Then
            ' A container that has not been bound yet, or a parTipo other than 1 or 2, also leaves
            ' glfQuadroXLS unchanged.
            If Not glfReceitasOrcamentarias Is Nothing Then
                locTipoQuadro = 1
            Else
                Exit Sub
            End If
        ElseIf parTipo = 2 Then
            If Not glfDespesasOrcamentarias Is Nothing Then
                locTipoQuadro = 2
            Else
                Exit Sub
            End If
        Else
            Exit Sub
        End If

        ' Builds a filter on nrLinha, e.g. parLinha 12 gives "nrLinha = 12". The same filter is
        ' used for whichever table parTipo chose.
        locFiltroQuadro = "nrLinha = " & parLinha
        If parTipo = 1 Then
            If glfReceitasOrcamentarias.LocateWhere(locFiltroQuadro, True) Then
                glfQuadroXLS = locTipoQuadro
                Exit Sub
            End If
        ElseIf parTipo = 2 Then
            If glfDespesasOrcamentarias.LocateWhere(locFiltroQuadro, True) Then
                glfQuadroXLS = locTipoQuadro
                Exit Sub
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rounds vlPercentual_1 and vlPercentual_2 on every record to 2 places with funArredondarPerc,
    ''' writing each result back in place. A record without one of these fields keeps it as it is.
    ''' </summary>
    Private Sub subArredondarPercentuais(ByVal parListaValores As clsContainer)
        Try
            Dim locVLArredondado As Decimal
            With parListaValores
                .MoveFirst()
                Do While Not .EOF
                    If .FieldExists("vlPercentual_1") Then
                        locVLArredondado = funArredondarPerc(.FieldByName("vlPercentual_1").AsCurrency, 2)
                        .FieldByName("vlPercentual_1").AsCurrency = locVLArredondado
                    End If
                    If .FieldExists("vlPercentual_2") Then
                        locVLArredondado = funArredondarPerc(.FieldByName("vlPercentual_2").AsCurrency, 2)
                        .FieldByName("vlPercentual_2").AsCurrency = locVLArredondado
                    End If
                    .MoveNext()
                Loop
                ' Rewinds after the loop so the caller sees the container positioned at its first
                ' record again.
                .MoveFirst()
            End With
        Catch ex As Exception
            ' Errors are handed to TratamentoExcecoes instead of being raised to the caller, so a
            ' failure can leave some records rounded and others not.
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
        End Try
    End Sub

#Region "Disponibiliza Demonstrativo"
    ''' <summary>
    ''' Entry point that fills the five caller containers and runs the calculation chain. The
    ''' containers are cleared first, then kept in the glf fields, so later steps and the caller
    ''' work on the same objects.
    ''' </summary>
    Public Sub GerarRelatorio2018(ByVal parCdUG As Short, ByVal pardtMesInicial As Short, ByVal pardtMesFinal As Short, ByVal parMeCaption As String, ByVal parCdRelatorio As Short, ByVal parInstituicao As Short, ByVal parReceitasOrcamentarias As clsContainer, ByVal parDespesasOrcamentarias As clsContainer, ByVal parReceitasIntra As clsContainer, ByVal parDespesasIntra As clsContainer, ByVal parComentario As clsContainer)
        Dim locServico As String = ""
        Dim fonteNaturezaRegraSRV As New NaturezaReceitaRegraSRV
        Dim locSQL As String = ""
        Dim anexoServico As IAnexoRREO01Servico = New AnexoRREO01Servico()
        Dim receitasAnexo As New List(Of AnexoRREO01DTO)

        ' Initialises the revenue-nature rules for the first day of the movement year against the
        ' PPA database prefix. The pre-2022 SQL builders receive this object.
        fonteNaturezaRegraSRV.Inicializar(VB6Methods.CDate6("01/01/" & CStr(Year(VariaveisGlobais.glbDtMovimento))), glbPrefixoPPA & "PPA.dbo.", "NR", 0)

        glfCdUG = parCdUG
        glfDtMesInicial = pardtMesInicial
        glfDtMesFinal = pardtMesFinal
        glfInstituicao = parInstituicao
        glfCdRelatorio = parCdRelatorio

        parReceitasOrcamentarias.DeleteAll()
        parDespesasOrcamentarias.DeleteAll()
        parReceitasIntra.DeleteAll()
        parDespesasIntra.DeleteAll()
        parComentario.DeleteAll()

        glfReceitasOrcamentarias = parReceitasOrcamentarias
        glfDespesasOrcamentarias = parDespesasOrcamentarias
        glfReceitasIntra = parReceitasIntra
        glfDespesasIntra = parDespesasIntra
        glfComentario = parComentario

        Call ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(CStr(glfCdRelatorio), glbDataBaseODBC)

        locServico = funPeriodoExtenso(glfDtMesInicial, glfDtMesFinal, "de")
        glbFuncao = parMeCaption
        glbServico = "Relatório: " & locServico
        ' Stops before any data is loaded if the consultation log entry cannot be written, leaving
        ' the containers empty.
        If Not funIncluiLogConsulta(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") Then
            Exit Sub
        End If

        ' From 2022, revenues come from the AnexoRREO01 service. receitasAnexo is kept for
        ' sub_2022_Totaliza_Receitas. On this path, no percentage rounding is applied.
        If glbExercicio >= 2022 Then
            Dim parametros As New ParametrosAnexoRREO01DTO() With {
                .DataBaseMovto = glbDatabaseMvtoODBC,
                .PrefixoPPA = glbPrefixoPPA,
                .DataMesInicio = CType(Val(glfDtMesInicial), Int16),
                .DataMesFim = CType(Val(glfDtMesFinal), Int16),
                .Exercicio = CType(glbExercicio, Int16),
                .UnidadeGestora = CType(Val(glfCdUG), Int16)
            }

            receitasAnexo = anexoServico.ObterReceitas(parametros)

            glfReceitasOrcamentarias.LoadFromContainer(anexoServico.ObterQuadroNaturezaOrcamentaria(receitasAnexo), "", False)

            glfReceitasIntra.LoadFromContainer(anexoServico.ObterQuadroNaturezaIntraOrcamentaria(receitasAnexo), "", False)
        Else
            'Receita Orçamentarias
            locSQL = fun_2018_Receitas_Orcamentarias(fonteNaturezaRegraSRV)
            ' The first load into each container passes False as the last argument, and the loads
            ' that follow pass True. Reordering these calls changes which query runs with False.
            glfReceitasOrcamentarias.LoadFromSQL(locSQL, glbDatabaseMvtoODBC, , False)
            locSQL = fun_2018_Receitas_IntraOrcamentarias(fonteNaturezaRegraSRV)
            glfReceitasIntra.LoadFromSQL(locSQL, glbDatabaseMvtoODBC, , False)
            ' Intra revenues have a single query, so they are rounded right away. Budget revenues
            ' are rounded only after all of their queries are loaded.
            Call subArredondarPercentuais(glfReceitasIntra)
            locSQL = fun_2018_Receitas_Refinanciamento(fonteNaturezaRegraSRV, Year(VariaveisGlobais.glbDtMovimento), glfDtMesInicial, glfDtMesFinal, glfCdUG, glfInstituicao)
            glfReceitasOrcamentarias.LoadFromSQL(locSQL, glbDatabaseMvtoODBC, , True)

            'Receitas Exercícios Anteriores
            locSQL = fun_2018_Receitas_Recursos_Arrecadados_Exercicios_Anteriores(fonteNaturezaRegraSRV)
            glfReceitasOrcamentarias.LoadFromSQL(locSQL, glbDatabaseMvtoODBC, , True)

            'Receitas Superávit Financeiro
            locSQL = fun_Receitas_SuperavitFinanceiro(glfDtMesFinal, "N", glfCdUG)
            glfReceitasOrcamentarias.LoadFromSQL(locSQL, glbDatabaseMvtoODBC, , True)


            ' Créditos Adicionais até o Exercicio de 2018
            If glbExercicio < 2019 Then
                'Créditos Adicionais
                locSQL = fun_2018_Receitas_CreditosAdicionais()
                glfReceitasOrcamentarias.LoadFromSQL(locSQL, glbDatabaseMvtoODBC, , True)
            End If

            Call subArredondarPercentuais(glfReceitasOrcamentarias)
        End If

        'Despesas Orcamentarias
        locSQL = fun_2018_Despesas_Orcamentarias()
        ' Expenses use the same queries for every year. They load after revenues and before the
        ' totalling step, which needs both tables.
        glfDespesasOrcamentarias.LoadFromSQL(locSQL, glbDatabaseMvtoODBC, , False)

        'Despesas Refinanciamento
        locSQL = fun_2018_Despesas_Refinanciamento()
        glfDespesasOrcamentarias.LoadFromSQL(locSQL, glbDatabaseMvtoODBC, , True)

        'Despesas Reserva de Contigência
        locSQL = fun_2018_Despesas_ReservaContingencia()
        glfDespesasOrcamentarias.LoadFromSQL(locSQL, glbDatabaseMvtoODBC, , True)

        'Despesas Reserva de RPPS
        locSQL = fun_2018_Despesas_ReservaRPPS()
        glfDespesasOrcamentarias.LoadFromSQL(locSQL, glbDatabaseMvtoODBC, , True)

        'Despesas Intra
        locSQL = fun_2018_Despesas_IntraOrcamentarias()
        glfDespesasIntra.LoadFromSQL(locSQL, glbDatabaseMvtoODBC, , False)

        ' The 2022 totalling needs receitasAnexo, which is filled only in the 2022 branch above.
        ' Before 2022 the list stays empty and the 2018 totalling is used.
        If glbExercicio >= 2022 Then
            sub_2022_Totaliza_Receitas(receitasAnexo)
        Else
            sub_2018_Totaliza_Receitas()
        End If

        sub_2018_Totaliza_Despesas()

        ' Deficit/surplus, grand total, comments and value retrieval run after both totals, in
        ' this order.
        Call sub_2018_CalculaDeficitSuperavit()
        Call sub_2018_Total_Geral()
        Call sub_2018_Comentarios()
        Call sub_2018_Disponibiliza_Obter_Valores()
    End Sub

    ''' <summary>
    ''' Chooses the 2019 or 2018 SQL builder by glbExercicio. The parameters reuse the names of the
    ''' glf fields, so inside this function the values passed in are used, not the fields.
    ''' </summary>
    Private Function fun_Receitas_SuperavitFinanceiro(ByVal glfDtMesFinal As Short, ByVal parIDEncerramento As String, ByVal glfCdUG As Short) As String
        Dim locSQL As String
        If glbExercicio >= 2019 Then
            locSQL = fun_2019_Receitas_SuperavitFinanceiro(glfDtMesFinal, parIDEncerramento, glfCdUG)
        Else
            locSQL = fun_2018_Receitas_SuperavitFinanceiro(glfDtMesFinal, parIDEncerramento, glfCdUG)
        End If
        Return locSQL
    End Function

#End Region

End Class
