' Writes a "restos a pagar" block into the spreadsheet the class is already building. The block
' holds processed and non-processed unpaid commitments, with one row per power, and takes its
' figures from a newly generated Anexo 07 report. The one function first runs
' clsSICONFI_RREO_ANEXO07 for the months held in glfDtMesInicial and glfDtMesFinal, then reads
' sixteen values from it: four columns for the executive and four for the legislative in each of
' the two groups. It then writes rows downward through the row counter locLinXLS, scaling every
' amount by locMilhares and formatting it with locMascara; none of the three is declared in this
' function. Order matters: the report must be generated before any getter is read, and every row
' write relies on the preceding skip having moved locLinXLS down.
Imports SULibrary
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUEXCEL
Imports SULibrary.modSUGERAL

Partial Public Class clsSICONFI_RREO_ANEXO14

    ''' <summary>
    ''' Returns False if glbRelatorioCancelado is set on entry, and True only after the whole block
    ''' is written. The As clause is missing, so the Boolean comes back as an Object. Any exception
    ''' from report generation or a spreadsheet call propagates, and no cleanup runs.
    ''' </summary>
    Private Function funRestosAPagarAutomatico2010()
        
        ' The names do not match what these variables receive. ValorPago gets the inscription
        ' amount, ValorCancelado the cancellations, ValorRestos the payments and ValorEmpenho the
        ' balance. The three groups below follow the same column order.
        Dim locRestosAntigosValorPago As Decimal = 0
        Dim locRestosAntigosValorCancelado As Decimal = 0
        Dim locRestosAntigosValorRestos As Decimal = 0
        Dim locRestosAntigosValorEmpenho As Decimal = 0
        
        ' Legislative counterparts of the four executive processed values above, in the same
        ' inscription, cancellation, payment, balance order.
        Dim locRestosAntigosFVRValorPago As Decimal = 0
        Dim locRestosAntigosFVRValorCancelado As Decimal = 0
        Dim locRestosAntigosFVRValorRestos As Decimal = 0
        Dim locRestosAntigosFVRValorEmpenho As Decimal = 0
        
        ' Executive non-processed values. Pagos holds the inscription, Cancela the cancellations,
        ' Restos the payments and Empnht the balance.
        Dim locRestosAPagarPagos As Decimal = 0
        Dim locRestosAPagarCancela As Decimal = 0
        Dim locRestosAPagarRestos As Decimal = 0
        Dim locRestosAPagarEmpnht As Decimal = 0
        
        ' Legislative non-processed values, in the same order as the executive group above.
        Dim locRestosAPagarFVRPagos As Decimal = 0
        Dim locRestosAPagarFVRCancela As Decimal = 0
        Dim locRestosAPagarFVRRestos As Decimal = 0
        Dim locRestosAPagarFVREmpnht As Decimal = 0
        
        ' Set to False first, so the early exit below tells the caller that nothing was written.
        funRestosAPagarAutomatico2010 = False

        ' Checked before the report is built, so a cancelled run neither generates Anexo 07 nor
        ' touches the spreadsheet.
        If glbRelatorioCancelado = True Then
            Exit Function
        End If
        
        ' A new Anexo 07 instance is created on every call. Its getters are read only after
        ' GerarRelatorio has run on it, so they must stay below that call.
        Dim cCP As New clsSICONFI_RREO_ANEXO07

        ' Must stay before GerarRelatorio. The two container objects passed at the end of that
        ' call are not created in this function.
        Call subMontaContainer_RREO_Anexo07()
        
        ' The month bounds come from text globals through Val and then CShort. Val yields 0 for
        ' text with no leading number, and CShort throws if the value falls outside the Short
        ' range. The remaining literal arguments are passed unchanged.
        Call cCP.GerarRelatorio(CLng(587), 9999, CShort(Val(glfDtMesInicial)), CShort(Val(glfDtMesFinal)), CShort(13), "", "", "", CLng(0), False, clsAnexo07RREO_OrgaoOrcamentario, clsAnexo07RREO_OrgaoIntra)

        
        ' Executive processed values, in column order: inscription, cancellations up to the
        ' bimester, payments up to the bimester, balance. These getters end in Ant; the
        ' non-processed ones below do not.
        locRestosAntigosValorPago = cCP.ObterValorRestosProcPoderExecInscricaoAnt()
        locRestosAntigosValorCancelado = cCP.ObterValorRestosProcPoderExecCancAteBimAnt()
        locRestosAntigosValorRestos = cCP.ObterValorRestosProcPoderExecPgtoAteBimAnt()
        locRestosAntigosValorEmpenho = cCP.ObterValorRestosProcPoderExecSaldoAnt()
        
        ' The same four processed values for the legislative power.
        locRestosAntigosFVRValorPago = cCP.ObterValorRestosProcPoderLegisInscricaoAnt()
        locRestosAntigosFVRValorCancelado = cCP.ObterValorRestosProcPoderLegisCancAteBimAnt()
        locRestosAntigosFVRValorRestos = cCP.ObterValorRestosProcPoderLegisPgtoAteBimAnt()
        locRestosAntigosFVRValorEmpenho = cCP.ObterValorRestosProcPoderLegisSaldoAnt()
        
        ' Executive non-processed values, read in the same column order as the processed ones.
        locRestosAPagarPagos = cCP.ObterValorRestosNProcPoderExecInscricao()
        locRestosAPagarCancela = cCP.ObterValorRestosNProcPoderExecCancAteBim()
        locRestosAPagarRestos = cCP.ObterValorRestosNProcPoderExecPgtoAteBim()
        locRestosAPagarEmpnht = cCP.ObterValorRestosNProcPoderExecSaldo()
        
        ' Legislative non-processed values, completing the sixteen figures used below.
        locRestosAPagarFVRPagos = cCP.ObterValorRestosNProcPoderLegisInscricao()
        locRestosAPagarFVRCancela = cCP.ObterValorRestosNProcPoderLegisCancAteBim()
        locRestosAPagarFVRRestos = cCP.ObterValorRestosNProcPoderLegisPgtoAteBim()
        locRestosAPagarFVREmpnht = cCP.ObterValorRestosNProcPoderLegisSaldo()
        

         
        ' Puts an outer border on columns 1 to 7 of the current row, closing off what was written
        ' just before. The skip after it starts the new block on a fresh row.
        supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, XL_BORDAEXTERNA.xlBordaExterna, -4138, 0, XL_BORDAINTERNA.xlSemBordaInterna, 0, 0, enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica)
        Call subXLSPulaLinha(1, locLinXLS)

        
        'RESTOS A PAGAR POR PODER E MINISTÉRIO PÚBLICO
        Call subXLSImprimeCelula("RESTOS A PAGAR POR PODER E MINISTÉRIO PÚBLICO", locLinXLS, 1, "C", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorCinza, "C", XL_FORMATO.xlFormatoGeral, "", False, 0, "")
        ' The title is merged across columns 1 to 3. The headings in columns 4 to 7 match the
        ' order in which every data row prints inscription, cancellation, payment and balance.
        Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3, 0, False)
        Call subXLSImprimeCelula("Inscrição", locLinXLS, 4, "C", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorCinza, "", XL_FORMATO.xlFormatoGeral, "", False, 0, "")
        Call subXLSImprimeCelula("Cancelamento", locLinXLS, 5, "C", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorCinza, "", XL_FORMATO.xlFormatoGeral, "", False, 0, "")
        Call subXLSImprimeCelula("Pagamento", locLinXLS, 6, "C", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorCinza, "", XL_FORMATO.xlFormatoGeral, "", False, 0, "")
        Call subXLSImprimeCelula("Saldo", locLinXLS, 7, "C", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorCinza, "", XL_FORMATO.xlFormatoGeral, "", False, 0, "")
        
        Call subXLSPulaLinha(1, locLinXLS)
        ' The second header line completes the first. It is blank under the title and under
        ' Inscrição, shows "Até o bimestre" under Cancelamento and Pagamento, and shows "a Pagar"
        ' under Saldo.
        Call subXLSImprimeCelula("", locLinXLS, 1, "C", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorCinza, "C", XL_FORMATO.xlFormatoGeral, "", False, 0, "")
        Call subXLSImprimeCelula("", locLinXLS, 4, "C", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorCinza, "", XL_FORMATO.xlFormatoGeral, "", False, 0, "")
        Call subXLSImprimeCelula("Até o bimestre", locLinXLS, 5, "C", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorCinza, "", XL_FORMATO.xlFormatoGeral, "", False, 0, "")
        Call subXLSImprimeCelula("Até o bimestre", locLinXLS, 6, "C", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorCinza, "", XL_FORMATO.xlFormatoGeral, "", False, 0, "")
        Call subXLSImprimeCelula("a Pagar", locLinXLS, 7, "C", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorCinza, "", XL_FORMATO.xlFormatoGeral, "", False, 0, "")
        Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3, 0, False)
        
        ' Only inner borders are drawn on the second header line. The outer frame for both header
        ' lines comes after the next skip.
        supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, XL_BORDAEXTERNA.xlSemBordaExterna, 0, 0, XL_BORDAINTERNA.xlBordaInterna, -4138, 0, enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica)
        
        Call subXLSPulaLinha(1, locLinXLS)
        ' After the skip, locLinXLS points below the header, so rows locLinXLS - 2 and locLinXLS -
        ' 1 are the two header lines, framed here as one box. Moving this call above the skip
        ' would frame the wrong rows.
        supXLSPoeBordas(locLinXLS - 2, 1, locLinXLS - 1, 7, XL_BORDAEXTERNA.xlBordaExterna, -4138, 0, XL_BORDAINTERNA.xlBordaInterna, -4138, 0, enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica)

        
        
        'RESTOS A PAGAR PROCESSADOS
        Call subXLSImprimeCelula("RESTOS A PAGAR PROCESSADOS", locLinXLS, 2, "E", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoGeral, "", False, 0, "")
        ' Group labels span columns 2 and 3, while the per-power labels below sit in column 3
        ' alone, which indents them under their group.
        Call subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3, 0, False)
        ' Each group column adds the executive and legislative values. Every amount is divided by
        ' locMilhares before it is written and is shown with the locMascara format.
        locVlCalculo = locRestosAntigosValorPago + locRestosAntigosFVRValorPago
        Call subXLSImprimeCelula(locVlCalculo / locMilhares, locLinXLS, 4, "D", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoNumero, locMascara, False, 0, "")
        locVlCalculo = locRestosAntigosValorCancelado + locRestosAntigosFVRValorCancelado
        Call subXLSImprimeCelula(locVlCalculo / locMilhares, locLinXLS, 5, "D", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoNumero, locMascara, False, 0, "")
        locVlCalculo = locRestosAntigosValorRestos + locRestosAntigosFVRValorRestos
        Call subXLSImprimeCelula(locVlCalculo / locMilhares, locLinXLS, 6, "D", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoNumero, locMascara, False, 0, "")
        ' The group balance is derived, not summed from the fetched balances: for each power it is
        ' inscription minus (cancellations + payments). For example, executive 1000, 100, 600
        ' gives 300 and legislative 200, 20, 150 gives 30, so the cell receives 330 divided by
        ' locMilhares.
        locVlCalculo = locRestosAntigosValorPago - (locRestosAntigosValorCancelado + locRestosAntigosValorRestos)
        locVlCalculo += locRestosAntigosFVRValorPago - (locRestosAntigosFVRValorCancelado + locRestosAntigosFVRValorRestos)
        Call subXLSImprimeCelula(locVlCalculo / locMilhares, locLinXLS, 7, "D", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoNumero, locMascara, False, 0, "")
        
        ' Borders start at column 3, so columns 1 and 2 of data rows get no inner borders.
        Call supXLSPoeBordas(locLinXLS, 3, locLinXLS, 7, XL_BORDAEXTERNA.xlSemBordaExterna, 0, 0, XL_BORDAINTERNA.xlBordaInterna, -4138, 0, enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica)
        
        'Poder Executivo
        Call subXLSPulaLinha(1, locLinXLS)
        ' The power rows print the balance returned by the Anexo 07 getter directly. They add up
        ' to the derived group balance above only when each fetched balance equals inscription
        ' minus cancellations minus payments.
        Call subXLSImprimeCelula("Poder Executivo", locLinXLS, 3, "E", 8, XL_ESTILO.xlEstiloItalico, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoGeral, "", False, 0, "550")
        Call subXLSImprimeCelula(locRestosAntigosValorPago / locMilhares, locLinXLS, 4, "D", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoNumero, locMascara, False, 0, "")
        Call subXLSImprimeCelula(locRestosAntigosValorCancelado / locMilhares, locLinXLS, 5, "D", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoNumero, locMascara, False, 0, "")
        Call subXLSImprimeCelula(locRestosAntigosValorRestos / locMilhares, locLinXLS, 6, "D", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoNumero, locMascara, False, 0, "")
        Call subXLSImprimeCelula(locRestosAntigosValorEmpenho / locMilhares, locLinXLS, 7, "D", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoNumero, locMascara, False, 0, "")
        Call supXLSPoeBordas(locLinXLS, 3, locLinXLS, 7, XL_BORDAEXTERNA.xlSemBordaExterna, 0, 0, XL_BORDAINTERNA.xlBordaInterna, -4138, 0, enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica)
        
        Call subXLSPulaLinha(1, locLinXLS)
        ' Legislative processed row, with the same layout as the executive row and filled from the
        ' FVR variables.
        Call subXLSImprimeCelula("Poder Legislativo", locLinXLS, 3, "E", 8, XL_ESTILO.xlEstiloItalico, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoGeral, "", False, 0, "560")
        Call subXLSImprimeCelula(locRestosAntigosFVRValorPago / locMilhares, locLinXLS, 4, "D", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoNumero, locMascara, False, 0, "")
        Call subXLSImprimeCelula(locRestosAntigosFVRValorCancelado / locMilhares, locLinXLS, 5, "D", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoNumero, locMascara, False, 0, "")
        Call subXLSImprimeCelula(locRestosAntigosFVRValorRestos / locMilhares, locLinXLS, 6, "D", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoNumero, locMascara, False, 0, "")
        Call subXLSImprimeCelula(locRestosAntigosFVRValorEmpenho / locMilhares, locLinXLS, 7, "D", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoNumero, locMascara, False, 0, "")
        Call supXLSPoeBordas(locLinXLS, 3, locLinXLS, 7, XL_BORDAEXTERNA.xlSemBordaExterna, 0, 0, XL_BORDAINTERNA.xlBordaInterna, -4138, 0, enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica)
        
        'RESTOS A PAGAR NÃO-PROCESSADOS
        Call subXLSPulaLinha(1, locLinXLS)
        ' The non-processed group row repeats the processed layout, with the label merged over
        ' columns 2 and 3 and each column summing both powers.
        Call subXLSImprimeCelula("RESTOS A PAGAR NÃO-PROCESSADOS", locLinXLS, 2, "E", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoGeral, "", False, 0, "")
        Call subXLSAgrupaCelulas(locLinXLS, 2, locLinXLS, 3, 0, False)
        locVlCalculo = locRestosAPagarPagos + locRestosAPagarFVRPagos
        Call subXLSImprimeCelula(locVlCalculo / locMilhares, locLinXLS, 4, "D", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoNumero, locMascara, False, 0, "")
        locVlCalculo = locRestosAPagarCancela + locRestosAPagarFVRCancela
        Call subXLSImprimeCelula(locVlCalculo / locMilhares, locLinXLS, 5, "D", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoNumero, locMascara, False, 0, "")
        locVlCalculo = locRestosAPagarRestos + locRestosAPagarFVRRestos
        Call subXLSImprimeCelula(locVlCalculo / locMilhares, locLinXLS, 6, "D", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoNumero, locMascara, False, 0, "")
        ' The balance is derived the same way, written as two subtractions. For example, executive
        ' 500, 50, 300 gives 150.
        locVlCalculo = locRestosAPagarPagos - locRestosAPagarCancela - locRestosAPagarRestos
        locVlCalculo += locRestosAPagarFVRPagos - locRestosAPagarFVRCancela - locRestosAPagarFVRRestos
        Call subXLSImprimeCelula(locVlCalculo / locMilhares, locLinXLS, 7, "D", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoNumero, locMascara, False, 0, "")

        Call supXLSPoeBordas(locLinXLS, 3, locLinXLS, 7, XL_BORDAEXTERNA.xlSemBordaExterna, 0, 0, XL_BORDAINTERNA.xlBordaInterna, -4138, 0, enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica)

        
        'Poder Executivo
        Call subXLSPulaLinha(1, locLinXLS)
        ' Executive non-processed row. Like the processed power rows, its balance column shows the
        ' fetched Empnht value rather than a derived one.
        Call subXLSImprimeCelula("Poder Executivo", locLinXLS, 3, "E", 8, XL_ESTILO.xlEstiloItalico, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoGeral, "", False, 0, "570")
        Call subXLSImprimeCelula(locRestosAPagarPagos / locMilhares, locLinXLS, 4, "D", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoNumero, locMascara, False, 0, "")
        Call subXLSImprimeCelula(locRestosAPagarCancela / locMilhares, locLinXLS, 5, "D", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoNumero, locMascara, False, 0, "")
        Call subXLSImprimeCelula(locRestosAPagarRestos / locMilhares, locLinXLS, 6, "D", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoNumero, locMascara, False, 0, "")
        Call subXLSImprimeCelula(locRestosAPagarEmpnht / locMilhares, locLinXLS, 7, "D", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoNumero, locMascara, False, 0, "")
        Call supXLSPoeBordas(locLinXLS, 3, locLinXLS, 7, XL_BORDAEXTERNA.xlSemBordaExterna, 0, 0, XL_BORDAINTERNA.xlBordaInterna, -4138, 0, enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica)
        
        'Poder Legislativo
        
        Call subXLSPulaLinha(1, locLinXLS)
        ' Legislative non-processed row, filled from the FVR non-processed variables in the same
        ' column order.
        Call subXLSImprimeCelula("Poder Legislativo", locLinXLS, 3, "E", 8, XL_ESTILO.xlEstiloItalico, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoGeral, "", False, 0, "580")
        Call subXLSImprimeCelula(locRestosAPagarFVRPagos / locMilhares, locLinXLS, 4, "D", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoNumero, locMascara, False, 0, "")
        Call subXLSImprimeCelula(locRestosAPagarFVRCancela / locMilhares, locLinXLS, 5, "D", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoNumero, locMascara, False, 0, "")
        Call subXLSImprimeCelula(locRestosAPagarFVRRestos / locMilhares, locLinXLS, 6, "D", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoNumero, locMascara, False, 0, "")
        Call subXLSImprimeCelula(locRestosAPagarFVREmpnht / locMilhares, locLinXLS, 7, "D", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoNumero, locMascara, False, 0, "")
        Call supXLSPoeBordas(locLinXLS, 3, locLinXLS, 7, XL_BORDAEXTERNA.xlSemBordaExterna, 0, 0, XL_BORDAINTERNA.xlBordaInterna, -4138, 0, enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica)

        
        'TOTAL
        
        Call subXLSPulaLinha(1, locLinXLS)
        ' The TOTAL label is merged over columns 1 to 3, like the block title, rather than
        ' indented like the group labels.
        Call subXLSImprimeCelula("TOTAL", locLinXLS, 1, "E", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoGeral, "", False, 0, "")
        Call subXLSAgrupaCelulas(locLinXLS, 1, locLinXLS, 3, 0, False)
        ' Each total column adds all four sources, so it equals the two group rows added together,
        ' before the division by locMilhares.
        locVlCalculo = locRestosAntigosValorPago + locRestosAntigosFVRValorPago + locRestosAPagarPagos + locRestosAPagarFVRPagos
        Call subXLSImprimeCelula(locVlCalculo / locMilhares, locLinXLS, 4, "D", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoNumero, locMascara, False, 0, "")
        locVlCalculo = locRestosAntigosValorCancelado + locRestosAntigosFVRValorCancelado + locRestosAPagarCancela + locRestosAPagarFVRCancela
        Call subXLSImprimeCelula(locVlCalculo / locMilhares, locLinXLS, 5, "D", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoNumero, locMascara, False, 0, "")
        locVlCalculo = locRestosAntigosValorRestos + locRestosAntigosFVRValorRestos + locRestosAPagarRestos + locRestosAPagarFVRRestos
        Call subXLSImprimeCelula(locVlCalculo / locMilhares, locLinXLS, 6, "D", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoNumero, locMascara, False, 0, "")
        ' The total balance is the sum of the four derived balances, not of the fetched ones. With
        ' the examples above (300, 30, 150) and a legislative non-processed 80, 0, 50 giving 30,
        ' the result is 510.
        locVlCalculo = locRestosAntigosValorPago - (locRestosAntigosValorCancelado + locRestosAntigosValorRestos)
        locVlCalculo += locRestosAntigosFVRValorPago - (locRestosAntigosFVRValorCancelado + locRestosAntigosFVRValorRestos)
        locVlCalculo += locRestosAPagarPagos - locRestosAPagarCancela - locRestosAPagarRestos
        locVlCalculo += locRestosAPagarFVRPagos - locRestosAPagarFVRCancela - locRestosAPagarFVRRestos
        Call subXLSImprimeCelula(locVlCalculo / locMilhares, locLinXLS, 7, "D", 8, XL_ESTILO.xlEstiloNormal, "", enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica, "", XL_FORMATO.xlFormatoNumero, locMascara, False, 0, "")
        
        ' The total row gets both outer and inner borders from column 1, so it is boxed separately
        ' from the indented data rows above.
        Call supXLSPoeBordas(locLinXLS, 1, locLinXLS, 7, XL_BORDAEXTERNA.xlBordaExterna, -4138, 0, XL_BORDAINTERNA.xlBordaInterna, -4138, 0, enuIndiceCores.xlCorAutomatica, enuIndiceCores.xlCorAutomatica)
        ' Skipping two rows leaves one blank line between this block and whatever the caller
        ' writes next at locLinXLS.
        Call subXLSPulaLinha(2, locLinXLS)
    
        ' This line is reached only after every row has been written; an exception raised earlier
        ' means it never runs.
        funRestosAPagarAutomatico2010 = True
        
    End Function
    
End Class
