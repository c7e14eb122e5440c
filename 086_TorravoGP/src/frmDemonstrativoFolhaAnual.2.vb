' Accumulates the current record's totals from the form fields locTotalProventos,
' locTotalVantagens, locTotalDescontos and locTotalFormadoras into running sums kept in shared
' arrays. These fields must be filled before AcumulaValorLiquido is called. The cursor
' snpControleQuebra must sit on a row whose nrNivel value picks the level slot. The
' chkSepararDemitidos checkbox and whether locdtRescisao holds a date decide whether the sums go
' to the plain arrays or to the arrays ending in D.
Imports GP.DAO
Imports GP.Dominio
Imports SUControls
Imports GP.Comum

Partial Public Class frmDemonstrativoFolhaAnual
    Inherits frmBase

    ''' <summary>
    ''' Each call adds into a level slot, grand-total slot 0 and break slot 1. Nothing here clears
    ''' any array, so each call only adds to what they already hold.
    ''' </summary>
    Public Sub AcumulaValorLiquido()

        ' True when the checkbox is unchecked, or when it is checked and locdtRescisao is not a
        ' date. The next If is the exact complement, so each call feeds either these plain
        ' accumulators or the D ones, never both. An unchecked box with a date in locdtRescisao
        ' still lands here.
        If (CType(chkSepararDemitidos, VBLibrary.VB6CheckBox).Value = 1 And Not VBLibrary.VB6Methods.IsDate6(locdtRescisao)) Or Not (CType(chkSepararDemitidos, VBLibrary.VB6CheckBox).Value = 1) Then

            ' The level index comes from the nrNivel column of the current snpControleQuebra row.
            ' valor1 to valor3 take the three totals, each passed through funFormataValor with 2.
            locLiquidoNivel(snpControleQuebra("nrNivel").Value).valor1 = locLiquidoNivel(snpControleQuebra("nrNivel").Value).valor1 + funFormataValor(locTotalProventos, 2)
            locLiquidoNivel(snpControleQuebra("nrNivel").Value).valor2 = locLiquidoNivel(snpControleQuebra("nrNivel").Value).valor2 + funFormataValor(locTotalVantagens, 2)
            locLiquidoNivel(snpControleQuebra("nrNivel").Value).valor3 = locLiquidoNivel(snpControleQuebra("nrNivel").Value).valor3 + funFormataValor(locTotalDescontos, 2)
            ' valor4 gets the net figure, computed before funFormataValor. With proventos 1000,
            ' vantagens 200 and descontos 150, it adds 1050.
            locLiquidoNivel(snpControleQuebra("nrNivel").Value).valor4 = locLiquidoNivel(snpControleQuebra("nrNivel").Value).valor4 + funFormataValor(locTotalProventos + locTotalVantagens - locTotalDescontos, 2)
            ' Valor(1) takes locTotalFormadoras through a CStr then CDbl round trip rather than
            ' funFormataValor, unlike the four fields above.
            locLiquidoNivel(snpControleQuebra("nrNivel").Value).Valor(1) = locLiquidoNivel(snpControleQuebra("nrNivel").Value).Valor(1) + CDbl(CStr(locTotalFormadoras))

            ' Slot 0 of locLiquidoNivelG collects the same five sums across all levels.
            locLiquidoNivelG(0).valor1 = locLiquidoNivelG(0).valor1 + funFormataValor(locTotalProventos, 2)
            locLiquidoNivelG(0).valor2 = locLiquidoNivelG(0).valor2 + funFormataValor(locTotalVantagens, 2)
            locLiquidoNivelG(0).valor3 = locLiquidoNivelG(0).valor3 + funFormataValor(locTotalDescontos, 2)
            locLiquidoNivelG(0).valor4 = locLiquidoNivelG(0).valor4 + funFormataValor(locTotalProventos + locTotalVantagens - locTotalDescontos, 2)
            locLiquidoNivelG(0).Valor(1) = locLiquidoNivelG(0).Valor(1) + CDbl(CStr(locTotalFormadoras))
        End If

        ' When the box is checked and locdtRescisao is a date, the same five sums go to
        ' locLiquidoNivelD and its slot 0 total in locLiquidoNivelDG.
        If CType(chkSepararDemitidos, VBLibrary.VB6CheckBox).Value = 1 And VBLibrary.VB6Methods.IsDate6(locdtRescisao) Then
            locLiquidoNivelD(snpControleQuebra("nrNivel").Value).valor1 = locLiquidoNivelD(snpControleQuebra("nrNivel").Value).valor1 + funFormataValor(locTotalProventos, 2)
            locLiquidoNivelD(snpControleQuebra("nrNivel").Value).valor2 = locLiquidoNivelD(snpControleQuebra("nrNivel").Value).valor2 + funFormataValor(locTotalVantagens, 2)
            locLiquidoNivelD(snpControleQuebra("nrNivel").Value).valor3 = locLiquidoNivelD(snpControleQuebra("nrNivel").Value).valor3 + funFormataValor(locTotalDescontos, 2)
            locLiquidoNivelD(snpControleQuebra("nrNivel").Value).valor4 = locLiquidoNivelD(snpControleQuebra("nrNivel").Value).valor4 + funFormataValor(locTotalProventos + locTotalVantagens - locTotalDescontos, 2)
            locLiquidoNivelD(snpControleQuebra("nrNivel").Value).Valor(1) = locLiquidoNivelD(snpControleQuebra("nrNivel").Value).Valor(1) + CDbl(CStr(locTotalFormadoras))

            locLiquidoNivelDG(0).valor1 = locLiquidoNivelDG(0).valor1 + funFormataValor(locTotalProventos, 2)
            locLiquidoNivelDG(0).valor2 = locLiquidoNivelDG(0).valor2 + funFormataValor(locTotalVantagens, 2)
            locLiquidoNivelDG(0).valor3 = locLiquidoNivelDG(0).valor3 + funFormataValor(locTotalDescontos, 2)
            locLiquidoNivelDG(0).valor4 = locLiquidoNivelDG(0).valor4 + funFormataValor(locTotalProventos + locTotalVantagens - locTotalDescontos, 2)
            locLiquidoNivelDG(0).Valor(1) = locLiquidoNivelDG(0).Valor(1) + CDbl(CStr(locTotalFormadoras))
        End If

        ' Same test as the first block, repeated to route the break accumulators.
        If (CType(chkSepararDemitidos, VBLibrary.VB6CheckBox).Value = 1 And Not VBLibrary.VB6Methods.IsDate6(locdtRescisao)) Or Not (CType(chkSepararDemitidos, VBLibrary.VB6CheckBox).Value = 1) Then
            ' Each amount is run through Format6 with the pattern ###,###,##0.00 before being
            ' added to slot 1 of locLiquidoQuebra. Formadoras also goes through funFormataValor
            ' here.
            locLiquidoQuebra(1).valor1 = locLiquidoQuebra(1).valor1 + VBLibrary.VB6Methods.Format6(funFormataValor(locTotalProventos, 2), "###,###,##0.00", 0, 0)
            locLiquidoQuebra(1).valor2 = locLiquidoQuebra(1).valor2 + VBLibrary.VB6Methods.Format6(funFormataValor(locTotalVantagens, 2), "###,###,##0.00", 0, 0)
            locLiquidoQuebra(1).valor3 = locLiquidoQuebra(1).valor3 + VBLibrary.VB6Methods.Format6(funFormataValor(locTotalDescontos, 2), "###,###,##0.00", 0, 0)
            locLiquidoQuebra(1).valor4 = locLiquidoQuebra(1).valor4 + VBLibrary.VB6Methods.Format6(funFormataValor(locTotalProventos + locTotalVantagens - locTotalDescontos, 2), "###,###,##0.00", 0, 0)
            locLiquidoQuebra(1).Valor(1) = locLiquidoQuebra(1).Valor(1) + VBLibrary.VB6Methods.Format6(funFormataValor(locTotalFormadoras, 2), "###,###,##0.00", 0, 0)
        End If

        ' Complement of the previous test, feeding slot 1 of locLiquidoQuebraD instead.
        If CType(chkSepararDemitidos, VBLibrary.VB6CheckBox).Value = 1 And VBLibrary.VB6Methods.IsDate6(locdtRescisao) Then
            locLiquidoQuebraD(1).valor1 = locLiquidoQuebraD(1).valor1 + VBLibrary.VB6Methods.Format6(funFormataValor(locTotalProventos, 2), "###,###,##0.00", 0, 0)
            locLiquidoQuebraD(1).valor2 = locLiquidoQuebraD(1).valor2 + VBLibrary.VB6Methods.Format6(funFormataValor(locTotalVantagens, 2), "###,###,##0.00", 0, 0)
            locLiquidoQuebraD(1).valor3 = locLiquidoQuebraD(1).valor3 + VBLibrary.VB6Methods.Format6(funFormataValor(locTotalDescontos, 2), "###,###,##0.00", 0, 0)
            locLiquidoQuebraD(1).valor4 = locLiquidoQuebraD(1).valor4 + VBLibrary.VB6Methods.Format6(funFormataValor(locTotalProventos + locTotalVantagens - locTotalDescontos, 2), "###,###,##0.00", 0, 0)
            locLiquidoQuebraD(1).Valor(1) = locLiquidoQuebraD(1).Valor(1) + VBLibrary.VB6Methods.Format6(funFormataValor(locTotalFormadoras, 2), "###,###,##0.00", 0, 0)
        End If

    End Sub

End Class
