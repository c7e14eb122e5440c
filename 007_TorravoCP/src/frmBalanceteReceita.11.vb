' Prints the monthly revenue balance report by walking two recordsets in step. snpRelatorio
' supplies the ordered natureza codes the report must show, and snpAcumulado supplies the
' accumulated amounts for each code: forecast, collected in the month and in the year, and
' refunds. ImprimeBalanceteMensal resets the shared totals and opens the print job. It then merges
' the two sets, printing level titles through imprimeLinhaTituloMensal and one value line for each
' accumulated row. When grouping by fonte de recurso, and optionally by aplicação, it leaves the
' loop at each group break, prints subtotals and the new group heading, rewinds snpRelatorio and
' jumps back in through Letgo, ending with the general total, deductions summary, closing text,
' footer and job finalization.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dados
Imports SULibrary
Imports SUControls
Imports System.Math
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core.Dados
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN
Partial Public Class frmBalanceteReceita

#Region "Montagem do relatório Mensal"

    ''' <summary>
    ''' State is shared with the rest of the form through loc*, subTotal*, Total* and glb* fields.
    ''' The merge compares codes with &lt; and &gt;, so both recordsets must already be open and in
    ''' ascending cdNaturezaReceita order within each fonte or aplicação group.
    ''' </summary>
    Private Sub ImprimeBalanceteMensal()
        Dim strLinhaAux As String

        ' -1 marks that no fonte has been read yet; the end-of-data path prints fonte subtotals
        ' only when locFonteRecurso is 0 or more. locExercicio must be set before the header
        ' string below is built, because it is embedded in it.
        locFonteRecurso = -1
        locImprimiuAnalitica = False
        locExercicio = locMesExtenso
        ' The report and group totals start at zero on every run; the subTotalAplic* accumulators
        ' used further down are not reset in this method.
        TotalPrevisto = 0
        SubTotalPrevisto = 0
        TotalArrecadadoDia = 0
        subTotalArrecadadoDia = 0
        TotalArrecadadoMes = 0
        subTotalArrecadadoMes = 0
        TotalArrecadadoAno = 0
        subTotalArrecadadoAno = 0
        subTotalRestituidoMes = 0
        subTotalRestituidoAno = 0
        subTotalRecLiquida = 0
        TotalRestituidoMes = 0
        TotalRestituidoAno = 0
        TotalRecLiquida = 0
        ' locNivel8 is recomputed on every run: it becomes True only when the result of
        ' supTiraMascara on glbMascaraReceita is longer than 10 characters, otherwise it keeps the
        ' False just assigned.
        locNivel8 = False
        locCategoriaFaltante = False
        If Len6(SULibrary.modSULIB.supTiraMascara(modConstantesGerais.glbMascaraReceita, 1)) > 10 Then
            locNivel8 = True
        End If
        ' The hourglass set here is put back on both exits, the failed-initialization path and the
        ' normal end. The header string below packs glbnmEstado, locExercicio and glbnmPrefeitura
        ' into <@ ...@> tokens, then two-digit margins (a top margin of 3 becomes <MS:03>), and
        ' appends <SR> only when ImprimeRodape is N.
        VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbHourglass
        'Inicializando o relatório
        If Not SULibrary.modSUPRINT.supInicializaRelatorio(
            loccdRelatorio,
            "<@ " & glbnmEstado & "@><@ " & locExercicio & "@><@ " & glbnmPrefeitura & "@>" &
            "<MS:" & Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00") & ">" &
            "<ME:" & Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00") & ">" &
            If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", ""),
            Nothing) Then
            ' If the print job cannot be opened, nothing is printed and the method leaves after
            ' restoring the cursor.
            VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If
        'Caso o acumulado esteja vazio, imprime em branco o relatório
        If snpAcumulado.EOF Then
            ' With no accumulated rows, two blank 132-character lines are printed and the jump to
            ' BalanceteVazio skips the merge, totals and deductions summary. The closing
            ' information, footer and job finalization still run.
            locLinha = String6(132, " ")
            SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
            SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
            GoTo BalanceteVazio
        End If

        ' AplicacaoAnterior and locFonteRecurso hold the current group keys, taken from the first
        ' accumulated row; the loop compares each following row against them to detect group
        ' breaks. A null aplicação becomes 0, which later prints as Não Informado.
        AplicacaoAnterior = 0
        If PorCodigoAplicacao Then
            AplicacaoAnterior = If(IsNull(snpAcumulado("cdAplicacao").Value), 0, snpAcumulado("cdAplicacao").Value)
        End If

        locFonteRecurso = snpAcumulado("cdFonteRecurso").Value
        'Percorrendo o Acumulado
Letgo:
        ' Letgo re-enters this loop after each group break without rerunning the resets above. The
        ' loop ends on cancellation, when snpRelatorio or snpAcumulado reaches its end, or at a
        ' fonte or aplicação break.
        While Not snpRelatorio.EOF
            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit While
            End If

            'Inclusão para entrar no cabeçalho segunda página em diante
            '2007.11.22

            If glbSaltouPagina Then
                ' glbSaltouPagina is checked after printed lines so the column header is repeated
                ' whenever the print layer has started a new page.
                ImprimeCabecalho()
            End If

            locDiferenca = 0
            'Caso a categoria tenha mudado, ou seja, tem uma categoria no acumulado que não existe na tabela
            'Todas as categorias devem estar presentes
            locCategoriaPrincipal = snpRelatorio("cdNaturezaReceita").Value
            locCategoria = snpAcumulado("cdNaturezaReceita").Value
            ' Moves snpRelatorio forward to the current accumulated code. A report row passed on
            ' the way gets its level totalled by totalizaNivelMensal and its title printed when
            ' the accumulated code, cut to as many levels as that report code has, equals the
            ' report code.
            While snpAcumulado("cdNaturezaReceita").Value <> snpRelatorio("cdNaturezaReceita").Value

                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    Exit While
                End If

                locLinha = String6(132, " ")
                If (fugRetornaCdNaturezaReceitaDespesaAteNivel(locCategoria, fugRetornaQtdNiveisNatureza(locCategoriaPrincipal), True) = locCategoriaPrincipal) Then
                    totalizaNivelMensal(locCategoriaPrincipal)
                    locImprimeValores = True
                    imprimeLinhaTituloMensal()
                End If
                ' The report set advances only while its code is below the accumulated code.
                ' Reaching its end exits the catch-up with snpRelatorio at EOF, which the first
                ' branch below handles.
                If locCategoriaPrincipal < locCategoria Then
                    snpRelatorio.MoveNext()
                    If snpRelatorio.EOF Then
                        Exit While
                    End If
                End If
                locCategoriaPrincipal = snpRelatorio("cdNaturezaReceita").Value
                ' Overshooting means no report row carries the accumulated code, so the row is
                ' flagged as missing and printed on its own instead of waiting for a match.
                If locCategoriaPrincipal > locCategoria Then
                    locCategoriaFaltante = True
                    Exit While
                End If
            End While
            'Mudou a categoria ou acabou o acumulado, imprime o total da categoria
            If snpRelatorio.EOF Or locCategoriaFaltante Then
                locCategoriaFaltante = False
                If snpRelatorio.EOF Then snpRelatorio.MoveFirst()
                SULibrary.modSUPRINT.supMontaLinha(locLinha, snpAcumulado("cdNaturezaReceita").Value, 40, "E", 1)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, Mid(funRetornaDescricaoNatureza(snpAcumulado("cdNaturezaReceita").Value), 1, 26), 26, "E", 18)
                SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then
                    ImprimeCabecalho()
                End If
                ' On the values line the cdReceita occupies a 5-wide field at column 9, left of
                ' the amount columns.
                SULibrary.modSUPRINT.supMontaLinha(locLinha, snpAcumulado("cdReceita").Value, 5, "D", 9)
                ' Null amounts count as 0 so the arithmetic and the subtotals below never receive
                ' a null.
                locvlPrevisto = If(IsNull(snpAcumulado("ReceitaPrevista").Value), 0, snpAcumulado("ReceitaPrevista").Value)
                locvlMes = If(IsNull(snpAcumulado("ArrecadadoNoMes").Value), 0, snpAcumulado("ArrecadadoNoMes").Value)
                locVlAno = If(IsNull(snpAcumulado("ArrecadadoNoAno").Value), 0, snpAcumulado("ArrecadadoNoAno").Value)
                'Se deduz receita e foi selecionado para listar estorno e/ou restituição ou listar deduções para STN
                If glbidDeducaoReceita = enuidDeducaoReceita.enuNaoUtilizaDeducaoReceita And (chkListarRestituicao.Value = CheckBoxConstants.vbChecked Or chkListarDeducoesSTN.Value = CheckBoxConstants.vbChecked) Then
                    locVlRestituidoMes = If(IsNull(snpAcumulado("restituidonomes").Value), 0, snpAcumulado("restituidonomes").Value)
                    locVlRestituidoAno = If(IsNull(snpAcumulado("RestituidoNoAno").Value), 0, snpAcumulado("RestituidoNoAno").Value)
                End If
                ' Net revenue is the year's collection less the year's refunds, e.g. 1,000.00
                ' collected and 150.00 refunded gives 850.00.
                locVlReceitaLiquida = locVlAno - locVlRestituidoAno

                ' The four amounts use 20-wide fields at columns 51, 72, 92 and 112, which sit
                ' side by side and end at the 132-character line width.
                SULibrary.modSUPRINT.supMontaLinha(locLinha, Format6(locvlPrevisto, "#####,###,###,##0.00"), 20, "D", 51)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, Format6(locvlMes, "#####,###,###,##0.00"), 20, "D", 72)
                SULibrary.modSUPRINT.supMontaLinha(locLinha, Format6(locVlAno, "####,###,###,##0.00"), 20, "D", 92)
                ' The difference is year collection minus forecast: 1,200.00 collected against
                ' 1,000.00 forecast prints 200.00, and a shortfall prints as a negative value.
                locDiferenca = locVlAno - locvlPrevisto
                SULibrary.modSUPRINT.supMontaLinha(locLinha, Format6(locDiferenca, "####,###,###,##0.00"), 20, "D", 112)

                '2008.04.02 - Imprimir restituido no mes, conforme OS de numero 36885
                If glbidDeducaoReceita = enuidDeducaoReceita.enuNaoUtilizaDeducaoReceita Then
                    ' With refunds listed each revenue takes two lines; when fewer than 2 remain,
                    ' a form feed (character 12) is sent and the header reprinted, so the value
                    ' line and its refund line stay on the same page.
                    If chkListarRestituicao.Value = CheckBoxConstants.vbChecked And glbLinhasRestantes < 2 Then
                        strLinhaAux = Chr6(12)
                        SULibrary.modSUPRINT.supImprimeLinha(strLinhaAux, "")
                        ImprimeCabecalho()
                    End If
                End If

                SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                If glbidDeducaoReceita = enuidDeducaoReceita.enuNaoUtilizaDeducaoReceita Then
                    ' The refund line fills only columns 72, 92 and 112 with month refunds, year
                    ' refunds and net revenue, under the month, year and difference columns of the
                    ' line above.
                    If chkListarRestituicao.Value = CheckBoxConstants.vbChecked Then
                        SULibrary.modSUPRINT.supMontaLinha(locLinha, Format6(locVlRestituidoMes, "#####,###,###,##0.00"), 20, "D", 72)
                        SULibrary.modSUPRINT.supMontaLinha(locLinha, Format6(locVlRestituidoAno, "####,###,###,##0.00"), 20, "D", 92)
                        SULibrary.modSUPRINT.supMontaLinha(locLinha, Format6(locVlReceitaLiquida, "####,###,###,##0.00"), 20, "D", 112)
                        SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                        If glbSaltouPagina Then
                            ImprimeCabecalho()
                        End If
                    End If
                End If  '1404

                ' locImprimiuAnalitica records that at least one detail line was printed during
                ' this run.
                locImprimiuAnalitica = True
                'Soma os valores aos subtotais
                SubTotalPrevisto += locvlPrevisto
                ' Every amount just printed is added to the fonte-level subtotals, which
                ' listaSubTotais reads at each group break.
                subTotalArrecadadoMes += locvlMes
                subTotalArrecadadoAno += locVlAno
                subTotalRestituidoMes += locVlRestituidoMes
                subTotalRestituidoAno += locVlRestituidoAno
                subTotalRecLiquida += locVlReceitaLiquida
                ' When grouping by aplicação the same amounts also feed the subTotalAplic* set,
                ' kept alongside the fonte subtotals.
                If PorCodigoAplicacao Then 'DES 17409-37436  - 29/12/2008: Adiciona soma dos valores por CodigoAplicacao
                    subTotalAplicPrevisto += locvlPrevisto
                    subTotalAplicArrecadadoMes += locvlMes
                    subTotalAplicArrecadadoAno += locVlAno
                    subTotalAplicRestituidoMes += locVlRestituidoMes
                    subTotalAplicRestituidoAno += locVlRestituidoAno
                    subTotalAplicRecLiquida += locVlReceitaLiquida
                End If
            ElseIf PorFonteRecurso Then
                ' Grouped by fonte and aplicação, a row prints only when its code matches the
                ' current report row and its fonte and aplicação equal the current group keys;
                ' otherwise nothing is printed for it and only snpAcumulado advances below.
                If PorCodigoAplicacao Then
                    If (snpAcumulado("cdNaturezaReceita").Value = snpRelatorio("cdNaturezaReceita").Value And snpAcumulado("cdFonteRecurso").Value = locFonteRecurso And snpAcumulado("cdAplicacao").Value = AplicacaoAnterior) Then
                        locLinha = String6(132, " ")
                        'Basta que seja = pq para a condição do while continuar tem q ser Cat <= snpAcumulado!id
                        imprimeLinhaTituloMensal()  'Imprime Numero e Descricao da Receita

                        If glbSaltouPagina Then
                            ImprimeCabecalho()
                        End If

                        SULibrary.modSUPRINT.supMontaLinha(locLinha, snpAcumulado("cdReceita").Value, 5, "D", 9)
                        locvlPrevisto = If(IsNull(snpAcumulado("ReceitaPrevista").Value), 0, snpAcumulado("ReceitaPrevista").Value)
                        locvlMes = If(IsNull(snpAcumulado("ArrecadadoNoMes").Value), 0, snpAcumulado("ArrecadadoNoMes").Value)

                        locVlAno = If(IsNull(snpAcumulado("ArrecadadoNoAno").Value), 0, snpAcumulado("ArrecadadoNoAno").Value)

                        ' In this branch refunds are read whenever the refund checkbox is ticked,
                        ' without testing glbidDeducaoReceita.
                        If chkListarRestituicao.Value = CheckBoxConstants.vbChecked Then
                            locVlRestituidoMes = If(IsNull(snpAcumulado("restituidonomes").Value), 0, snpAcumulado("restituidonomes").Value)
                            locVlRestituidoAno = If(IsNull(snpAcumulado("RestituidoNoAno").Value), 0, snpAcumulado("RestituidoNoAno").Value)
                        End If
                        locVlReceitaLiquida = locVlAno - locVlRestituidoAno

                        'Imprime a linha com os valores da receita
                        SULibrary.modSUPRINT.supMontaLinha(locLinha, Format6(locvlPrevisto, "#####,###,###,##0.00"), 20, "D", 51) 'codigo original
                        SULibrary.modSUPRINT.supMontaLinha(locLinha, Format6(locvlMes, "#####,###,###,##0.00"), 20, "D", 72) 'codigo original
                        SULibrary.modSUPRINT.supMontaLinha(locLinha, Format6(locVlAno, "####,###,###,##0.00"), 20, "D", 92) 'codigo original
                        'Soma os totais mensais

                        subTotalArrecadadoMes += locvlMes
                        locDiferenca = snpAcumulado("ArrecadadoNoAno").Value - locvlPrevisto
                        SULibrary.modSUPRINT.supMontaLinha(locLinha, Format6(locDiferenca, "####,###,###,##0.00"), 20, "D", 112) 'codigo original

                        If chkListarRestituicao.Value = CheckBoxConstants.vbChecked And glbLinhasRestantes < 2 Then
                            strLinhaAux = Chr6(12)
                            SULibrary.modSUPRINT.supImprimeLinha(strLinhaAux, "")
                            ImprimeCabecalho()
                        End If

                        SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")

                        If glbSaltouPagina Then
                            ImprimeCabecalho()
                        End If

                        If chkListarRestituicao.Value = CheckBoxConstants.vbChecked Then
                            ' Imprimir restituido no exercicio, conforme OS de numero 36885
                            SULibrary.modSUPRINT.supMontaLinha(locLinha, Format6(locVlRestituidoMes, "#####,###,###,##0.00"), 20, "D", 72) 'codigo original
                            SULibrary.modSUPRINT.supMontaLinha(locLinha, Format6(locVlRestituidoAno, "####,###,###,##0.00"), 20, "D", 92) 'codigo original
                            SULibrary.modSUPRINT.supMontaLinha(locLinha, Format6(locVlReceitaLiquida, "####,###,###,##0.00"), 20, "D", 112) 'codigo original
                            SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                        End If

                        locImprimiuAnalitica = True
                        'Soma os valores aos subtotais
                        SubTotalPrevisto += locvlPrevisto
                        subTotalArrecadadoAno += locVlAno
                        subTotalRestituidoMes += locVlRestituidoMes
                        subTotalRestituidoAno += locVlRestituidoAno
                        subTotalRecLiquida += locVlReceitaLiquida
                        If PorCodigoAplicacao Then 'DES 17409-37436  - 29/12/2008: Adiciona soma dos valores por CodigoAplicacao
                            subTotalAplicPrevisto += locvlPrevisto
                            subTotalAplicArrecadadoMes += locvlMes
                            subTotalAplicArrecadadoAno += locVlAno
                            subTotalAplicRestituidoMes += locVlRestituidoMes
                            subTotalAplicRestituidoAno += locVlRestituidoAno
                            subTotalAplicRecLiquida += locVlReceitaLiquida
                        End If
                        ' snpRelatorio advances only after a match, so the next accumulated row is
                        ' compared with the following report row.
                        snpRelatorio.MoveNext()
                    End If
                ElseIf (snpAcumulado("cdNaturezaReceita").Value = snpRelatorio("cdNaturezaReceita").Value And snpAcumulado("cdFonteRecurso").Value = locFonteRecurso) Then
                    ' Grouped by fonte only, a match needs the same natureza code and the current
                    ' fonte; aplicação is not compared and no subTotalAplic* amounts are added.
                    locLinha = String6(132, " ")
                    'Basta que seja = pq para a condição do while continuar tem q ser Cat <= snpAcumulado!id

                    imprimeLinhaTituloMensal()  'Imprime Numero e Descricao da Receita

                    If glbSaltouPagina Then
                        ImprimeCabecalho()
                    End If

                    SULibrary.modSUPRINT.supMontaLinha(locLinha, snpAcumulado("cdReceita").Value, 5, "D", 9)
                    locvlPrevisto = If(IsNull(snpAcumulado("ReceitaPrevista").Value), 0, snpAcumulado("ReceitaPrevista").Value)
                    locvlMes = If(IsNull(snpAcumulado("ArrecadadoNoMes").Value), 0, snpAcumulado("ArrecadadoNoMes").Value)

                    locVlAno = If(IsNull(snpAcumulado("ArrecadadoNoAno").Value), 0, snpAcumulado("ArrecadadoNoAno").Value)
                    If glbidDeducaoReceita = enuidDeducaoReceita.enuNaoUtilizaDeducaoReceita Then
                        If chkListarRestituicao.Value = CheckBoxConstants.vbChecked Then
                            locVlRestituidoMes = If(IsNull(snpAcumulado("restituidonomes").Value), 0, snpAcumulado("restituidonomes").Value)
                            locVlRestituidoAno = If(IsNull(snpAcumulado("RestituidoNoAno").Value), 0, snpAcumulado("RestituidoNoAno").Value)
                            ' Here net revenue is recomputed only inside the refund condition,
                            ' together with the refund amounts it depends on.
                            locVlReceitaLiquida = locVlAno - locVlRestituidoAno
                        End If
                    End If

                    'Imprime a linha com os valores da receita
                    SULibrary.modSUPRINT.supMontaLinha(locLinha, Format6(locvlPrevisto, "#####,###,###,##0.00"), 20, "D", 51) 'codigo original
                    SULibrary.modSUPRINT.supMontaLinha(locLinha, Format6(locvlMes, "#####,###,###,##0.00"), 20, "D", 72) 'codigo original

                    'Soma os totais mensais
                    subTotalArrecadadoMes += locvlMes

                    SULibrary.modSUPRINT.supMontaLinha(locLinha, Format6(locVlAno, "####,###,###,##0.00"), 20, "D", 92) 'codigo original
                    locDiferenca = snpAcumulado("ArrecadadoNoAno").Value - locvlPrevisto
                    SULibrary.modSUPRINT.supMontaLinha(locLinha, Format6(locDiferenca, "####,###,###,##0.00"), 20, "D", 112) 'codigo original

                    If glbidDeducaoReceita = enuidDeducaoReceita.enuNaoUtilizaDeducaoReceita Then
                        If chkListarRestituicao.Value = CheckBoxConstants.vbChecked And glbLinhasRestantes < 2 Then
                            strLinhaAux = Chr6(12)
                            SULibrary.modSUPRINT.supImprimeLinha(strLinhaAux, "")
                            ImprimeCabecalho()
                        End If
                    End If

                    SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")

                    If glbSaltouPagina Then
                        ImprimeCabecalho()
                    End If

                    If glbidDeducaoReceita = enuidDeducaoReceita.enuNaoUtilizaDeducaoReceita Then
                        If chkListarRestituicao.Value = CheckBoxConstants.vbChecked Then
                            ' Imprimir restituido no exercicio, conforme OS de numero 36885
                            SULibrary.modSUPRINT.supMontaLinha(locLinha, Format6(locVlRestituidoMes, "#####,###,###,##0.00"), 20, "D", 72) 'codigo original
                            SULibrary.modSUPRINT.supMontaLinha(locLinha, Format6(locVlRestituidoAno, "####,###,###,##0.00"), 20, "D", 92) 'codigo original
                            SULibrary.modSUPRINT.supMontaLinha(locLinha, Format6(locVlReceitaLiquida, "####,###,###,##0.00"), 20, "D", 112) 'codigo original
                            SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                        End If
                    End If

                    locImprimiuAnalitica = True
                    'Soma os valores aos subtotais
                    SubTotalPrevisto += locvlPrevisto
                    subTotalArrecadadoAno += locVlAno
                    subTotalRestituidoAno += locVlRestituidoAno
                    subTotalRestituidoMes += locVlRestituidoMes
                    subTotalRecLiquida += locVlReceitaLiquida

                    snpRelatorio.MoveNext()
                End If
            Else    'Responsável pela correção do エ€_027 - Foi pego do Diario mas está errado. O Arquivo Sefaz já está na versão nova.
                ' Without fonte grouping, every accumulated row whose code matches the current
                ' report row is printed, with the fonte inline instead of as a heading: cdReceita
                ' at column 1, the literal Fonte: at column 7, the masked fonte code at column 14
                ' and up to 29 characters of its name at column 22.
                If (snpAcumulado("cdNaturezaReceita").Value = snpRelatorio("cdNaturezaReceita").Value) Then
                    locLinha = String6(132, " ")
                    'Basta que seja = pq para a condição do while continuar tem q ser Cat <= snpAcumulado!id

                    imprimeLinhaTituloMensal()  'Imprime Numero e Descricao da Receita

                    If glbSaltouPagina Then
                        ImprimeCabecalho()
                    End If

                    SULibrary.modSUPRINT.supMontaLinha(locLinha, snpAcumulado("cdReceita").Value, 5, "D", 1)
                    SULibrary.modSUPRINT.supMontaLinha(locLinha, "Fonte: ", 7, "E", 7)
                    SULibrary.modSUPRINT.supMontaLinha(locLinha, Format6(snpAcumulado("cdFonteRecurso").Value, glfMascaraFonteRecurso), 6, "D", 14)
                    SULibrary.modSUPRINT.supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(snpAcumulado("cdFonteRecurso").Value), 1, 29), 29, "E", 22)
                    locvlPrevisto = If(IsNull(snpAcumulado("ReceitaPrevista").Value), 0, snpAcumulado("ReceitaPrevista").Value)
                    locvlMes = If(IsNull(snpAcumulado("ArrecadadoNoMes").Value), 0, snpAcumulado("ArrecadadoNoMes").Value)

                    locVlAno = If(IsNull(snpAcumulado("ArrecadadoNoAno").Value), 0, snpAcumulado("ArrecadadoNoAno").Value)

                    If glbidDeducaoReceita = enuidDeducaoReceita.enuNaoUtilizaDeducaoReceita Then
                        If chkListarRestituicao.Value = CheckBoxConstants.vbChecked Then
                            locVlRestituidoMes = If(IsNull(snpAcumulado("restituidonomes").Value), 0, snpAcumulado("restituidonomes").Value)
                            locVlRestituidoAno = If(IsNull(snpAcumulado("RestituidoNoAno").Value), 0, snpAcumulado("RestituidoNoAno").Value)
                            locVlReceitaLiquida = locVlAno - locVlRestituidoAno
                        End If
                    End If

                    'Imprime a linha com os valores da receita
                    SULibrary.modSUPRINT.supMontaLinha(locLinha, Format6(locvlPrevisto, "#####,###,###,##0.00"), 20, "D", 51) 'codigo original
                    SULibrary.modSUPRINT.supMontaLinha(locLinha, Format6(locvlMes, "#####,###,###,##0.00"), 20, "D", 72) 'codigo original

                    'Soma os totais mensais
                    subTotalArrecadadoMes += locvlMes

                    SULibrary.modSUPRINT.supMontaLinha(locLinha, Format6(locVlAno, "####,###,###,##0.00"), 20, "D", 92) 'codigo original
                    locDiferenca = locVlAno - locvlPrevisto
                    SULibrary.modSUPRINT.supMontaLinha(locLinha, Format6(locDiferenca, "####,###,###,##0.00"), 20, "D", 112) 'codigo original

                    If glbidDeducaoReceita = enuidDeducaoReceita.enuNaoUtilizaDeducaoReceita Then
                        If chkListarRestituicao.Value = CheckBoxConstants.vbChecked And glbLinhasRestantes < 2 Then
                            strLinhaAux = Chr6(12)
                            SULibrary.modSUPRINT.supImprimeLinha(strLinhaAux, "")
                            ImprimeCabecalho()
                        End If
                    End If

                    SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")

                    If glbSaltouPagina Then
                        ImprimeCabecalho()
                    End If
                    If glbidDeducaoReceita = enuidDeducaoReceita.enuNaoUtilizaDeducaoReceita Then
                        If chkListarRestituicao.Value = CheckBoxConstants.vbChecked Then
                            '= PRINIMR-32164
                            SULibrary.modSUPRINT.supMontaLinha(locLinha, Format6(locVlRestituidoMes, "#####,###,###,##0.00"), 20, "D", 72) 'codigo original
                            SULibrary.modSUPRINT.supMontaLinha(locLinha, Format6(locVlRestituidoAno, "####,###,###,##0.00"), 20, "D", 92) 'codigo original
                            SULibrary.modSUPRINT.supMontaLinha(locLinha, Format6(locVlReceitaLiquida, "####,###,###,##0.00"), 20, "D", 112) 'codigo original
                            SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                            '= PRINIMR-32164
                        End If
                    End If

                    locImprimiuAnalitica = True
                    'Soma os valores aos subtotais
                    SubTotalPrevisto += locvlPrevisto
                    subTotalArrecadadoAno += locVlAno
                    subTotalRestituidoAno += locVlRestituidoAno
                    subTotalRestituidoMes += locVlRestituidoMes
                    subTotalRecLiquida += locVlReceitaLiquida

                    snpRelatorio.MoveNext()
                End If

            End If
            ' Each pass through the loop body consumes one accumulated row, whether or not it
            ' printed.
            snpAcumulado.MoveNext()

            If snpAcumulado.EOF Then
                Exit While
            End If

            ' locCategoria is refreshed for the next catch-up. When grouping by fonte, a change of
            ' fonte, or of aplicação when that grouping is also on, leaves the loop for Sair with
            ' snpAcumulado on the first row of the new group; the teste label just continues the
            ' loop.
            locCategoria = snpAcumulado("cdNaturezaReceita").Value
            If PorFonteRecurso Then
                If PorCodigoAplicacao Then
                    If locFonteRecurso <> snpAcumulado("cdFonteRecurso").Value Or AplicacaoAnterior <> snpAcumulado("cdAplicacao").Value Then
                        GoTo Sair
                    Else
                        GoTo teste
                    End If
                Else
                    If locFonteRecurso <> snpAcumulado("cdFonteRecurso").Value Then GoTo Sair
                End If
            End If
teste:
            'Se o relatório não foi cancelado, lista o total geral
        End While
Sair:
        ' Ungrouped reports print only the general total here, and this call is reached even when
        ' the loop stopped on cancellation.
        If Not PorFonteRecurso Then
            listaTotalGeral()
        Else
            'DES 17409-37436
            If PorCodigoAplicacao Then
                If Not SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    ' Not being at EOF means the loop stopped on a group break, so the closing
                    ' group's subtotals are printed and a new heading opened. At EOF the last
                    ' group's subtotals and the general total close the report.
                    If snpAcumulado.EOF = False Then
                        locQuebroufonte = False
                        locQuebrouAplicacao = False
                        ' A fonte change needs 6 free lines for the subtotal block and new
                        ' headings, and an aplicação-only change needs 5; with fewer, a new page
                        ' is forced first, and locQuebroufonte or locQuebrouAplicacao records that
                        ' it happened.
                        If snpAcumulado("cdFonteRecurso").Value <> locFonteRecurso Then
                            If glbLinhasRestantes < 6 Then
                                strLinhaAux = Chr6(12)
                                SULibrary.modSUPRINT.supImprimeLinha(strLinhaAux, "")
                                ImprimeCabecalho()
                                locQuebroufonte = True
                            End If
                            ListaSubTotaisAplicacao()
                            listaSubTotais()
                            SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                            ' The new fonte becomes the group key, its masked code is printed and
                            ' its name word-wrapped. snpRelatorio is rewound because the merge for
                            ' the new group must scan the report codes from the first row again.
                            locFonteRecurso = snpAcumulado("cdFonteRecurso").Value
                            SULibrary.modSUPRINT.supMontaLinha(locLinha, Format6(locFonteRecurso, glfMascaraFonteRecurso), 5, "D", 1)
                            SULibrary.modSUPRINT.supImprimeLinha(locLinha, "<CR>")
                            funWordWrapString(funBuscaFonteRecurso(locFonteRecurso), 7, True, True)
                            snpRelatorio.MoveFirst()

                            'Busca da NOVA APLICACAO
                            AplicacaoAnterior = snpAcumulado("cdAplicacao").Value
                            ' Aplicação 0 prints the literal Não Informado instead of the column
                            ' built by subMontaColunaCodAplicacao from fugRetornaCdAplicacaoID.
                            If AplicacaoAnterior <> 0 Then
                                subMontaColunaCodAplicacao(locLinha, fugRetornaCdAplicacaoID(AplicacaoAnterior), 7, 100, 1, 2, 0, 132)
                            Else
                                strLinhaAux = "              Não Informado"
                                SULibrary.modSUPRINT.supImprimeLinha(strLinhaAux, "")
                            End If
                            SULibrary.modSUPRINT.supImprimeLinha(locLinha, "<N>")
                        Else
                            If glbLinhasRestantes < 5 Then
                                strLinhaAux = Chr6(12)
                                SULibrary.modSUPRINT.supImprimeLinha(strLinhaAux, "")
                                ImprimeCabecalho()
                                locQuebrouAplicacao = True
                            End If
                            ListaSubTotaisAplicacao()
                            listaSubTotais()
                            snpRelatorio.MoveFirst()
                            SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                            'Nova Aplicacao
                            AplicacaoAnterior = snpAcumulado("cdAplicacao").Value
                            If AplicacaoAnterior <> 0 Then
                                subMontaColunaCodAplicacao(locLinha, fugRetornaCdAplicacaoID(AplicacaoAnterior), 7, 100, 1, 2, 0, 132)
                            Else
                                strLinhaAux = "              Não Informado"
                                SULibrary.modSUPRINT.supImprimeLinha(strLinhaAux, "")
                            End If
                            SULibrary.modSUPRINT.supImprimeLinha(locLinha, "<N>")
                        End If
                        ' Jumping back to Letgo continues the merge for the new group, with the
                        ' accumulated row already in position.
                        GoTo Letgo
                    Else

                        ' At the end of data the last aplicação subtotals and fonte subtotals come
                        ' before the general total.
                        ListaSubTotaisAplicacao()
                        listaSubTotais()
                        listaTotalGeral()

                    End If
                End If

            Else
                If Not SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    If snpAcumulado.EOF = False Then  'DES 17409-06894
                        ' Fonte-only grouping: on a break the closing subtotals print,
                        ' snpRelatorio is rewound, and the new fonte's code and wrapped name are
                        ' printed. Both outcomes of the funWordWrapString test return to Letgo.
                        listaSubTotais()
                        snpRelatorio.MoveFirst()

                        locFonteRecurso = snpAcumulado("cdFonteRecurso").Value
                        SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                        SULibrary.modSUPRINT.supMontaLinha(locLinha, Format6(locFonteRecurso, glfMascaraFonteRecurso), 5, "D", 1)
                        SULibrary.modSUPRINT.supImprimeLinha(locLinha, "<CR>")
                        If funWordWrapString(funBuscaFonteRecurso(locFonteRecurso), 7, True, True) > 0 Then
                            GoTo Letgo
                        End If
                        GoTo Letgo
                    Else
                        '2009.06.10 - Caso estiver com o mesmo cod da fonte e encontrou EOF não Entra na procedure
                        If locFonteRecurso >= 0 Then
                            ' At end of data the fonte subtotal prints only if a fonte was read,
                            ' locFonteRecurso otherwise still holding the -1 set at the start.
                            listaSubTotais()
                        End If

                        listaTotalGeral()
                    End If
                End If
            End If
        End If
        '2008.04.16 - Devido Ao Processo de Uso/Manutenção das Notas de Restituições OS de Numero 36886

        If Not SULibrary.modSUPRINT.glbRelatorioCancelado Then
            ' The deductions summary is skipped when the report was cancelled.
            ImprimeResumoDeducoes()
        End If
' Normal, cancelled and empty reports all converge on this label.
BalanceteVazio:
        '2015.03.16 - IMPRINAI-24 >>
        ' SE NAO DEVE IMPRIMIR conta itenes de comentarios, imprime comentario processo antil
        If Not fugImprimeInformacaoAdicionalRelatorio(CShort(mskcdUG.Text),
                                               loccdRelatorio,
                                               enuTipoSaidaRelatorio.ArquivoPDF,
                                               fugRetornaPrimeiroDiaMes(CDate6("01/" & mskdtMes.Text & "/" & glbExercicio)),
                                               fugRetornaUltimoDiaMes(CDate6("01/" & mskdtDia.Text & "/" & glbExercicio))) Then
            ' The closing comment is printed only when fugImprimeInformacaoAdicionalRelatorio
            ' returns False for this UG, report and PDF output. Its period runs from the first day
            ' of the month in mskdtMes to the last day of the month in mskdtDia, each date built
            ' as 01/ plus the field text plus / and glbExercicio.
            ImprimeComentarioFinal()
        End If
        'FIM
        ImprimeRodapeRelatorioRel()

        'Finalizando o relatório
        SULibrary.modSUPRINT.supFinalizaRelatorio(Nothing)
        ' Footer and job finalization run on every path that got past initialization, and the
        ' cursor is reset last.
        VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
    End Sub
#End Region

End Class
