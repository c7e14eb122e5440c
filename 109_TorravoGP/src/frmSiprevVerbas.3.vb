' Keeps twelve in-memory arrays paired one-to-one with twelve grids on the form, each array
' holding one slot per grid row plus an unused slot 0. Inicializacao_de_Campos shrinks every array
' to just slot 0 and empties its grid. IncluiNovaLinha then grows exactly one array, picked by the
' string in LocControle, and sets that grid's row count to the array's new upper bound. The shared
' rule is that a grid's Rows equals its array's upper bound, so an upper bound of 0 means the grid
' has no rows.
Partial Friend Class frmSiprevVerbas
    Inherits frmBase

    ''' <summary>
    ''' Each If compares LocControle with a different literal, so at most one block runs. A value
    ''' that matches none of the twelve tags leaves every array and grid unchanged. Tags must match
    ''' exactly, case and accents included, as with "13º Salario".
    ''' </summary>
    Private Sub IncluiNovaLinha()

        If LocControle = "Remuneracao" Then
            ' An upper bound of 0 is the empty state left by Inicializacao_de_Campos, so the grid
            ' is cleared only before its first row is added, not on later additions.
            If VBLibrary.VB6ArrayMethods.UBound6(LocRemuneracao, 1) = 0 Then
                tgrRemuneracao.Clear()
            End If
            ' Preserve keeps the rows already entered and adds one slot at the end. For example,
            ' after initialization the upper bound is 0, so this makes it 1 and the next line sets
            ' Rows to 1; a second call makes it 2 and Rows 2.
            ReDim Preserve LocRemuneracao(VBLibrary.VB6ArrayMethods.UBound6(LocRemuneracao, 1) + 1)
            ' Rows is set from the upper bound rather than the element count because slot 0 holds
            ' no row; using the length would show one extra row.
            tgrRemuneracao.Rows = VBLibrary.VB6ArrayMethods.UBound6(LocRemuneracao, 1)
            tgrRemuneracao.Refresh(0)
        End If
        If LocControle = "Beneficio" Then

            If VBLibrary.VB6ArrayMethods.UBound6(LocBeneficio, 1) = 0 Then
                TgrBeneficio.Clear()
            End If
            ReDim Preserve LocBeneficio(VBLibrary.VB6ArrayMethods.UBound6(LocBeneficio, 1) + 1)
            TgrBeneficio.Rows = VBLibrary.VB6ArrayMethods.UBound6(LocBeneficio, 1)
            TgrBeneficio.Refresh(0)
        End If



        If LocControle = "Pessoal" Then

            If VBLibrary.VB6ArrayMethods.UBound6(LocPessoal, 1) = 0 Then
                tgrPessoal.Clear()
            End If
            ReDim Preserve LocPessoal(VBLibrary.VB6ArrayMethods.UBound6(LocPessoal, 1) + 1)
            tgrPessoal.Rows = VBLibrary.VB6ArrayMethods.UBound6(LocPessoal, 1)
            tgrPessoal.Refresh(0)
        End If

        If LocControle = "Patronal" Then

            If VBLibrary.VB6ArrayMethods.UBound6(LocPatronal, 1) = 0 Then
                tgrPatronal.Clear()
            End If
            ReDim Preserve LocPatronal(VBLibrary.VB6ArrayMethods.UBound6(LocPatronal, 1) + 1)
            tgrPatronal.Rows = VBLibrary.VB6ArrayMethods.UBound6(LocPatronal, 1)
            tgrPatronal.Refresh(0)
        End If


        If LocControle = "BasePatronal" Then
            If VBLibrary.VB6ArrayMethods.UBound6(LocBasePatronal, 1) = 0 Then
                tgrBasePatronal.Clear()
            End If
            ReDim Preserve LocBasePatronal(VBLibrary.VB6ArrayMethods.UBound6(LocBasePatronal, 1) + 1)
            tgrBasePatronal.Rows = VBLibrary.VB6ArrayMethods.UBound6(LocBasePatronal, 1)
            tgrBasePatronal.Refresh(0)
        End If


        ' The "VlDevContrib" tag drives LocVlDevServPens and trgDevContServPens, whose names
        ' differ from the tag, so keep this pairing in mind when adding or renaming tags.
        If LocControle = "VlDevContrib" Then


            If VBLibrary.VB6ArrayMethods.UBound6(LocVlDevServPens, 1) = 0 Then
                trgDevContServPens.Clear()
            End If
            ReDim Preserve LocVlDevServPens(VBLibrary.VB6ArrayMethods.UBound6(LocVlDevServPens, 1) + 1)
            trgDevContServPens.Rows = VBLibrary.VB6ArrayMethods.UBound6(LocVlDevServPens, 1)
            trgDevContServPens.Refresh(0)
        End If

        If LocControle = "VlDifContrib" Then


            If VBLibrary.VB6ArrayMethods.UBound6(LocVlDifContrib, 1) = 0 Then
                trgDifContrib.Clear()
            End If
            ReDim Preserve LocVlDifContrib(VBLibrary.VB6ArrayMethods.UBound6(LocVlDifContrib, 1) + 1)
            trgDifContrib.Rows = VBLibrary.VB6ArrayMethods.UBound6(LocVlDifContrib, 1)
            trgDifContrib.Refresh(0)
        End If


        If LocControle = "BaseCalculo" Then
            If VBLibrary.VB6ArrayMethods.UBound6(LocBaseCalculo, 1) = 0 Then
                trgBaseCalculo.Clear()
            End If
            ReDim Preserve LocBaseCalculo(VBLibrary.VB6ArrayMethods.UBound6(LocBaseCalculo, 1) + 1)
            trgBaseCalculo.Rows = VBLibrary.VB6ArrayMethods.UBound6(LocBaseCalculo, 1)
            trgBaseCalculo.Refresh(0)
        End If


        If LocControle = "13º Salario" Then
            If VBLibrary.VB6ArrayMethods.UBound6(LocDecTerceiro, 1) = 0 Then
                trgDecimoTerceiro.Clear()
            End If

            ReDim Preserve LocDecTerceiro(VBLibrary.VB6ArrayMethods.UBound6(LocDecTerceiro, 1) + 1)
            trgDecimoTerceiro.Rows = VBLibrary.VB6ArrayMethods.UBound6(LocDecTerceiro, 1)
            trgDecimoTerceiro.Refresh(0)
        End If

        If LocControle = "RemBruta" Then
            If VBLibrary.VB6ArrayMethods.UBound6(LocRemunBruta, 1) = 0 Then
                trgRemBruta.Clear()
            End If



            ReDim Preserve LocRemunBruta(VBLibrary.VB6ArrayMethods.UBound6(LocRemunBruta, 1) + 1)
            trgRemBruta.Rows = VBLibrary.VB6ArrayMethods.UBound6(LocRemunBruta, 1)
            trgRemBruta.Refresh(0)
        End If


        ' Each block repeats the same steps on its own array and grid. A new tag therefore needs
        ' its own block here and a matching reset in Inicializacao_de_Campos.
        If LocControle = "RemCargo" Then
            If VBLibrary.VB6ArrayMethods.UBound6(LocRemunCargo, 1) = 0 Then
                trgRemCargo.Clear()
            End If
            ReDim Preserve LocRemunCargo(VBLibrary.VB6ArrayMethods.UBound6(LocRemunCargo, 1) + 1)
            trgRemCargo.Rows = VBLibrary.VB6ArrayMethods.UBound6(LocRemunCargo, 1)
            trgRemCargo.Refresh(0)
        End If

        If LocControle = "RemContr" Then
            If VBLibrary.VB6ArrayMethods.UBound6(LocRemunContr, 1) = 0 Then
                trgRemContr.Clear()
            End If
            ReDim Preserve LocRemunContr(VBLibrary.VB6ArrayMethods.UBound6(LocRemunContr, 1) + 1)
            trgRemContr.Rows = VBLibrary.VB6ArrayMethods.UBound6(LocRemunContr, 1)
            trgRemContr.Refresh(0)
        End If

    End Sub

    ''' <summary>
    ''' Resets all twelve array and grid pairs to the empty state that IncluiNovaLinha tests for.
    ''' Any rows already stored in the arrays are lost because ReDim runs without Preserve.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()

        ' ReDim (0) leaves a single element at index 0, so the upper bound is 0, which matches
        ' Rows = 0 on the grid below.
        ReDim LocRemuneracao(0)
        ' Rows is zeroed and the grid refreshed right after each ReDim, so the grid and its array
        ' never disagree about the row count.
        Me.tgrRemuneracao.Rows = 0
        Me.tgrRemuneracao.Refresh(0)


        ReDim LocBeneficio(0)
        Me.TgrBeneficio.Rows = 0
        Me.TgrBeneficio.Refresh(0)

        ReDim LocPessoal(0)
        Me.tgrPessoal.Rows = 0
        Me.tgrPessoal.Refresh(0)

        ReDim LocPatronal(0)
        Me.tgrPatronal.Rows = 0
        Me.tgrPatronal.Refresh(0)

        ReDim LocBasePatronal(0)
        Me.tgrBasePatronal.Rows = 0
        Me.tgrBasePatronal.Refresh(0)

        ReDim LocVlDevServPens(0)
        Me.trgDevContServPens.Rows = 0
        Me.trgDevContServPens.Refresh(0)

        ReDim LocVlDifContrib(0)
        Me.trgDifContrib.Rows = 0
        Me.trgDifContrib.Refresh(0)

        ReDim LocBaseCalculo(0)
        Me.trgBaseCalculo.Rows = 0
        Me.trgBaseCalculo.Refresh(0)

        ReDim LocDecTerceiro(0)
        Me.trgDecimoTerceiro.Rows = 0
        Me.trgDecimoTerceiro.Refresh(0)

        ReDim LocRemunBruta(0)
        Me.trgRemBruta.Rows = 0
        Me.trgRemBruta.Refresh(0)

        ReDim LocRemunCargo(0)
        Me.trgRemCargo.Rows = 0
        Me.trgRemCargo.Refresh(0)


        ReDim LocRemunContr(0)
        Me.trgRemContr.Rows = 0
        Me.trgRemContr.Refresh(0)


    End Sub



End Class
