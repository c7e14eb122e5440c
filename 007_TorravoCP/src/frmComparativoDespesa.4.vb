' Prints a comparative expense report on 132-column lines, with one column group for authorized
' amounts (budget credits, special credits and their total), then the realized amount and the
' difference. funListaContasTitulo walks the category snapshot alongside the values snapshot and
' prints the matching title accounts through funImprimeLinha. The total routines form a chain: the
' grand total closes the órgão, the órgão closes the unit, and the unit closes the department.
' Each one prints a subtotal row and zeroes its own accumulators. All of them share the locLinha
' buffer and check glbSaltouPagina after printing to reprint the header.
Imports GARMETIX.Financeira.RF.Aplicacao
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class frmComparativoDespesa
    Inherits SUForm


#Region "Variables"



#End Region


#Region "Funções de Processamento"


    ''' <summary>
    ''' Rebuilds locLinha as a 132-space buffer and prints the unit-group caption followed by the
    ''' fixed column titles. Because it overwrites locLinha, a caller holding a partly built row
    ''' must save and restore it around the call.
    ''' </summary>
    Private Sub funImprimeCabecalho()

        locLinha = String6(132, " ")

        supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
        supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 19)
        supImprimeLinha(locLinha, "")
        supImprimeLinha(locLinha, "")

        ' The captions line up with the numeric fields placed elsewhere: the authorized columns at
        ' 42, 60 and 78, realized at 96 and difference at 114, each 18 characters wide and
        ' right-aligned, ending at column 132.
        supImprimeLinha("                                            -------------- A u t o r i z a d a --------------- ", "<N>")
        supImprimeLinha("Identificação                                  Créditos        Créditos Espe-", "<N>")
        supImprimeLinha("Códigos    Títulos                           Orçamentários     ciais e Extra-             Total         Realizada         Diferença", "<N>")
        supImprimeLinha("                                            e Suplementares        Ordinários", "<N>")
        supImprimeLinha(locLinha, "")

    End Sub

    ''' <summary>
    ''' Fills the amount columns of the row already begun in locLinha from locVlOrcado,
    ''' locVlEspecial and locVlRealizado, prints it and can add a wrapped description.
    ''' </summary>
    Private Sub funImprimeLinha(Optional ByVal pardsNaturezaDespesa As String = "")

        Dim preTemp1, preTemp2 As Decimal

        ' A page break recorded by the previous print means the header comes first. The pending
        ' row is saved because funImprimeCabecalho reuses locLinha.
        If (glbSaltouPagina) Then

            Dim preLinhaTitulo As String = locLinha

            funImprimeCabecalho()

            locLinha = preLinhaTitulo

        End If

        ' Authorized is budget plus special credits, and the difference is authorized minus
        ' realized. For example, 1000.00 + 200.00 gives 1200.00, and with 900.00 realized the
        ' difference is 300.00.
        preTemp1 = locVlOrcado + locVlEspecial

        preTemp2 = preTemp1 - locVlRealizado

        ' When locTipo1 is false, only the realized column is filled. When it is true but nothing
        ' was authorized while something was realized, the row also shows only the realized
        ' amount, so no zero authorized total or negative difference is printed.
        If (locTipo1) Then

            If (preTemp1 = 0) And (locVlRealizado <> 0) Then

                supMontaLinha(locLinha, Format6(locVlRealizado, "#######,###,##0.00", 0, 0), 18, "D", 96)

            Else

                supMontaLinha(locLinha, Format6(locVlOrcado, "#######,###,##0.00", 0, 0), 18, "D", 42)
                supMontaLinha(locLinha, Format6(locVlEspecial, "#######,###,##0.00", 0, 0), 18, "D", 60)
                supMontaLinha(locLinha, Format6(preTemp1, "#######,###,##0.00", 0, 0), 18, "D", 78)
                supMontaLinha(locLinha, Format6(locVlRealizado, "#######,###,##0.00", 0, 0), 18, "D", 96)
                supMontaLinha(locLinha, Format6(preTemp2, "#######,###,##0.00", 0, 0), 18, "D", 114)

            End If

        Else

            supMontaLinha(locLinha, Format6(locVlRealizado, "#######,###,##0.00", 0, 0), 18, "D", 96)

        End If

        ' With a description, the row is printed with "<CR>" and the text is passed to
        ' supWordWrapString with 25 and 17. Otherwise the row prints as a plain line.
        If pardsNaturezaDespesa <> "" Then
            supImprimeLinha(locLinha, "<CR>")
            supWordWrapString(pardsNaturezaDespesa, 25, 17, True)
        Else
            supImprimeLinha(locLinha, "")
        End If
        ' This is checked again after printing so that the next row starts under a fresh header.
        If (glbSaltouPagina) Then
            funImprimeCabecalho()
        End If

    End Sub


    ''' <summary>
    ''' Prints the title accounts that match the current values row. Each one is totaled first,
    ''' unless the values row has level 1 equal to 9. locImprimiuContaTitulo ends as -1 if any title
    ''' line was printed, otherwise 0.
    ''' </summary>
    Private Sub funListaContasTitulo()

        locImprimiuContaTitulo = 0

        ' After a program-of-work break, the category snapshot is rewound and scanned forward to
        ' the first row whose level-1 code equals the values row's Nivel1.
        If (locQuebrouProgramaTrabalho) Then

            snpCategoria.MoveFirst()

            Do While (Not snpCategoria.EOF)

                If (snpCategoria("cdCategoriaNivel1").Value = snpValores("Nivel1").Value) Then

                    Exit Do

                End If

                snpCategoria.MoveNext()

            Loop

            ' The eight level columns are joined with glbMascaraDespesa and then stripped of mask
            ' characters, so the digit positions tested in the loop are fixed.
            locCategoriaPrincipal = funJuntaNivel(glbMascaraDespesa, snpCategoria(0).Value, snpCategoria(1).Value, snpCategoria(2).Value, snpCategoria(3).Value, snpCategoria(4).Value, snpCategoria(5).Value, snpCategoria(6).Value, snpCategoria(7).Value)

            locCategoriaPrincipal = supTiraMascara(locCategoriaPrincipal, 1)

            locQuebrouProgramaTrabalho = 0

        End If

        ' The loop continues while all eight level columns of the current category row equal the
        ' values row's Nivel1 to Nivel8. It also exits when the category snapshot reaches EOF.
        Do While snpValores("Nivel1").Value = snpCategoria(0).Value _
                               And snpValores("Nivel2").Value = snpCategoria(1).Value _
                               And snpValores("Nivel3").Value = snpCategoria(2).Value _
                               And snpValores("Nivel4").Value = snpCategoria(3).Value _
                               And snpValores("Nivel5").Value = snpCategoria(4).Value _
                               And snpValores("Nivel6").Value = snpCategoria(5).Value _
                               And snpValores("Nivel7").Value = snpCategoria(6).Value _
                               And snpValores("Nivel8").Value = snpCategoria(7).Value

            locLinha = String6(132, " ")

            ' Each test selects the level at which the category code is a title. Its segment at
            ' that level is nonzero, the digits after it are zero, and its prefix through that
            ' segment equals locCategoriaValores. The segments are char 1, char 2, chars 3-4, 5-6,
            ' 7-8 and 9-10. At most one test holds per row, because a deeper level needs a nonzero
            ' segment that every shallower test requires to be zero.
            If Not Val6(Mid(locCategoriaPrincipal, 1, 1)) = 0 And Val6(Mid(locCategoriaPrincipal, 2, 8)) = 0 And Mid(locCategoriaPrincipal, 1, 1) = Mid(locCategoriaValores, 1, 1) Then

                If snpValores("Nivel1").Value <> 9 Then
                    funTotalizaNivel1()
                End If
                funImprimeLinha(locdsNaturezaDespesa)
                locImprimiuContaTitulo = -1


            End If

            ' Example: code 330000000000 fails the level-1 test because Mid(2,8) is 30000000. It
            ' passes here, since char 2 is 3 and chars 3-9 are zero, provided locCategoriaValores
            ' also starts with 33.
            If Not Val6(Mid(locCategoriaPrincipal, 2, 1)) = 0 And Val6(Mid(locCategoriaPrincipal, 3, 7)) = 0 And Mid(locCategoriaPrincipal, 1, 2) = Mid(locCategoriaValores, 1, 2) Then

                If snpValores("Nivel1").Value <> 9 Then
                    funTotalizaNivel2()
                End If
                funImprimeLinha(locdsNaturezaDespesa)
                locImprimiuContaTitulo = -1

            End If

            If Not Val6(Mid(locCategoriaPrincipal, 3, 2)) = 0 And Val6(Mid(locCategoriaPrincipal, 5, 7)) = 0 And Mid(locCategoriaPrincipal, 1, 4) = Mid(locCategoriaValores, 1, 4) Then

                If snpValores("Nivel1").Value <> 9 Then
                    funTotalizaNivel3()
                End If
                funImprimeLinha(locdsNaturezaDespesa)
                locImprimiuContaTitulo = -1

            End If

            If Not Val6(Mid(locCategoriaPrincipal, 5, 2)) = 0 And Val6(Mid(locCategoriaPrincipal, 7, 6)) = 0 And Mid(locCategoriaPrincipal, 1, 6) = Mid(locCategoriaValores, 1, 6) Then

                If snpValores("Nivel1").Value <> 9 Then
                    funTotalizaNivel4()
                End If
                funImprimeLinha(locdsNaturezaDespesa)
                locImprimiuContaTitulo = -1

            End If

            If Not Val6(Mid(locCategoriaPrincipal, 7, 2)) = 0 And Val6(Mid(locCategoriaPrincipal, 9, 4)) = 0 And Mid(locCategoriaPrincipal, 1, 8) = Mid(locCategoriaValores, 1, 8) Then

                If snpValores("Nivel1").Value <> 9 Then
                    funTotalizaNivel5()
                End If
                funImprimeLinha(locdsNaturezaDespesa)
                locImprimiuContaTitulo = -1

            End If

            If Not Val6(Mid(locCategoriaPrincipal, 9, 2)) = 0 And Val6(Mid(locCategoriaPrincipal, 11, 2)) = 0 And Mid(locCategoriaPrincipal, 1, 10) = Mid(locCategoriaValores, 1, 10) Then

                If snpValores("Nivel1").Value <> 9 Then
                    funTotalizaNivel6()
                End If
                funImprimeLinha(locdsNaturezaDespesa)
                locImprimiuContaTitulo = -1

            End If

            ' Advancing before rebuilding the code makes the loop condition test the next category
            ' row.
            snpCategoria.MoveNext()

            If (snpCategoria.EOF) Then
                Exit Do
            End If

            locCategoriaPrincipal = funJuntaNivel(glbMascaraDespesa, snpCategoria(0).Value, snpCategoria(1).Value, snpCategoria(2).Value, snpCategoria(3).Value, snpCategoria(4).Value, snpCategoria(5).Value, snpCategoria(6).Value, snpCategoria(7).Value)

            locCategoriaPrincipal = supTiraMascara(locCategoriaPrincipal, 1)

        Loop

    End Sub


    ''' <summary>
    ''' Closes every open level before the grand total. funListaTotalOrgao in turn closes the unit
    ''' and, when used, the department, so their subtotals print first.
    ''' </summary>
    Private Sub funListaTotalGeral()

        funListaTotalOrgao()

        locLinha = String6(132, " ")
        supImprimeLinha(locLinha, "")

        If (glbSaltouPagina) Then
            funImprimeCabecalho()
        End If

        ' The grand totals already include the órgão just closed, because funListaTotalOrgao adds
        ' it before returning.
        locTotalAutorizado = locTotalGeralOrcado + locTotalGeralEspecial

        locDiferenca = locTotalAutorizado - locTotalGeralRealizado

        supMontaLinha(locLinha, "Total Geral.....................", 36, "E", 10)
        supMontaLinha(locLinha, Format6(locTotalGeralOrcado, "#######,###,##0.00", 0, 0), 18, "D", 42)
        supMontaLinha(locLinha, Format6(locTotalGeralEspecial, "#######,###,##0.00", 0, 0), 18, "D", 60)
        supMontaLinha(locLinha, Format6(locTotalAutorizado, "#######,###,##0.00", 0, 0), 18, "D", 78)
        supMontaLinha(locLinha, Format6(locTotalGeralRealizado, "#######,###,##0.00", 0, 0), 18, "D", 96)
        supMontaLinha(locLinha, Format6(locDiferenca, "#######,###,##0.00", 0, 0), 18, "D", 114)
        supImprimeLinha(locLinha, "")

    End Sub


    ''' <summary>
    ''' Prints the órgão subtotal after closing the unit, then moves the órgão totals into the grand
    ''' totals.
    ''' </summary>
    Private Sub funListaTotalOrgao()

        funListaTotalUnidade()


        locLinha = String6(132, " ")
        supImprimeLinha(locLinha, "")

        If (glbSaltouPagina) Then
            funImprimeCabecalho()
        End If

        locTotalAutorizado = locTotalOrcadoOrgao + locTotalEspecialOrgao

        locDiferenca = locTotalAutorizado - locTotalRealizadoOrgao

        supMontaLinha(locLinha, "Total Órgão.....................", 41, "E", 10)
        supMontaLinha(locLinha, Format6(locTotalOrcadoOrgao, "#######,###,##0.00", 0, 0), 18, "D", 42)
        supMontaLinha(locLinha, Format6(locTotalEspecialOrgao, "#######,###,##0.00", 0, 0), 18, "D", 60)
        supMontaLinha(locLinha, Format6(locTotalAutorizado, "#######,###,##0.00", 0, 0), 18, "D", 78)
        supMontaLinha(locLinha, Format6(locTotalRealizadoOrgao, "#######,###,##0.00", 0, 0), 18, "D", 96)
        supMontaLinha(locLinha, Format6(locDiferenca, "#######,###,##0.00", 0, 0), 18, "D", 114)
        supImprimeLinha(locLinha, "")

        If (glbSaltouPagina) Then
            funImprimeCabecalho()
        End If

        ' The roll-up must come after printing and before the reset; zeroing first would leave
        ' this órgão out of the grand total.
        locTotalGeralOrcado += locTotalOrcadoOrgao
        locTotalGeralEspecial += locTotalEspecialOrgao
        locTotalGeralRealizado += locTotalRealizadoOrgao

        locTotalOrcadoOrgao = 0
        locTotalEspecialOrgao = 0
        locTotalRealizadoOrgao = 0

    End Sub

    Private Sub funListaTotalUnidade()

        ' A department subtotal is printed only when departments are in use and at least one
        ' department total is positive. All-zero or all-negative department totals print nothing
        ' here.
        If glbUsaDepartamento And (locTotalOrcadoDepartamento > 0 Or locTotalEspecialDepartamento > 0 Or locTotalRealizadoDepartamento > 0) Then
            funListaTotalDepartamento()
        End If

        locLinha = String6(132, " ")
        supImprimeLinha(locLinha, "")

        If (glbSaltouPagina) Then
            funImprimeCabecalho()
        End If

        locTotalAutorizado = locTotalOrcadoUnidade + locTotalEspecialUnidade

        locDiferenca = locTotalAutorizado - locTotalRealizadoUnidade

        supMontaLinha(locLinha, "Total Unidade Orçamentária.......", 41, "E", 10)
        supMontaLinha(locLinha, Format6(locTotalOrcadoUnidade, "#######,###,##0.00", 0, 0), 18, "D", 42)
        supMontaLinha(locLinha, Format6(locTotalEspecialUnidade, "#######,###,##0.00", 0, 0), 18, "D", 60)
        supMontaLinha(locLinha, Format6(locTotalAutorizado, "#######,###,##0.00", 0, 0), 18, "D", 78)
        supMontaLinha(locLinha, Format6(locTotalRealizadoUnidade, "#######,###,##0.00", 0, 0), 18, "D", 96)
        supMontaLinha(locLinha, Format6(locDiferenca, "#######,###,##0.00", 0, 0), 18, "D", 114)
        supImprimeLinha(locLinha, "")


        ' locSaltouPagina records that a header was printed right after this subtotal. The unit
        ' totals are then zeroed without being added to any other accumulator in this routine.
        If (glbSaltouPagina) Then
            funImprimeCabecalho()
            locSaltouPagina = True
        End If

        locTotalOrcadoUnidade = 0
        locTotalEspecialUnidade = 0
        locTotalRealizadoUnidade = 0

    End Sub


    ''' <summary>
    ''' Prints the department subtotal row and resets the department accumulators.
    ''' </summary>
    Private Sub funListaTotalDepartamento()


        locLinha = String6(132, " ")
        supImprimeLinha(locLinha, "")

        If (glbSaltouPagina) Then
            funImprimeCabecalho()
        End If

        locTotalAutorizado = locTotalOrcadoDepartamento + locTotalEspecialDepartamento

        locDiferenca = locTotalAutorizado - locTotalRealizadoDepartamento

        ' The label is "Total ", then glbDesCabDepartamento minus its last three characters and
        ' trimmed, then seven dots. The field width is that caption length less 3, plus 16. For
        ' example, a 15-character caption keeps 12 characters and gives width 28, enough for the 6
        ' + 12 + 7 = 25 characters. A caption under three characters gives Strings.Left a negative
        ' length, which throws.
        supMontaLinha(locLinha, "Total " & Trim(Strings.Left(glbDesCabDepartamento.Value, Len6(glbDesCabDepartamento.Value) - 3)) & ".......", Len6(glbDesCabDepartamento.Value) - 3 + 16, "E", 10)
        supMontaLinha(locLinha, Format6(locTotalOrcadoDepartamento, "#######,###,##0.00", 0, 0), 18, "D", 42)
        supMontaLinha(locLinha, Format6(locTotalEspecialDepartamento, "#######,###,##0.00", 0, 0), 18, "D", 60)
        supMontaLinha(locLinha, Format6(locTotalAutorizado, "#######,###,##0.00", 0, 0), 18, "D", 78)
        supMontaLinha(locLinha, Format6(locTotalRealizadoDepartamento, "#######,###,##0.00", 0, 0), 18, "D", 96)
        supMontaLinha(locLinha, Format6(locDiferenca, "#######,###,##0.00", 0, 0), 18, "D", 114)
        supImprimeLinha(locLinha, "")


        If (glbSaltouPagina) Then
            funImprimeCabecalho()
            locSaltouPagina = True
        End If

        ' These are reset so that the next department accumulates from zero.
        locTotalOrcadoDepartamento = 0
        locTotalEspecialDepartamento = 0
        locTotalRealizadoDepartamento = 0


    End Sub

#End Region

End Class
