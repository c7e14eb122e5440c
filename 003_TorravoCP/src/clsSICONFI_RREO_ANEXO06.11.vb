' Builds the spreadsheet form of the primary-result statement. It writes a title block, then the
' current revenue lines (tax, contribution, patrimonial, transfer and other), hands off to the
' capital revenue, expense and total routines, and ends with the primary result, prior-year
' balances, the fiscal target and the closing texts. ImprimeXLS is the only method here. It reads
' and writes shared glf and glb fields, and it walks snfReceita, snfReceitaII and
' snfPrevidenciaria, which it never opens, so they must already be open on entry. Each printed
' line follows one pattern: zero glfVlPrevista, glfVlBimestre, glfVlPeriodo and glfVlAnterior,
' scan recordsets to EOF adding or subtracting matching rows, call ImprimeDetalheXLS, then
' MoveFirst so the next line scans from the top. Ad hoc queries land in glbSnapShot, and any
' failed setup or query step stops further output because the remaining work sits only in Else
' branches.
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports VBLibrary
Imports VBLibrary.clsError


Partial Public Class clsSICONFI_RREO_ANEXO06
    
    ''' <summary>
    ''' Writes the whole report in one pass. glfLinhaXLS is the shared cursor row: subXLSPulaLinha
    ''' advances it, and every print, merge and border call uses it, so the order of statements
    ''' below is the order of rows on the sheet. Nothing is returned, and no error is raised to the
    ''' caller when a query fails; output simply stops at that point.
    ''' </summary>
    Private Sub ImprimeXLS()
        
        ' Running sum of the previous-year amounts returned by the FPM, ICMS and Convênios
        ' queries, kept as a negative number because each result is subtracted from it. It is read
        ' only once, to add those amounts back into the prior-year column of Outras Transferências
        ' Correntes.
        Dim curDeducoesFundeb As Decimal
        
        curDeducoesFundeb = 0
        
        ' Layout tag string given to the publishing and XLS initialisation calls. It is built in
        ' steps and then replaced by the return value of fugPublicaTB before either of those calls
        ' sees it.
        Dim strFundeb As String
        strFundeb = ""
        
        Dim dtInicialMes As DateTime
        ' First day of the starting month. The text is built as day 01, glfDtMesInicial and
        ' glbExercicio joined by slashes, then converted with CDate6. It becomes the start date
        ' passed to fugPublicaTB.
        dtInicialMes = VB6Methods.CDate6("01" & "/" & glfDtMesInicial & "/" & glbExercicio)
        
        ' These are class-level fields that keep their values from a previous run, so all
        ' accumulators, grand totals and page-break helpers are zeroed here. Without this, a stale
        ' glfVlTotalNaoProcAtu, for example, would carry into the primary result row.
        glfVlPrevista = 0
        glfVlBimestre = 0
        glfVlPeriodo = 0
        glfVlAnterior = 0
        glfVlTotalReceitaPrevista = 0
        glfVlTotalReceitaBimestre = 0
        glfVlTotalReceitaPeriodo = 0
        glfVlTotalReceitaAnterior = 0
        glfVlTotalNaoProcAtu = 0
        glfVlTotalNaoProcAnt = 0
        glfVlTotalDespesaOrcada = 0
        glfVlTotalDespesaBimestre = 0
        glfVlTotalDespesaPeriodo = 0
        glfVlTotalDespesaAnterior = 0
        glfLinhaAtualXLS = 0
        glfLinhaProxXLS = 0
        glfVlNaoProcAtu = 0
        glfVlNaoProcAnt = 0
        ' glfFonteXLS is passed with nearly every body cell below, so changing it here changes all
        ' of them at once.
        glfFonteXLS = 8
        
        Dim dtDataFinal As Date
        ' Result of fugRetornaUltimoDiaMes for the first day of the final month. Together with
        ' dtInicialMes it gives fugPublicaTB the two ends of the reporting range.
        dtDataFinal = fugRetornaUltimoDiaMes("01" & "/" & glfDtMesFinal & "/" & glbExercicio)
        
        ' A final month of 12 selects ORIENT:2 instead of ORIENT:1. The same month test repeats
        ' throughout the body, where December widens the sheet from 7 to 9 columns, so the tag and
        ' the column counts must change together.
        If Val(glfDtMesFinal) = 12 Then
            strFundeb = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00>" & _
                        "<CS:00,00><CI:00,00><ORIENT:2><REPETE:08>"
        Else
            strFundeb = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00>" & _
                        "<CS:00,00><CI:00,00><ORIENT:1><REPETE:08>"
        End If
        ' The right-hand page header holds page-number, date and time placeholders plus a per-page
        ' printing marker. Chr(13) splits it into two header lines.
        strFundeb = strFundeb & "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" _
                    & Chr(13) & "<@Data@> <@Hora@>><IMPRESSAOPORPAGINA>"
        
        ' fugPublicaTB receives the tag string, the exercise year, the fixed arguments 4, 5 and 6,
        ' the start and end dates and glfCdUG. Its return value replaces strFundeb for every later
        ' use.
        strFundeb = fugPublicaTB(strFundeb, CInt(glbExercicio), 4, 5, 6, dtInicialMes, dtDataFinal, glfCdUG)
    
        ' Nothing is printed unless FugPublicarAssinantesRelatorio returns True for this report,
        ' unit and XLS output type. It receives strFundeb, and the same variable then goes on to
        ' supXLSInicializaRelatorio.
        If FugPublicarAssinantesRelatorio(glfCdRelatorio, glfCdUG, enuTipoSaidaRelatorio.xls, strFundeb) = True Then
            
            ' The Then branch is empty, so a failed initialisation leaves the method without
            ' writing a single cell.
            If Not supXLSInicializaRelatorio(glfCdRelatorio, strFundeb, False) Then
            Else
                
                ' A new clsXLSTrataEventos instance is registered through supXLSTratadorEventos
                ' before any cell is written.
                supXLSTratadorEventos(New clsXLSTrataEventos)
                
                ' Output starts at sheet row 2. Each title row below is printed, merged across the
                ' full width and followed by a one-row advance.
                glfLinhaXLS = 2
                subXLSImprimeCelula(glbGenericas.NomeCliente & "-" & glbUFPrefeitura, glfLinhaXLS, 1, "C", 0, XL_ESTILO.xlNaoUsaEstilo)
                ' The merge runs to column 9 in December and to column 7 otherwise, matching the
                ' wider layout chosen by ORIENT:2. Every full-width merge in the method uses this
                ' same choice.
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, If(Val(glfDtMesFinal) = 12, 9, 7))
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSImprimeCelula("Relatório Resumido da Execução Orçamentária", glfLinhaXLS, 1, "C", 0, XL_ESTILO.xlNaoUsaEstilo)
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, If(Val(glfDtMesFinal) = 12, 9, 7))
                subXLSPulaLinha(1, glfLinhaXLS)
                ' Only this title row uses the bold style. The other title rows pass the no-style
                ' option.
                subXLSImprimeCelula("Demonstrativo do Resultado Primário", glfLinhaXLS, 1, "C", 0, XL_ESTILO.xlNegrito)
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, If(Val(glfDtMesFinal) = 12, 9, 7))
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSImprimeCelula("Orçamentos Fiscal e da Seguridade Social", glfLinhaXLS, 1, "C", 0, XL_ESTILO.xlNaoUsaEstilo)
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, If(Val(glfDtMesFinal) = 12, 9, 7))
                subXLSPulaLinha(1, glfLinhaXLS)
                ' When the start and end months are equal, the label is one month name and the
                ' year. Otherwise it runs from January to the final month, followed by the year
                ' and a two-month span that ends at the final month.
                If glfDtMesInicial = glfDtMesFinal Then
                    ' The printed year comes from glbDtMovimento, not glbExercicio. Both must
                    ' agree for the label to match the dates sent to fugPublicaTB.
                    subXLSImprimeCelula(Trim(funMesExtenso(CShort(Val(glfDtMesFinal)))) & " " & Year(glbDtMovimento), glfLinhaXLS, 1, "C", 0, XL_ESTILO.xlNaoUsaEstilo)
                Else
                    subXLSImprimeCelula(Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(CShort(Val(glfDtMesFinal)))) & " " & Year(glbDtMovimento) & "/Bimestre " & Trim(funMesExtenso(CShort(Val(glfDtMesFinal - 1)))) & "-" & Trim(funMesExtenso(CShort(Val(glfDtMesFinal)))), glfLinhaXLS, 1, "C", 0, XL_ESTILO.xlNaoUsaEstilo)
                End If
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, If(Val(glfDtMesFinal) = 12, 9, 7))
                ' A two-row advance leaves one blank row between the period label and the annex
                ' caption.
                subXLSPulaLinha(2, glfLinhaXLS)
                ' The caption spans up to column 8 in December or column 6 otherwise. This leaves
                ' the last column free for the unit-of-measure label on the same row.
                subXLSImprimeCelula("RREO - ANEXO VI(LRF, art. 53, inciso III)", glfLinhaXLS, 1, "E", glfFonteXLS)
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, If(Val(glfDtMesFinal) = 12, 8, 6))
                ' The label follows glfChkMilharesValue, while the amounts are scaled by dividing
                ' by glfMilhares. The label and that divisor must therefore describe the same
                ' unit.
                If glfChkMilharesValue = 1 Then
                    subXLSImprimeCelula("R$ Milhares", glfLinhaXLS, If(Val(glfDtMesFinal) = 12, 9, 7), "D", glfFonteXLS)
                Else
                    ' Unlike the thousands branch, this label goes to column 9 only when the month
                    ' is 12 and the movement year is 2007 or later. Every other case places it in
                    ' column 7.
                    subXLSImprimeCelula("R$ 1,00", glfLinhaXLS, If(Val(glfDtMesFinal) = 12 And Year(glbDtMovimento) >= 2007, 9, 7), "D", glfFonteXLS)
                End If
                
                'Inserindo Milhares
                subXLSPulaLinha(1, glfLinhaXLS)
                'Receita
                glfReceitaDespesa = 1
                
                ' glfReceitaDespesa is set to 1 just before this call, so the header sees revenue
                ' mode. It is switched to 2 only before the expense section.
                ImprimeCabecalhoXLS()
                
                ' Grand total, first pass: rows with Nivel1 = 1 and Nivel2 = 0 are summed from
                ' snfReceita, then from snfReceitaII. A null amount counts as zero through the
                ' IsNull check.
                Do While Not snfReceita.EOF
                    If snfReceita("Nivel1").Value = 1 And snfReceita("Nivel2").Value = 0 Then
                        glfVlPrevista = glfVlPrevista + If(IsNull(snfReceita("vlPrevista").Value) = True, 0, snfReceita("vlPrevista").Value)
                        glfVlBimestre = glfVlBimestre + If(IsNull(snfReceita("vlArrecadadaBim").Value) = True, 0, snfReceita("vlArrecadadaBim").Value)
                        glfVlPeriodo = glfVlPeriodo + If(IsNull(snfReceita("vlArrecadadaPeriodo").Value) = True, 0, snfReceita("vlArrecadadaPeriodo").Value)
                        glfVlAnterior = glfVlAnterior + If(IsNull(snfReceita("vlarrecadadaant").Value) = True, 0, snfReceita("vlarrecadadaant").Value)
                    End If
                    snfReceita.MoveNext()
                Loop
                ' Each scan leaves the cursor at EOF, so it is moved back for the next line. The
                ' RecordCount guard skips MoveFirst when the recordset has no row to move to.
                If snfReceita.RecordCount <> 0 Then
                    snfReceita.MoveFirst()
                End If
                Do While Not snfReceitaII.EOF
                    If snfReceitaII("Nivel1").Value = 1 And snfReceitaII("Nivel2").Value = 0 Then
                        glfVlPrevista = glfVlPrevista + If(IsNull(snfReceitaII("vlPrevista").Value) = True, 0, snfReceitaII("vlPrevista").Value)
                        glfVlBimestre = glfVlBimestre + If(IsNull(snfReceitaII("vlArrecadadaBim").Value) = True, 0, snfReceitaII("vlArrecadadaBim").Value)
                        glfVlPeriodo = glfVlPeriodo + If(IsNull(snfReceitaII("vlArrecadadaPeriodo").Value) = True, 0, snfReceitaII("vlArrecadadaPeriodo").Value)
                        glfVlAnterior = glfVlAnterior + If(IsNull(snfReceitaII("vlarrecadadaant").Value) = True, 0, snfReceitaII("vlarrecadadaant").Value)
                    End If
                    snfReceitaII.MoveNext()
                Loop
                If snfReceitaII.RecordCount <> 0 Then
                    snfReceitaII.MoveFirst()
                End If
                ' The combined level-0 sums become the revenue grand totals. The primary result
                ' row near the end reuses them.
                glfVlTotalReceitaPrevista = glfVlPrevista
                glfVlTotalReceitaBimestre = glfVlBimestre
                glfVlTotalReceitaPeriodo = glfVlPeriodo
                glfVlTotalReceitaAnterior = glfVlAnterior
            
                glfVlPrevista = 0
                glfVlBimestre = 0
                glfVlPeriodo = 0
                glfVlAnterior = 0
                ' The four application amounts held in the Aplic fields are removed from the
                ' totals. Example: 1,000 from snfReceita plus 200 from snfReceitaII gives 1,200;
                ' with glfVlPrevistaAplic at 50, the forecast total printed is 1,150.
                glfVlTotalReceitaPrevista = glfVlTotalReceitaPrevista - glfVlPrevistaAplic
                glfVlTotalReceitaBimestre = glfVlTotalReceitaBimestre - glfVlBimestreAplic
                glfVlTotalReceitaPeriodo = glfVlTotalReceitaPeriodo - glfVlPeriodoAplic
                glfVlTotalReceitaAnterior = glfVlTotalReceitaAnterior - glfVlAnteriorAplic

                subXLSImprimeCelula("RECEITAS PRIMÁRIAS CORRENTES(I)", glfLinhaXLS, 1, "E", glfFonteXLS)
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)
                ' Columns 4 to 7 receive the forecast, bimester, period and prior amounts. Each is
                ' divided by glfMilhares and formatted with glfMascaraXLS.
                subXLSImprimeCelula(glfVlTotalReceitaPrevista / glfMilhares, glfLinhaXLS, 4, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                subXLSImprimeCelula(glfVlTotalReceitaBimestre / glfMilhares, glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                subXLSImprimeCelula(glfVlTotalReceitaPeriodo / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                subXLSImprimeCelula(glfVlTotalReceitaAnterior / glfMilhares, glfLinhaXLS, 7, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                subXLSPulaLinha(1, glfLinhaXLS)
                ' After the advance, the total sits on glfLinhaXLS - 1, so the border call targets
                ' one row up. It covers columns 3 to 7 with no outer border.
                subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 7, XL_BORDAEXTERNA.xlBordaExternaNenhuma, 0)
                
                ' The accumulators are zeroed again before the tax block. This reset at the top of
                ' each line is what keeps one line's sums out of the next.
                glfVlPrevista = 0
                glfVlBimestre = 0
                glfVlPeriodo = 0
                glfVlAnterior = 0
                'Adicionadas as Receitas tributarias
                subXLSImprimeCelula("RECEITA TRIBUTÁRIA", glfLinhaXLS, 2, "E", glfFonteXLS)
                subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)
                ' Tax revenue heading: the Nivel2 = 1 rows of both revenue recordsets are summed,
                ' and ImprimeDetalheXLS is called with the result.
                Do While Not snfReceita.EOF
                    If snfReceita("Nivel1").Value = 1 And snfReceita("Nivel2").Value = 1 Then
                        glfVlPrevista = glfVlPrevista + If(IsNull(snfReceita("vlPrevista").Value) = True, 0, snfReceita("vlPrevista").Value)
                        glfVlBimestre = glfVlBimestre + If(IsNull(snfReceita("vlArrecadadaBim").Value) = True, 0, snfReceita("vlArrecadadaBim").Value)
                        glfVlPeriodo = glfVlPeriodo + If(IsNull(snfReceita("vlArrecadadaPeriodo").Value) = True, 0, snfReceita("vlArrecadadaPeriodo").Value)
                        glfVlAnterior = glfVlAnterior + If(IsNull(snfReceita("vlarrecadadaant").Value) = True, 0, snfReceita("vlarrecadadaant").Value)
                    End If
                    snfReceita.MoveNext()
                Loop
                If snfReceita.RecordCount <> 0 Then
                    snfReceita.MoveFirst()
                End If
                Do While Not snfReceitaII.EOF
                    If snfReceitaII("Nivel1").Value = 1 And snfReceitaII("Nivel2").Value = 1 Then
                        glfVlPrevista = glfVlPrevista + If(IsNull(snfReceitaII("vlPrevista").Value) = True, 0, snfReceitaII("vlPrevista").Value)
                        glfVlBimestre = glfVlBimestre + If(IsNull(snfReceitaII("vlArrecadadaBim").Value) = True, 0, snfReceitaII("vlArrecadadaBim").Value)
                        glfVlPeriodo = glfVlPeriodo + If(IsNull(snfReceitaII("vlArrecadadaPeriodo").Value) = True, 0, snfReceitaII("vlArrecadadaPeriodo").Value)
                        glfVlAnterior = glfVlAnterior + If(IsNull(snfReceitaII("vlarrecadadaant").Value) = True, 0, snfReceitaII("vlarrecadadaant").Value)
                    End If
                    snfReceitaII.MoveNext()
                Loop
                If snfReceitaII.RecordCount <> 0 Then
                    snfReceitaII.MoveFirst()
                End If

                ImprimeDetalheXLS()
                
                ' glfNivel1, glfNivel2 and glfCalculaIRRF are set before CalculaAnaliticas. The
                ' IPTU, ISS, ITBI and IRRF lines then read snfOutras by cdConta. In this block the
                ' flag is -1; the transfer block later sets it to 0.
                glfNivel1 = 1
                glfNivel2 = 1
                glfCalculaIRRF = -1
                CalculaAnaliticas()
                glfVlPrevista = 0
                glfVlBimestre = 0
                glfVlPeriodo = 0
                glfVlAnterior = 0
                subXLSImprimeCelula("IPTU", glfLinhaXLS, 3, "E", glfFonteXLS)
                ' IPTU takes the snfOutras rows with cdConta 1. The ISS, ITBI and IRRF lines below
                ' repeat the same scan with cdConta 3, 2 and 4.
                Do While Not snfOutras.EOF
                    If snfOutras("cdConta").Value = 1 Then
                        glfVlPrevista = glfVlPrevista + If(IsNull(snfOutras("vlPrevista").Value) = True, 0, snfOutras("vlPrevista").Value)
                        glfVlBimestre = glfVlBimestre + If(IsNull(snfOutras("vlArrecadadaBim").Value) = True, 0, snfOutras("vlArrecadadaBim").Value)
                        glfVlPeriodo = glfVlPeriodo + If(IsNull(snfOutras("vlArrecadadaPeriodo").Value) = True, 0, snfOutras("vlArrecadadaPeriodo").Value)
                        glfVlAnterior = glfVlAnterior + If(IsNull(snfOutras("vlarrecadadaant").Value) = True, 0, snfOutras("vlarrecadadaant").Value)
                    End If
                    snfOutras.MoveNext()
                    
                Loop
                ' Here the row is printed before the rewind, while ITBI and IRRF rewind first. In
                ' both orders the cursor is back at the first row before the next scan starts.
                ImprimeDetalheXLS()
                If snfOutras.RecordCount > 0 Then
                    snfOutras.MoveFirst()
                End If
                glfVlPrevista = 0
                glfVlBimestre = 0
                glfVlPeriodo = 0
                glfVlAnterior = 0
                subXLSImprimeCelula("ISS", glfLinhaXLS, 3, "E", glfFonteXLS)
                Do While Not snfOutras.EOF
                    If snfOutras("cdConta").Value = 3 Then
                        glfVlPrevista = glfVlPrevista + If(IsNull(snfOutras("vlPrevista").Value) = True, 0, snfOutras("vlPrevista").Value)
                        glfVlBimestre = glfVlBimestre + If(IsNull(snfOutras("vlArrecadadaBim").Value) = True, 0, snfOutras("vlArrecadadaBim").Value)
                        glfVlPeriodo = glfVlPeriodo + If(IsNull(snfOutras("vlArrecadadaPeriodo").Value) = True, 0, snfOutras("vlArrecadadaPeriodo").Value)
                        glfVlAnterior = glfVlAnterior + If(IsNull(snfOutras("vlarrecadadaant").Value) = True, 0, snfOutras("vlarrecadadaant").Value)
                    End If
                    snfOutras.MoveNext()
                    
                Loop
                ImprimeDetalheXLS()
                If snfOutras.RecordCount > 0 Then
                    snfOutras.MoveFirst()
                End If
                glfVlPrevista = 0
                glfVlBimestre = 0
                glfVlPeriodo = 0
                glfVlAnterior = 0
                subXLSImprimeCelula("ITBI", glfLinhaXLS, 3, "E", glfFonteXLS)
                Do While Not snfOutras.EOF
                    If snfOutras("cdConta").Value = 2 Then
                        glfVlPrevista = glfVlPrevista + If(IsNull(snfOutras("vlPrevista").Value) = True, 0, snfOutras("vlPrevista").Value)
                        glfVlBimestre = glfVlBimestre + If(IsNull(snfOutras("vlArrecadadaBim").Value) = True, 0, snfOutras("vlArrecadadaBim").Value)
                        glfVlPeriodo = glfVlPeriodo + If(IsNull(snfOutras("vlArrecadadaPeriodo").Value) = True, 0, snfOutras("vlArrecadadaPeriodo").Value)
                        glfVlAnterior = glfVlAnterior + If(IsNull(snfOutras("vlarrecadadaant").Value) = True, 0, snfOutras("vlarrecadadaant").Value)
                    End If
                    snfOutras.MoveNext()
                    
                Loop
                If snfOutras.RecordCount > 0 Then
                    snfOutras.MoveFirst()
                End If
                ImprimeDetalheXLS()
                
                glfVlPrevista = 0
                glfVlBimestre = 0
                glfVlPeriodo = 0
                glfVlAnterior = 0
                subXLSImprimeCelula("IRRF", glfLinhaXLS, 3, "E", glfFonteXLS)
                Do While Not snfOutras.EOF
                    If snfOutras("cdConta").Value = 4 Then
                        glfVlPrevista = glfVlPrevista + If(IsNull(snfOutras("vlPrevista").Value) = True, 0, snfOutras("vlPrevista").Value)
                        glfVlBimestre = glfVlBimestre + If(IsNull(snfOutras("vlArrecadadaBim").Value) = True, 0, snfOutras("vlArrecadadaBim").Value)
                        glfVlPeriodo = glfVlPeriodo + If(IsNull(snfOutras("vlArrecadadaPeriodo").Value) = True, 0, snfOutras("vlArrecadadaPeriodo").Value)
                        glfVlAnterior = glfVlAnterior + If(IsNull(snfOutras("vlarrecadadaant").Value) = True, 0, snfOutras("vlarrecadadaant").Value)
                    End If
                    snfOutras.MoveNext()
                Loop
                If snfOutras.RecordCount > 0 Then
                    snfOutras.MoveFirst()
                End If
                ImprimeDetalheXLS()
                
                glfVlPrevista = 0
                glfVlBimestre = 0
                glfVlPeriodo = 0
                glfVlAnterior = 0
                ' This line is derived: the Nivel2 = 1 tax total from both revenue recordsets,
                ' minus every snfOutras row whatever its cdConta. Example: a tax total of 900 with
                ' snfOutras rows of 300, 200, 100 and 50 leaves 250.
                subXLSImprimeCelula("Outras Receitas Tributárias", glfLinhaXLS, 3, "E", glfFonteXLS)
                ' These scans rely on the rewinds done after the tax heading. No MoveFirst runs
                ' between them; both revenue recordsets are rewound only after the line is
                ' printed.
                Do While Not snfReceita.EOF
                    If snfReceita("Nivel1").Value = 1 And snfReceita("Nivel2").Value = 1 Then
                        glfVlPrevista = glfVlPrevista + If(IsNull(snfReceita("vlPrevista").Value) = True, 0, snfReceita("vlPrevista").Value)
                        glfVlBimestre = glfVlBimestre + If(IsNull(snfReceita("vlArrecadadaBim").Value) = True, 0, snfReceita("vlArrecadadaBim").Value)
                        glfVlPeriodo = glfVlPeriodo + If(IsNull(snfReceita("vlArrecadadaPeriodo").Value) = True, 0, snfReceita("vlArrecadadaPeriodo").Value)
                        glfVlAnterior = glfVlAnterior + If(IsNull(snfReceita("vlarrecadadaant").Value) = True, 0, snfReceita("vlarrecadadaant").Value)
                    End If
                    snfReceita.MoveNext()
                Loop
                Do While Not snfReceitaII.EOF
                    If snfReceitaII("Nivel1").Value = 1 And snfReceitaII("Nivel2").Value = 1 Then
                        glfVlPrevista = glfVlPrevista + If(IsNull(snfReceitaII("vlPrevista").Value) = True, 0, snfReceitaII("vlPrevista").Value)
                        glfVlBimestre = glfVlBimestre + If(IsNull(snfReceitaII("vlArrecadadaBim").Value) = True, 0, snfReceitaII("vlArrecadadaBim").Value)
                        glfVlPeriodo = glfVlPeriodo + If(IsNull(snfReceitaII("vlArrecadadaPeriodo").Value) = True, 0, snfReceitaII("vlArrecadadaPeriodo").Value)
                        glfVlAnterior = glfVlAnterior + If(IsNull(snfReceitaII("vlarrecadadaant").Value) = True, 0, snfReceitaII("vlarrecadadaant").Value)
                    End If
                    snfReceitaII.MoveNext()
                Loop
                ' snfOutras was rewound after the IRRF line, so this subtraction walks all of its
                ' rows.
                Do While Not snfOutras.EOF
                    glfVlPrevista = glfVlPrevista - If(IsNull(snfOutras("vlPrevista").Value) = True, 0, snfOutras("vlPrevista").Value)
                    glfVlBimestre = glfVlBimestre - If(IsNull(snfOutras("vlArrecadadaBim").Value) = True, 0, snfOutras("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo - If(IsNull(snfOutras("vlArrecadadaPeriodo").Value) = True, 0, snfOutras("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior - If(IsNull(snfOutras("vlarrecadadaant").Value) = True, 0, snfOutras("vlarrecadadaant").Value)
                    snfOutras.MoveNext()
                Loop
                ' The line is printed while snfOutras sits at EOF. The recordset is closed below
                ' instead of rewound.
                ImprimeDetalheXLS()
                
                If snfReceita.RecordCount <> 0 Then
                    snfReceita.MoveFirst()
                End If
                If snfReceitaII.RecordCount <> 0 Then
                    snfReceitaII.MoveFirst()
                End If
                ' snfOutras is closed at the end of the tax block. It is next read only after the
                ' second CalculaAnaliticas call, so any new use of it in between would find it
                ' closed.
                snfOutras.Close()
                
                'Receita de Contribuição
                glfVlPrevista = 0
                glfVlBimestre = 0
                glfVlPeriodo = 0
                glfVlAnterior = 0
                ' Contribution revenue sums the Nivel2 = 2 rows of both revenue recordsets. Each
                ' recordset is rewound right after its own scan.
                subXLSImprimeCelula("Receita de Contribuição", glfLinhaXLS, 2, "E", glfFonteXLS)
                subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)
                Do While Not snfReceita.EOF
                    If snfReceita("Nivel1").Value = 1 And snfReceita("Nivel2").Value = 2 Then
                        glfVlPrevista = glfVlPrevista + If(IsNull(snfReceita("vlPrevista").Value) = True, 0, snfReceita("vlPrevista").Value)
                        glfVlBimestre = glfVlBimestre + If(IsNull(snfReceita("vlArrecadadaBim").Value) = True, 0, snfReceita("vlArrecadadaBim").Value)
                        glfVlPeriodo = glfVlPeriodo + If(IsNull(snfReceita("vlArrecadadaPeriodo").Value) = True, 0, snfReceita("vlArrecadadaPeriodo").Value)
                        glfVlAnterior = glfVlAnterior + If(IsNull(snfReceita("vlarrecadadaant").Value) = True, 0, snfReceita("vlarrecadadaant").Value)
                    End If
                    snfReceita.MoveNext()
                Loop
                If snfReceita.RecordCount <> 0 Then
                    snfReceita.MoveFirst()
                End If
                Do While Not snfReceitaII.EOF
                    If snfReceitaII("Nivel1").Value = 1 And snfReceitaII("Nivel2").Value = 2 Then
                        glfVlPrevista = glfVlPrevista + If(IsNull(snfReceitaII("vlPrevista").Value) = True, 0, snfReceitaII("vlPrevista").Value)
                        glfVlBimestre = glfVlBimestre + If(IsNull(snfReceitaII("vlArrecadadaBim").Value) = True, 0, snfReceitaII("vlArrecadadaBim").Value)
                        glfVlPeriodo = glfVlPeriodo + If(IsNull(snfReceitaII("vlArrecadadaPeriodo").Value) = True, 0, snfReceitaII("vlArrecadadaPeriodo").Value)
                        glfVlAnterior = glfVlAnterior + If(IsNull(snfReceitaII("vlarrecadadaant").Value) = True, 0, snfReceitaII("vlarrecadadaant").Value)
                    End If
                    snfReceitaII.MoveNext()
                Loop
                If snfReceitaII.RecordCount <> 0 Then
                    snfReceitaII.MoveFirst()
                End If
                ImprimeDetalheXLS()
                
                'Receita Previdenciária
                glfVlPrevista = 0
                glfVlBimestre = 0
                glfVlPeriodo = 0
                glfVlAnterior = 0
                ' Social security revenue sums every row of snfPrevidenciaria with no level
                ' filter. Its forecast column is named Prevista rather than vlPrevista.
                subXLSImprimeCelula("Receita Previdenciária", glfLinhaXLS, 3, "E", glfFonteXLS)
                Do While Not snfPrevidenciaria.EOF
                    glfVlPrevista = glfVlPrevista + If(IsNull(snfPrevidenciaria("Prevista").Value) = True, 0, snfPrevidenciaria("Prevista").Value)
                    glfVlBimestre = glfVlBimestre + If(IsNull(snfPrevidenciaria("vlArrecadadaBim").Value) = True, 0, snfPrevidenciaria("vlArrecadadaBim").Value)
                    glfVlPeriodo = glfVlPeriodo + If(IsNull(snfPrevidenciaria("vlArrecadadaPeriodo").Value) = True, 0, snfPrevidenciaria("vlArrecadadaPeriodo").Value)
                    glfVlAnterior = glfVlAnterior + If(IsNull(snfPrevidenciaria("vlarrecadadaant").Value) = True, 0, snfPrevidenciaria("vlarrecadadaant").Value)
                    snfPrevidenciaria.MoveNext()
                Loop
                If snfPrevidenciaria.RecordCount <> 0 Then
                    snfPrevidenciaria.MoveFirst()
                End If
                ImprimeDetalheXLS()
                    
                'Outras Contribuições
                glfVlPrevista = 0
                glfVlBimestre = 0
                glfVlPeriodo = 0
                glfVlAnterior = 0
                ' Outras Contribuições recomputes the Nivel2 = 2 total, then subtracts the social
                ' security rows from it.
                subXLSImprimeCelula("Outras Contribuições", glfLinhaXLS, 3, "E", glfFonteXLS)
                Do While Not snfReceita.EOF
                    If snfReceita("Nivel1").Value = 1 And snfReceita("Nivel2").Value = 2 Then
                        glfVlPrevista = glfVlPrevista + If(IsNull(snfReceita("vlPrevista").Value) = True, 0, snfReceita("vlPrevista").Value)
                        glfVlBimestre = glfVlBimestre + If(IsNull(snfReceita("vlArrecadadaBim").Value) = True, 0, snfReceita("vlArrecadadaBim").Value)
                        glfVlPeriodo = glfVlPeriodo + If(IsNull(snfReceita("vlArrecadadaPeriodo").Value) = True, 0, snfReceita("vlArrecadadaPeriodo").Value)
                        glfVlAnterior = glfVlAnterior + If(IsNull(snfReceita("vlarrecadadaant").Value) = True, 0, snfReceita("vlarrecadadaant").Value)
                    End If
                    snfReceita.MoveNext()
                Loop
                If snfReceita.RecordCount <> 0 Then
                    snfReceita.MoveFirst()
                End If
                Do While Not snfReceitaII.EOF
                    If snfReceitaII("Nivel1").Value = 1 And snfReceitaII("Nivel2").Value = 2 Then
                        glfVlPrevista = glfVlPrevista + If(IsNull(snfReceitaII("vlPrevista").Value) = True, 0, snfReceitaII("vlPrevista").Value)
                        glfVlBimestre = glfVlBimestre + If(IsNull(snfReceitaII("vlArrecadadaBim").Value) = True, 0, snfReceitaII("vlArrecadadaBim").Value)
                        glfVlPeriodo = glfVlPeriodo + If(IsNull(snfReceitaII("vlArrecadadaPeriodo").Value) = True, 0, snfReceitaII("vlArrecadadaPeriodo").Value)
                        glfVlAnterior = glfVlAnterior + If(IsNull(snfReceitaII("vlarrecadadaant").Value) = True, 0, snfReceitaII("vlarrecadadaant").Value)
                    End If
                    snfReceitaII.MoveNext()
                Loop
                If snfReceitaII.RecordCount <> 0 Then
                    snfReceitaII.MoveFirst()
                End If
                ' Each column is reduced only while its running value is non-zero, checked row by
                ' row. Example: a forecast of 40 with social security rows of 40 and 10 ends at 0,
                ' because the test skips the second row. A column that starts at 0 stays 0 instead
                ' of going negative.
                Do While Not snfPrevidenciaria.EOF
                    If glfVlPrevista <> 0 Then
                        glfVlPrevista = glfVlPrevista - If(IsNull(snfPrevidenciaria("Prevista").Value) = True, 0, snfPrevidenciaria("Prevista").Value)
                    End If
                    If glfVlBimestre <> 0 Then
                        glfVlBimestre = glfVlBimestre - If(IsNull(snfPrevidenciaria("vlArrecadadaBim").Value) = True, 0, snfPrevidenciaria("vlArrecadadaBim").Value)
                    End If
                    If glfVlPeriodo <> 0 Then
                        glfVlPeriodo = glfVlPeriodo - If(IsNull(snfPrevidenciaria("vlArrecadadaPeriodo").Value) = True, 0, snfPrevidenciaria("vlArrecadadaPeriodo").Value)
                    End If
                    If glfVlAnterior <> 0 Then
                        glfVlAnterior = glfVlAnterior - If(IsNull(snfPrevidenciaria("vlarrecadadaant").Value) = True, 0, snfPrevidenciaria("vlarrecadadaant").Value)
                    End If
                    snfPrevidenciaria.MoveNext()
                Loop
                If snfPrevidenciaria.RecordCount <> 0 Then
                    snfPrevidenciaria.MoveFirst()
                End If
                ImprimeDetalheXLS()
                
                'Receita Patrimonial Líquida
                glfVlPrevista = 0
                glfVlBimestre = 0
                glfVlPeriodo = 0
                glfVlAnterior = 0
                ' Net patrimonial revenue sums the Nivel2 = 3 rows from both revenue recordsets.
                ' It then removes the same Aplic amounts that were taken out of the grand total.
                subXLSImprimeCelula("Receita Patrimonial Líquida", glfLinhaXLS, 2, "E", glfFonteXLS)
                subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)
                ' No rewind sits between these two scans. Both recordsets are moved back to their
                ' first row only after the net figure is computed.
                Do While Not snfReceita.EOF
                    If snfReceita("Nivel1").Value = 1 And snfReceita("Nivel2").Value = 3 Then
                        glfVlPrevista = glfVlPrevista + If(IsNull(snfReceita("vlPrevista").Value) = True, 0, snfReceita("vlPrevista").Value)
                        glfVlBimestre = glfVlBimestre + If(IsNull(snfReceita("vlArrecadadaBim").Value) = True, 0, snfReceita("vlArrecadadaBim").Value)
                        glfVlPeriodo = glfVlPeriodo + If(IsNull(snfReceita("vlArrecadadaPeriodo").Value) = True, 0, snfReceita("vlArrecadadaPeriodo").Value)
                        glfVlAnterior = glfVlAnterior + If(IsNull(snfReceita("vlarrecadadaant").Value) = True, 0, snfReceita("vlarrecadadaant").Value)
                    End If
                    snfReceita.MoveNext()
                Loop
                Do While Not snfReceitaII.EOF
                    If snfReceitaII("Nivel1").Value = 1 And snfReceitaII("Nivel2").Value = 3 Then
                        glfVlPrevista = glfVlPrevista + If(IsNull(snfReceitaII("vlPrevista").Value) = True, 0, snfReceitaII("vlPrevista").Value)
                        glfVlBimestre = glfVlBimestre + If(IsNull(snfReceitaII("vlArrecadadaBim").Value) = True, 0, snfReceitaII("vlArrecadadaBim").Value)
                        glfVlPeriodo = glfVlPeriodo + If(IsNull(snfReceitaII("vlArrecadadaPeriodo").Value) = True, 0, snfReceitaII("vlArrecadadaPeriodo").Value)
                        glfVlAnterior = glfVlAnterior + If(IsNull(snfReceitaII("vlarrecadadaant").Value) = True, 0, snfReceitaII("vlarrecadadaant").Value)
                    End If
                    snfReceitaII.MoveNext()
                Loop
                glfVlPrevista = glfVlPrevista - glfVlPrevistaAplic
                glfVlBimestre = glfVlBimestre - glfVlBimestreAplic
                glfVlPeriodo = glfVlPeriodo - glfVlPeriodoAplic
                glfVlAnterior = glfVlAnterior - glfVlAnteriorAplic
                If snfReceita.RecordCount <> 0 Then
                    snfReceita.MoveFirst()
                End If
                If snfReceitaII.RecordCount <> 0 Then
                    snfReceitaII.MoveFirst()
                End If
                ImprimeDetalheXLS()
                glfVlPrevista = 0
                glfVlBimestre = 0
                glfVlPeriodo = 0
                glfVlAnterior = 0
                ' Gross patrimonial revenue repeats the Nivel2 = 3 sums without the deduction, so
                ' the gross line minus the next line equals the net line above. Example: gross 300
                ' and applications 80 print as 300, 80 and a net of 220.
                subXLSImprimeCelula("Receita Patrimonial", glfLinhaXLS, 3, "E", glfFonteXLS)
                Do While Not snfReceita.EOF
                    If snfReceita("Nivel1").Value = 1 And snfReceita("Nivel2").Value = 3 Then
                        glfVlPrevista = glfVlPrevista + If(IsNull(snfReceita("vlPrevista").Value) = True, 0, snfReceita("vlPrevista").Value)
                        glfVlBimestre = glfVlBimestre + If(IsNull(snfReceita("vlArrecadadaBim").Value) = True, 0, snfReceita("vlArrecadadaBim").Value)
                        glfVlPeriodo = glfVlPeriodo + If(IsNull(snfReceita("vlArrecadadaPeriodo").Value) = True, 0, snfReceita("vlArrecadadaPeriodo").Value)
                        glfVlAnterior = glfVlAnterior + If(IsNull(snfReceita("vlarrecadadaant").Value) = True, 0, snfReceita("vlarrecadadaant").Value)
                    End If
                    snfReceita.MoveNext()
                Loop
                If snfReceita.RecordCount <> 0 Then
                    snfReceita.MoveFirst()
                End If
                Do While Not snfReceitaII.EOF
                    If snfReceitaII("Nivel1").Value = 1 And snfReceitaII("Nivel2").Value = 3 Then
                        glfVlPrevista = glfVlPrevista + If(IsNull(snfReceitaII("vlPrevista").Value) = True, 0, snfReceitaII("vlPrevista").Value)
                        glfVlBimestre = glfVlBimestre + If(IsNull(snfReceitaII("vlArrecadadaBim").Value) = True, 0, snfReceitaII("vlArrecadadaBim").Value)
                        glfVlPeriodo = glfVlPeriodo + If(IsNull(snfReceitaII("vlArrecadadaPeriodo").Value) = True, 0, snfReceitaII("vlArrecadadaPeriodo").Value)
                        glfVlAnterior = glfVlAnterior + If(IsNull(snfReceitaII("vlarrecadadaant").Value) = True, 0, snfReceitaII("vlarrecadadaant").Value)
                    End If
                    snfReceitaII.MoveNext()
                Loop
                If snfReceitaII.RecordCount <> 0 Then
                    snfReceitaII.MoveFirst()
                End If
                ImprimeDetalheXLS()
                glfVlPrevista = 0
                glfVlBimestre = 0
                glfVlPeriodo = 0
                glfVlAnterior = 0
                ' The application line prints the Aplic fields directly instead of scanning a
                ' recordset.
                subXLSImprimeCelula("(-)Aplicações Financeiras", glfLinhaXLS, 3, "E", glfFonteXLS)
                glfVlPrevista = glfVlPrevista + glfVlPrevistaAplic
                glfVlBimestre = glfVlBimestre + glfVlBimestreAplic
                glfVlPeriodo = glfVlPeriodo + glfVlPeriodoAplic
                glfVlAnterior = glfVlAnterior + glfVlAnteriorAplic
                ImprimeDetalheXLS()
                
                'Transferências Correntes
                glfVlPrevista = 0
                glfVlBimestre = 0
                glfVlPeriodo = 0
                glfVlAnterior = 0
                ' Transfer revenue sums the Nivel2 = 7 rows of both revenue recordsets.
                subXLSImprimeCelula("Transferências Correntes", glfLinhaXLS, 2, "E", glfFonteXLS)
                subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)
                Do While Not snfReceita.EOF
                    If snfReceita("Nivel1").Value = 1 And snfReceita("Nivel2").Value = 7 Then
                        glfVlPrevista = glfVlPrevista + If(IsNull(snfReceita("vlPrevista").Value) = True, 0, snfReceita("vlPrevista").Value)
                        glfVlBimestre = glfVlBimestre + If(IsNull(snfReceita("vlArrecadadaBim").Value) = True, 0, snfReceita("vlArrecadadaBim").Value)
                        glfVlPeriodo = glfVlPeriodo + If(IsNull(snfReceita("vlArrecadadaPeriodo").Value) = True, 0, snfReceita("vlArrecadadaPeriodo").Value)
                        glfVlAnterior = glfVlAnterior + If(IsNull(snfReceita("vlarrecadadaant").Value) = True, 0, snfReceita("vlarrecadadaant").Value)
                    End If
                    snfReceita.MoveNext()
                Loop
                If snfReceita.RecordCount <> 0 Then
                    snfReceita.MoveFirst()
                End If
                Do While Not snfReceitaII.EOF
                    If snfReceitaII("Nivel1").Value = 1 And snfReceitaII("Nivel2").Value = 7 Then
                        glfVlPrevista = glfVlPrevista + If(IsNull(snfReceitaII("vlPrevista").Value) = True, 0, snfReceitaII("vlPrevista").Value)
                        glfVlBimestre = glfVlBimestre + If(IsNull(snfReceitaII("vlArrecadadaBim").Value) = True, 0, snfReceitaII("vlArrecadadaBim").Value)
                        glfVlPeriodo = glfVlPeriodo + If(IsNull(snfReceitaII("vlArrecadadaPeriodo").Value) = True, 0, snfReceitaII("vlArrecadadaPeriodo").Value)
                        glfVlAnterior = glfVlAnterior + If(IsNull(snfReceitaII("vlarrecadadaant").Value) = True, 0, snfReceitaII("vlarrecadadaant").Value)
                    End If
                    snfReceitaII.MoveNext()
                Loop
                If snfReceitaII.RecordCount <> 0 Then
                    snfReceitaII.MoveFirst()
                End If
                ImprimeDetalheXLS()
                ' CalculaAnaliticas runs again for levels 1 and 7, with the flag at 0. After it,
                ' the FPM, ICMS and Convênios lines read snfOutras, which was closed at the end of
                ' the tax block.
                glfNivel1 = 1
                glfNivel2 = 7
                glfCalculaIRRF = 0
                CalculaAnaliticas()
                'Mostrando o Fundeb
                glfVlPrevista = 0
                glfVlBimestre = 0
                glfVlPeriodo = 0
                glfVlAnterior = 0
                subXLSImprimeCelula("Cota-Parte do FPM", glfLinhaXLS, 3, "E", glfFonteXLS)
                ' Previous-year FPM deduction. It sums vlRealizado - vlReducao over
                ' RelLRFBalancoOrcamentario paired with RelLRFRCLAnalitica, for the year before
                ' glbDtMovimento, months up to the final month, idTipo 2 and cdConta 1 or 10.
                glbSQL = "SELECT SUM(vlRealizado-vlReducao) AS vlArrecadadoAnt "
                glbSQL = glbSQL & " FROM RelLRFBalancoOrcamentario, RelLRFRCLAnalitica "
                ' QueryEntidadeLRF joins the query only when glfCdUG is not 9999. With 9999, the
                ' query covers every entity below 100 with no unit filter.
                If Val(glfCdUG) <> 9999 Then
                    glbSQL = glbSQL & ", QueryEntidadeLRF "
                End If
                ' The category code must start with 9. Its digits 2, 3 and 4 and its two-digit
                ' groups at positions 5, 7 and 9 must equal the same slices of cdNivel, each
                ' compared as a number through val(mid()).
                glbSQL = glbSQL & "WHERE 9 = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 1,1)) "
                glbSQL = glbSQL & "AND val(mid(cdNivel,2,1)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 2,1)) "
                glbSQL = glbSQL & " AND val(mid(cdNivel,3,1)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 3,1))"
                glbSQL = glbSQL & " AND val(mid(cdNivel,4,1)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 4,1))"
                glbSQL = glbSQL & " AND val(mid(cdNivel,5,2)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 5,2))"
                glbSQL = glbSQL & " AND val(mid(cdNivel,7,2)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 7,2))"
                glbSQL = glbSQL & " AND val(mid(cdNivel,9,2)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 9,2))"
                glbSQL = glbSQL & " AND idTipo = 2 AND (cdConta = 1 Or cdConta = 10) AND dtAno = " & Year(glbDtMovimento) - 1 & " AND dtMes <= " & Val(glfDtMesFinal)
                If Val(glfCdUG) <> 9999 Then
                    glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade "
                    glbSQL = glbSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & Val(glfCdUG)
                End If
                ' The cdEntidade < 100 filter applies both with and without the unit filter.
                glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100"
                ' A failed query ends the report here, because everything that follows sits in the
                ' Else branch.
                If Not supCreateRecordset(glbSQL, False, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.OpenSnapShot, glbPlataforma) Then
                Else
                    ' A found sum is subtracted both from the prior-year accumulator and from
                    ' curDeducoesFundeb. Example: a result of 100 leaves glfVlAnterior at -100
                    ' before the snfOutras rows are added, and curDeducoesFundeb at -100.
                    If Not glbSnapShot.EOF Then
                        curDeducoesFundeb = curDeducoesFundeb - If(IsNull(glbSnapShot("vlArrecadadoAnt").Value) = True, 0, glbSnapShot("vlArrecadadoAnt").Value)
                        glfVlAnterior = glfVlAnterior - If(IsNull(glbSnapShot("vlArrecadadoAnt").Value) = True, 0, glbSnapShot("vlArrecadadoAnt").Value)
                    End If
                    glbSnapShot.Close()
                    ' FPM takes the snfOutras rows whose cdConta is 1, 11 or equal to
                    ' glfIdPessoalEncargosSociais. Its prior-year column is their prior amounts
                    ' minus the deduction above: 500 prior with 100 deducted prints 400.
                    Do While Not snfOutras.EOF
                        If snfOutras("cdConta").Value = 1 Or snfOutras("cdConta").Value = glfIdPessoalEncargosSociais Or snfOutras("cdConta").Value = 11 Then
                            glfVlPrevista = glfVlPrevista + If(IsNull(snfOutras("vlPrevista").Value) = True, 0, snfOutras("vlPrevista").Value)
                            glfVlBimestre = glfVlBimestre + If(IsNull(snfOutras("vlArrecadadaBim").Value) = True, 0, snfOutras("vlArrecadadaBim").Value)
                            glfVlPeriodo = glfVlPeriodo + If(IsNull(snfOutras("vlArrecadadaPeriodo").Value) = True, 0, snfOutras("vlArrecadadaPeriodo").Value)
                            glfVlAnterior = glfVlAnterior + If(IsNull(snfOutras("vlarrecadadaant").Value) = True, 0, snfOutras("vlarrecadadaant").Value)
                        End If
                        snfOutras.MoveNext()
                        
                    Loop
                    ImprimeDetalheXLS()
                    If snfOutras.RecordCount > 0 Then
                        snfOutras.MoveFirst()
                    End If
                    glfVlPrevista = 0
                    glfVlBimestre = 0
                    glfVlPeriodo = 0
                    glfVlAnterior = 0
                    ' The ICMS line repeats the same pattern with cdConta = 2, both in the query
                    ' and in the snfOutras filter. curDeducoesFundeb keeps accumulating across the
                    ' three lines and is never reset.
                    glbSQL = "SELECT SUM(vlRealizado-vlReducao) AS vlArrecadadoAnt "
                    glbSQL = glbSQL & " FROM RelLRFBalancoOrcamentario, RelLRFRCLAnalitica "
                    If Val(glfCdUG) <> 9999 Then
                        glbSQL = glbSQL & ", QueryEntidadeLRF "
                    End If
                    glbSQL = glbSQL & "WHERE 9 = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 1,1)) "
                    glbSQL = glbSQL & "AND val(mid(cdNivel,2,1)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 2,1)) "
                    glbSQL = glbSQL & " AND val(mid(cdNivel,3,1)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 3,1))"
                    glbSQL = glbSQL & " AND val(mid(cdNivel,4,1)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 4,1))"
                    glbSQL = glbSQL & " AND val(mid(cdNivel,5,2)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 5,2))"
                    glbSQL = glbSQL & " AND val(mid(cdNivel,7,2)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 7,2))"
                    glbSQL = glbSQL & " AND val(mid(cdNivel,9,2)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 9,2))"
                    glbSQL = glbSQL & " AND idTipo = 2 AND cdConta = 2 AND dtAno = " & Year(glbDtMovimento) - 1 & " AND dtMes <= " & Val(glfDtMesFinal)
                    If Val(glfCdUG) <> 9999 Then
                        glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade "
                        glbSQL = glbSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & Val(glfCdUG)
                    End If
                    glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100"
                    If Not supCreateRecordset(glbSQL, False, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.OpenSnapShot, glbPlataforma) Then
                    Else
                        If Not glbSnapShot.EOF Then
                            curDeducoesFundeb = curDeducoesFundeb - If(IsNull(glbSnapShot("vlArrecadadoAnt").Value) = True, 0, glbSnapShot("vlArrecadadoAnt").Value)
                            glfVlAnterior = glfVlAnterior - If(IsNull(glbSnapShot("vlArrecadadoAnt").Value) = True, 0, glbSnapShot("vlArrecadadoAnt").Value)
                        End If
                        glbSnapShot.Close()
                        subXLSImprimeCelula("Cota-Parte do ICMS", glfLinhaXLS, 3, "E", glfFonteXLS)
                        Do While Not snfOutras.EOF
                            If snfOutras("cdConta").Value = 2 Then
                                glfVlPrevista = glfVlPrevista + If(IsNull(snfOutras("vlPrevista").Value) = True, 0, snfOutras("vlPrevista").Value)
                                glfVlBimestre = glfVlBimestre + If(IsNull(snfOutras("vlArrecadadaBim").Value) = True, 0, snfOutras("vlArrecadadaBim").Value)
                                glfVlPeriodo = glfVlPeriodo + If(IsNull(snfOutras("vlArrecadadaPeriodo").Value) = True, 0, snfOutras("vlArrecadadaPeriodo").Value)
                                glfVlAnterior = glfVlAnterior + If(IsNull(snfOutras("vlarrecadadaant").Value) = True, 0, snfOutras("vlarrecadadaant").Value)
                            End If
                            snfOutras.MoveNext()
                        Loop
                        If snfOutras.RecordCount > 0 Then
                            snfOutras.MoveFirst()
                        End If
                        ImprimeDetalheXLS()
                        glfVlPrevista = 0
                        glfVlBimestre = 0
                        glfVlPeriodo = 0
                        glfVlAnterior = 0
                        'Mostrando convenios
                        subXLSImprimeCelula("Convênios", glfLinhaXLS, 3, "E", glfFonteXLS)
                        ' Convênios uses cdConta = 6 and a looser match. The groups at positions
                        ' 5, 7 and 9 are compared only when that group of cdNivel is above zero.
                        glbSQL = "SELECT SUM(vlRealizado-vlReducao) AS vlArrecadadoAnt"
                        glbSQL = glbSQL & " FROM RelLRFBalancoOrcamentario, RelLRFRCLAnalitica "
                        If Val(glfCdUG) <> 9999 Then
                            glbSQL = glbSQL & ", QueryEntidadeLRF "
                        End If
                        glbSQL = glbSQL & "WHERE 9 = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 1,1)) "
                        glbSQL = glbSQL & "AND val(mid(cdNivel,2,1)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 2,1)) "
                        glbSQL = glbSQL & " AND val(mid(cdNivel,3,1)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 3,1))"
                        glbSQL = glbSQL & " AND val(mid(cdNivel,4,1)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 4,1))"
                        ' IIF yields 1 when the cdNivel group is zero or equals the category
                        ' group, and 2 otherwise; the filter keeps the rows where it is 1.
                        ' Example: a cdNivel group of 00 matches any category group, while 03
                        ' matches only 03.
                        glbSQL = glbSQL & " AND 1 =  IIF (VAL(MID(cdNivel, 5, 2)) > 0, "
                        glbSQL = glbSQL & " IIF(val(mid(cdNivel,5,2)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 5,2)), 1, 2), 1) "
                        glbSQL = glbSQL & " AND 1 =  IIF (VAL(MID(cdNivel, 7, 2)) > 0, "
                        glbSQL = glbSQL & " IIF(val(mid(cdNivel,7,2)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 7,2)), 1, 2), 1) "
                        glbSQL = glbSQL & " AND 1 =  IIF (VAL(MID(cdNivel, 9, 2)) > 0, "
                        glbSQL = glbSQL & " IIF(val(mid(cdNivel,9,2)) = val(mid(RelLRFBalancoOrcamentario.cdCategoriaEconomica, 9,2)), 1, 2), 1) "
                        glbSQL = glbSQL & " AND idTipo = 2 AND cdConta = 6 AND dtAno = " & Year(glbDtMovimento) - 1 & " AND dtMes <= " & Val(glfDtMesFinal)
                        If Val(glfCdUG) <> 9999 Then
                            glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade "
                            glbSQL = glbSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & Val(glfCdUG)
                        End If
                        glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100"
                        If Not supCreateRecordset(glbSQL, False, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.OpenSnapShot, glbPlataforma) Then
                        Else
                            If Not glbSnapShot.EOF Then
                                curDeducoesFundeb = curDeducoesFundeb - If(IsNull(glbSnapShot("vlArrecadadoAnt").Value) = True, 0, glbSnapShot("vlArrecadadoAnt").Value)
                                glfVlAnterior = glfVlAnterior - If(IsNull(glbSnapShot("vlArrecadadoAnt").Value) = True, 0, glbSnapShot("vlArrecadadoAnt").Value)
                            End If
                            glbSnapShot.Close()
                            Do While Not snfOutras.EOF
                                If snfOutras("cdConta").Value = 6 Then
                                    glfVlPrevista = glfVlPrevista + If(IsNull(snfOutras("vlPrevista").Value) = True, 0, snfOutras("vlPrevista").Value)
                                    glfVlBimestre = glfVlBimestre + If(IsNull(snfOutras("vlArrecadadaBim").Value) = True, 0, snfOutras("vlArrecadadaBim").Value)
                                    glfVlPeriodo = glfVlPeriodo + If(IsNull(snfOutras("vlArrecadadaPeriodo").Value) = True, 0, snfOutras("vlArrecadadaPeriodo").Value)
                                    glfVlAnterior = glfVlAnterior + If(IsNull(snfOutras("vlarrecadadaant").Value) = True, 0, snfOutras("vlarrecadadaant").Value)
                                End If
                                snfOutras.MoveNext()
                            Loop
                            ImprimeDetalheXLS()
                            If snfOutras.RecordCount > 0 Then
                                snfOutras.MoveFirst()
                            End If
                            glfVlPrevista = 0
                            glfVlBimestre = 0
                            glfVlPeriodo = 0
                            glfVlAnterior = 0
                            'Outras Transferencias Correntes
                            subXLSImprimeCelula("Outras Transferências Correntes", glfLinhaXLS, 3, "E", glfFonteXLS)
                            ' Outras Transferências Correntes is the Nivel2 = 7 transfer total
                            ' minus every snfOutras row; snfOutras was rewound just after the
                            ' Convênios line. The three prior-year deductions are then restored.
                            Do While Not snfReceita.EOF
                                If snfReceita("Nivel1").Value = 1 And snfReceita("Nivel2").Value = 7 Then
                                    glfVlPrevista = glfVlPrevista + If(IsNull(snfReceita("vlPrevista").Value) = True, 0, snfReceita("vlPrevista").Value)
                                    glfVlBimestre = glfVlBimestre + If(IsNull(snfReceita("vlArrecadadaBim").Value) = True, 0, snfReceita("vlArrecadadaBim").Value)
                                    glfVlPeriodo = glfVlPeriodo + If(IsNull(snfReceita("vlArrecadadaPeriodo").Value) = True, 0, snfReceita("vlArrecadadaPeriodo").Value)
                                    glfVlAnterior = glfVlAnterior + If(IsNull(snfReceita("vlarrecadadaant").Value) = True, 0, snfReceita("vlarrecadadaant").Value)
                                End If
                                snfReceita.MoveNext()
                            Loop
                            If snfReceita.RecordCount <> 0 Then
                                snfReceita.MoveFirst()
                            End If
                            Do While Not snfReceitaII.EOF
                                If snfReceitaII("Nivel1").Value = 1 And snfReceitaII("Nivel2").Value = 7 Then
                                    glfVlPrevista = glfVlPrevista + If(IsNull(snfReceitaII("vlPrevista").Value) = True, 0, snfReceitaII("vlPrevista").Value)
                                    glfVlBimestre = glfVlBimestre + If(IsNull(snfReceitaII("vlArrecadadaBim").Value) = True, 0, snfReceitaII("vlArrecadadaBim").Value)
                                    glfVlPeriodo = glfVlPeriodo + If(IsNull(snfReceitaII("vlArrecadadaPeriodo").Value) = True, 0, snfReceitaII("vlArrecadadaPeriodo").Value)
                                    glfVlAnterior = glfVlAnterior + If(IsNull(snfReceitaII("vlarrecadadaant").Value) = True, 0, snfReceitaII("vlarrecadadaant").Value)
                                End If
                                snfReceitaII.MoveNext()
                            Loop
                            If snfReceitaII.RecordCount <> 0 Then
                                snfReceitaII.MoveFirst()
                            End If
                            Do While Not snfOutras.EOF
                                glfVlPrevista = glfVlPrevista - If(IsNull(snfOutras("vlPrevista").Value) = True, 0, snfOutras("vlPrevista").Value)
                                glfVlBimestre = glfVlBimestre - If(IsNull(snfOutras("vlArrecadadaBim").Value) = True, 0, snfOutras("vlArrecadadaBim").Value)
                                glfVlPeriodo = glfVlPeriodo - If(IsNull(snfOutras("vlArrecadadaPeriodo").Value) = True, 0, snfOutras("vlArrecadadaPeriodo").Value)
                                glfVlAnterior = glfVlAnterior - If(IsNull(snfOutras("vlarrecadadaant").Value) = True, 0, snfOutras("vlarrecadadaant").Value)
                                snfOutras.MoveNext()
                            Loop
                            ' curDeducoesFundeb is negative, so subtracting it adds the deductions
                            ' back. Example: transfers prior 2,000, snfOutras prior 1,200 and
                            ' deductions of 100, 50 and 20 give 2,000 - 1,200 + 170 = 970.
                            glfVlAnterior = glfVlAnterior - curDeducoesFundeb
                            ImprimeDetalheXLS()
                            ' snfOutras is closed again, and CalculaOutrasReceitas runs before the
                            ' next scan of it.
                            snfOutras.Close()
                            glfVlPrevista = 0
                            glfVlBimestre = 0
                            glfVlPeriodo = 0
                            glfVlAnterior = 0
                            ' Demais Receitas Correntes sums every snfOutras row after
                            ' CalculaOutrasReceitas. The two lines below split the same rows with
                            ' one test and its opposite, so Dívida Ativa plus Diversas equals this
                            ' total.
                            subXLSImprimeCelula("Demais Receitas Correntes", glfLinhaXLS, 2, "E", glfFonteXLS)
                            subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3)
                            CalculaOutrasReceitas()
                            Do While Not snfOutras.EOF
                                glfVlPrevista = glfVlPrevista + If(IsNull(snfOutras("vlPrevista").Value) = True, 0, snfOutras("vlPrevista").Value)
                                glfVlBimestre = glfVlBimestre + If(IsNull(snfOutras("vlArrecadadaBim").Value) = True, 0, snfOutras("vlArrecadadaBim").Value)
                                glfVlPeriodo = glfVlPeriodo + If(IsNull(snfOutras("vlArrecadadaPeriodo").Value) = True, 0, snfOutras("vlArrecadadaPeriodo").Value)
                                glfVlAnterior = glfVlAnterior + If(IsNull(snfOutras("vlarrecadadaant").Value) = True, 0, snfOutras("vlarrecadadaant").Value)
                                snfOutras.MoveNext()
                                
                            Loop
                            If snfOutras.RecordCount > 0 Then
                                snfOutras.MoveFirst()
                            End If
                            ImprimeDetalheXLS()
                            'Dívida Ativa
                            glfVlPrevista = 0
                            glfVlBimestre = 0
                            glfVlPeriodo = 0
                            glfVlAnterior = 0
                            subXLSImprimeCelula("Dívida Ativa", glfLinhaXLS, 3, "E", glfFonteXLS)
                            Do While Not snfOutras.EOF
                                ' The three level values are joined as text and read with Val.
                                ' Example: Nivel1 1, Nivel2 9 and Nivel3 3 give the text 193 and
                                ' the number 193, so the row goes to this line. Any row whose
                                ' joined levels do not read as 193 goes to Diversas.
                                If Val(snfOutras("Nivel1").Value & snfOutras("Nivel2").Value & snfOutras("Nivel3").Value) = 193 Then
                                    glfVlPrevista = glfVlPrevista + If(IsNull(snfOutras("vlPrevista").Value) = True, 0, snfOutras("vlPrevista").Value)
                                    glfVlBimestre = glfVlBimestre + If(IsNull(snfOutras("vlArrecadadaBim").Value) = True, 0, snfOutras("vlArrecadadaBim").Value)
                                    glfVlPeriodo = glfVlPeriodo + If(IsNull(snfOutras("vlArrecadadaPeriodo").Value) = True, 0, snfOutras("vlArrecadadaPeriodo").Value)
                                    glfVlAnterior = glfVlAnterior + If(IsNull(snfOutras("vlarrecadadaant").Value) = True, 0, snfOutras("vlarrecadadaant").Value)
                                End If
                                snfOutras.MoveNext()
                            Loop
                                   
                            If snfOutras.RecordCount > 0 Then
                                snfOutras.MoveFirst()
                            End If
                            ' The cursor is rewound before this print so the Diversas scan can
                            ' walk all rows again.
                            ImprimeDetalheXLS()
                            'Diversas Receitas Correntes
                            glfVlPrevista = 0
                            glfVlBimestre = 0
                            glfVlPeriodo = 0
                            glfVlAnterior = 0
                            subXLSImprimeCelula("Diversas Receitas Correntes", glfLinhaXLS, 3, "E", glfFonteXLS)
                            Do While Not snfOutras.EOF
                                If Val(snfOutras("Nivel1").Value & snfOutras("Nivel2").Value & snfOutras("Nivel3").Value) <> 193 Then
                                    glfVlPrevista = glfVlPrevista + If(IsNull(snfOutras("vlPrevista").Value) = True, 0, snfOutras("vlPrevista").Value)
                                    glfVlBimestre = glfVlBimestre + If(IsNull(snfOutras("vlArrecadadaBim").Value) = True, 0, snfOutras("vlArrecadadaBim").Value)
                                    glfVlPeriodo = glfVlPeriodo + If(IsNull(snfOutras("vlArrecadadaPeriodo").Value) = True, 0, snfOutras("vlArrecadadaPeriodo").Value)
                                    glfVlAnterior = glfVlAnterior + If(IsNull(snfOutras("vlarrecadadaant").Value) = True, 0, snfOutras("vlarrecadadaant").Value)
                                End If
                                snfOutras.MoveNext()
                            Loop
                            ImprimeDetalheXLS()
                            ' snfOutras is closed after the last current revenue line. Capital
                            ' revenue and the revenue total come next, through their own routines.
                            snfOutras.Close()
                            ImprimeReceitasCapitalXLS()
                            ImprimeTotalReceita()
                            subXLSPulaLinha(1, glfLinhaXLS)
                            'DESPESA
                            glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
                            ' Page-break test: Int truncates row / page length for the current row
                            ' and for three rows ahead. With 50 lines per page, row 48 gives 0 and
                            ' 1, so a new page and a fresh header start; row 40 gives 0 and 0 and
                            ' printing continues.
                            glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
                            If glfLinhaProxXLS - glfLinhaAtualXLS <> 0 Then
                                subXLSNovaPagina(glfLinhaXLS)
                                ImprimeCabecalhoXLS()
                            End If
                            ' The switch to 2 comes after the break check above, so a header
                            ' printed there is still in revenue mode. Headers printed later use
                            ' expense mode.
                            glfReceitaDespesa = 2
                                                    
                            ' In December the expense section always starts on a new page, on top
                            ' of any break the check above took. No header call follows this
                            ' break.
                            If Val(glfDtMesFinal) = 12 Then
                                subXLSNovaPagina(glfLinhaXLS)
                            End If
                            
                            ' The primary result below reads glfVlTotalDespesaOrcada, the other
                            ' three expense totals and the two non-processed totals. Nothing in
                            ' this method sets them after the reset at the top, so they are zero
                            ' unless these calls change them.
                            ImprimeDespesaXLS()
                            
                            ImprimeTotalDespesa()
                            
                            'Resultado primário
                            subXLSPulaLinha(1, glfLinhaXLS)
                            glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
                            glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
                            If glfLinhaProxXLS - glfLinhaAtualXLS <> 0 Then
                                subXLSNovaPagina(glfLinhaXLS)
                                ImprimeCabecalhoXLS()
                            End If
                            ' Prior-year balance query: SUM(vlSuperavit) plus
                            ' SUM(COALESCE(vlReabCredAdicionalRealizado, 0)) from RelLRFSuperavit,
                            ' up to the final month. If the first sum is null, the whole
                            ' expression is null, and the IsNull check turns it into 0.
                            glbSQL = "SELECT SUM(vlSuperavit) "
                            glbSQL = glbSQL & " + SUM(COALESCE(vlReabCredAdicionalRealizado,0)) "
                            glbSQL = glbSQL & " AS vlTotal FROM RelLRFSuperavit "
                            glbSQL = glbSQL & " WHERE dtMes <= " & Val(glfDtMesFinal)
                            ' curSuperAntigo is assigned only when the query succeeds, and it is
                            ' used only inside that success branch.
                            Dim curSuperAntigo As Decimal
                            If Not supCreateRecordset(glbSQL, False, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.OpenSnapShot, glbPlataforma) Then
                            Else
                                curSuperAntigo = If(IsNull(glbSnapShot("vlTotal").Value) = True, 0, glbSnapShot("vlTotal").Value)
                                glbSnapShot.Close()
                                subXLSImprimeCelula("RESULTADO PRIMÁRIO(XIX)=(VII-XVIII)", glfLinhaXLS, 1, "E", glfFonteXLS)
                                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)
                                ' Primary result per column: revenue total minus expense total,
                                ' with the period and prior columns also subtracting the
                                ' non-processed amounts. Example: period revenue 1,000, period
                                ' expense 700 and non-processed 50 print 250.
                                subXLSImprimeCelula((glfVlTotalReceitaPrevista - glfVlTotalDespesaOrcada) / glfMilhares, glfLinhaXLS, 4, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                                subXLSImprimeCelula((glfVlTotalReceitaBimestre - glfVlTotalDespesaBimestre) / glfMilhares, glfLinhaXLS, 5, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                                subXLSImprimeCelula((glfVlTotalReceitaPeriodo - (glfVlTotalDespesaPeriodo + glfVlTotalNaoProcAtu)) / glfMilhares, glfLinhaXLS, 6, "D", glfFonteXLS, , , , , , glfMascaraXLS)
                                ' The prior-year result goes to column 8 in December, where
                                ' columns 6-7 and 8-9 are merged in pairs. In other months it goes
                                ' to column 7.
                                subXLSImprimeCelula((glfVlTotalReceitaAnterior - (glfVlTotalDespesaAnterior + glfVlTotalNaoProcAnt)) / glfMilhares, glfLinhaXLS, If(Val(glfDtMesFinal) = 12, 8, 7), "D", glfFonteXLS, , , , , , glfMascaraXLS)
                                If Val(glfDtMesFinal) = 12 Then
                                    subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7)
                                    subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9)
                                End If
                                subXLSPulaLinha(1, glfLinhaXLS)
                                ' After the advance, the row just printed is glfLinhaXLS - 1. The
                                ' thin outer border is drawn there across the full width.
                                subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, If(Val(glfDtMesFinal) = 12, 9, 7), XL_BORDAEXTERNA.xlBordaExternaFina)
                                ' The break test runs again before each short block so that a
                                ' block of a few rows does not straddle a page boundary.
                                glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
                                glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
                                If glfLinhaProxXLS - glfLinhaAtualXLS <> 0 Then
                                    subXLSNovaPagina(glfLinhaXLS)
                                    ImprimeCabecalhoXLS()
                                End If
                                    
                                ' One blank row is left, and the break test runs again before the
                                ' balances heading.
                                subXLSPulaLinha(1, glfLinhaXLS)
                                
                                glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
                                glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
                                If glfLinhaProxXLS - glfLinhaAtualXLS <> 0 Then
                                    subXLSNovaPagina(glfLinhaXLS)
                                    ImprimeCabecalhoXLS()
                                End If

                                subXLSImprimeCelula("SALDOS DE EXERCÍCIOS ANTERIORES", glfLinhaXLS, 1, "E", glfFonteXLS)
                                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3)
                                ' Prior-year balances get a single figure, scaled by glfMilhares
                                ' like the other amounts. It sits in column 8 in December or
                                ' column 6 otherwise.
                                subXLSImprimeCelula(curSuperAntigo / glfMilhares, glfLinhaXLS, If(Val(glfDtMesFinal) = 12, 8, 6), "D", glfFonteXLS, , , , , , glfMascaraXLS)
                                If Val(glfDtMesFinal) = 12 Then
                                    subXLSAgrupaCelulas(glfLinhaXLS, 6, glfLinhaXLS, 7)
                                    subXLSAgrupaCelulas(glfLinhaXLS, 8, glfLinhaXLS, 9)
                                End If
                                subXLSPulaLinha(1, glfLinhaXLS)
                                ' The border is drawn on the balances row just written, one row
                                ' above the cursor after the advance.
                                subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, If(Val(glfDtMesFinal) = 12, 9, 7), XL_BORDAEXTERNA.xlBordaExternaFina)
                                
                                'Discriminação da meta fiscal
                                glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
                                glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
                                If glfLinhaProxXLS - glfLinhaAtualXLS <> 0 Then
                                    subXLSNovaPagina(glfLinhaXLS)
                                    ImprimeCabecalhoXLS()
                                End If
                                subXLSPulaLinha(1, glfLinhaXLS)
                                ' glfVlPrevista is zeroed so that the fallback below prints 0 when
                                ' no target row exists.
                                glfVlPrevista = 0
                                subXLSImprimeCelula("DISCRIMINAÇÃO DA META FISCAL", glfLinhaXLS, 1, "C", glfFonteXLS)
                                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, If(Val(glfDtMesFinal) = 12, 8, 6))
                                subXLSImprimeCelula("VALOR CORRENTE", glfLinhaXLS, If(Val(glfDtMesFinal) = 12, 9, 7), "C", glfFonteXLS)
                                subXLSPulaLinha(1, glfLinhaXLS)
                                ' The heading row is bordered across the full width, with VALOR
                                ' CORRENTE in the last column.
                                subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, If(Val(glfDtMesFinal) = 12, 9, 7), XL_BORDAEXTERNA.xlBordaExternaFina)

                                glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
                                glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
                                If glfLinhaProxXLS - glfLinhaAtualXLS <> 0 Then
                                    subXLSNovaPagina(glfLinhaXLS)
                                    ImprimeCabecalhoXLS()
                                End If
                                ' The fiscal target is vlMes from the first RelLRFResultadoNominal
                                ' row with idNivel 98. When no such row exists, the zeroed
                                ' glfVlPrevista is printed instead, in the same last column.
                                glbSQL = "SELECT vlMes FROM RelLRFResultadoNominal "
                                glbSQL = glbSQL & " WHERE idNivel = 98"
                                If Not supCreateRecordset(glbSQL, False, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.OpenSnapShot, glbPlataforma) Then
                                Else
                                    If Not glbSnapShot.EOF Then
                                        subXLSImprimeCelula(glbSnapShot("VlMes").Value / glfMilhares, glfLinhaXLS, If(Val(glfDtMesFinal) = 12, 9, 7), "D", glfFonteXLS, , , , , , glfMascaraXLS)
                                    Else
                                        subXLSImprimeCelula(glfVlPrevista / glfMilhares, glfLinhaXLS, If(Val(glfDtMesFinal) = 12, 9, 7), "D", glfFonteXLS, , , , , , glfMascaraXLS)
                                    End If
                                    ' December prints the target caption on one row merged over
                                    ' columns 1-8, with a thick outer border on columns 8-9. Other
                                    ' months split it over two rows merged to column 6, with a
                                    ' thin border around both.
                                    If Val(glfDtMesFinal) = 12 Then
                                        subXLSImprimeCelula("META DE RESULTADO PRIMÁRIO FIXADA NO ANEXO DE METAS FISCAIS DA LDO P/O EXERCÍCIO DE REFERÊNCIA", glfLinhaXLS, 1, "E", glfFonteXLS)
                                        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 8)
                                        subXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 9)
                                        subXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, 9, XL_BORDAEXTERNA.xlBordaExternaGrossa, , 0, XL_BORDAINTERNA.xlBordaInternaNenhuma, 0)

                                    Else
                                        subXLSImprimeCelula("META DE RESULTADO PRIMÁRIO FIXADA NO ANEXO DE METAS FISCAIS DA LDO P/O", glfLinhaXLS, 1, "E", glfFonteXLS)
                                        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, If(Val(glfDtMesFinal) = 12, 8, 6))
                                        subXLSPulaLinha(1, glfLinhaXLS)
                                        subXLSImprimeCelula("EXERCÍCIO DE REFERÊNCIA", glfLinhaXLS, 1, "E", glfFonteXLS)
                                        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, If(Val(glfDtMesFinal) = 12, 8, 6))
                                        subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS, If(Val(glfDtMesFinal) = 12, 9, 7), XL_BORDAEXTERNA.xlBordaExternaFina)
                                    End If
                                    
                                    ' The footer text from ObterInformacoesRodape gets its own
                                    ' row, merged across the full width. It uses alignment code F,
                                    ' with trailing True flags on both the cell and the merge.
                                    subXLSPulaLinha(1, glfLinhaXLS)
                                    subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, If(Val(glfDtMesFinal) = 12, 9, 7))
                                    
                                    subXLSImprimeCelula(ObterInformacoesRodape(), glfLinhaXLS, 1, "F", glfIdPessoalEncargosSociais, , , , , , , , True)

                                    subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, If(Val(glfDtMesFinal) = 12, 9, 7), , True)
                                    
                                    subXLSPulaLinha(1, glfLinhaXLS)
                                    ' The note on liquidated and non-processed expenses is printed
                                    ' only for a December report, one merged row per line of text.
                                    If Val(glfDtMesFinal) = 12 Then
                                        subXLSImprimeCelula("Nota: Durante o exercício, somente as despesas liquidadas são consideradas executadas. No encerramento do exercício, as despesas não liquidadas inscritas em restos a pagar", glfLinhaXLS, 1, "E", glfFonteXLS)
                                        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 9)
                                        subXLSPulaLinha(1, glfLinhaXLS)
                                        subXLSImprimeCelula(" não processados são também consideradas executadas. Dessa forma, para maior transparência, as despesas executadas estão segregadas em:", glfLinhaXLS, 1, "E", glfFonteXLS)
                                        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 9)
                                        subXLSPulaLinha(1, glfLinhaXLS)
                                        subXLSImprimeCelula("      a) Despesas liquidadas, consideradas aquelas em que houve a entrega do material ou serviço nos termos do art. 63 da Lei 4.320/64;", glfLinhaXLS, 1, "E", glfFonteXLS)
                                        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 9)
                                        subXLSPulaLinha(1, glfLinhaXLS)
                                        subXLSImprimeCelula("      b)Despesas empenhadas mas não liquidadas, inscritas em Restos a Pagar não processados, consideradas liquidadas no encerramento do exercício, por força do art. 35,", glfLinhaXLS, 1, "E", glfFonteXLS)
                                        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 9)
                                        subXLSPulaLinha(1, glfLinhaXLS)
                                        subXLSImprimeCelula("      inciso II da Lei 4.320/64.", glfLinhaXLS, 1, "E", glfFonteXLS)
                                        subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 9)
                                        subXLSPulaLinha(1, glfLinhaXLS)
                                    End If
                                    'Descrição do Relatório
                                    glbSQL = "SELECT * FROM ParametrosRelatorio "
                                    ' The closing text comes from ParametrosRelatorio in
                                    ' glbDatabaseCP, selected by glfCdRelatorio. Every earlier
                                    ' query here used glbDatabaseMvto.
                                    glbSQL = glbSQL & "WHERE cdRelatorio = " & glfCdRelatorio
                                    If Not supCreateRecordset(glbSQL, False, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.OpenSnapShot, glbPlataforma) Then
                                    Else
                                        If Not glbSnapShot.EOF Then
                                            ' dsTextoFinal is printed justified and merged across
                                            ' the width only when it is non-null and non-blank
                                            ' after Trim.
                                            If Not IsNull(glbSnapShot("dsTextoFinal").Value) And VB6Methods.Len6(Trim(glbSnapShot("dsTextoFinal").Value)) > 0 Then
                                                subXLSImprimeCelula(Trim(glbSnapShot("dsTextoFinal").Value), glfLinhaXLS, 1, "J", glfFonteXLS, , , , , "S", , , True)
                                                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, If(Val(glfDtMesFinal) = 12, 9, 7), , True)
                                                subXLSPulaLinha(1, glfLinhaXLS)
                                            End If
                                        End If
                                        ' ImprimeComentarioFinal, column sizing, page setup and
                                        ' finalisation all sit inside this success branch, so they
                                        ' run only when the ParametrosRelatorio query succeeds.
                                        glbSnapShot.Close()
                                    
                                        ImprimeComentarioFinal()
                                        'Ajustando as colunas para não perder a impressão na próxima pagina
                                        For glfLinhaXLS = 1 To If(Val(glfDtMesFinal) = 12, 9, 7)
                                            ' glfLinhaXLS serves here as the column counter,
                                            ' walking columns 1 to 9 in December or 1 to 7
                                            ' otherwise, so after the loop it no longer holds a
                                            ' sheet row. Columns 1 and 2 get 1, column 3 gets 45
                                            ' or 35, and the rest get 0.
                                            If glfLinhaXLS = 1 Or glfLinhaXLS = 2 Then
                                                subXLSAjustaColuna(glfLinhaXLS, 1)
                                            ElseIf glfLinhaXLS = 3 Then
                                                subXLSAjustaColuna(glfLinhaXLS, If(Val(glfDtMesFinal) = 12, 45, 35))
                                            Else
                                                subXLSAjustaColuna(glfLinhaXLS, 0)
                                            End If
                                        Next

                                        ' Page setup uses the shared glbnr margin and orientation
                                        ' fields. subXLSFinalizaRelatorio then closes the report
                                        ' with glbQuebraPagina.
                                        subXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao)
                                        subXLSFinalizaRelatorio(glbQuebraPagina)
                                    End If
                                End If
                            End If
                        End If
                    End If

                End If
            End If

        End If

    End Sub


End Class
