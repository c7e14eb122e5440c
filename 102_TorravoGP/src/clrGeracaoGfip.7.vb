' Builds the zero-padded 15-digit amount fields of a record-30 line, choosing the amount by field
' number (16, 17, 20 or 21) from the current snpFuncionario row, class-level payroll totals and
' form controls such as the 13th-competence checkbox, the competence mask, the collection code and
' the SEFIP type option. Several branches write back into shared totals, such as the deducted
' amounts, the FGTS 13th base and the absence remuneration, so those values stay changed for later
' calls and other code. Any other field number returns an empty string. A runtime error jumps to
' the end label and returns whatever text had been built.
Option Strict Off
Option Explicit On

Imports GARMETIX.Framework.Model.Integration
Imports SULibrary
Imports VBLibrary

Imports GarmeTix.Dominio.Comum
Imports GARMETIX.eSocial.Model.TES.Enumerators
Imports GARMETIX.eSocial.Model

Partial Public Class clrGeracaoGfip
    Inherits SUControlador

    ''' <summary>
    ''' Each amount is turned into cents by multiplying by 100, truncated with Fix and formatted to
    ''' 15 digits; for example 1234.567 becomes 123456.7, then 123456, then "000000000123456".
    ''' </summary>
    Private Function funVlCampoRegistro30(parnrCampo As Byte) As String
        On Error GoTo trata

        Dim locCompetencia13 As String

        ' Case 17 treats the empty string as "not decided yet", so this reset must come before the
        ' Select.
        funVlCampoRegistro30 = ""

        ' The 13th-salary payment date is looked up by matricula and contract on every call, even
        ' for fields that do not use it; the branches check it with IsDate6 before converting it.
        locCompetencia13 = BuscaDataPagto13(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value)

        Select Case parnrCampo
            Case 16 ' Valor da Base de Cálculo
                ' In a 13th-salary competence the monthly base field is always reported as zeros.
                If chkCompetencia13.Value <> 0 Then
                    funVlCampoRegistro30 = New String("0", 15)
                Else
                    Select Case snpFuncionario("cdCategoriaTrabalhador").Value
                        ' For this category group the FGTS base is normal, but with maternity
                        ' leave or a generated benefit and a positive employer INSS amount the
                        ' INSS base is used instead.
                        Case 1, 2, 3, 4, 5, 6, 7, 14, 16, 17, 18, 22, 23, 24, 25
                            If (locAfastMaternidade Or locinGerouBeneficio) And locVlINSSEmpresaFolha > 0 Then
                                funVlCampoRegistro30 = Format6(Fix(locVlBaseINSSFolha * 100), "000000000000000")
                            Else
                                funVlCampoRegistro30 = Format6(Fix(locVlBaseFGTSFolha * 100), "000000000000000")
                            End If
                        ' For this group the INSS base is normal, and under maternity or benefit
                        ' with positive employer INSS the employer INSS amount replaces it.
                        Case 11, 12, 13, 15, 19, 20, 21
                            If (locAfastMaternidade Or locinGerouBeneficio) And locVlINSSEmpresaFolha > 0 Then
                                funVlCampoRegistro30 = Format6(Fix(locVlINSSEmpresaFolha * 100), "000000000000000")
                            Else
                                funVlCampoRegistro30 = Format6(Fix(locVlBaseINSSFolha * 100), "000000000000000")
                            End If
                        Case Else
                            funVlCampoRegistro30 = String6(15, "0")
                    End Select
                    ' For council members the 13th amount is added in cents to the already
                    ' formatted field; CDec reads the padded string back as cents, e.g.
                    ' "000000000050000" plus 120.50 gives 50000 + 12050 = 62050,
                    ' "000000000062050".
                    If snpFuncionario("IndConselheiroCI").Value = 1 Then
                        funVlCampoRegistro30 = Format6(Fix(locVlDecimoConselheiroCI * 100) + CDec(funVlCampoRegistro30), "000000000000000")
                    End If
                End If
            Case 17 ' Valor Base de Cálculo FGTS 13 Salário
                ' From here to the end of this call a failing statement is skipped instead of
                ' jumping to trata, because this handler replaces the one set at the top.
                On Error Resume Next
                ' A termination in the same year as the 13th payment but in a different month,
                ' outside a 13th competence, forces zeros; e.g. termination in March with the 13th
                ' paid in December.
                If IsDate6(snpFuncionario("dtRescisao").Value) = True And IsDate6(locCompetencia13) = True And chkCompetencia13.Value = 0 Then
                    If Year(CDate(locCompetencia13)) = Year(CDate(snpFuncionario("dtRescisao").Value)) Then
                        If Format6(snpFuncionario("dtRescisao").Value, "yyyy/mm") <> Format6(locCompetencia13, "yyyy/mm") Then
                            funVlCampoRegistro30 = String6(15, "0")
                        End If
                    End If
                End If
                ' Runs only when the termination check above left the result empty.
                If funVlCampoRegistro30 = "" Then
                    If chkCompetencia13.Value <> 0 Then
                        funVlCampoRegistro30 = String6(15, "0")
                    Else
                        Select Case snpFuncionario("cdCategoriaTrabalhador").Value
                            Case 1, 2, 3, 4, 5, 6, 7, 11, 12, 19, 20, 21
                                ' A negative FGTS 13th base is clamped to zero in the shared field
                                ' itself, not just in this output.
                                If locVlBaseFgtsDecimo < 0 Then
                                    locVlBaseFgtsDecimo = 0
                                End If
                                ' When the 13th date is valid, a termination date exists and the
                                ' base is still zero, the base is loaded from
                                ' funRetornaBaseFGTS13Salario and kept in the shared field for
                                ' later calls; both inner branches format the same way.
                                If IsDate6(locCompetencia13) = True And IsNull(snpFuncionario("dtRescisao").Value) = False Then
                                    If locVlBaseFgtsDecimo = 0 Then
                                        locVlBaseFgtsDecimo = funRetornaBaseFGTS13Salario()
                                        funVlCampoRegistro30 = Format6(Fix(locVlBaseFgtsDecimo * 100), "000000000000000")
                                    Else
                                        funVlCampoRegistro30 = Format6(Fix(locVlBaseFgtsDecimo * 100), "000000000000000")
                                    End If
                                Else
                                    funVlCampoRegistro30 = Format6(Fix(locVlBaseFgtsDecimo * 100), "000000000000000")
                                End If
                            Case Else
                                funVlCampoRegistro30 = String6(15, "0")
                        End Select
                    End If
                End If
            ' Field 20 first decides which deducted amounts to zero out, writing to the shared
            ' fields, and then formats them according to the SEFIP type.
            Case 20 ' Valor Descontado Segurado ou Contrubuicao Social
                ' With maternity leave in a 13th competence the monthly deduction is dropped.
                If locAfastMaternidade And chkCompetencia13.Value = 1 Then
                    locVlrDescontado20 = 0
                End If
                Select Case snpFuncionario("cdAgenteNocivo").Value
                    Case 5, 6, 7, 8
                    Case Else
                        Dim locCdAgeNoc As String = ""

                        locCdAgeNoc = funRecuperaAgenteNocivo(snpFuncionario("cdAgenteNocivo").Value, locAfastMaternidade, locinGerouBeneficio)

                        If Not (locCdAgeNoc = "05" Or locCdAgeNoc = "06" Or locCdAgeNoc = "07" Or locCdAgeNoc = "08") Then
                            ' Without the locAfastMaternidade3108 flag, both deductions are
                            ' cleared when a maternity case ends by termination in the competence
                            ' month, when there is neither maternity nor benefit, or in a 13th
                            ' competence without maternity; with the flag they are cleared only in
                            ' a 13th competence.
                            If locAfastMaternidade3108 <> True Then
                                If (locAfastMaternidade And IsDate6(snpFuncionario("dtRescisao").Value)) Then
                                    ' The competence mask text is padded with "00/0000" and
                                    ' reformatted as "mm/yyyy" so it compares as the same month
                                    ' and year text as the termination date.
                                    If Format6(snpFuncionario("dtRescisao").Value, "mm/yyyy") = Format6(Format6(mskdtCompetencia.Text, "00/0000"), "mm/yyyy") Then
                                        locVlrDescontado20 = 0
                                        locVlrDescontado2013o = 0
                                    End If
                                ElseIf Not locAfastMaternidade And Not locinGerouBeneficio Then
                                    locVlrDescontado20 = 0
                                    locVlrDescontado2013o = 0
                                ElseIf chkCompetencia13.Value And Not locAfastMaternidade Then
                                    locVlrDescontado20 = 0
                                    locVlrDescontado2013o = 0
                                End If
                            Else
                                If chkCompetencia13.Value <> 0 Then
                                    locVlrDescontado20 = 0
                                    locVlrDescontado2013o = 0
                                End If
                            End If
                        End If
                End Select
                ' Termination-based rules below affect only the 13th-salary deduction.
                If IsDate6(snpFuncionario("dtRescisao").Value) Then
                    ' When the competence is the month after termination outside a 13th
                    ' competence, the 13th deduction survives only for calculation type 2 or lower
                    ' paid in the competence month, with termination before the competence and
                    ' agent code 5.
                    If Format6(DateAdd6("m", 1, snpFuncionario("dtRescisao").Value), "mm/yyyy") = Format6(Format6(mskdtCompetencia.Text, "00/0000"), "mm/yyyy") And chkCompetencia13.Value = 0 Then
                        If (snpFuncionario("tpCalculo").Value <= 2 And Format6(snpFuncionario("DtPagamento").Value, "mm/yyyy") = Format6(Format6(mskdtCompetencia.Text, "00/0000"), "mm/yyyy")) And (Format6(snpFuncionario("dtRescisao").Value, "mm/yyyy") < Format6(Format6(mskdtCompetencia.Text, "00/0000"), "mm/yyyy")) And snpFuncionario("cdAgenteNocivo").Value = 5 Then

                        Else
                            locVlrDescontado2013o = 0
                        End If
                    ElseIf CDate6(snpFuncionario("dtRescisao").Value) > CDate6(VB6Support.DateToDouble6(DateAdd6("m", 1, locDtCompetencia)) - 1) And chkCompetencia13.Value = 0 Then
                        locVlrDescontado2013o = 0
                    End If
                    If chkCompetencia13.Value = 0 Then
                        If IsDate(locCompetencia13) Then
                            ' A 13th paid in an earlier month of the termination year clears the
                            ' deduction; otherwise a 13th paid in the same month as the
                            ' termination payment clears it when the termination payment is on or
                            ' after the 13th date.
                            If Year(CDate(locCompetencia13)) = Year(CDate(snpFuncionario("dtRescisao").Value)) And Format6(locCompetencia13, "yyyy/mm") < Format6(snpFuncionario("dtRescisao").Value, "yyyy/mm") Then
                                locVlrDescontado2013o = 0
                            ElseIf Month(CDate(locCompetencia13)) = Month(CDate(snpFuncionario("dtPagamentoResc").Value)) Then
                                If CDate6(snpFuncionario("dtPagamentoResc").Value) >= CDate6(locCompetencia13) Then
                                    locVlrDescontado2013o = 0
                                End If
                            End If
                        End If
                    End If
                End If
                ' In this SEFIP type, agent code 5 or above in a 13th competence reports only the
                ' 13th deduction; a monthly deduction above a positive ceiling with no 13th part
                ' is capped, e.g. 900 against a ceiling of 800 gives "000000000080000"; otherwise
                ' both parts are summed.
                If optTipoSEFIP0.Value = True Then
                    If snpFuncionario("cdAgenteNocivo").Value >= 5 And chkCompetencia13.Value = 1 Then
                        funVlCampoRegistro30 = Format6(Fix(locVlrDescontado2013o * 100), "000000000000000")
                    ElseIf locVlrDescontado20 > locValorTetoINSS_1209 And locValorTetoINSS_1209 > 0 And locVlrDescontado2013o = 0 Then
                        funVlCampoRegistro30 = Format6(Fix(locValorTetoINSS_1209 * 100), "000000000000000")
                    Else
                        funVlCampoRegistro30 = Format6(Fix((locVlrDescontado20 + locVlrDescontado2013o) * 100), "000000000000000")
                    End If

                    ' A negative total is reported as zeros.
                    If CDbl(funVlCampoRegistro30) < 0 Then
                        funVlCampoRegistro30 = Format6(0, "000000000000000")
                    End If
                Else
                    ' In the other SEFIP type the field carries a value only when the recovered
                    ' agent code is numerically 5 or more, and then also adds the previous
                    ' deducted amount.
                    If Val(funRecuperaAgenteNocivo(snpFuncionario("cdAgenteNocivo").Value, locAfastMaternidade, locinGerouBeneficio)) >= 5 Then
                        If (chkCompetencia13.Value) = 1 Then
                            funVlCampoRegistro30 = Format6(Fix((locVlrDescontado2013o + locVlrDescontado20Anterior) * 100), "000000000000000")
                        Else
                            funVlCampoRegistro30 = Format6(Fix((locVlrDescontado20 + locVlrDescontado2013o + locVlrDescontado20Anterior) * 100), "000000000000000")
                        End If
                    Else
                        funVlCampoRegistro30 = Format6(0, "000000000000000")
                    End If
                End If
            ' Field 21 computes the absence remuneration into the shared locVlRemuneracaoAfastado
            ' and then formats it.
            Case 21
                Dim locTpMovReceita As String

                ' VerificaAfastamentos is called only when no movement code is set; the code is
                ' tested again right after.
                If Trim(LocCdMovimentacao) = "" Then
                    VerificaAfastamentos()
                End If

                locTpMovReceita = ""

                ' With still no movement code and a valid termination date, the termination
                ' movement type is read; a non-empty result zeroes the remuneration in the benefit
                ' branch below.
                If Trim(LocCdMovimentacao) = "" And IsDate(snpFuncionario("dtRescisao").Value) Then
                    locTpMovReceita = funLeituraTipoMovimentoRescisao(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value)
                End If

                If optTipoSEFIP0.Value = True Then
                    If locAfastMaternidade Or locinGerouBeneficio Then

                        ' For maternity or benefit with an O3/P3 absence found, the remuneration
                        ' is zero unless the absence read from snpAfastamentosO3P3 starts or ends
                        ' in the competence month, in which case the employer INSS amount is used.
                        If Me.VerificarAfastamentoFuncionarioO3P3(CStr(snpFuncionario("cdMatricula").Value), CInt(snpFuncionario("sqContrato").Value), CDate(locDtCompetencia), True, "") Then

                            locVlRemuneracaoAfastado = 0

                            If Format6(snpAfastamentosO3P3("DtInicioAfastamento").Value, "mm/yyyy") = Format6(Format6(mskdtCompetencia.Text, "00/0000"), "mm/yyyy") Or Format6(snpAfastamentosO3P3("DtFimAfastamento").Value, "mm/yyyy") = Format6(Format6(mskdtCompetencia.Text, "00/0000"), "mm/yyyy") Then
                                locVlRemuneracaoAfastado = locVlINSSEmpresaFolha
                            End If
                        Else
                            If (Trim(LocCdMovimentacao) = "P1" Or Trim(LocCdMovimentacao) = "O1") And Me.VerificarAfastamentoFuncionarioO3P3(CStr(snpFuncionario("cdMatricula").Value), CInt(snpFuncionario("sqContrato").Value), CDate(locDtCompetencia), True, "") Then
                                locVlRemuneracaoAfastado = 0
                            Else
                                If locTpMovReceita <> "" Then
                                    locVlRemuneracaoAfastado = 0
                                Else
                                    locVlRemuneracaoAfastado = locVlINSSEmpresaFolha
                                End If
                            End If
                        End If
                    Else
                        'TROCADO PARA ABAIXO TENDO EM VISTA QUE AFASTAMENTO (EXCETO O3 E P3) SERÁ DECLARADO A BASE À DIREITA
                        If (Trim(LocCdMovimentacao) = "P1" Or Trim(LocCdMovimentacao) = "O1") Then
                            If Me.VerificarAfastamentoFuncionarioO3P3(CStr(snpFuncionario("cdMatricula").Value), CInt(snpFuncionario("sqContrato").Value), CDate(locDtCompetencia), True, "") Then

                                locVlRemuneracaoAfastado = 0

                                If Format6(snpAfastamentosO3P3("DtInicioAfastamento").Value, "mm/yyyy") = Format6(Format6(mskdtCompetencia.Text, "00/0000"), "mm/yyyy") Or Format6(snpAfastamentosO3P3("DtFimAfastamento").Value, "mm/yyyy") = Format6(Format6(mskdtCompetencia.Text, "00/0000"), "mm/yyyy") Then
                                    locVlRemuneracaoAfastado = locVlINSSEmpresaFolha
                                End If
                            Else
                                locVlRemuneracaoAfastado = 0
                            End If
                        Else
                            locVlRemuneracaoAfastado = locVlBaseINSSFolha
                        End If

                        ' Only these categories keep a value; any other category is reported as
                        ' zero.
                        Select Case snpFuncionario("cdCategoriaTrabalhador").Value
                            Case 1, 4, 6, 7, 11, 12, 19, 20, 21
                            Case Else
                                locVlRemuneracaoAfastado = 0
                        End Select

                        ' These movement codes add the INSS 13th base; for others, outside a 13th
                        ' competence a non-maternity case with no O3/P3 absence is zeroed, and in
                        ' a 13th competence a maternity case with no absence and no benefit is
                        ' zeroed.
                        Select Case UCase(LocCdMovimentacao)
                            Case "O1", "O2", "R", "Z2", "Z3", "Z4", "O3", "P3"
                                locVlRemuneracaoAfastado = locVlRemuneracaoAfastado + locVlBaseInssDecimo
                            Case Else
                                If chkCompetencia13.Value = 0 Then
                                    If Not locAfastMaternidade Then
                                        If Not Me.VerificarAfastamentoFuncionarioO3P3(CStr(snpFuncionario("cdMatricula").Value), CInt(snpFuncionario("sqContrato").Value), CDate(locDtCompetencia), True, "") Then
                                            locVlRemuneracaoAfastado = 0
                                        End If
                                    End If
                                Else
                                    If (locAfastMaternidade Or locinGerouBeneficio) Then
                                        If Not Me.VerificarAfastamentoFuncionarioO3P3(CStr(snpFuncionario("cdMatricula").Value), CInt(snpFuncionario("sqContrato").Value), CDate(locDtCompetencia), False, "") And locinGerouBeneficio = False Then
                                            locVlRemuneracaoAfastado = 0
                                        End If
                                    End If
                                End If
                        End Select

                        ' Competences before the cutoff date tested here always report zero.
                        If (CDate6("01/" & mskdtCompetencia.FormattedText)) < CDate6("01/10/1998") Then
                            locVlRemuneracaoAfastado = 0
                        End If

                        ' These collection codes always report zero remuneration.
                        Select Case Val(MskCdRecolhimento.Text)
                            Case 145, 307, 317, 327, 337, 345, 640, 660
                                locVlRemuneracaoAfastado = 0
                        End Select

                        ' In a 13th competence without maternity the result is zero, whatever was
                        ' added above.
                        If chkCompetencia13.Value And Not locAfastMaternidade Then
                            locVlRemuneracaoAfastado = 0
                        End If
                    End If
                Else
                    ' The semicolon-wrapped InStr matches whole movement codes only,
                    ' case-insensitively. When neither condition holds and there is no maternity
                    ' or benefit, the shared field keeps the value it already held.
                    If (UCase(snpFuncionario("tpFGTS").Value) <> "N" And Len6(Trim(glfRegistro30CompetenciaAnterior)) > 0) Or InStr(1, ";O1;O2;R;Z2;Z3;Z4;", ";" & LocCdMovimentacao & ";", CompareMethod.Text) > 0 Then
                        If (locAfastMaternidade Or locinGerouBeneficio) Then
                            locVlRemuneracaoAfastado = locVlINSSEmpresaFolha
                        Else
                            locVlRemuneracaoAfastado = locVlBaseINSSFolha
                        End If
                    Else
                        If (locAfastMaternidade Or locinGerouBeneficio) Then
                            locVlRemuneracaoAfastado = locVlINSSEmpresaFolha
                        End If
                    End If
                    If (CDate6("01/" & mskdtCompetencia.FormattedText)) < CDate6("01/10/1998") Then
                        locVlRemuneracaoAfastado = 0
                    End If
                    ' InLng checks the same collection-code list as the Select Case in the other
                    ' SEFIP branch.
                    If InLng(MskCdRecolhimento.Text, "145,307,317,327,337,345,640,660") Then
                        locVlRemuneracaoAfastado = 0
                    End If
                End If
                ' A negative remuneration is not clamped here, unlike field 20.
                funVlCampoRegistro30 = Format6(Fix(locVlRemuneracaoAfastado * 100), "000000000000000")
        End Select

' Errors land here, so the function returns whatever text had been assigned before the failure,
' possibly an empty string.
trata:

    End Function


End Class
