' Builds the row set for an RREO annex 04 export. It first passes the month range, an RPPS flag
' and the shared glf containers to GerarRelatorio, then walks each of those containers in a fixed
' order. Each source row's nrLinha is looked up in a year-specific index container to find the
' output line number, and the row's values are copied into the matching columns of one flat
' container. That container is kept in the shared clsContainerIA field and is returned to the
' caller as an ADODB recordset. glfGeracaoIA and clsContainerIA are shared state, so the method
' changes them as a side effect.
Imports SULibrary

Partial Public Class clsSICONFI_RREO_ANEXO04

    ''' <summary>
    ''' Returns one recordset with a column for every section, although each row fills only its own
    ''' section's columns. The order of rows is the fixed "1" row first, then the source containers
    ''' in the order of the loops below. Within each container, rows keep that container's own
    ''' order. A source row is kept only when its nrLinha has an entry in the index, so containers
    ''' with no indexed lines add nothing.
    ''' </summary>
    Public Function funMontaContainerIA(ByVal pardtMesInicial As Short, ByVal pardtMesFinal As Short) As ADODB.Recordset

        ' This empty container is only a starting value. For any whole-number glbExercicio, one of
        ' the three year branches below replaces it, because together they cover every year above,
        ' equal to and below 2019.
        Dim rc As New clsContainer
        Dim blnTemPP As Boolean = False

        ' The shared generation flag is set before GerarRelatorio runs and stays True after this
        ' method returns. Nothing in this method clears it.
        glfGeracaoIA = True

        ' The RPPS flag depends only on whether funRetornaUGsRPPS returns a non-empty string. The
        ' same function is called again to pass its text to GerarRelatorio, so both calls must
        ' return the same value for the flag and the list to agree.
        If Len(funRetornaUGsRPPS()) > 0 Then
            blnTemPP = True
        End If

        ' A fresh container replaces any earlier one on each call. Rows from a previous run are
        ' therefore never carried over. Any other code that still holds the old clsContainerIA
        ' object will no longer see the current one.
        clsContainerIA = New clsContainer

        ' These fields are Linha plus fifteen currency columns shared by every section. The
        ' receipt sections fill the four previsão and realised columns. The expense sections fill
        ' dotação, empenhado, liquidado and restos a pagar. The single-value sections use
        ' vlValorUnico, and the assets section uses the two exercise columns. Any column a section
        ' does not set is left at the container's default.
        Call clsContainerIA.AddField("Linha", enuContainerDataType.tpString)
        Call clsContainerIA.AddField("vlPrevisaoInicial", enuContainerDataType.tpCurrency)
        Call clsContainerIA.AddField("vlPrevisaoAtualizada", enuContainerDataType.tpCurrency)
        Call clsContainerIA.AddField("vlRecRealAteoBimestre", enuContainerDataType.tpCurrency)
        Call clsContainerIA.AddField("vlRecRealAteBimestreExercAnterior", enuContainerDataType.tpCurrency)
        Call clsContainerIA.AddField("vlDotacaoInicial", enuContainerDataType.tpCurrency)
        Call clsContainerIA.AddField("vlDotacaoAtualizada", enuContainerDataType.tpCurrency)
        Call clsContainerIA.AddField("vlDespEmpAteBimestre", enuContainerDataType.tpCurrency)
        Call clsContainerIA.AddField("vlDespEmpAteBimestreExercAnterior", enuContainerDataType.tpCurrency)
        Call clsContainerIA.AddField("vlDespLiqAteBimestre", enuContainerDataType.tpCurrency)
        Call clsContainerIA.AddField("vlDespLiqAteBimestreExercAnterior", enuContainerDataType.tpCurrency)
        Call clsContainerIA.AddField("vlRestosAPagarNaoProcessados", enuContainerDataType.tpCurrency)
        Call clsContainerIA.AddField("vlRestosAPagarNaoProcessadosExercAnterior", enuContainerDataType.tpCurrency)
        Call clsContainerIA.AddField("vlValorUnico", enuContainerDataType.tpCurrency)
        Call clsContainerIA.AddField("vlValorExercicio", enuContainerDataType.tpCurrency)
        Call clsContainerIA.AddField("vlValorExercicioAnterior", enuContainerDataType.tpCurrency)

        ' A fixed first row with Linha "1" and no values is appended before any mapped row. It
        ' always exists, even when every source container is empty or nothing matches the index.
        Call clsContainerIA.Insert()
        clsContainerIA.FieldByName("Linha").AsString = "1"

        ' The source containers read by all the loops below are the ones handed to this call. It
        ' must therefore run after clsContainerIA is prepared and before any loop starts. The
        ' months are passed through Val and CShort, so a Short such as 3 arrives unchanged as 3.
        Call GerarRelatorio(537, 9999, CShort(Val(pardtMesInicial)), CShort(Val(pardtMesFinal)), blnTemPP, funRetornaUGsRPPS(), 0, "", False, glfReceitas, glfDespesas, glfAportes, glfReservas, glfBens, glfReceitasPF, glfDespesasPF, glfResultadoPrevidenciarioPP, glfArrecadadoExAnt, glfResultadoPrevidenciarioPF, glfAportesPF, glfReceitasADM, glfDespesasADM, glfResultadoPrevidenciarioADM, Nothing, Nothing, Nothing, Nothing, Nothing, "")

        ' The year picks which index table maps container lines to output lines. For example, 2021
        ' uses the 2020 loader, 2019 uses its own loader, and 2017 falls to the 2018 loader. All
        ' sections below share the single rc chosen here.
        If glbExercicio >= 2020 Then
            rc = funCarregarIndicesAnexo04_RREO_2020()
        ElseIf glbExercicio = 2019 Then
            rc = funCarregarIndicesAnexo04_RREO_2019()
        ElseIf glbExercicio < 2019 Then
            rc = funCarregarIndicesAnexo04_RREO_2018()
        End If

        'Receitas
        glfReceitas.MoveFirst()

        ' Each section loop follows the same pattern. It looks up the source row's nrLinha as
        ' nrLinhaContainer in rc, appends a new output row only on a hit, and copies the values.
        ' For example, if rc holds nrLinhaContainer 5 with nrLinhaSIGAP 12, a receipt row with
        ' nrLinha 5 becomes an output row with Linha "12". A receipt row with nrLinha 6 and no
        ' entry is dropped.
        Do While Not glfReceitas.EOF

            ' nrLinhaSIGAP is read from rc right after a successful LocateWhere, so the code
            ' relies on the located row being rc's current row. Because every section searches the
            ' same rc, equal nrLinha values from different source containers map to the same
            ' output line.
            If rc.LocateWhere("nrLinhaContainer=" & glfReceitas.FieldByName("nrLinha").AsInteger, True) Then
                Call clsContainerIA.Insert()
                ' The Integer is assigned to a string field through implicit conversion, so Linha
                ' holds its decimal text, such as "12".
                clsContainerIA.FieldByName("Linha").AsString = rc.FieldByName("nrLinhaSIGAP").AsInteger
                clsContainerIA.FieldByName("vlPrevisaoInicial").AsCurrency = glfReceitas.FieldByName("vlReceitaPrevistaInicial").AsCurrency
                clsContainerIA.FieldByName("vlPrevisaoAtualizada").AsCurrency = glfReceitas.FieldByName("vlReceitaPrevistaAtualizada").AsCurrency
                clsContainerIA.FieldByName("vlRecRealAteoBimestre").AsCurrency = glfReceitas.FieldByName("vlReceitaArrecadadaLiquidaTotal").AsCurrency
                clsContainerIA.FieldByName("vlRecRealAteBimestreExercAnterior").AsCurrency = glfReceitas.FieldByName("vlRealizadoAnterior").AsCurrency
            End If

            ' MoveNext sits outside the If, so unmatched rows still advance the cursor. If it were
            ' moved inside the If, the loop would never end on the first unmatched row.
            glfReceitas.MoveNext()
        Loop

        'Despesas
        glfDespesas.MoveFirst()
        Do While Not glfDespesas.EOF

            ' Expense rows fill all eight expense columns, including current and prior restos a
            ' pagar não processados. The four receipt columns on these rows stay unset.
            If rc.LocateWhere("nrLinhaContainer=" & glfDespesas.FieldByName("nrLinha").AsInteger, True) Then
                Call clsContainerIA.Insert()
                clsContainerIA.FieldByName("Linha").AsString = rc.FieldByName("nrLinhaSIGAP").AsInteger
                clsContainerIA.FieldByName("vlDotacaoInicial").AsCurrency = glfDespesas.FieldByName("vlDotacaoInicial").AsCurrency
                clsContainerIA.FieldByName("vlDotacaoAtualizada").AsCurrency = glfDespesas.FieldByName("vlDotacaoAtualizada").AsCurrency
                clsContainerIA.FieldByName("vlDespEmpAteBimestre").AsCurrency = glfDespesas.FieldByName("vlDespesasEmpenhadasAtual").AsCurrency
                clsContainerIA.FieldByName("vlDespEmpAteBimestreExercAnterior").AsCurrency = glfDespesas.FieldByName("vlDespesasEmpenhadasAnterior").AsCurrency
                clsContainerIA.FieldByName("vlDespLiqAteBimestre").AsCurrency = glfDespesas.FieldByName("vlDespesasLiquidadasAtual").AsCurrency
                clsContainerIA.FieldByName("vlDespLiqAteBimestreExercAnterior").AsCurrency = glfDespesas.FieldByName("vlDespesasLiquidadasAnterior").AsCurrency
                clsContainerIA.FieldByName("vlRestosAPagarNaoProcessados").AsCurrency = glfDespesas.FieldByName("vlNaoProcessadoAtual").AsCurrency
                clsContainerIA.FieldByName("vlRestosAPagarNaoProcessadosExercAnterior").AsCurrency = glfDespesas.FieldByName("vlNaoProcessadoAnterior").AsCurrency
            End If

            glfDespesas.MoveNext()

        Loop

        'Previdencia RPPS - Compilação das Receitas e Despesas do Plano Previdenciário
        glfResultadoPrevidenciarioPP.MoveFirst()
        Do While Not glfResultadoPrevidenciarioPP.EOF

            ' The plano previdenciário compilation copies dotação, empenhado and liquidado, but
            ' not the restos a pagar columns. Those two columns stay unset on these rows, unlike
            ' the plain expense rows.
            If rc.LocateWhere("nrLinhaContainer=" & glfResultadoPrevidenciarioPP.FieldByName("nrLinha").AsInteger, True) Then
                Call clsContainerIA.Insert()
                clsContainerIA.FieldByName("Linha").AsString = rc.FieldByName("nrLinhaSIGAP").AsInteger
                clsContainerIA.FieldByName("vlDotacaoInicial").AsCurrency = glfResultadoPrevidenciarioPP.FieldByName("vlDotacaoInicial").AsCurrency
                clsContainerIA.FieldByName("vlDotacaoAtualizada").AsCurrency = glfResultadoPrevidenciarioPP.FieldByName("vlDotacaoAtualizada").AsCurrency
                clsContainerIA.FieldByName("vlDespEmpAteBimestre").AsCurrency = glfResultadoPrevidenciarioPP.FieldByName("vlDespesasEmpenhadasAtual").AsCurrency
                clsContainerIA.FieldByName("vlDespEmpAteBimestreExercAnterior").AsCurrency = glfResultadoPrevidenciarioPP.FieldByName("vlDespesasEmpenhadasAnterior").AsCurrency
                clsContainerIA.FieldByName("vlDespLiqAteBimestre").AsCurrency = glfResultadoPrevidenciarioPP.FieldByName("vlDespesasLiquidadasAtual").AsCurrency
                clsContainerIA.FieldByName("vlDespLiqAteBimestreExercAnterior").AsCurrency = glfResultadoPrevidenciarioPP.FieldByName("vlDespesasLiquidadasAnterior").AsCurrency
            End If

            glfResultadoPrevidenciarioPP.MoveNext()

        Loop

        'Arrecadado em Exercicios Anteriores
        glfArrecadadoExAnt.MoveFirst()
        Do While Not glfArrecadadoExAnt.EOF

            ' Previous-year collections use only the single-value column. Reservas, aportes and
            ' aportes PF below share that same column, so they are told apart only by their Linha.
            If rc.LocateWhere("nrLinhaContainer=" & glfArrecadadoExAnt.FieldByName("nrLinha").AsInteger, True) Then
                Call clsContainerIA.Insert()

                clsContainerIA.FieldByName("Linha").AsString = rc.FieldByName("nrLinhaSIGAP").AsInteger
                clsContainerIA.FieldByName("vlValorUnico").AsCurrency = glfArrecadadoExAnt.FieldByName("vlPrevisaoOrcamentariaAnteriores").AsCurrency
            End If

            glfArrecadadoExAnt.MoveNext()
        Loop

        'Reservas
        glfReservas.MoveFirst()
        Do While Not glfReservas.EOF


            ' A reserve row contributes only its RPPS budget reserve value. All other currency
            ' columns on the row stay unset.
            If rc.LocateWhere("nrLinhaContainer=" & glfReservas.FieldByName("nrLinha").AsInteger, True) Then
                Call clsContainerIA.Insert()

                clsContainerIA.FieldByName("Linha").AsString = rc.FieldByName("nrLinhaSIGAP").AsInteger
                clsContainerIA.FieldByName("vlValorUnico").AsCurrency = glfReservas.FieldByName("vlReservaOrcamentariaRPPS").AsCurrency
            End If

            glfReservas.MoveNext()

        Loop

        'Bens do exercício atual e do anterior
        glfBens.MoveFirst()
        Do While Not glfBens.EOF

            ' Asset rows are the only ones that fill the current and previous exercise pair. They
            ' leave the receipt and expense columns unset.
            If rc.LocateWhere("nrLinhaContainer=" & glfBens.FieldByName("nrLinha").AsInteger, True) Then
                Call clsContainerIA.Insert()
                clsContainerIA.FieldByName("Linha").AsString = rc.FieldByName("nrLinhaSIGAP").AsInteger
                clsContainerIA.FieldByName("vlValorExercicio").AsCurrency = glfBens.FieldByName("vlBensDireitosAtual").AsCurrency
                clsContainerIA.FieldByName("vlValorExercicioAnterior").AsCurrency = glfBens.FieldByName("vlBensDireitosAnterior").AsCurrency
            End If

            glfBens.MoveNext()

        Loop

        'Aportes
        glfAportes.MoveFirst()
        Do While Not glfAportes.EOF

            ' Aportes of the previdenciário plan go into vlValorUnico. The aportes PF section
            ' below uses the same column and the same source field name.
            If rc.LocateWhere("nrLinhaContainer=" & glfAportes.FieldByName("nrLinha").AsInteger, True) Then
                Call clsContainerIA.Insert()
                clsContainerIA.FieldByName("Linha").AsString = rc.FieldByName("nrLinhaSIGAP").AsInteger
                clsContainerIA.FieldByName("vlValorUnico").AsCurrency = glfAportes.FieldByName("vlAporte").AsCurrency
            End If

            glfAportes.MoveNext()

        Loop

        'Receitas Previdenciárias - Plano Financeiro
        glfReceitasPF.MoveFirst()
        Do While Not glfReceitasPF.EOF

            ' Financial-plan receipts use the same four-column mapping as the main receipts
            ' section. Only the source container differs.
            If rc.LocateWhere("nrLinhaContainer=" & glfReceitasPF.FieldByName("nrLinha").AsInteger, True) Then
                Call clsContainerIA.Insert()
                clsContainerIA.FieldByName("Linha").AsString = rc.FieldByName("nrLinhaSIGAP").AsInteger
                clsContainerIA.FieldByName("vlPrevisaoInicial").AsCurrency = glfReceitasPF.FieldByName("vlReceitaPrevistaInicial").AsCurrency
                clsContainerIA.FieldByName("vlPrevisaoAtualizada").AsCurrency = glfReceitasPF.FieldByName("vlReceitaPrevistaAtualizada").AsCurrency
                clsContainerIA.FieldByName("vlRecRealAteoBimestre").AsCurrency = glfReceitasPF.FieldByName("vlReceitaArrecadadaLiquidaTotal").AsCurrency
                clsContainerIA.FieldByName("vlRecRealAteBimestreExercAnterior").AsCurrency = glfReceitasPF.FieldByName("vlRealizadoAnterior").AsCurrency
            End If

            glfReceitasPF.MoveNext()

        Loop

        'Despesas do Plano Financeiro

        glfDespesasPF.MoveFirst()
        Do While Not glfDespesasPF.EOF

            ' Financial-plan expenses copy all eight expense columns, matching the main expenses
            ' section field for field.
            If rc.LocateWhere("nrLinhaContainer=" & glfDespesasPF.FieldByName("nrLinha").AsInteger, True) Then
                Call clsContainerIA.Insert()
                clsContainerIA.FieldByName("Linha").AsString = rc.FieldByName("nrLinhaSIGAP").AsInteger
                clsContainerIA.FieldByName("vlDotacaoInicial").AsCurrency = glfDespesasPF.FieldByName("vlDotacaoInicial").AsCurrency
                clsContainerIA.FieldByName("vlDotacaoAtualizada").AsCurrency = glfDespesasPF.FieldByName("vlDotacaoAtualizada").AsCurrency
                clsContainerIA.FieldByName("vlDespEmpAteBimestre").AsCurrency = glfDespesasPF.FieldByName("vlDespesasEmpenhadasAtual").AsCurrency
                clsContainerIA.FieldByName("vlDespEmpAteBimestreExercAnterior").AsCurrency = glfDespesasPF.FieldByName("vlDespesasEmpenhadasAnterior").AsCurrency
                clsContainerIA.FieldByName("vlDespLiqAteBimestre").AsCurrency = glfDespesasPF.FieldByName("vlDespesasLiquidadasAtual").AsCurrency
                clsContainerIA.FieldByName("vlDespLiqAteBimestreExercAnterior").AsCurrency = glfDespesasPF.FieldByName("vlDespesasLiquidadasAnterior").AsCurrency
                clsContainerIA.FieldByName("vlRestosAPagarNaoProcessados").AsCurrency = glfDespesasPF.FieldByName("vlNaoProcessadoAtual").AsCurrency
                clsContainerIA.FieldByName("vlRestosAPagarNaoProcessadosExercAnterior").AsCurrency = glfDespesasPF.FieldByName("vlNaoProcessadoAnterior").AsCurrency
            End If

            glfDespesasPF.MoveNext()

        Loop

        'Plano Financeiro - Compilação das Receitas e Despesas do Plano Financeiro

        glfResultadoPrevidenciarioPF.MoveFirst()
        Do While Not glfResultadoPrevidenciarioPF.EOF

            ' The financial-plan compilation, like the PP compilation, copies dotação, empenhado
            ' and liquidado but leaves the restos a pagar columns unset.
            If rc.LocateWhere("nrLinhaContainer=" & glfResultadoPrevidenciarioPF.FieldByName("nrLinha").AsInteger, True) Then
                Call clsContainerIA.Insert()
                clsContainerIA.FieldByName("Linha").AsString = rc.FieldByName("nrLinhaSIGAP").AsInteger
                clsContainerIA.FieldByName("vlDotacaoInicial").AsCurrency = glfResultadoPrevidenciarioPF.FieldByName("vlDotacaoInicial").AsCurrency
                clsContainerIA.FieldByName("vlDotacaoAtualizada").AsCurrency = glfResultadoPrevidenciarioPF.FieldByName("vlDotacaoAtualizada").AsCurrency
                clsContainerIA.FieldByName("vlDespEmpAteBimestre").AsCurrency = glfResultadoPrevidenciarioPF.FieldByName("vlDespesasEmpenhadasAtual").AsCurrency
                clsContainerIA.FieldByName("vlDespEmpAteBimestreExercAnterior").AsCurrency = glfResultadoPrevidenciarioPF.FieldByName("vlDespesasEmpenhadasAnterior").AsCurrency
                clsContainerIA.FieldByName("vlDespLiqAteBimestre").AsCurrency = glfResultadoPrevidenciarioPF.FieldByName("vlDespesasLiquidadasAtual").AsCurrency
                clsContainerIA.FieldByName("vlDespLiqAteBimestreExercAnterior").AsCurrency = glfResultadoPrevidenciarioPF.FieldByName("vlDespesasLiquidadasAnterior").AsCurrency
            End If

            glfResultadoPrevidenciarioPF.MoveNext()

        Loop

        'Aportes PF
        glfAportesPF.MoveFirst()
        Do While Not glfAportesPF.EOF

            ' Financial-plan aportes reuse vlValorUnico and read the same vlAporte field as the
            ' earlier aportes section.
            If rc.LocateWhere("nrLinhaContainer=" & glfAportesPF.FieldByName("nrLinha").AsInteger, True) Then
                Call clsContainerIA.Insert()
                clsContainerIA.FieldByName("Linha").AsString = rc.FieldByName("nrLinhaSIGAP").AsInteger
                clsContainerIA.FieldByName("vlValorUnico").AsCurrency = glfAportesPF.FieldByName("vlAporte").AsCurrency
            End If

            glfAportesPF.MoveNext()

        Loop

        'Receitas Previdenciárias - Adm
        glfReceitasADM.MoveFirst()
        Do While Not glfReceitasADM.EOF

            ' Administrative receipts use the same four-column mapping as the other receipt
            ' sections.
            If rc.LocateWhere("nrLinhaContainer=" & glfReceitasADM.FieldByName("nrLinha").AsInteger, True) Then
                Call clsContainerIA.Insert()
                clsContainerIA.FieldByName("Linha").AsString = rc.FieldByName("nrLinhaSIGAP").AsInteger
                clsContainerIA.FieldByName("vlPrevisaoInicial").AsCurrency = glfReceitasADM.FieldByName("vlReceitaPrevistaInicial").AsCurrency
                clsContainerIA.FieldByName("vlPrevisaoAtualizada").AsCurrency = glfReceitasADM.FieldByName("vlReceitaPrevistaAtualizada").AsCurrency
                clsContainerIA.FieldByName("vlRecRealAteoBimestre").AsCurrency = glfReceitasADM.FieldByName("vlReceitaArrecadadaLiquidaTotal").AsCurrency
                clsContainerIA.FieldByName("vlRecRealAteBimestreExercAnterior").AsCurrency = glfReceitasADM.FieldByName("vlRealizadoAnterior").AsCurrency
            End If

            glfReceitasADM.MoveNext()

        Loop

        'Despesas ADM
        glfDespesasADM.MoveFirst()
        Do While Not glfDespesasADM.EOF

            ' Administrative expenses copy all eight expense columns, including both restos a
            ' pagar não processados values.
            If rc.LocateWhere("nrLinhaContainer=" & glfDespesasADM.FieldByName("nrLinha").AsInteger, True) Then
                Call clsContainerIA.Insert()
                clsContainerIA.FieldByName("Linha").AsString = rc.FieldByName("nrLinhaSIGAP").AsInteger
                clsContainerIA.FieldByName("vlDotacaoInicial").AsCurrency = glfDespesasADM.FieldByName("vlDotacaoInicial").AsCurrency
                clsContainerIA.FieldByName("vlDotacaoAtualizada").AsCurrency = glfDespesasADM.FieldByName("vlDotacaoAtualizada").AsCurrency
                clsContainerIA.FieldByName("vlDespEmpAteBimestre").AsCurrency = glfDespesasADM.FieldByName("vlDespesasEmpenhadasAtual").AsCurrency
                clsContainerIA.FieldByName("vlDespEmpAteBimestreExercAnterior").AsCurrency = glfDespesasADM.FieldByName("vlDespesasEmpenhadasAnterior").AsCurrency
                clsContainerIA.FieldByName("vlDespLiqAteBimestre").AsCurrency = glfDespesasADM.FieldByName("vlDespesasLiquidadasAtual").AsCurrency
                clsContainerIA.FieldByName("vlDespLiqAteBimestreExercAnterior").AsCurrency = glfDespesasADM.FieldByName("vlDespesasLiquidadasAnterior").AsCurrency
                clsContainerIA.FieldByName("vlRestosAPagarNaoProcessados").AsCurrency = glfDespesasADM.FieldByName("vlNaoProcessadoAtual").AsCurrency
                clsContainerIA.FieldByName("vlRestosAPagarNaoProcessadosExercAnterior").AsCurrency = glfDespesasADM.FieldByName("vlNaoProcessadoAnterior").AsCurrency
            End If

            glfDespesasADM.MoveNext()

        Loop

        'Resultado Previdenciário ADM - dotações e despesas empenhadas e liquidadas até o bimestre

        glfResultadoPrevidenciarioADM.MoveFirst()
        Do While Not glfResultadoPrevidenciarioADM.EOF

            ' The administrative compilation copies only the dotação, empenhado and liquidado
            ' pairs, like the other compilation sections.
            If rc.LocateWhere("nrLinhaContainer=" & glfResultadoPrevidenciarioADM.FieldByName("nrLinha").AsInteger, True) Then
                Call clsContainerIA.Insert()
                clsContainerIA.FieldByName("Linha").AsString = rc.FieldByName("nrLinhaSIGAP").AsInteger
                clsContainerIA.FieldByName("vlDotacaoInicial").AsCurrency = glfResultadoPrevidenciarioADM.FieldByName("vlDotacaoInicial").AsCurrency
                clsContainerIA.FieldByName("vlDotacaoAtualizada").AsCurrency = glfResultadoPrevidenciarioADM.FieldByName("vlDotacaoAtualizada").AsCurrency
                clsContainerIA.FieldByName("vlDespEmpAteBimestre").AsCurrency = glfResultadoPrevidenciarioADM.FieldByName("vlDespesasEmpenhadasAtual").AsCurrency
                clsContainerIA.FieldByName("vlDespEmpAteBimestreExercAnterior").AsCurrency = glfResultadoPrevidenciarioADM.FieldByName("vlDespesasEmpenhadasAnterior").AsCurrency
                clsContainerIA.FieldByName("vlDespLiqAteBimestre").AsCurrency = glfResultadoPrevidenciarioADM.FieldByName("vlDespesasLiquidadasAtual").AsCurrency
                clsContainerIA.FieldByName("vlDespLiqAteBimestreExercAnterior").AsCurrency = glfResultadoPrevidenciarioADM.FieldByName("vlDespesasLiquidadasAnterior").AsCurrency
            End If

            glfResultadoPrevidenciarioADM.MoveNext()

        Loop


        ' The container is converted to an ADODB recordset as the return value. clsContainerIA
        ' still holds the same rows afterwards, so other code reading the shared field sees this
        ' run's result until the next call replaces it.
        Return New clsContainerToADORecordSet().Convert(clsContainerIA, False)

    End Function


End Class
