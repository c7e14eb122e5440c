Imports SULibrary
Imports SULibrary.modSUEXCEL
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB.glbGenericas
Imports CP.Geral
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support

Partial Public Class clsSICONFI_RGF_ANEXO01

#Region "Excel..."

    Private Sub ImprimeXLS_2007()
        'Impressão do Relatório em formato Excel...
        Dim vlPessoalAttExec As Decimal
        Dim vlPessoalAttSuple As Decimal
        Dim vlPessoalAtiExec As Decimal
        Dim vlVariavel14 As Decimal
        Dim vlVariavel15 As Decimal
        Dim vlPessoalTerceirosExec As Decimal
        Dim vlIncentivoVoluntarioExec As Decimal
        Dim vlIncentivoVoluntarioSuple As Decimal
        Dim gbNmRelatorio As New VB6FixedString(2)
        Dim vlObservacao As String = ""
        Dim vlNaoProcessada As Decimal = 0
        Dim vlTotalDespesaPessoaNaoProcessada As Decimal = 0
        Dim vlVariavel16 As Decimal = 0
        Dim vlVariavel4 As Decimal
        Dim vlVariavel5 As Decimal

        Dim vlReceitaCPRGF As Decimal
        Dim vlTipoPlanilha As TipoPlanilhaEnu = funTipoPlanilha()

        ' The start date is built from glbExercicio, while the period label printed later takes
        ' its year from glbDtMovimento.
        Dim vlDtMesInicial As Date = CDate6("01/" & glfDtMesInicial & "/" & glbExercicio)

        glvVlReceitaAtu = 0
        glfVlReceitaAnt = 0
        glfVlReceitaAno = 0
        ' glfCdContaRevisao marks the cdConta that is kept out of the gross total. It does not
        ' appear in any sub-line list either.
        glfCdContaRevisao = 12
        glfAjusteXLS = 0
        ' glfFonteXLS sets the font size for almost every cell. The closing note uses fonteTexto
        ' instead.
        glfFonteXLS = 7

        Dim vlDtFinal As Date = fugRetornaUltimoDiaMes("01/" & glfDtMesFinal & "/" & glbExercicio)

        ' gbNmRelatorio is declared as a two-character fixed string and supplies the text after
        ' the client name in the title.
        gbNmRelatorio.Value = glbUFPrefeitura

        ' For this series number the title shows "ES" instead of glbUFPrefeitura.
        If glfNrSerie.Value = "09852009990" Then
            gbNmRelatorio.Value = "ES"
        End If

        ' The pointer returns to default only at the end of the inner branch, once the workbook
        ' has been finished.
        Screen6.MousePointer() = MousePointerConstants.vbHourglass

        ' vlObservacao gathers the layout tags and the page header first. It then passes through
        ' fugPublicaTB and the signatory step before supXLSInicializaRelatorio reads it.
        vlObservacao = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:1><REPETE:11>"
        vlObservacao = vlObservacao + "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" + vbCr + "<@Data@> <@Hora@>><IMPRESSAOPORPAGINA>"

        'Pública o tipo e o cabeçalho do boletim:
        vlObservacao = modImpressaoRelatorios.fugPublicaTB(vlObservacao, glbExercicio, 4, 4, 1, vlDtMesInicial, vlDtFinal, glfCdUG)

        ' The sheet is only produced when the signatories are published for this report and unit.
        ' Otherwise the method ends without output.
        If modImpressaoRelatorios.FugPublicarAssinantesRelatorio(glfCdRelatorio, glfCdUG, enuTipoSaidaRelatorio.Excel, vlObservacao) Then

            ' -1 is the success value here, the same as for supCreateRecordset further down.
            If supXLSInicializaRelatorio(glfCdRelatorio, vlObservacao, True) = -1 Then

                supXLSTratadorEventos(New clsXLSTrataEventos) 'Atividade do Windows 7

                'Private Sub subXLSImprimeCelula(pcTexto As String, pnLinha As Integer, pnColuna As Integer, pcAlinha As String, pnFonte As Integer, pnNegrito As XL_ESTILO, pcNmFormato As String, pnCorTexto As enuIndiceCores, pnCorFundo As enuIndiceCores, pcTipoFonte As String, pnFormato As XL_FORMATO, pcGrupoAssinaturas As String, pnTravarCelula As Boolean, pnNumCasasDecimais As Integer, pcFormula As String)
                glfLinhaXLS = 2
                ' The title starts on row 2. Titles are merged across columns 1 to 5, the width of
                ' the whole sheet.
                subXLSImprimeCelula(NomeCliente & " - " & gbNmRelatorio.Value, glfLinhaXLS, 1, "C", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)
                ' supXLSPulaLinha moves glfLinhaXLS on by the given count. Every row in this
                ' method is placed relative to it, so inserting or removing a row shifts
                ' everything after it.
                supXLSPulaLinha(1, glfLinhaXLS)

                'Private Sub subXLSImprimeCelula(pcTexto As String, pnLinha As Integer, pnColuna As Integer, pcAlinha As String, pnFonte As Integer, pnNegrito As XL_ESTILO, pcNmFormato As String, pnCorTexto As enuIndiceCores, pnCorFundo As enuIndiceCores, pcTipoFonte As String, pnFormato As XL_FORMATO, pcGrupoAssinaturas As String, pnTravarCelula As Boolean, pnNumCasasDecimais As Integer, pcFormula As String)
                If glfIsExecutivo Then
                    ' When neither flag is set, this row stays empty but is still merged and
                    ' skipped, which keeps the later rows in place.
                    subXLSImprimeCelula("Poder Executivo", glfLinhaXLS, 1, "C", Nothing, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                ElseIf glfIsLegislativo Then
                    subXLSImprimeCelula("Poder Legislativo", glfLinhaXLS, 1, "C", Nothing, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                End If
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)
                supXLSPulaLinha(1, glfLinhaXLS)

                subXLSImprimeCelula("Relatório de Gestão Fiscal", glfLinhaXLS, 1, "C", Nothing, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)
                supXLSPulaLinha(1, glfLinhaXLS)

                subXLSImprimeCelula("Demonstrativo da Despesa com Pessoal", glfLinhaXLS, 1, "C", Nothing, XL_ESTILO.Negrito, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)
                supXLSPulaLinha(1, glfLinhaXLS)

                subXLSImprimeCelula("Orçamentos Fiscal e da Seguridade Social", glfLinhaXLS, 1, "C", Nothing, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)
                supXLSPulaLinha(1, glfLinhaXLS)

                ' A final month of 12 covers January to December of a single year, matching the
                ' columns that then drop ValorAnt.
                If glfDtMesFinal = 12 Then
                    subXLSImprimeCelula(Trim(funMesExtenso(1)) & "/" & Year(glbDtMovimento) & " a " & Trim(funMesExtenso(CShort(glfDtMesFinal))) & "/" & Year(glbDtMovimento), glfLinhaXLS, 1, "C", Nothing, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                Else
                    ' Outside December the window starts the month after the final month, one year
                    ' earlier. Example: a final month of 4 shows month 5 of the previous year to
                    ' month 4. glfDtMesFinal + 1 stays within 1 to 12 only because month 12 takes
                    ' the other branch. The year comes from glbDtMovimento, not glbExercicio.
                    subXLSImprimeCelula(Trim(funMesExtenso(CShort(glfDtMesFinal + 1))) & "/" & Year(glbDtMovimento) - 1 & " a " & Trim(funMesExtenso(CShort(glfDtMesFinal))) & "/" & Year(glbDtMovimento), glfLinhaXLS, 1, "C", Nothing, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                End If
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)
                supXLSPulaLinha(2, glfLinhaXLS)

                subXLSImprimeCelula("RGF - ANEXO I (LRF, Art. 55, inciso I, alínea ""a"")", glfLinhaXLS, 1, "E", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)

                ' The unit label follows glfChkMilharesValue, while the amounts are divided by
                ' glfValor. The two are set separately, so they have to agree.
                If glfChkMilharesValue = 1 Then
                    subXLSImprimeCelula("R$ Milhares", glfLinhaXLS, 5, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                Else
                    subXLSImprimeCelula("R$ 1,00", glfLinhaXLS, 5, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                End If
                supXLSPulaLinha(1, glfLinhaXLS)

                ' When glfCdUG is 9999 the unit row is left out and every later row moves up by
                ' one. Later positions are all counted from glfLinhaXLS.
                If glfCdUG <> 9999 Then
                    subXLSImprimeCelula("Unidade Gestora: " & glfDsUG, glfLinhaXLS, 1, "E", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                    supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)
                    supXLSPulaLinha(1, glfLinhaXLS)
                End If

                subXLSImprimeCelula("DESPESAS EXECUTADAS", glfLinhaXLS, 4, "C", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "C", 0, "", False, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)
                'Private Sub supXLSPoeBordas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnBordaExterna As XL_BORDAEXTERNA = xlBordaNormal, Optional pnLarguraBordaExterna As Integer = 0, Optional pnCorBordaExterna As enuIndiceCores = 0, Optional pnModeloBordaInterna As XL_BORDAINTERNA = xlInternalBorderNone, Optional pnLarguraInterna As Integer = 2, Optional pnCorBordaInterna As enuIndiceCores = 0)
                supXLSPoeBordas(glfLinhaXLS, 4, glfLinhaXLS, 5, XL_BORDAEXTERNA.xlBordaNormal, 0, 0, XL_BORDAINTERNA.xlBordaFina, 2, 0)
                supXLSPulaLinha(1, glfLinhaXLS)

                subXLSImprimeCelula("DESPESA COM PESSOAL", glfLinhaXLS, 1, "C", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "C", 0, "", False, 0, "")
                ' "DESPESA COM PESSOAL" lands one row below "DESPESAS EXECUTADAS". It is merged
                ' from that row to the next, so in columns 1 to 3 it spans three header rows.
                supXLSAgrupaCelulas(glfLinhaXLS - 1, 1, glfLinhaXLS + 1, 3) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)

                subXLSImprimeCelula("(Últimos 12 Meses)", glfLinhaXLS, 4, "C", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)
                supXLSPulaLinha(1, glfLinhaXLS)

                'Private Sub supXLSPoeBordas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnBordaExterna As XL_BORDAEXTERNA = xlBordaNormal, Optional pnLarguraBordaExterna As Integer = 0, Optional pnCorBordaExterna As enuIndiceCores = 0, Optional pnModeloBordaInterna As XL_BORDAINTERNA = xlInternalBorderNone, Optional pnLarguraInterna As Integer = 2, Optional pnCorBordaInterna As enuIndiceCores = 0)
                supXLSPoeBordas(glfLinhaXLS - 2, 4, glfLinhaXLS - 1, 5, XL_BORDAEXTERNA.xlTopoDuplo, 2, 0, XL_BORDAINTERNA.xlBordaFina, 2, 0)

                'Private Sub subXLSImprimeCelula(pcTexto As String, pnLinha As Integer, pnColuna As Integer, pcAlinha As String, pnFonte As Integer, pnNegrito As XL_ESTILO, pcNmFormato As String, pnCorTexto As enuIndiceCores, pnCorFundo As enuIndiceCores, pcTipoFonte As String, pnFormato As XL_FORMATO, pcGrupoAssinaturas As String, pnTravarCelula As Boolean, pnNumCasasDecimais As Integer, pcFormula As String)
                subXLSImprimeCelula("LIQUIDADAS", glfLinhaXLS, 4, "C", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "S", 0, "", False, 0, "")
                ' The column heading is split with vbCrLf so it wraps inside a single cell.
                subXLSImprimeCelula("INSCRITAS EM" + vbCrLf + "RESTOS A" + vbCrLf + "PAGAR NÃO-" + vbCrLf + "PROCESSADOS", glfLinhaXLS, 5, "C", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "S", 0, "", False, 0, "")
                supXLSPoeBordas(glfLinhaXLS, 4, glfLinhaXLS, 5, XL_BORDAEXTERNA.xlBordaNormal, 0, 0, XL_BORDAINTERNA.xlBordaFina, 2, 0)
                supXLSPulaLinha(1, glfLinhaXLS)

                subXLSImprimeCelula("(a)", glfLinhaXLS, 4, "C", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "I", 0, "", False, 0, "")
                subXLSImprimeCelula("(b)", glfLinhaXLS, 5, "C", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                ' Columns 1 to 3 of the "(a)/(b)" row are merged on their own, below the three
                ' rows covered by the "DESPESA COM PESSOAL" label.
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)
                supXLSPulaLinha(1, glfLinhaXLS)
                ' This outer border wraps the four header rows just written, counted back from
                ' glfLinhaXLS. A header row added between "DESPESAS EXECUTADAS" and "(a)" means
                ' changing the offset 4 and the border offsets above.
                supXLSPoeBordas(glfLinhaXLS - 4, 1, glfLinhaXLS - 1, 5, XL_BORDAEXTERNA.xlTopoDuplo, 2, 0, XL_BORDAINTERNA.xlBordaFina, 2, 0)

                ' The first pass begins wherever snpRelatorio stands, so it must arrive positioned
                ' on its first record. When it is empty every pass finds EOF at once and all
                ' amounts print as zero.
                If Not snpRelatorio.EOF Then
                    Do While Not snpRelatorio.EOF
                        ' This first pass builds the gross total (I) from every idTipo 1 row
                        ' except the account in glfCdContaRevisao. Whatever the names suggest,
                        ' vlIncentivoVoluntarioExec sums ValorAno, vlIncentivoVoluntarioSuple sums
                        ' ValorAnt, and vlNaoProcessada sums vlNaoProcessado. Null fields count as
                        ' zero. These three totals are read again for lines III and IV and for the
                        ' percentage, so nothing may reset them before then.
                        If CBool(snpRelatorio("idTipo").Value = 1 And snpRelatorio("cdConta").Value <> glfCdContaRevisao) Then
                            vlPessoalTerceirosExec = vlPessoalTerceirosExec + If(IsNull(snpRelatorio("Valor").Value), 0, snpRelatorio("Valor").Value)
                            vlIncentivoVoluntarioExec = vlIncentivoVoluntarioExec + If(IsNull(snpRelatorio("ValorAno").Value), 0, snpRelatorio("ValorAno").Value)
                            vlIncentivoVoluntarioSuple = vlIncentivoVoluntarioSuple + If(IsNull(snpRelatorio("ValorAnt").Value), 0, snpRelatorio("ValorAnt").Value)
                            vlNaoProcessada = vlNaoProcessada + If(IsNull(snpRelatorio("vlNaoProcessado").Value), 0, snpRelatorio("vlNaoProcessado").Value)
                        End If
                        If snpRelatorio("cdConta").Value = glfCdContaRevisao Then
                            vlReceitaCPRGF = vlReceitaCPRGF + If(IsNull(snpRelatorio("ValorAno").Value), 0, snpRelatorio("ValorAno").Value)
                        End If
                        snpRelatorio.MoveNext()
                    Loop
                    ' Rewind so the category passes below start from the first record.
                    snpRelatorio.MoveFirst()
                End If

                ' The employer contribution glfVlContribPatronal is added to the current-year
                ' gross total here and to the Pessoal Ativo line further down. Both additions must
                ' stay paired. Otherwise Pessoal Ativo, inactive staff and outsourcing no longer
                ' add up to line I.
                vlIncentivoVoluntarioExec = vlIncentivoVoluntarioExec + glfVlContribPatronal

                'Private Sub subXLSImprimeCelula(pcTexto As String, pnLinha As Integer, pnColuna As Integer, pcAlinha As String, pnFonte As Integer, pnNegrito As XL_ESTILO, pcNmFormato As String, pnCorTexto As enuIndiceCores, pnCorFundo As enuIndiceCores, pcTipoFonte As String, pnFormato As XL_FORMATO, pcGrupoAssinaturas As String, pnTravarCelula As Boolean, pnNumCasasDecimais As Integer, pcFormula As String)
                subXLSImprimeCelula("DESPESA BRUTA COM PESSOAL (I)", glfLinhaXLS, 1, "E", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)
                'Private Sub subXLSImprimeCelula(pcTexto As String, pnLinha As Integer, pnColuna As Integer, pcAlinha As String, pnFonte As Integer, pnNegrito As XL_ESTILO, pcNmFormato As String, pnCorTexto As enuIndiceCores, pnCorFundo As enuIndiceCores, pcTipoFonte As String, pnFormato As XL_FORMATO, pcGrupoAssinaturas As String, pnTravarCelula As Boolean, pnNumCasasDecimais As Integer, pcFormula As String)
                If glfDtMesFinal <> 12 Then
                    subXLSImprimeCelula(CDec((vlIncentivoVoluntarioExec + vlIncentivoVoluntarioSuple) / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")
                    subXLSImprimeCelula(CDec(vlNaoProcessada / glfValor), glfLinhaXLS, 5, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")
                Else
                    subXLSImprimeCelula(CDec(vlIncentivoVoluntarioExec / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")
                    subXLSImprimeCelula(CDec(vlNaoProcessada / glfValor), glfLinhaXLS, 5, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")
                End If
                supXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, 5, XL_BORDAEXTERNA.xlBordaNormal, 0, 0, XL_BORDAINTERNA.xlBordaFina, 2, 0)
                supXLSPulaLinha(1, glfLinhaXLS)

                While Not snpRelatorio.EOF 'Pessoal Ativo
                    If CBool(snpRelatorio("idTipo").Value = 1 And
                        (snpRelatorio("cdConta").Value = 1 Or snpRelatorio("cdConta").Value = 3 Or
                        snpRelatorio("cdConta").Value = 6 Or snpRelatorio("cdConta").Value = 7 Or
                        snpRelatorio("cdConta").Value = 8 Or snpRelatorio("cdConta").Value = 9 Or
                        snpRelatorio("cdConta").Value = 10 Or snpRelatorio("cdConta").Value = 11 Or
                        snpRelatorio("cdConta").Value = 13)) Then
                        vlPessoalAttExec = vlPessoalAttExec + If(IsNull(snpRelatorio("Valor").Value), 0, snpRelatorio("Valor").Value)
                        vlPessoalAttSuple = vlPessoalAttSuple + If(IsNull(snpRelatorio("ValorAno").Value), 0, snpRelatorio("ValorAno").Value)
                        vlPessoalAtiExec = vlPessoalAtiExec + If(IsNull(snpRelatorio("ValorAnt").Value), 0, snpRelatorio("ValorAnt").Value)

                        vlTotalDespesaPessoaNaoProcessada = vlTotalDespesaPessoaNaoProcessada + If(IsNull(snpRelatorio("vlNaoProcessado").Value), 0, snpRelatorio("vlNaoProcessado").Value)
                    End If

                    snpRelatorio.MoveNext()
                End While

                vlPessoalAttSuple = vlPessoalAttSuple + glfVlContribPatronal
                subXLSImprimeCelula("Pessoal Ativo", glfLinhaXLS, 2, "E", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)

                If glfDtMesFinal <> 12 Then
                    subXLSImprimeCelula(CDec((vlPessoalAttSuple + vlPessoalAtiExec) / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")
                Else
                    subXLSImprimeCelula(CDec(vlPessoalAttSuple / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")
                End If

                ' Column 5 does not depend on the final month. Only column 4 switches between the
                ' two formulas.
                subXLSImprimeCelula(CDec(vlTotalDespesaPessoaNaoProcessada / glfValor), glfLinhaXLS, 5, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")
                supXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, 5, XL_BORDAEXTERNA.xlBordaNormal, 0, 0, XL_BORDAINTERNA.xlBordaFina, 2, 0)
                supXLSPulaLinha(1, glfLinhaXLS)
                ' The same four accumulators serve every category, so they are zeroed before the
                ' next pass.
                vlPessoalAttExec = 0
                vlPessoalAtiExec = 0
                vlPessoalAttSuple = 0
                vlTotalDespesaPessoaNaoProcessada = 0

                ' Each category pass reads the whole recordset again, because the previous pass
                ' left the cursor at EOF.
                If snpRelatorio.RecordCount > 1 Then
                    snpRelatorio.MoveFirst()
                End If

                Do While Not (snpRelatorio.EOF) 'Pessoal Inativo e Pensionistas
                    If CBool(snpRelatorio("idTipo").Value = 1 And (snpRelatorio("cdConta").Value = 4 Or snpRelatorio("cdConta").Value = 5)) Then
                        vlPessoalAttExec = vlPessoalAttExec + If(IsNull(snpRelatorio("Valor").Value), 0, snpRelatorio("Valor").Value)
                        vlPessoalAttSuple = vlPessoalAttSuple + If(IsNull(snpRelatorio("ValorAno").Value), 0, snpRelatorio("ValorAno").Value)
                        vlPessoalAtiExec = vlPessoalAtiExec + If(IsNull(snpRelatorio("ValorAnt").Value), 0, snpRelatorio("ValorAnt").Value)
                        vlTotalDespesaPessoaNaoProcessada = vlTotalDespesaPessoaNaoProcessada + If(IsNull(snpRelatorio("vlNaoProcessado").Value), 0, snpRelatorio("vlNaoProcessado").Value)
                    End If
                    snpRelatorio.MoveNext()
                Loop

                'Private Sub subXLSImprimeCelula(pcTexto As String, pnLinha As Integer, pnColuna As Integer, pcAlinha As String, pnFonte As Integer, pnNegrito As XL_ESTILO, pcNmFormato As String, pnCorTexto As enuIndiceCores, pnCorFundo As enuIndiceCores, pcTipoFonte As String, pnFormato As XL_FORMATO, pcGrupoAssinaturas As String, pnTravarCelula As Boolean, pnNumCasasDecimais As Integer, pcFormula As String)
                subXLSImprimeCelula("Pessoal Inativo e Pensionistas", glfLinhaXLS, 2, "E", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)
                If glfDtMesFinal <> 12 Then
                    subXLSImprimeCelula(CDec((vlPessoalAttSuple + vlPessoalAtiExec) / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")
                Else
                    subXLSImprimeCelula(CDec(vlPessoalAttSuple / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")
                End If

                subXLSImprimeCelula(CDec(vlTotalDespesaPessoaNaoProcessada / glfValor), glfLinhaXLS, 5, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")
                supXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, 5, XL_BORDAEXTERNA.xlBordaNormal, 0, 0, XL_BORDAINTERNA.xlBordaFina, 2, 0)
                supXLSPulaLinha(1, glfLinhaXLS)
                vlPessoalAttExec = 0
                vlPessoalAtiExec = 0
                vlPessoalAttSuple = 0
                vlTotalDespesaPessoaNaoProcessada = 0

                If snpRelatorio.RecordCount > 1 Then
                    snpRelatorio.MoveFirst()
                End If

                Do While Not (snpRelatorio.EOF) 'Outras Despesas de Pessoal decorrentes de Contratos de Terceirização (§1o art. 18 LRF
                    If CBool(snpRelatorio("idTipo").Value = 1 And (snpRelatorio("cdConta").Value = 2)) Then
                        vlPessoalAttExec = vlPessoalAttExec + If(IsNull(snpRelatorio("Valor").Value), 0, snpRelatorio("Valor").Value)
                        vlPessoalAttSuple = vlPessoalAttSuple + If(IsNull(snpRelatorio("ValorAno").Value), 0, snpRelatorio("ValorAno").Value)
                        vlPessoalAtiExec = vlPessoalAtiExec + If(IsNull(snpRelatorio("ValorAnt").Value), 0, snpRelatorio("ValorAnt").Value)
                        vlTotalDespesaPessoaNaoProcessada = vlTotalDespesaPessoaNaoProcessada + If(IsNull(snpRelatorio("vlNaoProcessado").Value), 0, snpRelatorio("vlNaoProcessado").Value)
                    End If
                    snpRelatorio.MoveNext()
                Loop

                'Private Sub subXLSImprimeCelula(pcTexto As String, pnLinha As Integer, pnColuna As Integer, pcAlinha As String, pnFonte As Integer, pnNegrito As XL_ESTILO, pcNmFormato As String, pnCorTexto As enuIndiceCores, pnCorFundo As enuIndiceCores, pcTipoFonte As String, pnFormato As XL_FORMATO, pcGrupoAssinaturas As String, pnTravarCelula As Boolean, pnNumCasasDecimais As Integer, pcFormula As String)
                subXLSImprimeCelula("Outras Despesas de Pessoal decorrentes de Contratos de Terceirização (" & Chr(167) & " 1º do art. 18 da LRF)", glfLinhaXLS, 2, "E", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)
                If glfDtMesFinal <> 12 Then
                    subXLSImprimeCelula(CDec((vlPessoalAttSuple + vlPessoalAtiExec) / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")
                Else
                    subXLSImprimeCelula(CDec(vlPessoalAttSuple / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")
                End If

                subXLSImprimeCelula(CDec(vlTotalDespesaPessoaNaoProcessada / glfValor), glfLinhaXLS, 5, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")
                supXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, 5, XL_BORDAEXTERNA.xlBordaNormal, 0, 0, XL_BORDAINTERNA.xlBordaFina, 2, 0)
                supXLSPulaLinha(1, glfLinhaXLS)
                vlPessoalAttExec = 0
                vlPessoalAtiExec = 0
                vlPessoalAttSuple = 0
                vlTotalDespesaPessoaNaoProcessada = 0

                If snpRelatorio.RecordCount > 1 Then
                    snpRelatorio.MoveFirst()
                End If

                ' Line II takes every idTipo 2 row whatever its cdConta, while its sub-lines only
                ' cover cdConta 1 to 5. A row with any other cdConta shows in II but in none of
                ' the sub-lines.
                Do While Not (snpRelatorio.EOF) 'DESPESAS NÃO COMPUTADAS (§1o do Art. 19 LRF)
                    If CBool(snpRelatorio("idTipo").Value = 2) Then
                        vlPessoalAttExec = vlPessoalAttExec + If(IsNull(snpRelatorio("Valor").Value), 0, snpRelatorio("Valor").Value)
                        vlPessoalAttSuple = vlPessoalAttSuple + If(IsNull(snpRelatorio("ValorAno").Value), 0, snpRelatorio("ValorAno").Value)
                        vlPessoalAtiExec = vlPessoalAtiExec + If(IsNull(snpRelatorio("ValorAnt").Value), 0, snpRelatorio("ValorAnt").Value)
                        vlTotalDespesaPessoaNaoProcessada = vlTotalDespesaPessoaNaoProcessada + If(IsNull(snpRelatorio("vlNaoProcessado").Value), 0, snpRelatorio("vlNaoProcessado").Value)
                    End If
                    snpRelatorio.MoveNext()
                Loop

                subXLSImprimeCelula("DESPESAS NÃO COMPUTADAS (" & Chr(167) & " 1º do art.19 da LRF)(II)", glfLinhaXLS, 1, "E", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)

                ' In December, column 5 of line II is not the recordset sum. It is the sum of
                ' funRetornaValorNaoProcessado for 1, 3, 5 and 4, the same four calls that replace
                ' column 5 in the four exclusion sub-lines below. Adding or dropping an exclusion
                ' sub-line means changing this list too, or II stops matching its parts.
                If glfDtMesFinal = 12 Then
                    vlTotalDespesaPessoaNaoProcessada = funRetornaValorNaoProcessado(1)
                    vlTotalDespesaPessoaNaoProcessada = vlTotalDespesaPessoaNaoProcessada + funRetornaValorNaoProcessado(3)
                    vlTotalDespesaPessoaNaoProcessada = vlTotalDespesaPessoaNaoProcessada + funRetornaValorNaoProcessado(5)
                    vlTotalDespesaPessoaNaoProcessada = vlTotalDespesaPessoaNaoProcessada + funRetornaValorNaoProcessado(4)
                End If
                ' The line II totals are copied here because the shared accumulators are zeroed
                ' right after printing and reused for the sub-lines. vlVariavel14, vlVariavel15
                ' and vlVariavel16 are what lines III and IV subtract. vlVariavel16 already holds
                ' the December replacement from just above.
                vlVariavel14 = vlPessoalAttSuple
                vlVariavel15 = vlPessoalAtiExec
                vlVariavel16 = vlTotalDespesaPessoaNaoProcessada
                'Private Sub subXLSImprimeCelula(pcTexto As String, pnLinha As Integer, pnColuna As Integer, pcAlinha As String, pnFonte As Integer, pnNegrito As XL_ESTILO, pcNmFormato As String, pnCorTexto As enuIndiceCores, pnCorFundo As enuIndiceCores, pcTipoFonte As String, pnFormato As XL_FORMATO, pcGrupoAssinaturas As String, pnTravarCelula As Boolean, pnNumCasasDecimais As Integer, pcFormula As String)

                If glfDtMesFinal <> 12 Then
                    subXLSImprimeCelula(CDec((vlPessoalAttSuple + vlPessoalAtiExec) / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")
                Else
                    subXLSImprimeCelula(CDec(vlPessoalAttSuple / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")

                End If
                subXLSImprimeCelula(CDec(vlTotalDespesaPessoaNaoProcessada / glfValor), glfLinhaXLS, 5, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")
                supXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, 5, XL_BORDAEXTERNA.xlBordaNormal, 0, 0, XL_BORDAINTERNA.xlBordaFina, 2, 0)
                supXLSPulaLinha(1, glfLinhaXLS)

                vlPessoalAttExec = 0
                vlPessoalAtiExec = 0
                vlPessoalAttSuple = 0
                vlTotalDespesaPessoaNaoProcessada = 0

                If snpRelatorio.RecordCount > 1 Then
                    snpRelatorio.MoveFirst()
                End If

                Do While Not (snpRelatorio.EOF) 'Indenizações por Demissão e Incentivos à Demissão Voluntária
                    ' This sub-line gathers idTipo 2 rows with cdConta 1 and 2. In December,
                    ' however, its column 5 is replaced by funRetornaValorNaoProcessado(1) alone.
                    If CBool(snpRelatorio("idTipo").Value = 2 And (snpRelatorio("cdConta").Value = 1 Or snpRelatorio("cdConta").Value = 2)) Then
                        vlPessoalAttExec = vlPessoalAttExec + If(IsNull(snpRelatorio("Valor").Value), 0, snpRelatorio("Valor").Value)
                        vlPessoalAttSuple = vlPessoalAttSuple + If(IsNull(snpRelatorio("ValorAno").Value), 0, snpRelatorio("ValorAno").Value)
                        vlPessoalAtiExec = vlPessoalAtiExec + If(IsNull(snpRelatorio("ValorAnt").Value), 0, snpRelatorio("ValorAnt").Value)
                        vlTotalDespesaPessoaNaoProcessada = vlTotalDespesaPessoaNaoProcessada + If(IsNull(snpRelatorio("vlNaoProcessado").Value), 0, snpRelatorio("vlNaoProcessado").Value)
                    End If
                    snpRelatorio.MoveNext()
                Loop
                If glfDtMesFinal = 12 Then
                    vlTotalDespesaPessoaNaoProcessada = funRetornaValorNaoProcessado(1)
                End If

                subXLSImprimeCelula("Indenizações por Demissão e Incentivos à Demissão Voluntária", glfLinhaXLS, 2, "E", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)

                If glfDtMesFinal <> 12 Then
                    subXLSImprimeCelula(CDec((vlPessoalAttSuple + vlPessoalAtiExec) / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")
                Else
                    subXLSImprimeCelula(CDec(vlPessoalAttSuple / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")
                End If
                subXLSImprimeCelula(CDec(vlTotalDespesaPessoaNaoProcessada / glfValor), glfLinhaXLS, 5, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")
                supXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, 5, XL_BORDAEXTERNA.xlBordaNormal, 0, 0, XL_BORDAINTERNA.xlBordaFina, 2, 0)
                supXLSPulaLinha(1, glfLinhaXLS)

                vlPessoalAttExec = 0
                vlPessoalAtiExec = 0
                vlPessoalAttSuple = 0
                vlTotalDespesaPessoaNaoProcessada = 0

                If snpRelatorio.RecordCount > 1 Then
                    snpRelatorio.MoveFirst()
                End If

                Do While Not (snpRelatorio.EOF) 'Decorrentes de Decisão Judicial de período anterior ao da apuração
                    If CBool(snpRelatorio("idTipo").Value = 2 And (snpRelatorio("cdConta").Value = 3)) Then
                        vlPessoalAttExec = vlPessoalAttExec + If(IsNull(snpRelatorio("Valor").Value), 0, snpRelatorio("Valor").Value)
                        vlPessoalAttSuple = vlPessoalAttSuple + If(IsNull(snpRelatorio("ValorAno").Value), 0, snpRelatorio("ValorAno").Value)
                        vlPessoalAtiExec = vlPessoalAtiExec + If(IsNull(snpRelatorio("ValorAnt").Value), 0, snpRelatorio("ValorAnt").Value)
                        vlTotalDespesaPessoaNaoProcessada = vlTotalDespesaPessoaNaoProcessada + If(IsNull(snpRelatorio("vlNaoProcessado").Value), 0, snpRelatorio("vlNaoProcessado").Value)
                    End If
                    snpRelatorio.MoveNext()
                Loop
                If glfDtMesFinal = 12 Then
                    vlTotalDespesaPessoaNaoProcessada = funRetornaValorNaoProcessado(3)
                End If

                If snpRelatorio.RecordCount > 1 Then
                    snpRelatorio.MoveFirst()
                End If
                'Private Sub subXLSImprimeCelula(pcTexto As String, pnLinha As Integer, pnColuna As Integer, pcAlinha As String, pnFonte As Integer, pnNegrito As XL_ESTILO, pcNmFormato As String, pnCorTexto As enuIndiceCores, pnCorFundo As enuIndiceCores, pcTipoFonte As String, pnFormato As XL_FORMATO, pcGrupoAssinaturas As String, pnTravarCelula As Boolean, pnNumCasasDecimais As Integer, pcFormula As String)
                subXLSImprimeCelula("Decorrentes de Decisão Judicial de período anterior ao da apuração", glfLinhaXLS, 2, "E", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)

                If glfDtMesFinal <> 12 Then
                    subXLSImprimeCelula(CDec((vlPessoalAttSuple + vlPessoalAtiExec) / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")
                Else
                    subXLSImprimeCelula(CDec(vlPessoalAttSuple / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")

                End If
                subXLSImprimeCelula(CDec(vlTotalDespesaPessoaNaoProcessada / glfValor), glfLinhaXLS, 5, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")
                supXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, 5, XL_BORDAEXTERNA.xlBordaNormal, 0, 0, XL_BORDAINTERNA.xlBordaFina, 2, 0)
                supXLSPulaLinha(1, glfLinhaXLS)

                vlPessoalAttExec = 0
                vlPessoalAtiExec = 0
                vlPessoalAttSuple = 0
                vlTotalDespesaPessoaNaoProcessada = 0

                If snpRelatorio.RecordCount > 1 Then
                    snpRelatorio.MoveFirst()
                End If

                Do While Not (snpRelatorio.EOF) 'Despesas de Exercícios Anteriores de período anterior ao da apuração
                    If CBool(snpRelatorio("idTipo").Value = 2 And (snpRelatorio("cdConta").Value = 5)) Then
                        vlPessoalAttExec = vlPessoalAttExec + If(IsNull(snpRelatorio("Valor").Value), 0, snpRelatorio("Valor").Value)
                        vlPessoalAttSuple = vlPessoalAttSuple + If(IsNull(snpRelatorio("ValorAno").Value), 0, snpRelatorio("ValorAno").Value)
                        vlPessoalAtiExec = vlPessoalAtiExec + If(IsNull(snpRelatorio("ValorAnt").Value), 0, snpRelatorio("ValorAnt").Value)
                        vlTotalDespesaPessoaNaoProcessada = vlTotalDespesaPessoaNaoProcessada + If(IsNull(snpRelatorio("vlNaoProcessado").Value), 0, snpRelatorio("vlNaoProcessado").Value)
                    End If
                    snpRelatorio.MoveNext()
                Loop
                If glfDtMesFinal = 12 Then
                    vlTotalDespesaPessoaNaoProcessada = funRetornaValorNaoProcessado(5)
                End If

                subXLSImprimeCelula("Despesas de Exercícios Anteriores de período anterior ao da apuração", glfLinhaXLS, 2, "E", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)

                If glfDtMesFinal <> 12 Then
                    subXLSImprimeCelula(CDec((vlPessoalAttSuple + vlPessoalAtiExec) / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")
                Else
                    subXLSImprimeCelula(CDec(vlPessoalAttSuple / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")

                End If
                subXLSImprimeCelula(CDec(vlTotalDespesaPessoaNaoProcessada / glfValor), glfLinhaXLS, 5, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")
                supXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, 5, XL_BORDAEXTERNA.xlBordaNormal, 0, 0, XL_BORDAINTERNA.xlBordaFina, 2, 0)
                supXLSPulaLinha(1, glfLinhaXLS)

                vlPessoalAttExec = 0
                vlPessoalAtiExec = 0
                vlPessoalAttSuple = 0
                vlTotalDespesaPessoaNaoProcessada = 0

                If snpRelatorio.RecordCount > 1 Then
                    snpRelatorio.MoveFirst()
                End If

                Do While Not snpRelatorio.EOF 'Inativos e Pensionistas com Recursos Vinculados
                    If CBool(snpRelatorio("idTipo").Value = 2 And (snpRelatorio("cdConta").Value = 4)) Then
                        vlPessoalAttExec = vlPessoalAttExec + If(IsNull(snpRelatorio("Valor").Value), 0, snpRelatorio("Valor").Value)
                        vlPessoalAttSuple = vlPessoalAttSuple + If(IsNull(snpRelatorio("ValorAno").Value), 0, snpRelatorio("ValorAno").Value)
                        vlPessoalAtiExec = vlPessoalAtiExec + If(IsNull(snpRelatorio("ValorAnt").Value), 0, snpRelatorio("ValorAnt").Value)
                        vlTotalDespesaPessoaNaoProcessada = vlTotalDespesaPessoaNaoProcessada + If(IsNull(snpRelatorio("vlNaoProcessado").Value), 0, snpRelatorio("vlNaoProcessado").Value)
                    End If
                    snpRelatorio.MoveNext()
                Loop
                If glfDtMesFinal = 12 Then
                    vlTotalDespesaPessoaNaoProcessada = funRetornaValorNaoProcessado(4)
                End If

                subXLSImprimeCelula("Inativos e Pensionistas com Recursos Vinculados", glfLinhaXLS, 2, "E", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)

                If glfDtMesFinal <> 12 Then
                    subXLSImprimeCelula(CDec((vlPessoalAttSuple + vlPessoalAtiExec) / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")

                Else
                    subXLSImprimeCelula(CDec(vlPessoalAttSuple / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")

                End If
                subXLSImprimeCelula(CDec(vlTotalDespesaPessoaNaoProcessada / glfValor), glfLinhaXLS, 5, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")
                supXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, 5, XL_BORDAEXTERNA.xlBordaNormal, 0, 0, XL_BORDAINTERNA.xlBordaFina, 2, 0)

                supXLSPulaLinha(1, glfLinhaXLS)
                vlPessoalAttExec = 0
                vlPessoalAtiExec = 0
                vlPessoalAttSuple = 0
                vlTotalDespesaPessoaNaoProcessada = 0

                If snpRelatorio.RecordCount > 1 Then
                    snpRelatorio.MoveFirst()
                End If

                subXLSImprimeCelula("DESPESA LÍQUIDA COM PESSOAL(III) = (I-II)", glfLinhaXLS, 1, "E", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")

                If glfDtMesFinal <> 12 Then
                    ' Net expense III = I - II, column by column, with the same month rule as the
                    ' rows above. Example: gross 1200 and excluded 200 print 1000 in column 4.
                    ' Column 5 is gross minus excluded non-processed.
                    subXLSImprimeCelula(CDec(((vlIncentivoVoluntarioExec + vlIncentivoVoluntarioSuple) - (vlVariavel14 + vlVariavel15)) / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")
                Else
                    subXLSImprimeCelula(CDec((vlIncentivoVoluntarioExec - vlVariavel14) / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")

                End If
                subXLSImprimeCelula(CDec((vlNaoProcessada - vlVariavel16) / glfValor), glfLinhaXLS, 5, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")

                ' Labels are merged across columns 1 to 3 only after both amount cells are
                ' written, matching the sub-line rows above.
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)
                supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 5, XL_BORDAEXTERNA.xlTopoDuplo, 2, 0, XL_BORDAINTERNA.xlBordaFina, 2, 0)
                supXLSPulaLinha(1, glfLinhaXLS)

                'Private Sub subXLSImprimeCelula(pcTexto As String, pnLinha As Integer, pnColuna As Integer, pcAlinha As String, pnFonte As Integer, pnNegrito As XL_ESTILO, pcNmFormato As String, pnCorTexto As enuIndiceCores, pnCorFundo As enuIndiceCores, pcTipoFonte As String, pnFormato As XL_FORMATO, pcGrupoAssinaturas As String, pnTravarCelula As Boolean, pnNumCasasDecimais As Integer, pcFormula As String)
                subXLSImprimeCelula("DESPESA TOTAL COM PESSOAL - DTP(IV) = (IIIa + IIIb)", glfLinhaXLS, 1, "E", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                ' Total expense IV = IIIa + IIIb. It is printed once in column 4 and then merged
                ' over columns 4 and 5. Example: IIIa 1000 and IIIb 50 print 1050.
                If glfDtMesFinal <> 12 Then
                    subXLSImprimeCelula(CDec(((vlIncentivoVoluntarioExec - vlVariavel14) + (vlIncentivoVoluntarioSuple - vlVariavel15) + (vlNaoProcessada - vlVariavel16)) / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")
                Else
                    subXLSImprimeCelula(CDec(((vlIncentivoVoluntarioExec - vlVariavel14) + (vlNaoProcessada - vlVariavel16)) / glfValor), glfLinhaXLS, 4, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")

                End If
                ' Line IV has a single value, so the two amount columns are merged into one here.
                supXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)
                supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 5, XL_BORDAEXTERNA.xlBordaDupla, 2, 0, XL_BORDAINTERNA.xlBordaFina, 2, 0)


                ' These two hold the same total as line IV, but unscaled (not divided by
                ' glfValor), for the percentage over the RCL. The second part drops ValorAnt in
                ' December exactly as line IV does, so both must stay in step.
                Dim vlVariavelDespPessoaTerceiro As Decimal = 0
                Dim vlVariavelDespPessoaTerceiro2 As Decimal = 0
                vlVariavelDespPessoaTerceiro = ((vlIncentivoVoluntarioExec - vlVariavel14))

                ' `< 12` here and `<> 12` elsewhere pick the same branch only while glfDtMesFinal
                ' stays within 1 to 12.
                If glfDtMesFinal < 12 Then
                    vlVariavelDespPessoaTerceiro2 = ((vlIncentivoVoluntarioSuple - vlVariavel15) + (vlNaoProcessada - vlVariavel16))
                Else
                    vlVariavelDespPessoaTerceiro2 = (vlNaoProcessada - vlVariavel16)
                End If

                vlVariavel14 = vlPessoalAttSuple
                vlVariavel15 = vlPessoalAtiExec

                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)
                ' The two blank bordered rows that follow separate the expense table from the
                ' limit table.
                supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 5, XL_BORDAEXTERNA.xlTopoFino, 2, 0, XL_BORDAINTERNA.xlBordaFina, 2, 0)
                supXLSPulaLinha(1, glfLinhaXLS)

                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)
                supXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)
                supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 5, XL_BORDAEXTERNA.xlTopoFino, 2, 0, XL_BORDAINTERNA.xlBordaNenhum, 2, 0)
                supXLSPulaLinha(1, glfLinhaXLS)

                'APURACAO DO CUMPRIMENTO DO LIMITE LEGAL

                subXLSImprimeCelula("APURAÇÃO DO CUMPRIMENTO DO LIMITE LEGAL", glfLinhaXLS, 1, "C", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)

                subXLSImprimeCelula("Valor", glfLinhaXLS, 4, "C", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)
                'Private Sub supXLSPoeBordas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnBordaExterna As XL_BORDAEXTERNA = xlBordaNormal, Optional pnLarguraBordaExterna As Integer = 0, Optional pnCorBordaExterna As enuIndiceCores = 0, Optional pnModeloBordaInterna As XL_BORDAINTERNA = xlInternalBorderNone, Optional pnLarguraInterna As Integer = 2, Optional pnCorBordaInterna As enuIndiceCores = 0)
                supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 5, XL_BORDAEXTERNA.xlTopoFino, 2, 0, XL_BORDAINTERNA.xlBordaNenhum, 2, 0)
                ' The first border call draws the top edge across columns 1 to 5. This one adds
                ' the inner lines for columns 3 to 5 only.
                supXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, 5, XL_BORDAEXTERNA.xlBordaNormal, 0, 0, XL_BORDAINTERNA.xlBordaFina, 2, 0)

                supXLSPulaLinha(1, glfLinhaXLS)
                subXLSImprimeCelula("RECEITA CORRENTE LÍQUIDA - RCL(V)", glfLinhaXLS, 1, "E", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)

                ' The RCL is the sum of glfVlReceitaAno and glfVlReceitaAnt, which were zeroed at
                ' the top of the method and are read right after this call. Unlike the expense
                ' columns, both parts are always added, whatever the final month.
                CalculReceitaCorrenteLiquida()
                subXLSImprimeCelula(CDec((glfVlReceitaAno + glfVlReceitaAnt) / glfValor), glfLinhaXLS, 5, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)
                supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 5, XL_BORDAEXTERNA.xlTopoFino, 2, 0, XL_BORDAINTERNA.xlBordaNenhum, 2, 0)
                supXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, 5, XL_BORDAEXTERNA.xlBordaNormal, 0, 0, XL_BORDAINTERNA.xlBordaFina, 2, 0)
                supXLSPulaLinha(1, glfLinhaXLS)

                subXLSImprimeCelula("% da DESPESA TOTAL COM PESSOAL - DTP sobre a RCL(VI)=(IV/V) * 100", glfLinhaXLS, 1, "E", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)

                Dim vlPercentualRCL As Decimal = 0

                If (glfVlReceitaAno + glfVlReceitaAnt) <> 0 Then
                    ' Numerator and denominator are both unscaled, so the percentage does not
                    ' depend on glfValor. A zero RCL leaves 0 instead of dividing. Example: DTP
                    ' 1050 and RCL 2500 give 42.
                    vlPercentualRCL = ((vlVariavelDespPessoaTerceiro + vlVariavelDespPessoaTerceiro2) / (glfVlReceitaAno + glfVlReceitaAnt)) * 100
                End If

                ' The percentage is printed with format 3 rather than glfMascaraXLS, so it does
                ' not follow the money mask.
                subXLSImprimeCelula(CDec(vlPercentualRCL), glfLinhaXLS, 5, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 3, "", False, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)
                supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 5, XL_BORDAEXTERNA.xlTopoFino, 2, 0, XL_BORDAINTERNA.xlBordaFina, 2, 0)
                supXLSPulaLinha(1, glfLinhaXLS)

                ' Executive reads idPoder 1, Legislative reads idPoder 3, and any other case reads
                ' both for the consolidated sum.
                If glfIsExecutivo Then
                    glbSQL = "SELECT * FROM RelLRFGestaoFiscalIndice WHERE idPoder = 1 And cdConta = 1 ORDER BY idPoder"
                ElseIf glfIsLegislativo Then
                    glbSQL = "SELECT * FROM RelLRFGestaoFiscalIndice WHERE idPoder = 3 And cdConta = 1 ORDER BY idPoder"
                Else
                    glbSQL = "SELECT * FROM RelLRFGestaoFiscalIndice WHERE (idPoder = 1 OR idPoder = 3) And cdConta = 1 ORDER BY idPoder"
                End If

                Dim vlVariavel10 As Decimal = 0
                Dim vlVariavel11 As Decimal = 0
                Dim vlPercentualLimiteMaximo As Decimal = 0
                ' Any result other than -1 leaves the method here. That is before the limit rows,
                ' the footer and supXLSFinalizaRelatorio, and before the mouse pointer is reset.
                If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SomenteLeitura, glbPlataforma) <> -1 Then
                    Exit Sub
                End If

                ' If the table holds more than one row for the same idPoder, the last row read
                ' wins.
                While Not (glbSnapShot.EOF)
                    If CBool(glbSnapShot("idPoder").Value = 1) Then
                        vlVariavel10 = CDec(glbSnapShot("pcIndice").Value)
                    End If
                    If CBool(glbSnapShot("idPoder").Value = 3) Then
                        vlVariavel11 = CDec(glbSnapShot("pcIndice").Value)
                    End If
                    glbSnapShot.MoveNext()
                End While
                ' glbSnapShot is shared, so it is closed as soon as the indices have been read.
                glbSnapShot.Close()

                ' Consolidated uses the sum of both indices, so 50 and 10 give 60. With none of
                ' the three flags set, the percentage stays 0 and every limit row prints 0.
                If glfIsExecutivo Then
                    vlPercentualLimiteMaximo = vlVariavel10
                ElseIf glfIsLegislativo Then
                    vlPercentualLimiteMaximo = vlVariavel11
                ElseIf glfIsConsolidado Then
                    vlPercentualLimiteMaximo = vlVariavel10 + vlVariavel11
                End If

                subXLSImprimeCelula("LIMITE MÁXIMO (incisos I,II e III, art. 20 da LRF) - " & vlPercentualLimiteMaximo & "%", glfLinhaXLS, 1, "E", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)

                Dim vlValorLimiteMaximo As Decimal = 0

                ' Limit value = RCL * percentage / 100. Example: an RCL of 2500 at 60% gives 1500.
                ' A zero RCL or a zero percentage leaves 0.
                If (glfVlReceitaAno + glfVlReceitaAnt) <> 0 And vlPercentualLimiteMaximo <> 0 Then
                    vlValorLimiteMaximo = ((glfVlReceitaAno + glfVlReceitaAnt) * vlPercentualLimiteMaximo) / 100
                End If

                ' vlVariavel4 keeps the maximum limit already divided by glfValor. The alert value
                ' further down is 90% of it with no second division. vlVariavel5 keeps the maximum
                ' percentage because vlPercentualLimiteMaximo is overwritten with the prudential
                ' percentage next, and the alert label still needs the original. This assignment
                ' must come before that overwrite.
                vlVariavel4 = CDec(vlValorLimiteMaximo / glfValor)

                vlVariavel5 = vlPercentualLimiteMaximo

                subXLSImprimeCelula(CDec(vlVariavel4), glfLinhaXLS, 5, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)
                supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 5, XL_BORDAEXTERNA.xlTopoFino, 2, 0, XL_BORDAINTERNA.xlBordaFina, 2, 0)
                supXLSPulaLinha(1, glfLinhaXLS)

                ' The prudential limit is 95% of the maximum percentage. Example: a maximum of 60
                ' gives 57.
                If glfIsExecutivo Then
                    vlPercentualLimiteMaximo = (vlVariavel10 * 95) / 100
                ElseIf glfIsLegislativo Then
                    vlPercentualLimiteMaximo = (vlVariavel11 * 95) / 100
                ElseIf glfIsConsolidado Then
                    vlPercentualLimiteMaximo = ((vlVariavel10 + vlVariavel11) * 95) / 100
                End If
                subXLSImprimeCelula("LIMITE PRUDENCIAL (parágrafo único do art. 22 da LRF) - " & vlPercentualLimiteMaximo & "%", glfLinhaXLS, 1, "E", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)

                vlValorLimiteMaximo = 0

                If (glfVlReceitaAno + glfVlReceitaAnt) <> 0 And vlPercentualLimiteMaximo <> 0 Then
                    vlValorLimiteMaximo = ((glfVlReceitaAno + glfVlReceitaAnt) * vlPercentualLimiteMaximo) / 100
                End If

                ' Only the prudential value is rounded to two places, before scaling. The maximum
                ' and the alert are printed unrounded.
                vlValorLimiteMaximo = funArredondarPerc(CDbl(vlValorLimiteMaximo), 2)

                subXLSImprimeCelula(CDec(vlValorLimiteMaximo / glfValor), glfLinhaXLS, 5, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)
                supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 5, XL_BORDAEXTERNA.xlTopoFino, 2, 0, XL_BORDAINTERNA.xlBordaFina, 2, 0)
                supXLSPulaLinha(1, glfLinhaXLS)

                ' Columns 1 and 2 stay narrow and column 3 takes the label text. Sub-line labels
                ' start in column 2, so column 1 works as their indent. Columns 4 and 5 hold the
                ' amounts.
                For glfAjusteXLS = 1 To 5
                    If glfAjusteXLS = 1 Or glfAjusteXLS = 2 Then
                        supXLSAjustaColuna(glfAjusteXLS, 1)
                    ElseIf glfAjusteXLS = 3 Then
                        supXLSAjustaColuna(glfAjusteXLS, 50)
                    ElseIf glfAjusteXLS = 4 Then
                        supXLSAjustaColuna(glfAjusteXLS, 14)
                    Else
                        supXLSAjustaColuna(glfAjusteXLS, 14)
                    End If
                Next

                ' The alert percentage is 90% of the maximum kept in vlVariavel5, computed as
                ' Double for the label. Example: 60 gives 54.
                subXLSImprimeCelula("LIMITE DE ALERTA (inciso II do § 1º do art.59 da LRF) - " & CDbl(vlVariavel5) * 0.9 & "%", glfLinhaXLS, 1, "E", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)

                ' The alert value is 90% of vlVariavel4, which is already scaled. Example: 1500
                ' gives 1350.
                subXLSImprimeCelula(CDec(((vlVariavel4 * 90) / 100)), glfLinhaXLS, 5, "D", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", glfMascaraXLS, "", False, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 4, glfLinhaXLS, 5) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)

                supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 5, XL_BORDAEXTERNA.xlTopoFino, 2, 0, XL_BORDAINTERNA.xlBordaFina, 2, 0)
                supXLSPulaLinha(1, glfLinhaXLS)

                For glfAjusteXLS = 1 To 5
                    If glfAjusteXLS = 1 Or glfAjusteXLS = 2 Then
                        supXLSAjustaColuna(glfAjusteXLS, 1)
                    ElseIf glfAjusteXLS = 3 Then
                        supXLSAjustaColuna(glfAjusteXLS, 50)
                    ElseIf glfAjusteXLS = 4 Then
                        supXLSAjustaColuna(glfAjusteXLS, 14)
                    Else
                        supXLSAjustaColuna(glfAjusteXLS, 14)
                    End If
                Next

                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)
                ' The footer cell is locked, and the merge below forces it as a title.
                subXLSImprimeCelula(modImpressaoRelatorios.ObterInformacoesRodape(), glfLinhaXLS, 1, "J", glfFonteXLS, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", True, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5, 0, True) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)
                supXLSPulaLinha(1, glfLinhaXLS)

                ' The justification is written after the footer and before the closing note,
                ' continuing from the current glfLinhaXLS.
                ImprimeJustificativa()

                Dim fonteTexto As Short
                ' The closing note uses font size 6 for the prior-year sheet type and 7 otherwise.
                If vlTipoPlanilha = TipoPlanilhaEnu.RGF_ExercicioAnterior Then
                    fonteTexto = 6
                Else
                    fonteTexto = 7
                End If

                ' The note is one text split across several rows, each merged over columns 1 to 5.
                ' The pieces must stay in this order.
                subXLSImprimeCelula("Nota: Durante o exercício, somente as despesas liquidadas são consideradas executadas. No encerramento do exercício, as despesas não liquidadas", glfLinhaXLS, 1, "E", fonteTexto, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)
                supXLSPulaLinha(1, glfLinhaXLS)

                subXLSImprimeCelula("inscritas em restos a pagar não processados são também consideradas executadas. Dessa forma, para maior transparência, as despesas executadas", glfLinhaXLS, 1, "E", fonteTexto, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)
                supXLSPulaLinha(1, glfLinhaXLS)

                subXLSImprimeCelula("estão segregadas em:", glfLinhaXLS, 1, "E", fonteTexto, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)
                supXLSPulaLinha(1, glfLinhaXLS)

                subXLSImprimeCelula("    a) Despesas liquidadas, consideradas aquelas em que houve a entrega do material ou serviço nos termos do art. 63 da Lei 4.320/64;", glfLinhaXLS, 1, "E", fonteTexto, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)
                supXLSPulaLinha(1, glfLinhaXLS)

                subXLSImprimeCelula("    b) Despesas empenhadas mas não liquidadas, inscritas em Restos a Pagar não processados, consideradas liquidadas no encerramento do", glfLinhaXLS, 1, "E", fonteTexto, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)
                supXLSPulaLinha(1, glfLinhaXLS)

                subXLSImprimeCelula("       exercício, por força inciso II do art. 35 da Lei 4.320/64.", glfLinhaXLS, 1, "E", fonteTexto, XL_ESTILO.Normal, "", enuIndiceCores.Branco, enuIndiceCores.Branco, "", 0, "", False, 0, "")
                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 5) 'Private Sub supXLSAgrupaCelulas(vnLinhaInicial As Integer, vnColunaInicial As Integer, vnLinhaFinal As Integer, vnColunaFinal As Integer, Optional pnAlinHori As XL_ALINHORI = xlAlinHoriCentral, Optional pnForceTitulo As Boolean = False)

                supXLSPulaLinha(1, glfLinhaXLS)

                ImprimeComentarioFinal()

                'Private Sub supXLSAjustaPagina(vnMargemEsquerda As Double,  vnMargemDireita As Double,  vnMargemSuperior As Double,  vnMargemInferior As Double,  vnMargemCabecSuperior As Double, vnMargemCabecInferior As Double, vnOrientacao As Integer, vnEscalaPerc As Integer)
                supXLSAjustaPagina(glbnrMargemEsquerda + 1, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 0)

                'Private Sub supXLSFinalizaRelatorio(pnQuebraPagina As Integer, pcArquivoGrafico As String, pcNmPlanilha As String, pnVersao3 As Boolean, Optional pnTituloParaImpressao As Boolean = False, Optional pnComprimir As Boolean = False) 'glbModoHH = 0 (MM)
                supXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)
                ' Reached only when every step above succeeded.
                Screen6.MousePointer() = MousePointerConstants.vbDefault
            End If
        End If

    End Sub

#End Region

End Class
