' Prints the budget expense summary report in one of five layouts picked by the optOpcao buttons.
' ImprimeRelatorio clears the form-level totals, builds the header and the period text, and runs
' the signer and report setup calls. It then hands off to the layout routine, prints additional
' information or the closing comment, prints the footer and finalizes. ImprimeSintetico,
' LinhaCatEconomica and ListaContasTitulo write detail, heading and total lines into the shared
' locLinha buffer. They take their values from slots of the shared locValores array, which they
' clear after printing. Control breaks come from comparing the account in locCatEconomica or
' locCategoria with the current rows of snpRelatorio and snpCatEconomica, and the header is
' reprinted whenever glbSaltouPagina is set after a line is written.
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports VB6 = VBLibrary.VB6Support
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports SUControls
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao

Partial Public Class frmResumoDespesaOrcam
    Inherits SUForm

    ''' <summary>
    ''' Runs the whole report. Setup and header come first, then exactly the layout routines whose
    ''' option buttons are set, then additional information, footer and finalization. An early exit
    ''' happens only when signer publication or report setup fails, and the mouse pointer is
    ''' restored on every exit path.
    ''' </summary>
    Private Sub ImprimeRelatorio()

        ' Val returns 0 for text without leading digits, so an empty unit field passes unit 0 to
        ' the signer and additional-information calls.
        Dim locUG As Integer
        Dim locDia As Short
        ' Local buffer for the header markup only. The helper routines write their lines through a
        ' locLinha declared outside this method.
        Dim locLinha As String
        Dim locDataInicial As Date
        Dim locDataFinal As Date

        ' *-----------------------------------------------------------------*
        ' * inicializacao
        ' *-----------------------------------------------------------------*
        locUG = Val(mskcdUG.Text)

        ' These totals are shared with the layout routines, so clearing them here stops one run
        ' from carrying figures into the next print.
        locVlOrcado = 0
        locVlSuplementado = 0
        locVlReducao = 0
        locvlReservado = 0
        locvlCredito = 0
        locvlDisponivel = 0
        locVlEmpenhadoAno = 0
        locvlEmpenhadoMes = 0
        locVlAnuladoMes = 0
        locVlLiquidadoAno = 0
        locVlLiquidadoMes = 0
        locVlReversao = 0
        locvlPagoAno = 0
        locvlPagoMes = 0
        locvlAEfetuar = 0
        locVlAPagar = 0
        locVlCalculo = 0
        locVlAnuladoAno = 0
        locVlAnuladoMes = 0
        locvlAnuladoAnoSub = 0

        ' Option 1's subtitle depends on the movement year and the department flag. If no button
        ' sets locCompl, it keeps whatever value it already held.
        If Year(glbDtMovimento) >= 2006 And glbUsaDepartamento Then
            If optOpcao(1).Value = True Then
                locCompl = "Por Unidade Orçamentária"
            End If
        Else
            If optOpcao(1).Value = True Then
                locCompl = "Por Órgão"
            End If
        End If

        If optOpcao(2).Value = True Then
            locCompl = "Por Natureza da Despesa"
        End If

        If optOpcao(3).Value = True Then
            locCompl = "Sintético pelo Empenhado"
        End If

        If optOpcao(4).Value = True Then
            locCompl = "Sintético pelo Pago"
        End If

        If optOpcao(5).Value = True Then
            ' 17/02/2018 - alterado para contemplar Natureza da Despesa
            locCompl = "Simplificado por Nat. da Despesa"
        End If

        ' *-----------------------------------------------------------------*
        ' * define data inicial para periodo
        ' *-----------------------------------------------------------------*
        If funAnoBisexto(glbExercicio) Then
            ' Dia is read in two-character slices, one per month, starting at ((month - 1) * 2) +
            ' 1. For month 3 that is characters 5-6. In a leap exercise year, one is added to the
            ' number read, whichever month it is.
            locDia = Val(Mid(Dia, (((mskdtMesInicial.Text - 1) * 2) + 1), 2)) + 1
        Else
            locDia = Val(Mid(Dia, (((mskdtMesInicial.Text - 1) * 2) + 1), 2))
        End If

        ' *-----------------------------------------------------------------*
        ' * define exerciccio para impressao
        ' *-----------------------------------------------------------------*
        If optOpcao(5).Value = True Then
            ' Option 5 shows the date range held in locdtInicial and locdtFinal. The other options
            ' show "day de month de year", taking the year from glbDtMovimento rather than
            ' glbExercicio.
            locExercicio = locdtInicial & " a " & locdtFinal
        Else
            locExercicio = locDia & " de " & Trim(funMesExtenso(Val(mskdtMesInicial.Text))) & " de " & Year(glbDtMovimento)
        End If

        ' *-----------------------------------------------------------------*
        ' * inicializa cabecalho do relatorio
        ' *-----------------------------------------------------------------*
        VisualBasic6_Support.Screen6.MousePointer = 11

        ' Header markup has four titled lines in <@ ...@> marks: state, period, municipality and
        ' subtitle. These are followed by top and left margins as two-digit codes (a margin of 3
        ' becomes "<MS:03>") and <1/6>. <SR> is added only when the footer setting is "N".
        locLinha = "<@ " & glbnmEstado & "@>" & _
                 "<@ " & locExercicio & "@>" & _
                 "<@ " & glbnmPrefeitura & "@>" & _
                 "<@ " & locCompl & " @>" & _
                 "<MS:" & Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00") & ">" & _
                 "<ME:" & Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00") & ">" & _
                 "<1/6>" & If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")

        ' Signers must be published before the report is initialized. A failure in either step
        ' leaves nothing printed.
        If Not FugPublicarAssinantesRelatorio(loccdRelatorio, locUG, enuTipoSaidaRelatorio.enuTexto, locLinha) Then
            VisualBasic6_Support.Screen6.MousePointer = 0
            Exit Sub
        End If


        If Not supInicializaRelatorio(loccdRelatorio, locLinha) Then
            VisualBasic6_Support.Screen6.MousePointer = 0
            Exit Sub
        End If

        ' *-----------------------------------------------------------------*
        ' * Chama rotinas para impressao
        ' *-----------------------------------------------------------------*
        If optOpcao(1).Value = True Then
            ' Each button is tested on its own. Options 3 and 4 both go through
            ' SinteticoEmpenhado.
            Orgao()
        End If

        If optOpcao(2).Value = True Then
            CategoriaEconomica()
        End If

        If optOpcao(3).Value = True OrElse optOpcao(4).Value = True Then
            SinteticoEmpenhado()
        End If

        If optOpcao(5).Value = True Then
            subImprimeSimplificado()
        End If

        ' *-----------------------------------------------------------------*
        ' * Faz impressoes das observacoes adicionadas pelo usuario ao
        ' * assinante.
        ' *-----------------------------------------------------------------*
        If optOpcao(5).Value = True Then
            ' The period sent for additional information is the typed date range for option 5. For
            ' the other options it is the whole selected month: month text "03" gives "01/03/"
            ' plus the exercise year, through that month's last day.
            locDataInicial = CDate6(mskdtInicial.Text)
            locDataFinal = CDate6(mskdtFinal.Text)
        Else
            locDataInicial = CDate6("01/" & mskdtMesInicial.Text & "/" & glbExercicio)
            locDataFinal = fugRetornaUltimoDiaMes(locDataInicial)
        End If
        ' The closing comment is printed only when the additional-information call returns False.
        If Not fugImprimeInformacaoAdicionalRelatorio(locUG, loccdRelatorio, enuTipoSaidaRelatorio.enuTexto, locDataInicial, locDataFinal) Then
            ImprimeComentarioFinal()
        End If

        ' *-----------------------------------------------------------------*
        ' * IMPRIME RODAPE RELATORIO
        ' *-----------------------------------------------------------------*

        Call ImprimeRodapeRelatorioRel()
        ' *-----------------------------------------------------------------*
        ' * Finaliza relatorio
        ' *-----------------------------------------------------------------*
        supFinalizaRelatorio()

        VisualBasic6_Support.Screen6.MousePointer = 0

    End Sub

    ''' <summary>
    ''' Prints the detail row for the account in locCatEconomica from slots 1-4. It then compares
    ''' that account with the row snpRelatorio currently points at to decide which totals to print.
    ''' When snpRelatorio is at EOF, only the detail row is printed and no slot is cleared.
    ''' </summary>
    Private Sub ImprimeSintetico()

        ' *-----------------------------------------------------------------*
        ' * Chama cod. natureza da despesa toda vez que ela mudar.
        ' *-----------------------------------------------------------------*
        If Mid(locCatEconomica, 1, 4) <> Mid(locCatEconomicaAnt, 1, 4) Then
            ' A new heading is printed whenever the first four characters change, for example from
            ' "3190" to "3390".
            CatEconSintetico()
        End If

        ' *-----------------------------------------------------------------*
        ' * Imprime detalhe da c.economica
        ' *-----------------------------------------------------------------*
        locLinha = String6(132, " ")
        ' Column layout: code at column 1 in 18 characters, then the description cut to 33
        ' characters at column 20. Four values follow, right-aligned ("D") in 19 characters at
        ' columns 54, 74, 94 and 114, the same columns the totals use.
        Call supMontaLinha(locLinha, Format6(locCatEconomica, "&.&.&&.&&.&&.&&.&&"), 18, "E", 1)
        Call supMontaLinha(locLinha, Mid(locDescricao, 1, 33), 33, "E", 20)
        Call supMontaLinha(locLinha, Format6(locValores(1), "####,###,###,##0.00"), 19, "D", 54)
        Call supMontaLinha(locLinha, Format6(locValores(2), "####,###,###,##0.00"), 19, "D", 74)
        Call supMontaLinha(locLinha, Format6(locValores(3), "####,###,###,##0.00"), 19, "D", 94)
        Call supMontaLinha(locLinha, Format6(locValores(4), "####,###,###,##0.00"), 19, "D", 114)
        Call supImprimeLinha(locLinha)

        ' *-----------------------------------------------------------------*
        ' * Imprime Cabecalho
        ' *-----------------------------------------------------------------*
        If glbSaltouPagina Then
            ' Checked after each printed line, so a page break always gets a fresh header before
            ' the next line.
            Call ImprimeCabecalho()
        End If

        ' *-----------------------------------------------------------------*
        ' * Imprime o TOTAL POR NATUREZA
        ' *-----------------------------------------------------------------*
        If Not snpRelatorio.EOF Then
            ' Nature break test: Val of the first two characters against the next row's level 1
            ' and level 2 joined as text. For "31..." against levels 3 and 3 this compares 31 with
            ' "33", which differ, so the nature total prints. locQuebroufonte forces the break.
            If (locQuebroufonte = True Or Val(Mid(locCatEconomica, 1, 2)) <> snpRelatorio("cdCategoriaNivel1").Value & snpRelatorio("cdCategoriaNivel2").Value) Then

                locLinha = String6(132, " ")

                Call supMontaLinha(locLinha, "Total", 5, "E", 1)
                ' Nature totals are kept in slots 6-9.
                Call supMontaLinha(locLinha, Format6(locValores(6), "####,###,###,##0.00"), 19, "D", 54)
                Call supMontaLinha(locLinha, Format6(locValores(7), "####,###,###,##0.00"), 19, "D", 74)
                Call supMontaLinha(locLinha, Format6(locValores(8), "####,###,###,##0.00"), 19, "D", 94)
                Call supMontaLinha(locLinha, Format6(locValores(9), "####,###,###,##0.00"), 19, "D", 114)
                Call supImprimeLinha(locLinha)

                ' *-----------------------------------------------------------------*
                ' * Imprime Cabecalho
                ' *-----------------------------------------------------------------*
                If glbSaltouPagina Then
                    Call ImprimeCabecalho()
                End If

                ' *-----------------------------------------------------------------*
                ' * Imprime o TOTAL POR CATEGORIA
                ' *-----------------------------------------------------------------*
                If (locQuebroufonte = True Or Val(Mid(locCatEconomica, 1, 1)) <> snpRelatorio("cdCategoriaNivel1").Value) Then

                    ' A category break happens when the first digit differs from the next row's
                    ' level 1. The label follows the first digit (3, 4 or 7); any other digit
                    ' leaves the label blank. Category totals are kept in slots 12-15.
                    locLinha = String6(132, " ")

                    Call supMontaLinha(locLinha, "Total", 5, "E", 1)
                    If Mid(locCatEconomica, 1, 1) = "3" Then
                        Call supMontaLinha(locLinha, "Despesas Correntes", 35, "E", 20)
                    End If

                    If Mid(locCatEconomica, 1, 1) = "4" Then
                        Call supMontaLinha(locLinha, "Despesas de Capital", 35, "E", 20)
                    End If
                    ' Reserva do Plano de Seguridade Social
                    If Mid(locCatEconomica, 1, 1) = "7" Then
                        Call supMontaLinha(locLinha, "RESERVA DO RPPS", 35, "E", 20)
                    End If

                    Call supMontaLinha(locLinha, Format6(locValores(12), "####,###,###,##0.00"), 19, "D", 54)
                    Call supMontaLinha(locLinha, Format6(locValores(13), "####,###,###,##0.00"), 19, "D", 74)
                    Call supMontaLinha(locLinha, Format6(locValores(14), "####,###,###,##0.00"), 19, "D", 94)
                    Call supMontaLinha(locLinha, Format6(locValores(15), "####,###,###,##0.00"), 19, "D", 114)
                    Call supImprimeLinha(locLinha)

                    ' *-----------------------------------------------------------------*
                    ' * Imprime Cabecalho
                    ' *-----------------------------------------------------------------*
                    If glbSaltouPagina Then
                        Call ImprimeCabecalho()
                    End If

                    Call supImprimeLinha("")

                    ' *-----------------------------------------------------------------*
                    ' * Imprime Cabecalho
                    ' *-----------------------------------------------------------------*
                    If glbSaltouPagina Then
                        Call ImprimeCabecalho()
                    End If

                    ' After a category total, slots 1-15 are cleared.
                    For locContador = 1 To 15
                        locValores(locContador) = 0

                    Next locContador
                Else
                    ' With a nature break but no category break, slots 1-9 are cleared and the
                    ' category slots 12-15 keep their values.
                    For locContador = 1 To 9
                        locValores(locContador) = 0

                    Next locContador

                    Call supImprimeLinha("")
                    ' *-----------------------------------------------------------------*
                    ' * Imprime Cabecalho
                    ' *-----------------------------------------------------------------*
                    If glbSaltouPagina Then
                        Call ImprimeCabecalho()
                    End If

                End If

            Else
                ' With no break, only slots 1-5 are cleared, so nature and category totals keep
                ' accumulating.
                For locContador = 1 To 5
                    locValores(locContador) = 0

                Next locContador
            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes the value columns into locLinha as it stands, prints it, and clears the slots it
    ''' used. Option 5 uses one line from slots 1-4; the other options use three lines from slots
    ''' 1-16.
    ''' </summary>
    Private Sub LinhaCatEconomica()

        If optOpcao(5).Value = True Then
            'totalizando itens iguais
            If locTemSubNiveis <> 0 Then
                locValores(1) = locValores(1) + locvlEmpenhadoMesSub
                locvlEmpenhadoMesSub = 0
                locValores(2) = locValores(2) + locvlReducaoSub
                locvlReducaoSub = 0
                locValores(3) = locValores(3) + locvlLiquidadoMesSub
                locvlLiquidadoMesSub = 0
                locValores(4) = locValores(4) + locvlPagoMesSub
                locvlPagoMesSub = 0
                locTemSubNiveis = 0

                If Not snpCatEconomica.EOF Then
                    snpCatEconomica.MoveNext()
                End If
            End If

            ' Option 5 values go into the same four columns used by the detail rows.
            Call supMontaLinha(locLinha, Format6(locValores(1), "####,###,###,###,##0.00"), 19, "D", 54)
            Call supMontaLinha(locLinha, Format6(locValores(2), "####,###,###,###,##0.00"), 19, "D", 74)
            Call supMontaLinha(locLinha, Format6(locValores(3), "####,###,###,###,##0.00"), 19, "D", 94)
            Call supMontaLinha(locLinha, Format6(locValores(4), "####,###,###,###,##0.00"), 19, "D", 114)

            Call supImprimeLinha(locLinha)

            For locContador = 1 To 4
                locValores(locContador) = 0
            Next
        Else
            'totalizando itens iguais
            If locTemSubNiveis <> 0 Then
                ' The slot numbers do not follow field order. For example, reserved goes to slot
                ' 16, paid this month to 14, cancelled this year to 8, to pay to 10, and to
                ' execute to 15. The print lines below follow this mapping.
                locValores(1) = locValores(1) + locvlOrcadoSub
                locvlOrcadoSub = 0
                locValores(2) = locValores(2) + locvlSuplementadoSub
                locvlSuplementadoSub = 0
                locValores(3) = locValores(3) + locvlReducaoSub
                locvlReducaoSub = 0
                locValores(16) = locValores(16) + locvlReservadoSub
                locvlReservadoSub = 0
                locValores(4) = locValores(4) + locvlCreditoSub
                locvlCreditoSub = 0
                locValores(5) = locValores(5) + locvlDisponivelSub
                locvlDisponivelSub = 0
                locValores(6) = locValores(6) + locvlEmpenhadoMesSub
                locVlEmpenhadoMesSub = 0
                locValores(9) = locValores(9) + locvlLiquidadoMesSub
                locvlLiquidadoMesSub = 0
                locValores(8) = locValores(8) + locvlAnuladoAnoSub
                locvlAnuladoAnoSub = 0
                locValores(14) = locValores(14) + locvlPagoMesSub
                locvlPagoMesSub = 0
                locValores(10) = locValores(10) + locvlAPagarSub
                locvlAPagarSub = 0
                locValores(11) = locValores(11) + locvlEmpenhadoAnoSub
                locvlEmpenhadoAnoSub = 0
                locValores(12) = locValores(12) + locvlLiquidadoAnoSub
                locvlLiquidadoAnoSub = 0
                locValores(13) = locValores(13) + locvlPagoAnoSub
                locvlPagoAnoSub = 0
                locValores(15) = locValores(15) + locvlAEfetuarSub
                locvlAEfetuarSub = 0

                locTemSubNiveis = 0

                If Not snpCatEconomica.EOF Then
                    snpCatEconomica.MoveNext()
                End If
            End If

            ' First line prints slots 1, 2, 3, 16, 4 and 5 at columns 14, 34, 54, 74, 94 and 114.
            Call supMontaLinha(locLinha, Format6(locValores(1), "####,###,###,##0.00"), 19, "D", 14)
            Call supMontaLinha(locLinha, Format6(locValores(2), "####,###,###,###,##0.00"), 19, "D", 34)
            Call supMontaLinha(locLinha, Format6(locValores(3), "####,###,###,###,##0.00"), 19, "D", 54)
            Call supMontaLinha(locLinha, Format6(locValores(16), "####,###,###,###,##0.00"), 19, "D", 74)
            Call supMontaLinha(locLinha, Format6(locValores(4), "####,###,###,###,##0.00"), 19, "D", 94)
            Call supMontaLinha(locLinha, Format6(locValores(5), "####,###,###,###,##0.00"), 19, "D", 114)
            Call supImprimeLinha(locLinha)

            ' *-----------------------------------------------------------------*
            ' * Imprime as informacoes de dotacao e despesa em cada categoria.
            ' *-----------------------------------------------------------------*

            Call supMontaLinha(locLinha, Format6(locValores(6), "####,###,###,##0.00"), 19, "D", 34)
            ' Second line prints slots 6, 9, 7, 14 and 10 from column 34. Slot 7 gets nothing from
            ' the Sub values above, so it prints whatever it already held.
            Call supMontaLinha(locLinha, Format6(locValores(9), "####,###,###,###,##0.00"), 19, "D", 54)
            Call supMontaLinha(locLinha, Format6(locValores(7), "####,###,###,###,##0.00"), 19, "D", 74)
            Call supMontaLinha(locLinha, Format6(locValores(14), "####,###,###,###,##0.00"), 19, "D", 94)
            Call supMontaLinha(locLinha, Format6(locValores(10), "####,###,###,###,##0.00"), 19, "D", 114)

            Call supImprimeLinha(locLinha)

            ' Third line prints slots 11, 12, 8, 13 and 15 in the same columns.
            Call supMontaLinha(locLinha, Format6(locValores(11), "####,###,###,##0.00"), 19, "D", 34)
            Call supMontaLinha(locLinha, Format6(locValores(12), "####,###,###,###,##0.00"), 19, "D", 54)
            Call supMontaLinha(locLinha, Format6(locValores(8), "####,###,###,###,##0.00"), 19, "D", 74)
            Call supMontaLinha(locLinha, Format6(locValores(13), "####,###,###,###,##0.00"), 19, "D", 94)
            Call supMontaLinha(locLinha, Format6(locValores(15), "####,###,###,###,##0.00"), 19, "D", 114)

            Call supImprimeLinha(locLinha)

            ' All 16 slots are cleared, so the next heading starts from zero.
            For locContador = 1 To 16
                locValores(locContador) = 0
            Next locContador
        End If

    End Sub

    ''' <summary>
    ''' Advances the catalogue in snpCatEconomica until its row matches all seven levels of the
    ''' current snpRelatorio row. For each catalogue row passed, it prints the heading lines and
    ''' totals that row calls for. On entry locCategoria must already hold the current catalogue
    ''' row's code, because the code is rebuilt only after MoveNext. If no row matches, the loop
    ''' runs until catalogue EOF.
    ''' </summary>
    Private Sub ListaContasTitulo()

        ' Each level test below needs three things: that level's segment of locCategoria is not
        ' "0", every position after it is zero, and the prefix up to that level equals the same
        ' prefix of locCatEconomica. The tests are independent, so one catalogue row can pass more
        ' than one.
        While Not (snpRelatorio("cdCategoriaNivel1").Value = snpCatEconomica("Nivel1").Value And _
                   snpRelatorio("cdCategoriaNivel2").Value = snpCatEconomica("Nivel2").Value And _
                   snpRelatorio("cdCategoriaNivel3").Value = snpCatEconomica("Nivel3").Value And _
                   snpRelatorio("cdCategoriaNivel4").Value = snpCatEconomica("Nivel4").Value And _
                   snpRelatorio("cdCategoriaNivel5").Value = snpCatEconomica("Nivel5").Value And _
                   snpRelatorio("cdCategoriaNivel6").Value = snpCatEconomica("Nivel6").Value And _
                   snpRelatorio("cdCategoriaNivel7").Value = snpCatEconomica("Nivel7").Value)

            ' *-----------------------------------------------------------------*
            ' * IMPRIME TOTAIS NIVEL 01
            ' *-----------------------------------------------------------------*
            If Not Mid(locCategoria, 1, 1) = "0" And Val6(Mid(locCategoria, 2, 11)) = 0 And Mid(locCategoria, 1, 1) = Mid(locCatEconomica, 1, 1) Then
                'Quebra nivel 1
                Call TotalNivel1()

                ' The level's total routine runs first, then LinhaCatEconomica prints its values
                ' and clears the slots.
                LinhaCatEconomica()

            End If

            If Not Mid(locCategoria, 2, 1) = "0" And Val6(Mid(locCategoria, 3, 10)) = 0 And Mid(locCategoria, 1, 2) = Mid(locCatEconomica, 1, 2) Then
                'Quebra nivel 2
                Call TotalNivel2()

                LinhaCatEconomica()
            End If

            ' Example: "339000000000" has segment "90" at positions 3-4 and zeros from position 5.
            ' When locCatEconomica starts with "3390", this test passes and level 3 is printed.
            If Not Mid(locCategoria, 3, 2) = "0" And Val6(Mid(locCategoria, 5, 8)) = 0 And Mid(locCategoria, 1, 4) = Mid(locCatEconomica, 1, 4) Then
                'Quebra nivel 3
                Call TotalNivel3()

                LinhaCatEconomica()
            End If
            'Quebra Nivel 4
            If Not Mid(locCategoria, 5, 2) = "0" And Val6(Mid(locCategoria, 7, 6)) = 0 And Mid(locCategoria, 1, 6) = Mid(locCatEconomica, 1, 6) Then
                Call TotalNivel4()


                LinhaCatEconomica()

            End If

            ' Level 5 covers positions 7-8, with positions 9-12 zero and an eight-character prefix
            ' match.
            If Not Mid(locCategoria, 7, 2) = "0" And Val6(Mid(locCategoria, 9, 4)) = 0 And Mid(locCategoria, 1, 8) = Mid(locCatEconomica, 1, 8) Then
                Call TotalNivel5()
                LinhaCatEconomica()
            End If

            ' Level 6 covers positions 9-10, with positions 11-12 zero. Level 7 never gets a
            ' heading test because a level-7 row is a detail account.
            If Not Mid(locCategoria, 9, 2) = "0" And Val6(Mid(locCategoria, 11, 2)) = 0 And Mid(locCategoria, 1, 10) = Mid(locCatEconomica, 1, 10) Then
                Call TotalNivel6()

                LinhaCatEconomica()
            End If

            ' *-----------------------------------------------------------------*
            ' * Localiza Proxima Conta
            ' *-----------------------------------------------------------------*

            snpCatEconomica.MoveNext()
            ' Exits before rebuilding locCategoria, so fields are never read from a past-the-end
            ' row.
            If snpCatEconomica.EOF Then
                Exit Sub
            End If

            ' Levels 1 and 2 are joined as they are and levels 3-7 are padded to two digits.
            ' Levels 3, 3, 90, 0, 0, 0, 0 give "339000000000", the layout that the Mid positions
            ' above assume.
            locCategoria = snpCatEconomica("Nivel1").Value & snpCatEconomica("Nivel2").Value & Format6(snpCatEconomica("Nivel3").Value, "00") & Format6(snpCatEconomica("Nivel4").Value, "00") & Format6(snpCatEconomica("Nivel5").Value, "00") & Format6(snpCatEconomica("Nivel6").Value, "00") & Format6(snpCatEconomica("Nivel7").Value, "00")

        End While

    End Sub
End Class
