' Finds the social-security management units for the previdential and the financial segregated
' mass, sums their realized revenues and liquidated expenses for the months glfDtMesInicial to
' glfDtMesFinal, and writes a summary block to the spreadsheet. Both functions first query
' UnidadeGestora rows with idRPPS = 'S' and store each unit code in the shared fields
' glfcdUGRPPSPrevidenciaria and glfcdUGRPPSFinanceira, which stay set after the call. They then
' sum the query results through clsContainer.SumWhere and print rows at the shared cursor
' locLinXLS, moving it down one row after each row is written. The 2017 variant prints one
' combined block. The 2018 variant prints a separate block for each plan and, from exercise 2019
' on, switches to the 2019 query builders of clsSICONFI_RREO_ANEXO04.
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports SULibrary
Imports Torravo.SICOWEB.GARMETIX.Financeira.Utils
Imports Torravo.SICOWEB.SU.SUFuncoes

Partial Public Class clsSICONFI_RREO_ANEXO14

    ''' <summary>
    ''' Produces the combined block, where both plans are added into one revenue and one expense
    ''' total. It returns -1 when the unit query succeeds and 0 otherwise; on 0 nothing is printed
    ''' and locLinXLS is left unchanged.
    ''' </summary>
    Private Function funRegimePrevidencia2017() As Short

        ' Both totals start at zero, so a missing unit or a false glfidRPPS still prints the rows,
        ' with zero values.
        Dim curReceita As Decimal = 0
        Dim curDespesa As Decimal = 0

        Dim rsClasseContabil As New clsContainer
        Dim classeSQL As New clsContainer

        funRegimePrevidencia2017 = 0

        ' -1 is the "no unit found" sentinel tested by the "> -1" checks below. Resetting it here
        ' keeps a code left by an earlier call from being reused.
        glfcdUGRPPSPrevidenciaria = -1
        glfcdUGRPPSFinanceira = -1

        glbSQL = "SELECT cdUnidadeGestora, idSegregacaoMassa FROM UnidadeGestora "
        glbSQL &= " WHERE idRPPS = 'S'"

        ' The recordset helper reports success as -1, matching the function's own return
        ' convention. All of the spreadsheet output sits inside this branch.
        If supCreateRecordset(glbSQL,
                              0,
                              glbDatabaseMvto,
                              glbDatabaseMvtoODBC,
                              TipoRecordset.RDD_DYNAMIC,
                              glbPlataforma) = -1 Then
            If Not glbSnapShot.EOF Then
                ' When several rows share a mass, the last row read wins. Administrative and
                ' active previdential rows both write the same field: rows (10, ATIVOS) then (12,
                ' ADMINISTRATIVOS) leave glfcdUGRPPSPrevidenciaria = 12.
                While Not glbSnapShot.EOF
                    If glbSnapShot("idSegregacaoMassa").Value = enumSegregacaoMassa.SEGREGACAO_MASSA_PREVIDENCIARIA_ADMINISTRATIVOS Or
                        glbSnapShot("idSegregacaoMassa").Value = enumSegregacaoMassa.SEGREGACAO_MASSA_PREVIDENCIARIA_ATIVOS Then
                        glfcdUGRPPSPrevidenciaria = glbSnapShot("cdUnidadeGestora").Value
                    ElseIf glbSnapShot("idSegregacaoMassa").Value = enumSegregacaoMassa.SEGREGACAO_MASSA_FINANCEIRA Then
                        glfcdUGRPPSFinanceira = glbSnapShot("cdUnidadeGestora").Value
                    End If
                    glbSnapShot.MoveNext()
                End While
                glbSnapShot.Close()

                ' glfidRPPS only gates the summing. When it is false the block below is still
                ' printed, with zero totals.
                If glfidRPPS Then
                    If glfcdUGRPPSPrevidenciaria > -1 Then
                        ' The first argument to fun2017_MontaSQLAnexo4RREO selects the query: 1
                        ' and 11 give revenues, 2 and 12 give expenses, one for each unit code.
                        ' The filter "1=1" makes SumWhere add every row.
                        rsClasseContabil.LoadFromContainer(fun2017_MontaSQLAnexo4RREO(1, glfcdUGRPPSPrevidenciaria, glfDtMesInicial, glfDtMesFinal), "", False)
                        curReceita = rsClasseContabil.SumWhere("vlReceitaArrecadadaLiquidaTotal", "1=1")
                    End If

                    If glfcdUGRPPSFinanceira > -1 Then
                        rsClasseContabil.LoadFromContainer(fun2017_MontaSQLAnexo4RREO(11, glfcdUGRPPSFinanceira, glfDtMesInicial, glfDtMesFinal), "", False)
                        ' The financial plan is added into the same total, so this variant reports
                        ' one figure: 1,000,000 from the previdential unit plus 500,000 from the
                        ' financial unit gives 1,500,000.
                        curReceita += rsClasseContabil.SumWhere("vlReceitaArrecadadaLiquidaTotal", "1=1")
                    End If

                    If glfcdUGRPPSPrevidenciaria > -1 Then
                        classeSQL.LoadFromContainer(fun2017_MontaSQLAnexo4RREO(2, glfcdUGRPPSPrevidenciaria, glfDtMesInicial, glfDtMesFinal), "", False)
                        ' Only liquidated expenses are summed into the expense total. The
                        ' financial plan is added on the next step in the same way as for revenue.
                        curDespesa = classeSQL.SumWhere("vlDespesasLiquidadasAtual", "1=1")
                    End If

                    If glfcdUGRPPSFinanceira > -1 Then
                        classeSQL.LoadFromContainer(fun2017_MontaSQLAnexo4RREO(12, glfcdUGRPPSFinanceira, glfDtMesInicial, glfDtMesFinal), "", False)
                        curDespesa += classeSQL.SumWhere("vlDespesasLiquidadasAtual", "1=1")
                    End If
                End If
            End If

            ' Draws an outer border across columns 1 to 7 of the current row, then advances the
            ' cursor so the header starts on a fresh row.
            supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, XL_BORDAEXTERNA.XL_CONTORNA, -4138, 0, XL_BORDAINTERNA.XL_NENHUMA, 0, 0, enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO)
            subXLSPulaLinha(1, locLinXLS)

            ' Header row: the title is merged over columns 1 to 3, and "Até o bimestre" is written
            ' at column 6 and shown merged over columns 4 to 7.
            subXLSImprimeCelula("RECEITAS E DESPESAS DOS REGIMES DE PREVIDÊNCIA", locLinXLS, 1, "C", 8, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_CINZA, "", XL_FORMATO.XL_GERAL, "", False, 0, "")
            subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3, 0, False)
            subXLSImprimeCelula("Até o bimestre", locLinXLS, 6, "C", 8, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_CINZA, "", XL_FORMATO.XL_GERAL, "", False, 0, "")
            subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7, 0, False)
            supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, XL_BORDAEXTERNA.XL_TRACEJADO, -4138, 0, XL_BORDAINTERNA.XL_FINO, -4138, 0, enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO)
            subXLSPulaLinha(1, locLinXLS)

            ' Section title row: only the label is printed, and columns 4 to 7 are merged empty so
            ' the grid stays aligned with the value rows.
            subXLSImprimeCelula("Regime Próprio de Previdência Social dos Servidores", locLinXLS, 1, "E", 8, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO, "", XL_FORMATO.XL_GERAL, "", False, 0, "250")
            subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3, 0, False)
            subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7, 0, False)
            supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, XL_BORDAEXTERNA.XL_NENHUMA, 0, 0, XL_BORDAINTERNA.XL_FINO, -4138, 0, enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO)
            subXLSPulaLinha(1, locLinXLS)

            subXLSImprimeCelula("Receitas Previdenciárias Realizadas(IV)", locLinXLS, 2, "E", 8, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO, "", XL_FORMATO.XL_GERAL, "", False, 0, "260")
            subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3, 0, False)
            ' Values are divided by locMilhares before printing. With curReceita = 1,500,000 and
            ' locMilhares = 1000 the cell shows 1,500, formatted by locMascara.
            subXLSImprimeCelula(curReceita / locMilhares, locLinXLS, 6, "D", 8, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO, "", XL_FORMATO.XL_NUMERO, locMascara, False, 0, "")
            subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7, 0, False)
            supXLSPoeBordas(locLinXLS, 2, locLinXLS, 7, XL_BORDAEXTERNA.XL_NENHUMA, 0, 0, XL_BORDAINTERNA.XL_FINO, -4138, 0, enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO)
            subXLSPulaLinha(1, locLinXLS)

            subXLSImprimeCelula("Despesas Previdenciárias Liquidadas(V)", locLinXLS, 2, "E", 8, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO, "", XL_FORMATO.XL_GERAL, "", False, 0, "270")
            subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3, 0, False)
            subXLSImprimeCelula(curDespesa / locMilhares, locLinXLS, 6, "D", 8, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO, "", XL_FORMATO.XL_NUMERO, locMascara, False, 0, "")
            subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7, 0, False)
            ' The left edge of the inner borders depends on the final month: with glfDtMesFinal =
            ' 12 the borders start at column 3, otherwise at column 2, unlike the neighbouring
            ' rows, which always start at column 2.
            supXLSPoeBordas(locLinXLS, If(glfDtMesFinal = 12, 3, 2), locLinXLS, 7, XL_BORDAEXTERNA.XL_NENHUMA, 0, 0, XL_BORDAINTERNA.XL_FINO, -4138, 0, enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO)
            subXLSPulaLinha(1, locLinXLS)

            subXLSImprimeCelula("Resultado Previdenciário (VI)=(IV-V)", locLinXLS, 2, "E", 8, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO, "", XL_FORMATO.XL_GERAL, "", False, 0, "")
            subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3, 0, False)
            ' The result is revenue minus expense, scaled the same way as the rows above:
            ' 1,500,000 - 1,200,000 with locMilhares = 1000 prints 300. A deficit prints as a
            ' negative value.
            subXLSImprimeCelula((curReceita - curDespesa) / locMilhares, locLinXLS, 6, "D", 8, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO, "", XL_FORMATO.XL_NUMERO, locMascara, False, 0, "")
            subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7, 0, False)
            supXLSPoeBordas(locLinXLS, 2, locLinXLS, 7, XL_BORDAEXTERNA.XL_NENHUMA, 0, 0, XL_BORDAINTERNA.XL_FINO, -4138, 0, enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO)
            subXLSPulaLinha(1, locLinXLS)

            ' Set only after the whole block is written. The caller can use it to tell that
            ' locLinXLS has moved.
            funRegimePrevidencia2017 = -1
        End If
    End Function

    ''' <summary>
    ''' Per-plan variant: the previdential and financial totals are kept apart and printed as two
    ''' blocks of three rows each. It uses the same unit lookup, return convention and cursor
    ''' handling as funRegimePrevidencia2017.
    ''' </summary>
    Private Function funRegimePrevidencia2018() As Short

        ' These have no initializer. Decimal locals default to 0, so a plan with no unit, or a
        ' false glfidRPPS, prints zeros.
        Dim curReceitaPR As Decimal
        Dim curReceitaPF As Decimal
        Dim curDespesaPR As Decimal
        Dim curDespesaPF As Decimal
        Dim rsReceita As New clsContainer
        Dim rsDespesa As New clsContainer
        ' Supplies the per-plan query builders. Each builder takes a unit code and the month
        ' range, and its result is loaded into a container.
        Dim clsAnexo04 As New clsSICONFI_RREO_ANEXO04

        funRegimePrevidencia2018 = 0

        ' These are reset for the same reason as in the 2017 variant, so that a stale code from an
        ' earlier call is never summed.
        glfcdUGRPPSPrevidenciaria = -1
        glfcdUGRPPSFinanceira = -1

        glbSQL = "SELECT cdUnidadeGestora, idSegregacaoMassa FROM UnidadeGestora "
        glbSQL &= " WHERE idRPPS = 'S'"

        If supCreateRecordset(glbSQL,
                              0,
                              glbDatabaseMvto,
                              glbDatabaseMvtoODBC,
                              TipoRecordset.RDD_DYNAMIC,
                              glbPlataforma) = -1 Then
            If Not glbSnapShot.EOF Then
                ' Uses the same last-row-wins mapping as the 2017 variant: both previdential mass
                ' kinds feed one field, and the financial mass feeds the other.
                While Not glbSnapShot.EOF
                    If glbSnapShot("idSegregacaoMassa").Value = enumSegregacaoMassa.SEGREGACAO_MASSA_PREVIDENCIARIA_ADMINISTRATIVOS Or
                        glbSnapShot("idSegregacaoMassa").Value = enumSegregacaoMassa.SEGREGACAO_MASSA_PREVIDENCIARIA_ATIVOS Then
                        glfcdUGRPPSPrevidenciaria = glbSnapShot("cdUnidadeGestora").Value
                    ElseIf glbSnapShot("idSegregacaoMassa").Value = enumSegregacaoMassa.SEGREGACAO_MASSA_FINANCEIRA Then
                        glfcdUGRPPSFinanceira = glbSnapShot("cdUnidadeGestora").Value
                    End If
                    glbSnapShot.MoveNext()
                End While
                glbSnapShot.Close()

                If glfidRPPS Then
                    If glfcdUGRPPSPrevidenciaria > -1 Then
                        ' For exercise 2019 and later, the 2019 builder is used and rows with
                        ' nrLinha 47 are left out of the previdential revenue. With rows nrLinha
                        ' 10 = 800, 20 = 200 and 47 = 50, the total is 1,000. Before 2019 every
                        ' row is summed.
                        If glbExercicio >= 2019 Then
                            rsReceita.LoadFromContainer(clsAnexo04.fun2019_Plano_Previdenciario_Receita(glfcdUGRPPSPrevidenciaria, glfDtMesInicial, glfDtMesFinal), "", False)
                            curReceitaPR = rsReceita.SumWhere("vlReceitaArrecadadaLiquidaTotal", "nrLinha<>47")
                        Else
                            rsReceita.LoadFromContainer(clsAnexo04.fun2018_Plano_Previdenciario_Receita(glfcdUGRPPSPrevidenciaria, glfDtMesInicial, glfDtMesFinal), "", False)
                            curReceitaPR = rsReceita.SumWhere("vlReceitaArrecadadaLiquidaTotal", "1=1")
                        End If
                    End If

                    ' Financial revenue switches builders by exercise in the same way, but in both
                    ' branches every row is summed with "1=1".
                    If glfcdUGRPPSFinanceira > -1 Then
                        If glbExercicio >= 2019 Then
                            rsReceita.LoadFromContainer(clsAnexo04.fun2019_Plano_Financeiro_Receita(glfcdUGRPPSFinanceira, glfDtMesInicial, glfDtMesFinal), "", False)
                        Else
                            rsReceita.LoadFromContainer(clsAnexo04.fun2018_Plano_Financeiro_Receita(glfcdUGRPPSFinanceira, glfDtMesInicial, glfDtMesFinal), "", False)
                        End If
                        curReceitaPF = rsReceita.SumWhere("vlReceitaArrecadadaLiquidaTotal", "1=1")
                    End If

                    ' Expenses reuse rsDespesa for both plans. Each plan's total is read right
                    ' after that plan's load, so the totals do not mix.
                    If glfcdUGRPPSPrevidenciaria > -1 Then
                        If glbExercicio >= 2019 Then
                            rsDespesa.LoadFromContainer(clsAnexo04.fun2019_Plano_Previdenciario_Despesa(glfcdUGRPPSPrevidenciaria, glfDtMesInicial, glfDtMesFinal), "", False)
                        Else
                            rsDespesa.LoadFromContainer(clsAnexo04.fun2018_Plano_Previdenciario_Despesa(glfcdUGRPPSPrevidenciaria, glfDtMesInicial, glfDtMesFinal), "", False)
                        End If
                        rsDespesa.SumWhere("vlDespesasEmpenhadasAtual", "1=1")
                        ' Only liquidated expenses go into the plan total that is printed below.
                        curDespesaPR = rsDespesa.SumWhere("vlDespesasLiquidadasAtual", "1=1")
                    End If

                    If glfcdUGRPPSFinanceira > -1 Then
                        If glbExercicio >= 2019 Then
                            rsDespesa.LoadFromContainer(clsAnexo04.fun2019_Plano_Financeiro_Despesa(glfcdUGRPPSFinanceira, glfDtMesInicial, glfDtMesFinal), "", False)
                        Else
                            rsDespesa.LoadFromContainer(clsAnexo04.fun2018_Plano_Financeiro_Despesa(glfcdUGRPPSFinanceira, glfDtMesInicial, glfDtMesFinal), "", False)
                        End If
                        rsDespesa.SumWhere("vlDespesasEmpenhadasAtual", "1=1")
                        curDespesaPF = rsDespesa.SumWhere("vlDespesasLiquidadasAtual", "1=1")
                    End If
                End If
            End If

            ' Same outer border and header layout as the 2017 block, but with a title naming the
            ' servants' own regime.
            supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, XL_BORDAEXTERNA.XL_CONTORNA, -4138, 0, XL_BORDAINTERNA.XL_NENHUMA, 0, 0, enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO)
            subXLSPulaLinha(1, locLinXLS)

            subXLSImprimeCelula("RECEITAS E DESPESAS DO REGIME PRÓPRIO DE PREVIDÊNCIA DOS SERVIDORES", locLinXLS, 1, "C", 8, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_CINZA, "", XL_FORMATO.XL_GERAL, "", False, 0, "")
            subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3, 0, False)
            subXLSImprimeCelula("Até o bimestre", locLinXLS, 6, "C", 8, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_CINZA, "", XL_FORMATO.XL_GERAL, "", False, 0, "")
            subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7, 0, False)
            supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, XL_BORDAEXTERNA.XL_TRACEJADO, -4138, 0, XL_BORDAINTERNA.XL_FINO, -4138, 0, enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO)
            subXLSPulaLinha(1, locLinXLS)

            ' Previdential plan section: the label row, followed by revenue, expense and result
            ' rows.
            subXLSImprimeCelula("Regime Próprio de Previdência Social dos Servidores - PLANO PREVIDENCIÁRIO", locLinXLS, 1, "E", 8, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO, "", XL_FORMATO.XL_GERAL, "", False, 0, "250")
            subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3, 0, False)
            subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7, 0, False)
            supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, XL_BORDAEXTERNA.XL_NENHUMA, 0, 0, XL_BORDAINTERNA.XL_FINO, -4138, 0, enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO)
            subXLSPulaLinha(1, locLinXLS)

            subXLSImprimeCelula("Receitas Previdenciárias Realizadas", locLinXLS, 2, "E", 8, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO, "", XL_FORMATO.XL_GERAL, "", False, 0, "251")
            subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3, 0, False)
            ' Previdential revenue is scaled by locMilhares: 2,400,000 / 1000 prints 2,400.
            subXLSImprimeCelula(curReceitaPR / locMilhares, locLinXLS, 6, "D", 8, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO, "", XL_FORMATO.XL_NUMERO, locMascara, False, 0, "")
            subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7, 0, False)
            supXLSPoeBordas(locLinXLS, 2, locLinXLS, 7, XL_BORDAEXTERNA.XL_NENHUMA, 0, 0, XL_BORDAINTERNA.XL_FINO, -4138, 0, enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO)
            subXLSPulaLinha(1, locLinXLS)

            subXLSImprimeCelula("Despesas Previdenciárias Liquidadas", locLinXLS, 2, "E", 8, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO, "", XL_FORMATO.XL_GERAL, "", False, 0, "252")
            subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3, 0, False)
            subXLSImprimeCelula(curDespesaPR / locMilhares, locLinXLS, 6, "D", 8, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO, "", XL_FORMATO.XL_NUMERO, locMascara, False, 0, "")
            subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7, 0, False)
            ' The final-month rule applies here too: in month 12 the borders of the expense row
            ' start at column 3.
            supXLSPoeBordas(locLinXLS, If(glfDtMesFinal = 12, 3, 2), locLinXLS, 7, XL_BORDAEXTERNA.XL_NENHUMA, 0, 0, XL_BORDAINTERNA.XL_FINO, -4138, 0, enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO)
            subXLSPulaLinha(1, locLinXLS)

            subXLSImprimeCelula("Resultado Previdenciário", locLinXLS, 2, "E", 8, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO, "", XL_FORMATO.XL_GERAL, "", False, 0, "253")
            subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3, 0, False)
            ' Previdential result: curReceitaPR - curDespesaPR, for example 2,400,000 - 2,000,000
            ' = 400,000, printed as 400.
            subXLSImprimeCelula((curReceitaPR - curDespesaPR) / locMilhares, locLinXLS, 6, "D", 8, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO, "", XL_FORMATO.XL_NUMERO, locMascara, False, 0, "")
            subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7, 0, False)
            supXLSPoeBordas(locLinXLS, 2, locLinXLS, 7, XL_BORDAEXTERNA.XL_NENHUMA, 0, 0, XL_BORDAINTERNA.XL_FINO, -4138, 0, enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO)
            subXLSPulaLinha(1, locLinXLS)

            ' Financial plan section: the same three-row layout, filled from the PF totals.
            subXLSImprimeCelula("Regime Próprio de Previdência Social dos Servidores - PLANO FINANCEIRO", locLinXLS, 1, "E", 8, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO, "", XL_FORMATO.XL_GERAL, "", False, 0, "260")
            subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3, 0, False)
            subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7, 0, False)
            supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, XL_BORDAEXTERNA.XL_NENHUMA, 0, 0, XL_BORDAINTERNA.XL_FINO, -4138, 0, enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO)
            subXLSPulaLinha(1, locLinXLS)

            subXLSImprimeCelula("Receitas Previdenciárias Realizadas", locLinXLS, 2, "E", 8, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO, "", XL_FORMATO.XL_GERAL, "", False, 0, "261")
            subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3, 0, False)
            ' Financial revenue is 0 when no financial-mass unit was found, so this row always
            ' prints even for a single-plan entity.
            subXLSImprimeCelula(curReceitaPF / locMilhares, locLinXLS, 6, "D", 8, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO, "", XL_FORMATO.XL_NUMERO, locMascara, False, 0, "")
            subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7, 0, False)
            supXLSPoeBordas(locLinXLS, 2, locLinXLS, 7, XL_BORDAEXTERNA.XL_NENHUMA, 0, 0, XL_BORDAINTERNA.XL_FINO, -4138, 0, enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO)
            subXLSPulaLinha(1, locLinXLS)

            subXLSImprimeCelula("Despesas Previdenciárias Liquidadas", locLinXLS, 2, "E", 8, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO, "", XL_FORMATO.XL_GERAL, "", False, 0, "262")
            subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3, 0, False)
            subXLSImprimeCelula(curDespesaPF / locMilhares, locLinXLS, 6, "D", 8, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO, "", XL_FORMATO.XL_NUMERO, locMascara, False, 0, "")
            subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7, 0, False)
            ' The column rule for month 12 is repeated for the financial expense row.
            supXLSPoeBordas(locLinXLS, If(glfDtMesFinal = 12, 3, 2), locLinXLS, 7, XL_BORDAEXTERNA.XL_NENHUMA, 0, 0, XL_BORDAINTERNA.XL_FINO, -4138, 0, enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO)
            subXLSPulaLinha(1, locLinXLS)

            subXLSImprimeCelula("Resultado Previdenciário", locLinXLS, 2, "E", 8, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO, "", XL_FORMATO.XL_GERAL, "", False, 0, "263")
            subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3, 0, False)
            ' Financial result: curReceitaPF - curDespesaPF, scaled by locMilhares like the other
            ' rows.
            subXLSImprimeCelula((curReceitaPF - curDespesaPF) / locMilhares, locLinXLS, 6, "D", 8, XL_ESTILO.XL_NORMAL, "", enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO, "", XL_FORMATO.XL_NUMERO, locMascara, False, 0, "")
            subXLSAgrupaCelulas(locLinXLS, 4, locLinXLS, 7, 0, False)
            supXLSPoeBordas(locLinXLS, 2, locLinXLS, 7, XL_BORDAEXTERNA.XL_NENHUMA, 0, 0, XL_BORDAINTERNA.XL_FINO, -4138, 0, enuIndiceCores.COR_PADRAO, enuIndiceCores.COR_PADRAO)
            subXLSPulaLinha(1, locLinXLS)

            ' Returned only after both plan blocks are written, leaving locLinXLS on the row after
            ' the last result.
            funRegimePrevidencia2018 = -1
        End If
    End Function
End Class
