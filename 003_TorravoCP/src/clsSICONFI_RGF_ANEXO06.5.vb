' Builds the credit operations block of the report worksheet. It totals internal and external
' credit operations and revenue anticipation operations, then writes each total with its share of
' the RCL, followed by the two Senate limit rows. For recent years the totals come from
' funCalculaValorOperacao. Otherwise they come from queries over revenue balances, budget,
' refinancing and accounting balance tables, run through the shared glbSQL and snpRelatorio. Rows
' are written at the class-wide cursor locLinhaXLS, which must already point at the first free
' row. The class values locValor, locMascaraXLS, locVlReceitaAnt and locVlReceitaAtu must be set
' before the call.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class clsSICONFI_RGF_ANEXO06

    ''' <summary>
    ''' Exits without writing any cell if either query cannot be opened. A cancelled report only
    ''' cuts the reading loops short, and the block is still written with the partial totals.
    ''' </summary>
    Public Sub ImprimeOperacoesCredito()
        ' Only indexes 1 to 3 are used. Slots 1 and 2 are summed for the first row, with slot 1
        ' taking category 211 and slot 2 every other category returned. Slot 3 feeds the revenue
        ' anticipation row.
        Dim locValoresOperacao(3) As Decimal
        ' Indexes 1 and 2 hold the percentages for the two limit rows, and index 0 is unused.
        Dim locValoresLimite(2) As Decimal

        'Inicializa Arrays
        For locContador = 1 To 3
            locValoresOperacao(locContador) = 0
        Next locContador
        'Calcula Valores de Operacoes de Credito
        If (Year(VariaveisGlobais.glbDtMovimento) >= 2009 AndAlso glbUFPrefeitura = "PR") OrElse (Year(VariaveisGlobais.glbDtMovimento) >= 2010) Then
            locValoresOperacao(1) = funCalculaValorOperacao(False)
            locValoresOperacao(3) = funCalculaValorOperacao(True)
        Else
            'Operações de Crédito Internas e Externas
            glbSQL = "SELECT 1 as Tipo, cdCategoriaNivel1 & cdCategoriaNivel2 & cdCategoriaNivel3 as Categoria, SUM(VlReceitaArrecadada) AS SomaReceitaArrecadada "
            glbSQL = glbSQL & "FROM SaldoReceita, Receita "
            glbSQL = glbSQL & "WHERE Receita.cdCategoriaNivel1 = 2 And Receita.cdCategoriaNivel2 = 1 And (Receita.cdCategoriaNivel3 = 1 OR Receita.cdCategoriaNivel3 = 2) "
            glbSQL = glbSQL & "And SaldoReceita.dtMesMovimento <= " & Val(glfDtMesFinal) & " "
            glbSQL = glbSQL & "AND SaldoReceita.cdReceita = Receita.cdReceita "
            glbSQL = glbSQL & "GROUP BY cdCategoriaNivel1 & cdCategoriaNivel2 & cdCategoriaNivel3 "
            ' Adds the amounts realized in the budget balance table for the current year, up to
            ' the final month, for entity codes below 100.
            glbSQL = glbSQL & "UNION ALL SELECT 1 as Tipo, MID(cdCategoriaEconomica,1,3) as Categoria, SUM(vlRealizado) AS SomaReceitaArrecadada "
            glbSQL = glbSQL & "FROM RelLRFBalancoOrcamentario "
            glbSQL = glbSQL & "WHERE (dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " AND dtMes <= " & Val(glfDtMesFinal) & ")"
            glbSQL = glbSQL & " AND (MID(cdCategoriaEconomica,1,3) = 211 OR MID(cdCategoriaEconomica,1,3) = 212)"
            glbSQL = glbSQL & " AND cdCategoriaEconomica <> 0"
            glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100"
            glbSQL = glbSQL & " GROUP BY MID(cdCategoriaEconomica,1,3)"

            '-------- Calcula valores do Refinanciamento de Dívida
            glbSQL = glbSQL & " UNION ALL SELECT 2 as Tipo, MID(cdCategoriaEconomica,1,3) as Categoria, SUM(vlRealizado) AS SomaReceitaArrecadada "
            glbSQL = glbSQL & "FROM RelLRFRefinanciamentoDivida"
            glbSQL = glbSQL & " WHERE dtMes <= " & Val(glfDtMesFinal)
            glbSQL = glbSQL & " AND (MID(cdCategoriaEconomica,1,3) = 211 OR MID(cdCategoriaEconomica,1,3) = 212)"
            glbSQL = glbSQL & " GROUP BY MID(cdCategoriaEconomica,1,3)"

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma, snpRelatorio) Then Exit Sub

            Do While snpRelatorio.EOF = False
                ' Cancelling stops reading but not printing, so the block is still written with
                ' what was summed so far.
                If glbRelatorioCancelado Then Exit Do
                ' Null sums count as zero. Example: rows (211, Tipo 1, 500), (211, Tipo 2, 200)
                ' and (212, Tipo 1, 300) leave slot 1 at 300 and slot 2 at 300.
                If snpRelatorio("categoria").Value = 211 Then
                    If snpRelatorio("Tipo").Value = 1 Then
                        locValoresOperacao(1) += If(IsNull(snpRelatorio("SomaReceitaArrecadada").Value), 0, snpRelatorio("SomaReceitaArrecadada").Value)
                    Else
                        locValoresOperacao(1) -= If(IsNull(snpRelatorio("SomaReceitaArrecadada").Value), 0, snpRelatorio("SomaReceitaArrecadada").Value)
                    End If
                Else
                    If snpRelatorio("Tipo").Value = 1 Then
                        locValoresOperacao(2) += If(IsNull(snpRelatorio("SomaReceitaArrecadada").Value), 0, snpRelatorio("SomaReceitaArrecadada").Value)
                    Else
                        locValoresOperacao(2) -= If(IsNull(snpRelatorio("SomaReceitaArrecadada").Value), 0, snpRelatorio("SomaReceitaArrecadada").Value)
                    End If
                End If
                snpRelatorio.MoveNext()
            Loop

            ' Must close before the same snpRelatorio is reopened by the next query.
            snpRelatorio.Close()

            ' The revenue anticipation total has two parts. The first is credit minus debit of the
            ' accounting accounts mapped to cdConta 3, up to the final month. The second is the
            ' month value stored for cdConta 3 rows that have no account (cdContaContabil = 0).
            ' Each returned row is added into slot 3.
            glbSQL = "SELECT SUM(vlCredito - vlDebito) AS SomaReceitaArrecadada "
            glbSQL = glbSQL & "FROM SaldoContaContabil, RelLRFGestaoFiscalValor "
            glbSQL = glbSQL & "WHERE SaldoContaContabil.dtMesMovimento <= " & Val(glfDtMesFinal)
            glbSQL = glbSQL & " AND SaldoContaContabil.cdContaContabil = RelLRFGestaoFiscalValor.cdContaContabil"
            glbSQL = glbSQL & " AND RelLRFGestaoFiscalValor.cdConta = 3 AND RelLRFGestaoFiscalValor.cdContaContabil > 0"
            glbSQL = glbSQL & "UNION SELECT SUM(vlMes) AS SomaReceitaArrecadada "
            glbSQL = glbSQL & "FROM RelLRFGestaoFiscalValor "
            glbSQL = glbSQL & "WHERE (dtAno = " & Year(VariaveisGlobais.glbDtMovimento) & " AND dtMes = " & Val(glfDtMesFinal) & ")"
            glbSQL = glbSQL & " AND cdConta = 3 AND cdContaContabil = 0"

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma, snpRelatorio) Then Exit Sub

            Do While snpRelatorio.EOF = False
                If glbRelatorioCancelado Then Exit Do
                locValoresOperacao(3) += If(IsNull(snpRelatorio("SomaReceitaArrecadada").Value), 0, snpRelatorio("SomaReceitaArrecadada").Value)
                snpRelatorio.MoveNext()
            Loop

            snpRelatorio.Close()
        End If

        '------------------------- Imprime Cabecalho ------------------------------------------
        subXLSImprimeCelula("OPERAÇÕES DE CRÉDITO", locLinhaXLS, 1, "C", 8, XL_ESTILO.Negrito, "", enuIndiceCores.Automatica, enuIndiceCores.Branco, "", XL_FORMATO.Geral, "", False, 0, "")
        subXLSImprimeCelula("VALOR", locLinhaXLS, 2, "C", 8, XL_ESTILO.Negrito, "", enuIndiceCores.Automatica, enuIndiceCores.Branco, "", XL_FORMATO.Geral, "", False, 0, "")
        subXLSImprimeCelula("% SOBRE A RCL", locLinhaXLS, 3, "C", 8, XL_ESTILO.Negrito, "", enuIndiceCores.Automatica, enuIndiceCores.Branco, "", XL_FORMATO.Geral, "", False, 0, "")

        subXLSPulaLinha(1, locLinhaXLS)

        ' Subtracting 1 targets the row just written, because subXLSPulaLinha has moved
        ' locLinhaXLS on. The header row gets top and bottom outer borders.
        supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 3, XL_BORDAEXTERNA.xlBorderTopo + XL_BORDAEXTERNA.xlBorderBaixo, 0, 0, XL_BORDAINTERNA.xlBorderTopoBaixo, 0, 0, enuIndiceCores.Automatica, enuIndiceCores.Automatica)

        '-------------------- Imprime Operações de Crédito  -----------------------------------
        subXLSImprimeCelula("Operações de Crédito Internas e Externas", locLinhaXLS, 1, "E", 8, XL_ESTILO.Normal, "", enuIndiceCores.Automatica, enuIndiceCores.Automatica, "", XL_FORMATO.Geral, "", False, 0, "90")
        ' Column 2 shows the amount divided by locValor and formatted with locMascaraXLS. With
        ' locValor 1000, for example, 1,500,000 is shown as 1500.
        subXLSImprimeCelula((locValoresOperacao(1) + locValoresOperacao(2)) / locValor, locLinhaXLS, 2, "D", 8, XL_ESTILO.Normal, "", enuIndiceCores.Automatica, enuIndiceCores.Automatica, "", locMascaraXLS, "", False, 0, "")

        ' Fetched here but only used in the limit rows further down.
        locValoresLimite(1) = FunRetornaPercentual(6)

        ' The zero check avoids a division by zero and prints a dash instead. Example: 1,200,000
        ' of operations over an RCL of 10,000,000 prints 12.00.
        If (locVlReceitaAnt + locVlReceitaAtu) <> 0 Then
            subXLSImprimeCelula((locValoresOperacao(1) + locValoresOperacao(2)) / (locVlReceitaAnt + locVlReceitaAtu) * 100, locLinhaXLS, 3, "D", 8, XL_ESTILO.Normal, "", enuIndiceCores.Automatica, enuIndiceCores.Automatica, "", XL_FORMATO.Numero2Decimais, "", False, 0, "")
        Else
            subXLSImprimeCelula("-", locLinhaXLS, 3, "C", 8, XL_ESTILO.Normal, "", enuIndiceCores.Automatica, enuIndiceCores.Automatica, "", XL_FORMATO.Geral, "", False, 0, "")
        End If

        subXLSPulaLinha(1, locLinhaXLS)

        supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 3, XL_BORDAEXTERNA.xlSemBordas, 0, 0, XL_BORDAINTERNA.xlBorderTopoBaixo, 0, 0, enuIndiceCores.Automatica, enuIndiceCores.Automatica)

        '------------------------- Imprime Operações de Crédito por Antecipação da Receita--------
        subXLSImprimeCelula("Operações de Crédito por Antecipação da Receita", locLinhaXLS, 1, "E", 8, XL_ESTILO.Normal, "", enuIndiceCores.Automatica, enuIndiceCores.Automatica, "", XL_FORMATO.Geral, "", False, 0, "100")
        ' Same scaling as the row above, applied to slot 3.
        subXLSImprimeCelula(locValoresOperacao(3) / locValor, locLinhaXLS, 2, "D", 8, XL_ESTILO.Normal, "", enuIndiceCores.Automatica, enuIndiceCores.Automatica, "", locMascaraXLS, "", False, 0, "")

        locValoresLimite(2) = FunRetornaPercentual(7)

        ' Same guard as above: an RCL of zero prints a dash in column 3.
        If (locVlReceitaAnt + locVlReceitaAtu) <> 0 Then
            subXLSImprimeCelula(locValoresOperacao(3) / (locVlReceitaAnt + locVlReceitaAtu) * 100, locLinhaXLS, 3, "D", 8, XL_ESTILO.Normal, "", enuIndiceCores.Automatica, enuIndiceCores.Automatica, "", XL_FORMATO.Numero2Decimais, "", False, 0, "")
        Else
            subXLSImprimeCelula("-", locLinhaXLS, 3, "C", 8, XL_ESTILO.Normal, "", enuIndiceCores.Automatica, enuIndiceCores.Automatica, "", XL_FORMATO.Geral, "", False, 0, "")
        End If

        subXLSPulaLinha(1, locLinhaXLS)

        supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 3, XL_BORDAEXTERNA.xlSemBordas, 0, 0, XL_BORDAINTERNA.xlBorderTopoBaixo, 0, 0, enuIndiceCores.Automatica, enuIndiceCores.Automatica)

        '------------------------- Imprime Limite Definido pelo Senado Federal -------------------
        subXLSImprimeCelula("Limite Definido pelo Senado Federal para Operações de", locLinhaXLS, 1, "E", 8, XL_ESTILO.Normal, "", enuIndiceCores.Automatica, enuIndiceCores.Automatica, "", XL_FORMATO.Geral, "", False, 0, "")
        subXLSPulaLinha(1, locLinhaXLS)
        supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 3, XL_BORDAEXTERNA.xlSemBordas, 0, 0, XL_BORDAINTERNA.xlBorderTopoBaixo, 0, 0, enuIndiceCores.Automatica, enuIndiceCores.Automatica)

        subXLSImprimeCelula("Crédito Internas e Externas", locLinhaXLS, 1, "E", 8, XL_ESTILO.Normal, "", enuIndiceCores.Automatica, enuIndiceCores.Automatica, "", XL_FORMATO.Geral, "", False, 0, "110")

        ' The limit amount is the RCL times the percentage over 100, and it stays zero when either
        ' is zero. Example: an RCL of 10,000,000 with 16 percent gives 1,600,000.
        locVlCalculo1 = 0
        If (locVlReceitaAnt + locVlReceitaAtu) <> 0 Then
            If locValoresLimite(1) <> 0 Then
                locVlCalculo1 = (locVlReceitaAnt + locVlReceitaAtu) * locValoresLimite(1) / 100
            End If
        End If

        subXLSImprimeCelula(locVlCalculo1 / locValor, locLinhaXLS, 2, "D", 8, XL_ESTILO.Normal, "", enuIndiceCores.Automatica, enuIndiceCores.Automatica, "", locMascaraXLS, "", False, 0, "")
        ' Column 3 shows the limit percentage itself rather than a ratio computed from the amount.
        subXLSImprimeCelula(locValoresLimite(1), locLinhaXLS, 3, "D", 8, XL_ESTILO.Normal, "", enuIndiceCores.Automatica, enuIndiceCores.Automatica, "", XL_FORMATO.Numero2Decimais, "", False, 0, "")

        subXLSPulaLinha(1, locLinhaXLS)

        supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 3, XL_BORDAEXTERNA.xlSemBordas, 0, 0, XL_BORDAINTERNA.xlBorderTopoBaixo, 0, 0, enuIndiceCores.Automatica, enuIndiceCores.Automatica)
        subXLSImprimeCelula("Limite Definido pelo Senado Federal para Operações de", locLinhaXLS, 1, "E", 8, XL_ESTILO.Normal, "", enuIndiceCores.Automatica, enuIndiceCores.Automatica, "", XL_FORMATO.Geral, "", False, 0, "")
        subXLSPulaLinha(1, locLinhaXLS)

        supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 3, XL_BORDAEXTERNA.xlSemBordas, 0, 0, XL_BORDAINTERNA.xlBorderTopoBaixo, 0, 0, enuIndiceCores.Automatica, enuIndiceCores.Automatica)
        subXLSImprimeCelula("Crédito por Antecipação da Receita", locLinhaXLS, 1, "E", 8, XL_ESTILO.Normal, "", enuIndiceCores.Automatica, enuIndiceCores.Automatica, "", XL_FORMATO.Geral, "", False, 0, "120")
        ' Reset so the amount from the previous limit row cannot carry over when the guards below
        ' skip the calculation.
        locVlCalculo1 = 0
        If (locVlReceitaAnt + locVlReceitaAtu) <> 0 Then
            If locValoresLimite(2) <> 0 Then
                locVlCalculo1 = (locVlReceitaAnt + locVlReceitaAtu) * locValoresLimite(2) / 100
            End If
        End If
        subXLSImprimeCelula(locVlCalculo1 / locValor, locLinhaXLS, 2, "D", 8, XL_ESTILO.Normal, "", enuIndiceCores.Automatica, enuIndiceCores.Automatica, "", locMascaraXLS, "", False, 0, "")
        subXLSImprimeCelula(locValoresLimite(2), locLinhaXLS, 3, "D", 8, XL_ESTILO.Normal, "", enuIndiceCores.Automatica, enuIndiceCores.Automatica, "", XL_FORMATO.Numero2Decimais, "", False, 0, "")

        subXLSPulaLinha(1, locLinhaXLS)

        ' The last row gets a bottom outer border, closing the block.
        supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS - 1, 3, XL_BORDAEXTERNA.xlBorderBaixo, 0, 0, XL_BORDAINTERNA.xlBorderTopoBaixo, 0, 0, enuIndiceCores.Automatica, enuIndiceCores.Automatica)
    End Sub
End Class
