' Builds and queries the rows of a financial balance report held in a SULibrary clsContainer. Each
' row is identified by cdGrupo, cdSubGrupo and TipoLinha and carries a text plus a current and a
' previous value. The helpers insert, retitle or delete rows, add a zero "Total" row when a
' group/subgroup has none, warn before generation when "other destinations" exceed 10% of their
' totals, and add up revenue and expense totals. Every routine moves the container's single
' cursor, mostly scanning from MoveFirst to EOF, so the current row after a call is wherever that
' routine stopped.
Option Explicit On
Option Strict On
Imports SULibrary.modSULIB

Partial Public Module modAnexo13

    ''' <summary>
    ''' Returns True when the current container row's level codes match the given ones; cdNivel1 to
    ''' cdNivel3 must match exactly, and cdNivel4 must match or be empty on the row. When the first
    ''' test fails, the function returns without assignment, which gives its Boolean default False.
    ''' </summary>
    Private Function funComparaNivel(ByVal parclsDadosContas As SULibrary.clsContainer, ByVal parNiv1 As String, ByVal parNiv2 As String, ByVal parNiv3 As String, ByVal parNiv4 As String, Optional ByVal parNiv5 As String = "", Optional ByVal parNiv6 As String = "") As Boolean

        ' Both branches check levels 1–3, so they differ only on level 4. For example, a row with
        ' levels "1","2","3","" matches parNiv1..4 = "1","2","3","9" through the second branch.
        ' Because And does not short-circuit, every field is read in both branches.
        If (parclsDadosContas.FieldByName("cdNivel1").AsString = parNiv1 And _
                parclsDadosContas.FieldByName("cdNivel2").AsString = parNiv2 And parclsDadosContas.FieldByName("cdNivel3").AsString = parNiv3 And parclsDadosContas.FieldByName("cdNivel4").AsString = parNiv4) _
                    Or (parclsDadosContas.FieldByName("cdNivel1").AsString = parNiv1 And parclsDadosContas.FieldByName("cdNivel2").AsString = parNiv2 _
                And parclsDadosContas.FieldByName("cdNivel3").AsString = parNiv3 _
                    And parclsDadosContas.FieldByName("cdNivel4").AsString = "") Then

            funComparaNivel = True

            ' An empty parNiv5 means level 5 is not checked. Otherwise it is compared numerically
            ' through Val, so "07" matches a cdNivel5 of 7. A mismatch exits at once so the
            ' level-6 test cannot set the result back to True.
            If parNiv5 <> "" Then
                If parclsDadosContas.FieldByName("cdNivel5").AsInteger = Val(parNiv5) Then
                    funComparaNivel = True
                Else
                    funComparaNivel = False
                    Exit Function
                End If
            End If

            ' Level 6 is the last test, so a mismatch only needs to set False and no early exit is
            ' required.
            If parNiv6 <> "" Then
                If parclsDadosContas.FieldByName("cdNivel6").AsInteger = Val(parNiv6) Then
                    funComparaNivel = True
                Else
                    funComparaNivel = False
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Appends a new row and fills its key, text, both values and line type. The FieldByName writes
    ''' that follow Insert go to the new row.
    ''' </summary>
    Public Sub subInsereLinhaBalancoFinan(ByVal parCdGrupo As Short, ByVal parCdSubGrupo As Short, ByVal parValorAtual As Decimal, ByVal parValorAnterior As Decimal, ByVal parTexto As String, ByVal parTipoLinha As Short, ByVal parContainerDados As SULibrary.clsContainer, Optional ByVal parIdOrdenacao As Short = 0)

        parContainerDados.Insert()
        parContainerDados.FieldByName("cdGrupo").AsInteger = parCdGrupo
        parContainerDados.FieldByName("cdSubGrupo").AsInteger = parCdSubGrupo
        parContainerDados.FieldByName("Texto").AsString = parTexto
        parContainerDados.FieldByName("ValorAtual").AsCurrency = parValorAtual
        parContainerDados.FieldByName("ValorAnterior").AsCurrency = parValorAnterior
        parContainerDados.FieldByName("TipoLinha").AsInteger = parTipoLinha
        ' idOrdenacao is written only when the container defines that column. An explicit positive
        ' order wins. With zero or a negative order, subgroups 445 and 447 get 500 and any other
        ' subgroup uses its own code as its order.
        If parContainerDados.FieldExists("idOrdenacao") Then

            If parIdOrdenacao > 0 Then
                parContainerDados.FieldByName("idOrdenacao").AsInteger = parIdOrdenacao
            Else
                ' Example: subgroup 445 with order 0 gets 500. Subgroup 210 with order 0 gets 210.
                ' Subgroup 210 with order 7 gets 7.
                If parCdSubGrupo = 445 Then
                    parContainerDados.FieldByName("idOrdenacao").AsInteger = 500
                Else
                    If parCdSubGrupo = 447 Then
                        parContainerDados.FieldByName("idOrdenacao").AsInteger = 500
                    Else
                        parContainerDados.FieldByName("idOrdenacao").AsInteger = parCdSubGrupo
                    End If
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Scans from the first row for a row with the same group, subgroup and line type and replaces
    ''' its text. Only the first match changes, and the cursor stays on it.
    ''' </summary>
    Public Sub subAtualizaLinhaBalancoFinan(ByVal parCdGrupo As Short, ByVal parCdSubGrupo As Short, ByVal parTexto As String, ByVal parTipoLinha As Short, ByVal parImpContasSemSaldo As Boolean, _
                                             ByVal parContainerDados As SULibrary.clsContainer)

        parContainerDados.MoveFirst()
        Do While Not parContainerDados.EOF
            If parContainerDados.FieldByName("cdGrupo").AsInteger = parCdGrupo And parContainerDados.FieldByName("cdSubGrupo").AsInteger = parCdSubGrupo And parContainerDados.FieldByName("TipoLinha").AsInteger = parTipoLinha Then
                parContainerDados.FieldByName("Texto").AsString = parTexto
                Exit Sub
            End If
            parContainerDados.MoveNext()
        Loop


        ' When no row matched, a text-only row is added only if parImpContasSemSaldo is set.
        ' Unlike subInsereLinhaBalancoFinan, this sets neither the values nor idOrdenacao.
        If parImpContasSemSaldo Then
            parContainerDados.Insert()
            parContainerDados.FieldByName("cdGrupo").AsInteger = parCdGrupo
            parContainerDados.FieldByName("cdSubGrupo").AsInteger = parCdSubGrupo
            parContainerDados.FieldByName("Texto").AsString = parTexto
            parContainerDados.FieldByName("TipoLinha").AsInteger = parTipoLinha
        End If
    End Sub

    ''' <summary>
    ''' Builds a filter from the three numeric keys; Short values concatenate without quoting. It
    ''' deletes only the row LocateWhere finds, and does nothing if none is found.
    ''' </summary>
    Private Sub subDeletaLinhaBalancoFinan(ByVal parCdGrupo As Short, ByVal parCdSubGrupo As Short, ByVal parTipoLinha As Short, ByVal parContainerDados As SULibrary.clsContainer)
        If parContainerDados.LocateWhere("CDGRUPO = " & parCdGrupo & " AND cdSubGrupo = " & parCdSubGrupo & " AND TipoLinha = " & parTipoLinha, True) Then
            parContainerDados.Delete()
        End If
    End Sub

    ''' <summary>
    ''' Returns False only when the user answers No to the warning. An empty container, totals of
    ''' zero, shares at or under 10%, or a Yes answer all return True.
    ''' </summary>
    Public Function fugVerificaOutrasVinculacoes(ByVal parContainerDados As SULibrary.clsContainer) As Boolean

        'IDENTIFICA OUTRAS VINCULAÇÕES DA RECEITA COM VALORES INFORMADOS SUPERIOR A 10%

        Dim vlReceita As Decimal = 0
        Dim vlDeducao As Decimal = 0
        Dim vlDespesa As Decimal = 0
        Dim VlOutrasDestRec As Decimal
        Dim VlOutrasDestDesp As Decimal
        Dim VlOutrasDestDeduc As Decimal
        Dim vlTextoRec As String = ""
        Dim vlTextoDeduc As String = ""
        Dim vlTextoDesp As String = ""
        Dim vlTextoCompleto As String = ""

        fugVerificaOutrasVinculacoes = True

        If parContainerDados.Count > 0 Then

            parContainerDados.MoveFirst()
            Do While Not parContainerDados.EOF

                ' The group total rows are picked by code: group 1 subgroup 445 for revenue, group
                ' 1 subgroup 210 for deductions, group 5 subgroup 480 for expenses. Each match
                ' overwrites the variable, so only the last matching row counts.
                If parContainerDados.FieldByName("cdGrupo").AsInteger = 1 And parContainerDados.FieldByName("cdSubGrupo").AsInteger = 445 Then
                    vlReceita = parContainerDados.FieldByName("ValorAtual").AsCurrency
                End If
                If parContainerDados.FieldByName("cdGrupo").AsInteger = 1 And parContainerDados.FieldByName("cdSubGrupo").AsInteger = 210 Then
                    vlDeducao = parContainerDados.FieldByName("ValorAtual").AsCurrency
                End If
                If parContainerDados.FieldByName("cdGrupo").AsInteger = 5 And parContainerDados.FieldByName("cdSubGrupo").AsInteger = 480 Then
                    vlDespesa = parContainerDados.FieldByName("ValorAtual").AsCurrency
                End If

                'OUTRAS DESTINAÇÕES OBJETIVAM A IDENTIFICAÇÃO DE VINCULAÇÕES, ALÉM DAS JÁ PREESTABELECIDAS NO CÓDIGO DAS FONTES DE RECURSOS.
                '   SENDO ASSIM, O CAMPO IDENTIFICADOR "OUTRAS DESTINAÇÕES" NÃO DEVE SER UTILIZADO PARA DISCRIMINAR VINCULAÇÕES CONTIDAS NO CÓDIGO
                'O RELATÓRIO "OUTRAS DESTINAÇÕES DE RECURSOS" DEVE APRESENTAR OS RECURSOS DE LIVRE APLICAÇÃODEPOIS DE VINCULADOS
                If parContainerDados.FieldByName("cdGrupo").AsInteger = 1 And parContainerDados.FieldByName("idOutrasDestinacao").AsInteger = -1 And parContainerDados.FieldByName("idGrupoDestinacao").AsInteger = 4 Then
                    ' vlTextoCompleto is still empty during the loop, so each text is just the
                    ' row's trimmed text with its suffix. A later matching row replaces both the
                    ' text and the value.
                    vlTextoRec = vlTextoCompleto & LTrim(parContainerDados.FieldByName("Texto").AsString) & " (Receitas)" & vbCrLf
                    VlOutrasDestRec = parContainerDados.FieldByName("ValorAtual").AsCurrency
                End If
                If parContainerDados.FieldByName("cdGrupo").AsInteger = 1 And parContainerDados.FieldByName("idOutrasDestinacao").AsInteger = -1 And parContainerDados.FieldByName("idGrupoDestinacao").AsInteger = 8 Then
                    vlTextoDeduc = vlTextoCompleto & LTrim(parContainerDados.FieldByName("Texto").AsString) & " (Deduções)" & vbCrLf
                    VlOutrasDestDeduc = parContainerDados.FieldByName("ValorAtual").AsCurrency
                End If
                If parContainerDados.FieldByName("cdGrupo").AsInteger = 5 And parContainerDados.FieldByName("idOutrasDestinacao").AsInteger = -1 And parContainerDados.FieldByName("idGrupoDestinacao").AsInteger = 12 Then
                    vlTextoDesp = LTrim(parContainerDados.FieldByName("Texto").AsString) & " (Despesas)" & vbCrLf
                    VlOutrasDestDesp = parContainerDados.FieldByName("ValorAtual").AsCurrency
                End If

                parContainerDados.MoveNext()

            Loop

            ' Each category is tested only when its total is non-zero, which avoids a division by
            ' zero. A category whose total row is missing is skipped.
            vlTextoCompleto = ""
            If vlReceita <> 0 Then
                ' The share must be strictly above 10%. For example, revenue 1000 with other
                ' destinations 150 gives 15, so it is listed. A value of 100 gives exactly 10, so
                ' it is not listed.
                If ((VlOutrasDestRec * 100) / vlReceita) > 10 Then
                    vlTextoCompleto = vlTextoCompleto & vlTextoRec
                End If
            End If
            If vlDeducao <> 0 Then
                If ((VlOutrasDestDeduc * 100) / vlDeducao) > 10 Then
                    vlTextoCompleto = vlTextoCompleto & vlTextoDeduc
                End If
            End If
            If vlDespesa <> 0 Then
                If ((VlOutrasDestDesp * 100) / vlDespesa) > 10 Then
                    vlTextoCompleto = vlTextoCompleto & vlTextoDesp
                End If
            End If
            ' The message lists only the categories that passed the 10% test, in the order
            ' revenue, deductions, expenses.
            If vlTextoCompleto <> "" Then
                If SULibrary.modSULIB.supFMsgBox("A(s) Destinação(ões) de Recurso(s): " & vbCrLf & vlTextoCompleto _
                           & "possui(em) valor superior a 10% do total das Receitas/Deduções das Receitas/Despesas Orçamentárias." _
                           & vbCrLf & "Conforme orientação do STN o grupo de Outras Destinações não deve " _
                           & "ultrapassar 10% do valor total das Receitas/Deduções das Receitas/Despesas Orçamentárias." _
                           & vbCrLf & "Confima a geração do relatório?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, 0) = MsgBoxResult.No Then
                    fugVerificaOutrasVinculacoes = False
                    Exit Function
                End If
            End If

        End If


    End Function

    ''' <summary>
    ''' Makes sure a group/subgroup has at least one row. Any existing row, whatever its TipoLinha,
    ''' counts and leaves the container unchanged.
    ''' </summary>
    Private Sub sugPosicionaTotalGrupoBalancoFinan(ByVal parCdGrupo As Short, ByVal parCdSubGrupo As Short, ByVal parContainerDados As SULibrary.clsContainer)

        Dim vlLinhaCriada As Boolean

        parContainerDados.MoveFirst()
        Do While Not parContainerDados.EOF
            If parContainerDados.FieldByName("cdGrupo").AsInteger = parCdGrupo And parContainerDados.FieldByName("cdSubGrupo").AsInteger = parCdSubGrupo Then
                Exit Sub
            End If
            parContainerDados.MoveNext()
        Loop

        ' vlLinhaCriada is never assigned, so this always runs once the scan reaches EOF. The row
        ' is a TipoLinha 3 "Total" with zero values, and its order follows the default rule in
        ' subInsereLinhaBalancoFinan, so subgroup 445 gets 500.
        If Not vlLinhaCriada Then
            subInsereLinhaBalancoFinan(parCdGrupo, parCdSubGrupo, 0, 0, "Total", 3, parContainerDados, 0)
        End If

    End Sub
    ''' <summary>
    ''' Comentário: para evitar somar duplicidade, os totais a serem lançados deverão
    ''' ser subtraídos das linhas lançadas a partir de fuNecessitaDivisaoAntecipadoEscrituracao() e fuNecessitaDivisaoRatear()
    ''' </summary>
    ''' <remarks>
    ''' A múltiplas existêndas de um único valor são decorrentes da quebra desse valor em diferetnes fontes de recursos.
    ''' </remarks>
    Public Sub sugTotalAnexo13(ByVal parContainerDadosBalanco As SULibrary.clsContainer, ByRef parTotalReceita As Decimal, _
                                            ByRef parTotalReceitaAnt As Decimal, _
                                            ByRef parTotalDespesa As Decimal, _
                                            ByRef parTotalDespesaAnt As Decimal)

        ' The ByRef totals are reset first, so values passed in by the caller are discarded rather
        ' than added to.
        parTotalReceita = 0
        parTotalReceitaAnt = 0
        parTotalDespesa = 0
        parTotalDespesaAnt = 0
        ' Group is not checked, only subgroup and line type. For example, rows 445/3 with 1000,
        ' 30/3 with 200 and 93/2 with 50 give parTotalReceita = 1250. A row 445/2 would be
        ' ignored.
        parContainerDadosBalanco.MoveFirst()
        Do While Not parContainerDadosBalanco.EOF
            If (parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 445 Or parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 30 _
                Or parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 95 Or parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 5) _
                And parContainerDadosBalanco.FieldByName("TipoLinha").AsInteger = 3 Then
                'tipoLinha = 3 pois será somado as 3 linhas TOTALs;
                '3 linhas Totais = [Receita Realizada] + [Receita Orçada]
                parTotalReceita += parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency
                parTotalReceitaAnt += parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency
            End If

            If parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 93 And parContainerDadosBalanco.FieldByName("TipoLinha").AsInteger = 2 Then
                'Dedução de Receitas de Contribuições
                '- Quebra de Receita em Fonte de Recurso
                '- subgrupo 93 = Contribuições
                '- tipoLinha = (linha 34 MCASP vigente = 2) Diferença
                parTotalReceita += parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency
                parTotalReceitaAnt += parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency
            End If

            If (parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 480 Or parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 65 _
                Or parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 125 Or parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 10) _
                And parContainerDadosBalanco.FieldByName("TipoLinha").AsInteger = 3 Then
                'tipoLinha = 3 pois será somado as 3 linhas TOTALs;
                '3 linhas Totais = [Desp. Exec.] + [Crédito Suplen.] + [Crédito Especial.]
                ' + [Crédito Extraord.]

                'em crédito especial incluimos Crédito Não Autorizado (Sup MMR)
                parTotalDespesa += parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency
                parTotalDespesaAnt += parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency
            End If
            ' The expense side mirrors the revenue side: total rows of subgroups 480, 65, 125 and
            ' 10 plus the difference rows of subgroup 123, each added to both the current and the
            ' previous sum.
            If parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 123 And parContainerDadosBalanco.FieldByName("TipoLinha").AsInteger = 2 Then
                'Despesas com Contribuições
                '- Quebra de Despesa em Fonte de Recurso
                '- subgrupo 123 = Contribuições
                '- tipoLinha = (linha 62 MCASP vigente = 2) Diferença
                parTotalDespesa += parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency
                parTotalDespesaAnt += parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency
            End If

            ' After the loop the cursor is at EOF, so callers must reposition before reading a
            ' specific row.
            parContainerDadosBalanco.MoveNext()
        Loop
    End Sub

    ''' <summary>
    ''' Computes the same revenue-side sum as sugTotalAnexo13 into separate ByRef outputs, which it
    ''' resets to zero first.
    ''' </summary>
    Public Sub sugTotalAnexo13_Ingressos(ByVal parContainerDadosBalanco As SULibrary.clsContainer, _
                                         ByRef parTotalIngressosAtual As Decimal, _
                                         ByRef parTotalIngressosAnterior As Decimal)

        parTotalIngressosAtual = 0
        parTotalIngressosAnterior = 0

        parContainerDadosBalanco.MoveFirst()
        Do While Not parContainerDadosBalanco.EOF
            ' The first part already requires TipoLinha = 3, which is greater than 1. So the
            ' AndAlso clause never excludes a row, and subgroups 200, 300, 210, 310, 500, 395, 510
            ' and 400 are not added by this test.
            If ((parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 445 Or parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 30 _
                Or parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 95 Or parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 5) _
                And parContainerDadosBalanco.FieldByName("TipoLinha").AsInteger = 3) _
                AndAlso (parContainerDadosBalanco.FieldByName("TipoLinha").AsInteger > 1 _
                Or parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 200 _
                Or parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 300 _
                Or parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 210 _
                Or parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 310 _
                Or parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 500 _
                Or parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 395 _
                Or parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 510 _
                Or parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 400) Then

                'tipoLinha = 3 pois será somado as 3 linhas TOTAS;
                'Tipo Linha = 2 pois são as linha de detalhe ??? saldo ???

                ' 3 linhas Totais = [0 ** Receita Orçada].Totais (cd = 445|30|95|5)]
                ' + [0 ** Receita Orçada - Contribuições Previd.]
                parTotalIngressosAtual += parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency
                parTotalIngressosAnterior += parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency
            End If

            If parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 93 And parContainerDadosBalanco.FieldByName("TipoLinha").AsInteger = 2 Then
                'Dedução de Receitas de Contribuições
                '- Quebra de Receita em Fonte de Recurso
                '- subgrupo 93 = Contribuições
                '- tipoLinha = (linha 34 MCASP vigente = 2) Diferença
                parTotalIngressosAtual += parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency
                parTotalIngressosAnterior += parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency
            End If

            parContainerDadosBalanco.MoveNext()
        Loop
    End Sub

    ''' <summary>
    ''' Computes the expense-side sum of sugTotalAnexo13 alone. It adds the total rows (TipoLinha 3)
    ''' of subgroups 480, 65, 125 and 10 and the difference rows (TipoLinha 2) of subgroup 123, for
    ''' the current and the previous period.
    ''' </summary>
    Public Sub sugTotalAnexo13_Dispendios(ByVal parContainerDadosBalanco As SULibrary.clsContainer, _
                                          ByRef parTotalDispendiossAtual As Decimal, _
                                          ByRef parTotalDispendiosAnterior As Decimal)

        parTotalDispendiossAtual = 0
        parTotalDispendiosAnterior = 0

        parContainerDadosBalanco.MoveFirst()
        Do While Not parContainerDadosBalanco.EOF
            ' As in the other totals, cdGrupo is not tested, so a matching subgroup and line type
            ' in any group is included.
            If (parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 480 Or parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 65 _
                Or parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 125 Or parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 10) _
                And parContainerDadosBalanco.FieldByName("TipoLinha").AsInteger = 3 Then
                'tipoLinha = 3 pois será somado as 3 linhas TOTALs;
                '3 linhas Totais = [Desp. Exec.] + [Crédito Suplen.] + [Crédito Especial.]
                ' + [Crédito Extraord.]

                'em crédito especial incluimos Crédito Não Autorizado (Sup MMR)
                parTotalDispendiossAtual += parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency
                parTotalDispendiosAnterior += parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency
            End If
            If parContainerDadosBalanco.FieldByName("cdSubGrupo").AsInteger = 123 And parContainerDadosBalanco.FieldByName("TipoLinha").AsInteger = 2 Then
                'Despesas com Contribuições
                '- Quebra de Despesa em Fonte de Recurso
                '- subgrupo 123 = Contribuições
                '- tipoLinha = (linha 62 MCASP vigente = 2) Diferença
                parTotalDispendiossAtual += parContainerDadosBalanco.FieldByName("ValorAtual").AsCurrency
                parTotalDispendiosAnterior += parContainerDadosBalanco.FieldByName("ValorAnterior").AsCurrency
            End If
            parContainerDadosBalanco.MoveNext()
        Loop
    End Sub

End Module
