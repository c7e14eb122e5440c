' Evaluates the stored formula text of one payroll item (verba) for the current employee and
' leaves the result in shared module globals, mainly glcForm_ValorEtapa, glcForm_ValorBase and
' glcForm_ValorComplemento. FormulaVerba first sets glcIgnoraVlTemporario and runs dedicated
' pre-steps for a few verba codes. It then walks the formula token by token, passing each launch
' type to helpers such as FormulaGeral, FormulaVerbaVlr, FormulaVerbaQtd and FormulaINSS, which
' read and write the same glcForm_* globals. Tokens form stages: "&" closes a stage and "#" ends
' the formula, and each closed stage is combined with the running result using the operator read
' after the "&". Data comes from the in-memory arrays arrayVerbaFicha and arrayVerbaSequencia,
' indexed through arrayVerbaApontador, and from one-off queries read through glbSnapShot.
Imports GP.Toast
Imports SULibrary
Imports SULibrary.TipoRecordset
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods
Imports GP.Dominio
Imports GP.Calculo.Calculo06_VencimentosDescontos.Formula
Imports GP.Calculo.Calculo06_VencimentosDescontos.Formula.FormulaValorComplemento


Partial Public Module modCALCULO

    ''' <summary>
    ''' Callers read the result from the globals, since nothing is returned. A positive PvlAuxiliar
    ''' replaces the operand of VL tokens. PinMediaVerba = -1 stops base and complement updates and
    ''' skips the INSS calls. PTipoMedia and PinMediaVerba are passed on to FormulaVerba_OK and
    ''' FormulaVerbaVlr, dadosSelecaoFuncionario is used only by FI tokens, and ehCalculoRetroativo
    ''' only by the VB/VM/VI lookups and the 3242 step. If a recordset cannot be created, the
    ''' routine leaves at once and the globals stay as they were at that point.
    ''' </summary>
    Public Sub FormulaVerba(PVerba As Short, PvlAuxiliar As Double, PTipoMedia As Short, PinMediaVerba As Short, dadosSelecaoFuncionario As Seleciona, Optional ehCalculoRetroativo As Boolean = False)

        ' Set to -1 once the verba header has been written to the ficha file, so the header is
        ' printed at most once per call.
        Dim locGravou As Short
        ' Operator read just after each "&"; it is held until the next stage ends and is then used
        ' to combine that stage with the earlier result.
        Dim locTpOperacaoAtual As String
        ' Zero-based number of the current stage, compared with the sequence's nrEtapa* fields to
        ' choose which stage feeds the base and the complement.
        Dim locEtapa As Short
        ' Value of the destination verba of 2200, taken from vlIntegral when its vlMensal is
        ' positive and from vlTemporario otherwise; used only by the 3019/3132 fallback.
        Dim locVi3019 As Double
        ' Value of verba 2200 itself, chosen by the same vlMensal rule, and compared against
        ' locVi3019.
        Dim valorDestino3019 As Double

        ' Part of the formula text not yet parsed; each step trims off what it has used.
        Dim valorEtapa As String

        ' Zeroed on every call, so the base assigned for verba 3123 at the end holds only what
        ' this evaluation accumulated.
        locAcumulaVI3123Verba = 0
        ' A formula of just "& #" has no tokens, so nothing is computed and every global keeps its
        ' previous value.
        If Trim(arrayVerbaSequencia(arrayVerbaApontador(PVerba).ApontadorVerbaSequencia).dsFormula) = "& #" Then Exit Sub
        ' For calculation types below 3 or above 8 the flag is -1. For types 3 to 8 it starts at
        ' 0, and only the checks below can switch it to -1.
        If GlcTipoCalculo < 3 Or GlcTipoCalculo > 8 Then
            glcIgnoraVlTemporario = -1
        Else
            glcIgnoraVlTemporario = 0
            ' Only verbas of category "F" go through the further checks; all others keep 0.
            If arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).TpCategoria.Value = "F" Then
                Select Case PVerba
                    ' These listed codes always switch the flag on, whatever their incidence or
                    ' formula.
                    Case 1013, 1155, 1156, 1157, 1241, 3241, 3242, 3243, 3244
                        glcIgnoraVlTemporario = -1
                    Case Else
                        ' Incidence "E" or accounting process type "S" also switches the flag on
                        ' without looking at the formula.
                        If arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inIncidenciaCalculo.Value = "E" Or arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inTpProcessoContabil.Value = "S" Then
                            glcIgnoraVlTemporario = -1
                        Else
                            ' This is a plain text search over the whole formula, so any "VM" or
                            ' "VI" in it leads to the lookup of the verbas the formula refers to.
                            If InStr(arrayVerbaSequencia(arrayVerbaApontador(PVerba).ApontadorVerbaSequencia).dsFormula, "VM") > 0 Or
                               InStr(arrayVerbaSequencia(arrayVerbaApontador(PVerba).ApontadorVerbaSequencia).dsFormula, "VI") > 0 Then
                                ' The history table is filtered on the month and year of
                                ' glcDataCalculo, while the current table has no period filter.
                                ' Both queries leave out contents 1991 to 1995 and sort by content
                                ' code.
                                If locUtilizaTabelasRetroativas Then
                                    glbSQL = "Select * From BaseFormula_Historico"
                                    glbSQL = glbSQL & " Where cdFormula =" & arrayVerbaSequencia(arrayVerbaApontador(PVerba).ApontadorVerbaSequencia).CdFormula
                                    glbSQL = glbSQL & " and (tpLancamento = 'VM' or tpLancamento = 'VI')"
                                    glbSQL = glbSQL & " and cdConteudo not in(1991, 1992, 1993, 1994, 1995)"
                                    glbSQL = glbSQL & " and nrMes =" & Month(glcDataCalculo)
                                    glbSQL = glbSQL & " and nrAno =" & Year(glcDataCalculo)
                                    glbSQL = glbSQL & " order by cdConteudo"
                                Else
                                    glbSQL = "Select * From BaseFormula"
                                    glbSQL = glbSQL & " Where cdFormula =" & arrayVerbaSequencia(arrayVerbaApontador(PVerba).ApontadorVerbaSequencia).CdFormula
                                    glbSQL = glbSQL & " and (tpLancamento = 'VM' or tpLancamento = 'VI')"
                                    glbSQL = glbSQL & " and cdConteudo not in(1991, 1992, 1993, 1994, 1995)"
                                    glbSQL = glbSQL & " order by cdConteudo"
                                End If
                                ' If the query fails, the routine exits with glcIgnoraVlTemporario
                                ' still 0 and the formula not evaluated.
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supNone, glbPlataforma) Then
                                    Exit Sub
                                End If
                                ' Stops at the first referenced verba with a positive vlMensal,
                                ' because the flag then fails the loop condition.
                                Do While Not glbSnapShot.EOF And glcIgnoraVlTemporario = 0
                                    ' For 3019 and 3132 a reference to 2100 is not counted.
                                    ' Example: 3019 refers to 2100 with vlMensal 500 and to one
                                    ' other verba with vlMensal 0, so the flag stays 0.
                                    If Not ((PVerba = 3019 Or PVerba = 3132) And glbSnapShot("CdConteudo").Value = 2100) AndAlso arrayVerbaFicha(arrayVerbaApontador(CType(glbSnapShot("CdConteudo").Value, Integer)).Apontador).vlMensal > 0 Then
                                        glcIgnoraVlTemporario = -1
                                    End If
                                    glbSnapShot.MoveNext()
                                Loop
                                ' The shared snapshot is closed before any later query reuses
                                ' glbSnapShot.
                                glbSnapShot.Close()
                            End If
                        End If
                End Select
            End If
        End If

        ' Verba 1005 never parses its formula. If 3242 is above 3243 plus locLiquidoMinimo it
        ' exits at once. Otherwise the stage value becomes the shortfall: with 3243 = 1000,
        ' minimum 200 and 3242 = 900, the result is 1000 + 200 - 900 = 300.
        If PVerba = 1005 Then
            If arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlMensal > arrayVerbaFicha(arrayVerbaApontador(3243).Apontador).vlMensal + locLiquidoMinimo Then
                Exit Sub
            Else
                glcForm_ValorEtapa = arrayVerbaFicha(arrayVerbaApontador(3243).Apontador).vlMensal + locLiquidoMinimo - arrayVerbaFicha(arrayVerbaApontador(3242).Apontador).vlMensal
                Exit Sub
            End If
        End If

        valorEtapa = ""
        locTpOperacaoAtual = ""

        ' Auxiliary operands read by FormulaGeral; they are cleared here and again before every
        ' stage combination.
        glcValorAuxPC = 0
        glcValorAuxPD = 0
        glcValorAuxDC = 0
        glcValorAuxDD = 0

        ' PinMediaVerba is a Short, so Not is bitwise and this test is false only when it is -1.
        ' In that mode base and complement keep the values from the previous evaluation instead of
        ' being cleared.
        If Not PinMediaVerba Then
            glcForm_ValorComplemento = 0
            glcForm_ValorBase = 0 'limpa bases para definir com complemento e base das próximas verbas
        End If

        ' Stage values, the stage counter and the 3019/3132 flags are cleared so that nothing
        ' carries over from the previous verba into this formula.
        glcForm_ValorEtapa = 0
        glcForm_ValorEtapaAnt = 0
        locEtapa = 0
        glc3019comMedia = 0
        glc3132comMedia = 0

        ' For 3019, when its formula mentions 1991 or 1992, values derived from verba 2200 are
        ' written into 3019's own vlIntegral (first pass) and vlMensal (second pass) before the
        ' formula runs.
        If PVerba = 3019 Then
            If InStr(arrayVerbaSequencia(arrayVerbaApontador(3019).ApontadorVerbaSequencia).dsFormula, "1991") > 0 Or InStr(arrayVerbaSequencia(arrayVerbaApontador(PVerba).ApontadorVerbaSequencia).dsFormula, "1992") > 0 Then
                glc3019comMedia = -1
                ' FormulaVerbaVlrMedia is tried with first argument 2. Calculation type 1 with an
                ' open vacation period switches to argument 1, and a zero result also retries with
                ' 1.
                glcValorMedia = FormulaVerbaVlrMedia(2, 2200, 0)
                If GlcTipoCalculo = 1 AndAlso LocTipoPeriodo = PeriodoFeriasAberto Then
                    glcValorMedia = FormulaVerbaVlrMedia(1, 2200, 0)
                End If
                If glcValorMedia = 0 Then
                    glcValorMedia = FormulaVerbaVlrMedia(1, 2200, 0)
                End If
                ' Fallback when no value was found. If 2200 and its destination verba hold the
                ' same value, 2100's vlIntegral is used, otherwise the destination's value.
                ' Example: 2200 = 300 and destination = 300 gives 2100's value, while a
                ' destination of 250 gives 250.
                If glcValorMedia = 0 Then
                    If arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).vlMensal > 0 Then
                        valorDestino3019 = arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).vlIntegral
                    Else
                        valorDestino3019 = arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).vlTemporario
                    End If

                    'Posiciona valor da média mensal da verba destino 2200
                    locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).cdverbaDestino
                    If arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlMensal > 0 Then
                        locVi3019 = arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlIntegral
                    Else
                        locVi3019 = arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlTemporario
                    End If

                    If valorDestino3019 = locVi3019 Then
                        glcValorMedia = arrayVerbaFicha(arrayVerbaApontador(2100).Apontador).vlIntegral
                    Else
                        glcValorMedia = locVi3019
                    End If
                End If
                arrayVerbaFicha(arrayVerbaApontador(3019).Apontador).vlIntegral = glcValorMedia
                ' The second pass always uses argument 1, with the same fallback, and fills
                ' vlMensal instead of vlIntegral.
                glcValorMedia = FormulaVerbaVlrMedia(1, 2200, 0)
                If glcValorMedia = 0 Then
                    If arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).vlMensal > 0 Then
                        valorDestino3019 = arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).vlIntegral
                    Else
                        valorDestino3019 = arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).vlTemporario
                    End If

                    'Posiciona valor da média mensal da verba destino 2200
                    locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).cdverbaDestino
                    If arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlMensal > 0 Then
                        locVi3019 = arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlIntegral
                    Else
                        locVi3019 = arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlTemporario
                    End If

                    If valorDestino3019 = locVi3019 Then
                        glcValorMedia = arrayVerbaFicha(arrayVerbaApontador(2100).Apontador).vlIntegral
                    Else
                        glcValorMedia = locVi3019
                    End If
                End If
                arrayVerbaFicha(arrayVerbaApontador(3019).Apontador).vlMensal = glcValorMedia
            End If
        ElseIf PVerba = 3132 Then
            ' For 3132 the same fallback is used with argument 3 only, and one value is written to
            ' both vlIntegral and vlMensal.
            If InStr(arrayVerbaSequencia(arrayVerbaApontador(3132).ApontadorVerbaSequencia).dsFormula, "1993") > 0 Then
                glc3132comMedia = -1
                glcValorMedia = FormulaVerbaVlrMedia(3, 2200, 0)
                If glcValorMedia = 0 Then
                    If arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).vlMensal > 0 Then
                        valorDestino3019 = arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).vlIntegral
                    Else
                        valorDestino3019 = arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).vlTemporario
                    End If

                    'Posiciona valor da média mensal da verba destino 2200
                    locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).cdverbaDestino
                    If arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlMensal > 0 Then
                        locVi3019 = arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlIntegral
                    Else
                        locVi3019 = arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).vlTemporario
                    End If

                    If valorDestino3019 = locVi3019 Then
                        glcValorMedia = arrayVerbaFicha(arrayVerbaApontador(2100).Apontador).vlIntegral
                    Else
                        glcValorMedia = locVi3019
                    End If
                End If
                arrayVerbaFicha(arrayVerbaApontador(3132).Apontador).vlIntegral = glcValorMedia
                arrayVerbaFicha(arrayVerbaApontador(3132).Apontador).vlMensal = glcValorMedia
            End If
        ElseIf PVerba = 3242 Then
            ' And binds tighter than Or, so calculation type 10 always qualifies, while type 2
            ' also needs locinReprocessoEncargos = 0 and option 1, 2 or 3. Only 3242 passes
            ' ehCalculoRetroativo on.
            If GlcTipoCalculo = 10 Or GlcTipoCalculo = 2 And locinReprocessoEncargos = 0 And (GlcOpcaoCalculo = 1 Or GlcOpcaoCalculo = 2 Or GlcOpcaoCalculo = 3) Then
                FormulaVerbaDifComplementar("P", 3242, ehCalculoRetroativo)
            End If
        ElseIf PVerba = 3244 Then
            If GlcTipoCalculo = 10 Or GlcTipoCalculo = 2 And locinReprocessoEncargos = 0 And (GlcOpcaoCalculo = 1 Or GlcOpcaoCalculo = 2 Or GlcOpcaoCalculo = 3) Then
                FormulaVerbaDifComplementar("V", 3244)
            End If
        ElseIf PVerba = 3243 Then
            If GlcTipoCalculo = 10 Or GlcTipoCalculo = 2 And locinReprocessoEncargos = 0 And (GlcOpcaoCalculo = 1 Or GlcOpcaoCalculo = 2 Or GlcOpcaoCalculo = 3) Then
                FormulaVerbaDifComplementar("D", 3243)
                ' Inside the qualifying branch, type 2 always has option 1 to 3, so the extra "F"
                ' step runs for every type 2 case; type 10 runs it only with option 5.
                If GlcTipoCalculo = 2 And GlcOpcaoCalculo <> 4 Then
                    FormulaVerbaDifComplementar("F", 3243)
                ElseIf GlcTipoCalculo = 10 And GlcOpcaoCalculo = 5 Then
                    FormulaVerbaDifComplementar("F", 3243)
                End If
            Else
                ' Otherwise 3243 enters the token loop with its own vlIntegral already in the
                ' stage value.
                glcForm_ValorEtapa = arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlIntegral
            End If
        End If

        glcForm_tpOperacaoProximo = ""
        ' The first two characters of the formula are skipped, the next one is the operator for
        ' the first token, and the rest is the token stream. Example: "& +VM1001 00 #" gives
        ' operator "+", then type VM, content 1001, month 0, then the terminator "#".
        valorEtapa = arrayVerbaSequencia(arrayVerbaApontador(PVerba).ApontadorVerbaSequencia).dsFormula
        valorEtapa = Trim(Mid(valorEtapa, 3))
        glcForm_tpOperacaoAtual = Mid(valorEtapa, 1, 1)
        valorEtapa = Trim(Mid(valorEtapa, 2))

        ' One token is handled per pass. The loop ends only through Exit Do at "#" or through an
        ' early Exit Sub, so every formula must end with "#".
        Do While True
            ' The previous stage value goes through Format6 with seventeen decimal places before
            ' each token is handled.
            glcForm_ValorEtapaAnt = Format6(glcForm_ValorEtapaAnt, "0.00000000000000000")
            ' Cases set these flags to keep the current stage out of the combination that happens
            ' when the stage closes.
            glcForm_IgnoraOperacaoFormula = 0
            glcForm_IgnoraOperacaoParcela = 0
            'Separa verba(tipo lançto)/Bases
            glcForm_tpLancamentoAtual = Mid(valorEtapa, 1, 2)
            ' Reset for each token, so the VM test below sees -1 only if it was set while this
            ' token was being handled.
            GlbAcertoVerba = 0
            ' A token with "@" in its first two characters holds an inline literal. Its type is in
            ' characters 3 and 4, and glcForm_Substituido keeps the text up to "@?" plus one more
            ' character, which AR and VS later parse. The content code and month are not read, so
            ' they keep the previous token's values.
            If InStr(glcForm_tpLancamentoAtual, "@") > 0 Then 'Verificar se verba indispensável. Execulta e nao considera sequencia
                glcForm_tpLancamentoAtual = Mid(valorEtapa, 3, 2)
                glcForm_Substituido = Mid(valorEtapa, 1, InStr(valorEtapa, "@?") + 2)
                valorEtapa = Trim(Mid(valorEtapa, InStr(valorEtapa, "@?") + 2))
            Else
                ' A plain token is two type letters, a four-digit content code and a two-digit
                ' month offset, with optional spaces between them. A non-numeric field here makes
                ' the CType conversion fail.
                valorEtapa = Trim(Mid(valorEtapa, 3))
                glcForm_cdConteudoAtual = CType(Mid(valorEtapa, 1, 4), Short)
                valorEtapa = Trim(Mid(valorEtapa, 5))
                glcForm_inMesReferAtual = CType(Mid(valorEtapa, 1, 2), Short)
                valorEtapa = Trim(Mid(valorEtapa, 3))
            End If

            ' When FormulaVerba_OK returns 0 the token adds nothing, but the stage and operator
            ' handling after the Select still runs.
            If FormulaVerba_OK(PVerba, PTipoMedia, PinMediaVerba) <> 0 Then
                'Reinicializa Varáveis
                glcValorAux = 0
                Select Case glcForm_tpLancamentoAtual
                    ' AR rounds the previous stage result and must open a new stage; if the
                    ' current stage already has a value, the case is only logged to file 1. The
                    ' literal (characters 5 up to the last three of glcForm_Substituido) picks the
                    ' mode: 1.11111 formats to two decimals, 0 zeroes the stage, and anything else
                    ' goes to FormulaArredondamento with the pending stage operator.
                    Case "AR"
                        If glcForm_ValorEtapaAnt > 0 Then
                            If glcForm_ValorEtapa > 0 Then
                                FilePrintLine6(1, "Funcionário: " & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value & " Formula Verba: " & PVerba & " com (AR) Indevido na Parcela")
                            Else
                                glcValorAux = CType(Mid(glcForm_Substituido, 5, Len6(glcForm_Substituido) - 5 - 2), Double)
                                If glcValorAux = 1.11111 Then ' tratamento para casas decimais:13/09/02
                                    glcForm_ValorEtapa = Format6(glcForm_ValorEtapaAnt, "#0.00")
                                ElseIf glcValorAux = 0 Then
                                    glcForm_ValorEtapa = 0
                                Else
                                    FormulaArredondamento(locTpOperacaoAtual)
                                End If
                            End If
                        End If
                        ' Marks the stage as final, so the stage-end step does not combine it
                        ' again with the previous result.
                        glcForm_IgnoraOperacaoFormula = -1
                    Case "TR"
                        ' TR follows the same placement rule as AR. The token's content code is
                        ' the second argument of TruncaDecimal, the slot that gets 2 and 4 in the
                        ' base and complement steps.
                        If glcForm_ValorEtapaAnt > 0 Then
                            If glcForm_ValorEtapa > 0 Then
                                FilePrintLine6(1, "Funcionário: " & sncFuncionario("cdMatricula").Value & "/" & sncFuncionario("Sqcontrato").Value & " Formula Verba: " & PVerba & " com (TR) Indevido na Parcela")
                            Else
                                glcForm_ValorEtapa = TruncaDecimal(glcForm_ValorEtapaAnt, glcForm_cdConteudoAtual)
                            End If
                        End If
                        glcForm_IgnoraOperacaoFormula = -1
                    Case "FC"
                        ' FormulaFaixaCompara leaves its own result, and the parcel flag keeps the
                        ' stage out of the stage-end combination.
                        FormulaFaixaCompara(PVerba)
                        glcForm_IgnoraOperacaoParcela = -1
                    Case "FS"
                        ' FS starts from the verba's own vlIntegral. Only when that is zero or
                        ' negative is its formatted text split at the comma into a structure
                        ' digit, a content code and a month, with the token's content code used
                        ' when the digit is 0; FormulaFaixaSalarial then computes the stage value.
                        glcValorAux = arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlIntegral
                        If Not glcValorAux > 0 Then
                            locEstrutura_Formula_FS = CType(Val(Mid(VBLibrary.VB6Methods.Format6(glcValorAux, "00000.00"), 1, InStr(VBLibrary.VB6Methods.Format6(glcValorAux, "00000.00"), ",") - 5)), Int16)
                            If locEstrutura_Formula_FS = 0 Then
                                locEstrutura_Formula_FS = glcForm_cdConteudoAtual
                            End If
                            glcForm_cdConteudoAtual = CType(Val(Mid(VBLibrary.VB6Methods.Format6(glcValorAux, "0000.00"), InStr(VBLibrary.VB6Methods.Format6(glcValorAux, "0000.00"), ",") - 4, InStr(VBLibrary.VB6Methods.Format6(glcValorAux, "0000.00"), ",") - 1)), Int16)
                            glcForm_inMesReferAtual = CType(Val(Mid(VBLibrary.VB6Methods.Format6(glcValorAux, "0.00"), InStr(VBLibrary.VB6Methods.Format6(glcValorAux, "0.00"), ",") + 1)), Int16)
                            FormulaFaixaSalarial(PVerba)
                            glcValorAux = glcForm_ValorEtapa
                        End If
                        glcForm_ValorEtapa = glcValorAux
                    Case "CG"
                        ' Month 99 on a CG token keeps the stage out of the stage-end combination.
                        FormulaCargoValorFaixa(PVerba)
                        If glcForm_inMesReferAtual = 99 Then
                            glcForm_IgnoraOperacaoParcela = -1
                        End If
                    Case "CL"
                        ' The content code and month come from the verba's own vlIntegral,
                        ' formatted as "0000.00" and split at the comma, so this depends on a
                        ' comma decimal separator. Example: 12.05 becomes "0012,05", giving
                        ' content 12 and month 5.
                        glcValorAux = arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlIntegral
                        glcForm_cdConteudoAtual = CType(Mid(Format6(glcValorAux, "0000.00"), 1, InStr(Format6(glcValorAux, "0000.00"), ",") - 1), Short)
                        glcForm_inMesReferAtual = CType(Mid(Format6(glcValorAux, "0000.00"), InStr(Format6(glcValorAux, "0000.00"), ",") + 1), Short)
                        FormulaCargoValorFaixa(PVerba)
                        If glcForm_inMesReferAtual = 99 Then
                            glcForm_IgnoraOperacaoParcela = -1
                        End If
                    Case "VS"
                        ' VS takes the inline literal (characters 5 up to the last three of
                        ' glcForm_Substituido) as the operand for FormulaGeral.
                        glcValorAux = CType(Mid(glcForm_Substituido, 5, Len6(glcForm_Substituido) - 5 - 2), Double)
                        FormulaGeral(PVerba)
                    Case "VB"
                        ' A zero content code skips the value lookup for VB, VM and VI alike.
                        If glcForm_cdConteudoAtual <> 0 Then
                            FormulaVerbaVlr(PVerba, "B", PTipoMedia, PinMediaVerba, ehCalculoRetroativo)
                        End If
                    Case "VL"
                        ' A positive PvlAuxiliar from the caller takes priority over any stored
                        ' value. With month 99 the previous result is cleared, so the stage does
                        ' not build on it.
                        If PvlAuxiliar > 0 Then
                            glcValorAux = PvlAuxiliar
                            If glcValorAux > 0 And glcForm_inMesReferAtual = 99 Then
                                glcForm_ValorEtapaAnt = 0
                            End If
                        ElseIf glcForm_cdConteudoAtual = 0 Then
                            ' For verbas whose process types include "31", the unit value comes
                            ' from the employee's rate-split movement for this verba and
                            ' calculation type; with no row the operand stays 0.
                            If InStr(LocVerbasTipoProcesso(PVerba), "31") > 0 Then
                                SULibrary.modSULIB.glbSQL = "Select * from MovimentoRateioFuncionario"
                                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " where cdMatricula=" & sncFuncionario("cdMatricula").Value & " and sqContrato=" & sncFuncionario("Sqcontrato").Value
                                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and cdVerba =" & PVerba
                                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and tpCalculo =" & GlcTipoCalculo
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supNone, glbPlataforma) Then
                                    Exit Sub
                                End If
                                If Not glbSnapShot.EOF Then
                                    glcValorAux = glbSnapShot("vlUnitario").Value
                                End If
                                glbSnapShot.Close()
                            Else
                                glcValorAux = arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlIntegral
                            End If
                            If glcValorAux > 0 And glcForm_inMesReferAtual = 99 Then
                                glcForm_ValorEtapaAnt = 0
                            End If
                        ElseIf glcForm_inMesReferAtual = 0 Then
                            glcValorAux = arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlAuxiliar
                        Else
                            ' Reads vlAuxiliar from the FichaFinanceira row dated inMesReferAtual
                            ' months before glcDataCalculo, limited to calculation type 9 and
                            ' habilitation 1. Example: calculation date 15/06 with month 2 looks
                            ' for competence 15/04. If no row is found, the operand stays 0.
                            locDataFicha = DateAdd6("m", -glcForm_inMesReferAtual, Format6(glcDataCalculo, "dd/mm/yyyy"))
                            SULibrary.modSULIB.glbSQL = "SELECT * FROM FichaFinanceira"
                            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " Where (cdMatricula = " & sncFuncionario("cdMatricula").Value
                            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "    and sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
                            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   and dtCompetencia = #" & Format6(DateAdd6("m", -glcForm_inMesReferAtual, Format6(glcDataCalculo, "dd/mm/yyyy")), "mm/dd/yyyy") & "#"
                            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   and (tpCalculo = 9 and sqHabilitacao = 1)" 'Case Sequencia tenha sido alterada
                            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   and cdVerba = " & glcForm_cdConteudoAtual
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supNone, glbPlataforma) Then
                                Exit Sub
                            End If

                            If Not glbSnapShot.EOF Then
                                glcValorAux = glbSnapShot("vlAuxiliar").Value
                            End If
                            glbSnapShot.Close()
                        End If
                        FormulaGeral(PVerba)
                    Case "VM"
                        ' VM is skipped for content 0 or when GlbAcertoVerba was set for this
                        ' token.
                        If glcForm_cdConteudoAtual = 0 OrElse GlbAcertoVerba = -1 Then
                        Else
                            FormulaVerbaVlr(PVerba, "M", PTipoMedia, PinMediaVerba, ehCalculoRetroativo)
                        End If
                    Case "VI"
                        If glcForm_cdConteudoAtual <> 0 Then
                            FormulaVerbaVlr(PVerba, "I", PTipoMedia, PinMediaVerba, ehCalculoRetroativo)
                        End If
                    Case "QM"
                        ' With content 0, QM stores the current stage value, or the previous
                        ' result when the stage is not positive, as the monthly quantity and as
                        ' the complement. It then zeroes both stage values and sets
                        ' glcVerbaComQM0000.
                        If glcForm_cdConteudoAtual = 0 Then
                            If glcForm_ValorEtapa > 0 Then
                                arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).QtMensal = glcForm_ValorEtapa
                                glcForm_ValorComplemento = glcForm_ValorEtapa
                            Else
                                arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).QtMensal = glcForm_ValorEtapaAnt
                                glcForm_ValorComplemento = glcForm_ValorEtapaAnt
                            End If
                            glcForm_ValorEtapaAnt = 0
                            glcForm_ValorEtapa = 0
                            glcVerbaComQM0000 = -1
                        Else
                            FormulaVerbaQtd(PVerba, "M")
                        End If
                    Case "QI"
                        ' Same as QM, but it fills qtIntegral and sets no flag.
                        If glcForm_cdConteudoAtual = 0 Then
                            If glcForm_ValorEtapa > 0 Then
                                arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).qtIntegral = glcForm_ValorEtapa
                                glcForm_ValorComplemento = glcForm_ValorEtapa
                            Else
                                arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).qtIntegral = glcForm_ValorEtapaAnt
                                glcForm_ValorComplemento = glcForm_ValorEtapaAnt
                            End If
                            glcForm_ValorEtapaAnt = 0
                            glcForm_ValorEtapa = 0
                        Else
                            FormulaVerbaQtd(PVerba, "I")
                        End If
                    Case "HC"
                        ' With content 0 the proportional hours become the operand. In the
                        ' journey-hours case for 2200 only locHrsProporcional is set, from
                        ' calendar entry 2, and the operand stays 0. With a content code, HC uses
                        ' the monthly quantity lookup rather than the hours lookup.
                        If glcForm_cdConteudoAtual = 0 Then
                            If locInMovtoHrsJornada_I = -1 And (PVerba = 2200 Or locVerbaOrigem = 2200) Then
                                locHrsProporcional = MatrizInstalacaoCalendario(2).qtUnicoHorasDia_1
                            Else
                                Proporcionalidade_Verba(0, -1)
                                glcValorAux = locHrsProporcional
                            End If
                            FormulaGeral(PVerba)
                        Else
                            FormulaVerbaQtd(PVerba, "M")
                        End If
                    Case "HM"
                        ' HM and HI do nothing for content 0; otherwise FormulaVerbaHrs fetches
                        ' monthly or integral hours.
                        If glcForm_cdConteudoAtual = 0 Then
                        Else
                            FormulaVerbaHrs(PVerba, "M")
                        End If
                    Case "HI"
                        If glcForm_cdConteudoAtual = 0 Then
                        Else
                            FormulaVerbaHrs(PVerba, "I")
                        End If
                    Case "IR"
                        ' FormulaIR leaves its own result, and the parcel flag keeps the stage out
                        ' of the stage-end combination.
                        FormulaIR(PVerba, PinMediaVerba)
                        glcForm_IgnoraOperacaoParcela = -1
                    Case "IF"
                        ' The INSS calculation is skipped in the PinMediaVerba = -1 mode; the
                        ' minimum check below still runs.
                        If Not PinMediaVerba = -1 Then
                            FormulaINSS("F", PVerba)
                        End If
                        ' For 1110 the stage value is raised to a minimum taken from the
                        ' complement of 1309 when 1309 is positive, otherwise from 1160. Example:
                        ' INSS 50 with complement 80 becomes 80. A non-numeric complement leaves
                        ' the minimum at 0.
                        If PVerba = 1110 Then 'Ajuste validação empregadas domésticas
                            glcValorAux = 0
                            If arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).vlIntegral > 0 Then
                                If IsNumeric6(arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).vlComplemento.Value) Then
                                    glcValorAux = arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).vlComplemento.Value
                                End If
                            Else
                                If arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).vlIntegral > 0 Then
                                    glcValorAux = 0
                                    If IsNumeric6(arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).vlComplemento.Value) Then
                                        glcValorAux = arrayVerbaFicha(arrayVerbaApontador(1160).Apontador).vlComplemento.Value
                                    End If
                                End If
                            End If
                            If glcForm_ValorEtapa < glcValorAux Then
                                glcForm_ValorEtapa = glcValorAux
                            End If
                        End If
                        glcForm_IgnoraOperacaoParcela = -1
                    Case "II"
                        If Not PinMediaVerba = -1 Then
                            FormulaINSS("I", PVerba)
                        End If
                        ' Same minimum rule for 1127, using 1310 and then 1199, with TrataNulo
                        ' converting the complement text.
                        If PVerba = 1127 Then 'Ajuste validação empregadas domésticas
                            glcValorAux = 0
                            If arrayVerbaFicha(arrayVerbaApontador(1310).Apontador).vlIntegral > 0 Then
                                glcValorAux = TrataNulo(Trim(arrayVerbaFicha(arrayVerbaApontador(1310).Apontador).vlComplemento.Value), "V")
                            Else
                                If arrayVerbaFicha(arrayVerbaApontador(1199).Apontador).vlIntegral > 0 Then
                                    glcValorAux = TrataNulo(Trim(arrayVerbaFicha(arrayVerbaApontador(1199).Apontador).vlComplemento.Value), "V")
                                End If
                            End If
                            If glcForm_ValorEtapa < glcValorAux Then
                                glcForm_ValorEtapa = glcValorAux
                            End If
                        End If
                        glcForm_IgnoraOperacaoParcela = -1
                    Case "QD"
                        ' Content 0 means the verba itself.
                        If glcForm_cdConteudoAtual = 0 Then
                            glcForm_cdConteudoAtual = PVerba
                        End If

                        ' DependenteVerba returns one count and supRetiraRetorno another; the
                        ' second becomes the complement.
                        glbItemSelect = DependenteVerba(glcForm_cdConteudoAtual)
                        glcValorAux = supRetiraRetorno()
                        glcValorAux1 = glbItemSelect
                        glcForm_ValorComplemento = glcValorAux
                        ' When the counts differ, the monthly quantity is scaled from the integral
                        ' quantity. Example: 2 against 4 gives 50 percent, so a qtIntegral of 10
                        ' becomes a QtMensal of 5. A qtIntegral of 0 leaves QtMensal unchanged.
                        If glcValorAux1 <> glcValorAux Then
                            glbParametro = (((glcValorAux1 * 100) / glcValorAux))
                            If arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).qtIntegral > 0 Then
                                arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).QtMensal = (arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).qtIntegral * CType(glbParametro, Double)) / 100
                            End If
                        End If
                        FormulaGeral(PVerba)
                    Case "ZN"
                        ' ZN clears both stage values when the referenced verba's vlIntegral is
                        ' not positive, or, with content 0, when the previous result is not
                        ' positive.
                        If glcForm_cdConteudoAtual > 0 Then
                            If arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegral <= 0 Then
                                glcForm_ValorEtapaAnt = 0
                                glcForm_ValorEtapa = 0
                            End If
                        Else
                            If glcForm_ValorEtapaAnt <= 0 Then
                                glcForm_ValorEtapaAnt = 0
                                glcForm_ValorEtapa = 0
                            End If
                        End If

                    Case "ZP"
                        ' ZP is the reverse of ZN: it clears both stage values when the referenced
                        ' value is positive. That value is taken from memory for month 0 and from
                        ' the history row of the given month otherwise; with content 0 the
                        ' previous result is tested.
                        If glcForm_cdConteudoAtual > 0 Then
                            If glcForm_inMesReferAtual = 0 Then
                                glcValorAux = arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlIntegral
                            Else
                                locDataFicha = DateAdd6("m", -glcForm_inMesReferAtual, Format6(glcDataCalculo, "dd/mm/yyyy"))
                                SULibrary.modSULIB.glbSQL = "SELECT * FROM FichaFinanceira"
                                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " Where (cdMatricula = " & sncFuncionario("cdMatricula").Value
                                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "    and sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
                                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   and dtCompetencia = #" & Format6(DateAdd6("m", -glcForm_inMesReferAtual, Format6(glcDataCalculo, "dd/mm/yyyy")), "mm/dd/yyyy") & "#"
                                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   and (tpCalculo = 9 and sqHabilitacao = 1)" 'Case Sequencia tenha sido alterada
                                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   and cdVerba = " & glcForm_cdConteudoAtual
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supNone, glbPlataforma) Then
                                    Exit Sub
                                End If

                                If Not glbSnapShot.EOF Then
                                    glcValorAux = glbSnapShot("vlIntegral").Value
                                End If
                                glbSnapShot.Close()
                            End If

                            If glcValorAux > 0 Then
                                glcForm_ValorEtapaAnt = 0
                                glcForm_ValorEtapa = 0
                            End If
                        Else
                            If glcForm_ValorEtapaAnt > 0 Then
                                glcForm_ValorEtapaAnt = 0
                                glcForm_ValorEtapa = 0
                            End If
                        End If
                    Case "FI"
                        ' FI applies only after a positive previous result and turns the stage
                        ' into 1 or 0, depending on whether the employee passes the filter whose
                        ' code is the token's content.
                        If glcForm_ValorEtapaAnt > 0 Then
                            If AplicaFiltroFuncionario(CType(sncFuncionario("cdMatricula").Value, Int32), CType(sncFuncionario("Sqcontrato").Value, Short), glcForm_cdConteudoAtual, glcDataCalculo, True, dadosSelecaoFuncionario) Then
                                glcForm_ValorEtapa = 1
                            Else
                                glcForm_ValorEtapa = 0
                            End If
                        End If
                    Case "IE"
                        ' IE reads the quotation of the indicator given by the content code. For
                        ' indicator 901 and the listed verbas, the date is the first day of the
                        ' month of the payroll, vacation or thirteenth-salary payment date,
                        ' falling back to the calculation month when the date is not valid. Other
                        ' indicators use the exact calculation date.
                        If glcForm_cdConteudoAtual > 0 Then
                            glbSQL = "SELECT Cotacao.VlCotacao, Cotacao.DtCotacao "
                            glbSQL = glbSQL & " FROM IndicadorEconomico, Cotacao"
                            glbSQL = glbSQL & " Where IndicadorEconomico.cdIndicador = " & glcForm_cdConteudoAtual
                            glbSQL = glbSQL & " and Cotacao.cdIndicador = IndicadorEconomico.cdIndicador"
                            If glcForm_cdConteudoAtual = 901 Then
                                If PVerba = 1114 Or PVerba = 1269 Then
                                    glbSQL = glbSQL & "  and Cotacao.dtCotacao = #" & Format6("01/" & Format6(locDtPagtoFolha, "mm/yyyy"), "mm/dd/yyyy") & "#"
                                ElseIf PVerba = 1115 Or PVerba = 1270 Then
                                    If IsDate6(locDtPagtoFerias) Then
                                        glbSQL = glbSQL & "  and Cotacao.dtCotacao = #" & Format6("01/" & Format6(locDtPagtoFerias, "mm/yyyy"), "mm/dd/yyyy") & "#"
                                    Else
                                        glbSQL = glbSQL & "  and Cotacao.dtCotacao = #" & Format6("01/" & Format6(glcDataCalculo, "mm/yyyy"), "mm/dd/yyyy") & "#"
                                    End If
                                ElseIf PVerba = 1116 Or PVerba = 1271 Then
                                    If IsDate6(locDtPagto13Slr) Then
                                        glbSQL = glbSQL & "  and Cotacao.dtCotacao = #" & Format6("01/" & Format6(locDtPagto13Slr, "mm/yyyy"), "mm/dd/yyyy") & "#"
                                    Else
                                        glbSQL = glbSQL & "  and Cotacao.dtCotacao = #" & Format6("01/" & Format6(glcDataCalculo, "mm/yyyy"), "mm/dd/yyyy") & "#"
                                    End If
                                End If
                            Else
                                glbSQL = glbSQL & "  and Cotacao.dtCotacao = #" & Format6(glcDataCalculo, "mm/dd/yyyy") & "#"
                            End If
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supNone, glbPlataforma) Then
                                Exit Sub
                            End If

                            glcValorAux = 0
                            If Not glbSnapShot.EOF Then
                                glcValorAux = glbSnapShot("VlCotacao").Value
                            End If
                            glbSnapShot.Close()
                            ' FormulaGeral runs only when a positive quotation is found; otherwise
                            ' the token leaves the stage unchanged.
                            If glcValorAux > 0 Then
                                FormulaGeral(PVerba)
                            End If

                        End If
                    Case "CD"
                        ' CD truncates the previous result like TR, but without the check on the
                        ' current stage value.
                        If glcForm_ValorEtapaAnt > 0 Then
                            glcForm_ValorEtapa = TruncaDecimal(glcForm_ValorEtapaAnt, glcForm_cdConteudoAtual)
                        End If
                        glcForm_IgnoraOperacaoFormula = -1
                    Case "VC"
                        'Nao imprimir na ficha
                        If glcForm_inMesReferAtual = 0 Then
                            If IsNumeric6(arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlAuxiliar) Then
                                glcValorAux = arrayVerbaFicha(arrayVerbaApontador(glcForm_cdConteudoAtual).Apontador).vlAuxiliar
                            End If
                        Else
                            locDataFicha = DateAdd6("m", -glcForm_inMesReferAtual, Format6(glcDataCalculo, "dd/mm/yyyy"))
                            SULibrary.modSULIB.glbSQL = "SELECT * FROM FichaFinanceira"
                            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " Where (cdMatricula = " & sncFuncionario("cdMatricula").Value
                            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "    and sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
                            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   and dtCompetencia = #" & Format6(DateAdd6("m", -glcForm_inMesReferAtual, Format6(glcDataCalculo, "dd/mm/yyyy")), "mm/dd/yyyy") & "#"
                            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   and (tpCalculo = 9 and sqHabilitacao = 1)" 'Case Sequencia tenha sido alterada
                            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   and cdVerba = " & glcForm_cdConteudoAtual
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supNone, glbPlataforma) Then
                                Exit Sub
                            End If

                            If Not glbSnapShot.EOF Then
                                If IsNumeric6(glbSnapShot("vlAuxiliar").Value) Then
                                    glcValorAux = glbSnapShot("vlAuxiliar").Value
                                End If
                            End If
                            glbSnapShot.Close()
                        End If
                        FormulaGeral(PVerba)
                    Case "VA"
                        ' Month 0 reads the current competence; any other month goes back that
                        ' many months from glcDataCalculo.
                        If glcForm_inMesReferAtual = 0 Then
                            locDataFicha = glcDataCalculo
                        Else
                            locDataFicha = DateAdd6("m", -glcForm_inMesReferAtual, Format6(glcDataCalculo, "dd/mm/yyyy"))
                        End If
                        SULibrary.modSULIB.glbSQL = "SELECT VlMensal FROM FichaFinanceira, Funcionario"
                        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " Where (Funcionario.cdMatricula = FichaFinanceira.cdMatricula"
                        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "    and Funcionario.sqContrato = FichaFinanceira.Sqcontrato )"
                        ' Joined on cdPessoa, so the row can belong to any contract of the same
                        ' person, under the current calculation type and habilitation. Only the
                        ' first row returned is used.
                        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "    and Funcionario.cdPessoa = " & sncFuncionario("cdPessoa").Value
                        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   and dtCompetencia = #" & Format6(locDataFicha, "mm/dd/yyyy") & "#"
                        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   and tpCalculo = " & GlcTipoCalculo
                        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   and sqHabilitacao = " & glcSqHabilitacao
                        If glcForm_cdConteudoAtual > 0 Then
                            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   and cdVerba = " & glcForm_cdConteudoAtual
                        Else
                            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "   and cdVerba = " & PVerba
                        End If
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supNone, glbPlataforma) Then
                            Exit Sub
                        End If

                        If Not glbSnapShot.EOF Then
                            glcValorAux = glbSnapShot("vlMensal").Value
                        End If
                        glbSnapShot.Close()
                        FormulaGeral(PVerba)
                End Select
            End If

            'Grava Ultimo Valor Antes do Ultimo operador +/-
            CalculoMediaSalarial.IdentificaVerbaMediaSalarial(PVerba, glcForm_cdConteudoAtual)
            ' At "#" the formula ends. The base and complement are captured from the last stage,
            ' both before the final combination (nrEtapa*) and after it (nrEtapa*R).
            If Mid(valorEtapa, 1, 1) = "#" Then
                If arrayVerbaSequencia(arrayVerbaApontador(PVerba).ApontadorVerbaSequencia).nrEtapaBaseCalculo = locEtapa And Not PinMediaVerba Then
                    glcForm_ValorBase = TruncaDecimal(glcForm_ValorEtapa, 2)
                End If
                If arrayVerbaSequencia(arrayVerbaApontador(PVerba).ApontadorVerbaSequencia).nrEtapaComplemento = locEtapa And
                   Not PinMediaVerba Then
                    glcForm_ValorComplemento = TruncaDecimal(glcForm_ValorEtapa, 4)
                End If

                If glcForm_IgnoraOperacaoFormula = -1 Or glcForm_IgnoraOperacaoParcela = -1 Then
                Else
                    ' Stage 0 has nothing before it. For later stages FormulaGeral is called with
                    ' the earlier result as the stage value, the stage just finished as the
                    ' operand, and the operator stored after the "&".
                    If locEtapa > 0 Then
                        glcValorAux = glcForm_ValorEtapa
                        glcValorAuxPC = 0
                        glcValorAuxPD = 0
                        glcValorAuxDC = 0
                        glcValorAuxDD = 0
                        glcForm_ValorEtapa = glcForm_ValorEtapaAnt
                        glcForm_tpOperacaoAtual = locTpOperacaoAtual
                        FormulaGeral(PVerba)
                    End If
                End If
                If arrayVerbaSequencia(arrayVerbaApontador(PVerba).ApontadorVerbaSequencia).nrEtapaBaseCalculoR = locEtapa And Not PinMediaVerba Then
                    glcForm_ValorBase = TruncaDecimal(glcForm_ValorEtapa, 2)
                End If
                If arrayVerbaSequencia(arrayVerbaApontador(PVerba).ApontadorVerbaSequencia).nrEtapaComplementoR = locEtapa And Not PinMediaVerba Then
                    glcForm_ValorComplemento = TruncaDecimal(glcForm_ValorEtapa, 4)
                End If

                ' The Exit Do below skips the shared print block, so the last token is printed
                ' here.
                glcForm_ValorEtapaAnt = glcForm_ValorEtapa
                If glbImprimeFichaFinanceira And glbImprimeFormula Then
                    If glcValorAux > 0 And locGravou = 0 Then
                        If GlfArquivoFicha <> "" Then
                            locGravou = -1
                            FilePrintLine6(GlfArquivoFicha, "Verba : " & PVerba & If(PinMediaVerba <> 0, "  (Base Médias)", " "))
                        End If
                    End If
                End If
                If locGravou Then
                    If GlfArquivoFicha <> "" Then
                        FilePrintLine6(GlfArquivoFicha, Space(10) & " Operação : " & glcForm_tpOperacaoAtual & " Lançamento : " & glcForm_tpLancamentoAtual & " Conteúdo : " & glcForm_cdConteudoAtual & " Valor : " & glcValorAux)
                    End If
                End If
                Exit Do
            ElseIf Mid(valorEtapa, 1, 1) = "&" Then 'Final do cálculo de base de cálculo
                If arrayVerbaSequencia(arrayVerbaApontador(PVerba).ApontadorVerbaSequencia).nrEtapaBaseCalculo = locEtapa And Not PinMediaVerba Then
                    glcForm_ValorBase = TruncaDecimal(glcForm_ValorEtapa, 2)
                End If
                If glcForm_tpLancamentoAtual = "II" Or glcForm_tpLancamentoAtual = "IF" Then
                Else
                    If arrayVerbaSequencia(arrayVerbaApontador(PVerba).ApontadorVerbaSequencia).nrEtapaComplemento = locEtapa And Not PinMediaVerba Then
                        glcForm_ValorComplemento = TruncaDecimal(glcForm_ValorEtapa, 4)
                    End If
                End If
                If glcForm_IgnoraOperacaoFormula = -1 Or glcForm_IgnoraOperacaoParcela = -1 Then
                Else
                    If locEtapa > 0 Then
                        glcValorAux = glcForm_ValorEtapa
                        glcValorAuxPC = 0
                        glcValorAuxPD = 0
                        glcValorAuxDC = 0
                        glcValorAuxDD = 0
                        glcForm_ValorEtapa = glcForm_ValorEtapaAnt
                        glcForm_tpOperacaoAtual = locTpOperacaoAtual
                        FormulaGeral(PVerba)
                    End If
                End If
                If arrayVerbaSequencia(arrayVerbaApontador(PVerba).ApontadorVerbaSequencia).nrEtapaBaseCalculoR = locEtapa And Not PinMediaVerba Then
                    glcForm_ValorBase = TruncaDecimal(glcForm_ValorEtapa, 2)
                End If
                If glcForm_tpLancamentoAtual = "II" Or glcForm_tpLancamentoAtual = "IF" Then
                Else
                    If arrayVerbaSequencia(arrayVerbaApontador(PVerba).ApontadorVerbaSequencia).nrEtapaComplementoR = locEtapa And Not PinMediaVerba Then
                        glcForm_ValorComplemento = TruncaDecimal(glcForm_ValorEtapa, 4)
                    End If
                End If

                ' The combined result becomes the previous value, and the new stage starts at 0
                ' with "+" as the operator for its first token. The "&" and the next character are
                ' skipped, and the inter-stage operator is read and kept in locTpOperacaoAtual.
                glcForm_ValorEtapaAnt = glcForm_ValorEtapa
                glcForm_tpOperacaoAtual = "+"
                glcForm_ValorEtapa = 0
                valorEtapa = Trim(Mid(valorEtapa, 3))
                locTpOperacaoAtual = Mid(valorEtapa, 1, 1)
                valorEtapa = Trim(Mid(valorEtapa, 2))
                locEtapa = locEtapa + 1
            Else
                ' Between tokens of one stage, the next character is the operator for the
                ' following token.
                glcForm_tpOperacaoAtual = Mid(valorEtapa, 1, 1)
                valorEtapa = Trim(Mid(valorEtapa, 2))
            End If
            ' When formula printing is on, each token with a positive operand is written to the
            ' ficha, after the verba header has been written once.
            If glbImprimeFichaFinanceira And glbImprimeFormula Then
                If glcValorAux > 0 And locGravou = 0 Then
                    If GlfArquivoFicha <> "" Then
                        locGravou = -1
                        FilePrintLine6(GlfArquivoFicha, "Verba : " & PVerba & If(PinMediaVerba <> 0, " *B.Méd.", " "))
                    End If
                End If
                If glcValorAux > 0 Then
                    If GlfArquivoFicha <> "" Then
                        FilePrintLine6(GlfArquivoFicha, Space(10) & " Operação : " & glcForm_tpOperacaoAtual & " Lançamento : " & glcForm_tpLancamentoAtual & " Conteúdo : " & glcForm_cdConteudoAtual & " Valor : " & glcValorAux)
                    End If
                End If
            End If
        Loop
        ' The final line is written only if at least one step of this verba was printed.
        If (glbImprimeFichaFinanceira And glbImprimeFormula) And locGravou Then
            If GlfArquivoFicha <> "" Then
                FilePrintLine6(GlfArquivoFicha, Space(10) & " Final : " & glcForm_ValorEtapa)
            End If
        End If

        ' For 1446 with a non-zero result, subFormulaMargemReal runs after the formula.
        If PVerba = 1446 And glcForm_ValorEtapa <> 0 Then
            subFormulaMargemReal()
        End If

        ' For 3123 the accumulator, zeroed at entry, replaces any base set during the formula.
        If PVerba = 3123 Then
            glcForm_ValorBase = locAcumulaVI3123Verba
        End If
    End Sub

End Module
