' Builds the pension tables of this annex as clsContainer objects. Each function reads the fiscal
' year in glbExercicio, picks the matching set of imported constant lists and dictionaries, and
' hands them with the input records to funConstroiQuadroNatureza or funConstroiQuadroConta. Nine
' of the builders and result functions split three ways: 2022 onward, exactly 2021, and any
' earlier year. fun_Receita_previdenciaria, fun_Despesa_previdenciaria and
' sub_Resultado_PrevidenciarioPrev split only two ways. Some tables are built twice from the same
' records with a second configuration and merged row by row through SomaValorContainers. The
' result-line functions take receita and despesa containers the caller has already built and pass
' them to funContraoiLinhaResultado.
Imports SULibrary
Imports Torravo.CP.ConstantesSICONFI_RREO_ANEXO04
Partial Public Class clsSICONFI_RREO_ANEXO04

    ''' <summary>
    ''' Builds the previdenciária receita table by natureza. Only two configurations exist here:
    ''' 2022 onward uses the 22 sets, and every earlier year, not only 2021, uses the 21 sets.
    ''' </summary>
    Private Function fun_Receita_previdenciaria(ByVal parListaValores As List(Of RegistroConsultaAnexo4)) As clsContainer

        ' The test uses >=, so any year after 2022 reuses the 2022 configuration until a newer
        ' branch is added.
        If glbExercicio >= 2022 Then
            ' Arguments go to funConstroiQuadroNatureza in a fixed order: records, column list,
            ' fonte list, complemento list, row dictionary, natureza dictionary and its _Subtrair
            ' counterpart. Keep that order and keep each set from a single year when adding a
            ' branch.
            fun_Receita_previdenciaria = funConstroiQuadroNatureza(parListaValores, _
                                                cntListaRelColComContaQuadroReceita22, _
                                               cntListaFonteRecursoQuadroReceitaPrev22, _
                                                cntListaComplementoFonteQuadroReceitaPrev22, _
                                                cntDicLinhaQuadroReceitaPrev22, _
                                                cntDicListaNaturezaQuadroReceitaPrev22, _
                                                cntDicListaNaturezaQuadroReceitaPrev_Subtrair22)
        Else
            ' Reached for 2021 and for every earlier year alike; glbExercicio = 2019, for example,
            ' still uses the 21 lists.
            fun_Receita_previdenciaria = funConstroiQuadroNatureza(parListaValores, _
                                               cntListaRelColComContaQuadroReceita21, _
                                              cntListaFonteRecursoQuadroReceitaPrev21, _
                                               cntListaComplementoFonteQuadroReceitaPrev21, _
                                               cntDicLinhaQuadroReceitaPrev21, _
                                               cntDicListaNaturezaQuadroReceitaPrev21, _
                                               cntDicListaNaturezaQuadroReceitaPrev_Subtrair21)
        End If

    End Function

    ''' <summary>
    ''' Builds the previdenciária despesa table with the same two-way year split as the receita
    ''' function above. In both branches its complemento-de-fonte argument is the
    ''' ...QuadroReceitaADM list, so editing those lists changes this table as well.
    ''' </summary>
    Private Function fun_Despesa_previdenciaria(ByVal parListaValores As List(Of RegistroConsultaAnexo4)) As clsContainer

        If glbExercicio >= 2022 Then
            fun_Despesa_previdenciaria = funConstroiQuadroNatureza(parListaValores, _
                                               cntListaRelColComContaQuadroDespesa22, _
                                               cntListaFonteRecursoQuadroDespesaPrev22, _
                                               cntListaComplementoFonteQuadroReceitaADM22, _
                                               cntDicLinhaQuadroDespesaPrev22, _
                                               cntDicListaNaturezaQuadroDespesaPrev22, _
                                               cntDicListaNaturezaQuadroDespesaPrev_Subtrair22)
        Else
            fun_Despesa_previdenciaria = funConstroiQuadroNatureza(parListaValores, _
                                              cntListaRelColComContaQuadroDespesa21, _
                                              cntListaFonteRecursoQuadroDespesaPrev21, _
                                              cntListaComplementoFonteQuadroReceitaADM21, _
                                              cntDicLinhaQuadroDespesaPrev21, _
                                              cntDicListaNaturezaQuadroDespesaPrev21, _
                                              cntDicListaNaturezaQuadroDespesaPrev_Subtrair21)
        End If


    End Function

    ''' <summary>
    ''' Produces the Tesouro result line from receita and despesa containers built beforehand by the
    ''' caller. Despite the sub_ prefix it is a Function returning the container from
    ''' funContraoiLinhaResultado. Between branches only the three numeric arguments and the formula
    ''' dictionary change; the label text is identical.
    ''' </summary>
    Private Function sub_Resultado_PrevidenciarioPrev(ByVal parListaValoresReceita As clsContainer, _
                                                      ByVal parListaValoresDespesa As clsContainer) As clsContainer

        If glbExercicio >= 2022 Then
            ' For 2022 onward the numeric arguments are 225, 212 and 224. Each branch keeps its
            ' own triple together with its formula dictionary, so edit them as a unit.
            sub_Resultado_PrevidenciarioPrev = funContraoiLinhaResultado(parListaValoresReceita, _
                                                       parListaValoresDespesa, _
                                                       225, _
                                                       "RESULTADO DOS BENEFÍCIOS MANTIDOS PELO TESOURO (XIX) = (XVII - XVIII)²", _
                                                       212, _
                                                       224, _
                                                       cntDicListaColunaFormulaResultado22)
        Else
            ' Used for 2021 and every earlier year, with 203, 190, 202 and the 21 formula
            ' dictionary.
            sub_Resultado_PrevidenciarioPrev = funContraoiLinhaResultado(parListaValoresReceita, _
                                                       parListaValoresDespesa, _
                                                       203, _
                                                       "RESULTADO DOS BENEFÍCIOS MANTIDOS PELO TESOURO (XIX) = (XVII - XVIII)²", _
                                                       190, _
                                                       202, _
                                                       cntDicListaColunaFormulaResultado21)
        End If

    End Function

    ''' <summary>
    ''' Builds the aporte table for the PF configuration through funConstroiQuadroConta. That
    ''' builder takes no complemento-de-fonte list, so each branch passes five configuration items:
    ''' columns, fonte list, row dictionary, conta dictionary and its _Subtrair counterpart. The
    ''' column list is shared with fun_Plano_Previdenciario_Aporte_RPPS for the same year; only the
    ''' PF-suffixed lists differ.
    ''' </summary>
    Private Function fun_Plano_Financeiro_Aporte_RPPS(ByVal parListaValores As List(Of RegistroConsultaAnexo4)) As clsContainer

        If glbExercicio >= 2022 Then
            fun_Plano_Financeiro_Aporte_RPPS = funConstroiQuadroConta(parListaValores,
                                                cntListaRelColQuadroAporteRecRPPS22,
                                                cntListaFonteRecursoQuadroAporteRecRPPSPF22,
                                                cntDicLinhaQuadroAporteRecRPPSPF22,
                                                cntDicListaContaQuadroAporteRecRPPSPF22,
                                                cntDicListaContaQuadroAporteRecRPPSPF_Subtrair22)
        ElseIf glbExercicio = 2021 Then
            ' The ElseIf tests equality, so only 2021 lands here; 2020 and earlier go to the
            ' unsuffixed sets below.
            fun_Plano_Financeiro_Aporte_RPPS = funConstroiQuadroConta(parListaValores,
                                               cntListaRelColQuadroAporteRecRPPS21,
                                               cntListaFonteRecursoQuadroAporteRecRPPSPF21,
                                               cntDicLinhaQuadroAporteRecRPPSPF21,
                                               cntDicListaContaQuadroAporteRecRPPSPF21,
                                               cntDicListaContaQuadroAporteRecRPPSPF_Subtrair21)
        Else
            ' Fallback for every year before 2021, using the lists that carry no year suffix.
            fun_Plano_Financeiro_Aporte_RPPS = funConstroiQuadroConta(parListaValores,
                                               cntListaRelColQuadroAporteRecRPPS,
                                               cntListaFonteRecursoQuadroAporteRecRPPSPF,
                                               cntDicLinhaQuadroAporteRecRPPSPF,
                                               cntDicListaContaQuadroAporteRecRPPSPF,
                                               cntDicListaContaQuadroAporteRecRPPSPF_Subtrair)
        End If

    End Function

    ''' <summary>
    ''' Builds the bens e direitos table for the repartição fund. Unlike the other builders it reads
    ''' no year, so any glbExercicio gets the 22 configuration, 2021 and earlier included. The
    ''' result is the sum of two builds over the same records: one with the base fonte and conta
    ''' lists, one with the _Regra2 lists.
    ''' </summary>
    Private Function FunBensDireitosFundoReparticaoRPPS(ByVal parListaValores As List(Of RegistroConsultaAnexo4)) As clsContainer
        ' The function's own return variable is filled first. It then serves as the base container
        ' that SomaValorContainers adds into, so the caller receives the merged values.
        FunBensDireitosFundoReparticaoRPPS = funConstroiQuadroConta(parListaValores,
                                                   cntListaRelColQuadroBensDireitosFundoReparticaoRPPS22,
                                                   cntListaFonteRecursoQuadroBensDireitosFundoReparticaoRPPS22,
                                                   cntDicLinhaQuadroBensDireitosFundoReparticaoRPPS22,
                                                   cntDicListaContaQuadroBensDireitosFundoReparticaoRPPS22,
                                                   cntDicListaContaQuadroBensDireitosFundoReparticaoRPPS_Subtrair22)

        Dim objContainerRegra2 As clsContainer

        ' This second build shares the column list and row dictionary with the first and differs
        ' only in the fonte list and conta dictionaries. SomaValorContainers pairs records by
        ' position, so both builds must produce their rows in the same order for the addition to
        ' line up.
        objContainerRegra2 = funConstroiQuadroConta(parListaValores,
                                                         cntListaRelColQuadroBensDireitosFundoReparticaoRPPS22,
                                                         cntListaFonteRecursoQuadroBensDireitosFundoReparticaoRPPS22_Regra2,
                                                         cntDicLinhaQuadroBensDireitosFundoReparticaoRPPS22,
                                                         cntDicListaContaQuadroBensDireitosFundoReparticaoRPPS22_Regra2,
                                                         cntDicListaContaQuadroBensBensDireitosFundoReparticaoRPPS_Subtrair22_Regra2)

        ' Only fields named in cntListaRelColQuadroBensDireitosRPPS22 are added; any other field
        ' keeps the first build's value. For example, a column holding 500 in the first build and
        ' 120 in the _Regra2 build ends at 620.
        Call SomaValorContainers(FunBensDireitosFundoReparticaoRPPS,
                                 objContainerRegra2,
                                 cntListaRelColQuadroBensDireitosRPPS22)
    End Function

    ''' <summary>
    ''' Result line for the repartição fund, built from receita and despesa containers the caller
    ''' already produced. The 2022 and 2021 branches pass identical numbers (145, 129, 144) and
    ''' label, differing only in the formula dictionary. Years before 2021 use 180, 158, 179 and a
    ''' shorter label.
    ''' </summary>
    Private Function sub_Resultado_PrevidenciarioPF(ByVal parListaValoresReceita As clsContainer, _
                                                    ByVal parListaValoresDespesa As clsContainer) As clsContainer

        If glbExercicio >= 2022 Then
            sub_Resultado_PrevidenciarioPF = funContraoiLinhaResultado(parListaValoresReceita, _
                                                       parListaValoresDespesa, _
                                                       145, _
                                                       "RESULTADO PREVIDENCIÁRIO - FUNDO EM REPARTIÇÃO (XI) = (IX – X)²", _
                                                       129, _
                                                       144, _
                                                       cntDicListaColunaFormulaResultado22)
        ElseIf glbExercicio = 2021 Then
            sub_Resultado_PrevidenciarioPF = funContraoiLinhaResultado(parListaValoresReceita, _
                                                      parListaValoresDespesa, _
                                                      145, _
                                                      "RESULTADO PREVIDENCIÁRIO - FUNDO EM REPARTIÇÃO (XI) = (IX – X)²", _
                                                      129, _
                                                      144, _
                                                      cntDicListaColunaFormulaResultado21)
        Else
            ' Only years before 2021 reach this branch, paired with the unsuffixed formula
            ' dictionary.
            sub_Resultado_PrevidenciarioPF = funContraoiLinhaResultado(parListaValoresReceita, _
                                                       parListaValoresDespesa, _
                                                       180, _
                                                       "RESULTADO PREVIDENCIÁRIO (XI) = (IX – X)²", _
                                                       158, _
                                                       179, _
                                                       cntDicListaColunaFormulaResultado)
        End If

    End Function

    ''' <summary>
    ''' For 2021 onward, the despesa table of the PF configuration is the sum of two natureza
    ''' builds: one with the PF fonte and complemento lists, one with the ExPF lists. Both reuse the
    ''' PF row dictionary and the same column list. Years before 2021 get the PF build alone, with
    ''' no ExPF part.
    ''' </summary>
    Private Function fun_Plano_Financeiro_Despesa(ByVal parListaValores As List(Of RegistroConsultaAnexo4)) As clsContainer

        ' Holds the ExPF build only inside the two summing branches; the fallback path never
        ' assigns or reads it.
        Dim objContainerExPF As clsContainer

        If glbExercicio >= 2022 Then
            fun_Plano_Financeiro_Despesa = funConstroiQuadroNatureza(parListaValores,
                                                cntListaRelColComContaQuadroDespesa22,
                                                cntListaFonteRecursoQuadroDespesaPF22,
                                                cntListaComplementoFonteQuadroDespesaPF22,
                                                cntDicLinhaQuadroDespesaPF22,
                                                cntDicListaNaturezaQuadroDespesaPF22,
                                                cntDicListaNaturezaQuadroDespesaPF_Subtrair22)

            ' Same records, column list and row dictionary cntDicLinhaQuadroDespesaPF22 as the
            ' build above. Only the fonte, complemento and natureza dictionaries switch to their
            ' ExPF versions, which lets rows pair up when summed.
            objContainerExPF = funConstroiQuadroNatureza(parListaValores,
                                                        cntListaRelColComContaQuadroDespesa22,
                                                        cntListaFonteRecursoQuadroDespesaExPF22,
                                                        cntListaComplementoFonteQuadroDespesaExPF22,
                                                        cntDicLinhaQuadroDespesaPF22,
                                                        cntDicListaNaturezaQuadroDespesaExPF22,
                                                        cntDicListaNaturezaQuadroDespesaExPF_Subtrair22)

            ' Adds the ExPF values into the PF container field by field over the despesa column
            ' list. For example, a row with 1,000 in PF and 250 in ExPF ends at 1,250. The
            ' function then returns the PF container holding the total.
            Call SomaValorContainers(fun_Plano_Financeiro_Despesa,
                                    objContainerExPF,
                                    cntListaRelColComContaQuadroDespesa22)

            ' Exit Function is required here. Without it, a 2022 run would fail the equality test
            ' for 2021 and then reach the unconditional fallback at the end, overwriting the
            ' summed result with a plain PF build from the unsuffixed lists.
            Exit Function
        End If

        ' Equality test, so this block runs only for 2021; it mirrors the 2022 block using the 21
        ' lists.
        If glbExercicio = 2021 Then
            fun_Plano_Financeiro_Despesa = funConstroiQuadroNatureza(parListaValores,
                                              cntListaRelColComContaQuadroDespesa21,
                                              cntListaFonteRecursoQuadroDespesaPF21,
                                              cntListaComplementoFonteQuadroDespesaPF21,
                                              cntDicLinhaQuadroDespesaPF21,
                                              cntDicListaNaturezaQuadroDespesaPF21,
                                              cntDicListaNaturezaQuadroDespesaPF_Subtrair21)

            ' The ExPF build for 2021 reuses cntDicLinhaQuadroDespesaPF21, the same row dictionary
            ' as the PF build just above.
            objContainerExPF = funConstroiQuadroNatureza(parListaValores,
                                                        cntListaRelColComContaQuadroDespesa21,
                                                        cntListaFonteRecursoQuadroDespesaExPF21,
                                                        cntListaComplementoFonteQuadroDespesaExPF21,
                                                        cntDicLinhaQuadroDespesaPF21,
                                                        cntDicListaNaturezaQuadroDespesaExPF21,
                                                        cntDicListaNaturezaQuadroDespesaExPF_Subtrair21)

            Call SomaValorContainers(fun_Plano_Financeiro_Despesa,
                                    objContainerExPF,
                                    cntListaRelColComContaQuadroDespesa21)
            ' Same reason as the 2022 exit: returning here keeps the fallback build from replacing
            ' the summed container.
            Exit Function
        End If

        ' Reached only for years before 2021, since both blocks above exit.
        fun_Plano_Financeiro_Despesa = funConstroiQuadroNatureza(parListaValores,
                                               cntListaRelColComContaQuadroDespesa,
                                               cntListaFonteRecursoQuadroDespesaPF,
                                               cntListaComplementoFonteQuadroDespesaPF,
                                               cntDicLinhaQuadroDespesaPF,
                                               cntDicListaNaturezaQuadroDespesaPF,
                                               cntDicListaNaturezaQuadroDespesaPF_Subtrair)
    End Function


    ''' <summary>
    ''' Receita side of the PF configuration: a single natureza build per year, with no second
    ''' configuration merged in, unlike the despesa function above. The split uses If/ElseIf/Else,
    ''' so no Exit Function is needed.
    ''' </summary>
    Private Function fun_Plano_Financeiro_Receita(ByVal parListaValores As List(Of RegistroConsultaAnexo4)) As clsContainer
        If glbExercicio >= 2022 Then
            fun_Plano_Financeiro_Receita = funConstroiQuadroNatureza(parListaValores,
                                               cntListaRelColComContaQuadroReceita22,
                                               cntListaFonteRecursoQuadroReceitaPF22,
                                               cntListaComplementoFonteQuadroReceitaPF22,
                                               cntDicLinhaQuadroReceitaPF22,
                                               cntDicListaNaturezaQuadroReceitaPF22,
                                               cntDicListaNaturezaQuadroReceitaPF_Subtrair22)
        ElseIf glbExercicio = 2021 Then
            fun_Plano_Financeiro_Receita = funConstroiQuadroNatureza(parListaValores,
                                              cntListaRelColComContaQuadroReceita21,
                                              cntListaFonteRecursoQuadroReceitaPF21,
                                              cntListaComplementoFonteQuadroReceitaPF21,
                                              cntDicLinhaQuadroReceitaPF21,
                                              cntDicListaNaturezaQuadroReceitaPF21,
                                              cntDicListaNaturezaQuadroReceitaPF_Subtrair21)
        Else
            fun_Plano_Financeiro_Receita = funConstroiQuadroNatureza(parListaValores,
                                              cntListaRelColComContaQuadroReceita,
                                              cntListaFonteRecursoQuadroReceitaPF,
                                              cntListaComplementoFonteQuadroReceitaPF,
                                              cntDicLinhaQuadroReceitaPF,
                                              cntDicListaNaturezaQuadroReceitaPF,
                                              cntDicListaNaturezaQuadroReceitaPF_Subtrair)
        End If
    End Function

    ''' <summary>
    ''' Bens e direitos table for the PP configuration. For 2022 onward and for 2021 it sums a base
    ''' conta build and a _Regra2 build, both over the same column list and row dictionary. Earlier
    ''' years use a single build from the unsuffixed lists.
    ''' </summary>
    Private Function fun_Plano_Previdenciario_BensDireitos_RPPS(ByVal parListaValores As List(Of RegistroConsultaAnexo4)) As clsContainer

        Dim objContainerRegra2 As clsContainer

        If glbExercicio >= 2022 Then
            fun_Plano_Previdenciario_BensDireitos_RPPS = funConstroiQuadroConta(parListaValores,
                                                                 cntListaRelColQuadroBensDireitosRPPS22,
                                                                 cntListaFonteRecursoQuadroBensDireitosRPPS22,
                                                                 cntDicLinhaQuadroBensDireitosRPPS22,
                                                                 cntDicListaContaQuadroBensDireitosRPPS22,
                                                                 cntDicListaContaQuadroBensDireitosRPPS_Subtrair22)

            ' Only the fonte list and conta dictionaries switch to _Regra2; columns and rows match
            ' the build above so SomaValorContainers can pair records by position.
            objContainerRegra2 = funConstroiQuadroConta(parListaValores,
                                                                 cntListaRelColQuadroBensDireitosRPPS22,
                                                                 cntListaFonteRecursoQuadroBensDireitosRPPS22_Regra2,
                                                                 cntDicLinhaQuadroBensDireitosRPPS22,
                                                                 cntDicListaContaQuadroBensDireitosRPPS22_Regra2,
                                                                 cntDicListaContaQuadroBensDireitosRPPS_Subtrair22_Regra2)

            ' Both containers were built with cntListaRelColQuadroBensDireitosRPPS22, so the same
            ' list selects the fields to add. FunBensDireitosFundoReparticaoRPPS also uses this
            ' list for its addition.
            Call SomaValorContainers(fun_Plano_Previdenciario_BensDireitos_RPPS, objContainerRegra2, cntListaRelColQuadroBensDireitosRPPS22)
            ' Stops the 2021 block and the unconditional fallback below from replacing the summed
            ' container.
            Exit Function
        End If

        If glbExercicio = 2021 Then
            fun_Plano_Previdenciario_BensDireitos_RPPS = funConstroiQuadroConta(parListaValores,
                                                            cntListaRelColQuadroBensDireitosRPPS21,
                                                            cntListaFonteRecursoQuadroBensDireitosRPPS21,
                                                            cntDicLinhaQuadroBensDireitosRPPS21,
                                                            cntDicListaContaQuadroBensDireitosRPPS21,
                                                            cntDicListaContaQuadroBensDireitosRPPS_Subtrair21)

            ' The 2021 _Regra2 build, again sharing column list and row dictionary with the base
            ' build.
            objContainerRegra2 = funConstroiQuadroConta(parListaValores,
                                                        cntListaRelColQuadroBensDireitosRPPS21,
                                                        cntListaFonteRecursoQuadroBensDireitosRPPS21_Regra2,
                                                        cntDicLinhaQuadroBensDireitosRPPS21,
                                                        cntDicListaContaQuadroBensDireitosRPPS21_Regra2,
                                                        cntDicListaContaQuadroBensDireitosRPPS_Subtrair21_Regra2)

            Call SomaValorContainers(fun_Plano_Previdenciario_BensDireitos_RPPS, objContainerRegra2, cntListaRelColQuadroBensDireitosRPPS21)
            ' Same exit rule as the 2022 block, since the fallback below runs unconditionally.
            Exit Function
        End If

        ' Only years before 2021 get here, and no _Regra2 build is added for them.
        fun_Plano_Previdenciario_BensDireitos_RPPS = funConstroiQuadroConta(parListaValores,
                                                        cntListaRelColQuadroBensDireitosRPPS,
                                                        cntListaFonteRecursoQuadroBensDireitosRPPS,
                                                        cntDicLinhaQuadroBensDireitosRPPS,
                                                        cntDicListaContaQuadroBensDireitosRPPS,
                                                        cntDicListaContaQuadroBensDireitosRPPS_Subtrair)


    End Function

    ''' <summary>
    ''' Adds the values of parContainerSoma into parContainerBase in place, pairing records purely
    ''' by position (first with first, second with second). Nothing checks that paired rows describe
    ''' the same line. Only fields named in parListaColunas are touched. Callers pass as base the
    ''' container they are about to return and rely on its fields being updated.
    ''' </summary>
    Private Sub SomaValorContainers(ByVal parContainerBase As clsContainer,
                                    ByVal parContainerSoma As clsContainer,
                                    ByVal parListaColunas() As DetColQuadroNatureza)


        Dim Campo As DetColQuadroNatureza

        ' Both cursors are rewound first, so the merge starts at the first record whatever
        ' position earlier readers left.
        parContainerBase.MoveFirst()
        parContainerSoma.MoveFirst()

        Do While Not parContainerBase.EOF
            ' The loop stops at whichever container ends first. If the base has 10 records and the
            ' addend 8, base records 9 and 10 keep their own values; surplus addend records are
            ' ignored.
            If parContainerSoma.EOF Then
                Exit Do
            End If

            For Each Campo In parListaColunas
                ' Reads the current field from both containers and writes the total back into the
                ' base; base 300 plus addend 45, for example, stores 345. Each column is looked up
                ' by its Nome in both containers.
                parContainerBase.FieldByName(Campo.Nome).Value = parContainerBase.FieldByName(Campo.Nome).Value + parContainerSoma.FieldByName(Campo.Nome).Value
            Next

            ' Both cursors advance together, which keeps the pairing positional.
            parContainerBase.MoveNext()
            parContainerSoma.MoveNext()
        Loop

        ' Rewinds both containers again, so whatever reads them next, including the caller that
        ' returns the base, starts at the first record.
        parContainerBase.MoveFirst()
        parContainerSoma.MoveFirst()


    End Sub

    ''' <summary>
    ''' Aporte table for the PP configuration. It shares the aporte column list with
    ''' fun_Plano_Financeiro_Aporte_RPPS and differs only in the PP fonte, row and conta lists. It
    ''' uses the same three-way year split: 2022 onward, exactly 2021, and everything older.
    ''' </summary>
    Private Function fun_Plano_Previdenciario_Aporte_RPPS(ByVal parListaValores As List(Of RegistroConsultaAnexo4)) As clsContainer

        If glbExercicio >= 2022 Then
            fun_Plano_Previdenciario_Aporte_RPPS = funConstroiQuadroConta(parListaValores,
                                            cntListaRelColQuadroAporteRecRPPS22,
                                            cntListaFonteRecursoQuadroAporteRecRPPSPP22,
                                            cntDicLinhaQuadroAporteRecRPPSPP22,
                                            cntDicListaContaQuadroAporteRecRPPSPP22,
                                            cntDicListaContaQuadroAporteRecRPPSPP_Subtrair22)
        ElseIf glbExercicio = 2021 Then
            fun_Plano_Previdenciario_Aporte_RPPS = funConstroiQuadroConta(parListaValores,
                                          cntListaRelColQuadroAporteRecRPPS21,
                                          cntListaFonteRecursoQuadroAporteRecRPPSPP21,
                                          cntDicLinhaQuadroAporteRecRPPSPP21,
                                          cntDicListaContaQuadroAporteRecRPPSPP21,
                                          cntDicListaContaQuadroAporteRecRPPSPP_Subtrair21)
        Else
            fun_Plano_Previdenciario_Aporte_RPPS = funConstroiQuadroConta(parListaValores,
                                         cntListaRelColQuadroAporteRecRPPS,
                                         cntListaFonteRecursoQuadroAporteRecRPPSPP,
                                         cntDicLinhaQuadroAporteRecRPPSPP,
                                         cntDicListaContaQuadroAporteRecRPPSPP,
                                         cntDicListaContaQuadroAporteRecRPPSPP_Subtrair)
        End If
    End Function

    ''' <summary>
    ''' Builds the orçamentária natureza table of the PP configuration, one build per year. Each
    ''' year block ends with Exit Function because the last build below is not inside an Else.
    ''' Removing either exit would let the unsuffixed build overwrite the result chosen for that
    ''' year.
    ''' </summary>
    Private Function fun_Plano_Previdenciario_Reserva_RPPS(ByVal parListaValores As List(Of RegistroConsultaAnexo4)) As clsContainer

        If glbExercicio >= 2022 Then
            fun_Plano_Previdenciario_Reserva_RPPS = funConstroiQuadroNatureza(parListaValores,
                                               cntListaRelColComContaQuadroOrcamentariaRPPSPP22,
                                               cntListaFonteRecursoQuadroOrcamentariaRPPSPP22,
                                               cntListaComplementoFonteQuadroOrcamentariaRPPSPP22,
                                               cntDicLinhaQuadroOrcamentariaRPPSPP22,
                                               cntDicListaNaturezaQuadroOrcamentariaRPPSPP22,
                                               cntDicListaNaturezaQuadroOrcamentariaRPPSPP_Subtrair22)

            ' Without this exit, a 2022 run would fail the 2021 test and fall through to the
            ' unsuffixed build.
            Exit Function
        End If

        If glbExercicio = 2021 Then
            fun_Plano_Previdenciario_Reserva_RPPS = funConstroiQuadroNatureza(parListaValores,
                                          cntListaRelColComContaQuadroOrcamentariaRPPSPP21,
                                          cntListaFonteRecursoQuadroOrcamentariaRPPSPP21,
                                          cntListaComplementoFonteQuadroOrcamentariaRPPSPP21,
                                          cntDicLinhaQuadroOrcamentariaRPPSPP21,
                                          cntDicListaNaturezaQuadroOrcamentariaRPPSPP21,
                                          cntDicListaNaturezaQuadroOrcamentariaRPPSPP_Subtrair21)
            ' Without this exit, 2021 would also fall through and get the unsuffixed
            ' configuration.
            Exit Function
        End If

        fun_Plano_Previdenciario_Reserva_RPPS = funConstroiQuadroNatureza(parListaValores,
                                           cntListaRelColComContaQuadroOrcamentariaRPPSPP,
                                           cntListaFonteRecursoQuadroOrcamentariaRPPSPP,
                                           cntListaComplementoFonteQuadroOrcamentariaRPPSPP,
                                           cntDicLinhaQuadroOrcamentariaRPPSPP,
                                           cntDicListaNaturezaQuadroOrcamentariaRPPSPP,
                                           cntDicListaNaturezaQuadroOrcamentariaRPPSPP_Subtrair)

    End Function

    ''' <summary>
    ''' Builds the ExercicioAnterior natureza table of the PP configuration, one build per year with
    ''' the three-way split and no merging.
    ''' </summary>
    Private Function fun_Plano_Previdenciario_Recurso_Arrecadado_ExAnt(ByVal parListaValores As List(Of RegistroConsultaAnexo4)) As clsContainer
        If glbExercicio >= 2022 Then
            fun_Plano_Previdenciario_Recurso_Arrecadado_ExAnt = funConstroiQuadroNatureza(parListaValores,
                                                 cntListaRelColComContaQuadroRPPSExercicioAnteriorPP22,
                                                 cntListaFonteRecursoQuadroRPPSExercicioAnteriorPP22,
                                                 cntListaComplementoFonteQuadroRPPSExercicioAnteriorPP22,
                                                 cntDicLinhaQuadroRPPSExercicioAnteriorPP22,
                                                 cntDicListaNaturezaQuadroRPPSExercicioAnteriorPP22,
                                                 cntDicListaNaturezaQuadroRPPSExercicioAnteriorPP_Subtrair22)
        ElseIf glbExercicio = 2021 Then
            fun_Plano_Previdenciario_Recurso_Arrecadado_ExAnt = funConstroiQuadroNatureza(parListaValores,
                                                 cntListaRelColComContaQuadroRPPSExercicioAnteriorPP21,
                                                 cntListaFonteRecursoQuadroRPPSExercicioAnteriorPP21,
                                                 cntListaComplementoFonteQuadroRPPSExercicioAnteriorPP21,
                                                 cntDicLinhaQuadroRPPSExercicioAnteriorPP21,
                                                 cntDicListaNaturezaQuadroRPPSExercicioAnteriorPP21,
                                                 cntDicListaNaturezaQuadroRPPSExercicioAnteriorPP_Subtrair21)

        Else

            ' Years before 2021 use the lists without a year suffix.
            fun_Plano_Previdenciario_Recurso_Arrecadado_ExAnt = funConstroiQuadroNatureza(parListaValores,
                                                cntListaRelColComContaQuadroRPPSExercicioAnteriorPP,
                                                cntListaFonteRecursoQuadroRPPSExercicioAnteriorPP,
                                                cntListaComplementoFonteQuadroRPPSExercicioAnteriorPP,
                                                cntDicLinhaQuadroRPPSExercicioAnteriorPP,
                                                cntDicListaNaturezaQuadroRPPSExercicioAnteriorPP,
                                                cntDicListaNaturezaQuadroRPPSExercicioAnteriorPP_Subtrair)
        End If

    End Function

    ''' <summary>
    ''' Result line for the capitalização fund, built from receita and despesa containers produced
    ''' beforehand. As with the PF result, 2022 and 2021 share 58, 42, 57 and the label, changing
    ''' only the formula dictionary. Older years use 75, 53, 74 with a shorter label.
    ''' </summary>
    Private Function sub_Resultado_PrevidenciarioPP(ByVal parListaValoresReceita As clsContainer, _
                                                    ByVal parListaValoresDespesa As clsContainer) As clsContainer

        If glbExercicio >= 2022 Then
            sub_Resultado_PrevidenciarioPP = funContraoiLinhaResultado(parListaValoresReceita,
                                                      parListaValoresDespesa,
                                                      58,
                                                      "RESULTADO PREVIDENCIÁRIO - FUNDO EM CAPITALIZAÇÃO (VI) = (IV – V)²",
                                                      42,
                                                      57,
                                                      cntDicListaColunaFormulaResultado22)
        ElseIf glbExercicio = 2021 Then
            sub_Resultado_PrevidenciarioPP = funContraoiLinhaResultado(parListaValoresReceita,
                                                      parListaValoresDespesa,
                                                      58,
                                                      "RESULTADO PREVIDENCIÁRIO - FUNDO EM CAPITALIZAÇÃO (VI) = (IV – V)²",
                                                      42,
                                                      57,
                                                      cntDicListaColunaFormulaResultado21)
        Else
            ' Only years before 2021 reach this branch, paired with the unsuffixed formula
            ' dictionary.
            sub_Resultado_PrevidenciarioPP = funContraoiLinhaResultado(parListaValoresReceita,
                                                      parListaValoresDespesa,
                                                      75,
                                                      "RESULTADO PREVIDENCIÁRIO (VI) = (IV – V)²",
                                                      53,
                                                      74,
                                                      cntDicListaColunaFormulaResultado)
        End If

    End Function

End Class
