' Builds the closing totals section of the payroll statement printout from state held at class
' level. subAcumulaVerbasPorFundoPrevidencia walks the global item-totals matrix and adds each
' item amount into every per-fund total whose code list contains that item's code, written as four
' digits. subGeraTotalGeralBases reads the locFTotal fields and prints the INSS, 13th-salary INSS,
' FGTS and IRRF summary lines, then calls subImprimeTotaisFundoPrevidencia. Neither routine takes
' arguments or returns a value. Both rely on the glf arrays, locLinha and the locFTotal fields
' being filled by the rest of the class.
Imports GARMETIX.eSocial.Model.RubricaCorrente.Dominio
Imports GP.Extensoes
Imports GARMETIX.GP.AcessoDados.Identidade
Imports GARMETIX.GP.AcessoDados.LotaCargo
Imports GARMETIX.GP.AcessoDados.EventoFolha
Imports GP.Comum.AcessoDados.Estagiario
Imports GP.Comum.AcessoDados.Servidor
Imports GARMETIX.GP.AcessoDados.Servidor
Imports GARMETIX.GP.AcessoDados.Estagiario
Imports GARMETIX.GP.AcessoDados.TipoFolha
Imports GP.Calculo
Imports SULibrary.modSUConstantes
Imports SULibrary.modSUErrors
Imports SULibrary.modSULIB
Imports SULibrary.modSUPrint
Imports SULibrary.SUControlador
Imports GP.Comum.Servidor
Imports GARMETIX.GP.Utils
Imports GARMETIX.GP.AcessoDados.Lotacao
Imports GP.Comum.AcessoDados.ModeloDoc
Imports GP.Comum.CRUD
Imports GP.Comum.modGPConst
Imports GARMETIX.GP.AcessoDados
Imports GARMETIX.GP.Dominio
Imports GARMETIX.eSocial.eSocialFila
Imports Cargo = GARMETIX.GP.AcessoDados.Cargo
Imports AcessaDados.AcessDadosArquivo
Imports SULibrary
Imports VBLibrary
Imports Microsoft.VisualBasic


Partial Public Class clrDemonstrativoFolha
    Inherits SUControlador




    ''' <summary>
    ''' Each matrix entry is offered to every fund, every item type (1 to 3) and every total slot,
    ''' so one code can add into several totals at once. Matching is by substring:
    ''' TipoTotal(n).cdVerba holds a text of codes, and the entry's numeric code is padded to four
    ''' digits before the search. For example, an entry with cdVerba 12 and vlVerba 150.00 becomes
    ''' "0012"; if a fund's slot 1 code text is "0012;0035", InStr returns 1 and 150.00 is added to
    ''' that slot.
    ''' </summary>
    Private Sub subAcumulaVerbasPorFundoPrevidencia()
        Dim vlIndSV As Integer
        ' Holds the upper bound of glfTotaisFundo, which is assigned to this Byte.
        Dim vlMaxIndFundo As Byte

        ' Zera o valor dos tipo total
        For glfIndFundo = 1 To VB6ArrayMethods.UBound6(glfTotaisFundoGeral, 1)
            For glfIndTipoVerba = 1 To 3
                For glfIndTipo = 1 To 3
                    glfTotaisFundoGeral(glfIndFundo).TipoVerba(glfIndTipoVerba).TipoTotal(glfIndTipo).Valor = 0
                Next
                glfTotaisFundoGeral(glfIndFundo).TipoVerba(glfIndTipoVerba).TipoTotal(5).Valor = 0
            Next
        Next

        ' Outer loop over the accumulated items; the item code and amount come from
        ' glfMtzVerbasTotais(vlIndSV).
        For vlIndSV = 1 To VB6ArrayMethods.UBound6(glfMtzVerbasTotais, 1)
            ' Recomputed for every item, although the bound of glfTotaisFundo does not change
            ' inside this routine.
            vlMaxIndFundo = VB6ArrayMethods.UBound6(glfTotaisFundo, 1)
            For glfIndFundo = 1 To vlMaxIndFundo
                ' Encarteiradas
                For glfIndTipoVerba = 1 To 3
                    ' Proventos, Descontos e Informativa
                    For glfIndTipo = 1 To 3
                        ' Bruto, Base e Liquido
                        If InStr(glfTotaisFundo(glfIndFundo).TipoVerba(glfIndTipoVerba).TipoTotal(glfIndTipo).cdVerba, VB6Methods.Format6(glfMtzVerbasTotais(vlIndSV).cdVerba, "0000")) > 0 Then
                            ' Additive, so whatever Valor held before this routine runs is kept
                            ' and increased.
                            glfTotaisFundo(glfIndFundo).TipoVerba(glfIndTipoVerba).TipoTotal(glfIndTipo).Valor = glfTotaisFundo(glfIndFundo).TipoVerba(glfIndTipoVerba).TipoTotal(glfIndTipo).Valor + glfMtzVerbasTotais(vlIndSV).vlVerba
                        End If
                    Next glfIndTipo
                    ' Slots 5 and 6 are exclusive. An item whose code appears in slot 5's list is
                    ' never also added to slot 6, even if both lists contain it. Slot 4 is not
                    ' touched here.
                    If InStr(glfTotaisFundo(glfIndFundo).TipoVerba(glfIndTipoVerba).TipoTotal(5).cdVerba, VB6Methods.Format6(glfMtzVerbasTotais(vlIndSV).cdVerba, "0000")) > 0 Then
                        glfTotaisFundo(glfIndFundo).TipoVerba(glfIndTipoVerba).TipoTotal(5).Valor = glfTotaisFundo(glfIndFundo).TipoVerba(glfIndTipoVerba).TipoTotal(5).Valor + glfMtzVerbasTotais(vlIndSV).vlVerba
                    ElseIf InStr(glfTotaisFundo(glfIndFundo).TipoVerba(glfIndTipoVerba).TipoTotal(6).cdVerba, VB6Methods.Format6(glfMtzVerbasTotais(vlIndSV).cdVerba, "0000")) > 0 Then
                        glfTotaisFundo(glfIndFundo).TipoVerba(glfIndTipoVerba).TipoTotal(6).Valor = glfTotaisFundo(glfIndFundo).TipoVerba(glfIndTipoVerba).TipoTotal(6).Valor + glfMtzVerbasTotais(vlIndSV).vlVerba
                    End If
                Next glfIndTipoVerba
            Next glfIndFundo
        Next vlIndSV
    End Sub


    ''' <summary>
    ''' Prints four blocks (INSS, INSS 13º, FGTS, IRRF), each ended by a 132-dash separator, then
    ''' the fund totals. Most printed lines pair two values. The first supMontaLinha fills the left
    ''' part of locLinha, the second uses a column argument (40 to 80), and ImprimeLinhaDetalhe
    ''' emits the result. Each amount is right-aligned in a 13-character field by padding with
    ''' Space(13 - length of the formatted value). For example, 1234.5 formats to an 8-character
    ''' text, giving 5 leading spaces.
    ''' </summary>
    Private Sub subGeraTotalGeralBases()
        Dim vlLenStr As Short

        Try
            ' Block title written on the left with width 42. The value pairs that follow are built
            ' on the same locLinha before it is printed.
            supMontaLinha(locLinha, "INSS.....................................", 42, "E")

            ' Calcula o numero de digitos do valor
            If Trim(locFTotalBaseINSS) <> "0" Then
                ' The condition compares the trimmed text of the total with "0". Only a total
                ' whose text is exactly "0" falls to the else branch.
                vlLenStr = VB6Methods.Len6(VB6Methods.Format6(funFormataValor(CDbl(locFTotalBaseINSS), 2), "#,###,###,##0.00"))
            Else
                ' 4 is the length of "0.00", the text the format mask gives for zero, so a zero
                ' value gets 9 spaces of padding.
                vlLenStr = 4
            End If

            ' Space raises ArgumentException for a negative count. A total whose formatted text is
            ' longer than 13 characters (100,000,000.00 and above) therefore jumps to the Catch,
            ' and the remaining lines are not printed.
            supMontaLinha(locLinha, "BASE INSS: " & Space(13 - vlLenStr) & VB6Methods.Format6(funFormataValor(CDbl(locFTotalBaseINSS), 2), "#,###,###,##0.00"), 30, "D", 45)
            If Trim(locFTotalEmpresaINSS) <> "0" Then
                vlLenStr = VB6Methods.Len6(VB6Methods.Format6(funFormataValor(CDbl(locFTotalEmpresaINSS), 2), "#,###,###,##0.00"))
            Else
                vlLenStr = 4
            End If

            supMontaLinha(locLinha, "VALOR EMPRESA: " & Space(13 - vlLenStr) & VB6Methods.Format6(funFormataValor(CDbl(locFTotalEmpresaINSS), 2), "#,###,###,##0.00"), 30, "D", 80)

            ' Emits the base/company pair; the SAT and other-entities pair is then built for the
            ' next printed line.
            ImprimeLinhaDetalhe(locLinha, "")

            If Trim(locFTotalSATINSS) <> "0" Then
                vlLenStr = VB6Methods.Len6(VB6Methods.Format6(funFormataValor(CDbl(locFTotalSATINSS), 2), "#,###,###,##0.00"))
            Else
                vlLenStr = 4
            End If
            supMontaLinha(locLinha, "VALOR SAT: " & Space(13 - vlLenStr) & VB6Methods.Format6(funFormataValor(CDbl(locFTotalSATINSS), 2), "#,###,###,##0.00"), 30, "D", 45)
            
            If Trim(locFTotalTerceirosINSS) <> "0" Then
                vlLenStr = VB6Methods.Len6(VB6Methods.Format6(funFormataValor(CDbl(locFTotalTerceirosINSS), 2), "#,###,###,##0.00"))
            Else
                vlLenStr = 4
            End If
            supMontaLinha(locLinha, "OUTRAS ENTIDADES: " & Space(13 - vlLenStr) & VB6Methods.Format6(funFormataValor(CDbl(locFTotalTerceirosINSS), 2), "#,###,###,##0.00"), 35, "D", 75)
            
            ImprimeLinhaDetalhe(locLinha, "")

            If Trim(locFTotalSeguradoINSS) <> "0" Then
                ' Trim is applied before measuring here, unlike the INSS lines above. The format
                ' mask yields no surrounding blanks, so the measured length is the same.
                vlLenStr = VB6Methods.Len6(Trim(VB6Methods.Format6(funFormataValor(CDbl(locFTotalSeguradoINSS), 2), "#,###,###,##0.00")))
            Else
                vlLenStr = 4
            End If
            supMontaLinha(locLinha, "VALORES SEGURADOS: " & Space(13 - vlLenStr) & VB6Methods.Format6(funFormataValor(CDbl(locFTotalSeguradoINSS), 2), "#,###,###,##0.00"), 35, "D", 40)

            ImprimeLinhaDetalhe(locLinha, "")
            ' locLinha is overwritten with a full 132-character dash rule between blocks.
            locLinha = VB6Methods.String6(132, "-")
            ImprimeLinhaDetalhe(locLinha, "")

            ' Same layout as the INSS block, driven by the 13th-salary totals. The employer-share
            ' label reads "VALOR RAT" here and "VALOR SAT" above.
            supMontaLinha(locLinha, "INSS 13º SALARIO ........................", 42, "E")
            If Trim(locFTotalBaseINSS13) <> "0" Then
                vlLenStr = VB6Methods.Len6(VB6Methods.Format6(funFormataValor(CDbl(locFTotalBaseINSS13), 2), "#,###,###,##0.00"))
            Else
                vlLenStr = 4
            End If
            supMontaLinha(locLinha, "BASE INSS: " & Space(13 - vlLenStr) & VB6Methods.Format6(funFormataValor(CDbl(locFTotalBaseINSS13), 2), "#,###,###,##0.00"), 30, "D", 45)
            If Trim(locFTotalEmpresaINSS13) <> "0" Then
                vlLenStr = VB6Methods.Len6(VB6Methods.Format6(funFormataValor(CDbl(locFTotalEmpresaINSS13), 2), "#,###,###,##0.00"))
            Else
                vlLenStr = 4
            End If
            supMontaLinha(locLinha, "VALOR EMPRESA: " & Space(13 - vlLenStr) & VB6Methods.Format6(funFormataValor(CDbl(locFTotalEmpresaINSS13), 2), "#,###,###,##0.00"), 30, "D", 80)

            ImprimeLinhaDetalhe(locLinha, "")

            If Trim(locFTotalSATINSS13) <> "0" Then
                vlLenStr = VB6Methods.Len6(VB6Methods.Format6(funFormataValor(CDbl(locFTotalSATINSS13), 2), "#,###,###,##0.00"))
            Else
                vlLenStr = 4
            End If
            supMontaLinha(locLinha, "VALOR RAT: " & Space(13 - vlLenStr) & VB6Methods.Format6(funFormataValor(CDbl(locFTotalSATINSS13), 2), "#,###,###,##0.00"), 30, "D", 45)
            
            If Trim(locFTotalTerceirosINSS13) <> "0" Then
                vlLenStr = VB6Methods.Len6(Trim(VB6Methods.Format6(funFormataValor(CDbl(locFTotalTerceirosINSS13), 2), "#,###,###,##0.00")))
            Else
                vlLenStr = 4
            End If
            supMontaLinha(locLinha, "OUTRAS ENTIDADES: " & Space(13 - vlLenStr) & VB6Methods.Format6(funFormataValor(CDbl(locFTotalTerceirosINSS13), 2), "#,###,###,##0.00"), 35, "D", 75)
            ImprimeLinhaDetalhe(locLinha, "")

            If Trim(locFTotalSeguradoINSS13) <> "0" Then
                vlLenStr = VB6Methods.Len6(Trim(VB6Methods.Format6(funFormataValor(CDbl(locFTotalSeguradoINSS13), 2), "#,###,###,##0.00")))
            Else
                vlLenStr = 4
            End If
            supMontaLinha(locLinha, "VALORES SEGURADOS: " & Space(13 - vlLenStr) & VB6Methods.Format6(funFormataValor(CDbl(locFTotalSeguradoINSS13), 2), "#,###,###,##0.00"), 33, "D", 42)

            ImprimeLinhaDetalhe(locLinha, "")
            locLinha = VB6Methods.String6(132, "-")
            ImprimeLinhaDetalhe(locLinha, "")

            ' Pairs the FGTS base with the deposit. The 2% temporary-contract line is added only
            ' when that total is nonzero.
            supMontaLinha(locLinha, "FGTS .................................", 42, "E")
            If Trim(locFTotalBaseFGTS) <> "0" Then
                vlLenStr = VB6Methods.Len6(VB6Methods.Format6(funFormataValor(CDbl(locFTotalBaseFGTS), 2), "#,###,###,##0.00"))
            Else
                vlLenStr = 4
            End If
            supMontaLinha(locLinha, "BASE FGTS FOLHA: " & Space(13 - vlLenStr) & VB6Methods.Format6(funFormataValor(CDbl(locFTotalBaseFGTS), 2), "#,###,###,##0.00"), 35, "D", 40)
            If Trim(locFTotalDepositoFGTS) <> "0" Then
                vlLenStr = VB6Methods.Len6(VB6Methods.Format6(funFormataValor(CDbl(locFTotalDepositoFGTS), 2), "#,###,###,##0.00"))
            Else
                vlLenStr = 4
            End If
            supMontaLinha(locLinha, "VALOR FGTS: " & Space(13 - vlLenStr) & VB6Methods.Format6(funFormataValor(CDbl(locFTotalDepositoFGTS), 2), "#,###,###,##0.00"), 30, "D", 80)

            ImprimeLinhaDetalhe(locLinha, "")
            ' When locFTotalDepositoFGTSTmp is 0, no temporary-FGTS line is printed at all.
            If locFTotalDepositoFGTSTmp <> 0 Then
                If Trim(locFTotalDepositoFGTSTmp) <> "0" Then
                    vlLenStr = VB6Methods.Len6(VB6Methods.Format6(funFormataValor(CDbl(locFTotalDepositoFGTSTmp), 2), "#,###,###,##0.00"))
                Else
                    vlLenStr = 4
                End If
                supMontaLinha(locLinha, "FGTS TEMP. (2%): " & Space(13 - vlLenStr) & VB6Methods.Format6(funFormataValor(CDbl(locFTotalDepositoFGTSTmp), 2), "#,###,###,##0.00"), 40, "D", 70)
                ImprimeLinhaDetalhe(locLinha, "")
            End If

            If Trim(locFTotalBaseFGTS13) <> "0" Then
                vlLenStr = VB6Methods.Len6(VB6Methods.Format6(funFormataValor(CDbl(locFTotalBaseFGTS13), 2), "#,###,###,##0.00"))
            Else
                vlLenStr = 4
            End If
            supMontaLinha(locLinha, "BASE FGTS 13º SLR.: " & Space(13 - vlLenStr) & VB6Methods.Format6(funFormataValor(CDbl(locFTotalBaseFGTS13), 2), "#,###,###,##0.00"), 37, "D", 38)
            If Trim(locFTotalDepositoFGTS13) <> "0" Then
                vlLenStr = VB6Methods.Len6(VB6Methods.Format6(funFormataValor(CDbl(locFTotalDepositoFGTS13), 2), "#,###,###,##0.00"))
            Else
                vlLenStr = 4
            End If
            supMontaLinha(locLinha, "VALOR FGTS: " & Space(13 - vlLenStr) & VB6Methods.Format6(funFormataValor(CDbl(locFTotalDepositoFGTS13), 2), "#,###,###,##0.00"), 35, "D", 75)

            ' When the 13th-salary temporary total is nonzero, the base/deposit line is flushed
            ' first so the temporary value can go on its own line.
            If locFTotalDepositoFGTSTmp13 <> 0 Then
                ImprimeLinhaDetalhe(locLinha, "")
                If Trim(locFTotalDepositoFGTSTmp13) <> "0" Then
                    vlLenStr = VB6Methods.Len6(VB6Methods.Format6(funFormataValor(CDbl(locFTotalDepositoFGTSTmp13), 2), "#,###,###,##0.00"))
                Else
                    vlLenStr = 4
                End If
                supMontaLinha(locLinha, "FGTS TEMP. (2%): " & Space(13 - vlLenStr) & VB6Methods.Format6(funFormataValor(CDbl(locFTotalDepositoFGTSTmp13), 2), "#,###,###,##0.00"), 40, "D", 70)
            End If

            ' Prints whichever line was built last: the 13th-salary temporary line when it exists,
            ' otherwise the FGTS 13º base/deposit line.
            ImprimeLinhaDetalhe(locLinha, "")
            locLinha = VB6Methods.String6(132, "-")
            ImprimeLinhaDetalhe(locLinha, "")

            ' Three IRRF pairs follow (payroll, vacation, 13th salary). Each pair is built on the
            ' line left after the previous ImprimeLinhaDetalhe.
            supMontaLinha(locLinha, "IRRF .................................", 42, "E")
            If Trim(locFTotalBASEIRRF) <> "0" Then
                vlLenStr = VB6Methods.Len6(VB6Methods.Format6(funFormataValor(CDbl(locFTotalBASEIRRF), 2), "#,###,###,##0.00"))
            Else
                vlLenStr = 4
            End If
            supMontaLinha(locLinha, "BASE IRRF FOLHA: " & Space(13 - vlLenStr) & VB6Methods.Format6(funFormataValor(CDbl(locFTotalBASEIRRF), 2), "#,###,###,##0.00"), 33, "D", 42)
            If Trim(locFTotalValorIRRF) <> "0" Then
                vlLenStr = VB6Methods.Len6(VB6Methods.Format6(funFormataValor(CDbl(locFTotalValorIRRF), 2), "#,###,###,##0.00"))
            Else
                vlLenStr = 4
            End If
            supMontaLinha(locLinha, "VALOR IRRF: " & Space(13 - vlLenStr) & VB6Methods.Format6(funFormataValor(CDbl(locFTotalValorIRRF), 2), "#,###,###,##0.00"), 30, "D", 80)

            '** FERIAS
            ImprimeLinhaDetalhe(locLinha, "")
            If Trim(locFTotalBASEIRRFFerias) <> "0" Then
                vlLenStr = VB6Methods.Len6(VB6Methods.Format6(funFormataValor(CDbl(locFTotalBASEIRRFFerias), 2), "#,###,###,##0.00"))
            Else
                vlLenStr = 4
            End If
            supMontaLinha(locLinha, "BASE IRRF FÉRIAS: " & Space(13 - vlLenStr) & VB6Methods.Format6(funFormataValor(CDbl(locFTotalBASEIRRFFerias), 2), "#,###,###,##0.00"), 35, "D", 40)
            If Trim(locFTotalValorIRRFFerias) <> "0" Then
                vlLenStr = VB6Methods.Len6(VB6Methods.Format6(funFormataValor(CDbl(locFTotalValorIRRFFerias), 2), "#,###,###,##0.00"))
            Else
                vlLenStr = 4
            End If
            supMontaLinha(locLinha, "VALOR IRRF: " & Space(13 - vlLenStr) & VB6Methods.Format6(funFormataValor(CDbl(locFTotalValorIRRFFerias), 2), "#,###,###,##0.00"), 30, "D", 80)
            '** END FERIAS

            '** 13 SALARIO
            ImprimeLinhaDetalhe(locLinha, "")
            If Trim(locFTotalBaseIRRF13) <> "0" Then
                vlLenStr = VB6Methods.Len6(VB6Methods.Format6(funFormataValor(CDbl(locFTotalBaseIRRF13), 2), "#,###,###,##0.00"))
            Else
                vlLenStr = 4
            End If
            supMontaLinha(locLinha, "BASE IRRF 13º SÁLARIO: " & Space(13 - vlLenStr) & VB6Methods.Format6(funFormataValor(CDbl(locFTotalBaseIRRF13), 2), "#,###,###,##0.00"), 37, "D", 38)
            If Trim(locFTotalValorIRRF13) <> "0" Then
                vlLenStr = VB6Methods.Len6(VB6Methods.Format6(funFormataValor(CDbl(locFTotalValorIRRF13), 2), "#,###,###,##0.00"))
            Else
                vlLenStr = 4
            End If
            supMontaLinha(locLinha, "VALOR IRRF: " & Space(13 - vlLenStr) & VB6Methods.Format6(funFormataValor(CDbl(locFTotalValorIRRF13), 2), "#,###,###,##0.00"), 30, "D", 80)
            '** END 13 SALARIO

            ImprimeLinhaDetalhe(locLinha, "")
            locLinha = VB6Methods.String6(132, "-")
            ImprimeLinhaDetalhe(locLinha, "")

            ' Runs only if every line above was produced without an exception. Otherwise the Catch
            ' ends the routine before the fund totals are printed.
            subImprimeTotaisFundoPrevidencia(True)

        Catch objError As System.Exception
            ' Any failure is shown through supSMsgBox with the translated Err text and style 16,
            ' the VB critical-message flag. The exception is not rethrown, so the caller
            ' continues.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub


End Class
