' Fills two rows of the goals table: one for interest, charges and monetary variations on
' liabilities, and one for exchange variation. Each method makes a series of totalizing calls over
' sequences of account code digits, then inserts a row whose value is the absolute value of the
' shared field glfVlSaldoAtual as it stands after those calls. The shared glbExercicio year
' decides which calls run and sets the last argument passed to many of them. The insert reads the
' shared balance field, not a returned value, so it must stay after the last totalizing call in
' its method.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports Torravo.Comum

Partial Public Class clsSICONFI_RREO_ANEXO06


    ''' <summary>
    ''' Builds the interest row. Only the opening call passes False as its sixth argument; every
    ''' later call passes True. The last argument is glbExercicio &gt;= 2021 throughout. For 2020,
    ''' every call gets False and both year blocks below are skipped. For 2023, every call gets True
    ''' and all calls run.
    ''' </summary>
    Private Sub PreencherLinhaJurosEncargosVariacoesMonetariasPassivos()


        '3 - OPERAÇÕES DE CRÉDITO – PRINCIPAL

        '3.1 - CONTRATUAL

        '3.1.1 - INTERNA

        '3.1.1.1 - Empréstimos e emissões de títulos

        '3.1.1.1.1 - Empréstimos perante o setor financeiro

        '3.1.1.1.2 - Intergovernamentais

        '3.1.1.1.3 - Emissões de títulos públicos (exceto Banco Central)

        '3.1.1.1.4 - Outros empréstimos

        '3.1.1.2 - Operações de leasing

        '3.1.1.3 - Operações de aquisição financiada

        '3.1.1.4 - Demais operações de crédito

        '3.2 - CONTRATUAL

        '3.2.1 - INTERNA

        '3.2.1.1 - Empréstimos e emissões de títulos

        '3.2.1.1.1 - Empréstimos perante o setor financeiro

        '3.2.1.1.2 - Intergovernamentais

        '3.2.1.1.3 - Emissões de títulos públicos (exceto Banco Central)

        '3.2.1.1.4 - Outros empréstimos

        '3.2.1.2 - Operações de leasing

        '3.2.1.3 - Operações de aquisição financiada

        '3.2.1.4 - Demais operações de crédito

        '3.4 - MOBILIÁRIA

        '3.5 - INTERNA

        '3.5 - EXTERNA


        '4 - OPERAÇÕES DE CRÉDITO – REFINANCIAMENTO

        '4.1 - DÍVIDA MOBILIÁRIA

        '4.1.1 - INTERNA

        '4.1.2 - EXTERNA

        '4.2 - DÍVIDA CONTRATUAL

        '4.2.1 - INTERNA

        subTotalizaContabilNivelCinco(3, 4, 1, 1, 1, False, (glbExercicio >= 2021))
        ' Within each four-call group the fifth digit runs 1, 3, 4, 5, skipping 2; single-call
        ' groups use only 1.
        subTotalizaContabilNivelCinco(3, 4, 1, 1, 3, True, (glbExercicio >= 2021))
        subTotalizaContabilNivelCinco(3, 4, 1, 1, 4, True, (glbExercicio >= 2021))
        subTotalizaContabilNivelCinco(3, 4, 1, 1, 5, True, (glbExercicio >= 2021))

        subTotalizaContabilNivelCinco(3, 4, 1, 2, 1, True, (glbExercicio >= 2021))

        subTotalizaContabilNivelCinco(3, 4, 1, 3, 1, True, (glbExercicio >= 2021))
        subTotalizaContabilNivelCinco(3, 4, 1, 3, 3, True, (glbExercicio >= 2021))
        subTotalizaContabilNivelCinco(3, 4, 1, 3, 4, True, (glbExercicio >= 2021))
        subTotalizaContabilNivelCinco(3, 4, 1, 3, 5, True, (glbExercicio >= 2021))

        subTotalizaContabilNivelCinco(3, 4, 1, 4, 1, True, (glbExercicio >= 2021))

        subTotalizaContabilNivelCinco(3, 4, 1, 8, 1, True, (glbExercicio >= 2021))
        subTotalizaContabilNivelCinco(3, 4, 1, 8, 3, True, (glbExercicio >= 2021))
        subTotalizaContabilNivelCinco(3, 4, 1, 8, 4, True, (glbExercicio >= 2021))
        subTotalizaContabilNivelCinco(3, 4, 1, 8, 5, True, (glbExercicio >= 2021))

        subTotalizaContabilNivelCinco(3, 4, 1, 9, 1, True, (glbExercicio >= 2021))


        '4.2.2 - EXTERNA

        subTotalizaContabilNivelCinco(3, 4, 2, 1, 1, True, (glbExercicio >= 2021))
        subTotalizaContabilNivelCinco(3, 4, 2, 1, 3, True, (glbExercicio >= 2021))
        subTotalizaContabilNivelCinco(3, 4, 2, 1, 4, True, (glbExercicio >= 2021))
        subTotalizaContabilNivelCinco(3, 4, 2, 1, 5, True, (glbExercicio >= 2021))

        subTotalizaContabilNivelCinco(3, 4, 2, 2, 1, True, (glbExercicio >= 2021))


        '3.1.1.5 - Operações de crédito sem contrato

        '3.1.2 - EXTERNA

        subTotalizaContabilNivelSeis(3, 4, 3, 1, 1, 1, True, (glbExercicio >= 2021))
        subTotalizaContabilNivelSeis(3, 4, 3, 1, 3, 1, True, (glbExercicio >= 2021))
        subTotalizaContabilNivelSeis(3, 4, 3, 1, 4, 1, True, (glbExercicio >= 2021))
        subTotalizaContabilNivelSeis(3, 4, 3, 1, 5, 1, True, (glbExercicio >= 2021))

        subTotalizaContabilNivelSeis(3, 4, 3, 2, 1, 1, True, (glbExercicio >= 2021))

        subTotalizaContabilNivelSeis(3, 4, 3, 3, 1, 1, True, (glbExercicio >= 2021))
        subTotalizaContabilNivelSeis(3, 4, 3, 3, 3, 1, True, (glbExercicio >= 2021))
        subTotalizaContabilNivelSeis(3, 4, 3, 3, 4, 1, True, (glbExercicio >= 2021))
        subTotalizaContabilNivelSeis(3, 4, 3, 3, 5, 1, True, (glbExercicio >= 2021))

        subTotalizaContabilNivelSeis(3, 4, 3, 4, 1, 1, True, (glbExercicio >= 2021))

        '3.2.1.5 - Operações de crédito sem contrato

        '3.2.2 - EXTERNA

        '3.3 - PRECATÓRIO INTEGRANTE DA DÍVIDA CONSOLIDADA

        '3.3.1 - INTERNA

        '3.3.2 - EXTERNA

        '3.4 - COM COMPROMETIMENTO DE RECEITAS

        '3.4.1 - INTERNA

        subTotalizaContabilNivelSete(3, 4, 3, 9, 1, 1, 70, True, (glbExercicio >= 2021))

        '3.4.2 - EXTERNA

        subTotalizaContabilNivelSete(3, 4, 3, 9, 3, 1, 71, True, (glbExercicio >= 2021))

        '3.4.3 - SEM COMPROMETIMENTO DE RECEITAS

        '3.4.3.1 - Interna

        '3.4.3.1.1 - Empréstimos e emissões de títulos

        '3.4.3.1.1.? - Empréstimos perante o setor financeiro

        '3.4.3.1.1.? - Outros empréstimos

        subTotalizaContabilNivelSete(3, 4, 3, 9, 3, 1, 70, True, (glbExercicio >= 2021))

        '3.4.3.1.2 - Operações de leasing

        '3.4.3.1.3 - Operações de aquisição financiada

        '3.4.3.1.4 - Demais operações de crédito

        '3.4.3.2 - Externa

        '3.4.3.2.1 - Empréstimos e emissões de títulos

        '3.4.3.2.1.? - Empréstimos perante o setor financeiro

        '3.4.3.2.1.? - Outros empréstimos

        '3.4.3.2.2 - Operações de leasing

        '3.4.3.2.3 - Operações de aquisição financiada

        '3.4.3.2.4 - Demais operações de crédito

        '3.5.1 - INTERNA

        subTotalizaContabilNivelCinco(3, 4, 9, 1, 1, True, (glbExercicio >= 2021))
        ' The two seven-digit calls above on 3,4,3,9,3,1 differ only in their final digit, 71 and
        ' 70, so each is a separate code.
        subTotalizaContabilNivelCinco(3, 4, 9, 1, 3, True, (glbExercicio >= 2021))
        subTotalizaContabilNivelCinco(3, 4, 9, 1, 4, True, (glbExercicio >= 2021))
        subTotalizaContabilNivelCinco(3, 4, 9, 1, 5, True, (glbExercicio >= 2021))

        ' These two codes are added only from 2022. Inside this block glbExercicio >= 2021 always
        ' holds, so both calls get True as their last argument.
        If glbExercicio >= 2022 Then
            subTotalizaContabilNivelCinco(3, 4, 5, 1, 1, True, (glbExercicio >= 2021))
            subTotalizaContabilNivelCinco(3, 4, 5, 2, 1, True, (glbExercicio >= 2021))
        End If

        '3.5.2 - EXTERNA

        '3.6.? - Compromissadas

        If glbExercicio >= 2021 Then
            ' This block runs only from 2021, so the repeated glbExercicio >= 2021 argument inside
            ' it is always True. For 2020 and earlier, none of these codes is totalized.
            subTotalizaContabilNivelSeis(3, 4, 2, 5, 2, 2, True, (glbExercicio >= 2021))
            subTotalizaContabilNivelCinco(3, 4, 2, 6, 1, True, (glbExercicio >= 2021))
            subTotalizaContabilNivelCinco(3, 4, 2, 6, 3, True, (glbExercicio >= 2021))
            subTotalizaContabilNivelCinco(3, 4, 2, 6, 4, True, (glbExercicio >= 2021))
            subTotalizaContabilNivelCinco(3, 4, 2, 6, 5, True, (glbExercicio >= 2021))

            subTotalizaContabilNivelSeis(3, 4, 3, 5, 1, 1, True, (glbExercicio >= 2021))
            subTotalizaContabilNivelSeis(3, 4, 3, 5, 3, 1, True, (glbExercicio >= 2021))
            subTotalizaContabilNivelSeis(3, 4, 3, 5, 4, 1, True, (glbExercicio >= 2021))
            subTotalizaContabilNivelSeis(3, 4, 3, 5, 5, 1, True, (glbExercicio >= 2021))
            ' The 3,4,6,1 codes follow the same 1, 3, 4, 5 fifth-digit pattern as the 3,4,9,1
            ' group above.
            subTotalizaContabilNivelCinco(3, 4, 6, 1, 1, True, (glbExercicio >= 2021))
            subTotalizaContabilNivelCinco(3, 4, 6, 1, 3, True, (glbExercicio >= 2021))
            subTotalizaContabilNivelCinco(3, 4, 6, 1, 4, True, (glbExercicio >= 2021))
            subTotalizaContabilNivelCinco(3, 4, 6, 1, 5, True, (glbExercicio >= 2021))
        End If

        ' Math.Abs drops the sign of the balance read here, so a balance of -12500.00 is written
        ' as 12500.00. The fourth argument is passed as zero.
        subInsereLinhaMetas("Juros, Encargos e Variações Monetárias Passivos (XXVI)", glfIdJurosEncargosPassivos, Math.Abs(glfVlSaldoAtual), 0D)

    End Sub

    ''' <summary>
    ''' Builds the exchange-variation row from six-digit codes under both the 3,4,3 and 4,4,3
    ''' prefixes. Only the first call passes False as its seventh argument; every other call passes
    ''' True. The last argument is False on every call here, whatever the year.
    ''' </summary>
    Private Sub PreencherLinhaAjusteMetodologico()

        subTotalizaContabilNivelSeis(3, 4, 3, 1, 1, 2, False, False)
        subTotalizaContabilNivelSeis(3, 4, 3, 2, 1, 2, True, False)
        subTotalizaContabilNivelSeis(3, 4, 3, 4, 1, 2, True, False)
        ' Here the sixth digit is 99 rather than 2. The same code also appears under the 4 prefix
        ' below.
        subTotalizaContabilNivelSeis(3, 4, 3, 9, 1, 99, True, False)
        subTotalizaContabilNivelSeis(3, 4, 3, 9, 3, 2, True, False)
        subTotalizaContabilNivelSeis(3, 4, 3, 9, 4, 2, True, False)
        subTotalizaContabilNivelSeis(3, 4, 3, 9, 5, 2, True, False)

        ' The 4,4,3 prefix repeats most of the 3,4,3 codes above, but 4,4,3,2,1,2 is left out here
        ' and handled by the year check below.
        subTotalizaContabilNivelSeis(4, 4, 3, 1, 1, 2, True, False)
        subTotalizaContabilNivelSeis(4, 4, 3, 4, 1, 2, True, False)
        subTotalizaContabilNivelSeis(4, 4, 3, 9, 1, 99, True, False)
        subTotalizaContabilNivelSeis(4, 4, 3, 9, 3, 2, True, False)
        subTotalizaContabilNivelSeis(4, 4, 3, 9, 4, 2, True, False)
        subTotalizaContabilNivelSeis(4, 4, 3, 9, 5, 2, True, False)

        ' The 4,4,3,2,1,2 code is totalized only from 2022, while its 3,4,3,2,1,2 counterpart is
        ' included for every year.
        If glbExercicio >= 2022 Then
            subTotalizaContabilNivelSeis(4, 4, 3, 2, 1, 2, True, False)
        End If

        ' From 2021, the codes with fourth digit 5 and fifth digits 1, 3, 4 and 5 are added under
        ' both prefixes. For 2020 and earlier this block is skipped.
        If glbExercicio >= 2021 Then
            subTotalizaContabilNivelSeis(3, 4, 3, 5, 1, 2, True, False)
            subTotalizaContabilNivelSeis(3, 4, 3, 5, 3, 2, True, False)
            subTotalizaContabilNivelSeis(3, 4, 3, 5, 4, 2, True, False)
            subTotalizaContabilNivelSeis(3, 4, 3, 5, 5, 2, True, False)

            subTotalizaContabilNivelSeis(4, 4, 3, 5, 1, 2, True, False)
            subTotalizaContabilNivelSeis(4, 4, 3, 5, 3, 2, True, False)
            subTotalizaContabilNivelSeis(4, 4, 3, 5, 4, 2, True, False)
            subTotalizaContabilNivelSeis(4, 4, 3, 5, 5, 2, True, False)
        End If

        ' The row id is the literal 324 rather than a named field. The value is the absolute value
        ' of glfVlSaldoAtual read at this point, after every call above, so moving the insert
        ' earlier changes which balance is read.
        subInsereLinhaMetas("VARIAÇÃO CAMBIAL (XXXV)", 324, Math.Abs(glfVlSaldoAtual), 0D)

    End Sub

End Class
