' Fills one field of a printed commitment form at a time, writing the result into the module-level
' variables locDsConstante (text), locvlCampo (number) or locdtCampo (date) for the caller to read
' after the call. The field is chosen by the "cdCampoGerador" code of the current
' snpConfiguracaoFormulario row, and the data comes from snpMovimento, the locRetencoes array,
' locTotalRetencoes and the global parameter object. MontaRetencao covers the withholding block
' and MontaUsuario the header block. Every path in both functions returns True, so the return
' value never signals whether a field was filled.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.CP
Partial Public Module modImpNota

    'Trata as informações para o bloco de Retencoes da nota de empenho
    '*****************************************************************
    Function MontaRetencao(ByVal paridFormulario As Short) As Boolean

        'Verifica se o empeho existe para continuar
        '******************************************
        If snpMovimento.Item("idEmpenho").Value = 0 Then
            ' With no commitment on the movement, the function stops before the Select, so none of
            ' the output variables is assigned by this call and they keep their previous values.
            MontaRetencao = True
            Exit Function
        End If

        'Verifica se o Empenho tem retencoes
        '***********************************
        If paridFormulario = 3 Then
            ' The withholding slots read below run from index 1 to 16, so an upper bound of 0
            ' means form 3 has no withholdings to print.
            If VB6ArrayMethods.UBound6(locRetencoes, 1) = 0 Then
                MontaRetencao = True
                Exit Function
            End If
        End If

        ' Form 12 prints withholding data only when the global flag glbMontarDadosRetencao is set;
        ' otherwise every withholding field is skipped.
        If paridFormulario = 12 Then
            If Not glbMontarDadosRetencao Then
                MontaRetencao = True
                Exit Function
            End If
        End If

        ' Codes map to slots by offset: 380-387 give the account descriptions of slots 1-8,
        ' 388-395 their values, 396-403 their type descriptions, 440-446 and 448-454 the
        ' descriptions and values of slots 9-15, 456-463 the type descriptions of slots 9-16, and
        ' 464-479 the due dates of slots 1-16. Codes 447 and 455 fill the sixteenth line. A code
        ' not listed here leaves all outputs untouched.
        Select Case snpConfiguracaoFormulario.Item("cdCampoGerador").Value

            Case 380
                locDsConstante = FunObterDescricaoContaRetencao(1)

            Case 381
                locDsConstante = FunObterDescricaoContaRetencao(2)

            Case 382
                locDsConstante = FunObterDescricaoContaRetencao(3)

            Case 383
                locDsConstante = FunObterDescricaoContaRetencao(4)

            Case 384
                locDsConstante = FunObterDescricaoContaRetencao(5)

            Case 385
                locDsConstante = FunObterDescricaoContaRetencao(6)

            Case 386
                locDsConstante = FunObterDescricaoContaRetencao(7)

            Case 387
                locDsConstante = FunObterDescricaoContaRetencao(8)

            Case 388
                locvlCampo = FunObterValorRetencao(1)
            Case 389
                locvlCampo = FunObterValorRetencao(2)

            Case 390
                locvlCampo = FunObterValorRetencao(3)

            Case 391
                locvlCampo = FunObterValorRetencao(4)

            Case 392
                locvlCampo = FunObterValorRetencao(5)

            Case 393
                locvlCampo = FunObterValorRetencao(6)

            Case 394
                locvlCampo = FunObterValorRetencao(7)

            Case 395
                locvlCampo = FunObterValorRetencao(8)
                '........................................................
                'PAGAR COM RETENCAO
                '........................................................
            Case 396
                locDsConstante = FunObterDescricaoTipoRetencao(1)
            Case 397
                locDsConstante = FunObterDescricaoTipoRetencao(2)

            Case 398
                locDsConstante = FunObterDescricaoTipoRetencao(3)

            Case 399
                locDsConstante = FunObterDescricaoTipoRetencao(4)

            Case 400
                locDsConstante = FunObterDescricaoTipoRetencao(5)

            Case 401
                locDsConstante = FunObterDescricaoTipoRetencao(6)

            Case 402
                locDsConstante = FunObterDescricaoTipoRetencao(7)

            Case 403
                locDsConstante = FunObterDescricaoTipoRetencao(8)

            Case 404
                ' Prints the overall withholding total, not the sum of the slots.
                locvlCampo = locTotalRetencoes

            ' Code 405 is matched but assigns nothing, so its field keeps whatever output values
            ' were left from earlier calls.
            Case 405

            Case 406
                locDsConstante = FunObterComplementoHistoricoRetencao(1)

            Case 407
                locDsConstante = FunObterComplementoHistoricoRetencao(2)

            Case 408
                locDsConstante = FunObterComplementoHistoricoRetencao(3)

            Case 409
                locDsConstante = FunObterComplementoHistoricoRetencao(4)

            Case 440
                locDsConstante = FunObterDescricaoContaRetencao(9)

            Case 441
                locDsConstante = FunObterDescricaoContaRetencao(10)

            Case 442
                locDsConstante = FunObterDescricaoContaRetencao(11)

            Case 443
                locDsConstante = FunObterDescricaoContaRetencao(12)

            Case 444
                locDsConstante = FunObterDescricaoContaRetencao(13)

            Case 445
                locDsConstante = FunObterDescricaoContaRetencao(14)

            Case 446
                locDsConstante = FunObterDescricaoContaRetencao(15)

            Case 447
                ' Slot 16 is indexed directly below, so with fewer than 16 slots this field is
                ' left unfilled.
                If VB6ArrayMethods.UBound6(locRetencoes, 1) < 16 Then
                    MontaRetencao = True
                    Exit Function
                End If
                ' Slots whose account code is not a positive number add 0 to the sum, so empty
                ' slots do not count toward it.
                Dim locSomaRetencoes As Decimal
                'Adciona todas as retencoes
                locSomaRetencoes = If(Val(locRetencoes(1).cdContaContabil.Value) > 0, CDec(locRetencoes(1).vlRetencao), 0) +
                                    If(Val(locRetencoes(2).cdContaContabil.Value) > 0, CDec(locRetencoes(2).vlRetencao), 0) +
                                    If(Val(locRetencoes(3).cdContaContabil.Value) > 0, CDec(locRetencoes(3).vlRetencao), 0) +
                                    If(Val(locRetencoes(4).cdContaContabil.Value) > 0, CDec(locRetencoes(4).vlRetencao), 0) +
                                    If(Val(locRetencoes(5).cdContaContabil.Value) > 0, CDec(locRetencoes(5).vlRetencao), 0) +
                                    If(Val(locRetencoes(6).cdContaContabil.Value) > 0, CDec(locRetencoes(6).vlRetencao), 0) +
                                    If(Val(locRetencoes(7).cdContaContabil.Value) > 0, CDec(locRetencoes(7).vlRetencao), 0) +
                                    If(Val(locRetencoes(8).cdContaContabil.Value) > 0, CDec(locRetencoes(8).vlRetencao), 0)

                ' Completes the sum with slots 9 to 16, so this description check compares all
                ' sixteen slots against the total.
                locSomaRetencoes = locSomaRetencoes + (If(Val(locRetencoes(9).cdContaContabil.Value) > 0, CDec(locRetencoes(9).vlRetencao), 0) +
                                                    If(Val(locRetencoes(10).cdContaContabil.Value) > 0, CDec(locRetencoes(10).vlRetencao), 0) +
                                                    If(Val(locRetencoes(11).cdContaContabil.Value) > 0, CDec(locRetencoes(11).vlRetencao), 0) +
                                                    If(Val(locRetencoes(12).cdContaContabil.Value) > 0, CDec(locRetencoes(12).vlRetencao), 0) +
                                                    If(Val(locRetencoes(13).cdContaContabil.Value) > 0, CDec(locRetencoes(13).vlRetencao), 0) +
                                                    If(Val(locRetencoes(14).cdContaContabil.Value) > 0, CDec(locRetencoes(14).vlRetencao), 0) +
                                                    If(Val(locRetencoes(15).cdContaContabil.Value) > 0, CDec(locRetencoes(15).vlRetencao), 0) +
                                                    If(Val(locRetencoes(16).cdContaContabil.Value) > 0, CDec(locRetencoes(16).vlRetencao), 0))


                ' When the listed slots add up to less than the total, the sixteenth line is
                ' labelled as a catch-all. Example: total 1050, slots 1-16 summing to 1000, gives
                ' "Outras Retenções".
                If locSomaRetencoes < locTotalRetencoes Then
                    locDsConstante = "Outras Retenções"
                Else
                    ' An idContaContabil of 1 means the description comes from the accounting
                    ' chart lookup, and any other value means it comes from the revenue lookup. A
                    ' slot without an account code prints a single space.
                    If Val(locRetencoes(16).idContaContabil.Value) = 1 Then
                        locDsConstante = If(Val(locRetencoes(16).cdContaContabil.Value) > 0, modFuncoesGerais.funBuscaContaContabil(locRetencoes(16).cdContaContabil.Value, 9999, False, #12/30/1899#, False), " ")
                    Else
                        locDsConstante = If(Val(locRetencoes(16).cdContaContabil.Value) > 0, modFuncoesGerais.funBuscadsReceita(locRetencoes(16).cdContaContabil.Value, 9999, False), " ")
                    End If
                End If

            Case 448
                locvlCampo = FunObterValorRetencao(9)

            Case 449
                locvlCampo = FunObterValorRetencao(10)

            Case 450
                locvlCampo = FunObterValorRetencao(11)

            Case 451
                locvlCampo = FunObterValorRetencao(12)

            Case 452
                locvlCampo = FunObterValorRetencao(13)

            Case 453
                locvlCampo = FunObterValorRetencao(14)

            Case 454
                locvlCampo = FunObterValorRetencao(15)

            Case 455
                If VB6ArrayMethods.UBound6(locRetencoes, 1) < 16 Then
                    MontaRetencao = True
                    Exit Function
                End If
                Dim locSomaRetencoes As Decimal
                'Adciona todas as retencoes
                locSomaRetencoes = If(Val(locRetencoes(1).cdContaContabil.Value) > 0, CDec(locRetencoes(1).vlRetencao), 0) +
                                    If(Val(locRetencoes(2).cdContaContabil.Value) > 0, CDec(locRetencoes(2).vlRetencao), 0) +
                                    If(Val(locRetencoes(3).cdContaContabil.Value) > 0, CDec(locRetencoes(3).vlRetencao), 0) +
                                    If(Val(locRetencoes(4).cdContaContabil.Value) > 0, CDec(locRetencoes(4).vlRetencao), 0) +
                                    If(Val(locRetencoes(5).cdContaContabil.Value) > 0, CDec(locRetencoes(5).vlRetencao), 0) +
                                    If(Val(locRetencoes(6).cdContaContabil.Value) > 0, CDec(locRetencoes(6).vlRetencao), 0) +
                                    If(Val(locRetencoes(7).cdContaContabil.Value) > 0, CDec(locRetencoes(7).vlRetencao), 0) +
                                    If(Val(locRetencoes(8).cdContaContabil.Value) > 0, CDec(locRetencoes(8).vlRetencao), 0)

                ' Unlike code 447, this sum stops at slot 15. Example: total 1050, slots 1-15
                ' summing to 900 and slot 16 holding 100 give 900 < 1050, so the field prints 150.
                ' With a total of 1000, it also takes this branch and prints 100.
                locSomaRetencoes = locSomaRetencoes + (If(Val(locRetencoes(9).cdContaContabil.Value) > 0, CDec(locRetencoes(9).vlRetencao), 0) +
                                                    If(Val(locRetencoes(10).cdContaContabil.Value) > 0, CDec(locRetencoes(10).vlRetencao), 0) +
                                                    If(Val(locRetencoes(11).cdContaContabil.Value) > 0, CDec(locRetencoes(11).vlRetencao), 0) +
                                                    If(Val(locRetencoes(12).cdContaContabil.Value) > 0, CDec(locRetencoes(12).vlRetencao), 0) +
                                                    If(Val(locRetencoes(13).cdContaContabil.Value) > 0, CDec(locRetencoes(13).vlRetencao), 0) +
                                                    If(Val(locRetencoes(14).cdContaContabil.Value) > 0, CDec(locRetencoes(14).vlRetencao), 0) +
                                                    If(Val(locRetencoes(15).cdContaContabil.Value) > 0, CDec(locRetencoes(15).vlRetencao), 0))

                If locSomaRetencoes < locTotalRetencoes Then
                    ' The remainder not covered by slots 1-15 is printed as the sixteenth value.
                    locvlCampo = locTotalRetencoes - locSomaRetencoes
                Else
                    ' When slots 1-15 already reach the total, slot 16's own value is printed, or
                    ' 0 if it has no account code.
                    locvlCampo = If(Val(locRetencoes(16).cdContaContabil.Value) > 0, CDec(locRetencoes(16).vlRetencao), 0)
                End If


            Case 456
                locDsConstante = FunObterDescricaoTipoRetencao(9)
            Case 457
                locDsConstante = FunObterDescricaoTipoRetencao(10)

            Case 458
                locDsConstante = FunObterDescricaoTipoRetencao(11)

            Case 459
                locDsConstante = FunObterDescricaoTipoRetencao(12)

            Case 460
                locDsConstante = FunObterDescricaoTipoRetencao(13)

            Case 461
                locDsConstante = FunObterDescricaoTipoRetencao(14)

            Case 462
                locDsConstante = FunObterDescricaoTipoRetencao(15)

            Case 463
                locDsConstante = FunObterDescricaoTipoRetencao(16)

            Case 464, 465, 466, 467, 468, 469, 470, 471, 472, 473, 474, 475, 476, 477, 478, 479
                ' Subtracting 463 turns codes 464-479 into slot indexes 1-16. A code whose slot
                ' lies beyond the array's upper bound leaves the date unfilled.
                If VB6ArrayMethods.UBound6(locRetencoes, 1) < snpConfiguracaoFormulario.Item("cdCampoGerador").Value - 463 Then
                    MontaRetencao = True
                    Exit Function
                End If

                ' A due date at or before the language's base date literal counts as unset and is
                ' printed as Null rather than as that date.
                If locRetencoes(snpConfiguracaoFormulario.Item("cdCampoGerador").Value - 463).dtPrevisaoVencimento <= #12/30/1899# Then
                    locdtCampo = VB6VariantMethods.Null6
                Else
                    locdtCampo = locRetencoes(snpConfiguracaoFormulario.Item("cdCampoGerador").Value - 463).dtPrevisaoVencimento
                End If

        End Select

        ' Reached after any matched or unmatched code, which is why success does not imply an
        ' output was set.
        MontaRetencao = True
    End Function


    ''' <summary>
    ''' Fills the header fields from the global parameter object and the current movement's
    ''' management unit. Codes outside 1-8 leave the outputs untouched and still return True.
    ''' </summary>
    Function MontaUsuario() As Boolean

        Select Case snpConfiguracaoFormulario.Item("cdCampoGerador").Value
            Case 1
                locDsConstante = modConstantesGerais.glbParametroDTO.nmPrefeitura

            Case 2 'Prefeitura
                locDsConstante = modConstantesGerais.glbParametroDTO.dsEnderecoPrefeitura

            Case 3
                locDsConstante = modConstantesGerais.glbParametroDTO.nmCidadePrefeitura

            Case 4
                locDsConstante = modConstantesGerais.glbParametroDTO.nmEstadoPrefeitura

            Case 5
                ' First pads the registration number to 14 digits, then applies the & placeholders
                ' to group them. Example: 11222333000144 becomes "11.222.333/0001-44".
                locDsConstante = VB6Methods.Format6(VB6Methods.Format6(modConstantesGerais.glbParametroDTO.nrCGCPrefeitura, "00000000000000", 0, 0), "&&.&&&.&&&/&&&&-&&", 0, 0)

            Case 6
                ' Formats the series number with the thousands-separator pattern, so its grouping
                ' follows the machine's number format settings.
                locDsConstante = VB6Methods.Format6(modConstantesGerais.glbParametroDTO.nrSerie, "00,000,000000", 0, 0)

            Case 7
                ' The unit code goes to the numeric output, not to the text output.
                locvlCampo = snpMovimento.Item("cdUnidadeGestora").Value

            Case 8
                ' Looks up the unit name for the movement's management unit code.
                locDsConstante = modIAFinanceiro.funBuscaUG(snpMovimento.Item("cdUnidadeGestora").Value, False, "")
                ' An empty name is replaced by a single space, the same blank used for missing
                ' account descriptions in MontaRetencao.
                If locDsConstante = "" Then locDsConstante = " "

        End Select

        ' Set unconditionally, so callers cannot tell a matched code from an unmatched one.
        MontaUsuario = True
    End Function

End Module
