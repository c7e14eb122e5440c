' Prints the rescission FGTS collection guide (GRRF) as a fixed 132-column text form, one row at a
' time. Each row is composed into the shared locLinhadetalhe buffer with supMontaLinha and then
' emitted with supImprimeLinha, so rows come out in call order. Field values come from class-level
' fields, from the snpRelatorio, SnpResponsavel and SnpInstalacaoFpas record sets, and from form
' controls, all of which must be filled before ImprimeRelatorio runs. Between the remuneration
' block (fields 25–29) and the amounts-to-pay block (fields 30–34), the method recalculates values
' 30 to 33 from 25 to 28. Those results stay in the class fields after it returns.
Imports SULibrary
Imports GP.Comum
Imports System.Math
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports GPeSocial

Partial Public Class clrEmissaoGRFC
    Inherits SUControlador

    ''' <summary>
    ''' Every supMontaLinha call passes width 132, "E" and 1, and each literal is laid out so its
    ''' "|" separators line up with the rows above and below. Changing one row's text width shifts
    ''' the printed grid, so column widths must be edited together.
    ''' </summary>
    Private Sub ImprimeRelatorio()

        ' Starts the shared buffer as 132 blanks before the first row is built into it.
        locLinhadetalhe = Space(132)
        ' Runs before the recalculation further down, so it adds whatever locVl30, locVl31 and
        ' locVl32 hold on entry, not this call's values. Example: locVl28 = 500 with 30–32 holding
        ' 100, 0 and 50 gives 650, which is then printed as field 28 and included in field 29. A
        ' zero or negative locVl28 is left unchanged.
        If locVl28 > 0 Then
            locVl28 += (locVl30 + locVl31 + locVl32)
        End If

        ' The first four rows form the header and the blank "for CAIXA use" box on the right.
        supMontaLinha(locLinhadetalhe, "CAIXA - GRRF - Guia de Recolhimento Rescisório do FGTS e da Contribuição Social                   |00 - Para uso da CAIXA          |", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "                                                                                                  |                                |", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "                                                                                                  |                                |", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "                                                                                                  |________________________________|", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "Dados do Empregador                                                                               |01 - Carimbo CIEF               |", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "                                                                                                  |                                |", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "02 - Razão social/nome                                                                         |  |                                |", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "                                                                                               |  |                                |", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        ' Pads the trimmed company name to 71 characters so the right-hand box borders stay
        ' aligned.
        supMontaLinha(locLinhadetalhe, "     " & Trim(locNmEmpresa) & String6(71 - Len6(Trim(locNmEmpresa)), " ") & "                   |  |                                |", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "_______________________________________________________________________________________________|  |                                |", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "03 - CNPJ/CEI               |04 - Pessoa Contato/DDD/Telefone                                  |  |                                |", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "                            |                                                                  |  |                                |", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        ' Builds the CNPJ/CEI column with the mask 00.000.000/0000-00. The contact column holds
        ' the responsible person's name padded to 45 characters, then "- (DDD)" and the phone in
        ' ####-####. The 16-character pad after it is reduced by the combined length of the
        ' formatted DDD and phone.
        supMontaLinha(locLinhadetalhe, "     " & Format6(locInscricao, "00\.000\.000/0000-00", 0, 0) & "     | " & Trim(SnpResponsavel("nmResponsavel").Value) & String6(45 - Len6(Trim(SnpResponsavel("nmResponsavel").Value)), " ") & "- (" & Format6(SnpResponsavel("NrDDDRespons").Value, "000", 0, 0) & ")" & Format6(SnpResponsavel("NrFoneRespons").Value, "####-####", 0, 0) & String6(16 - (Len6(Format6(SnpResponsavel("NrDDDRespons").Value, "000", 0, 0)) + Len6(Format6(SnpResponsavel("NrFoneRespons").Value, "####-####", 0, 0))), " ") & "|  |                                |", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")
        supMontaLinha(locLinhadetalhe, "________________________________________________________________________________________________  |                                |", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "05 - Endereço (Logradouro/nr/andar/apartamento)                                                |  |                                |", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")
        supMontaLinha(locLinhadetalhe, "                                                                                               |  |                                |", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        ' Pads the address to 90 characters so it fills up to the "|" that separates it from the
        ' CNPJ box area.
        supMontaLinha(locLinhadetalhe, "     " & Trim(LocEndereco) & String6(90 - Len6(Trim(LocEndereco)), " ") & "|  |                                |", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")
        supMontaLinha(locLinhadetalhe, "________________________________________________________________________________________________  __________________________________", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "06 - Bairro/distrito        |07 - Município                                       | 08 - UF    |  |09 - CEP                        |", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "                            |                                                     |            |  |                                |", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")
        ' Pads district to 28 and city to 53 characters to fit columns 06 and 07. The UF is placed
        ' between fixed blanks, and the CEP is formatted 00000-000.
        supMontaLinha(locLinhadetalhe, Trim(LocBairro) & String6(28 - Len6(Trim(LocBairro)), " ") & "|" & Trim(LocCidade) & String6(53 - Len6(Trim(LocCidade)), " ") & "|      " & Trim(locUF) & "    |  |     " & Format6(LocCep, "00000-000", 0, 0) & "                  |", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "____________________________________________________________________________________________________________________________________", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "10 - Tomador de Servico (CNPJ/CEI/CGC)      |11 - Tomador de Servico (razão social)                                                |", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "                                            |                                                                                      |", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "____________________________________________________________________________________________________________________________________", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "12 - FPAS  | 13 - SIMPLES   | 14 - CNAE             |                                                                               ", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "           |                |                       |                                                                               ", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        ' Prints the FPAS code as three digits, the SIMPLES option code, and the CNAE code with
        ' mask #####. The trailing pad is based on the trimmed length of locCdAtividade.
        supMontaLinha(locLinhadetalhe, "     " & Format6(SnpInstalacaoFpas("CdFpas").Value, "000", 0, 0) & "   |        " & locCdOptante & "       |     " & Format6(locCdAtividade, "#####", 0, 0) & String6(8 - Len6(Trim(locCdAtividade)), " ") & "          |", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "____________________________________________________|", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "Dados do Trabalhador", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        ' String6(110, "  ") supplies the filler that pushes the closing "|" out. Any excess
        ' beyond the 132-column width is passed to supMontaLinha along with the rest of the text.
        supMontaLinha(locLinhadetalhe, "15 - Nome Trabalhador" & String6(110, "  ") & "|", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "                     " & String6(110, "  ") & "|", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        ' Prints the worker's name padded to 104 characters. It is followed by the registration
        ' number (cdMatricula) and the two-digit contract sequence, as "Matricula: nnnnn-d/ss".
        supMontaLinha(locLinhadetalhe, "     " & Trim(snpRelatorio("nmPessoa").Value) & String6(104 - Len6(Trim(snpRelatorio("nmPessoa").Value)), " ") & "Matricula: " & Format6(snpRelatorio("cdMatricula").Value, "#####-0", 0, 0) & "/" & Format6(snpRelatorio("Sqcontrato").Value, "00", 0, 0) & String6(8 - Len6(Trim(Format6(snpRelatorio("cdMatricula").Value, "######-0", 0, 0))), " ") & "|", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "____________________________________________________________________________________________________________________________________", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "16-Nr.PIS/PASEP |17-Data admissão |18-Cat |19-Data movimentação Código |20-Aviso prévio |1-Trabalhado |21-Recolhim. dissídio/Acordo|", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")
        supMontaLinha(locLinhadetalhe, "                |                 |       |                            |                |2-Indenizado |Data Homologação/publicação |", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        ' Fills fields 16–21 on one row. The PIS is padded to 16, admission date is dd/mm/yyyy,
        ' and the category is padded to 4. The movement date is blanked when LocDtMovimentacao is
        ' null, followed by the movement code and notice type. The dissídio date is blanked when
        ' the masked field is empty.
        supMontaLinha(locLinhadetalhe, snpRelatorio("nrPis").Value & String6(16 - Len6(CStr(snpRelatorio("nrPis").Value)), " ") & "|   " & Format6(snpRelatorio("dtAdmissao").Value, "dd/mm/yyyy", 0, 0) & "    |   " & Format6(snpRelatorio("cdCategoriaTrabalhador").Value, "#0", 0, 0) & String6(4 - Len6(Trim(snpRelatorio("cdCategoriaTrabalhador").Value)), " ") & "|       " & If(IsNull(LocDtMovimentacao), "          ", Format6(LocDtMovimentacao, "dd/mm/yyyy", 0, 0)) & Space(7) & LocCdMovimentacao & "  |        " & LocTpAvisoPrevio & "       |     " & "        |         " & If(mskDtDissidio.FormattedText = "", "          ", mskDtDissidio.FormattedText) & "         |", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "_________________________________________________________________________________________             ______________________________", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "22 - Data nascimento | 23 - Carteira de Trabalho(nr/série)  | 24 - Data Opção     |                                                 ", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "                     |                                      |                     |                                                 ", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        ' Joins the work-card number, series and issuing state with "/" and pads to 31 characters,
        ' counting the two slashes. The FGTS option date is printed only when it is on or before
        ' 05/10/1988 and not null; otherwise ten blanks keep the column width. This matches the
        ' printed note that the field is required only for admissions before that date.
        supMontaLinha(locLinhadetalhe, "     " & Format6(snpRelatorio("DtNascimento").Value, "dd/mm/yyyy", 0, 0) & "      |       " & Trim(snpRelatorio("NrCarteiraProf").Value) & "/" & Trim(snpRelatorio("nrseriecarteiraprof").Value) & "/" & Trim(snpRelatorio("sgEstadoCarteira").Value) & String6(31 - (Len6(Trim(snpRelatorio("NrCarteiraProf").Value)) + Len6(Trim(snpRelatorio("nrseriecarteiraprof").Value)) + Len6(Trim(snpRelatorio("sgEstadoCarteira").Value)) + 2), " ") & "| " & If(CDate6(snpRelatorio("DtOpcaoFgts").Value) > CDate6("05/10/1988"), "          ", If(IsNull(snpRelatorio("DtOpcaoFgts").Value), "          ", Format6(snpRelatorio("DtOpcaoFgts").Value, "dd/mm/yyyy", 0, 0))) & "          | campo obrigatório para", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")
        supMontaLinha(locLinhadetalhe, "__________________________________________________________________________________| admissão anterior a 05/10/1988", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "Informação de remuneração/saldo fins rescisórios", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        ' Column headers here fix the widths used on the value row below: 25, 20, 25, 29 and 19
        ' characters.
        supMontaLinha(locLinhadetalhe, "25-Mês anterior à rescisão| 26-Mês de rescisão   |27-Aviso prévio Indenizado |28-Saldo para fins rescisórios |29-Somatório(25 a 28)|", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        ' Right-aligns each amount by prefixing spaces equal to its column width minus the
        ' formatted length. Example: 1234.5 formats as "1,234.50" (8 characters), getting 17
        ' spaces in the 25-wide column. Field 29 is computed here as locVl25 + locVl26 + locVl27 +
        ' locVl28, with locVl28 already adjusted at the top of the method.
        supMontaLinha(locLinhadetalhe, String6(25 - Len6(Format6(locVl25, "##,###,###,##0.00", 0, 0)), " ") & Format6(locVl25, "##,###,###,##0.00", 0, 0) & " | " & String6(20 - Len6(Format6(locVl26, "##,###,###,##0.00", 0, 0)), " ") & Format6(locVl26, "##,###,###,##0.00", 0, 0) & " | " & String6(25 - Len6(Format6(locVl27, "##,###,###,##0.00", 0, 0)), " ") & Format6(locVl27, "##,###,###,##0.00", 0, 0) & " | " & String6(29 - Len6(Format6(locVl28, "##,###,###,##0.00", 0, 0)), " ") & Format6(locVl28, "##,###,###,##0.00", 0, 0) & " | " & String6(19 - Len6(Format6(locVl25 + locVl26 + locVl27 + locVl28, "##,###,###,##0.00", 0, 0)), " ") & Format6(locVl25 + locVl26 + locVl27 + locVl28, "##,###,###,##0.00", 0, 0) & " |", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "____________________________________________________________________________________________________________________________________", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "____________________________________________________________________________________________________________________________________", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "Os valores lançados nos campos abaixo devem contemplar, além daqueles devidos ao trabalhador, a Contribuição Social de que         |", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "trata a Lei Complementar 110/2001, bem como todos os encargos legais por recolhimento em atraso, quando for o caso.                |", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "____________________________________________________________________________________________________________________________________", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "Valores a recolher", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "30-Mês anterior à rescisão| 31-Mês de rescisão   | 32-Aviso prévio Indenizado| 33-Multa rescisória           | 34-Total a recolher |", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        ' Only when the late-payment box is checked is field 30 rebuilt from field 25. If the box
        ' is unchecked, locVl30, locVl31 and locVl32 keep their prior values and are printed as
        ' they are.
        If chkEmAtraso.Value Then
            ' An FGTS index of zero or less means no correction, so the base value is copied
            ' unchanged.
            If locVlIndiceFGTS > 0 Then
                locVl30 = (locVl25) * locVlIndiceFGTS
            Else
                locVl30 = locVl25
            End If
            If locVl30 > 0 Then
                ' Optant codes 1 and 3 with categories 1, 3 or 5 add 6.25%. With categories 4 or 7
                ' the value is scaled to 31.25%. Example: base 1000 and index 1.1 give 1100, which
                ' becomes 1168.75 for category 1 or 343.75 for category 4. Other categories are
                ' left at the corrected value.
                If locCdOptante = 1 Or locCdOptante = 3 Then
                    If snpRelatorio("cdCategoriaTrabalhador").Value = 1 Or snpRelatorio("cdCategoriaTrabalhador").Value = 3 Or
                    snpRelatorio("cdCategoriaTrabalhador").Value = 5 Then
                        locVl30 *= (1 + (6.25) / 100)
                    ElseIf snpRelatorio("cdCategoriaTrabalhador").Value = 4 Or snpRelatorio("cdCategoriaTrabalhador").Value = 7 Then
                        locVl30 *= (0.25 + 0.0625)
                    End If
                ElseIf locCdOptante = 2 Or locCdOptante = 4 Then
                    If snpRelatorio("cdCategoriaTrabalhador").Value = 4 Or snpRelatorio("cdCategoriaTrabalhador").Value = 7 Then
                        locVl30 *= (1 / 4)
                    End If
                End If
            End If
        End If
        ' Same rules as field 30, applied to field 26 to produce field 31.
        If chkEmAtraso.Value Then
            If locVlIndiceFGTS > 0 Then
                locVl31 = locVl26 * locVlIndiceFGTS
            Else
                locVl31 = locVl26
            End If
            If locVl31 > 0 Then
                If locCdOptante = 1 Or locCdOptante = 3 Then
                    If snpRelatorio("cdCategoriaTrabalhador").Value = 1 Or snpRelatorio("cdCategoriaTrabalhador").Value = 3 Or
                    snpRelatorio("cdCategoriaTrabalhador").Value = 5 Then
                        locVl31 *= (1 + (6.25) / 100)
                    ElseIf snpRelatorio("cdCategoriaTrabalhador").Value = 4 Or snpRelatorio("cdCategoriaTrabalhador").Value = 7 Then
                        locVl31 *= (0.25 + 0.0625)
                    End If
                ElseIf locCdOptante = 2 Or locCdOptante = 4 Then
                    If snpRelatorio("cdCategoriaTrabalhador").Value = 4 Or snpRelatorio("cdCategoriaTrabalhador").Value = 7 Then
                        locVl31 *= (1 / 4)
                    End If
                End If
            End If
        End If
        ' Same rules again, applied to field 27 (indemnified notice) to produce field 32.
        If chkEmAtraso.Value Then
            If locVlIndiceFGTS > 0 Then
                locVl32 = locVl27 * locVlIndiceFGTS
            Else
                locVl32 = locVl27
            End If
            If locVl32 > 0 Then
                If locCdOptante = 1 Or locCdOptante = 3 Then
                    If snpRelatorio("cdCategoriaTrabalhador").Value = 1 Or snpRelatorio("cdCategoriaTrabalhador").Value = 3 Or
                    snpRelatorio("cdCategoriaTrabalhador").Value = 5 Then
                        locVl32 *= (1 + (6.25) / 100)
                    ElseIf snpRelatorio("cdCategoriaTrabalhador").Value = 4 Or snpRelatorio("cdCategoriaTrabalhador").Value = 7 Then
                        locVl32 *= (0.25 + 0.0625)
                    End If
                ElseIf locCdOptante = 2 Or locCdOptante = 4 Then
                    If snpRelatorio("cdCategoriaTrabalhador").Value = 4 Or snpRelatorio("cdCategoriaTrabalhador").Value = 7 Then
                        locVl32 *= (1 / 4)
                    End If
                End If
            End If
        End If
        ' The fine applies only to movement codes I1, I2, I4 and L, compared case-insensitively.
        ' Here it is added onto the current locVl33 rather than assigned, so a value left from
        ' before the call is kept and increased. Example: 30–32 summing 1000 with valorMultaFGTS
        ' 0.4 adds 400.
        If UCase(LocCdMovimentacao) = "I1" Or
       UCase(LocCdMovimentacao) = "I2" Or
       UCase(LocCdMovimentacao) = "I4" Or
       UCase(LocCdMovimentacao) = "L" Then
            locVl33 += (locVl30 + locVl31 + locVl32) * valorMultaFGTS
        End If
        ' For late payment with the same movement codes, this block overwrites the amount just
        ' added above. Field 33 becomes locVl28, corrected by the dismissal index when that index
        ' is positive, then multiplied by the fine index when that index is positive. Example:
        ' locVl28 2000, dismissal index 1.05 and fine index 0.4 give 2100 and then 840.
        If chkEmAtraso.Value AndAlso (UCase(LocCdMovimentacao) = "I1" Or
                            UCase(LocCdMovimentacao) = "I2" Or
                            UCase(LocCdMovimentacao) = "I4" Or
                            UCase(LocCdMovimentacao) = "L") Then

            If locVlIndiceDesligamento > 0 Then
                locVl33 = locVl28 * locVlIndiceDesligamento
            Else
                locVl33 = locVl28
            End If


            If locVlIndiceMulta > 0 Then
                locVl33 *= locVlIndiceMulta
            End If
        End If

        ' Each amount passes through funFormataValor(value, 2) before the same right-aligned
        ' formatting as the remuneration row. Field 34 is the sum of 30 to 33, computed inside the
        ' formatting call and not stored in a field.
        supMontaLinha(locLinhadetalhe, String6(25 - Len6(Format6(funFormataValor(locVl30, 2), "##,###,###,##0.00", 0, 0)), " ") & Format6(funFormataValor(locVl30, 2), "##,###,###,##0.00", 0, 0) & " | " & String6(20 - Len6(Format6(funFormataValor(locVl31, 2), "##,###,###,##0.00", 0, 0)), " ") & Format6(funFormataValor(locVl31, 2), "##,###,###,##0.00", 0, 0) & " | " & String6(25 - Len6(Format6(funFormataValor(locVl32, 2), "##,###,###,##0.00", 0, 0)), " ") & Format6(funFormataValor(locVl32, 2), "##,###,###,##0.00", 0, 0) & " | " & String6(29 - Len6(Format6(funFormataValor(locVl33, 2), "##,###,###,##0.00", 0, 0)), " ") & Format6(funFormataValor(locVl33, 2), "##,###,###,##0.00", 0, 0) & " | " & String6(19 - Len6(Format6(funFormataValor(locVl30 + locVl31 + locVl32 + locVl33, 2), "##,###,###,##0.00", 0, 0)), " ") & Format6(funFormataValor(locVl30 + locVl31 + locVl32 + locVl33, 2), "##,###,###,##0.00", 0, 0) & " |", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")
        supMontaLinha(locLinhadetalhe, "____________________________________________________________________________________________________________________________________", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        ' The pad subtracts the city length plus 4, which covers "-", the two-letter UF and ";".
        ' This keeps the emission date from mskdtEmissao at a fixed offset before the
        ' mechanical-authentication column.
        supMontaLinha(locLinhadetalhe, Trim(LocCidade) & "-" & Trim(locUF) & ";" & String6(44 - (Len6(Trim(LocCidade)) + 4), " ") & Format6(mskdtEmissao.FormattedText, "dd/mm/yyyy", 0, 0) & "                      | Autenticação mecânica", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "______________________________________________                              |", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "Local e Data                                                                |", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        ' The last rows draw the signature line and its label; the method ends without resetting
        ' the buffer or the computed amounts.
        supMontaLinha(locLinhadetalhe, "______________________________________________", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

        supMontaLinha(locLinhadetalhe, "Assinatura", 132, "E", 1)
        supImprimeLinha(locLinhadetalhe, "")

    End Sub


End Class
