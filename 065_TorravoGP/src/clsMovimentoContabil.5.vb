' Builds and runs SQL against the work tables used to generate accounting movements from payroll
' data. It also drives the staged load of the main work table, the "ficha work". Every method
' writes its statement into the shared glbSQL string and runs it through supCreateRecordset on the
' company database. CarregaFichaWork calls the load steps in a fixed order and refreshes the PMsg
' control between stages. When a critique blocks, it sets locInterrompe and returns, so callers
' must check that flag.
Imports GARMETIX.GP
Imports GARMETIX.GP.Utils
Imports GARMETIX.GP.AcessoDados
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods


Partial Public Class clsMovimentoContabil



    ''' <summary>
    ''' Has no Where clause, so every row of the given table gets its current cdLocalContabil copied
    ''' into cdLocalContabilTemp.
    ''' </summary>
    Private Sub subSalvaLocalContabil(parTabelaWorkFicha As String)

        glbSQL = ""
        glbSQL = glbSQL & "Update " & parTabelaWorkFicha
        glbSQL = glbSQL & " set cdLocalContabilTemp = cdLocalContabil"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_Only, glbPlataforma) Then

        End If

    End Sub

    ''' <summary>
    ''' Touches only rows that have a retention verba (cdverbaretencao &gt; 0). For each one, it
    ''' looks in the same table for a row with the same matricula, contract and accounting location
    ''' whose verba and expense type equal the retention verba and retention expense type. It then
    ''' takes that row's economic category.
    ''' </summary>
    Private Sub subAtualizaCategoriaEconomicaVerbaRetencao(ByVal parTabelaWorkFicha As String)

        glbSQL = ""
        glbSQL = glbSQL & "Update " & parTabelaWorkFicha

        glbSQL = glbSQL & " set " & parTabelaWorkFicha & ".cdCategoriaRetencao = "
        glbSQL = glbSQL & " Coalesce(( select top 1 cdCategoriaEconomica"
        glbSQL = glbSQL & "    from " & parTabelaWorkFicha & " w"
        glbSQL = glbSQL & "    Where w.cdMatricula = " & parTabelaWorkFicha & ".cdMatricula"
        glbSQL = glbSQL & "    and w.sqcontrato = " & parTabelaWorkFicha & ".sqcontrato"
        glbSQL = glbSQL & "    and w.cdlocalcontabil = " & parTabelaWorkFicha & ".cdlocalcontabil"
        glbSQL = glbSQL & "    and w.cdVerba  = " & parTabelaWorkFicha & ".cdverbaretencao"
        glbSQL = glbSQL & "    and w.cdtipodespesa = " & parTabelaWorkFicha & ".cdtipodespesaretencao"
        ' Coalesce keeps the existing cdCategoriaRetencao when no matching row exists. Top 1 has
        ' no Order By, so if several rows match, this query does not fix which one supplies the
        ' category.
        glbSQL = glbSQL & " ), " & parTabelaWorkFicha & ".cdCategoriaRetencao) where " & parTabelaWorkFicha & ".cdverbaretencao > 0"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_Only, glbPlataforma) Then

        End If

    End Sub

    ''' <summary>
    ''' Sets every null campoNivel20 to zero, so later SQL on this column finds a number instead of
    ''' null.
    ''' </summary>
    Private Sub AtualizaNivel20(ByVal parnmTabela As String)

        glbSQL = "update " & parnmTabela
        glbSQL = glbSQL & " set campoNivel20 = 0 "
        glbSQL = glbSQL & "  where campoNivel20 IS NULL "

        If Not supCreateRecordset(glbSQL,
                          0,
                          glbDataBaseEmpresa,
                          glbDatabaseEmpresaODBC,
                          TipoRecordset.Forward_Only,
                          glbPlataforma) Then

        End If
    End Sub


    Private Sub CarregaFichaWork(ByVal locTabelaWorkFicha As String, ByVal locTabelaWorkFichaSqlFuncionarios As String, ByVal PTipoIntegracao As Short, ByVal PtpCalculo As Short, ByVal PsqHabilitacao As Short, ByVal PDtDe As String, ByVal PDtAte As String, ByVal PCompet As Object, ByVal PFolha As Boolean, ByVal PMsg As Object, dadosSelecaoFuncionario As Seleciona)
        PMsg.Text = "Selecionando Verbas..."
        PMsg.Refresh()
        DoEvents6()

        SelecionaVerbas()

        VerificaIndicadorFuncional()


        PMsg.Text = "Selecionando Funcionários..."
        PMsg.Refresh()
        DoEvents6()

        ' Must run before SqlFichaWork and the later loads, which run after it in this sequence.
        loccdVerbaVencimentoLiquido = funLeituraVerbaLiquidoIC(PtpCalculo)

        SqlFichaWork(dadosSelecaoFuncionario)

        CriaCamposFichaWork()

        PMsg.Text = "Carregando Indicador Funcional..."
        PMsg.Refresh()
        DoEvents6()

        CarregaIndicadorFuncional(dadosSelecaoFuncionario)


        CarregaReferencia()


        PMsg.Text = "Carregando Categoria Econômica..."
        PMsg.Refresh()
        DoEvents6()

        CarregaCategoriaEconomica()

        PMsg.Text = "Carregando Local Contábil..."
        PMsg.Refresh()
        DoEvents6()

        CarregaLocalContabil()

        ' Local contábil is the first load followed by a check of locinCriticaImpeditiva. A
        ' nonzero value stops the load before the type-45 records and retention verbas are
        ' processed.
        If locinCriticaImpeditiva <> 0 Then
            locInterrompe = True
            Exit Sub
        End If

        CarregaTipoRegistro45()


        ProcessaVerbasRetencaoFicha(PMsg, dadosSelecaoFuncionario)

        ' ProcessaVerbasRetencaoFicha receives the progress control and selection data.
        ' locInterrompe is checked right after it, so it is the only step here followed by that
        ' check.
        If locInterrompe Then
            Exit Sub
        End If

        PMsg.Text = "Críticas iniciais..."
        PMsg.Refresh()
        DoEvents6()


        ' The period passed runs from the first to the last day of the exercise month. The end
        ' date is the first of the next month minus one day; for month 4, that is day 30.
        If Not CriticasIniciais(locTabelaWorkFicha,
                             "01/" & Format6(locMesExercicio, "00", 0, 0) & "/" & locAnoExercicio,
                             CStr(DateAdd6("d",
                                     -1,
                                     DateAdd6("m",
                                             1,
                                             "01/" & Format6(locMesExercicio, "00", 0, 0) & "/" & locAnoExercicio))),
                             1,
                             CShort(locContainerICTipo.FieldByName("cdOrganogramaContabil").Value)) Then
            locInterrompe = True
            Exit Sub
        End If

        ' CriticasIniciais can return True and still leave an impeditive critique recorded, so the
        ' flag is checked again.
        If locinCriticaImpeditiva <> 0 Then
            locInterrompe = True
            Exit Sub
        End If

        PMsg.Text = "Carregando Credor do Beneficiário..."
        PMsg.Refresh()
        DoEvents6()

        CarregaCredorBeneficiario()


        CarregaDespesasOrcamentoContasContabeis(PMsg, dadosSelecaoFuncionario)

        ' This is the last step, so on failure it only sets locInterrompe; there is nothing left
        ' to skip.
        If Not CriticasContasContabeis(locTabelaWorkFicha,
                             "01/" & Format6(locMesExercicio, "00", 0, 0) & "/" & locAnoExercicio,
                             CStr(DateAdd6("d",
                                     -1,
                                     DateAdd6("m",
                                             1,
                                             "01/" & Format6(locMesExercicio, "00", 0, 0) & "/" & locAnoExercicio))),
                             1,
                             CShort(locContainerICTipo.FieldByName("cdOrganogramaContabil").Value), dadosSelecaoFuncionario) Then
            locInterrompe = True
        End If

    End Sub


    ''' <summary>
    ''' Runs once per indicator code, starting at index 1 of locCdIndicadorContabil. Each pass
    ''' builds a temporary indicator table, copies its sequence into the ficha work and drops the
    ''' table.
    ''' </summary>
    Private Sub CarregaIndicadorFuncional(dadosSelecaoFuncionario As Seleciona)
        Dim I As Short

        ' Clears locCampoIndicador before the loop.
        ReDim locCampoIndicador(4, 0)
        For I = 1 To UBound6(locCdIndicadorContabil, 1)

            ' Builds the name from the timer's seconds and the user codes. Each pass drops its
            ' table before the next pass starts, so two passes that get the same second do not
            ' clash.
            LocNmTabelaIndicador = "WorkC" & Format6(Timer6(), "000000", 0, 0) & CStr(glbCdUsuario) & CStr(glbNrUsuario)
            'Select para retornar o valor do desconto ou provento para o indicador funcional
            glbSQL = funSQLSelecao(locTabelaWorkFichaSqlFuncionarios, dadosSelecaoFuncionario)
            If locTabelaWorkFichaSqlFuncionarios <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWorkFichaSqlFuncionarios, glbSQL)
            End If


            ' A True result from GeraMovimentoIndicador ends the whole method, and any later
            ' indicators are skipped.
            If GeraMovimentoIndicador(glbSQL, LocNmTabelaIndicador, locTabelaWorkFichaSqlFuncionarios, locCdIndicadorContabil(I), True, dadosSelecaoFuncionario.dtDe, dadosSelecaoFuncionario.dtAte) Then
                Exit Sub
            End If

            'Atualizando a Ficha Work com o Indicador Funcional
            glbSQL = "UPDATE " & locTabelaWorkFicha
            ' Joins on matricula and contract. Because every pass writes the same column, a row
            ' matched by several indicators keeps the sequence from the last one.
            glbSQL = glbSQL & " set nrSequenciaIndicador = " & LocNmTabelaIndicador & ".nrSequencia"
            glbSQL = glbSQL & " from " & locTabelaWorkFicha & ", " & LocNmTabelaIndicador
            glbSQL = glbSQL & " where " & LocNmTabelaIndicador & ".cdMatricula =" & locTabelaWorkFicha & ".cdMatricula"
            glbSQL = glbSQL & "   and " & LocNmTabelaIndicador & ".sqContrato =" & locTabelaWorkFicha & ".sqContrato"
            glbSQL = glbSQL & "   and cdIndicador =" & locCdIndicadorContabil(I)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_Only, glbPlataforma) Then
                Exit Sub
            End If

            'atualizando o campo nulo com zero
            glbSQL = "UPDATE " & locTabelaWorkFicha
            ' After the first pass, no row is null any more. Later passes only overwrite the rows
            ' they match.
            glbSQL = glbSQL & " set nrSequenciaIndicador = 0 where nrSequenciaIndicador is null"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_Only, glbPlataforma) Then
                Exit Sub
            End If

            'Elimina a tabela work do indicador funcional
            glbSQL = "Drop Table " & LocNmTabelaIndicador
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_Only, glbPlataforma) Then
                Exit Sub
            End If

        Next I

    End Sub

End Class
