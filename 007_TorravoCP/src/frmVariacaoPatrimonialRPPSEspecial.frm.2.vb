' Lays out the Demonstration of Patrimonial Variations for the special pension regime (RPPS) form
' and writes its expense rows and closing comments into a spreadsheet through the supXLS routines.
' Form_Load splits the accounting mask from glbSnapShot into per-level sizes and start positions,
' and the Limpa handler resets every report option to its defaults. DespesaCorrente and
' DespesaCapital share the snpDespesa cursor, the locLinhaXLS row, locCatDespesa and the
' locSnpDespesa flag. DespesaCorrente must run first to consume the rows with Nivel1 up to 3, and
' DespesaCapital is then called once per step for the capital rows. ImprimeComentarioFinal appends
' up to three comment rows below the table.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class frmVariacaoPatrimonialRPPSEspecial
    Inherits SUControls.SUForm

    'Objects

    'Variaveis já convertidas

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        ' Restores the report defaults: report code 600, a single title, no blank gap before the
        ' comments, no comments, footer on and zero margins.
        loccdRelatorio = 600
        locdsTitulo1 = "Demonstrativo das Variações Patrimoniais do Regime Próprio de Previdência Social"
        locdsTitulo2 = ""
        locnrSaltoLinhas = 0
        locdsComentario1 = ""
        locdsComentario2 = ""
        locdsComentario3 = ""
        locidImprimeRodape = "S"
        locnrMargemSuperior = 0
        locnrMargemEsquerda = 0

        mskNrPaginaInicial.Text = "1"

        ' DespesaCapital acts only while this flag is -1, and both expense routines set it back to
        ' 0 at EOF. Setting 0 here keeps capital printing off until the flag is raised again.
        locSnpDespesa = 0

        sbbButtonBar.ButtonEnabled("Imprime") = True
        ' The default period runs from January to the month of glbDtMovimento, so a June movement
        ' date gives 1 to 6. The label shows that span in words.
        mskdtMesInicial.Text = "1"
        mskdtMesFinal.Text = Month(glbDtMovimento)
        CType(lblDsMesExtenso, VBLibrary.VB6Label).Caption = funPeriodoExtenso(Val(mskdtMesInicial.Text), Val(mskdtMesFinal.Text), "de")

        CType(chkMilhares, VBLibrary.VB6CheckBox).Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
        CType(chkContas, VBLibrary.VB6CheckBox).Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
        ' All six level fields default to 5, and each one is turned into a level value through
        ' funBuscaNivel.
        mskInterferenciaAtiva.Text = "5"
        mskMutacaoAtiva.Text = "5"
        mskExecucaoAtiva.Text = "5"
        mskInterferenciaPassiva.Text = "5"
        mskMutacaoPassiva.Text = "5"
        mskExecucaoPassiva.Text = "5"

        locNivelInterferenciaAtiva = funBuscaNivel(Val(mskInterferenciaAtiva.Text))
        locNivelMutacaoAtiva = funBuscaNivel(Val(mskMutacaoAtiva.Text))
        locNivelExecucaoAtiva = funBuscaNivel(Val(mskExecucaoAtiva.Text))
        locNivelInterferenciaPassiva = funBuscaNivel(Val(mskInterferenciaPassiva.Text))
        locNivelMutacaoPassiva = funBuscaNivel(Val(mskMutacaoPassiva.Text))
        locNivelExecucaoPassiva = funBuscaNivel(Val(mskInterferenciaPassiva.Text))

        ' The default UG is the global creation UG. Its code has to be numeric for the CInt that
        ' loads the management-unit group.
        mskcdUG.Text = glbCdUgCriacao
        mskcdUG.Description = glbdsUGCriacao


        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = CInt(mskcdUG.Text)
        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

        supVoltaCampo(mskcdUG)


    End Sub

    ''' <summary>
    ''' Does at most one step per call, either printing the heading or printing one row, so the
    ''' caller has to call it repeatedly until the flag drops to 0.
    ''' </summary>
    Private Sub DespesaCapital()

        ' When the flag is not -1 the call does nothing, so extra calls after EOF have no effect.
        If locSnpDespesa = -1 Then
            'mesmo nivel da capital
            If locCatDespesa = CStr(snpDespesa("Nivel1").Value) Then
                ' Only category 4 rows are printed. A row whose category matches but is not 4 is
                ' neither printed nor passed, and the cursor stays on it.
                If snpDespesa("Nivel1").Value = 4 Then
                    'imprime titulo da categoria
                    supXLSImprimeCelula(Mid(funBuscaCatEconomica(CShort(snpDespesa("Nivel1").Value), CShort(snpDespesa("Nivel2").Value), 0, 0, 0, 0, 0, 0, False), 1, 45), locLinhaXLS, 3, "E", locFonteXLS, , , , , , , , , 2)
                    ' The amount is divided by locValor before it is printed with locMascara, e.g.
                    ' 2,500,000 with locValor 1000 prints as 2500. The running total keeps the
                    ' unscaled amount.
                    supXLSImprimeCelula((VB6Methods.Format6(snpDespesa("vlDespesa").Value) / locValor), locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascara)
                    supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2)
                    locTotalDespCapital = locTotalDespCapital + snpDespesa("vlDespesa").Value
                    Call snpDespesa.MoveNext()
                    If snpDespesa.EOF Then
                        locSnpDespesa = 0
                    End If
                End If
            Else
                'mudou de categoria
                locCatDespesa = snpDespesa("Nivel1").Value
                supXLSImprimeCelula("Despesas de Capital", locLinhaXLS, 3, "E", locFonteXLS)
                supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2)
                supXLSPulaLinha(1, locLinhaXLS)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Prints consecutive rows while Nivel1 is at most 3 and stops on the first row above 3,
    ''' leaving the cursor there for DespesaCapital. Rows of category 3 or lower that come after
    ''' that row are not reached here.
    ''' </summary>
    Private Sub DespesaCorrente()

        While Not snpDespesa.EOF
            If snpDespesa("Nivel1").Value > 3 Then

                'saida do loop
                Exit While
            Else
                ' Setting "3" is what makes DespesaCapital detect a category change and print its
                ' heading first.
                locCatDespesa = "3"
                ' The description comes from funBuscaCatEconomica using only the first two levels,
                ' cut to 45 characters.
                supXLSImprimeCelula(Mid(funBuscaCatEconomica(CShort(snpDespesa("Nivel1").Value), CShort(snpDespesa("Nivel2").Value), 0, 0, 0, 0, 0, 0, False), 1, 45), locLinhaXLS, 3, "E", locFonteXLS, , , , , , , , , 2)
                supXLSImprimeCelula((snpDespesa("vlDespesa").Value / locValor), locLinhaXLS, 4, "D", locFonteXLS, , , , , , locMascara)
                supXLSPoeBordas(locLinhaXLS, 2, locLinhaXLS, 2)
                locTotalDespCorrente = locTotalDespCorrente + snpDespesa("vlDespesa").Value
                ' Both accumulators only grow here, so they keep adding across reports unless
                ' something zeroes them beforehand.
                locSomaDcor = locSomaDcor + snpDespesa("vlDespesa").Value
                Call snpDespesa.MoveNext()
                If snpDespesa.EOF Then
                    locSnpDespesa = 0
                End If
            End If
        End While
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Call subPoeHelpContexIdObjetos(Me)
        Call funParametrosRelatorio("CPcetil", 671, 87, "I",
               "Variações Patrimoniais-RPPSEspecial",
               "<@                                      @>" &
               "Demonstração das Variações Patrimoniais                                         " &
               "Folha: " & ChrW(14) & "####", "<@                                      @>       " & "<@                      @>", " ")

        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)

        ' All mask counters start at zero because the parsing loop below only adds to them.
        locNumeroPosicoes = 0
        locNumeroPosicoesMascara = 0
        locNumeroNiveis = 0
        locTamanhoNivel1 = 0
        locTamanhoNivel2 = 0
        locTamanhoNivel3 = 0
        locTamanhoNivel4 = 0
        locTamanhoNivel5 = 0
        locTamanhoNivel6 = 0
        locTamanhoNivel7 = 0
        locTamanhoNivel8 = 0
        locTamanhoNivel9 = 0
        locTamanhoNivel10 = 0
        locContadorNivel = 0
        locMascaraContabil = ""

        With Me
            For .locContador = 1 To VB6Methods.Len6(Trim(glbSnapShot("dsMascaraContabil").Value)) + 1

                If Mid(Trim(glbSnapShot("dsMascaraContabil").Value), .locContador, 1) = "." Or _
                    .locContador = VB6Methods.Len6(Trim(glbSnapShot("dsMascaraContabil").Value)) + 1 Then
                    'fim do proximo nivel

                    If .locContador < VB6Methods.Len6(Trim(glbSnapShot("dsMascaraContabil").Value)) + 1 Then
                        'não adiciona a ultima quebra de nivel
                        .locMascaraContabil = .locMascaraContabil & "."
                    End If

                    ' Only the first ten levels get a stored size. Any further level is counted,
                    ' but its size is dropped.
                    .locNumeroNiveis = .locNumeroNiveis + 1
                    If .locNumeroNiveis = 1 Then
                        .locTamanhoNivel1 = .locContadorNivel
                    ElseIf .locNumeroNiveis = 2 Then
                        .locTamanhoNivel2 = .locContadorNivel
                    ElseIf .locNumeroNiveis = 3 Then
                        .locTamanhoNivel3 = .locContadorNivel
                    ElseIf .locNumeroNiveis = 4 Then
                        .locTamanhoNivel4 = .locContadorNivel
                    ElseIf .locNumeroNiveis = 5 Then
                        .locTamanhoNivel5 = .locContadorNivel
                    ElseIf .locNumeroNiveis = 6 Then
                        .locTamanhoNivel6 = .locContadorNivel
                    ElseIf .locNumeroNiveis = 7 Then
                        .locTamanhoNivel7 = .locContadorNivel
                    ElseIf .locNumeroNiveis = 8 Then
                        .locTamanhoNivel8 = .locContadorNivel
                    ElseIf .locNumeroNiveis = 9 Then
                        .locTamanhoNivel9 = .locContadorNivel
                    ElseIf .locNumeroNiveis = 10 Then
                        .locTamanhoNivel10 = .locContadorNivel
                    End If
                    .locContadorNivel = 0
                Else
                    ' Every character that is not a dot counts as one digit position of the
                    ' current level.
                    .locNumeroPosicoes = .locNumeroPosicoes + 1
                    .locMascaraContabil = .locMascaraContabil & "&"
                    .locContadorNivel = .locContadorNivel + 1
                End If
            Next

            .locNumeroPosicoesMascara = .locNumeroPosicoes

            Dim locDsMascara As String = ""
            ' Builds the Format mask: each "." becomes "\." so it prints as a literal dot, and
            ' every other character becomes "0", so "9.9.99" gives "0\.0\.00". An empty mask, or a
            ' plan other than 1, gets the fixed six-level default.
            If glbSnapShot("idPlanoPadrao").Value = 1 Then
                If Trim(glbSnapShot("dsMascaraContabil").Value) = "" Then
                    .locMascaraContabil = "0\.0\.00\.00\.00\.00"
                Else
                    locDsMascara = ""
                    For i As Short = 1 To VB6Methods.Len6(Trim(glbSnapShot("dsMascaraContabil").Value))
                        If Mid(Trim(glbSnapShot("dsMascaraContabil").Value), i, 1) = "." Then
                            locDsMascara = locDsMascara & "\."
                        Else
                            locDsMascara = locDsMascara & "0"
                        End If
                    Next
                    .locMascaraContabil = Trim(locDsMascara)
                End If
            Else
                .locMascaraContabil = "0\.0\.00\.00\.00\.00"
            End If

        End With
        ' The snapshot is closed once the mask has been read, and the steps below use only the
        ' computed sizes.
        glbSnapShot.Close()

        ' These are 1-based start positions within the undotted code. Sizes 1, 1, 2, 2, 2, 2 put
        ' level 2 at 2, level 3 at 3, level 4 at 5, level 5 at 7 and level 6 at 9. Levels 7 to 10
        ' get a position only when they have a size.
        locPosicaoNivel2 = 1 + locTamanhoNivel1
        locPosicaoNivel3 = 1 + locTamanhoNivel1 + locTamanhoNivel2
        locPosicaoNivel4 = 1 + locTamanhoNivel1 + locTamanhoNivel2 + locTamanhoNivel3
        locPosicaoNivel5 = 1 + locTamanhoNivel1 + locTamanhoNivel2 + locTamanhoNivel3 + locTamanhoNivel4
        locPosicaoNivel6 = 1 + locTamanhoNivel1 + locTamanhoNivel2 + locTamanhoNivel3 + locTamanhoNivel4 + locTamanhoNivel5
        If locTamanhoNivel7 > 0 Then
            locPosicaoNivel7 = 1 + locTamanhoNivel1 + locTamanhoNivel2 + locTamanhoNivel3 + locTamanhoNivel4 + locTamanhoNivel5 + locTamanhoNivel6
        End If
        If locTamanhoNivel8 > 0 Then
            locPosicaoNivel8 = 1 + locTamanhoNivel1 + locTamanhoNivel2 + locTamanhoNivel3 + locTamanhoNivel4 + locTamanhoNivel5 + locTamanhoNivel6 + locTamanhoNivel7
        End If
        If locTamanhoNivel9 > 0 Then
            locPosicaoNivel9 = 1 + locTamanhoNivel1 + locTamanhoNivel2 + locTamanhoNivel3 + locTamanhoNivel4 + locTamanhoNivel5 + locTamanhoNivel6 + locTamanhoNivel7 + locTamanhoNivel8
        End If
        If locTamanhoNivel10 > 0 Then
            locPosicaoNivel10 = 1 + locTamanhoNivel1 + locTamanhoNivel2 + locTamanhoNivel3 + locTamanhoNivel4 + locTamanhoNivel5 + locTamanhoNivel6 + locTamanhoNivel7 + locTamanhoNivel8 + locTamanhoNivel9
        End If

        ' Total number of digits across all levels.
        locTamanhoNiveis = locTamanhoNivel1 + locTamanhoNivel2 + locTamanhoNivel3 + locTamanhoNivel4 + _
                           locTamanhoNivel5 + locTamanhoNivel6 + locTamanhoNivel7 + locTamanhoNivel8 + _
                           locTamanhoNivel9 + locTamanhoNivel10

        Call supAtribuiPermissaoBotoes(Me)
        Call supTornaLabelTransparente(Me)

        ' Marks a clear as pending, to be carried out by the first Paint.
        CType(Me, Control).Tag = "#LIMPAR#"
    End Sub

    Private Sub Form_Paint() Handles Me.Paint
        'Impede que o form limpe a si proprio, isto era um bug do VB
        If CType(Me, Control).Tag = "#LIMPAR#" Then
            ' Clearing the tag first makes the form clear run only once, so later repaints skip
            ' it.
            CType(Me, Control).Tag = ""

            'Limpa form
            Call supLimpaForm(Me)
            Me.KeyPreview = True
        End If

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Me.Hide()

        'trata formulario de IAcetil
        If SISTEMA_ENTRADA = "IAcetil" Then
            ' When the form was entered from IAcetil, the global database references are pointed
            ' back at the IA connections before the form closes.
            glbDatabase = glbDataBaseIA
            glbNomeDatabase = glbNomeDataBaseIA
            glbDataBaseODBC = glbDataBaseIAODBC
        End If

        'destroi objetos criados
        clsGrupoUnidadeGestora = Nothing

    End Sub

    Private Sub ImprimeComentarioFinal()

        Try
            'não imprime comentários
            If Trim(locdsComentario1) = "" And Trim(locdsComentario2) = "" And Trim(locdsComentario3) = "" Then
                Exit Sub
            End If

            'linhas em branco em relação a tabela
            Dim loccont As Short
            ' Writes locnrSaltoLinhas blank rows between the table and the comments. With the
            ' Limpa default of 0 the loop does not run.
            For loccont = 1 To locnrSaltoLinhas
                supXLSPulaLinha(1, locLinhaXLS)

            Next loccont

            'salta uma linha se necessário
            If Trim(locdsComentario1) <> "" Then
                ' Each non-blank comment goes on its own row, merged across columns 1 to 4, and a
                ' blank comment leaves no empty row.
                supXLSImprimeCelula(locdsComentario1, locLinhaXLS, 1, "E", locFonteXLS)
                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 4)

                supXLSPulaLinha(1, locLinhaXLS)

            End If
            'salta uma linha se necessário
            If Trim(locdsComentario2) <> "" Then
                supXLSImprimeCelula(locdsComentario2, locLinhaXLS, 1, "E", locFonteXLS)
                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 4)
                supXLSPulaLinha(1, locLinhaXLS)

            End If
            'salta uma linha se necessário
            If Trim(locdsComentario3) <> "" Then
                supXLSImprimeCelula(locdsComentario3, locLinhaXLS, 1, "E", locFonteXLS)

                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 4)
                supXLSPulaLinha(1, locLinhaXLS)

            End If

        Catch e As Exception
            ' Errors are shown in a message box with the translated Err text, plus the Erl value
            ' when it is positive. They are not rethrown, so the caller carries on.
            Call supSMsgBox("O seguinte erro aconteceu na Sub: " & NameOf(ImprimeComentarioFinal) & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & _
                If(Erl() > 0, vbNewLine & "Linha: " & Erl(), ""), vbCritical)
        End Try

    End Sub
End Class
