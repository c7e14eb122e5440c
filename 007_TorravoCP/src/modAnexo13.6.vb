' Builds the receipts side of the Anexo 13 report from one balance data container, filling five
' global containers in a fixed order: budget revenue (group 1), financial transfers received
' (group 10), extra-budgetary receipts (group 30), the prior-balance section (group 95, only for
' the PCASP model) and a grand total. Each section inserts a title row holding its group total,
' then rescans the whole container from the first row to copy that group's detail rows. Each
' section is then registered in the shared glfRel under a fixed name. The cursor of
' parContainerDadosBalanco is moved by every step, so each scan must start with MoveFirst.
Partial Public Module modAnexo13
    

    Public Sub subGeraIngressos(ByVal parContainerDadosBalanco As SULibrary.clsContainer, ByVal parUsaColunaExercAnt As Boolean, ByVal parRelAnual As Boolean, ByVal parValor As Short, ByVal parAgrupaDespesa As enuAgrupaDespesa, Optional ByVal parModeloAnexo As enumModeloAnexo13 = enumModeloAnexo13.enuModeloPCASP)

        '-------------------------------
        ' GERA RECEITA ORCAMENTARIAS
        '-------------------------------
        glfReceitaOrcamentaria.Insert()
        ' Each section begins with its own title row, flagged by ehTitulo; the group's total
        ' amounts are written onto this same row.
        glfReceitaOrcamentaria.FieldByName("Texto").AsString = "Receita Orçamentária (I)"
        glfReceitaOrcamentaria.FieldByName("ehTitulo").AsBoolean = True

        ' The amounts read next come from whichever row of parContainerDadosBalanco this call
        ' leaves current; group 1, subgroup 445 is the row the loop below skips, so the total is
        ' never repeated as a detail line.
        Call sugPosicionaTotalGrupoBalancoFinan(1, 445, parContainerDadosBalanco)

        ' Only positive amounts are divided by parValor; zero and negative amounts are kept as
        ' they are. For example, with parValor 1000, 1500000 becomes 1500, while -2000 stays
        ' -2000. The same rule is used for every amount in this method.
        glfReceitaOrcamentaria.FieldByName("ValorAtual").AsCurrency = If(parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / parValor, parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency)
        ' ValorAnterior is filled only when the prior-year column is requested; otherwise that
        ' field is never assigned on any row.
        If parUsaColunaExercAnt Then
            glfReceitaOrcamentaria.FieldByName("ValorAnterior").AsCurrency = If(parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / parValor, parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency)
        End If

        ' The positioning call moved the cursor, so the scan has to restart at the first row to
        ' see every row of the group.
        Call parContainerDadosBalanco.MoveFirst()
        Dim viSubgrupoAux As Short = parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger
        glfPreencheFundo = False

        Do While Not parContainerDadosBalanco.EOF

            ' Every row is visited, but only group 1 rows other than the subgroup 445 total
            ' produce an output row, one output row per matching input row.
            If parContainerDadosBalanco.FieldByName("cdGrupo").AsInteger = 1 And parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger <> 445 Then

                '----------------------------------------------
                ' VERIFICA SE MUDOU O SUBGRUPO
                '----------------------------------------------
                glfReceitaOrcamentaria.Insert()
                If (viSubgrupoAux <> parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger) Then
                    viSubgrupoAux = parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger
                End If
                Dim viTipoLinha As Short = parContainerDadosBalanco.FieldByName("TipoLinha").AsInteger

                ' Rows whose trimmed text is ORDINÁRIA or VINCULADA, in any case, are printed bold
                ' and indented by five spaces.
                If UCase(Trim(parContainerDadosBalanco.FieldByName("Texto").AsString)) = "ORDINÁRIA" Or UCase(Trim(parContainerDadosBalanco.FieldByName("Texto").AsString)) = "VINCULADA" Then
                    glfReceitaOrcamentaria.FieldByName("Negrito").AsBoolean = True
                    glfReceitaOrcamentaria.FieldByName("Texto").AsString = "     " & modFuncoes.funConverteDescricaoConta(parContainerDadosBalanco.FieldByName("Texto").AsString, 0)
                ElseIf parAgrupaDespesa <> enuAgrupaDespesa.AgrupaDestinacao And parContainerDadosBalanco.FieldByName("TipoLinha").AsInteger > 1 Then
                    glfReceitaOrcamentaria.FieldByName("Texto").AsString = "     " & modFuncoes.funConverteDescricaoConta(Trim(parContainerDadosBalanco.FieldByName("Texto").AsString), 0)
                Else
                    glfReceitaOrcamentaria.FieldByName("Texto").AsString = modFuncoes.funConverteDescricaoConta(Trim(parContainerDadosBalanco.FieldByName("Texto").AsString), 0)
                End If

                ' Amounts are copied only for rows with TipoLinha above 1 or for the listed
                ' subgroups. Any other row keeps only its text, so it appears as a heading with no
                ' values.
                If parContainerDadosBalanco.FieldByName("TipoLinha").AsInteger > 1 Or parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 200 Or parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 300 _
                    Or parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 210 Or parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 310 Or parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 500 _
                    Or parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 395 Or parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 510 Or parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 400 Then
                    glfReceitaOrcamentaria.FieldByName("ValorAtual").AsCurrency = If(parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / parValor, parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency)
                    If parUsaColunaExercAnt Then
                        glfReceitaOrcamentaria.FieldByName("ValorAnterior").AsCurrency = If(parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / parValor, parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency)
                    End If

                End If
            End If
            Call parContainerDadosBalanco.MoveNext()
        Loop
        ' The container is named and registered in glfRel under the same string, giving the report
        ' one name per section.
        glfReceitaOrcamentaria.Name = "ReceitaOrcamentaria"
        Call glfRel.AdicionaContainer("ReceitaOrcamentaria", glfReceitaOrcamentaria)

        '-------------------------------
        ' GERA TRANSFERENCIA RECEBIDAS
        '-------------------------------
        glfTransfFinanRecebida.Insert()
        glfTransfFinanRecebida.FieldByName("Texto").AsString = "Transferências Financeiras Recebidas (II)"
        glfTransfFinanRecebida.FieldByName("ehTitulo").AsBoolean = True

        ' The group 10 total is taken from subgroup 5, and the loop below skips that subgroup.
        Call sugPosicionaTotalGrupoBalancoFinan(10, 5, parContainerDadosBalanco)

        glfTransfFinanRecebida.FieldByName("ValorAtual").AsCurrency = If(parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / parValor, parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency)
        If parUsaColunaExercAnt Then
            glfTransfFinanRecebida.FieldByName("ValorAnterior").AsCurrency = If(parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / parValor, parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency)
        End If

        Call parContainerDadosBalanco.MoveFirst()
        Do While Not parContainerDadosBalanco.EOF

            If parContainerDadosBalanco.FieldByName("cdGrupo").AsInteger = 10 And parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger <> 5 Then
                glfTransfFinanRecebida.Insert()
                glfTransfFinanRecebida.FieldByName("Texto").AsString = modFuncoes.funConverteDescricaoConta(parContainerDadosBalanco.FieldByName("Texto").AsString, 0)
                ' Only rows with TipoLinha above 1 get amounts here. There is no bold or indent
                ' handling in this section, and the text is passed through without trimming.
                If parContainerDadosBalanco.FieldByName("TipoLinha").AsInteger > 1 Then
                    glfTransfFinanRecebida.FieldByName("ValorAtual").AsCurrency = If(parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / parValor, parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency)
                    If parUsaColunaExercAnt Then
                        glfTransfFinanRecebida.FieldByName("ValorAnterior").AsCurrency = If(parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / parValor, parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency)
                    End If
                End If
            End If
            Call parContainerDadosBalanco.MoveNext()
        Loop
        glfTransfFinanRecebida.Name = "TransferenciaFinanceiraRecebida"
        Call glfRel.AdicionaContainer("TransferenciaFinanceiraRecebida", glfTransfFinanRecebida)

        '-------------------------------
        ' GERA RECEBIMENTOS EXTRA ORCAMENTARIOS
        '-------------------------------
        glfRecebimentoExtra.Insert()
        glfRecebimentoExtra.FieldByName("Texto").AsString = "Recebimentos Extraorçamentários (III)"
        glfRecebimentoExtra.FieldByName("ehTitulo").AsBoolean = True

        ' The group 30 total comes from subgroup 30, the same code as the group, and that row is
        ' skipped in the loop.
        Call sugPosicionaTotalGrupoBalancoFinan(30, 30, parContainerDadosBalanco)

        glfRecebimentoExtra.FieldByName("ValorAtual").AsCurrency = If(parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / parValor, parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency)
        If parUsaColunaExercAnt Then
            glfRecebimentoExtra.FieldByName("ValorAnterior").AsCurrency = If(parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / parValor, parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency)
        End If

        Call parContainerDadosBalanco.MoveFirst()
        Do While Not parContainerDadosBalanco.EOF

            If parContainerDadosBalanco.FieldByName("cdGrupo").AsInteger = 30 And parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger <> 30 Then
                glfRecebimentoExtra.Insert()
                glfRecebimentoExtra.FieldByName("Texto").AsString = modFuncoes.funConverteDescricaoConta(parContainerDadosBalanco.FieldByName("Texto").AsString, 0)
                ' A row also needs non-empty text to get amounts, so a row with TipoLinha 2 and
                ' blank text stays a blank line with no values.
                If parContainerDadosBalanco.FieldByName("TipoLinha").AsInteger > 1 And VBLibrary.VB6Methods.Len6(parContainerDadosBalanco.FieldByName("Texto").AsString) > 0 Then
                    glfRecebimentoExtra.FieldByName("ValorAtual").AsCurrency = If(parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / parValor, parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency)
                    If parUsaColunaExercAnt Then
                        glfRecebimentoExtra.FieldByName("ValorAnterior").AsCurrency = If(parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / parValor, parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency)
                    End If
                End If
            End If
            Call parContainerDadosBalanco.MoveNext()
        Loop
        glfRecebimentoExtra.Name = "RecebimentosExtraorcamentarios"
        Call glfRel.AdicionaContainer("RecebimentosExtraorcamentarios", glfRecebimentoExtra)

        '-------------------------------------------
        ' GERA SALDO DO EXERCICIO ANTERIOR ou EM ESPECIE
        '---------------------------------------------
        If parModeloAnexo = enumModeloAnexo13.enuModeloPCASP Then
            glfSaldosEspecie.Insert()
            ' For a report that is not annual, the title reads Saldo do Período Anterior; for an
            ' annual report it reads Saldo do Exercício Anterior (IV).
            glfSaldosEspecie.FieldByName("Texto").AsString = "Saldo do " & If(parRelAnual = False, "Período Anterior", "Exercício Anterior (IV)")
            glfSaldosEspecie.FieldByName("ehTitulo").AsBoolean = True

            ' The group 95 total comes from subgroup 95, which the loop below excludes.
            Call sugPosicionaTotalGrupoBalancoFinan(95, 95, parContainerDadosBalanco)

            glfSaldosEspecie.FieldByName("ValorAtual").AsCurrency = If(parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / parValor, parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency)
            If parUsaColunaExercAnt Then
                glfSaldosEspecie.FieldByName("ValorAnterior").AsCurrency = If(parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / parValor, parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency)
            End If

            Call parContainerDadosBalanco.MoveFirst()
            Do While Not parContainerDadosBalanco.EOF

                If parContainerDadosBalanco.FieldByName("cdGrupo").AsInteger = 95 And parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger <> 95 Then
                    glfSaldosEspecie.Insert()
                    glfSaldosEspecie.FieldByName("Texto").AsString = modFuncoes.funConverteDescricaoConta(parContainerDadosBalanco.FieldByName("Texto").AsString, 0)
                    ' Only rows with TipoLinha exactly 2 get amounts here. A row with TipoLinha 3
                    ' gets text but no values in this section, even though it would get values in
                    ' the sections above.
                    If parContainerDadosBalanco.FieldByName("TipoLinha").AsInteger = 2 Then
                        glfSaldosEspecie.FieldByName("ValorAtual").AsCurrency = If(parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency / parValor, parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency)
                        If parUsaColunaExercAnt Then
                            glfSaldosEspecie.FieldByName("ValorAnterior").AsCurrency = If(parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency > 0, parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency / parValor, parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency)
                        End If
                    End If
                End If

                Call parContainerDadosBalanco.MoveNext()
            Loop
        End If
        ' The name is set and the container registered whether or not the PCASP branch ran.
        glfSaldosEspecie.Name = "SaldoExercicioAnterior"
        Call glfRel.AdicionaContainer("SaldoExercicioAnterior", glfSaldosEspecie)


        ' The grand total row gets no Texto or ehTitulo here; only its amounts are set below.
        glfIngressosTotal.Insert()

        ' Both totals start at zero as Decimal defaults. They are read after the next call, so
        ' they remain zero unless that call assigns them.
        Dim valorTotalIngressoAtual As Decimal
        Dim valorTotalIngressoAnterior As Decimal

        ' ============================================ '
        ' TOTAIS DO ANEXO 13
        ' ============================================ '
        Call sugTotalAnexo13_Ingressos(parContainerDadosBalanco, valorTotalIngressoAtual, valorTotalIngressoAnterior)

        ' The totals are Decimal, so with a positive total and parValor 0 this division raises
        ' DivideByZeroException. A zero or negative total is stored as is and never divided.
        glfIngressosTotal.FieldByName("ValorAtual").AsCurrency = If(valorTotalIngressoAtual > 0, valorTotalIngressoAtual / parValor, valorTotalIngressoAtual)
        If parUsaColunaExercAnt Then
            glfIngressosTotal.FieldByName("ValorAnterior").AsCurrency = If(valorTotalIngressoAnterior > 0, valorTotalIngressoAnterior / parValor, valorTotalIngressoAnterior)
        End If

        glfIngressosTotal.Name = "IngressosTotal"
        ' IngressosTotal is registered last, after the four section containers, in the same order
        ' as the sections were built.
        Call glfRel.AdicionaContainer("IngressosTotal", glfIngressosTotal)
    End Sub

End Module
