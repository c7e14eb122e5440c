' Builds the rows of a report table, one row per enumLinhasRelatorio value, each row holding an
' amount for the previous year, the previous bimester and the current bimester.
' InicializaVariaveis stores the unit, RPPS and month-range filters and prepares glfRelatorio.
' CarregarDados then fills glfRelatorio in a fixed order: it copies debt figures from
' clsSICONFI_RGF_ANEXO02, runs its own queries for privatization revenue and recognized
' liabilities, and derives the fiscal-debt and nominal-result rows from rows already inserted. The
' XLS methods read the finished rows back from glfRelatorio through funRetornaValorCalculado and
' write them to the sheet.
#Region "Imports"

Imports System.Runtime.InteropServices
Imports VBLibrary
Imports SULibrary
Imports CP.Constantes
Imports CP.SQL

#End Region

Partial Public Class clsSICONFI_RREO_ANEXO05

#Region "Variáveis"
    'Variáveis de Inicialização

    'Variáveis Auxiliares para geração do Relatório

    'Variáveis de Geração do Relatório
#End Region

#Region " Subs e Funções Privadas "
    ''' <summary>
    ''' Appends a single row keyed by the line code, which is stored as text, so later lookups
    ''' through funRetornaValorCalculado must use the same code. Every value that CarregarDados
    ''' produces reaches glfRelatorio through this method.
    ''' </summary>
    Private Sub subInsereLinhaContainer(parLinha As enumLinhasRelatorio,
                                        parvlAnoAnterior As Decimal,
                                        parvlBimestreAnterior As Decimal,
                                        parvlBimestreAtual As Decimal)
        glfRelatorio.Insert()
        glfRelatorio.FieldByName("nrLinha").AsString = parLinha
        glfRelatorio.FieldByName("vlAnoAnterior").AsCurrency = parvlAnoAnterior
        glfRelatorio.FieldByName("vlBimestreAnterior").AsCurrency = parvlBimestreAnterior
        glfRelatorio.FieldByName("vlBimestreAtual").AsCurrency = parvlBimestreAtual
    End Sub
#End Region

#Region "Métodos"
    ''' <summary>
    ''' CarregarDados reads the stored filters and glfRelatorio, so this method must be called
    ''' first.
    ''' </summary>
    Public Sub InicializaVariaveis(parCdUG As Int16,
                                   parUGRPPS As String,
                                   parMesInicial As Int16,
                                   parMesFinal As Int16)
        glfCdUG = parCdUG
        glfUGRPPS = parUGRPPS

        glfDtMesInicial = parMesInicial
        glfDtMesFinal = parMesFinal

        ' Runs only after the filter fields are set, in case subMontaContainer depends on them.
        subMontaContainer()
    End Sub

    ''' <summary>
    ''' Rows are inserted in dependency order. Later rows are computed by reading earlier rows back
    ''' from glfRelatorio, so reordering the inserts would break the derived rows.
    ''' </summary>
    Public Sub CarregarDados(Optional ByRef parRelatorioRecordSet As ADODB.Recordset = Nothing)
        Dim vlAnoAnterior As Decimal = 0
        Dim vlBimestreAnterior As Decimal = 0
        Dim vlBimestreAtual As Decimal = 0

        ' The debt rows are delegated to the RGF annex-02 rule object. It receives the same unit
        ' and month range, plus fixed flags and the current generation mode.
        Dim objRegra As New clsSICONFI_RGF_ANEXO02

        objRegra.InicializaVariaveis(glfCdUG, glfUGRPPS, glfDtMesInicial, glfDtMesFinal, False, True, glfGeracaoRelatorio)

        objRegra.CarregarDados()

        ' Column indexes 1, 2 and 3 on the rule object map to previous year, previous bimester and
        ' current bimester. This mapping holds for every row copied below.
        subInsereLinhaContainer(enumLinhasRelatorio.LINHA_DIVIDA_CONSOLIDADA,
                                objRegra(1),
                                objRegra(2),
                                objRegra(3))

        subInsereLinhaContainer(enumLinhasRelatorio.LINHA_DEDUCOES,
                                objRegra.ObterValorDeducoes(1),
                                objRegra.ObterValorDeducoes(2),
                                objRegra.ObterValorDeducoes(3))

        subInsereLinhaContainer(enumLinhasRelatorio.LINHA_DISPONIBILIDADE_CAIXA,
                                objRegra.ObterValorDisponibilidadeCaixa(1),
                                objRegra.ObterValorDisponibilidadeCaixa(2),
                                objRegra.ObterValorDisponibilidadeCaixa(3))

        subInsereLinhaContainer(enumLinhasRelatorio.LINHA_DISPONIBILIDADE_CAIXA_BRUTA,
                                objRegra.ObterValorDisponibilidadeCaixaBruta(1),
                                objRegra.ObterValorDisponibilidadeCaixaBruta(2),
                                objRegra.ObterValorDisponibilidadeCaixaBruta(3))

        subInsereLinhaContainer(enumLinhasRelatorio.LINHA_RESTOS_A_PAGAR,
                                objRegra.ObterValorRestosAPagar(1),
                                objRegra.ObterValorRestosAPagar(2),
                                objRegra.ObterValorRestosAPagar(3))

        subInsereLinhaContainer(enumLinhasRelatorio.LINHA_DEMAIS_HAVERES,
                                objRegra.ObterValorDemaisHaveresFinanceiros(1),
                                objRegra.ObterValorDemaisHaveresFinanceiros(2),
                                objRegra.ObterValorDemaisHaveresFinanceiros(3))

        subInsereLinhaContainer(enumLinhasRelatorio.LINHA_DIVIDA_CONSOLIDADA_LIQUIDA,
                               objRegra.ObterValorDividaConsolidadaLiquida(1),
                               objRegra.ObterValorDividaConsolidadaLiquida(2),
                               objRegra.ObterValorDividaConsolidadaLiquida(3))

        ' The previous-year balance comes from its own query. If that query returns no row, the
        ' value stays 0.
        Dim rstAux As DAORecordset = funSQLReceitaDePrivatizacoesDoExercicioAnteriro(glfCdUG)

        If Not rstAux.EOF Then
            vlAnoAnterior = rstAux("SaldoAnoAnterior").Value
        End If
        rstAux.Close()

        ' The previous-bimester and current-bimester values come from a second, period-based query
        ' that uses the same month range.
        rstAux = funSQLReceitaDePrivatizacoesPorPeriodo(glfDtMesInicial,
                                                    glfDtMesFinal,
                                                    glfCdUG)

        If Not rstAux.EOF Then
            vlBimestreAnterior = rstAux("BimestreAnterior").Value
            vlBimestreAtual = rstAux("NoBimestre").Value
        End If
        rstAux.Close()

        ' When the period starts in January, the previous-bimester column takes the previous-year
        ' balance instead of the query's value.
        If glfDtMesInicial = 1 Then
            vlBimestreAnterior = vlAnoAnterior
        End If

        subInsereLinhaContainer(enumLinhasRelatorio.LINHA_RECEITA_PRIVATIZACOES,
                           vlAnoAnterior,
                           vlBimestreAnterior,
                           vlBimestreAtual)

        ' The locals are reset so that an empty recognized-liabilities result produces a row of
        ' zeros, not leftover privatization values.
        vlAnoAnterior = 0
        vlBimestreAnterior = 0
        vlBimestreAtual = 0

        ' Every row from here on, and the recordset conversion, exists only when this query
        ' succeeds. On failure, the report stops after the privatization row.
        If supConsultaSQL(funSQLPassivoReconhecido(glfDtMesInicial,
                                              glfDtMesFinal,
                                              glfCdUG,
                                              glfUGRPPS),
                                              0, glbDatabaseMvtoODBC, rstAux) = True Then

            If Not rstAux.EOF Then
                vlAnoAnterior = rstAux("SaldoAnoAnterior").Value
                vlBimestreAnterior = rstAux("BimestreAnterior").Value
                vlBimestreAtual = rstAux("NoBimestre").Value
            End If

            subInsereLinhaContainer(enumLinhasRelatorio.LINHA_PASSIVOS_RECONHECIDOS,
                               vlAnoAnterior,
                               vlBimestreAnterior,
                               vlBimestreAtual)

            ' Net fiscal debt is computed per column as net consolidated debt plus privatization
            ' revenue minus recognized liabilities. For example, 1000 + 50 - 20 gives 1030. The
            ' three source rows must already be in glfRelatorio.
            vlAnoAnterior = funRetornaValorCalculado(glfRelatorio, "vlAnoAnterior", enumLinhasRelatorio.LINHA_DIVIDA_CONSOLIDADA_LIQUIDA) +
                            funRetornaValorCalculado(glfRelatorio, "vlAnoAnterior", enumLinhasRelatorio.LINHA_RECEITA_PRIVATIZACOES) -
                            funRetornaValorCalculado(glfRelatorio, "vlAnoAnterior", enumLinhasRelatorio.LINHA_PASSIVOS_RECONHECIDOS)
            vlBimestreAnterior = funRetornaValorCalculado(glfRelatorio, "vlBimestreAnterior", enumLinhasRelatorio.LINHA_DIVIDA_CONSOLIDADA_LIQUIDA) +
                            funRetornaValorCalculado(glfRelatorio, "vlBimestreAnterior", enumLinhasRelatorio.LINHA_RECEITA_PRIVATIZACOES) -
                            funRetornaValorCalculado(glfRelatorio, "vlBimestreAnterior", enumLinhasRelatorio.LINHA_PASSIVOS_RECONHECIDOS)
            vlBimestreAtual = funRetornaValorCalculado(glfRelatorio, "vlBimestreAtual", enumLinhasRelatorio.LINHA_DIVIDA_CONSOLIDADA_LIQUIDA) +
                            funRetornaValorCalculado(glfRelatorio, "vlBimestreAtual", enumLinhasRelatorio.LINHA_RECEITA_PRIVATIZACOES) -
                            funRetornaValorCalculado(glfRelatorio, "vlBimestreAtual", enumLinhasRelatorio.LINHA_PASSIVOS_RECONHECIDOS)

            subInsereLinhaContainer(enumLinhasRelatorio.LINHA_DIVIDA_FISCAL_LIQUIDA,
                               vlAnoAnterior,
                               vlBimestreAnterior,
                               vlBimestreAtual)

            ' The nominal result reuses the net fiscal debt row that was just inserted. Its first
            ' column is current minus previous bimester, and its second column is current minus
            ' previous year. With values 1000, 1200 and 1500, the row becomes 300, 500 and 0.
            vlAnoAnterior = funRetornaValorCalculado(glfRelatorio, "vlBimestreAtual", enumLinhasRelatorio.LINHA_DIVIDA_FISCAL_LIQUIDA) -
            funRetornaValorCalculado(glfRelatorio, "vlBimestreAnterior", enumLinhasRelatorio.LINHA_DIVIDA_FISCAL_LIQUIDA)
            vlBimestreAnterior = funRetornaValorCalculado(glfRelatorio, "vlBimestreAtual", enumLinhasRelatorio.LINHA_DIVIDA_FISCAL_LIQUIDA) -
            funRetornaValorCalculado(glfRelatorio, "vlAnoAnterior", enumLinhasRelatorio.LINHA_DIVIDA_FISCAL_LIQUIDA)
            ' The current-bimester column of the nominal result is always zero.
            vlBimestreAtual = 0

            subInsereLinhaContainer(enumLinhasRelatorio.LINHA_RESULTADO_NOMINAL,
                               vlAnoAnterior,
                               vlBimestreAnterior,
                               vlBimestreAtual)

            ' The reset keeps only the target value in the goal row, with the other two columns
            ' left at zero.
            vlAnoAnterior = 0
            vlBimestreAnterior = 0
            vlBimestreAtual = 0

            ' The nominal-result goal is read as a single value from the row with level 99. It is
            ' placed in the first column, or left at 0 if no row exists.
            If supConsultaSQL("SELECT vlMes FROM RelLRFResultadoNominal WHERE idNivel = 99", 0,
                                  glbDatabaseMvtoODBC, rstAux) = True Then
                If Not rstAux.EOF Then
                    vlAnoAnterior = rstAux("VlMes").Value
                End If
                rstAux.Close()

                subInsereLinhaContainer(enumLinhasRelatorio.LINHA_META_RESULTADO_NOMINAL,
                                        vlAnoAnterior,
                                        vlBimestreAnterior,
                                        vlBimestreAtual)

                objRegra = Nothing

                Dim objContainer As New clsContainerToADORecordSet

                ' The caller receives the converted table only when it passes a recordset
                ' variable. The ByRef argument is replaced with the conversion of glfRelatorio.
                If parRelatorioRecordSet IsNot Nothing Then
                    parRelatorioRecordSet = objContainer.Convert(glfRelatorio, False)
                End If

            End If


        End If
    End Sub
#End Region

#Region "Métodos Xls"
    ''' <summary>
    ''' In report-generation mode, this returns the printed label. Otherwise it returns the line's
    ''' numeric code as text, such as "10" for consolidated debt.
    ''' </summary>
    Private Function funDescricaoLinha(parLinha As enumLinhasRelatorio) As String
        Select Case parLinha
            Case enumLinhasRelatorio.LINHA_DIVIDA_CONSOLIDADA : Return If(glfGeracaoRelatorio, "DÍVIDA CONSOLIDADA (I)", 10)
            Case enumLinhasRelatorio.LINHA_DEDUCOES : Return If(glfGeracaoRelatorio, "DEDUÇÕES(II)", 20)
            Case enumLinhasRelatorio.LINHA_DISPONIBILIDADE_CAIXA : Return If(glfGeracaoRelatorio, "Disponibilidade de Caixa", 25)
            Case enumLinhasRelatorio.LINHA_DISPONIBILIDADE_CAIXA_BRUTA : Return If(glfGeracaoRelatorio, "      Disponibilidade de Caixa Bruta", 30)
            Case enumLinhasRelatorio.LINHA_RESTOS_A_PAGAR : Return If(glfGeracaoRelatorio, "      (-)Restos a Pagar Processados (Exceto Precatórios)", 50)
            Case enumLinhasRelatorio.LINHA_DEMAIS_HAVERES : Return If(glfGeracaoRelatorio, "Demais Haveres Financeiros", 40)
            Case enumLinhasRelatorio.LINHA_DIVIDA_CONSOLIDADA_LIQUIDA : Return If(glfGeracaoRelatorio, "DÍVIDA CONSOLIDADA LÍQUIDA(III)=(I-II)", 45)
            Case enumLinhasRelatorio.LINHA_RECEITA_PRIVATIZACOES : Return If(glfGeracaoRelatorio, "RECEITA DE PRIVATIZAÇÕES(IV)", 60)
            Case enumLinhasRelatorio.LINHA_PASSIVOS_RECONHECIDOS : Return If(glfGeracaoRelatorio, "PASSIVOS RECONHECIDOS(V)", 70)
            ' The net fiscal debt line returns its label in both modes.
            Case enumLinhasRelatorio.LINHA_DIVIDA_FISCAL_LIQUIDA : Return "DÍVIDA FISCAL LÍQUIDA(VI)=(III+IV-V)"
            ' Lines not listed, including the nominal result and its goal, return an empty
            ' description.
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Prints one report row at the current glfLinhaXLS and then advances to the next line. The
    ''' caller controls cell merging and borders for each row.
    ''' </summary>
    Private Sub subImprimeLinhaXLS(parLinha As enumLinhasRelatorio,
                                   Optional parAgrupaCelulas As Boolean = True,
                                   Optional parPoeBordas As Boolean = True)
        Dim vlNrLinha As String = parLinha
        Dim vlDsLinha As String = funDescricaoLinha(parLinha)

        ' With merging, the description starts at column 2 and columns 2 to 4 are merged. Without
        ' merging, it goes straight to column 3.
        subXLSImprimeCelula(vlDsLinha, glfLinhaXLS, If(parAgrupaCelulas, 2, 3), "E", glfFonteXLS)

        If parAgrupaCelulas Then subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 4, 0, False)

        ' Each amount is divided by glfMilhares before printing. If that divisor were 1000, a
        ' value of 2500000 would print as 2500. The three values go to columns 5, 6 and 7.
        subXLSImprimeCelula(funRetornaValorCalculado(glfRelatorio, "vlAnoAnterior", vlNrLinha) / glfMilhares, glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        subXLSImprimeCelula(funRetornaValorCalculado(glfRelatorio, "vlBimestreAnterior", vlNrLinha) / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
        subXLSImprimeCelula(funRetornaValorCalculado(glfRelatorio, "vlBimestreAtual", vlNrLinha) / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, , , , , , glfMascaraXLS)

        ' The borders below use glfLinhaXLS - 1 because the line counter has already moved past
        ' the printed row.
        subXLSPulaLinha(1, glfLinhaXLS)

        ' Borders cover columns 4 to 7 of the row that was just printed.
        If parPoeBordas Then subXLSPoeBordas(glfLinhaXLS - 1, 4, glfLinhaXLS - 1, 7)
    End Sub
#End Region

End Class
