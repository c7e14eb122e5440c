' Prints a budget decree statement as a fixed-width text report for the unit code typed in
' mskcdUG, walking the snpOrgao and snpValores recordsets together. funImprimeDemonstrativo clears
' every accumulator and break key, opens the report, then for each value row runs a control-break
' cascade (organ, unit, optional department, function, program, subprogram, project/activity) that
' calls the totalling routines before refreshing the stored keys. Each detail row goes through
' funImprimeLinha, which shares the form-level accumulators and the 132-character locLinha buffer
' and prints two physical lines per row. The grand total, optional additional information, footer
' and report finalisation follow the loop.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports VBLibrary
Partial Public Class frmDecretoOrcamentario
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Holds the project/activity break key, the plain concatenation of cdDestino,
    ''' cdProjetoAtividade and cdSubprojetoSubatividade (1, 2001 and 3 give "120013"). It starts at
    ''' 0 for each run, and because it is an Object the comparison at the project/activity break is
    ''' late-bound.
    ''' </summary>
    Private locProjetoAtividade As Object

    Private Sub funImprimeDemonstrativo()
        Dim strCabecalho As String
        Dim intCdUG As Integer = CInt(Val(mskcdUG.Text))
        Dim datInicio As Date
        Dim datFim As Date

        ' Every accumulator and break key must start at zero. The first row then counts as an
        ' organ change, and the zero organ key keeps an organ total from being printed before any
        ' data.
        locVlOrcado = 0
        locTrimestre1 = 0
        locTrimestre2 = 0
        locTrimestre3 = 0
        locTrimestre4 = 0
        locVlOrcadoSubNivel = 0
        locTrimestre1SubNivel = 0
        locTrimestre2SubNivel = 0
        locTrimestre3SubNivel = 0
        locTrimestre4SubNivel = 0
        locVlOrcadoOrgao = 0
        locTrimestre1Orgao = 0
        locTrimestre2Orgao = 0
        locTrimestre3Orgao = 0
        locTrimestre4Orgao = 0
        locTGeralVlOrcado = 0
        locTGeralTrimestre1 = 0
        locTGeralTrimestre2 = 0
        locTGeralTrimestre3 = 0
        locTGeralTrimestre4 = 0
        locOrgao = 0
        locUnidade = 0
        locFuncao = 0
        locPrograma = 0
        locSubprograma = 0
        locProjetoAtividade = 0
        locTemSubNiveis = 0
        locSnapShotValoresAberto = 0

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        locExercicio = "Exercício de " & CStr(Year(VariaveisGlobais.glbDtMovimento))

        ' The header packs tagged fields: four "<@ ...@>" title texts (state name, decree number,
        ' exercise text, prefeitura name), the top margin and left margin as two-digit numbers,
        ' and "<SR>" only when ImprimeRodape is "N".
        strCabecalho = "<@ " & modConstantesGerais.glbnmEstado & "@><@ Nr. " & txtNrDecreto.Text & "@><@" & locExercicio & "@><@ " & modConstantesGerais.glbnmPrefeitura & "@><MS:" & VB6Methods.Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00", 0, 0) & "><ME:" & VB6Methods.Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00", 0, 0) & "><1/6>" & If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")

        ' If the signer setup or the report start fails, the mouse pointer is restored and nothing
        ' is printed.
        If Not modImpressaoRelatorios.FugPublicarAssinantesRelatorio(loccdRelatorio, CShort(intCdUG), enuTipoSaidaRelatorio.enuTexto, strCabecalho) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not SULibrary.modSUPRINT.supInicializaRelatorio(loccdRelatorio, strCabecalho, Nothing) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The loop tests only snpOrgao. It ends once snpOrgao is advanced past its last row, which
        ' happens only after snpValores reaches EOF.
        Do While Not snpOrgao.EOF
            ' Each row starts from a fresh line of 132 spaces, and the supMontaLinha calls fill
            ' fields into it.
            locLinha = VB6Methods.String6(132, " ")
            If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                Exit Do
            End If
            If SULibrary.modSUPRINT.glbSaltouPagina <> 0 Then
                funImprimeCabecalho()
            End If

            ' The organ break only fires from the second organ on. At that point it prints the
            ' previous organ's total and forces a new page with its own header. The first organ
            ' only primes the totals and keys.
            If locOrgao <> snpOrgao("cdOrgao").Value Then
                If locOrgao > 0 Then
                    funListaTotalOrgao()
                    SULibrary.modSUPRINT.supNovaPagina()
                    funImprimeCabecalho()
                End If
                ' Each break level calls the totalling routine for its own level and for every
                ' level below it, in top-down order. It then stores the current row's keys for
                ' those lower levels.
                funTotalizaOrgao()
                funTotalizaUnidade()
                ' Department totals are only involved when departments are enabled and the row has
                ' a department code above zero.
                If modConstantesGerais.glbUsaDepartamento And snpValores("cdDepartamento").Value > 0 Then
                    funTotalizaDepartamento()
                End If
                funTotalizaFuncao()
                funTotalizaPrograma()
                funTotalizaSubPrograma()
                funTotalizaProjetoAtividade()
                locSubprograma = CShort(snpValores("cdSubprograma").Value)
                locProjetoAtividade = snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value & snpValores("cdSubprojetoSubatividade").Value
                locPrograma = CShort(snpValores("cdPrograma").Value)
                locFuncao = CShort(snpValores("cdFuncao").Value)
                locUnidade = CShort(snpValores("cdUnidade").Value)
                locOrgao = CShort(snpOrgao("cdOrgao").Value)
                ' -1 is the VB True value. The flag records that some level of the work-program
                ' breakdown changed on this row.
                locQuebrouProgramaTrabalho = -1
            End If

            If locUnidade <> snpValores("cdUnidade").Value Then
                funTotalizaUnidade()
                If modConstantesGerais.glbUsaDepartamento And snpValores("cdDepartamento").Value > 0 Then
                    funTotalizaDepartamento()
                End If
                funTotalizaFuncao()
                funTotalizaPrograma()
                funTotalizaSubPrograma()
                funTotalizaProjetoAtividade()
                locSubprograma = CShort(snpValores("cdSubprograma").Value)
                locProjetoAtividade = snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value & snpValores("cdSubprojetoSubatividade").Value
                locPrograma = CShort(snpValores("cdPrograma").Value)
                locFuncao = CShort(snpValores("cdFuncao").Value)
                locDepartamento = CShort(snpValores("cdDepartamento").Value)
                locUnidade = CShort(snpValores("cdUnidade").Value)
                locQuebrouProgramaTrabalho = -1
            End If

            ' Rows with department 0 never trigger a department break, even when departments are
            ' enabled.
            If modConstantesGerais.glbUsaDepartamento AndAlso (locDepartamento <> snpValores("cdDepartamento").Value And snpValores("cdDepartamento").Value > 0) Then
                funTotalizaDepartamento()
                funTotalizaFuncao()
                funTotalizaPrograma()
                funTotalizaSubPrograma()
                funTotalizaProjetoAtividade()
                locSubprograma = CShort(snpValores("cdSubprograma").Value)
                locProjetoAtividade = snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value & snpValores("cdSubprojetoSubatividade").Value
                locPrograma = CShort(snpValores("cdPrograma").Value)
                locFuncao = CShort(snpValores("cdFuncao").Value)
                locDepartamento = CShort(snpValores("cdDepartamento").Value)
                locQuebrouProgramaTrabalho = -1
            End If

            If locFuncao <> snpValores("cdFuncao").Value Then
                funTotalizaFuncao()
                funTotalizaPrograma()
                funTotalizaSubPrograma()
                funTotalizaProjetoAtividade()
                locSubprograma = CShort(snpValores("cdSubprograma").Value)
                locProjetoAtividade = snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value & snpValores("cdSubprojetoSubatividade").Value
                locPrograma = CShort(snpValores("cdPrograma").Value)
                locFuncao = CShort(snpValores("cdFuncao").Value)
                locQuebrouProgramaTrabalho = -1
            End If

            If locPrograma <> snpValores("cdPrograma").Value Then
                funTotalizaPrograma()
                funTotalizaSubPrograma()
                funTotalizaProjetoAtividade()
                locSubprograma = CShort(snpValores("cdSubprograma").Value)
                locProjetoAtividade = snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value & snpValores("cdSubprojetoSubatividade").Value
                locPrograma = CShort(snpValores("cdPrograma").Value)
                locQuebrouProgramaTrabalho = -1
            End If

            If locSubprograma <> snpValores("cdSubprograma").Value Then
                funTotalizaSubPrograma()
                funTotalizaProjetoAtividade()
                locSubprograma = CShort(snpValores("cdSubprograma").Value)
                locProjetoAtividade = snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value & snpValores("cdSubprojetoSubatividade").Value
                locQuebrouProgramaTrabalho = -1
            End If

            ' Only the key combination is compared, so two consecutive rows with the same three
            ' codes print under one project/activity heading.
            If locProjetoAtividade <> snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value & snpValores("cdSubprojetoSubatividade").Value Then
                funTotalizaProjetoAtividade()
                locProjetoAtividade = snpValores("cdDestino").Value & snpValores("cdProjetoAtividade").Value & snpValores("cdSubprojetoSubatividade").Value
                locQuebrouProgramaTrabalho = -1
            End If

            ' Both category keys keep levels 1 and 2 as they are and pad levels 3 to 7 to two
            ' digits. Levels 3,3,90,39,0,0,0 give "339039000000", which the mask at the first
            ' supMontaLinha call shows as "339039.00.00.00".
            locCategoriaPrincipal = snpCategoria(0).Value & snpCategoria(1).Value & VB6Methods.Format6(snpCategoria(2).Value, "00", 0, 0) & VB6Methods.Format6(snpCategoria(3).Value, "00", 0, 0) & VB6Methods.Format6(snpCategoria(4).Value, "00", 0, 0) & VB6Methods.Format6(snpCategoria(5).Value, "00", 0, 0) & VB6Methods.Format6(snpCategoria(6).Value, "00", 0, 0)
            locCategoriaValores = snpValores("Nivel1").Value & snpValores("Nivel2").Value & VB6Methods.Format6(snpValores("Nivel3").Value, "00", 0, 0) & VB6Methods.Format6(snpValores("Nivel4").Value, "00", 0, 0) & VB6Methods.Format6(snpValores("Nivel5").Value, "00", 0, 0) & VB6Methods.Format6(snpValores("Nivel6").Value, "00", 0, 0) & VB6Methods.Format6(snpValores("Nivel7").Value, "00", 0, 0)

            ' Title accounts and the sub-level check run before the detail line is built. The
            ' sub-level amounts they set are folded in by funImprimeLinha.
            funListaContasTitulo()
            testa_se_tem_subNiveis()

            SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(locCategoriaValores, "&&&&&&.&&.&&.&&", 0, 0), 15, "E", 1)
            ' The category description is cut to 40 characters so it fits its 40-wide field at
            ' position 17.
            SULibrary.modSUPRINT.supMontaLinha(locLinha, Mid(modUnificacao.funBuscaCatEconomica(CShort(snpValores("Nivel1").Value), CShort(snpValores("Nivel2").Value), CShort(snpValores("Nivel3").Value), CShort(snpValores("Nivel4").Value), CShort(snpValores("Nivel5").Value), CShort(snpValores("Nivel6").Value), CShort(snpValores("Nivel7").Value), 0, False, #12/30/1899#, 0, False), 1, 40), 40, "E", 17)

            ' Null budget or quarter values count as 0, so they add nothing to the totals and
            ' print as blank fields.
            locVlOrcado = If(modRotinas.IsNull(snpValores("ValorOrcado").Value), 0, snpValores("ValorOrcado").Value)
            locTrimestre1 = If(modRotinas.IsNull(snpValores("Trimestre1").Value), 0, snpValores("Trimestre1").Value)
            locTrimestre2 = If(modRotinas.IsNull(snpValores("Trimestre2").Value), 0, snpValores("Trimestre2").Value)
            locTrimestre3 = If(modRotinas.IsNull(snpValores("Trimestre3").Value), 0, snpValores("Trimestre3").Value)
            locTrimestre4 = If(modRotinas.IsNull(snpValores("Trimestre4").Value), 0, snpValores("Trimestre4").Value)

            ' The flag is raised only around this call, so the expense code is printed on detail
            ' rows and not when funImprimeLinha is reached with the flag at 0.
            locImprimeDespesa = -1
            funImprimeLinha()
            locImprimeDespesa = 0

            ' Organ totals are added after funImprimeLinha, so they include any sub-level amounts
            ' it merged into the row values.
            locVlOrcadoOrgao += locVlOrcado
            locTrimestre1Orgao += locTrimestre1
            locTrimestre2Orgao += locTrimestre2
            locTrimestre3Orgao += locTrimestre3
            locTrimestre4Orgao += locTrimestre4

            snpValores.MoveNext()
            If Not snpValores.EOF Then
                ' This compares the next row's first three category levels with the stored
                ' previous ones. When any of them differs, a blank line separates the groups and
                ' the page-break header is handled.
                If Not (snpValores("Nivel1").Value = Val(locCategoriaNivel1Ant.Value) And snpValores("Nivel2").Value = Val(locCategoriaNivel2Ant.Value) And snpValores("Nivel3").Value = Val(locCategoriaNivel3Ant.Value)) Then
                    locLinha = VB6Methods.String6(132, " ")
                    SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                    If SULibrary.modSUPRINT.glbSaltouPagina <> 0 Then
                        funImprimeCabecalho()
                    End If
                End If
                ' The previous-level holders are updated only while rows remain.
                locCategoriaNivel1Ant.Value = snpValores("Nivel1").Value
                locCategoriaNivel2Ant.Value = snpValores("Nivel2").Value
                locCategoriaNivel3Ant.Value = snpValores("Nivel3").Value
                locCategoriaValores = snpValores("Nivel1").Value & snpValores("Nivel2").Value & VB6Methods.Format6(snpValores("Nivel3").Value, "00", 0, 0) & VB6Methods.Format6(snpValores("Nivel4").Value, "00", 0, 0) & VB6Methods.Format6(snpValores("Nivel5").Value, "00", 0, 0) & VB6Methods.Format6(snpValores("Nivel6").Value, "00", 0, 0) & VB6Methods.Format6(snpValores("Nivel7").Value, "00", 0, 0)
            ElseIf Not snpOrgao.EOF Then
                snpOrgao.MoveNext()
            End If
        Loop

        funListaTotalGeral()

        ' The period passed on is the whole year of glbExercicio, built as day-first strings
        ' ("01/01/…" to "31/12/…"). The heading's year comes from glbDtMovimento instead.
        datInicio = VB6Methods.CDate6("01/01/" & CStr(modConstantesGerais.glbExercicio))
        datFim = VB6Methods.CDate6("31/12/" & CStr(modConstantesGerais.glbExercicio))

        ' The closing comment is printed only when the additional-information routine returns
        ' False.
        If Not modImpressaoRelatorios.fugImprimeInformacaoAdicionalRelatorio(CShort(intCdUG), loccdRelatorio, 1, datInicio, datFim, 0, 0, Nothing, 0, 1, False, 0, 0, #12/30/1899#) Then
            ImprimeComentarioFinal()
        End If

        modImpressaoRelatorios.ImprimeRodapeRelatorioRel()
        SULibrary.modSUPRINT.supFinalizaRelatorio(Nothing)
    End Sub

    ''' <summary>
    ''' Prints one detail row as two physical lines. The first holds the budget and the first two
    ''' quarters. The second holds the wrapped description tail, the expense code, the third quarter
    ''' and a computed balance. Blank fields are used for zero amounts.
    ''' </summary>
    Private Sub funImprimeLinha()
        Dim strLinhaAux As String = ""
        Dim intPosicao As Short

        ' Amounts collected for sub-levels are merged into this row and cleared, so they are
        ' printed and totalled once.
        If locTemSubNiveis <> 0 Then
            locVlOrcado += locVlOrcadoSubNivel
            locTrimestre1 += locTrimestre1SubNivel
            locTrimestre2 += locTrimestre2SubNivel
            locTrimestre3 += locTrimestre3SubNivel
            locTrimestre4 += locTrimestre4SubNivel
            locVlOrcadoSubNivel = 0
            locTrimestre1SubNivel = 0
            locTrimestre2SubNivel = 0
            locTrimestre3SubNivel = 0
            locTrimestre4SubNivel = 0
            locTemSubNiveis = 0
        End If

        ' The header routine may reuse locLinha, so the partly built line is saved and put back
        ' around it.
        If SULibrary.modSUPRINT.glbSaltouPagina <> 0 Then
            strLinhaAux = locLinha
            funImprimeCabecalho()
            locLinha = strLinhaAux
        End If

        If locVlOrcado <> 0 Then
            ' Columns 65, 85 and 105 (width 18, right side) carry the budget, first quarter and
            ' second quarter. The second line reuses 85 and 105 for the third quarter and the
            ' balance.
            SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(locVlOrcado, "#######,###,##0.00", 0, 0), 18, "D", 65)
        End If
        If locTrimestre1 <> 0 Then
            SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(locTrimestre1, "#######,###,##0.00", 0, 0), 18, "D", 85)
        End If
        If locTrimestre2 <> 0 Then
            SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(locTrimestre2, "#######,###,##0.00", 0, 0), 18, "D", 105)
        End If

        SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
        locLinha = VB6Methods.String6(132, " ")
        If SULibrary.modSUPRINT.glbSaltouPagina <> 0 Then
            funImprimeCabecalho()
        End If

        ' Descriptions longer than 50 characters are continued here. The scan goes back from
        ' position 52 to the last space, and the text after it (up to 81 minus that position
        ' characters) is printed. A space at 48 prints 33 characters from position 49. With no
        ' space, the scan ends at 0 and the first 81 characters are printed.
        If VB6Methods.Len6(Trim(locDescricaoProjAtiv)) > 50 Then
            For intPosicao = 52 To 1 Step -1
                If Mid(locDescricaoProjAtiv, intPosicao, 1) = " " Then
                    Exit For
                End If
            Next
            SULibrary.modSUPRINT.supMontaLinha(locLinha, Mid(locDescricaoProjAtiv, intPosicao + 1, 81 - intPosicao), 81 - intPosicao, "E", 1)
        End If

        If locImprimeDespesa <> 0 Then
            SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdDespesa").Value, "####0", 0, 0), 5, "D", 19)
        End If
        If locTrimestre3 <> 0 Then
            SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(locTrimestre3, "#######,###,##0.00", 0, 0), 18, "D", 85)
        End If
        If locTrimestre4 <> 0 Then
            ' The value in this field is not locTrimestre4 but the budget minus quarters 1 to 3,
            ' each rounded to two decimals first. For example, 1000 - 250.10 - 249.90 - 250 prints
            ' 250.00. It appears only when locTrimestre4 is non-zero.
            SULibrary.modSUPRINT.supMontaLinha(locLinha, VB6Methods.Format6(CDbl(VB6Methods.Format6(locVlOrcado, "0.00", 0, 0)) - CDbl(VB6Methods.Format6(locTrimestre1, "0.00", 0, 0)) - CDbl(VB6Methods.Format6(locTrimestre2, "0.00", 0, 0)) - CDbl(VB6Methods.Format6(locTrimestre3, "0.00", 0, 0)), "#######,###,##0.00", 0, 0), 18, "D", 105)
        End If

        SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
        locLinha = VB6Methods.String6(132, " ")
        If SULibrary.modSUPRINT.glbSaltouPagina <> 0 Then
            funImprimeCabecalho()
        End If

        ' Clearing the description stops the same continuation text from reappearing on the next
        ' row.
        locDescricaoProjAtiv = " "
    End Sub
End Class
