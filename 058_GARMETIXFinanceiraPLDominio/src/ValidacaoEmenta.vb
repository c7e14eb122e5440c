' Maps an ementa code and a state abbreviation (UF) to a credit operation type plus reduction and
' re-estimate flags, and validates ementa use against those mappings. RetornarOperacao and
' RetornaReducaoReestimativa dispatch on the UF to one ObterRegra routine per state, with
' ObterRegraGeral for any other UF. ValidaOperacaoEmenta chains that lookup with BloquearOperacao,
' a PR-only code-range check and CriticaOperacao, stopping at the first failure and writing a
' message. The routines here read no fields; results travel only through ByRef parameters and
' return values, so they can be called in any order.
Imports GARMETIX.Financeira.Dominio


Partial Public Class ValidacaoEmenta
    ''' <summary>
    ''' Operacao is preset so that codes whose state rule leaves the operation untouched, or that no
    ''' rule lists, come back as Orcamentaria. Reducao and Reestima are not preset: for such codes
    ''' they keep whatever the caller passed in. Example: UF "SP" with code 12 gives Orcamentaria,
    ''' Reestima True and Reducao False; SP with code 40 gives Orcamentaria and the caller's own
    ''' flags.
    ''' </summary>
    Public Sub RetornarOperacao(ByVal cdEmenta As Short, ByVal UfPrefeitura As String, ByRef Operacao As TipoCreditoEnum, ByRef Reducao As Boolean, ByRef Reestima As Boolean)
        Operacao = TipoCreditoEnum.Orcamentaria

        ' The UF must equal one of the seven abbreviations; any other value, Nothing included,
        ' takes the general rules.
        Select Case UfPrefeitura
            Case "ES"
                ObterRegraES(cdEmenta, Operacao, Reducao, Reestima)
            Case "MG"
                ObterRegraMG(cdEmenta, Operacao, Reducao, Reestima)
            Case "PR"
                ObterRegraPR(cdEmenta, Operacao, Reducao, Reestima)
            Case "SC"
                ObterRegraSC(cdEmenta, Operacao, Reducao, Reestima)
            Case "RJ"
                ObterRegraRJ(cdEmenta, Operacao, Reducao, Reestima)
            Case "SP"
                ObterRegraSP(cdEmenta, Operacao, Reducao, Reestima)
            Case "RS"
                ObterRegraRS(cdEmenta, Operacao, Reducao, Reestima)
            Case Else
                ObterRegraGeral(cdEmenta, Operacao, Reducao, Reestima)
        End Select
    End Sub

    ''' <summary>
    ''' Fills the SP outputs. Codes 12 to 16 set only the flags, 51 and 54 set the operation and
    ''' Reestima but leave Reducao as it arrived, and 99 sets only the operation. The codes in the
    ''' last case are matched so that they change nothing, the same effect as an unlisted code.
    ''' </summary>
    Private Sub ObterRegraSP(ByVal cdEmenta As Short, ByRef Operacao As TipoCreditoEnum, ByRef Reducao As Boolean, ByRef Reestima As Boolean)
        Select Case cdEmenta
            Case 11
                Operacao = TipoCreditoEnum.Orcamentaria
                Reestima = True
                Reducao = True
            Case 12, 15
                Reestima = True
                Reducao = False
            Case 13, 14, 16
                Reducao = True
                Reestima = False
            Case 21
                Operacao = TipoCreditoEnum.Orcamentaria
                Reestima = False
                Reducao = True
            ' Reducao is not assigned here, so after RetornarOperacao it still holds the value the
            ' caller supplied.
            Case 51, 54
                Operacao = TipoCreditoEnum.Especial
                Reestima = True
            Case 52, 53, 55
                Operacao = TipoCreditoEnum.Especial
                Reducao = True
                Reestima = False
            Case 61, 64
                Operacao = TipoCreditoEnum.Extraordinario
                Reestima = True
                Reducao = False
            Case 62, 63, 65
                Operacao = TipoCreditoEnum.Extraordinario
                Reducao = True
                Reestima = False
            Case 67
                Operacao = TipoCreditoEnum.Extraordinario
                Reestima = False
                Reducao = False

            'OUTROS
            Case 99
                Operacao = TipoCreditoEnum.Outros

            ' An empty branch: these codes leave all three outputs exactly as they arrived.
            Case 17, 18, 19, 20, 56, 57, 58, 59, 60, 66
                'TRATAMENTO HARDCODED OC9306
        End Select
    End Sub


    ''' <summary>
    ''' Same per-UF dispatch as RetornarOperacao, but the operation is taken ByVal. The ObterRegra
    ''' routines receive this method's own copy of parOperacao, so any operation they assign is
    ''' dropped on return and only parReducao and parReestima reach the caller. Nothing is preset,
    ''' so for codes a rule does not touch the flags keep their incoming values, except under RS,
    ''' whose rule clears both first.
    ''' </summary>
    Public Sub RetornaReducaoReestimativa(ByVal parCdEmenta As Short, ByVal parUfPrefeitura As String, ByVal parOperacao As TipoCreditoEnum, ByRef parReducao As Boolean, ByRef parReestima As Boolean)
        Select Case parUfPrefeitura
            Case "ES"
                ObterRegraES(parCdEmenta, parOperacao, parReducao, parReestima)
            Case "MG"
                ObterRegraMG(parCdEmenta, parOperacao, parReducao, parReestima)
            Case "PR"
                ObterRegraPR(parCdEmenta, parOperacao, parReducao, parReestima)
            Case "SC"
                ObterRegraSC(parCdEmenta, parOperacao, parReducao, parReestima)
            Case "RJ"
                ObterRegraRJ(parCdEmenta, parOperacao, parReducao, parReestima)
            Case "SP"
                ObterRegraSP(parCdEmenta, parOperacao, parReducao, parReestima)
            Case "RS"
                ObterRegraRS(parCdEmenta, parOperacao, parReducao, parReestima)
            Case Else
                ObterRegraGeral(parCdEmenta, parOperacao, parReducao, parReestima)
        End Select
    End Sub

#Region " Criticas de Negocio da Ementa "

    ''' <summary>
    ''' Regra de Criticas para as Regras de Negocio da Ementa
    ''' </summary>
    ''' <param name="parcdEmenta">Codigo da Ementa</param>
    ''' <param name="parOperacao">Tipo de Credito (Orcamentario/Especial/Extraordinario)</param>
    ''' <param name="parReducao">Utiliza Reducao? (True/False)</param>
    ''' <param name="parReestima">Utiliza Reestima? (True/False)</param>
    ''' <returns>True quando a regra falhar, e False quando a regra passar</returns>
    Private Function CriticaRegraES(ByVal parcdEmenta As Short, ByVal parOperacao As TipoCreditoEnum, ByVal parReducao As Boolean, ByVal parReestima As Boolean) As Boolean
        ' Each case returns True only on its own condition; VB Select Case does not fall through,
        ' so an unmet condition drops to the closing test after End Select. Example: code 2 with
        ' parReestima True returns True at once; code 2 with both flags False reaches the closing
        ' test and passes unless the operation value is 4.
        Select Case parcdEmenta
            Case 1, 3, 5
                If parReducao Then Return True
            Case 2, 4
                If parReestima Then Return True
            Case 6
                If parOperacao = TipoCreditoEnum.Especial Then
                    If parReestima Then Return True
                End If
            Case 7
                If parOperacao = TipoCreditoEnum.Especial Then
                    If parReducao Then Return True
                End If
            ' Codes 8 and 9 fail only when both flags are True under Especial or Orcamentaria; a
            ' single flag is not enough.
            Case 8, 9
                If (parOperacao = TipoCreditoEnum.Especial) OrElse (parOperacao = TipoCreditoEnum.Orcamentaria) Then
                    If (parReestima) Then
                        If parReducao Then Return True
                    End If
                End If
                ' Returning False here exempts codes 8 and 9 from the closing rule that rejects
                ' operation value 4.
                If parOperacao = 4 Then
                    Return False
                End If
            Case 10
                If parOperacao = TipoCreditoEnum.Extraordinario Then
                    If parReestima Then
                        If parReducao Then Return True
                    End If
                End If
            ' Code 67 fails under operation value 3 whatever the flags, and any other value falls
            ' through.
            Case 67
                If parOperacao = 3 Then
                    Return True
                End If
        End Select
        ' Closing rule for every path that did not return: operation value 4 fails for any code
        ' except 67; everything else passes.
        If parOperacao = 4 AndAlso parcdEmenta <> 67 Then
            Return True
        Else : Return False
        End If
    End Function

    ''' <summary>
    ''' Obter Regra de Negocio da Ementa
    ''' </summary>
    ''' <param name="cdEmenta">Codigo da Ementa</param>
    ''' <param name="Operacao">Codigo Operacao (Orcamentaria/Especial/Extraordinaria</param>
    ''' <param name="Reducao">Reducao (True/False)</param>
    ''' <param name="Reestima">Reestima (True/False)</param>
    Private Sub ObterRegraES(ByVal cdEmenta As Short, ByRef Operacao As TipoCreditoEnum, ByRef Reducao As Boolean, ByRef Reestima As Boolean)
        ' Fills the ES outputs. Codes 1 to 5 set only the flags and keep the incoming operation;
        ' codes 6 to 10 and 67 set all three. Any other code leaves the outputs untouched.
        ' Example: code 7 gives Especial with Reducao True and Reestima False.
        Select Case cdEmenta
            Case 1, 3, 5
                Reducao = True
                Reestima = False

            Case 2, 4
                Reestima = True
                Reducao = False

            Case 6
                Operacao = TipoCreditoEnum.Especial
                Reestima = True
                Reducao = False

            Case 7
                Operacao = TipoCreditoEnum.Especial
                Reducao = True
                Reestima = False

            Case 8, 9
                Operacao = TipoCreditoEnum.Orcamentaria
                Reestima = True
                Reducao = True

            Case 10
                Operacao = TipoCreditoEnum.Extraordinario
                Reestima = True
                Reducao = True

            Case 67
                Operacao = TipoCreditoEnum.Extraordinario
                Reestima = False
                Reducao = False
        End Select
    End Sub

#End Region

#Region " Criticas de Negocio da Ementa "

    ''' <summary>
    ''' Regra de Criticas para as Regras de Negocio da Ementa
    ''' </summary>
    ''' <param name="parcdEmenta">Codigo da Ementa</param>
    ''' <param name="parOperacao">Tipo de Credito (Orcamentario/Especial/Extraordinario)</param>
    ''' <param name="parReducao">Utiliza Reducao? (True/False)</param>
    ''' <param name="parReestima">Utiliza Reestima? (True/False)</param>
    ''' <returns>True quando a regra falhar, e False quando a regra passar</returns>
    Private Function CriticaRegraMG(ByVal parcdEmenta As Short, ByVal parOperacao As TipoCreditoEnum, ByVal parReducao As Boolean, ByVal parReestima As Boolean) As Boolean

        ' Some cases return in both branches and so never reach the closing Outros test: codes 53
        ' and 56 always, and code 11 when the operation is Outros. The others fall through when
        ' their condition is not met. Example: code 21 with Especial fails at once; code 21 with
        ' Outros reaches the closing test and passes because 21 is in the allowed list.
        Select Case parcdEmenta
            Case 16, 55, 65
                If parReducao Then
                    Return True
                End If
            Case 11
                If parOperacao = TipoCreditoEnum.Orcamentaria AndAlso parReestima Then
                    Return True
                ElseIf parOperacao = TipoCreditoEnum.Outros Then
                    ' Returning False here lets code 11 under Outros pass before the closing test
                    ' could reject it.
                    Return False
                End If
            Case 12, 15
                If parOperacao = TipoCreditoEnum.Orcamentaria AndAlso parReestima Then
                    Return True
                End If
            Case 13, 14, 18, 20, 23
                If parOperacao = TipoCreditoEnum.Orcamentaria AndAlso parReducao Then
                    Return True
                End If
            Case 21
                If parOperacao = TipoCreditoEnum.Especial Then
                    Return True
                End If
            Case 22
                If parOperacao = TipoCreditoEnum.Extraordinario Then
                    Return True
                End If
            Case 30, 31, 32
                If parReducao Then
                    Return True
                End If
            Case 51, 54
                If parOperacao = TipoCreditoEnum.Especial AndAlso parReestima Then
                    Return True
                End If
            Case 52
                If parOperacao = TipoCreditoEnum.Especial AndAlso parReducao Then
                    Return True
                End If
            Case 53
                If parOperacao = TipoCreditoEnum.Especial AndAlso parReducao Then
                    Return True
                Else : Return False
                End If
            Case 56
                ' Code 56 fails only for Especial with Reestima True and Reducao False; every
                ' other combination passes, and the closing test is never reached for it.
                If parOperacao = TipoCreditoEnum.Especial AndAlso parReestima AndAlso Not parReducao Then
                    Return True
                Else : Return False
                End If

            Case 61, 64
                If parOperacao = TipoCreditoEnum.Extraordinario AndAlso parReestima Then
                    Return True
                End If
            Case 62, 63
                If parOperacao = TipoCreditoEnum.Extraordinario AndAlso parReducao Then
                    Return True
                End If
            Case 67
                If parOperacao = TipoCreditoEnum.Extraordinario Then
                    Return True
                End If
        End Select
        ' Outros fails unless the code is in the list. The test appends a comma to the code text
        ' and searches for it as a substring of the list, so 23 becomes "23," and is found; any
        ' code whose text plus comma appears anywhere inside that string passes the same way.
        If parOperacao = TipoCreditoEnum.Outros AndAlso Not "20,21,22,23,67,56,".Contains(parcdEmenta.ToString & ",") Then
            Return True
        Else : Return False
        End If
    End Function

    ''' <summary>
    ''' Obter Regra de Negocio da Ementa
    ''' </summary>
    ''' <param name="cdEmenta">Codigo da Ementa</param>
    ''' <param name="Operacao">Codigo Operacao (Orcamentaria/Especial/Extraordinaria</param>
    ''' <param name="Reducao">Reducao (True/False)</param>
    ''' <param name="Reestima">Reestima (True/False)</param>
    Private Sub ObterRegraMG(ByVal cdEmenta As Short, ByRef Operacao As TipoCreditoEnum, ByRef Reducao As Boolean, ByRef Reestima As Boolean)
        ' Fills the MG outputs. Codes 30, 31 and 32 set only the flags and keep the incoming
        ' operation; every other listed code sets all three. The codes in the last case, and codes
        ' not listed, change nothing.
        Select Case cdEmenta
            Case 11
                Operacao = TipoCreditoEnum.Orcamentaria
                Reestima = True
                Reducao = True

            Case 12, 15
                Operacao = TipoCreditoEnum.Orcamentaria
                Reestima = True
                Reducao = False

            ' Code 55 and code 65 fall in this Orcamentaria group too, giving Reducao True and
            ' Reestima False.
            Case 13, 14, 16, 18, 20, 23, 55, 65
                Operacao = TipoCreditoEnum.Orcamentaria
                Reducao = True
                Reestima = False

            Case 21
                Operacao = TipoCreditoEnum.Especial
                Reestima = False
                Reducao = False

            Case 22, 67
                Operacao = TipoCreditoEnum.Extraordinario
                Reestima = False
                Reducao = False

            Case 30, 31, 32
                Reducao = True
                Reestima = False

            Case 51, 54
                Operacao = TipoCreditoEnum.Especial
                Reestima = True
                Reducao = False

            Case 52, 53
                Operacao = TipoCreditoEnum.Especial
                Reducao = True
                Reestima = False

            Case 56
                Operacao = TipoCreditoEnum.Especial
                Reducao = False
                Reestima = True

            Case 61, 64
                Operacao = TipoCreditoEnum.Extraordinario
                Reestima = True
                Reducao = False

            Case 62, 63
                Operacao = TipoCreditoEnum.Extraordinario
                Reducao = True
                Reestima = False

            Case 17, 19, 24, 25, 26, 27, 28, 29, 57, 58, 59, 60, 66
                'TRATAMENTO HARDCODED OC9306
        End Select
    End Sub

#End Region

#Region " Criticas de Negocio da Ementa "

    ''' <summary>
    ''' Regra de Criticas para as Regras de Negocio da Ementa
    ''' </summary>
    ''' <param name="parcdEmenta">Codigo da Ementa</param>
    ''' <param name="parOperacao">Tipo de Credito (Orcamentario/Especial/Extraordinario)</param>
    ''' <param name="parReducao">Utiliza Reducao? (True/False)</param>
    ''' <param name="parReestima">Utiliza Reestima? (True/False)</param>
    ''' <returns>True quando a regra falhar, e False quando a regra passar</returns>
    Private Function CriticaRegraPR(ByVal parcdEmenta As Short, ByVal parOperacao As TipoCreditoEnum, ByVal parReducao As Boolean, ByVal parReestima As Boolean) As Boolean
        ' Codes come in groups of three per operation, plus 19 under Orcamentaria. Each group
        ' fails only when the operation matches the group and one particular flag is True.
        ' Example: code 9 with Especial and parReestima True fails; code 9 with Orcamentaria falls
        ' through to the closing test and passes unless the operation value is 4.
        Select Case parcdEmenta
            Case 1, 2, 5
                If parOperacao = TipoCreditoEnum.Orcamentaria Then
                    If parReducao Then Return True
                End If
            Case 3, 4, 6, 19
                If parOperacao = TipoCreditoEnum.Orcamentaria Then
                    If parReestima Then Return True
                End If
            Case 7, 8, 11
                If parOperacao = TipoCreditoEnum.Especial Then
                    If parReducao Then Return True
                End If
            Case 9, 10, 12
                If parOperacao = TipoCreditoEnum.Especial Then
                    If parReestima Then Return True
                End If
            Case 13, 14, 17
                If parOperacao = TipoCreditoEnum.Extraordinario Then
                    If parReducao Then Return True
                End If
            Case 15, 16, 18
                If parOperacao = TipoCreditoEnum.Extraordinario Then
                    If parReestima Then Return True
                End If
            Case 67
                If parOperacao = TipoCreditoEnum.Extraordinario Then
                    'Falha sempre...
                    Return True
                End If
        End Select
        ' Operation value 4 fails for every code except 19 and 67.
        If parOperacao = 4 AndAlso parcdEmenta <> 19 AndAlso parcdEmenta <> 67 Then
            Return True
        Else : Return False
        End If
    End Function

    ''' <summary>
    ''' Obter Regra de Negocio da Ementa
    ''' </summary>
    ''' <param name="cdEmenta">Codigo da Ementa</param>
    ''' <param name="Operacao">Codigo Operacao (Orcamentaria/Especial/Extraordinaria</param>
    ''' <param name="Reducao">Reducao (True/False)</param>
    ''' <param name="Reestima">Reestima (True/False)</param>
    Private Sub ObterRegraPR(ByVal cdEmenta As Short, ByRef Operacao As TipoCreditoEnum, ByRef Reducao As Boolean, ByRef Reestima As Boolean)
        ' Each listed PR code sets all three outputs, in blocks: 1 to 6 and 19 Orcamentaria, 7 to
        ' 12 Especial, 13 to 18 Extraordinario, and 67 Extraordinario with both flags False.
        ' Within a block, each code gets either Reducao or Reestima True and the other False.
        ' Unlisted codes leave the outputs untouched.
        Select Case cdEmenta
            Case 1, 2, 5
                Operacao = TipoCreditoEnum.Orcamentaria
                Reducao = True
                Reestima = False

            Case 3, 4, 6, 19
                Operacao = TipoCreditoEnum.Orcamentaria
                Reestima = True
                Reducao = False

            Case 7, 8, 11
                Operacao = TipoCreditoEnum.Especial
                Reducao = True
                Reestima = False

            Case 9, 10, 12
                Operacao = TipoCreditoEnum.Especial
                Reestima = True
                Reducao = False

            Case 13, 14, 17
                Operacao = TipoCreditoEnum.Extraordinario
                Reducao = True
                Reestima = False

            Case 15, 16, 18
                Operacao = TipoCreditoEnum.Extraordinario
                Reestima = True
                Reducao = False

            Case 67
                Operacao = TipoCreditoEnum.Extraordinario
                Reestima = False
                Reducao = False
        End Select
    End Sub

#End Region

#Region " Criticas de Negocio da Ementa "

    ''' <summary>
    ''' Regra de Criticas para as Regras de Negocio da Ementa
    ''' </summary>
    ''' <param name="parcdEmenta">Codigo da Ementa</param>
    ''' <param name="parOperacao">Tipo de Credito (Orcamentario/Especial/Extraordinario)</param>
    ''' <param name="parReducao">Utiliza Reducao? (True/False)</param>
    ''' <param name="parReestima">Utiliza Reestima? (True/False)</param>
    ''' <returns>True quando a regra falhar, e False quando a regra passar</returns>
    Private Function CriticaRegraSC(ByVal parcdEmenta As Short, ByVal parOperacao As Short, ByVal parReducao As Boolean, ByVal parReestima As Boolean) As Boolean
        'Ementas : 12,13,14,15,16,17,49,50,51,52,53,54,55,56,57,58,59,60,67,75,76,82,83,84,85,86,87

        Select Case parcdEmenta
            ' The operation is compared as a plain number because the parameter is Short. Codes 12
            ' to 17 are checked under value 1, 49 to 54 under 2, and 55 to 60 and 67 under 3. Each
            ' fails on its flag test only when the value matches. Codes 75 to 87 and 3 test the
            ' flags whatever the operation.
            Case 12, 15
                If parOperacao = 1 AndAlso parReestima Then Return True
            Case 13, 14, 16
                If parOperacao = 1 AndAlso parReducao Then Return True
            ' Codes 17, 50 and 60 fail only when both flags are True; one flag alone falls
            ' through.
            Case 17
                If parOperacao = 1 AndAlso parReestima AndAlso parReducao Then Return True

            Case 49, 52, 53
                If parOperacao = 2 AndAlso parReducao Then Return True
            Case 50
                If parOperacao = 2 AndAlso parReestima AndAlso parReducao Then Return True
            Case 51, 54
                If parOperacao = 2 AndAlso parReestima Then Return True

            Case 55, 58
                If parOperacao = 3 AndAlso parReestima Then Return True
            Case 56, 57, 59
                If parOperacao = 3 AndAlso parReducao Then Return True
            Case 60
                If parOperacao = 3 AndAlso parReestima AndAlso parReducao Then Return True
            Case 67
                If parOperacao = 3 Then Return True

            Case 75, 76, 83, 84, 86
                If parReducao Then Return True
            Case 82, 85
                If parReestima Then Return True

            Case 3, 87
                If parReestima AndAlso parReducao Then Return True
        End Select
        ' Operation value 4 fails for every code except 67; other paths that reached here pass.
        If parOperacao = 4 AndAlso parcdEmenta <> 67 Then
            Return True
        Else : Return False
        End If
    End Function

    ''' <summary>
    ''' Obter Regra de Negocio da Ementa
    ''' </summary>
    ''' <param name="cdEmenta">Codigo da Ementa</param>
    ''' <param name="Operacao">Codigo Operacao (Orcamentaria/Especial/Extraordinaria</param>
    ''' <param name="Reducao">Reducao (True/False)</param>
    ''' <param name="Reestima">Reestima (True/False)</param>
    Private Sub ObterRegraSC(ByVal cdEmenta As Short, ByRef Operacao As TipoCreditoEnum, ByRef Reducao As Boolean, ByRef Reestima As Boolean)
        'Ementas : 12,13,14,15,16,17,49,50,51,52,53,54,55,56,57,58,59,60,67,75,76,82,83,84,85,86,87
        Select Case cdEmenta
            ' Codes 12 to 67 set all three outputs; codes 75 to 87 and 3 set only the flags and
            ' keep the incoming operation. Example: code 50 gives Especial with both flags True,
            ' and code 82 gives Reestima True and Reducao False with the operation unchanged.
            Case 12, 15
                Operacao = TipoCreditoEnum.Orcamentaria
                Reestima = True
                Reducao = False

            Case 13, 14, 16
                Operacao = TipoCreditoEnum.Orcamentaria
                Reducao = True
                Reestima = False

            Case 17
                Operacao = TipoCreditoEnum.Orcamentaria
                Reestima = True
                Reducao = True

            Case 49, 52, 53
                Operacao = TipoCreditoEnum.Especial
                Reducao = True
                Reestima = False

            Case 50
                Operacao = TipoCreditoEnum.Especial
                Reestima = True
                Reducao = True

            Case 51, 54
                Operacao = TipoCreditoEnum.Especial
                Reestima = True
                Reducao = False

            Case 55, 58
                Operacao = TipoCreditoEnum.Extraordinario
                Reestima = True
                Reducao = False

            Case 56, 57, 59
                Operacao = TipoCreditoEnum.Extraordinario
                Reducao = True
                Reestima = False

            Case 60
                Operacao = TipoCreditoEnum.Extraordinario
                Reestima = True
                Reducao = True

            Case 67
                Operacao = TipoCreditoEnum.Extraordinario
                Reestima = False
                Reducao = False

            Case 75, 76, 83, 84, 86
                Reducao = True
                Reestima = False
            Case 82, 85
                Reestima = True
                Reducao = False

            Case 3, 87
                Reestima = True
                Reducao = True

            ' An empty branch: this list of codes leaves the outputs as they arrived, the same
            ' effect as any unlisted code.
            Case 61, 62, 63, 64, 65, 66, 68, 69, 70, 71, 72, 73, 74, 77, 78, 79, 80, 81
                'TRATAMENTO HARDCODED OC9306
        End Select

    End Sub

#End Region

#Region " Criticas de Negocio da Ementa "

    ''' <summary>
    ''' Regra de Criticas para as Regras de Negocio da Ementa
    ''' </summary>
    ''' <param name="parcdEmenta">Codigo da Ementa</param>
    ''' <param name="parOperacao">Tipo de Credito (Orcamentario/Especial/Extraordinario)</param>
    ''' <param name="parReducao">Utiliza Reducao? (True/False)</param>
    ''' <param name="parReestima">Utiliza Reestima? (True/False)</param>
    ''' <returns>True quando a regra falhar, e False quando a regra passar</returns>
    Private Function CriticaRegraRJ(ByVal parcdEmenta As Short, ByVal parOperacao As Short, ByVal parReducao As Boolean, ByVal parReestima As Boolean) As Boolean
        ' Codes 12 to 16 test only the flags, whatever the operation. The remaining codes also
        ' need a matching operation value before they fail. Example: code 52 with value 2 and
        ' parReducao True fails; with value 3 it falls through and passes, since 3 is not 4.
        Select Case parcdEmenta
            Case 11
                If parOperacao = 1 AndAlso parReestima Then Return True
            Case 12, 15
                If parReestima Then Return True
            Case 13, 14, 16
                If parReducao Then Return True
            Case 51, 54
                If parOperacao = 2 AndAlso parReestima Then Return True
            Case 52, 53, 55
                If parOperacao = 2 AndAlso parReducao Then Return True
            Case 61, 64
                If parOperacao = 3 AndAlso parReestima Then Return True
            Case 62, 63, 65
                If parOperacao = 3 AndAlso parReducao Then Return True
            Case 67
                If parOperacao = 3 Then Return True
        End Select
        ' Value 4 fails for every code that got here except 67.
        If parOperacao = 4 AndAlso parcdEmenta <> 67 Then
            Return True
        Else : Return False
        End If
    End Function

    ''' <summary>
    ''' Obter Regra de Negocio da Ementa
    ''' </summary>
    ''' <param name="cdEmenta">Codigo da Ementa</param>
    ''' <param name="Operacao">Codigo Operacao (Orcamentaria/Especial/Extraordinaria</param>
    ''' <param name="Reducao">Reducao (True/False)</param>
    ''' <param name="Reestima">Reestima (True/False)</param>
    Private Sub ObterRegraRJ(ByVal cdEmenta As Short, ByRef Operacao As TipoCreditoEnum, ByRef Reducao As Boolean, ByRef Reestima As Boolean)
        ' Codes 12 to 16 set only the flags and keep the incoming operation; all other listed
        ' codes set all three. The last case and unlisted codes change nothing.
        Select Case cdEmenta
            Case 11
                Operacao = TipoCreditoEnum.Orcamentaria
                Reestima = True
                Reducao = True

            Case 12, 15
                Reestima = True
                Reducao = False

            Case 13, 14, 16
                Reducao = True
                Reestima = False

            Case 51, 54
                Operacao = TipoCreditoEnum.Especial
                Reestima = True
                Reducao = False

            Case 52, 53, 55
                Operacao = TipoCreditoEnum.Especial
                Reducao = True
                Reestima = False

            Case 61, 64
                Operacao = TipoCreditoEnum.Extraordinario
                Reestima = True
                Reducao = False

            Case 62, 63, 65
                Operacao = TipoCreditoEnum.Extraordinario
                Reducao = True
                Reestima = False

            Case 67
                Operacao = TipoCreditoEnum.Extraordinario
                Reestima = False
                Reducao = False

            ' Code 99 assigns the numeric operation value 4 directly, with both flags False.
            Case 99
                Operacao = 4
                Reducao = False
                Reestima = False

            Case 56, 57, 58, 59, 60, 66
                'TRATAMENTO HARDCODED OC9306
        End Select
    End Sub

#End Region


#Region " Obter Regras "

    ''' <summary>
    ''' Obter Regra de Negocio da Ementa
    ''' </summary>
    ''' <param name="parcdEmenta">Codigo da Ementa</param>
    ''' <param name="parOperacao">Codigo Operacao (Orcamentaria/Especial/Extraordinaria</param>
    ''' <param name="parReducao">Reducao (True/False)</param>
    ''' <param name="parReestima">Reestima (True/False)</param>
    Private Sub ObterRegraRS(ByVal parcdEmenta As Short, ByRef parOperacao As TipoCreditoEnum, ByRef parReducao As Boolean, ByRef parReestima As Boolean)
        ' Clearing both flags first means every RS code leaves them defined, so each case only
        ' needs to set the flag that is True. Example: code 13 gives Orcamentaria with both flags
        ' False, and code 99 gives Orcamentaria with Reducao True.
        parReducao = False
        parReestima = False

        Select Case parcdEmenta
            Case 11, 12, 15
                parOperacao = TipoCreditoEnum.Orcamentaria
                parReestima = True

            Case 13
                parOperacao = TipoCreditoEnum.Orcamentaria

            Case 14, 16, 18, 99
                parOperacao = TipoCreditoEnum.Orcamentaria
                parReducao = True

            ' Codes 30, 31 and 32 are the only RS codes that keep the incoming operation.
            Case 30, 31, 32
                parReducao = True
                parReestima = False

            Case 51, 54
                parOperacao = TipoCreditoEnum.Especial
                parReestima = True

            Case 52
                parOperacao = TipoCreditoEnum.Especial

            Case 53, 55
                parOperacao = TipoCreditoEnum.Especial
                parReducao = True

            Case 61, 64
                parOperacao = TipoCreditoEnum.Extraordinario
                parReestima = True

            Case 62
                parOperacao = TipoCreditoEnum.Extraordinario

            Case 63, 65
                parOperacao = TipoCreditoEnum.Extraordinario
                parReducao = True

            Case 67
                parOperacao = TipoCreditoEnum.Extraordinario
                parReestima = False
                parReducao = False

            ' Code 68 sits next to 67 but gives Reducao True, where 67 leaves both flags False.
            Case 68
                parOperacao = TipoCreditoEnum.Extraordinario
                parReestima = False
                parReducao = True

            ' Unlisted codes still get Orcamentaria with both flags False, so no RS code returns
            ' the flags as they arrived.
            Case Else
                parOperacao = TipoCreditoEnum.Orcamentaria
        End Select
    End Sub

#End Region

#Region " Criticas de Negocio da Ementa "


    ''' <summary>
    ''' Regra de Criticas para as Regras de Negocio da Ementa
    ''' </summary>
    ''' <param name="parcdEmenta">Codigo da Ementa</param>
    ''' <param name="parOperacao">Tipo de Credito (Orcamentario/Especial/Extraordinario)</param>
    ''' <param name="parReducao">Utiliza Reducao? (True/False)</param>
    ''' <param name="parReestima">Utiliza Reestima? (True/False)</param>
    ''' <returns>True quando a regra falhar, e False quando a regra passar</returns>
    Private Function CriticaRegraSP(ByVal parcdEmenta As Short, ByVal parOperacao As Short, ByVal parReducao As Boolean, ByVal parReestima As Boolean) As Boolean
        ' Same checks as the RJ table, plus code 21. Code 21 fails only for operation value 1 with
        ' parReducao True and otherwise returns False at once, so it never meets the closing test
        ' for value 4.
        Select Case parcdEmenta
            Case 11
                If parOperacao = 1 AndAlso parReestima Then Return True
            Case 12, 15
                If parReestima Then Return True
            Case 13, 14, 16
                If parReducao Then Return True
            Case 21
                If parOperacao = 1 AndAlso parReducao Then
                    Return True
                Else : Return False
                End If
            Case 51, 54
                If parOperacao = 2 AndAlso parReestima Then Return True
            Case 52, 53, 55
                If parOperacao = 2 AndAlso parReducao Then Return True
            Case 61, 64
                If parOperacao = 3 AndAlso parReestima Then Return True
            Case 62, 63, 65
                If parOperacao = 3 AndAlso parReducao Then Return True
            Case 67
                If parOperacao = 3 Then Return True
        End Select
        If parOperacao = 4 AndAlso parcdEmenta <> 67 Then
            Return True
        Else : Return False
        End If
    End Function

    ''' <summary>
    ''' Regra de Criticas para as Regras de Negocio da Ementa
    ''' </summary>
    ''' <param name="parcdEmenta">Codigo da Ementa</param>
    ''' <param name="parOperacao">Tipo de Credito (Orcamentario/Especial/Extraordinario)</param>
    ''' <param name="parReducao">Utiliza Reducao? (True/False)</param>
    ''' <returns>True quando a regra falhar, e False quando a regra passar</returns>
    Private Function CriticaRegraRS(ByVal parcdEmenta As Short, ByVal parOperacao As Short, ByVal parReducao As Boolean) As Boolean
        'Ementas 11,12,13,14,15,16,30,31,32,51,52,53,54,55,61,62,63,64,65,{67,68},99

        Select Case parcdEmenta
            ' Only the operation value decides most codes, and parReducao decides 30 to 32; there
            ' is no re-estimate input. Example: code 52 with value 2 fails; code 52 with value 4
            ' falls through and fails at the closing test; code 40 with value 4 passes through
            ' Case Else.
            Case 11
                If parOperacao = 1 Then Return True
                ' Returning False lets code 11 with value 4 pass before the closing rule could
                ' reject it.
                If parOperacao = 4 Then Return False
            Case 12, 13, 14, 15, 16, 18
                If parOperacao = 1 Then Return True
            Case 30, 31, 32
                If parReducao Then Return True

            Case 51, 52, 53, 54, 55
                If parOperacao = 2 Then Return True
            Case 61, 62, 63, 64, 65, 67, 68
                If parOperacao = 3 Then Return True

            ' Code 99 fails under value 1 or 2 and otherwise falls through.
            Case 99
                If parOperacao = 1 OrElse parOperacao = 2 Then Return True

            ' Unlisted codes pass at once and are never checked against value 4.
            Case Else
                Return False
        End Select


        ' For listed codes that fell through, value 4 fails except for 67 and 68.
        If parOperacao = 4 AndAlso parcdEmenta <> 67 AndAlso parcdEmenta <> 68 Then
            Return True
        Else : Return False
        End If
    End Function


    ''' <summary>
    ''' Regra de Criticas para as Regras de Negocio da Ementa
    ''' </summary>
    ''' <param name="parcdEmenta">Codigo da Ementa</param>
    ''' <param name="parOperacao">Tipo de Credito (Orcamentario/Especial/Extraordinario)</param>
    ''' <param name="parReducao">Utiliza Reducao? (True/False)</param>
    ''' <param name="parReestima">Utiliza Reestima? (True/False)</param>
    ''' <returns>True quando a regra falhar, e False quando a regra passar</returns>
    Private Function CriticaRegraDemaisEstados(ByVal parcdEmenta As Short, ByVal parOperacao As Short, ByVal parReducao As Boolean, ByVal parReestima As Boolean) As Boolean
        ' Same checks as the RJ table, except that code 11 with operation value 4 returns False at
        ' once and so escapes the closing rule.
        Select Case parcdEmenta
            Case 11
                If parOperacao = 1 AndAlso parReestima Then
                    Return True
                ElseIf parOperacao = 4 Then
                    Return False
                End If
            Case 12, 15
                If parReestima Then Return True
            Case 13, 14, 16
                If parReducao Then Return True
            Case 51, 54
                If parOperacao = 2 AndAlso parReestima Then Return True
            Case 52, 53, 55
                If parOperacao = 2 AndAlso parReducao Then Return True
            Case 61, 64
                If parOperacao = 3 AndAlso parReestima Then Return True
            Case 62, 63, 65
                If parOperacao = 3 AndAlso parReducao Then Return True
            Case 67
                If parOperacao = 3 Then Return True
        End Select
        If parOperacao = 4 AndAlso parcdEmenta <> 67 Then
            Return True
        Else : Return False
        End If

    End Function


    ''' <summary>
    ''' Obter Regra de Negocio da Ementa
    ''' </summary>
    ''' <param name="cdEmenta">Codigo da Ementa</param>
    ''' <param name="Operacao">Codigo Operacao (Orcamentaria/Especial/Extraordinaria</param>
    ''' <param name="Reducao">Reducao (True/False)</param>
    ''' <param name="Reestima">Reestima (True/False)</param>
    Private Sub ObterRegraGeral(ByVal cdEmenta As Short, ByRef Operacao As TipoCreditoEnum, ByRef Reducao As Boolean, ByRef Reestima As Boolean)
        ' Default table for any UF without its own rule. Codes 12 to 16 set only the flags and
        ' keep the incoming operation. Unlisted codes change nothing.
        Select Case cdEmenta
            Case 11
                Operacao = TipoCreditoEnum.Orcamentaria
                Reestima = True
                Reducao = True

            Case 12, 15
                Reestima = True
                Reducao = False

            Case 13, 14, 16
                Reducao = True
                Reestima = False

            ' Reducao is not assigned for 51 and 54, so it keeps the value it arrived with.
            Case 51, 54
                Operacao = TipoCreditoEnum.Especial
                Reestima = True

            Case 52, 53, 55
                Operacao = TipoCreditoEnum.Especial
                Reducao = True
                Reestima = False

            Case 61, 64
                Operacao = TipoCreditoEnum.Extraordinario
                Reestima = True
                Reducao = False

            Case 62, 63, 65
                Operacao = TipoCreditoEnum.Extraordinario
                Reducao = True
                Reestima = False

            Case 67
                Operacao = TipoCreditoEnum.Extraordinario
                Reestima = False
                Reducao = False

            ' Code 99 sets only the operation; both flags stay as they arrived.
            Case 99
                Operacao = TipoCreditoEnum.Outros

            ' An empty case: these codes change nothing, the same effect as an unlisted code.
            Case 56, 57, 58, 59, 60, 66
        End Select
    End Sub

#End Region

#Region " Bloquear Operação "

    ''' <summary>
    ''' Bloqueia as Operações de Naturezas Diferentes de Suplementacao ou Reducao para uma UF, com exceção da Ementa
    ''' 98 - Outras Suplementacoes sem ND
    ''' </summary>
    ''' <param name="cdEmenta">Codigo da Ementa</param>
    ''' <param name="Operacao">Codigo da Operacao</param>
    ''' <param name="ufPrefeitura">Unidade da Federaçao</param>
    ''' <param name="ReducaoCredito">Tipo da Operacao: Reducao ou Suplementacao</param>
    ''' <returns>True quando a Operacao for Bloqueada (Diferente) ou False quando desbloqueada (Igual)</returns>
    Public Function BloquearOperacao(ByVal cdEmenta As Short, ByVal Operacao As TipoCreditoEnum, ByVal ufPrefeitura As String, ByVal ReducaoCredito As Boolean) As Boolean
        ' Code 98 is blocked for every UF. Code 99 is blocked as well for any UF outside ES, MG,
        ' RJ, RS and SP, which includes PR and SC. Example: code 99 with "SC" returns True, and
        ' with "SP" it returns False.
        Select Case ufPrefeitura
            Case "ES", "MG", "RJ", "RS", "SP"
                If cdEmenta = 98 Then
                    Return True
                End If
            Case Else
                If cdEmenta = 98 OrElse cdEmenta = 99 Then
                    Return True
                End If
        End Select
        ' Any code other than 98 and 99 is never blocked.
        Return False
    End Function

#End Region


#Region " Valida Operação Ementa "

    ''' <summary>
    ''' Regra de Validaçao de Operacao da Ementa
    ''' </summary>
    ''' <param name="parCdEmenta">Codigo da Ementa</param>
    ''' <param name="parGlbUfPrefeitura">Unidade da Federaçao</param>
    ''' <param name="parGlbUsaAudesp">Indicador de Utilizaçao do Audesp para o Cliente</param>
    ''' <param name="parOperacao">Codigo Operacao</param>
    ''' <param name="parMensagem">Mensagem de Erro ou Alerta</param>
    ''' <returns>True quando a regra passar, e False quando a regra falhar</returns>
    Public Function ValidaOperacaoEmenta(ByVal parCdEmenta As Integer, ByVal parGlbUfPrefeitura As String, ByVal parGlbUsaAudesp As Boolean, ByVal parOperacao As TipoCreditoEnum, ByRef parMensagem As String) As Boolean
        ' The flags start False and change only if the state rule assigns them for this code.
        Dim mReducao As Boolean
        Dim mReestima As Boolean
        ' The range bounds stay 0 unless the PR check below fails, and they are only read when it
        ' does.
        Dim mCodigoEmentaIni As Short = 0
        Dim mCodigoEmentaFim As Short = 0
        Dim mCodigoEmentaError As Boolean = False

        ' parCdEmenta is an Integer narrowed to Short for this call and for BloquearOperacao, so a
        ' code outside the Short range raises an overflow instead of reaching the rules. Only the
        ' flags come back; the operation stays as the caller gave it.
        Call RetornaReducaoReestimativa(parCdEmenta, parGlbUfPrefeitura, parOperacao, mReducao, mReestima)

        ' Blocking is checked first, so code 98, and code 99 outside the five listed UFs, are
        ' rejected before any range or critique check.
        If BloquearOperacao(parCdEmenta, parOperacao, parGlbUfPrefeitura, mReducao) Then
            parMensagem = "Esta Operação não é permitida para esta Ementa."
            Return False
        Else
            ' Only PR codes whose rule sets Reestima reach the range check, and the code must then
            ' fall in the block for the requested operation. Example: PR, code 19, Especial:
            ' ObterRegraPR sets Reestima True and 19 is above 12, so the call fails with the
            ' bounds 7 and 12. Operation values other than the three cases never fail here.
            If mReestima AndAlso parGlbUfPrefeitura = "PR" Then
                Select Case parOperacao
                    Case TipoCreditoEnum.Orcamentaria
                        ' For Orcamentaria only the upper bound is tested, so any code up to 6
                        ' passes.
                        If parCdEmenta > 6 Then
                            mCodigoEmentaError = True
                            mCodigoEmentaIni = 1
                            mCodigoEmentaFim = 6
                        End If
                    Case TipoCreditoEnum.Especial
                        If parCdEmenta < 7 Or parCdEmenta > 12 Then
                            mCodigoEmentaError = True
                            mCodigoEmentaIni = 7
                            mCodigoEmentaFim = 12
                        End If
                    Case TipoCreditoEnum.Extraordinario
                        If parCdEmenta < 13 Or parCdEmenta > 18 Then
                            mCodigoEmentaError = True
                            mCodigoEmentaIni = 13
                            mCodigoEmentaFim = 18
                        End If
                End Select

                If mCodigoEmentaError Then
                    ' For Extraordinario the message reads "Fundamento legal deve possuir código
                    ' de ementa 13 a 18. ".
                    parMensagem = "Fundamento legal deve possuir código de ementa " & mCodigoEmentaIni & " a " & mCodigoEmentaFim & ". "
                    Return False
                End If
            End If

            ' Reached only after the block and PR checks pass. The final verdict comes from
            ' CriticaOperacao, which receives the flags derived above, and a False result gives
            ' the same message as a block.
            If CriticaOperacao(parCdEmenta, parGlbUfPrefeitura, parOperacao, mReducao, mReestima) = False Then
                'RN1 - A ementa somente pode ser utilizada se sua operação bater com autorizada no cadastro de fundamento
                parMensagem = "Esta Operação não é permitida para esta Ementa."
                Return False
            Else
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds the expense types allowed for an ementa. MG decides by code alone, PR by operation
    ''' alone, and every other UF by operation alone with a different mapping. The list is new on
    ''' each call and is empty, never Nothing, when nothing matches. Example: MG with code 31 yields
    ''' all five types, and PR with Especial yields an empty list.
    ''' </summary>
    Public Function ObterRestricaoOperacao(uf As String, operacao As TipoCreditoEnum, codigoEmenta As Short) As ICollection(Of TipoDespesaEnum)
        Dim _lista As New List(Of TipoDespesaEnum)

        Select Case uf
            Case "MG"
                ' Case ranges are inclusive, so 11 To 16 covers 11 through 16. Code 17, and any
                ' code outside every range, add nothing.
                Select Case codigoEmenta
                    Case 11 To 16, 18 'Orçamentária (Suplementação , Redução, Reestruturação, Transposição e Recomposição)
                        _lista.Add(TipoDespesaEnum.Orcamentaria)
                    Case 21
                        _lista.Add(TipoDespesaEnum.EspecialReaberta)
                    Case 22
                        _lista.Add(TipoDespesaEnum.ExtraordiariaReaberta)
                    Case 51 To 55
                        _lista.Add(TipoDespesaEnum.Especial)
                    Case 61 To 65
                        _lista.Add(TipoDespesaEnum.Extraordinaria)
                    Case 30, 31, 32
                        _lista.Add(TipoDespesaEnum.Orcamentaria)
                        _lista.Add(TipoDespesaEnum.Especial)
                        _lista.Add(TipoDespesaEnum.Extraordinaria)
                        _lista.Add(TipoDespesaEnum.EspecialReaberta)
                        _lista.Add(TipoDespesaEnum.ExtraordiariaReaberta)
                End Select
            ' In PR only Orcamentaria adds a type; every other operation gives an empty list.
            Case "PR"
                If operacao = TipoCreditoEnum.Orcamentaria Then
                    _lista.Add(TipoDespesaEnum.Orcamentaria)
                End If
            Case Else
                ' Orcamentaria, and any operation other than these two, give an empty list here.
                Select Case operacao
                    Case TipoCreditoEnum.Especial
                        _lista.Add(TipoDespesaEnum.Especial)
                        _lista.Add(TipoDespesaEnum.EspecialReaberta)
                    Case TipoCreditoEnum.Extraordinario
                        _lista.Add(TipoDespesaEnum.Extraordinaria)
                        _lista.Add(TipoDespesaEnum.ExtraordiariaReaberta)
                End Select
        End Select

        Return _lista
    End Function


#End Region

    ''' <summary>
    ''' Returns True unless a UF-specific rule rejects the code, and writes parMensagem only on
    ''' rejection. The checks run in order and the first failure returns.
    ''' </summary>
    Public Function ValidaUsoEmentapeloCadastrodeFundamento(parCdEmenta As Short, parExercicio As Short,
                                                            parUfPrefeitura As String, pardtCriacao As Date, parGlbUsaSICOM As Boolean, ByRef parMensagem As String) As Boolean
        ' ES rejects codes 8 and 9 in the first exercise tested, and code 9 alone in any later
        ' exercise. Code 8 stays valid in later exercises, and exercises before the first one
        ' pass.
        If parUfPrefeitura = "ES" Then
            If ((parCdEmenta = 8 OrElse parCdEmenta = 9) AndAlso parExercicio = 2016) OrElse (parCdEmenta = 9 AndAlso parExercicio >= 2017) Then
                parMensagem = "Código de Ementa inválido para a sua Unidade de Federação"
                Return False
            End If
        ElseIf parCdEmenta = 18 AndAlso (parUfPrefeitura <> "RS" AndAlso parUfPrefeitura <> "RJ" AndAlso parUfPrefeitura <> "PR" AndAlso parUfPrefeitura <> "SC" AndAlso parUfPrefeitura <> "ES") Then
            ' Outside ES, code 18 is rejected for any UF other than RS, RJ, PR and SC.
            parMensagem = "Código de Ementa inválido para a sua Unidade de Federação."
            Return False
        End If

        ' MG clients using SICOM reject codes 21 and 22 once either the creation date's year or
        ' the exercise reaches the threshold year. The two year tests are joined by OrElse, so one
        ' of them is enough.
        If parGlbUsaSICOM AndAlso parUfPrefeitura = "MG" Then
            If (Year(pardtCriacao) >= 2021 OrElse parExercicio >= 2021) AndAlso
                (parCdEmenta = 21 OrElse parCdEmenta = 22) Then
                parMensagem = "Código de Ementa inválido para a sua Unidade de Federação/exercício."
                Return False
            End If
        End If

        Return True
    End Function
End Class
