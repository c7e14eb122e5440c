' Prints section 15 of a fixed-width report, 132 columns wide: a title band, a column header for
' exposure periods, then two text rows and a questionnaire block with five stored answers for each
' exposure record. Every output line goes through the same steps: the shared fields locLinha and
' locsalto2 are set, AdicionaNaMatrizEmissao records the line, and supImprimeLinha prints it.
' AdicionaNaMatrizEmissao takes no arguments, so both fields must be set before each call.
' locContlin rises once per counted line, and a line sent with "<CR>" is counted together with the
' line after it. Rows come from a join of PppLtcat and PppEPIQuestionario read through snpwk2,
' which is closed even if the loop fails.
Imports SULibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrEmite
    Inherits SUControlador

    ''' <summary>
    ''' Relies on snpProcesso being positioned on the current employee and on
    ''' dadosSelecaoFuncionario.dtAte being set. Any exception goes to supTrataErro, and because a
    ''' VB Catch fills the Err object from the exception, Err() reports that exception.
    ''' </summary>
    Private Sub ImprimeQuadro15_Exposicao()
        Try
            '| 15 | EXPOSICAO A FATORES DE RISCO ECT.... |
            '|     |
            locDados = "| REGISTROS AMBIENTAIS " & Space$(108) & "|"
            locLinha = locDados
            locsalto2 = "<CR>"
            AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)
            locLinha = locDados
            locsalto2 = ""
            AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)
            locContlin += 1
            ' This blank line is 132 columns wide (6 + 125 + 1) and is sent with "<CR>", so it
            ' pairs with the underscore rule after it as one counted line.
            locLinha = "      " & String6(125, " ") & " "
            locsalto2 = "<CR>"
            AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)
            locLinha = "|" & String6(130, "_") & "|"
            locsalto2 = ""
            AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)
            locContlin += 1
            ' ReDim without Preserve discards the old entries, so both arrays start empty with
            ' indexes 0 to 21. Index 0 is never used, 1 to 5 hold the column header, and 6 to 21
            ' are refilled for each record in the loop.
            ReDim locCabecalho(0)
            ReDim locCabecalho(21)
            ReDim locsalto(0)
            ReDim locsalto(21)
            '| 15 | EXPOSIÇÃO A FATORES DE RISCO
            '|____________________________________________________________________________________________________________________________________|
            '|    |     |                       |                      |     |                          |       |                            |
            '| 15.1- Período | 15.2- | 15.3- Fator de Risco | 15.4- Intens./Conc. | 15.5- Técnica Utilizada | 15.6- EPC Eficaz (S/N) | 15.7- EPI Eficaz (S/N) | 15.8- CA EPI |
            '| AAAA a AAAA |       |                      |                     |                         |       |                            |
            locCabecalho(1) = "| 15 | EXPOSIÇÃO A FATORES DE RISCO                                                                                                |"
            locCabecalho(2) = "|" & String6(130, "_") & "|"
            locsalto(1) = "<CR>"
            locsalto(2) = ""
            locCabecalho(3) = "| 15.1- Período | 15.2- | 15.3- Fator de Risco | 15.4-           | 15.5- Técnica Utilizada  | 15.6- EPC    | 15.7- EPI    | 15.8-  |"
            locCabecalho(4) = "|               | Tipo  |                      | Intens./Conc.   |                          | Eficaz (S/N) | Eficaz (S/N) | CA EPI |"
            ' This underscore row closes the header and is sent again after each record's second
            ' row as that record's underline.
            locCabecalho(5) = " _______________ _______ ______________________ _________________ __________________________ ______________ ______________ ________ "
            locsalto(3) = ""
            locsalto(4) = "<CR>"
            locsalto(5) = ""
            ' With fewer than 5 lines left on the page, the page is advanced and the five header
            ' lines are not printed here; control jumps straight to the query.
            If glbLinhasRestantes < 5 Then SaltaPagina() : GoTo pulaEXP
            '' Imprimir Cabeçalho
            locLinha = locCabecalho(1)
            locsalto2 = locsalto(1)
            AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)
            locLinha = locCabecalho(2)
            locsalto2 = locsalto(2)
            AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)
            locContlin += 1
            locLinha = locCabecalho(3)
            locsalto2 = locsalto(3)
            AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)
            locContlin += 1
            locLinha = locCabecalho(4)
            locsalto2 = locsalto(4)
            AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)
            locLinha = locCabecalho(5)
            locsalto2 = locsalto(5)
            AdicionaNaMatrizEmissao()
            supImprimeLinha(locLinha, locsalto2)
            locContlin += 1
' The query pairs each PppLtcat period with its questionnaire row on cdMatricula, sqContrato and
' nrSequencia, for the employee and contract in snpProcesso, keeping periods that start no later
' than dtAte. The date goes into the SQL as mm/dd/yyyy, while rows show dd/mm/yyyy. Not is applied
' to the call's result before the comparison with 0, so the block runs only when
' supCreateRecordset returns -1 (True). Any other result skips the rows, the closing rule and the
' blank line.
pulaEXP:
            '' Buscar Dados de Exposição ( Só HX = Agentes de Exposição) - 02-Insalubria,
            If (Not supCreateRecordset(String.Format("SELECT DISTINCT * " & vbNewLine &
                    "                FROM PppLtcat, PppEPIQuestionario" & vbNewLine &
                    "                WHERE PppLtcat.cdMatricula = {0}" & vbNewLine &
                    "                    AND PppLtcat.sqContrato = {1}" & vbNewLine &
                    "                    AND DtInicio <= '{2}'" & vbNewLine &
                    "                    AND PppLtcat.cdMatricula = PppEPIQuestionario.cdMatricula" & vbNewLine &
                    "                    AND PppLtcat.sqContrato = PppEPIQuestionario.sqContrato" & vbNewLine &
                    "                    AND PppLtcat.nrSequencia = PppEPIQuestionario.nrSequencia" & vbNewLine &
                    "                ORDER BY DtInicio",
                    snpProcesso("cdMatricula").Value, snpProcesso("sqContrato").Value, Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0)) _
                , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpwk2)) = 0 Then
                ' These shared fields serve as scratch space: locParte holds the EPI flag, and
                ' locDados holds first the EPC flag and then the text of the second row.
                locDados = ""
                locParte = ""
                locParte1 = ""
                locParte2 = ""
                locContador = 0
                Try
                    ' With no rows, one empty bordered row is printed with "<CR>", so it pairs
                    ' with the closing rule after the loop as one counted line.
                    If snpwk2.EOF Then
                        locLinha = "|               |       |                      |                 |                          |              |              |        |"
                        locsalto2 = "<CR>"
                        AdicionaNaMatrizEmissao()
                        supImprimeLinha(locLinha, locsalto2)
                    End If
                    While Not (snpwk2.EOF)
                        ' The remaining-lines check runs once per record, before its first row is
                        ' built.
                        If glbLinhasRestantes < 3 Then SaltaPagina()
                        ' A flag equal to -1 (the VB True value) prints "S"; any other value,
                        ' including 0, prints "N".
                        locParte = If(snpwk2("InProtecaoEPI").Value = -1, "S", "N")
                        locDados = If(snpwk2("InProtecaoEPC").Value = -1, "S", "N")
                        '' "Tipo Exposição 1-Fisica,2-Quimica,3-Biologica,4-Ergonomica,5-Mecanica,6-NA
                        If snpwk2("cdTipoExposicao").Value = 1 Then
                            ' Type codes 1 to 6 map to a two-character value; any other code
                            ' leaves two spaces so the column width stays fixed.
                            locParte1 = "F "
                        ElseIf snpwk2("cdTipoExposicao").Value = 2 Then
                            locParte1 = "Q "
                        ElseIf snpwk2("cdTipoExposicao").Value = 3 Then
                            locParte1 = "B "
                        ElseIf snpwk2("cdTipoExposicao").Value = 4 Then
                            locParte1 = "E "
                        ElseIf snpwk2("cdTipoExposicao").Value = 5 Then
                            locParte1 = "M "
                        ElseIf snpwk2("cdTipoExposicao").Value = 6 Then
                            locParte1 = "NA"
                        Else
                            locParte1 = "  "
                        End If
                        ' The first row holds the start date, the type, and each text field cut
                        ' and padded to its column. For example, a 30-character dsAgente shows
                        ' characters 1 to 20 here and 21 to 30 plus 10 spaces on the next row. An
                        ' intensity or technique that is empty after Trim prints a centred NA of
                        ' the same width (15 or 24). A positive nrCertificado is zero-padded to
                        ' five digits, so 123 gives "00123 "; otherwise "  NA  " fills the
                        ' six-character column.
                        locLinha = "| " & Format6(snpwk2("dtInicio").Value, "dd/mm/yyyy", 0, 0) & "  a |   " & locParte1 & "  | " &
                            Mid$(snpwk2("dsAgente").Value, 1, 20) &
                            String6(20 - Len6(Mid$(snpwk2("dsAgente").Value, 1, 20)), " ") & " | " &
                            If(Trim(snpwk2("DsIntensidade").Value) <> "", (Mid$(snpwk2("DsIntensidade").Value, 1, 15)) &
                            String6(15 - Len6(Mid$(snpwk2("DsIntensidade").Value, 1, 15)), " "), "      NA       ") & " | " &
                            If(Trim(snpwk2("dsTecnica").Value) <> "", (Mid$(snpwk2("dsTecnica").Value, 1, 24)) &
                            String6(24 - Len6(Mid$(snpwk2("dsTecnica").Value, 1, 24)), " "), Space(11) & "NA" & Space(11)) & " |      " & locDados & "       |      " & locParte & "       | " &
                            If(snpwk2("nrCertificado").Value > 0, Format6(Format6(snpwk2("nrCertificado").Value, "00000", 0, 0), "@@@@@", 0, 0) & " ", "  NA  ") & " |"
                        locsalto2 = ""
                        AdicionaNaMatrizEmissao()
                        supImprimeLinha(locLinha, locsalto2)
                        locContlin += 1
                        ' The second row puts the end date under the start date, leaves the type
                        ' column empty, and carries the continuation of dsAgente and dsTecnica.
                        ' Intensity and the S/N and CA columns stay blank, and any text past 40
                        ' characters of dsAgente or 48 of dsTecnica is not printed.
                        locDados = "| " & Format6(snpwk2("dtFim").Value, "dd/mm/yyyy", 0, 0) & "    |       | "
                        ' Length is tested after Trim but Mid reads the untrimmed value, so
                        ' trailing spaces alone never start a continuation.
                        If Len6(Trim(snpwk2("dsAgente").Value)) > 20 Then
                            locDados += Mid$(snpwk2("dsAgente").Value, 21, 20) &
                            String6(20 - Len6(Mid$(snpwk2("dsAgente").Value, 21, 20)), " ") & " | "
                        Else
                            locDados += Space(20) & " | "
                        End If
                        locDados += "                | "
                        If Len6(Trim(snpwk2("dsTecnica").Value)) > 24 Then
                            locDados += Mid$(snpwk2("dsTecnica").Value, 25, 24) &
                            String6(24 - Len6(Mid$(snpwk2("dsTecnica").Value, 25, 24)), " ") & " | " &
                            Space(12) & " | " & Space(12) & " | " & Space(6) & " |"
                        Else
                            locDados += Space(24) & " | " & Space(12) & " | " & Space(12) & " | " & Space(6) & " |"
                        End If
                        ' This row is sent with "<CR>" and paired with the underscore row from
                        ' locCabecalho(5), so the two count as one line in locContlin.
                        locLinha = locDados
                        locsalto2 = "<CR>"
                        AdicionaNaMatrizEmissao()
                        supImprimeLinha(locLinha, locsalto2)
                        locLinha = locCabecalho(5)
                        locsalto2 = locsalto(5)
                        AdicionaNaMatrizEmissao()
                        supImprimeLinha(locLinha, locsalto2)
                        locContlin += 1
                        '' Questionario Eficacia EPI/EPC
                        locCabecalho(6) = "____________________________________________________________________________________________________________________________________"
                        ' The questionnaire block is rebuilt for every record because locCabecalho
                        ' entries 10, 13, 15, 18 and 20 place that record's dsPergunta1 to
                        ' dsPergunta5 answers into the S/N column.
                        locCabecalho(7) = "|15.9 Atendimento aos requisitos das NR-06 e NR-09 do MTE pelos EPI informados                                            |  S/N   |"
                        locCabecalho(8) = "|__________________________________________________________________________________________________________________________________|"
                        locCabecalho(9) = "|Foi tentada a implementação de medidas de proteção coletiva, de caráter administrativo ou de organização do trabalho,    |        |"
                        locCabecalho(10) = "|optando-se pelo EPI por inviabilidade técnica, insuficiência ou interinidade, ou ainda em caráter compl. ou emergencial  |   " & snpwk2("dsPergunta1").Value & "    |"
                        locCabecalho(11) = "|__________________________________________________________________________________________________________________________________|"
                        locCabecalho(12) = "|Foram observadas as condições de funcionamento e do uso ininterrupto do EPI ao longo do tempo, conforme especificação    |        |"
                        locCabecalho(13) = "|técnica do fabricante, ajustada às condições de campo.                                                                   |   " & snpwk2("dsPergunta2").Value & "    |"
                        locCabecalho(14) = "|__________________________________________________________________________________________________________________________________|"
                        locCabecalho(15) = "|Foi observado o prazo de validade, conforme Certificado de Aprovação-CA do MTE.                                          |   " & snpwk2("dsPergunta3").Value & "    |"
                        locCabecalho(16) = "|__________________________________________________________________________________________________________________________________|"
                        locCabecalho(17) = "|Foi observada a periodicidade de troca definida pelos programas ambientais, comprovada mediante recibo assinado          |        |"
                        locCabecalho(18) = "|pelo usuário em época própria.                                                                                           |   " & snpwk2("dsPergunta4").Value & "    |"
                        locCabecalho(19) = "|__________________________________________________________________________________________________________________________________|"
                        locCabecalho(20) = "|Foi observada a higienização.                                                                                            |   " & snpwk2("dsPergunta5").Value & "    |"
                        locCabecalho(21) = "|__________________________________________________________________________________________________________________________________|"
                        ' Entries 7 to 21 are sent in order, each with the locsalto value at the
                        ' same index.
                        locLinha = locCabecalho(7)
                        locsalto2 = locsalto(7)
                        AdicionaNaMatrizEmissao()
                        supImprimeLinha(locLinha, locsalto2)
                        locLinha = locCabecalho(8)
                        locsalto2 = locsalto(8)
                        AdicionaNaMatrizEmissao()
                        supImprimeLinha(locLinha, locsalto2)
                        locLinha = locCabecalho(9)
                        locsalto2 = locsalto(9)
                        AdicionaNaMatrizEmissao()
                        supImprimeLinha(locLinha, locsalto2)

                        locLinha = locCabecalho(10)
                        locsalto2 = locsalto(10)
                        AdicionaNaMatrizEmissao()
                        supImprimeLinha(locLinha, locsalto2)

                        locLinha = locCabecalho(11)
                        locsalto2 = locsalto(11)
                        AdicionaNaMatrizEmissao()
                        supImprimeLinha(locLinha, locsalto2)

                        locLinha = locCabecalho(12)
                        locsalto2 = locsalto(12)
                        AdicionaNaMatrizEmissao()
                        supImprimeLinha(locLinha, locsalto2)

                        locLinha = locCabecalho(13)
                        locsalto2 = locsalto(13)
                        AdicionaNaMatrizEmissao()
                        supImprimeLinha(locLinha, locsalto2)

                        locLinha = locCabecalho(14)
                        locsalto2 = locsalto(14)
                        AdicionaNaMatrizEmissao()
                        supImprimeLinha(locLinha, locsalto2)

                        locLinha = locCabecalho(15)
                        locsalto2 = locsalto(15)
                        AdicionaNaMatrizEmissao()
                        supImprimeLinha(locLinha, locsalto2)

                        locLinha = locCabecalho(16)
                        locsalto2 = locsalto(16)
                        AdicionaNaMatrizEmissao()
                        supImprimeLinha(locLinha, locsalto2)

                        locLinha = locCabecalho(17)
                        locsalto2 = locsalto(17)
                        AdicionaNaMatrizEmissao()
                        supImprimeLinha(locLinha, locsalto2)

                        locLinha = locCabecalho(18)
                        locsalto2 = locsalto(18)
                        AdicionaNaMatrizEmissao()
                        supImprimeLinha(locLinha, locsalto2)

                        locLinha = locCabecalho(19)
                        locsalto2 = locsalto(19)
                        AdicionaNaMatrizEmissao()
                        supImprimeLinha(locLinha, locsalto2)

                        locLinha = locCabecalho(20)
                        locsalto2 = locsalto(20)
                        AdicionaNaMatrizEmissao()
                        supImprimeLinha(locLinha, locsalto2)

                        locLinha = locCabecalho(21)
                        locsalto2 = locsalto(21)
                        AdicionaNaMatrizEmissao()
                        supImprimeLinha(locLinha, locsalto2)
                        ' The cursor advances only after the record's whole block has been output;
                        ' the loop ends at EOF.
                        snpwk2.MoveNext()
                    End While
                Finally
                    ' This runs both on normal exit and when the loop throws; in the second case
                    ' the exception still reaches the outer Catch.
                    snpwk2.Close()
                End Try
                ' This closing rule ends the section and counts as one line. After an empty result
                ' it also completes the pair begun by the empty "<CR>" row.
                locLinha = "|" + String6(130, "_") + "|"
                locsalto2 = ""
                AdicionaNaMatrizEmissao()
                supImprimeLinha(locLinha, locsalto2)
                locContlin += 1

                ' This blank line is recorded only through AdicionaNaMatrizEmissao, not printed
                ' through supImprimeLinha, yet it is still counted in locContlin.
                locLinha = ""
                locsalto2 = ""
                AdicionaNaMatrizEmissao()
                locContlin += 1
            End If
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
End Class
