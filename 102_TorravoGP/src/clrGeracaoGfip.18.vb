' Holds the fixed-width padding helpers and the field-by-field checks for the header record
' (record 00) of this form. CompletaComBrancos and CompletaComZero only append to the class-level
' locRegistro string, so callers must call them in the record's field order.
' ConsisteDadosRegistro00 receives a field name, reads the form's controls directly, and tests
' that field against the competência, the recolhimento code, and the FGTS and social-security
' indicators and dates. On the first broken rule it shows a message, passes a control to
' supVoltaCampo, sets its result to False (0) and exits; otherwise it returns -1. Several cases
' read combos or dates that belong to other fields, so a check gives its final answer only once
' those controls are filled.
#Region " Imports "

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SUControls

#End Region

Partial Public Class clrGeracaoGfip
    Inherits SULibrary.SUControlador

#Region " Variaveis Locais "

#End Region

#Region " Propriedades Usadas "

    '--------------------
    ' Btn - Confirmar
    '-------------------

    '--------------------------
    ' Caixa de Selecao - Competencia 13
    '--------------------------

    '-------------------------
    ' Mascara - Data Competencia
    '-------------------------

    ' ----------------------------------
    ' Lista - Indicador de Recolhimento FGTS
    ' ----------------------------------

    ' -----------------------------------
    ' Mascara - Data do Recolhimento do FGTS
    ' -----------------------------------

    '-----------------------------------
    ' Lista - Indicador de Recolhimento Prev Social
    '-----------------------------------

    ' ------------------------------------
    ' MASCARA-DATA RECOLHIMENTO PREV. SOCIAL
    ' ------------------------------------

    '------------------------------
    'MASCARA-CODIGO RECOLHIMENTO
    '------------------------------

#End Region

#Region " Subs Privadas "

    ' ------------------------------------------------------------------------------
    '
    '                   Preenche Campo com Brancos
    '
    ' ------------------------------------------------------------------------------
    Private Sub CompletaComBrancos(ByVal parCampo As Object, ByVal parTamanho As Object)
        '=================================================================================

        If parCampo.ToString.Length < parTamanho Then
            ' Pads on the left with spaces so the value ends at the field's right edge. For "42"
            ' with parTamanho 5, three spaces and then "42" are appended, five characters in all.
            locRegistro = locRegistro & Space(parTamanho - parCampo.ToString.Length)
            locRegistro = locRegistro & parCampo
        Else
            ' A value as long as parTamanho or longer is appended whole and not cut. The record
            ' then grows past the field width and every later field moves right.
            locRegistro = locRegistro & parCampo
        End If

    End Sub

    ' ------------------------------------------------------------------------------
    '
    '                   Preenche Campo com Zeros
    '
    ' ------------------------------------------------------------------------------
    Private Sub CompletaComZero(ByVal parCampo As Object, ByVal parTamanho As Object)
        '=============================================================================

        If VB6Methods.Len6(parCampo) < parTamanho Then
            ' Zero-fill for numeric fields. Len6 of "123" is 3, so with parTamanho 6 String6
            ' yields "000" and the field becomes "000123".
            locRegistro = locRegistro & VB6Methods.String6(parTamanho - VB6Methods.Len6(parCampo), "0")
            locRegistro = locRegistro + parCampo
        Else
            ' A value already at or beyond the width goes in unchanged, with no truncation.
            locRegistro = locRegistro + parCampo
        End If

    End Sub

    ' ------------------------------------------------------------------------------
    '
    '                         CONSISTE DADOS DO REGISTRO 00 (Header)
    '
    ' ------------------------------------------------------------------------------
    Private Function ConsisteDadosRegistro00(ByVal parNomeCampo As String) As Short
        '============================================================================

        ConsisteDadosRegistro00 = -1

        ' Only the block that matches parNomeCampo runs, so each field is checked on its own. A
        ' name with no Case keeps the -1 (True) set above, and a failure stores False, which
        ' becomes 0 in a Short.
        Select Case parNomeCampo

            ' The competência mask is read as month/year text: characters 1-2 are the month and
            ' 4-7 the year. Prefixing "01/" turns "03/2000" into the day-first date "01/03/2000".
            Case "MskDtCompetencia"

                ' Each rejection follows the same pattern: show the message with style code 48,
                ' set the result to False, pass a control to supVoltaCampo, and exit. Only the
                ' first failing rule is reported.
                If Not VB6Methods.IsDate6("01/" & mskdtCompetencia.FormattedText) Then
                    Call supSMsgBox("Data Competência inválida!", 48)
                    ConsisteDadosRegistro00 = False
                    Call supVoltaCampo(sbbButtonBar)
                    LocMantemFormAberto = False
                    Exit Function
                End If

                ' locData1 keeps the first-of-month date of the competência. The MskDtRecFgts case
                ' builds the same value again itself before it uses it.
                locData1 = "01/" & mskdtCompetencia.FormattedText

                ' Val reads the leading digits of the month part, so a month of 13 or more is
                ' refused here.
                If Val(Mid(mskdtCompetencia.FormattedText, 1, 2)) > 12 Then
                    Call supSMsgBox("Mes Competência fora do limite.", 48)
                    ConsisteDadosRegistro00 = False
                    Call supVoltaCampo(sbbButtonBar)
                    LocMantemFormAberto = False
                    Exit Function
                End If

                ' Compares against the year of the system clock only, so any month of the current
                ' year passes. This rule leaves LocMantemFormAberto as it is, unlike the checks
                ' around it.
                If Val(Mid(mskdtCompetencia.FormattedText, 4, 4)) > VB.Year(VB.Now) Then
                    Call supSMsgBox("Ano Competência maior que ano corrente.", 48)
                    ConsisteDadosRegistro00 = False
                    Call supVoltaCampo(sbbButtonBar)
                    Exit Function
                End If

                ' With the 13th-competência box set, the year must be 1998 or later and no FGTS
                ' indicator may be chosen.
                If chkCompetencia13.Value Then

                    If Val(Mid(mskdtCompetencia.FormattedText, 4, 4)) < 1998 Then
                        Call supSMsgBox("Para Mes Competência " & Val(Mid(mskdtCompetencia.Text, 1, 2)) & ", ano deve ser igual ou superior a 1998.", 48)
                        ConsisteDadosRegistro00 = False
                        Call supVoltaCampo(sbbButtonBar)
                        LocMantemFormAberto = False
                        Exit Function
                    End If

                    ' ListIndex -1 is the combo's empty state, so any selection at all fails this
                    ' rule.
                    If CboInRecolhimentoFgts.ListIndex <> -1 Then
                        Call supSMsgBox("Para Mes Competência " & Val(Mid(mskdtCompetencia.Text, 1, 2)) & ", Indicador recolhimento FGTS não deve ser informado.", 48)
                        ConsisteDadosRegistro00 = False
                        Call supVoltaCampo(CboInRecolhimentoFgts)
                        LocMantemFormAberto = False
                        Exit Function
                    End If
                End If

                '--> VERIFICA SE DATA-COMPETENCIA E CODIGO-RECOLHIMENTO ESTAO COERENTES ENTRE SI.

                If Val(MskCdRecolhimento.Text) = 911 Then
                    ' Dates are compared as values, not as text. For code 911, competência 02/2000
                    ' becomes 01/02/2000, which is earlier than 01/03/2000 and is rejected;
                    ' 03/2000 passes.
                    If VB6Methods.CDate6("01/" & mskdtCompetencia.FormattedText) < VB6Methods.CDate6("01/03/2000") Then
                        Call supSMsgBox("Este Recolhimento só aceita Data Competência maior que 02/2000.", 48)
                        ConsisteDadosRegistro00 = False
                        Call supVoltaCampo(sbbButtonBar)
                        LocMantemFormAberto = False
                        Exit Function
                    End If

                ElseIf Val(MskCdRecolhimento.Text) = 903 Or Val(MskCdRecolhimento.Text) = 904 Then
                    ' For 903 or 904 the limit itself is allowed: 10/1998 gives 01/10/1998, which
                    ' is not less than the limit.
                    If VB6Methods.CDate6("01/" & mskdtCompetencia.FormattedText) < VB6Methods.CDate6("01/10/1998") Then
                        Call supSMsgBox("Para código do recolhimento 903 e 904, mes/ano competência deve ser maior que 10/1998.", 48)
                        ConsisteDadosRegistro00 = False
                        Call supVoltaCampo(sbbButtonBar)
                        LocMantemFormAberto = False
                        Exit Function
                    End If

                ElseIf Val(MskCdRecolhimento.Text) = 640 Then
                    ' For 640 the test is reversed: 10/1998 equals the limit and passes, while
                    ' 11/1998 is rejected.
                    If VB6Methods.CDate6("01/" & mskdtCompetencia.FormattedText) > VB6Methods.CDate6("01/10/1998") Then
                        Call supSMsgBox("Para código do recolhimento 640, mes/ano competência deve ser menor que 10/1998.", 48)
                        ConsisteDadosRegistro00 = False
                        Call supVoltaCampo(sbbButtonBar)
                        LocMantemFormAberto = False
                        Exit Function
                    End If

                ElseIf Val(Mid(mskdtCompetencia.FormattedText, 4, 4)) < 1967 Then
                    ' The minimum year of 1967 applies only when the code is none of 911, 903, 904
                    ' or 640, because this test sits in the same ElseIf chain.
                    Call supSMsgBox("Data Competência maior que 1966.", 48)
                    ConsisteDadosRegistro00 = False
                    Call supVoltaCampo(sbbButtonBar)
                    LocMantemFormAberto = False
                    Exit Function
                End If

            ' The rules for the recolhimento code depend on chkCompetencia13 and the FGTS
            ' indicator combo, so that combo must already hold its final choice when this case
            ' runs.
            Case "CdRecolhimento"

                ' A checkbox value other than 1 takes the regular-month path. Value 1 goes
                ' straight to the Else branch, which only forbids an FGTS indicator.
                If chkCompetencia13.Value <> 1 Then

                    ' An empty code stops the checks before any of the code lists are consulted.
                    If MskCdRecolhimento.Text = "" Then
                        Call supSMsgBox("Código do recolhimento deve ser informado.", 48)
                        ConsisteDadosRegistro00 = False
                        Call supVoltaCampo(MskCdRecolhimento)
                        LocMantemFormAberto = False
                        Exit Function
                    End If

                    ' Codes 903, 904, 905, 907, 908, 909, 910 and 911 must leave the FGTS
                    ' indicator empty. Every other code, such as 115 or 906, must have one chosen.
                    If Val(MskCdRecolhimento.Text) <> 903 And
                Val(MskCdRecolhimento.Text) <> 904 And
                Val(MskCdRecolhimento.Text) <> 905 And
                Val(MskCdRecolhimento.Text) <> 907 And
                Val(MskCdRecolhimento.Text) <> 908 And
                Val(MskCdRecolhimento.Text) <> 909 And
                Val(MskCdRecolhimento.Text) <> 910 And
                Val(MskCdRecolhimento.Text) <> 911 Then
                        If CboInRecolhimentoFgts.ListIndex = -1 Then
                            Call supSMsgBox("Para código do recolhimento " & Val(MskCdRecolhimento.Text) & ", recolhimento FGTS deve ser informado.", 48)
                            ConsisteDadosRegistro00 = False
                            Call supVoltaCampo(MskCdRecolhimento)
                            LocMantemFormAberto = False
                            Exit Function
                        End If
                    Else
                        If CboInRecolhimentoFgts.ListIndex <> -1 Then
                            Call supSMsgBox("Para código do recolhimento " & Val(MskCdRecolhimento.Text) & ", recolhimento FGTS não deve ser informado.", 48)
                            ConsisteDadosRegistro00 = False
                            Call supVoltaCampo(CboInRecolhimentoFgts)
                            LocMantemFormAberto = False
                            Exit Function
                        End If
                    End If

                    If Val(MskCdRecolhimento.Text) = 145 Or
                Val(MskCdRecolhimento.Text) = 307 Or
                Val(MskCdRecolhimento.Text) = 317 Or
                Val(MskCdRecolhimento.Text) = 327 Or
                Val(MskCdRecolhimento.Text) = 337 Or
                Val(MskCdRecolhimento.Text) = 345 Or
                Val(MskCdRecolhimento.Text) = 640 Then

                        ' ListIndex + 1 turns the zero-based combo position into the indicator
                        ' number. These codes need the second entry, which the message calls em
                        ' atraso; choosing the first entry gives 1 and fails.
                        If CboInRecolhimentoFgts.ListIndex + 1 <> 2 Then
                            Call supSMsgBox("Para código do recolhimento " & Val(MskCdRecolhimento.Text) & ", recolhimento FGTS deve ser em atraso.", 48)
                            ConsisteDadosRegistro00 = False
                            Call supVoltaCampo(CboInRecolhimentoFgts)
                            Exit Function
                        End If

                    End If

                    ' Each code in this list also falls outside the 903-911 group, so the earlier
                    ' test has already applied the same must-choose rule to it.
                    Select Case Val(MskCdRecolhimento.Text)
                        Case 115, 130, 145, 150, 155, 307, 317, 327, 337, 345, 608, 640, 650, 660
                            If CboInRecolhimentoFgts.ListIndex = -1 Then
                                Call supSMsgBox("Para código do recolhimento " & Val(MskCdRecolhimento.Text) & ", recolhimento FGTS deve ser informado.", 48)
                                ConsisteDadosRegistro00 = False
                                Call supVoltaCampo(CboInRecolhimentoFgts)
                                Exit Function
                            End If
                    End Select

                Else

                    ' On the 13th-competência path the code is not checked; only an empty FGTS
                    ' indicator is required.
                    If CboInRecolhimentoFgts.ListIndex <> -1 Then
                        Call supSMsgBox("Para competência 13, recolhimento FGTS não deve ser informado.", 48)
                        ConsisteDadosRegistro00 = False
                        Call supVoltaCampo(CboInRecolhimentoFgts)
                        Exit Function
                    End If

                End If

            ' The social-security indicator is mandatory. supVoltaCampo is called only while the
            ' combo is enabled.
            Case "CboinRecolhimentoPrevSocial"

                If CboinRecolhimentoPrevSocial.ListIndex = -1 Then
                    Call supSMsgBox("Indicador de Recolhimento da Previdência Social deve ser informado.", 48)
                    ConsisteDadosRegistro00 = False
                    If CboinRecolhimentoPrevSocial.Enabled Then Call supVoltaCampo(CboinRecolhimentoPrevSocial)
                    Exit Function
                End If

                ' This rule applies only when chkCompetencia13.Value equals 13. It then accepts
                ' indicator 1 or 2, which are ListIndex 0 or 1.
                If chkCompetencia13.Value = 13 Then
                    If CboinRecolhimentoPrevSocial.ListIndex + 1 <> 1 And
                       CboinRecolhimentoPrevSocial.ListIndex + 1 <> 2 Then
                        Call supSMsgBox("Para mes competência 13, Recolhimento da Previdência Social deve ser: 1 - no prazo ou 2 - em atraso.", 48)
                        ConsisteDadosRegistro00 = False
                        If CboinRecolhimentoPrevSocial.Enabled Then Call supVoltaCampo(CboinRecolhimentoPrevSocial)
                        Exit Function
                    End If
                End If

                ' locData becomes the first day of the competência month, or of December of the
                ' competência year when the value is 13. For example, "05/1997" gives 01/05/1997.
                locData = "01/"

                If chkCompetencia13.Value = 13 Then
                    locData = locData + ("12/" & Mid(mskdtCompetencia.FormattedText, 4, 4))
                Else
                    locData = locData + (mskdtCompetencia.FormattedText)
                End If

                ' Example: competência 09/1998 gives 01/09/1998, which is before 01/10/1998, so
                ' the indicator must be 3 (ListIndex 2). 10/1998 itself is not before the limit
                ' and skips this rule.
                If VB6Methods.CDate6(locData) < VB6Methods.CDate6("01/10/1998") Then

                    If CboinRecolhimentoPrevSocial.ListIndex + 1 <> 3 Then
                        Call supSMsgBox("Para competência inferior a 10/1998, Recolhimento da Previdência Social deve ser: 3 - Não gera GPS.", 48)
                        ConsisteDadosRegistro00 = False
                        If CboinRecolhimentoPrevSocial.Enabled Then Call supVoltaCampo(CboinRecolhimentoPrevSocial)
                        Exit Function
                    End If
                End If

                ' The same date is built again for the next rule, so both rules see identical
                ' input.
                locData = "01/"

                If chkCompetencia13.Value = 13 Then
                    locData = locData + ("12/" & Mid(mskdtCompetencia.FormattedText, 4, 4))
                Else
                    locData = locData + mskdtCompetencia.FormattedText
                End If

                ' From 10/1998 on, these codes must also use indicator 3. Any other code accepts
                ' whatever indicator was chosen at this point.
                If VB6Methods.CDate6(locData) >= VB6Methods.CDate6("01/10/1998") Then

                    Select Case Val(MskCdRecolhimento.Text)

                        Case 145, 307, 317, 327, 337, 345, 640, 660

                            If CboinRecolhimentoPrevSocial.ListIndex + 1 <> 3 Then
                                Call supSMsgBox("Para competência superior a 10/1998, e recolhimento = " & Val(MskCdRecolhimento.Text) & ", Recolhimento da Previdência Social deve ser: 3 - Não gera GPS.", 48)
                                ConsisteDadosRegistro00 = False
                                If CboinRecolhimentoPrevSocial.Enabled Then Call supVoltaCampo(CboinRecolhimentoPrevSocial)
                                Exit Function
                            End If

                    End Select

                End If

            ' The payment date is optional. Only a non-empty mask is parsed here, so the rules
            ' below test for emptiness themselves.
            Case "MskDtRecPrevSocial"

                If MskDtRecPrevSocial.Text <> "" Then

                    locData = MskDtRecPrevSocial.FormattedText

                    If Not VB6Methods.IsDate6(locData) Then
                        Call supSMsgBox("Data de Recolhimento da Previdência Social inválida!", 48)
                        ConsisteDadosRegistro00 = False
                        Call supVoltaCampo(MskDtRecPrevSocial)
                        Exit Function
                    End If

                End If

                '------------------------------------------------------------------------------
                'SE A COMPETÊNCIA NÃO FOR 13, A DATA DE RECOLHIMENTO DA PREVIDÊNCIA SOCIAL SÓ PODE
                'TER SIDO INFORMADA SE SE TRATAR DE UM RECOLHIMENTO DAS COMPETÊNCIAS EM ATRASO.
                '------------------------------------------------------------------------------

                If chkCompetencia13.Value <> 1 Then 'DIFERENTE DE 13º

                    ' Outside the 13th competência (a value other than 1), a payment date is
                    ' allowed only with indicator 2 and is required with it. Indicator 1 with a
                    ' date fails, indicator 2 without a date fails, and indicator 3 without a date
                    ' passes.
                    If CboinRecolhimentoPrevSocial.ListIndex + 1 <> 2 And MskDtRecPrevSocial.Text <> "" Then
                        Call supSMsgBox("Data recolhimento prev. social só deve ser informada para Rec. Prev. Social em atraso.", 48)
                        ConsisteDadosRegistro00 = False
                        If CboinRecolhimentoPrevSocial.Enabled Then Call supVoltaCampo(CboinRecolhimentoPrevSocial)
                        Exit Function
                    ElseIf CboinRecolhimentoPrevSocial.ListIndex + 1 = 2 And MskDtRecPrevSocial.Text = "" Then
                        Call supSMsgBox("Data recolhimento prev. social deve ser informada para Rec. Prev. Social em atraso.", 48)
                        ConsisteDadosRegistro00 = False
                        If CboinRecolhimentoPrevSocial.Enabled Then Call supVoltaCampo(CboinRecolhimentoPrevSocial)
                        Exit Function
                    ElseIf CboinRecolhimentoPrevSocial.ListIndex + 1 = 2 And MskDtRecPrevSocial.Text = "" Then
                        Call supSMsgBox("Data de Recolhimento da Previdência Social deve ser informada para Rec. Prev. Social em atraso.", 48)
                        ConsisteDadosRegistro00 = False
                        If CboinRecolhimentoPrevSocial.Enabled Then Call supVoltaCampo(CboinRecolhimentoPrevSocial)
                        Exit Function
                    End If

                End If

                '------------------------------------------------------------------------------
                'A DATA DE RECOLHIMENTO DA PREVIDÊNCIA SOCIAL TEM QUE SER NECESSARIAMENTE
                'PÓSTERIOR AO DIA 02 DO MES SEGUINTE AO DA COMPETÊNCIA NO CASO DAS COMPETÊNCIAS
                'DIZERES DE 01 A 12, E DIA 21/12/<ANO DA COMPETÊNCIA> NO CASO DE COMPETÊNCIA 13º
                '------------------------------------------------------------------------------

                If MskDtRecPrevSocial.Text <> "" Then

                    If chkCompetencia13.Value Then
                        locData = "21/"
                        locData = locData + ("12/" & Mid(mskdtCompetencia.FormattedText, 4, 4))
                    Else
                        ' For regular months the limit is day 2 of the competência month itself.
                        ' For 05/2010, locData is 02/05/2010, so 02/05/2010 or earlier is rejected
                        ' and 03/05/2010 is accepted.
                        locData = "02/"
                        locData = locData + (mskdtCompetencia.FormattedText)
                        If VB6Methods.CDate6(MskDtRecPrevSocial.FormattedText) <= VB6Methods.CDate6(locData) Then
                            Call supSMsgBox("Data de Recolhimento da Previdência Social deve ser posterior ao dia 2 do Mes seguinte ao da competência!", 48)
                            ConsisteDadosRegistro00 = False
                            Call supVoltaCampo(MskDtRecPrevSocial)
                            Exit Function
                        End If
                    End If

                End If

                '------------------------------------------------------------------------------
                'NO CASO DA COMPETENCIA 13, A DATA DE RECOLHIMENTO DA PREVIDÊNCIA SOCIAL É OBRIGATÓRIA
                'SOMENTE QUANDO O MOVTO FOR UM RECOLHIMENTO EM ATRASO
                '------------------------------------------------------------------------------

                If chkCompetencia13.Value Then
                    ' For the 13th competência, indicator 2 makes the date mandatory, checks again
                    ' that it parses, and requires it to fall on or after 21/12 of the competência
                    ' year. For 2009, 20/12/2009 fails and 21/12/2009 passes.
                    If CboinRecolhimentoPrevSocial.ListIndex + 1 = 2 Then
                        If MskDtRecPrevSocial.Text = "" Then
                            Call supSMsgBox("Data  de Recolhimento da Previdência Social deve ser informada para competência 13 e quando em atraso.", 48)
                            ConsisteDadosRegistro00 = False
                            Call supVoltaCampo(MskDtRecPrevSocial)
                            Exit Function
                        Else
                            locData = MskDtRecPrevSocial.FormattedText
                            If Not VB6Methods.IsDate6(locData) Then
                                Call supSMsgBox("Data  Rec. Prev. Social inválida.", 48)
                                ConsisteDadosRegistro00 = False
                                Call supVoltaCampo(MskDtRecPrevSocial)
                                Exit Function
                            End If

                            If VB6Methods.CDate6(MskDtRecPrevSocial.FormattedText) < VB6Methods.CDate6("21/12/" & Mid(mskdtCompetencia.FormattedText, 4, 4)) Then
                                Call supSMsgBox("Para competência 13, data de Recolhimento da Previdência Social deve ser posterior a 20/12/" & Mid(mskdtCompetencia.FormattedText, 4, 4) & "!", 48)
                                ConsisteDadosRegistro00 = False
                                Call supVoltaCampo(MskDtRecPrevSocial)
                                Exit Function
                            End If
                        End If
                    End If
                End If

            ' The FGTS date rules depend only on the FGTS indicator. Any choice other than the
            ' second entry, including no selection (ListIndex -1 plus 1 gives 0), requires an
            ' empty date.
            Case "MskDtRecFgts"

                '------------------------------------------------------------------------------
                'A DATA DE RECOLHIMENTO DE FGTS SÓ PODE SER INFORMADA SE TRATAR-SE DE RECOLHIMENTO 
                'DE COMPETÊNCIA EM ATRASO
                '------------------------------------------------------------------------------

                If CboInRecolhimentoFgts.ListIndex + 1 <> 2 Then

                    If MskDtRecFGTS.Text <> "" Then
                        Call supSMsgBox("Data Recolhimento FGTS só deve ser informada para recolhimento em atraso.", 48)
                        ConsisteDadosRegistro00 = False
                        If MskDtRecFGTS.Enabled Then Call supVoltaCampo(MskDtRecFGTS)
                        Exit Function
                    End If

                Else

                    '------------------------------------------------------------------------------
                    'A DATA DE RECOLHIMENTO DE FGTS TEM QUE SER POSTERIOR AO DIA 07 DO MES SEGUINTE
                    'AO DA COMPETÊNCIA DO RECOLHIMENTO
                    '------------------------------------------------------------------------------

                    locData = MskDtRecFGTS.FormattedText
                    ' The checks below compare the year and the month separately rather than whole
                    ' dates, so the day of the payment date plays no part here.
                    locData1 = "01/" & mskdtCompetencia.FormattedText

                    If Not VB6Methods.IsDate6(locData) Then
                        Call supSMsgBox("Data Recolhimento FGTS inválida.", 48)
                        ConsisteDadosRegistro00 = False
                        If MskDtRecFGTS.Enabled Then Call supVoltaCampo(MskDtRecFGTS)
                        Exit Function
                    ElseIf VB.Year(locData) < VB.Year(locData1) Then
                        Call supSMsgBox("Mes/ano da Data Recolhimento FGTS não pode ser menor ou igual ao Mes/Ano Competência!", 48)
                        ConsisteDadosRegistro00 = False
                        If MskDtRecFGTS.Enabled Then Call supVoltaCampo(MskDtRecFGTS)
                        Exit Function
                    ElseIf VB.Year(locData) = VB.Year(locData1) AndAlso VB.Month(locData) <= VB.Month(locData1) Then
                        Call supSMsgBox("Mes/ano da Data Recolhimento FGTS não pode ser menor ou igual ao Mes/Ano Competência!", 48)
                        ConsisteDadosRegistro00 = False
                        Call supVoltaCampo(MskDtRecFGTS)
                        Exit Function
                    ElseIf VB.Year(locData) = VB.Year(locData1) AndAlso VB.Month(locData) = VB.Month(locData1) Then

                        If VB.Day(locData) < 8 Then
                            Call supSMsgBox("Data do Recolhimento FGTS deve ser posterior ao dia 7 do Mes seguinte ao da competência!", 48)
                            ConsisteDadosRegistro00 = False
                            If MskDtRecFGTS.Enabled Then Call supVoltaCampo(MskDtRecFGTS)
                            Exit Function
                        Else
                            '------------------------------------------------------------------------------
                            ' A DATA DO RECOLHIMENTO DE FGTS TEM DE SER DIA UTIL
                            '------------------------------------------------------------------------------

                            glbSQL = "SELECT dtFeriado FROM Feriado WHERE dtFeriado = #" & VB6Methods.Format6(locData, "mm/dd/yyyy", 0, 0) & "#"
                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) = True Then
                                If Not glbSnapShot.EOF Then
                                    Call glbSnapShot.Close()
                                    Call supSMsgBox("Data do Recolhimento FGTS deve ser dia útil!", 48)
                                    ConsisteDadosRegistro00 = False
                                    If MskDtRecFGTS.Enabled Then Call supVoltaCampo(MskDtRecFGTS)
                                    Exit Function
                                Else
                                    Call glbSnapShot.Close()
                                End If
                            End If

                        End If

                    End If

                End If

        End Select

    End Function

#End Region

End Class
