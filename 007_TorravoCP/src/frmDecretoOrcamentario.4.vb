' Prints the totals part of the budget decree report, working from two recordsets: snpCategoria
' holds the category rows and snpValores holds the value rows. Category lines, function lines,
' orgão totals and a grand total are each built in the shared 132-column buffer locLinha, which is
' reset to blanks after every print. The subtotal routines sum matching snpValores rows into
' locVlOrcado and the four quarter fields, then restore the recordset bookmark so the caller's
' position is unchanged. Orgão totals are added into the grand totals before being cleared. After
' each printed line, glbSaltouPagina is checked so the header is printed again on every new page.
Partial Public Class frmDecretoOrcamentario
    Inherits SUControls.SUForm

#Region "Fields"

#End Region

#Region "Methods"

    ''' <summary>
    ''' Walks snpCategoria for as long as its seven level columns equal the Nivel1..Nivel7 columns
    ''' of the current snpValores row. For each category row, the level tests below choose which
    ''' subtotal to build, and funImprimeLinha prints it.
    ''' </summary>
    Private Sub funListaContasTitulo()

        ' When the flag is set, the category cursor goes back to the first row and the code is
        ' rebuilt. Clearing the flag means later calls resume from wherever the cursor stopped.
        If locQuebrouProgramaTrabalho Then

            snpCategoria.MoveFirst()

            ' Columns 0 and 1 are joined as they are, and columns 2 to 6 are padded to two digits.
            ' For example, 3, 1, 1, 0, 0, 0, 0 gives "310100000000", which is 12 characters. The
            ' Mid offsets used below assume that columns 0 and 1 are one character each.
            locCategoriaPrincipal = snpCategoria(0).Value & snpCategoria(1).Value &
                  VBLibrary.VB6Methods.Format6(snpCategoria(2).Value, "00", 0, 0) &
                  VBLibrary.VB6Methods.Format6(snpCategoria(3).Value, "00", 0, 0) &
                  VBLibrary.VB6Methods.Format6(snpCategoria(4).Value, "00", 0, 0) &
                  VBLibrary.VB6Methods.Format6(snpCategoria(5).Value, "00", 0, 0) &
                  VBLibrary.VB6Methods.Format6(snpCategoria(6).Value, "00", 0, 0)

            locQuebrouProgramaTrabalho = 0

        End If

        ' snpValores is not advanced inside this loop, because each totalizer restores its
        ' bookmark. Only the category cursor moves here.
        Do While snpValores("Nivel1").Value = snpCategoria(0).Value And
              snpValores("Nivel2").Value = snpCategoria(1).Value And
              snpValores("Nivel3").Value = snpCategoria(2).Value And
              snpValores("Nivel4").Value = snpCategoria(3).Value And
              snpValores("Nivel5").Value = snpCategoria(4).Value And
              snpValores("Nivel6").Value = snpCategoria(5).Value And
              snpValores("Nivel7").Value = snpCategoria(6).Value

            locLinha = VBLibrary.VB6Methods.String6(132, " ")


            ' Each block tests one digit group of locCategoriaPrincipal at positions 1, 2, 3-4,
            ' 5-6, 7-8 and 9-10. It also tests the part of the code after that group, and a shared
            ' prefix with locCategoriaValores of 1, 2, 4, 6, 8 or 10 characters. More than one
            ' block can fire on the same row.
            If Mid(locCategoriaPrincipal, 1, 1) <> "0" And Mid(locCategoriaPrincipal, 2, 8) = "0" And
            Mid(locCategoriaPrincipal, 1, 1) = Mid(locCategoriaValores, 1, 1) Then
                funTotalizaNivel1()
                funImprimeLinha()
            End If

            If Mid(locCategoriaPrincipal, 2, 1) <> "0" And Mid(locCategoriaPrincipal, 3, 7) = "0" And
            Mid(locCategoriaPrincipal, 1, 2) = Mid(locCategoriaValores, 1, 2) Then
                funTotalizaNivel2()
                funImprimeLinha()
            End If

            If Mid(locCategoriaPrincipal, 3, 2) <> "0" And Mid(locCategoriaPrincipal, 5, 8) = "0" And
            Mid(locCategoriaPrincipal, 1, 4) = Mid(locCategoriaValores, 1, 4) Then
                funTotalizaNivel3()
                funImprimeLinha()
            End If

            If Mid(locCategoriaPrincipal, 5, 2) <> "0" And Mid(locCategoriaPrincipal, 7, 6) = "0" And
            Mid(locCategoriaPrincipal, 1, 6) = Mid(locCategoriaValores, 1, 6) Then
                funTotalizaNivel4()
                funImprimeLinha()
            End If

            If Mid(locCategoriaPrincipal, 7, 2) <> "0" And Mid(locCategoriaPrincipal, 9, 4) = "0" And
            Mid(locCategoriaPrincipal, 1, 8) = Mid(locCategoriaValores, 1, 8) Then
                funTotalizaNivel5()
                funImprimeLinha()
            End If

            If Mid(locCategoriaPrincipal, 9, 2) <> "0" And Mid(locCategoriaPrincipal, 11, 2) = "0" And
            Mid(locCategoriaPrincipal, 1, 10) = Mid(locCategoriaValores, 1, 10) Then
                funTotalizaNivel6()
                funImprimeLinha()
            End If

            ' The EOF check has to come before the code is rebuilt, because snpCategoria columns
            ' cannot be read past the last row.
            snpCategoria.MoveNext()

            If snpCategoria.EOF Then
                Exit Do
            End If

            locCategoriaPrincipal = snpCategoria(0).Value & snpCategoria(1).Value &
                      VBLibrary.VB6Methods.Format6(snpCategoria(2).Value, "00", 0, 0) &
                      VBLibrary.VB6Methods.Format6(snpCategoria(3).Value, "00", 0, 0) &
                      VBLibrary.VB6Methods.Format6(snpCategoria(4).Value, "00", 0, 0) &
                      VBLibrary.VB6Methods.Format6(snpCategoria(5).Value, "00", 0, 0) &
                      VBLibrary.VB6Methods.Format6(snpCategoria(6).Value, "00", 0, 0)

        Loop

    End Sub
    ''' <summary>
    ''' Prints the grand total block after the final orgão total.
    ''' </summary>
    Private Sub funListaTotalGeral()

        ' Called first so that the last orgão is printed and its figures are added into the
        ' locTGeral fields before they are shown.
        funListaTotalOrgao()

        locLinha = VBLibrary.VB6Methods.String6(132, " ")

        SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")

        If SULibrary.modSUPRINT.glbSaltouPagina Then
            funImprimeCabecalho()
        End If

        SULibrary.modSUPRINT.supMontaLinha(locLinha, "Total Geral ..............", 26, "E", 20)

        ' The budgeted value is printed at column 65. The first two quarters follow at columns 85
        ' and 105, each only when nonzero.
        SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTGeralVlOrcado, "#######,###,##0.00", 0, 0), 18, "D", 65)

        If locTGeralTrimestre1 Then
            SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTGeralTrimestre1, "#######,###,##0.00", 0, 0), 18, "D", 85)
        End If

        If locTGeralTrimestre2 Then
            SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTGeralTrimestre2, "#######,###,##0.00", 0, 0), 18, "D", 105)
        End If

        SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")

        locLinha = VBLibrary.VB6Methods.String6(132, " ")

        If SULibrary.modSUPRINT.glbSaltouPagina Then
            funImprimeCabecalho()
        End If

        ' The second line reuses columns 85 and 105 for the third and fourth quarters.
        If locTGeralTrimestre3 Then
            SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTGeralTrimestre3, "#######,###,##0.00", 0, 0), 18, "D", 85)
        End If

        If locTGeralTrimestre4 Then
            ' The fourth-quarter column shows the remainder, not locTGeralTrimestre4 itself:
            ' budgeted minus quarters 1 to 3, with each value first rounded to two decimals. For
            ' example, 1000 - 200 - 300 - 250 prints 250.00. The stored fourth quarter only
            ' decides whether the column appears.
            SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(locTGeralVlOrcado, "0.00", 0, 0) - VBLibrary.VB6Methods.Format6(locTGeralTrimestre1, "0.00", 0, 0) - VBLibrary.VB6Methods.Format6(locTGeralTrimestre2, "0.00", 0, 0) - VBLibrary.VB6Methods.Format6(locTGeralTrimestre3, "0.00", 0, 0), "#######,###,##0.00", 0, 0), 18, "D", 105)
        End If

        SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")

        locLinha = VBLibrary.VB6Methods.String6(132, " ")

        If SULibrary.modSUPRINT.glbSaltouPagina Then
            funImprimeCabecalho()
        End If

    End Sub
    ''' <summary>
    ''' Prints the two-line total for the current orgão in the same layout as the grand total. It
    ''' then adds the orgão figures into the grand totals and zeroes them for the next orgão.
    ''' </summary>
    Private Sub funListaTotalOrgao()

        locLinha = VBLibrary.VB6Methods.String6(132, " ")

        SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")

        If SULibrary.modSUPRINT.glbSaltouPagina Then
            funImprimeCabecalho()
        End If

        SULibrary.modSUPRINT.supMontaLinha(locLinha, "Total ....................", 26, "E", 20)

        SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locVlOrcadoOrgao, "#######,###,##0.00", 0, 0), 18, "D", 65)

        If locTrimestre1Orgao Then
            SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTrimestre1Orgao, "#######,###,##0.00", 0, 0), 18, "D", 85)
        End If

        If locTrimestre2Orgao Then
            SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTrimestre2Orgao, "#######,###,##0.00", 0, 0), 18, "D", 105)
        End If

        SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")

        locLinha = VBLibrary.VB6Methods.String6(132, " ")

        If SULibrary.modSUPRINT.glbSaltouPagina Then
            funImprimeCabecalho()
        End If

        If locTrimestre3Orgao Then
            SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locTrimestre3Orgao, "#######,###,##0.00", 0, 0), 18, "D", 85)
        End If

        If locTrimestre4Orgao Then
            ' As in the grand total, the fourth quarter is printed as the budgeted value minus the
            ' first three quarters.
            SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(locVlOrcadoOrgao, "0.00", 0, 0) - VBLibrary.VB6Methods.Format6(locTrimestre1Orgao, "0.00", 0, 0) - VBLibrary.VB6Methods.Format6(locTrimestre2Orgao, "0.00", 0, 0) - VBLibrary.VB6Methods.Format6(locTrimestre3Orgao, "0.00", 0, 0), "#######,###,##0.00", 0, 0), 18, "D", 105)
        End If

        SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")

        locLinha = VBLibrary.VB6Methods.String6(132, " ")

        If SULibrary.modSUPRINT.glbSaltouPagina Then
            funImprimeCabecalho()
        End If

        ' This roll-up must run after printing and before the reset. A second call with no new
        ' values adds zeros and prints a zero total.
        locTGeralVlOrcado += locVlOrcadoOrgao
        locTGeralTrimestre1 += locTrimestre1Orgao
        locTGeralTrimestre2 += locTrimestre2Orgao
        locTGeralTrimestre3 += locTrimestre3Orgao
        locTGeralTrimestre4 += locTrimestre4Orgao

        locVlOrcadoOrgao = 0
        locTrimestre1Orgao = 0
        locTrimestre2Orgao = 0
        locTrimestre3Orgao = 0
        locTrimestre4Orgao = 0

    End Sub
    ''' <summary>
    ''' Sums every consecutive snpValores row from the current position that shares locOrgao,
    ''' locUnidade and the row's cdFuncao. It then prints the function code line and a line with the
    ''' function description.
    ''' </summary>
    Private Sub funTotalizaFuncao()

        locVlOrcado = 0
        locTrimestre1 = 0
        locTrimestre2 = 0
        locTrimestre3 = 0
        locTrimestre4 = 0

        locChavePrev = ""
        ' The bookmark is saved so the cursor can be put back after the look-ahead. The caller
        ' keeps walking from the same row.
        If Not snpValores.EOF Then
            locChavePrev = VBLibrary.VB6Support.CloneArray6(snpValores.Bookmark, False)

            ' locFuncao is taken from the current row, but locOrgao and locUnidade must already be
            ' set by the caller. If they differ from this row, the loop does not run and all sums
            ' stay zero.
            locFuncao = snpValores("cdFuncao").Value

            Do While Not (locOrgao <> snpValores("cdOrgao").Value Or
                  locUnidade <> snpValores("cdUnidade").Value Or
                  locFuncao <> snpValores("cdFuncao").Value)

                ' Null amounts count as zero. The loop ends at the first row with a different key
                ' or at EOF.
                locVlOrcado += If(modRotinas.IsNull(snpValores("ValorOrcado").Value), 0, snpValores("ValorOrcado").Value)
                locTrimestre1 += If(modRotinas.IsNull(snpValores("Trimestre1").Value), 0, snpValores("Trimestre1").Value)
                locTrimestre2 += If(modRotinas.IsNull(snpValores("Trimestre2").Value), 0, snpValores("Trimestre2").Value)
                locTrimestre3 += If(modRotinas.IsNull(snpValores("Trimestre3").Value), 0, snpValores("Trimestre3").Value)
                locTrimestre4 += If(modRotinas.IsNull(snpValores("Trimestre4").Value), 0, snpValores("Trimestre4").Value)

                snpValores.MoveNext()

                If snpValores.EOF Then
                    Exit Do
                End If

            Loop

            snpValores.Bookmark = VBLibrary.VB6Support.CloneArray6(locChavePrev)
        End If

        SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpValores("cdOrgao").Value, "00", 0, 0), 2, "D", 1)

        ' The unidade is padded to two digits when glbTamMascaraUnidade is 2, and to three
        ' otherwise. A dot follows right after its width.
        SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpValores("cdUnidade").Value, If(modConstantesGerais.glbTamMascaraUnidade = 2, "00", "000"), 0, 0), modConstantesGerais.glbTamMascaraUnidade, "D", 3)

        SULibrary.modSUPRINT.supMontaLinha(locLinha, ".", 1, "D", modConstantesGerais.glbTamMascaraUnidade + 3)

        If modConstantesGerais.glbUsaDepartamento And snpValores("cdDepartamento").Value > 0 Then
            ' The department is padded to 2 or 3 digits, or to 4 for any other mask size. With
            ' unidade mask 3 and department mask 2, the layout is: orgão in columns 1-2, unidade
            ' 3-5, dot 6, department 7-8, dot 9, function from column 10. Without a department,
            ' the function starts at column 7.
            SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpValores("cdDepartamento").Value, If(modConstantesGerais.glbTamMascaraDepartamento = 2, "00", If(modConstantesGerais.glbTamMascaraDepartamento = 3, "000", "0000")), 0, 0), modConstantesGerais.glbTamMascaraDepartamento, "D", modConstantesGerais.glbTamMascaraUnidade + 4)

            SULibrary.modSUPRINT.supMontaLinha(locLinha, ".", 1, "D", modConstantesGerais.glbTamMascaraUnidade + modConstantesGerais.glbTamMascaraDepartamento + 4)

            SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpValores("cdFuncao").Value, "00", 0, 0), 2, "D", modConstantesGerais.glbTamMascaraUnidade + modConstantesGerais.glbTamMascaraDepartamento + 5)
        Else
            SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(snpValores("cdFuncao").Value, "00", 0, 0), 2, "D", modConstantesGerais.glbTamMascaraUnidade + 4)
        End If

        SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
        locLinha = VBLibrary.VB6Methods.String6(132, " ")

        If SULibrary.modSUPRINT.glbSaltouPagina Then
            funImprimeCabecalho()
        End If

        ' The description is cut to 30 characters. It is left in locLinha for funImprimeLinha,
        ' together with the sums above.
        SULibrary.modSUPRINT.supMontaLinha(locLinha, Mid(modIAFinanceiro.funBuscaFuncao(snpValores("cdFuncao").Value, False), 1, 30), 30, "E", 1)

        funImprimeLinha()

    End Sub
    ''' <summary>
    ''' Sums the rows of the current work program whose Nivel1 equals the first digit of
    ''' locCategoriaPrincipal, so every deeper level under that digit is included. It then fills
    ''' locLinha with the category code and description, and the caller prints it.
    ''' </summary>
    Private Sub funTotalizaNivel1()

        locVlOrcado = 0
        locTrimestre1 = 0
        locTrimestre2 = 0
        locTrimestre3 = 0
        locTrimestre4 = 0

        locChavePrev = ""
        If Not snpValores.EOF Then
            locChavePrev = VBLibrary.VB6Support.CloneArray6(snpValores.Bookmark, False)

            ' The program key must match on orgão, unidade, function, program, subprogram, and the
            ' concatenation of cdDestino, cdProjetoAtividade and cdSubprojetoSubatividade,
            ' compared as one string against locProjetoAtividade.
            Do While Not (snpValores("Nivel1").Value <> Val(Mid(locCategoriaPrincipal, 1, 1)) Or
                    locOrgao <> snpValores("cdOrgao").Value Or
                    locUnidade <> snpValores("cdUnidade").Value Or
                    locFuncao <> snpValores("cdFuncao").Value Or
                    locPrograma <> snpValores("cdPrograma").Value Or
                    locSubprograma <> snpValores("cdSubprograma").Value Or
                    locProjetoAtividade <> snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value &
                    snpValores("cdSubprojetoSubatividade").Value)

                locVlOrcado += If(modRotinas.IsNull(snpValores("ValorOrcado").Value), 0, snpValores("ValorOrcado").Value)
                locTrimestre1 += If(modRotinas.IsNull(snpValores("Trimestre1").Value), 0, snpValores("Trimestre1").Value)
                locTrimestre2 += If(modRotinas.IsNull(snpValores("Trimestre2").Value), 0, snpValores("Trimestre2").Value)
                locTrimestre3 += If(modRotinas.IsNull(snpValores("Trimestre3").Value), 0, snpValores("Trimestre3").Value)
                locTrimestre4 += If(modRotinas.IsNull(snpValores("Trimestre4").Value), 0, snpValores("Trimestre4").Value)

                snpValores.MoveNext()

                If snpValores.EOF Then
                    Exit Do
                End If

            Loop

            ' Restoring the bookmark leaves snpValores where funListaContasTitulo expects it for
            ' its next level comparison.
            snpValores.Bookmark = VBLibrary.VB6Support.CloneArray6(locChavePrev)
        End If

        ' The 12-character code is masked into 15 characters. For example, "310100000000" becomes
        ' "310100.00.00.00".
        SULibrary.modSUPRINT.supMontaLinha(locLinha, VBLibrary.VB6Methods.Format6(locCategoriaPrincipal, "&&&&&&.&&.&&.&&", 0, 0), 15, "E", 1)

        ' A category with a null description still gets a line, with a fixed placeholder text in
        ' the 40-character description field at column 17.
        If modRotinas.IsNull(snpCategoria("dsCategoria").Value) Then
            SULibrary.modSUPRINT.supMontaLinha(locLinha, "Categoria não cadastrada", 40, "E", 17)
        Else
            SULibrary.modSUPRINT.supMontaLinha(locLinha, Mid(snpCategoria("dsCategoria").Value, 1, 40), 40, "E", 17)
        End If

    End Sub

#End Region

End Class
