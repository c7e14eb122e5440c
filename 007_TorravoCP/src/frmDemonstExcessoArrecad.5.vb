' Prints a fixed-width text report that compares monthly revenue collected in the three prior
' years and applies the average monthly share to the current year's predicted revenue. It also
' handles the entry fields for the management unit, application code or group, and start month.
' ImprimeRelatorio walks three per-year record containers in step with a shared month counter and
' fills locPercenMedio with each month's average share. It then calls ImprimeReceitaExercicio,
' which reads those averages to build the expected, collected and difference columns. The
' form-level accumulators locvlAcumulado1 to 3 are used first as prior-year divisors and then
' reused as current-year sums, so the order of calls matters.
Imports SULibrary
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUFORMS
Imports VBLibrary.VB6Methods
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmDemonstExcessoArrecad
    Inherits SUControls.SUForm

    '
    'DECLARAÇÃO DE VARIÁVEIS LOCAIS
    '

    '
    'DECLARAÇÃO DE OBJETOS DE CONTEXTO
    '

    Private Sub ImprimeReceitaExercicio()

        ' Clears the accumulators before reuse. At this point locvlAcumulado2 and 3 still hold
        ' prior-year totals that ImprimeRelatorio has already printed. From here on they collect
        ' the current year's collected revenue and the sum of differences.
        locvlAcumulado2 = 0
        locvlAcumulado3 = 0
        locVlDiferenca = 0
        ' The month counter restarts at 0 and is incremented before use, so the first row is month
        ' 1.
        locContador = 0

        ' One row is printed per month. The recordset only advances when its current record
        ' belongs to the row's month. A month with no record prints zeros and the same record is
        ' tested again against the next month.
        Do While Not snpRelatorio.EOF
            ' A cancel request stops the row loop. The report is still closed through
            ' FinalRelatorio below.
            If glbRelatorioCancelado Then
                Exit Do
            End If

            ' Each row starts as a 132-character blank buffer, and supMontaLinha writes fields
            ' into it at fixed columns.
            locLinha = String6(132, " ") 'Preenche a variável com 132 caracteres em branco
            'Cálculo baseado na Receita Prevista
            locContador += 1
            supMontaLinha(locLinha, funMesExtenso(locContador), 9, "E", 38)

            ' The expected value is the current year's predicted revenue (placed in
            ' locvlAcumulado1 by ImprimeRelatorio) times this month's average share. For example,
            ' a prediction of 1,200,000.00 and a share of 8.5 gives 102,000.00.
            locVlCalculo = CDbl(locvlAcumulado1) * locPercenMedio(locContador) / 100
            supMontaLinha(locLinha, Format6(locVlCalculo, "######,###,###,##0.00"), 21, "D", 49)

            ' dtMesMovimento is compared as a month number (1 to 12) with the row counter.
            If snpRelatorio.Item("dtMesMovimento").Value = locContador Then
                supMontaLinha(locLinha, Format6(snpRelatorio.Item("ReceitaArrecadada").Value, "######,###,###,##0.00"), 21, "D", 72)

                locvlAcumulado2 += snpRelatorio.Item("ReceitaArrecadada").Value

                ' The difference is collected minus expected, so a negative value means collection
                ' fell short of the expected amount for that month.
                locVlDiferenca = snpRelatorio.Item("ReceitaArrecadada").Value - locVlCalculo
                supMontaLinha(locLinha, Format6(locVlDiferenca, "######,###,###,##0.00"), 21, "D", 95)
                locvlAcumulado3 += locVlDiferenca

                supImprimeLinha(locLinha, "")

                ' The cursor moves only on a matched month, which keeps each record aligned to its
                ' own row.
                snpRelatorio.MoveNext()
            Else
                ' No record exists for this month, so zeros are printed and the expected value
                ' stays in the row.
                supMontaLinha(locLinha, "0,00", 21, "D", 72)
                supMontaLinha(locLinha, "0,00", 21, "D", 95)
                supImprimeLinha(locLinha, "")
            End If

        Loop
        '
        locContador += 1
        ' FinalRelatorio runs with locvlAcumulado2 holding total collected and locvlAcumulado3
        ' holding total difference.
        FinalRelatorio()


    End Sub
    ''' <summary>
    ''' Builds and prints the whole report. It opens the printer, prints the prior-year comparison
    ''' table and its total line, then the current-year section, extra information and footer. It
    ''' reads locvlAcumulado1 to 3 as the yearly totals used as divisors, so those must be filled
    ''' before this is called.
    ''' </summary>
    Private Sub ImprimeRelatorio()
        Dim locPercReceita As Double
        Dim locPercMedio As Double

        Dim locUnidadeGestora As Integer
        '
        ' DECLARAÇÃO DE VARIÁVEIS
        '
        Dim locParametros As String
        '
        locUnidadeGestora = Val(mskcdUG.Text)
        '
        ' Zera os Percentuais
        '
        For locContador = 1 To 12
            ' All twelve averages are zeroed, so any month that does not get a printed row
            ' contributes 0 to the expected values later.
            locPercenMedio(locContador) = 0
        Next

        locPercMedio = 0
        locContador = 1
        ' Builds the period caption from the start month name and the year of glbDtMovimento, for
        ' example "Março de" followed by that year.
        locExercicio = Trim(funMesExtenso(CShort(Val(mskdtMesInicial.Text)))) & " de " & Year(glbDtMovimento)

        ' The hourglass is reset to default on each early exit below.
        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' ----- 
        ' Abre a impressora
        '
        locParametros = "<@ " & glbnmEstado & "@><@" & locExercicio & "@><@ " & glbnmPrefeitura & "@><@ " & locAnoMvto & " @>" &
                        "<MS:" & Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00") & ">" &
                        "<ME:" & Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00") & ">" &
                        "<1/6>" & If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")
        '
        If Not FugPublicarAssinantesRelatorio(loccdRelatorio, locUnidadeGestora, enuTipoSaidaRelatorio.enuTexto, locParametros) Then
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If Not supInicializaRelatorio(loccdRelatorio, locParametros) Then
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The three-year layout is used when the oldest year (Ano - 3) has data. Otherwise the
        ' single-year layout in the Else branch is used.
        If Not locContainerRelatorio1.EOF Then

            ' Rows continue while the oldest-year container has records. Each row consumes at most
            ' one record from each container.
            Do While Not locContainerRelatorio1.EOF
                If glbRelatorioCancelado Then
                    Exit Do
                End If
                locLinha = String6(132, " ") 'Preenche a variável com 132 caracteres em branco

                ' After a page break, the page header is printed again. The unit name line is only
                ' added for a specific unit; code 9999 prints the resources header without it.
                If glbSaltouPagina <> 0 Then
                    If Val(mskcdUG.Text) <> 9999 Then
                        supMontaLinha(locLinha, "Unidade Gestora ..:", 19, "E", 2)
                        supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 40, "E", 21)
                        supImprimeLinha(locLinha, "")
                        '
                        subCabecalhoFontesRecursos(True)
                    Else
                        subCabecalhoFontesRecursos(False)
                    End If
                    supMontaLinha(locLinha, "Arrecadado no Exercício de", 26, "E", 15)
                    ' The three column headings are labeled with locAnoMvto minus 3, minus 2 and
                    ' minus 1, from left to right.
                    supMontaLinha(locLinha, CStr(locAnoMvto - 3), 4, "D", 42)
                    supMontaLinha(locLinha, "Arrecadado no Exercício de", 26, "E", 50)
                    supMontaLinha(locLinha, CStr(locAnoMvto - 2), 4, "D", 77)
                    supMontaLinha(locLinha, "Arrecadado no Exercício de", 26, "E", 85)
                    supMontaLinha(locLinha, CStr(locAnoMvto - 1), 4, "D", 112)
                    supMontaLinha(locLinha, "Índice", 6, "E", 124)
                    supImprimeLinha(locLinha, "")

                    supImprimeLinha("                            Valor    Percent.                  Valor    Percent.                  Valor    Percent.         Medio", "<N>")
                    '
                    supImprimeLinha("", "")

                End If
                supMontaLinha(locLinha, funMesExtenso(locContador), 9, "E", 3)
                '
                ' Imprime a coluna do Ano - 3
                '
                If locContainerRelatorio1.FieldByName("dtMesMovimento").AsInteger = locContador Then
                    locPercReceita = 0
                    supMontaLinha(locLinha, Format6(locContainerRelatorio1.FieldByName("VlArrecadado").AsCurrency, "######,###,###,##0.00"), 21, "D", 13)
                    ' The share is the month's amount divided by that year's total times 100. A
                    ' zero total leaves the share at 0 instead of dividing by zero. For example,
                    ' 50,000.00 out of 600,000.00 gives 8.333333.
                    If locvlAcumulado1 <> 0 Then
                        locPercReceita = CDbl(locContainerRelatorio1.FieldByName("VlArrecadado").AsCurrency / locvlAcumulado1 * 100)
                    End If

                    supMontaLinha(locLinha, Format6(locPercReceita, "##0.000000"), 10, "D", 36)

                    ' The shares of the years are summed here and averaged after the third column.
                    locPercMedio = locPercMedio + locPercReceita

                    locContainerRelatorio1.MoveNext()
                End If
                '
                ' Imprime a coluna do Ano - 2
                '
                If Not locContainerRelatorio2.EOF Then
                    If locContainerRelatorio2.FieldByName("dtMesMovimento").AsInteger = locContador Then
                        locPercReceita = 0
                        supMontaLinha(locLinha, Format6(locContainerRelatorio2.FieldByName("VlArrecadado").AsCurrency, "######,###,###,##0.00"), 21, "D", 47)
                        If locvlAcumulado2 <> 0 Then
                            locPercReceita = CDbl(locContainerRelatorio2.FieldByName("VlArrecadado").AsCurrency / locvlAcumulado2 * 100)
                        End If

                        supMontaLinha(locLinha, Format6(locPercReceita, "##0.000000"), 10, "D", 71)
                        '
                        locPercMedio = locPercMedio + locPercReceita
                        '
                        locContainerRelatorio2.MoveNext()
                    End If
                Else
                    supMontaLinha(locLinha, Format6(0, "######,###,###,##0.00"), 21, "D", 47)
                    supMontaLinha(locLinha, Format6(0, "##0.000000"), 10, "D", 71)
                End If
                '
                ' Imprime a coluna do Ano - 1
                '
                If locContainerRelatorio3.FieldByName("dtMesMovimento").AsInteger = locContador Then
                    locPercReceita = 0
                    supMontaLinha(locLinha, Format6(locContainerRelatorio3.FieldByName("VlArrecadado").AsCurrency, "######,###,###,##0.00"), 21, "D", 83)
                    If locvlAcumulado3 <> 0 Then
                        locPercReceita = CDbl(locContainerRelatorio3.FieldByName("VlArrecadado").AsCurrency / locvlAcumulado3 * 100)
                    End If
                    '
                    supMontaLinha(locLinha, Format6(locPercReceita, "##0.000000"), 10, "D", 106)

                    locPercMedio = locPercMedio + locPercReceita

                    locContainerRelatorio3.MoveNext()
                End If
                '
                locPercMedio = locPercMedio / 3
                '
                supMontaLinha(locLinha, Format6(locPercMedio, "##0.000000"), 10, "D", 120)
                ' This stored average is what ImprimeReceitaExercicio later multiplies by the
                ' predicted revenue.
                locPercenMedio(locContador) = locPercMedio

                locContador += 1

                supImprimeLinha(locLinha, "")
                '
                locPercMedio = 0
            Loop
        Else
            '
            locLinha = String6(132, " ") 'Preenche a variável com 132 caracteres em branco
            '
            If optArrecadacaoAcumulada(0).Value = True And Not locContainerRelatorio3.EOF Then

                Do While Not locContainerRelatorio3.EOF
                    If glbRelatorioCancelado Then
                        Exit Do
                    End If
                    locLinha = String6(132, " ") 'Preenche a variável com 132 caracteres em branco

                    If glbSaltouPagina <> 0 Then
                        If Val(mskcdUG.Text) <> 9999 Then
                            supMontaLinha(locLinha, "Unidade Gestora ..:", 19, "E", 2)
                            supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 40, "E", 21)
                            supImprimeLinha(locLinha, "")
                            '
                            subCabecalhoFontesRecursos(True)
                        Else
                            subCabecalhoFontesRecursos(False)
                        End If
                        supMontaLinha(locLinha, "Arrecadado no Exercício de", 26, "E", 85)
                        supMontaLinha(locLinha, CStr(locAnoMvto - 1), 4, "D", 112)
                        supMontaLinha(locLinha, "Índice", 6, "E", 124)
                        supImprimeLinha(locLinha, "")

                        supImprimeLinha("                                                                                                  Valor    Percent.         Medio", "<N>")
                        '
                        supImprimeLinha("", "")

                    End If
                    supMontaLinha(locLinha, funMesExtenso(locContador), 9, "E", 3)
                    '
                    ' Imprime a coluna do Ano - 1
                    '
                    If locContainerRelatorio3.FieldByName("dtMesMovimento").AsInteger = locContador Then
                        locPercReceita = 0
                        supMontaLinha(locLinha, Format6(locContainerRelatorio3.FieldByName("VlArrecadado").AsCurrency, "######,###,###,##0.00"), 21, "D", 83)
                        If locvlAcumulado3 <> 0 Then
                            locPercReceita = CDbl(locContainerRelatorio3.FieldByName("VlArrecadado").AsCurrency / locvlAcumulado3 * 100)
                        End If
                        '
                        supMontaLinha(locLinha, Format6(locPercReceita, "##0.000000"), 10, "D", 106)

                        locPercMedio = locPercMedio + locPercReceita

                        locContainerRelatorio3.MoveNext()
                    End If
                    '
                    locPercMedio = locPercMedio / 3
                    '
                    supMontaLinha(locLinha, Format6(locPercMedio, "##0.000000"), 10, "D", 120)
                    locPercenMedio(locContador) = locPercMedio

                    locContador += 1

                    supImprimeLinha(locLinha, "")
                    '
                    locPercMedio = 0
                Loop
            End If
        End If
        '
        ' Imprime a linha de Total
        '
        supImprimeLinha("", "")
        ' Total line: each year's total is printed with a fixed 100% share, and the index column
        ' is also printed as 100.
        supMontaLinha(locLinha, "Total", 5, "E", 3)
        '
        ' Coluna de Ano - 3
        '
        If optArrecadacaoAcumulada(1).Value Then
            supMontaLinha(locLinha, Format6(locvlAcumulado1, "######,###,###,##0.00"), 21, "D", 13)
            supMontaLinha(locLinha, "100,000000", 10, "D", 36)
            '
            ' Coluna de Ano - 2
            '
            supMontaLinha(locLinha, Format6(locvlAcumulado2, "######,###,###,##0.00"), 21, "D", 47)
            supMontaLinha(locLinha, "100,000000", 10, "D", 71)
        End If
        '
        ' Coluna de Ano - 1
        '
        supMontaLinha(locLinha, Format6(locvlAcumulado3, "######,###,###,##0.00"), 21, "D", 83)
        supMontaLinha(locLinha, "100,000000", 10, "D", 106)
        '
        supMontaLinha(locLinha, "100,000000", 10, "D", 120)
        supImprimeLinha(locLinha, "")
        '
        supImprimeLinha("", "")
        '
        supImprimeLinha("", "")

        ' Header for the current-year section, with the year from locAnoMvto centered between
        ' dashes.
        supMontaLinha(locLinha, "----------------- Receita do Exercicio de", 41, "E", 51)
        supMontaLinha(locLinha, CStr(locAnoMvto), 4, "D", 93)
        supMontaLinha(locLinha, "------------------", 18, "E", 98)
        supImprimeLinha(locLinha, "")

        supImprimeLinha("                                                             Prevista             Arrecadada              Diferença", "")
        '
        supImprimeLinha("", "")

        ' locvlAcumulado1 is overwritten with the predicted revenue only after the Ano - 3 total
        ' was printed above. ImprimeReceitaExercicio depends on this value.
        locvlAcumulado1 = snpRelatorio.Item("ReceitaPrevista").Value
        '
        ImprimeReceitaExercicio()

        Dim locPeriodoInicio, locPeriodoFim As Date
        ' The period runs from the first day of the start month in glbExercicio to the last day of
        ' that month.
        locPeriodoInicio = CDate6("01/" & mskdtMesInicial.Text & "/" & glbExercicio)
        locPeriodoFim = fugRetornaUltimoDiaMes(locPeriodoInicio)
        '
        If Not fugImprimeInformacaoAdicionalRelatorio(locUnidadeGestora, loccdRelatorio, enuTipoSaidaRelatorio.enuTexto, locPeriodoInicio, locPeriodoFim) Then
            Call ImprimeComentarioFinal()
        End If
        Call ImprimeRodapeRelatorioRel()
        Call supFinalizaRelatorio()

    End Sub

    ''' <summary>
    ''' On unload the form is hidden, and its lookup helper and record containers are released by
    ''' setting them to Nothing.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload

        'VB6 Code: Hide
        Me.Hide()

        clsGrupoUnidadeGestora = Nothing
        locContainerRelatorio1 = Nothing
        locContainerRelatorio2 = Nothing
        locContainerRelatorio3 = Nothing
        locContFonteRecurso = Nothing
        locContFonteRecursoRateio = Nothing
        locFonteRecursoExcessoArrecadacao = Nothing
        locContainersnpRelatorio = Nothing

    End Sub

    ''' <summary>
    ''' Opens the lookup of management units of every type, with no extra filter.
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        '
        'Chamar tabela de consulta
        clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")
    End Sub

    ''' <summary>
    ''' After the unit code passes validation, a user limited to one unit (permission other than
    ''' 9999) is sent back to the field if a different code was typed.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas) Then
            If glbPermissaoUG <> 9999 Then
                If Val(mskcdUG.Text) <> glbPermissaoUG Then
                    supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
                    supVoltaCampo(mskcdUG)
                Else
                    Exit Sub
                End If
            End If
        End If
    End Sub

    Private Sub mskCodigoAplicacaoGrupo_ButtonClick() Handles mskCodigoAplicacaoGrupo.ButtonClick

        ' The lookup is driven by globals: connection, title, table, fields, SQL and column layout
        ' are set here and then read by sugConsultaTabela.
        glbConnect = glbDatabaseMvtoODBC.Connect
        If glbUsaAudesp Then
            glbTituloConsulta = "Código de Aplicação"
        Else
            glbTituloConsulta = "Detalhamento da Fonte de Recursos"
        End If
        glbNomeTabela = "CodigoAplicacao"
        ' In Audesp mode the lookup adds the idAplicacao type column, widens the column layout and
        ' sets the lookup form width to 8000.
        If glbUsaAudesp Then
            glbCampo = "cdAplicacao idAplicacao nmAplicacao"
            glbRetorno = "cdAplicacao nmAplicacao"
            glbSQL = "SELECT cdAplicacao, idAplicacao, nmAplicacao "
            glbSQL = glbSQL & "FROM CodigoAplicacao "
            ' An optional filter in glbWhere is inserted before the ORDER BY clause.
            If glbWhere <> "" Then
                glbSQL = glbSQL & "WHERE " & glbWhere & " "
            End If
            glbSQL = glbSQL & "ORDER BY cdAplicacao"
            glbNomeColunas = "[Código] [Tipo] [Descrição]"
            glbTamanhoColunas = "10 4 52"
            frmConsultaTabela.Width = 8000

        Else
            glbCampo = "cdAplicacao nmAplicacao"
            glbRetorno = "cdAplicacao nmAplicacao"
            glbSQL = "SELECT cdAplicacao, nmAplicacao "
            glbSQL = glbSQL & "FROM CodigoAplicacao "
            If glbWhere <> "" Then
                glbSQL = glbSQL & "WHERE " & glbWhere & " "
            End If
            glbSQL = glbSQL & "ORDER BY cdAplicacao"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "7 52"
        End If
        '
        Call sugConsultaTabela(glbSQL)
        ' glbRetorno lists the code then the name, so the two supRetiraRetorno calls return them
        ' in that order.
        If glbItemSelect <> "" Then
            mskCodigoAplicacaoGrupo.Text = supRetiraRetorno()
            lblDsCodigoAplicacao.Caption = supRetiraRetorno()
            '
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            supVoltaCampo(mskCodigoAplicacaoGrupo)
            '
            SendKeys("{TAB}")
        End If

    End Sub


    ''' <summary>
    ''' Resolves the typed value as either an application code or a code group and chooses the next
    ''' action from how many rows each query returns.
    ''' </summary>
    Private Sub mskCodigoAplicacaoGrupo_Leave() Handles mskCodigoAplicacaoGrupo.Leave
        Dim locSQL As String
        Dim rdoGrupoCodigoAplicacao As VBLibrary.DAORecordset
        Dim rdoCodigoAplicacao As VBLibrary.DAORecordset

        locSQL = ""
        ' OrElse keeps CDbl from running on an empty text. Empty or the "all" value both become
        ' the all-codes selection.
        If mskCodigoAplicacaoGrupo.Text = "" OrElse CDbl(mskCodigoAplicacaoGrupo.Text) = locTodasCodigoAplicacao Then
            mskCodigoAplicacaoGrupo.Text = locTodasCodigoAplicacao
            lblDsCodigoAplicacao.Caption = " Todas"
            ' The excess data is reloaded at Pesquisa only when a value was changed earlier.
            ' Otherwise the handler exits.
            If Not locValorExcessoAlterado Then Exit Sub
        Else
            If mskCodigoAplicacaoGrupo.Text <> "" Then
                '
                'Busca dados do código
                '
                locSQL = ""
                locSQL = locSQL & "  SELECT A.cdAplicacao  "
                locSQL = locSQL & "   ,'Cód. Aplicação' AS Origem  "
                locSQL = locSQL & "   ,A.idAplicacao  "
                locSQL = locSQL & "   ,A.nmAplicacao  "
                ' The code table lives in the exercise database, named from glbPrefixoSql, CPE and
                ' glbExercicio. The group table below lives in the PPA database.
                locSQL = locSQL & " FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.CodigoAplicacao A  "
                locSQL = locSQL & " WHERE A.cdAplicacao = " & mskCodigoAplicacaoGrupo.Text
                If Not supCreateRecordset(locSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Consulta, glbPlataforma, rdoCodigoAplicacao) Then
                    Exit Sub
                End If
                '
                'Busca dados do grupo
                '
                locSQL = ""
                ' The group query aliases its columns to cdAplicacao and nmAplicacao so both
                ' recordsets can be read with the same field names.
                locSQL = locSQL & " SELECT A.cdGrupoCodigoAplicacao cdAplicacao  "
                locSQL = locSQL & "   ,'Grupo' AS Origem  "
                locSQL = locSQL & "   ,0  "
                locSQL = locSQL & "   ,A.dsGrupoCodigoAplicacao nmAplicacao  "
                locSQL = locSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.PPAGrupoCodigoAplicacao A  "
                locSQL = locSQL & " WHERE A.cdGrupoCodigoAplicacao = " & mskCodigoAplicacaoGrupo.Text
                If Not supCreateRecordset(locSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Consulta, glbPlataforma, rdoGrupoCodigoAplicacao) Then
                    Exit Sub
                End If

                ' Exactly one code and no group: the field is filled and the change flag is set so
                ' later leaves reload data.
                If rdoCodigoAplicacao.RecordCount = 1 And rdoGrupoCodigoAplicacao.EOF Then
                    mskCodigoAplicacaoGrupo.Text = rdoCodigoAplicacao.Item("cdAplicacao").Value
                    lblDsCodigoAplicacao.Caption = rdoCodigoAplicacao.Item("nmAplicacao").Value
                    locValorExcessoAlterado = True
                Else
                    ' Several codes or several groups open the matching lookup. Matches in both
                    ' tables open the combined search.
                    If rdoCodigoAplicacao.RecordCount > 1 And rdoGrupoCodigoAplicacao.EOF Then
                        Call mskCodigoAplicacaoGrupo_ButtonClick()
                    Else
                        ' Exactly one group and no code: the field is filled from the group. The
                        ' change flag is not set in this case.
                        If rdoCodigoAplicacao.EOF And rdoGrupoCodigoAplicacao.RecordCount = 1 Then
                            mskCodigoAplicacaoGrupo.Text = rdoGrupoCodigoAplicacao.Item("cdAplicacao").Value
                            lblDsCodigoAplicacao.Caption = rdoGrupoCodigoAplicacao.Item("nmAplicacao").Value
                        Else
                            If rdoCodigoAplicacao.EOF And rdoGrupoCodigoAplicacao.RecordCount > 1 Then
                                Call btnGrupoCodigoAplicacao_Click()
                            Else
                                If rdoCodigoAplicacao.RecordCount >= 1 And rdoGrupoCodigoAplicacao.RecordCount >= 1 Then
                                    Call subPesquisaCodigoAplicacaoEGrupos()
                                Else
                                    ' Neither table matched: a message is shown, the caption is
                                    ' cleared and focus returns to the field.
                                    If rdoCodigoAplicacao.EOF And rdoGrupoCodigoAplicacao.EOF Then
                                        Call supSMsgBox("O código de aplicação informado não existe.", vbInformation)
                                        lblDsCodigoAplicacao.Caption = ""
                                        supVoltaCampo(mskCodigoAplicacaoGrupo)
                                        GoTo Finaliza
                                    End If
                                    GoTo Pesquisa
                                End If
                            End If
                        End If
                    End If
                    ' Every branch that reaches here ends at Finaliza, so the excess data is not
                    ' reloaded on these paths.
                    locAplicacaoFocusEnded = mskFonteRecursoGrupo.Text
Finaliza:
                    ' Both recordsets are released before leaving, on both the not-found path and
                    ' the resolved paths.
                    rdoCodigoAplicacao = Nothing
                    rdoGrupoCodigoAplicacao = Nothing
                    Exit Sub
                End If
            Else
                GoTo Pesquisa
            End If
        End If
Pesquisa:
        Call subCarregarExcessoArrecadacaoGeral()

    End Sub

    Private Sub mskDtMesInicial_Leave() Handles mskdtMesInicial.Leave

        ' The start month must pass validation and be filled. It is then rejected when above 12 or
        ' after the month of glbDtMovimento.
        mskdtMesInicial.Text = mskdtMesInicial.Text
        If supValidaCampo(mskdtMesInicial) Then
            If supCampoPreenchido(mskdtMesInicial) Then

                If Val(mskdtMesInicial.Text) > 12 Then
                    supSMsgBox("M1604 - Mês Inválido.", vbExclamation)
                    supVoltaCampo(mskdtMesInicial)
                    Exit Sub
                End If

                If Val(mskdtMesInicial.Text) > Month(glbDtMovimento) Then
                    supSMsgBox("M1626 - Mês maior que mês de movimento.", vbExclamation)
                    supVoltaCampo(mskdtMesInicial)
                    Exit Sub
                End If

                ' The caption shows the month name and the year of glbDtMovimento, separated by a
                ' slash.
                lblDsMesExtenso.Caption = Trim(funMesExtenso(CShort(Val(mskdtMesInicial.Text)))) & "/" & Year(glbDtMovimento)
                '
                If locAutomatico = "S" Then
                    locValorExcessoAlterado = True
                    funCarregarExcessoArrecadacao(True, EnumTipoSQL.EnumParaCampo)
                End If
            End If
        End If

    End Sub

End Class
