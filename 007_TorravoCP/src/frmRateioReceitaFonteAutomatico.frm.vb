' Prints a fixed-column text report that splits each revenue record of snpTabela among funding
' sources (fontes) and ends with totals. ImprimeRelatorio walks the recordset once. For each
' record it prints the record's own line, then one of three things: a FUNDEB transfer split into
' two fontes by service-supplied percentages; an education and health split driven by
' RelGastosEducacao and RelLRFGastosSaude rows, followed by a remainder line; or, from 2008 on
' with no split, a lookup that assigns the whole amount to one fonte. Every split amount is also
' passed to funFontesLivresReceita, and the closing summary prints the glfcdfonteslivres array,
' which is emptied at the start. The optOpcao choice sets one, two or three value columns
' throughout, and glbSaltouPagina triggers ImprimeCabecalhoPrincipal after each printed line.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmRateioReceitaFonteAutomatico
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Reads the record at snpTabela's current position before testing EOF, so the recordset must
    ''' already be open and on its first row. Besides the recordset fields, it relies on form-level
    ''' state shared with the other print helpers: locLinha as the line buffer, locSubtraiDescricao
    ''' as a left shift for value columns, LocPcGastosEducacao and LocPcGAstosSaude as percentages,
    ''' and locDedVlTotInicial and locDedVlTotAtualizado for the net revenue line from 2008 on.
    ''' </summary>
    Private Sub ImprimeRelatorio()
        Dim ldblTotRec As Decimal
        ' Realized minus forecast of the current group's running totals. It is reassigned per
        ' record only in the three-column mode, and it is printed in the Total de Deduções and net
        ' revenue lines.
        Dim ldblTotSub As Decimal
        Dim ldblTotRecPrevisto As Decimal
        Dim ldblTotRecRealizado As Decimal


        ' These five arrays use indices 1 to 3 only. Index 1 is the forecast column, or the
        ' realized value when only realized is printed; 2 is the realized column; 3 is their
        ' difference. Index 0 is never read.
        Dim lldblVlMovimento(3) As Decimal
        ' Reused twice per record: first for the health share, then for the remainder that goes to
        ' glfcdFonteLivres.
        Dim lvfFonteFundefPC40(3) As Decimal
        Dim lvfFonteEducacao(3) As Decimal
        ' Column totals of the per-fonte summary, filled while the summary lines are printed.
        Dim totReceitaLivre(3) As Decimal
        ' Running sum of the current record's education shares, subtracted together with the
        ' health share to get the remainder line.
        Dim totReceitaSaude(3) As Decimal

        ' Loop index for clearing the per-record arrays and for walking the summary entries.
        Dim locCont As Short

        ' Becomes -1 once any split line has been printed for the current record. While it stays
        ' 0, the path near the end of the loop (from 2008 on) assigns the whole record to a single
        ' fonte.
        Dim locDADOS As Short

        Dim lintCont As Short
        ' Swap buffer used when ordering glfcdfonteslivres by cdCodigo.
        Dim uvfFonte As typCodValor
        Dim locLimite As Short
        ' Header descriptor passed to the publishing and initialization calls. It carries state,
        ' prefeitura, option title and period in <@...@> tokens, plus the margin values formatted
        ' as two digits (3 becomes "03") and an <SR> marker when ImprimeRodape is "N".
        Dim locNomeArquivo As String
        ' Date range handed to fugImprimeInformacaoAdicionalRelatorio at the end; the branch after
        ' the summary fills it.
        Dim locdtInicial As Date
        Dim locDtFinal As Date
        ' Running forecast (locTotFPv) and realized (locTotFRz) totals of the current
        ' idContaRedutora group. They are printed and cleared when the group changes.
        Dim locTotFPv As Decimal
        Dim locTotFRz As Decimal
        ' Holds the idContaRedutora of the previous record. Its default of 0 keeps the group total
        ' from printing before the first record.
        Dim CodFonteRecursoAnterior As Short
        ' Empties the fonte summary array. The summary loop reads from index 1 up to its upper
        ' bound, so with upper bound 0 it prints no fonte lines.
        ReDim glfcdfonteslivres(0)
        ' Service used for the FUNDEB transfer test and for the two percentages of that split. It
        ' is queried again on every use rather than cached.
        Dim fornceBRRateio As GARMETIX.Financeira.CP.Aplicacao.IRateioReceitaPRServico = New GARMETIX.Financeira.CP.Aplicacao.RateioReceitaPRServico(False)

        ' The per-fonte summary prints only if this flag is True when the main loop ends; this
        ' method itself never sets it to True.
        locTemResumoFonte = False
        'Inicializa variável

        locLinha.Value = ""
        ' Builds the period text from the month fields, compared through Val. Equal months give a
        ' single month name, the six pairs 1-2 through 11-12 give a bimester label, and any other
        ' range gives "de <month> a <month>". For example, 3 and 4 give "2º Bimestre de " plus the
        ' year of glbDtMovimento, while 3 and 5 fall to the last branch. The equality test comes
        ' first, so 1 to 1 is a month, not a bimester.
        If Val(mskdtMesInicial.Text) = Val(mskdtMesFinal.Text) Then
            locExercicio = Trim(modCalendario.funMesExtenso(Val(mskdtMesFinal.Text))) & " de " & Year(glbDtMovimento)
        ElseIf Val(mskdtMesInicial.Text) = 1 And Val(mskdtMesFinal.Text) = 2 Then
            locExercicio = "1º Bimestre de " & Year(glbDtMovimento)
        ElseIf Val(mskdtMesInicial.Text) = 3 And Val(mskdtMesFinal.Text) = 4 Then
            locExercicio = "2º Bimestre de " & Year(glbDtMovimento)
        ElseIf Val(mskdtMesInicial.Text) = 5 And Val(mskdtMesFinal.Text) = 6 Then
            locExercicio = "3º Bimestre de " & Year(glbDtMovimento)
        ElseIf Val(mskdtMesInicial.Text) = 7 And Val(mskdtMesFinal.Text) = 8 Then
            locExercicio = "4º Bimestre de " & Year(glbDtMovimento)
        ElseIf Val(mskdtMesInicial.Text) = 9 And Val(mskdtMesFinal.Text) = 10 Then
            locExercicio = "5º Bimestre de " & Year(glbDtMovimento)
        ElseIf Val(mskdtMesInicial.Text) = 11 And Val(mskdtMesFinal.Text) = 12 Then
            locExercicio = "6º Bimestre de " & Year(glbDtMovimento)
        Else
            locExercicio = "de " & Trim(modCalendario.funMesExtenso(Val(mskdtMesInicial.Text))) & " a " & Trim(modCalendario.funMesExtenso(Val(mskdtMesFinal.Text))) & " de " & Year(glbDtMovimento)
        End If

        'Toda rotina do método de impressão
        Screen6.MousePointer = MousePointerConstants.vbHourglass

        'Monta Cabecalho Principal
        locNomeArquivo = "<@" & glbnmEstado & "@><@" & glbnmPrefeitura & "@><@" & glfdsTituloOpcao & "@><@" & locExercicio & "@><MS:" & Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00", 0, 0) & "><ME:" & Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00", 0, 0) & "><1/6>" & IIf(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")

        'Inicializa variável
        If (fugPublicarAssinantesRelatorio(loccdRelatorio, CShort(Val(mskcdUG.Text)), enuTipoSaidaRelatorio.enuTexto, locNomeArquivo)) AndAlso (supInicializaRelatorio(loccdRelatorio, locNomeArquivo, Nothing)) Then
            ' Runs only when publishing the signatories and initializing the report both succeed;
            ' AndAlso keeps supInicializaRelatorio from running after a failed publish. The first
            ' record's level-1 category seeds the category break test at the end of the loop.
            locCategoriaAnterior = funRetornaNivel(snpTabela("cdNaturezaReceita").Value, 1)

            'Variável global utilizada para saber o tamanho da estrutura da natureza da receita
            glfTamanhoNatureza = Len6(snpTabela("cdNaturezaReceita").Value) - 15 + 2

            ' glfTamanhoNatureza is the code length minus 13 and is added to every column
            ' position, so longer natureza codes push all later columns right; a 20-character code
            ' gives 7. Codes shorter than 13 characters would make it negative, hence the clamp to
            ' 0.
            If glfTamanhoNatureza < 0 Then
                glfTamanhoNatureza = 0
            End If

            ' One pass per revenue record. The loop also stops when glbRelatorioCancelado is set,
            ' and the totals and footer after it are still printed in that case.
            While Not snpTabela.EOF AndAlso Not glbRelatorioCancelado
                ' glbSaltouPagina signals a page break caused by the last printed line, so the
                ' main header is reprinted before more output. The same check follows most
                ' supImprimeLinha calls below.
                If glbSaltouPagina Then
                    ImprimeCabecalhoPrincipal()
                End If

                ' Reset for each record; the split branches below set it to -1.
                locDADOS = 0

                'Verifica o campo CodFonteRecursoAnterior
                If CodFonteRecursoAnterior <> snpTabela("idContaRedutora").Value And CodFonteRecursoAnterior > 0 Then
                    ' When idContaRedutora changes after a positive previous value, the group
                    ' closes. The buffered line is printed, cut to 204 characters, followed by a
                    ' Total Geral line with the group totals and a heading for the deduction
                    ' block. This must run before the new record overwrites locLinha.
                    supImprimeLinha(Mid(locLinha.Value, 1, 204), "")
                    supImprimeLinha("", "")
                    ' The dot-padded label grows with glfTamanhoNatureza, so the value columns
                    ' stay aligned with the record lines.
                    supMontaLinha(locLinha, "Total Geral............................................................................" & Replace(Space(glfTamanhoNatureza), " ", "."), 87 + glfTamanhoNatureza, "E", 27 + glfTamanhoNatureza)
                    ' optOpcao(0) prints only the realized total at column 148. optOpcao(1) prints
                    ' realized at 129 and forecast at 148. Any other choice adds forecast minus
                    ' realized at 186. Every value column is shifted right by glfTamanhoNatureza
                    ' and left by locSubtraiDescricao.
                    If CType(optOpcao(0), VB6OptionButton).Value Then
                        supMontaLinha(locLinha, Format6(locTotFRz, "####,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)
                    ElseIf CType(optOpcao(1), VB6OptionButton).Value Then
                        supMontaLinha(locLinha, Format6(locTotFRz, "####,###,###,##0.00", 0, 0), 17, "D", 129 + glfTamanhoNatureza - locSubtraiDescricao)
                        supMontaLinha(locLinha, Format6(locTotFPv, "##,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)
                    Else
                        supMontaLinha(locLinha, Format6(locTotFRz, "####,###,###,##0.00", 0, 0), 17, "D", 129 + glfTamanhoNatureza - locSubtraiDescricao)
                        supMontaLinha(locLinha, Format6(locTotFPv, "##,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)
                        supMontaLinha(locLinha, Format6(locTotFPv - locTotFRz, "####,###,###,##0.00", 0, 0), 17, "D", 186 + glfTamanhoNatureza - locSubtraiDescricao)
                    End If

                    supImprimeLinha(locLinha.Value, "")
                    If glbSaltouPagina Then
                        ImprimeCabecalhoPrincipal()
                    End If
                    supImprimeLinha(locLinha.Value, "")
                    ' From 2008 on, the deduction heading names FUNDEB, and before that FUNDEF.
                    ' The same year test selects the query filters and the closing lines below.
                    If Year(glbDtMovimento) >= 2008 Then
                        supMontaLinha(locLinha, "(-) Dedução de Receita para Formação do FUNDEB", 46, "E", 24 + glfTamanhoNatureza)
                    Else
                        supMontaLinha(locLinha, "(-) Dedução de Receita para Formação do FUNDEF", 46, "E", 24 + glfTamanhoNatureza)
                    End If
                    supImprimeLinha(locLinha.Value, "")
                    supImprimeLinha(locLinha.Value, "")


                    ' The group totals restart at zero for the new idContaRedutora group.
                    locTotFPv = 0
                    locTotFRz = 0
                End If


                ' Stored before the record is processed, so the next record compares against this
                ' one.
                CodFonteRecursoAnterior = snpTabela("idContaRedutora").Value

                ' locCategoria holds the full natureza code; only its first character is compared
                ' at the category break below.
                locCategoria = snpTabela("cdNaturezaReceita").Value

                'Imprime a natureza
                supMontaLinha(locLinha, locCategoria, 15 + glfTamanhoNatureza, "E", 1)

                'Imprime a substrutura
                supMontaLinha(locLinha, snpTabela("cdReceita").Value, 5, "D", 17 + glfTamanhoNatureza)

                'Imprime a fonte
                supMontaLinha(locLinha, Format6(snpTabela("cdFonteRecurso").Value, glbMascaraFonteRecurso, 0, 0), Len6(glbMascaraFonteRecurso), "D", 23 + glfTamanhoNatureza)

                ' Kept as glfcdFonteLivres so that the remainder line after an education or health
                ' split is printed under the record's own fonte.
                glfcdFonteLivres = snpTabela("cdFonteRecurso").Value

                ' The record line prints its own values: realized only at 148, or forecast at 129
                ' and realized at 148, plus realized minus forecast at 186 in the three-column
                ' mode. The IIf factor is 1 for either idContaRedutora value, so the values keep
                ' the sign they have in the recordset.
                If CType(optOpcao(0), VB6OptionButton).Value Then

                    supMontaLinha(locLinha, Format6((snpTabela("ReceitaRealizada").Value * IIf(snpTabela("idContaRedutora").Value = 2, 1, 1)), "##,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)
                ElseIf CType(optOpcao(1), VB6OptionButton).Value Then
                    supMontaLinha(locLinha, Format6((snpTabela("ReceitaPrevista").Value * IIf(snpTabela("idContaRedutora").Value = 2, 1, 1)), "##,###,###,##0.00", 0, 0), 17, "D", 129 + glfTamanhoNatureza - locSubtraiDescricao)
                    supMontaLinha(locLinha, Format6((snpTabela("ReceitaRealizada").Value * IIf(snpTabela("idContaRedutora").Value = 2, 1, 1)), "##,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)
                Else
                    supMontaLinha(locLinha, Format6((snpTabela("ReceitaPrevista").Value * IIf(snpTabela("idContaRedutora").Value = 2, 1, 1)), "##,###,###,##0.00", 0, 0), 17, "D", 129 + glfTamanhoNatureza - locSubtraiDescricao)
                    supMontaLinha(locLinha, Format6((snpTabela("ReceitaRealizada").Value * IIf(snpTabela("idContaRedutora").Value = 2, 1, 1)), "##,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)
                    ' Realized minus forecast taken straight from the recordset; for example,
                    ' forecast 1000 and realized 1200 print 200.
                    supMontaLinha(locLinha, Format6(snpTabela("ReceitaRealizada").Value - snpTabela("ReceitaPrevista").Value, "##,###,###,##0.00", 0, 0), 17, "D", 186 + glfTamanhoNatureza - locSubtraiDescricao)
                End If
                ' The group totals add the raw recordset values the same way in both
                ' idContaRedutora branches. In the three-column mode, ldblTotSub is refreshed each
                ' time to realized minus forecast of the running totals.
                If snpTabela("idContaRedutora").Value = 2 Then
                    If CType(optOpcao(0), VB6OptionButton).Value Then
                        locTotFRz = locTotFRz + snpTabela("ReceitaRealizada").Value
                    ElseIf CType(optOpcao(1), VB6OptionButton).Value Then
                        locTotFPv = locTotFPv + snpTabela("ReceitaPrevista").Value
                        locTotFRz = locTotFRz + snpTabela("ReceitaRealizada").Value
                    Else
                        locTotFPv = locTotFPv + snpTabela("ReceitaPrevista").Value
                        locTotFRz = locTotFRz + snpTabela("ReceitaRealizada").Value
                        ldblTotSub = locTotFRz - locTotFPv
                    End If
                Else
                    If CType(optOpcao(0), VB6OptionButton).Value Then
                        locTotFRz = locTotFRz + snpTabela("ReceitaRealizada").Value
                    ElseIf CType(optOpcao(1), VB6OptionButton).Value Then
                        locTotFPv = locTotFPv + snpTabela("ReceitaPrevista").Value
                        locTotFRz = locTotFRz + snpTabela("ReceitaRealizada").Value
                    Else
                        locTotFPv = locTotFPv + snpTabela("ReceitaPrevista").Value
                        locTotFRz = locTotFRz + snpTabela("ReceitaRealizada").Value
                        ldblTotSub = locTotFRz - locTotFPv
                    End If
                End If

                'Imprime a Linha
                supImprimeLinha(locLinha.Value, "<CR>")

                If glbSaltouPagina Then
                    ImprimeCabecalhoPrincipal()
                End If

                ' The description is printed after the value line and may take several lines,
                ' which is why the page-break check is repeated right after it.
                funWordWrapString(snpTabela("dsDetalhadaNaturezaReceita").Value, 50, 28 + glfTamanhoNatureza, True)

                If glbSaltouPagina Then
                    ImprimeCabecalhoPrincipal()
                End If

                ' The split lines start with unshifted value columns; locSubtraiDescricao is a
                ' form field, so any earlier value is dropped here.
                locSubtraiDescricao = 0

                ' LocIdRateio goes to -1 only in the education and health branch. It decides
                ' whether the remainder line for glfcdFonteLivres is printed, so a FUNDEB transfer
                ' record never gets one.
                LocIdRateio = 0
                'PROJETO FUNDEB - INICIO

                'SE A CONTA ENCONTRAR NA TABELA CarTransferenciaFundef
                '- SE O EXERCICIO ANTES DE 2008:
                '- A sua receita entra na conta da 103 (Dedução de Receita para formação do FUNDEF) Imprimindo os valores na Fonte 70 ou 100 no relatório
                '- Descontando 1% do valor da receita, e imprime na Fonte 101 e 102 (Dedução para Formação do FUNDEF) que já foi considerado na conta 104.
                '- Não pode ser imprimido as contas 103 e 104


                If fornceBRRateio.VerificaReceitaEhTransferenciaFundeb(CInt(snpTabela("cdUnidadeGestora").Value), CInt(snpTabela("cdReceita").Value), glbDatabaseMvtoODBC) Then
                    ' A FUNDEB transfer receipt is split into two lines: the
                    ' ObterPercentualFonte101 share goes under glfcdFonteFundef60ou70, and the
                    ' rest of the receipt under glfcdFonteFundef40ou30. For example, realized 1000
                    ' at a percentage of 80 prints 800 and 200. Values on accounts with
                    ' idContaRedutora = 2 are printed negated, and each share is also passed to
                    ' funFontesLivresReceita.
                    locDADOS = -1
                    supMontaLinha(locLinha, Format6(glfcdFonteFundef60ou70, glbMascaraFonteRecurso, 0, 0), Len6(glbMascaraFonteRecurso), "D", 23 + glfTamanhoNatureza)
                    'Imprime a fonte
                    supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(glfcdFonteFundef60ou70, False, False, 0, ""), 1, 100), 100, "E", 29 + glfTamanhoNatureza)
                    If CType(optOpcao(0), VB6OptionButton).Value Then
                        ' Format6 with "########0.00" rounds the share to two decimals before it
                        ' is stored back as a Decimal. For example, 1234.56 at 80 percent gives
                        ' 987.648, stored as 987.65.
                        lvfFonteEducacao(1) = Format6(((snpTabela("ReceitaRealizada").Value * fornceBRRateio.ObterPercentualFonte101()) / 100), "########0.00", 0, 0)
                        ' In the realized-only mode only the first amount is non-zero; the other
                        ' modes pass forecast, realized and difference in that order.
                        funFontesLivresReceita(glfcdFonteFundef60ou70, lvfFonteEducacao(1), 0, 0)
                        supMontaLinha(locLinha, Format6((lvfFonteEducacao(1) * IIf(snpTabela("idContaRedutora").Value = 2, -1, 1)), "##,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)


                    ElseIf CType(optOpcao(1), VB6OptionButton).Value Then
                        ' Forecast and realized shares are computed separately with the same
                        ' percentage and kept in slots 1 and 2.
                        lvfFonteEducacao(1) = Format6(((snpTabela("ReceitaPrevista").Value * fornceBRRateio.ObterPercentualFonte101()) / 100), "########0.00", 0, 0)
                        lvfFonteEducacao(2) = Format6(((snpTabela("ReceitaRealizada").Value * fornceBRRateio.ObterPercentualFonte101()) / 100), "########0.00", 0, 0)
                        funFontesLivresReceita(glfcdFonteFundef60ou70, lvfFonteEducacao(1), lvfFonteEducacao(2), 0)
                        supMontaLinha(locLinha, Format6((lvfFonteEducacao(1) * IIf(snpTabela("idContaRedutora").Value = 2, -1, 1)), "##,###,###,##0.00", 0, 0), 17, "D", 129 + glfTamanhoNatureza - locSubtraiDescricao)
                        supMontaLinha(locLinha, Format6((lvfFonteEducacao(2) * IIf(snpTabela("idContaRedutora").Value = 2, -1, 1)), "##,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)
                    Else
                        lvfFonteEducacao(1) = Format6(((snpTabela("ReceitaPrevista").Value * fornceBRRateio.ObterPercentualFonte101()) / 100), "########0.00", 0, 0)

                        lvfFonteEducacao(2) = Format6(((snpTabela("ReceitaRealizada").Value * fornceBRRateio.ObterPercentualFonte101()) / 100), "########0.00", 0, 0)

                        ' The difference is taken from the rounded shares, so it matches the
                        ' printed columns exactly.
                        lvfFonteEducacao(3) = Format6((lvfFonteEducacao(2) - lvfFonteEducacao(1)), "########0.00", 0, 0)
                        funFontesLivresReceita(glfcdFonteFundef60ou70, lvfFonteEducacao(1), lvfFonteEducacao(2), lvfFonteEducacao(3))
                        supMontaLinha(locLinha, Format6((lvfFonteEducacao(1) * IIf(snpTabela("idContaRedutora").Value = 2, -1, 1)), "##,###,###,##0.00", 0, 0), 17, "D", 129 + glfTamanhoNatureza - locSubtraiDescricao)
                        supMontaLinha(locLinha, Format6((lvfFonteEducacao(2) * IIf(snpTabela("idContaRedutora").Value = 2, -1, 1)), "##,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)
                        supMontaLinha(locLinha, Format6(lvfFonteEducacao(2) - lvfFonteEducacao(1), "##,###,###,##0.00", 0, 0), 17, "D", 186 + glfTamanhoNatureza - locSubtraiDescricao)
                    End If
                    ' The percentage goes to column 167 with three decimals, between the realized
                    ' and difference columns.
                    supMontaLinha(locLinha, Format6(fornceBRRateio.ObterPercentualFonte101(), "##0.000", 0, 0), 17, "D", 167 + glfTamanhoNatureza - locSubtraiDescricao)
                    supImprimeLinha(locLinha.Value, "")
                    If glbSaltouPagina Then
                        ImprimeCabecalhoPrincipal()
                    End If
                    ' Second line of the split, under glfcdFonteFundef40ou30.
                    supMontaLinha(locLinha, Format6(glfcdFonteFundef40ou30, glbMascaraFonteRecurso, 0, 0), Len6(glbMascaraFonteRecurso), "D", 23 + glfTamanhoNatureza)
                    'Imprime a fonte
                    supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(glfcdFonteFundef40ou30, False, False, 0, ""), 1, 100), 100, "E", 29 + glfTamanhoNatureza)

                    If CType(optOpcao(0), VB6OptionButton).Value Then
                        ' The remainder overwrites lvfFonteEducacao(1), which still holds the
                        ' first share at this point, so this assignment must read that slot before
                        ' anything else reuses it: 1000 - 800 = 200. The printed percentage comes
                        ' from ObterPercentualFonte102, not from this subtraction.
                        lvfFonteEducacao(1) = Format6((snpTabela("ReceitaRealizada").Value - lvfFonteEducacao(1)), "##########0.00", 0, 0)
                        supMontaLinha(locLinha, Format6((lvfFonteEducacao(1) * IIf(snpTabela("idContaRedutora").Value = 2, -1, 1)), "##,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)
                        funFontesLivresReceita(glfcdFonteFundef40ou30, lvfFonteEducacao(1), 0, 0)
                    ElseIf CType(optOpcao(1), VB6OptionButton).Value Then
                        ' Forecast and realized remainders are each taken from their own
                        ' first-line share, in slots 1 and 2.
                        lvfFonteEducacao(1) = Format6((snpTabela("ReceitaPrevista").Value - lvfFonteEducacao(1)), "##########0.00", 0, 0)
                        lvfFonteEducacao(2) = Format6((snpTabela("ReceitaRealizada").Value - lvfFonteEducacao(2)), "##########0.00", 0, 0)
                        supMontaLinha(locLinha, Format6((lvfFonteEducacao(1) * IIf(snpTabela("idContaRedutora").Value = 2, -1, 1)), "##,###,###,##0.00", 0, 0), 17, "D", 129 + glfTamanhoNatureza - locSubtraiDescricao)
                        supMontaLinha(locLinha, Format6((lvfFonteEducacao(2) * IIf(snpTabela("idContaRedutora").Value = 2, -1, 1)), "##,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)
                        funFontesLivresReceita(glfcdFonteFundef40ou30, lvfFonteEducacao(1), lvfFonteEducacao(2), 0)
                    Else
                        lvfFonteEducacao(1) = Format6((snpTabela("ReceitaPrevista").Value - lvfFonteEducacao(1)), "##########0.00", 0, 0)
                        lvfFonteEducacao(2) = Format6((snpTabela("ReceitaRealizada").Value - lvfFonteEducacao(2)), "##########0.00", 0, 0)
                        ' The difference is computed from the two remainders just stored.
                        lvfFonteEducacao(3) = Format6((lvfFonteEducacao(2) - lvfFonteEducacao(1)), "##########0.00", 0, 0)
                        supMontaLinha(locLinha, Format6((lvfFonteEducacao(1) * IIf(snpTabela("idContaRedutora").Value = 2, -1, 1)), "##,###,###,##0.00", 0, 0), 17, "D", 129 + glfTamanhoNatureza - locSubtraiDescricao)
                        supMontaLinha(locLinha, Format6((lvfFonteEducacao(2) * IIf(snpTabela("idContaRedutora").Value = 2, -1, 1)), "##,###,###,##0.00", 0, 0), 17, "D", 148 - locSubtraiDescricao + glfTamanhoNatureza)
                        supMontaLinha(locLinha, Format6((lvfFonteEducacao(2) - lvfFonteEducacao(1)), "##,###,###,##0.00", 0, 0), 17, "D", 186 + glfTamanhoNatureza - locSubtraiDescricao)
                        funFontesLivresReceita(glfcdFonteFundef40ou30, lvfFonteEducacao(1), lvfFonteEducacao(2), lvfFonteEducacao(3))
                    End If

                    'Imprime o Percentual
                    supMontaLinha(locLinha, Format6(fornceBRRateio.ObterPercentualFonte102(), "##0.000", 0, 0), 17, "D", 167 + glfTamanhoNatureza - locSubtraiDescricao)
                    supImprimeLinha(locLinha.Value, "")
                    If glbSaltouPagina Then
                        ImprimeCabecalhoPrincipal()
                    End If
                Else
                    'PROJETO FUNDEB - FIM

                    '103 Dedução de receita para formação do Fundeb

                    LocVlRecursosEstornadosSau = 0

                    LocVlRecursosLivresEst = 0
                    LocVlRecursosLivresEstedu = 0
                    LocVlRecursosLivresEstSau = 0

                    ' locTotPc103e104 collects this record's education percentages for the
                    ' remainder percentage. The arrays are cleared so that the remainder subtracts
                    ' only this record's shares.
                    locTotPc103e104 = 0
                    For locCont = 1 To 3
                        lvfFonteEducacao(locCont) = 0
                        lvfFonteFundefPC40(locCont) = 0
                        totReceitaSaude(locCont) = 0
                        lldblVlMovimento(locCont) = 0
                        totReceitaLivre(locCont) = 0
                    Next

                    'Faz a leitura da tabela RelGastosEducacao para extrair os valores de Dedução
                    'para Formação do FUNDEF previsto em Lei.
                    glbSQL = "SELECT VlMovimento, idnivel FROM RelGastosEducacao"

                    ' Education rows for this record are matched by unidade gestora and by
                    ' cdReceita as the reduced code, with idtipo 1.
                    glbSQL = glbSQL & " WHERE CdUnidadeGestora = " & CInt(snpTabela("cdUnidadeGestora").Value)
                    glbSQL = glbSQL & " AND  cdReduzido = " & CInt(snpTabela("cdReceita").Value)
                    ' From 2008 on, levels 1, 2 and 8 are read; before that, only 1 and 2. Level 8
                    ' then behaves like level 1 when the fonte is chosen.
                    If Year(glbDtMovimento) >= 2008 Then
                        glbSQL = (glbSQL & " AND idtipo = 1 And idnivel IN (1, 2, 8)")
                    Else
                        glbSQL = (glbSQL & " AND idtipo = 1 And (idnivel = 1 or idnivel = 2)")
                    End If

                    ' If the query cannot be opened, the method returns at once, without
                    ' finalizing the report or restoring the mouse pointer.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpParametro) Then Exit Sub

                    If Not snpParametro.EOF Then

                        ' Each education row prints one line, so a record gets one education line
                        ' per matching row.
                        While Not snpParametro.EOF
                            ' Level 1 always uses 25 percent; other levels use LocPcGastosEducacao
                            ' when it is positive, and 25 otherwise. For example, levels 1 and 2
                            ' with LocPcGastosEducacao at 0 add 25 + 25 = 50 to locTotPc103e104.
                            ' The same expression is repeated for the share and the printed
                            ' percentage, so they must be changed together.
                            locTotPc103e104 = locTotPc103e104 + IIf((snpParametro("idNivel").Value = 1), 25, IIf(LocPcGastosEducacao > 0, LocPcGastosEducacao, 25))
                            If Year(glbDtMovimento) >= 2008 Then
                                ' From 2008 on, levels 1 and 8 print glfcdFonteEducaTransf and
                                ' level 2 prints glfcdFonteEducaPropria. Before 2008, only level 1
                                ' maps to the transfer fonte.
                                supMontaLinha(locLinha, Format6(IIf((snpParametro("idNivel").Value = 1 Or snpParametro("idNivel").Value = 8), glfcdFonteEducaTransf, glfcdFonteEducaPropria), glbMascaraFonteRecurso, 0, 0), Len6(glbMascaraFonteRecurso), "D", 23 + glfTamanhoNatureza)
                                'Imprime a fonte
                                supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(IIf((snpParametro("idNivel").Value = 1 Or snpParametro("idNivel").Value = 8), glfcdFonteEducaTransf, glfcdFonteEducaPropria), False, False, 0, ""), 1, 100), 100, "E", 29 + glfTamanhoNatureza)
                            Else
                                supMontaLinha(locLinha, Format6(IIf(snpParametro("idNivel").Value = 1, glfcdFonteEducaTransf, glfcdFonteEducaPropria), glbMascaraFonteRecurso, 0, 0), Len6(glbMascaraFonteRecurso), "D", 23 + glfTamanhoNatureza)
                                'Imprime a fonte
                                supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(IIf(snpParametro("idNivel").Value = 1, glfcdFonteEducaTransf, glfcdFonteEducaPropria), False, False, 0, ""), 1, 100), 100, "E", 29 + glfTamanhoNatureza)
                            End If
                            ' The share is the receipt times the level percentage over 100,
                            ' rounded to two decimals; realized 1000 at 25 percent gives 250.
                            If CType(optOpcao(0), VB6OptionButton).Value Then
                                'Acumula o valor previd Ensino Fundamental e Médio

                                lvfFonteEducacao(1) = Format6(snpTabela("ReceitaRealizada").Value * IIf((snpParametro("idNivel").Value = 1), 25, IIf(LocPcGastosEducacao > 0, LocPcGastosEducacao, 25)) / 100, "##########0.00", 0, 0)
                                ' This condition repeats the fonte choice printed above, so the
                                ' amount reaches funFontesLivresReceita under the same fonte the
                                ' line shows.
                                If snpParametro("idNivel").Value = 1 Or (snpParametro("idNivel").Value = 8 And Year(glbDtMovimento) >= 2008) Then
                                    funFontesLivresReceita(glfcdFonteEducaTransf, lvfFonteEducacao(1), 0, 0)
                                Else
                                    funFontesLivresReceita(glfcdFonteEducaPropria, lvfFonteEducacao(1), 0, 0)
                                End If


                                supMontaLinha(locLinha, Format6((lvfFonteEducacao(1) * IIf(snpTabela("idContaRedutora").Value = 2, -1, 1)), "##,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)
                                ' totReceitaSaude accumulates the education shares of every row of
                                ' this record for the remainder line.
                                totReceitaSaude(1) = totReceitaSaude(1) + lvfFonteEducacao(1)

                            ElseIf CType(optOpcao(1), VB6OptionButton).Value Then
                                lvfFonteEducacao(1) = Format6(snpTabela("ReceitaPrevista").Value * IIf((snpParametro("idNivel").Value = 1), 25, IIf(LocPcGastosEducacao > 0, LocPcGastosEducacao, 25)) / 100, "##########0.00", 0, 0)
                                lvfFonteEducacao(2) = Format6(snpTabela("ReceitaRealizada").Value * IIf((snpParametro("idNivel").Value = 1), 25, IIf(LocPcGastosEducacao > 0, LocPcGastosEducacao, 25)) / 100, "##########0.00", 0, 0)
                                If snpParametro("idNivel").Value = 1 Or (snpParametro("idNivel").Value = 8 And Year(glbDtMovimento) >= 2008) Then
                                    funFontesLivresReceita(glfcdFonteEducaTransf, lvfFonteEducacao(1), lvfFonteEducacao(2), 0)
                                Else
                                    funFontesLivresReceita(glfcdFonteEducaPropria, lvfFonteEducacao(1), lvfFonteEducacao(2), 0)
                                End If
                                supMontaLinha(locLinha, Format6((lvfFonteEducacao(1) * IIf(snpTabela("idContaRedutora").Value = 2, -1, 1)), "##,###,###,##0.00", 0, 0), 17, "D", 129 + glfTamanhoNatureza - locSubtraiDescricao)
                                supMontaLinha(locLinha, Format6((lvfFonteEducacao(2) * IIf(snpTabela("idContaRedutora").Value = 2, -1, 1)), "##,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)

                                'Calcula a soma para o Percentual
                                totReceitaSaude(1) = totReceitaSaude(1) + lvfFonteEducacao(1)
                                totReceitaSaude(2) = totReceitaSaude(2) + lvfFonteEducacao(2)

                            Else
                                lvfFonteEducacao(1) = Format6(snpTabela("ReceitaPrevista").Value * IIf((snpParametro("idNivel").Value = 1), 25, IIf(LocPcGastosEducacao > 0, LocPcGastosEducacao, 25)) / 100, "##########0.00", 0, 0)
                                lvfFonteEducacao(2) = Format6(snpTabela("ReceitaRealizada").Value * IIf((snpParametro("idNivel").Value = 1), 25, IIf(LocPcGastosEducacao > 0, LocPcGastosEducacao, 25)) / 100, "##########0.00", 0, 0)
                                ' The difference comes from the rounded shares, so the three
                                ' printed columns agree.
                                lvfFonteEducacao(3) = Format6((lvfFonteEducacao(2) - lvfFonteEducacao(1)), "##########0.00", 0, 0)
                                If snpParametro("idNivel").Value = 1 Or (snpParametro("idNivel").Value = 8 And Year(glbDtMovimento) >= 2008) Then
                                    funFontesLivresReceita(glfcdFonteEducaTransf, lvfFonteEducacao(1), lvfFonteEducacao(2), lvfFonteEducacao(3))
                                Else
                                    funFontesLivresReceita(glfcdFonteEducaPropria, lvfFonteEducacao(1), lvfFonteEducacao(2), lvfFonteEducacao(3))
                                End If
                                supMontaLinha(locLinha, Format6((lvfFonteEducacao(1) * IIf(snpTabela("idContaRedutora").Value = 2, -1, 1)), "##,###,###,##0.00", 0, 0), 17, "D", 129 + glfTamanhoNatureza - locSubtraiDescricao)
                                supMontaLinha(locLinha, Format6((lvfFonteEducacao(2) * IIf(snpTabela("idContaRedutora").Value = 2, -1, 1)), "##,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)
                                supMontaLinha(locLinha, Format6(lvfFonteEducacao(3), "##,###,###,##0.00", 0, 0), 17, "D", 186 + glfTamanhoNatureza - locSubtraiDescricao)
                                'Calcula a soma para o Percentual
                                totReceitaSaude(1) = totReceitaSaude(1) + lvfFonteEducacao(1)
                                totReceitaSaude(2) = totReceitaSaude(2) + lvfFonteEducacao(2)
                                totReceitaSaude(3) = totReceitaSaude(3) + lvfFonteEducacao(3)

                            End If
                            'Imprime o Percentual
                            supMontaLinha(locLinha, Format6(IIf(snpParametro("idNivel").Value = 1, 25, IIf(LocPcGastosEducacao > 0, LocPcGastosEducacao, 25)), "##0.000", 0, 0), 17, "D", 167 + glfTamanhoNatureza - locSubtraiDescricao)
                            supImprimeLinha(locLinha.Value, "")
                            If glbSaltouPagina Then
                                ImprimeCabecalhoPrincipal()
                            End If

                            ' Both flags mark that at least one split line exists, which later
                            ' makes the remainder line print.
                            snpParametro.MoveNext()
                            locDADOS = -1
                            LocIdRateio = -1
                        End While
                    End If
                    ' The same recordset variable is reused for the health query, so it is closed
                    ' first.
                    snpParametro.Close()

                    'Faz a leitura da tabela RelLRFGastosSaude para extrair os valores de Receita de Saude
                    glbSQL = "SELECT VlMovimento FROM RelLRFGastosSaude"

                    ' The health lookup matches only cdReceita with idtipo 1 and does not filter
                    ' by unidade gestora. VlMovimento is selected, but the share is computed from
                    ' LocPcGAstosSaude.
                    glbSQL = glbSQL & " WHERE  cdReduzido = " & CInt(snpTabela("cdReceita").Value)
                    glbSQL = (glbSQL & " AND idtipo = 1 ")

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpParametro) Then Exit Sub

                    ' Any matching row yields exactly one health line under glfcdFonteSaude,
                    ' however many rows match.
                    If Not snpParametro.EOF Then
                        supMontaLinha(locLinha, Format6(glfcdFonteSaude, glbMascaraFonteRecurso, 0, 0), Len6(glbMascaraFonteRecurso), "D", 23 + glfTamanhoNatureza)
                        'Imprime a fonte
                        supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(glfcdFonteSaude, False, False, 0, ""), 1, 100), 100, "E", 29 + glfTamanhoNatureza)
                        ' The health share is the receipt times LocPcGAstosSaude over 100, rounded
                        ' to two decimals; realized 1000 at 15 gives 150. lldblVlMovimento was
                        ' cleared for this record, so after one addition it equals the share, and
                        ' it is the amount the remainder subtracts.
                        If CType(optOpcao(0), VB6OptionButton).Value Then
                            'Alterado em 26/12/2005
                            lvfFonteFundefPC40(1) = Format6(snpTabela("ReceitaRealizada").Value * LocPcGAstosSaude / 100, "########0.00", 0, 0)
                            lldblVlMovimento(1) = lldblVlMovimento(1) + lvfFonteFundefPC40(1)
                            funFontesLivresReceita(glfcdFonteSaude, lldblVlMovimento(1), 0, 0)
                            supMontaLinha(locLinha, Format6((lvfFonteFundefPC40(1) * IIf(snpTabela("idContaRedutora").Value = 2, -1, 1)), "##,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)


                        ElseIf CType(optOpcao(1), VB6OptionButton).Value Then
                            lvfFonteFundefPC40(1) = Format6(snpTabela("ReceitaPrevista").Value * LocPcGAstosSaude / 100, "########0.00", 0, 0)
                            lvfFonteFundefPC40(2) = Format6(snpTabela("ReceitaRealizada").Value * LocPcGAstosSaude / 100, "########0.00", 0, 0)
                            lldblVlMovimento(1) = lldblVlMovimento(1) + lvfFonteFundefPC40(1)
                            lldblVlMovimento(2) = lldblVlMovimento(2) + lvfFonteFundefPC40(2)
                            funFontesLivresReceita(glfcdFonteSaude, lldblVlMovimento(1), lldblVlMovimento(2), 0)
                            supMontaLinha(locLinha, Format6((lvfFonteFundefPC40(1) * IIf(snpTabela("idContaRedutora").Value = 2, -1, 1)), "##,###,###,##0.00", 0, 0), 17, "D", 129 + glfTamanhoNatureza - locSubtraiDescricao)
                            supMontaLinha(locLinha, Format6((lvfFonteFundefPC40(2) * IIf(snpTabela("idContaRedutora").Value = 2, -1, 1)), "##,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)

                        Else
                            lvfFonteFundefPC40(1) = Format6(snpTabela("ReceitaPrevista").Value * LocPcGAstosSaude / 100, "########0.00", 0, 0)
                            lvfFonteFundefPC40(2) = Format6(snpTabela("ReceitaRealizada").Value * LocPcGAstosSaude / 100, "########0.00", 0, 0)
                            lvfFonteFundefPC40(3) = Format6((lvfFonteFundefPC40(2) - lvfFonteFundefPC40(1)), "########0.00", 0, 0)
                            lldblVlMovimento(1) = lldblVlMovimento(1) + lvfFonteFundefPC40(1)
                            lldblVlMovimento(2) = lldblVlMovimento(2) + lvfFonteFundefPC40(2)
                            lldblVlMovimento(3) = lldblVlMovimento(3) + lvfFonteFundefPC40(3)
                            funFontesLivresReceita(glfcdFonteSaude, lldblVlMovimento(1), lldblVlMovimento(2), lldblVlMovimento(3))
                            supMontaLinha(locLinha, Format6((lvfFonteFundefPC40(1) * IIf(snpTabela("idContaRedutora").Value = 2, -1, 1)), "##,###,###,##0.00", 0, 0), 17, "D", 129 + glfTamanhoNatureza - locSubtraiDescricao)
                            supMontaLinha(locLinha, Format6((lvfFonteFundefPC40(2) * IIf(snpTabela("idContaRedutora").Value = 2, -1, 1)), "##,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)
                            supMontaLinha(locLinha, Format6(lvfFonteFundefPC40(2) - lvfFonteFundefPC40(1), "##,###,###,##0.00", 0, 0), 17, "D", 186 + glfTamanhoNatureza - locSubtraiDescricao)

                        End If
                        ' The health percentage is printed in the percentage column with the
                        ' "##.000" format.
                        supMontaLinha(locLinha, Format6(LocPcGAstosSaude, "##.000", 0, 0), 17, "D", 167 + glfTamanhoNatureza - locSubtraiDescricao)
                        supImprimeLinha(locLinha.Value, "")
                        If glbSaltouPagina Then
                            ImprimeCabecalhoPrincipal()
                        End If

                        ' Marks the record as split so that the remainder line follows.
                        locDADOS = -1
                        LocIdRateio = -1


                    End If
                    snpParametro.Close()
                End If
                ' The remainder line gives glfcdFonteLivres whatever the education and health
                ' shares left. For example, realized 1000 minus 250 education and 150 health
                ' prints 600, with percentage 100 - (25 + 15) = 60. It prints only when education
                ' or health lines were printed for this record.
                If LocIdRateio = -1 Then
                    locDADOS = -1
                    'Imprime a fonte
                    supMontaLinha(locLinha, Format6(glfcdFonteLivres, glbMascaraFonteRecurso, 0, 0), Len6(glbMascaraFonteRecurso), "D", 23 + glfTamanhoNatureza)

                    'Imprime a fonte
                    supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(glfcdFonteLivres, False, False, 0, ""), 1, 100), 100, "E", 29 + glfTamanhoNatureza)
                    If CType(optOpcao(0), VB6OptionButton).Value Then
                        ' Both subtracted amounts were reset for this record. If no health row
                        ' matched, lldblVlMovimento is 0 and only the education shares are taken
                        ' out.
                        lvfFonteFundefPC40(1) = Format6((snpTabela("ReceitaRealizada").Value - (lldblVlMovimento(1) + totReceitaSaude(1))), "##########0.00", 0, 0)
                        funFontesLivresReceita(glfcdFonteLivres, lvfFonteFundefPC40(1), 0, 0)
                        supMontaLinha(locLinha, Format6((lvfFonteFundefPC40(1) * IIf(snpTabela("idContaRedutora").Value = 2, -1, 1)), "##,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)

                    ElseIf CType(optOpcao(1), VB6OptionButton).Value Then
                        lvfFonteFundefPC40(1) = Format6((snpTabela("ReceitaPrevista").Value - (lldblVlMovimento(1) + totReceitaSaude(1))), "##########0.00", 0, 0)
                        lvfFonteFundefPC40(2) = Format6((snpTabela("ReceitaRealizada").Value - (lldblVlMovimento(2) + totReceitaSaude(2))), "##########0.00", 0, 0)
                        funFontesLivresReceita(glfcdFonteLivres, lvfFonteFundefPC40(1), lvfFonteFundefPC40(2), 0)
                        supMontaLinha(locLinha, Format6((lvfFonteFundefPC40(1) * IIf(snpTabela("idContaRedutora").Value = 2, -1, 1)), "##,###,###,##0.00", 0, 0), 17, "D", 129 + glfTamanhoNatureza - locSubtraiDescricao)
                        supMontaLinha(locLinha, Format6((lvfFonteFundefPC40(2) * IIf(snpTabela("idContaRedutora").Value = 2, -1, 1)), "##,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)
                    Else
                        lvfFonteFundefPC40(1) = Format6((snpTabela("ReceitaPrevista").Value - (lldblVlMovimento(1) + totReceitaSaude(1))), "##########0.00", 0, 0)
                        lvfFonteFundefPC40(2) = Format6((snpTabela("ReceitaRealizada").Value - (lldblVlMovimento(2) + totReceitaSaude(2))), "##########0.00", 0, 0)
                        lvfFonteFundefPC40(3) = Format6((lvfFonteFundefPC40(2) - lvfFonteFundefPC40(1)), "##########0.00", 0, 0)
                        funFontesLivresReceita(glfcdFonteLivres, lvfFonteFundefPC40(1), lvfFonteFundefPC40(2), lvfFonteFundefPC40(3))
                        supMontaLinha(locLinha, Format6((lvfFonteFundefPC40(1) * IIf(snpTabela("idContaRedutora").Value = 2, -1, 1)), "##,###,###,##0.00", 0, 0), 17, "D", 129 + glfTamanhoNatureza - locSubtraiDescricao)
                        supMontaLinha(locLinha, Format6((lvfFonteFundefPC40(2) * IIf(snpTabela("idContaRedutora").Value = 2, -1, 1)), "##,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)
                        supMontaLinha(locLinha, Format6(lvfFonteFundefPC40(3), "##,###,###,##0.00", 0, 0), 17, "D", 186 + glfTamanhoNatureza - locSubtraiDescricao)
                    End If
                    ' The percentage assumes the receipt is fully divided: 100 minus the education
                    ' percentages and the health percentage.
                    supMontaLinha(locLinha, Format6(100 - (locTotPc103e104 + LocPcGAstosSaude), "##.000", 0, 0), 17, "D", 167 + glfTamanhoNatureza - locSubtraiDescricao)
                    supImprimeLinha(locLinha.Value, "")
                    If glbSaltouPagina Then
                        ImprimeCabecalhoPrincipal()
                    End If
                End If

                ' From 2008 on, a record with no split line is assigned whole to one fonte.
                ' RelGastosEducacao is searched with the record's cdFonteRecurso as reduced code
                ' and idTipo between 91 and 95, and only the first matching row is used. Before
                ' 2008, such a record is not passed to funFontesLivresReceita at all.
                If (Year(glbDtMovimento) >= 2008) And locDADOS = 0 Then
                    glbSQL = "select idTipo from RelGastosEducacao"
                    glbSQL = glbSQL & " WHERE  cdReduzido = " & CInt(snpTabela("cdFonteRecurso").Value)
                    glbSQL = (glbSQL & " AND idTipo between 91 AND 95 ")

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpParametro) Then Exit Sub

                    If Not snpParametro.EOF Then

                        ' Types 91 to 95 map, in order, to glfcdFonteEducaTransf,
                        ' glfcdFonteEducaPropria, glfcdFonteSaude, glfcdFonteFundef60ou70 and
                        ' glfcdFonteFundef40ou30. The amounts passed are the record's full values,
                        ' unrounded.
                        Select Case snpParametro("idTipo").Value
                            Case 91
                                If CType(optOpcao(0), VB6OptionButton).Value Then
                                    funFontesLivresReceita(glfcdFonteEducaTransf, snpTabela("ReceitaRealizada").Value, 0, 0)
                                ElseIf CType(optOpcao(1), VB6OptionButton).Value Then
                                    funFontesLivresReceita(glfcdFonteEducaTransf, snpTabela("ReceitaPrevista").Value, snpTabela("ReceitaRealizada").Value, 0)
                                Else
                                    funFontesLivresReceita(glfcdFonteEducaTransf, snpTabela("ReceitaPrevista").Value, snpTabela("ReceitaRealizada").Value, snpTabela("ReceitaRealizada").Value - snpTabela("ReceitaPrevista").Value)
                                End If

                            Case 92
                                If CType(optOpcao(0), VB6OptionButton).Value Then
                                    funFontesLivresReceita(glfcdFonteEducaPropria, snpTabela("ReceitaRealizada").Value, 0, 0)
                                ElseIf CType(optOpcao(1), VB6OptionButton).Value Then
                                    funFontesLivresReceita(glfcdFonteEducaPropria, snpTabela("ReceitaPrevista").Value, snpTabela("ReceitaRealizada").Value, 0)
                                Else
                                    funFontesLivresReceita(glfcdFonteEducaPropria, snpTabela("ReceitaPrevista").Value, snpTabela("ReceitaRealizada").Value, snpTabela("ReceitaRealizada").Value - snpTabela("ReceitaPrevista").Value)
                                End If

                            Case 93
                                If CType(optOpcao(0), VB6OptionButton).Value Then
                                    funFontesLivresReceita(glfcdFonteSaude, snpTabela("ReceitaRealizada").Value, 0, 0)
                                ElseIf CType(optOpcao(1), VB6OptionButton).Value Then
                                    funFontesLivresReceita(glfcdFonteSaude, snpTabela("ReceitaPrevista").Value, snpTabela("ReceitaRealizada").Value, 0)
                                Else
                                    funFontesLivresReceita(glfcdFonteSaude, snpTabela("ReceitaPrevista").Value, snpTabela("ReceitaRealizada").Value, snpTabela("ReceitaRealizada").Value - snpTabela("ReceitaPrevista").Value)
                                End If

                            Case 94
                                If CType(optOpcao(0), VB6OptionButton).Value Then
                                    funFontesLivresReceita(glfcdFonteFundef60ou70, snpTabela("ReceitaRealizada").Value, 0, 0)
                                ElseIf CType(optOpcao(1), VB6OptionButton).Value Then
                                    funFontesLivresReceita(glfcdFonteFundef60ou70, snpTabela("ReceitaPrevista").Value, snpTabela("ReceitaRealizada").Value, 0)
                                Else
                                    funFontesLivresReceita(glfcdFonteFundef60ou70, snpTabela("ReceitaPrevista").Value, snpTabela("ReceitaRealizada").Value, snpTabela("ReceitaRealizada").Value - snpTabela("ReceitaPrevista").Value)
                                End If

                            Case 95
                                If CType(optOpcao(0), VB6OptionButton).Value Then
                                    funFontesLivresReceita(glfcdFonteFundef40ou30, snpTabela("ReceitaRealizada").Value, 0, 0)
                                ElseIf CType(optOpcao(1), VB6OptionButton).Value Then
                                    funFontesLivresReceita(glfcdFonteFundef40ou30, snpTabela("ReceitaPrevista").Value, snpTabela("ReceitaRealizada").Value, 0)
                                Else
                                    funFontesLivresReceita(glfcdFonteFundef40ou30, snpTabela("ReceitaPrevista").Value, snpTabela("ReceitaRealizada").Value, snpTabela("ReceitaRealizada").Value - snpTabela("ReceitaPrevista").Value)
                                End If
                        End Select

                    Else

                        ' With no matching type, the whole record stays under its own
                        ' cdFonteRecurso.
                        If CType(optOpcao(0), VB6OptionButton).Value Then
                            funFontesLivresReceita(snpTabela("cdFonteRecurso").Value, snpTabela("ReceitaRealizada").Value, 0, 0)
                        ElseIf CType(optOpcao(1), VB6OptionButton).Value Then
                            funFontesLivresReceita(snpTabela("cdFonteRecurso").Value, snpTabela("ReceitaPrevista").Value, snpTabela("ReceitaRealizada").Value, 0)
                        Else
                            funFontesLivresReceita(snpTabela("cdFonteRecurso").Value, snpTabela("ReceitaPrevista").Value, snpTabela("ReceitaRealizada").Value, snpTabela("ReceitaRealizada").Value - snpTabela("ReceitaPrevista").Value)
                        End If
                    End If
                    snpParametro.Close()
                End If
                ' A blank line separates records whose natureza codes start with different first
                ' characters. The first comparison uses the level-1 value taken before the loop.
                If locCategoriaAnterior <> Mid(locCategoria, 1, 1) Then
                    supImprimeLinha(" ", "")
                    locCategoriaAnterior = Mid(locCategoria, 1, 1)
                End If

                ' After a split block, locLinha is printed once more before the next record.
                If (locDADOS = -1) Then
                    supImprimeLinha(locLinha.Value, "")
                    If glbSaltouPagina Then
                        ImprimeCabecalhoPrincipal()
                    End If
                End If

                ' The move happens after every lookup, so snpTabela stays on the current record
                ' for the whole iteration.
                snpTabela.MoveNext()
            End While

            supImprimeLinha(locLinha.Value, "")

            ' From 2008 on, the deductions are printed by subImprimeDeducoes, and the net revenue
            ' below subtracts locDedVlTotInicial and locDedVlTotAtualizado. Before 2008, a Total
            ' de Deduções line is built here instead.
            If Year(glbDtMovimento) >= 2008 Then
                subImprimeDeducoes()
            End If

            If Year(glbDtMovimento) < 2008 Then
                supMontaLinha(locLinha, "Total de Deduções......................................................................" & Replace(Space(glfTamanhoNatureza), " ", "."), 87 + glfTamanhoNatureza, "E", 27 + glfTamanhoNatureza)
                If CType(optOpcao(0), VB6OptionButton).Value Then
                    supMontaLinha(locLinha, Format6(ldblTotRec, "##,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)
                ElseIf CType(optOpcao(1), VB6OptionButton).Value Then
                    supMontaLinha(locLinha, Format6(ldblTotSub, "##,###,###,##0.00", 0, 0), 17, "D", 129 + glfTamanhoNatureza - locSubtraiDescricao)
                    supMontaLinha(locLinha, Format6(ldblTotRec, "##,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)
                Else
                    supMontaLinha(locLinha, Format6(ldblTotSub, "##,###,###,##0.00", 0, 0), 17, "D", 129 + glfTamanhoNatureza - locSubtraiDescricao)
                    supMontaLinha(locLinha, Format6(ldblTotRec, "##,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)
                    supMontaLinha(locLinha, Format6(ldblTotRecRealizado, "##,###,###,##0.00", 0, 0), 17, "D", 186 + glfTamanhoNatureza - locSubtraiDescricao)
                End If
                supImprimeLinha(locLinha.Value, "")
                If glbSaltouPagina Then
                    ImprimeCabecalhoPrincipal()
                End If
                supImprimeLinha(locLinha.Value, "")
            End If
            ' Net revenue line. From 2008 on, the column at 129 subtracts locDedVlTotInicial and
            ' the column at 148 subtracts locDedVlTotAtualizado; in the realized-only mode, the
            ' single column subtracts locDedVlTotInicial. Before 2008, the first column is
            ' ldblTotRec minus ldblTotSub.
            supMontaLinha(locLinha, "Total da Receita Líquida..............................................................." & Replace(Space(glfTamanhoNatureza), " ", "."), 87 + glfTamanhoNatureza, "E", 27 + glfTamanhoNatureza)
            If CType(optOpcao(0), VB6OptionButton).Value Then
                If Year(glbDtMovimento) >= 2008 Then
                    'Alterado para aparecer o valor em 2008.
                    supMontaLinha(locLinha, Format6(CDbl(ldblTotRec) - locDedVlTotInicial, "##,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)
                Else
                    supMontaLinha(locLinha, Format6(ldblTotRec - ldblTotSub, "##,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)
                End If
            ElseIf CType(optOpcao(1), VB6OptionButton).Value Then
                If Year(glbDtMovimento) >= 2008 Then
                    'Alterado para aparecer o valor em 2008.
                    supMontaLinha(locLinha, Format6(CDbl(ldblTotSub) - locDedVlTotInicial, "##,###,###,##0.00", 0, 0), 17, "D", 129 + glfTamanhoNatureza - locSubtraiDescricao)

                    supMontaLinha(locLinha, Format6(CDbl(ldblTotRec) - locDedVlTotAtualizado, "##,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)
                Else
                    supMontaLinha(locLinha, Format6(ldblTotRec - ldblTotSub, "##,###,###,##0.00", 0, 0), 17, "D", 129 + glfTamanhoNatureza - locSubtraiDescricao)
                    supMontaLinha(locLinha, Format6(ldblTotRecPrevisto - ldblTotRec, "##,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)
                End If

            Else
                If Year(glbDtMovimento) >= 2008 Then
                    'Alterado para aparecer o valor em 2008.
                    supMontaLinha(locLinha, Format6(CDbl(ldblTotSub) - locDedVlTotInicial, "##,###,###,##0.00", 0, 0), 17, "D", 129 + glfTamanhoNatureza - locSubtraiDescricao)

                    supMontaLinha(locLinha, Format6(CDbl(ldblTotRec) - locDedVlTotAtualizado, "##,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)

                    ' The difference column is (ldblTotRecRealizado - locDedVlTotAtualizado) -
                    ' (ldblTotRecPrevisto - locDedVlTotInicial), the same expression in both year
                    ' branches.
                    supMontaLinha(locLinha, Format6(CDbl(ldblTotRecRealizado) - locDedVlTotAtualizado - (CDbl(ldblTotRecPrevisto) - locDedVlTotInicial), "##,###,###,##0.00", 0, 0), 17, "D", 186 + glfTamanhoNatureza - locSubtraiDescricao)
                Else
                    supMontaLinha(locLinha, Format6(ldblTotRec - ldblTotSub, "##,###,###,##0.00", 0, 0), 17, "D", 129 + glfTamanhoNatureza - locSubtraiDescricao)
                    supMontaLinha(locLinha, Format6(ldblTotRecRealizado - ldblTotRec, "##,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)
                    supMontaLinha(locLinha, Format6(CDbl(ldblTotRecRealizado) - locDedVlTotAtualizado - (CDbl(ldblTotRecPrevisto) - locDedVlTotInicial), "##,###,###,##0.00", 0, 0), 17, "D", 186 + glfTamanhoNatureza - locSubtraiDescricao)

                End If
            End If
            supImprimeLinha(locLinha.Value, "")
            If glbSaltouPagina Then
                ImprimeCabecalhoPrincipal()
            End If
            supImprimeLinha(locLinha.Value, "")
            ' The summary lists each entry of glfcdfonteslivres from index 1, with up to three
            ' value columns and a total line.
            If locTemResumoFonte Then
                supImprimeLinha(locLinha.Value, "")
                ' From 2008 on, with more than one entry, the entries are sorted ascending by
                ' cdCodigo with a bubble sort: each of the UBound outer passes swaps neighbours
                ' that are out of order. For example, codes 30, 10, 20 become 10, 20, 30 after the
                ' first pass, and the remaining passes change nothing. Before 2008, the summary
                ' keeps array order.
                If UBound6(glfcdfonteslivres, 1) > 1 And Year(glbDtMovimento) >= 2008 Then
                    For lintCont = 1 To CShort(UBound6(glfcdfonteslivres, 1))
                        For locLimite = 2 To CShort(UBound6(glfcdfonteslivres, 1))
                            ' The strict greater-than leaves equal codes in their current relative
                            ' order.
                            If glfcdfonteslivres(locLimite - 1).cdCodigo > glfcdfonteslivres(locLimite).cdCodigo Then
                                uvfFonte = glfcdfonteslivres(locLimite)
                                glfcdfonteslivres(locLimite) = glfcdfonteslivres(locLimite - 1)
                                glfcdfonteslivres(locLimite - 1) = uvfFonte
                            End If
                        Next
                    Next
                End If


                supMontaLinha(locLinha, "Resumo do Rateio das Receitas.........................................................." & Replace(Space(glfTamanhoNatureza), " ", "."), 87 + glfTamanhoNatureza, "E", 27 + glfTamanhoNatureza)
                supImprimeLinha(locLinha.Value, "")
                supImprimeLinha(locLinha.Value, "")
                ' Each fonte prints vlValor1 alone, or vlValor1 and vlValor2, or all three values,
                ' in the same columns as the record lines, and adds them to totReceitaLivre.
                For locCont = 1 To CShort(UBound6(glfcdfonteslivres, 1))
                    'Imprime a fonte
                    supMontaLinha(locLinha, Format6(glfcdfonteslivres(locCont).cdCodigo, glbMascaraFonteRecurso, 0, 0), Len6(glbMascaraFonteRecurso), "D", 23 + glfTamanhoNatureza)

                    'Imprime a fonte
                    supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(glfcdfonteslivres(locCont).cdCodigo, False, False, 0, ""), 1, 100), 100, "E", 29 + glfTamanhoNatureza)

                    If CType(optOpcao(0), VB6OptionButton).Value Then
                        supMontaLinha(locLinha, Format6(glfcdfonteslivres(locCont).vlValor1, "##,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)
                        totReceitaLivre(1) = totReceitaLivre(1) + glfcdfonteslivres(locCont).vlValor1
                    ElseIf CType(optOpcao(1), VB6OptionButton).Value Then
                        supMontaLinha(locLinha, Format6(glfcdfonteslivres(locCont).vlValor1, "##,###,###,##0.00", 0, 0), 17, "D", 129 + glfTamanhoNatureza - locSubtraiDescricao)
                        totReceitaLivre(1) = totReceitaLivre(1) + glfcdfonteslivres(locCont).vlValor1
                        supMontaLinha(locLinha, Format6(glfcdfonteslivres(locCont).vlValor2, "##,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)
                        totReceitaLivre(2) = totReceitaLivre(2) + glfcdfonteslivres(locCont).vlValor2
                    Else
                        supMontaLinha(locLinha, Format6(glfcdfonteslivres(locCont).vlValor1, "##,###,###,##0.00", 0, 0), 17, "D", 129 + glfTamanhoNatureza - locSubtraiDescricao)
                        totReceitaLivre(1) = totReceitaLivre(1) + glfcdfonteslivres(locCont).vlValor1
                        supMontaLinha(locLinha, Format6(glfcdfonteslivres(locCont).vlValor2, "##,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)
                        totReceitaLivre(2) = totReceitaLivre(2) + glfcdfonteslivres(locCont).vlValor2
                        supMontaLinha(locLinha, Format6(glfcdfonteslivres(locCont).vlValor3, "##,###,###,##0.00", 0, 0), 17, "D", 186 + glfTamanhoNatureza - locSubtraiDescricao)
                        totReceitaLivre(3) = totReceitaLivre(3) + glfcdfonteslivres(locCont).vlValor3
                    End If
                    supImprimeLinha(locLinha.Value, "")
                    If glbSaltouPagina Then
                        ImprimeCabecalhoPrincipal()
                    End If
                Next
                supImprimeLinha(locLinha.Value, "")
                ' The summary total prints the column sums gathered in the loop above.
                supMontaLinha(locLinha, "Total do Rateio das Receitas..........................................................." & Replace(Space(glfTamanhoNatureza), " ", "."), 87 + glfTamanhoNatureza, "E", 27 + glfTamanhoNatureza)
                If CType(optOpcao(0), VB6OptionButton).Value Then
                    supMontaLinha(locLinha, Format6(totReceitaLivre(1), "##,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)
                ElseIf CType(optOpcao(1), VB6OptionButton).Value Then
                    supMontaLinha(locLinha, Format6(totReceitaLivre(1), "##,###,###,##0.00", 0, 0), 17, "D", 129 + glfTamanhoNatureza - locSubtraiDescricao)
                    supMontaLinha(locLinha, Format6(totReceitaLivre(2), "##,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)
                Else
                    supMontaLinha(locLinha, Format6(totReceitaLivre(1), "##,###,###,##0.00", 0, 0), 17, "D", 129 + glfTamanhoNatureza - locSubtraiDescricao)
                    supMontaLinha(locLinha, Format6(totReceitaLivre(2), "##,###,###,##0.00", 0, 0), 17, "D", 148 + glfTamanhoNatureza - locSubtraiDescricao)
                    supMontaLinha(locLinha, Format6(totReceitaLivre(3), "##,###,###,##0.00", 0, 0), 17, "D", 186 + glfTamanhoNatureza - locSubtraiDescricao)
                End If
                supImprimeLinha(locLinha.Value, "")
                If glbSaltouPagina Then
                    ImprimeCabecalhoPrincipal()
                End If
                supImprimeLinha(locLinha.Value, "")
            End If

            ' Date range for the additional information block. The realized-only mode covers the
            ' whole glbExercicio year; the other modes run from day 01 of the initial month to the
            ' last day of the final month, as returned by modCalendario.fugRetornaUltimoDiaMes.
            If CType(optOpcao(0), VB6OptionButton).Value Then
                locdtInicial = CDate6("01/01/" & glbExercicio)
                locDtFinal = CDate6("31/12/" & glbExercicio)
            Else
                ' The strings are built day first, then the month field, then glbExercicio, so the
                ' month text must hold a valid month number for the conversion to succeed.
                locdtInicial = CDate6("01/" & mskdtMesInicial.Text & "/" & glbExercicio)
                locDtFinal = modCalendario.fugRetornaUltimoDiaMes(CDate("01/" & mskdtMesFinal.Text & "/" & glbExercicio))
            End If

            ' When this call returns False, the closing comment is printed instead.
            If Not fugImprimeInformacaoAdicionalRelatorio(CShort(Val(mskcdUG.Text)), loccdRelatorio, enuTipoSaidaRelatorio.enuTexto, locdtInicial, locDtFinal, 0, 0, Nothing, 0, SULibrary.enuOrientacao.enuRetrato, False, 0, 0, #12/30/1899#) Then
                ImprimeComentarioFinal()
            End If

            ' The footer and finalization run only inside the branch where the report was
            ' initialized.
            ImprimeRodapeRelatorioRel()

            'Finaliza o relatório
            supFinalizaRelatorio(Nothing)
        End If

        ' Runs whether or not the report was initialized; the hourglass is reset only when saving
        ' the printer attribute succeeds.
        If supGravaUnicoAtributoImpressora(glfnmImpressoraPadrao, 1, 1) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End If

    End Sub

End Class
