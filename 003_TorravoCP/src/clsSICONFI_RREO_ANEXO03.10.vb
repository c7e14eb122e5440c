Imports VB = Microsoft.VisualBasic

Partial Public Class clsSICONFI_RREO_ANEXO03

    ''' <summary>
    ''' Each report line follows the same pattern: one call with keep-totals False (or the default)
    ''' clears the slots, further calls with True add more classifications or cdConta-coded rows,
    ''' and then the line is inserted. Thresholds on glbExercicio add classifications from 2020 and
    ''' from 2022 onward.
    ''' </summary>
    Private Sub subGeraReceitas_Anexo03()
        Dim pepp_espac4 As String = Space(4)
        Dim pepp_espac8 As String = Space(8)

        glfLinhaXLS = 0
        ' ReDim gives slots 0 to 14. Slot 0 is never written here, and the totalizers only clear
        ' slots 1 to 14.
        ReDim glfTotalReceita(14)
        ReDim glfvlDeducao(14)

        'RECEITAS CORRENTES (I)
        Call subTotalizaReceitasNivelUm(1)
        ' Code 99 is passed as cdConta, so rows with cdConta 99 anywhere under category 1 are
        ' added. A second level of 0 matches every second level.
        Call subTotalizaReceitasPorCdContaeNivel(99, 1, 0, True)

        Call subInsereLinhaReceitas("RECEITAS CORRENTES (I)", 10, glfTotalReceita)
        ' These must be copied right after the line is inserted, because the next totalizer call
        ' clears glfTotalReceita.
        glfTotalReceitas12Meses = glfTotalReceita(13)
        glfTotalReceitasPrevisto = glfTotalReceita(14)

        'Impostos, Taxas e Contribuições de Melhoria
        Call subTotalizaReceitasNivelDois(1, 1)
        Call subTotalizaReceitasPorCdContaeNivel(99, 1, 1, True)

        Call subInsereLinhaReceitas(pepp_espac4 & "Impostos, Taxas e Contribuições de Melhoria", 20, glfTotalReceita)

        '1121032000000 - IPTU - 010000000000000
        Call subTotalizaReceitasNivelSeis(1, 1, 1, 8, 1, 1)
        If glbExercicio >= 2022 Then
            Call subTotalizaReceitasNivelCinco(1, 1, 1, 2, 50, True)
        End If
        Call subTotalizaReceitasPorCdContaeNivel(1, 1, 1, True)
        Call subInsereLinhaReceitas(pepp_espac8 & "IPTU", 30, glfTotalReceita)

        ' The False here starts the ISS line. The following True calls add the other
        ' classification codes to the same slots.
        Call subTotalizaReceitasNivelSeis(1, 1, 1, 8, 2, 3, False)
        Call subTotalizaReceitasNivelSeis(1, 1, 1, 8, 2, 4, True)
        If glbExercicio >= 2022 Then
            Call subTotalizaReceitasNivelSeis(1, 1, 1, 4, 51, 1, True) ' imposto proprio
            Call subTotalizaReceitasNivelSeis(1, 1, 1, 4, 51, 2, True) ' imposto proprio - Alíquota progressiva no tempo
        End If
        Call subTotalizaReceitasPorCdContaeNivel(2, 1, 1, True)
        Call subInsereLinhaReceitas(pepp_espac8 & "ISS", 40, glfTotalReceita)

        Call subTotalizaReceitasNivelSeis(1, 1, 1, 8, 1, 4)
        If glbExercicio >= 2022 Then
            Call subTotalizaReceitasNivelCinco(1, 1, 1, 2, 53, True) 'retirado o box da natureza 111210800100000 e relacionado o box que deve ser preenchido (naturez 111210201000000)
        End If
        Call subTotalizaReceitasPorCdContaeNivel(3, 1, 1, True)
        Call subInsereLinhaReceitas(pepp_espac8 & "ITBI", 50, glfTotalReceita)

        Call subTotalizaReceitasNivelSeis(1, 1, 1, 3, 3, 1, False)
        Call subTotalizaReceitasNivelSeis(1, 1, 1, 3, 3, 4, True)
        Call subTotalizaReceitasPorCdContaeNivel(4, 1, 1, True)
        Call subInsereLinhaReceitas(pepp_espac8 & "IRRF", 60, glfTotalReceita)

        Call subTotalizaReceitasNivelDois(1, 1)
        Call subSubtrairReceitaCalculadaporID(30, True)
        Call subSubtrairReceitaCalculadaporID(40, True)
        Call subSubtrairReceitaCalculadaporID(50, True)
        Call subSubtrairReceitaCalculadaporID(60, True)
        Call subInsereLinhaReceitas(pepp_espac8 & "Outros Impostos, Taxas e Contribuições de Melhoria", 70, glfTotalReceita)

        'Contribuições
        Call subTotalizaReceitasNivelDois(1, 2)
        Call subTotalizaReceitasPorCdContaeNivel(99, 1, 2, True)
        Call subInsereLinhaReceitas(pepp_espac4 & "Contribuições", 80, glfTotalReceita)

        'Receita Patrimonial
        Call subTotalizaReceitasNivelDois(1, 3)
        Call subTotalizaReceitasPorCdContaeNivel(99, 1, 3, True)

        Call subInsereLinhaReceitas(pepp_espac4 & "Receita Patrimonial", 90, glfTotalReceita)

        Call subTotalizaReceitasNivelSeis(1, 3, 2, 1, 0, 1)
        Call subTotalizaReceitasNivelSeis(1, 3, 2, 1, 0, 2, True)
        Call subTotalizaReceitasNivelSeis(1, 3, 2, 1, 0, 3, True)
        Call subTotalizaReceitasNivelSeis(1, 3, 2, 1, 0, 4, True)
        Call subTotalizaReceitasNivelSeis(1, 3, 2, 1, 0, 5, True)
        Call subTotalizaReceitasNivelSeis(1, 3, 2, 9, 0, 1, True)
        If glbExercicio >= 2022 Then
            Call subTotalizaReceitasNivelCinco(1, 3, 2, 1, 1, True)
            Call subTotalizaReceitasNivelCinco(1, 3, 2, 1, 2, True)
            Call subTotalizaReceitasNivelCinco(1, 3, 2, 1, 3, True)
            Call subTotalizaReceitasNivelCinco(1, 3, 2, 1, 4, True)
            Call subTotalizaReceitasNivelCinco(1, 3, 2, 1, 5, True)
            Call subTotalizaReceitasNivelCinco(1, 3, 2, 9, 99, True)
        End If
        ' Somat?rio c?digos
        Call subTotalizaReceitasNivelQuatro(1, 3, 2, 5, True)
        Call subTotalizaReceitasNivelQuatro(1, 3, 2, 6, True)
        Call subTotalizaReceitasNivelQuatro(1, 3, 2, 7, True)
        Call subTotalizaReceitasNivelQuatro(1, 3, 2, 8, True)


        Call subInsereLinhaReceitas(pepp_espac8 & "Rendimentos de Aplicação Financeira", 100, glfTotalReceita)

        Call subTotalizaReceitasNivelDois(1, 3)
        Call subSubtrairReceitaCalculadaporID(100, True)
        Call subInsereLinhaReceitas(pepp_espac8 & "Outras Receitas Patrimoniais", 110, glfTotalReceita)

        'Receita Agropecuária
        Call subTotalizaReceitasNivelDois(1, 4)
        Call subTotalizaReceitasPorCdContaeNivel(99, 1, 4, True)
        Call subInsereLinhaReceitas(pepp_espac4 & "Receita Agropecuária", 120, glfTotalReceita)

        'Receita Industrial
        Call subTotalizaReceitasNivelDois(1, 5)
        Call subTotalizaReceitasPorCdContaeNivel(99, 1, 5, True)
        Call subInsereLinhaReceitas(pepp_espac4 & "Receita Industrial", 130, glfTotalReceita)

        'Receita de Serviços
        Call subTotalizaReceitasNivelDois(1, 6)
        Call subTotalizaReceitasPorCdContaeNivel(99, 1, 6, True)
        Call subInsereLinhaReceitas(pepp_espac4 & "Receita de Serviços", 140, glfTotalReceita)

        'Transferências Correntes
        Call subTotalizaReceitasNivelDois(1, 7)
        Call subTotalizaReceitasPorCdContaeNivel(99, 1, 7, True)

        Call subInsereLinhaReceitas(pepp_espac4 & "Transferências Correntes", 150, glfTotalReceita)

        Call subTotalizaReceitasNivelSeis(1, 7, 1, 8, 1, 2)
        Call subTotalizaReceitasNivelSeis(1, 7, 1, 8, 1, 3, True)
        Call subTotalizaReceitasNivelSeis(1, 7, 1, 8, 1, 4, True)
        If glbExercicio >= 2022 Then
            'retirado o box da natureza 11721080100000 e relacionado o box que deve ser preenchido 11720100000000
            Call subTotalizaReceitasNivelSeis(1, 7, 1, 1, 51, 1, True) 'imposto comum
            Call subTotalizaReceitasNivelSeis(1, 7, 1, 1, 51, 2, True) 'imposto comum - Rend. da Apl. Finenceira
            Call subTotalizaReceitasNivelSeis(1, 7, 1, 1, 51, 3, True) 'imposto comum - Alíquota progressiva no tempo
        End If
        Call subTotalizaReceitasPorCdContaeNivel(1, 1, 7, True)
        Call subInsereLinhaReceitas(pepp_espac8 & "Cota-Parte do FPM", 160, glfTotalReceita)

        Call subTotalizaReceitasNivelSeis(1, 7, 2, 8, 1, 1, False)
        If glbExercicio >= 2022 Then
            Call subTotalizaReceitasNivelCinco(1, 7, 2, 1, 50, True)
        End If
        Call subTotalizaReceitasPorCdContaeNivel(2, 1, 7, True)
        Call subInsereLinhaReceitas(pepp_espac8 & "Cota-Parte do ICMS", 170, glfTotalReceita)

        Call subTotalizaReceitasNivelSeis(1, 7, 2, 8, 1, 2, False)
        If glbExercicio >= 2022 Then
            Call subTotalizaReceitasNivelCinco(1, 7, 2, 1, 51, True)
        End If
        Call subTotalizaReceitasPorCdContaeNivel(3, 1, 7, True)
        Call subInsereLinhaReceitas(pepp_espac8 & "Cota-Parte do IPVA", 180, glfTotalReceita)

        Call subTotalizaReceitasNivelSeis(1, 7, 1, 8, 1, 5, False)
        If glbExercicio >= 2022 Then
            Call subTotalizaReceitasNivelCinco(1, 7, 1, 1, 52, True) ' 172
        End If
        Call subTotalizaReceitasPorCdContaeNivel(4, 1, 7, True)
        Call subInsereLinhaReceitas(pepp_espac8 & "Cota-Parte do ITR", 190, glfTotalReceita)

        Call subTotalizaReceitasNivelSeis(1, 7, 1, 8, 6, 1, False)
        If glbExercicio >= 2022 Then
            Call subTotalizaReceitasNivelCinco(1, 7, 1, 9, 51, True)
        End If
        Call subTotalizaReceitasPorCdContaeNivel(5, 1, 7, True)

        Call subInsereLinhaReceitas(pepp_espac8 & "Transferências da LC 87/1996", 200, glfTotalReceita)

        Call subTotalizaReceitasNivelSeis(1, 7, 2, 8, 1, 3, False)
        If glbExercicio >= 2022 Then
            Call subTotalizaReceitasNivelCinco(1, 7, 2, 1, 52, True)
        End If
        Call subTotalizaReceitasPorCdContaeNivel(6, 1, 7, True)
        Call subInsereLinhaReceitas(pepp_espac8 & "Transferências da LC 61/1989", 210, glfTotalReceita)

        ' Before 2020, the FUNDEB line uses only one level-five classification. From 2020 it uses
        ' two level-six codes, and from 2022 it also uses a level-four code and a level-five code.
        If glbExercicio >= 2020 Then
            Call subTotalizaReceitasNivelSeis(1, 7, 5, 8, 1, 1, False)
            Call subTotalizaReceitasNivelSeis(1, 7, 1, 8, 9, 1, True)
            If glbExercicio >= 2022 Then
                Call subTotalizaReceitasNivelQuatro(1, 7, 1, 5, True)
                Call subTotalizaReceitasNivelCinco(1, 7, 5, 1, 50, True)
            End If
        Else
            Call subTotalizaReceitasNivelCinco(1, 7, 5, 8, 1, False)
        End If
        Call subTotalizaReceitasPorCdContaeNivel(7, 1, 7, True)
        Call subInsereLinhaReceitas(pepp_espac8 & "Transferências do FUNDEB ", 220, glfTotalReceita)

        Call subTotalizaReceitasNivelDois(1, 7)
        Call subTotalizaReceitasPorCdContaeNivel(99, 1, 7, True)
        Call subSubtrairReceitaCalculadaporID(160, True)
        Call subSubtrairReceitaCalculadaporID(170, True)
        Call subSubtrairReceitaCalculadaporID(180, True)
        Call subSubtrairReceitaCalculadaporID(190, True)
        Call subSubtrairReceitaCalculadaporID(200, True)
        Call subSubtrairReceitaCalculadaporID(210, True)
        Call subSubtrairReceitaCalculadaporID(220, True)
        Call subInsereLinhaReceitas(pepp_espac8 & "Outras Transferências Correntes", 230, glfTotalReceita)
        'Outras Receitas Correntes
        Call subTotalizaReceitasNivelDois(1, 9)
        Call subInsereLinhaReceitas(pepp_espac4 & "Outras Receitas Correntes", 240, glfTotalReceita)

        'Deduções de Receitas para Contribuições
        For Each ccNat As String In DeducoesReceita_ContribuicaoServidor
            Call subTotalizaReceitasAteNivel(fugRetornaQtdNiveisNatureza(ccNat), funRetornaNivel(ccNat, 1), funRetornaNivel(ccNat, 2), funRetornaNivel(ccNat, 3), funRetornaNivel(ccNat, 4), funRetornaNivel(ccNat, 5), funRetornaNivel(ccNat, 6), (DeducoesReceita_ContribuicaoServidor.IndexOf(ccNat) > 0))
        Next

        Call subInsereLinhaReceitas(pepp_espac4 & "Contribuição do Servidor para Plano de Previdência", 260, glfTotalReceita)

        'Compensação Financeira entre RGPS e RPPS
        For Each ccNat As String In DeducoesReceita_Compensacao
            Call subTotalizaReceitasAteNivel(fugRetornaQtdNiveisNatureza(ccNat), funRetornaNivel(ccNat, 1), funRetornaNivel(ccNat, 2), funRetornaNivel(ccNat, 3), funRetornaNivel(ccNat, 4), funRetornaNivel(ccNat, 5), funRetornaNivel(ccNat, 6), (DeducoesReceita_Compensacao.IndexOf(ccNat) > 0))
        Next

        ' The label depends on the year. Years up to 2018 get the long wording; later years get
        ' the abbreviated one.
        Call subInsereLinhaReceitas(pepp_espac4 & IIf(glbExercicio <= 2018, "Compensação Financeira entre RGPS e RPPS", "Compensação Financ. entre Regimes Previdência"), 270, glfTotalReceita)

        ' This block only runs when the year is 2022 or later and at least one management unit is
        ' listed in glfUGRPPS.
        If glbExercicio >= 2022 AndAlso glfUGRPPS <> "" Then
            ' The comma-separated list is turned into OR conditions. For example, a value of "3,7"
            ' gives "cdUnidadeGestora = 3 OR cdUnidadeGestora = 7". Each element is inserted into
            ' the expression as it stands.
            Dim lsWhere As String = "cdUnidadeGestora = " & String.Join(" OR cdUnidadeGestora = ", glfUGRPPS.Split(","))
            glfValoresReceitas.FilterApplyWhere(lsWhere)

            'Rendimentos de Aplicações de Recursos Previdenciários
            For Each ccNat As String In DeducoesReceita_Rendimentos_Aplicacao_Financeira
                Call subTotalizaReceitasAteNivel(fugRetornaQtdNiveisNatureza(ccNat), funRetornaNivel(ccNat, 1), funRetornaNivel(ccNat, 2), funRetornaNivel(ccNat, 3), funRetornaNivel(ccNat, 4), funRetornaNivel(ccNat, 5), funRetornaNivel(ccNat, 6), (DeducoesReceita_Rendimentos_Aplicacao_Financeira.IndexOf(ccNat) > 0))
            Next

            Call subInsereLinhaReceitas(pepp_espac4 & "Rendimentos de Aplicações de Recursos Previdenciários", 275, glfTotalReceita)

            ' The filter must be cleared before any later totalizer runs; otherwise the later
            ' lines and subGeraDeducoes_Anexo03 would total only the filtered rows.
            glfValoresReceitas.FilterClear()
        End If

        ' The deduction total is rebuilt from the inserted line IDs: 260 starts the sum with
        ' keep-totals False, 270 is added, and from 2022 so is 275.
        Call subTotalizaReceitaCalculadaporID(260, False)
        Call subTotalizaReceitaCalculadaporID(270, True)
        If glbExercicio >= 2022 Then
            Call subTotalizaReceitaCalculadaporID(275, True)
        End If

        Call subInsereLinhaReceitas("DEDUÇÕES (II)", 250, glfTotalReceita)

    End Sub

    Private Sub subGeraDeducoes_Anexo03()

        ReDim glfTotalReceita(14)
        ReDim glfvlDeducao(14)

        Call subTotalizaReceitasPorCdConta(2)
        Call subTotalizaReceitasPorCdConta(4, True)
        Call subTotalizaReceitasPorCdConta(5, True)
        Call subTotalizaReceitasPorCdConta(11, True, True)
        Call subAtualizaLinhaReceitas(250, glfTotalReceita)

        'Deduções de Receita para Contribuição do Servidor para Plano de Previdência
        Call subTotalizaReceitasPorCdConta(2)
        Call subAtualizaLinhaReceitas(260, glfTotalReceita)

        'Deduções de Receita para Compensação Financeira entre RGPS e RPPS
        Call subTotalizaReceitasPorCdConta(4)
        Call subAtualizaLinhaReceitas(270, glfTotalReceita)

        'Deduções de Receita para Formação do FUNDEB
        Call subTotalizaReceitasPorCdConta(5)
        Call subInsereLinhaReceitas(Space(4) & "Dedução de Receita para Formação do FUNDEB", 280, glfTotalReceita)

        'Outras Deduções
        If glfGeracaoRelatorio = True Then
            If glfOutrasDeducoes.EOF = False Then
                Do While glfOutrasDeducoes.EOF = False
                    ' Passing False clears the array for each listed deduction, so every line
                    ' holds only its own cdContaDeducao.
                    Call subTotalizaReceitasPorCdConta(CShort(glfOutrasDeducoes.FieldByName("cdContaDeducao").AsInteger), False, False)
                    Call subInsereLinhaReceitas(Space(4) & glfOutrasDeducoes.FieldByName("dsContaDeducao").AsString, 290 + glfOutrasDeducoes.Index, glfTotalReceita, glfOutrasDeducoes.FieldByName("cdContaDeducao").AsInteger)
                    glfOutrasDeducoes.MoveNext()
                Loop
            Else
                Call subTotalizaReceitasPorCdConta(11, False, True) 'Outras Deduções
                ' Sum covers every slot, including 0, 13 and 14. A deduction that has only a
                ' previsto of 500 therefore gives 500 > 0, and the line is still inserted.
                If glfTotalReceita.Sum <= 0 Then
                Else
                    Call subInsereLinhaReceitas(Space(4) & "Outras Deduções criadas pela Entidade", 290, glfTotalReceita)
                End If
            End If
        End If
        Call subTotalizaReceitaCalculadaporID(10)
        Call subSubtrairReceitaCalculadaporID(250, True)
        Call subInsereLinhaReceitas("RECEITA CORRENTE LÍQUIDA (III) = (I-II)", 1000, glfTotalReceita)


    End Sub

    ''' <summary>
    ''' Adds up every glfValoresReceitas row whose category code matches the given levels up to
    ''' depth parAteNivel. Levels below that depth are ignored, so callers pass 0 for them.
    ''' </summary>
    Private Sub subTotalizaReceitasAteNivel(ByVal parAteNivel As Short, ByVal parNivel1 As Short, ByVal parNivel2 As Short, ByVal parNivel3 As Short, ByVal parNivel4 As Short, ByVal parNivel5 As Short, ByVal parNivel6 As Short, Optional ByVal parManterTotais As Boolean = False)

        Dim plgTotalizar As Boolean

        ' glfContador is a shared field, so this loop changes its value for any caller that relies
        ' on it.
        If parManterTotais = False Then
            For glfContador = 1 To 14
                glfTotalReceita(glfContador) = 0
            Next glfContador
        End If

        With glfValoresReceitas
            .MoveFirst()
            Do While .EOF = False

                plgTotalizar = False

                ' The cases compare funRetornaNivel of the row's category code level by level. A
                ' row counts only when every level up to the requested depth is equal.
                Select Case parAteNivel
                    Case 1

                        If funRetornaNivel(.FieldByName("cdCategoriaEconomica").AsString, 1) = parNivel1 Then
                            plgTotalizar = True
                        End If
                    Case 2
                        If funRetornaNivel(.FieldByName("cdCategoriaEconomica").AsString, 1) = parNivel1 Then
                            If funRetornaNivel(.FieldByName("cdCategoriaEconomica").AsString, 2) = parNivel2 Then
                                plgTotalizar = True
                            End If
                        End If
                    Case 4
                        If funRetornaNivel(.FieldByName("cdCategoriaEconomica").AsString, 1) = parNivel1 Then
                            If funRetornaNivel(.FieldByName("cdCategoriaEconomica").AsString, 2) = parNivel2 Then
                                If funRetornaNivel(.FieldByName("cdCategoriaEconomica").AsString, 3) = parNivel3 Then
                                    If funRetornaNivel(.FieldByName("cdCategoriaEconomica").AsString, 4) = parNivel4 Then
                                        plgTotalizar = True
                                    End If
                                End If
                            End If
                        End If
                    Case 5
                        If funRetornaNivel(.FieldByName("cdCategoriaEconomica").AsString, 1) = parNivel1 Then
                            If funRetornaNivel(.FieldByName("cdCategoriaEconomica").AsString, 2) = parNivel2 Then
                                If funRetornaNivel(.FieldByName("cdCategoriaEconomica").AsString, 3) = parNivel3 Then
                                    If funRetornaNivel(.FieldByName("cdCategoriaEconomica").AsString, 4) = parNivel4 Then
                                        If funRetornaNivel(.FieldByName("cdCategoriaEconomica").AsString, 5) = parNivel5 Then
                                            plgTotalizar = True
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Case 6
                        If funRetornaNivel(.FieldByName("cdCategoriaEconomica").AsString, 1) = parNivel1 Then
                            If funRetornaNivel(.FieldByName("cdCategoriaEconomica").AsString, 2) = parNivel2 Then
                                If funRetornaNivel(.FieldByName("cdCategoriaEconomica").AsString, 3) = parNivel3 Then
                                    If funRetornaNivel(.FieldByName("cdCategoriaEconomica").AsString, 4) = parNivel4 Then
                                        If funRetornaNivel(.FieldByName("cdCategoriaEconomica").AsString, 5) = parNivel5 Then
                                            If funRetornaNivel(.FieldByName("cdCategoriaEconomica").AsString, 6) = parNivel6 Then
                                                plgTotalizar = True
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                End Select

                If plgTotalizar = True Then

                    ' Every matched row scans all of glfMesAno. A row whose year and month appear
                    ' in no glfMesAno row adds nothing to slots 1 to 12, but it still adds to
                    ' slots 13 and 14.
                    With glfMesAno
                        .MoveFirst()
                        Do While .EOF = False
                            If glfValoresReceitas.FieldByName("dtAno").AsInteger = .FieldByName("Ano").AsInteger Then
                                If glfValoresReceitas.FieldByName("dtMes").AsInteger = .FieldByName("Mes").AsInteger Then
                                    glfTotalReceita(.FieldByName("Indice").AsInteger) += glfValoresReceitas.FieldByName("vlArrecadada").AsCurrency
                                End If
                            End If
                            .MoveNext()
                        Loop
                    End With
                    'Aqui, o TOTAL E PREVISTO
                    glfTotalReceita(13) += glfValoresReceitas.FieldByName("vlArrecadada").AsCurrency
                    glfTotalReceita(14) += glfValoresReceitas.FieldByName("vlPrevisto").AsCurrency
                End If

                .MoveNext()
            Loop
        End With

    End Sub

    ''' <summary>
    ''' Adds up rows that have the given cdConta and whose first two category levels match.
    ''' parNivel2 = 0 acts as a wildcard for the second level.
    ''' </summary>
    Private Sub subTotalizaReceitasPorCdContaeNivel(ByVal parCdConta As Short, ByVal parNivel1 As Short, ByVal parNivel2 As Short, Optional ByVal parManterTotais As Boolean = False)

        Dim ps160tipoReceita As String = ""
        Dim pseNivel1 As Short
        Dim pseNivel2 As Short


        If parManterTotais = False Then
            For glfContador = 1 To 14
                glfTotalReceita(glfContador) = 0
            Next glfContador
        End If

        With glfValoresReceitas
            .MoveFirst()
            Do While .EOF = False
                ' Only the first 14 characters are checked for a dot, to choose how the levels are
                ' read.
                ps160tipoReceita = Mid(.FieldByName("cdCategoriaEconomica").AsString, 1, 14)

                ' TRATAMENTO PARA CONTAS COM CÓDIGO INDEVIDO
                If InStr(1, ps160tipoReceita, ".") Then
                    pseNivel1 = funRetornaNivel(.FieldByName("cdCategoriaEconomica").AsString, 1)
                    pseNivel2 = funRetornaNivel(.FieldByName("cdCategoriaEconomica").AsString, 2)

                ' A code of exactly "0" gives levels 0 and 0. It can then match only a call whose
                ' parNivel1 is 0.
                ElseIf .FieldByName("cdCategoriaEconomica").AsString = "0" Then

                    pseNivel1 = 0
                    pseNivel2 = 0

                Else

                    ' Undotted codes take their first and second characters as the levels. For
                    ' example, "1112" gives 1 and 1. CShort fails if either character is not a
                    ' digit, or if the code is shorter than two characters.
                    pseNivel1 = CShort(Mid(.FieldByName("cdCategoriaEconomica").AsString, 1, 1))
                    pseNivel2 = CShort(Mid(.FieldByName("cdCategoriaEconomica").AsString, 2, 1))

                End If

                If .FieldByName("cdConta").AsInteger = parCdConta Then
                    If pseNivel1 = parNivel1 Then
                        ' With parNivel2 = 0 the right side is True, so every second level is
                        ' accepted.
                        If (pseNivel2 = parNivel2 AndAlso parNivel2 <> 0) OrElse parNivel2 = 0 Then
                            With glfMesAno
                                .MoveFirst()
                                Do While .EOF = False
                                    If glfValoresReceitas.FieldByName("dtAno").AsInteger = .FieldByName("Ano").AsInteger Then
                                        If glfValoresReceitas.FieldByName("dtMes").AsInteger = .FieldByName("Mes").AsInteger Then
                                            glfTotalReceita(.FieldByName("Indice").AsInteger) += glfValoresReceitas.FieldByName("vlArrecadada").AsCurrency
                                        End If
                                    End If
                                    .MoveNext()
                                Loop
                            End With
                            'Aqui, o TOTAL E PREVISTO
                            glfTotalReceita(13) += glfValoresReceitas.FieldByName("vlArrecadada").AsCurrency
                            glfTotalReceita(14) += glfValoresReceitas.FieldByName("vlPrevisto").AsCurrency
                        End If
                    End If
                End If
                .MoveNext()
            Loop
        End With

    End Sub

    ''' <summary>
    ''' Adds up rows by cdConta, preferring vlInformado over vlArrecadada. vlPrevisto always goes to
    ''' slot 14.
    ''' </summary>
    Private Sub subTotalizaReceitasPorCdConta(ByVal parCdConta As Short, Optional ByVal parManterTotais As Boolean = False, Optional ByVal parTotalizarMaior As Boolean = False)

        ' With parTotalizarMaior, rows whose cdConta is in this set and at least parCdConta also
        ' count. For example, parCdConta 4 takes 4, 5 and 11, while 3 takes all four codes.
        Dim pepsNC5 = New List(Of Short) From {3, 4, 5, 11}

        If parManterTotais = False Then
            For glfContador = 1 To 14
                glfTotalReceita(glfContador) = 0
            Next glfContador
        End If

        With glfValoresReceitas
            .MoveFirst()
            Do While .EOF = False
                ' Or evaluates both sides, but the result is the same as OrElse because the right
                ' side has no side effects.
                If (.FieldByName("cdConta").AsInteger = parCdConta) Or _
                (parTotalizarMaior = True AndAlso pepsNC5.Contains(.FieldByName("cdConta").AsInteger) AndAlso _
                 .FieldByName("cdConta").AsInteger >= parCdConta) Then

                    With glfMesAno
                        .MoveFirst()
                        Do While .EOF = False
                            If glfValoresReceitas.FieldByName("dtAno").AsInteger = .FieldByName("Ano").AsInteger Then
                                If glfValoresReceitas.FieldByName("dtMes").AsInteger = .FieldByName("Mes").AsInteger Then

                                    ' A zero vlInformado falls back to vlArrecadada. For example,
                                    ' vlInformado 0 with vlArrecadada 150 adds 150, while
                                    ' vlInformado 120 adds 120 whatever the arrecadada is.
                                    If glfValoresReceitas.FieldByName("vlInformado").AsCurrency <> 0 Then
                                        glfTotalReceita(.FieldByName("Indice").AsInteger) += glfValoresReceitas.FieldByName("vlInformado").AsCurrency
                                    Else
                                        glfTotalReceita(.FieldByName("Indice").AsInteger) += glfValoresReceitas.FieldByName("vlArrecadada").AsCurrency
                                    End If
                                End If
                            End If
                            .MoveNext()
                        Loop
                    End With
                    'Aqui, o TOTAL E PREVISTO
                    If glfValoresReceitas.FieldByName("vlInformado").AsCurrency <> 0 Then
                        glfTotalReceita(13) += glfValoresReceitas.FieldByName("vlInformado").AsCurrency
                    Else
                        glfTotalReceita(13) += glfValoresReceitas.FieldByName("vlArrecadada").AsCurrency
                    End If
                    glfTotalReceita(14) += glfValoresReceitas.FieldByName("vlPrevisto").AsCurrency
                End If
                .MoveNext()
            Loop
        End With

    End Sub

    ''' <summary>
    ''' These wrappers fix the depth and pass 0 for the unused levels. Depth 3 has no wrapper.
    ''' </summary>
    Private Sub subTotalizaReceitasNivelUm(ByVal parNivel1 As Short, Optional ByVal parManterTotais As Boolean = False)
        subTotalizaReceitasAteNivel(1, parNivel1, 0, 0, 0, 0, 0, parManterTotais)
    End Sub

    Private Sub subTotalizaReceitasNivelDois(ByVal parNivel1 As Short, ByVal parNivel2 As Short, Optional ByVal parManterTotais As Boolean = False)
        subTotalizaReceitasAteNivel(2, parNivel1, parNivel2, 0, 0, 0, 0, parManterTotais)
    End Sub

    Private Sub subTotalizaReceitasNivelQuatro(ByVal parNivel1 As Short, ByVal parNivel2 As Short, ByVal parNivel3 As Short, ByVal parNivel4 As Short, Optional ByVal parManterTotais As Boolean = False)
        subTotalizaReceitasAteNivel(4, parNivel1, parNivel2, parNivel3, parNivel4, 0, 0, parManterTotais)
    End Sub

    Private Sub subTotalizaReceitasNivelCinco(ByVal parNivel1 As Short, ByVal parNivel2 As Short, ByVal parNivel3 As Short, ByVal parNivel4 As Short, ByVal parNivel5 As Short, Optional ByVal parManterTotais As Boolean = False)
        subTotalizaReceitasAteNivel(5, parNivel1, parNivel2, parNivel3, parNivel4, parNivel5, 0, parManterTotais)
    End Sub

    Private Sub subTotalizaReceitasNivelSeis(ByVal parNivel1 As Short, ByVal parNivel2 As Short, ByVal parNivel3 As Short, ByVal parNivel4 As Short, ByVal parNivel5 As Short, ByVal parNivel6 As Short, Optional ByVal parManterTotais As Boolean = False)
        subTotalizaReceitasAteNivel(6, parNivel1, parNivel2, parNivel3, parNivel4, parNivel5, parNivel6, parManterTotais)
    End Sub

End Class
